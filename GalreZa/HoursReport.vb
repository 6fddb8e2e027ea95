Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports CYVETO.Framework.VSTO.Outlook

Namespace GalreZa
''' <summary>
''' Hours report base class
''' </summary>
''' <remarks></remarks>
Public MustInherit Class HoursReport

    ''' <summary>
    ''' Shared log writer, created once for the whole type rather than per report.
    ''' </summary>
    Private Shared mLogWriter As IO.StreamWriter
    ''' <summary>
    ''' Runs once, before the type is first used; opens the log file in the user's local application
    ''' data folder and overwrites any earlier content, because append is False.
    ''' </summary>
    Shared Sub New()
        ' On disk logging
        mLogWriter = New IO.StreamWriter(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ExtremeEmail.txt"), False)
        ' AutoFlush sends each write straight to disk, so nothing stays buffered if the add-in
        ' stops.
        mLogWriter.AutoFlush = True
    End Sub
    'The Folder that is being processed
    Public FolderBeingProcessed As OutlookFolder

    ''' <summary>
    ''' An Excel instance
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared ExcelReference As Excel.Application = Nothing

    ''' <summary>
    ''' Generate a graph summary
    ''' </summary>
    ''' <param name="reportName">The name of the report</param>
    ''' <remarks></remarks>
    Public Sub GenerateGraphSummary(ByVal reportName As String)
        ' Rows 1 to 5 hold the title, description, folder link, note and column headings, so the
        ' data rows start at row 6.
        Const STARTING_ROW As Integer = 6

        Dim excelApp As Excel.Application
        Dim wb As Excel.Workbook
        Dim wks As Excel.Worksheet
        Dim charts As Excel.ChartObjects
        Dim chartObj As Excel.ChartObject
        Dim chart As Excel.Chart
        Dim chartRange As Excel.Range
        Dim seriesCollection As Excel.SeriesCollection
        Dim series As Excel.Series
        Dim orgCulture As Globalization.CultureInfo
        Dim c As Excel.Range
        Dim vt As Excel.Range
        ' Counter points at the next free row; after the data loop it points at the row that holds
        ' the total.
        Dim counter As Integer = STARTING_ROW
        
        Try
            'Get current culture, excel is english only
            orgCulture = Threading.Thread.CurrentThread.CurrentCulture
            'Always use English loal Culture in excel
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            ' The first report starts Excel, keeps only the last sheet of the new workbook and
            ' stores the instance in the shared field. Later reports reuse that instance and add
            ' a new sheet to its active workbook, so reports build up as sheets of one workbook.
            If ExcelReference IsNot Nothing Then
                Try
                    wb = ExcelReference.ActiveWorkbook
                Catch ex As Runtime.InteropServices.COMException
                    ReleaseExcel()
                End Try
            End If
            If ExcelReference Is Nothing Then
                excelApp = New Excel.ApplicationClass
                wb = excelApp.Workbooks.Add
                ' Alerts are off only around the deletes, so Excel does not ask to confirm
                ' removing the sheets.
                excelApp.DisplayAlerts = False
                Do While wb.Worksheets.Count > 1
                    CType(wb.Worksheets(1), Excel.Worksheet).Delete()
                Loop
                wks = wb.Worksheets(1)
                excelApp.DisplayAlerts = True
                ExcelReference = excelApp
            Else
                excelApp = ExcelReference
                If wb Is Nothing Then wb = excelApp.Workbooks.Add
                wks = wb.Sheets.Add
            End If

            wks.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape
            ' The derived GetHours fills this table with a row label as key and a TimeSpan as
            ' value. A Hashtable has no set order, which is why the rows are sorted after they are
            ' written.
            Dim sumList As IDictionary = New Hashtable
            ' The return value is the grand total, written below the data rows.
            Dim sum As TimeSpan = GetHours(sumList)

            Dim outlookMapiFolder As Outlook.MAPIFolder = Nothing
            Dim actionFolderURL As String
            Try
                'Get the outlook folder 
                If FolderBeingProcessed Is Nothing Then
                    ' Without a set folder the explorer's current folder is used. Only that folder
                    ' is released in Finally, because the MapiFolder of FolderBeingProcessed
                    ' belongs to that object.
                    outlookMapiFolder = basGlobals.gOutlookApp.ActiveExplorer.CurrentFolder
                Else
                    outlookMapiFolder = FolderBeingProcessed.MapiFolder
                End If
                ' Gives an empty string when the folder path cannot be mapped to a URL.
                actionFolderURL = GetFolderURL(outlookMapiFolder)
            Finally
                If outlookMapiFolder IsNot Nothing AndAlso FolderBeingProcessed Is Nothing Then
                    'outlookFolder is internal ( A comvisible cached object). 
                    If System.Runtime.InteropServices.Marshal.IsComObject(outlookMapiFolder) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(outlookMapiFolder)
                    outlookMapiFolder = Nothing
                End If
            End Try
            'report name
            wks.Range(wks.Cells(2, 3), wks.Cells(2, 12)).MergeCells = True
            wks.Range(wks.Cells(2, 3), wks.Cells(2, 12)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            If reportName.StartsWith("Employee") Then
                wks.Cells(2, 3).Value = "Shows a summary of the number of hours worked by each employee in a particular release"
                wks.Cells(2, 3).Font.Bold = True
            ElseIf reportName.StartsWith("Project") Then
                wks.Cells(2, 3).Value = "Shows a summary of the total development hours taken to complete a release"
                wks.Cells(2, 3).Font.Bold = True
            End If
            wks.Cells(3, 1).Value = "Folder: "
            wks.Cells(3, 1).Font.Bold = True
            ' The link spans B3:P3 and points at the mapped folder URL, which may be empty.
            wks.Cells(3, 2).Hyperlinks.Add(wks.Range("B3:P3"), actionFolderURL)
            If reportName.StartsWith("Employee") Then
                wks.Cells(4, 1).Value = "Note: Employee (Allocated To) may not necessarily be the person who completed the task.(BUG to be fixed in next release)"
                wks.Cells(4, 1).Font.ColorIndex = 3
            End If

            If reportName.StartsWith("Project") Then
                wks.Cells(5, 1).Value = "Folder"
            End If
            If reportName.StartsWith("Employee") Then
                wks.Cells(5, 1).Value = "Employee (Allocated To)"
            End If
            wks.Cells(5, 1).Interior.ColorIndex = 15
            wks.Cells(5, 1).Font.Bold = True
            wks.Cells(5, 1).ColumnWidth = 30

            wks.Cells(5, 2).Value = "Time"
            wks.Cells(5, 2).Font.Bold = True
            wks.Cells(5, 2).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            wks.Cells(5, 2).Interior.ColorIndex = 15

            InsertExcelHeader(wks, reportName)

            'Insert sum of time spend on each type of task in the folder  
            For Each s As DictionaryEntry In sumList
                ' Each entry fills one row: the label goes in column A and the hours in column B.
                c = wks.Cells(counter, 1)
                vt = wks.Cells(counter, 2)
                c.Value = s.Key.ToString
                Dim vts As TimeSpan = CType(s.Value, TimeSpan)
                ' Hours are written as text. For example, a TimeSpan of 1 hour 30 minutes gives
                ' "1.5". The en-US culture set above keeps the dot as the decimal separator, so
                ' Excel reads it as a number.
                vt.Value = vts.TotalHours.ToString
                counter += 1
            Next

            ' The total sits just below the last data row. The sort and chart ranges end at
            ' counter - 1, so they leave it out.
            wks.Cells(counter, 2).Value = sum.TotalHours
            wks.Cells(counter, 2).Font.Bold = True
            wks.Cells(counter, 2).Interior.ColorIndex = 15
            ' The two-decimal format covers both the data rows and the total row.
            wks.Range("B6:B" & counter.ToString).NumberFormat = "0.00"

            If counter > STARTING_ROW AndAlso reportName.StartsWith("Project") Then
                ' Project reports sort by folder name ascending, then by hours. The ranges use the
                ' Excel sort defined below.
                wks.Range("A6:B" & (counter - 1).ToString).Sort(wks.Range("A1"), Excel.XlSortOrder.xlAscending, wks.Range("B1"), , Excel.XlSortOrder.xlAscending, , , Excel.XlYesNoGuess.xlNo, , , Excel.XlSortOrientation.xlSortColumns, Excel.XlSortMethod.xlPinYin)
            End If
            If counter > STARTING_ROW AndAlso reportName.StartsWith("Employee") Then
                ' Employee reports sort by hours descending, so the largest contributor comes
                ' first, with name as the tie-breaker.
                wks.Range("A6:B" & (counter - 1).ToString).Sort(wks.Range("B1"), Excel.XlSortOrder.xlDescending, wks.Range("A1"), , Excel.XlSortOrder.xlAscending, , , Excel.XlYesNoGuess.xlNo, , , Excel.XlSortOrientation.xlSortColumns, Excel.XlSortMethod.xlPinYin)
            End If
            '-- Start manpulating charts


            'Start building excel chart
            If counter > STARTING_ROW Then
                charts = CType(wks.ChartObjects(Type.Missing), Excel.ChartObjects)
                ' The chart is placed 220 points from the left and 68 from the top, sized 450 by 300
                ' points, to the right of the table.
                chartObj = charts.Add(220, 68, 450, 300)
                chart = chartObj.Chart

                ' The chart uses the same rows as the table, without the total, so the total does not
                ' show as a bar.
                chartRange = wks.Range("A6:B" & (counter - 1).ToString)
                chart.SetSourceData(chartRange, Type.Missing)
                chart.PlotBy = Excel.XlRowCol.xlColumns

                chart.HasTitle = False

                seriesCollection = CType(chart.SeriesCollection(Type.Missing), Excel.SeriesCollection)
                ' With plotting by columns, column A gives the categories and column B is the last
                ' series, which is renamed for the legend.
                series = seriesCollection.Item(seriesCollection.Count)
                series.Name = "Hours"
            End If

            '----- End of manpulating the chart

            InsertExcelFooter(wks, reportName)

            'Set back to Orginal user preference Culture Settings
            Threading.Thread.CurrentThread.CurrentCulture = orgCulture

            ' Excel is shown only once the whole sheet is built.
            excelApp.Visible = True

            ProvideFeedbackWithSound(basCYVETOUtils.Sound.WaveSound)
        Finally
            If orgCulture IsNot Nothing Then
                Threading.Thread.CurrentThread.CurrentCulture = orgCulture
            End If
            'Always Release Excel object
            Dim oExcel As New ArrayList
            ' The application object is released here only if the shared reference was never set.
            ' Otherwise it stays alive for later reports until ReleaseExcel is called.
            If ExcelReference Is Nothing Then
                If excelApp IsNot Nothing Then
                    Try
                        excelApp.DisplayAlerts = False
                        excelApp.Quit()
                    Catch ex As Runtime.InteropServices.COMException
                    End Try
                End If
                oExcel.Add(excelApp)
            End If
            oExcel.Add(wb)
            oExcel.Add(wks)
            oExcel.Add(charts)
            oExcel.Add(chartRange)
            oExcel.Add(series)
            oExcel.Add(seriesCollection)
            ReleaseAllExcells(oExcel.ToArray)
        End Try
    End Sub
    ''' <summary>
    ''' Release all excel object from memory
    ''' </summary>
    ''' <param name="arrExcelObjects">an array of excel objects</param>
    ''' <remarks></remarks>
    Private Sub ReleaseAllExcells(ByVal arrExcelObjects() As Object)
        Dim obj As Object
        ' Entries can be Nothing when an exception stopped the method before they were assigned,
        ' so those entries are skipped.
        For Each obj In arrExcelObjects
            If obj IsNot Nothing Then
                If Runtime.InteropServices.Marshal.IsComObject(obj) Then Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                ' This clears only the loop variable, not the caller's references.
                obj = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Release excel
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ReleaseExcel()
        ' Once this is called, the next GenerateGraphSummary starts a fresh Excel instance and
        ' workbook.
        If ExcelReference IsNot Nothing Then
            If Runtime.InteropServices.Marshal.IsComObject(ExcelReference) Then Runtime.InteropServices.Marshal.ReleaseComObject(ExcelReference)
            ExcelReference = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Get a path to the top level public folder
    ''' </summary>
    ''' <param name="projectfolder">MapiFolder to get the path to the top level public folder from</param>
    ''' <returns>A string representing the url for the top level public folder</returns>
    ''' <remarks></remarks>
    Public Function GetFolderURL(ByVal projectfolder As Outlook.MAPIFolder) As String
        Try
            Dim url As String = projectfolder.FolderPath
            Dim outlookFolderName As String = projectfolder.FolderPath
            'Get the server name, is already cached by config
            Dim exchangeServerName As String = Configuration.ServerName()
            If outlookFolderName.StartsWith("\\Public Folders\") Then
                If outlookFolderName.StartsWith("\\Public Folders\Favorites") Then Return String.Empty
                url = url.Replace("\\Public Folders\All Public Folders\", "//" & exchangeServerName & "/Public/")
                url = url.Replace("\\Public Folders\Favorites\", "//" & exchangeServerName & "/Public/")
                url = url.Replace("\", "/")
                url = "http:" & url
            ElseIf outlookFolderName.StartsWith("\\Mailbox") Then
                Dim shortPath As String = OutlookFolder.GetShortPath(outlookFolderName)
                url = "http://" & exchangeServerName & "/exchange/" & Environment.UserName & "/" & shortPath
            ElseIf outlookFolderName.StartsWith("\\Personal Folders\") Then
                url = url.Replace("\\Personal Folders\", "//" & exchangeServerName & "/Personal/")
                url = url.Replace("\", "/")
                url = "http:" & url
            Else
                Return String.Empty
            End If
            Return url
        Catch
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Function used to get the total hours spent on tasks
    ''' </summary>
    ''' <param name="sum">dictionary of total hours sum </param>
    ''' <returns>TimeSpan</returns>
    ''' <remarks></remarks>
    Protected MustOverride Function GetHours(ByVal sum As IDictionary) As TimeSpan

    ''' <summary>
    ''' Places the image from the application's base directory at the top-left corner, 140 by 42
    ''' points, and writes the report name large at E1.
    ''' </summary>
    Protected Sub InsertExcelHeader(ByVal sheet As Excel.Worksheet, ByVal reportName As String)
        sheet.Shapes.AddPicture(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Images", "eXtremeEmailsTutorial.gif"), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 0, 0, 140, 42)

        sheet.Cells(1, 5).Value = reportName
        sheet.Cells(1, 5).Font.Size = 24
        sheet.Cells(1, 5).Font.Bold = True
    End Sub
    ''' <summary>
    ''' Writes the footer at fixed rows 29 to 34, below the chart. The generation time is the number
    ''' of whole seconds between TimeStart and now.
    ''' </summary>
    Protected Sub InsertExcelFooter(ByVal sheet As Excel.Worksheet, ByVal reportName As String)
        sheet.Cells(29, 11).Value = "Date Printed: " & DateTime.Now.ToShortDateString
        sheet.Cells(29, 11).Font.Size = 8

        TimeEnd = Now()
        sheet.Cells(30, 4).Value = " ----- "
        sheet.Cells(30, 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        sheet.Cells(30, 5).Value = "Report Generation Time: " & DateDiff(DateInterval.Second, TimeStart, TimeEnd).ToString & " second(s)"
        sheet.Cells(32, 4).Value = " ----- "
        sheet.Cells(32, 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        sheet.Cells(32, 5).Value = "Generated by " & strProductName & " Version " & strVersion
        sheet.Cells(33, 4).Value = " ----- "
        sheet.Cells(33, 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        sheet.Cells(33, 5).Value = "The Simplest Project Management System available!"
        sheet.Cells(34, 4).Value = " ----- "
        sheet.Cells(34, 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        sheet.Cells(34, 5).Hyperlinks.Add(sheet.Range("E34:H34"), "http://" & strProductWebSite)
    End Sub
End Class
End Namespace
