Option Strict On
Option Explicit On
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.eXtremeEmails.Common.Business_Logic.Data_Access_Layer
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Imports System.Collections

Imports CYVETO.eXtremeEmails

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Threading
Imports VsTools = Microsoft.Office.Tools
Imports System.Diagnostics

Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.TeamSystem

Imports System.Windows.Forms

Imports CYVETO.eXtremeEmailsOutlook.OutlookUI.Core
Imports CYVETO.Framework.VSTO.Outlook.Objects

Namespace CalveRex

    Partial Public Class OptionsForm
        Inherits BaseForm
        ''' <summary>
        ''' Tries the text exactly as typed, then resolved against the application base directory.
        ''' For example, a bare "boo.wav" that is missing from the current directory is looked up as
        ''' BaseDirectory\boo.wav. A blank box exits before any error icon is touched, so an earlier
        ''' icon on the box stays as it was.
        ''' </summary>
        Private Sub btnBooSoundTest_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnBooSoundTest.Click

            If txtBooSoundFile.Text = "" Then Exit Sub

            Dim tmpPath As String

            tmpPath = txtBooSoundFile.Text

            ' File.Exists resolves a relative name against the process's current directory, so
            ' this second try covers sound files kept next to the add-in's assemblies.
            If IO.File.Exists(tmpPath) = False Then
                tmpPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, txtBooSoundFile.Text)
            End If

            ' Both lookups failed: the error icon is placed on the left of the box, and the user
            ' may browse for a replacement file.
            If IO.File.Exists(tmpPath) = False Then
                mErrorProvider.SetIconAlignment(txtBooSoundFile, ErrorIconAlignment.MiddleLeft)
                mErrorProvider.SetError(txtBooSoundFile, "File doesn't exist!")

                If MessageBox.Show("The specified sound file does not exist! Do you want to select an existing file?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    ' Only a result other than Cancel from BrowseForSoundFile clears the icon. A
                    ' cancelled browse leaves the error showing, because the box still names a
                    ' missing file.
                    If BrowseForSoundFile(txtBooSoundFile, False) <> Windows.Forms.DialogResult.Cancel Then
                        mErrorProvider.SetError(txtBooSoundFile, "")
                    End If
                End If
            Else
                mErrorProvider.SetError(txtBooSoundFile, "")

                ' Plays the resolved path and then writes it back into the box. A name found only
                ' under the base directory is kept as the full path from then on, so the next test
                ' skips the fallback.
                SimpleSound.Play(tmpPath, False)
                txtBooSoundFile.Text = tmpPath
            End If

        End Sub

        Private Sub btnLicenceInfo_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs)
        End Sub

        ''' <summary>
        ''' Both branches hide the welcome page's "don't show" checkbox before calling Start. They
        ''' differ only in whether the CurrentTutorial held by Sample.Instance is reused
        ''' (IsTutorialOpen is True) or replaced by a new Tutorial first.
        ''' </summary>
        Private Sub btnStartTutorial_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles btnStartTutorial.Click

            If WindowsUI.Sample.Instance.IsTutorialOpen = True Then
                WindowsUI.Sample.Instance.CurrentTutorial.Welcome.chkDontShow.Visible = False
                WindowsUI.Sample.Instance.CurrentTutorial.Start()
            Else
                WindowsUI.Sample.Instance.CurrentTutorial = New WindowsUI.Tutorial
                WindowsUI.Sample.Instance.CurrentTutorial.Welcome.chkDontShow.Visible = False
                WindowsUI.Sample.Instance.CurrentTutorial.Start()
            End If

        End Sub

        Private Sub TabPageGeneral_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles TabPageGeneral.Click

        End Sub

        Private Sub TabPageExchange_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles TabPageExchange.Click

        End Sub

        Private Sub PictureBox11_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles PictureBox11.Click

        End Sub

        ''' <summary>
        ''' Copies the checkbox state straight into Configuration.ShouldEnableDebugLogging, so the
        ''' setting changes as soon as the box is toggled rather than when the dialog is accepted.
        ''' </summary>
        Private Sub chkEnableDebugLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

            If (chkEnableDebugLogging.Checked) Then
                Configuration.ShouldEnableDebugLogging = True
            Else
                Configuration.ShouldEnableDebugLogging = False
            End If
        End Sub

        Private Sub linkMore_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            Process.Start("http://www.vendor.example/eXtremeEmails/")
        End Sub

        ''' <summary>
        ''' Selects the last tab (index Count - 1) and opens the product page through the shell. It
        ''' then builds the About text as heading, two line breaks and body, and shows the
        ''' registration About box with the trial settings and FreeProduct set.
        ''' </summary>
        Private Sub AboutMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenu.Click
            TabControl1.SelectedIndex = TabControl1.TabPages.Count - 1

            Process.Start("http://www.vendor.example/eXtremeEmails/")
            strDescription = aboutHeading & System.Environment.NewLine & System.Environment.NewLine & aboutText
            Dim about As New CYVETO.Framework.Registration.Registration(CYVETO.Framework.Registration.enumRegisterType.Trial, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)
            about.FreeProduct = True
            about.ShowAbout()

        End Sub

        ''' <summary>
        ''' Delegates to the Cancel button handler so the menu item and the button close the dialog
        ''' in the same way.
        ''' </summary>
        Private Sub CloseMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseMenu.Click
            btnCancel_Click(sender, e)
        End Sub

        ''' <summary>
        ''' Process.Start with a URL hands it to the shell, which opens the default browser; the
        ''' same applies to the other link and menu handlers here.
        ''' </summary>
        Private Sub MenuItemViewApplicationErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemViewApplicationErrors.Click
            Process.Start("http://webservice.vendor.example/exceptionreportingservice/ExceptionSummary.aspx?productname=eXtreme+Emails!")
        End Sub

        ''' <summary>
        ''' Returns the directory of the diagnostics tool, searching three sources in order and
        ''' stopping at the first that yields a value. The sources are the InstallationLocation
        ''' value under the machine-wide key, the same value under the current user's hive, and the
        ''' value names of an installer's AppPaths key. Only the third source checks that the
        ''' executable actually exists. MenuItemValidatePC_Click therefore checks again before
        ''' launching.
        ''' </summary>
        Private Function GetCYVETODiagnosticsInstallationLocationFromRegistry() As String

            Dim foundInstallLocation As Boolean = False
            Dim cyvetoDiagnosticsDirectory As String = String.Empty
            Dim cyvetoDiagExeName As String
            Dim regKey As Microsoft.Win32.RegistryKey = Nothing

            cyvetoDiagExeName = "CYVETODiagnostics.exe"

            'Look for CYVETO Diagnostics installation location in the LocalMachine hive of the registry
            'If it is not find the installation location I will loook in the CurrentUser,
            'and lastly I will look in the Wise registry keys ie. Programs Added/Removed window
            regKey = OpenSubKeyAndClose(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE"), "CYVETO")

            If regKey Is Nothing Then
                foundInstallLocation = False
            Else
                regKey = OpenSubKeyAndClose(regKey, "CYVETODiagnostics")

                If regKey Is Nothing Then
                    foundInstallLocation = False
                Else
                    ' CStr of a missing registry value gives Nothing. A key without
                    ' InstallationLocation therefore counts as not found, and the search moves on
                    ' to the next hive.
                    cyvetoDiagnosticsDirectory = CStr(regKey.GetValue("InstallationLocation"))
                    regKey.Close()

                    If cyvetoDiagnosticsDirectory IsNot Nothing Then
                        foundInstallLocation = True
                    Else
                        foundInstallLocation = False
                    End If
                End If
            End If

            ' Runs only when the machine-wide lookup found nothing. It repeats the same key path
            ' and value name under HKEY_CURRENT_USER.
            If foundInstallLocation = False Then
                regKey = OpenSubKeyAndClose(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE"), "CYVETO")

                If regKey Is Nothing Then
                    foundInstallLocation = False
                Else
                    Try
                        regKey = OpenSubKeyAndClose(regKey, "CYVETODiagnostics")
                    Catch exp As ArgumentNullException
                        foundInstallLocation = False
                    End Try

                    If regKey Is Nothing Then
                        foundInstallLocation = False
                    Else
                        cyvetoDiagnosticsDirectory = CStr(regKey.GetValue("InstallationLocation"))
                        regKey.Close()

                        If cyvetoDiagnosticsDirectory IsNot Nothing Then
                            foundInstallLocation = True
                        Else
                            foundInstallLocation = False
                        End If
                    End If
                End If
            End If

            ' Look for CYVETODiagnostics installation location in Wise registry
            If foundInstallLocation = False Then
                Try
                    ' If any subkey in this chain is absent, the chain yields Nothing and the
                    ' check below counts it as "not found" instead of letting it escape to the
                    ' menu handler.
                    regKey = OpenSubKeyAndClose(OpenSubKeyAndClose(OpenSubKeyAndClose(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE"), "Wise Solutions"), "WiseUpdate"), "AppPaths")

                    If regKey Is Nothing Then
                        foundInstallLocation = False
                    Else
                        ' Each value name here is a full file path. Names containing the tool's
                        ' display name are cut at their last backslash to get a directory; for
                        ' example, "C:\Tools\Diag\setup.exe" gives "C:\Tools\Diag". A match counts
                        ' only if the executable sits in that directory, so the loop keeps
                        ' scanning past matches without it.
                        Dim aryStrAppPaths As String() = regKey.GetValueNames()

                        For Each appPath As String In aryStrAppPaths

                            Dim reg As Regex = New Regex("CYVETO Diagnostics")
                            If reg.Match(appPath).Success = True AndAlso appPath.LastIndexOf("\") >= 0 Then
                                cyvetoDiagnosticsDirectory = appPath.Substring(0, appPath.LastIndexOf("\"))
                                If IO.File.Exists(cyvetoDiagnosticsDirectory + "\" + cyvetoDiagExeName) Then
                                    foundInstallLocation = True
                                    Exit For
                                End If
                            End If
                        Next
                        regKey.Close()
                    End If
                Catch nre As NullReferenceException
                    foundInstallLocation = False
                End Try
            End If

            ' If every source fails, the result is String.Empty or Nothing. After a match in the
            ' last search that lacked the executable, it is the last directory matched.
            Return cyvetoDiagnosticsDirectory
        End Function

        ''' <summary>
        ''' Opens the named subkey of parent and closes parent. Returns Nothing when parent is Nothing.
        ''' </summary>
        Private Function OpenSubKeyAndClose(ByVal parent As Microsoft.Win32.RegistryKey, ByVal name As String) As Microsoft.Win32.RegistryKey
            If parent Is Nothing Then Return Nothing
            Try
                Return parent.OpenSubKey(name)
            Finally
                parent.Close()
            End Try
        End Function

        Private Sub lblRulesIsYourInbox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            Process.Start("http://www.vendor.example/standards/Rules/RulesToBetterEmails.asp#InboxTaskListOnly")
        End Sub


        ''' <summary>
        ''' Lets the user pick an Outlook folder. Cancelling PickFolder leaves the text as it was,
        ''' but the checks below still run on it. A path under the Inbox is flagged. Any other path
        ''' has its errors cleared and gets "\zsCompleted" appended once; for example, a picked
        ''' "\\Mailbox\Archive" becomes "\\Mailbox\Archive\zsCompleted".
        ''' </summary>
        Private Sub btnPickCompleteFolder_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles btnPickCompleteFolder.Click
            Dim completedFolder As Folder = [NameSpace].Current.PickFolder()

            If completedFolder IsNot Nothing Then
                txtInboxCompletedFolder.Text = completedFolder.FullName
            End If

            ' Warn user if they move the Completed folder to be that of the Inbox. Most likely this is done by accident.
            If (txtInboxCompletedFolder.Text.StartsWith([NameSpace].Current.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).FullName) = True) Then
                mErrorProvider.SetError(txtInboxCompletedFolder, "You cannot set the Completed folder to be in the Inbox")
            Else
                mErrorProvider.SetError(txtInboxCompletedFolder, "")
                ' The OK button's error is cleared as well, because ValidateInput puts its summary
                ' error there when the Completed folder rule fails.
                mErrorProvider.SetError(btnOK, "")

                If Not txtInboxCompletedFolder.Text.EndsWith("\zsCompleted") Then
                    txtInboxCompletedFolder.Text = txtInboxCompletedFolder.Text _
                        & "\zsCompleted"
                End If
            End If
        End Sub

        ''' <summary>
        ''' Moves everything in the Inbox's zsCompleted subfolder to the folder named in
        ''' txtInboxCompletedFolder, after the user confirms. It returns True when there is nothing
        ''' to do: the configuration says to skip, or the source is missing or empty. It also
        ''' returns True when the user declines the move. It returns False when the destination is
        ''' missing and the user will not or cannot create it, or when a move throws
        ''' ApplicationException. In that case the loop stops and items already moved stay moved.
        ''' </summary>
        Private Function MoveCompletedInboxItems() As Boolean
            If Configuration.ShouldIgnoreMoveCompleted Then
                Return True
            End If

            Dim outlookApp As [NameSpace] = [NameSpace].Current
            Dim zsCompletedFolder As Folder = outlookApp.GetFolderFromName(outlookApp.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).FullName & "\zsCompleted")
            ' OrElse short-circuits, so Items is read only when the folder exists.
            If zsCompletedFolder Is Nothing OrElse zsCompletedFolder.Items.Count <= 0 Then
                Return True
            End If

            ' Without the create flag, GetFolderFromName gives Nothing for a missing path. Passing
            ' True below creates the path, and a CreateFolderException from it is reported to the
            ' user as missing permission.
            Dim destFolder As Folder = outlookApp.GetFolderFromName(txtInboxCompletedFolder.Text)

            ' See if the user wants us to create the folder if it doesn't exist
            If destFolder Is Nothing Then
                Dim answer As String = String.Format("The folder ""{0}"" does not exist. Do you wish to create it?", txtInboxCompletedFolder.Text)
                If MessageBox.Show(answer, strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.OK Then
                    Try
                        destFolder = outlookApp.GetFolderFromName(txtInboxCompletedFolder.Text, True)
                    Catch ex As Folder.CreateFolderException
                        MessageBox.Show("You do not have permission to create a new folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Return False
                    End Try
                Else
                    Return False
                End If
            End If

            ' The item count in the prompt is read before any move happens; for example, "Do you
            ' want to move 12 items from ... to ...".
            Dim answer2 As String = String.Format("Do you want to move {0} items from ""{1}"" to ""{2}""", zsCompletedFolder.Items.Count, zsCompletedFolder.FullName, destFolder.FullName)
            If MessageBox.Show(answer2, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                For Each o As Item In zsCompletedFolder.Items
                    Try
                        o.Move(destFolder)
                    Catch ex As ApplicationException
                        Return False
                    End Try
                Next
            End If

            Return True
        End Function

        ''' <summary>
        ''' Checks the form's inputs in a fixed order and returns False at the first rule that
        ''' fails, after setting an error icon on the offending control. With moving enabled, the
        ''' Completed folder may not lie under the Inbox. With rbtnUseExchange2003 checked, the
        ''' server name is required and must pass IsServerValid. With Team System checked and
        ''' enabled, ValidateTeamSystem(False, False) must succeed; that call updates the status
        ''' icon without showing a message or reloading projects.
        ''' </summary>
        Private Function ValidateInput() As Boolean
            Dim completedFolderExists As Boolean
            completedFolderExists = False

            If chkMoveInbox.Checked = True Then

                'check so can not set CF same as inbox
                If (txtInboxCompletedFolder.Text.StartsWith([NameSpace].Current.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).FullName) = True) Then
                    mErrorProvider.SetError(txtInboxCompletedFolder, "You cannot set the Completed folder to be in the Inbox")
                    ' Despite its name, completedFolderExists set to True means the Inbox rule
                    ' failed. The next check turns it into the OK button error and a False result.
                    completedFolderExists = True
                End If

                If completedFolderExists = True Then
                    mErrorProvider.SetError(btnOK, "There were errors validating the incident. Please review the errors above.")
                    Return False
                End If
            End If

            'Validate server name
            If rbtnUseExchange2003.Checked Then
                If Not txtServerName.Text = String.Empty Then
                    Dim strError As String = String.Empty
                    ' The wait cursor covers IsServerValid, which is called with the typed name;
                    ' any error text it produces goes into strError.
                    Cursor.Current = Cursors.WaitCursor
                    If Not IsServerValid(txtServerName.Text, False, strError) Then
                        mErrorProvider.SetError(txtServerName, "Invalid Server Name")
                        Return False
                    Else
                        mErrorProvider.SetError(txtServerName, "")
                        Cursor.Current = Cursors.Default
                    End If
                Else
                    mErrorProvider.SetError(txtServerName, "Required Field. Cannot leave blank.")
                    Return False
                End If
            End If

            'Validate Team Foundation Server
            If chkUseTeamSystem.Checked AndAlso chkUseTeamSystem.Enabled AndAlso Not ValidateTeamSystem(False, False) Then
                ' While the background connection runs, chkUseTeamSystem_CheckedChanged keeps the
                ' checkbox disabled. During that window this Team System check is skipped rather
                ' than run a second time.
                Return False
            End If

            Return True
        End Function

        Private Sub lnkExchangeReporter_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExchangeReporter.LinkClicked
            Process.Start("http://www.vendor.example/ExchangeReporter")
        End Sub

        Private Sub lnkeXtremeEmailsView_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkeXtremeEmailsView.LinkClicked
            Process.Start("http://www.vendor.example/KB/KB.aspx?KBID=Q1167545")
        End Sub

        Private Sub lnkzsCompleted_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkzsCompleted.LinkClicked
            Process.Start("http://www.vendor.example/KB/KB.aspx?KBID=Q1164914")
        End Sub

        Private Sub lblMoveInboxCompleted_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMoveInboxCompleted.LinkClicked
            Process.Start("http://www.vendor.example/standards/Rules/RulesToBetterEmail.aspx#InboxTaskListOnly")
        End Sub

        ''' <summary>
        ''' Closes the form before handing a mailto link to the default mail program. The subject
        ''' carries the product name and version so the message identifies the installed build.
        ''' </summary>
        Private Sub SuggestionLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            Me.Close()
            Dim title As String = strProductName & " " & strVersion & ": Suggestion - "
            Process.Start("mailto:info@vendor.example?Subject=" + title)
        End Sub

        Private Sub mnuOnlineUserGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlineUserGuide.Click
            System.Diagnostics.Process.Start("http://www.vendor.example/eXtremeEmails/UserGuide.aspx?HideLeftNav=True")
        End Sub

        Private Sub mnuMakeASuggestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeASuggestion.Click
            Me.Close()
            System.Diagnostics.Process.Start("mailto:info@vendor.example?Subject=" + strProductName + " " + strVersion + ": Suggestion...")
        End Sub

        Private Sub mnuReportABug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportABug.Click
            System.Diagnostics.Process.Start("http://www.vendor.example/Standards/Support/BugReportOrEnhancement.aspx")
        End Sub

        Private Sub mnuCheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckUpdate.Click
            RunWiseUpdate()
        End Sub

        Private Sub mnuLicenceInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicenceInfo.Click
            strDescription = aboutHeading & System.Environment.NewLine & System.Environment.NewLine & aboutText
        End Sub

        Private Sub btnUnitTests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        End Sub

        Private Sub mnuCYVETOKnowledgeBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCYVETOKnowledgeBase.Click
            System.Diagnostics.Process.Start("http://www.vendor.example/KB/KBResult.aspx?searchOn=ProdID&searchFor=EXTREME")
        End Sub

        ''' <summary>
        ''' Launches the unit test runner from an NUnit folder beside the executing assembly,
        ''' passing it the test project file. CodeBase is a file URI, so the directory taken from it
        ''' is passed through Uri.LocalPath to get a file system path. Any failure, including a
        ''' runner that cannot be started, shows a message naming the project file. That name is
        ''' empty if the failure happened before it was built.
        ''' </summary>
        Private Sub mnuUnitTests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnitTests.Click
            Dim ExampleFile = String.Empty
            Dim nUnitExe = String.Empty

            Try
                Dim binDir As String = Application.StartupPath
                Dim executingDLL As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)

                Dim dir As System.Uri = New System.Uri(executingDLL)

                ExampleFile = System.IO.Path.Combine(dir.LocalPath, "CYVETO.eXtremeEmails.UnitTest.dll.nunit")
                nUnitExe = System.IO.Path.Combine(dir.LocalPath, "NUnit\nunit.exe")

                ' The path is wrapped in quotes so the runner receives it as one argument even
                ' when it contains spaces.
                Process.Start(nUnitExe, """" & ExampleFile & """")

            Catch
                MessageBoxHelper.ShowInformation(Me, "Can not run Unit Tests" & System.Environment.NewLine & System.Environment.NewLine & "nunit-gui.exe " + ExampleFile)
            End Try
        End Sub

        ''' <summary>
        ''' Uses the same Outlook folder picker as the Completed folder, but with no Inbox check and
        ''' no suffix. Cancelling leaves the existing text unchanged.
        ''' </summary>
        Private Sub btnBrowseProjectRoot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseProjectRoot.Click
            Dim projectRoot As Folder = [NameSpace].Current.PickFolder()

            If projectRoot IsNot Nothing Then
                txtProjectRoot.Text = projectRoot.FullName
            End If
        End Sub

        ''' <summary>
        ''' The browse button is enabled only while the project root option is checked.
        ''' </summary>
        Private Sub checkProjectRoot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkProjectRoot.CheckedChanged
            If (checkProjectRoot.Checked) Then
                btnBrowseProjectRoot.Enabled = True
            Else
                btnBrowseProjectRoot.Enabled = False
            End If
        End Sub


        ''' <summary>
        ''' Launches the diagnostics tool from the directory found in the registry. If no directory
        ''' was found, or the executable is not in it, the user gets the same Yes/No prompt offering
        ''' to open the download page.
        ''' </summary>
        Private Sub MenuItemValidatePC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemValidatePC.Click
            Dim cyvetoDiagnosticsDirectory As String
            Dim cyvetoDiagExeName As String

            cyvetoDiagnosticsDirectory = GetCYVETODiagnosticsInstallationLocationFromRegistry()
            cyvetoDiagExeName = "CYVETODiagnostics.exe"

            'If found the CYVETO diagnostics installation location from registry run CYVETO Daignostics.
            'Otherwise prompt the user to download it and navigate to the download site.
            If cyvetoDiagnosticsDirectory <> String.Empty Then
                ' This check is needed because the last registry source can return a directory
                ' whose matched entry lacked the executable.
                If IO.File.Exists(cyvetoDiagnosticsDirectory + "\" + cyvetoDiagExeName) Then
                    Process.Start(cyvetoDiagnosticsDirectory + "\" + cyvetoDiagExeName)
                Else
                    If MessageBox.Show("Could not find ""CYVETO Diagnostics""! Would you like to download it?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        Process.Start("http://www.vendor.example/Redirect/DiagnosticsBasket.asp")
                    End If
                End If
            Else
                If MessageBox.Show("Could not find ""CYVETO Diagnostics""! Would you like to download it?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    Process.Start("http://www.vendor.example/Redirect/DiagnosticsBasket.asp")
                End If
            End If

        End Sub

        ''' <summary>
        ''' Every control on pnlMoveInbox follows the checkbox, so the folder settings are editable
        ''' only while moving is enabled.
        ''' </summary>
        Private Sub chkMoveInbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMoveInbox.CheckedChanged
            pnlMoveInbox.Enabled = chkMoveInbox.Checked
        End Sub

        ''' <summary>
        ''' The Test button is disabled during a synchronous ValidateTeamSystem call, which shows
        ''' the outcome in a message box and reloads the project list. ValidateTeamSystem reports
        ''' failure through its return value, so the button is re-enabled on both outcomes.
        ''' </summary>
        Private Sub btnTFSTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTFSTest.Click
            'This disables other functionaility until the check is completed.
            txtTeamFoundationServer.Focus()
            btnTFSTest.Enabled = False
            ValidateTeamSystem(True, True)
            btnTFSTest.Enabled = True
        End Sub

        ''' <summary>
        ''' Validates the server in txtTeamFoundationServer through ValidateTFSServer, which fills
        ''' errorMessage on both success and failure. That text always becomes the status icon's
        ''' tooltip, and it is shown in a box only when IsMessageShown is set. On success, the box
        ''' is rewritten from TFSConnection.ServerNameURI. When IsProjectPopulated is set, the
        ''' project combo is refilled on success; on failure it is cut down to a disabled one-item
        ''' list. The wait cursor is reset on both return paths.
        ''' </summary>
        Private Function ValidateTeamSystem(ByVal IsMessageShown As Boolean, ByVal IsProjectPopulated As Boolean) As Boolean
            Cursor.Current = Cursors.WaitCursor

            Dim errorMessage As String = String.Empty
            Dim blankProj As New ArrayList
            blankProj.Add(Configuration.TeamFoundationServerDefaultProjectName)

            If basCYVETOUtils.ValidateTFSServer(Me.txtTeamFoundationServer.Text, errorMessage) Then
                txtTeamFoundationServer.Text = TFSConnection.ServerNameURI
                If IsProjectPopulated Then
                    basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, Me.cboProjects)
                    ' FindString matches by prefix, ignoring case, and returns -1 when no item
                    ' fits; a SelectedIndex of -1 leaves nothing selected.
                    Me.cboProjects.SelectedIndex = Me.cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
                    Me.cboProjects.Enabled = True
                    Me.btnRefreshProj.Enabled = True
                End If

                If IsMessageShown Then
                    ' On success the message from ValidateTFSServer is shown as information rather
                    ' than as an error.
                    MessageBoxHelper.ShowInformation(Me, errorMessage)
                End If
                Me.picBoxTFS.Image = My.Resources.pass
                Me.ToolTip1.SetToolTip(Me.picBoxTFS, errorMessage)
                mErrorProvider.SetError(Me.btnTFSTest, "")
                Cursor.Current = Cursors.Default
                Return True
            Else
                If IsMessageShown Then
                    MessageBoxHelper.ShowError(Me, errorMessage, MessageBoxButtons.OK)
                End If

                If IsProjectPopulated Then
                    ' A fresh one-item list is bound as the DataSource, so the disabled combo
                    ' still displays the default project name.
                    Me.cboProjects.DataSource = blankProj
                    Me.cboProjects.Enabled = False
                    Me.btnRefreshProj.Enabled = False
                End If

                Me.picBoxTFS.Image = My.Resources.fail
                Me.ToolTip1.SetToolTip(Me.picBoxTFS, errorMessage)
                Cursor.Current = Cursors.Default

                ' The failure text also goes on the Test button's error icon, placed to its right.
                ' The success branch clears it, so the icon always reflects the most recent check.
                mErrorProvider.SetError(Me.btnTFSTest, errorMessage)
                mErrorProvider.SetIconAlignment(Me.btnTFSTest, ErrorIconAlignment.MiddleRight)

                Return False
            End If
        End Function
        ''' <summary>
        ''' Turning Team System on disables the checkbox, shows the progress bar, status label and
        ''' result icon, and starts BGWorker with the current server name unless it is already busy.
        ''' RunWorkerCompleted re-enables the checkbox and panel when the connection attempt ends.
        ''' Turning it off hides those status controls and leaves the panel disabled.
        ''' </summary>
        Private Sub chkUseTeamSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTeamSystem.CheckedChanged

            'Reset the UI
            pnlTFS.Enabled = False
            ToolStripProgressBar1.Visible = chkUseTeamSystem.Checked
            ToolStripStatusLabel1.Visible = chkUseTeamSystem.Checked
            picBoxTFS.Visible = chkUseTeamSystem.Checked
            If chkUseTeamSystem.Checked Then
                chkUseTeamSystem.Enabled = False
                If Not BGWorker.IsBusy Then
                    BGWorker.RunWorkerAsync(txtTeamFoundationServer.Text)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Runs on the worker thread. It stores the result of ConnectTFS in the shared
        ''' TFSConnection field, which RunWorkerCompleted and ValidateTeamSystem read later. The
        ''' message ConnectTFS filled in is passed on as e.Result. The progress reports at 30 and 80
        ''' percent drive the status-strip bar through BGWorker_ProgressChanged.
        ''' </summary>
        Private Sub BGWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWorker.DoWork

            Dim errorMessage As String = String.Empty
            Dim server As String = CStr(e.Argument)

            Cursor.Current = Cursors.WaitCursor

            BGWorker.ReportProgress(30, "(TFS: Connecting...)")

            TFSConnection = basCYVETOUtils.ConnectTFS(server, errorMessage)

            BGWorker.ReportProgress(80, "(TFS: Connecting...)")

            ' The result is always a string, possibly empty. The completed handler calls ToString
            ' on it for the message box and tooltip.
            e.Result = errorMessage

            Cursor.Current = Cursors.Default

        End Sub

        ''' <summary>
        ''' Applies the connection result to the form, returning at once if the form was disposed
        ''' while the worker ran. A connected TFSConnection fills the combo and selects the default
        ''' project. Anything else, or an ApplicationException while filling, leaves a disabled
        ''' one-item combo and the fail icon. Message boxes appear only while IsFormLoadTime is set.
        ''' The Finally block always restores what chkUseTeamSystem_CheckedChanged changed.
        ''' </summary>
        Private Sub BGWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorker.RunWorkerCompleted

            If (Me.IsDisposed) Then Return

            'Consistent with how the .NET Framework handles cross-threading calls, WinForms requires that you 
            'call Control.Invoke when calling one of its methods asynchronously from another thread.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New RunWorkerCompletedEventHandler(AddressOf BGWorker_RunWorkerCompleted), New Object() {sender, e})
            Else
                Cursor.Current = Cursors.WaitCursor

                Dim blankProj As New ArrayList

                blankProj.Add(Configuration.TeamFoundationServerDefaultProjectName)

                Try

                    ' AndAlso ensures IsConnected is read only when a connection object exists.
                    If (Not TFSConnection Is Nothing AndAlso TFSConnection.IsConnected) Then
                        basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, Me.cboProjects)
                        Me.cboProjects.SelectedIndex = Me.cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)

                        btnRefreshProj.Enabled = True
                        cboProjects.Enabled = True
                        picBoxTFS.Image = My.Resources.pass

                        If (IsFormLoadTime) Then
                            MessageBoxHelper.ShowInformation(Me, e.Result.ToString)
                        End If

                    Else
                        If (IsFormLoadTime) Then
                            MessageBoxHelper.ShowError(Me, e.Result.ToString, MessageBoxButtons.OK)
                        End If

                        picBoxTFS.Image = My.Resources.fail

                        Me.cboProjects.DataSource = blankProj
                        Me.cboProjects.Enabled = False
                        Me.btnRefreshProj.Enabled = False
                    End If

                Catch appEx As ApplicationException
                    picBoxTFS.Image = My.Resources.fail
                    Me.cboProjects.DataSource = blankProj
                    Me.cboProjects.Enabled = False
                    Me.btnRefreshProj.Enabled = False
                Finally
                    chkUseTeamSystem.Enabled = True
                    pnlTFS.Enabled = True
                    ' The tooltip shows the worker's message whatever the outcome, so hovering the
                    ' icon explains a pass or a fail.
                    ToolTip1.SetToolTip(picBoxTFS, e.Result.ToString)
                    ToolStripProgressBar1.Visible = False
                    ToolStripStatusLabel1.Visible = False
                    Cursor.Current = Cursors.Default
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Sets the status-strip bar to the reported percentage (30, then 80 from DoWork) and shows
        ''' the text passed as user state. Nothing is updated once the form has been disposed.
        ''' </summary>
        Private Sub BGWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWorker.ProgressChanged

            If (Me.IsDisposed) Then Return

            'Consistent with how the .NET Framework handles cross-threading calls, WinForms requires that you 
            'call Control.Invoke when calling one of its methods asynchronously from another thread.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New ProgressChangedEventHandler(AddressOf BGWorker_ProgressChanged), New Object() {sender, e})
            Else
                ToolStripProgressBar1.Value = e.ProgressPercentage
                ToolStripStatusLabel1.Text = e.UserState.ToString

            End If

        End Sub

        Private Sub OptionsForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
            Console.WriteLine("Resize")
        End Sub

        Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        End Sub

        Private Sub chkUsageLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        End Sub

        ''' <summary>
        ''' Adds an overload alongside the base ShowDialog. When options is True it selects the tab
        ''' at index 2 before showing the form modally.
        ''' </summary>
        Public Overloads Function ShowDialog(ByVal options As Boolean) As System.Windows.Forms.DialogResult
            If (options) Then
                Me.TabControl1.SelectTab(2)
            End If
            Return MyBase.ShowDialog()
        End Function
        Private Sub chkZsCompleted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        End Sub

        ''' <summary>
        ''' Show the form's load time in seconds in the status bar
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub OptionsForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
            If (Me.Visible) Then
                ' The time is measured from StartLoadTime to the moment the form becomes visible
                ' and rounded to three decimals; for example, 1.23456 seconds shows as "Load time:
                ' 1.235 seconds." It is recomputed every time the form is shown again.
                Dim loadTime As TimeSpan = DateTime.Now.Subtract(StartLoadTime)
                ToolStripStatusLabel2.Text = String.Format("Load time: {0} seconds.", Math.Round(loadTime.TotalSeconds, 3))
            End If
        End Sub

        ''' <summary>
        ''' A plain accessor for m_loadTime. The load-time display reads StartLoadTime, not this
        ''' property.
        ''' </summary>
        Public Property LoadTime() As DateTime
            Get
                Return m_loadTime
            End Get
            Set(ByVal value As DateTime)
                m_loadTime = value
            End Set
        End Property

        ''' <summary>
        ''' Opens the timer log public folder in the active explorer, or offers to create it when it
        ''' is missing. Creation requests the parent folder and then the subfolder, each with the
        ''' create flag, so the parent exists before its child is asked for. A CreateFolderException
        ''' from either step is reported as missing permission. After creating the folders, the
        ''' handler does not select the new folder.
        ''' </summary>
        Private Sub btnTimerLogFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimerLogFolder.Click
            Dim outlookApp As [NameSpace] = [NameSpace].Current
            Dim sswtimerlogESFolder As Folder = outlookApp.GetFolderFromName(outlookApp.GetDefaultFolder(Outlook.OlDefaultFolders.olPublicFoldersAllPublicFolders).FullName & "\GalreZaDatabase\CYVETOTimerLog")

            If Not sswtimerlogESFolder Is Nothing Then
                ' The folder wrapper is unwrapped through its MapiFolder member, because the
                ' explorer's SelectFolder is called on the Outlook interop application.
                ThisAddIn.Instance.Application.ActiveExplorer.SelectFolder(sswtimerlogESFolder.MapiFolder)
            Else
                ' Ask the user if they want to create the folder
                Dim answer As String = String.Format("The log folder does not exist. Do you wish to create it?")
                If MessageBox.Show(answer, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    Try
                        outlookApp.GetFolderFromName(outlookApp.GetDefaultFolder(Outlook.OlDefaultFolders.olPublicFoldersAllPublicFolders).FullName & "\GalreZaDatabase", True)
                        outlookApp.GetFolderFromName(outlookApp.GetDefaultFolder(Outlook.OlDefaultFolders.olPublicFoldersAllPublicFolders).FullName & "\GalreZaDatabase\CYVETOTimerLog", True)
                    Catch ex As Folder.CreateFolderException
                        MessageBox.Show("You do not have permission to create a new folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    End Try
                End If
            End If

            outlookApp = Nothing
        End Sub
    End Class

End Namespace
