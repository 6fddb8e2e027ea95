Option Strict Off

Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Outlook.OlObjectClass
Imports Microsoft.Office.Core
Imports System.ComponentModel
Imports System.Globalization
Imports CalveRex.basCYVETOUtils
Imports CalveRex.basGlobals
Imports CalveRex.basDatabase
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.eXtremeEmails.Common.Data
Imports CYVETO.eXtremeEmails.WindowsUI.Common.Models
Imports CYVETO.Framework.Common

Namespace CalveRex

    Partial Public Class IncidentForm
        Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Private Methods "

        ''' <summary>
        ''' Copies mIncident into the controls. InitializeIncident and SetIncidentCommonValues run
        ''' first. An item that is tagged or already has an IncidentID is treated as existing and
        ''' filled from its stored values; any other item is flagged as new and gets default values.
        ''' </summary>
        Private Sub ReadIncident()

            InitializeIncident()
            SetIncidentCommonValues()

            If mIncident.IsTagged = True OrElse mIncident.IncidentID <> "" Then
                With mIncident

                    If Not String.IsNullOrEmpty(mIncident.IncidentID) Then
                        txtIncidentID.Text = mIncident.IncidentID
                    Else
                        txtIncidentID.Text = mIncident.IncidentID
                        SetIncidentID()
                    End If

                    ' Assigning a DateTimePicker a Value outside MinDate..MaxDate throws, and the
                    ' default Date lies below MinDate. An unset required date is therefore shown
                    ' as blank and unchecked instead of being assigned.
                    If mIncident.DateRequired < dtpDateRequired.MinDate _
                    OrElse mIncident.DateRequired > dtpDateRequired.MaxDate Then
                        dtpDateRequired.Format = DateTimePickerFormat.Custom
                        ' A custom format of a single space makes the picker look empty; the
                        ' Checked flag is what records that no date is set.
                        dtpDateRequired.CustomFormat = " "
                        dtpDateRequired.Checked = False
                    Else
                        dtpDateRequired.Value = mIncident.DateRequired
                        dtpDateRequired.Format = DateTimePickerFormat.Short
                        dtpDateRequired.Checked = True
                    End If

                    ' If any step in this block throws, the Catch leaves the completion picker
                    ' blank and unchecked, whatever earlier steps had set.
                    Try
                        cboActualTime.Text = TimeSpanFormat(mIncident.ActualHours)

                        If mIncident.Status = "1 To Do" _
                        OrElse mIncident.Status = "1_To Do" _
                        OrElse mIncident.Status = "To Do" Then
                            ' For a To Do item, a zero or MinValue actual time is shown as an
                            ' empty box. ValidateInput treats any non-empty actual text as an
                            ' entered actual, so this blank keeps it from counting.
                            If mIncident.ActualHours = TimeSpan.Zero _
                            Or mIncident.ActualHours = TimeSpan.MinValue Then
                                cboActualTime.Text = ""
                            End If
                        ElseIf mIncident.Status = "" Then
                            cboStatus.Text = "1 To Do"
                        End If

                        ' CDate(Nothing) is the default Date value, so any other stored value
                        ' counts as a real completion date and marks the incident as completed
                        ' before this edit.
                        If mIncident.DateCompleted <> CDate(Nothing) Then
                            dtpDateCompleted.Value = mIncident.DateCompleted
                            dtpDateCompleted.Checked = True
                            'set that we have a date completed, 
                            'meaning that this incident was completed previously
                            mAlreadyCompleted = True
                        Else
                            'It may have been completed, but has no date completed
                            If mIncident.Status = "6 Cancelled" _
                            OrElse mIncident.Status = "6_Cancelled" _
                            OrElse mIncident.Status = "Cancelled" Then
                                ' A cancelled incident without a date still counts as done, so
                                ' ChangeOKText keeps the button as Save for it.
                                mAlreadyCompleted = True
                            Else
                                dtpDateCompleted.Format = DateTimePickerFormat.Custom
                                dtpDateCompleted.CustomFormat = " "
                                dtpDateCompleted.Checked = False
                                mAlreadyCompleted = False
                            End If
                        End If
                        ' When no exception is thrown, the picker ends in Short format unless no
                        ' completion date applies; that case and the Catch path leave it blank.
                        If mAlreadyCompleted Then dtpDateCompleted.Format = DateTimePickerFormat.Short

                    Catch
                        dtpDateCompleted.Format = DateTimePickerFormat.Custom
                        dtpDateCompleted.CustomFormat = " "
                        dtpDateCompleted.Checked = False
                    End Try

                    Dim AllocatedToChecked As Boolean = mIncident.AllocatedToChecked

                    cboPriority.Text = mIncident.Priority

                    ' Integer.MinValue marks a missing priority number, which gets the default of
                    ' 50. A stored number is first clamped to the up-down's bounds; with a Maximum
                    ' of 100, a stored 150 becomes 100 before it is converted and assigned.
                    If mIncident.PNo <> Integer.MinValue Then

                        If (CType(mIncident.PNo, Decimal) > CType(updPriorityNo, NumericUpDown).Maximum) Then mIncident.PNo = CInt(CType(updPriorityNo, NumericUpDown).Maximum)
                        If (CType(mIncident.PNo, Decimal) < CType(updPriorityNo, NumericUpDown).Minimum) Then mIncident.PNo = CInt(CType(updPriorityNo, NumericUpDown).Minimum)

                        updPriorityNo.Value = CType(Convert.ToInt16(mIncident.PNo), Integer)
                    Else
                        updPriorityNo.Value = 50
                    End If

                    ' Maps the underscore form and the bare form of each status onto the "N Name"
                    ' entries. For example, "2_In Progress" and "In Progress" both become "2 In
                    ' Progress". Any other non-empty text, including a value already in "N Name" form, is
                    ' copied through unchanged.
                    If mIncident.Status = "1_To Do" Or mIncident.Status = "To Do" Then
                        cboStatus.Text = "1 To Do"
                    ElseIf mIncident.Status = "2_In Progress" Or mIncident.Status = "In Progress" Then
                        cboStatus.Text = "2 In Progress"
                    ElseIf mIncident.Status = "3_Completed" Or mIncident.Status = "Completed" Then
                        cboStatus.Text = "3 Completed"
                    ElseIf mIncident.Status = "4_Testing" Or mIncident.Status = "Testing" Then
                        cboStatus.Text = "4 Testing"
                    ElseIf mIncident.Status = "5_OnHold" Or mIncident.Status = "On Hold" Then
                        cboStatus.Text = "5 On Hold"
                    ElseIf mIncident.Status = "6_Cancelled" Or mIncident.Status = "Cancelled" Then
                        cboStatus.Text = "6 Cancelled"
                    Else
                        'verson 1 we did not have the closed status.
                        If mIncident.Status <> "" Then cboStatus.Text = mIncident.Status
                    End If

                    ' The loaded estimate is also kept in oldEstimate, so ValidateInput can tell
                    ' whether the incident had an estimate before this edit.
                    cboEstimatedTime.Text = TimeSpanFormat(mIncident.EstimatedHours)
                    oldEstimate = TimeSpanFormat(mIncident.EstimatedHours)

                    EnableActualTime()

                    chkSendReply.Checked = mIncident.ShouldSendReply
                    chkAdditionalItem.Checked = mIncident.IsAdditional
                    ' Only a non-empty URL other than the "URL:NotImplemented" marker is shown as
                    ' a link; anything else shows the unavailable text and tip.
                    If mIncident.URL <> String.Empty AndAlso mIncident.URL <> "URL:NotImplemented" Then
                        txtItemURL.Text = mIncident.URL
                        TipLabel2.Tip = cURLAvailableTip
                    Else
                        txtItemURL.Text = cURLUnavailableLink
                        TipLabel2.Tip = cURLUnavailableTip
                    End If


                    txtDestinationFolder.Text = mIncident.DestinationFolder

                    ' The parsed Date is kept in Tag and shown in initialCulture format. The
                    ' stored text is tried with the invariant culture first; on FormatException
                    ' every culture is tried, so a day-first string whose first number is above 12
                    ' fails the invariant parse but succeeds under a day-first culture.
                    If mIncident.DateCreated <> "" Then
                        Try
                            txtDateCreate.Tag = CDate(DateTime.Parse(mIncident.DateCreated, CultureInfo.InvariantCulture.DateTimeFormat))
                        Catch ex1 As FormatException
                            txtDateCreate.Tag = GetDateTimeByCultures(mIncident.DateCreated)
                        End Try
                        txtDateCreate.Text = CDate(txtDateCreate.Tag).ToString(initialCulture.DateTimeFormat)
                    Else
                        ' If no creation string was stored, the item's SentOnUtc value is used as
                        ' the creation time.
                        txtDateCreate.Tag = mIncident.SentOnUtc
                        txtDateCreate.Text = CDate(txtDateCreate.Tag).ToString(initialCulture.DateTimeFormat)

                    End If 'END DateCreated

                    ' The DateUpdated2 string is preferred when it is non-blank. Otherwise the
                    ' older DateUpdated Date field is used, and only when it differs from the
                    ' default Date.
                    If Not mIncident.DateUpdated2 Is Nothing AndAlso Trim(mIncident.DateUpdated2) <> String.Empty Then
                        Try
                            txtDateUpdate.Tag = CDate(DateTime.Parse(mIncident.DateUpdated2, CultureInfo.InvariantCulture.DateTimeFormat))
                        Catch ex As FormatException
                            '' cannot parse current, try another cultures
                            txtDateUpdate.Tag = GetDateTimeByCultures(mIncident.DateUpdated2)
                        End Try
                        txtDateUpdate.Text = CType(txtDateUpdate.Tag, Date).ToString(initialCulture.DateTimeFormat)
                    Else
                        If mIncident.DateUpdated <> CDate(Nothing) Then
                            Try
                                ' This is for version 1 or 1.5, which saved the DateUpdated as a DateTime string.
                                ' So we manually change it to the correct format below.
                                mIncident.DateUpdated2 = (New DateTime(mIncident.DateUpdated.Year, mIncident.DateUpdated.Month, mIncident.DateUpdated.Day, mIncident.DateUpdated.Hour, mIncident.DateUpdated.Minute, mIncident.DateUpdated.Second)).ToString
                            Catch ex As System.Exception
                                ' Could not parse the date time string
                            End Try
                            Try
                                txtDateUpdate.Tag = CDate(DateTime.Parse(mIncident.DateUpdated2))
                            Catch ex1 As FormatException
                                '' cannot parse current, try another cultures
                                txtDateUpdate.Tag = GetDateTimeByCultures(mIncident.DateUpdated2)
                            End Try
                            txtDateUpdate.Text = CType(txtDateUpdate.Tag, Date).ToString(initialCulture.DateTimeFormat)
                        End If

                    End If 'END DateUpdated

                End With
            Else
                ' Set only here, when the item is neither tagged nor has an ID.
                newIncident = True
                'default for new incident
                SetNewIncidentDefaultValues()
            End If

        End Sub

        ''' <summary>
        ''' Tries the cultures in the order GetCultures returns them and returns the first
        ''' successful parse, so an ambiguous day/month string takes the reading of whichever
        ''' culture comes first. Only NotSupportedException and FormatException are swallowed. If no
        ''' culture parses the text, the default Date is returned, the same value as CDate(Nothing).
        ''' </summary>
        Private Function GetDateTimeByCultures(ByVal strDateTime As String) As Date
            Dim dt As New Date
            For Each c As Globalization.CultureInfo In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
                Try
                    dt = DateTime.Parse(strDateTime, c.DateTimeFormat)
                    Return dt
                Catch ex As NotSupportedException
                Catch ex2 As FormatException
                End Try
            Next
            Return dt
        End Function

        ''' <summary>
        ''' Generates an ID with IncidentID.GetIncidentID only while the box is empty, so an ID
        ''' already shown is never replaced.
        ''' </summary>
        Private Sub SetIncidentID()

            If txtIncidentID.Text = String.Empty Then
                txtIncidentID.Text = IncidentID.GetIncidentID(6)
            End If

        End Sub

        ''' <summary>
        ''' Fills the priority and status lists from the "Importance" and "Status" tables of
        ''' dsLookup, using each row's Description column.
        ''' </summary>
        Private Sub PopulateComboBoxes()

            PopulateComboBox(dsLookup.Tables("Importance"), cboPriority, "Description")
            PopulateComboBox(dsLookup.Tables("Status"), cboStatus, "Description")

        End Sub

        ''' <summary>
        ''' The list is cleared first, so calling this again does not duplicate entries. Items are
        ''' added in row order, and each one is the field's ToString value, so a DBNull field
        ''' becomes an empty string.
        ''' </summary>
        Private Sub PopulateComboBox(ByVal pDataTable As DataTable, ByVal pComboBox As ComboBox, ByVal pFieldName As String)

            Dim dr As DataRow

            pComboBox.Items.Clear()
            For Each dr In pDataTable.Rows
                pComboBox.Items.Add(dr.Item(pFieldName).ToString)
            Next

        End Sub

        ''' <summary>
        ''' Shows "Complete" and the move icon only when a completion date is checked, the item's
        ''' parent folder is not named "zsCompleted", and the incident was not already completed
        ''' when loaded. For example, ticking the date on an open incident gives Complete, while
        ''' reopening a cancelled incident always gives Save. The ampersand gives the button its
        ''' Alt-key shortcut.
        ''' </summary>
        Private Sub ChangeOKText()

            'If the user wants to finish/complete the message, they want to move it
            '  Therefore, the code should know this
            If dtpDateCompleted.Checked AndAlso _
                CType(mIncident, IDObject).Parent.Name <> "zsCompleted" AndAlso _
                mAlreadyCompleted = False Then
                imgMoveEmail.Visible = True
                btnOK.Text = "&Complete"
            Else
                imgMoveEmail.Visible = False
                btnOK.Text = "&Save"
            End If

        End Sub

        ''' <summary>
        ''' Looks up lists in a fixed order: by name first, then index 1, since Outlook collections
        ''' are 1-based. The first result that is not Nothing is returned through the ByRef
        ''' parameter. The message box appears only if every lookup gave Nothing.
        ''' </summary>
        Private Sub GetAddressList(ByRef pAddressList As AddressList, ByVal pAddressLists As AddressLists)
            pAddressList = pAddressLists.Item("Global Address List")
            If pAddressList Is Nothing Then
                pAddressList = pAddressLists.Item("Offline Address Book")
            End If
            If pAddressList Is Nothing Then
                pAddressList = pAddressLists.Item(1)
            End If
            If pAddressList Is Nothing Then
                MessageBox.Show("Error finding Address List", strProductName + " " + strVersion, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Sub

        ''' <summary>
        ''' Walks the control tree depth-first and numbers every non-empty error text. For example,
        ''' two errors give "1. …" and "2. …", each on its own line. The counter and text are ByRef
        ''' so nested calls keep numbering from where the caller stopped. btnOK is skipped because
        ''' it holds only the summary message.
        ''' </summary>
        Private Sub GetErrorMessagesOnAllChildControls(ByRef intCounter As Integer, ByRef strAllErrors As String, ByRef Ctrls As Control.ControlCollection)
            For Each c As Control In Ctrls
                If mErrorProvider.GetError(c) <> String.Empty AndAlso c.Name <> "btnOK" Then
                    intCounter += 1
                    strAllErrors = strAllErrors & intCounter.ToString & ". " & mErrorProvider.GetError(c) & Environment.NewLine
                End If
                If c.Controls.Count > 0 Then
                    Me.GetErrorMessagesOnAllChildControls(intCounter, strAllErrors, c.Controls)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets or clears an ErrorProvider message per field and returns True only when every check
        ''' passes. Some failures return False at once, which skips later checks and leaves their
        ''' previous messages in place. Others only set hasError, so several messages can be
        ''' collected in one run. Each reported field also shows a balloon tip, or a warning box
        ''' where balloons are unsupported.
        ''' </summary>
        Private Function ValidateInput() As Boolean

            Dim hasError As Boolean = False

            ' Actual time is checked only for "3 Completed", and only once the user has either
            ' checked a completion date or typed an actual time.
            If cboStatus.Text.Equals("3 Completed") AndAlso _
                (dtpDateCompleted.Checked=True OrElse cboActualTime.Text.Length > 0) Then

                ' Validate Actual Time (in TFS Mode, if the Actual time <> "" , it must be in correct format)
                If cboActualTime.Text = "" Then
                    mErrorProvider.SetError(cboActualTime, "Actual Time: Required Field")

                    If editBalloonToolTip.IsSupported Then
                        editBalloonToolTip.SetToolTip(cboActualTime, "Actual Time: Required Field")
                    Else
                        MessageBoxHelper.ShowWarning(Nothing, "Actual Time: Required Field")
                    End If

                    hasError = True
                    ' On this error the Project tab is switched to General. For Requested-By
                    ' below, the switch goes the other way.
                    If TabControl.SelectedTab Is TabPageProject Then
                        TabControl.SelectedTab = TabPageGeneral
                    End If
                Else
                    If IsTimeSpan(cboActualTime.Text) Then
                        If cboStatus.Text <> "1 To Do" AndAlso cboStatus.Text <> "1_To Do" AndAlso cboStatus.Text <> "To Do" Then
                            mErrorProvider.SetError(cboActualTime, "")
                        Else
                            mErrorProvider.SetError(btnOK, "There were errors validating the incident. Please review the errors above.")
                            Return False
                        End If
                    Else
                        ' A badly formed actual time sets the field message and the summary on
                        ' btnOK, then returns at once, so none of the checks below run.
                        mErrorProvider.SetError(cboActualTime, "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")

                        If editBalloonToolTip.IsSupported Then
                            editBalloonToolTip.SetToolTip(cboActualTime, "Incorrect value or format. Please re-enter (hh:mm).")
                        Else
                            MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                        End If

                        hasError = True
                        If TabControl.SelectedTab Is TabPageProject Then
                            TabControl.SelectedTab = TabPageGeneral
                        End If
                        mErrorProvider.SetError(btnOK, "There were errors validating the incident. Please review the errors above.")

                        Return False
                    End If
                End If

            End If

            'If the Require using Team Foundation is checked, then When persist can not be empty
            If chkUseTeamSystem.Checked Then
                ' With Team System in use, a version number is required only when a completion
                ' date is checked and an actual time is typed; a missing number returns False at
                ' once.
                If dtpDateCompleted.Checked AndAlso cboActualTime.Text.Length > 0 Then
                    If txtVersionNumber.Text = String.Empty Then
                        mErrorProvider.SetError(txtVersionNumber, "This field required for the complete incident!")
                        Return False
                    End If
                End If
            Else
                mErrorProvider.SetError(txtVersionNumber, "")
            End If

            ' A missing Requested-By does not stop validation. It flags the error and switches
            ' from the General tab to the Project tab.
            If txtRequestedBy.Text.Length = 0 Then
                hasError = True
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

            ' An empty estimate is flagged and validation continues. A non-empty estimate in the
            ' wrong format returns False at once. A valid estimate clears both its own message and
            ' the summary on btnOK.
            If cboEstimatedTime.Text = "" Then
                mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Required Field")
                hasError = True

                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboEstimatedTime, "Estimated Time: Required Field")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Estimated Time: Required Field")
                End If
            Else
                If IsCorrectTimeFormat(cboEstimatedTime.Text) = False Then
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
            End If


            ' A subject that is blank after trimming returns False at once.
            If (Trim(txtEmailSubject.Text) = String.Empty) Then
                mErrorProvider.SetError(txtEmailSubject, "The Email Subject: RequiredField")
                Return False
            Else
                mErrorProvider.SetError(txtEmailSubject, "")
            End If

            ' Runs only when both time fields passed. In VB string comparison Nothing equals "",
            ' so an unset oldEstimate counts as no prior estimate. For example, loaded estimate
            ' "00:00" with a new estimate "02:00" and actual "01:30" is rejected. Setting the
            ' estimate back to "00:00" passes.
            If mErrorProvider.GetError(cboEstimatedTime) = "" And mErrorProvider.GetError(cboActualTime) = "" Then
                If (oldEstimate = Nothing Or oldEstimate = "00:00") And _
                    (cboEstimatedTime.Text <> "") And _
                    (cboActualTime.Text <> "") And _
                    (cboEstimatedTime.Text <> "00:00") Then

                    mErrorProvider.SetError(cboEstimatedTime, _
                                            "You cannot enter an Estimate and Actual at the same time." & Environment.NewLine & _
                                            "If you are completing this task now and you never " & Environment.NewLine & _
                                            "estimated it prior to doing the work, then the estimate " & Environment.NewLine & _
                                            "should be changed to 00:00.")
                    hasError = True

                    If editBalloonToolTip.IsSupported Then
                        editBalloonToolTip.SetToolTip(cboEstimatedTime, _
                                                      "You cannot enter an Estimate and Actual at the same time." & Environment.NewLine & _
                                                      "If you are completing this task now and you never " & Environment.NewLine & _
                                                      "estimated it prior to doing the work, then the estimate " & Environment.NewLine & _
                                                      "should be changed to 00:00.")
                    Else
                        MessageBoxHelper.ShowWarning(Nothing, _
                                                     "You cannot enter an Estimate and Actual at the same time." & Environment.NewLine & _
                                                     "If you are completing this task now and you never " & Environment.NewLine & _
                                                     "estimated it prior to doing the work, then the estimate " & Environment.NewLine & _
                                                     "should be changed to 00:00.")
                    End If
                End If
            End If

            ' A project name is required only while Team System is in use; otherwise the message
            ' is cleared.
            If chkUseTeamSystem.Checked = True And cboProjects.Text = String.Empty Then
                mErrorProvider.SetError(cboProjects, "Project Name: Required Field")
                hasError = True
            Else
                mErrorProvider.SetError(cboProjects, "")
            End If

            Try
                ' The folder is looked up by the name typed in the box. Both a Nothing result and
                ' a COMException give the same folder message.
                If CYVETO.Framework.VSTO.Outlook.Objects.[NameSpace].Current.GetFolderFromName(txtDestinationFolder.Text) Is Nothing = True Then
                    mErrorProvider.SetError(txtDestinationFolder, "This folder could not be found. Please select a valid folder.")
                    hasError = True
                Else
                    mErrorProvider.SetError(txtDestinationFolder, "")
                End If
            Catch ex As System.Runtime.InteropServices.COMException
                mErrorProvider.SetError(txtDestinationFolder, "This folder could not be found. Please select a valid folder.")
                hasError = True
            End Try

            ' Any collected error also puts the summary on btnOK, which
            ' GetErrorMessagesOnAllChildControls skips when listing messages.
            If hasError Then
                mErrorProvider.SetError(btnOK, "There were errors validating the incident. Please review the errors above.")
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' Goes through the tabs in order and selects the first one, other than the current tab,
        ''' for which IsControlInvalid returns True; it stops there. If no other tab meets that
        ''' test, the selection stays as it is.
        ''' </summary>
        Private Sub SelectInvalidTab()

            For Each tabPage As TabPage In TabControl.TabPages
                If Not IsControlInvalid(tabPage.Controls) AndAlso Not TabControl.SelectedTab.Equals(tabPage) Then
                    TabControl.SelectedTab = tabPage
                    Exit Sub
                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns True when no control in the collection or its descendants has a non-blank error
        ''' text; an empty collection gives True. The depth-first search stops and returns False at
        ''' the first control that has a message.
        ''' </summary>
        Private Function IsControlInvalid(ByVal controls As Control.ControlCollection) As Boolean

            Dim isInvalid As Boolean = True

            For Each _controlItem As Control In controls
                isInvalid = mErrorProvider.GetError(_controlItem).Trim.Length = 0
                If Not isInvalid Then
                    Exit For
                End If
                isInvalid = IsControlInvalid(_controlItem.Controls)
                If Not isInvalid Then
                    Exit For
                End If
            Next

            Return isInvalid

        End Function

        ''' <summary>
        ''' Input without a colon is treated as hours: "2" becomes "2:00" before being passed to
        ''' PadMinutesWithZero. Blank input and input that already contains a colon are returned
        ''' unchanged.
        ''' </summary>
        Private Function FormatSingleFigureTime(ByVal pInput As String) As String
            FormatSingleFigureTime = pInput
            If Trim(pInput) <> String.Empty Then
                If pInput.IndexOf(":") = -1 Then
                    FormatSingleFigureTime = PadMinutesWithZero(FormatSingleFigureTime & ":" & "00")
                End If
            End If
        End Function


#End Region


    End Class
End Namespace
