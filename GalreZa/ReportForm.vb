Option Explicit On

Imports Microsoft.Office.Interop
Imports GalreZa.TimeLineReport
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.WindowsUI.Threading
Imports System.IO
Imports System.Text.RegularExpressions

Namespace GalreZa
''' <summary>
''' Report window that works in one of two modes: with no folder list it reports on Outlook's
''' current folder, and with a list from FoldersForReporting it runs the chosen report once per
''' folder. OK validates each folder, then routes to GenerateReportEmail or GenerateExcelReport.
''' Both read the folder from olfBeingProcessed. Sort and filter choices are read from the form's
''' controls at run time.
''' </summary>
Public Class ReportForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Constructors / Destructor "

    ''' <summary>
    ''' The Reports folder under the add-in's base directory is where FillList reads templates from
    ''' and what the Customize button opens.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        _ReportDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports")

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Set to True only when the user backs out at the Inbox prompt, and reset to False before each
    ''' report run.
    ''' </summary>
    Private IsCancelled As Boolean = False

    ''' <summary>
    ''' Fixed in the constructor; FillList and btnCustomise_Click both depend on it.
    ''' </summary>
    Dim _ReportDirectory As String

    ''' <summary>
    ''' Set this before the form is shown, because Refresh (called from Load) reads the list to fill
    ''' the folder box. An empty list still selects multi-folder mode; the loop then runs zero times
    ''' and the form just closes.
    ''' </summary>
    Public WriteOnly Property FoldersForReporting() As List(Of OutlookFolder)
        Set(ByVal value As List(Of OutlookFolder))
            ' Nothing is ignored, so once a list is given the form cannot be switched back to
            ' single-folder mode through this property.
            If value IsNot Nothing Then
                _foldersForReporting = value
            End If
        End Set
    End Property

#End Region

#Region " OK Click "

    ''' <summary>
    ''' Rebuilds the report list bound to cboReportList. The combo shows the DisplayName column and
    ''' uses the FileName column as its value.
    ''' </summary>
    Public Sub FillList()
        FileList.GetDataSet(_ReportDirectory, ReportList1)
        ' The two Excel graph entries are not template files, so they are appended by hand after
        ' the templates read from disk.
        ReportList1.ReportList.AddReportListRow(1, "6_Microsoft Excel Graph Employee Hours", 1)
        ReportList1.ReportList.AddReportListRow(2, "7_Microsoft Excel Graph Project Hours", 1)
        ' Marks the appended rows as unchanged, so the data set holds no pending additions.
        ReportList1.AcceptChanges()
        ' Windows Forms selects the first row once the bound list fills; Mono's leaves none.
        cboReportList.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Holds the progress dialog of the most recent e-mail report run.
    ''' </summary>
    Private progressForm As CYVETO.Framework.WindowsUI.Threading.ProgressForm

    Public IsMergedReports As Boolean = True
    ''' <summary>
    ''' Nothing means single-folder mode, using the current folder. Any list means multi-folder
    ''' mode. btnOK_Click, GenerateExcelReport, GenerateReportEmail and Refresh all branch on this.
    ''' </summary>
    Dim _foldersForReporting As List(Of OutlookFolder)
    ''' <summary>
    ''' Shared hand-off between btnOK_Click, which sets it per folder, and the Generate methods,
    ''' which read it instead of taking a parameter.
    ''' </summary>
    Private olfBeingProcessed As OutlookFolder

    ''' <summary>
    ''' Every early exit restores the cursor and re-enables OK before returning. Usage logging at
    ''' the end is reached only when no early exit fired, so refused or cancelled runs are not
    ''' logged.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ProvideFeedbackWithSound(Sound.ClickSound)

        'this handle the ui freeze problem
        Control.CheckForIllegalCrossThreadCalls = False

        TimeStart = Now

        ' Disabling OK keeps a second click from starting another run while this one is busy.
        Me.Cursor = Cursors.WaitCursor
        btnOK.Enabled = False

        Dim myAddIn As eXtremeEmails = eXtremeEmails.GetInstance()

        ' This check runs in both modes and looks only at the current folder, even when a folder
        ' list was supplied.
        If Not myAddIn.CanAccessCurrentFolder Then
            ConfigureExchangeServerMessage()
            Me.Cursor = Cursors.Default
            btnOK.Enabled = True
            Exit Sub
        End If

        ' Single-folder mode reads the folder at click time. If the user moved to another folder
        ' after the form opened, the report uses the new folder.
        If _foldersForReporting Is Nothing Then

            'Show modal message (instead of icon in status bar)
            olfBeingProcessed = OutlookFolder.Create(gOutlookApp.ActiveExplorer.CurrentFolder)

            ' Validity values not listed here fall through to report generation with no prompt.
            Select Case olfBeingProcessed.IsValidForReports
                Case OutlookFolder.FolderValidity.ReportsNotSupportedDeletedItems
                    MessageBox.Show("You cannot generate a report on the Deleted Items folder", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    btnOK.Enabled = True

                    Exit Sub

                Case OutlookFolder.FolderValidity.ReportsSupportedOK
                    ' With 42 items in a folder named Alpha, this reads "There are 42 items in the
                    ' selected folder 'Alpha' ?" followed by the continue question.
                    Dim message As String = String.Format("There are {0} items in the selected folder '{1}' ?" + Environment.NewLine + Environment.NewLine + "Continue to create report?", olfBeingProcessed.Items.Count, olfBeingProcessed.Name)
                    If MessageBox.Show(message, String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                        Me.Cursor = Cursors.Default
                        btnOK.Enabled = True
                        Exit Sub
                    End If

                ' Cancel here closes the whole form instead of just returning to it.
                Case OutlookFolder.FolderValidity.ReportsNotSupportedInbox
                    If MessageBox.Show("You have selected the ""Inbox"" folder. If this is incorrect, please press ""Cancel"" button." + Environment.NewLine + "Then select the correct folder and click the ""Reports"" button again.", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                        IsCancelled = True
                        Me.Cursor = Cursors.Default
                        btnOK.Enabled = True
                        Me.Close()
                        Exit Sub
                    End If
            End Select

            IsCancelled = False
            ' The combo is bound to the ReportList table, so each item is a DataRowView whose Row
            ' is a ReportListRow. An item must be selected.
            Dim selectedReport As ReportList.ReportListRow = CType(cboReportList.SelectedItem, System.Data.DataRowView).Row

            Try
                ' The row's ReportType picks the path. For Excel rows, the FileName value is
                ' converted to an ExcelReportName to choose the chart.
                If CInt(selectedReport.ReportType) = ReportType.MailReport Then
                    GenerateReportEmail()
                ElseIf CInt(selectedReport.ReportType) = ReportType.ExcelReport Then
                    GenerateExcelReport(CType(selectedReport.FileName, ExcelReportName))
                    ' Excel is released straight after the single report here.
                    HoursReport.ReleaseExcel()
                End If

            Catch ex As ApplicationException

                If ex.ToString = "Cancel Clicked" Then
                    MessageBox.Show("Report generation has been canceled", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show(ex.Message, String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End Try
        Else
            'Loop through folders
            For Each Folders As OutlookFolder In _foldersForReporting
                ' Keeps the form in front while this folder's prompts are shown. It is switched
                ' back off before generating, so windows opened by the report can appear over it.
                Me.TopMost = True

                'Show modal message (instead of icon in status bar)
                olfBeingProcessed = Folders

                Select Case olfBeingProcessed.IsValidForReports
                    ' A Deleted Items folder ends the whole run: later folders in the list are not
                    ' processed and the form stays open.
                    Case OutlookFolder.FolderValidity.ReportsNotSupportedDeletedItems
                        MessageBox.Show("You cannot generate a report on the Deleted Items folder", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Cursor = Cursors.Default
                        btnOK.Enabled = True

                        Exit Sub

                    Case OutlookFolder.FolderValidity.ReportsSupportedOK
                        Dim message As String = String.Format("There are {0} items in the selected folder '{1}' ?" + Environment.NewLine + Environment.NewLine + "Continue to create report?", olfBeingProcessed.Items.Count, olfBeingProcessed.Name)
                        If MessageBox.Show(message, String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                            Me.Cursor = Cursors.Default
                            btnOK.Enabled = True
                            Exit Sub
                        End If

                    Case OutlookFolder.FolderValidity.ReportsNotSupportedInbox
                        If MessageBox.Show("You have selected the ""Inbox"" folder. If this is incorrect, please press ""Cancel"" button." + Environment.NewLine + "Then select the correct folder and click the ""Reports"" button again.", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                            IsCancelled = True
                            Me.Cursor = Cursors.Default
                            btnOK.Enabled = True
                            Me.Close()
                            Exit Sub
                        End If
                End Select

                IsCancelled = False
                Dim selectedReport As ReportList.ReportListRow = CType(cboReportList.SelectedItem, System.Data.DataRowView).Row

                Me.TopMost = False

                ' An error on one folder is reported, and the loop then moves on to the next
                ' folder.
                Try
                    If CInt(selectedReport.ReportType) = ReportType.MailReport Then
                        GenerateReportEmail()
                    ElseIf CInt(selectedReport.ReportType) = ReportType.ExcelReport Then
                        GenerateExcelReport(CType(selectedReport.FileName, ExcelReportName))
                    End If
                Catch ex As ApplicationException
                    If ex.ToString = "Cancel Clicked" Then
                        MessageBox.Show("Report generation has been canceled", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show(ex.Message, String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End Try
            Next

            ' Called once after all folders, not once per folder as in the single-folder branch.
            HoursReport.ReleaseExcel()

            ' Close does not end this method, so the usage logging and cursor reset below still
            ' run.
            Me.Close()
        End If

        Dim reportTypeName As String = ""
        ' Relies on the list positions: five templates first, then the two Excel rows added in
        ' FillList. Any index past 6 logs an empty name. Keep this in step with the descriptions
        ' in cboReportList_SelectedIndexChanged.
        Select Case cboReportList.SelectedIndex
            Case 0
                reportTypeName = "Report Pre-Release"
            Case 1
                reportTypeName = "Report Test Please"
            Case 2
                reportTypeName = "Report Test Please Reply"
            Case 3
                reportTypeName = "Report Client Debrief"
            Case 4
                reportTypeName = "Report New Version"
            Case 5
                reportTypeName = "Report Excel EmployeeHours"
            Case 6
                reportTypeName = "Report Excel ProjectHours"
        End Select
        Common.LogUsage(reportTypeName)

        Me.Cursor = Cursors.Default
        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Works on olfBeingProcessed as set by btnOK_Click. Folder validity is checked by the caller,
    ''' and the Excel session is released by the caller.
    ''' </summary>
    Private Sub GenerateExcelReport(ByVal reportName As ExcelReportName)
        Select Case reportName

            Case ExcelReportName.GraphEmployeeHours
                Dim employeeHoursReport As EmployeeHoursReport = New EmployeeHoursReport
                ' The folder is handed to the employee report only in multi-folder mode. In
                ' single-folder mode the report object keeps its own default.
                If Not _foldersForReporting Is Nothing Then
                    employeeHoursReport.FolderBeingProcessed = olfBeingProcessed
                End If
                employeeHoursReport.GenerateGraphSummary("Employee Hours Report")
                ' When there are no completed tasks only the cursor is reset. Otherwise the
                ' folder's COM object is released and the field cleared, so its MapiFolder is not
                ' touched after release.
                If (employeeHoursReport.IsZeroCompletedTask = True) Then
                    Me.Cursor = Cursors.Default
                Else
                    'release com object
                    If System.Runtime.InteropServices.Marshal.IsComObject(olfBeingProcessed.MapiFolder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(olfBeingProcessed.MapiFolder)
                    olfBeingProcessed = Nothing
                End If
            Case ExcelReportName.Timeline

                Try
                    'select date
                    Dim frm As DateSelect = New DateSelect
                    ' Modal: the code below runs only after the date dialog closes.
                    frm.ShowDialog()
                    ' Nothing on a Date means its default value, so the timeline runs only when
                    ' the dialog set a date. Otherwise the method returns quietly.
                    If frm.SelectedDate <> Nothing Then
                        TimeLineReport.Generate(frm.SelectedDate)
                    Else
                        Exit Sub
                    End If
                Catch ex As InvalidStringFormatForTimeSpanException
                    ' Names the failing item by its parent folder path and subject, then abandons
                    ' the timeline.
                    MessageBox.Show("Invalid time format found on Outlook item " & ex.OutlookItem.Parent.FullName _
                                    & "\" & ex.OutlookItem.Subject & "." & Environment.NewLine & _
                                    "The report cannot be generated.", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

            Case ExcelReportName.GraphProjectHours
                Dim selectedFolder As Objects.Folder = olfBeingProcessed


                ' The test is case-sensitive and covers the whole path. For example, a path ending
                ' in "\Alpha\Release 2" triggers the warning, and answering No skips the report.
                If selectedFolder.FullName.Contains("Release") Then
                    If MessageBox.Show("You have selected the folder " & selectedFolder.FullName & _
                         " which appears to be a folder too high." & _
                         Environment.NewLine & "This report is designed to select the project folder that has the release folders under it." & Environment.NewLine & Environment.NewLine & _
                         "Do you want to continue anyway?", _
                        "Do you want to contine?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If
                Dim projectHoursReport As ProjectHoursReport = New ProjectHoursReport
                ' The folder of this pass, so each of several folders gets its own sheet.
                projectHoursReport.FolderBeingProcessed = olfBeingProcessed
                projectHoursReport.GenerateGraphSummary("Project Hours Report")
        End Select

    End Sub

    ''' <summary>
    ''' Builds a DataView-style filter expression from the three filter controls. It returns an
    ''' empty string when the value fails IsFilterValid, and the report then runs unfiltered, with
    ''' only the error icon marking the problem.
    ''' </summary>
    Private Function GetReportFilter() As String
        Dim reportFilter As String = String.Empty
        ' replace single quotes with 2 single quotes (SQL standard)
        Dim filterValue As String = txtFilterValue.Text.Replace("'", "''")

        ' need to put some quotes around anything that is a string
        If cboFilterBy.SelectedItem.DataType Is GetType(String) Then
            ' Escaped and quoted here only, so the box keeps what was typed for the next folder.
            ' For example, O'Brien on a string column becomes 'O''Brien' in the filter.
            filterValue = "'" & filterValue & "'"
        End If

        ' check if filter is formatted validly
        If Not IsFilterValid(filterValue, cboFilterBy.SelectedItem.DataType) Then
            ' The error icon is set or cleared on every call, so a later valid value removes an
            ' earlier warning.
            FormErrorProvider.SetError(txtFilterValue, "The filter value is invalid.")
        Else
            FormErrorProvider.SetError(txtFilterValue, "")

            ' chop off the last * as it will interfere with the filter
            If cboComparisonOperator.SelectedItem.ToString = "=" And _
                cboFilterBy.SelectedItem.DataType Is GetType(String) And _
                (filterValue.IndexOf("*") = 1 Or filterValue.LastIndexOf("*") = filterValue.Length - 2) Then
                ' "=" on a string column with * just inside either quote becomes LIKE. For
                ' example, 'Smith*' has length 8 and its last * is at index 6 = 8 - 2, giving
                ' "column LIKE 'Smith*'".
                reportFilter = String.Format("{0} LIKE {1}", cboFilterBy.SelectedItem.ToString, filterValue)
            Else
                ' Otherwise a plain comparison is built. For example, an Integer column with ">"
                ' and 5 gives the column name, the operator and 5 separated by spaces.
                reportFilter = String.Format("{0} {1} {2}", cboFilterBy.SelectedItem.ToString, cboComparisonOperator.SelectedItem.ToString, filterValue)
            End If
        End If
        Return reportFilter
    End Function

    ''' <summary>
    ''' Gathers template, sort, filter and subject, then runs ReportGenerator inside a modal
    ''' progress form. It displays the created message, or offers an empty message when the
    ''' generator signals no data with an ApplicationException.
    ''' </summary>
    Private Sub GenerateReportEmail()
        Dim completedFolder As OutlookFolder
        completedFolder = olfBeingProcessed

        If completedFolder Is Nothing Then
            MessageBox.Show("The current folder is invalid. It may have been moved or deleted.", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Me.Cursor = Cursors.WaitCursor

            Try


                Dim pri As Integer = 0
                ' Column 0 of the selected row holds the template file path. The same path is
                ' later read for the subject line.
                Dim strReportFile As String = CStr(cboReportList.SelectedItem.Row.Item(0).ToString)
                If strReportFile = String.Empty Then
                    MessageBox.Show("Cannot locate the file you specified", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Exit Sub inside this Try still runs the Finally below, so the cursor is
                    ' restored.
                    Exit Sub
                End If


                If completedFolder Is Nothing Then
                    Exit Sub
                End If

                Dim fullFolderPath As String = completedFolder.FullName
                Dim strSubjectTitle As String = "Release Summary"
                Dim strEmailBody As String = String.Empty
                Dim reportFilter As String = String.Empty
                If btnFilterBy.Checked Then
                    reportFilter = GetReportFilter()
                End If
                ' With sorting on, Load's defaults give "DateCompleted ASC": the column combo
                ' selects DateCompleted and the direction combo's first item is ASC. With sorting
                ' off, PNo ASC is used.
                Dim reportSort As String = "PNo ASC"
                If btnSortBy.Checked Then
                    reportSort = cboSortBy.SelectedItem.ToString & " " & cboSortDirection.SelectedItem.ToString
                End If

                Dim strEmailSubject As String = CStr(GetReportSubjectFromFile(strReportFile, fullFolderPath))
                ' ReportGenerator receives these seven values by position, so their order is part
                ' of its contract. btnUseSelection is passed as the control itself, not its
                ' Checked value.
                Dim arrRunParams() As Object = {btnUseSelection, strEmailBody, strReportFile, reportSort, reportFilter, fullFolderPath, strEmailSubject}

                Dim objReportGenerator As New ReportGenerator(arrRunParams)
                objReportGenerator.FolderBeingProcessed = olfBeingProcessed

                Dim dlgRes As DialogResult
                Try
                    ' ShowDialog is modal, so CreatedMessage is read only after the progress form
                    ' closes.
                    progressForm = New CYVETO.Framework.WindowsUI.Threading.ProgressForm(objReportGenerator, True, True)
                    progressForm.CancelEnabled = True
                    progressForm.StartPosition = FormStartPosition.CenterParent
                    dlgRes = progressForm.ShowDialog(Me)

                    If Not objReportGenerator.CreatedMessage Is Nothing Then
                        objReportGenerator.CreatedMessage.Display(False)
                        Dim objRptStandard As Outlook.MailItem

                        Try
                            objRptStandard = objReportGenerator.CreatedMessage.StandardDouble()

                            If Not objRptStandard Is Nothing Then
                                ' For a Word editor the e-mail document is switched to landscape.
                                ' Any failure is only written to debug output, and the message
                                ' stays displayed.
                                Dim isWordEditor As Boolean = objRptStandard.GetInspector.IsWordMail


                                If isWordEditor Then
                                    Dim objEmailDoc As Word.Document = CType(objRptStandard.GetInspector.WordEditor, Word.Document)

                                    objEmailDoc.PageSetup.Orientation = Word.WdOrientation.wdOrientLandscape

                                End If
                            End If

                        Catch ex As Exception
                            Debug.WriteLine("There is not proper Microsoft.Word library")
                        End Try

                        ' In multi-folder mode the form stays open so the loop in btnOK_Click can
                        ' go on to the next folder.
                        If _foldersForReporting Is Nothing Then
                            Me.Close()
                        End If

                    End If


                Catch exAppException As ApplicationException
                    ' The report contains no data
                    If MessageBox.Show("The Report does not contain any data. Display the empty report?", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    Else
                        Dim emailReport As MailItem = OutlookItem.Create(gOutlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem))

                        ' strEmailBody is still empty here, since values placed in the array
                        ' cannot change this local. The new message therefore carries only the
                        ' subject.
                        emailReport.HTMLBody = strEmailBody
                        emailReport.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
                        emailReport.Subject = CStr(GetReportSubjectFromFile(strReportFile, fullFolderPath))
                        Me.Close()
                        emailReport.Display(False)

                    End If

                End Try

            Catch exCOM As System.Runtime.InteropServices.COMException
                ' COM failures anywhere in the run are shown as an error box instead of
                ' propagating.
                MessageBox.Show(exCOM.Message, String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Restore the cursor whatever happens
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole template and takes the text between the EmailSubject comment markers. It
    ''' appends the last segment of ParentName, the text after the final backslash, or the whole
    ''' name when there is none.
    ''' </summary>
    Friend Function GetReportSubjectFromFile(ByVal fullFilePath As String, ByVal ParentName As String) As Object
        Dim sr As StreamReader = New StreamReader(fullFilePath)
        Dim strBuffer As String = sr.ReadToEnd
        Dim strMatch As String
        sr.Close()

        ' "." does not match a line break, so the subject and both markers must sit on one line.
        Dim objRegEx As New Regex("(?:<!--<EmailSubject>)(.*(?=</EmailSubject>-->))", RegexOptions.IgnorePatternWhitespace)
        Dim colMatches As MatchCollection = objRegEx.Matches(strBuffer)

        ' When the marker appears more than once, the last match wins.
        For pri As Integer = 0 To colMatches.Count - 1
            strMatch = colMatches(pri).Groups(1).ToString
        Next

        ' A template with subject "Release Summary" and folder path ending in "\Alpha" gives
        ' "Release Summary Alpha". With no marker the result is a space followed by the folder
        ' name.
        Return strMatch & " " & ParentName.Substring(ParentName.LastIndexOf("\") + 1) & ""

    End Function

    ''' <summary>
    ''' Validates the filter value for the chosen column type. String values arrive already quoted
    ''' by GetReportFilter and always pass.
    ''' </summary>
    Private Function IsFilterValid(ByVal pFilter As String, ByVal pDataType As Type) As Boolean
        ' Exact, case-sensitive match: "True" passes, "true" fails.
        If pDataType Is GetType(Boolean) Then
            If Not pFilter = "False" AndAlso Not pFilter = "True" Then
                Return False
            End If
        ElseIf pDataType Is GetType(Integer) Then
            ' Only unsigned digit runs pass. For example, "12" passes, while "-3" and "1.5" fail.
            If Not Regex.IsMatch(pFilter, "^[0-9]+$") OrElse Regex.IsMatch(pFilter, "^[^0-9]$", RegexOptions.IgnorePatternWhitespace) Then
                Return False
            End If
        ElseIf pDataType Is GetType(String) Then
            ' Strings should be fine to filter
            Return True
        Else
            ' Any other column type, such as a date column, is rejected with a message box.
            MessageBox.Show("Unhandled Data Type", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' An empty or Nothing completion date leaves the value plain. Any other date wraps it, so "Fix
    ''' login" becomes &lt;strike&gt;Fix login&lt;/strike&gt;.
    ''' </summary>
    Public Function StrikeThroughIfCompleted(ByVal pValue As String, ByVal pDateCompleted As String) As String
        If pDateCompleted = "" Then
            Return pValue
        Else
            Return "<strike>" & pValue & "</strike>"
        End If
    End Function
#End Region

#Region " Date calculations "

    Public Enum SumOrDifference
        Sum
        Difference
    End Enum

    ''' <summary>
    ''' Takes two hour:minute texts split by SplitTotalTime and returns their sum or difference as
    ''' hours:minutes. Minutes are not zero-padded, so 2 hours 5 minutes prints as "2:5".
    ''' </summary>
    Public Shared Shadows Function GetTimeSumOrDifference(ByVal pTimeTotal As String, ByVal pTimeItem As String, ByVal pSumOrDifference As SumOrDifference) As String
        Dim strHours As String
        Dim splithours() As String

        Dim dtmDate As Date = DateTime.Today

        ' The minute parts are kept separately and passed as the minutes argument of each TimeSpan
        ' below.
        Dim iHoursTotal As Double = CInt(SplitTotalTime(pTimeTotal, HoursOrMinutes.Minutes))
        Dim iHoursTask As Double = CInt(SplitTotalTime(pTimeItem, HoursOrMinutes.Minutes))

        Dim dblHoursTotal As Double
        Dim dblHoursTask As Double

        strHours = SplitTotalTime(pTimeTotal, HoursOrMinutes.Hours).ToString

        ' An hours text with a dot after its first character is read as days.hours. For example,
        ' "1.5" gives 1 * 24 + 5 = 29 hours.
        If strHours <> "" And strHours.IndexOf(".") > 0 Then
            splithours = Split(strHours, ".")
            dblHoursTotal = CInt(splithours(0)) * 24 + CInt(splithours(1))
        Else
            dblHoursTotal = CInt(strHours)
        End If

        ' A missing item time counts as zero hours.
        Dim tmp As Object = SplitTotalTime(pTimeItem, HoursOrMinutes.Hours)

        If Not tmp Is Nothing Then
            strHours = tmp.ToString
            If strHours <> "" And strHours.IndexOf(".") > 0 Then
                splithours = Split(strHours, ".")
                dblHoursTask = CInt(splithours(0)) * 24 + CInt(splithours(1))
            Else
                dblHoursTask = CInt(strHours)
            End If
        Else
            dblHoursTask = 0
        End If


        Dim dtTotal As DateTime = dtmDate.Add(New TimeSpan(dblHoursTotal, iHoursTotal, 0))
        Dim dtTask As DateTime = dtmDate.Add(New TimeSpan(dblHoursTask, iHoursTask, 0))

        Dim tsResult As TimeSpan

        If pSumOrDifference = SumOrDifference.Sum Then
            tsResult = New TimeSpan(dblHoursTotal, iHoursTotal, 0) + New TimeSpan(dblHoursTask, iHoursTask, 0)
        ElseIf pSumOrDifference = SumOrDifference.Difference Then
            ' Both spans are added to today's date and subtracted. The result equals total minus
            ' item.
            tsResult = dtTotal.Subtract(dtTask)
        Else
            MessageBox.Show("Logic Error", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Dim strSign As String

        ' Hours round toward zero. Total 1:00 minus item 1:30 is -0.5 hours; Ceiling gives 0,
        ' which would lose the sign, so "-" is added to give "-0:30". For -1.5 hours, Ceiling
        ' gives -1, which keeps its own sign, giving "-1:30".
        If tsResult.TotalHours < 0 Then
            dblHoursTotal = Math.Ceiling(tsResult.TotalHours)

            If dblHoursTotal = 0 Then
                strSign = "-"
            End If
        Else
            dblHoursTotal = Math.Floor(tsResult.TotalHours)
        End If

        iHoursTotal = tsResult.Minutes

        ' Minutes of a negative span are negative, so Math.Abs prints them without a second minus
        ' sign.
        Return strSign & dblHoursTotal & ":" & Math.Abs(iHoursTotal)
    End Function

    ''' <summary>
    ''' TimeSpan version: Difference always returns the absolute gap, so estimated 2:00 and actual
    ''' 3:30 give "1:30" in either order. Sum adds the two spans.
    ''' </summary>
    Public Shared Shadows Function GetTimeSumOrDifference(ByVal pEstimatedTime As TimeSpan, ByVal pActualTime As TimeSpan, ByVal pSumOrDifference As SumOrDifference) As String
        Dim tsResult As TimeSpan

        If pSumOrDifference = SumOrDifference.Difference Then
            If pEstimatedTime > pActualTime Then
                tsResult = pEstimatedTime.Subtract(pActualTime)
            Else
                tsResult = pActualTime.Subtract(pEstimatedTime)
            End If
        Else
            tsResult = pEstimatedTime.Add(pActualTime)
        End If

        ' Whole days are folded into hours. For example, 1 day 2 hours 5 minutes prints as "26:5".
        Return (tsResult.Days * 24 + tsResult.Hours).ToString & ":" & tsResult.Minutes.ToString
    End Function

#End Region

#Region " Report List Box, Column List Box, Text Box and their handling "

#Region " Form. move into a seperate class "

    Private Sub ReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checking Sort By clears No Sorting in the same panel, so reports are sorted by default.
        Me.btnSortBy.Checked = True
        Refresh()
        RefreshPreview()
        ' Shown in the status bar as seconds to one decimal, counted from StartLoadTime.
        Dim loadTime As TimeSpan = DateTime.Now.Subtract(StartLoadTime)
        ReportsFormToolStripStatusLabel1.Text = String.Format("Load time: {0} seconds.", Math.Round(loadTime.TotalSeconds, 1))
    End Sub

    ''' <summary>
    ''' Fills both column combos from the same table, then selects the first direction (ASC, since
    ''' that list is sorted) and the "=" operator.
    ''' </summary>
    Private Sub FillColumnCombos()
        FillComboListWithReportColumnNames(cboSortBy)
        FillComboListWithReportColumnNames(cboFilterBy)
        cboSortDirection.SelectedIndex = 0
        cboComparisonOperator.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The items are DataColumn objects, not strings. GetReportFilter reads their DataType, and the
    ''' combo shows each column by its ToString.
    ''' </summary>
    Public Function FillComboListWithReportColumnNames(ByVal pControl As ComboBox) As DataSet
        ' Happens after the report template is loaded
        Dim t As DataTable = CreateIncidentSummaryTable()

        With pControl.Items
            .Clear()
            ' add the columns to the combo box
            For Each col As DataColumn In t.Columns
                .Add(col)
            Next
        End With

        'Select Date completed in the dropdowns as the default
        If pControl.Items.Count > 0 Then
            ' The table must have a DateCompleted column, because its position becomes the default
            ' selection in both combos.
            pControl.SelectedIndex = t.Columns("DateCompleted").Ordinal
        End If
    End Function
#End Region

#Region " Button-clicks "

    Private Sub btnCustomise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomise.Click
        ' Opens the template directory in the shell, so users can add or edit templates that
        ' FillList will pick up.
        OpenURL(_ReportDirectory)
    End Sub

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Cursor.Current = Cursors.WaitCursor
            Refresh()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each call rebuilds the report list and the column combos, which resets their selections,
    ''' then re-applies the enabled state of the sort and filter controls.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        If mEnabledChanging Then Exit Sub
        FillList()
        FillColumnCombos()
        EnableFilterByControls()
        EnableSortByControls()

        If _foldersForReporting Is Nothing Then
            ' Single-folder mode shows the current folder as name and count, for example "Tasks
            ' (42)".
            Dim selectedFolder As Objects.Folder = ThisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder

            ' Update the text box to show the item count
            lblFolder.Text = String.Format("{0} ({1})", selectedFolder.DisplayName, selectedFolder.Items.Count)
        Else
            lblFolder.Text = String.Empty

            ' Multi-folder mode writes one "name (count)" line per folder into the multiline,
            ' read-only box.
            For Each selectedFolder As OutlookFolder In _foldersForReporting
                lblFolder.Text &= String.Format("{0} ({1})", selectedFolder.DisplayName, selectedFolder.Items.Count)
                lblFolder.Text &= Environment.NewLine
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mono's Control.OnEnabledChanged calls Refresh (Windows only repaints), and each modal dialog
    ''' disables and re-enables the open forms: that Refresh only repaints, keeping the choices made.
    ''' </summary>
    Private mEnabledChanging As Boolean

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        mEnabledChanging = True
        Try
            MyBase.OnEnabledChanged(e)
        Finally
            mEnabledChanging = False
        End Try
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim optionsForm As New OptionsForm()
        optionsForm.CreateControl()
        optionsForm.ShowDialog()
        optionsForm.Dispose()
    End Sub

    Private Sub mnuKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        basCYVETOUtils.OpenURL("http://www.vendor.example/kb/")
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objAboutForm As New CYVETO.Registration.Registration(enmTypeOfUses, intNoOfTrialUses, strProductName, verVersion, strDescription, strDocoLink, strCYVETOProductsLink)
        objAboutForm.ShowAbout()
    End Sub


#End Region

#Region " Enable / disable filter and sort controls "

    ''' <summary>
    ''' The value, column and operator controls are usable only while Filter Folder By is checked.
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
        If btnSortBy.Checked Then
            cboSortBy.Enabled = True
            cboSortDirection.Enabled = True
        Else
            cboSortBy.Enabled = False
            cboSortDirection.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' All three filter radio buttons share one panel, so a change on any of them can change the
    ''' Filter By state.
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

#End Region

#Region " ToolTips "

    Private Sub cboReportList_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolTip1.SetToolTip(cboReportList, "Remember:" & Environment.NewLine & _
                             "1. If you are working on a new release, do not send a pre-release before sending a debrief" & Environment.NewLine & _
                             "2. Do not send a Debrief unless you have sent a pre-release first")
    End Sub

#End Region

#Region "Cancel functionlity"

    ''' <summary>
    ''' The button is also the form's CancelButton with a Cancel dialog result; the explicit Close
    ''' covers the form being shown without ShowDialog.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ProvideFeedbackWithSound(Sound.ClickSound)
        Me.Close()
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' The description chosen by list position must follow the same order as the usage names in
    ''' btnOK_Click.
    ''' </summary>
    Private Sub cboReportList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportList.SelectedIndexChanged
        RefreshPreview()
        Select Case cboReportList.SelectedIndex
            Case 0
                Label1.Text = "A summary of the goals and tasks to be completed in a release"
            Case 1
                Label1.Text = "A summary of the progress achieved in the release"
            Case 2
                Label1.Text = "A summary of the major goals accomplished and tasks completed that are to be tested"
            Case 3
                Label1.Text = "A summary of the bugs and additional items and changes to be made, after the test has been successful"
            Case 4
                Label1.Text = "A summary of the tasks achieved in the new release that are used to inform users of the new version"
            Case 5
                Label1.Text = "Shows the number of hours worked by each employee in a particular release"
            Case 6
                Label1.Text = "Shows a summary of the total development hours taken to complete a release"
        End Select

    End Sub

    ''' <summary>
    ''' Uses the selected FileName value to find a preview image. When no image exists the box is
    ''' cleared, so the previous report's picture is not left showing.
    ''' </summary>
    Private Sub RefreshPreview()
        Dim path As String = FileList.GetImagePath(CType(Me.cboReportList.SelectedValue, String))
        If File.Exists(path) Then
            Me.ReportPreview.Image = New Bitmap(path)
        Else
            Me.ReportPreview.Image = Nothing
        End If
    End Sub

    Private Sub ReportPreview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportPreview.DoubleClick
        EnlargeReport()
    End Sub

    ''' <summary>
    ''' Opens the preview image in the program associated with its file type.
    ''' </summary>
    Public Sub EnlargeReport()
        Try
            Dim path As String = FileList.GetImagePath(CType(Me.cboReportList.SelectedValue, String))
            If File.Exists(path) Then
                OpenURL(path)
            End If
        Catch ex As System.ComponentModel.Win32Exception
            ' A missing file association gets a guidance message; any other Win32 error is
            ' rethrown.
            If ex.Message.StartsWith("No application is associated with the specified file for this operation.") Then
                MessageBox.Show("There is currently no file association for GIF files. Please install and view at least one file before trying again", String.Format("{0} {1}", strProductName, strVersion), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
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


    Private Sub llbSampleReports_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbSampleReports.LinkClicked
        ' Opens the sample reports page in the default browser.
        basCYVETOUtils.OpenURL("http://www.vendor.example/eXtremeEmails/Reports/Default.aspx")
    End Sub

End Class
End Namespace
