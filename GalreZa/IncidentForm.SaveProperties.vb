Option Strict On
Option Explicit On

Imports System.Environment
Imports System.Diagnostics.StackTrace
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.WindowsUI
Imports System.ComponentModel
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports EdwardForgacs.Components.WindowsUI
Imports CYVETO.Framework.UsageLogging

Namespace GalreZa
Partial Friend Class IncidentForm
    Inherits BaseForm

    'Variables to capture previous states of Incident


    'Member variables

    ''' <summary>
    ''' Save Incident
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveProperties() As Boolean


        'Save value before updating
        oldStatus = mIncident.Status

        ' The values are copied in a fixed order. oldStatus must already hold the previous status
        ' before .Status is assigned below, because GetTranslatedReason compares against it.
        With mIncident
            'Update the incident object w/ the properties on the form
            .Subject = txtEmailSubject.Text
            .IncidentID = txtIncidentID.Text
            .AllocatedTo = txtAllocatedTo.Text
            .RequestedBy = txtRequestedBy.Text
            .AssemblyInfoFileVersion = txtVersionNumber.Text
            .Priority = cboPriority.Text
            .Status = cboStatus.Text
            ' Value is a Decimal, and Convert.ToInt32 rounds half to even, so 2.5 becomes 2 and
            ' 3.5 becomes 4.
            .PNo = Convert.ToInt32(updPriorityNo.Value)

            Try
                ' Only FormatException is caught here. Any other exception from TimeSpanParse
                ' leaves SaveProperties before anything is saved.
                .EstimatedHours = TimeSpanParse(cboEstimatedTime.Text)
            Catch ex As FormatException
                .EstimatedHours = TimeSpan.MinValue
            End Try


            ' Records who last edited as "UserName/MachineName" of the current Windows session.
            .EmpUpdated = System.Environment.UserName & "/" & System.Environment.MachineName
            .EmpCreated = txtDateCreated.CreatedBy
            ' The creation date is re-derived from the control on every save instead of being kept
            ' from the incident.
            .DateCreated = (CType(txtDateCreate.Tag, DateTime)).ToString()
            ' The current local time is stored in the current culture's date format.
            .DateUpdated2 = Date.Now.ToString
            ' Every save through this form marks the email as tagged, whether it is a new or an
            ' existing incident.
            .IsTagged = True
            .ShouldSendReply = chkSendReply.Checked
            .DestinationFolder = txtDestinationFolder.Text

            .IsAdditional = chkAdditionalItem.Checked

            ' An unchecked picker means no required date, which is stored as DateTime.MinValue.
            If dtpDateRequired.Checked Then
                .DateRequired = dtpDateRequired.Value
            Else
                .DateRequired = DateTime.MinValue
            End If

            ' The picker's checked state, not the status text, decides which completion branch
            ' runs.
            If dtpDateCompleted.Checked Then
                .DateCompleted = dtpDateCompleted.Value

                ' ActualHours is parsed only for the exact text "3 Completed". With a completion
                ' date and status "6 Cancelled", the earlier ActualHours is left unchanged.
                If cboStatus.Text.Equals("3 Completed") Then
                    .ActualHours = TimeSpanParse(cboActualTime.Text)
                End If
            Else

                ' A fixed far-future date is stored whenever the completion picker is unchecked.
                .DateCompleted = #1/1/4501#

                'Fix for FAS-1693 - Only reset the Actual Time to 00:00 when the Status is set back again to 1. To Do

                If cboStatus.Text = "1 To Do" OrElse cboStatus.Text = "1_To Do" OrElse cboStatus.Text = "To Do" Then


                    ' Returning to To Do clears ActualHours only when no time was entered. For
                    ' example, "01:30" keeps whatever ActualHours held before.
                    If cboActualTime.Text = "00:00" Or cboActualTime.Text = String.Empty Then
                        .ActualHours = TimeSpan.MinValue
                    End If

                ElseIf (cboStatus.Text = "2 In Progress" OrElse cboStatus.Text = "2_In Progress" OrElse cboStatus.Text = "In Progress") _
                 Or (cboStatus.Text = "4 Testing" OrElse cboStatus.Text = "4_Testing" OrElse cboStatus.Text = "Testing") _
                 Or (cboStatus.Text = "5 On Hold" OrElse cboStatus.Text = "5_On Hold" OrElse cboStatus.Text = "On Hold") _
                 Or (cboStatus.Text = "6 Cancelled" OrElse cboStatus.Text = "6_Cancelled" OrElse cboStatus.Text = "Cancelled") Then

                    'When previous Actual Hrs is null and the combo is selected to midway or completed status, then just label the actual hrs as 00:00
                    'TimeSpan.Parse fails when "" to convert to HH:mm so this fixed the error for TFS saving issue 
                    If cboActualTime.Text = String.Empty Then
                        ' Writing "00:00" back into the combo changes what the user sees. It also
                        ' makes the parse below succeed, since empty text cannot be parsed.
                        cboActualTime.Text = "00:00"
                    End If


                    'FAS-1555
                    Try
                        ' An IndexOutOfRangeException from the formatting step is mapped to zero
                        ' hours. Other exceptions leave SaveProperties before the incident is
                        ' saved.
                        .ActualHours = TimeSpan.Parse(FormatTimeSpanString(cboActualTime.Text))

                    Catch ex As System.IndexOutOfRangeException
                        .ActualHours = TimeSpan.Zero
                    End Try


                End If

            End If

        End With

        'Make the actual update
        If chkUseTeamSystem.Checked Then

            ' The flag is set before the tracker save. If that save fails, the function returns
            ' False before mIncident.Save, so this call does not save the flag.
            mIncident.UseTeamSystem = True

            ' An empty result means the combo's display text matched no team project. That case is
            ' handled below as a user error.
            Dim projectName As String = GetProjectNameFromDisplayName(cboProjects.Text)

            Try

                If Not projectName.Equals(String.Empty) Then
                    ' SaveWorkItem writes WorkItemID and TeamProject back into mIncident.
                    ' mIncident.Save further down stores them together with the form values.
                    SaveWorkItem(projectName)
                Else
                    MessageBox.Show("The team project does not exist. Check the team project name and try again.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    mErrorProvider.SetError(cboProjects, "Please select a valid team project.")
                    ' Returning False here skips the incident save, the folder move and the view
                    ' refresh.
                    TabControl.SelectedIndex = 2
                    Return False
                End If

            Catch DNEE As DeniedOrNotExistException
                ' Each failure below returns False without saving. The values already copied into
                ' mIncident stay in memory only.
                MessageBox.Show("Error: " & DNEE.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            Catch ve As ValidationException
                MessageBox.Show("Unable to save Team System Values." & NewLine & NewLine & _
                                   "Please check that you have allocated valid values to the fields in Option Form.", _
                                   strProductName & " " & strVersion, _
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl.SelectedIndex = 2
                mErrorProvider.SetError(btnWorkItemDetail, "Please check that you have allocated valid values to the fields in Option Form.")
                Return False
            Catch ae As ApplicationException
                MessageBox.Show("Unable to save Team System values!", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl.SelectedIndex = 2
                mErrorProvider.SetError(btnWorkItemDetail, "Unable to save Team System values!")
                Return False
            End Try

        Else
            'Defect No 3870: Set the Mode
            mIncident.UseTeamSystem = False
        End If

        ' Runs after the tracker save so that a newly assigned WorkItemID is stored with the
        ' incident.
        mIncident.Save()

        'Move folder
        If Not objMapiFolder Is Nothing Then
            ' The incident is handled as a mail item here so that its parent folder can be read
            ' and it can be moved.
            Dim objItem As OutlookItem = mIncident

            ' Full names are compared so an email already in the chosen folder is not moved again.
            If Not objMapiFolder.FullName = objItem.Parent.FullName Then
                Try
                    objItem.Move(objMapiFolder)
                Catch ex As ApplicationException
                    ' Only ApplicationException is caught. It is published and the save still
                    ' returns True, so a failed move does not undo the saved incident.
                    ExceptionManager.Publish(ex)
                End Try
            End If
        End If

        If Configuration.ShouldApplyViewAfterSavingIncident Then
            Dim emailsAddIn As eXtremeEmails = eXtremeEmails.GetInstance
            ' Built from the explorer's current folder, which is not necessarily the folder the
            ' email was moved to.
            Dim mapiFolder As OutlookFolder = OutlookFolder.Create(ThisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.MapiFolder)

            'Turns off the activation of the Tab once moved and applied the View to the folder
            'Refreshes View
            If Not mapiFolder.IsCurrentView(emailsAddIn.ViewName) Then
                ' If the folder is not showing the add-in's view, that view is applied. Otherwise
                ' the three named views are removed when present, which forces the view to be
                ' rebuilt.
                emailsAddIn.ApplyView()
            Else
                'Get rid of the crappy Task List View
                If Not mapiFolder.Views.Item("CYVETOIncidentPROView") Is Nothing Then
                    mapiFolder.Views.Remove("CYVETOIncidentPROView")
                End If
                If Not mapiFolder.Views.Item("CYVETO eXtreme Emails View") Is Nothing Then
                    mapiFolder.Views.Remove("CYVETO eXtreme Emails View")
                End If
                'Force Update to CYVETO View
                If Not mapiFolder.Views.Item("GalreZa") Is Nothing Then
                    mapiFolder.Views.Remove("GalreZa")
                End If

            End If
        End If

        ' True means the incident was saved. The move and the view refresh can have failed
        ' quietly.
        Return True
    End Function


#Region " Team System "

    ''' <summary>
    ''' Builds the tracker item from mIncident using property names from Configuration via
    ''' reflection. Each field falls back to a fixed incident property when no property has the
    ''' configured name. A WorkItemID above zero targets an existing item; otherwise a new one is
    ''' created.
    ''' </summary>
    Private Function SaveWorkItem(ByVal projectName As String) As CYVETO.Framework.TeamSystem.WorkItem

        Dim objProperty As Reflection.PropertyInfo
        Dim wi As New CYVETO.Framework.TeamSystem.WorkItem(Configuration.TeamFoundationServer, projectName)

        If mIncident.WorkItemID > 0 Then
            wi.ID = mIncident.WorkItemID
        End If

        'AssignedTo (take first assignee in semi-colon delimited accounts)
        If mIncident.AllocatedTo.Length > 0 And mIncident.AllocatedTo.IndexOf(";") > 0 Then
            ' Only the first account is sent. For example, "a;b" gives "a". A leading ";" gives
            ' IndexOf 0, so the whole string is used.
            wi.AssignedTo = mIncident.AllocatedTo.Substring(0, mIncident.AllocatedTo.IndexOf(";"))
        Else
            wi.AssignedTo = mIncident.AllocatedTo
        End If

        'Description
        objProperty = Nothing
        ' GetProperty returns Nothing when the incident has no public property with exactly this
        ' name, which selects the fallback branch.
        objProperty = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerDescriptionMapping)

        If Not objProperty Is Nothing Then
            ' The description is wrapped in a warning block that tells readers of the tracker to
            ' edit the incident in the add-in instead.
            wi.Description = String.Format("<Warning> Don't edit here - edit in eXtreme Emails{0}</Warning>{0}{1}", Environment.NewLine, objProperty.GetValue(mIncident, Nothing).ToString())
        Else
            wi.Description = String.Format("<Warning> Don't edit here - edit in eXtreme Emails{0}</Warning>{0}{1}", Environment.NewLine, mIncident.Body)
        End If

        'Title
        objProperty = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerTitleMapping)

        If Not objProperty Is Nothing Then
            ' For example, a subject of "Login fails" and an ID of "INC-7" give "Login fails :
            ' INC-7  : " followed by the fixed suffix. Note the double space before the second
            ' colon.
            wi.Title = String.Format("{0} : {1}  : Created by eXtreme Emails", objProperty.GetValue(mIncident, Nothing), mIncident.IncidentID)
        Else
            wi.Title = String.Format("{0} : {1}  : Created by eXtreme Emails", mIncident.Subject, mIncident.IncidentID)
        End If

        'Priority
        objProperty = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerPriorityMapping)

        If Not objProperty Is Nothing Then
            Try
                ' Mapped values that are not numeric, such as "High", throw FormatException and
                ' fall back to PNo.
                wi.Priority = GetTranslatedPriority(Int32.Parse(objProperty.GetValue(mIncident, Nothing).ToString()))
            Catch ex As FormatException
                wi.Priority = GetTranslatedPriority(mIncident.PNo)
            End Try
        Else
            wi.Priority = GetTranslatedPriority(mIncident.PNo)
        End If

        'State and Reason
        objProperty = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerStateMapping)

        If Not objProperty Is Nothing Then
            ' State and Reason are both derived from the same mapped value.
            wi.State = GetTranslatedState(objProperty.GetValue(mIncident, Nothing).ToString())
            wi.Reason = GetTranslatedReason(objProperty.GetValue(mIncident, Nothing).ToString())
        Else
            wi.State = GetTranslatedState(mIncident.Status)
            wi.Reason = GetTranslatedReason(mIncident.Status)
        End If

        ' After saving, wi.ID holds the server's ID, which is how a new item gets linked to the
        ' incident.
        wi.SaveWorkItem()
        mIncident.WorkItemID = wi.ID
        mIncident.TeamProject = wi.Project

        ' Callers get the result through mIncident's WorkItemID and TeamProject, not through the
        ' return value.
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps the numeric priority to three bands: 24 gives "1", 25 and 50 give "2", and 51 gives
    ''' "3".
    ''' </summary>
    Private Function GetTranslatedPriority(ByVal priority As Integer) As String

        Select Case priority

            Case Is < 25
                Return "1"
            Case Is <= 50
                Return "2"
            Case Else
                Return "3"
        End Select

    End Function

    ''' <summary>
    ''' Only the exact numbered texts are matched. "3_Completed" or "Completed" fall to Else and
    ''' become "Active".
    ''' </summary>
    Private Function GetTranslatedState(ByVal state As String) As String
        Select Case state

            Case "1 To Do"
                Return "Active"
            Case "2 In Progress"
                Return "Active"
            Case "3 Completed"
                Return "Resolved"
            Case "4 Testing"
                Return "Active"
            Case "5 On Hold"
                Return "Active"
            Case "6 Cancelled"
                Return "Closed"
            Case Else
                Return "Active"
        End Select
    End Function

    ''' <summary>
    ''' The default reason is "New". It becomes "Resolution Denied" when the status before this save
    ''' was completed. For example, moving from "3 Completed" to "2 In Progress" gives "Resolution
    ''' Denied", while saving "3 Completed" gives "Fixed".
    ''' </summary>
    Private Function GetTranslatedReason(ByVal reason As String) As String
        'Fix for FAS-1559

        Dim builtInFieldName As String = "New"


        ' oldStatus is set only at the start of SaveProperties, so calling this outside that flow
        ' compares against the last saved status.
        If String.Equals(Me.oldStatus, "3 Completed") OrElse String.Equals(Me.oldStatus, "Completed") Then
            builtInFieldName = "Resolution Denied"
        End If

        Select Case reason

            Case "1 To Do"
                Return builtInFieldName
            Case "2 In Progress"
                Return builtInFieldName
            Case "3 Completed"
                Return "Fixed"
            Case "4 Testing"
                Return builtInFieldName
            Case "5 On Hold"
                Return builtInFieldName
            Case "6 Cancelled"
                Return "Obsolete"
            Case Else
                Return builtInFieldName

        End Select
    End Function

#End Region


    Private Sub IncidentForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Disposes the form as soon as it closes, so it cannot be shown again.
        Me.Dispose()
    End Sub


    Private Sub cmdRefreshData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshData.Click

        ProvideFeedbackWithSound(Sound.ClickSound)

        ' Reloading replaces every edited control value, which is why the user must confirm first.
        Dim rc As DialogResult = MessageBox.Show("Any changes will be lost. Do you want to continue?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

        If rc = Windows.Forms.DialogResult.Yes Then
            LoadIncidentForm()
        Else
            Exit Sub
        End If


    End Sub

#Region " Project/Destination Folder related methods "
    Private Sub btnAlterDestination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlterDestination.Click
        ' The confirmation dialog is skipped when the configuration says to ignore email moves. In
        ' that case the picker opens directly.
        If Not Configuration.ShouldIgnoreMoveEmail() Then
            Dim frmQuestion As New CheckMoveEmailForm
            frmQuestion.ShowDialog()

            If frmQuestion.UserClickedYes Then
                ChangeProjectFolderPath()
                frmQuestion.Close()
            Else
                frmQuestion.Close()
            End If
            frmQuestion.Dispose()
        Else
            ChangeProjectFolderPath()
        End If
    End Sub

    ''' <summary>
    ''' Assigns the picker result to objMapiFolder. A cancelled picker that returns Nothing keeps
    ''' the previous folder, matching the path the text box keeps.
    ''' </summary>
    Private Sub ChangeProjectFolderPath()
        'Changes the Project Destination Folder for this incident
        Dim pickedFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder = Objects.NameSpace.Current.PickFolder
        If Not pickedFolder Is Nothing Then objMapiFolder = pickedFolder

        If Not objMapiFolder Is Nothing Then
            Dim f As OutlookFolder = OutlookFolder.Create(objMapiFolder)
            mastrDestinationFolder = f.ReturnFolderNameArray
            mDestinationFolder = f.FullName
            ' For example, the segments "Inbox" and "Projects" are displayed as
            ' "\\Inbox\Projects".
            txtDestinationFolder.Text = "\\" & Join(mastrDestinationFolder, "\")
        End If
    End Sub


    Private Sub dtpDateRequired_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If dtpDateRequired.Checked Then
            dtpDateRequired.Format = DateTimePickerFormat.Short
        Else
            ' A custom format of a single space makes an unchecked picker look empty instead of
            ' showing a stale date.
            dtpDateRequired.Format = DateTimePickerFormat.Custom
            dtpDateRequired.CustomFormat = " "
        End If
    End Sub


    ''' <summary>
    ''' Keeps the status and the completion picker consistent. Checking the picker forces "3
    ''' Completed" unless the status is already completed or cancelled. Unchecking it restores a
    ''' status.
    ''' </summary>
    Private Sub dtpDateCompleted_ValueChangedHandler()
        mDateCompletedChecked = dtpDateCompleted.Checked

        If dtpDateCompleted.Checked Then

            'Date Completed Selected
            dtpDateCompleted.Format = DateTimePickerFormat.Short

            'If the date completed is set, then set the status to completed
            If Not cboStatus.Text.Equals("3 Completed") And Not cboStatus.Text.Equals("6 Cancelled") Then
                ' Setting Text can raise cboStatus_SelectedIndexChanged, which checks the picker
                ' and calls back into this handler.
                cboStatus.Text = "3 Completed"

            End If

            'Actual Logic
            ActualTimeValidationLogic()

        Else

            ' The saved status is restored only when the combo is empty. Any other text, such as
            ' "2 In Progress", becomes "1 To Do".
            If Not mIncident.Status Is Nothing And cboStatus.Text = "" Then
                cboStatus.Text = mIncident.Status
            Else
                cboStatus.Text = "1 To Do"
            End If

            ' Clears the OK button error, since without a completion date there is no actual-time
            ' entry left to require.
            mErrorProvider.SetError(btnOK, "")

            'No Date Completed Logic
            dtpDateCompleted.Format = DateTimePickerFormat.Custom
            dtpDateCompleted.CustomFormat = " "

        End If

        ' Runs on both branches so the OK button text matches the new status.
        ChangeOKText()
    End Sub


    ''' <summary>
    ''' Also handles Click, so toggling the picker's check box reruns the status logic even when the
    ''' date itself does not change.
    ''' </summary>
    Private Sub dtpDateCompleted_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateCompleted.ValueChanged, dtpDateCompleted.Click
        dtpDateCompleted_ValueChangedHandler()
    End Sub

    ' Mono's picker ticks its check box on a click or the space bar without raising ValueChanged
    ' or Click, so the box as it was on entering the picker (or as the status logic last saw it)
    ' is kept, and a click or key that changed it runs the status logic.
    Private mDateCompletedChecked As Boolean

    Private Sub dtpDateCompleted_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateCompleted.Enter
        mDateCompletedChecked = dtpDateCompleted.Checked
    End Sub

    Private Sub dtpDateCompleted_MouseUp(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateCompleted.MouseUp, dtpDateCompleted.KeyUp
        If dtpDateCompleted.Checked <> mDateCompletedChecked Then dtpDateCompleted_ValueChangedHandler()
    End Sub

    Private Sub dtpDateCompleted_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateCompleted.Validated
        ' Clears both icons, since the completion error can be shown on the picker or on the OK
        ' button.
        mErrorProvider.SetError(dtpDateCompleted, "")
        mErrorProvider.SetError(btnOK, "")
    End Sub

    Private Sub cboPriority_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancelling keeps focus on the combo until an item from its list is selected.
        If cboPriority.SelectedIndex = -1 Then e.Cancel = True
    End Sub

    Private Sub cboPriority_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Keeps the numeric priority in step with the chosen priority name.
        SetPriorityValue()
    End Sub


    ''' <summary>
    ''' Returns True when the folder named in the text box exists, or when the user agrees to create
    ''' it and creation succeeds. Creation is offered with No as the default button.
    ''' </summary>
    Private Function DestinationFolderValidationLogic() As Boolean
        Dim returnValue As Boolean = False

        Try
            returnValue = Not Objects.NameSpace.Current.GetFolderFromName(txtDestinationFolder.Text) Is Nothing

            If Not returnValue Then

                Dim answer As DialogResult

                'Prompt user if they wish to create the folder
                answer = MessageBox.Show("The folder you've selected cannot be found, would you like to create it?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

                If answer = Windows.Forms.DialogResult.Yes Then
                    ' Passing True to GetFolderFromName creates the folder. Failures caught below
                    ' return False.
                    Try
                        'Create the new folder
                        Objects.NameSpace.Current.GetFolderFromName(txtDestinationFolder.Text, True)

                        'Set the Folder Path
                        returnValue = True
                    Catch EE As Objects.Folder.CreateFolderException
                        MessageBox.Show("You do not have permission to create a new folder.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    Catch ae As ApplicationException
                        MessageBox.Show(ae.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End Try
                End If

            End If
        Catch ae As ArgumentException
            ' returnValue is still False here, because both calls that can throw run before it is
            ' set to True.
            MessageBox.Show(ae.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return returnValue
        End Try

        Return returnValue
    End Function

    Private Sub txtDestinationFolder_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDestinationFolder.Validating
    End Sub

    Private Sub txtDestinationFolder_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDestinationFolder.Validated
    End Sub
#End Region

    Private Sub cboStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboStatus.SelectedIndexChanged

        ' Each flag is 0 when the status is one of its three spellings and 1 otherwise, so the
        ' bitwise And is nonzero only when the status is neither completed nor cancelled.
        Dim conditionA, conditionD As Int32

        If cboStatus.Text = "3 Completed" OrElse _
           cboStatus.Text = "3_Completed" OrElse _
           cboStatus.Text = "Completed" Then
            ' For example, "2 In Progress" gives 1 And 1 = 1 and clears the completion date, while
            ' "6 Cancelled" gives 1 And 0 = 0 and checks the picker.
            conditionA = 0
        Else
            conditionA = 1
        End If

        If cboStatus.Text = "6 Cancelled" OrElse _
           cboStatus.Text = "6_Cancelled" OrElse _
           cboStatus.Text = "Cancelled" Then
            conditionD = 0
        Else
            conditionD = 1
        End If


        'Condition A AND D
        If (conditionA And conditionD) <> 0 Then

            'Fix for FAS-1555

            'Check for DateCompleted flag
            ActualTimeValidationLogic()

            ' If the status is set back to 1 To Do, reset Completed Date to clear Completed box

            dtpDateCompleted.Checked = False
            dtpDateCompleted.Format = DateTimePickerFormat.Custom
            dtpDateCompleted.CustomFormat = " "
            ' The status is no longer completed, so this flag is reset along with the cleared
            ' completion date.
            mAlreadyCompleted = False

            ChangeOKText()
        Else


            ' After checking the picker, the handler is called directly so the status, format and
            ' actual-time logic run at once.
            dtpDateCompleted.Checked = True

            dtpDateCompleted_ValueChangedHandler()

        End If

    End Sub

    Private Sub updPriorityNo_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Keeps the priority combo in step with the number, which is the reverse of
        ' cboPriority_SelectedIndexChanged.
        SetPriorityCombo()
    End Sub

    Private Sub updPriorityNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If updPriorityNo.Text = "" Then

        Else
            ' Clamps typed text into range. For example, with a Maximum of 100, typing 150 sets
            ' Value to 100. Empty text is left alone.
            If CDec(updPriorityNo.Text) > updPriorityNo.Maximum Then
                updPriorityNo.Value = updPriorityNo.Maximum
            End If
            If CDec(updPriorityNo.Text) < updPriorityNo.Minimum Then
                updPriorityNo.Value = updPriorityNo.Minimum
            End If
        End If
    End Sub

End Class
End Namespace
