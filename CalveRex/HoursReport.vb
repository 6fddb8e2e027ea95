Imports System.IO
Imports System.Environment
Imports System.Environment.SpecialFolder
Imports Microsoft.Office.Interop
Imports CYVETO.eXtremeEmails.Common

Namespace CalveRex
''' <summary>
''' Base for the hours reports. A subclass fills the name-to-hours table through GetHours, and
''' GenerateGraphSummary lays it out on an Excel sheet with a header, a table, a sort, a bar chart
''' and a footer.
''' </summary>
Public MustInherit Class HoursReport
    ''' <summary>
    ''' When set, its MapiFolder supplies the folder link and is never released here. When Nothing,
    ''' the active explorer's current folder is used and released after use.
    ''' </summary>
    Public FolderBeingProcessed As OutlookFolder

#Region " Declarations "

    ''' <summary>
    ''' Shared by every report instance and opened once per process by the shared constructor; the
    ''' False argument truncates the file rather than appending to it.
    ''' </summary>
    Private Shared mLogWriter As StreamWriter
    ''' <summary>
    ''' Keeps the Excel instance from the first report so that later reports add sheets to the same
    ''' workbook; only ReleaseExcel releases and clears it.
    ''' </summary>
    Protected Shared ExcelReference As Excel.Application = Nothing

    'initialize LogWriter
    Shared Sub New()

        mLogWriter = New StreamWriter(Path.Combine(GetFolderPath(LocalApplicationData), "ExtremeEmail.txt"), False)

        'we want every change to be on own line at least
        mLogWriter.AutoFlush = True


    End Sub
#End Region

    ''' <summary>
    ''' The reportName prefix chooses the variant: "Employee" and "Project" each set their own intro
    ''' text, column A header and sort order, while any other prefix gets none of these but still
    ''' gets the table, chart, header and footer.
    ''' </summary>
    Public Sub GenerateGraphSummary(ByVal reportName As String)

        ' Initialise variables.
        Dim excelApp As Excel.Application = Nothing
        ' These COM references are declared outside the Try so that the Finally block can release
        ' whichever ones were obtained before a failure.
        Dim wkBook As Excel.Workbook = Nothing
        Dim wkSheetProjects As Excel.Worksheet = Nothing
        Dim excelObjects As Excel.ChartObjects = Nothing
        Dim excelChartRange As Excel.Range = Nothing
        Dim excelSeries As Excel.Series = Nothing
        Dim excelSeriesCollection As Excel.SeriesCollection = Nothing
        ' declare rowNum to row 6 (gap between columns and text)
        Dim rowNum As Integer = 6
        Dim CurrentCulture As System.Globalization.CultureInfo = _
        Threading.Thread.CurrentThread.CurrentCulture
        ' The Finally block releases the COM references whether or not the report completes.
        Try
            ' change culture to ensure timestamp is generated in an expected/usable format
            ' (and to avoid REF! errors when sorting in Excel if a user is using a French culture
            '  for example)
            ' Under en-US, TotalHours.ToString writes 7.5 rather than 7,5, so Excel reads each
            ' table value as a number it can format and sort.
            Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            ' A kept instance that was closed, or has no workbook left, is released so that a new
            ' one is created below.
            If Not ExcelReference Is Nothing Then
                Try
                    If ExcelReference.ActiveWorkbook Is Nothing Then ReleaseExcel()
                Catch ex As Runtime.InteropServices.COMException
                    ReleaseExcel()
                End Try
            End If

            ' On the first call a new workbook is created; on later calls the kept instance gets a
            ' new sheet in its active workbook.
            If ExcelReference Is Nothing Then

            
            'create new excel application
            excelApp = New Excel.ApplicationClass
            'add workbook
            wkBook = excelApp.Workbooks.Add
            ' Alerts are turned off so that deleting sheets does not stop on a confirmation
            ' prompt, and they are turned back on once only one sheet remains.
            excelApp.DisplayAlerts = False
            'delete other sheets
            Do While wkBook.Worksheets.Count > 1
                CType(wkBook.Worksheets(1), Excel.Worksheet).Delete()
            Loop
            ' Whatever the number or names of the default sheets, the last one becomes the
            ' report sheet.

            wkSheetProjects = CType(wkBook.Worksheets(1), Excel.Worksheet)
            excelApp.DisplayAlerts = True
            ' From here on, the Finally block no longer adds excelApp to the release list, so the
            ' instance stays alive for reuse.
            ExcelReference = excelApp
            Else
                excelApp = ExcelReference
                wkBook = excelApp.ActiveWorkbook
                wkSheetProjects = CType(wkBook.Sheets.Add, Excel.Worksheet)
            End If
            wkSheetProjects.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape

            ' Calculate the time spent
            Dim sum As IDictionary = New Hashtable
            ' GetHours fills sum with one TimeSpan per name and returns the grand total, which is
            ' written below the table.
            Dim totalHours As TimeSpan = GetHours(sum)

            ' Get the current folder URL again
            Dim projectFolder As Outlook.MAPIFolder = Nothing
            Dim folderURL As String
            Try
                If FolderBeingProcessed Is Nothing Then
                    ' This folder is obtained here, so the Finally block below releases it; a
                    ' folder taken from FolderBeingProcessed is left alone.
                    projectFolder = gOutlookApp.ActiveExplorer.CurrentFolder
                Else
                    projectFolder = FolderBeingProcessed.MapiFolder
                End If
                ' An empty string comes back for folder types GetFolderURL does not map, and the
                ' hyperlink below then gets an empty address.
                folderURL = GetFolderURL(projectFolder)
            Finally
                If Not projectFolder Is Nothing AndAlso FolderBeingProcessed Is Nothing Then
                    'releas projectFolder COM object
                    Runtime.InteropServices.Marshal.ReleaseComObject(projectFolder)
                    projectFolder = Nothing
                End If
            End Try

            ' Do Excel formatting
            wkSheetProjects.Range( _
                wkSheetProjects.Cells(2, 3), _
                wkSheetProjects.Cells(2, 12)).MergeCells = True
            ' C2 to L2 are merged so that the one-line description is centred across the chart's
            ' width.
            wkSheetProjects.Range( _
                wkSheetProjects.Cells(2, 3), _
                wkSheetProjects.Cells(2, 12)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            If reportName.StartsWith("Employee") Then
                CType(wkSheetProjects.Cells(2, 3), Excel.Range).Value = _
                "Shows a summary of the number of hours worked by each employee in a particular release"
                CType(wkSheetProjects.Cells(2, 3), Excel.Range).Font.Bold = True
            ElseIf reportName.StartsWith("Project") Then
                CType(wkSheetProjects.Cells(2, 3), Excel.Range).Value = _
                "Shows a summary of the total development hours taken to complete a release"
                CType(wkSheetProjects.Cells(2, 3), Excel.Range).Font.Bold = True
            End If

            ' Insert the current folder location
            CType(wkSheetProjects.Cells(3, 1), Excel.Range).Value = "Folder: "
            CType(wkSheetProjects.Cells(3, 1), Excel.Range).Font.Bold = True
            ' The link's anchor is B3:P3 rather than the single cell B3, so the whole row next to
            ' "Folder: " is clickable.
            CType(wkSheetProjects.Cells(3, 2), Excel.Range).Hyperlinks.Add( _
                wkSheetProjects.Range("B3:P3"), folderURL, _
                Type.Missing, Type.Missing, Type.Missing)

            If reportName.StartsWith("Employee") Then
                ' Only the employee report gets this note, in red (ColorIndex 3) on row 4.
                CType(wkSheetProjects.Cells(4, 1), Excel.Range).Value = "Note: Employee (Allocated To) may not necessarily be the person who completed the task.(BUG to be fixed in next release)"
                CType(wkSheetProjects.Cells(4, 1), Excel.Range).Font.ColorIndex = 3
            End If

            If reportName.StartsWith("Project") Then
                ' Row 5 is the table's header row; A5 holds the name column's title and B5 holds
                ' "Time".
                CType(wkSheetProjects.Cells(5, 1), Excel.Range).Value = "Folder"
            End If
            If reportName.StartsWith("Employee") Then
                CType(wkSheetProjects.Cells(5, 1), Excel.Range).Value = "Employee (Allocated To)"
            End If
            ' Format the cells
            CType(wkSheetProjects.Cells(5, 1), Excel.Range).Interior.ColorIndex = 15
            CType(wkSheetProjects.Cells(5, 1), Excel.Range).Font.Bold = True
            CType(wkSheetProjects.Cells(5, 1), Excel.Range).ColumnWidth = 30

            ' I like to keep the header "Time" in the column it belongs
            CType(wkSheetProjects.Cells(5, 2), Excel.Range).Value = "Time"
            CType(wkSheetProjects.Cells(5, 2), Excel.Range).Font.Bold = True
            CType(wkSheetProjects.Cells(5, 2), Excel.Range).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            CType(wkSheetProjects.Cells(5, 2), Excel.Range).Interior.ColorIndex = 15

            'Insert the Excel report header
            InsertExcelHeader(wkSheetProjects, reportName)

            Dim de As DictionaryEntry
            ' Rows start at 6. For three entries the rows are 6, 7 and 8, and rowNum ends at 9,
            ' where the total goes. Hashtable order is not fixed, so the sort below sets the final
            ' order.
            For Each de In sum
                ' Get the ranges
                Dim olRangeProjectName As Excel.Range = CType(wkSheetProjects.Cells(rowNum, 1), Excel.Range)
                Dim olRangeTimeSpent As Excel.Range = CType(wkSheetProjects.Cells(rowNum, 2), Excel.Range)

                ' Insert the data
                olRangeProjectName.Value = de.Key.ToString
                Dim Span As TimeSpan = CType(de.Value, TimeSpan)
                ' The hours are written as text in the en-US form. The NumberFormat and the sort
                ' below then act on them as numbers.
                olRangeTimeSpent.Value = Span.TotalHours.ToString

                ' After the loop, rowNum is the first free row, which is why the data ranges below
                ' end at rowNum - 1.
                rowNum += 1
            Next

            ' add the total for the category
            CType(wkSheetProjects.Cells(rowNum, 2), Excel.Range).Value = totalHours.TotalHours
            CType(wkSheetProjects.Cells(rowNum, 2), Excel.Range).Font.Bold = True
            CType(wkSheetProjects.Cells(rowNum, 2), Excel.Range).Interior.ColorIndex = 15

            ' add number formatting
            wkSheetProjects.Range("B6:B" & rowNum.ToString).NumberFormat = "0.00"

            'sort summary data (highest to lowest total time)
            If reportName.StartsWith("Project") AndAlso rowNum > 6 Then
                ' The project report sorts by column A (folder name) ascending and breaks ties on
                ' column B.
                wkSheetProjects.Range("A6:B" & (rowNum - 1).ToString).Sort( _
                    wkSheetProjects.Range("A1"), Excel.XlSortOrder.xlAscending, _
                    wkSheetProjects.Range("B1"), , Excel.XlSortOrder.xlAscending, , _
                    Excel.XlSortOrder.xlAscending, Excel.XlYesNoGuess.xlNo, , , Excel.XlSortOrientation.xlSortColumns, _
                    Excel.XlSortMethod.xlPinYin, Excel.XlSortDataOption.xlSortNormal, _
                    Excel.XlSortDataOption.xlSortNormal, Excel.XlSortDataOption.xlSortNormal)
            End If

            If reportName.StartsWith("Employee") AndAlso rowNum > 6 Then
                ' The employee report sorts by hours in column B, highest first, and breaks ties
                ' on the name in column A ascending.
                wkSheetProjects.Range("A6:B" & (rowNum - 1).ToString).Sort( _
                    wkSheetProjects.Range("B1"), Excel.XlSortOrder.xlDescending, _
                    wkSheetProjects.Range("A1"), , Excel.XlSortOrder.xlAscending, , _
                    Excel.XlSortOrder.xlAscending, Excel.XlYesNoGuess.xlNo, , , Excel.XlSortOrientation.xlSortColumns, _
                    Excel.XlSortMethod.xlPinYin, Excel.XlSortDataOption.xlSortNormal, _
                    Excel.XlSortDataOption.xlSortNormal, Excel.XlSortDataOption.xlSortNormal)
            End If

            ' Do the charting thing
            If rowNum > 6 Then
            excelObjects = _
                CType(wkSheetProjects.ChartObjects(Type.Missing), Excel.ChartObjects)
            ' The chart is placed 220 points from the left and 68 from the top, 450 wide and 300
            ' high, to the right of the table and above the footer rows.
            Dim excelObject As Excel.ChartObject = excelObjects.Add(220, 68, 450, 300)
            Dim excelChart As Excel.Chart = excelObject.Chart

            ' This is the same sorted range without the total, so column A gives the categories
            ' and column B the bar heights.
            excelChartRange = wkSheetProjects.Range("A6:B" & (rowNum - 1).ToString)

            excelChart.SetSourceData(excelChartRange, Type.Missing)

            ' Now set up the chart
            excelChart.PlotBy = Excel.XlRowCol.xlColumns  ' Organizes the chart according to the columns
            excelChart.HasTitle = False ' Doesn’t set the title. You want this to be false if it has cells for the categories

            excelSeriesCollection = _
             CType(excelChart.SeriesCollection(Type.Missing), Excel.SeriesCollection)
            ' The last series in the collection is the one built from the hours column, and naming
            ' it gives the legend its label.
            excelSeries = excelSeriesCollection.Item(excelSeriesCollection.Count)
            excelSeries.Name = "Hours"
            End If

            InsertExcelFooter(wkSheetProjects, reportName)

            'set culture back to original setting
            Threading.Thread.CurrentThread.CurrentCulture = CurrentCulture

            ' Excel is shown only after the whole sheet is built.
            excelApp.Visible = True

            SoundHelper.ProvideFeedbackWithSound()

        Finally
            Threading.Thread.CurrentThread.CurrentCulture = CurrentCulture
            Dim MyabstractList As New ArrayList
            ' Once the first report has succeeded, ExcelReference is no longer Nothing, so the
            ' application object is kept. It is quit and released here only when a failure came
            ' before it was stored.
            If ExcelReference Is Nothing Then
                If Not excelApp Is Nothing Then
                    Try
                        excelApp.DisplayAlerts = False
                        excelApp.Quit()
                    Catch ex As Runtime.InteropServices.COMException
                    End Try
                End If
                MyabstractList.Add(excelApp)
            End If
            MyabstractList.Add(wkBook)
            MyabstractList.Add(wkSheetProjects)
            MyabstractList.Add(excelObjects)
            MyabstractList.Add(excelChartRange)
            MyabstractList.Add(excelSeries)
            MyabstractList.Add(excelSeriesCollection)
            ReleaseAllExcells(MyabstractList.ToArray())
        End Try
    End Sub

   
    ''' <summary>
    ''' Every non-Nothing entry gets one ReleaseComObject call. Nothing entries, from steps never
    ''' reached, are skipped.
    ''' </summary>
    Private Sub ReleaseAllExcells(ByVal arrExcelObjects As Object())
        Dim objExcelObject As Object
        For Each objExcelObject In arrExcelObjects
            If Not (objExcelObject Is Nothing) Then
                Runtime.InteropServices.Marshal.ReleaseComObject(objExcelObject)
                objExcelObject = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Releases the instance that GenerateGraphSummary kept and clears the field, so the next
    ''' report starts a new Excel application and workbook.
    ''' </summary>
    Public Shared Sub ReleaseExcel()
        If Not ExcelReference Is Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(ExcelReference)
            ExcelReference = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Maps an Outlook folder path to a web address on Configuration.ServerName. Paths it does not
    ''' handle, and any exception, give an empty string.
    ''' </summary>
    Public Function GetFolderURL(ByVal projectfolder As Outlook.MAPIFolder) As String
        Try
            Dim myFolder, folder, folderURL, server As String
            myFolder = projectfolder.FolderPath
            folder = projectfolder.FolderPath
            server = Configuration.ServerName
            Dim www As String = String.Empty
            ' https is used only when both settings are true; otherwise the address uses http.
            If (Configuration.ShouldUseExchange2007 And Configuration.ShouldUseSSLConnection) Then
                www = "https://"
            Else
                www = "http://"
            End If

            If myFolder.StartsWith("\\Public Folders\") Then
                If myFolder.StartsWith("\\Public Folders\Favorites") Then
                    ' Favorites paths return an empty string here, before the replacements below
                    ' run.
                    Return String.Empty
                End If

                ' Replace "Public Folders" with the actual server name
                folderURL = folder.Replace("\\Public Folders\All Public Folders\", server & "/Public/")
                folderURL = folderURL.Replace("\\Public Folders\Favorites\", "//" & server & "/Public/")
                folderURL = folderURL.Replace("\", "/")

                'add "http://"
                folderURL = www & folderURL
            ElseIf myFolder.StartsWith("\\Mailbox") Then
                'replace "Mailbox - User Full Name" with the specific user name
                Dim shortPath As String = OutlookFolder.GetShortPath(myFolder)
                ' Mailbox paths are built from the Windows user name and the GetShortPath result,
                ' not from the mailbox name shown in the path.
                folderURL = (www & server & "/exchange/" & Environment.UserName & "/" & shortPath)
            ElseIf myFolder.StartsWith("\\Personal Folders\") Then
                ' Replace "Personal Folders" with the actual server name
                folderURL = folder.Replace("\\Personal Folders\", server & "/Personal/")
                folderURL = folderURL.Replace("\", "/")

                'add "http://"
                folderURL = www & folderURL
            Else
                Return String.Empty
            End If

            Return folderURL
        Catch
            Return String.Empty
        End Try
    End Function

    ' Insert the Excel report header
    Protected Sub InsertExcelHeader(ByVal sheet As Excel.Worksheet, ByVal reportName As String)
        ' The picture is read from the Images folder under the add-in's base directory and drawn
        ' 140 by 42 points at the sheet's top-left corner. The fixed rows of the header and footer
        ' are laid out around this.
        sheet.Shapes.AddPicture(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Images\eXtremeEmailsTutorial.gif"), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 0, 0, 140, 42)
        ' E1 is the header cell, so the title sits to the right of the picture.
        CType(sheet.Cells(1, 5), Excel.Range).Value = reportName
        CType(sheet.Cells(1, 5), Excel.Range).Font.Size = 24
        CType(sheet.Cells(1, 5), Excel.Range).Font.Bold = True
    End Sub

    ''' <summary>
    ''' Writes fixed rows from 29 to 34, below the chart's bottom edge. It also sets TimeEnd, so
    ''' TimeStart must already hold the start time for the elapsed seconds to mean anything.
    ''' </summary>
    Protected Sub InsertExcelFooter(ByVal sheet As Excel.Worksheet, ByVal reportName As String)
        'add date printed to excel file
        CType(sheet.Cells(29, 11), Excel.Range).Value = "Date Printed: " & System.DateTime.Now.ToShortDateString
        CType(sheet.Cells(29, 11), Excel.Range).Font.Size = 8

        'get the time the execl sheet is ready to save
        TimeEnd = Now

        ' add the time that this report was created
        CType(sheet.Cells(30, 4), Excel.Range).Value = " ----- "
        CType(sheet.Cells(30, 4), Excel.Range).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        ' DateDiff counts whole second boundaries between TimeStart and TimeEnd, so a run under a
        ' second can show 0.
        CType(sheet.Cells(30, 5), Excel.Range).Value = "Report Generation Time: " & _
            DateDiff(DateInterval.Second, TimeStart, TimeEnd).ToString() & " second(s)"

        ' add the version of eXtremeEmails that generated this report
        CType(sheet.Cells(32, 4), Excel.Range).Value = " ----- "
        CType(sheet.Cells(32, 4), Excel.Range).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        CType(sheet.Cells(32, 5), Excel.Range).Value = _
        "Generated by " & strProductName & " Version " & strVersion

        ' add an advertisement for the product, to spread the word!!!!
        CType(sheet.Cells(33, 4), Excel.Range).Value = " ----- "
        CType(sheet.Cells(33, 4), Excel.Range).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        CType(sheet.Cells(33, 5), Excel.Range).Value = _
        "The Simplest Project Management System available!"

        ' add a link for the product, to spread the word!!!!
        CType(sheet.Cells(34, 4), Excel.Range).Value = " ----- "
        CType(sheet.Cells(34, 4), Excel.Range).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
        CType(sheet.Cells(34, 5), Excel.Range).Hyperlinks.Add( _
            sheet.Range("E34:H34"), "http://" & strProductWebSite, _
            Type.Missing, Type.Missing, Type.Missing)
    End Sub

    ''' <summary>
    ''' Implementations must put a TimeSpan value under each key, because GenerateGraphSummary casts
    ''' every value to TimeSpan. They must also return the grand total that appears below the table.
    ''' </summary>
    Protected MustOverride Function GetHours(ByVal sum As System.Collections.IDictionary) As TimeSpan

End Class
End Namespace
