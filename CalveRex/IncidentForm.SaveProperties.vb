Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms.ToolTip
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.Framework.Common.MAPI
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.ExceptionManagement

Imports Outlook = Microsoft.Office.Interop.Outlook
Namespace CalveRex
Partial Public Class IncidentForm
    Inherits BaseForm

#Region "Save Incident"
    ''' <summary>
    ''' Collects the form's fields into mIncident, optionally creates or updates a Team Foundation
    ''' work item, saves the incident, moves the email to a picked folder and resets the folder
    ''' view. SaveProperties drives this. It records oldStatus first, copies the controls into
    ''' mIncident, then calls SaveWorkItem, which maps properties and translates priority, state and
    ''' reason. Any Team System failure returns False before the save. ChangeProjectFolderPath
    ''' shares the picked folder through objMapiFolder. The event handlers keep status, completed
    ''' date and actual time consistent, and ActualTimeValidationLogic reports conflicts through
    ''' mErrorProvider and a balloon tooltip or warning box.
    ''' </summary>
    Public Function SaveProperties() As Boolean
        oldStatus = mIncident.Status

        With mIncident
            'Workitem manipulation
            .Subject = txtEmailSubject.Text
            ' Copying into mIncident happens before any Team System check. A later early return of
            ' False still leaves these values on the in-memory incident, although mIncident.Save
            ' is never reached.
            .IncidentID = txtIncidentID.Text
            .AllocatedTo = txtAllocatedTo.Text
            .RequestedBy = txtRequestedBy.Text
            .AssemblyInfoFileVersion = txtVersionNumber.Text
            .Priority = cboPriority.Text
            .Status = cboStatus.Text
            ' PNo takes the numeric priority from the up-down control. SaveWorkItem falls back to
            ' it when no priority property is mapped or the mapped value does not parse as an
            ' integer.
            .PNo = updPriorityNo.Value
            Try
                .EstimatedHours = TimeSpanParse(cboEstimatedTime.Text)
            Catch ex As FormatException
                'This occures if the hh is too many figures.
                'ie - 234:23 OPW-1151
                .EstimatedHours = TimeSpan.MinValue
            End Try

            ' The updater is recorded as user and machine joined by a slash, for example
            ' "jsmith/WS01".
            .EmpUpdated = Environment.UserName + "/" + Environment.MachineName
            .EmpCreated = txtDateCreated.CreatedBy
            ' The created date is read from the Tag of txtDateCreate rather than its text. It is
            ' converted back to a string in the current culture's format.
            .DateCreated = CDate(txtDateCreate.Tag).ToString
            ' The update stamp is always the current local time at the moment of saving.
            .DateUpdated2 = Date.Now.ToString
            .IsTagged = True
            .ShouldSendReply = chkSendReply.Checked
            .DestinationFolder = txtDestinationFolder.Text
            .IsAdditional = chkAdditionalItem.Checked
            If dtpDateRequired.Checked Then
                ' An unchecked picker stores DateTime.MinValue, so a blank required date can be
                ' told from a real one.
                .DateRequired = dtpDateRequired.Value
            Else
                .DateRequired = DateTime.MinValue
            End If

            If dtpDateCompleted.Checked Then
                ' The completed date is taken only when the picker's checkbox is ticked.
                .DateCompleted = dtpDateCompleted.Value


                'If the incident is completed
                If cboStatus.Text.Equals("3 Completed") Then
                    ' This matches only the exact text "3 Completed". Other spellings of completed
                    ' leave ActualHours at whatever value it already had.
                    .ActualHours = TimeSpanParse(cboActualTime.Text)
                End If
            Else
                ' An unchecked completed picker always stores this fixed date literal in place of
                ' a real completion date.
                .DateCompleted = #1/1/4501#

                'If status is 1 to do and no actual time was entered then reset actual hours,
                'if status is 2 in progress, 4 testing, 5 on hold or 6 cancelled then default actual hours to 00:00
                If cboStatus.Text = "1 To Do" _
                    OrElse cboStatus.Text = "1_To Do" _
                    OrElse cboStatus.Text = "To Do" Then

                    ' For a To Do status, a zero or empty time clears ActualHours to MinValue. Any
                    ' other entered time leaves the previous ActualHours untouched.
                    If cboActualTime.Text = "00:00" Or cboActualTime.Text = String.Empty Then
                        .ActualHours = TimeSpan.MinValue
                    End If

                ElseIf (cboStatus.Text = "2 In Progress" _
                    OrElse cboStatus.Text = "2_In Progress" _
                    OrElse cboStatus.Text = "In Progress") _
                    Or (cboStatus.Text = "4 Testing" _
                    OrElse cboStatus.Text = "4_Testing" _
                    OrElse cboStatus.Text = "Testing") _
                    Or (cboStatus.Text = "5 On Hold" _
                    OrElse cboStatus.Text = "5_On Hold" _
                    OrElse cboStatus.Text = "On Hold") _
                    Or (cboStatus.Text = "6 Cancelled" _
                    OrElse cboStatus.Text = "6_Cancelled" _
                    OrElse cboStatus.Text = "Cancelled") Then

                    ' The empty box is written back as "00:00", so the user sees the zero default
                    ' on the form as well.
                    If cboActualTime.Text = String.Empty Then
                        cboActualTime.Text = "00:00"
                    End If
                    Try
                        ' Only IndexOutOfRangeException from formatting or parsing is mapped to
                        ' zero. Any other exception propagates out of SaveProperties.
                        .ActualHours = TimeSpan.Parse(FormatTimeSpanString(cboActualTime.Text))
                    Catch ex As IndexOutOfRangeException
                        .ActualHours = TimeSpan.Zero
                    End Try
                End If
            End If
        End With

        If chkUseTeamSystem.Checked Then
            'Set a Flag this WorkItem USES TeamSystem.
            mIncident.UseTeamSystem = True

            'Save the Workitem
            Dim projectName As String = GetProjectNameFromDisplayName(cboProjects.Text)
            ' Each failure path below returns False before mIncident.Save. The incident is then
            ' neither saved nor moved, and the form stays open on the Team System tab.
            Try
                ' Make sure we have a team project
                If Not projectName.Equals("") Then

                    ' Save it
                    SaveWorkItem(projectName)

                Else
                    'If a work item already exists the emails being passed with work items attached
                    'will not have a team project name.  So we need to display a friendly error message
                    MessageBox.Show("The team project does not exist. Check the team project name and try again.", _
                                        strProductName + " " + strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Index 2 is the tab the error points the user to. The same index is used by
                    ' every failure branch here.
                    mErrorProvider.SetError(cboProjects, "Please select a valid team project.")
                    TabControl.SelectedIndex = 2
                    Return False
                End If
            Catch ex As Microsoft.TeamFoundation.WorkItemTracking.Client.DeniedOrNotExistException
                ' This covers a denied or missing work item or project. It shows the server
                ' message and sets no error icon.
                MessageBox.Show("Error: " & ex.Message, _
                                        strProductName + " " + strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False

            Catch ex As Microsoft.TeamFoundation.WorkItemTracking.Client.ValidationException
                ' This is the server's field validation failure. The user is pointed at the
                ' configured field mappings.
                MessageBox.Show("Unable to save Team System Values." & _
                Environment.NewLine & Environment.NewLine & _
                "Please check that you have allocated valid values to the fields in Option Form.", _
                strProductName + " " + strVersion, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)

                TabControl.SelectedIndex = 2
                mErrorProvider.SetError(btnWorkItemDetail, "Please check that you have allocated valid values to the fields in Option Form.")
                Return False
            Catch ex As ApplicationException
                ' Any other ApplicationException from SaveWorkItem is reported generically,
                ' without its message.
                MessageBox.Show("Unable to save Team System values!", _
                                        strProductName + " " + strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                TabControl.SelectedIndex = 2
                mErrorProvider.SetError(btnWorkItemDetail, "Unable to save Team System values!")
                Return False
            End Try


        Else
            ' Clearing the flag keeps a previously linked incident from being treated as using
            ' Team System on this save.
            mIncident.UseTeamSystem = False
        End If

        'Save the incident
        mIncident.Save()

        'moves the emails if they have moved them
        If Not objMapiFolder Is Nothing Then
            ' The move happens only when the picked folder's full name differs from the email's
            ' current parent. Re-picking the same folder does nothing.
            If objMapiFolder.FullName <> mIncident.Parent.FullName Then
                Try
                    ' A failed move is published and otherwise ignored, so SaveProperties still
                    ' returns True.
                    mIncident.Move(objMapiFolder)
                Catch ex As ApplicationException
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End Try

            End If
        End If


        ' The view handling runs only when configured, and acts on the explorer's current folder
        ' rather than the email's folder.
        If Configuration.ShouldApplyViewAfterSavingIncident Then
            Dim eXtremeEmailsInstance As eXtremeEmails = eXtremeEmails.GetInstance()
            Dim currentFolder As OutlookFolder = OutlookFolder.Create(ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.MapiFolder)

            ' If the add-in's view is not current it is applied. If it is already current, the
            ' named views are removed so they can be rebuilt.
            If currentFolder.IsCurrentView(eXtremeEmailsInstance.ViewName) = False Then
                eXtremeEmailsInstance.ApplyView()
            Else
                ' we want to reset the view
                If currentFolder.Views.Item("CYVETOIncidentPROView") IsNot Nothing Then
                    ' Each view is checked for existence before removal, so a missing view is
                    ' skipped.
                    currentFolder.Views.Remove("CYVETOIncidentPROView")
                End If
                If currentFolder.Views.Item("CYVETO eXtreme Emails View") IsNot Nothing Then
                    currentFolder.Views.Remove("CYVETO eXtreme Emails View")
                End If

                If currentFolder.Views.Item("GalreZa") IsNot Nothing Then
                    currentFolder.Views.Remove("GalreZa")
                End If

            End If
        End If


        Return True

    End Function
#End Region

    ''' <summary>
    ''' An existing work item is updated when mIncident already holds a positive WorkItemID.
    ''' Otherwise a new one is created in projectName. After the save, the ID and project are
    ''' written back to mIncident, so the next save updates the same item.
    ''' </summary>
    Private Sub SaveWorkItem(ByVal projectName As String)
        ' create the workitem object
        Dim wi As New WorkItem(Configuration.TeamFoundationServer, projectName)

        ' load values from the mIncident object
        If mIncident.WorkItemID > 0 Then wi.ID = mIncident.WorkItemID

        ' split assignedTo on ; before set
        If mIncident.AllocatedTo.Length > 0 And mIncident.AllocatedTo.IndexOf(";") > 0 Then
            ' Only the first name before a semicolon is assigned, for example "alice;bob" gives
            ' "alice". A leading semicolon, at index 0, leaves the whole text unsplit.
            wi.AssignedTo = mIncident.AllocatedTo.Substring(0, mIncident.AllocatedTo.IndexOf(";"))
        Else
            wi.AssignedTo = mIncident.AllocatedTo
        End If

        ' Each mapping reads a property name from Configuration and looks it up on mIncident by
        ' reflection. A name that matches no property falls back to the default incident field.
        Dim p As PropertyInfo = Nothing

        'Map the configured incident properties to the work item fields
        'Description mapping
        p = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerDescriptionMapping)

        If p IsNot Nothing Then
            ' The mapped value is prefixed with a warning block and a line break before being
            ' placed in the description.
            wi.Description = String.Format("<Warning> Don't edit here - edit in eXtreme Emails{0}</Warning>{0}{1}", Environment.NewLine, p.GetValue(mIncident, Nothing).ToString)
        Else
            wi.Description = String.Format("<Warning> Don't edit here - edit in eXtreme Emails{0}</Warning>{0}{1}", Environment.NewLine, mIncident.Body)
        End If

        'Title mapping
        p = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerTitleMapping)
        If p IsNot Nothing Then
            ' The title joins the mapped value, the incident ID and a fixed suffix, for example
            ' "Login fails : 42  : Created by eXtreme Emails".
            wi.Title = String.Format("{0} : {1}  : Created by eXtreme Emails", p.GetValue(mIncident, Nothing), mIncident.IncidentID)
        Else
            wi.Title = String.Format("{0} : {1}  : Created by eXtreme Emails", mIncident.Subject, mIncident.IncidentID)
        End If

        'Priority mapping
        p = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerPriorityMapping)
        If p IsNot Nothing Then
            Try
                ' The mapped property's text must parse as an integer. A FormatException falls
                ' back to PNo.
                wi.Priority = GetTranslatedPriority(Integer.Parse(p.GetValue(mIncident, Nothing).ToString))
            Catch ex As FormatException
                wi.Priority = GetTranslatedPriority(mIncident.PNo)
            End Try
        Else
            wi.Priority = GetTranslatedPriority(mIncident.PNo)
        End If


        'State mapping
        p = mIncident.GetType.GetProperty(Configuration.TeamFoundationServerStateMapping)
        If p IsNot Nothing Then
            ' State and reason are translated from the same source value, the mapped property or
            ' else the incident's status.
            wi.State = GetTranslatedState(p.GetValue(mIncident, Nothing).ToString)
            wi.Reason = GetTranslatedReason(p.GetValue(mIncident, Nothing).ToString)
        Else
            wi.State = GetTranslatedState(mIncident.Status)
            wi.Reason = GetTranslatedReason(mIncident.Status)
        End If

        ' save it
        wi.SaveWorkItem()

        ' set id on mIncident
        mIncident.WorkItemID = wi.ID

        'Set the TeamProjectName so it doesn't get overwritten
        mIncident.TeamProject = wi.Project
    End Sub

    ''' <summary>
    ''' Numeric priority is bucketed into three levels. Below 25 gives "1", 25 to 50 gives "2", and
    ''' above 50 gives "3"; for example 30 gives "2" and 51 gives "3".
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
    ''' Only the "N Name" spellings are matched. Underscore or unnumbered spellings fall to Case
    ''' Else and map to Active, as do all statuses except completed (Resolved) and cancelled
    ''' (Closed).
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
    ''' The default reason depends on the status held before this save. An incident that was
    ''' completed and is now open again gets "Resolution Denied" rather than "New". Completed and
    ''' cancelled always give "Fixed" and "Obsolete".
    ''' </summary>
    Private Function GetTranslatedReason(ByVal reason As String) As String
        Dim tempReason As String = "New"
        If oldStatus.Equals("3 Completed") OrElse _
           oldStatus.Equals("Completed") Then
            tempReason = "Resolution Denied"
        End If

        Select Case reason
            Case "1 To Do"
                Return tempReason
            Case "2 In Progress"
                Return tempReason
            Case "3 Completed"
                Return "Fixed"
            Case "4 Testing"
                Return tempReason
            Case "5 On Hold"
                Return tempReason
            Case "6 Cancelled"
                Return "Obsolete"
            Case Else
                Return tempReason
        End Select
    End Function

    ''' <summary>
    ''' The form is disposed as soon as it closes, so it cannot be shown again afterwards.
    ''' </summary>
    Private Sub IncidentForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The user must confirm before the form reloads. Any answer other than Yes keeps the current
    ''' edits.
    ''' </summary>
    Private Sub cmdRefreshData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshData.Click
        'make a beep
        SoundHelper.ProvideFeedbackWithSound(Sound.QuestionBalloon)


        ' check if sure
        Dim continueAnswer As DialogResult = MessageBox.Show _
            ("Any changes will be lost. Do you want to continue?", strProductName + " " + strVersion, _
            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

        If Not continueAnswer = System.Windows.Forms.DialogResult.Yes Then
            Exit Sub 'abort
        End If

        ' run the form's load sub again
        LoadIncidentForm()
    End Sub

    ''' <summary>
    ''' When configured to ignore the move prompt, the folder picker opens directly. Otherwise it
    ''' opens only after Yes in the confirmation dialog.
    ''' </summary>
    Private Sub btnAlterDestination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlterDestination.Click
        If Not Configuration.ShouldIgnoreMoveEmail Then

            ' Display yes/no form
            Dim newForm As CheckMoveEmailForm = New CheckMoveEmailForm
            ' The dialog is modal, so UserClickedYes is read only after the user has answered.
            newForm.ShowDialog()

            ' Have we chosen to change destination?
            If newForm.UserClickedYes Then
                ' Change project path.
                ChangeProjectFolderPath()

                ' Close form
                newForm.Close()
            Else
                ' Close form
                newForm.Close()
            End If
            newForm.Dispose()
        Else
            ' Change project path.
            ChangeProjectFolderPath()
        End If
    End Sub

    ''' <summary>
    ''' The picked folder is stored in objMapiFolder for SaveProperties to move the email to later.
    ''' When the picker returns Nothing, the previously picked folder is kept, matching the path
    ''' the text box keeps.
    ''' </summary>
    Private Sub ChangeProjectFolderPath()
        ' Now launch the folder picker
        Dim pickedFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder = [NameSpace].Current.PickFolder()
        If Not pickedFolder Is Nothing Then objMapiFolder = pickedFolder
        If Not objMapiFolder Is Nothing Then
            ' Update the FolderName Label with the selected folder name
            Dim newDestinationFolder As OutlookFolder = OutlookFolder.Create(objMapiFolder)
            ' The folder's name segments are kept both as an array and as the full name, for use
            ' elsewhere in the form.
            mastrDestinationFolder = newDestinationFolder.ReturnFolderNameArray()
            mDestinationFolder = newDestinationFolder.FullName

            ' Path for the TextBox on screen
            txtDestinationFolder.Text = "\\" & Join(mastrDestinationFolder, "\")

        End If
    End Sub

#Region " DateRequired"

    ''' <summary>
    ''' An unchecked picker is shown blank by switching to a custom format of a single space.
    ''' Checking it again restores the short date display.
    ''' </summary>
    Private Sub dtpDateRequired_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If dtpDateRequired.Checked = True Then
            dtpDateRequired.Format = DateTimePickerFormat.Short
        Else
            dtpDateRequired.Format = DateTimePickerFormat.Custom
            dtpDateRequired.CustomFormat = " "
        End If
    End Sub
#End Region

#Region "DateCompleted "

    ''' <summary>
    ''' Ticking the completed date forces the status to "3 Completed" unless it is already completed
    ''' or cancelled, then validates actual time. Unticking restores the stored status only when the
    ''' combo is empty, and otherwise resets it to "1 To Do". Both paths end by updating the OK
    ''' button text.
    ''' </summary>
    Private Sub dtpDateCompleted_ValueChangedHandler()

        If dtpDateCompleted.Checked Then
            dtpDateCompleted.Format = DateTimePickerFormat.Short
            If Not cboStatus.Text.Equals("3 Completed") And _
                Not cboStatus.Text.Equals("6 Cancelled") Then
                cboStatus.Text = "3 Completed"
            End If
            '' we don't wan to validate as they will need to know what the other value is
            '' when the set it through the mification nobody should have to change something here
            ' also test to see if we should put info in the actual hours
            ' if a user leaves DateCompleted and Actual Time blank
            ' this doesn't reliably return correct values :(
            ' it keeps the dtpDateCompleted.Checked = True even if 
            ' dtpDateCompleted does not have a default value
            ' no matter how many times you try to make it go blank

            ActualTimeValidationLogic()
        Else
            ' this should make it so there is no date showing ie blank
            ' the blank value seems to be 12:00:00 AM, 1/01/0001
            If Not mIncident.Status Is Nothing And cboStatus.Text = "" Then
                ' The stored status is used only when it is not Nothing and the combo text is
                ' empty. Every other case falls to "1 To Do".
                cboStatus.Text = mIncident.Status
            Else
                cboStatus.Text = "1 To Do"
            End If

            ' Clearing the OK button's error here drops any earlier actual time complaint tied to
            ' completion.
            mErrorProvider.SetError(btnOK, "")

            dtpDateCompleted.Format = DateTimePickerFormat.Custom
            dtpDateCompleted.CustomFormat = " "
        End If

        ChangeOKText()
    End Sub

    ''' <summary>
    ''' Both Click and ValueChanged route here, so toggling the checkbox or changing the date runs
    ''' the same status sync.
    ''' </summary>
    Private Sub dtpDateCompleted_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateCompleted.Click, dtpDateCompleted.ValueChanged
        dtpDateCompleted_ValueChangedHandler()
    End Sub

    ''' <summary>
    ''' Leaving the date picker clears its own error and the OK button's error.
    ''' </summary>
    Private Sub dtpDateCompleted_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateCompleted.Validated
        mErrorProvider.SetError(dtpDateCompleted, "")
        mErrorProvider.SetError(btnOK, "")
    End Sub

#End Region

#Region "Priority"
    ''' <summary>
    ''' Cancelling validation while nothing is selected keeps focus on the priority combo until a
    ''' value is chosen.
    ''' </summary>
    Private Sub cboPriority_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If cboPriority.SelectedIndex = -1 Then
            ' means nothing is selected
            e.Cancel = True
        End If
    End Sub
    Private Sub cboPriority_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetPriorityValue()
    End Sub
#End Region

#Region "Move Folder Validation logic"
    ''' <summary>
    ''' Returns True when the destination folder exists or the user agrees and it is created.
    ''' Declining creation, lacking permission or any ApplicationException returns False. An
    ''' ArgumentException from the lookup shows its message and returns False, since the flag is
    ''' still unset.
    ''' </summary>
    Private Function DestinationFolderValidationLogic() As Boolean
        Dim _blnFolderExists As Boolean = False 'set to false
        Try
            '-- Find out if it´s perhaps already exists or if you have to create it?
            _blnFolderExists = (Not ([NameSpace].Current.GetFolderFromName _
                  (txtDestinationFolder.Text) Is Nothing))

            '-- You want to create a folder?
            If Not _blnFolderExists Then
                ' "Would you like to create it?"
                Dim wouldYouLikeToMoveEmail As DialogResult = MessageBox.Show _
                    ("The folder you've selected cannot be found, would you like to create it?", strProductName + " " + strVersion, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

                If wouldYouLikeToMoveEmail = System.Windows.Forms.DialogResult.Yes Then
                    'yes
                    'Try to create the folder.
                    Try
                        ' The second argument asks the lookup to create the missing folder.
                        ' Success is assumed when no exception is raised.
                        [NameSpace].Current.GetFolderFromName _
                       (txtDestinationFolder.Text, True)
                        _blnFolderExists = True
                    Catch ex As Folder.CreateFolderException
                        MessageBox.Show("You do not have permission to create a new folder.", strProductName + " " + strVersion, _
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    Catch ex As ApplicationException
                        MessageBox.Show(ex.Message, strProductName + " " + strVersion, _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End Try

                End If
            End If

            '-- If it exists (or if you could create it successfully) you can move 
            Return _blnFolderExists

        Catch exError As ArgumentException
            MessageBox.Show(exError.Message, strProductName + " " + strVersion, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return _blnFolderExists
        End Try
    End Function

    Private Sub txtDestinationFolder_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDestinationFolder.Validating

    End Sub

    Private Sub txtDestinationFolder_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDestinationFolder.Validated

    End Sub

#End Region

    ''' <summary>
    ''' testCompleted and testCancelled are True when the status is NOT completed and NOT cancelled
    ''' respectively. Only an open status clears the completed date. A completed or cancelled status
    ''' ticks it and runs the date handler.
    ''' </summary>
    Private Sub cboStatus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStatus.SelectedIndexChanged

        ' if status is changed it may need data in the other controls
        ' Say it's changed to completed, then we bring up the 
        ' current date in dtpDateCompleted.
        ' The underlying changes will be sent automatically
        Dim testCompleted As Boolean
        If cboStatus.Text = "3 Completed" _
            OrElse cboStatus.Text = "3_Completed" _
            OrElse cboStatus.Text = "Completed" Then
            testCompleted = False
        Else
            testCompleted = True
        End If

        Dim testCancelled As Boolean
        If cboStatus.Text = "6 Cancelled" _
            OrElse cboStatus.Text = "6_Cancelled" _
            OrElse cboStatus.Text = "Cancelled" Then
            testCancelled = False
        Else
            testCancelled = True
        End If

        If testCompleted And testCancelled Then
            ' there is no validation that dtpDateCompleted.Value and status are
            ' same so if status changes then we need to do something
            ActualTimeValidationLogic()

            ' The completed date is cleared and shown blank, and mAlreadyCompleted is reset,
            ' because an open status cannot carry a completion date.
            dtpDateCompleted.Checked = False
            dtpDateCompleted.Format = DateTimePickerFormat.Custom
            dtpDateCompleted.CustomFormat = " "
            mAlreadyCompleted = False
            ChangeOKText()
        Else
            ' If current status option = "1 To Do", at the first time, 
            ' could be set a custom format and checked is false,
            ' so do nothing and actual hours should be 00:00
            dtpDateCompleted.Checked = True
            ' The handler is called directly after ticking the date, so the status sync and actual
            ' time check run even when no picker event follows.
            dtpDateCompleted_ValueChangedHandler()
        End If
    End Sub

    Private Sub updPriorityNo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SetPriorityCombo()
    End Sub

    ''' <summary>
    ''' Typed text is clamped to the control's range. For example, with a Maximum of 100, typing 150
    ''' sets Value to 100. Empty text is skipped because it cannot be converted.
    ''' </summary>
    Private Sub updPriorityNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If CType(updPriorityNo, NumericUpDown).Text = "" Then Exit Sub

        If CDec(CType(updPriorityNo, NumericUpDown).Text) > CType(updPriorityNo, NumericUpDown).Maximum Then
            updPriorityNo.Value = CType(updPriorityNo, NumericUpDown).Maximum
        End If

        If CDec(CType(updPriorityNo, NumericUpDown).Text) < CType(updPriorityNo, NumericUpDown).Minimum Then
            updPriorityNo.Value = CType(updPriorityNo, NumericUpDown).Minimum
        End If
    End Sub

#Region "Start actual time validation"
    ''' <summary>
    ''' Three cases apply. For completed with a date, actual time is required and must be hh:mm. For
    ''' cancelled with a date, empty or a valid time is accepted. For any other status, empty is
    ''' accepted, and a valid time is rejected only for To Do. Each error falls back to a warning
    ''' box when balloon tooltips are unsupported.
    ''' </summary>
    Private Sub ActualTimeValidationLogic()
        'Start ActualTimeValidationLogic()
        'only required for completed item
        '- The other status should have this blank

        If dtpDateCompleted.Checked AndAlso _
            (cboStatus.Text = "3 Completed" _
            OrElse cboStatus.Text = "3_Completed" _
            OrElse cboStatus.Text = "Completed") Then
            ' The following test forces an actual hours value.
            If cboActualTime.Text = "" Then
                ' The error icon is set on the time box in every case, alongside either the
                ' balloon tooltip or the warning box.
                mErrorProvider.SetError(cboActualTime, "Actual Time: Field required for a completed incident!")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Field required for a completed incident!")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Field required for a completed incident!")
                End If

            ElseIf Not IsCorrectTimeFormat(cboActualTime.Text) Then
                mErrorProvider.SetError(cboActualTime, "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            Else
                ' A valid time clears both the time box error and any error left on the OK button.
                mErrorProvider.SetError(cboActualTime, "")
                mErrorProvider.SetError(btnOK, "")
            End If

        ElseIf dtpDateCompleted.Checked AndAlso _
            (cboStatus.Text = "6 Cancelled" _
            OrElse cboStatus.Text = "6_Cancelled" _
            OrElse cboStatus.Text = "Cancelled") Then
            ' a closed incident must have a duration
            ' the duration can be 0, hence the two below test
            ' this block will also be True if status is not changed, go figure
            If cboActualTime.Text.Equals(String.Empty) _
                Or IsCorrectTimeFormat(cboActualTime.Text) Then
                ' An empty or well-formed time is accepted for a cancelled incident, so zero or no
                ' duration both pass.
                mErrorProvider.SetError(cboActualTime, "")
                mErrorProvider.SetError(btnOK, "")
            ElseIf Not cboActualTime.Text.Equals(String.Empty) AndAlso _
                Not cboActualTime.Text.Equals("00:00") Then
                ' A malformed time is flagged here only when it is neither empty nor "00:00".
                mErrorProvider.SetError(cboActualTime, "Actual Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboActualTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            End If

        Else
            ' Outside completed or cancelled with a date, an empty time is always accepted.
            If cboActualTime.Text = "" Then
                mErrorProvider.SetError(cboActualTime, "")
                mErrorProvider.SetError(btnOK, "")
            Else
                If IsCorrectTimeFormat(cboActualTime.Text) Then
                    ' A well-formed time is rejected only for the To Do spellings. In Progress,
                    ' Testing, On Hold, and completed or cancelled without a date all accept it.
                    If cboStatus.Text = "1 To Do" _
                        OrElse cboStatus.Text = "1_To Do" _
                        OrElse cboStatus.Text = "To Do" Then
                        ' a new incident must not have any duration
                        'ie - can't do work on an incident before it's marked as completed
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
        End If
    End Sub
    'End ActualTimeValidationLogic()
#End Region

End Class
End Namespace
