Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports Microsoft.Office.Interop
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.WindowsUI


Namespace GalreZa
Partial Public Class OptionsForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region "Startup"

    ''' <summary>
    ''' Builds a registration object from the product's shared fields and shows its about dialog.
    ''' Unlike the menu handlers further down, it does not rebuild strDescription first, so the
    ''' dialog shows whatever strDescription currently holds.
    ''' </summary>
    Private Sub btnLicenceInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim licenseInfo = New CYVETO.Registration.Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)
        licenseInfo.ShowAbout()
    End Sub

    ''' <summary>
    ''' Both branches hide the welcome page's "don't show" check box before starting. A tutorial
    ''' started from the options form therefore never offers that choice, and only the creation of a
    ''' new Tutorial differs between the branches.
    ''' </summary>
    Private Sub btnStartTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTutorial.Click
        ' reuse the tutorial if it is open, otherwise create a new one
        If IsTutorialOpen Then
            CurrentTutorial.Welcome.chkDontShow.Visible = False
            CurrentTutorial.Start()
        Else
            CurrentTutorial = New Tutorial
            CurrentTutorial.Welcome.chkDontShow.Visible = False
            CurrentTutorial.Start()
        End If
    End Sub

    Private Sub TabPageGeneral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPageGeneral.Click

    End Sub

    Private Sub TabPageExchange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPageExchange.Click

    End Sub

    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click

    End Sub

    ''' <summary>
    ''' Copies the check box state straight into Configuration.ShouldEnableDebugLogging. The setting
    ''' changes as soon as the box is toggled, not when the form is confirmed.
    ''' </summary>
    Private Sub chkEnableDebugLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If chkEnableDebugLogging.Checked Then
            Configuration.ShouldEnableDebugLogging = True
        Else
            Configuration.ShouldEnableDebugLogging = False
        End If
    End Sub

    ''' <summary>
    ''' OpenURL hands a web address to the system's opener, which opens it in the default
    ''' browser.
    ''' </summary>
    Private Sub linkMore_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        basCYVETOUtils.OpenURL("http://www.vendor.example/CYVETO/eXtremeEmails/")
    End Sub

    ''' <summary>
    ''' Rebuilds strDescription from the about heading and text on every click, so the dialog always
    ''' shows the full about text even if strDescription was changed elsewhere. mnuLicenceInfo_Click
    ''' and mnuRegister_Click repeat the same three steps.
    ''' </summary>
    Private Sub AboutMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenu.Click
        strDescription = aboutHeading & Environment.NewLine & Environment.NewLine & aboutText
        Dim objRegistration As New CYVETO.Registration.Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)

        objRegistration.ShowAbout()
    End Sub

    ''' <summary>
    ''' Hands over to the Cancel handler with the same sender and arguments, so closing from the
    ''' menu takes exactly the cancel path.
    ''' </summary>
    Private Sub CloseMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseMenu.Click
        'close the form
        btnCancel_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the hosted exception summary page, which the query string filters to this product's
    ''' name.
    ''' </summary>
    Private Sub MenuItemViewApplicationErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemViewApplicationErrors.Click
        basCYVETOUtils.OpenURL("http://webservice.vendor.example/exceptionreportingservice/ExceptionSummary.aspx?productname=CYVETO+eXtreme+Emails!")
    End Sub

    ''' <summary>
    ''' Retrieves the installation location path of the CYVETO Diagnostics Tool.
    ''' First looks in the registry key 'HKLM/SOFTWARE/CYVETO/CYVETODiagnostics'. 
    ''' Next looks in the registry key 'HKCU/SOFTWARE/CYVETO/CYVETODiagnostics'. 
    ''' This is created when the program is run the first time.
    ''' Last looks in the WiseUpdate registry keys for the installation location
    ''' </summary>
    ''' <returns>The installation location path of the CYVETO Diagnostics Tool or String.Empty if not found</returns>
    ''' <remarks>
    ''' HKLM/SOFTWARE/CYVETO/CYVETODiagnostics
    ''' Key Value: InstallationLocation e.g. c:\Program Files\CYVETODiagnostics
    ''' 
    ''' HKCU/SOFTWARE/CYVETO/CYVETODiagnostics
    ''' Key Value: InstallationLocation e.g. c:\Program Files\CYVETODiagnostics
    ''' 
    ''' HKLM/SOFTWARE/Wise Solutions/WiseUpdate/AppPaths
    ''' Key Program: CYVETO Diagnostics V 2.0.0.0 (Create date: 7/11/2007 7:38:20 PM)
    ''' Key Value: exe       c:\Program Files\Wise Installation Wizard\WIsupmsi.exe /i{4872A561-E920-43A8-9A8F-2B68A8E4717A}
    ''' Key Program: CYVETO Diagnostics V 2.1.0.0 (Create date: 23/12/2007 1:31:22 PM)
    ''' Key Value: exe       c:\Program Files\Wise Installation Wizard\WIsupmsi.exe /i{71A4E1AE-4EE1-4E46-AC15-E92A77034AD2}
    ''' </remarks>
    Private Function GetCYVETODiagnosticsInstallationLocationFromRegistry() As String
        ' foundRegistryKey drives the fall-through: each later search runs only while it is still
        ' False. installationLocation keeps whatever the last attempted step left in it.
        Dim foundRegistryKey As Boolean = False
        Dim installationLocation As String = String.Empty
        Dim executable As String

        ' Only the last search uses executable, to confirm that a candidate folder really contains
        ' the program.
        executable = "CYVETODiagnostics.exe"

        'Check the registry keys HKEY_LOCAL_MACHINE and HKEY_CURRENT_USER
        'for the registry path to the installation location of CYVETODiagnostics.exe
        '
        '*************************
        'HKEY_LOCAL_MACHINE
        '*************************
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\CYVETO")

        ' A missing vendor key under the machine hive leaves foundRegistryKey False, so the
        ' per-user hive is tried next.
        If key Is Nothing Then
            foundRegistryKey = False
        Else
            'Retrieve the InstallationLocation value
            Dim parentKey As Microsoft.Win32.RegistryKey = key
            key = parentKey.OpenSubKey("CYVETODiagnostics")
            parentKey.Close()
            If key Is Nothing Then
                foundRegistryKey = False
            Else
                ' The CType cast yields Nothing when the value is absent, and the next test checks
                ' for that Nothing. An empty string stored in the value still counts as found and
                ' ends the search.
                installationLocation = CType(key.GetValue("InstallationLocation"), String)
                key.Close()
                If Not (installationLocation Is Nothing) Then
                    'path was found in key  
                    foundRegistryKey = True
                Else
                    foundRegistryKey = False
                End If
            End If
        End If

        ' The per-user search mirrors the machine search step for step. It runs only when the
        ' machine hive gave no InstallationLocation.
        If Not (foundRegistryKey) Then
            '*************************
            'HKEY_CURRENT_USER
            '*************************
            'start from a new top-level key
            key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\CYVETO")

            If key Is Nothing Then
                foundRegistryKey = False
            Else
                'Retrieve the InstallationLocation value
                Dim parentKey As Microsoft.Win32.RegistryKey = key
                key = parentKey.OpenSubKey("CYVETODiagnostics")
                parentKey.Close()
                If key Is Nothing Then
                    foundRegistryKey = False
                Else
                    ' A missing value leaves installationLocation as Nothing here. The caller
                    ' compares the result with String.Empty, and VB string equality treats Nothing
                    ' as empty, so the caller sees it as not installed.
                    installationLocation = CType(key.GetValue("InstallationLocation"), String)
                    key.Close()
                    If Not (installationLocation Is Nothing) Then
                        'path was found in key  
                        foundRegistryKey = True
                    Else
                        foundRegistryKey = False
                    End If
                End If
            End If
        End If

        ' The last search reads the application path list kept by the update tool. Here the value
        ' names are inspected, not the values, because each name is itself a path.
        If Not (foundRegistryKey) Then
            '*************************
            'Look in WiseUpdate instead
            '*************************

            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wise Solutions\WiseUpdate\AppPaths")

            If key Is Nothing Then
                foundRegistryKey = False
            Else
                ' GetValueNames returns an empty array when the key holds no values. The loop is
                ' then skipped and installationLocation keeps its earlier content.
                Dim AppPaths() As String = key.GetValueNames()

                For Each AppPath As String In AppPaths
                    ' The pattern contains no special regex characters, so a match just means the
                    ' name contains that literal text, compared case-sensitively.
                    Dim reg As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("CYVETO Diagnostics")
                    If reg.Match(AppPath).Success AndAlso AppPath.LastIndexOf("\") >= 0 Then
                        ' Keeps everything before the last backslash, which is the folder part. A
                        ' name ending in "\Tool\Run.exe", for example, gives a candidate ending in
                        ' "\Tool".
                        installationLocation = AppPath.Substring(0, AppPath.LastIndexOf("\"))

                        ' The first matching entry whose folder contains the executable wins, and
                        ' later entries are not examined. A matching entry that fails this test
                        ' still leaves its folder in installationLocation.
                        If IO.File.Exists(installationLocation & "\" & executable) Then
                            foundRegistryKey = True
                            Exit For
                        End If

                    End If
                Next
                key.Close()

            End If
        End If

        ' The result can be a confirmed folder, an unconfirmed folder from a matching path entry,
        ' an empty string, or Nothing. MenuItemValidatePC_Click therefore checks for the file
        ' again before starting it.
        Return installationLocation
    End Function

    ''' <summary>
    ''' Opens the guidance page that explains keeping the Inbox as a task list.
    ''' </summary>
    Private Sub lblRulesIsYourInbox_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        basCYVETOUtils.OpenURL("http://www.vendor.example/cyveto/standards/Rules/RulesToBetterEmails.asp#InboxTaskListOnly")
    End Sub

    ''' <summary>
    ''' Lets the user pick a mail folder for completed items. The path text is validated even when
    ''' the picker is cancelled, so an existing Inbox-based path is flagged again.
    ''' </summary>
    Private Sub btnPickCompleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPickCompleteFolder.Click
        Dim selectedMAPIFolder As Folder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.PickFolder()
        If Not selectedMAPIFolder Is Nothing Then
            txtInboxCompletedFolder.Text = selectedMAPIFolder.FullName
        End If
        ' A prefix test on the default Inbox's full name rejects the Inbox itself and any folder
        ' beneath it. ValidateInput repeats the same test when the form is saved.
        If txtInboxCompletedFolder.Text.StartsWith(CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).FullName) Then
            mErrorProvider.SetError(txtInboxCompletedFolder, "You cannot set the Completed folder to be in the Inbox")
        Else
            ' Clearing the OK button's error as well removes the summary error that an earlier
            ' ValidateInput call may have left there.
            mErrorProvider.SetError(txtInboxCompletedFolder, "")
            mErrorProvider.SetError(btnOK, "")
            ' Appends the zsCompleted subfolder unless it is already there. Picking
            ' "\\Mailbox\Archive" gives "\\Mailbox\Archive\zsCompleted", and picking the same
            ' folder again does not double the suffix.
            If Not txtInboxCompletedFolder.Text.EndsWith("\zsCompleted") Then txtInboxCompletedFolder.Text &= "\zsCompleted"
        End If
    End Sub

    ''' <summary>
    ''' Moves everything in the zsCompleted folder under the Inbox into the folder named in the text
    ''' box, asking before creating that folder and before moving. It returns False when creation is
    ''' declined, creation raises CreateFolderException, or a move raises ApplicationException. In
    ''' every other case it returns True, including when skipping is configured, the source is
    ''' missing or empty, or the user answers No to the move.
    ''' </summary>
    Private Function MoveCompletedInboxItems() As Boolean
        If Configuration.ShouldIgnoreMoveCompleted Then Return True
        Dim currentNamespace = Objects.NameSpace.Current

        ' The source is always the zsCompleted subfolder of the default Inbox, whatever the text
        ' box says; the text box only supplies the destination.
        Dim completedItems = currentNamespace.GetFolderFromName(currentNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).FullName & "\zsCompleted")
        ' A missing or empty source counts as success, so none of the dialogs below appears.
        If completedItems Is Nothing OrElse Not completedItems.Items.Count > 0 Then Return True

        Dim destinationFolder = currentNamespace.GetFolderFromName(txtInboxCompletedFolder.Text)
        If destinationFolder Is Nothing Then
            ' Comparing the dialog result with OK turns it into a Boolean: OK means create the
            ' folder, Cancel means give up.
            Dim result = MessageBox.Show(String.Format("The folder ""{0}"" does not exist. Do you wish to create it?", txtInboxCompletedFolder.Text), strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.OK
            If result Then
                Try
                    ' This overload with True is the creating call. Its CreateFolderException is
                    ' the only failure handled, and it is reported as missing permission.
                    destinationFolder = currentNamespace.GetFolderFromName(txtInboxCompletedFolder.Text, True)
                Catch ex As Folder.CreateFolderException
                    Dim mb = MessageBox.Show("You do not have permission to create a new folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End Try
            Else
                Return False
            End If

        End If

        ' The count shown is taken from the source folder before anything moves. For example, 12
        ' items in the source gives "Do you want to move 12 items from ...".
        Dim msg = String.Format("Do you want to move {0} items from ""{1}"" to ""{2}""", completedItems.Items.Count, completedItems.FullName, destinationFolder.FullName)
        Dim move = MessageBox.Show(msg, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes

        If move Then
            ' A failing item stops the loop at once and returns False. Items moved before it stay
            ' in the destination, because nothing moves them back.
            For Each completedItem As Item In completedItems.Items
                Try
                    completedItem.Move(destinationFolder)
                Catch ex As System.ApplicationException
                    Return False
                End Try
            Next
        End If

        Return True
    End Function


#End Region

#Region "Saving"

    ''' <summary>
    ''' Checks the save-time rules section by section and returns False at the first section that
    ''' fails, marking the offending control through mErrorProvider. Only when every enabled section
    ''' passes does it reach the final True or the project-server result.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim hasError = False
        Dim strErrDescription As String
        ' The Inbox rule applies only while moving is switched on, so an Inbox path left in the
        ' disabled panel does not block the result.
        If chkMoveInbox.Checked Then
            'Check if completed configured in inbox
            If txtInboxCompletedFolder.Text.StartsWith(Objects.NameSpace.Current.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).FullName) Then
                mErrorProvider.SetError(txtInboxCompletedFolder, "You cannot set the Completed folder to be in the Inbox")
                hasError = True
            End If

            ' On failure the OK button gets a summary error as well as the field-level error on
            ' the text box.
            If hasError Then
                mErrorProvider.SetError(btnOK, "There were errors validating the incident. Please review the errors above.")
                Return False
            End If
        End If

        ' With the mail server option on, a blank server name is an error. A non-blank name goes
        ' to IsServerValid while the wait cursor is shown.
        If chkUseExchange.Checked Then
            If txtServerName.Text <> String.Empty Then
                Cursor.Current = Cursors.WaitCursor
                ' Validate Exchange Server
                If IsServerValid(txtServerName.Text, strErrDescription) = False Then
                    mErrorProvider.SetError(txtServerName, "Invalid Server Name")
                    Return False
                Else
                    mErrorProvider.SetError(txtServerName, "")
                    Cursor.Current = Cursors.Default
                End If

            Else
                'set error and exit
                mErrorProvider.SetError(txtServerName, "Required Field. Cannot leave blank.")
                Return False
            End If
        End If


        ' The project-server check runs last, and only when its check box is both ticked and
        ' enabled. The box is disabled while a background connection runs, so validation skips
        ' this check then. Passing False, False validates quietly, without a message box or a
        ' project list reload, and its result becomes the final answer.
        If chkUseTeamSystem.Checked AndAlso chkUseTeamSystem.Enabled Then
            Return ValidateTeamSystem(False, False)
        End If

        Return True
    End Function

#End Region

#Region "Links"

    ''' <summary>
    ''' Opens the reporting tool's product page in the default browser.
    ''' </summary>
    Private Sub lnkExchangeReporter_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExchangeReporter.LinkClicked
        basCYVETOUtils.OpenURL("http://www.vendor.example/cyveto/ExchangeReporter")
    End Sub

    ''' <summary>
    ''' Opens the knowledge base article linked from this label.
    ''' </summary>
    Private Sub lnkeXtremeEmailsView_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkeXtremeEmailsView.LinkClicked
        basCYVETOUtils.OpenURL("http://www.vendor.example/CYVETO/KB/KB.aspx?KBID=Q1167545")
    End Sub

    ''' <summary>
    ''' Opens the knowledge base article linked from the zsCompleted option.
    ''' </summary>
    Private Sub lnkzsCompleted_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkzsCompleted.LinkClicked
        basCYVETOUtils.OpenURL("http://www.vendor.example/CYVETO/KB/KB.aspx?KBID=Q1164914")
    End Sub

    ''' <summary>
    ''' Opens the Inbox task list guidance page linked from the move option.
    ''' </summary>
    Private Sub lblMoveInboxCompleted_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMoveInboxCompleted.LinkClicked
        basCYVETOUtils.OpenURL("http://www.vendor.example/cyveto/standards/Rules/RulesToBetterEmail.aspx#InboxTaskListOnly")
    End Sub

    ''' <summary>
    ''' Closes the form first, then asks the shell to open a new mail message whose subject carries
    ''' the product name and version.
    ''' </summary>
    Private Sub SuggestionLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        'close the form
        Me.Close()

        'launch mail
        Dim strSubject As String
        strSubject = strProductName & " " & strVersion & ": Suggestion - "
        basCYVETOUtils.OpenURL("mailto:info@vendor.example?Subject=" & strSubject)
    End Sub

#End Region

#Region "Help"

    ''' <summary>
    ''' Opens the online user guide with the left navigation hidden through its query string.
    ''' </summary>
    Private Sub mnuOnlineUserGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineUserGuide.Click
        basCYVETOUtils.OpenURL("http://www.vendor.example/cyveto/eXtremeEmails/UserGuide.aspx?HideLeftNav=True")

    End Sub

    ''' <summary>
    ''' Closes the form before starting the mail message, as SuggestionLinkLabel_LinkClicked does,
    ''' with the product name and version in the subject.
    ''' </summary>
    Private Sub mnuMakeASuggestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeASuggestion.Click
        Me.Close()

        basCYVETOUtils.OpenURL("mailto:info@vendor.example?Subject=" & strProductName & " " & strVersion & ": Suggestion...")

    End Sub

    ''' <summary>
    ''' Opens the bug report and enhancement request page.
    ''' </summary>
    Private Sub mnuReportABug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportABug.Click
        basCYVETOUtils.OpenURL("http://www.vendor.example/CYVETO/Standards/Support/BugReportOrEnhancement.aspx")
    End Sub

    ''' <summary>
    ''' Hands the update check to RunWiseUpdate.
    ''' </summary>
    Private Sub mnuCheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckUpdate.Click
        RunWiseUpdate()
    End Sub

    ''' <summary>
    ''' Shows the same about and registration dialog as AboutMenu_Click, after rebuilding
    ''' strDescription the same way.
    ''' </summary>
    Private Sub mnuLicenceInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicenceInfo.Click
        strDescription = aboutHeading & Environment.NewLine & Environment.NewLine & aboutText
        Dim objRegistration As New CYVETO.Registration.Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)

        objRegistration.ShowAbout()
    End Sub

    ''' <summary>
    ''' Opens knowledge base search results filtered by this product's identifier.
    ''' </summary>
    Private Sub mnuCYVETOKnowledgeBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCYVETOKnowledgeBase.Click
        basCYVETOUtils.OpenURL("http://www.vendor.example/CYVETO/KB/KBResult.aspx?searchOn=ProdID&searchFor=EXTREME")
    End Sub


    ''' <summary>
    ''' Builds both paths from the folder of the executing assembly's CodeBase, which is the
    ''' add-in's own folder. Application.StartupPath would give the host program's folder instead.
    ''' </summary>
    Private Sub mnuUnitTests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnitTests.Click

        Dim nunitPath As String
        Dim unitTestPath As String

        Try
            Dim currentStartup As String = Application.StartupPath


            ' CodeBase is a file URI: its LocalPath is the assembly's file-system path, whose
            ' directory is the add-in's folder (Mono's GetDirectoryName spoils the URI itself).
            Dim folder As String = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath)
            Dim folderUri As New Uri(folder)

            'Getting the path of the dll unit tests
            unitTestPath = System.IO.Path.Combine(folderUri.LocalPath, "CYVETO.eXtremeEmails.UnitTest.dll.nunit")

            'Getting the path from the directory the program is executing on current pc
            nunitPath = System.IO.Path.Combine(folderUri.LocalPath, "NUnit\nunit.exe")

            ' The test project path is wrapped in quotes so that a folder name containing spaces
            ' reaches the runner as a single argument.
            Process.Start(nunitPath, """" & unitTestPath & """")
        Catch
            ' Any exception above lands here, including a missing runner. The message names the
            ' test project path the runner was expected to open.
            MessageBoxHelper.ShowInformation(Me, "Can not run Unit Tests" & Environment.NewLine & Environment.NewLine & "nunit-gui.exe " & unitTestPath)
        End Try


    End Sub

    Private Sub btnUnitTests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#End Region

#Region "Tools"

    ''' <summary>
    ''' Lets the user pick a mail folder as the project root. Cancelling the picker leaves the text
    ''' unchanged.
    ''' </summary>
    Private Sub btnBrowseProjectRoot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseProjectRoot.Click
        Dim selectedMAPIFolder As Folder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.PickFolder()
        If Not selectedMAPIFolder Is Nothing Then
            txtProjectRoot.Text = selectedMAPIFolder.FullName
        End If
    End Sub

    ''' <summary>
    ''' The browse button is usable only while the option is ticked; this handler does not change
    ''' the text box.
    ''' </summary>
    Private Sub checkProjectRoot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkProjectRoot.CheckedChanged
        If checkProjectRoot.Checked Then
            btnBrowseProjectRoot.Enabled = True
        Else
            btnBrowseProjectRoot.Enabled = False
        End If
    End Sub

    Private Sub MenuItemValidatePC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemValidatePC.Click
        ' Check if CYVETODiagnostics is installed
        Dim installationLocation As String = GetCYVETODiagnosticsInstallationLocationFromRegistry()
        Dim executable As String

        executable = "CYVETODiagnostics.exe"

        If Not (installationLocation = String.Empty) Then
            'CYVETODiagnostics is installed
            If (IO.File.Exists(installationLocation & "\" & executable)) Then
                Process.Start(installationLocation & "\" & executable)
            Else
                If MessageBox.Show("Could not find ""CYVETO Diagnostics""! Would you like to download it?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    basCYVETOUtils.OpenURL("http://www.vendor.example/cyveto/Redirect/CYVETODiagnosticsBasket.asp")
                End If
            End If

        Else
            'CYVETODiagnostics is not installed
            If MessageBox.Show("Could not find ""CYVETO Diagnostics""! Would you like to download it?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                basCYVETOUtils.OpenURL("http://www.vendor.example/cyveto/Redirect/CYVETODiagnosticsBasket.asp")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The whole panel of move settings follows the check box, so its controls cannot be edited
    ''' while moving is off.
    ''' </summary>
    Private Sub chkMoveInbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMoveInbox.CheckedChanged
        pnlMoveInbox.Enabled = chkMoveInbox.Checked
    End Sub

#End Region

#Region "Team System"

    ''' <summary>
    ''' Runs the check synchronously on the UI thread with the message box and the project reload
    ''' both switched on. The button stays disabled for the duration and is re-enabled afterwards.
    ''' </summary>
    Private Sub btnTFSTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTFSTest.Click
        txtTeamFoundationServer.Focus()
        btnTFSTest.Enabled = False
        ValidateTeamSystem(True, True)
        btnTFSTest.Enabled = True
    End Sub

    ''' <summary>
    ''' Validates the server name currently typed in the text box on a connection kept in
    ''' TFSConnection, for the project lists and for OK to save the server. On success the project
    ''' list is refilled from it. On failure the list is reset to the single default project. In
    ''' both cases the icon, tooltip and error provider show the outcome, and strError holds the
    ''' text, shown as information on success and as an error on failure.
    ''' </summary>
    Private Function ValidateTeamSystem(ByVal IsMessageShown As Boolean, ByVal IsProjectPopulated As Boolean) As Boolean
        ' Put Busy state on cursor
        Cursor.Current = Cursors.WaitCursor

        Dim strError As String = String.Empty
        ' The fallback list holds only the configured default project. It becomes the combo's data
        ' source when validation fails.
        Dim Projects As New ArrayList
        Projects.Add(Configuration.TeamFoundationServerDefaultProjectName)
        TFSConnection = basCYVETOUtils.ConnectTFS(txtTeamFoundationServer.Text, strError)
        If Not TFSConnection Is Nothing AndAlso TFSConnection.IsConnected Then
            If IsProjectPopulated Then
                basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects)
                ' FindString returns -1 when the default project is not in the list, which leaves
                ' the combo with no selection.
                cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
                cboProjects.Enabled = True
                btnRefreshProj.Enabled = True
            End If
            If IsMessageShown Then
                MessageBoxHelper.ShowInformation(Me, strError)
            End If
            picBoxTFS.Image = My.Resources.pass
            ToolTip1.SetToolTip(picBoxTFS, strError)
            mErrorProvider.SetError(btnTFSTest, "")

            ' Put Busy state on cursor
            Cursor.Current = Cursors.Default
            Return True
        Else
            If IsMessageShown Then
                MessageBoxHelper.ShowError(Me, strError, MessageBoxButtons.OK)
            End If
            If IsProjectPopulated Then
                cboProjects.DataSource = Projects
                cboProjects.Enabled = False
                btnRefreshProj.Enabled = False
            End If
            ' The fail image, the tooltip and the error provider all carry the same strError text.
            picBoxTFS.Image = My.Resources.fail
            ToolTip1.SetToolTip(picBoxTFS, strError)

            ' Put Busy state on cursor
            Cursor.Current = Cursors.Default
            mErrorProvider.SetError(btnTFSTest, strError)
            ' Places the error icon to the right of the test button.
            mErrorProvider.SetIconAlignment(btnTFSTest, ErrorIconAlignment.MiddleRight)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Turning the option on disables the check box itself and starts a background connection, and
    ''' the completion handler re-enables the check box and pnlTFS. Turning it off leaves pnlTFS
    ''' disabled and hides the progress bar, status label and icon.
    ''' </summary>
    Private Sub chkUseTeamSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTeamSystem.CheckedChanged
        ' Reset control logo
        pnlTFS.Enabled = False
        ToolStripProgressBar1.Visible = chkUseTeamSystem.Checked
        ToolStripStatusLabel1.Visible = chkUseTeamSystem.Checked
        picBoxTFS.Visible = chkUseTeamSystem.Checked
        If chkUseTeamSystem.Checked Then
            ' Re-establish a new connection
            chkUseTeamSystem.Enabled = False

            ' While an earlier attempt is still running, no second one starts. The running
            ' attempt's completion handler re-enables the check box and uses its own result.
            If Not BGWorker.IsBusy Then
                BGWorker.RunWorkerAsync(txtTeamFoundationServer.Text)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It connects to the server name passed in e.Argument, stores the
    ''' connection in the shared TFSConnection field, and passes the error text to the completion
    ''' handler through e.Result.
    ''' </summary>
    Private Sub BGWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorker.DoWork
        Dim strError As String = String.Empty
        Dim strServerName As String = CStr(e.Argument)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Progress is reported as 30 before the connection call and 80 after it. The bar never
        ' shows 100 because the completion handler hides it.
        BGWorker.ReportProgress(30, "(TFS: Connecting...)")
        TFSConnection = basCYVETOUtils.ConnectTFS(strServerName, strError)
        BGWorker.ReportProgress(80, "(TFS: Connecting...)")
        e.Result = strError
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the TFSConnection left by DoWork and updates the combo and icon. The Finally block
    ''' re-enables the check box and panel, hides the progress indicators and resets the cursor
    ''' whatever the outcome.
    ''' </summary>
    Private Sub BGWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorker.RunWorkerCompleted
        ' A form closed while the connection was running is left untouched.
        If IsDisposed Then Return

        ' If this call is not on the main thread, then...
        If InvokeRequired Then
            ' Call back this function on the main thread and then exit this thread

            BeginInvoke(New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf BGWorker_RunWorkerCompleted), _
                        New Object() {sender, e})

            Return
        End If

        ' NOTE: From here, this block of code is executed inside the UI thread.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim Projects As New ArrayList
        Projects.Add(Configuration.TeamFoundationServerDefaultProjectName)

        Try
            ' Update the combobox and give it a visual cue if connected is OK
            If Not (TFSConnection Is Nothing) AndAlso TFSConnection.IsConnected Then
                basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects)
                cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
                btnRefreshProj.Enabled = True
                cboProjects.Enabled = True
                picBoxTFS.Image = My.Resources.pass
                ' The result text appears in a message box only while IsFormLoadTime is set;
                ' otherwise only the icon's tooltip carries it.
                If IsFormLoadTime Then
                    MessageBoxHelper.ShowInformation(Me, CStr(e.Result))
                End If
            Else
                If IsFormLoadTime Then
                    MessageBoxHelper.ShowError(Me, CStr(e.Result), MessageBoxButtons.OK)
                End If
                ' doesn't connect then put the combobox to empty and disable TFS
                picBoxTFS.Image = My.Resources.fail
                cboProjects.DataSource = Projects
                cboProjects.Enabled = False
                btnRefreshProj.Enabled = False
            End If
        Catch ex As System.ApplicationException
            ' doesn't connect then put the combobox to empty and disable TFS
            picBoxTFS.Image = My.Resources.fail
            ' Only ApplicationException is caught here. It resets the list and disables the
            ' project controls in the same way as a failed connection.
            cboProjects.DataSource = Projects
            cboProjects.Enabled = False
            btnRefreshProj.Enabled = False
        Finally
            chkUseTeamSystem.Enabled = True
            pnlTFS.Enabled = True
            ' The tooltip always receives the text that DoWork returned in e.Result, so hovering
            ' over the icon shows the reason for a failure.
            ToolTip1.SetToolTip(picBoxTFS, CStr(e.Result))
            ToolStripProgressBar1.Visible = False
            ToolStripStatusLabel1.Visible = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Shows the values passed to ReportProgress: the percentage on the bar and the status text
    ''' from UserState, which every call in this file supplies.
    ''' </summary>
    Private Sub BGWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWorker.ProgressChanged

        ' If this call is not on the main thread, then...
        If IsDisposed Then Return
        If InvokeRequired Then
            ' Call back this function on the main thread and then exit this thread

            BeginInvoke(New System.ComponentModel.ProgressChangedEventHandler(AddressOf BGWorker_ProgressChanged), _
                                                                 New Object() {sender, e})

            Return
        End If

        ' Each value must lie within the bar's range; the 30 and 80 reported by DoWork fit the
        ' default range of 0 to 100.
        ToolStripProgressBar1.Value = e.ProgressPercentage
        ToolStripStatusLabel1.Text = e.UserState.ToString()
    End Sub

    Private Sub OptionsForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Writes a line to the console on every resize of the form.
        Console.WriteLine("Resize")
    End Sub

    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub chkUsageLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' With True, the form opens on the tab at index 2; with False, it opens on whichever tab was
    ''' already selected. Either way the base dialog result is returned unchanged.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal options As Boolean) As DialogResult
        If options = True Then
            TabControl1.SelectTab(2) ' Selects the exchange tab.
        End If

        Return MyBase.ShowDialog()
    End Function

    Private Sub chkZsCompleted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Each time the form becomes visible, shows the seconds elapsed since LoadTime, rounded to
    ''' three places. For example, 1.23456 seconds gives "Load time: 1.235 seconds." A later reshow
    ''' measures from the same LoadTime, not from the moment of showing.
    ''' </summary>
    Private Sub OptionsForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            ' Display Load Time
            Dim timeDifference As TimeSpan
            timeDifference = DateTime.Now.Subtract(LoadTime)
            ToolStripStatusLabel2.Text = String.Format("Load time: {0} seconds.", Math.Round(timeDifference.TotalSeconds, 3))
        End If
    End Sub

    ''' <summary>
    ''' Backed by m_loadTime, which the visibility handler reads.
    ''' </summary>
    Public Property LoadTime() As DateTime
        Get
            Return m_loadTime
        End Get
        Set(ByVal value As DateTime)
            m_loadTime = value
        End Set
    End Property

    Private Sub btnTimerLogFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimerLogFolder.Click

        Dim selectedMAPIFolder As Folder
        ' A fixed public folder path is looked up. A Nothing result is taken to mean public
        ' folders cannot be reached, and the message tells the user how to turn on the mail server
        ' option.
        selectedMAPIFolder = Objects.NameSpace.Current.GetFolderFromName("\\Public Folders\All Public Folders\GalreZaDatabase\CYVETOTimerLog")

        If Not selectedMAPIFolder Is Nothing Then
            ThisApplication.Instance.ActiveExplorer().SelectFolder(selectedMAPIFolder.MapiFolder)
        Else
            MessageBoxHelper.ShowInformation(Me, "Public folders cannot be accessed." & Environment.NewLine & Environment.NewLine & _
                    "Go to the ""CYVETO eXtreme Emails!"" Options Form and then select the ‘Exchange Server’ tab" & Environment.NewLine & _
                    "and enable the option ""Use Microsoft Exchange Server""")
        End If

    End Sub

    ''' <summary>
    ''' One handler serves the three zero-style buttons: rbtnNumber through CheckedChanged, the
    ''' other two through Click. The Tag of the checked button is stored in ZeroReportVisualStyle,
    ''' so each Tag must be one of the strings InitializeRadioButtonGroup recognises.
    ''' </summary>
    Private Sub RadioButtonGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnNumber.CheckedChanged, rbtnDash.Click, rbtnNull.Click
        Dim myRadioButton As RadioButton = DirectCast(sender, RadioButton)
        ' CheckedChanged also fires when rbtnNumber becomes unchecked. This test keeps that event
        ' from writing its Tag.
        If myRadioButton.Checked = True Then
            My.Settings.ZeroReportVisualStyle = CType(myRadioButton.Tag, String)
        End If

    End Sub

    ''' <summary>
    ''' Maps the stored style to a button: "null", "dash" and "number" select their own buttons. Any
    ''' other value, and any exception while reading settings, falls back to dash. Only selecting
    ''' rbtnNumber here writes the setting back, through its CheckedChanged subscription, because
    ''' setting Checked does not raise Click.
    ''' </summary>
    Private Sub InitializeRadioButtonGroup()
        Dim zeroSize As String
        Try
            zeroSize = My.Settings.ZeroReportVisualStyle
            Select Case zeroSize
                Case "null"
                    rbtnNull.Checked = True
                Case "dash"
                    rbtnDash.Checked = True
                Case "number"
                    rbtnNumber.Checked = True
                Case Else
                    rbtnDash.Checked = True
            End Select
        Catch ex As Exception
            rbtnDash.Checked = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows the same about and registration dialog as AboutMenu_Click, after rebuilding
    ''' strDescription the same way.
    ''' </summary>
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        strDescription = aboutHeading & Environment.NewLine & Environment.NewLine & aboutText
        Dim objRegistration As New CYVETO.Registration.Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)

        objRegistration.ShowAbout()
    End Sub
#End Region

    Private Sub chkApplyViewWhenSavingIncident_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyViewWhenSavingIncident.CheckedChanged

    End Sub
End Class
End Namespace
