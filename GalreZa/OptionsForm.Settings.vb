Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Registration
Imports CYVETO.Framework.WindowsUI
Imports log4net
Imports System.Reflection

Namespace GalreZa
Partial Public Class OptionsForm
    Inherits BaseForm

#Region "Btn Click Methods"

    ''' <summary>
    ''' Closes without calling SaveOptionFormSettings, so every edit made on the tabs is discarded
    ''' and Configuration keeps the values it had when the form loaded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called by btnOK_Click after ValidateInput fails. Walks the tab pages in order and looks for
    ''' a page on which IsControlInvalid returns False, meaning some control on it carries an error
    ''' message. It selects the first such page that is not already showing and then stops, so one
    ''' call changes the selection at most once.
    ''' </summary>
    Private Sub SelectInvalidTab()
        For Each tp As TabPage In TabControl1.TabPages
            If Not IsControlInvalid(tp.Controls) Then
                ' since all other pages are valid, select the current tab
                If Not TabControl1.SelectedTab.Equals(tp) Then
                    TabControl1.SelectedTab = tp
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Searches a control tree depth first and returns False as soon as any control, or any control
    ''' nested inside it, has non-blank error-provider text. Otherwise it returns True, including
    ''' for an empty collection. Example: a TabPage holding a GroupBox whose TextBox shows "Invalid
    ''' Server Name" gives False through the nested call.
    ''' </summary>
    Private Function IsControlInvalid(ByVal controls As Control.ControlCollection) As Boolean
        IsControlInvalid = True

        For Each ctrl As Control In controls
            ' Under Mono the error provider puts an unnamed window of its own beside each control
            ' it is asked about, so asking about those windows would add windows without end.
            If ctrl.Name = "" Then Continue For
            ' GetError returns an empty string for a control with no error set, so after trimming
            ' only a real message makes the length non-zero.
            IsControlInvalid = mErrorProvider.GetError(ctrl).Trim.Length() = 0
            If Not IsControlInvalid Then Exit For
            ' check the child controls, if required
            IsControlInvalid = IsControlInvalid(ctrl.Controls)
            If Not IsControlInvalid Then Exit For
        Next
    End Function

#End Region

    ''' <summary>
    ''' Copies every control value into the shared Configuration object, reversing what
    ''' readSettingsFromConfigFile does. btnOK_Click calls it only after validation has passed, and
    ''' it handles a ConfigurationException raised during this save.
    ''' </summary>
    Private Sub SaveOptionFormSettings()

        ' saves stuff


        Configuration.ProvideFeedbackWithSound = chkFeedbackSound.Checked

        Configuration.CreateZsCompletedFolder = chkZsCompleted.Checked

        Configuration.ShouldEnableLogging = chkEnableLogging.Checked
        Configuration.ShouldEnableDebugLogging = chkEnableDebugLogging.Checked
        ' The path is stored exactly as the box shows it. btnFileNameFind_Click is what fills the
        ' box from a dialog and makes sure the file exists.
        Configuration.LoggingFileName = txtFileName.Text

        ' Options - eXtremeEmails
        Configuration.ShouldSendReply = chkSendReply.Checked
        Configuration.ShouldUseExchange = chkUseExchange.Checked

        Configuration.ShouldMoveCompleted = chkMoveInbox.Checked

        ' Options - Sounds
        Configuration.ShouldPlaySound = chkPlaySound.Checked
        ' A blank sound box leaves the previously stored SoundFile unchanged instead of clearing
        ' it. The same rule holds for BooSoundFile on the next line.
        If txtSoundFile.Text <> String.Empty Then Configuration.SoundFile = txtSoundFile.Text
        If txtBooSoundFile.Text <> String.Empty Then Configuration.BooSoundFile = txtBooSoundFile.Text

        ' Options - Infoblob
        Configuration.ShouldShowInfoBlurb = chkInfoBlurb.Checked

        ' Options - Sent Items
        Configuration.ShouldApplyViewAfterSavingIncident = chkApplyViewWhenSavingIncident.Checked

        ' With Exchange on, DetermineEXFlag on the eXtremeEmails instance is asked to work out
        ' access. With it off, the access flag is forced to False here.
        If chkUseExchange.Checked = True Then
            eXtremeEmails.GetInstance().DetermineEXFlag()
        Else
            ' if exchange usage set to false set the flag to false so only one method is writing.
            eXtremeEmails.GetInstance().CanAccessExchange = False
        End If

        Configuration.ServerName = txtServerName.Text
        ' The cancelled folder is built from this path: everything before its last backslash, plus
        ' "\zsCancelled". For example, "Inbox\zsCompleted" gives "Inbox\zsCancelled".
        Configuration.InboxCompletedFolder = txtInboxCompletedFolder.Text

        'Set default folder (a path without a backslash, such as the empty default, has none)
        If txtInboxCompletedFolder.Text.Contains("\") Then Configuration.InboxCancelledFolder = txtInboxCompletedFolder.Text.Substring(0, txtInboxCompletedFolder.Text.LastIndexOf("\")) & "\zsCancelled"

        Configuration.ShouldMoveCompleted = chkMoveInbox.Checked

        Configuration.AreFavoritesCompatibled = checkProjectRoot.Checked
        Configuration.ProjectRootPath = txtProjectRoot.Text

        Configuration.TimerOpacity = numTimerOpacity.Value

        Configuration.ShouldSendUsageInformation = chkUsageLogging.Checked

        ' This flag is saved whatever the connection state. Only the server name and the field
        ' mappings below depend on a live connection.
        Configuration.UseTeamFoundationServer = chkUseTeamSystem.Checked

        ' the following only has to be set if we were connected to TFS when
        ' these settings were enabled
        If Not TFSConnection Is Nothing AndAlso TFSConnection.IsConnected Then
            ' With a live TFSConnection, the server name, the default project and the five field
            ' mappings are saved. Each SelectedItem is one of the Incident property names bound in
            ' OptionsForm_Load, or Nothing when the combo has no selection.
            Configuration.TeamFoundationServer = txtTeamFoundationServer.Text
            Configuration.TeamFoundationServerDefaultProjectName = GetProjectNameFromDisplayName(cboProjects.Text)

            Configuration.TeamFoundationServerTitleMapping = cboTitle.SelectedItem
            Configuration.TeamFoundationServerDescriptionMapping = cboDescription.SelectedItem
            Configuration.TeamFoundationServerPriorityMapping = cboPriority.SelectedItem
            Configuration.TeamFoundationServerIterationMapping = cboIteration.SelectedItem
            Configuration.TeamFoundationServerStateMapping = cboState.SelectedItem
        Else
            ' Without a connection, only the default project is written, so the stored server name
            ' and mappings keep their earlier values. The combo text goes through
            ' GetProjectNameFromDisplayName before it is stored.
            Dim projectName As String = GetProjectNameFromDisplayName(cboProjects.Text)
            Configuration.TeamFoundationServerDefaultProjectName = projectName
        End If

    End Sub

#Region "Btn Click Methods"

    ''' <summary>
    ''' The steps run in a fixed order: validate, save, handle completed items still in the Inbox,
    ''' then close. If validation fails, the first tab with an error is brought forward and the form
    ''' stays open with nothing saved.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        basCYVETOUtils.ProvideFeedbackWithSound(basCYVETOUtils.Sound.ClickSound)

        Try
            If ValidateInput() = False Then
                SelectInvalidTab()
                Return
            End If

            SaveOptionFormSettings()

            ' Reads the value that was just saved. When NumOfZsCompletedItemsInInbox reports
            ' items, the stored "always move" or "ignore" preference runs the Yes or No handler
            ' directly. Otherwise the prompt is shown modelessly, so this form can still close
            ' behind it.
            If Configuration.ShouldMoveCompleted Then

                Dim chkInboxForm As New CheckInboxPromptForm

                If chkInboxForm.NumOfZsCompletedItemsInInbox() > 0 Then

                    If Configuration.ShouldAlwaysMoveCompleted Then

                        ' The prompt's handler is invoked with this form as sender and Nothing as
                        ' event args; the prompt itself is never shown.
                        chkInboxForm.btnYes_Click(Me, Nothing)

                    ElseIf Configuration.ShouldIgnoreMoveCompleted Then

                        chkInboxForm.btnNo_Click(Me, Nothing)

                    Else

                        chkInboxForm.Show()

                    End If
                End If

            End If

            ' Reached only after both the save and the Inbox handling succeed. Any exception other
            ' than a ConfigurationException leaves this handler with the form still open.
            Me.Close()

        Catch ce As System.Configuration.ConfigurationException
            ' A read-only or inaccessible settings file is reported to the user, and the form
            ' stays open. Every other ConfigurationException is rethrown.
            If TypeOf ce.InnerException Is UnauthorizedAccessException Then
                MessageBox.Show("The Settings.Config File could not be accessed. Please check if it is read only and try again. You settings were not saved.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Throw ce
            End If
        End Try

    End Sub

#End Region

#Region "Form load"

    ' Description  : Used to find specific values in any list
    '              : Usually passed in to List<T>.Find and similar methods such as FindAll, FindIndex etc.
    Private Shared Function FindString(ByVal s As String) As Boolean
        ' Predicate for List.Find. It takes no search target of its own and compares against the
        ' shared strSearchValue, so the caller must set strSearchValue before each Find. An empty
        ' item never matches, even when strSearchValue is also empty.
        If s.Length > 0 AndAlso s.Equals(strSearchValue) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Fills the controls from Configuration, then builds the list of Incident property names if it
    ''' does not exist yet. Next it binds each mapping combo to its own copy of that list and
    ''' preselects items, shows the load time, and finally sets up the radio button group.
    ''' </summary>
    Private Sub OptionsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor

        Me.SizeGripStyle = SizeGripStyle.Show

        ' Set Application and Product name here
        MessageBoxHelper.ProductName = strProductName
        MessageBoxHelper.ProductVersion = verVersion
        Me.Text = "Options - " & strProductName & " " & strVersion

        ' Hides errorProviders
        mErrorProvider.SetError(txtServerName, "")

        ' Populates every option control. The IsFormLoadTime flag is raised and lowered inside
        ' this call, not around the rest of this method.
        readSettingsFromConfigFile(sender, e)

        ' Initialise static list of IncidentProperties 
        If m_IncidentPropertyList Is Nothing Then
            ' Create list
            m_IncidentPropertyList = New List(Of String)
            ' The list is built only while it is still Nothing, so later loads of the form reuse
            ' it as it is.
            For Each p As PropertyInfo In GetType(Incident).GetProperties
                If p.CanRead And p.CanWrite And (p.PropertyType Is GetType(String) Or p.PropertyType Is GetType(Int32)) Then
                    m_IncidentPropertyList.Add(p.Name)
                End If
            Next
        End If

        ' Sorting runs on every load, even when the list is being reused.
        m_IncidentPropertyList.Sort()

        ' Each combo gets its own List copy. Combos bound to the same list instance share one
        ' binding position, so picking an item in one would change all the others.
        cboTitle.DataSource = New List(Of String)(m_IncidentPropertyList)
        cboDescription.DataSource = New List(Of String)(m_IncidentPropertyList)
        cboPriority.DataSource = New List(Of String)(m_IncidentPropertyList)
        cboIteration.DataSource = New List(Of String)(m_IncidentPropertyList)
        cboState.DataSource = New List(Of String)(m_IncidentPropertyList)

        'Set cbo to Configuration property values
        cboTitle.SelectedItem = Configuration.TeamFoundationServerTitleMapping
        cboDescription.SelectedItem = Configuration.TeamFoundationServerDescriptionMapping

        ' If no property has the searched name, Find returns Nothing and the combo gets no
        ' selection. The saved mappings are searched for, as OK saves these combos over them.
        strSearchValue = Configuration.TeamFoundationServerPriorityMapping
        cboPriority.SelectedItem = m_IncidentPropertyList.Find(AddressOf FindString)

        strSearchValue = Configuration.TeamFoundationServerIterationMapping
        cboIteration.SelectedItem = m_IncidentPropertyList.Find(AddressOf FindString)

        strSearchValue = Configuration.TeamFoundationServerStateMapping
        cboState.SelectedItem = m_IncidentPropertyList.Find(AddressOf FindString)

        ' BUG 4847 - Display the time it takes to load the form in seconds here.
        Dim span As TimeSpan = DateTime.Now.Subtract(StartLoadTime)
        ' Rounds to one decimal place; for example, a span of 1.26 seconds shows as "Load time:
        ' 1.3 seconds."
        ToolStripStatusLabel2.Text = String.Format("Load time: {0} seconds.", Math.Round(span.TotalSeconds, 1))

        InitializeRadioButtonGroup()
    End Sub

    ''' <summary>
    ''' Public, because btnSettings_Click calls it again after resetSettings to refresh the
    ''' controls. The sender and e arguments are only passed on to the two CheckedChanged handlers.
    ''' </summary>
    Public Sub readSettingsFromConfigFile(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Options - Feedback
        chkFeedbackSound.Checked = Configuration.ProvideFeedbackWithSound

        ' Options - zCompleted
        chkZsCompleted.Checked = Configuration.CreateZsCompletedFolder

        ' Options - Logging
        chkEnableLogging.Checked = Configuration.ShouldEnableLogging
        ' Called directly because assigning an unchanged Checked value raises no CheckedChanged.
        ' Without this call, the panel could keep an enabled state that does not match the
        ' checkbox.
        chkEnableLogging_CheckedChanged(sender, e)
        ' The box shows the path returned by GetLogFilePath, not the stored LoggingFileName.
        txtFileName.Text = eXtremeEmails.GetLogFilePath()

        ' Options - eXtremeEmails
        chkSendReply.Checked = Configuration.ShouldSendReply

        chkUseExchange.Checked = Configuration.ShouldUseExchange
        ' Runs before the server name is assigned on the next line. Any server test it makes
        ' therefore uses whatever the text box already holds, not Configuration.ServerName.
        chkUseExchange_CheckedChanged(sender, e)

        txtServerName.Text = Configuration.ServerName

        ' Options - Sounds
        chkPlaySound.Checked = Configuration.ShouldPlaySound AndAlso Configuration.SoundFile <> String.Empty AndAlso Configuration.BooSoundFile <> String.Empty
        txtSoundFile.Text = Configuration.SoundFile
        txtBooSoundFile.Text = Configuration.BooSoundFile

        ' Options - Infoblob
        chkInfoBlurb.Checked = Configuration.ShouldShowInfoBlurb

        ' Options - Log
        chkEnableDebugLogging.Checked = Configuration.ShouldEnableDebugLogging
        chkMoveInbox.Checked = Configuration.ShouldMoveCompleted
        txtInboxCompletedFolder.Text = Configuration.InboxCompletedFolder

        ' Options - Sent Items
        chkApplyViewWhenSavingIncident.Checked = Configuration.ShouldApplyViewAfterSavingIncident

        ' An empty completed-folder path turns the move option off, overriding the value read just
        ' above.
        If txtInboxCompletedFolder.Text = String.Empty Then
            chkMoveInbox.Checked = False
        End If

        ' Set explicitly because chkPlaySound_CheckedChanged runs only when Checked actually
        ' changes.
        pnlPlaySound.Enabled = chkPlaySound.Checked

        ' set the check box for usage logging
        chkUsageLogging.Checked = Configuration.ShouldSendUsageInformation

        numTimerOpacity.Value = Configuration.TimerOpacity

        ' Stays True only while the TFS server and checkbox values are assigned and the block
        ' below runs. Any handler fired by those assignments can read it.
        IsFormLoadTime = True

        txtTeamFoundationServer.Text = Configuration.TeamFoundationServer
        chkUseTeamSystem.Checked = Configuration.UseTeamFoundationServer

        ' With TFS off, the project combo holds only the stored default project name, so
        ' SaveOptionFormSettings later reads that same name back. The TFS panel, progress bar,
        ' status label and icon are disabled or hidden.
        If chkUseTeamSystem.Checked = False Then

            Dim alProjects As New ArrayList
            alProjects.Add(Configuration.TeamFoundationServerDefaultProjectName)
            cboProjects.DataSource = alProjects

            ToolStripProgressBar1.Visible = False
            ToolStripStatusLabel1.Visible = False
            cboProjects.Enabled = False
            pnlTFS.Enabled = False
            picBoxTFS.Visible = False

        End If

        IsFormLoadTime = False

    End Sub

#End Region

#Region "Menu Clicks"

    Private Sub lblCheckUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        RunWiseUpdate()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        basCYVETOUtils.OpenURL("http://www.vendor.example/kb/")
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fRego As New Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)
        fRego.ShowAbout()
    End Sub

#End Region

#Region "Misc Click"

    Private Sub chkEnableLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableLogging.CheckedChanged

        pnlEnableLogging.Enabled = chkEnableLogging.Checked

    End Sub

    ''' <summary>
    ''' OverwritePrompt is off, so picking an existing file raises no warning. The chosen path is
    ''' then opened with OpenOrCreate and closed at once, which creates an empty file if none exists
    ''' and leaves an existing file untouched.
    ''' </summary>
    Private Sub btnFileNameFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileNameFind.Click

        Dim fdlgsaveFileDialog As New SaveFileDialog()

        fdlgsaveFileDialog.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
        fdlgsaveFileDialog.Filter = "XML Document (*.xml)|*.xml|All Files (*.*)|*.*"
        fdlgsaveFileDialog.FilterIndex = 1
        fdlgsaveFileDialog.Title = "Open or Create Log File"
        fdlgsaveFileDialog.DefaultExt = "xml"

        ' Do not prompt if file doesn't exist - this allows the dialog to work as both FileOpen and FileSave
        fdlgsaveFileDialog.OverwritePrompt = False
        If fdlgsaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFileName.Text = fdlgsaveFileDialog.FileName

            ' So create it if it doesn't exist
            System.IO.File.Open(txtFileName.Text, System.IO.FileMode.OpenOrCreate).Close()
        End If

    End Sub

    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        If System.IO.File.Exists(txtFileName.Text) = False Then
            MessageBox.Show("Log file not found. Possible reasons:" & vbCrLf & "1) The Log file can only be created after completion of at least one incident." & vbCrLf & "2) The Log file was moved or deleted.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            ' OpenURL on a file path opens it with the program the desktop associates with
            ' its extension.
            basCYVETOUtils.OpenURL(txtFileName.Text)
        End If
    End Sub

#End Region

#Region "Check Box Changed"

    ''' <summary>
    ''' Turning Exchange off disables the panel and clears the server error, so IsControlInvalid no
    ''' longer counts that field. Turning it on with a name present tests the server on the UI
    ''' thread under a wait cursor and discards the message text. With an empty name, any earlier
    ''' error is left as it was.
    ''' </summary>
    Private Sub chkUseExchange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseExchange.CheckedChanged

        pnlUseExchange.Enabled = chkUseExchange.Checked

        If chkUseExchange.Checked = False Then
            mErrorProvider.SetError(txtServerName, "")       ' remove any error messages
            Exit Sub
        End If

        If txtServerName.Text <> String.Empty Then
            Dim strMessage As String

            Cursor.Current = Cursors.WaitCursor

            If IsServerValid(txtServerName.Text, strMessage) Then
                mErrorProvider.SetError(txtServerName, "")
            Else
                mErrorProvider.SetError(txtServerName, "Invalid Server Name")
            End If

            Cursor.Current = Cursors.Default
        End If

    End Sub

#End Region

#Region "Test Server"

    ''' <summary>
    ''' Tests the contents of txtServerName and decodes the flags into a message. The message is
    ''' built on every call, even a successful one, and only btnTest_Click shows it. The result is
    ''' True exactly when the OK flag is set, whatever other flags accompany it; ServerUnresolved
    ''' alone gives False with a "could not be resolved" line.
    ''' </summary>
    Private Function IsServerValid(ByVal serverName As String, ByRef result As String) As Boolean
        Dim sStatus As MailServer.TestStatus = MailServer.TestWebConnection(txtServerName.Text)

        ' Initial Error message here for failed connection
        result = "Test for Exchange Server failed." & Environment.NewLine & Environment.NewLine
        result &= "More information:" & Environment.NewLine
        ' TestStatus is treated as a set of bits, and each And isolates one flag, so a single
        ' message can carry several detail lines.
        If (sStatus And MailServer.TestStatus.ServerUnresolved) <> 0 Then
            result &= vbTab & "- " & txtServerName.Text & " could not be resolved" & Environment.NewLine
        Else
            result &= vbTab & "- " & txtServerName.Text & " has been resolved" & Environment.NewLine
        End If
        If (sStatus And MailServer.TestStatus.ExchangeAuthenticationError) <> 0 Then
            result &= vbTab & "- " & txtServerName.Text & "/exchange exists but requires authentication" & Environment.NewLine
        End If
        If (sStatus And MailServer.TestStatus.PublicAuthenticationError) <> 0 Then
            result &= vbTab & "- " & txtServerName.Text & "/public exists but requires authentication" & Environment.NewLine
        End If
        If (sStatus And MailServer.TestStatus.OK) <> 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Unlike chkUseExchange_CheckedChanged, this reports the outcome in a message box and also
    ''' flags an empty name as an error. The cursor is restored at the end on both paths.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Cursor.Current = Cursors.WaitCursor

        If txtServerName.Text <> String.Empty Then

            Dim strMessage As String

            Cursor.Current = Cursors.WaitCursor

            If Not IsServerValid(txtServerName.Text, strMessage) Then
                mErrorProvider.SetError(txtServerName, "Invalid Server Name")
                MessageBox.Show(strMessage, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                mErrorProvider.SetError(txtServerName, "")
                MessageBox.Show("Test Successful.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Cursor.Current = Cursors.Default
        Else
            mErrorProvider.SetError(txtServerName, "Required Field. Cannot leave blank.")
            MessageBox.Show("Required Field. Cannot leave blank.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ' Go to bug report or enhancement web page.
    Private Sub lnkBugReport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        basCYVETOUtils.OpenURL("http://www.vendor.example/Standards/Support/BugReportOrEnhancement.aspx")
    End Sub

#End Region

    ''' <summary>
    ''' Empties the folder named by the OutlookSecureTempFolder value, deleting files one by one and
    ''' counting the results. The per-file handler counts a file as not deleted only for
    ''' UnauthorizedAccessException, ApplicationException or IOException and then moves on.
    ''' </summary>
    Private Sub btnClearFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFiles.Click

        Dim strOutlookVersionNumber As String = Application.StartupPath

        Try

            Dim intNum As Integer
            Dim intJustLinking As Integer

            ' The version is the number after the last "office" in Outlook's folder, e.g.
            ' "...\Microsoft Office\OFFICE11" gives 11; a folder without one gives 0.
            Dim officeAt As Integer = strOutlookVersionNumber.ToLower().LastIndexOf("office")
            Dim intOutlookVersionNumber As Integer = If(officeAt < 0, 0, CInt(Conversion.Val(strOutlookVersionNumber.Substring(officeAt + "office".Length))))

            Dim val As Object
            Dim key As Microsoft.Win32.RegistryKey
            key = Microsoft.Win32.Registry.CurrentUser

            ' For example, version 15 gives "Software\Microsoft\Office\15.0\Outlook\Security"
            ' under HKEY_CURRENT_USER.
            Dim strRegistryKey As String = "Software\Microsoft\Office\" & intOutlookVersionNumber.ToString() & ".0\Outlook\Security"

            ' Opened read-only, since only one value is read from it.
            key = key.OpenSubKey(strRegistryKey, False)
            ' No key or value means no Outlook 2002 or later, which the message below tells.
            If key Is Nothing OrElse key.GetValue("OutlookSecureTempFolder") Is Nothing Then Throw New ApplicationException(strRegistryKey)
            val = key.GetValue("OutlookSecureTempFolder")
            key.Close()
            intNum = 0
            intJustLinking = 0

            ' The name string.
            Dim strName As String

            ' Delete the files in the directory.
            For Each strName In System.IO.Directory.GetFiles(CStr(val))
                Try
                    System.IO.File.Delete(strName)
                    intNum += 1
                Catch ex As UnauthorizedAccessException
                    intJustLinking += 1
                Catch ex As ApplicationException
                    intJustLinking += 1
                Catch ex As System.IO.IOException
                    intJustLinking += 1
                End Try
            Next

            ' For example, 12 files removed and 2 refused show as "Cache Flushed: 12 file(s)
            ' deleted." followed by "2 file(s) could not be deleted."
            MessageBox.Show("Cache Flushed: " & intNum.ToString() & " file(s) deleted." & Environment.NewLine & intJustLinking.ToString() & " file(s) could not be deleted.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As ApplicationException
            MessageBox.Show("Operation Failed! - You are not running outlook 2002 (xp) or later.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Answering No to the confirmation returns without doing anything.
    ''' </summary>
    Private Sub btnResetToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetToolbar.Click
        Dim response As DialogResult = MessageBox.Show("This will reset your " & strProductName & " toolbar" & Environment.NewLine & "Are you sure you want to continue?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If response = Windows.Forms.DialogResult.Yes Then

            Try
                MessageBox.Show(strProductName & " toolbar reset successfully.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As ApplicationException
                MessageBox.Show("Failed to reset toolbar.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' resetSettings runs before the re-read, so the controls immediately show the values it
    ''' produced. Only ApplicationException is caught, and the Finally block restores the cursor
    ''' either way.
    ''' </summary>
    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click

        Dim response As DialogResult = MessageBox.Show("This will reset all your settings to as they were when " & strProductName & " was installed." & Environment.NewLine & Environment.NewLine & "Are you sure you want to continue?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If response = Windows.Forms.DialogResult.Yes Then
            Try
                Cursor.Current = Cursors.WaitCursor
                resetSettings()
                readSettingsFromConfigFile(sender, e)
            Catch ex As ApplicationException
                MessageBox.Show("Failed to change settings!", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ResetDefaults()
        Configuration.ResetDefaults()
    End Sub

    Private Sub CYVETOKnowledgeBase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        basCYVETOUtils.OpenURL("http://www.vendor.example/KB/KBSearch.aspx")
    End Sub

    ''' <summary>
    ''' Keeps the sound panel's enabled state in step with the checkbox while the user edits.
    ''' </summary>
    Private Sub chkPlaySound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlaySound.CheckedChanged
        pnlPlaySound.Enabled = chkPlaySound.Checked
    End Sub

    ''' <summary>
    ''' Uses the form's single OpenFileDialog for both sound boxes. isTargetSoundFile decides which
    ''' box pre-fills the dialog. The chosen file is written to SoundFileTextBox only on OK, and the
    ''' DialogResult is returned so a caller can clear an error unless the user cancelled.
    ''' </summary>
    Private Function BrowseForSoundFile(ByRef SoundFileTextBox As TextBox, ByRef isTargetSoundFile As Boolean) As DialogResult
        OpenFileDialog.Filter = "Sound Files (*.wav)|*.wav"
        OpenFileDialog.Multiselect = False

        ' Use the target soundfile if not specified
        If isTargetSoundFile Then
            OpenFileDialog.FileName = txtSoundFile.Text
        Else
            OpenFileDialog.FileName = txtBooSoundFile.Text
        End If

        ' check if the file lives in the specified directory
        If Not System.IO.File.Exists(OpenFileDialog.FileName) Then
            OpenFileDialog.FileName = Nothing
        End If

        ' Shown modally; on Cancel the text box keeps its old value.
        Dim result As DialogResult = OpenFileDialog.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            SoundFileTextBox.Text = OpenFileDialog.FileName
        End If

        Return result
    End Function

    Private Sub btnSoundBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundBrowse.Click
        BrowseForSoundFile(txtSoundFile, True)
    End Sub

    Private Sub btnBooSoundBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBooSoundBrowse.Click
        BrowseForSoundFile(txtBooSoundFile, False)
    End Sub

    ''' <summary>
    ''' Tries the path as typed first, then relative to the application base directory; for example,
    ''' "ding.wav" missing as given is retried as BaseDirectory combined with "ding.wav". A found
    ''' file is played and the resolved path is written back. A missing file gets a left-aligned
    ''' error icon and an offer to browse. An empty box does nothing.
    ''' </summary>
    Private Sub btnSoundTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundTest.Click
        If txtSoundFile.Text <> "" Then
            Dim file As String = txtSoundFile.Text

            If Not System.IO.File.Exists(file) Then
                file = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, txtSoundFile.Text)
            End If

            If Not System.IO.File.Exists(file) Then
                mErrorProvider.SetIconAlignment(txtSoundFile, ErrorIconAlignment.MiddleLeft)
                mErrorProvider.SetError(txtSoundFile, "File doesn't exist!")
                Dim response As DialogResult = MessageBox.Show("The specified sound file does not exist! Do you want to select an existing file?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If response = Windows.Forms.DialogResult.Yes Then
                    If BrowseForSoundFile(txtSoundFile, True) <> Windows.Forms.DialogResult.Cancel Then
                        mErrorProvider.SetError(txtSoundFile, "")
                    End If
                End If
            Else
                mErrorProvider.SetError(txtSoundFile, "")
                SimpleSound.Play(file, False)
                ' Writing back the resolved path means a later OK saves the path that actually
                ' played.
                txtSoundFile.Text = file
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnSoundTest_Click, but for the boo sound box and with
    ''' isTargetSoundFile False when browsing.
    ''' </summary>
    Private Sub btnBooSoundTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBooSoundTest.Click
        If txtBooSoundFile.Text <> "" Then
            Dim file As String = txtBooSoundFile.Text

            If Not System.IO.File.Exists(file) Then
                file = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, txtBooSoundFile.Text)
            End If

            If Not System.IO.File.Exists(file) Then
                mErrorProvider.SetIconAlignment(txtBooSoundFile, ErrorIconAlignment.MiddleLeft)
                mErrorProvider.SetError(txtBooSoundFile, "File doesn't exist!")
                Dim response As DialogResult = MessageBox.Show("The specified sound file does not exist! Do you want to select an existing file?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If response = Windows.Forms.DialogResult.Yes Then
                    If BrowseForSoundFile(txtBooSoundFile, False) <> Windows.Forms.DialogResult.Cancel Then
                        mErrorProvider.SetError(txtBooSoundFile, "")
                    End If
                End If
            Else
                mErrorProvider.SetError(txtBooSoundFile, "")
                SimpleSound.Play(file, False)
                txtBooSoundFile.Text = file
            End If
        End If
    End Sub

End Class

End Namespace
