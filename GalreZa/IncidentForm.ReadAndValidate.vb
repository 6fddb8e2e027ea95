Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework
Imports CYVETO.Framework.VSTO.Outlook
Imports System.Windows.Forms
Imports log4net
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace GalreZa
Partial Friend Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Private Methods "

    ''' <summary>
    ''' Loads mIncident into the controls. An incident counts as existing when it is tagged or
    ''' already carries an ID; otherwise the new-incident defaults are used instead.
    ''' InitializeIncident and SetIncidentCommonValues run first, so mIncident is ready before any
    ''' of its members are read.
    ''' </summary>
    Private Sub ReadIncident()

        InitializeIncident()

        ' Known before the common values, whose Team System default follows it.
        newIncident = Not (mIncident.IsTagged OrElse mIncident.IncidentID <> "")
        SetIncidentCommonValues()

        If mIncident.IsTagged OrElse mIncident.IncidentID <> "" Then
            With mIncident

                ' Set Incident ID
                If Not String.IsNullOrEmpty(.IncidentID) Then
                    txtIncidentID.Text = .IncidentID
                Else    ' Else allocate a new ID
                    ' A tagged incident with no ID gets a fresh one, unless the text box already
                    ' holds one.
                    SetIncidentID()
                End If

                ' Set Date Required
                If .DateRequired >= dtpDateRequired.MinDate AndAlso _
                    .DateRequired <= dtpDateRequired.MaxDate Then
                    dtpDateRequired.Value = .DateRequired
                    dtpDateRequired.Format = DateTimePickerFormat.Short
                    dtpDateRequired.Checked = True
                Else
                    dtpDateRequired.Format = DateTimePickerFormat.Custom
                    dtpDateRequired.CustomFormat = " "
                    dtpDateRequired.Checked = False
                End If

                ' Any exception from the actual-time, status or completion-date steps lands in the
                ' Catch block, which leaves the completion picker blank and unchecked.
                Try
                    ' Set Actual Time
                    cboActualTime.Text = TimeSpanFormat(.ActualHours)

                    If .Status = "1 To Do" OrElse .Status = "1_To Do" OrElse .Status = "To Do" Then
                        ' A to-do incident with zero or MinValue actual hours shows an empty
                        ' actual time rather than the formatted zero.
                        If .ActualHours = TimeSpan.Zero Or .ActualHours = TimeSpan.MinValue Then
                            cboActualTime.Text = String.Empty
                        End If
                    ElseIf .Status = String.Empty Then
                        cboStatus.Text = "1 To Do"
                    End If

                    ' Set Date Completed
                    If .DateCompleted <> DateTime.MinValue Then
                        dtpDateCompleted.Value = .DateCompleted
                        dtpDateCompleted.Checked = True
                        mAlreadyCompleted = True
                    Else
                        If .Status = "6 Cancelled" OrElse .Status = "6_Cancelled" OrElse .Status = "Cancelled" Then
                            mAlreadyCompleted = True
                        Else
                            dtpDateCompleted.Format = DateTimePickerFormat.Custom
                            dtpDateCompleted.CustomFormat = " "
                            dtpDateCompleted.Checked = False
                            mAlreadyCompleted = False
                        End If
                    End If
                    If mAlreadyCompleted Then dtpDateCompleted.Format = DateTimePickerFormat.Short
                Catch
                    ' Defaults
                    dtpDateCompleted.Format = DateTimePickerFormat.Custom
                    dtpDateCompleted.CustomFormat = " "
                    dtpDateCompleted.Checked = False
                End Try

                Dim isAllocatedChecked As Boolean = .AllocatedToChecked

                ' Set Priority
                cboPriority.Text = .Priority

                ' Set Priority No
                If Not .PNo = Integer.MinValue Then

                    'Set any values greater than the maximum allowable value to the 
                    'maximum allowable value.
                    If .PNo > updPriorityNo.Maximum Then .PNo = updPriorityNo.Maximum
                    'Set any values less than the minimum allowable value to the 
                    'minimum allowable value.
                    If .PNo < updPriorityNo.Minimum Then .PNo = updPriorityNo.Minimum

                    updPriorityNo.Value = Convert.ToInt16(.PNo)
                Else
                    updPriorityNo.Value = 50
                End If

                ' Set incident status			
                If .Status = "1_To Do" OrElse .Status = "To Do" OrElse .Status = String.Empty Then
                    cboStatus.Text = "1 To Do"
                ElseIf .Status = "2_In Progress" OrElse .Status = "In Progress" Then
                    cboStatus.Text = "2 In Progress"
                ElseIf .Status = "3_Completed" OrElse .Status = "Completed" Then
                    cboStatus.Text = "3 Completed"
                ElseIf .Status = "4_Testing" OrElse .Status = "Testing" Then
                    cboStatus.Text = "4 Testing"
                ElseIf .Status = "5_OnHold" OrElse .Status = "On Hold" Then
                    cboStatus.Text = "5 On Hold"
                ElseIf .Status = "6_Cancelled" OrElse .Status = "Cancelled" Then
                    cboStatus.Text = "6 Cancelled"
                Else
                    ' Just default the value
                    cboStatus.Text = mIncident.Status
                End If

                ' Set Estimated Time
                cboEstimatedTime.Text = TimeSpanFormat(.EstimatedHours)
                ' populate oldEstimate - field to test whether the user is wasting time ;-)
                oldEstimate = TimeSpanFormat(.EstimatedHours)
                ' disable actual time input box until a valid eastimated time entered
                EnableActualTime()

                ' Set Should Send Reply
                chkSendReply.Checked = .ShouldSendReply

                chkAdditionalItem.Checked = .IsAdditional

                ' Set the item URL
                If mIncident.URL <> String.Empty AndAlso mIncident.URL <> "URL:NotImplemented" Then
                    txtItemURL.Text = mIncident.URL
                    TipLabel2.Tip = cURLAvailableTip
                Else
                    txtItemURL.Text = cURLUnavailableLink
                    TipLabel2.Tip = cURLUnavailableTip
                End If

                ' Save back Destination folder
                txtDestinationFolder.Text = .DestinationFolder

                ' Set Date Created
                If .DateCreated <> "" Then
                    Try
                        txtDateCreate.Tag = DateTime.Parse(.DateCreated, Globalization.CultureInfo.InvariantCulture.DateTimeFormat)
                    Catch ex As FormatException
                        txtDateCreate.Tag = DateTime.Parse(.DateCreated)
                    End Try
                    txtDateCreate.Text = CDate(txtDateCreate.Tag).ToString(initialCulture.DateTimeFormat)
                Else
                    ' When no creation date is stored, the message's SentOnUtc value is used
                    ' instead.
                    txtDateCreate.Tag = .SentOnUtc
                    txtDateCreate.Text = CDate(txtDateCreate.Tag).ToString(initialCulture.DateTimeFormat)
                End If

                ' Set Date Updated2
                If (Not .DateUpdated2 Is Nothing) AndAlso Trim(.DateUpdated2) <> String.Empty Then
                    Try
                        txtDateUpdate.Tag = DateTime.Parse(.DateUpdated2, Globalization.CultureInfo.InvariantCulture.DateTimeFormat)
                    Catch ex As FormatException
                        txtDateUpdate.Tag = DateTime.Parse(.DateUpdated2)
                    End Try

                    txtDateUpdate.Text = CDate(txtDateUpdate.Tag).ToString(initialCulture.DateTimeFormat)
                ' When only DateUpdated exists, it is rebuilt without fractional seconds and
                ' written back to the incident as text through ToString, which uses the current
                ' culture. It is then parsed back in the current culture first, then the invariant
                ' culture. If the rebuild fails, the parse below works on whatever DateUpdated2
                ' already held.
                ElseIf .DateUpdated <> Nothing Then
                    Try
                        ' Convert DateUpdated into DateUpdated2
                        .DateUpdated2 = New DateTime(.DateUpdated.Year, _
                                                     .DateUpdated.Month, _
                                                     .DateUpdated.Day, _
                                                     .DateUpdated.Hour, _
                                                     .DateUpdated.Minute, _
                                                     .DateUpdated.Second).ToString
                    Catch ex As Exception
                        'If conversion fails then continue
                    End Try

                    Try
                        txtDateUpdate.Tag = DateTime.Parse(.DateUpdated2)
                    Catch ex As FormatException
                        txtDateUpdate.Tag = DateTime.Parse(.DateUpdated2, Globalization.CultureInfo.InvariantCulture.DateTimeFormat)
                    End Try

                    txtDateUpdate.Text = CDate(txtDateUpdate.Tag).ToString(initialCulture.DateTimeFormat)
                End If
            End With
        Else ' Empty Incident
            newIncident = True

            SetNewIncidentDefaultValues()
        End If

    End Sub

    ''' <summary>
    ''' The ID is only generated into an empty box, so calling this again never replaces an ID that
    ''' is already shown.
    ''' </summary>
    Private Sub SetIncidentID()
        If txtIncidentID.Text = String.Empty Then
            txtIncidentID.Text = Incident.GetIncidentID(6)
        End If
    End Sub

    ''' <summary>
    ''' Fills the priority and status lists from the "Description" column of the Importance and
    ''' Status tables in basGlobals.dsLookup.
    ''' </summary>
    Private Sub PopulateComboBoxes()
        'Add dynamic items into Importance and Status ComboBox
        PopulateComboBox(basGlobals.dsLookup.Tables("Importance"), cboPriority, "Description")
        PopulateComboBox(basGlobals.dsLookup.Tables("Status"), cboStatus, "Description")
    End Sub

    Private Sub PopulateComboBox(ByVal pDataTable As DataTable, ByVal pComboBox As ComboBox, ByVal pFieldName As String)
        Dim aDataRow As DataRow

        ' Clearing first means repeated calls replace the items instead of appending duplicates.
        ' Every row is added in table order, with no de-duplication.
        pComboBox.Items.Clear()

        For Each aDataRow In pDataTable.Rows
            pComboBox.Items.Add(aDataRow(pFieldName).ToString())
        Next aDataRow

    End Sub

    ''' <summary>
    ''' Shows "&amp;Complete" and the move-email image only when a completion date is checked, the
    ''' incident's parent folder is not named "zsCompleted", and the incident was not already
    ''' completed at load. Every other combination shows "&amp;Save". The CType cast throws if
    ''' mIncident is not an IDObject.
    ''' </summary>
    Private Sub ChangeOKText()
        If dtpDateCompleted.Checked AndAlso CType(mIncident, CYVETO.Framework.VSTO.Outlook.Objects.IDObject).Parent.Name <> "zsCompleted" AndAlso _
            Not mAlreadyCompleted Then
            imgMoveEmail.Visible = True
            btnOK.Text = "&Complete"
        Else
            imgMoveEmail.Visible = False
            btnOK.Text = "&Save"
        End If
    End Sub

    ''' <summary>
    ''' Returns its result through the ByRef parameter. It tries "Global Address List", then
    ''' "Offline Address Book", then the first list; Outlook collections are 1-based, so Item(1) is
    ''' the first. If all three leave it Nothing, a warning is shown and the caller still receives
    ''' Nothing.
    ''' </summary>
    Private Sub GetAddressList(ByRef pAddressList As Outlook.AddressList, _
                               ByVal pAddressLists As Outlook.AddressLists)
        ' First try to find Global Address List
        pAddressList = pAddressLists.Item("Global Address List")

        ' Try Exchange 2003 Offline Address Book
        If pAddressList Is Nothing Then
            pAddressList = pAddressLists.Item("Offline Address Book")
        End If

        ' If can't find Global Address List or Exchange 2003 Offline Address Book 
        ' then simply use the first Address List
        If pAddressList Is Nothing Then
            pAddressList = pAddressLists.Item(1)
        End If

        ' If can't find Address Lists, then show message error
        If pAddressList Is Nothing Then
            MessageBox.Show("Error finding Address List", basGlobals.strProductName & " " & basGlobals.strVersion, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub GetErrorMessagesOnAllChildControls(ByRef intCounter As Integer, _
                                                   ByRef strAllErrors As String, _
                                                   ByRef Ctrls As Control.ControlCollection)
        Dim aControl As Control

        For Each aControl In Ctrls
            If mErrorProvider.GetError(aControl) <> String.Empty Then
                ' btnOK carries only the summary message set by ValidateInput, so it is left out
                ' of the list.
                If aControl.Name <> "btnOK" Then
                    intCounter = intCounter + 1
                    strAllErrors += intCounter.ToString & ". " & mErrorProvider.GetError(aControl) & Environment.NewLine
                End If
            End If

            If aControl.Controls.Count > 0 Then
                GetErrorMessagesOnAllChildControls(intCounter, strAllErrors, aControl.Controls)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True when every check passes. ValidInput is set True each time an error is recorded,
    ''' and a True value makes the function return False at the end. Some checks return False at
    ''' once, and those early returns leave the later fields' error text as it was on the previous
    ''' call.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim ValidInput As Boolean = False

        ' The actual-time checks apply only when the status is exactly "3 Completed" and either a
        ' completion date is checked or an actual time has been typed.
        If cboStatus.Text.Equals("3 Completed") And _
            (dtpDateCompleted.Checked OrElse cboActualTime.Text.Length > 0) Then
            ' If Date Completed is checked and Actual Time is empty, then error
            If cboActualTime.Text = "" Then
                mErrorProvider.SetError(cboActualTime, "Actual Time: Required Field")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Actual Time: Required Field")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Actual Time: Required Field")
                End If
                ValidInput = True
                ' Moves off the project tab so the flagged actual-time box is on screen.
                If TabControl.SelectedTab Is TabPageProject Then
                    TabControl.SelectedTab = TabPageGeneral
                End If
            ElseIf IsTimeSpan(cboActualTime.Text) Then
                If cboStatus.Text <> "1 To Do" AndAlso _
                   cboStatus.Text <> "1_To Do" AndAlso _
                   cboStatus.Text <> "To Do" Then
                    mErrorProvider.SetError(cboActualTime, "")
                Else
                    mErrorProvider.SetError(btnOK, _
                                            "There were errors validating the incident. Please review the errors above.")
                    Return False
                End If
            Else
                ' An actual time that IsTimeSpan rejects stops validation at once, after the btnOK
                ' summary is set.
                mErrorProvider.SetError(cboActualTime, _
                                        "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, _
                                                  "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, _
                                                 "Incorrect value or format. Please re-enter (hh:mm).")

                End If
                ValidInput = True
                If TabControl.SelectedTab Is TabPageProject Then
                    TabControl.SelectedTab = TabPageGeneral
                End If
                mErrorProvider.SetError(btnOK, _
                                        "There were errors validating the incident. Please review the errors above.")
                Return False
            End If
        End If

        ' With Team System in use, a completed incident with an actual time needs a version
        ' number. This failure returns without setting the btnOK summary.
        If chkUseTeamSystem.Checked Then
            If (dtpDateCompleted.Checked AndAlso cboActualTime.Text.Length > 0) Then
                If txtVersionNumber.Text = String.Empty Then
                    mErrorProvider.SetError(txtVersionNumber, "This field required for the complete incident!")
                    Return False
                End If
            End If

        Else
            mErrorProvider.SetError(txtVersionNumber, "")
        End If

        ' If Requested-By is empty then show error

        If txtRequestedBy.Text.Length = 0 Then
            ValidInput = True
            mErrorProvider.SetError(txtRequestedBy, "Requested-By: Required Field")
            If editBalloonToolTip.IsSupported Then
                editBalloonToolTip.SetToolTip(txtRequestedBy, "Requested-By: Required Field")
            Else
                MessageBoxHelper.ShowWarning(Nothing, "Requested-By: Required Field")
            End If
            If TabControl.SelectedTab Is TabPageGeneral Then
                TabControl.SelectedTab = TabPageProject
            End If
        Else
            mErrorProvider.SetError(txtRequestedBy, "")
        End If

        ' An empty estimate is flagged and validation continues. A badly formatted estimate
        ' returns False at once. A valid one clears both its own error and the btnOK summary.
        If cboEstimatedTime.Text = "" Then
            mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Required Field")
            ValidInput = True
            If editBalloonToolTip.IsSupported Then
                editBalloonToolTip.SetToolTip(cboEstimatedTime, "Estimated Time: Required Field")
            Else
                MessageBoxHelper.ShowWarning(Nothing, "Estimated Time: Required Field")
            End If
        ElseIf Not IsCorrectTimeFormat(cboEstimatedTime.Text) Then
            mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Incorrect value or format. Please re-enter (hh:mm).")
            If editBalloonToolTip.IsSupported Then
                editBalloonToolTip.SetToolTip(cboEstimatedTime, "Incorrect value or format. Please re-enter (hh:mm).")
            Else
                MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
            End If
            Return False
        Else
            mErrorProvider.SetError(cboEstimatedTime, "")
            mErrorProvider.SetError(btnOK, "")
        End If

        ' Validate subject field
        If Trim(txtEmailSubject.Text) = "" Then
            mErrorProvider.SetError(txtEmailSubject, "The Email Subject: RequiredField")
            Return False
        Else
            mErrorProvider.SetError(txtEmailSubject, "")
        End If

        ' Added validation for Estimated Time and Actual Time
        ' Both Estimated time and Actual time cannot be entered at the SAME time unless oldestimate was 0
        If mErrorProvider.GetError(cboEstimatedTime) = "" And _
        mErrorProvider.GetError(cboActualTime) = "" Then
            ' Case 1: Estimated time was previously 0, therefore User is wasting time :-(
            ' Case 2: Estimated time is now 0, therefore User is wasting time :-(
            ' To stop wasting time User still needs to correct Estimate time.
            If (oldEstimate = Nothing Or oldEstimate = "00:00") And _
            Not (cboEstimatedTime.Text = "") And _
            Not (cboActualTime.Text = "") And _
            Not (cboEstimatedTime.Text = "00:00") Then
                mErrorProvider.SetError(cboEstimatedTime, "You cannot enter an Estimate and Actual at the same time." & Environment.NewLine & _
                                        "If you are completing this task now and you never " & Environment.NewLine & _
                                        "estimated it prior to doing the work, then the estimate " & Environment.NewLine & _
                                        "should be changed to 00:00.")
                ValidInput = True
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboEstimatedTime, "You cannot enter an Estimate and Actual at the same time." & Environment.NewLine & _
                                        "If you are completing this task now and you never " & Environment.NewLine & _
                                        "estimated it prior to doing the work, then the estimate " & Environment.NewLine & _
                                        "should be changed to 00:00.")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "You cannot enter an Estimate and Actual at the same time." & Environment.NewLine & _
                                        "If you are completing this task now and you never " & Environment.NewLine & _
                                        "estimated it prior to doing the work, then the estimate " & Environment.NewLine & _
                                        "should be changed to 00:00.")
                End If
            End If
        End If

        ' A project name is required only while Team System is ticked. Otherwise any earlier
        ' project error is cleared.
        If chkUseTeamSystem.Checked And cboProjects.Text = String.Empty Then
            mErrorProvider.SetError(cboProjects, "Project Name: Required Field")
            ValidInput = True
        Else
            mErrorProvider.SetError(cboProjects, "")
        End If

        ' Both a lookup that returns Nothing and a COMException from the lookup are reported as a
        ' folder that cannot be found.
        Try
            If CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(txtDestinationFolder.Text) Is Nothing Then
                mErrorProvider.SetError(txtDestinationFolder, "This folder could not be found. Please select a valid folder.")
                ValidInput = True
            Else
                mErrorProvider.SetError(txtDestinationFolder, "")
            End If
        Catch ex As System.Runtime.InteropServices.COMException
            mErrorProvider.SetError(txtDestinationFolder, "This folder could not be found. Please select a valid folder.")
            ValidInput = True
        End Try

        ' Any error recorded by the non-returning checks above ends here with the btnOK summary
        ' and a False result.
        If ValidInput Then
            mErrorProvider.SetError(btnOK, _
                                    "There were errors validating the incident. Please review the errors above.")
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Switches to the first tab page, other than the one already selected, whose controls include
    ''' one with error text. If no such page exists, the selection is left as it is.
    ''' </summary>
    Private Sub SelectInvalidTab()
        Dim TabPage As TabPage

        For Each TabPage In TabControl.TabPages
            If Not IsControlInvalid(TabPage.Controls) Then
                If Not TabControl.SelectedTab.Equals(TabPage) Then
                    TabControl.SelectedTab = TabPage
                    Return
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True only when no control in the collection or its descendants has non-blank error
    ''' text. It stops at the first control that has error text, including in nested containers.
    ''' </summary>
    Private Function IsControlInvalid(ByVal controls As Control.ControlCollection) As Boolean
        Dim aControl As Control
        Dim IsValid As Boolean = True
        For Each aControl In controls
            ' Under Mono the error provider puts an unnamed window of its own beside each control
            ' it is asked about, so asking about those windows would add windows without end.
            If aControl.Name = "" Then Continue For

            IsValid = mErrorProvider.GetError(aControl).Trim.Length = 0
            If Not IsValid Then
                Exit For
            End If

            IsValid = IsControlInvalid(aControl.Controls)
            If Not IsValid Then
                Exit For
            End If
        Next

        Return IsValid
    End Function

    ' Formats a time string into format hh:mm.  
    '
    ' Eg. 0       -> 00:00
    '     2       -> 02:00
    '     16:04   -> 16:04
    '
    Private Function FormatSingleFigureTime(ByVal pInput As String) As String
        ' Input that is blank, or that already contains a colon, is returned unchanged. Otherwise
        ' ":00" is appended and the result goes through PadMinutesWithZero, which gives the
        ' two-digit hours shown in the examples above.
        Dim formattedTimeString As String = pInput

        If Trim(pInput) <> String.Empty AndAlso pInput.IndexOf(":") = -1 Then
            formattedTimeString = basCYVETOUtils.PadMinutesWithZero(formattedTimeString & ":00")
        End If
        Return formattedTimeString
    End Function

#End Region

End Class
End Namespace
