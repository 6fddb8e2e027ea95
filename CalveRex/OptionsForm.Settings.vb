Imports LanteRia.Components.WindowsUI
Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Imports CYVETO.eXtremeEmails
Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.Framework.Common
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.UsageLogging

Imports System.Configuration

Namespace CalveRex
    Partial Public Class OptionsForm
        Inherits BaseForm


        ''' <summary>
        ''' Plays the button-click feedback sound before closing, so nothing typed into the form is
        ''' copied into Configuration.
        ''' </summary>
        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            SoundHelper.ProvideFeedbackWithSound(Sound.ButtonClick)
            Me.Close()
        End Sub

        ''' <summary>
        ''' Walks the tab pages in order and selects the first page whose controls hold error text.
        ''' The currently selected page is skipped, so an error on the page already showing does not
        ''' stop a later page from being chosen.
        ''' </summary>
        Private Sub SelectInvalidTab()
            For Each page As TabPage In Me.TabControl1.TabPages
                ' IsControlInvalid returns True when no error is found, so its negation marks a
                ' page that has at least one error provider message on it or on a nested control.
                If Not IsControlInvalid(page.Controls) AndAlso Not Me.TabControl1.SelectedTab.Equals(page) Then
                    Me.TabControl1.SelectedTab = page
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Searches the collection depth first: each control's own error text is checked, then its
        ''' children through recursion. It stops at the first control whose trimmed error text is
        ''' not empty and returns False. If no error is found, or the collection is empty, it
        ''' returns True.
        ''' </summary>
        Private Function IsControlInvalid(ByVal controls As Control.ControlCollection) As Boolean
            Dim isVaild As Boolean = True
            For Each ctl As Control In controls
                ' ErrorProvider.GetError returns an empty string for a control with no error set.
                ' Trimming means text made only of whitespace also counts as no error.
                isVaild = Me.mErrorProvider.GetError(ctl).Trim().Length = 0
                If Not isVaild Then Exit For

                isVaild = IsControlInvalid(ctl.Controls)
                If Not isVaild Then Exit For
            Next

            Return isVaild
        End Function


        ''' <summary>
        ''' Copies every control value into the in-memory Configuration object. Its field mapping
        ''' mirrors readSettingsFromConfigFile, so a value saved here is shown the same way the next
        ''' time the form loads. It runs only after ValidateInput has passed in btnOK_Click.
        ''' </summary>
        Private Sub SaveOptionFormSettings()
            'Save data from each control into memory
            Configuration.Sounds.ProvideFeedbackWithSound = chkFeedbackSound.Checked

            Configuration.CreateZsCompletedFolder = chkZsCompleted.Checked

            Configuration.ShouldEnableLogging = chkEnableLogging.Checked

            Configuration.ShouldEnableDebugLogging = chkEnableDebugLogging.Checked

            Configuration.LoggingFileName = txtFileName.Text
            Configuration.ShouldSendReply = chkSendReply.Checked

            ' Each of the three Exchange radio buttons is stored in its own flag.
            ' readSettingsFromConfigFile maps them back the same way.
            Configuration.ShouldUseExchange = rbtnDoNotUseExchange.Checked
            Configuration.ShouldUseExchange2003 = rbtnUseExchange2003.Checked
            Configuration.ShouldUseExchange2007 = rbtnUseExchange2007.Checked
            Configuration.ShouldUseSSLConnection = chkUseSSL.Checked


            Configuration.ShouldMoveCompleted = chkMoveInbox.Checked

            Configuration.ShouldPlaySound = chkPlaySound.Checked
            'Write sound file to settings only if it is not blank
            If txtSoundFile.Text <> String.Empty Then Configuration.Sounds.SoundFile = txtSoundFile.Text
            ' A blank text box leaves the stored sound file unchanged rather than erasing it.
            ' readSettingsFromConfigFile unchecks Play Sound when either stored file is empty.
            If txtBooSoundFile.Text <> String.Empty Then Configuration.BooSoundFile = txtBooSoundFile.Text

            Configuration.ShouldShowInfoBlurb = chkInfoBlurb.Checked
            Configuration.ShouldApplyViewAfterSavingIncident = chkApplyViewWhenSavingIncident.Checked

            If chkUseExchange.Checked Then
                ' When the Exchange checkbox is on, the add-in instance works out its Exchange
                ' access itself. When it is off, access is forced to False.
                eXtremeEmails.GetInstance().DetermineEXFlag()
            Else
                eXtremeEmails.GetInstance().CanAccessExchange = False
            End If

            ' A server name is kept only when one of the Exchange 2003 or 2007 options is chosen.
            ' Otherwise it is cleared, which matches the load side: it fills txtServerName only
            ' under the same condition.
            If Configuration.ShouldUseExchange2003 Or Configuration.ShouldUseExchange2007 Then
                Configuration.ServerName = txtServerName.Text
            Else
                Configuration.ServerName = String.Empty
            End If

            Configuration.InboxCompletedFolder = txtInboxCompletedFolder.Text

            ' The cancelled folder is a sibling of the completed folder, built by replacing the
            ' last path segment. For example, "Inbox\zsCompleted" has its last backslash at index
            ' 5, Substring(0, 5) gives "Inbox", and the result is "Inbox\zsCancelled". Text with
            ' no backslash makes LastIndexOf return -1, and the stored cancelled folder is then
            ' left as it is.
            If txtInboxCompletedFolder.Text.LastIndexOf("\") >= 0 Then
                Configuration.InboxCancelledFolder = txtInboxCompletedFolder.Text.Substring(0, txtInboxCompletedFolder.Text.LastIndexOf("\")) & "\zsCancelled"
            End If

            Configuration.ShouldMoveCompleted = chkMoveInbox.Checked

            Configuration.AreFavoritesCompatibled = checkProjectRoot.Checked
            Configuration.ProjectRootPath = txtProjectRoot.Text
            Configuration.TimerOpacity = numTimerOpacity.Value
            Configuration.ShouldSendUsageInformation = chkUsageLogging.Checked

            Configuration.UseTeamFoundationServer = chkUseTeamSystem.Checked

            ' Only save TFS configuration if it's connected.
            If TFSConnection IsNot Nothing AndAlso TFSConnection.IsConnected Then

                ' The server address and field mappings are written only while a live TFS
                ' connection exists, so the combo boxes hold items from that connection.
                Configuration.TeamFoundationServer = txtTeamFoundationServer.Text
                Configuration.TeamFoundationServerDefaultProjectName = basCYVETOUtils.GetProjectNameFromDisplayName(cboProjects.Text)
                ' SelectedItem.ToString throws NullReferenceException if a mapping combo box has
                ' no selection.
                Configuration.TeamFoundationServerTitleMapping = cboTitle.SelectedItem.ToString()
                Configuration.TeamFoundationServerDescriptionMapping = cboDescription.SelectedItem.ToString()
                Configuration.TeamFoundationServerPriorityMapping = cboPriority.SelectedItem.ToString()
                Configuration.TeamFoundationServerIterationMapping = cboIteration.SelectedItem.ToString()
                Configuration.TeamFoundationServerStateMapping = cboState.SelectedItem.ToString()

            Else
                ' With no connection, only the default project name is saved. It comes from the
                ' combo text, which readSettingsFromConfigFile seeds with the stored name when TFS
                ' is off.
                Configuration.TeamFoundationServerDefaultProjectName = basCYVETOUtils.GetProjectNameFromDisplayName(cboProjects.Text)
            End If

        End Sub

        ''' <summary>
        ''' Saving runs in this order: validate, copy control values into Configuration, then handle
        ''' completed items still in the inbox, and finally close. Any step that leaves early keeps
        ''' the form open.
        ''' </summary>
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            SoundHelper.ProvideFeedbackWithSound(Sound.ButtonClick)

            Try
                ' When validation fails, nothing is saved and the form stays open, with the tab
                ' holding the first error brought to the front.
                If Not ValidateInput() Then
                    ' If input is not valid we find the first invalid control 
                    ' to avoid having the user wondering why the form is still displayed / did not save
                    SelectInvalidTab()
                    Exit Sub
                End If

                Me.SaveOptionFormSettings()

                If Configuration.ShouldMoveCompleted Then
                    ' The prompt form is used to count completed items still in the inbox. It is
                    ' shown only when there are some and no standing choice is stored.
                    Dim checkInboxPrompt As New CheckInboxPromptForm()
                    Dim nCount As Integer
                    nCount = checkInboxPrompt.NumOfZsCompletedItemsInInbox()

                    If nCount > 0 Then

                        If Configuration.ShouldAlwaysMoveCompleted Then
                            ' The stored "always" and "ignore" choices call the prompt's Yes and
                            ' No handlers directly, with no event args, so the user is not asked.
                            checkInboxPrompt.btnYes_Click(Me, Nothing)
                        ElseIf Configuration.ShouldIgnoreMoveCompleted Then
                            checkInboxPrompt.btnNo_Click(Me, Nothing)
                        Else
                            checkInboxPrompt.Show()
                        End If

                    End If

                End If
                Me.Close()
            Catch ex As ConfigurationException
                ' Only a ConfigurationException caused by UnauthorizedAccessException is turned
                ' into a message. In that case the form stays open, because Me.Close was never
                ' reached. Any other configuration error is rethrown to the caller.
                If TypeOf ex.InnerException Is System.UnauthorizedAccessException Then
                    MessageBox.Show("The Settings.Config File could not be accessed. " & _
                                        "Please check if it is read only and try again. " & _
                                        "You settings were not saved.", _
                                        strProductName & " " & strVersion, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Exclamation)
                Else
                    Throw ex
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Predicate for List.Find. It matches the shared strSearchValue that OptionsForm_Load sets
        ''' just before each Find call. An empty string never matches.
        ''' </summary>
        Private Shared Function FindString(ByVal s As String) As Boolean
            If (s.Length > 0 AndAlso s.Equals(strSearchValue)) Then Return True

            Return False
        End Function

        Private Sub OptionsForm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        End Sub

        Private Sub OptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Shows the wait cursor while settings and the Incident property list are loaded.
            Cursor.Current = Cursors.WaitCursor

            Me.SizeGripStyle = SizeGripStyle.Show

            MessageBoxHelper.ProductName = basGlobals.strProductName
            MessageBoxHelper.ProductVersion = basGlobals.verVersion

            Text = "Options - " & basGlobals.strProductName & " " & basGlobals.strVersion

            ' Clears any leftover Exchange server error icon before the controls are filled.
            mErrorProvider.SetError(txtServerName, "")

            ' Fills the controls first, so the TFS mapping combo boxes below are bound after the
            ' stored settings are in place.
            readSettingsFromConfigFile(sender, e) ' Read all the data into the controls

            ' cache the list of incident properties - they should never change
            If m_IncidentPropertyList Is Nothing Then
                ' The Incident property names are gathered once by reflection and kept in
                ' m_IncidentPropertyList for later loads.
                m_IncidentPropertyList = New List(Of String)
                For Each pi As PropertyInfo In GetType(Incident).GetProperties()

                    ' Because And binds tighter than Or in Visual Basic, a property is added when
                    ' it is a readable and writable String, or when it is an Integer property of
                    ' any kind.
                    If ((pi.CanRead And pi.CanWrite) = True) _
                     And pi.PropertyType Is GetType(String) Or pi.PropertyType Is GetType(Integer) Then
                        m_IncidentPropertyList.Add(pi.Name)
                    End If
                Next
            End If

            ' and make sure it's sorted - as the UI may need to sort a different way
            m_IncidentPropertyList.Sort()

            ' as this is a list of string, copys will be made
            cboTitle.DataSource = New List(Of String)(m_IncidentPropertyList)
            ' Each combo box gets its own copy of the list. Controls bound to the same list
            ' instance share one CurrencyManager in the form's BindingContext, so choosing an item
            ' in one combo would move all of them.
            cboDescription.DataSource = New List(Of String)(m_IncidentPropertyList)
            cboPriority.DataSource = New List(Of String)(m_IncidentPropertyList)
            cboIteration.DataSource = New List(Of String)(m_IncidentPropertyList)
            cboState.DataSource = New List(Of String)(m_IncidentPropertyList)

            ' set the values based on the stored setting
            cboTitle.SelectedItem = Configuration.TeamFoundationServerTitleMapping
            ' Title and Description are restored from the stored mappings. A stored name that is
            ' not in the list leaves no selection, and saving with no selection fails at
            ' SelectedItem.ToString.
            cboDescription.SelectedItem = Configuration.TeamFoundationServerDescriptionMapping

            ' hack to find the "first" or default value for the other settings ( if there are 2, then this fails )
            strSearchValue = "Priority"
            ' Priority, Iteration and State start from fixed property names, and then take the
            ' stored mappings when those are in the list. Find returns the first match, or Nothing
            ' when that name is absent, which clears the selection.
            cboPriority.SelectedItem = m_IncidentPropertyList.Find(AddressOf FindString)
            strSearchValue = "IncidentID"
            cboIteration.SelectedItem = m_IncidentPropertyList.Find(AddressOf FindString)
            strSearchValue = "Status"
            cboState.SelectedItem = m_IncidentPropertyList.Find(AddressOf FindString)
            If m_IncidentPropertyList.Contains(Configuration.TeamFoundationServerPriorityMapping) Then cboPriority.SelectedItem = Configuration.TeamFoundationServerPriorityMapping
            If m_IncidentPropertyList.Contains(Configuration.TeamFoundationServerIterationMapping) Then cboIteration.SelectedItem = Configuration.TeamFoundationServerIterationMapping
            If m_IncidentPropertyList.Contains(Configuration.TeamFoundationServerStateMapping) Then cboState.SelectedItem = Configuration.TeamFoundationServerStateMapping

            ' Elapsed time since StartLoadTime, rounded to milliseconds for the status bar. For
            ' example, 1.23456 seconds is shown as "1.235".
            Dim loadTime As TimeSpan = DateTime.Now.Subtract(StartLoadTime)
            ToolStripStatusLabel2.Text = String.Format("Load time: {0} seconds.", Math.Round(loadTime.TotalSeconds, 3))

            ' Called after all settings are read, so it sees the radio button states loaded from
            ' Configuration.
            Me.InitializeRadioButtonGroup()

        End Sub


        ''' <summary>
        ''' Pushes the current Configuration values into the controls. It is also called after a
        ''' settings reset, so it must set every control rather than rely on designer defaults.
        ''' </summary>
        Public Sub readSettingsFromConfigFile(ByVal sender As Object, ByVal e As System.EventArgs)
            'Set form values to current values in settings file
            chkFeedbackSound.Checked = Configuration.Sounds.ProvideFeedbackWithSound

            chkZsCompleted.Checked = Configuration.CreateZsCompletedFolder

            chkEnableLogging.Checked = Configuration.ShouldEnableLogging
            ' This handler has no Handles clause, so it is called explicitly to enable or disable
            ' the logging panel to match the checkbox.
            chkEnableLogging_CheckedChanged(sender, e)

            ' The log file path comes from the add-in instance rather than straight from
            ' Configuration.LoggingFileName.
            txtFileName.Text = eXtremeEmails.GetLogFilePath()

            chkSendReply.Checked = Configuration.ShouldSendReply
            rbtnDoNotUseExchange.Checked = Configuration.ShouldUseExchange
            rbtnUseExchange2003.Checked = Configuration.ShouldUseExchange2003
            rbtnUseExchange2007.Checked = Configuration.ShouldUseExchange2007

            'If both Exchange Flags are false, then check the first one.
            If Not rbtnUseExchange2003.Checked And Not rbtnUseExchange2007.Checked Then
                ' When neither Exchange version flag is set, the first radio button is checked, so
                ' the group never ends up with no option selected.
                rbtnDoNotUseExchange.Checked = True
            End If
            ToggleExchangeServer()
            chkUseSSL.Checked = Configuration.ShouldUseSSLConnection

            If Configuration.ShouldUseExchange2003 Or Configuration.ShouldUseExchange2007 Then
                txtServerName.Text = Configuration.ServerName
            End If

            ' Play Sound shows as checked only when the flag is set and both sound file paths are
            ' non-empty.
            chkPlaySound.Checked = Configuration.ShouldPlaySound AndAlso Configuration.Sounds.SoundFile <> String.Empty AndAlso Configuration.BooSoundFile <> String.Empty

            txtSoundFile.Text = Configuration.Sounds.SoundFile
            txtBooSoundFile.Text = Configuration.BooSoundFile

            chkInfoBlurb.Checked = Configuration.ShouldShowInfoBlurb
            chkEnableDebugLogging.Checked = Configuration.ShouldEnableDebugLogging
            chkMoveInbox.Checked = Configuration.ShouldMoveCompleted
            txtInboxCompletedFolder.Text = Configuration.InboxCompletedFolder
            chkApplyViewWhenSavingIncident.Checked = Configuration.ShouldApplyViewAfterSavingIncident

            ' Moving completed items is shown as off when no completed folder is configured.
            If txtInboxCompletedFolder.Text = String.Empty Then chkMoveInbox.Checked = False
            pnlPlaySound.Enabled = chkPlaySound.Checked

            chkUsageLogging.Checked = Configuration.ShouldSendUsageInformation

            numTimerOpacity.Value = Configuration.TimerOpacity

            ' IsFormLoadTime is True only while the TFS text and checkbox are set, and it is reset
            ' to False at the end of this method.
            IsFormLoadTime = True
            txtTeamFoundationServer.Text = Configuration.TeamFoundationServer
            chkUseTeamSystem.Checked = Configuration.UseTeamFoundationServer

            If chkUseTeamSystem.Checked = False Then

                ' With TFS off, a one-item list holding the stored project name is bound, so the
                ' disabled combo shows that name. SaveOptionFormSettings then reads the same name
                ' back from cboProjects.Text.
                Dim projectNames As New ArrayList
                ' Trick the control into showing the correct default project name.
                projectNames.Add(Configuration.TeamFoundationServerDefaultProjectName)

                cboProjects.DataSource = projectNames
                ToolStripProgressBar1.Visible = False
                ToolStripStatusLabel1.Visible = False

                cboProjects.Enabled = False
                pnlTFS.Enabled = False
                picBoxTFS.Visible = False
            End If
            IsFormLoadTime = False
        End Sub

        Private Sub lblCheckUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            RunWiseUpdate()
        End Sub

        Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Me.Close()
        End Sub

        Private Sub mnuKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Process.Start("http://www.vendor.example/kb/")
        End Sub

        Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        End Sub

        Private Sub chkEnableLogging_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Logging options inside the panel can be edited only while logging is enabled.
            pnlEnableLogging.Enabled = chkEnableLogging.Checked
        End Sub

        Private Sub btnFileNameFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileNameFind.Click
            ' The dialog starts in the add-in's base directory and filters for XML log files.
            Dim sfd As New SaveFileDialog
            sfd.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory
            sfd.Filter = "XML Document (*.xml)|*.xml|All Files (*.*)|*.*"
            sfd.FilterIndex = 1
            sfd.Title = "Open or Create Log File"
            sfd.DefaultExt = "xml"
            ' OverwritePrompt is off because an existing log file is meant to be reused, not
            ' replaced.
            sfd.OverwritePrompt = False
            If sfd.ShowDialog = DialogResult.OK Then
                txtFileName.Text = sfd.FileName
                ' FileMode.OpenOrCreate creates an empty file if none exists and leaves an
                ' existing file's content intact. Close releases the handle at once.
                File.Open(txtFileName.Text, FileMode.OpenOrCreate).Close()
            End If
        End Sub

        Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
            If File.Exists(txtFileName.Text) = False Then
                MessageBox.Show("Log file not found. Possible reasons:" & vbCrLf & "1) The Log file can only be created after completion of at least one incident." & vbCrLf & "2) The Log file was moved or deleted.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' Process.Start on a file path opens it with the program the shell associates with
                ' its extension.
                Process.Start(txtFileName.Text)
            End If
        End Sub

        Private Sub chkUseExchange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseExchange.CheckedChanged

            ' Unchecking Exchange clears any server name error and skips the network test.
            If chkUseExchange.Checked = False Then
                mErrorProvider.SetError(txtServerName, "")
                Exit Sub
            End If

            Dim serverName As String = String.Empty
            Dim isSSL As Boolean = False
            ' errorTextBox is set only when the server name is non-empty, so it is never Nothing
            ' when the test below runs.
            Dim errorTextBox As TextBox = Nothing

            'Test Server Name
            If txtServerName.Text <> String.Empty Then
                serverName = txtServerName.Text
                If chkUseSSL.Checked Then
                    isSSL = True
                End If
                errorTextBox = txtServerName
            End If

            If serverName <> String.Empty Then

                Cursor.Current = Cursors.WaitCursor

                Dim result As String = String.Empty

                ' The failure details written into result are not shown here. Only the error icon
                ' text changes.
                If IsServerValid(serverName, isSSL, result) Then
                    mErrorProvider.SetError(errorTextBox, "")
                Else
                    mErrorProvider.SetError(errorTextBox, "Invalid Server Name")
                End If
                Cursor.Current = Cursors.Default
            End If
        End Sub

        ''' <summary>
        ''' Runs a web connection test against the server and decodes the returned flag bits into a
        ''' readable report in result. The report always starts with the failure header, even when
        ''' the test passes. Callers show it only when this returns False.
        ''' </summary>
        Private Function IsServerValid(ByVal serverName As String, ByVal isSSL As Boolean, ByRef result As String) As Boolean
            Dim status As MailServer.TestStatus = MailServer.TestWebConnection(serverName, isSSL)

            result = "Test for Exchange Server failed." & Environment.NewLine & Environment.NewLine
            result += "More information:" & Environment.NewLine

            ' TestStatus is a set of bit flags. A nonzero And result counts as True, so several
            ' flags can be reported from one test.
            If (status And MailServer.TestStatus.ServerUnresolved) Then
                result &= vbTab & "- " & serverName & " could not be resolved" & Environment.NewLine
            Else
                result &= vbTab & "- " & serverName & " has been resolved" & Environment.NewLine
            End If

            If (status And MailServer.TestStatus.ExchangeAuthenticationError) Then
                result &= vbTab & "- " & serverName & "/exchange exists but " & _
                                  "requires authentication" & Environment.NewLine
            End If

            If (status And MailServer.TestStatus.PublicAuthenticationError) Then
                result &= vbTab & "- " & serverName & "/public exists but " & _
                                  "requires authentication" & Environment.NewLine
            End If

            ' Success depends only on the OK bit, whatever other flags are also set.
            If (status And MailServer.TestStatus.OK) Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Unlike the checkbox handler, this test always shows a message box: the failure report, a
        ''' success notice, or a required-field warning for a blank name.
        ''' </summary>
        Private Sub btnTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTest.Click

            Cursor.Current = Cursors.WaitCursor
            Dim result As String = String.Empty

            'Test Server Name
            If txtServerName.Text <> String.Empty Then

                Cursor.Current = Cursors.WaitCursor

                If Not IsServerValid(txtServerName.Text, chkUseSSL.Checked, result) Then
                    mErrorProvider.SetError(txtServerName, "Invalid Server Name")
                    MessageBox.Show(result, strProductName & " " & strVersion, _
                      MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    mErrorProvider.SetError(txtServerName, "")
                    MessageBox.Show("Test Successful.", strProductName & " " & _
                     strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Cursor.Current = Cursors.Default
            Else
                ' A blank server name is marked as an error on the text box and also reported in a
                ' message box.
                mErrorProvider.SetError(txtServerName, "Required Field. Cannot leave blank.")
                MessageBox.Show("Required Field. Cannot leave blank.", strProductName & _
                      " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Cursor.Current = Cursors.Default

        End Sub

        Private Sub lnkBugReport_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
            Process.Start("http://www.vendor.example/Standards/Support/BugReportOrEnhancement.aspx")
        End Sub

        Private Sub btnClearFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFiles.Click
            Dim officePath As String = Application.StartupPath()
            Dim word As String = "office"
            Dim officeNum As Integer
            Dim filesdeleted As Integer
            Dim filesdeleteFailCount As Integer
            Try
                ' The Office major version is parsed from the startup path and used to build the
                ' per-version registry key. For example, 16 gives
                ' "Software\Microsoft\Office\16.0\Outlook\Security".
                officeNum = CInt(officePath.Substring(officePath.LastIndexOf(word) + (officePath.Length - 1)))
                Dim sKeyName As String = "Software\Microsoft\Office\" + officeNum.ToString + ".0\Outlook\Security"
                Dim regKey As RegistryKey
                regKey = Microsoft.Win32.Registry.CurrentUser
                ' The key is opened read-only. OpenSubKey returns Nothing when the key does not
                ' exist.
                regKey = regKey.OpenSubKey(sKeyName, False)
                If regKey Is Nothing Then Throw New ApplicationException()
                ' OutlookSecureTempFolder holds the path of Outlook's temporary folder for opened
                ' attachments. Every file directly inside it is deleted, and subfolders are not
                ' visited.
                Dim sFolderPath As String = CStr(regKey.GetValue("OutlookSecureTempFolder"))
                regKey.Close()

                Dim sPath As String
                For Each sPath In Directory.GetFiles(sFolderPath)
                    ' Each delete has its own Try, so one file that cannot be removed is counted
                    ' as a failure and the loop goes on to the rest.
                    Try
                        File.Delete(sPath)
                        filesdeleted = filesdeleted + 1
                    Catch u As System.UnauthorizedAccessException
                        filesdeleteFailCount = filesdeleteFailCount + 1
                    Catch a As System.ApplicationException
                        filesdeleteFailCount = filesdeleteFailCount + 1
                    Catch io As IOException
                        filesdeleteFailCount = filesdeleteFailCount + 1
                    End Try
                Next

                ' Reports both counts. For example, 12 files with 2 locked gives "10 file(s)
                ' deleted" and "2 file(s) could not be deleted".
                MessageBox.Show("Cache Flushed: " & filesdeleted.ToString & " file(s) deleted." & Environment.NewLine & filesdeleteFailCount.ToString & " file(s) could not be deleted." _
                                    , strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch e2 As ApplicationException
                MessageBox.Show("Operation Failed! - You are not running outlook 2002 (xp) or later." _
                                    , strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Sub

        Private Sub btnResetToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetToolbar.Click
            Dim response As DialogResult = MessageBox.Show("This will reset your " & strProductName & " toolbar" & Environment.NewLine & "Are you sure you want to continue?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            ' Only a Yes answer goes on. No leaves everything unchanged.
            If response = DialogResult.Yes Then
                Try
                    MessageBox.Show(strProductName & " toolbar reset successfully.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Catch e2 As ApplicationException
                    MessageBox.Show("Failed to reset toolbar.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End Sub

        Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
            Dim response As DialogResult = MessageBox.Show("This will reset all your settings to as they were when " & strProductName & " was installed." & Environment.NewLine + Environment.NewLine & "Are you sure you want to continue?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            If response = DialogResult.Yes Then

                Try
                    Cursor.Current = Cursors.WaitCursor
                    ' After resetSettings, the controls are refilled from Configuration so the
                    ' form shows the defaults at once. Nothing is closed, so the user can still
                    ' change them before pressing OK.
                    resetSettings()
                    Me.readSettingsFromConfigFile(sender, e)
                Catch e2 As ApplicationException
                    MessageBox.Show("Failed to change settings!", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Finally
                    ' The Finally block restores the cursor whether the reset succeeds or fails.
                    Cursor.Current = Cursors.Default
                End Try
            End If
        End Sub

        Private Sub ResetDefaults()
            Configuration.ResetDefaults()
        End Sub

        Private Sub CYVETOKnowledgeBase_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            Process.Start("http://www.vendor.example/KB/KBSearch.aspx")
        End Sub

        Private Sub chkPlaySound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPlaySound.CheckedChanged
            pnlPlaySound.Enabled = chkPlaySound.Checked
        End Sub

        ''' <summary>
        ''' Shows the shared OpenFileDialog for a .wav file. The flag chooses which text box seeds
        ''' the starting file name, and the chosen file is written into the given text box only on
        ''' OK. It returns the dialog result so callers can tell when the user cancelled.
        ''' </summary>
        Private Function BrowseForSoundFile(ByRef SoundFileTextBox As TextBox, ByRef isTargetSoundFile As Boolean) As DialogResult
            ' set the open dialog to be opened
            OpenFileDialog.Filter = "Sound Files (*.wav)|*.wav"
            OpenFileDialog.Multiselect = False
            If isTargetSoundFile Then
                OpenFileDialog.FileName = txtSoundFile.Text
            Else
                OpenFileDialog.FileName = txtBooSoundFile.Text
            End If

            If Not File.Exists(OpenFileDialog.FileName) Then
                OpenFileDialog.FileName = Nothing
            End If

            Dim resultDialog As DialogResult = OpenFileDialog.ShowDialog()

            If resultDialog = DialogResult.OK Then
                SoundFileTextBox.Text = OpenFileDialog.FileName
            End If

            Return resultDialog
        End Function

        Private Sub btnSoundBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundBrowse.Click
            ' The main sound file is browsed into txtSoundFile.
            BrowseForSoundFile(txtSoundFile, True)
        End Sub

        Private Sub btnBooSoundBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBooSoundBrowse.Click
            ' The second sound file is browsed into txtBooSoundFile.
            BrowseForSoundFile(txtBooSoundFile, False)
        End Sub

        ''' <summary>
        ''' Tests the main sound file by playing it. A path that is not found as given is tried
        ''' again relative to the add-in's base directory. For example, "sounds\ding.wav" becomes
        ''' that file under AppDomain.CurrentDomain.BaseDirectory.
        ''' </summary>
        Private Sub btnSoundTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSoundTest.Click
            If txtSoundFile.Text <> "" Then
                Dim fileName As String = txtSoundFile.Text
                If (Not File.Exists(fileName)) Then
                    fileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, txtSoundFile.Text)
                End If

                If Not System.IO.File.Exists(fileName) Then
                    ' The error icon is moved to the left side of the text box before the error
                    ' text is set.
                    mErrorProvider.SetIconAlignment(txtSoundFile, ErrorIconAlignment.MiddleLeft)
                    mErrorProvider.SetError(txtSoundFile, "File doesn't exist!")
                    Dim ret As System.Windows.Forms.DialogResult
                    ret = MessageBox.Show("The specified sound file does not exist! Do you want to select an existing file?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                    If ret = DialogResult.Yes Then
                        Dim res As DialogResult = BrowseForSoundFile(txtSoundFile, True)
                        ' Any result other than Cancel clears the error icon, even though the
                        ' newly chosen file is not checked again here.
                        If res <> DialogResult.Cancel Then
                            mErrorProvider.SetError(txtSoundFile, "")
                        End If
                    End If
                Else
                    mErrorProvider.SetError(txtSoundFile, "")

                    SimpleSound.Play(fileName, False)
                    ' The resolved path replaces the text, so a relative name that worked is saved
                    ' as the full path that was found.
                    txtSoundFile.Text = fileName

                End If

            End If
        End Sub

    End Class
End Namespace
