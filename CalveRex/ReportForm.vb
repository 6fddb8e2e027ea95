Imports CYVETO.eXtremeEmails.Common
Imports EdwardForgacs.Components.WindowsUI
Imports CYVETO.Framework.Common
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects

Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports OutlookX = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Common

Imports Excel = Microsoft.Office.Interop.Excel


Namespace CalveRex
''' <summary>
''' The dialog where a report template and its target folders are chosen, optional filter and sort
''' settings are read, and the chosen email or Excel report is generated.
''' </summary>
Public Class ReportForm
    Inherits BaseForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Set to True only when the user cancels at the Inbox prompt; every other pass through the OK
    ''' handler resets it to False before generating.
    ''' </summary>
    Private IsCancelled As Boolean = False
    ''' <summary>
    ''' Folder of report template files under the application base directory; FillList reads it and
    ''' the Customize button opens it in the shell.
    ''' </summary>
    Private _ReportDirectory As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        _ReportDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports")
    End Sub

#End Region

    ''' <summary>
    ''' Holds the progress dialog that runs the email report's background worker; a new one replaces
    ''' it on every email report.
    ''' </summary>
    Private progressForm As ProgressForm
    Public IsMergedReports As Boolean = True
    ''' <summary>
    ''' When Nothing, the form reports on the folder the active explorer shows; otherwise each
    ''' listed folder is reported on in turn.
    ''' </summary>
    Dim _foldersForReporting As List(Of OutlookFolder)
    ''' <summary>
    ''' The folder currently being reported on. The OK handler assigns it, and GenerateReportEmail
    ''' and GenerateExcelReport read it, so it must be set before either runs.
    ''' </summary>
    Private olfBeingProcessed As OutlookFolder

    Public WriteOnly Property FoldersForReporting() As List(Of OutlookFolder)
        Set(ByVal value As List(Of OutlookFolder))
            ' A Nothing value is ignored and any earlier list stays in place, so once set, this
            ' property cannot switch the form back to the active folder.
            If Not value Is Nothing Then _foldersForReporting = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the report list behind cboReportList: template rows from the report directory
    ''' first, then the two Excel charts appended last. The description and usage-name switches on
    ''' SelectedIndex depend on this order.
    ''' </summary>
    Public Sub FillList()
        ' Load datatable with file names
        FileList.GetDataSet(_ReportDirectory, ReportList1)

        ' Append the generated reports path
        ReportList1.ReportList.AddReportListRow(ExcelReportName.Excel_GraphEmployeeHours_Report.ToString(), "7_Microsoft Excel Graph Employee Hours", ReportType.EXCEL.ToString())
        ' The Excel rows store the enum member name as their file name. btnOK_Click parses that
        ' name back with Enum.Parse, and GetSelectedReportPath compares against it.
        ReportList1.ReportList.AddReportListRow(ExcelReportName.Excel_GraphProjectHours_Report.ToString(), "8_Microsoft Excel Graph Project Hours", ReportType.EXCEL.ToString())

        ' Commits the added rows so the data set holds them as unchanged rows rather than pending
        ' additions.
        ReportList1.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Validates each target folder, dispatches on the selected row's ReportType to the email or
    ''' Excel generator, and then logs usage. In single-folder mode it reports on the explorer's
    ''' current folder. In multi-folder mode it loops over _foldersForReporting and closes the form
    ''' afterwards. Every early exit restores the cursor and re-enables OK before returning.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        SoundHelper.ProvideFeedbackWithSound(CYVETO.eXtremeEmails.Common.Sound.PositiveClick1)

        ' This shared setting turns off cross-thread checking for every control in the process,
        ' not only this form, and it stays off after the handler returns.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Set the current time, so the status bar can display how long the load time took...
        TimeStart = Now

        Me.Cursor = Cursors.WaitCursor
        ' Disabled for the whole run so that a second click cannot start another report while this
        ' one is working.
        btnOK.Enabled = False


        'Bug#S068 Catching errors in reports
        Dim app As eXtremeEmails = eXtremeEmails.GetInstance()
        ' Stops before any folder is touched when the current folder cannot be accessed;
        ' ConfigureExchangeServerMessage tells the user what to do.
        If app.CanAccessCurrentFolder = False Then
            Call ConfigureExchangeServerMessage()
            Me.Cursor = Cursors.Default
            btnOK.Enabled = True
            Exit Sub
        End If

        If _foldersForReporting Is Nothing Then

            ' Wraps the folder the active explorer shows; this becomes the folder the generators
            ' work on.
            olfBeingProcessed = OutlookFolder.Create(gOutlookApp.ActiveExplorer.CurrentFolder)
            ' A Deleted Items folder stops the run, a very large folder asks for confirmation, and
            ' the Inbox asks whether it was picked by mistake. Any other validity falls through to
            ' generation.
            Select Case olfBeingProcessed.IsValidForReports
                Case OutlookFolder.FolderValidity.IsDeletedItemFolder
                    MessageBox.Show("You cannot generate a report on the Deleted Items folder", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    btnOK.Enabled = True
                    Exit Sub
                Case OutlookFolder.FolderValidity.TooManyItemsInFolder
                    Dim Message As String = String.Format("There are {0} items in the selected folder '{1}' ?" & System.Environment.NewLine & System.Environment.NewLine & "Continue to create report?", olfBeingProcessed.Items.Count, olfBeingProcessed.Name)
                    Dim r As Integer = MessageBox.Show(Message, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If r = vbNo Then
                        Me.Cursor = Cursors.Default
                        btnOK.Enabled = True
                        Exit Sub
                    End If

                Case OutlookFolder.FolderValidity.IsInboxFolder
                    Dim r As Integer = MessageBox.Show("You have selected the ""Inbox"" folder. If this is incorrect, please press ""Cancel"" button." & Environment.NewLine & "Then select the correct folder and click the ""Reports"" button again.", strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                    If r = vbCancel Then
                        ' Cancel here closes the whole form, not just this prompt.
                        IsCancelled = True
                        Me.Cursor = Cursors.Default
                        btnOK.Enabled = True
                        Me.Close()
                        Exit Sub
                    End If


            End Select


            IsCancelled = False

            Dim rowreport As ReportList.ReportListRow
            ' The combo is bound to the ReportList table, so SelectedItem is a DataRowView whose
            ' Row is the typed report row.
            rowreport = CType(CType(cboReportList.SelectedItem, System.Data.DataRowView).Row, ReportList.ReportListRow)

            Try
                ' The row's ReportType string decides the path. XSL_EMAIL rows build an email from
                ' a template file, and EXCEL rows name a chart in ExcelReportName.
                If rowreport.ReportType.CompareTo(ReportType.XSL_EMAIL.ToString) = 0 Then
                    GenerateReportEmail()
                ElseIf rowreport.ReportType.CompareTo(ReportType.EXCEL.ToString) = 0 Then
                    ' For Excel rows, FileName holds the enum member name, for example
                    ' Excel_GraphEmployeeHours_Report, which Enum.Parse turns back into the enum
                    ' value.
                    Dim excelName As ExcelReportName = [Enum].Parse(GetType(ExcelReportName), rowreport.FileName)
                    GenerateExcelReport(excelName)
                    ' In single-folder mode Excel is released right after the one chart; the
                    ' multi-folder path releases it once after the loop instead.
                    HoursReport.ReleaseExcel()
                End If


            Catch ex As ApplicationException
                If ex.ToString = "Cancel Clicked" Then
                    MessageBox.Show("Report generation has been canceled", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    ' Any other ApplicationException from generation is shown with its message,
                    ' and the handler then carries on to log usage.
                    MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If


            End Try
        Else
            ' Each folder goes through the same validity checks. A Deleted Items folder or a No
            ' answer ends the whole loop, so later folders are not reported and usage is not
            ' logged.
            For Each olfReportingFolders As OutlookFolder In _foldersForReporting
                ' Kept on top while the validity prompts may appear, then released before
                ' generation so that Excel or the created email can come to the front.
                Me.TopMost = True
                olfBeingProcessed = olfReportingFolders

                Select Case olfBeingProcessed.IsValidForReports
                    Case OutlookFolder.FolderValidity.IsDeletedItemFolder
                        MessageBox.Show("You cannot generate a report on the Deleted Items folder", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Cursor = Cursors.Default
                        btnOK.Enabled = True
                        Exit Sub
                    Case OutlookFolder.FolderValidity.TooManyItemsInFolder
                        Dim Message As String = String.Format("There are {0} items in the selected folder '{1}' ?" & System.Environment.NewLine & System.Environment.NewLine & "Continue to create report?", olfBeingProcessed.Items.Count, olfBeingProcessed.Name)
                        Dim r As Integer = MessageBox.Show(Message, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                        If r = vbNo Then
                            Me.Cursor = Cursors.Default
                            btnOK.Enabled = True
                            Exit Sub
                        End If

                    Case OutlookFolder.FolderValidity.IsInboxFolder
                        Dim r As Integer = MessageBox.Show("You have selected the ""Inbox"" folder. If this is incorrect, please press ""Cancel"" button." & Environment.NewLine & "Then select the correct folder and click the ""Reports"" button again.", strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                        If r = vbCancel Then
                            IsCancelled = True
                            Me.Cursor = Cursors.Default
                            btnOK.Enabled = True
                            Me.Close()
                            Exit Sub
                        End If

                End Select

                IsCancelled = False

                Dim rowreport As ReportList.ReportListRow
                rowreport = CType(CType(cboReportList.SelectedItem, System.Data.DataRowView).Row, ReportList.ReportListRow)

                Me.TopMost = False

                Try
                    If rowreport.ReportType.CompareTo(ReportType.XSL_EMAIL.ToString) = 0 Then
                        GenerateReportEmail()
                    ElseIf rowreport.ReportType.CompareTo(ReportType.EXCEL.ToString) = 0 Then
                        Dim excelName As ExcelReportName = [Enum].Parse(GetType(ExcelReportName), rowreport.FileName)
                        GenerateExcelReport(excelName)
                    End If

                Catch ex As ApplicationException
                    If ex.ToString = "Cancel Clicked" Then
                        MessageBox.Show("Report generation has been canceled", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End Try
            Next

            ' One Excel release covers every chart drawn in the loop. The form then closes, though
            ' the rest of this handler still runs.
            HoursReport.ReleaseExcel()
            Me.Close()

        End If


        Dim ReportName As String = ""
        ' Maps the list position to the name passed to LogUsage; any position outside 0 to 6 logs
        ' an empty name.
        Select Case cboReportList.SelectedIndex
            Case 0
                ReportName = "Release Plan"
            Case 1
                ReportName = "Update"
            Case 2
                ReportName = "Revised Estimate"
            Case 3
                ReportName = "Test Please"
            Case 4
                ReportName = "Debrief to Client"
            Case 5
                ReportName = "New Version Release"
            Case 6
                ReportName = "Report Excel ProjectHours"
        End Select
        Common.LogUsage(ReportName)


        Me.Cursor = Cursors.Default

        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds one Excel report for olfBeingProcessed. The employee chart is handed the folder only
    ''' in multi-folder mode and frees the folder's COM object afterwards. The project chart first
    ''' warns when the folder path looks like a release folder rather than a project folder.
    ''' </summary>
    Private Sub GenerateExcelReport(ByVal reportName As ExcelReportName)

        Select Case reportName
            Case ExcelReportName.Excel_GraphEmployeeHours_Report
                Dim EmployeeReport As New EmployeeHoursReport
                If Not _foldersForReporting Is Nothing Then
                    ' In single-folder mode no folder is assigned to the report here.
                    EmployeeReport.FolderBeingProcessed = olfBeingProcessed
                End If
                EmployeeReport.GenerateGraphSummary("Employee Hours Report")
                ' When no completed tasks were found, the method returns before the folder's COM
                ' object is freed.
                If EmployeeReport.IsZeroCompletedTask Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' Frees the underlying folder COM object and clears the field, so
                ' olfBeingProcessed is Nothing after an employee chart until the next folder is
                ' assigned.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(olfBeingProcessed.MapiFolder)
                olfBeingProcessed = Nothing

            Case ExcelReportName.Excel_Timeline_Report
                Try
                    Dim ds As New DateSelect
                    ds.ShowDialog()
                    ' Date.MinValue marks that no date was chosen, so nothing is generated when
                    ' the dialog is dismissed that way.
                    If ds.SelectedDate <> Date.MinValue Then
                        TimeLineReport.Generate(ds.SelectedDate)
                    End If
                Catch ex As CYVETO.eXtremeEmails.Common.InvalidStringFormatForTimeSpanException
                    ' The message names the offending item by its parent folder's full path and
                    ' its subject.
                    System.Windows.Forms.MessageBox.Show("Invalid time format found on Outlook item " & ex.OutlookItem.Parent.FullName & "\" & ex.OutlookItem.Subject & "." + System.Environment.NewLine + "The report cannot be generated.", strProductName & " " & strVersion, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                End Try

            Case ExcelReportName.Excel_GraphProjectHours_Report

                Dim ofBeingProcessed As Folder = olfBeingProcessed
                ' Contains is case-sensitive, so only "Release" spelled this way triggers the
                ' warning. For example, "\Projects\Alpha\Release 3" warns, but "\Projects\Alpha"
                ' does not.
                If ofBeingProcessed.FullName.Contains("Release") Then
                    Dim Message As String = "You have selected the folder " & ofBeingProcessed.FullName + " which appears to be a folder too high." & System.Environment.NewLine + "This report is designed to select the project folder that has the release folders under it." & Environment.NewLine + Environment.NewLine + "Do you want to continue anyway?"
                    ' Answering No returns without generating the chart.
                    If MessageBox.Show(Message, "Do you want to contine?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                Dim ProjectReport As New ProjectHoursReport
                ' The folder of this pass, so each of several folders gets its own sheet.
                ProjectReport.FolderBeingProcessed = olfBeingProcessed
                ProjectReport.GenerateGraphSummary("Project Hours Report")

        End Select

    End Sub

    ''' <summary>
    ''' Builds a "column operator value" filter expression from the filter controls, switching to
    ''' LIKE for wildcard string matches. It returns an empty string when the value fails
    ''' validation, and GenerateReportEmail passes that on as no filter.
    ''' </summary>
    Private Function GetReportFilter() As String
        Dim ReportFilterRet As String = String.Empty

        ' Doubles single quotes so the value stays one literal, for example O'Brien becomes
        ' O''Brien. The text box keeps what was typed, so the next folder's call starts from it.
        Dim filterValue As String = txtFilterValue.Text.Replace("'", "''")
        If cboFilterBy.SelectedItem.DataType Is GetType(String) Then
            ' The items are DataColumns: for a String column the value is wrapped in single quotes
            ' to make it a string literal in the expression.
            filterValue = "'" & filterValue & "'"
        End If

        If Not IsFilterValid(filterValue, cboFilterBy.SelectedItem.DataType) Then
            ' Puts an error icon beside the value box; the empty return means the report runs
            ' unfiltered.
            FormErrorProvider.SetError(txtFilterValue, "The filter value is invalid.")
            Return ReportFilterRet
        Else
            ' Clears any error icon left by an earlier attempt.
            FormErrorProvider.SetError(txtFilterValue, "")

            'handle strings that contain wildcards
            If cboComparisonOperator.SelectedItem.ToString = "=" And _
                cboFilterBy.SelectedItem.DataType Is GetType(String) And _
                (filterValue.IndexOf("*") = 1 Or filterValue.LastIndexOf("*") = filterValue.Length - 2) Then

                ' The value is already wrapped in quotes, so a leading asterisk sits at index 1
                ' and a trailing one at Length - 2. For example, 'abc*' has length 6 with its
                ' asterisk at 4, giving "Column LIKE 'abc*'".
                ReportFilterRet = String.Format("{0} LIKE {1}", cboFilterBy.SelectedItem.ToString, filterValue)
            Else
                ' For example, column PNo, operator "=" and value 12 give "PNo = 12".
                ReportFilterRet = String.Format("{0} {1} {2}", cboFilterBy.SelectedItem.ToString, cboComparisonOperator.SelectedItem.ToString, filterValue)
            End If
        End If

        Return ReportFilterRet

    End Function

    ''' <summary>
    ''' Builds the email report for olfBeingProcessed. It reads the chosen template, filter and
    ''' sort, takes the subject from the template, then runs ReportGenerator under a modal progress
    ''' dialog and shows the message it created. An ApplicationException from the run is treated as
    ''' an empty report, and a blank message is offered instead.
    ''' </summary>
    Private Sub GenerateReportEmail()
        Dim folder As OutlookFolder = olfBeingProcessed
        If folder Is Nothing Then
            System.Windows.Forms.MessageBox.Show("The current folder is invalid. It may have been moved or deleted.", strProductName & " " & strVersion, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The Finally below resets the cursor on every exit, including the early Exit Sub inside
        ' this Try.
        Me.Cursor = Cursors.WaitCursor
        Try

            Dim start_time As Integer = 0
            ' SelectedValue is the row's FileName through ValueMember. It is the template path,
            ' used both as the XSLT for the body and as the source of the subject.
            Dim XsltFile As String = cboReportList.SelectedValue.ToString

            If XsltFile = String.Empty Then
                MessageBox.Show("Cannot locate the file you specified", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If


            If folder Is Nothing Then Exit Sub

            Dim FolderFullPath As String = folder.FullName

            Dim BodyPrefix As String = "Release Summary"
            Dim BodyReportHTMLPrefixContents As String = String.Empty
            Dim FilterValue As String = String.Empty
            Dim ReportSortOrder As String

            If (btnFilterBy.Checked) Then
                FilterValue = GetReportFilter()
            End If

            ' Without an explicit sort, the report is ordered by PNo ascending.
            ReportSortOrder = "PNo ASC"
            If (btnSortBy.Checked) Then
                ' For example, column PNo with direction DESC gives "PNo DESC".
                ReportSortOrder = cboSortBy.SelectedItem.ToString & " " & cboSortDirection.SelectedItem.ToString
            End If

            ' The subject comes from a marker comment inside the template plus the folder's last
            ' path segment; see GetReportSubjectFromFile.
            Dim mailSubject As String = GetReportSubjectFromFile(XsltFile, FolderFullPath)

            ' Values are passed by position, so reordering this array changes what ReportGenerator
            ' receives at each index. The Use Selection radio button is passed as the control
            ' itself, not its Checked value.
            Dim paramObject() As Object = {btnUseSelection, BodyReportHTMLPrefixContents, XsltFile, ReportSortOrder, FilterValue, FolderFullPath, mailSubject}

            ' Create a background worker...
            Dim bw As New ReportGenerator(paramObject)
            ' The worker also gets the folder object itself, alongside its full path in the array.
            bw.FolderBeingProcessed = olfBeingProcessed

            Try
                progressForm = New ProgressForm(bw, True, True)
                progressForm.CancelEnabled = True
                progressForm.StartPosition = FormStartPosition.CenterParent
                ' ShowDialog blocks until the progress form closes; the outcome is then read from
                ' bw.CreatedMessage.
                Dim response As DialogResult = progressForm.ShowDialog(Me)


                ' A Nothing message means no email was produced, so nothing is displayed.
                If Not bw.CreatedMessage Is Nothing Then

                    'This code works also if Outlook has word as an email editor and
                    'HTML format is selected

                    bw.CreatedMessage.Display(False)

                    Try
                        Dim objMsg As OutlookX.MailItem
                        ' StandardDouble is taken as the underlying interop MailItem. Only an
                        ' inspector that uses Word as its editor has a Word document whose page
                        ' can be reoriented.
                        objMsg = bw.CreatedMessage.StandardDouble
                        If Not objMsg Is Nothing AndAlso CType(objMsg, OutlookX._MailItem).GetInspector.IsWordMail Then

                            Dim oLandscape As Microsoft.Office.Interop.Word.Document = CType(CType(objMsg, OutlookX._MailItem).GetInspector.WordEditor, Microsoft.Office.Interop.Word.Document)

                            ' Landscape gives wide report tables more room in the Word editor.
                            oLandscape.PageSetup.Orientation = Microsoft.Office.Interop.Word.WdOrientation.wdOrientLandscape
                        End If


                    Catch ex As System.NullReferenceException

                    End Try

                    ' Only single-folder mode closes the form here; in multi-folder mode the OK
                    ' loop goes on to the next folder.
                    If _foldersForReporting Is Nothing Then Me.Close()

                End If
            Catch ex As ApplicationException
                ' Choosing Cancel returns without creating anything.
                If MessageBox.Show("The Report does not contain any data. Display the empty report?", strProductName & " " & strVersion, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
                    Exit Sub
                End If

                Dim objMsg1 As MailItem = OutlookItem.Create(gOutlookApp.CreateItem(OutlookX.OlItemType.olMailItem))
                ' BodyReportHTMLPrefixContents is still the empty string set above, so the body is
                ' empty and only the subject is filled in.
                objMsg1.HTMLBody = BodyReportHTMLPrefixContents
                objMsg1.BodyFormat = OutlookX.OlBodyFormat.olFormatHTML

                objMsg1.Subject = GetReportSubjectFromFile(XsltFile, FolderFullPath)
                ' The form closes before the message is shown, whether in single- or multi-folder
                ' mode.
                Me.Close()
                objMsg1.Display(False)
            End Try

        Catch ex As System.Runtime.InteropServices.COMException
            ' COM failures from Outlook or Word during any of the steps above are shown as an
            ' error message instead of propagating.
            MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole template file and captures the text between the opening and closing
    ''' EmailSubject comment markers, then appends the last segment of the folder path. For example,
    ''' subject "Release Plan" with folder "\\Mailbox\Projects\Alpha" gives "Release Plan Alpha".
    ''' </summary>
    Friend Function GetReportSubjectFromFile(ByVal fullFilePath As String, ByVal ParentName As String) As String
        Dim sReader As New StreamReader(fullFilePath)
        Dim FileContents As String = sReader.ReadToEnd
        sReader.Close()
        ' The capture stops at the closing marker on the same line, because "." does not match a
        ' newline.
        Dim reg As New Regex("(?:<!--<EmailSubject>)(.*(?=</EmailSubject>-->))", RegexOptions.IgnorePatternWhitespace)
        Dim matches As MatchCollection = reg.Matches(FileContents)

        Dim mailSubject As String = String.Empty
        ' When the marker appears more than once, the last match wins. With no match the subject
        ' stays empty and the result begins with a space, for example " Alpha".
        For i As Integer = 0 To matches.Count - 1
            mailSubject = matches(i).Groups(1).ToString
        Next

        ' LastIndexOf returns -1 when there is no backslash, so adding 1 gives 0 and the whole
        ' name is kept.
        Return mailSubject + " " + ParentName.Substring(ParentName.LastIndexOf("\") + 1) + ""
    End Function


    ''' <summary>
    ''' Checks a filter value against a column type. Booleans must be exactly "True" or "False"
    ''' (case-sensitive), integers must be digits only, and strings always pass. Any other type
    ''' shows a warning, and because the function then ends without a Return, it yields False.
    ''' </summary>
    Private Function IsFilterValid(ByVal pFilter As String, ByVal pDataType As System.Type) As Boolean

        ' We should validate that the pFilter is ok before generating field.

        If pDataType Is GetType(Boolean) Then
            If pFilter = "False" OrElse pFilter = "True" Then
                Return True
            Else
                Return False
            End If
        ElseIf pDataType Is GetType(Integer) Then
            ' For example, "42" passes, while "-5", "4.2" and an empty string fail.
            If Regex.IsMatch(pFilter, "^[0-9]+$") AndAlso Not Regex.IsMatch(pFilter, "^[^0-9]$", RegexOptions.IgnorePatternWhitespace) Then
                Return True
            Else
                Return False
            End If
        ElseIf pDataType Is GetType(String) Then
            Return True
        Else
            MessageBox.Show("Unhandled Data Type", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Function

    ''' <summary>
    ''' Nothing compares equal to "" in Visual Basic, so a missing completion date also returns the
    ''' value unchanged.
    ''' </summary>
    Public Function StrikeThroughIfCompleted(ByVal pValue As String, ByVal pDateCompleted As String) As String
        ' For days that are completed, apply a strike-through
        If pDateCompleted = "" Then
            Return pValue
        Else
            ' Any non-empty completion date wraps the value for HTML output, for example "Write
            ' tests" becomes "<strike>Write tests</strike>".
            Return "<strike>" & pValue & "</strike>"
        End If
    End Function

    ''' <summary>
    ''' Adds or subtracts two "hours:minutes" strings, split by SplitTotalTime, and returns the
    ''' result in the same form. Empty or Nothing inputs count as "0:00".
    ''' </summary>
    Public Shared Function GetTimeSumOrDifference(ByVal pTimeTotal As String, ByVal pTimeItem As String, ByVal pSumOrDifference As SumOrDifference) As String
        If String.IsNullOrEmpty(pTimeItem) Then pTimeItem = "0:00"
        If String.IsNullOrEmpty(pTimeTotal) Then pTimeTotal = "0:00"

        ' CInt turns each minutes part into a whole number, rounding away any fraction.
        Dim Minutes1 As Double = CInt(SplitTotalTime(pTimeTotal, HoursOrMinutes.Minutes))
        Dim Minutes2 As Double = CInt(SplitTotalTime(pTimeItem, HoursOrMinutes.Minutes))

        Dim Hours As Double
        Dim hoursParts() As String


        Dim hourstemp As String = SplitTotalTime(pTimeTotal, HoursOrMinutes.Hours).ToString()
        ' An hours part containing a dot is read as days.hours, for example "1.5" becomes 1 * 24 +
        ' 5 = 29 hours. IndexOf > 0 requires at least one digit before the dot.
        If hourstemp <> "" And hourstemp.IndexOf(".") > 0 Then
            hoursParts = Split(hourstemp, ".")
            Hours = CInt(hoursParts(0)) * 24 + CInt(hoursParts(1))
        Else
            Hours = CInt(hourstemp)
        End If
        Dim CompletedHours As Double
        Dim hours_temp As Object
        hours_temp = SplitTotalTime(pTimeItem, HoursOrMinutes.Hours)
        ' A Nothing hours part for the item counts as zero hours; the total's hours part has no
        ' such guard.
        If hours_temp IsNot Nothing Then
            hourstemp = hours_temp.ToString()
            If hourstemp <> "" And hourstemp.IndexOf(".") > 0 Then
                hoursParts = Split(hourstemp, ".")
                CompletedHours = CInt(hoursParts(0)) * 24 + CInt(hoursParts(1))
            Else
                CompletedHours = CInt(hourstemp)
            End If

        Else
            CompletedHours = 0
        End If



        Dim MyBaseDate As Date = Date.Today

        ' TimeSpan carries extra minutes into hours, for example 1 hour and 90 minutes becomes
        ' 2:30.
        Dim ts1 As New TimeSpan(CInt(Hours), CInt(Minutes1), 0)
        Dim ts2 As New TimeSpan(CInt(CompletedHours), CInt(Minutes2), 0)

        ' Both spans are added to the same base date, so subtracting the two dates gives exactly
        ' ts1 minus ts2.
        Dim dtmBase1 As Date = MyBaseDate.Add(ts1)
        Dim dtmBase2 As Date = MyBaseDate.Add(ts2)

        Dim tsResult As TimeSpan

        If pSumOrDifference = SumOrDifference.Sum Then

            tsResult = ts1.Add(ts2)

        ElseIf pSumOrDifference = SumOrDifference.Difference Then
            tsResult = dtmBase1.Subtract(dtmBase2)

        Else
            ' An unexpected enum value leaves tsResult at zero after the message, so the result is
            ' "0:0".
            MessageBox.Show("Logic Error", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


        Dim HourSignString As String = String.Empty

        ' Negative hours round toward zero and the minutes are made positive. For example, -1:30
        ' has TotalHours -1.5, Ceiling gives -1, and the result is "-1:30".
        If tsResult.TotalHours < 0 Then
            Hours = Math.Ceiling(tsResult.TotalHours)

            If Hours = 0 Then
                ' A result between zero and minus one hour rounds to 0 hours, and CStr(0) has no
                ' sign, so the minus is added by hand: 1:00 minus 1:30 gives "-0:30".
                HourSignString = "-"
            End If
        Else
            Hours = Math.Floor(tsResult.TotalHours)
        End If

        Minutes1 = tsResult.Minutes

        ' Minutes are not zero-padded, so 2 hours 5 minutes is returned as "2:5".
        Return HourSignString & CStr(Hours) & ":" & CStr(Math.Abs(Minutes1))

    End Function

    ''' <summary>
    ''' The difference is always non-negative whichever span is larger. For example, estimate 10:00
    ''' with actual 12:30 gives "2:30", and so does estimate 12:30 with actual 10:00.
    ''' </summary>
    Public Shared Function GetTimeSumOrDifference(ByVal pEstimatedTime As System.TimeSpan, ByVal pActualTime As System.TimeSpan, ByVal pSumOrDifference As SumOrDifference) As String
        Dim sum As TimeSpan

        If pSumOrDifference = SumOrDifference.Difference Then
            If TimeSpan.Compare(pEstimatedTime, pActualTime) <= 0 Then
                sum = pActualTime.Subtract(pEstimatedTime)
            Else
                sum = pEstimatedTime.Subtract(pActualTime)
            End If

        Else
            sum = pEstimatedTime.Add(pActualTime)
        End If

        ' Days are folded into hours: 30 hours is 1 day 6 hours and comes out as "30:0", again
        ' with unpadded minutes.
        Return ((sum.Days * 24) + sum.Hours).ToString & ":" & sum.Minutes.ToString
    End Function

    ''' <summary>
    ''' Selects the operation for both GetTimeSumOrDifference overloads.
    ''' </summary>
    Enum SumOrDifference
        Sum
        Difference
    End Enum

    ''' <summary>
    ''' Checking Sort By fires its CheckedChanged handler and enables the sort combos. Refresh then
    ''' fills the lists and folder box, the preview shows the first report, and the status bar
    ''' reports the time since StartLoadTime.
    ''' </summary>
    Private Sub ReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        btnSortBy.Checked = True

        Me.Text = "Reports - " & strProductName & " " & strVersion

        ' This calls the Refresh override below, which repopulates the form, not just a repaint.
        Refresh()

        RefreshPreview()

        Dim mstime As TimeSpan = Now.Subtract(StartLoadTime)
        ReportsFormToolStripStatusLabel1.Text = String.Format("Load time: {0} seconds.", Math.Round(mstime.TotalSeconds, 1))


    End Sub

    ''' <summary>
    ''' Both column combos must be filled before the default sort direction and operator are
    ''' selected.
    ''' </summary>
    Private Sub FillColumnCombos()
        FillComboListWithReportColumnNames(cboSortBy)
        FillComboListWithReportColumnNames(cboFilterBy)

        ' cboSortDirection is Sorted, so its items are ASC then DESC and index 1 selects DESC. The
        ' operator list is unsorted, so index 0 is "=".
        cboSortDirection.SelectedIndex = 1
        cboComparisonOperator.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lists the columns of the table from CreateIncidentSummaryTable and preselects PNo. The table
    ''' must contain a PNo column, because its Ordinal is read without a check.
    ''' </summary>
    Public Sub FillComboListWithReportColumnNames(ByVal pControl As ComboBox)
        Dim ColProps As DataColumn

        Dim dt As DataTable = CreateIncidentSummaryTable()

        Dim items As ComboBox.ObjectCollection = pControl.Items
        items.Clear()

        For Each ColProps In dt.Columns
            ' The DataColumn objects themselves are stored. Whatever their ToString returns is the
            ' text that goes into the sort and filter expressions.
            items.Add(ColProps)
        Next

        items = Nothing

        If pControl.Items.Count > 0 Then
            pControl.SelectedIndex = dt.Columns("PNo").Ordinal
        End If
    End Sub

    Private Sub btnCustomize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomize.Click
        ' Process.Start on a folder path opens it in the Windows shell, where template files can
        ' be added or edited; they appear in the list after the next Refresh.
        Process.Start(_ReportDirectory)
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Refresh()
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Besides repainting, rebuilds the report list, the column combos and the enabled state of the
    ''' controls, then rewrites the folder box.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()

        FillList()

        FillColumnCombos()

        EnableFilterByControls()
        EnableSortByControls()

        If _foldersForReporting Is Nothing Then
            Dim f As Folder = ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder
            ' Shown as "Name (item count)", for example "Alpha (42)".
            txtFolder.Text = String.Format("{0} ({1})", f.DisplayName, f.Items.Count)
        Else
            txtFolder.Text = String.Empty
            For Each olFolder As OutlookFolder In _foldersForReporting
                ' Multi-folder mode lists one folder per line, each followed by a line break.
                txtFolder.Text += String.Format("{0} ({1})", olFolder.DisplayName, olFolder.Items.Count)
                txtFolder.Text += System.Environment.NewLine
            Next
        End If

    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub


    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New OptionsForm
        frm.CreateControl()
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    Private Sub mnuKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.vendor.example/kb/")
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' The filter column, operator and value box are usable only while Filter By is checked; No
    ''' Filter and Use Selection both disable them.
    ''' </summary>
    Private Sub EnableFilterByControls()
        If btnFilterBy.Checked Then
            txtFilterValue.Enabled = True
            cboFilterBy.Enabled = True
            cboComparisonOperator.Enabled = True
        Else
            txtFilterValue.Enabled = False
            cboFilterBy.Enabled = False
            cboComparisonOperator.Enabled = False
        End If
    End Sub

    Private Sub EnableSortByControls()

        ' The sort column and direction are usable only while Sort By is checked.
        If btnSortBy.Checked Then
            cboSortBy.Enabled = True
            cboSortDirection.Enabled = True
        Else
            cboSortBy.Enabled = False
            cboSortDirection.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' All three filter radio buttons route to EnableFilterByControls, since any change of checked
    ''' state can flip the controls.
    ''' </summary>
    Private Sub btnUseSelection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseSelection.CheckedChanged
        EnableFilterByControls()
    End Sub

    Private Sub btnNoFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoFilter.CheckedChanged
        EnableFilterByControls()
    End Sub

    Private Sub btnFilterBy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilterBy.CheckedChanged
        EnableFilterByControls()
    End Sub

    Private Sub btnSortBy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortBy.CheckedChanged
        EnableSortByControls()
    End Sub

    Private Sub btnNoSorting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoSorting.CheckedChanged
        EnableSortByControls()
    End Sub

    Private Sub cboReportList_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolTip1.SetToolTip(cboReportList, "Remember:" & Environment.NewLine & "1. If you are working on a new release, do not send a pre-release before sending a debrief" & Environment.NewLine & "2. Do not send a Debrief unless you have sent a pre-release first")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        SoundHelper.ProvideFeedbackWithSound(CYVETO.eXtremeEmails.Common.Sound.PositiveClick1)

        Me.Close()
    End Sub
    ''' <summary>
    ''' The description is chosen by list position. It depends on the templates arriving in this
    ''' order, with FillList's two Excel rows at positions 6 and 7.
    ''' </summary>
    Private Sub cboReportList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportList.SelectedIndexChanged
        RefreshPreview()
        Select Case cboReportList.SelectedIndex
            Case 0
                lblReportDescription.Text = "A summary of the goals and tasks to be completed in a release"
            Case 1
                lblReportDescription.Text = "A summary of the progress achieved in the release"
            Case 2
                lblReportDescription.Text = "An update to an existing item advising of request for additional hours"
            Case 3
                lblReportDescription.Text = "A summary of the major goals accomplished and tasks completed that are to be tested"
            Case 4
                lblReportDescription.Text = "A summary of the bugs and additional items and changes to be made, after the test has been successful"
            Case 5
                lblReportDescription.Text = "A summary of the tasks achieved in the new release that are used to inform users of the new version"
            Case 6
                lblReportDescription.Text = "Shows the number of hours worked by each employee in a particular release"
            Case 7
                lblReportDescription.Text = "Shows a summary of the total development hours taken to complete a release"
        End Select
    End Sub

    ''' <summary>
    ''' Excel rows map to "1" and "2" so that FileList.GetImagePath can find their preview images;
    ''' template rows pass their file name unchanged.
    ''' </summary>
    Private Function GetSelectedReportPath() As String
        Dim ReportName As String = String.Empty

        ' SelectedValue is the row's FileName through the combo's ValueMember.
        If cboReportList.SelectedValue.Equals(ExcelReportName.Excel_GraphEmployeeHours_Report.ToString()) Then
            Dim merge As Short = 1
            ReportName = merge.ToString()
        ElseIf cboReportList.SelectedValue.Equals(ExcelReportName.Excel_GraphProjectHours_Report.ToString()) Then
            Dim merge As Short = 2
            ReportName = merge.ToString()
        Else
            ReportName = cboReportList.SelectedValue
        End If
        Return ReportName
    End Function

    Private Sub RefreshPreview()
        Dim ReportName As String = GetSelectedReportPath()
        Dim ImagePath As String = FileList.GetImagePath(ReportName)


        ' A missing preview image clears the picture rather than leaving the previous report's
        ' image showing.
        If File.Exists(ImagePath) Then
            ReportPreview.Image = New Bitmap(ImagePath)
        Else
            ReportPreview.Image = Nothing
        End If
    End Sub

    Private Sub ReportPreview_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportPreview.DoubleClick
        EnlargeReport()
    End Sub


    ''' <summary>
    ''' Opens the selected report's preview image with the application registered for its file type;
    ''' it is shared by the double-click and button handlers.
    ''' </summary>
    Public Sub EnlargeReport()
        Try
            Dim ReportName As String = GetSelectedReportPath()
            Dim ImagePath As String = FileList.GetImagePath(ReportName)

            If File.Exists(ImagePath) Then
                Process.Start(ImagePath)
            End If

        Catch ex As Win32Exception
            ' The check matches the message text, so only this exact wording gets the friendly
            ' message; every other Win32 error is rethrown.
            If ex.Message.StartsWith("No application is associated with the specified file for this operation.") Then
                MessageBox.Show("There is currently no file association for GIF files. Please install and view at least one file before trying again", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Throw ex
            End If
        End Try
    End Sub

    Private Sub btnEnlargeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnlargeReport.Click

        EnlargeReport()

    End Sub

    Private Sub cboComparisonOperator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboComparisonOperator.SelectedIndexChanged

    End Sub

    Private Sub cboSortDirection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSortDirection.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Opens the sample reports page in the default browser.
    ''' </summary>
    Private Sub llbSampleReports_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbSampleReports.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example/eXtremeEmails/Reports/Default.aspx")
    End Sub
End Class
End Namespace
