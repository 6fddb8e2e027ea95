Imports Microsoft
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32
Imports CYVETO.Framework
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.WindowsUI
Imports WF = Microsoft.TeamFoundation.WorkItemTracking.Client
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Linq
Imports System.Text.RegularExpressions

Imports response = FuelAdvance.Components.Windows.Wizards.Response
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace GalreZa
Partial Friend Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region "Module Level Variables"

    ' Keeps state as to whether Estimated Time has been clicked and is thereby no longer using auto-sync

#End Region

    ''' <summary>
    ''' Checks Actual Time against Status and the Date Completed check box. Each status is accepted
    ''' in three spellings, for example "3 Completed", "3_Completed" or "Completed". A completed
    ''' incident must have a valid time. A cancelled one may leave it blank. Any other case,
    ''' including a completed status while the date is unchecked, allows a blank, but a valid time
    ''' is rejected while the status is To Do.
    ''' </summary>
    Private Sub ActualTimeValidationLogic()
        ' Completed branch: a blank field and a badly formatted value are both flagged, and only a
        ' valid hh:mm value clears the errors.
        If (dtpDateCompleted.Checked AndAlso (cboStatus.Text = "3 Completed" OrElse cboStatus.Text = "3_Completed" OrElse cboStatus.Text = "Completed")) Then
            If cboActualTime.Text = "" Then
                mErrorProvider.SetError(cboActualTime, "Actual Time: Field required for a completed incident!")
                ' Falls back to a modal warning when balloon tips are unsupported, so the user
                ' always sees the message. The same pattern repeats for every error below.
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Field required for a completed incident!")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Field required for a completed incident!")
                End If
            ElseIf (IsCorrectTimeFormat(cboActualTime.Text)) Then
                mErrorProvider.SetError(cboActualTime, "")
                mErrorProvider.SetError(btnOK, "")
            Else
                mErrorProvider.SetError(cboActualTime, "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            End If
        ElseIf (dtpDateCompleted.Checked AndAlso (cboStatus.Text = "6 Cancelled" OrElse cboStatus.Text = "6_Cancelled" OrElse cboStatus.Text = "Cancelled")) Then
            If (cboActualTime.Text.Equals(String.Empty) Or IsCorrectTimeFormat(cboActualTime.Text)) Then
                mErrorProvider.SetError(cboActualTime, "")
                mErrorProvider.SetError(btnOK, "")
            ElseIf ((Not cboActualTime.Text.Equals(String.Empty)) AndAlso (Not cboActualTime.Text.Equals("00:00"))) Then
                mErrorProvider.SetError(cboActualTime, "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            End If
        Else
            If cboActualTime.Text = "" Then
                mErrorProvider.SetError(cboActualTime, "")
                mErrorProvider.SetError(btnOK, "")
            ElseIf (IsCorrectTimeFormat(cboActualTime.Text)) Then
                If (cboStatus.Text = "1 To Do" OrElse cboStatus.Text = "1_To Do" OrElse cboStatus.Text = "To Do") Then
                    mErrorProvider.SetError(cboActualTime, "Actual Time: Field must be blank if Status is '1 To Do'. Otherwise change Status.")
                    If editBalloonToolTip.IsSupported Then
                        editBalloonToolTip.SetToolTip(cboActualTime, "Field must be blank if Status is '1 To Do'. Otherwise change Status.")
                    Else
                        MessageBoxHelper.ShowWarning(Nothing, "Field must be blank if Status is '1 To Do'. Otherwise change Status.")
                    End If
                Else
                    mErrorProvider.SetError(cboActualTime, "")
                    mErrorProvider.SetError(btnOK, "")
                End If
            Else
                mErrorProvider.SetError(cboActualTime, "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts one or more hour digits, a colon and two minute digits from 00 to 59. "02:30" and
    ''' "125:00" pass, while "2:75" and "2.5" fail. Hours have no upper limit.
    ''' </summary>
    Private Function IsCorrectTimeFormat(ByVal TimeString As String) As Boolean
        Dim regex As Regex = New Regex("^\d+:[0-5][0-9]")
        Return regex.IsMatch(TimeString)
    End Function

    ''' <summary>
    ''' Estimated Time is mandatory. An empty value gets only the error-provider icon, with no
    ''' balloon or message box, whereas a badly formatted value also shows the balloon or warning.
    ''' </summary>
    Private Sub EstimatedTimeValidationLogic()
        If cboEstimatedTime.Text = "" Then
            mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Required Field")
        Else
            If (IsCorrectTimeFormat(cboEstimatedTime.Text)) Then
                mErrorProvider.SetError(cboEstimatedTime, "")
                mErrorProvider.SetError(btnOK, "")
            Else
                mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboEstimatedTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            End If
        End If
    End Sub

    ' Estimated time turns into combo.  Can't tell when it is changed and text is entered again.
    Private Sub cboEstimatedTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        EstimatedTimeValidationLogic()
    End Sub

    ''' <summary>
    ''' Any edit drops the underline that marks a resolved name and re-enables the resolve button.
    ''' ResolveAllocatedTo reverses both when a name resolves.
    ''' </summary>
    Private Sub txtAllocatedTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAllocatedTo.TextChanged
        txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Regular)
        btnResolveName.Enabled = True
    End Sub

    Private Sub btnResolveName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResolveName.Click
        ' Clear removes the errors on every control, not only txtAllocatedTo, and happens only
        ' when resolution succeeds.
        If ResolveAllocatedTo() Then mErrorProvider.Clear()
    End Sub

    Private Sub txtDestinationFolder_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtDestinationFolder.GotFocus
        txtDestinationFolder.SelectAll()
    End Sub

    ''' <summary>
    ''' Handles both the label click and a double-click in the URL box. The selection is reset so
    ''' the double-click does not leave the text highlighted.
    ''' </summary>
    Private Sub TipLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipLabel2.Click, txtItemURL.DoubleClick
        txtItemURL.SelectionStart = 0
        txtItemURL.SelectionLength = 0
        ' A placeholder value opens a fixed help page. Anything else is passed to the shell as the
        ' address to open.
        If txtItemURL.Text.StartsWith(Me.cURLUnavailableLink) Then
            basCYVETOUtils.OpenURL("http://www.vendor.example/Standards/BetterSoftwareSuggestions/Office.aspx#OutlookProgramming2")
        Else
            basCYVETOUtils.OpenURL(CStr(txtItemURL.Text))
        End If
    End Sub

    ''' <summary>
    ''' Maps the chosen priority name to a number through the "Importance" lookup table. Rows.Find
    ''' searches by the table's primary key, so the combo text must equal a key value. A non-numeric
    ''' Value column gives 50; for example, a row whose Value is "high" sets 50.
    ''' </summary>
    Private Sub SetPriorityValue()
        If cboPriority.Text.Length = 0 Then Exit Sub
        Try
            ' An empty combo has already returned above, so Find always receives a non-empty key
            ' here.
            Dim dr As DataRow = dsLookup.Tables("Importance").Rows.Find(cboPriority.Text)
            If Not dr Is Nothing Then
                If IsNumeric(dr("Value").ToString) Then
                    Me.updPriorityNo.Value = Convert.ToInt16(dr("Value").ToString)
                Else
                    Me.updPriorityNo.Value = 50
                End If
            Else
                MessageBox.Show("You appear to have an obsolete Priority Combo value set for this Incident. " _
                    & "Please select a valid Priority from the list. ", strProductName & " " & strVersion, _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Finally
            mErrorProvider.SetError(cboPriority, "")
            mErrorProvider.SetError(btnOK, "")
        End Try
    End Sub

    Private Sub SetPriorityCombo()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Stamps today's date as the completion date. If the user has not touched Estimated Time and
    ''' the incident has no stored estimate, the estimate copies the actual time; for example, an
    ''' actual of "01:30" fills the estimate with "01:30".
    ''' </summary>
    Private Sub CheckDateCompleted()
        dtpDateCompleted.Format = DateTimePickerFormat.Short
        dtpDateCompleted.Value = Date.Now

        dtpDateCompleted.Checked = True
        ' EstimatedHours equal to TimeSpan.MinValue is how a missing estimate is represented;
        ' TimeSpanFormat uses the same value.
        If Not IsEstimatedTimeDirty AndAlso mIncident.EstimatedHours.CompareTo(TimeSpan.MinValue) = 0 AndAlso cboActualTime.Text <> String.Empty Then
            cboEstimatedTime.Text = cboActualTime.Text
        End If
    End Sub

    Private Sub UnCheckDateCompleted()
        dtpDateCompleted.Format = DateTimePickerFormat.Custom
        dtpDateCompleted.CustomFormat = " "
        dtpDateCompleted.Checked = False
    End Sub

    Private Sub EnableActualTime()
        ' Actual Time can only be entered once some Estimated Time text exists. Clearing the
        ' estimate disables it again.
        cboActualTime.Enabled = cboEstimatedTime.Text.Length > 0
    End Sub

    ''' <summary>
    ''' Resolves the Allocated To text against the Outlook address book by adding it as a recipient
    ''' on a temporary mail item. On success the text is replaced by the resolved display name and
    ''' underlined, and the resolve button is disabled. When TFS is in use, a name is mandatory.
    ''' Failures switch to the second tab.
    ''' </summary>
    Private Function ResolveAllocatedTo() As Boolean
        Dim mailItem As MailItem, addressEntry As Recipient = Nothing
        Try
            mailItem = CType(OutlookItem.Create(gOutlookApp.CreateItem(OlItemType.olMailItem)), MailItem)
            If mailItem IsNot Nothing Then
                ' Empty is an error only when TFS is configured and ticked for this incident.
                ' Otherwise an empty name simply returns False with no message.
                If txtAllocatedTo.Text.Equals(String.Empty) And Configuration.UseTeamFoundationServer And chkUseTeamSystem.Checked Then
                    mErrorProvider.SetError(txtAllocatedTo, "You have left the ""Allocated To"" textbox empty. When creating a Work Item for an incident in TFS you must provide a valid email address in the ""Allocated To"" textbox.")
                    TabControl.SelectedIndex = 1
                    Return False
                ElseIf (txtAllocatedTo.Text.Equals(String.Empty)) Then
                    Return False
                Else
                    Try
                        addressEntry = mailItem.Recipients.Add(txtAllocatedTo.Text)
                        If addressEntry.Resolve Then
                            ' Keeps the typed text if Outlook resolves the entry but reports no
                            ' name.
                            If addressEntry.Name <> String.Empty Then txtAllocatedTo.Text = addressEntry.Name
                            txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Underline)
                            btnResolveName.Enabled = False
                            Return True
                        Else
                            ' The TFS case goes to the error provider, while the non-TFS case
                            ' shows a message box instead. Both return False and leave the resolve
                            ' button enabled for another try.
                            If (Not txtAllocatedTo.Text.Equals(String.Empty)) And Configuration.UseTeamFoundationServer And chkUseTeamSystem.Checked Then
                                txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Regular)
                                btnResolveName.Enabled = True
                                mErrorProvider.SetError(txtAllocatedTo, "The name """ & txtAllocatedTo.Text & """ is ambiguous or cannot be resolved. When creating a Work Item for an incident in TFS you must provide a valid email address in the ""Allocated To"" textbox.")
                                TabControl.SelectedIndex = 1
                                Return False
                            Else
                                txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Regular)
                                btnResolveName.Enabled = True
                                MessageBox.Show("The name """ & txtAllocatedTo.Text & """ is ambiguous or cannot be resolved", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                TabControl.SelectedIndex = 1
                                Return False
                            End If
                        End If
                    Finally
                        addressEntry.Delete()
                    End Try
                End If
            Else
                MessageBox.Show("Cannot resolve name because item type is not a Mail Item", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Finally
            ' Releases the COM recipient after Delete so Outlook does not keep the object alive
            ' until garbage collection.
            If addressEntry IsNot Nothing Then
                If Marshal.IsComObject(addressEntry) Then Marshal.ReleaseComObject(addressEntry)
                addressEntry = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same Outlook resolution as ResolveAllocatedTo, applied to Requested By. A name is never
    ''' mandatory here: empty text returns False with no message, and no tab is switched on failure.
    ''' </summary>
    Private Function ResolveRequestedBy() As Boolean
        Dim mailItem As MailItem, addressEntry As Recipient = Nothing
        Try
            mailItem = CType(OutlookItem.Create(gOutlookApp.CreateItem(OlItemType.olMailItem)), MailItem)
            If mailItem IsNot Nothing Then
                If txtRequestedBy.Text = "" Then
                    Return False
                Else
                    Try
                        addressEntry = mailItem.Recipients.Add(txtRequestedBy.Text)
                        If addressEntry.Resolve Then
                            If addressEntry.Name <> String.Empty Then txtRequestedBy.Text = addressEntry.Name
                            txtRequestedBy.Font = New Font(txtRequestedBy.Font, FontStyle.Underline)
                            btnCheckName.Enabled = False
                            Return True
                        Else
                            txtRequestedBy.Font = New Font(txtRequestedBy.Font, FontStyle.Regular)
                            btnCheckName.Enabled = True
                            MessageBox.Show("The name """ & txtRequestedBy.Text & """ is ambiguous or cannot be resolved", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return False
                        End If
                    Finally
                        addressEntry.Delete()
                    End Try
                End If
            Else
                MessageBox.Show("Cannot resolve name because item type is not a Mail Item", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Finally
            If addressEntry IsNot Nothing Then
                If Marshal.IsComObject(addressEntry) Then Marshal.ReleaseComObject(addressEntry)
                addressEntry = Nothing
            End If
        End Try
    End Function


    ''' <summary>
    ''' True when TimeSpanParse accepts the text. Only FormatException is caught, so an hour count
    ''' too large for Integer raises OverflowException to the caller.
    ''' </summary>
    Private Function IsTimeSpan(ByVal value As String) As Boolean
        Try
            TimeSpanParse(value)
            Return True
        Catch ex As FormatException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses with the current culture's date rules and reports failure as False instead of
    ''' throwing; only FormatException is caught.
    ''' </summary>
    Private Function IsDateTime(ByVal value As String) As Boolean
        Try
            Date.Parse(value)
            Return True
        Catch ex As FormatException
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Shows a duration as total hours and minutes, folding days into hours and dropping seconds.
    ''' For example, 1 day 3 hours 5 minutes gives "27:05", and 45 minutes gives "00:45".
    ''' TimeSpan.MinValue, the "no value" marker, gives an empty string.
    ''' </summary>
    Private Function TimeSpanFormat(ByVal value As TimeSpan) As String
        If value.CompareTo(TimeSpan.MinValue) = 0 Then
            Return String.Empty
        Else
            Dim minutes As Integer = value.Minutes
            Dim hours As Integer = value.Hours
            Dim days As Integer = value.Days

            ' make days hours
            hours += days * 24

            Return hours.ToString("00") & ":" & minutes.ToString("00")
        End If
    End Function

    ''' <summary>
    ''' Splits on colons. "3" becomes 3 hours, and "2:45" becomes 2 hours 45 minutes. Minutes over
    ''' 59 carry into hours, so "1:90" is 2:30. Three or more parts go to TimeSpan.Parse, so
    ''' "1:02:03" is 1 hour 2 minutes 3 seconds.
    ''' </summary>
    Private Function TimeSpanParse(ByVal value As String) As TimeSpan
        Dim values() As String = value.Split(":"c)
        If values.Length = 1 Then
            Return New TimeSpan(Integer.Parse(values(0)), 0, 0)
        ElseIf values.Length = 2 Then
            Return New TimeSpan(Integer.Parse(values(0)), Integer.Parse(values(1)), 0)
        Else
            Return TimeSpan.Parse(value)
        End If
    End Function

    Private Sub imgMoveEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgMoveEmail.Click
    End Sub

    Private Sub btnStatusConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatusConfig.Click
        ' Opens LookupTables.xml from the add-in's base directory in Notepad so the lookup values
        ' can be edited by hand.
        System.Diagnostics.Process.Start("Notepad.exe", AppDomain.CurrentDomain.BaseDirectory + "LookupTables.xml")
    End Sub

    ''' <summary>
    ''' Validates as soon as a value is picked from the list, not only when the control loses focus.
    ''' </summary>
    Private Sub cboActualTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboActualTime.SelectedIndexChanged
        ActualTimeValidationLogic()
        Debug.WriteLine("cboActualTime_SelectedIndexChanged Event")
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus on the project tab until DestinationFolderValidationLogic succeeds.
    ''' </summary>
    Private Sub TabPageProject_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TabPageProject.Validating
        If DestinationFolderValidationLogic() = False Then
            e.Cancel = True
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub btnCheckName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckName.Click
        ResolveRequestedBy()
    End Sub

    Private Sub txtRequestedBy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRequestedBy.TextChanged
        txtRequestedBy.Font = New Font(txtRequestedBy.Font, FontStyle.Regular)
        btnCheckName.Enabled = True
    End Sub

    Private Sub btnWorkItemDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWorkItemDetail.Click
        ' Only a linked incident has a work item to show. The project is found by converting the
        ' combo's display text back to a project name.
        If mIncident.WorkItemID > 0 Then
            Dim tstsWorkItem As New WorkItem(Configuration.TeamFoundationServer, GetProjectNameFromDisplayName(cboProjects.Text))
            tstsWorkItem.ShowUI(mIncident.WorkItemID)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the TFS controls in step with the check box. The detail button is enabled only when a
    ''' work item is already linked, and unticking clears any version-number error because the field
    ''' no longer matters.
    ''' </summary>
    Private Sub chkUseTeamSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTeamSystem.CheckedChanged
        cboProjects.Enabled = chkUseTeamSystem.Checked
        pnlTFS.Enabled = chkUseTeamSystem.Checked
        If mIncident.WorkItemID > 0 Then btnWorkItemDetail.Enabled = chkUseTeamSystem.Checked
        If Not chkUseTeamSystem.Checked Then
            mErrorProvider.SetError(txtVersionNumber, "")
        End If
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ProvideFeedbackWithSound(Sound.ClickSound)
        ResetIncidentProperties(mIncident)
    End Sub

    Private Sub ResetIncidentProperties(ByVal incident As Incident)
        Dim response As DialogResult
        response = MessageBox.Show("You are about to delete all CYVETO eXtreme Emails properties. Do you want to continue?", _
                                     Me.ProductName & " " & (New Version(Me.ProductVersion)).ToString(2), _
                                     MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
        If response = DialogResult.Yes Then
            ' Once the stored properties are gone, this incident's timer form and this form are
            ' closed, so neither keeps editing an incident whose properties were cleared.
            incident.ClearUserProperties()
            Dim tmrFrm As TimerForm = TimerForm.GetInstance(incident, Nothing, False)
            tmrFrm.Close()
            Me.Close()
        End If
    End Sub

#Region " Threaded connection "

    ''' <summary>
    ''' Runs on a worker thread. It stores the connection in TFSConnection for the completion
    ''' handler to use and reports progress at 10 and 80 percent. The message from ConnectTFS is
    ''' passed back as e.Result.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim messageNoTFS As String = String.Empty
        Cursor.Current = Cursors.WaitCursor
        BackgroundWorker1.ReportProgress(10, "(TFS: Connecting...)")
        TFSConnection = basCYVETOUtils.ConnectTFS(Configuration.TeamFoundationServer, messageNoTFS)
        BackgroundWorker1.ReportProgress(80, "(TFS Connecting...)")

        e.Result = messageNoTFS

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the project list once the connection attempt ends. With a live connection it loads the
    ''' real projects and selects the incident's project, or the configured default when none is
    ''' stored. Otherwise it falls back to a one-item list holding the default project and disables
    ''' the combo.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' A form closed while connecting is left alone, so no disposed control is touched.
        If Me.IsDisposed Then
            ' cancel action
        ElseIf InvokeRequired Then
            ' Re-enters this handler on the UI thread when it is raised on another one.
            BeginInvoke(New RunWorkerCompletedEventHandler(AddressOf BackgroundWorker1_RunWorkerCompleted), sender, e)
        Else
            Cursor.Current = Cursors.WaitCursor

            Dim projects As New ArrayList
            projects.Add(Configuration.TeamFoundationServerDefaultProjectName)
            Try
                If TFSConnection IsNot Nothing AndAlso TFSConnection.IsConnected Then
                    basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects)
                    If mIncident.TeamProject.Equals(String.Empty) Then
                        ' FindString returns -1 when nothing matches, and setting SelectedIndex to
                        ' -1 leaves no project selected.
                        cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
                    Else
                        cboProjects.SelectedIndex = cboProjects.FindString(mIncident.TeamProject)
                    End If
                    cboProjects.Enabled = True

                    If mIncident.WorkItemID > 0 Then
                        txtWorkItemID.Text = mIncident.WorkItemID.ToString
                        btnWorkItemDetail.Enabled = True
                        ' Shows the work item's project text even if it was not found in the
                        ' loaded list.
                        cboProjects.Text = mIncident.TeamProject
                    ElseIf mIncident.UseTeamSystem And Configuration.UseTeamFoundationServer Then
                        cboProjects.Enabled = True
                    End If
                    ToolStripStatusLabel2.Text = "(TFS: Connected!)"
                Else
                    ToolStripStatusLabel2.Text = "(TFS: Unavailable)"
                    cboProjects.DataSource = projects
                    cboProjects.Enabled = False
                End If
            Catch ex As ApplicationException
                cboProjects.DataSource = projects
                cboProjects.Enabled = False
                ToolStripStatusLabel2.Text = "(TFS: Unavailable)"
            Finally
                ' Runs on success and on failure, so the TFS check box is never left disabled and
                ' the progress display is always hidden.
                chkUseTeamSystem.Enabled = True 'Enable the TFS the merge interaction has finished 
                If (chkUseTeamSystem.Checked) Then
                    pnlTFS.Enabled = True
                End If
                ToolStripProgressBar1.Visible = False
                ToolStripStatusLabel2.Visible = False
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Applies progress from DoWork to the status strip. The same disposed and cross-thread guards
    ''' as the completion handler apply.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If Me.IsDisposed Then
            ' cancel action
        ElseIf InvokeRequired Then
            BeginInvoke(New ProgressChangedEventHandler(AddressOf BackgroundWorker1_ProgressChanged), sender, e)
        Else
            ToolStripProgressBar1.Value = e.ProgressPercentage
            ' UserState carries the status text passed to ReportProgress, such as the connecting
            ' message.
            ToolStripStatusLabel2.Text = e.UserState.ToString
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Wires every editable control in the listed panels to EnableSaveButton, so any edit,
    ''' selection, tick, number or date change enables saving. Only direct children of each panel
    ''' are scanned, so controls nested inside another container are not hooked. Calling this twice
    ''' attaches each handler twice.
    ''' </summary>
    Private Sub AddSaveButtonHandlers()
        Dim controlList As New ArrayList
        controlList.Add(Me.pnlTFS)
        controlList.Add(Me.pnlAllocationInner)
        controlList.Add(Me.pnlProjectDetailsInner)
        controlList.Add(Me.pnlHistoryInner)
        controlList.Add(Me.pnlEstimateTimesInner)
        controlList.Add(Me.pnlStatusInner)
        controlList.Add(Me.Panel1)
        controlList.Add(Me.pnlEmailSubject)
        For Each panelObject As Control In controlList
            For Each currentControl As Control In panelObject.Controls
                ' The combo boxes get two hooks: TextUpdate catches typing and
                ' SelectedIndexChanged catches picks from the list.
                If TypeOf currentControl Is ComboBox Then
                    Dim currentComboBox As ComboBox = CType(currentControl, ComboBox)
                    AddHandler currentComboBox.TextUpdate, AddressOf EnableSaveButton
                    AddHandler currentComboBox.SelectedIndexChanged, AddressOf EnableSaveButton
                ElseIf TypeOf currentControl Is CheckBox Then
                    Dim currentCheckBox As CheckBox = CType(currentControl, CheckBox)
                    AddHandler currentCheckBox.CheckedChanged, AddressOf EnableSaveButton
                ElseIf TypeOf currentControl Is TextBox Then
                    Dim currentTextBox As TextBox = CType(currentControl, TextBox)
                    AddHandler currentTextBox.TextChanged, AddressOf EnableSaveButton
                ElseIf TypeOf currentControl Is NumericUpDown Then
                    Dim currentNumericUpDown As NumericUpDown = CType(currentControl, NumericUpDown)
                    AddHandler currentNumericUpDown.ValueChanged, AddressOf EnableSaveButton
                ElseIf TypeOf currentControl Is DateTimePicker Then
                    Dim currentDateTimePicker As DateTimePicker = CType(currentControl, DateTimePicker)
                    AddHandler currentDateTimePicker.ValueChanged, AddressOf EnableSaveButton
                End If
            Next
        Next
    End Sub
End Class
End Namespace
