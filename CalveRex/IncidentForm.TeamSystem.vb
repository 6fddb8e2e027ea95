Imports CYVETO.Framework.TeamSystem
Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.Framework.WindowsUI.ApplicationThreading
Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook

Namespace CalveRex
Partial Public Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region "Variables"

    ''' <summary>
    ''' Selects the branch in UpdateArray: Add inserts a name only if absent, and Remove deletes it
    ''' only if present.
    ''' </summary>
    Private Enum ActionType
        Add
        Remove
    End Enum

    Public Delegate Sub MailCreationCompletedEventHandler(ByVal e As CalveRex.MailItem)

    ''' <summary>
    ''' The values are set explicitly, not by position, so reordering or adding members does not
    ''' change them.
    ''' </summary>
    Public Enum OutlookDisplayType
        User = 0
        RemoteUser = 6
    End Enum

#End Region
    
    ''' <summary>
    ''' Opens the options form and, once that call returns, re-reads Configuration. If Team
    ''' Foundation Server is now switched on, the checkbox is locked, the status strip shows a
    ''' connecting message and the panel is disabled while BackgroundWorker1 runs.
    ''' </summary>
    Private Sub btnConfigureTFS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigureTFS.Click
        Dim frmO As New OptionsForm()
        
        frmO.ShowDialog(True)

        ' This runs before chkUseTeamSystem is set below, so the label and button visibility
        ' follow the checkbox as it was when the options call returned.
        CheckTFSConfiguration()

        frmO.TabPageTeamSystem.Show()
        frmO.Dispose()

        If Configuration.UseTeamFoundationServer Then
            chkUseTeamSystem.Checked = True
            chkUseTeamSystem.Enabled = False
            Me.ToolStripStatusLabel2.Text = "(TFS: Connecting...)"
            Me.ToolStripStatusLabel2.Visible = True
            Me.ToolStripProgressBar1.Visible = True
            pnlTFS.Enabled = False
            ' RunWorkerAsync throws InvalidOperationException if BackgroundWorker1 is still busy,
            ' for example after a start from btnRefreshProj_Click.
            If Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The configure prompt (label and button) is visible only while the checkbox is cleared and
    ''' hidden while it is checked.
    ''' </summary>
    Private Sub CheckTFSConfiguration()
        If chkUseTeamSystem.Checked = True Then
            'hide label and button
            lblConfigureTFS.Visible = False
            btnConfigureTFS.Visible = False
        ElseIf chkUseTeamSystem.Checked = False Then
            'show label and button
            lblConfigureTFS.Visible = True
            btnConfigureTFS.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Treats gOriginalState as a set. Adding "X" twice leaves one "X", and removing a name that is
    ''' not there does nothing.
    ''' </summary>
    Private Sub UpdateArray(ByVal strName As String, ByVal enumActionType As ActionType)
        Select Case enumActionType
            Case ActionType.Add
                If Not gOriginalState.Contains(strName) Then
                    gOriginalState.Add(strName)
                End If

            Case ActionType.Remove
                If gOriginalState.Contains(strName) Then
                    gOriginalState.Remove(strName)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Builds a work item from the configured server and the incident's team project, then asks for
    ''' difference files for the incident's work item ID. mIncident must be set first.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim wi As New WorkItem(Configuration.TeamFoundationServer, mIncident.TeamProject)
        wi.GetDifferenceFiles(mIncident.WorkItemID)
    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' Every typed edit re-runs the actual-time validation, not only the final value.
    ''' </summary>
    Private Sub cboActualTime_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActualTime.TextUpdate
        ActualTimeValidationLogic()
    End Sub

    ''' <summary>
    ''' Only clears the error. Because of Trim, a subject of spaces alone leaves any existing error
    ''' in place, and this handler never sets one.
    ''' </summary>
    Private Sub txtEmailSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailSubject.TextChanged
        If Trim(txtEmailSubject.Text) <> String.Empty Then
            mErrorProvider.SetError(txtEmailSubject, "")
        End If

    End Sub

    Private Sub LnkToCYVETO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkToCYVETO.LinkClicked
        'jumps to the web site and changes the colour of the visited linklabel
        LnkToCYVETO.LinkVisited = True
        System.Diagnostics.Process.Start("IExplore", "http://www.vendor.example")
    End Sub

    ''' <summary>
    ''' Runs when the box is left and on list selection, and acts only when the incident already has a
    ''' non-zero estimate and the box is not empty. A badly formatted entry raises an error. A valid
    ''' entry that is at least 10% above the previous estimate offers to open a reply to the client
    ''' with a prepared template.
    ''' </summary>
    Private Sub cboEstimatedTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEstimatedTime.Leave, cboEstimatedTime.SelectedIndexChanged

        '============================
        'EstimatedTime must be hh:mm
        '============================

        ' check if the incident has already been estimated
        ' if the new estimate is at least 10% over the previous one, offer to inform the client

        'Code converted to seconds since Estimated hours are hours and minutes.

        Dim objMailItem As Incident
        Dim objOutlookItem As OutlookItem
        Dim strOriginalBody As String
        Dim intSubPos As Integer
        Dim intSubPosEnd As Integer
        Dim strInsert As String
        Dim strCorrection As String
        Dim strTemp As String

        'EstimatedHours
        Dim dblEstHours As Double
        'Bug 2755 + 2784
        Dim dblEntEstHours As Double
        '380201 - don't have data yet
        Dim longTotalEstHours As New TimeSpan

        'something has already been entered in
        'check if something has been entered in the cboEstimated
        'bug 2784 - Code to check the Estimate Time field for incorrect hour,minutes values
        If mIncident.EstimatedHours <> longTotalEstHours And mIncident.EstimatedHours.Equals("00:00:00") = False And cboEstimatedTime.Text.Equals(String.Empty) = False Then
            ' SSWEXT - 1982
            If IsCorrectTimeFormat(cboEstimatedTime.Text) = False Then
                'Error Condition: Error Provider on cboEst box  ErrorMessage:
                'remove after incorrect value is set
                mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Incorrect value or format. Please re-enter (hh:mm).")
                ' Shows a balloon tooltip where the control supports one and falls back to a
                ' warning message box otherwise, so the user always sees the format error.
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboEstimatedTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    CYVETO.Framework.WindowsUI.MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            Else
                'remove after incorrect value is set
                mErrorProvider.SetError(cboEstimatedTime, "")
                ' The OK button's error is cleared as well, so a valid estimate no longer blocks
                ' confirmation.
                mErrorProvider.SetError(btnOK, "")

                ' The threshold is the previous estimate in seconds times 1.1. For example, 10:00
                ' is 36000 s, giving 39600 s.
                dblEntEstHours = CDbl(mIncident.EstimatedHours.TotalSeconds) * 1.1

                ' 380201 We have a property for Estimated Hours - changed from mIncident.EstimatedTime

                'BUG 2836 - Other Factors are already added with 1.1 constant, they are not separate.
                'This functionality has been provided in the warning. 
                'Bug 2805 - should convert estimated hours and entering value to same unit (seconds), else bug as comparison fails.
                dblEstHours = System.TimeSpan.Parse(FormatTimeSpanString(cboEstimatedTime.Text)).TotalSeconds


                ' Rounding removes floating-point noise from the 1.1 multiplication, so an exact
                ' 10% rise still passes. With a previous estimate of 10:00, a new 11:00 (39600 s)
                ' prompts the user, while 10:59 (39540 s) does not.
                If dblEstHours >= Math.Round(dblEntEstHours) Then
                    mErrorProvider.SetError(cboEstimatedTime, "")
                    mErrorProvider.SetError(btnOK, "")
                    If MessageBox.Show("Would you like to inform the client of this increase in estimated time?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        'reply to the mail item
                        objMailItem = mIncident

                        ' Reply-all is preferred so every original recipient is kept, with a plain
                        ' reply as the fallback. If neither is supported, the exception propagates
                        ' out of this event handler uncaught.
                        If mIncident.SupportsReplyAll() Then
                            objOutlookItem = OutlookItem.Create(mIncident.ReplyAll())
                        ElseIf mIncident.SupportsReply Then
                            objOutlookItem = OutlookItem.Create(mIncident.Reply())
                        Else
                            Throw New InvalidOperationException("A reply cannot be created for this item")
                        End If

                        strOriginalBody = objOutlookItem.Body

                        ' Only HTML replies get the reminder block and the letter template;
                        ' replies in other formats are displayed unchanged.
                        If objOutlookItem.BodyFormat = Outlook.OlBodyFormat.olFormatHTML Then ' HTML body type: begin processing body and insert at correct point
                            strCorrection = String.Empty

                            ' The reminder block sits between markers for the engineer to read and
                            ' delete, and [XXX] and [YYY] are placeholders to fill in by hand.
                            strInsert = "<font face='Tahoma' size = 2>&lt;Reminders to Read and Delete&gt;</font>" & _
                                        "<font face='Tahoma' size = 2><ul><li>Be aware of the following rule when informing client of an increased estimate: <br></font>" & _
                                        "<font face='Tahoma' size = 2><a href=""http://www.vendor.example/Standards/Rules/RulestoSuccessfulProjects.aspx#EmailOverruns"">www.vendor.example/Standards/Rules/RulestoSuccessfulProjects.aspx#EmailOverruns</a></li></ul></font>" & _
                                        "<font face='Tahoma' size = 2>&lt;/Reminders to Read and Delete&gt;<br><br></font>" & _
                                        "<font face='Tahoma'>Dear [XXX]</font><br><br>" & _
                                        strCorrection & "<br>" & _
                                        "<font face='Tahoma'>This is to let you know that [YYY] will take longer than expected.</font><br><br>"

                            strTemp = objOutlookItem.HTMLBody.ToString()
                            ' The lower-cased copy makes the tag search case-insensitive, and the
                            ' positions found in it are used to cut the original string.
                            intSubPos = strTemp.ToLower.IndexOf("<body")
                            ' Adding 1 moves past the closing ">" of the opening body tag. For
                            ' "<html><body>Hi", "<body" is at 6, ">" is at 11, and the insert
                            ' point is 12.
                            intSubPosEnd = 0
                            If intSubPos >= 0 Then
                                intSubPosEnd = strTemp.ToLower.IndexOf(">", intSubPos) + 1
                            End If

                            ' Without a body tag, or when no ">" follows, the position is 0, so the
                            ' template is placed in front of the whole body instead.
                            If intSubPosEnd > 1 Then
                                objOutlookItem.HTMLBody = strTemp.Substring(0, intSubPosEnd) & strInsert & strTemp.Substring(intSubPosEnd, strTemp.ToString.Length - intSubPosEnd)
                            Else
                                objOutlookItem.HTMLBody = strInsert & strTemp
                            End If

                        End If

                        ' False opens the draft without blocking, so the form stays usable while
                        ' the reply is open.
                        objOutlookItem.Display(False) 'leave false. Otherwise word crashes
                    End If 'show change msg dialog
                End If 'is new estimate at least 10% over the previous one
            End If 'check if value entered is incorrect
        End If 'check if something has been entered in the cboEstimated
    End Sub

    Private Sub btnRefreshProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshProj.Click

        ' Repopulate Team System Projects

        ' Sometimes, TFSConnection would be null in this section. Need to check for this condition
        ' and go and make the connection to TFS.

        If TFSConnection Is Nothing And Configuration.UseTeamFoundationServer And Not Me.BackgroundWorker1.IsBusy Then
            Me.BackgroundWorker1.RunWorkerAsync()
        End If

        ' The controls are disabled and DoEvents lets that state paint before the blocking
        ' repopulation call.
        btnRefreshProj.Enabled = False
        cboProjects.Enabled = False
        Application.DoEvents()
        Do While Me.BackgroundWorker1.IsBusy
            Application.DoEvents()
        Loop
        basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects, True)

        'down here to preserve original selection, since it gets reset when refreshing
        cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)

        btnRefreshProj.Enabled = True
        cboProjects.Enabled = True

        mErrorProvider.SetError(cboProjects, "")
        mErrorProvider.SetError(btnOK, "")
        ' Shown only when the list came from a live connection, not when the server is unavailable.
        If TFSConnection IsNot Nothing AndAlso TFSConnection.IsConnected Then CYVETO.Framework.WindowsUI.MessageBoxHelper.ShowInformation(Me, "Team projects list is successfully refreshed.")
    End Sub

#End Region

End Class

End Namespace
