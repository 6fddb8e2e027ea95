Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.VisualStudio.TeamFoundation
Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports Microsoft.Office.Tools.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports System.Reflection.Assembly
Imports System.Runtime.InteropServices

Imports FuelAdvance.Components.Windows.Wizards

Namespace GalreZa
Partial Friend Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region "Variables"

    'Set to True if a User Changes a Control

#End Region

#Region "Controls"

#End Region

#Region "Events"


#End Region

#Region "Load & Unload Incident Form"

    ''' <summary>
    ''' The match is a case-sensitive substring search anywhere in the path, so "\\Public
    ''' Folders\Favorites\Support" returns True; a null path throws NullReferenceException.
    ''' </summary>
    Private Function IsPublicFolder(ByVal path As String) As Boolean
        If path.IndexOf("\\Public Folders\Favorites") > -1 Then
            Return True
        End If

        Return False
    End Function

    ' Keep track of the form load time
    Private Sub OnTimerEvent(ByVal sender As Object, ByVal e As EventArgs)
        loadTime += 1
    End Sub


    ''' <summary>
    ''' Runs at load and again from btnOK_Click after a duplicate inspector is kept open, so every
    ''' step here must tolerate being repeated on a form that is already filled.
    ''' </summary>
    Private Sub LoadIncidentForm()

        Dim myDate As New DateTimePicker
        myDate.Show()

        txtItemURL.Text = cURLUnavailableLink
        TipLabel2.Tip = cURLUnavailableTip
        TipLabel2.Text = strProductName

        ReadIncident()
        LoadTimesheetData()

        ' Cleared last, so the control changes made while reading the incident and timesheet don't
        ' count as user edits.
        mbolDirty = False
    End Sub

    ''' <summary>
    ''' Binds the grid to the local timesheet rows for this incident's ID, shapes the columns, shows
    ''' the total, and may prefill the actual time and status.
    ''' </summary>
    Private Sub LoadTimesheetData()

        Dim vTimerLog As New TimerLog(mIncident.IncidentID)
        dgvTimeSheet.DataSource = vTimerLog.GetLocalDeveloperTimesheetDataTable()


        ' With five or more columns the bound table is relabelled; otherwise three named columns
        ' are added once, so the width lines at the end always find their columns by name.
        If dgvTimeSheet.ColumnCount >= 5 Then
            dgvTimeSheet.Columns( _
                "IncidentID").Visible = False
            dgvTimeSheet.Columns( _
                "ProjectName").Visible = False

            dgvTimeSheet.Columns( _
                "LogDate").HeaderText = "Date"
            dgvTimeSheet.Columns( _
                "DeveloperName").HeaderText = "Allocated To"
            dgvTimeSheet.Columns( _
                "TimeTaken").HeaderText = "Time (hh:mm:ss)"
        ElseIf Not dgvTimeSheet.Columns.Contains("LogDate") Then
            dgvTimeSheet.Columns.Add( _
                "LogDate", "Date")
            dgvTimeSheet.Columns.Add( _
                "DeveloperName", "Allocated To")
            dgvTimeSheet.Columns.Add( _
                "TimeTaken", "Time (hh:mm:ss)")
        End If

        ' Drops the seconds by cutting at the last colon, so "01:25:30" becomes "01:25" and
        ' "125:05:00" becomes "125:05"; a total without a colon would make Substring throw
        ' ArgumentOutOfRangeException.
        Dim timeSheetTime As String = vTimerLog.TimeSheetTotalTime.Substring( _
            0, vTimerLog.TimeSheetTotalTime.LastIndexOf(":"))

        ' The timer box keeps the full hh:mm:ss total, while only the hh:mm form is compared and
        ' copied into the actual time.
        txtTimerTime.Text = vTimerLog.TimeSheetTotalTime

        txtTimeSheetSum.Text = vTimerLog.TimeSheetTotalTime + _
            " (hh:mm:ss)"

        'set the Actual time, if blank
        If cboActualTime.Text.Equals(String.Empty) Then
            'Compare and check that Today's timesheet has been added
            If Not timeSheetTime.Equals( _
                vTimerLog.InitialiseTimer.Substring(0, 5)) Then

                ' Reached only when the actual time is blank and the total's hh:mm differs from
                ' the first five characters of InitialiseTimer; if InitialiseTimer began "00:00",
                ' a total of "00:45:10" would give "00:45" here.
                cboActualTime.Text = timeSheetTime
                ' The status moves to "2 In Progress" together with the prefill, replacing any
                ' status already shown.
                cboStatus.Text = "2 In Progress"
            End If
        End If

        ' Both branches above guarantee these three column names exist; a missing one would make
        ' the indexer return Nothing and the width assignment throw.
        dgvTimeSheet.Columns( _
            "LogDate").Width = 120
        dgvTimeSheet.Columns( _
            "DeveloperName").Width = 120
        dgvTimeSheet.Columns( _
            "TimeTaken").Width = 110
    End Sub

    ''' <summary>
    ''' The elapsed time since StartLoadTime is rounded to one decimal, so 1.26 seconds shows as
    ''' "Load time: 1.3 seconds ".
    ''' </summary>
    Private Sub IncidentForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor

        LoadIncidentForm()
        Dim loadDiff As TimeSpan = Date.Now.Subtract(StartLoadTime)
        FormLoadTimeString = String.Format( _
            "Load time: {0} seconds ", Math.Round(loadDiff.TotalSeconds, 1))
        Me.ToolStripStatusLabel1.Text = FormLoadTimeString

        Cursor.Current = Cursors.Default

        ' OK is disabled, and AddSaveButtonHandlers is called only after LoadIncidentForm has
        ' finished, so the control changes made during loading happen before those handlers are
        ' attached.
        btnOK.Enabled = False

        AddSaveButtonHandlers()

        'Add Link to the product website
        Me.LnkToCYVETO.Links.Add(22, 12, "http://www.product-vendor.example")
    End Sub

#End Region

#Region "Button Routines"

    ' Cancel the outlook mail
    Public Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        provideFeedbackWithSound(Sound.ClickSound)

        ' With no edits the form closes at once; with edits, only a Yes answer in the prompt below
        ' closes it, and No leaves the form and its values unchanged.
        If Not mbolDirty Then
            ' Cancels Validations & Close
            ' Doesn't show error message
            Me.TabPageProject.CausesValidation = False
            Me.Close()
        Else

            Dim dlgResult As Boolean = MessageBox.Show( _
                "Do you want to close this Incident form?", _
                strProductName & " " & strVersion, _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes

            If dlgResult Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub SerializeTimeSheet()

    End Sub

    'Check that the Incident Email is not open in another inspector
    Private Function IsIncidentInspectorOpen() As Boolean

        ' Scans every open inspector for an item whose EntryID matches the incident's; it returns
        ' True only when a match is found and the user keeps that window open, and False when
        ' there is no match or the user chose to close it.
        Dim cyvetoOutlookObject As ApplicationObject = thisApplication.CYVETOOutlookInstance
        'Check that there are open Inspectors
        If cyvetoOutlookObject.Inspectors.Count > 0 Then

            'Loop through each Inspector
            For Each adspectorObject As Inspector In cyvetoOutlookObject.Inspectors
                ' Failures for a single inspector are caught and ignored, so the scan moves on and
                ' that inspector counts as no duplicate.
                Try
                    'Get the Item for the Inspector
                    Dim olItem As OutlookItem = OutlookItem.Create(adspectorObject.CurrentItem)
                    ' The EntryID null test skips items without an ID, and a PropertyException
                    ' from reading one is swallowed, so both count as no match.
                    Try
                        'Compare the Item and the currently opened Incident.
                        'If the Entry's are the same it means that there are
                        'two windows open
                        If Not DirectCast(olItem, IDObject).EntryID Is Nothing AndAlso _
                            DirectCast(olItem, IDObject).EntryID = DirectCast(mIncident, IDObject).EntryID Then

                            'Duplicate email windows have been found.
                            adspectorObject.Activate()
                            ' The duplicate window is activated before the question so the user
                            ' can see which one is meant; answering No returns True, which makes
                            ' btnOK_Click reload the form and stop.
                            If MessageBox.Show("You have the following Incident Email open: " & _
                                     Environment.NewLine & _
                                     "  '" & mIncident.Subject & "'" & _
                                     Environment.NewLine & _
                                     "This window must be closed before the Incident could be completed. " & _
                                     Environment.NewLine & Environment.NewLine & _
                                     "Do you wish to close the Incident Email window?", _
                                     strProductName & " " & strVersion, _
                                     MessageBoxButtons.YesNo, _
                                     MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then

                                'close the inspector
                                adspectorObject.Close(OlInspectorClose.olPromptForSave)
                                ' False lets btnOK_Click go on to save, and closing with
                                ' olPromptForSave lets the user keep unsaved edits from that
                                ' window.
                                Return False
                            End If

                            'Duplicate Incident windows have been found
                            Return True
                        End If
                    Catch ex As NullReferenceException
                        'Not sure why olItem is nothing
                    Catch ex As Exceptions.PropertyException
                        'Unable to load the Incidents EntryID, this could be due to unsaved
                        'window or email
                    End Try
                Catch ex As COMException
                    'Incident is associated with a Non Mailitem?
                Catch ex As ApplicationException
                    'Shouldn't happen
                End Try
            Next
        End If

        'No Inspectors are open, validation should be fine.
        Return False
    End Function

    ''' <summary>
    ''' Both paths are split on backslashes, and when both lie under "\\Public Folders" only their
    ''' last segments are compared, so "\\Public Folders\All\Support" and "\\Public
    ''' Folders\Favorites\Support" count as the same folder and no prompt appears.
    ''' </summary>
    Private Sub ChangeProjectFolderToCurrentFolder()
        Dim implodeString As String = "\"
        Dim implodeChar As Char()

        implodeChar = implodeString.ToCharArray

        ' A path such as "\\Public Folders\A" splits into "", "", "Public Folders" and "A"; an
        ' empty destination yields the single element "".
        Dim DestinationFolderColl() As String = txtDestinationFolder.Text.Split(implodeChar)
        Dim CurrentFolderColl() As String = thisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName.Split(implodeChar)

        If _
            thisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName.StartsWith("\\Public Folders") AndAlso _
            txtDestinationFolder.Text.StartsWith("\\Public Folders") Then

            ' The segment comparison uses VB string equality, which is case-sensitive under the
            ' default Option Compare Binary.
            If DestinationFolderColl(DestinationFolderColl.Length - 1) = CurrentFolderColl(CurrentFolderColl.Length - 1) Then
                Exit Sub
            End If
        End If

        ' The project tab is selected and the form made visible before the message box opens, so
        ' the user can see the destination field the question is about.
        TabPageProject.BringToFront()
        Me.TabControl.SelectedTab = TabPageProject

        TabPageProject.Refresh()
        txtDestinationFolder.Focus()

        Me.Visible = True
        Me.Refresh()
        Me.Show()

        If MessageBox.Show( _
            "The Incident's 'Destination Folder' is not the same as the Incident's Current Folder." & Environment.NewLine & Environment.NewLine & _
            "Incident's Current Folder: " & vbTab & thisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName & Environment.NewLine & _
            "Incident's Destination Folder: " & vbTab & mIncident.DestinationFolder & Environment.NewLine & Environment.NewLine & _
            "Do you want to change the Destination Folder to Current Folder? (Recommended)", _
            strProductName & " " & strVersion, _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

            ' Only a Yes answer overwrites the destination text; No keeps the user's folder, and
            ' ValidateInput then checks whichever value remains.
            txtDestinationFolder.Text = thisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName

        End If
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: TFS allocation check, Exchange access check, complete-mode
    ''' folder check, validation, zero-time warning, duplicate-window check, save, then complete,
    ''' cancel or log, and finally close. The Finally block runs on every Exit Sub inside the Try.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        provideFeedbackWithSound(Sound.ClickSound)

        'check if TFS then check allocated to
        If Configuration.UseTeamFoundationServer And chkUseTeamSystem.Checked Then
            If Not ResolveAllocatedTo() Then
                Exit Sub
            End If
        End If

        Dim exchange As eXtremeEmails

        Try
            'Complete The Incident first
            'Then Send the reply
            Cursor.Current = Cursors.WaitCursor
            ' Disabled so a second click can't start a second run; only some exits turn it back
            ' on.
            btnOK.Enabled = False


            'Check that Exchange is accesiable
            If DirectCast(mIncident, IDObject).Parent.FullName.StartsWith("\\Public Folders") Then
                ' Runs only for incidents whose parent folder lies under "\\Public Folders"; when
                ' that folder can't be accessed, the configuration message appears only if
                ' Exchange itself is available, and OK is re-enabled.
                exchange = eXtremeEmails.GetInstance()
                If Not exchange.CanAccessCurrentFolder Then

                    If exchange.IsExchangeAvailable Then
                        basCYVETOUtils.ConfigureExchangeServerMessage()
                    End If

                    btnOK.Enabled = True
                    Exit Sub
                End If
            End If

            If btnOK.Text = "&Complete" Then
                ' In complete mode the allocation is overwritten with the session's current user
                ' name, whatever the field held before.
                txtAllocatedTo.Text = gOutlookApp.Session.CurrentUser.Name

                If Not thisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName = txtDestinationFolder.Text Then
                    ChangeProjectFolderToCurrentFolder()
                End If
            End If

            ' Validation runs after the folder step so it checks any destination the user just
            ' accepted.
            If Not ValidateInput() Then
                SelectInvalidTab()
                Exit Sub
            End If

            If btnOK.Text = "&Complete" Then
                ' The zero-time warning defaults to No; answering No sets result to True, which
                ' returns the user to the general page with the actual time selected for
                ' correction.
                If cboStatus.Text.Equals("3 Completed") Then
                    If dtpDateCompleted.Checked AndAlso _
                        TimeSpanParse(cboActualTime.Text) = New TimeSpan(0) Then

                        Dim result As Boolean = DialogResult.No = MessageBox.Show("Your Actual time is 00:00 is not realistic. Do you want to send anyway?" & Environment.NewLine & "(Even if this incident was 'done'  in another email, there is usually 5 minutes elapsed in reading and replying to the email.)", "Actual Time Checking", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

                        If result Then
                            TabControl.SelectedTab = TabControl.TabPages("TabPageGeneral")
                            cboActualTime.Focus()
                            cboActualTime.Select(0, cboActualTime.Text.Length)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' Checked only when the incident is being closed now; the reload runs ReadIncident and
            ' LoadTimesheetData again and clears mbolDirty.
            If Not mAlreadyCompleted AndAlso dtpDateCompleted.Checked Then
                'Check Incident is still open
                If IsIncidentInspectorOpen() Then
                    'Reload the Incident form
                    LoadIncidentForm()

                    'This needs to be called after LoadIncidentForm() 
                    'to ensure that the Button is always set to '&Complete'
                    ChangeOKText()
                    Exit Sub
                End If
            End If

            'Save the Incident first
            'this needs to be done here in case the message is open in a inspector
            Try
                ' Saving comes before completion; a False result re-enables OK, while these three
                ' exception types go to HandleSaveException, which leaves OK disabled.
                If Not SaveProperties() Then
                    btnOK.Enabled = True
                    Exit Sub
                End If
            Catch tie As TargetInvocationException
                HandleSaveException(tie)
                Exit Sub
            Catch uae As UnauthorizedAccessException
                'Could not write to the field
                HandleSaveException(uae)
                Exit Sub
            Catch ie As Incident.IncidentException
                HandleSaveException(ie)
                Exit Sub
            End Try

            Try
                'Complete the Incident
                If Not mAlreadyCompleted Then
                    ' "3 Completed" with a completion date completes the incident; the three
                    ' cancel spellings cancel it; with no date, hours are only logged. A checked
                    ' date with any other status does nothing here, and the form still closes.
                    If dtpDateCompleted.Checked And mIncident.Status.Equals("3 Completed") Then
                        'The Incident is being completed now
                        Dim projectName As String = DirectCast(mIncident, IDObject).Parent.FullName.ToString().Trim()

                        ' No reply is sent when the incident already sits in a folder named
                        ' "zsCompleted", even with the reply box ticked.
                        mIncident.CompleteIncident(DirectCast(mIncident, IDObject).Parent.Name <> "zsCompleted" AndAlso chkSendReply.Checked)
                        Dim estimatedHours As TimeSpan = New TimeSpan
                        Dim actualHours As TimeSpan = New TimeSpan

                        'if the actual is greater than the estimated
                        estimatedHours = TimeSpan.Parse(FormatTimeSpanString(cboEstimatedTime.Text))
                        ' The two times are parsed only after CompleteIncident has run, so the
                        ' sound choice never affects whether the incident completes.
                        actualHours = TimeSpan.Parse(FormatTimeSpanString(cboActualTime.Text))

                        ' Estimated "01:00" against actual "01:30" compares as less than zero and
                        ' picks the boo sound; equal or shorter actual time picks the other sound.
                        If TimeSpan.Compare(estimatedHours, actualHours) < 0 Then
                            'Play the Sound Boo.wav if the file exists & sounds are on
                            If Configuration.ShouldPlaySound Then
                                ' A sound plays only when sounds are on, the path is non-empty and
                                ' the file exists; a missing file is skipped silently.
                                If Configuration.BooSoundFile <> "" Then
                                    If File.Exists(Configuration.BooSoundFile) Then
                                        SimpleSound.Play(Configuration.BooSoundFile, False)
                                    End If
                                End If
                            End If
                        Else
                            'Play the CashRegister.wav if the file exists & sounds are on
                            If Configuration.ShouldPlaySound Then
                                If Configuration.SoundFile <> "" Then
                                    If File.Exists(Configuration.SoundFile) Then
                                        SimpleSound.Play(Configuration.SoundFile, False)
                                    End If
                                End If

                            End If
                        End If

                    ElseIf dtpDateCompleted.Checked And (mIncident.Status = "6 Cancelled" OrElse mIncident.Status = "6_Cancelled" OrElse mIncident.Status = "Cancelled") Then
                        ' The cancel path passes True as a second argument and sends no reply when
                        ' the incident already sits in "zsCancelled".
                        mIncident.CompleteIncident(DirectCast(mIncident, IDObject).Parent.Name <> "zsCancelled" AndAlso chkSendReply.Checked, True)

                        'Play the Sound Boo.wav if the file exists & sounds are on
                        If Configuration.ShouldPlaySound Then
                            If Configuration.BooSoundFile <> "" Then
                                If File.Exists(Configuration.BooSoundFile) Then
                                    SimpleSound.Play(Configuration.BooSoundFile, False)
                                End If
                            End If
                        End If
                    ElseIf Not dtpDateCompleted.Checked Then
                        'The Incident is still open, log the hours
                        mIncident.LogIncident()
                    End If
                End If
            Catch ex As Incident.IncidentException
                ' A completion failure is shown, OK is re-enabled and the form stays open, so the
                ' user can try again.
                MessageBox.Show(ex.Message, String.Concat(strProductName, " ", strVersion), MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnOK.Enabled = True
                Exit Sub
            End Try

            ' Reached only when every earlier step has succeeded without exiting.
            Me.Close()
        Catch ex As ApplicationException
            ' An ApplicationException from any step ends up here: the user is told, the exception
            ' is published, and the form stays open.
            Dim errMsg As String = _
                "An unexpected error occurred while updating the incident." & _
                System.Environment.NewLine & "The incident may have been moved to another folder." & _
                System.Environment.NewLine & System.Environment.NewLine & ex.Message

            MessageBox.Show(errMsg, _
                String.Concat(strProductName, " ", strVersion), MessageBoxButtons.OK, MessageBoxIcon.Error)

            ExceptionManager.Publish(ex)
        Finally
            Try
                ' Usage is logged on every exit, including validation stops; only a
                ' TypeLoadException from logging is caught here.
                Common.LogUsage("Incident")
            Catch exc As TypeLoadException
                MessageBox.Show( _
                  "Error: " & exc.Message & Environment.NewLine & Environment.NewLine & _
                  "This reason for this error is unknown, however some users have told us a reinstall has fixed this problem." & Environment.NewLine & _
                  Environment.NewLine & _
                  "Please reinstall and tell us if this fixed your problem.", _
                  String.Concat(strProductName, " ", strVersion), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Prefers the inner exception's message because TargetInvocationException wraps the real
    ''' failure; OK is disabled on the way out.
    ''' </summary>
    Private Sub HandleSaveException(ByVal ex As Exception)
        Dim errMsg As String = _
            "The incident cannot be completely saved."
        Dim innerErr As String = ex.Message
        If Not ex.InnerException Is Nothing Then
            innerErr = ex.InnerException.Message
        End If

        MessageBox.Show(errMsg & Environment.NewLine & innerErr, _
        strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        btnOK.Enabled = False
    End Sub

#End Region

    Private Sub InitializeIncident()

        mbolUserHasControl = False
        mSubjectText = mIncident.Subject

        PopulateComboBoxes()

        ' A time field showing an error is emptied along with its error, so invalid text left over
        ' from an earlier load doesn't remain.
        If mErrorProvider.GetError(cboEstimatedTime) <> "" Then
            cboEstimatedTime.Text = ""
            mErrorProvider.SetError(cboEstimatedTime, "")
        End If

        If mErrorProvider.GetError(cboActualTime) <> "" Then
            mErrorProvider.SetError(cboActualTime, "")
            cboActualTime.Text = ""
        End If


    End Sub

    'Create the default values for a New Incident
    Private Sub SetNewIncidentDefaultValues()

        ' The Tag keeps the DateTime value, while the Text shows it formatted with
        ' initialCulture's date format.
        txtDateCreate.Tag = Date.Now
        txtDateCreate.Text = CDate(txtDateCreate.Tag).ToString(initialCulture.DateTimeFormat)

        'Remove any previously added ID from the Incident's Subject
        Dim myRegex As New Regex("\[IncidentID:(\w{3}-\w{3})\]")

        ' The pattern matches "[IncidentID:" followed by three word characters, a hyphen, three
        ' more and "]", for example "[IncidentID:AB1-C2D]"; Replace removes every match, so
        ' SetIncidentID adds the only ID.
        Dim matchResult As Match = myRegex.Match(mIncident.Subject)
        If matchResult.Success Then
            mIncident.Subject = myRegex.Replace(mIncident.Subject, "")
        End If

        'Add a uniquie Incident ID into the Incident's Subject line
        SetIncidentID()

        If mIncident.URL <> String.Empty AndAlso mIncident.URL <> "URL:NotImplemented" Then
            txtItemURL.Text = mIncident.URL
            TipLabel2.Tip = cURLAvailableTip
        Else
            TipLabel2.Tip = cURLUnavailableTip
        End If

        ' A missing or empty status becomes "1 To Do"; otherwise the stored status fills the combo
        ' only when the combo is still empty, so a value already shown is kept.
        If Not mIncident.Status Is Nothing Then
            If mIncident.Status = String.Empty Then
                cboStatus.Text = "1 To Do"
            ElseIf cboStatus.Text = "" Then
                cboStatus.Text = mIncident.Status
            End If
        Else
            cboStatus.Text = "1 To Do"
        End If

        ' An estimate of zero, compared as the string "00:00:00", also resets the additional-item
        ' flag, the priority number and the actual time.
        If Not mIncident Is Nothing AndAlso Not mIncident.EstimatedHours.ToString.Equals("00:00:00") Then
            cboEstimatedTime.Text = mIncident.EstimatedHours.ToString()

        Else
            cboEstimatedTime.Text = String.Empty
            chkAdditionalItem.Checked = False
            updPriorityNo.Value = 50
            cboActualTime.Text = String.Empty
        End If

        If cboPriority.Items.Count > 0 Then
            ' Count / 2 is a Double, and Convert.ToInt32 rounds half to even: 4 items select index
            ' 2, 5 items select index 2, and 7 items select index 4.
            cboPriority.SelectedIndex = Convert.ToInt32(cboPriority.Items.Count / 2)
        End If
    End Sub

    ' Disables the Team System if it is off
    Private Sub SetDefaultTeamSystemValues()

        Dim bTFSIsOn As Boolean = Configuration.UseTeamFoundationServer

        ' A new incident follows the configuration; an existing one keeps its own stored setting.
        chkUseTeamSystem.Checked = If(newIncident = True, bTFSIsOn, mIncident.UseTeamSystem)
        chkUseTeamSystem.Enabled = bTFSIsOn

        lblConfigureTFS.Visible = Not bTFSIsOn
        btnConfigureTFS.Visible = Not bTFSIsOn

        'Progress bar
        ToolStripStatusLabel2.Visible = bTFSIsOn
        ToolStripProgressBar1.Visible = bTFSIsOn

        pnlTFS.Enabled = False

        ' Once checked, the box is locked, so the user can't turn TFS off for this incident; when
        ' TFS is off in the configuration, the box stays disabled anyway.
        If chkUseTeamSystem.Checked Then
            chkUseTeamSystem.Enabled = False
        End If

        If bTFSIsOn Then
            ' RunWorkerAsync throws InvalidOperationException if the worker is still busy, so this
            ' must not run again before the previous run ends.
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub SetIncidentCommonValues()
        txtRequestedBy.Text = mIncident.RequestedBy
        txtAllocatedTo.Text = mIncident.AllocatedTo
        txtVersionNumber.Text = mIncident.AssemblyInfoFileVersion
        txtEmailSubject.Text = mIncident.Subject

        ' The incident's destination is overwritten with the explorer's current folder, so the
        ' destination and current folders start out equal and btnOK_Click prompts only if one of
        ' them changes later.
        mIncident.DestinationFolder = thisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName
        txtDestinationFolder.Text = mIncident.DestinationFolder

        ' When replies aren't supported, the box is forced off and disabled, so the completion
        ' calls in btnOK_Click always get False for the reply.
        If mIncident.SupportsReply() Then
            chkSendReply.Checked = Configuration.ShouldSendReply
        Else
            chkSendReply.Checked = False
            chkSendReply.Enabled = False
        End If

        ' Sets the OK caption that btnOK_Click later compares with "&Complete" to decide the mode.
        ChangeOKText()

        If mIncident.Subject <> String.Empty Then
            ' A subject such as Printer jam gives the title "Printer jam" - followed by the
            ' product name and version, with the subject in quotes.
            Me.Text = """" & mIncident.Subject & """ - " & strProductName & " " & strVersion
        Else
            Me.Text = """Untitled"" - " & strProductName & " " & strVersion
        End If

        ' Runs last, after the common values are filled in, and may start the background worker.
        SetDefaultTeamSystemValues()
    End Sub
End Class
End Namespace
