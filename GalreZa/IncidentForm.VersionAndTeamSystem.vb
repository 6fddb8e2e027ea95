Option Explicit On
Option Strict On
Imports System.Windows.Forms.Keys
Imports CYVETO.Framework.Exceptions

Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.WindowsUI
Imports System.IO
Imports System.Text.RegularExpressions

Namespace GalreZa
Partial Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Enums "
    ''' <summary>
    ''' Tells UpdateArray whether to record a control as changed (Add) or clear it (Remove).
    ''' </summary>
    Private Enum ActionType
        Add = 0
        Remove = 1
    End Enum
#End Region
#Region " Enable/Disable Save Button "
    ''' <summary>
    ''' Shared change handler for the edit controls. It finds the sender by type and then by Name,
    ''' compares the control's value with the matching field of mIncident, and records or clears
    ''' that name through UpdateArray. It then recomputes btnOK from the list count. A sender it
    ''' does not recognise leaves the list untouched but still refreshes the button.
    ''' </summary>
    Private Sub EnableSaveButton(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim gStrVariableName As String = String.Empty
        Dim gBlnChanged As Boolean = False
        If TypeOf (sender) Is ComboBox Then
            Dim gCbo As ComboBox = CType(sender, ComboBox)

            Select Case gCbo.Name
                Case "cboEstimatedTime"
                    gStrVariableName = "cboEstimatedTime"
                    ' The combo text gets ":00" appended so it can be compared with the TimeSpan
                    ' string. For example, "02:30" becomes "02:30:00", which equals a 2.5 hour
                    ' estimate's ToString. An empty combo counts as unchanged.
                    gBlnChanged = If(String.Format("{0}:00", gCbo.Text).Equals(mIncident.EstimatedHours.ToString) OrElse gCbo.Text.Equals(String.Empty), False, True)
                Case "cboPriority"
                    gStrVariableName = "cboPriority"
                    ' Choosing "3 Normal" counts as unchanged even when the incident holds a
                    ' different priority.
                    gBlnChanged = If(gCbo.Text.Equals(mIncident.Priority) OrElse gCbo.Text.Equals("3 Normal"), False, True)
                Case "cboStatus"
                    gStrVariableName = "cboStatus"
                    gBlnChanged = If(gCbo.Text.Equals(mIncident.Status), False, True)
                Case "cboActualTime"
                    gStrVariableName = "cboActualTime"
                    gBlnChanged = If(String.Format("{0}:00", gCbo.Text).Equals(mIncident.ActualHours.ToString) OrElse gCbo.Text.Equals(String.Empty), False, True)
                Case "cboProjects"
                    gStrVariableName = "cboProjects"
                    ' The displayed project text is passed through GetProjectNameFromDisplayName
                    ' before it is compared with TeamProject. An empty selection counts as
                    ' unchanged.
                    gBlnChanged = If(GetProjectNameFromDisplayName(gCbo.Text).Equals(mIncident.TeamProject) OrElse gCbo.Text.Equals(String.Empty), False, True)
            End Select
        End If
        If TypeOf (sender) Is NumericUpDown Then
            Dim gUpD As NumericUpDown = CType(sender, NumericUpDown)
            Select Case gUpD.Name
                Case "updPriorityNo"
                    gStrVariableName = "updPriorityNo"
                    ' Compared as strings. A PNo of -1 or an up-down value of 50 counts as
                    ' unchanged whatever the other side holds.
                    gBlnChanged = If(gUpD.Value.ToString.Equals(mIncident.PNo.ToString) OrElse mIncident.PNo.ToString.Equals("-1") OrElse gUpD.Value.ToString.Equals("50"), False, True)
            End Select
        End If
        If TypeOf (sender) Is CheckBox Then
            Dim chk As CheckBox = CType(sender, CheckBox)
            Select Case chk.Name
                Case "chkAdditionalItem"
                    gStrVariableName = "chkAdditionalItem"
                    gBlnChanged = If(chk.Checked.Equals(mIncident.IsAdditional), False, True)
                Case "chkSendReply"
                    gStrVariableName = "chkSendReply"
                    ' Only checked when the item supports a reply and the configuration sends
                    ' replies; otherwise gBlnChanged stays False and the name is removed. When it
                    ' is checked, only unticking the box counts as a change.
                    If mIncident.SupportsReply And Configuration.ShouldSendReply Then
                        gBlnChanged = If(chk.Checked.Equals(Configuration.ShouldSendReply), False, True)
                    End If
                Case "chkUseTeamSystem"
                    gStrVariableName = "chkUseTeamSystem"
                    ' Same pattern: only when the server is enabled in configuration, and then
                    ' only unticking counts as a change.
                    If Configuration.UseTeamFoundationServer Then
                        gBlnChanged = If(chk.Checked.Equals(Configuration.UseTeamFoundationServer), False, True)
                    End If
            End Select
        End If
        If TypeOf (sender) Is TextBox Then
            Dim txt As TextBox = CType(sender, TextBox)
            Select Case txt.Name
                Case "txtRequestedBy"
                    gStrVariableName = "txtRequestedBy"
                    gBlnChanged = If(txt.Text.Equals(mIncident.RequestedBy), False, True)
                Case "txtAllocatedTo"
                    gStrVariableName = "txtAllocatedTo"
                    gBlnChanged = If(txt.Text.Equals(mIncident.AllocatedTo), False, True)
                Case "txtDestinationFolder"
                    gStrVariableName = "txtDestinationFolder"
                    gBlnChanged = If(txt.Text.Equals(mIncident.DestinationFolder), False, True)
                Case "txtEmailSubject"
                    gStrVariableName = "txtEmailSubject"
                    gBlnChanged = If(txt.Text.Equals(mIncident.Subject), False, True)
            End Select
        End If
        If Not gStrVariableName.Equals(String.Empty) Then
            ' IIf returns Object, so the cast back to ActionType is required under Option Strict
            ' On.
            UpdateArray(gStrVariableName, CType(IIf(gBlnChanged, ActionType.Add, ActionType.Remove), ActionType))
        End If
        btnOK.Enabled = If(gOriginalState.Count > 0, True, False)
    End Sub
#End Region
#Region " GetVersion "
    ''' <summary>
    ''' Lets the user pick a .cs or .vb file and fills txtVersionNumber with the version read from
    ''' it. It loops while the user answers Retry to a missing-file message, then records or clears
    ''' "txtVersionNumber" against the incident's stored AssemblyInfoFileVersion.
    ''' </summary>
    Private Sub btnAssemblyInfoBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAssemblyInfoBrowse.Click
        Dim FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog

        'Create a new instance for OpenFileDialog
        Dim OpenFileDialog1 As OpenFileDialog

        'Check if it is not an instance already
        If OpenFileDialog1 Is Nothing Then
            OpenFileDialog1 = New OpenFileDialog()
            OpenFileDialog1.Multiselect = False

            OpenFileDialog1.InitialDirectory = FolderBrowserDialog1.SelectedPath
            OpenFileDialog1.RestoreDirectory = True

            OpenFileDialog1.CheckPathExists = True
            OpenFileDialog1.CheckFileExists = True

            OpenFileDialog1.Filter = "All files (*.*)|*.*|CS and VB files (*cs, *.vb)|*.cs;*.vb|CS files (*.cs)|*.cs|VB files (*.vb)|*.vb"
            ' FilterIndex is 1-based, so 2 preselects the combined CS and VB filter.
            OpenFileDialog1.FilterIndex = 2
        End If

        Dim gRetryDialog As System.Windows.Forms.DialogResult = DialogResult.Ignore
        Do
            ' Reset on each pass so that only a Retry answer repeats the loop. Cancelling the file
            ' dialog ends it.
            gRetryDialog = DialogResult.Ignore
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                'get the version number
                Try
                    ' Only FileNotFoundException is handled here; it clears the box and offers
                    ' Retry or Cancel.
                    txtVersionNumber.Text = GetVersionNumber(OpenFileDialog1.FileName.Trim)
                Catch ex As FileNotFoundException
                    gRetryDialog = MessageBox.Show("The file cannot be found or the file specified by path does not exist.", "Exception Occured", MessageBoxButtons.RetryCancel, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                    txtVersionNumber.Text = ""
                Catch ex As ArgumentException
                    gRetryDialog = MessageBox.Show(ex.Message, "Exception Occured", MessageBoxButtons.RetryCancel, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                    txtVersionNumber.Text = ""
                End Try
            End If
        Loop Until gRetryDialog <> DialogResult.Retry

        'Check if the value has been modified
        If Not txtVersionNumber.Text.Equals(mIncident.AssemblyInfoFileVersion) Then
            ' Runs even when the dialog was cancelled, so the change list always matches whatever
            ' the box holds now.
            Call UpdateArray("txtVersionNumber", ActionType.Add)
        Else
            Call UpdateArray("txtVersionNumber", ActionType.Remove)
        End If
        btnOK.Enabled = If(gOriginalState.Count > 0, True, False)
    End Sub
    ''' <summary>
    ''' Chooses the attribute pattern from the lower-cased extension, takes the last matching
    ''' attribute text from AnalyseFile, and pulls the version digits out of it. A path without an
    ''' extension, or a file without the attribute, returns Nothing.
    ''' </summary>
    Private Function GetVersionNumber(ByVal filepath As String) As String

        'Check if the file has an extension 
        Dim ext, pattern, match, strVersion As String

        If System.IO.Path.HasExtension(filepath) Then
            ext = System.IO.Path.GetExtension(filepath).ToLower
            Select Case ext
                'this is a VB file
                Case ".vb"
                    ' The dot does not match a newline, so the greedy ".*" stays on the
                    ' attribute's line and ends at its last ")>".
                    pattern = "<Assembly: AssemblyVersion\(.*\)>"
                    'this is a CS file
                Case ".cs"
                    pattern = "\[assembly: AssemblyVersion\(.*\)\]"
                Case Else
                    ' Any extension other than .vb or .cs raises ArgumentException before the file
                    ' is opened.
                    Throw New ArgumentException("Exception occured: Unknown file extention!")
            End Select
            match = AnalyseFile(pattern, filepath)

            If Not match = Nothing Then
                strVersion = Regex.Match(match, "\d+\.\d+.\d+").Value

                If strVersion = String.Empty Then
                    ' Falls back to two parts when fewer than three exist, so
                    ' AssemblyVersion("1.0") yields "1.0".
                    strVersion = Regex.Match(match, "\d+\.\d+").Value
                End If
            End If
        End If

        Return strVersion
    End Function
    ''' <summary>
    ''' Opens the file read-only with FileShare.ReadWrite so it can be read while another program
    ''' holds it open for writing. It reads the whole text and matches the pattern
    ''' case-insensitively. Any exception, such as FileNotFoundException, propagates to the caller
    ''' after the Finally block has closed the reader and stream.
    ''' </summary>
    Private Function AnalyseFile(ByVal pattern As String, ByVal filepath As String) As String
        Dim fs As FileStream
        Dim r As StreamReader

        Dim output As String

        Try
            fs = New FileStream(filepath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            r = New StreamReader(fs)

            Dim rx As Regex = New Regex(pattern, RegexOptions.IgnoreCase)
            Dim allText As String
            Dim matches As MatchCollection

            allText = r.ReadToEnd()
            matches = rx.Matches(allText)

            If (matches.Count > 0) Then
                ' When the attribute appears more than once, the last occurrence in the file is
                ' returned. With no match, output stays Nothing.
                output = matches(matches.Count - 1).Value
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If r IsNot Nothing Then r.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

        Return output
    End Function

    ''' <summary>
    ''' Clears the version error only once the box has some text, so an error set on an empty box
    ''' stays until a value arrives.
    ''' </summary>
    Private Sub txtVersionNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVersionNumber.TextChanged
        If mErrorProvider.GetError(txtVersionNumber) <> "" Then
            If txtVersionNumber.Text.Length <> 0 Then
                mErrorProvider.SetError(txtVersionNumber, "")
            End If
        End If
    End Sub
#End Region
#Region " Config OutlookDisplay "

    ''' <summary>
    ''' Opens the options dialog modally and re-evaluates the configure controls. If the server is
    ''' now enabled, it locks the checkbox on, shows the connecting status and progress bar,
    ''' disables the TFS panel and starts BackgroundWorker1.
    ''' </summary>
    Private Sub btnConfigureTFS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfigureTFS.Click
        Dim optionsForm As New OptionsForm
        optionsForm.ShowDialog(True)

        CheckTFSConfiguration()
        optionsForm.TabPageTeamSystem.Show()
        optionsForm.Dispose()

        If Configuration.UseTeamFoundationServer() Then
            chkUseTeamSystem.Checked = True
            chkUseTeamSystem.Enabled = False
            ToolStripStatusLabel2.Text = "(TFS: Connecting...)"
            ToolStripStatusLabel2.Visible = True
            ToolStripProgressBar1.Visible = True
            pnlTFS.Enabled = False
            ' RunWorkerAsync requires the worker to be idle; calling it while the worker is busy
            ' throws InvalidOperationException, so a busy worker is left to finish.
            If Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Either checkbox state falls into one of the first two branches: checked hides the configure
    ''' label and button, unchecked shows them.
    ''' </summary>
    Private Sub CheckTFSConfiguration()
        If chkUseTeamSystem.Checked Then
            lblConfigureTFS.Visible = False
            btnConfigureTFS.Visible = False
        ElseIf Not chkUseTeamSystem.Checked Then
            lblConfigureTFS.Visible = True
            btnConfigureTFS.Visible = True
        ElseIf chkUseTeamSystem.Checked Then
            lblConfigureTFS.Visible = True
            btnConfigureTFS.Visible = True
        ElseIf Not chkUseTeamSystem.Checked Then
            lblConfigureTFS.Visible = True
            btnConfigureTFS.Visible = True
        End If
    End Sub
#End Region
#Region " Array Functions "
    ''' <summary>
    ''' Treats the list as a set: adding a name already present and removing an absent one are both
    ''' no-ops. This keeps Count equal to the number of distinct changed controls.
    ''' </summary>
    Private Sub UpdateArray(ByVal strName As String, ByVal enumActionType As ActionType)
        Select Case enumActionType
            Case ActionType.Add
                'if not exists
                If Not gOriginalState.Contains(strName) Then
                    'insert into array
                    gOriginalState.Add(strName)
                End If

            Case ActionType.Remove
                'if exists
                If gOriginalState.Contains(strName) Then
                    'remove from array
                    gOriginalState.Remove(strName)
                End If
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Builds a work item for the configured server and the incident's team project, then requests
    ''' the difference files for the incident's work item ID.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim wi As New CYVETO.Framework.TeamSystem.WorkItem(Configuration.TeamFoundationServer, mIncident.TeamProject)
        wi.GetDifferenceFiles(mIncident.WorkItemID)
    End Sub

    ''' <summary>
    ''' TextUpdate fires as the user types, not on list selection; the validation itself lives in
    ''' ActualTimeValidationLogic.
    ''' </summary>
    Private Sub cboActualTime_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActualTime.TextUpdate
        Call ActualTimeValidationLogic()

#If DEBUG Then
        Debug.WriteLine("cboActualTime_SelectedIndexChanged Event")
#End If
    End Sub

    ''' <summary>
    ''' Whitespace-only text keeps the subject error in place; any visible character clears it.
    ''' </summary>
    Private Sub txtEmailSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailSubject.TextChanged
        If Trim(txtEmailSubject.Text) <> String.Empty Then
            mErrorProvider.SetError(txtEmailSubject, "")
        End If
    End Sub

    ''' <summary>
    ''' Marks the link as visited and starts a browser process at the vendor's site.
    ''' </summary>
    Private Sub LnkToCYVETO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkToCYVETO.LinkClicked

        LnkToCYVETO.LinkVisited = True

        'Open Internet Explorer with the following URL address
        basCYVETOUtils.OpenURL("http://www.vendor.example")

    End Sub

    ''' <summary>
    ''' Handles both list selection and leaving the box. It runs only when the incident has a non-zero
    ''' estimate and the box is not empty. An unparseable entry gets an error plus a balloon tip, or
    ''' a warning box where balloons are unsupported. A valid entry at least 10% above the stored
    ''' estimate offers to draft a reply to the client.
    ''' </summary>
    Private Sub cboEstimatedTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEstimatedTime.SelectedIndexChanged, cboEstimatedTime.Leave

        ' For a TimeSpan, comparing with Nothing means comparing with zero, so an incident without
        ' an estimate skips the check entirely. With And, all three conditions are evaluated every
        ' time.
        If Not mIncident.EstimatedHours = Nothing And Not mIncident.EstimatedHours.Equals("00:00:00") And Not cboEstimatedTime.Text.Equals(String.Empty) Then
            If Not IsCorrectTimeFormat(cboEstimatedTime.Text) Then
                mErrorProvider.SetError(cboEstimatedTime, "Estimated Time: Incorrect value or format. Please re-enter (hh:mm).")
                If editBalloonToolTip.IsSupported Then
                    editBalloonToolTip.SetToolTip(cboEstimatedTime, "Incorrect value or format. Please re-enter (hh:mm).")
                Else
                    MessageBoxHelper.ShowWarning(Nothing, "Incorrect value or format. Please re-enter (hh:mm).")
                End If
            Else
                mErrorProvider.SetError(cboEstimatedTime, "")
                mErrorProvider.SetError(btnOK, "")

                ' Worked example: a 10:00 estimate is 36000 s, and 36000 × 1.1 gives a threshold
                ' of 39600 s. Entering 11:00 (39600 s) triggers the prompt, while 10:59 (39540 s)
                ' does not. Math.Round takes the threshold to whole seconds.
                Dim gIncreaseBy10Percent As Double = mIncident.EstimatedHours.TotalSeconds * 1.1
                ' The entered text is normalised by FormatTimeSpanString before TimeSpan.Parse
                ' converts it to seconds.
                Dim gNewEnteredValue As Double = TimeSpan.Parse(FormatTimeSpanString(cboEstimatedTime.Text)).TotalSeconds
                If gNewEnteredValue >= Math.Round(gIncreaseBy10Percent) Then
                    mErrorProvider.SetError(cboEstimatedTime, "")
                    mErrorProvider.SetError(btnOK, "")

                    ' Each selection or exit from the box that lands at or above the threshold raises this
                    ' prompt again.
                    If MessageBox.Show("Would you like to inform the client of this increase in estimated time?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        Dim gIncident As Incident = mIncident
                        Dim gReply As OutlookItem
                        ' Reply All is preferred over a plain Reply. An item supporting neither
                        ' raises InvalidOperationException.
                        If mIncident.SupportsReplyAll() Then
                            gReply = OutlookItem.Create(mIncident.ReplyAll())
                        ElseIf mIncident.SupportsReply() Then
                            gReply = OutlookItem.Create(mIncident.Reply())
                        Else
                            Throw New InvalidOperationException("A reply cannot be created for this item", Nothing)
                        End If

                        Dim gExistingBody As String = gReply.Body
                        ' Only HTML replies get the reminder block and template; plain-text and
                        ' rich-text replies are displayed unchanged.
                        If gReply.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML Then
                            Dim gHTMLBody As String = String.Empty
                            ' [XXX] and [YYY] are placeholders for the writer to replace before
                            ' sending.
                            Dim gNewText As String = "<font face='Tahoma' size = 2>&lt;Reminders to Read and Delete&gt;</font><font face='Tahoma' size = 2><ul><li>Be aware of the following rule when informing client of an increased estimate: <br></font><font face='Tahoma' size = 2><a href=""http://www.vendor.example/Standards/Rules/RulestoSuccessfulProjects.aspx#EmailOverruns"">www.vendor.example/Standards/Rules/RulestoSuccessfulProjects.aspx#EmailOverruns</a></li></ul></font><font face='Tahoma' size = 2>&lt;/Reminders to Read and Delete&gt;<br><br></font><font face='Tahoma'>Dear [XXX]</font><br><br>" & gHTMLBody & "<br><font face='Tahoma'>This is to let you know that [YYY] will take longer than expected.</font><br><br>"

                            gHTMLBody = gReply.HTMLBody.ToString
                            ' Finds the opening body tag case-insensitively and the ">" that
                            ' closes it, so the new text lands at the top of the visible body. For
                            ' "<html><body class=x>Hi", the start is 6, ">" is at 19 and the end
                            ' is 20, giving "<html><body class=x>" + new text + "Hi".
                            Dim intStartPosBody As Integer = gHTMLBody.ToLower.IndexOf("<body")
                            Dim intEndPosBody As Integer = If(intStartPosBody < 0, 0, gHTMLBody.ToLower.IndexOf(">", intStartPosBody) + 1)
                            ' Without a body tag, or when no ">" follows, the end becomes 0, so
                            ' the text is placed before the whole body.
                            If intEndPosBody > 1 Then
                                gReply.HTMLBody = gHTMLBody.Substring(0, intEndPosBody) & gNewText & gHTMLBody.Substring(intEndPosBody, gHTMLBody.ToString.Length - intEndPosBody)
                            Else
                                gReply.HTMLBody = gNewText & gHTMLBody
                            End If
                        End If
                        ' The draft is only displayed here; nothing in this method sends it.
                        gReply.Display(False)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the team project list. It starts the background connection if there is none and
    ''' the server is enabled, fills the combo, selects the configured default project, clears the
    ''' related errors and confirms when connected.
    ''' </summary>
    Private Sub btnRefreshProj_Click(sender As Object, e As EventArgs) Handles btnRefreshProj.Click
        If TFSConnection Is Nothing And Configuration.UseTeamFoundationServer And Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        btnRefreshProj.Enabled = False
        cboProjects.Enabled = False
        ' Lets the disabled state of the button and combo repaint before the blocking populate
        ' call, and waits for a running connection attempt to end.
        Application.DoEvents()
        Do While BackgroundWorker1.IsBusy
            Application.DoEvents()
        Loop
        basCYVETOUtils.PopulateTeamSystemProjectsCombo(TFSConnection, cboProjects, True)
        ' FindString is a case-insensitive prefix match. When nothing matches it returns -1, and
        ' assigning -1 clears the selection.
        cboProjects.SelectedIndex = cboProjects.FindString(Configuration.TeamFoundationServerDefaultProjectName)
        btnRefreshProj.Enabled = True
        cboProjects.Enabled = True

        mErrorProvider.SetError(cboProjects, "")
        mErrorProvider.SetError(btnOK, "")

        ' Shown only when the list came from a live connection, not when the server is unavailable.
        If TFSConnection IsNot Nothing AndAlso TFSConnection.IsConnected Then MessageBoxHelper.ShowInformation(Me, "Team projects list is successfully refreshed.")

    End Sub

    Public Delegate Sub MailCreationCompletedEventHandler(ByVal e As MailItem)

    Public Enum OutlookDisplayType
        User = 0
        RemoteUser = 6
    End Enum
End Class
End Namespace
