Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports GalreZa.Data
Imports CYVETO.Framework.VSTO.Outlook

Namespace GalreZa
Public Class TimeLineReport

#Region " Fields "

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Definitive method that will fill a dataset and then setup excel to be fired to the end user.
    ''' </summary>
    ''' <param name="dateStart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function Generate(ByVal dateStart As Date)
        Try
            Dim dstTimeline As New TimeLineDataSet
            ' The first release starts at dateStart, and each later release starts where the
            ' previous one ended, so the whole chain is anchored at the chosen start date.
            FillTimeLineDataSet(dateStart, dstTimeline)
            Dim app As New Excel.ApplicationClass
            app.Visible = True
            Dim folderApp As String = AppDomain.CurrentDomain.BaseDirectory
            Dim filePath As String = IO.Path.Combine(folderApp, "Reports\ReleaseTimeline.xls")
            Dim tempXls As String = IO.Path.GetTempFileName
            ' GetTempFileName has already created an empty file at that path, so the copy must be
            ' allowed to overwrite it. The workbook opened below is this copy, and the template is
            ' never touched.
            IO.File.Copy(filePath, tempXls, True)

            app.Workbooks.Open(tempXls)
            Dim work As Excel.Workbook = app.Workbooks(1)
            Dim sheet As Excel.Worksheet = work.Sheets(1)

            ' The limits hold the earliest release start and the latest release end. They anchor
            ' both the month header and each release's week offsets.
            Dim projectLimits As ProjectLimit = GetProjectLimit(dstTimeline)

            'Fill the weekly header
            Dim monthsToAdd As Integer = DateDiff(DateInterval.Month, projectLimits.StartDate, CDate(projectLimits.EndDate))
            ' DateDiff by month counts month boundaries crossed. For example, 20 Jan to 5 Mar
            ' gives 2. If start and end fall in the same month it gives 0, so at least one month
            ' is still written.
            FillDateHeader(projectLimits.StartDate, monthsToAdd + 1, sheet)

            Dim initialColumn As Long = 3
            Dim initialRow As Long = 3
            ExcelWrapper.GetRange(initialColumn, initialRow, sheet).Value = "Timeline Report - " & gOutlookApp.ActiveExplorer.CurrentFolder.Name
            initialColumn = 9
            initialRow = 1
            ' Each release gets its own column, starting at column 9. Its name goes in row 1 and
            ' its description in row 2, and its box starts at row 4 plus its week offset.
            For Each release As TimeLineDataSet.ReleaseTimeLineRow In dstTimeline.ReleaseTimeLine.Rows
                'Set the release name
                ExcelWrapper.GetRange(initialColumn, initialRow, sheet).Value = release.ReleaseName
                initialRow += 1
                If Not release.IsReleaseDescriptionNull Then _
                    ExcelWrapper.GetRange(initialColumn, initialRow, sheet).Value = release.ReleaseDescription
                initialRow += 2
                'Calculate the initial and final week
                Dim initialWeek As Long = DateDiff(DateInterval.WeekOfYear, projectLimits.StartDate, release.StartDate)
                Dim finalWeek As Long = DateDiff(DateInterval.WeekOfYear, projectLimits.StartDate, release.EndDate)
                initialRow += initialWeek
                ' With initialWeek 2 and finalWeek 5, three cells are filled (rows 6, 7 and 8). A
                ' release that starts and ends in the same week still gets one cell.
                Dim numberOfWeeks As Integer = finalWeek - initialWeek
                If numberOfWeeks = 0 Then numberOfWeeks = 1
                'Steps to draw the box
                Do Until numberOfWeeks = 0
                    Dim r As Excel.Range = ExcelWrapper.GetRange(initialColumn, initialRow, sheet)
                    r.Interior.ColorIndex = 6
                    r.Interior.Pattern = 1
                    ' Only the last cell of the box carries the release's end date.
                    If numberOfWeeks = 1 Then _
                        r.Value = "-> " & release.EndDate.Date
                    initialRow += 1
                    numberOfWeeks -= 1
                Loop
                'This is the code that will loop when a new release starts
                initialColumn += 1
                ' Row goes back to 1 so the next release's name lines up with the others in the
                ' next column.
                initialRow = 1
            Next
            'Closing time
            initialRow = 1
            ' The closing label sits one column past the last release's column.
            ExcelWrapper.GetRange(initialColumn, initialRow, sheet).Value = "Project Close"
            app.Visible = True
        Catch ex As System.Runtime.InteropServices.COMException
            Throw ex
        End Try
    End Function

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Keeps the latest non-null end date over all rows. The first row seeds the start date, and
    ''' after that only a non-null, earlier start replaces it.
    ''' </summary>
    Private Shared Function GetProjectLimit(ByVal dataSet As TimeLineDataSet) As ProjectLimit
        Dim limits As New ProjectLimit
        For Each release As TimeLineDataSet.ReleaseTimeLineRow In dataSet.ReleaseTimeLine.Rows
            If Not release.IsEndDateNull Then
                If release.EndDate > limits.EndDate Then limits.EndDate = release.EndDate
            End If
            ' An unset Date equals Nothing, so this is how the first row is detected.
            If limits.StartDate <> Nothing Then
                If release.IsStartDateNull OrElse release.StartDate >= limits.StartDate Then Continue For
            End If
            limits.StartDate = release.StartDate

        Next
        Return limits
    End Function

    ''' <exception>System.ComponentModel.InvalidEnumArgumentException</exception>
    ''' <exception>GalreZa.InvalidStringFormatForTimeSpanException</exception>
    ''' <exception>System.Runtime.InteropServices.COMException</exception>
    ''' <param name="projectStartDate"></param>
    ''' <remarks></remarks>
    Private Shared Sub FillTimeLineDataSet(ByVal projectStartDate As Date, ByRef dataSet As TimeLineDataSet)
        ' Every direct subfolder of the current folder is one release, handled in the order
        ' Outlook enumerates them. Each release starts at the previous release's end, so the
        ' releases run back to back.
        Dim folder As MAPIFolder = gOutlookApp.ActiveExplorer.CurrentFolder
        Dim subFolder As Folders = folder.Folders
        Dim previousReleaseEndDate As Date
        Dim currentIndexOfFolder As Long = 0

        Dim firstIteration As Boolean = True
        For Each releaseFolder As MAPIFolder In subFolder
            Dim releaseName As String = releaseFolder.Name
            Dim releaseDescription As String = releaseFolder.Description
            Dim releaseStartDate As Date = If(firstIteration, projectStartDate, previousReleaseEndDate)

            Dim releaseEndDate As Date = GetReleaseEndDate(releaseFolder, releaseStartDate)
            ' Work in the "zsCompleted" subfolder is counted on top of the release's own items.
            ' Its hours continue from the end already computed for the folder.
            If OutlookFolder.FolderExists(releaseFolder.Folders, "zsCompleted") Then
                Dim completedFolder As MAPIFolder = releaseFolder.Folders("zsCompleted")
                releaseEndDate = GetReleaseEndDate(completedFolder, releaseEndDate)
            End If

            dataSet.ReleaseTimeLine.AddReleaseTimeLineRow(releaseName, releaseDescription, releaseStartDate, releaseEndDate)
            previousReleaseEndDate = releaseEndDate
            firstIteration = False
        Next
    End Sub

    ''' <summary>
    ''' Calculates the end date of a release according to the work estimates and the start date of the release.
    ''' </summary>
    ''' <param name="folder">Folder passed by reference so it does not throw performance warnings</param>
    ''' <param name="releaseStartDate">The start date of the release.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <exception cref="ApplicationException">The Outlook item type is not supported by the OutlookItem class</exception>
    ''' <exception cref="System.ComponentModel.InvalidEnumArgumentException">The OutlooItemType is not supported.</exception>
    ''' <exception cref="GalreZa.InvalidStringFormatForTimeSpanException"></exception>
    ''' <exception cref="System.Runtime.InteropServices.COMException">Ignores a known cast problem</exception>
    Friend Shared Function GetReleaseEndDate(ByRef folder As MAPIFolder, ByVal releaseStartDate As Date) As Date
        ' A new TimeSpan is zero, so items without hours add nothing.
        Dim totalTimeSpan As TimeSpan

        Dim amount As Integer
        Try
            ' Items.Count failing with "The operation failed." is treated as an empty folder. In
            ' that case the release takes no time and ends at its start. Any other COM error is
            ' rethrown.
            amount = folder.Items.Count
        Catch ex As System.Runtime.InteropServices.COMException
            ' This error ocurrs when the folder is empty.
            If ex.Message <> "The operation failed." Then Throw ex

            Return releaseStartDate
        End Try

        ' Outlook collections are 1-based.
        For i As Integer = 1 To amount
            Dim item As OutlookItem
            Try
                ' Items that cannot be wrapped because of the listed COM messages are set to
                ' Nothing and skipped. Other COM errors propagate.
                item = OutlookItem.Create(folder.Items.Item(i))
            Catch ex As System.Runtime.InteropServices.COMException
                'This exception happens because of Interop inconsistencies with the folder's item type
                If ex.Message = "QueryInterface for interface Microsoft.Office.Interop.Outlook._MailItem failed." OrElse _
                   ex.Message = "The operation failed." Then
                    item = Nothing
                Else
                    Throw ex
                End If
            Catch ex As System.ApplicationException
                'The value cannot be converted to Outlook item type. It's normal in some folders (i.e Task Lists).
                If ex.Message = "The Outlook item type is not supported by CYVETO ExtremeEmails." Then
                    item = Nothing
                Else
                    Throw ex
                End If
            End Try
            'Error handling is needed here by-pass the problem listed at http://support.microsoft.com/kb/328469
            If Not item Is Nothing Then
                Dim ActualHours As String = "ActualHours"
                Dim EstimatedHours As String = "EstimatedHours"
                Dim span As TimeSpan
                Try
                    ' Actual hours take precedence over estimated hours. If neither property
                    ' exists or both are empty, the item contributes zero.
                    If item.UserProperties(ActualHours) IsNot Nothing AndAlso item.UserProperties(ActualHours).Value <> String.Empty Then
                        span = GetTimeSpan(item.UserProperties(ActualHours).Value)
                    ElseIf item.UserProperties(EstimatedHours) IsNot Nothing AndAlso item.UserProperties(EstimatedHours).Value <> String.Empty Then
                        span = GetTimeSpan(item.UserProperties(EstimatedHours).Value)
                    Else
                        span = TimeSpan.Zero
                    End If
                Catch ex As InvalidStringFormatForTimeSpanException
                    ' The failing item is attached before rethrowing so the caller can tell which
                    ' item holds the bad value.
                    ex.OutlookItem = item
                    Throw ex
                End Try
                totalTimeSpan = totalTimeSpan.Add(span)
            End If
        Next
        ' The summed time becomes working minutes. For example, items of 10:30 and 2:00 give 750
        ' minutes laid onto the working calendar.
        Dim releaseEndDate As Date = GetEndDateAdjusted(releaseStartDate, CLng(totalTimeSpan.TotalMinutes))
        Return releaseEndDate
    End Function

#Region " Time Calculations "

    ''' <summary>
    ''' Steps forward one minute at a time and counts a minute only on Monday to Friday with the
    ''' hour from 9 to 17. For example, starting Friday 17:00 with 120 minutes: 17:00 to 17:59 uses
    ''' 60, the night and weekend are skipped, and Monday 9:00 to 9:59 uses the rest, so it returns
    ''' Monday 10:00. Zero or negative minutes return the start unchanged. The loop runs once per
    ''' calendar minute elapsed, not per working minute.
    ''' </summary>
    Public Shared Function GetEndDateAdjusted(ByVal startDate As Date, ByVal totalMinutesToAdd As Long) As DateTime
        Dim initialDateTime As DateTime = startDate
        Dim adjustedDate As DateTime = initialDateTime
        ' Only add minutes while in working hours
        While totalMinutesToAdd > 0
            If (adjustedDate.DayOfWeek <> DayOfWeek.Saturday And adjustedDate.DayOfWeek <> DayOfWeek.Sunday) Then
                If adjustedDate.Hour >= 9 And adjustedDate.Hour < 18 Then
                    totalMinutesToAdd -= 1
                End If
            End If
            adjustedDate = adjustedDate.AddMinutes(1)
        End While
        Return adjustedDate
    End Function

    ''' <summary>
    ''' Gets a timespan from a string as 'HH:MM'
    ''' </summary>
    ''' <param name="amountOfTime">Seperator must be a double point</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetTimeSpan(ByVal amountOfTime As String) As TimeSpan
        ' "10:30" gives 10 hours 30 minutes. A string without a colon, or with non-integer hours or minutes,
        ' raises InvalidStringFormatForTimeSpanException. Parts after the second are ignored, and
        ' hours above 23 roll into days.
        Dim values As String() = amountOfTime.Split(":"c)
        Dim hours As Integer
        Dim minutes As Integer
        If UBound(values) = 0 OrElse Not Integer.TryParse(values(0), hours) OrElse Not Integer.TryParse(values(1), minutes) Then
            Throw New InvalidStringFormatForTimeSpanException
        Else
            Return New TimeSpan(hours, minutes, 0)
        End If
    End Function

#End Region

    ''' <summary>
    ''' Writes one month-start date per month, formatted as month and two-digit year. The starting
    ''' date is kept, so each header cell shows the same day of the month.
    ''' </summary>
    Private Shared Sub FillDateHeader(ByVal startDate As Date, ByVal numberOfMonths As Long, ByVal sheet As Excel.Worksheet)
        Dim initialColumn As Long = 4
        Dim initialRow As Long = 7
        Dim dateStart As Date = startDate
        For i As Long = 1 To numberOfMonths
            Dim range As Excel.Range = ExcelWrapper.GetRange(initialRow, initialColumn, sheet)
            range.Value = dateStart
            range.NumberFormat = "mmm-yy"
            dateStart = dateStart.AddMonths(1)
            ' Consecutive month cells are four positions apart along initialColumn.
            initialColumn += 4
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Holds the span of the whole project as computed by GetProjectLimit.
    ''' </summary>
    Private Structure ProjectLimit
        Dim StartDate As Date
        Dim EndDate
    End Structure

End Class
End Namespace
