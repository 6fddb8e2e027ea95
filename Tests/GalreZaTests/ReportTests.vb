' Reports (the XSL mail reports and the Excel hours reports) and Export Selection, on a project
' folder of incidents, and the totals they rest on.
Imports System.Data
Imports System.Windows.Forms
Imports Ol = Microsoft.Office.Interop.Outlook
Imports Xl = Microsoft.Office.Interop.Excel

''' <summary>
''' Each test hands one nested Steps subclass to StartOnSample and asserts on the String array its
''' Steps returns. The nested classes build a project folder of incident mails, open the report form
''' from the add-in's toolbar and read back the mail, the sheet or the selection export that it
''' produces.
''' </summary>
<TestFixture>
Public Class ReportTests
    Inherits AddInFixture

    ' Apollo: "Login page" in progress (est 4:00, act 1:30) and "Bug: orders export" additional, to do
    ' (2:00); its zsCompleted: "Build server disk" (1:00, 2:15, Anna) and "CSV export" additional
    ' (0:30, 0:50, Ben); its subfolder Phase 2: "Release notes page" completed (1:00, 1:00, Carla).
    <Test>
    Public Sub PreReleaseMailsTheFolderAndItsCompletedIncidentsWithTheirTotals()
        ' r(0) is the report list's display names joined with "|", r(1) the mail's subject, r(2)
        ' its importance, r(3) the raw HTML body and r(4) the same body with the whitespace
        ' between tags removed.
        Dim r As String() = CType(StartOnSample(Of PreRelease)(), String())
        Assert.AreEqual("1_Pre-Release|2_Test Please|3_Test Please Reply|4_Client Debrief|5_New Version|6_Microsoft Excel Graph Employee Hours|7_Microsoft Excel Graph Project Hours", r(0))
        Assert.AreEqual("Release Plan - Apollo", r(1))
        Assert.AreEqual("olImportanceHigh", r(2))
        ' Rows of the folder and of zsCompleted, not of Phase 2.
        StringAssert.Contains("Login page", r(3))
        StringAssert.Contains("CSV export", r(3))
        ' The mail covers the current folder and its zsCompleted subfolder only, so the completed
        ' item in the Phase 2 subfolder is left out.
        StringAssert.DoesNotContain("Release notes page", r(3))
        ' Estimated: basic 4:00 + 1:00, additional 2:00 + 0:30, grand.
        StringAssert.Contains("<td>Basic</td><td>05:00</td>", r(4))
        StringAssert.Contains("<td>Additional</td><td>02:30</td>", r(4))
        StringAssert.Contains("<th>Total</th><th>07:30</th>", r(4))
    End Sub

    ' The folder's "Release Summary" post is the New Version report's release notes, as plain text.
    <Test>
    Public Sub NewVersionShowsReleaseNotesWithAmpersandAndBracketsAsText()
        Dim r As String() = CType(StartOnSample(Of NewVersion)(), String())
        ' The post body "R&D fixes <beta>" must come out HTML-escaped, with & as &amp; and the
        ' angle brackets as &lt; and &gt;, so that it shows as text rather than markup.
        StringAssert.Contains("R&amp;D fixes &lt;beta&gt;", r(0))
    End Sub

    ' Actual hours count for completed and in-progress items; the remainder is the estimate of open
    ' items plus what in-progress items have left.
    <Test>
    Public Sub TestPleaseTotalsActualAndRemainingHoursOfBasicAndAdditionalItems()
        Dim r As String() = CType(StartOnSample(Of TestPlease)(), String())
        ' Columns are estimated, actual and remaining. Actual is 1:30 (in progress) + 2:15
        ' (completed) = 3:45. Remaining is only the in-progress item's 4:00 − 1:30 = 2:30, because
        ' completed items add nothing.
        StringAssert.Contains("<td>Basic</td><td>05:00</td><td>03:45</td><td>02:30</td>", r(0))
        ' The to-do bug has no actual hours, so actual is just CSV export's 0:50, and its whole
        ' 2:00 estimate is what remains.
        StringAssert.Contains("<td>Additional</td><td>02:30</td><td>00:50</td><td>02:00</td>", r(0))
        ' Each total is the sum of its column: 5:00 + 2:30 = 7:30, 3:45 + 0:50 = 4:35 and 2:30 +
        ' 2:00 = 4:30.
        StringAssert.Contains("<th>Total</th><th>07:30</th><th>04:35</th><th>04:30</th>", r(0))
    End Sub

    ' Zeus with Release 1 (Anna's "Search box"; Ben's completed bug) and Release 2: the chosen
    ' report and filter hold for every folder picked (Mono refreshes the open forms around each
    ' dialog; the filter value was quoted again for each folder).
    <Test>
    Public Sub ReleaseFoldersGetTheChosenReportAndFilterEach()
        Dim r As String() = CType(StartOnSample(Of ReleaseFolders)(), String())
        ' One mail per folder ticked in the dialog, in this order: the project folder, then
        ' Release 1, then Release 2.
        Assert.AreEqual("Test Please - Zeus|Test Please - Release 1|Test Please - Release 2", r(0))
        StringAssert.Contains("Search box", r(1))
        ' The completed bug is allocated to exactly the filter value, so the "<>" filter drops it,
        ' while the in-progress item passes.
        StringAssert.DoesNotContain("Bug: crash on save", r(1))
    End Sub

    ' Completed incidents only (saved under CurrentStatus): not the 1:30 of "Login page" in progress.
    <Test>
    Public Sub EmployeeHoursSheetsTheCompletedHoursPerPersonWithAChart()
        Dim r As String() = CType(StartOnSample(Of EmployeeHours)(), String())
        ' Only completed items count: 2:15 → 2.25, 1:00 → 1 and 0:50 → 0.833, which rounds to
        ' 0.83. The total 4.0833 rounds to 4.08. The chart's one series has three values, and the
        ' chart is the sheet's only shape.
        Assert.AreEqual("Employee Hours Report|Anna Smith=2.25|Carla Diaz=1|Ben Jones=0.83|total=4.08|chart Hours=3|pictures=1", r(0))
    End Sub

    <Test>
    Public Sub ProjectHoursSheetsTheCompletedHoursPerFolderWithAChart()
        Dim r As String() = CType(StartOnSample(Of ProjectHours)(), String())
        ' The project folder itself holds no completed item, so it shows 0. zsCompleted is 2.25 +
        ' 0.833 = 3.08, and Phase 2 is its single 1:00.
        Assert.AreEqual("Project Hours Report|Apollo=0|Phase 2=1|zsCompleted=3.08|total=4.08|chart Hours=3|pictures=1", r(0))
    End Sub

    <Test>
    Public Sub ExportSelectionPastesTheSelectedIncidentsIntoANewSheet()
        Dim r As String() = CType(StartOnSample(Of Export)(), String())
        ' Row 1 of the new sheet is the header row.
        Assert.AreEqual("IncidentID|PNo|Status|From|Subject|SentOnUTC|Estimated Hours|Actual Hours|AdditionalItem|AllocatedTo", r(0))
        ' The From column is empty and SentOnUTC varies from run to run, so only the start and end
        ' of the row are checked. PNo 1 comes from Incident's Substring(4) of "APO-001".
        StringAssert.StartsWith("APO-001|1|2 In Progress||Login page|", r(1))
        StringAssert.EndsWith("|04:00:00|01:30:00|False|Anna Smith", r(1))
        StringAssert.StartsWith("APO-002|2|1 To Do||Bug: orders export|", r(2))
        ' Only two items were selected, so the row after them must be blank. Trimming "|" removes
        ' the separators that join the ten empty cells.
        Assert.AreEqual("", r(3).Trim("|"c))
    End Sub

    Public Class PreRelease
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim form As Form = Reports(outlook)
            ' The report list is bound to DataRowView items, and each name is read from its
            ' DisplayName column.
            Dim names As String = String.Join("|", CType(Ctl(form, "cboReportList"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(v) v("DisplayName")))
            Dim mail As Ol.MailItem = MailReport(outlook, form, "1_Pre-Release")
            Return New String() {names, mail.Subject, mail.Importance.ToString(), mail.HTMLBody, Squeezed(mail.HTMLBody)}
        End Function
    End Class

    Public Class NewVersion
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim form As Form = Reports(outlook)
            ' The post goes into whatever folder is current, which Reports has already set to the
            ' project folder through Project.
            Dim notes As Ol.PostItem = CType(outlook.Explorer.CurrentFolder.Items.Add(Ol.OlItemType.olPostItem), Ol.PostItem)
            notes.Subject = "Release Summary"
            notes.Body = "R&D fixes <beta>"
            notes.Save()
            Return New String() {MailReport(outlook, form, "5_New Version").HTMLBody}
        End Function
    End Class

    Public Class TestPlease
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Return New String() {Squeezed(MailReport(outlook, Reports(outlook), "2_Test Please").HTMLBody)}
        End Function
    End Class

    Public Class ReleaseFolders
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim zeus As Ol.MAPIFolder = outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderInbox).Parent.Folders.Add("Zeus")
            Incident(zeus, "ZEU-001", "Zeus kickoff", "2 In Progress", "3:00", "1:00", False, "Carla Diaz")
            Dim release1 As Ol.MAPIFolder = zeus.Folders.Add("Release 1")
            Incident(release1, "ZEU-002", "Search box", "2 In Progress", "5:00", "2:00", False, "Anna Smith")
            Incident(release1.Folders.Add("zsCompleted"), "ZEU-003", "Bug: crash on save", "3 Completed", "1:00", "1:30", False, "Ben Jones")
            Incident(zeus.Folders.Add("Release 2"), "ZEU-004", "Dark theme", "1 To Do", "8:00", "", True, "Carla Diaz")
            outlook.Explorer.CurrentFolder = zeus
            ' The release folders dialog is modal: all of them, OK.
            Dim timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "ReleaseFoldersSelectionForm")
                                       ' Return until the dialog exists and is visible; the timer
                                       ' is then stopped so the handler acts only once.
                                       If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                       timer.Stop()
                                       Dim list As CheckedListBox = CType(Ctl(dialog, "chklbxReleaseFolders"), CheckedListBox)
                                       For i As Integer = 0 To list.Items.Count - 1
                                           list.SetItemChecked(i, True)
                                       Next
                                       ' Setting DialogResult on a modal form closes it and
                                       ' returns OK to the code that showed it.
                                       dialog.DialogResult = DialogResult.OK
                                   End Sub
            timer.Start()
            outlook.Explorer.CommandBars("CYVETO eXtreme Emails!").Controls("Reports").Execute()
            ' Last takes the most recently opened report form if more than one is open.
            Dim form As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "ReportForm")
            Choose(form, "2_Test Please")
            CType(Ctl(form, "btnFilterBy"), RadioButton).Checked = True
            Dim column As ComboBox = CType(Ctl(form, "cboFilterBy"), ComboBox)
            ' cboFilterBy holds DataColumn objects, so the item has to be picked by ColumnName
            ' rather than by text.
            column.SelectedItem = column.Items.Cast(Of DataColumn)().First(Function(c) c.ColumnName = "AllocatedTo")
            CType(Ctl(form, "cboComparisonOperator"), ComboBox).SelectedItem = "<>"
            Ctl(form, "txtFilterValue").Text = "Ben Jones"
            CType(Ctl(form, "btnOK"), Button).PerformClick()
            ' Each generated mail is open in its own inspector. mails(1) is the second one, which
            ' the subject assertion shows is the Release 1 mail.
            Dim mails As Ol.MailItem() = outlook.App.Inspectors.Cast(Of Ol.Inspector)().Select(Function(i) CType(i.CurrentItem, Ol.MailItem)).ToArray()
            Return New String() {String.Join("|", mails.Select(Function(m) m.Subject)), mails(1).HTMLBody}
        End Function
    End Class

    Public Class EmployeeHours
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Return New String() {HoursSheet(Reports(outlook), "6_Microsoft Excel Graph Employee Hours")}
        End Function
    End Class

    Public Class ProjectHours
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Return New String() {HoursSheet(Reports(outlook), "7_Microsoft Excel Graph Project Hours")}
        End Function
    End Class

    Public Class Export
        Inherits Steps
        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim apollo As Ol.MAPIFolder = Project(outlook)
            outlook.Explorer.ClearSelection()
            ' Outlook's Items collection is 1-based. The assertions expect these two to be the two
            ' top-level incidents, APO-001 and APO-002.
            outlook.Explorer.AddToSelection(apollo.Items(1))
            outlook.Explorer.AddToSelection(apollo.Items(2))
            outlook.Explorer.CommandBars("CYVETO eXtreme Emails!").Controls("Export Selection").Execute()
            Dim sheet As Xl.Worksheet = ShownSheet()
            ' Rows 1–4 and columns 1–10 are read. Convert.ToString turns an empty cell's Nothing
            ' into "", so a blank row joins to nothing but separators.
            Return Enumerable.Range(1, 4).Select(Function(row) String.Join("|", Enumerable.Range(1, 10).Select(Function(c) Convert.ToString(sheet.Cells(row, c).Value)))).ToArray()
        End Function
    End Class

    ''' <summary>The project folder, the add-in's buttons and forms, the sheet Excel shows.</summary>
    Public MustInherit Class Steps
        Inherits InAddIn

        ''' <summary>
        ''' Builds the shared fixture: two incidents directly in the folder, two in its zsCompleted
        ''' and one in a Phase 2 subfolder. It makes the folder current so that the toolbar commands
        ''' act on it.
        ''' </summary>
        Protected Shared Function Project(ByVal outlook As OutlookHost.Host) As Ol.MAPIFolder
            Dim apollo As Ol.MAPIFolder = outlook.App.Session.GetDefaultFolder(Ol.OlDefaultFolders.olFolderInbox).Parent.Folders.Add("Apollo")
            Incident(apollo, "APO-001", "Login page", "2 In Progress", "4:00", "1:30", False, "Anna Smith")
            Incident(apollo, "APO-002", "Bug: orders export", "1 To Do", "2:00", "", True, "Ben Jones")
            Dim completed As Ol.MAPIFolder = apollo.Folders.Add("zsCompleted")
            Incident(completed, "APO-003", "Build server disk", "3 Completed", "1:00", "2:15", False, "Anna Smith")
            Incident(completed, "APO-004", "CSV export", "3 Completed", "0:30", "0:50", True, "Ben Jones")
            Incident(apollo.Folders.Add("Phase 2"), "APO-005", "Release notes page", "3 Completed", "1:00", "1:00", False, "Carla Diaz")
            outlook.Explorer.CurrentFolder = apollo
            Return apollo
        End Function

        ''' <summary>A mail holding an incident as the incident form saves it.</summary>
        Protected Shared Sub Incident(ByVal folder As Ol.MAPIFolder, ByVal id As String, ByVal subject As String, ByVal status As String, ByVal estimated As String, ByVal actual As String, ByVal additional As Boolean, ByVal allocatedTo As String)
            Dim mail As Ol.MailItem = CType(folder.Items.Add(Ol.OlItemType.olMailItem), Ol.MailItem)
            mail.Subject = subject
            mail.UserProperties.Add("IncidentID", Ol.OlUserPropertyType.olText).Value = id
            ' PNo is the number after the first four characters of the ID, for example "APO-004" →
            ' "004" → 4. The ID therefore needs a numeric tail from index 4.
            mail.UserProperties.Add("PNo", Ol.OlUserPropertyType.olNumber).Value = CInt(id.Substring(4))
            mail.UserProperties.Add("CurrentStatus", Ol.OlUserPropertyType.olText).Value = status
            mail.UserProperties.Add("EstimatedHours", Ol.OlUserPropertyType.olText).Value = estimated
            mail.UserProperties.Add("ActualHours", Ol.OlUserPropertyType.olText).Value = actual
            ' The flag is stored as text, "True" or "False", which is how the export shows it.
            mail.UserProperties.Add("AdditionalItem", Ol.OlUserPropertyType.olText).Value = additional.ToString()
            mail.UserProperties.Add("AllocatedTo", Ol.OlUserPropertyType.olText).Value = allocatedTo
            ' Only completed incidents get a DateCompleted property.
            If status = "3 Completed" Then mail.UserProperties.Add("DateCompleted", Ol.OlUserPropertyType.olDateTime).Value = #3/8/2024#
            mail.Save()
        End Sub

        ''' <summary>Reports on the project folder: the report form it opens.</summary>
        Protected Shared Function Reports(ByVal outlook As OutlookHost.Host) As Form
            ' Builds the project folder on every call, then opens the report form on it through
            ' the toolbar.
            Project(outlook)
            ClickToolbar(outlook, "Reports")
            Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "ReportForm")
        End Function

        ''' <summary>OK on the named report; the mail it shows.</summary>
        Protected Shared Function MailReport(ByVal outlook As OutlookHost.Host, ByVal form As Form, ByVal report As String) As Ol.MailItem
            Choose(form, report)
            CType(Ctl(form, "btnOK"), Button).PerformClick()
            ' The report mail is read from the active inspector, so this relies on the report
            ' opening the mail in front.
            Return CType(outlook.App.ActiveInspector.CurrentItem, Ol.MailItem)
        End Function

        ''' <summary>OK on the named Excel report; the sheet's title, rows and total, the chart's
        ''' series and the number of pictures.</summary>
        Protected Shared Function HoursSheet(ByVal form As Form, ByVal report As String) As String
            Choose(form, report)
            CType(Ctl(form, "btnOK"), Button).PerformClick()
            Dim sheet As Xl.Worksheet = ShownSheet()
            ' The title is in cell E1 (row 1, column 5).
            Dim rows As New List(Of String) From {Convert.ToString(sheet.Cells(1, 5).Value)}
            ' Rows 6–8 hold exactly the three people or folders of the fixture, and row 9 holds
            ' the total. Any more rows would be missed.
            For row As Integer = 6 To 8
                ' Rounding to two places keeps the output stable, for example 0.8333 → 0.83.
                rows.Add(sheet.Cells(row, 1).Value & "=" & Math.Round(CDbl(sheet.Cells(row, 2).Value), 2))
            Next
            rows.Add("total=" & Math.Round(CDbl(sheet.Cells(9, 2).Value), 2))
            ' Takes the first chart object on the sheet and its first series.
            Dim series As Xl.Series = CType(CType(sheet.ChartObjects(), Xl.ChartObjects)(1).Chart.SeriesCollection(), Xl.SeriesCollection)(1)
            ' Values.Length is the number of points in the series, one per data row.
            rows.Add("chart " & series.Name & "=" & series.Values.Length)
            ' Shapes also counts chart objects, so one chart alone gives 1.
            rows.Add("pictures=" & sheet.Shapes.Count)
            Return String.Join("|", rows)
        End Function

        Protected Shared Sub Choose(ByVal form As Form, ByVal report As String)
            Dim list As ComboBox = CType(Ctl(form, "cboReportList"), ComboBox)
            ' FindStringExact returns −1 for a name that is not in the list, and a SelectedIndex
            ' of −1 clears the selection.
            list.SelectedIndex = list.FindStringExact(report)
        End Sub

        ''' <summary>The sheet in front in the window Excel shows.</summary>
        Protected Shared Function ShownSheet() As Xl.Worksheet
            ' Takes the latest open form whose caption ends with "Excel". Its first control is a
            ' TabControl, and the selected tab's Tag holds the worksheet.
            Dim window As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Text.EndsWith("Excel"))
            Return CType(CType(window.Controls(0), TabControl).SelectedTab.Tag, Xl.Worksheet)
        End Function

        ''' <summary>HTML without line breaks and the spaces between tags.</summary>
        Protected Shared Function Squeezed(ByVal html As String) As String
            ' Removes only whitespace between a ">" and the next "<", for example "</td>\n  <td>"
            ' → "</td><td>". Whitespace inside cell text stays.
            Return Text.RegularExpressions.Regex.Replace(html, ">\s+<", "><")
        End Function
    End Class

End Class
