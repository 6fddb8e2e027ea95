Imports System.IO
Imports msoOutlook = Microsoft.Office.Interop.Outlook
Imports msoExcel = Microsoft.Office.Interop.Excel
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.eXtremeEmails.Data


Namespace CalveRex
''' <summary>
''' Builds the release timeline: each subfolder of the current mail folder becomes a release whose
''' end date comes from its summed item hours, and each release becomes one sheet row with one
''' shaded cell per week it spans.
''' </summary>
Public Class TimeLineReport

    ''' <summary>
    ''' Holds the earliest start and latest end over all releases; the start anchors the month
    ''' header and every release's week offset.
    ''' </summary>
    Private Structure ProjectLimit
        Dim StartDate As DateTime
        Dim EndDate As DateTime
    End Structure


    Friend Shared Sub Generate(ByVal dateStart As DateTime)

        Try
            Dim timelineDs As New TimeLineDataSet()
            ' The first release starts at dateStart, and each later release starts where
            ' the previous one ended.
            FillTimeLineDataSet(dateStart, timelineDs)

            'Create Excel Sheet
            Dim excelApp As New msoExcel.ApplicationClass
            excelApp.Visible = True

            Dim rootPath As String = AppDomain.CurrentDomain.BaseDirectory
            Dim templateFile As String = Path.Combine(rootPath, "Reports\ReleaseTimeline.xls")
            ' The shipped ReleaseTimeline.xls template is copied to a new temp file and only that
            ' copy is opened, so the template is never changed; True is needed because
            ' GetTempFileName has already created the empty file.
            Dim temporaryFile As String = System.IO.Path.GetTempFileName()
            File.Copy(templateFile, temporaryFile, True)
            excelApp.Workbooks.Open(temporaryFile)

            ' Excel was started just above, so the workbook at index 1 is the copy just opened.
            Dim workbook As msoExcel.Workbook = excelApp.Workbooks.Item(1)
            Dim sheet As msoExcel.Worksheet = CType(workbook.Sheets.Item(1), msoExcel.Worksheet)

            Dim projectLimit As ProjectLimit = GetProjectLimit(timelineDs)
            Dim numberOfMonths As Integer
            ' DateDiff counts month boundaries crossed, so the 10th to the 25th of one month gives
            ' 0; one more than that is the number of months spanned, each given a header.
            numberOfMonths = DateDiff(DateInterval.Month, projectLimit.StartDate, projectLimit.EndDate)
            FillDateHeader(projectLimit.StartDate, numberOfMonths + 1, sheet)

            Dim row As Long = 3
            Dim column As Long = 3
            ExcelWrapper.GetRange(row, column, sheet).Value = "Timeline Report - " & gOutlookApp.ActiveExplorer.CurrentFolder.Name
            ' Release rows start at row 9, below the title and date header.
            row = 9
            column = 1

            For Each release As TimeLineDataSet.ReleaseTimeLineRow In timelineDs.ReleaseTimeLine.Rows
                ExcelWrapper.GetRange(row, column, sheet).Value = release.ReleaseName
                ' The name goes in column 1 and the description in column 2; the two steps after
                ' it put week 0 of the chart in column 4.
                column += 1

                If Not release.IsReleaseDescriptionNull Then
                    ExcelWrapper.GetRange(row, column, sheet).Value = release.ReleaseDescription
                End If

                'leave a gap after the release description
                column += 2

                'Fill the chart

                Dim weekStartDate, weekEndDate As Long

                ' These are counts of week boundaries crossed since the project start. A project
                ' starting on a Wednesday and a release starting the next Tuesday gives 1, so that
                ' bar begins in column 5.
                weekStartDate = DateDiff(DateInterval.WeekOfYear, projectLimit.StartDate, release.StartDate)
                weekEndDate = DateDiff(DateInterval.WeekOfYear, projectLimit.StartDate, release.EndDate)

                column += weekStartDate

                Dim forInstanceToComplete As Integer
                forInstanceToComplete = (weekEndDate - weekStartDate)
                ' With weekStartDate 2 and weekEndDate 5, three cells (columns 6 to 8) are shaded.
                ' A release that starts and ends in the same week still gets one cell.
                forInstanceToComplete = CType(IIf(forInstanceToComplete = 0, 1, forInstanceToComplete), Integer)

                While (forInstanceToComplete <> 0)
                    With ExcelWrapper.GetRange(row, column, sheet)
                        .Interior.ColorIndex = 6 'yellow
                        .Interior.Pattern = 1 ' xlSolid
                        If forInstanceToComplete = 1 Then
                            ' Only the last shaded cell gets the end-date label.
                            .Value = "-> " & release.EndDate.Date
                        End If
                    End With
                    column += 1 'advance one cell
                    forInstanceToComplete -= 1
                End While


                row = row + 1
                column = 1
            Next

            row = row + 1
            column = 1

            ' A blank row separates the last release from this closing label.
            ExcelWrapper.GetRange(row, column, sheet).Value = "Project Close"

            excelApp.Visible = True

        Catch comex As System.Runtime.InteropServices.COMException
            Throw comex
        End Try
    End Sub

    ''' <summary>
    ''' EndDate starts at DateTime.MinValue, so the first non-null end date replaces it. StartDate
    ''' equals Nothing until assigned, so the first row's start date is always taken.
    ''' </summary>
    Private Shared Function GetProjectLimit(ByVal dataSet As TimeLineDataSet) As ProjectLimit
        Dim toReturn As New ProjectLimit
        For Each releaseTimeLine As TimeLineDataSet.ReleaseTimeLineRow In dataSet.ReleaseTimeLine.Rows
            If Not releaseTimeLine.IsEndDateNull Then
                If releaseTimeLine.EndDate > toReturn.EndDate Then
                    toReturn.EndDate = releaseTimeLine.EndDate
                End If
            End If
            If toReturn.StartDate = Nothing OrElse Not releaseTimeLine.IsStartDateNull AndAlso releaseTimeLine.StartDate < toReturn.StartDate Then
                toReturn.StartDate = releaseTimeLine.StartDate
            End If
        Next
        Return toReturn
    End Function


    ''' <summary>
    ''' Releases are taken in the order the Folders collection enumerates them, and the start date
    ''' of each one is chained to the previous release's end date.
    ''' </summary>
    Private Shared Sub FillTimeLineDataSet(ByVal projectStartDate As DateTime, ByRef dataSet As TimeLineDataSet)
        Dim currentFolder As msoOutlook.MAPIFolder
        Dim releaseEndDate As DateTime
        Dim releaseStartDate As DateTime

        'top folder represents the project
        currentFolder = gOutlookApp.ActiveExplorer.CurrentFolder
        Dim releasesFolders As msoOutlook.Folders = currentFolder.Folders
        Dim previousReleaseEndDate As DateTime 'to calculate the releaseStartDate
        Dim folderCount As Long = 0
        Dim IsFirstFolder As Boolean = True

        Dim releaseName, releaseDescription As String


        For Each currentFolder In releasesFolders

            releaseName = currentFolder.Name
            releaseDescription = currentFolder.Description
            If IsFirstFolder Then
                releaseStartDate = projectStartDate
            Else
                releaseStartDate = previousReleaseEndDate
            End If
            releaseEndDate = GetReleaseEndDate(currentFolder, releaseStartDate)

            ' Hours in a zsCompleted subfolder are counted on from the release's own end date.
            ' Example: 9 hours of own items from Monday 9:00 end at Monday 18:00; 2 completed
            ' hours then skip to Tuesday 9:00 and end at Tuesday 11:00.
            If OutlookFolder.FolderExists(currentFolder.Folders, "zsCompleted") Then
                releaseEndDate = GetReleaseEndDate(currentFolder.Folders("zsCompleted"), releaseEndDate)
            End If

            'Add this release to the dataset
            dataSet.ReleaseTimeLine.AddReleaseTimeLineRow(releaseName, releaseDescription, releaseStartDate, releaseEndDate)

            previousReleaseEndDate = releaseEndDate
            IsFirstFolder = False
        Next
    End Sub

    ''' <summary>
    ''' Adds up each readable item's hours and lays the total over working time, starting at
    ''' releaseStartDate.
    ''' </summary>
    Friend Shared Function GetReleaseEndDate(ByRef folder As msoOutlook.MAPIFolder, ByVal releaseStartDate As DateTime) As DateTime
        Dim totalEstimatedTime As TimeSpan
        Dim itemCount As Integer
        Try
            itemCount = folder.Items.Count
        Catch comEx As Runtime.InteropServices.COMException

            ' A folder whose Items cannot be read counts as holding no work, so the release ends
            ' at the moment it starts.
            If comEx.Message = "The operation failed." Then
                Return releaseStartDate
            Else
                Throw comEx
            End If
        End Try

        ' Outlook collections are indexed from 1.
        For i As Integer = 1 To itemCount
            Dim item As OutlookItem = Nothing
            Try
                item = OutlookItem.Create(folder.Items(i))
            Catch comEx As Runtime.InteropServices.COMException
                ' Items that cannot be wrapped are skipped and add no hours.
                If comEx.Message = "QueryInterface for interface Microsoft.Office.Interop.Outlook._MailItem failed." _
                OrElse comEx.Message = "The operation failed." Then
                    item = Nothing
                Else
                    Throw comEx
                End If
            Catch appEx As ApplicationException
                ' For the unsupported-type exception the item stays Nothing, so it is skipped.
                If appEx.Message = "The Outlook item type is not supported by CYVETO ExtremeEmails." Then
                    item = Nothing
                Else
                    Throw appEx
                End If
            End Try

            If Not item Is Nothing Then
                Dim ctlActualHours As String = "ActualHours"
                Dim ctlEstimatedHours As String = "EstimatedHours"
                Dim itemTimeSpan As System.TimeSpan

                Try
                    ' A non-empty ActualHours value is used first, then EstimatedHours; an item
                    ' with neither adds zero.
                    If Not item.UserProperties.Item(ctlActualHours) Is Nothing AndAlso item.UserProperties.Item(ctlActualHours).Value <> String.Empty Then
                        itemTimeSpan = GetTimeSpan(item.UserProperties.Item(ctlActualHours).Value)
                    ElseIf Not item.UserProperties.Item(ctlEstimatedHours) Is Nothing AndAlso item.UserProperties.Item(ctlEstimatedHours).Value <> String.Empty Then
                        itemTimeSpan = GetTimeSpan(item.UserProperties.Item(ctlEstimatedHours).Value)
                    Else
                        itemTimeSpan = System.TimeSpan.Zero
                    End If
                Catch ex As InvalidStringFormatForTimeSpanException
                    ' The offending item is attached before rethrowing, so a handler can see which
                    ' item held the unparsable value.
                    ex.OutlookItem = item
                    Throw ex
                End Try

                totalEstimatedTime = totalEstimatedTime.Add(itemTimeSpan)
            End If
        Next

        ' GetTimeSpan builds whole minutes only, so TotalMinutes converts to Long without
        ' rounding.
        Dim releaseEndDate As DateTime = GetEndDateAdjusted(releaseStartDate, CLng(totalEstimatedTime.TotalMinutes))
        Return releaseEndDate
    End Function

    ''' <summary>
    ''' Steps forward one minute at a time and counts only minutes that begin on a weekday between
    ''' 9:00 and 17:59. The result is the moment after the last counted minute. Example: Friday
    ''' 17:00 plus 120 uses Friday 17:00 to 17:59, skips the weekend, uses Monday 9:00 to 9:59 and
    ''' returns Monday 10:00. Zero or negative input returns startDate unchanged. The loop runs once
    ''' for every calendar minute passed, including nights and weekends.
    ''' </summary>
    Public Shared Function GetEndDateAdjusted(ByVal startDate As DateTime, ByVal totalMinutesToAdd As Long) As DateTime
        Dim iterationDate As DateTime = startDate

        While totalMinutesToAdd > 0
            'Do not count Saturday or Sunday as is work days
            If Not iterationDate.DayOfWeek = DayOfWeek.Saturday And Not iterationDate.DayOfWeek = DayOfWeek.Sunday Then
                'only counts 9am-6pm (9 hours)
                If iterationDate.Hour >= 9 And iterationDate.Hour < 18 Then
                    totalMinutesToAdd -= 1
                End If
            End If
            iterationDate = iterationDate.AddMinutes(1)
        End While

        Return iterationDate
    End Function

    ''' <summary>
    ''' Parses "hours:minutes" text, so "7:30" gives 7 h 30 min. Any text after a second colon is
    ''' ignored, and TimeSpan turns "1:90" into 2 h 30 min. Text with no colon or an hour or minute
    ''' part that is not a whole number raises InvalidStringFormatForTimeSpanException.
    ''' </summary>
    Private Shared Function GetTimeSpan(ByVal amountOfTime As String) As TimeSpan
        Dim timeArray As String() = amountOfTime.Split(":")
        Dim hours, minutes As Integer
        If (UBound(timeArray) = 0) OrElse Not IsNumeric(timeArray(0)) _
        OrElse Not Int32.TryParse(timeArray(0), hours) OrElse Not Int32.TryParse(timeArray(1), minutes) Then
            Throw New InvalidStringFormatForTimeSpanException
        End If

        Dim toReturn As New Timespan(hours, minutes, 0)
        Return toReturn
    End Function

    ''' <summary>
    ''' Writes one date per month starting from startDate, shown as month and year. The variable
    ''' named row moves four steps per month and is passed as GetRange's second argument.
    ''' </summary>
    Private Shared Sub FillDateHeader(ByVal startDate As DateTime, ByVal numberOfMonths As Long, ByVal sheet As msoExcel.Worksheet)
        Dim row As Long = 4
        Dim column As Long = 7
        'startDate, startDate.AddMonths(1)  'then random (a year ahead)
        Dim dateCount As DateTime = startDate

        For i As Long = 1 To numberOfMonths
            Dim currentRange As msoExcel.Range = ExcelWrapper.GetRange(column, row, sheet)
            currentRange.Value = dateCount
            currentRange.NumberFormat = "mmm-yy"
            ' AddMonths keeps the day of month where it can and otherwise clamps it, so a start on
            ' the 31st continues on the 28th or 29th after February.
            dateCount = dateCount.AddMonths(1)
            row += 4
        Next
    End Sub

End Class
End Namespace
