Imports CYVETO.eXtremeEmails.WindowsUI.EmailSubjectBuilder
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.TeamSystem.Excel
Imports CYVETO.Framework.WindowsUI.CommandMap
Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.ExceptionManagement
Imports CYVETO.Framework.Common
Imports CYVETO.Framework.VSTO.Outlook

Namespace CalveRex
    Partial Public Class IncidentForm
        Inherits BaseForm

#Region "Private constants"
        ''' <summary>
        ''' Code-behind for the incident dialog: it checks and converts hh:mm time entries, looks
        ''' names up in the Outlook address book, connects to the team server in the background,
        ''' tracks which fields differ from the loaded incident, and reads a version number from an
        ''' assembly info source file. Values in mIncident are the baseline: EnableSaveButton
        ''' compares each control against them and records differing control names in gOriginalState
        ''' through UpdateArray, and btnOK is enabled only while that set is non-empty.
        ''' AddSaveButtonHandlers must run before the user edits anything, or no changes are
        ''' tracked. TFSConnection is written by BackgroundWorker1_DoWork and read by
        ''' BackgroundWorker1_RunWorkerCompleted once the worker finishes, which then fills
        ''' cboProjects.
        ''' </summary>
        Private Function IsCorrectTimeFormat(ByVal TimeString As String) As Boolean
            ' This rule says a valid time string will consist as of one or more digits succeded by a colon and then two digits
            ' between 0 and 5. Tests have shown that "100:00", "0:59" and so forth are deemed to be valids, while "0:013" for instance
            ' is to be considered an invalid time string.
            Dim pattern As String  ' Will contains the Regular Expression pattern
            pattern = "^\d+:[0-5][0-9]$"
            Dim timeRegEx As New System.Text.RegularExpressions.Regex(pattern)
            Return timeRegEx.IsMatch(TimeString) ' Return the result
        End Function
        ''' <summary>
        ''' Has three outcomes: empty text only sets a "Required" error; a valid time clears the
        ''' combo's error and also any error on btnOK; a badly formed time sets the error and also
        ''' shows a balloon tip, or a message box where balloons are not supported. An error set
        ''' here stays until this logic runs again with valid text.
        ''' </summary>
        Private Sub EstimatedTimeValidationLogic()
            ' ** Estimated Time: Check whether time field is empty

            If Me.cboEstimatedTime.Text = "" Then
                ' ** Set the validation error
                ' ** this error informs wher the error is 
                Me.mErrorProvider.SetError(Me.cboEstimatedTime, "Estimated Time: Required Field")          ' mErrorProvider is used to show the error in UI

            ElseIf IsCorrectTimeFormat(Me.cboEstimatedTime.Text) Then
                ' Only a well-formed value clears errors, so an empty estimate keeps OK flagged.
                Me.mErrorProvider.SetError(Me.cboEstimatedTime, "")
                Me.mErrorProvider.SetError(Me.btnOK, "")

            Else
                ' ** Set the validation error
                ' ** this error informs wher the error is 
                Me.mErrorProvider.SetError(Me.cboEstimatedTime, "Estimated Time: Incorrect value or format. Please re-enter (hh:mm).")

                ' We attempt to add to the combo our tooltip which is available on Windows XP and up only.
                If editBalloonToolTip.IsSupported Then
                    ' The balloon is anchored to the combo itself, so the message appears beside
                    ' the field being corrected.
                    editBalloonToolTip.SetToolTip(Me.cboEstimatedTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    ' If not on Windows XP, we show our non-balloon tip warning to alert the user.
                    CYVETO.Framework.WindowsUI.MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If

            End If


        End Sub
        ''' <summary>
        ''' e.Cancel is never set, so focus may leave the combo while the error icon is still shown.
        ''' </summary>
        Private Sub cboEstimatedTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
            EstimatedTimeValidationLogic()
        End Sub
        ''' <summary>
        ''' Any edit drops the underline that ResolveAllocatedTo uses to mark a resolved name, and
        ''' re-enables the button so the new text can be resolved again.
        ''' </summary>
        Private Sub txtAllocatedTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAllocatedTo.TextChanged
            'Show as regular
            txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Regular)
            ' Re-enabled here so that ResolveAllocatedTo's own disabling after a successful
            ' resolve is undone as soon as the name changes.
            btnResolveName.Enabled = True
        End Sub

        Private Sub btnResolveName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResolveName.Click
            ' ErrorProvider.Clear removes every error on the form's provider, not only the one on
            ' txtAllocatedTo.
            If Me.ResolveAllocatedTo = True Then
                Me.mErrorProvider.Clear()
            End If
        End Sub

        Private Sub txtDestinationFolder_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDestinationFolder.GotFocus
            ' Selecting all the text means typing replaces the whole folder path instead of
            ' inserting into it.
            txtDestinationFolder.SelectAll()
        End Sub
        ''' <summary>
        ''' One handler serves both the tip label's click and a double-click in the URL box.
        ''' </summary>
        Private Sub TipLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipLabel2.Click, txtItemURL.DoubleClick
            ' Collapses the selection the double-click made, so the box does not stay highlighted
            ' after the browser opens.
            txtItemURL.SelectionStart = 0
            txtItemURL.SelectionLength = 0

            ' When the box holds the cURLUnavailableLink text there is no work item address, so a
            ' fixed help page is opened instead.
            If txtItemURL.Text.StartsWith(cURLUnavailableLink) Then
                Call Process.Start("http://www.vendor-site.example/Standards/BetterSoftwareSuggestions/Office.aspx#OutlookProgramming2")
            Else

                ' Process.Start with a URL string hands it to the shell's default handler; the box
                ' text is used exactly as it stands.
                Call Process.Start(Me.txtItemURL.Text)
            End If
        End Sub

        ''' <summary>
        ''' Copies the numeric "Value" of the chosen Importance row into updPriorityNo, so the
        ''' number follows the selected name even if the list order changes.
        ''' </summary>
        Private Sub SetPriorityValue()
            ' Set the value for priority in case someone reorders the cbo
            If Me.cboPriority.Text.Length = 0 Then Exit Sub

            Try
                ' Rows.Find looks up by the table's primary key, which is matched against the
                ' combo's displayed text.
                Dim row As DataRow = dsLookup.Tables("Importance").Rows.Find(Me.cboPriority.Text)
                If Not row Is Nothing Then
                    If IsNumeric(row("Value").ToString) Then
                        ' A row value of "75" becomes 75 in updPriorityNo.
                        Me.updPriorityNo.Value = CInt(Convert.ToInt16(row("Value").ToString))
                    Else
                        ' 50 is also the number EnableSaveButton treats as the untouched default,
                        ' so this fallback alone does not mark the form dirty.
                        Me.updPriorityNo.Value = 50
                    End If
                Else
                    ' The up-down value is left unchanged when the text matches no row.
                    MessageBox.Show("You appear to have an obsolete Priority Combo value set for this Incident. Please select a valid Priority from the list. ", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Finally
                ' The Try has no Catch, so these errors are cleared even if Find throws, and the
                ' exception then propagates to the caller.
                Me.mErrorProvider.SetError(Me.cboPriority, "")
                Me.mErrorProvider.SetError(Me.btnOK, "")
            End Try


        End Sub

        Private Sub SetPriorityCombo()


        End Sub
        ''' <summary>
        ''' Marks the incident as completed today. When the estimate has not been edited and the
        ''' incident has no stored estimate, it also copies the actual time into the estimate.
        ''' </summary>
        Private Sub CheckDateCompleted()
            ' Set the date completed custom format
            Me.dtpDateCompleted.Format = System.Windows.Forms.DateTimePickerFormat.Short

            ' Set the date completed value to the date completed
            ' or to the current date if any change is made in any of the
            ' controls
            Me.dtpDateCompleted.Value = DateTime.Now

            ' Check the date completed checkbox on DateTimePicker
            Me.dtpDateCompleted.Checked = True

            ' TimeSpan.MinValue is the "no estimate" marker, the same one TimeSpanFormat turns
            ' into empty text. For example, an unset estimate with actual time "03:15" makes the
            ' estimate "03:15".
            If Not (Me.IsEstimatedTimeDirty) Then
                ' Set estimate hours if currently is 00:00 and there is actual
                If mIncident.EstimatedHours.CompareTo(TimeSpan.MinValue) = 0 AndAlso Me.cboActualTime.Text <> String.Empty Then
                    Me.cboEstimatedTime.Text = Me.cboActualTime.Text
                End If
            End If
        End Sub

        ''' <summary>
        ''' Undoes CheckDateCompleted by switching to the custom format and leaving the picker
        ''' unchecked.
        ''' </summary>
        Private Sub UnCheckDateCompleted()
            Me.dtpDateCompleted.Format = System.Windows.Forms.DateTimePickerFormat.Custom ' DateTimePickerFormat.Custom
            ' Trick here to set the Custom format to as empty as possible.
            ' This way DateTimePicker ignores the length of the customformat value
            ' to calculate the default width to set the control at.
            Me.dtpDateCompleted.CustomFormat = " "
            Me.dtpDateCompleted.Checked = False
        End Sub

        Private Sub EnableActualTime()
            ' Actual time can only be entered once an estimate exists; clearing the estimate
            ' disables the actual-time combo again.
            Me.cboActualTime.Enabled = cboEstimatedTime.Text.Length > 0
        End Sub

        ''' <summary>
        ''' Resolves the Allocated To text against the Outlook address book by adding it as a
        ''' recipient on a temporary mail item. Returns True only when Resolve succeeds. Every
        ''' failure returns False and switches to the second tab, where the field sits. In
        ''' team-server mode it reports through the error provider; otherwise it uses a message box.
        ''' </summary>
        Private Function ResolveAllocatedTo() As Boolean

            Dim ol_tmp_recip As MailItem        ' Outlook temporary Mail Item
            'Create Outlook recepient reference.
            Dim ol_recip As Microsoft.Office.Interop.Outlook.Recipient = Nothing     ' Outlook recepient

            Try
                ' A new, unsaved mail item is created only to give the recipient a collection to
                ' be resolved in.
                ol_tmp_recip = CType(OutlookItem.Create(gOutlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)), MailItem)
                If Not ol_tmp_recip Is Nothing Then
                    ' An empty name is an error only when team-server use is on in both the
                    ' configuration and the form's checkbox, because the work item needs a valid
                    ' address.
                    If txtAllocatedTo.Text.Equals(String.Empty) And Configuration.UseTeamFoundationServer And chkUseTeamSystem.Checked Then
                        Me.mErrorProvider.SetError(txtAllocatedTo, "You have left the ""Allocated To"" textbox empty. When creating a Work Item for an incident in TFS you must provide a valid email address in the ""Allocated To"" textbox.")
                        TabControl.SelectedIndex = 1
                        Return False
                    ElseIf txtAllocatedTo.Text.Equals(String.Empty) Then
                        ' Outside team-server mode an empty name returns False silently, with no
                        ' message.
                        Return False
                    End If
                    Try
                        'Add allocated to name and wait for Resolve.
                        ol_recip = ol_tmp_recip.Recipients.Add(Me.txtAllocatedTo.Text)
                        ' Resolve checks the address book. It fails when the name matches no entry
                        ' or matches more than one.
                        If ol_recip.Resolve Then
                            'get back the full address and show instead of just name
                            If ol_recip.Name <> String.Empty Then
                                ' Replacing the text raises TextChanged, which resets the font to
                                ' regular and re-enables the button. The underline and disable
                                ' lines therefore have to come after this assignment.
                                txtAllocatedTo.Text = ol_recip.Name
                            End If
                            'Underline text
                            txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Underline)
                            btnResolveName.Enabled = False
                            Return True
                        ElseIf Not txtAllocatedTo.Text.Equals(String.Empty) And Configuration.UseTeamFoundationServer And chkUseTeamSystem.Checked Then
                            'Show as regular
                            txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Regular)
                            btnResolveName.Enabled = True
                            Me.mErrorProvider.SetError(txtAllocatedTo, "The name """ & txtAllocatedTo.Text & """ is ambiguous or cannot be resolved. When creating a Work Item for an incident in TFS you must provide a valid email address in the ""Allocated To"" textbox.")
                            TabControl.SelectedIndex = 1
                            Return False
                        Else
                            'Show as regular
                            txtAllocatedTo.Font = New Font(txtAllocatedTo.Font, FontStyle.Regular)
                            btnResolveName.Enabled = True
                            MessageBox.Show("The name """ & txtAllocatedTo.Text & """ is ambiguous or cannot be resolved", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            TabControl.SelectedIndex = 1
                            Return False
                        End If

                    Finally
                        'Delete recipient if not needed
                        ol_recip.Delete()
                    End Try
                Else
                    ' Nothing is returned on this path, so the function gives the Boolean default,
                    ' False.
                    MessageBox.Show("Cannot resolve name because item type is not a Mail Item", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If

            Finally
                'Release reference for com object
                If Not ol_recip Is Nothing Then
                    ' Releasing the runtime callable wrapper drops the .NET reference to the
                    ' Outlook object now instead of waiting for garbage collection.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(ol_recip)
                    ol_recip = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' Works the same way as ResolveAllocatedTo but for Requested By, with no team-server rule
        ''' and no tab switch. An empty field returns False without a message; an unresolved name
        ''' always produces a message box.
        ''' </summary>
        Private Function ResolveRequestedBy() As Boolean


            Dim ol_tmp_recip As MailItem        ' Outlook temporary Mail Item
            'Create Outlook recepient reference.
            Dim ol_recip As Microsoft.Office.Interop.Outlook.Recipient = Nothing     ' Outlook recepient

            Try
                ol_tmp_recip = CType(OutlookItem.Create(gOutlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)), MailItem)
                If Not ol_tmp_recip Is Nothing Then
                    ' Returns before the inner Try, so ol_recip is still Nothing and the outer
                    ' Finally skips the release.
                    If Me.txtRequestedBy.Text = "" Then
                        Return False
                    End If
                    Try
                        'Add requested by name and wait for Resolve.
                        ol_recip = ol_tmp_recip.Recipients.Add(Me.txtRequestedBy.Text)
                        If ol_recip.Resolve Then
                            'get back the full address and show instead of just name
                            If ol_recip.Name <> String.Empty Then
                                txtRequestedBy.Text = ol_recip.Name
                            End If
                            'Underline text
                            txtRequestedBy.Font = New Font(txtRequestedBy.Font, FontStyle.Underline)
                            btnCheckName.Enabled = False
                            Return True
                        Else
                            'Show as regular
                            txtRequestedBy.Font = New Font(txtRequestedBy.Font, FontStyle.Regular)
                            btnCheckName.Enabled = True
                            MessageBox.Show("The name """ & txtRequestedBy.Text & """ is ambiguous or cannot be resolved", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            Return False
                        End If


                    Finally
                        'Delete recipient if not needed
                        ol_recip.Delete()
                    End Try
                Else
                    MessageBox.Show("Cannot resolve name because item type is not a Mail Item", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If

            Finally
                'Release reference for com object
                If Not ol_recip Is Nothing Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(ol_recip)
                    ol_recip = Nothing
                End If
            End Try




        End Function

        ''' <summary>
        ''' Accepts anything TimeSpanParse accepts, so "7" and "1:30" both count as time spans. Only
        ''' FormatException is turned into False; any other exception propagates.
        ''' </summary>
        Private Function IsTimeSpan(ByVal value As String) As Boolean
            Dim result As TimeSpan
            Try
                result = TimeSpanParse(value)
                Return True
            Catch ex As FormatException
                Return False
            End Try

        End Function

        ''' <summary>
        ''' DateTime.Parse uses the current culture, so whether a string counts as a date depends on
        ''' the user's regional settings.
        ''' </summary>
        Private Function IsDateTime(ByVal value As String) As Boolean
            Dim result As DateTime
            Try
                result = DateTime.Parse(value)
                Return True
            Catch ex As FormatException
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Formats a span as total hours and minutes, carrying whole days into the hours, so values
        ''' past 24 hours stay in hh:mm form. Seconds are dropped.
        ''' </summary>
        Private Function TimeSpanFormat(ByVal value As TimeSpan) As String
            ' MinValue is the "not set" marker and shows as an empty field.
            If value.CompareTo(TimeSpan.MinValue) = 0 Then
                Return String.Empty
            End If
            Dim Minutes As Integer
            Dim Days As Integer
            Dim TotalHours As Integer
            Minutes = value.Minutes
            TotalHours = value.Hours
            Days = value.Days
            ' One day, 2 hours and 5 minutes gives 2 + 24 = 26 total hours, formatted "26:05".
            TotalHours += (Days * 24)
            Return TotalHours.ToString("00") & ":" & Minutes.ToString("00")
        End Function

        ''' <summary>
        ''' Reads "h" or "h:m" as hours and minutes. Strings with more colon-separated parts fall
        ''' back to the framework's TimeSpan.Parse.
        ''' </summary>
        Private Function TimeSpanParse(ByVal value As String) As TimeSpan
            Dim strValues() As String
            strValues = value.Split(New Char() {":"c})
            If strValues.Length = 1 Then
                ' A bare number is taken as hours, so "7" becomes 7:00.
                Return New TimeSpan(Integer.Parse(strValues(0)), 0, 0)
            ElseIf strValues.Length = 2 Then
                ' The TimeSpan constructor carries excess minutes into hours, so "1:75" becomes
                ' 2:15.
                Return New TimeSpan(Integer.Parse(strValues(0)), Integer.Parse(strValues(1)), 0)
            End If

            ' Reached only with three or more parts, such as "1:02:03", which TimeSpan.Parse reads
            ' as hours, minutes and seconds.
            Return TimeSpan.Parse(value)
        End Function

        Private Sub imgMoveEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgMoveEmail.Click
        End Sub

        Private Sub btnStatusConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatusConfig.Click
            ' Opens the lookup table file from the add-in's base directory in Notepad for hand
            ' editing.
            Call Process.Start("Notepad.exe", AppDomain.CurrentDomain.BaseDirectory() & "LookupTables.xml")
        End Sub

        Private Sub cboActualTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActualTime.SelectedIndexChanged
            ' This fires only for picks from the list; typed text is not validated here.
            ActualTimeValidationLogic()
        End Sub

        Private Sub TabPageProject_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TabPageProject.Validating
            ' Cancelling keeps focus on the project tab until the destination folder check passes.
            e.Cancel = Not DestinationFolderValidationLogic()
        End Sub

        Private Sub btnCheckName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckName.Click
            ResolveRequestedBy()
        End Sub

        Private Sub txtRequestedBy_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRequestedBy.TextChanged
            txtRequestedBy.Font = New Font(txtRequestedBy.Font, FontStyle.Regular)
            btnCheckName.Enabled = True
        End Sub

        Private Sub btnWorkItemDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWorkItemDetail.Click
            ' Only an incident already linked to a work item (positive ID) can show it. The
            ' combo's display name is mapped back to the project name the server expects.
            If mIncident.WorkItemID > 0 Then
                Dim WorkItem As New WorkItem(Configuration.TeamFoundationServer, GetProjectNameFromDisplayName(Me.cboProjects.Text))
                WorkItem.ShowUI(mIncident.WorkItemID)
            End If
        End Sub

        Private Sub chkUseTeamSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTeamSystem.CheckedChanged
            cboProjects.Enabled = chkUseTeamSystem.Checked
            pnlTFS.Enabled = chkUseTeamSystem.Checked
            ' Without a linked work item the detail button is left as it is, so checking the box
            ' does not enable a button that has nothing to show.
            If mIncident.WorkItemID > 0 Then
                btnWorkItemDetail.Enabled = chkUseTeamSystem.Checked
            End If
            If chkUseTeamSystem.Checked = False Then
                ' The version number is only required for team-server work, so turning that off
                ' removes its error. Other errors stay.
                Me.mErrorProvider.SetError(txtVersionNumber, "")
            End If
        End Sub

        Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
            ' Plays the warning sound before the confirmation prompt that ResetIncidentProperties
            ' shows.
            SoundHelper.ProvideFeedbackWithSound(Sound.Warning)
            ResetIncidentProperties(mIncident)
        End Sub

        Private Sub ResetIncidentProperties(ByVal incident As Incident)
            If MessageBox.Show("You are about to delete all CYVETO eXtreme Emails properties. Do you want to continue?", Me.ProductName & " " & (New Version(Me.ProductVersion).ToString(2)), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information) = DialogResult.Yes Then
                incident.ClearUserProperties()
                ' The incident's timer form is closed along with this dialog, so neither stays
                ' open on properties that were just cleared.
                CType(TimerForm.GetInstance(incident, Nothing, False), Form).Close()
                Me.Close()
            End If
        End Sub

#Region "Connect to TFS background worker methods"
        ''' <summary>
        ''' Runs on the worker thread. It connects once, reports progress at 10% and 80% through
        ''' ProgressChanged, and stores the connection in TFSConnection for the completion handler
        ''' to read.
        ''' </summary>
        Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
            Dim Errormessage As String = String.Empty

            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            BackgroundWorker1.ReportProgress(10, "(TFS: Connecting...)")
            ' ConnectTFS fills Errormessage by reference when it fails.
            TFSConnection = ConnectTFS(Configuration.TeamFoundationServer, Errormessage)
            BackgroundWorker1.ReportProgress(80, "(TFS Connecting...)")
            e.Result = Errormessage
            Windows.Forms.Cursor.Current = Cursors.Default
        End Sub

        Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
            ' The connection can finish after the dialog has closed, so a disposed form is left
            ' alone.
            If Me.IsDisposed Then
                Exit Sub
            End If

            ' Re-posts itself to the UI thread when called from another thread, because the
            ' controls below may only be touched there.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf BackgroundWorker1_RunWorkerCompleted), sender, e)
                Exit Sub
            End If
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim ProjectsArray As New ArrayList
            ' This one-item list is the fallback project list when no connection is available.
            ProjectsArray.Add(Configuration.TeamFoundationServerDefaultProjectName)

            Try
                If Not TFSConnection Is Nothing AndAlso TFSConnection.IsConnected Then
                    PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects)
                    ' The incident's saved project is selected when it has one; otherwise the
                    ' configured default project is selected.
                    If mIncident.TeamProject.Equals(String.Empty) Then
                        ' FindString returns -1 when nothing matches, and that index leaves the
                        ' combo with no selection.
                        cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
                    Else
                        cboProjects.SelectedIndex = cboProjects.FindString(mIncident.TeamProject)
                    End If
                    cboProjects.Enabled = True
                    If mIncident.WorkItemID > 0 Then
                        txtWorkItemID.Text = mIncident.WorkItemID.ToString()
                        btnWorkItemDetail.Enabled = True
                        ' For a linked incident the saved project name is forced into the combo
                        ' text, overriding the selection made above.
                        cboProjects.Text = mIncident.TeamProject
                    Else
                        If mIncident.UseTeamSystem And Configuration.UseTeamFoundationServer Then
                            cboProjects.Enabled = True
                        End If
                    End If
                    ToolStripStatusLabel2.Text = "(TFS: Connected!)"

                Else
                    ' No connection: only the default project is offered, and the combo is locked.
                    ToolStripStatusLabel2.Text = "(TFS: Unavailable)"
                    cboProjects.DataSource = ProjectsArray
                    cboProjects.Enabled = False
                End If
            Catch ex As ApplicationException
                ' An ApplicationException while filling the list is handled like an unavailable
                ' server.
                cboProjects.DataSource = ProjectsArray
                cboProjects.Enabled = False
                ToolStripStatusLabel2.Text = "(TFS: Unavailable)"
            Finally
                ' The checkbox is enabled whatever the outcome. The panel follows the checkbox,
                ' and the progress display is hidden.
                chkUseTeamSystem.Enabled = True
                If chkUseTeamSystem.Checked Then
                    pnlTFS.Enabled = True
                End If
                ToolStripProgressBar1.Visible = False
                ToolStripStatusLabel2.Visible = False
                Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End Sub

        Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
            If Me.IsDisposed Then
                Exit Sub
            End If
            If Me.InvokeRequired Then
                Me.BeginInvoke(New System.ComponentModel.ProgressChangedEventHandler(AddressOf BackgroundWorker1_ProgressChanged), sender, e)
                Exit Sub
            End If

            ' UserState carries the status text passed to ReportProgress in DoWork.
            ToolStripProgressBar1.Value = e.ProgressPercentage
            ToolStripStatusLabel2.Text = e.UserState.ToString()
        End Sub


#End Region

        ''' <summary>
        ''' Wires EnableSaveButton to the change events of input controls that are direct children
        ''' of the listed panels. Nested controls are not scanned, and calling this twice would
        ''' subscribe each handler twice.
        ''' </summary>
        Private Sub AddSaveButtonHandlers()
            ' Iterate through the controls of each panel,
            ' assigning the relevant controls to our EnableSaveButton method.
            Dim allControls As New ArrayList
            allControls.Add(pnlTFS)
            allControls.Add(pnlAllocationInner)
            allControls.Add(pnlProjectDetailsInner)
            allControls.Add(pnlHistoryInner)
            allControls.Add(pnlEstimateTimesInner)
            allControls.Add(pnlStatusInner)
            allControls.Add(Panel1)
            allControls.Add(pnlEmailSubject)
            ' Combo boxes get both TextUpdate, raised by typing, and SelectedIndexChanged, raised
            ' by list picks, so either kind of edit is tracked.
            For Each Control As Control In allControls
                For Each ChildControl As Control In Control.Controls
                    If TypeOf ChildControl Is ComboBox Then
                        Dim ComboBoxControl As ComboBox = CType(ChildControl, ComboBox)
                        AddHandler ComboBoxControl.TextUpdate, AddressOf EnableSaveButton
                        AddHandler ComboBoxControl.SelectedIndexChanged, AddressOf EnableSaveButton
                    End If
                    If TypeOf ChildControl Is CheckBox Then
                        Dim CheckBoxControl As CheckBox = CType(ChildControl, CheckBox)
                        AddHandler CheckBoxControl.CheckedChanged, AddressOf EnableSaveButton
                    End If
                    If TypeOf ChildControl Is TextBox Then
                        Dim TextBoxControl As TextBox = CType(ChildControl, TextBox)
                        AddHandler TextBoxControl.TextChanged, AddressOf EnableSaveButton
                    End If
                    If TypeOf ChildControl Is NumericUpDown Then
                        Dim NumericUpDownControl As NumericUpDown = CType(ChildControl, NumericUpDown)
                        AddHandler NumericUpDownControl.ValueChanged, AddressOf EnableSaveButton
                    End If
                    If TypeOf ChildControl Is DateTimePicker Then
                        Dim DateTimePickerControl As DateTimePicker = CType(ChildControl, DateTimePicker)
                        AddHandler DateTimePickerControl.ValueChanged, AddressOf EnableSaveButton
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Decides whether the control that raised the event now differs from mIncident and adds or
        ''' removes its name in gOriginalState. Controls are matched by their Name string, so
        ''' renaming one in the designer silently stops its tracking. When a case's condition is not
        ''' met, IsDirty stays False and the name is removed.
        ''' </summary>
        Private Sub EnableSaveButton(ByVal sender As Object, ByVal e As EventArgs)

            Dim ControlName As String = String.Empty
            Dim IsDirty As Boolean = False

            If TypeOf sender Is ComboBox Then
                Dim ComboBoxControl As ComboBox = CType(sender, ComboBox)
                Select Case ComboBoxControl.Name
                    Case "cboEstimatedTime"
                        ControlName = "cboEstimatedTime"
                        ' Text gets ":00" appended before comparing with TimeSpan.ToString:
                        ' "02:30" becomes "02:30:00", which equals a stored 2 h 30 m, so it is not
                        ' dirty. Empty text never counts as a change.
                        If String.Format("{0}:00", ComboBoxControl.Text).Equals(mIncident.EstimatedHours.ToString) = False AndAlso ComboBoxControl.Text.Equals(String.Empty) = False Then
                            IsDirty = True
                        End If
                    Case "cboPriority"
                        ControlName = "cboPriority"
                        ' "3 Normal" is treated as the untouched default, so choosing it never
                        ' marks the form dirty.
                        If ComboBoxControl.Text.Equals(mIncident.Priority) = False AndAlso ComboBoxControl.Text.Equals("3 Normal") = False Then
                            IsDirty = True
                        End If
                    Case "cboStatus"
                        ControlName = "cboStatus"
                        If ComboBoxControl.Text.Equals(mIncident.Status) = False Then
                            IsDirty = True
                        End If
                    Case "cboActualTime"
                        ControlName = "cboActualTime"
                        If String.Format("{0}:00", ComboBoxControl.Text).Equals(mIncident.ActualHours.ToString) = False AndAlso ComboBoxControl.Text.Equals(String.Empty) = False Then
                            IsDirty = True
                        End If
                    Case "cboProjects"
                        ControlName = "cboProjects"
                        If GetProjectNameFromDisplayName(ComboBoxControl.Text).Equals(mIncident.TeamProject) = False AndAlso ComboBoxControl.Text.Equals(String.Empty) = False Then
                            IsDirty = True
                        End If
                End Select
            End If

            If TypeOf sender Is NumericUpDown Then
                Dim NumericUpDownControl As NumericUpDown = CType(sender, NumericUpDown)
                Select Case NumericUpDownControl.Name
                    Case "updPriorityNo"
                        ControlName = "updPriorityNo"
                        ' Three cases never count as a change: a value equal to the stored number,
                        ' a stored PNo of -1, or the default value 50.
                        If NumericUpDownControl.Value.ToString.Equals(mIncident.PNo.ToString) = False AndAlso mIncident.PNo.ToString.Equals("-1") = False AndAlso NumericUpDownControl.Value.ToString.Equals("50") = False Then
                            IsDirty = True
                        End If
                End Select
            End If

            If TypeOf sender Is CheckBox Then
                Dim CheckBoxControl As CheckBox = CType(sender, CheckBox)
                Select Case CheckBoxControl.Name
                    Case "chkAdditionalItem"
                        ControlName = "chkAdditionalItem"
                        IsDirty = CheckBoxControl.Checked.Equals(mIncident.IsAdditional) = False
                    Case "chkSendReply"
                        ControlName = "chkSendReply"
                        ' The reply checkbox is compared only when the incident supports replies
                        ' and the configuration sends them; otherwise it is never dirty.
                        If mIncident.SupportsReply() And Configuration.ShouldSendReply Then
                            IsDirty = CheckBoxControl.Checked.Equals(Configuration.ShouldSendReply) = False
                        End If
                    Case "chkUseTeamSystem"
                        ControlName = "chkUseTeamSystem"
                        ' The checkbox is compared with the configuration flag, not with the
                        ' incident. When team-server use is off in the configuration it is never
                        ' dirty.
                        If Configuration.UseTeamFoundationServer Then
                            IsDirty = CheckBoxControl.Checked.Equals(Configuration.UseTeamFoundationServer) = False
                        End If
                End Select
            End If

            If TypeOf sender Is TextBox Then
                Dim TextBoxControl As TextBox = CType(sender, TextBox)
                Select Case TextBoxControl.Name
                    Case "txtRequestedBy"
                        ControlName = "txtRequestedBy"
                        IsDirty = TextBoxControl.Text.Equals(mIncident.RequestedBy) = False
                    Case "txtAllocatedTo"
                        ControlName = "txtAllocatedTo"
                        IsDirty = TextBoxControl.Text.Equals(mIncident.AllocatedTo) = False
                    Case "txtDestinationFolder"
                        ControlName = "txtDestinationFolder"
                        IsDirty = TextBoxControl.Text.Equals(mIncident.DestinationFolder) = False
                    Case "txtEmailSubject"
                        ControlName = "txtEmailSubject"
                        IsDirty = TextBoxControl.Text.Equals(mIncident.Subject) = False
                End Select
            End If

            ' Controls not named in the cases above leave ControlName empty and do not change
            ' gOriginalState.
            If ControlName.Equals(String.Empty) = False Then
                UpdateArray(ControlName, IIf(IsDirty, ActionType.Add, ActionType.Remove))
            End If

            ' Recomputed on every event, so undoing the last change disables OK again.
            btnOK.Enabled = (gOriginalState.Count > 0)

        End Sub

        ''' <summary>
        ''' Lets the user pick an assembly info source file, reads its version into
        ''' txtVersionNumber, and updates dirty tracking against the incident's stored version.
        ''' </summary>
        Private Sub btnAssemblyInfoBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssemblyInfoBrowse.Click
            Dim OpenFileDialog1 As New OpenFileDialog
            Dim AssemblyInfoDiaglogShownResult As DialogResult = DialogResult.Ignore
            Dim WorkingDirectory As New FolderBrowserDialog

            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.InitialDirectory = WorkingDirectory.SelectedPath
            OpenFileDialog1.RestoreDirectory = True
            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Filter = "All files (*.*)|*.*|CS and VB files (*cs, *.vb)|*.cs;*.vb|CS files (*.cs)|*.cs|VB files (*.vb)|*.vb"
            ' FilterIndex is 1-based, so 2 selects the combined CS and VB filter.
            OpenFileDialog1.FilterIndex = 2

            ' The file dialog reopens while the last error message was answered with Retry.
            Do
                AssemblyInfoDiaglogShownResult = DialogResult.Ignore
                If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                    Try
                        txtVersionNumber.Text = GetVersionNumber(OpenFileDialog1.FileName.Trim())
                    Catch ex As System.IO.FileNotFoundException
                        AssemblyInfoDiaglogShownResult = MessageBox.Show("The file cannot be found or the file specified by path does not exist.", "Exception Occured", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        txtVersionNumber.Text = ""
                    Catch ex As ArgumentException
                        AssemblyInfoDiaglogShownResult = MessageBox.Show("The selected file type is not supported. Please choose a .cs or .vb file.", "Exception Occured", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        txtVersionNumber.Text = ""
                    End Try
                End If
            Loop While AssemblyInfoDiaglogShownResult = DialogResult.Retry

            ' The version is tracked here by hand, because txtVersionNumber is not one of the
            ' controls whose names EnableSaveButton handles.
            If txtVersionNumber.Text.Equals(mIncident.AssemblyInfoFileVersion) = False Then
                UpdateArray("txtVersionNumber", ActionType.Add)
            Else
                UpdateArray("txtVersionNumber", ActionType.Remove)
            End If
            btnOK.Enabled = (gOriginalState.Count > 0)
        End Sub
        ''' <summary>
        ''' Picks a search pattern from the file's extension, takes the last matching declaration,
        ''' and pulls the version digits out of it. A path without an extension returns an empty
        ''' string.
        ''' </summary>
        Private Function GetVersionNumber(ByVal filepath As String) As String
            Dim Extention As String = String.Empty
            Dim RegexPattern As String = String.Empty
            Dim VersionPattern As String = String.Empty
            Dim VersionNumber As String = String.Empty
            ' Patterns to search for
            If IO.Path.HasExtension(filepath) Then
                ' The extension is lowercased, so ".VB" and ".Cs" are accepted too.
                Extention = IO.Path.GetExtension(filepath).ToLower()
                Select Case Extention
                    Case ".vb"
                        RegexPattern = "<Assembly: AssemblyVersion\(.*\)>" '<Assembly: AssemblyVersion("1.2.0.0")>
                    Case ".cs"
                        RegexPattern = "\[assembly: AssemblyVersion\(.*\)\]" '[assembly: AssemblyVersion("1.0*")]
                    Case Else
                        ' Any other extension throws ArgumentException, even though the dialog's
                        ' "All files" filter allows such files to be picked.
                        Throw New ArgumentException("Exception occured: Unknown file extention!")
                End Select

                ' Find the version pattern
                VersionPattern = AnalyseFile(RegexPattern, filepath)

                ' Pattern null when file open other than VS.NET. Eg: Notepad
                If VersionPattern <> Nothing Then
                    ' If null ignore (error when opening the file) 
                    VersionNumber = System.Text.RegularExpressions.Regex.Match(VersionPattern, "\d+\.\d+.\d+").Value
                    If VersionNumber = String.Empty Then
                        VersionNumber = System.Text.RegularExpressions.Regex.Match(VersionPattern, "\d+\.\d+").Value
                    End If
                End If

            End If

            Return VersionNumber
        End Function
        ''' <summary>
        ''' Returns the text of the last case-insensitive match of the pattern in the whole file, or
        ''' an empty string when nothing matches. FileNotFoundException from opening the file
        ''' reaches btnAssemblyInfoBrowse_Click, which offers a retry.
        ''' </summary>
        Private Function AnalyseFile(ByVal pattern As String, ByVal filepath As String) As String
            ' Reads the whole file and returns the last match of the pattern
            Dim stream As System.IO.FileStream = Nothing
            Dim reader As System.IO.StreamReader = Nothing
            Dim regex As System.Text.RegularExpressions.Regex
            Dim collMatches As System.Text.RegularExpressions.MatchCollection
            Dim VersionPattern As String = String.Empty
            Dim strCode As String = String.Empty
            Try

                ' FileShare.ReadWrite lets the file be read even while an editor has it open for
                ' writing.
                stream = New System.IO.FileStream(filepath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                reader = New System.IO.StreamReader(stream)

                ' Parsing file for key phrase

                regex = New System.Text.RegularExpressions.Regex(pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strCode = reader.ReadToEnd()
                collMatches = regex.Matches(strCode)

                If collMatches.Count > 0 Then
                    ' The last match is used, so when a file declares the version more than once,
                    ' the declaration nearest the end wins.
                    VersionPattern = collMatches.Item(collMatches.Count - 1).Value
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' The reader is closed before its underlying stream, and both are closed even when
                ' reading throws.
                If reader IsNot Nothing Then reader.Close()
                If stream IsNot Nothing Then stream.Close()
            End Try

            Return VersionPattern

        End Function

        ''' <summary>
        ''' Clears the version error only once the box holds text, so emptying the box keeps the
        ''' error shown.
        ''' </summary>
        Private Sub txtVersionNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVersionNumber.TextChanged
            If mErrorProvider.GetError(txtVersionNumber) <> "" Then
                If txtVersionNumber.Text.Length <> 0 Then mErrorProvider.SetError(txtVersionNumber, "")
            End If
        End Sub

#End Region


    End Class
End Namespace
