Option Strict On
Option Explicit On

Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.VSTO.Outlook.Core.Exceptions
Imports CYVETO.Framework.VSTO.Outlook.Extensions
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.eXtremeEmails.WindowsUI
Imports CYVETO.eXtremeEmails.Common
Imports Microsoft.Office.Interop.Outlook
Imports System.Text.RegularExpressions
Imports CYVETO.Framework.UsageLogging
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel

Namespace CalveRex
    Partial Public Class IncidentForm
        Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Private variables "

#End Region

#Region " Controls "

#End Region

#Region " Private methods "

        ''' <summary>
        ''' Plain substring search, so the favorites root anywhere in the path counts. For example,
        ''' "\\Public Folders\Favorites\Support" gives True and "\\Mailbox\Inbox" gives False. The
        ''' path must not be Nothing.
        ''' </summary>
        Private Function IsPublicFolder(ByVal path As String) As Boolean
            If path.IndexOf("\\Public Folders\Favorites") > -1 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Each tick adds one, so loadTime counts ticks, not seconds.
        ''' </summary>
        Private Sub OnTimerEvent(ByVal sender As Object, ByVal e As EventArgs)
            loadTime += 1
        End Sub

        ''' <summary>
        ''' Load order matters. The URL display is reset first so a stale URL never survives, then
        ''' the incident is read, then the timesheet. mbolDirty is cleared last so that control
        ''' changes made while loading don't count as user edits. btnOK_Click also calls this to
        ''' reload after the user keeps an incident window open.
        ''' </summary>
        Private Sub LoadIncidentForm()
            ' There is a problem where the first time you create a 'DateTimePicker'
            ' you get 'InvalidActiveXStateException was unhandled' if you use this in for the first time
            Dim temp As New DateTimePicker
            temp.Show()

            txtItemURL.Text = cURLUnavailableLink
            TipLabel2.Tip = cURLUnavailableTip
            TipLabel2.Text = strProductName

            ReadIncident()
            LoadTimesheetData()

            mbolDirty = False
        End Sub

        ''' <summary>
        ''' Binds the local timesheet rows for this incident's ID to the grid. When the table has
        ''' five or more columns, it hides or renames them by name. Otherwise it adds three unbound
        ''' columns, once, with the same names, so the width settings at the end always find LogDate,
        ''' DeveloperName and TimeTaken.
        ''' </summary>
        Private Sub LoadTimesheetData()
            Dim mTimeSheetData As New TimerLog(mIncident.IncidentID)
            dgvTimeSheet.DataSource = mTimeSheetData.GetLocalDeveloperTimesheetDataTable()

            If dgvTimeSheet.ColumnCount >= 5 Then
                dgvTimeSheet.Columns("IncidentID").Visible = False
                dgvTimeSheet.Columns("ProjectName").Visible = False
                dgvTimeSheet.Columns("LogDate").HeaderText = "Date"
                dgvTimeSheet.Columns("DeveloperName").HeaderText = "Allocated To"
                dgvTimeSheet.Columns("TimeTaken").HeaderText = "Time (hh:mm:ss)"

            ElseIf Not dgvTimeSheet.Columns.Contains("LogDate") Then
                'this is only for tracking the bug in winmail
                dgvTimeSheet.Columns.Add("LogDate", "Date")
                dgvTimeSheet.Columns.Add("DeveloperName", "Allocated To")
                dgvTimeSheet.Columns.Add("TimeTaken", "Time (hh:mm:ss)")

            End If

            ' Drops the seconds after the last colon: "01:25:30" becomes "01:25". The total is
            ' expected to contain at least one colon.
            Dim shortTotal As String = mTimeSheetData.TimeSheetTotalTime.Substring(0, mTimeSheetData.TimeSheetTotalTime.LastIndexOf(":"))

            txtTimerTime.Text = mTimeSheetData.TimeSheetTotalTime
            txtTimeSheetSum.Text = mTimeSheetData.TimeSheetTotalTime

            ' Prefills only an empty actual time, and only when the hh:mm total differs from the
            ' first five characters of InitialiseTimer. Example: empty actual time and total
            ' "01:25:30" give actual time "01:25" and status "2 In Progress", whatever status was
            ' shown before.
            If cboActualTime.Text.Equals(String.Empty) AndAlso Not shortTotal.Equals(mTimeSheetData.InitialiseTimer.Substring(0, 5)) Then
                cboActualTime.Text = shortTotal
                cboStatus.Text = "2 In Progress"
            End If

            ' Applies to both the bound and the unbound column layouts, which is why both branches
            ' use the same three column names.
            dgvTimeSheet.Columns("LogDate").Width = 120
            dgvTimeSheet.Columns("DeveloperName").Width = 120
            dgvTimeSheet.Columns("TimeTaken").Width = 126
        End Sub
#End Region

#Region " Form handlers "
        ''' <summary>
        ''' Runs the full load under a wait cursor. It then reports the load time rounded to one
        ''' decimal, so 2.46 seconds shows as "Load time: 2.5 seconds ". OK starts disabled, and the
        ''' save-button handlers are attached only after loading, so filling the controls does not
        ''' trigger them.
        ''' </summary>
        Private Sub IncidentForm_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

            ' Change mouse pointer to hour glass.
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            LoadIncidentForm()

            'Calculate the time it took to load the form and show this on screen
            Dim loadTimeSpan As TimeSpan = DateTime.Now.Subtract(StartLoadTime)
            FormLoadTimeString = String.Format("Load time: {0} seconds ", Math.Round(loadTimeSpan.TotalSeconds, 1))
            ToolStripStatusLabel1.Text = FormLoadTimeString

            ' Change mouse pointer to standard.
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            btnOK.Enabled = False

            ' Initialise Event handlers
            AddSaveButtonHandlers()

            ' Turns 12 characters of the label text, starting at character 22, into the clickable
            ' link.
            LnkToCYVETO.Links.Add(22, 12, "http://www.vendor.example")
        End Sub

        ''' <summary>
        ''' The feedback sound plays before any decision. An untouched form closes at once, and
        ''' validation on the project tab is switched off first so it can't block the close. A
        ''' changed form asks first, and answering No leaves it open.
        ''' </summary>
        Public Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            SoundHelper.ProvideFeedbackWithSound(Sound.SendNext)

            If Not mbolDirty Then
                TabPageProject.CausesValidation = False
                Close()
            ElseIf MessageBox.Show("Do you want to close this Incident form?", _
                                        strProductName & " " & strVersion, _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                Close()
            End If
        End Sub


        Private Sub SerializeTimeSheet()
        End Sub
#End Region


        ''' <summary>
        ''' Scans every open Outlook inspector for the item whose EntryID matches the incident's.
        ''' Returns True only when such a window is found and the user refuses to close it. Returns
        ''' False when none matches or when the user agrees to close it. COM, property,
        ''' null-reference and application errors for one inspector are swallowed, so an unreadable
        ''' window doesn't stop the scan.
        ''' </summary>
        Private Function IsIncidentInspectorOpen() As Boolean
            ' If there are opened items, return ...
            Dim myOutlookApp As ApplicationObject = ThisAddIn.CYVETOOutlookInstance
            ' With no inspectors open there is nothing to compare, so the result is False.
            If myOutlookApp.Inspectors.Count > 0 Then
                For Each lInspector As CYVETO.Framework.VSTO.Outlook.Objects.Inspector In myOutlookApp.Inspectors
                    Dim myCurrentItem As OutlookItem
                    Try
                        myCurrentItem = OutlookItem.Create(lInspector.CurrentItem)
                        Try
                            ' Items without an EntryID are skipped because they can't be the saved
                            ' incident.
                            If Not myCurrentItem.EntryID Is Nothing AndAlso _
                               myCurrentItem.EntryID = mIncident.EntryID Then

                                ' Brings the matching window forward so the user can see which
                                ' email the question refers to.
                                lInspector.Activate()
                                If MessageBox.Show("You have the following Incident Email open: " + Environment.NewLine + _
                                                  "  '" & mIncident.Subject & "'" + Environment.NewLine + _
                                                  "This window must be closed before the Incident could be completed. " + Environment.NewLine + _
                                                  Environment.NewLine + _
                                                  "Do you wish to close the Incident Email window?", _
                                                  strProductName & " " & strVersion, _
                                                  MessageBoxButtons.YesNo, _
                                                  MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then

                                    ' Closing with olPromptForSave lets the user keep unsaved
                                    ' edits in that window before completion goes on.
                                    lInspector.Close(CYVETO.Framework.VSTO.Outlook.Objects.OlInspectorClose.olPromptForSave)
                                    Return False

                                Else
                                    Return True
                                End If
                            End If
                        Catch nullEx As NullReferenceException

                        Catch pEx As PropertyException

                        End Try
                    Catch com As System.Runtime.InteropServices.COMException

                    Catch ex As ApplicationException

                    End Try
                Next
            End If
            Return False
        End Function


        ''' <summary>
        ''' Both paths are split on the backslash. When the current folder and the destination are
        ''' both public-folder paths, only their last segments are compared. For example, "\\Public
        ''' Folders\All\Support" and "\\Public Folders\Favorites\Support" count as equal, and the
        ''' method returns without asking.
        ''' </summary>
        Private Sub ChangeProjectFolderToCurrentFolder()
            'Reset the Project folder to the current folder
            Dim searchString As String = "\"
            Dim sepList As Char() = searchString.ToCharArray()
            Dim destinationPathComponents() As String = txtDestinationFolder.Text.Split(sepList)
            Dim currentFolderPathComponents() As String = _
                ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName.Split(sepList)

            If ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName.StartsWith("\\Public Folders") Then
                If txtDestinationFolder.Text.StartsWith("\\Public Folders") Then
                    If (destinationPathComponents(destinationPathComponents.Length - 1) = currentFolderPathComponents(currentFolderPathComponents.Length - 1)) Then
                        Exit Sub
                    End If
                End If
            End If

            ' Shows the project tab and the form before the question so the destination box the
            ' message refers to is on screen.
            TabPageProject.BringToFront()
            TabControl.SelectedTab = TabPageProject
            TabPageProject.Refresh()
            txtDestinationFolder.Focus()

            Me.Visible = True
            Me.Refresh()
            Me.Show()

            ' Yes copies the current folder's full path into the destination box. No leaves the
            ' box as it was and processing continues.
            If MessageBox.Show("The Incident's 'Destination Folder' is not the same as the Incident's Current Folder." & Environment.NewLine & _
                Environment.NewLine & _
                "Incident's Current Folder: " & Chr(9) & ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName & Environment.NewLine & _
                "Incident's Destination Folder: " & Chr(9) & mIncident.DestinationFolder & Environment.NewLine & _
                Environment.NewLine & _
                "Do you want to change the Destination Folder to Current Folder? (Recommended)", _
                strProductName & " " & strVersion, _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                txtDestinationFolder.Text = ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName
            End If
        End Sub

        ''' <summary>
        ''' The steps run in order: Team Foundation Server name resolution, public-folder access,
        ''' complete-mode preparation, ValidateInput, the zero actual-time warning, the open-window
        ''' check, SaveProperties, then completion, cancellation or logging, and finally Close. Any
        ''' step can end the click early. The Finally block logs usage and restores the cursor even
        ''' after an early Exit Sub inside the Try. The name-resolution exit happens before the Try,
        ''' so it logs nothing.
        ''' </summary>
        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            SoundHelper.ProvideFeedbackWithSound(Sound.SendNext)

            ' Allocated-to resolution is needed only when the server is configured and this
            ' incident uses it.
            If Configuration.UseTeamFoundationServer And chkUseTeamSystem.Checked Then
                If ResolveAllocatedTo() = False Then
                    MessageBoxHelper.ShowError(Nothing, "Could not resolve the allocated to field.")
                    Exit Sub
                End If
            End If

            Try
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Disabled while work runs so a second click can't start a parallel save.
                btnOK.Enabled = False

                'Prevents moving incidents in the Public Folder if it is not Connected to Exchange
                If mIncident.Parent.FullName.StartsWith("\\Public Folders") Then
                    Dim objIncidentEmail As eXtremeEmails = eXtremeEmails.GetInstance
                    If objIncidentEmail.CanAccessCurrentFolder() = False Then
                        If (objIncidentEmail.IsExchangeAvailable()) Then ConfigureExchangeServerMessage()

                        btnOK.Enabled = True
                        Exit Sub
                    End If
                End If

                ' Make sure the incident object is in 'SendIncident' section before setting the following
                If btnOK.Text = "&Complete" Then
                    txtAllocatedTo.Text = gOutlookApp.Session.CurrentUser.Name
                    ' ------------------------------------------------------
                    ' Sometimes the current folder isn't the same as what I expected
                    If ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName <> txtDestinationFolder.Text Then
                        ChangeProjectFolderToCurrentFolder()
                    End If
                End If
                ' -------------------------------------------------------

                If (Not ValidateInput()) Then
                    SelectInvalidTab()
                    Exit Sub
                End If

                ' Bug #8130 - Send reply check with actual = 0
                If btnOK.Text = "&Complete" _
                            AndAlso cboStatus.Text.Equals("3 Completed") _
                            AndAlso dtpDateCompleted.Checked = True _
                            AndAlso (TimeSpanParse(cboActualTime.Text) = TimeSpan.Zero) Then
                    ' Reset the actual hours and focus on the control when cancel
                    If Windows.Forms.DialogResult.No = MessageBox.Show( _
                            "Your Actual time is 00:00 is not realistic. Do you want to send anyway?" + Environment.NewLine + _
                            "(Even if this incident was 'done'  in another email, there is usually 5 minutes elapsed in reading and replying to the email.)", _
                            "Actual Time Checking", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Exclamation, _
                            MessageBoxDefaultButton.Button2) Then
                        TabControl.SelectedTab = TabControl.TabPages("TabPageGeneral")
                        cboActualTime.Focus()
                        cboActualTime.Select(0, cboActualTime.Text.Length)
                        Exit Sub
                    End If
                End If

                ' Bug #8154 - When update incident, opened incident email cannot be closed.
                ' if the time log set to auto stop, only close incident
                If (Not mAlreadyCompleted And dtpDateCompleted.Checked) AndAlso IsIncidentInspectorOpen() Then
                    LoadIncidentForm()
                    ChangeOKText()
                    Exit Sub
                End If

                ' A False result from SaveProperties re-enables OK for another try. The three
                ' listed exceptions instead go to HandleSaveException, which leaves OK disabled.
                Try
                    If Not SaveProperties() Then
                        btnOK.Enabled = True
                        Exit Sub
                    End If
                Catch targetEx As System.Reflection.TargetInvocationException
                    HandleSaveException(targetEx)
                    Exit Sub
                Catch unauthEx As System.UnauthorizedAccessException
                    HandleSaveException(unauthEx)
                    Exit Sub
                Catch incidentEx As Incident.IncidentException
                    HandleSaveException(incidentEx)
                    Exit Sub
                End Try

                Try
                    ' Properties are already saved at this point, so this step only moves, replies
                    ' to or logs an incident that was not completed before.
                    If Not mAlreadyCompleted Then
                        If (dtpDateCompleted.Checked = True) And (mIncident.Status.Equals("3 Completed")) Then
                            Dim completedFolderPath As String = mIncident.Parent.FullName.ToString.Trim
                            ' No reply is sent when the incident already sits in a folder named
                            ' "zsCompleted", even with send reply checked.
                            mIncident.CompleteIncident((mIncident.Parent.Name <> "zsCompleted") AndAlso (chkSendReply.Checked))
                            'log the completed time
                            Dim eTime As TimeSpan = TimeSpan.Zero
                            Dim aTime As TimeSpan = TimeSpan.Zero
                            ' Both combo texts are normalised by FormatTimeSpanString before
                            ' parsing, so each needs a value it can turn into a TimeSpan.
                            eTime = TimeSpan.Parse(basCYVETOUtils.FormatTimeSpanString(cboEstimatedTime.Text))
                            aTime = TimeSpan.Parse(basCYVETOUtils.FormatTimeSpanString(cboActualTime.Text))

                            ' An actual time longer than the estimate plays the boo sound, and
                            ' otherwise the normal completion sound plays. Example: estimate 01:00
                            ' and actual 01:30 give Compare = -1, so the boo sound plays. Each
                            ' sound plays only when sounds are on and its file exists.
                            If TimeSpan.Compare(eTime, aTime) < 0 Then
                                If Configuration.ShouldPlaySound Then
                                    If Configuration.BooSoundFile <> "" Then
                                        If System.IO.File.Exists(Configuration.BooSoundFile) Then
                                            SimpleSound.Play(Configuration.BooSoundFile, False)
                                        End If
                                    End If
                                End If
                            Else
                                If Configuration.ShouldPlaySound AndAlso _
                               (CYVETO.eXtremeEmails.Common.Configuration.Sounds.SoundFile <> "") AndAlso _
                               (System.IO.File.Exists(CYVETO.eXtremeEmails.Common.Configuration.Sounds.SoundFile)) Then
                                    SimpleSound.Play(CYVETO.eXtremeEmails.Common.Configuration.Sounds.SoundFile, False)
                                End If
                            End If

                        ElseIf (((dtpDateCompleted.Checked)) And _
                            ((mIncident.Status = "6 Cancelled") OrElse _
                            (mIncident.Status = "6_Cancelled") OrElse _
                            (mIncident.Status = "Cancelled"))) Then

                            mIncident.CompleteIncident((mIncident.Parent.Name <> "zsCancelled") AndAlso (chkSendReply.Checked), True)

                            If Configuration.ShouldPlaySound Then
                                If Configuration.BooSoundFile <> "" Then
                                    If System.IO.File.Exists(Configuration.BooSoundFile) Then
                                        SimpleSound.Play(Configuration.BooSoundFile, False)
                                    End If
                                End If
                            End If
                        Else
                            ' Only an incident with no completion date is logged. A completion
                            ' date with a status that is neither completed nor cancelled does
                            ' nothing here, and the form still closes.
                            If dtpDateCompleted.Checked = False Then
                                'Log only the incident entry
                                mIncident.LogIncident()
                            End If
                        End If
                    End If
                Catch incidentEx As Incident.IncidentException
                    MessageBox.Show(incidentEx.Message, _
                    String.Concat([strProductName], " ", [strVersion]), _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
                    btnOK.Enabled = True
                    Exit Sub
                End Try
                ' Reached only when saving and the completion step both succeed.
                Me.Close()

            Catch ex As ApplicationException
                Dim message As String = "An unexpected error occurred while updating the incident." & Environment.NewLine & _
                                        "The incident may have been moved to another folder." & Environment.NewLine & Environment.NewLine & _
                                        ex.Message
                MessageBox.Show(message, _
                String.Concat([strProductName], " ", [strVersion]), _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
                ExceptionManager.Publish(ex)
            Finally
                ' Runs on every path through the Try. Only a TypeLoadException from usage logging
                ' is caught; any other exception from it propagates.
                Try
                    Common.LogUsage("Incident")
                Catch ex As TypeLoadException
                    MessageBox.Show("Error: " + ex.Message + Environment.NewLine + Environment.NewLine + _
                                           "This reason for this error is unknown, however some users have told us a reinstall has fixed this problem." + Environment.NewLine + Environment.NewLine + _
                                           "Please reinstall and tell us if this fixed your problem.", _
                String.Concat([strProductName], " ", [strVersion]), _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
                End Try

                ' Change mouse pointer to standard.
                Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' Prefers the inner exception's message, because a TargetInvocationException wraps the
        ''' real error. Example: an inner "Access denied" shows "The incident cannot be completely
        ''' saved." followed by "Access denied". OK is then disabled, so the same save can't be
        ''' retried from this form.
        ''' </summary>
        Private Sub HandleSaveException(ByVal ex As System.Exception)
            Dim message1 As String = "The incident cannot be completely saved."
            Dim message2 As String = ex.Message
            If Not ex.InnerException Is Nothing Then
                message2 = ex.InnerException.Message
            End If
            MessageBox.Show(message1 + Environment.NewLine + message2, _
            String.Concat([strProductName], " ", [strVersion]), _
            MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            btnOK.Enabled = False
        End Sub

        ''' <summary>
        ''' Fills the combo boxes. Any time combo still marked with a validation error loses both
        ''' its error and its text, so an invalid value from a previous load never carries over.
        ''' </summary>
        Private Sub InitializeIncident()
            mbolUserHasControl = False
            mSubjectText = mIncident.Subject
            PopulateComboBoxes()
            If mErrorProvider.GetError(CType(cboEstimatedTime, System.Windows.Forms.Control)) <> "" Then
                cboEstimatedTime.Text = ""
                mErrorProvider.SetError(CType(cboEstimatedTime, System.Windows.Forms.Control), "")
            End If
            If mErrorProvider.GetError(CType(cboActualTime, System.Windows.Forms.Control)) <> "" Then
                mErrorProvider.SetError(CType(cboActualTime, System.Windows.Forms.Control), "")
                cboActualTime.Text = ""
            End If
        End Sub

        ''' <summary>
        ''' The creation time is kept as a DateTime in the Tag and shown using initialCulture's date
        ''' format.
        ''' </summary>
        Private Sub SetNewIncidentDefaultValues()
            txtDateCreate.Tag = DateTime.Now
            txtDateCreate.Text = CDate(txtDateCreate.Tag).ToString(initialCulture.DateTimeFormat)

            ' Check the subject text contained the Incident ID after [IncidentID: ABC-DEF]
            Dim rg As New Regex("\[IncidentID:(\w{3}-\w{3})\]")
            Dim m As Match = rg.Match(mIncident.Subject)
            If m.Success Then
                mIncident.Subject = rg.Replace(mIncident.Subject, "")
            End If

            SetIncidentID()

            ' An empty URL or the "URL:NotImplemented" marker leaves the URL box as
            ' LoadIncidentForm set it and shows the unavailable tip.
            If mIncident.URL <> String.Empty AndAlso mIncident.URL <> "URL:NotImplemented" Then
                txtItemURL.Text = mIncident.URL
                TipLabel2.Tip = cURLAvailableTip
            Else
                TipLabel2.Tip = cURLUnavailableTip
            End If

            ' A missing or empty status becomes "1 To Do". An existing status is copied only when
            ' the combo is still blank, so a value already shown there wins.
            If Not mIncident.Status Is Nothing Then
                If mIncident.Status = String.Empty Then
                    cboStatus.Text = "1 To Do"
                ElseIf cboStatus.Text = "" Then
                    cboStatus.Text = mIncident.Status
                End If
            Else
                cboStatus.Text = "1 To Do"
            End If
            If Not mIncident Is Nothing Then
                ' An estimate of "00:00:00" is treated as none. The estimate and actual time are
                ' then blanked, additional item is unchecked and the priority number is reset to
                ' 50. A non-zero estimate leaves those three controls unchanged.
                If Not mIncident.EstimatedHours.ToString.Equals("00:00:00") Then
                    cboEstimatedTime.Text = mIncident.EstimatedHours.ToString
                Else
                    cboEstimatedTime.Text = String.Empty
                    chkAdditionalItem.Checked = False
                    updPriorityNo.Value = 50D
                    cboActualTime.Text = String.Empty
                End If
            Else
                cboEstimatedTime.Text = String.Empty
                chkAdditionalItem.Checked = False
                updPriorityNo.Value = 50D
                cboActualTime.Text = String.Empty
            End If
            ' Convert.ToInt32 rounds halves to even, so 4 items select index 2, 5 items select
            ' index 2 (2.5 rounds down) and 7 items select index 4 (3.5 rounds up). The result is
            ' always a valid index for a non-empty list.
            If cboPriority.Items.Count > 0 Then
                cboPriority.SelectedIndex = Convert.ToInt32(cboPriority.Items.Count / 2)
            End If
        End Sub

        ''' <summary>
        ''' The checkbox can be changed only when Team Foundation Server is configured, and the
        ''' configure prompt shows only when it isn't. Once the box is checked it is locked, so a
        ''' Team System incident can't be switched back here.
        ''' </summary>
        Private Sub SetDefaultTeamSystemValues()
            Dim isTeamSystemEnabled As Boolean = Configuration.UseTeamFoundationServer

            If newIncident Then
                chkUseTeamSystem.Checked = isTeamSystemEnabled
            Else
                chkUseTeamSystem.Checked = mIncident.UseTeamSystem
            End If
            chkUseTeamSystem.Enabled = isTeamSystemEnabled
            lblConfigureTFS.Visible = Not isTeamSystemEnabled
            btnConfigureTFS.Visible = Not isTeamSystemEnabled
            ToolStripStatusLabel2.Visible = isTeamSystemEnabled
            ToolStripProgressBar1.Visible = isTeamSystemEnabled

            'Disable buttons until we know things exist in TF
            pnlTFS.Enabled = False

            If chkUseTeamSystem.Checked Then
                chkUseTeamSystem.Enabled = False
            End If

            ' The background worker starts only when the server is configured. RunWorkerAsync
            ' throws if the worker is still busy, so this method must not run again before the
            ' worker finishes.
            If isTeamSystemEnabled Then BackgroundWorker1.RunWorkerAsync()
        End Sub

        ''' <summary>
        ''' Copies the incident's people, version and subject into the form, then sets the title and
        ''' the reply default. Team System setup comes last because it may start the background
        ''' worker after everything else is filled.
        ''' </summary>
        Private Sub SetIncidentCommonValues()
            txtRequestedBy.Text = mIncident.RequestedBy
            txtAllocatedTo.Text = mIncident.AllocatedTo

            txtVersionNumber.Text = mIncident.AssemblyInfoFileVersion
            txtEmailSubject.Text = mIncident.Subject

            ' The incident's destination is always overwritten with the explorer's current folder,
            ' so the form starts with destination and current folder equal.
            mIncident.DestinationFolder = ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName
            txtDestinationFolder.Text = mIncident.DestinationFolder
            ' Items that can't be replied to get an unchecked, disabled reply box. Otherwise the
            ' configured default applies.
            If mIncident.SupportsReply Then
                chkSendReply.Checked = CYVETO.eXtremeEmails.Common.Configuration.ShouldSendReply
            Else
                chkSendReply.Checked = False
                chkSendReply.Enabled = False
            End If
            ChangeOKText()
            ' The title quotes the subject, and an empty subject shows as "Untitled".
            If mIncident.Subject <> String.Empty Then
                Me.Text = """" & mIncident.Subject & """ - " & strProductName & " " & strVersion
            Else
                Me.Text = """Untitled"" - " & strProductName & " " & strVersion
            End If

            SetDefaultTeamSystemValues()
        End Sub

    End Class
End Namespace
