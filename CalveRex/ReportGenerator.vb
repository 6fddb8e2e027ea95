Imports CYVETO.Framework.VSTO.Outlook.Objects

Namespace CalveRex
''' <summary>
''' Builds the report as a progress worker: the constructor keeps positional arguments, Run turns
''' them into an HTML mail, and the result leaves through MailCreationCompleted, CreatedMessage, or
''' a ProgressChanged carrying an exception. Run executes synchronously on whichever thread calls
''' it.
''' </summary>
Public Class ReportGenerator
    Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker

    ''' <summary>
    ''' Raised once per successful run with the new, unsent mail. It fires before mCreatedMessage is
    ''' assigned, so a handler that reads CreatedMessage inside this event still sees the previous
    ''' value, which is Nothing on a first run.
    ''' </summary>
    Public Event MailCreationCompleted(ByVal e As MailItem)
    Public Event CancelClicked()

    ''' <summary>
    ''' Set by Cancel and polled before each item in AddOutlookItemsToDataView. Neither Reset nor
    ''' Run clears it, so once set it stays set for the life of this instance.
    ''' </summary>
    Private IsCancelledClicked As Boolean = False

    ''' <summary>
    ''' Positional arguments read by GenerateReportEmail: 0 is the RadioButton that chooses
    ''' selection or folder, 2 the XSLT path, 3 the sort expression, 4 the row filter and 6 the mail
    ''' subject; 1 and 5 are read as strings. Each element read with ToString must be non-Nothing,
    ''' and the array needs at least six elements to get past the argument reads.
    ''' </summary>
    Private args() As Object

    ''' <summary>
    ''' Optional override of the folder to report on; when it is Nothing, GenerateReportEmail uses
    ''' the active explorer's current folder.
    ''' </summary>
    Public FolderBeingProcessed As OutlookFolder

#Region "IProgressWorker"

    Public Event ProgressChanged As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventHandler Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.ProgressChanged

    ''' <summary>
    ''' Public so that outside code can report progress through this worker as well; the event
    ''' always carries Me as its sender.
    ''' </summary>
    Public Sub OnProgressChanged(ByVal e As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs)
        RaiseEvent ProgressChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Drives one report: it reads the arguments, chooses the folder, and builds the HTML through
    ''' GetReleaseSummary. It then either reports "no data" through the progress event or creates
    ''' the mail. Progress goes to 10 at the start, advances toward 70 during the item loop, is set
    ''' to 70 after the summary, and ends at 100 on either outcome.
    ''' </summary>
    Private Sub GenerateReportEmail()
        OnProgressChanged(New CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs("Generating Report", 10))
        ' When this radio button is checked, only the items selected in the active explorer are
        ' reported; otherwise the whole folder is reported, together with its zsCompleted
        ' subfolder.
        Dim [each] As System.Windows.Forms.RadioButton = CType(args(0), System.Windows.Forms.RadioButton)
        ' Whatever args(1) holds is overwritten by the GetReleaseSummary result before it is used,
        ' but args(1) must still be non-Nothing for ToString to succeed.
        Dim strBody As String = args(1).ToString
        Dim strXSLTPath As String = args(2).ToString
        Dim newMail As MailItem
        Dim sortBy As String = args(3).ToString
        Dim filterBy As String = args(4).ToString
        Dim subject As String = args(5).ToString

        Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        If FolderBeingProcessed Is Nothing Then
            objFolder = gOutlookApp.ActiveExplorer.CurrentFolder
        Else
            objFolder = FolderBeingProcessed.MapiFolder
        End If

        'If the person wants it for the current folder or if they want it for enter folder
        If [each].Checked Then
            ' The selection is taken from the active explorer, while objFolder still supplies the
            ' folder name, the URLs and the zsCompleted lookup used by the summary.
            strBody = GetReleaseSummary(objFolder, gOutlookApp.ActiveExplorer.Selection, strXSLTPath, sortBy, filterBy)
        Else
            ' Whole-folder mode: GetReleaseSummary also reads the zsCompleted subfolder when one
            ' exists.
            strBody = GetReleaseSummary(objFolder, strXSLTPath, sortBy, filterBy)
        End If
        OnProgressChanged(New CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs("Report Generated", 70))

        'Return a friendly message that the print failed as there is not data to print
        If strBody Is Nothing OrElse strBody = String.Empty Then
            ' The failure is not thrown; it travels as a ProgressChanged at 100 percent with
            ' Exception set. A listener must inspect that property to tell this outcome from
            ' success, and no mail is created or stored on this path.
            Dim reportException As CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs = New CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs
            reportException.Message = "The Report does not contain any data"
            reportException.Percentage = 100
            reportException.Exception = New ApplicationException("The Report does not contain any data.")
            RaiseEvent ProgressChanged(Me, reportException)
        Else
            ' The mail is only created and filled here; it is neither displayed nor sent, so the
            ' event handler or the caller of CreatedMessage decides what happens to it.
            newMail = OutlookItem.Create(gOutlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem))
            newMail.HTMLBody = strBody
            newMail.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
            ' The length check keeps Substring(0, 14) from throwing. "Release Plan - Sprint 4"
            ' gets high importance and a red flag, while exactly "Release Plan -" (14 characters)
            ' or "release plan - x" (the comparison is case-sensitive) gets neither.
            If args(6).ToString.Length > 14 AndAlso args(6).ToString.Substring(0, 14).Equals("Release Plan -") Then
                newMail.Importance = CYVETO.Framework.VSTO.Outlook.Objects.OlImportance.olImportanceHigh
                newMail.FlagIcon = Microsoft.Office.Interop.Outlook.OlFlagIcon.olRedFlagIcon
            End If
            newMail.Subject = CType(args(6), String)
            RaiseEvent MailCreationCompleted(newMail)
            ' Stays Nothing after a run that found no data, because only this branch assigns it.
            mCreatedMessage = newMail

            OnProgressChanged(New CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs("Report Generated", 100))
            ' The success sound plays only on this branch; the no-data path is silent.
            CYVETO.eXtremeEmails.Common.SoundHelper.ProvideFeedbackWithSound(CYVETO.eXtremeEmails.Common.Sound.Success)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Takes an outlook folder under a specific Prefix folder and returns the Summary of incidents for that release 
    ''' </summary>
    ''' <param name="pFolder">The Mapi folder that contains the incidents</param>
    ''' <returns>Returns an XML string of the Release Summary</returns>
    Public Function GetReleaseSummary(ByVal pFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal pXSLTPath As String, ByVal pSortBy As String, ByVal pFilterBy As String) As String
        ' Passing Nothing for the selection makes the full overload read the folder's items plus
        ' its zsCompleted subfolder.
        Return GetReleaseSummary(pFolder, Nothing, pXSLTPath, pSortBy, pFilterBy)
    End Function

    ''' <summary>
    ''' Takes an outlook folder under a specific Prefix folder and returns the Summary of incidents for that release 
    ''' </summary>
    ''' <param name="pFolder">The Mapi folder that contains the incidents</param>
    ''' <returns>Returns an XML string of the Release Summary</returns>
    Public Function GetReleaseSummary(ByVal pFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal pSelection As Microsoft.Office.Interop.Outlook.Selection, ByVal pXSLTPath As String, ByVal pSortBy As String, ByVal pFilterBy As String) As String

        Dim sb As New System.Text.StringBuilder
        Dim objOutApp As Microsoft.Office.Interop.Outlook.Application = gOutlookApp
        Dim mail As MailItem = OutlookItem.Create(objOutApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem))
        ' Both accumulators are passed ByRef to both GenerateSummaryTotal calls, so after those
        ' calls they hold basic plus additional estimated and actual time, which become the grand
        ' totals.
        Dim estimatedHours As String = "0:00"
        Dim actualHours As String = "0:00"
        Dim lngCount As Long
        Dim folder As OutlookFolder = OutlookFolder.Create(pFolder)
        ' unencodedFolderUrl keeps the folder's own URL even when strFolderURL is later replaced;
        ' both are handed to XMLUtility for the report header.
        Dim strFolderURL As String = folder.GetFolderURL
        Dim unencodedFolderUrl As String = strFolderURL

        ' There are three URL modes. The first flag swaps only the encoded URL for one built from
        ' the folder's EntryID. The second flag keeps the folder URL for both values. With neither
        ' flag set, both become "#", so links in the report lead nowhere.
        If Configuration.ShouldUseExchange2007 Then
            strFolderURL = OutlookFolder.GetExchange2007URL(folder.EntryID, "IPF.Note")
        ElseIf Not Configuration.ShouldUseExchange2003 And Not Configuration.ShouldUseExchange2007 Then
            strFolderURL = "#"
            unencodedFolderUrl = "#"
        End If


        Dim dtAllSummary As DataTable = basCYVETOUtils.CreateIncidentSummaryTable()
        Dim ofCompleted As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
        Try
            ' Completed incidents live in a child folder named zsCompleted. When that folder is
            ' absent the COM call throws, ofCompleted stays Nothing, and only the main folder is
            ' read.
            ofCompleted = pFolder.Folders("zsCompleted")
        Catch COMEx As System.Runtime.InteropServices.COMException
            ' Do nothing
        End Try

        Dim totalItemsCount As Integer
        Dim dvTest As System.Data.DataView
        ' On the selection path totalItemsCount stays 0, so AddOutlookItemsToDataView uses the
        ' selection's own count for progress.
        If Not pSelection Is Nothing Then
            dvTest = AddOutlookItemsToDataView(strFolderURL, dtAllSummary, pSelection)
        Else
            ' The combined count lets the two item passes share one 60-point progress range
            ' instead of each claiming all of it.
            totalItemsCount = pFolder.Items.Count
            If Not ofCompleted Is Nothing Then
                totalItemsCount += ofCompleted.Items.Count
            End If

            dvTest = AddOutlookItemsToDataView(strFolderURL, dtAllSummary, pFolder.Items, totalItemsCount)
            If Not ofCompleted Is Nothing AndAlso totalItemsCount > 0 Then
                ' The second pass starts where the first ended. With 30 folder items and 10
                ' completed items the total is 40, so the first pass ends at 10 + floor(30/40*60)
                ' = 55. The second pass then runs from 55 up to 55 + floor(10/40*60) = 70.
                Dim newStartPercentage As Integer = CInt(10 + Math.Floor(pFolder.Items.Count * 1 / totalItemsCount * 60))
                ' Both passes add rows to dtAllSummary, and each returns a new view over the whole
                ' table, so this dvTest covers the rows of both folders.
                dvTest = AddOutlookItemsToDataView(strFolderURL, dtAllSummary, ofCompleted.Items, totalItemsCount, newStartPercentage)
            End If
        End If


        ' if no items were added
        If dvTest.Count = 0 Then
            Return String.Empty
        End If

        Dim dtIncidentSummary As DataTable = basCYVETOUtils.CreateIncidentSummaryTable
        ' Sorting and filtering happen on the view, and the rows are then copied in view order
        ' into a fresh table. As a result, the incidents in the XML already appear filtered and in
        ' the requested order.
        dvTest.Sort = pSortBy
        dvTest.RowFilter = pFilterBy

        For lngCount = 0 To dvTest.Count - 1
            dtIncidentSummary.ImportRow(dvTest.Item(CInt(lngCount)).Row)
        Next

        ' From here on dtAllSummary holds only the filtered and sorted rows; this is the table
        ' that goes into the DataSet.
        dtAllSummary = dtIncidentSummary


        ''Create the total rows
        Dim strBasicItemFilter As String = "(AdditionalItem='False' OR AdditionalItem='' OR AdditionalItem IS NULL)"
        Dim strAdditionalItemFilter As String = "(AdditionalItem='True')"
        ' The user's filter is ANDed in so that the totals cover exactly the rows shown. For
        ' example, "PNo > 5" becomes "(AdditionalItem='True') AND PNo > 5".
        If pFilterBy.Length > 0 Then
            strBasicItemFilter = String.Format("{0} AND {1}", strBasicItemFilter, pFilterBy)
            strAdditionalItemFilter = String.Format("{0} AND {1}", strAdditionalItemFilter, pFilterBy)
        End If

        ' GenerateSummaryTotal replaces dvTest.RowFilter each time it runs, so after these two
        ' calls the view is left filtered to additional items. That is why each filter string
        ' carries pFilterBy itself.
        Dim singleTotal As ReportTotal = GenerateSummaryTotal(dvTest, estimatedHours, actualHours, strBasicItemFilter)
        Dim additionalTotal As ReportTotal = GenerateSummaryTotal(dvTest, estimatedHours, actualHours, strAdditionalItemFilter)

        Dim totalTotal As ReportTotal
        ' The grand estimated and actual values come from the ByRef accumulators, while the grand
        ' remainder is the sum of the basic and additional remainders.
        totalTotal.Estimated = PadMinutesWithZero(estimatedHours)
        totalTotal.Actual = PadMinutesWithZero(actualHours)
        totalTotal.Remainder = PadMinutesWithZero(ReportForm.GetTimeSumOrDifference(singleTotal.Remainder, additionalTotal.Remainder, ReportForm.SumOrDifference.Sum))

        ' ''''' Creats the the XML string
        Dim dsReleaseSummary As New DataSet("IncidentSummary")
        Dim dtSingleTotal As DataTable = GenerateTotalTable("BasicTotal", singleTotal.Estimated, singleTotal.Actual, singleTotal.Remainder)
        Dim dtAdditiveTotal As DataTable = GenerateTotalTable("AdditionalTotal", additionalTotal.Estimated, additionalTotal.Actual, additionalTotal.Remainder)
        Dim dtTotalTotal As DataTable = GenerateTotalTable("GrandTotal", totalTotal.Estimated, totalTotal.Actual, totalTotal.Remainder)


        dsReleaseSummary.Tables.Add(dtSingleTotal)
        dsReleaseSummary.Tables.Add(dtAdditiveTotal)
        dsReleaseSummary.Tables.Add(dtTotalTotal)
        dsReleaseSummary.Tables.Add(dtAllSummary)

        Dim rawStr As String = dsReleaseSummary.ToString()

        ' Update the version information in the XML
        Dim xmlDoc As System.Xml.XmlDataDocument = CType(XMLUtility.AddVersionInfoToXMLDocument(dsReleaseSummary, pFolder.Name, strFolderURL, unencodedFolderUrl), System.Xml.XmlDataDocument)

        ' Calculate the totals for the totals summary if they exist
        Dim addItems As System.Xml.XmlNodeList = xmlDoc.DocumentElement.SelectNodes("Incident")
        Dim additionalAcruedTime As TimeSpan = TimeSpan.Zero
        Dim allEstimatedHours As TimeSpan = TimeSpan.Zero
        ' Every incident element counts toward this total, including items without estimates, so
        ' it is the denominator for both item percentages.
        Dim totalItemCount As Integer = addItems.Count
        Dim addItemCount As Integer = 0
        Dim bugCount As Integer = 0
        ' Bug times are kept in whole minutes so that GetPercentage can divide them by the grand
        ' totals, which are also in minutes.
        Dim bugActual As Integer = 0
        Dim bugEstimated As Integer = 0
        For Each addItem As System.Xml.XmlElement In addItems
            If (addItem.SelectSingleNode("IncidentID").InnerText Is Nothing) Then
                For Each childNode As System.Xml.XmlElement In addItem
                    addItem.ReplaceChild(xmlDoc.CreateElement(childNode.Name), childNode)
                Next
            End If

            ' A subject counts as a bug when it contains "bug:" anywhere, in any case, so "Bug:
            ' login fails" and "Re: BUG: crash" both count. Bugs are counted whether the item is
            ' basic or additional.
            If Not (addItem.SelectSingleNode("Subject") Is Nothing) Then
                Dim subject As String = Trim(addItem.SelectSingleNode("Subject").InnerText)

                If (subject.Length <> 0) Then
                    If (subject <> String.Empty) Then
                        'If the subject matches bug: then increment the counters to work out the percentages
                        If System.Text.RegularExpressions.Regex.IsMatch(subject, "bug:", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                            bugCount += 1

                            If Not (addItem.SelectSingleNode("EstimatedHours") Is Nothing) Then
                                If addItem.SelectSingleNode("EstimatedHours").InnerText.Length <> 0 Then
                                    ' The estimate text is converted to minutes by
                                    ' GetTotalInt32MinutesFromTimeSpanString, so "1:30" adds 90.
                                    bugEstimated += GetTotalInt32MinutesFromTimeSpanString(addItem.SelectSingleNode("EstimatedHours").InnerText)
                                End If
                            End If

                            If Not (addItem.SelectSingleNode("ActualHours") Is Nothing) Then
                                If addItem.SelectSingleNode("ActualHours").InnerText.Length <> 0 Then
                                    bugActual += GetTotalInt32MinutesFromTimeSpanString(addItem.SelectSingleNode("ActualHours").InnerText)
                                End If
                            End If
                        End If

                    End If
                End If

            End If

            ' Items without an estimate get no AccruedTime and are not counted in addItemCount, so
            ' the additional-items percentage counts only additional items that have an estimate.
            ' Basic and additional items keep separate running sums, so two basic items estimated
            ' at 1:00 and 2:30 receive "01:00:00" and then "03:30:00".
            If Not (addItem.SelectSingleNode("EstimatedHours") Is Nothing) Then
                If addItem.SelectSingleNode("EstimatedHours").InnerText.Length <> 0 Then
                    Dim thisTimeSpan As TimeSpan = TimeSpan.Zero
                    Dim estimatedSpan As String = addItem.SelectSingleNode("EstimatedHours").InnerText
                    estimatedSpan = FormatTimeSpanString(estimatedSpan)
                    thisTimeSpan = TimeSpan.Parse(estimatedSpan)
                    ' This test needs an AdditionalItem element on every incident that has an
                    ' estimate. It compares against "True" exactly, matching the text that
                    ' AddOutlookItemsToDataView stores from the property's Boolean value.
                    If (addItem.SelectSingleNode("AdditionalItem").InnerText = "True") Then
                        addItemCount += 1
                        additionalAcruedTime = additionalAcruedTime.Add(thisTimeSpan)
                        If (additionalAcruedTime.ToString() <> String.Empty) Then
                            addItem.AppendChild(xmlDoc.CreateElement("AccruedTime")).InnerText = additionalAcruedTime.ToString()
                        Else
                            addItem.AppendChild(xmlDoc.CreateElement("AccuredTime"))
                        End If
                    Else
                        allEstimatedHours = allEstimatedHours.Add(thisTimeSpan)
                        If (allEstimatedHours.ToString() <> String.Empty) Then
                            addItem.AppendChild(xmlDoc.CreateElement("AccruedTime")).InnerText = allEstimatedHours.ToString()
                        Else
                            addItem.AppendChild(xmlDoc.CreateElement("AccruedTime"))
                        End If
                    End If
                End If
            End If

        Next

        ' The grand totals, in minutes, are the denominators for the time percentages. They stay 0
        ' when the node or its text is missing, and GetPercentage turns a 0 denominator into "0
        ' %".
        Dim grandTotalActualMinutes As Integer = 0
        Dim grandTotalEstimatedMinutes As Integer = 0
        Dim grandTotal As System.Xml.XmlNode = xmlDoc.DocumentElement.SelectSingleNode("GrandTotal")
        If Not grandTotal Is Nothing Then
            Dim castGrandTotal As System.Xml.XmlElement = TryCast(grandTotal, System.Xml.XmlElement)
            If Not castGrandTotal Is Nothing Then
                If Not castGrandTotal.SelectSingleNode("Estimated") Is Nothing Then
                    If castGrandTotal.SelectSingleNode("Estimated").InnerText.Length <> 0 Then
                        grandTotalEstimatedMinutes = GetTotalInt32MinutesFromTimeSpanString(castGrandTotal.SelectSingleNode("Estimated").InnerText)
                    End If
                End If
                If Not castGrandTotal.SelectSingleNode("Actual") Is Nothing Then
                    If castGrandTotal.SelectSingleNode("Actual").InnerText.Length <> 0 Then
                        grandTotalActualMinutes = GetTotalInt32MinutesFromTimeSpanString(castGrandTotal.SelectSingleNode("Actual").InnerText)
                    End If
                End If
            End If

        End If

        Dim additionalTotalActualMinutes As Integer = 0
        Dim additionalTotalEstimatedMinutes As Integer = 0
        ' The additional totals, in minutes, are the numerators for the additional-time
        ' percentages; they are read back from the XML in the same way as the grand totals.
        Dim additionalTotalNode As System.Xml.XmlNode = xmlDoc.DocumentElement.SelectSingleNode("AdditionalTotal")
        If Not additionalTotalNode Is Nothing Then
            Dim castAdditionalTotal As System.Xml.XmlElement = TryCast(additionalTotalNode, System.Xml.XmlElement)
            If Not castAdditionalTotal Is Nothing Then
                If Not castAdditionalTotal.SelectSingleNode("Estimated") Is Nothing Then
                    If castAdditionalTotal.SelectSingleNode("Estimated").InnerText.Length <> 0 Then
                        additionalTotalEstimatedMinutes = GetTotalInt32MinutesFromTimeSpanString(castAdditionalTotal.SelectSingleNode("Estimated").InnerText)

                    End If
                End If
                If Not castAdditionalTotal.SelectSingleNode("Actual") Is Nothing Then
                    If castAdditionalTotal.SelectSingleNode("Actual").InnerText.Length <> 0 Then
                        additionalTotalActualMinutes = GetTotalInt32MinutesFromTimeSpanString(castAdditionalTotal.SelectSingleNode("Actual").InnerText)
                    End If
                End If
            End If
        End If


        ' Each value goes to the stylesheet as a parameter with an empty namespace URI. The names
        ' passed here must match the stylesheet's xsl:param names character for character, or the
        ' stylesheet falls back to its own defaults.
        Dim xsl As New System.Xml.Xsl.XslTransform
        Dim arguments As New System.Xml.Xsl.XsltArgumentList

        Dim dirName As String = System.IO.Path.GetDirectoryName(pXSLTPath)
        ' The image path is resolved in the same directory as the XSLT file, so the image has to
        ' ship next to the stylesheet.
        arguments.AddParam("LightBulbPath", "", System.IO.Path.Combine(dirName, "lightbulb_on.png"))
        ' For example, 3 additional items out of 12 incidents gives "25 %".
        arguments.AddParam("AdditionalItemsPersentage", "", GetPercentage(addItemCount, totalItemCount))
        arguments.AddParam("AdditionalEstTimePersentage", "", GetPercentage(additionalTotalEstimatedMinutes, grandTotalEstimatedMinutes))
        arguments.AddParam("AdditionalActTimePersentage", "", GetPercentage(additionalTotalActualMinutes, grandTotalActualMinutes))
        arguments.AddParam("BugItemsPersentage", "", GetPercentage(bugCount, totalItemCount))
        arguments.AddParam("BugEstTimePersentage", "", GetPercentage(bugEstimated, grandTotalEstimatedMinutes))
        arguments.AddParam("BugActTimePersentage", "", GetPercentage(bugActual, grandTotalActualMinutes))

        Try
            ' A missing stylesheet shows a message box on the thread running the worker and
            ' returns Nothing, which GenerateReportEmail treats as "no data". An XmlException is
            ' rethrown with a prefixed message and passes out of Run to the caller.
            xsl.Load(pXSLTPath)
        Catch ex As System.IO.FileNotFoundException
            MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "Please close Reports and re-open the form.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Catch ex As System.Xml.XmlException
            Throw New System.Xml.XmlException("The XSL file is invalid. The following error ocurred when compiling your XSLT file: " & Environment.NewLine & ex.Message)
        End Try

        Dim writer As New System.IO.StringWriter
        ' The transform output is the HTML body returned to GenerateReportEmail, which places it
        ' in the mail's HTMLBody.
        xsl.Transform(xmlDoc.CreateNavigator, arguments, writer, Nothing)
        Dim resultStr As String = writer.ToString()
        Return resultStr
    End Function

    ''' <summary>
    ''' Returns a as a percentage of b, rounded to two decimals and suffixed with " %". For example,
    ''' 1 of 3 gives "33.33 %" and 90 of 360 gives "25 %". A b below 1 gives "0 %" without dividing.
    ''' If a * 100 overflows Int32, which happens once a exceeds 21474836, the OverflowException is
    ''' caught and an empty string is returned.
    ''' </summary>
    Private Function GetPercentage(ByVal a As Integer, ByVal b As Integer) As String
        Dim strPercent As String = String.Empty
        If b < 1 Then
            strPercent = "0 %"
        Else
            Try
                ' First we make it an integer percentage
                strPercent = String.Format("{0} %", Math.Round((a * 100) / b, 2).ToString())
            Catch oe As System.OverflowException
                strPercent = String.Empty
            Catch ae As System.ApplicationException
                strPercent = String.Empty
            End Try
        End If
        Return strPercent
    End Function


    ''' <summary>
    ''' Parses a TimeSpan string to an Int32 representing the time span in Minutes only.
    ''' </summary>
    ''' <param name="strTimeSpan">The string representing the span in the following format 01:30 </param>
    ''' <returns>Int32 containing the total minutes in the span.</returns>
    Private Function GetTotalInt32MinutesFromTimeSpanString(ByVal strTimeSpan As String) As Int32

        ' Only the first two colon-separated parts are used: "1:30" gives 90, "45" gives 45, and a
        ' TimeSpan text such as "03:30:00" gives 210. Text that cannot be parsed, including an
        ' empty string, gives 0.
        Dim objChars() As Char = ":".ToCharArray
        Dim arrTime() As String = strTimeSpan.Split(objChars)
        Try
            If arrTime.Length > 1 Then
                Return (Int32.Parse(arrTime(0)) * 60) + Int32.Parse(arrTime(1))
            Else
                Return Int32.Parse(arrTime(0))
            End If
        Catch ae As ArgumentNullException
            Return 0
        Catch fe As FormatException
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds a one-row table whose name becomes its XML element name, with string columns
    ''' Estimated, Actual and Remainder. Every value passes through PadMinutesWithZero, including
    ''' values the caller has already padded.
    ''' </summary>
    Public Function GenerateTotalTable(ByVal pTableName As String, ByVal pEstimated As String, ByVal pActual As String, ByVal pRemainder As String) As System.Data.DataTable


        Dim dtTotal As New DataTable(pTableName)
        Dim dcEstimated As New DataColumn("Estimated", GetType(String))
        dtTotal.Columns.Add(dcEstimated)
        Dim dcActual As New DataColumn("Actual", GetType(String))
        dtTotal.Columns.Add(dcActual)
        Dim dcRemainder As New DataColumn("Remainder", GetType(String))
        dtTotal.Columns.Add(dcRemainder)

        Dim drTotal As DataRow = dtTotal.NewRow

        drTotal.Item(dcEstimated) = PadMinutesWithZero(pEstimated)
        drTotal.Item(dcActual) = PadMinutesWithZero(pActual)
        drTotal.Item(dcRemainder) = PadMinutesWithZero(pRemainder)
        dtTotal.Rows.Add(drTotal)

        Return dtTotal

    End Function

    ''' <summary>
    ''' Totals one group of rows selected by pFilter, replacing any earlier RowFilter on the
    ''' caller's view. Every row adds to the estimated total, but only Completed, InProgress and
    ''' Testing rows add to the actual total. For the remainder, a To Do row adds its estimate, an
    ''' In Progress row adds the difference between its estimate and its actual, and a Completed row
    ''' adds nothing.
    ''' </summary>
    Public Function GenerateSummaryTotal(ByVal pDataView As DataView, ByRef pTotalEstimatedTime As String, ByRef pTotalActualTime As String, ByVal pFilter As String) As ReportTotal
        Dim r As Integer
        Dim strReportTotalEstimated As String = "0:00"
        Dim strEstimated As String
        Dim strActual As String
        Dim strReportTotalActual As String = "0:00"
        Dim strTotalRemainingEstimate As String = "0:00"
        Dim strOverBudgetRemaining As String
        Dim strReportTotalOverBudgetRemaining As String = "0:00"
        Dim strRemainder As String = "0:00"

        ' Apply the given filter
        pDataView.RowFilter = pFilter

        For r = 0 To pDataView.Count - 1
            strEstimated = pDataView.Item(r)("EstimatedHours").ToString
            strActual = pDataView.Item(r)("ActualHours").ToString
            ' Status is stored as text in every row built by AddOutlookItemsToDataView, so CStr
            ' does not meet DBNull for those rows.
            Dim status As String = CStr(pDataView.Item(r)("Status"))
            Dim statusEnum As Type = GetType(StatusType)
            ' The status text is looked up through the lookup table's primary key, and column 1
            ' must hold a StatusType member name. A status missing from the table is treated as
            ' Empty, while a name that is not in StatusType makes Enum.Parse throw
            ' ArgumentException.
            Dim statusRow As DataRow = dsLookup.Tables("Status").Rows.Find(status)
            Dim statusValue As StatusType = StatusType.Empty
            If (statusRow Is Nothing) Then
                statusValue = StatusType.Empty
            Else
                Dim statusStringValue As String = CType(statusRow(1), String)
                statusValue = CType([Enum].Parse(statusEnum, statusStringValue), StatusType)
            End If

            Select Case statusValue
                Case StatusType.ToDo, StatusType.OnHold, StatusType.Empty
                    strTotalRemainingEstimate = ReportForm.GetTimeSumOrDifference(strTotalRemainingEstimate, strEstimated, ReportForm.SumOrDifference.Sum)
                Case Else
                    If statusValue = StatusType.InProgress OrElse statusValue = StatusType.Testing Then
                        ' This compares the two values as durations in minutes, and only when
                        ' the estimate is greater is the difference added to the over-budget
                        ' remainder.
                        If GetTotalInt32MinutesFromTimeSpanString(strEstimated) > GetTotalInt32MinutesFromTimeSpanString(strActual) Then
                            strRemainder = ReportForm.GetTimeSumOrDifference(strEstimated, strActual, ReportForm.SumOrDifference.Difference)
                            strReportTotalOverBudgetRemaining = ReportForm.GetTimeSumOrDifference(strReportTotalOverBudgetRemaining, strRemainder, ReportForm.SumOrDifference.Sum)
                        End If
                    End If
            End Select
            strReportTotalEstimated = ReportForm.GetTimeSumOrDifference(strReportTotalEstimated, strEstimated, ReportForm.SumOrDifference.Sum)
            ' Rows in To Do, OnHold or Empty status contribute to the estimated total but never to
            ' the actual total.
            If statusValue = basGlobals.StatusType.Completed OrElse statusValue = basGlobals.StatusType.InProgress OrElse statusValue = StatusType.Testing Then
                strReportTotalActual = ReportForm.GetTimeSumOrDifference(strReportTotalActual, strActual, ReportForm.SumOrDifference.Sum)
            End If
        Next

        ' the Grand Total column for Total for in Progress and To do
        strTotalRemainingEstimate = ReportForm.GetTimeSumOrDifference(strReportTotalOverBudgetRemaining, strTotalRemainingEstimate, ReportForm.SumOrDifference.Sum)

        ' for grand total
        pTotalEstimatedTime = PadMinutesWithZero(ReportForm.GetTimeSumOrDifference(pTotalEstimatedTime, strReportTotalEstimated, ReportForm.SumOrDifference.Sum))
        pTotalActualTime = PadMinutesWithZero(ReportForm.GetTimeSumOrDifference(pTotalActualTime, strReportTotalActual, ReportForm.SumOrDifference.Sum))
        Dim retTotal As ReportTotal
        retTotal.Estimated = strReportTotalEstimated
        retTotal.Actual = strReportTotalActual
        ' Only Remainder is padded here; Estimated and Actual are padded later by
        ' GenerateTotalTable.
        retTotal.Remainder = PadMinutesWithZero(strTotalRemainingEstimate)

        Return retTotal

    End Function

    ''' <summary>
    ''' Stores the argument array without checking it; wrong types or too few elements only show up
    ''' when Run reads them.
    ''' </summary>
    Sub New(ByVal ParamArray pargs() As Object)
        args = pargs
    End Sub

    ''' <summary>
    ''' Only sets the flag. Cancellation takes effect at the next item in AddOutlookItemsToDataView,
    ''' which throws WorkerCancelledException, so a cancel that arrives during the summary or the
    ''' XSLT transform has no effect on the current run.
    ''' </summary>
    Public Sub Cancel()
        IsCancelledClicked = True
    End Sub

    ReadOnly Property Description() As String Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Description
        Get
            Return String.Empty
        End Get
    End Property

    Public Sub Reset() Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Reset
    End Sub

    ''' <summary>
    ''' Delegates to GenerateReportEmail() 
    ''' </summary>
    ''' <returns>Not used - always returns False</returns>
    Public Function Run() As Boolean Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Run
        ' Runs the whole report synchronously; any exception other than the no-data case
        ' propagates out of Run.
        GenerateReportEmail()
        Return Nothing
    End Function

    ''' <summary>
    ''' Holds the mail from the last successful run and stays Nothing until a run produces a mail.
    ''' </summary>
    Private mCreatedMessage As MailItem = Nothing
    Public ReadOnly Property CreatedMessage() As MailItem
        Get
            Return mCreatedMessage
        End Get
    End Property

    ''' <summary>
    ''' pItems is late-bound, so either an Items collection or a Selection works as long as it is
    ''' 1-based and exposes Count and Item. Only mail and post items become rows; other items are
    ''' skipped but still advance progress. Returns a new view over the whole table, sorted by PNo
    ''' descending and then by subject.
    ''' </summary>
    Private Function AddOutlookItemsToDataView( _
    ByVal folderUrl As String, _
    ByVal pDataTable As System.Data.DataTable, _
    ByVal pItems As Object, _
    Optional ByVal totalItemsCount As Integer = 0, _
    Optional ByVal startProgressPercentage As Integer = 10, _
    Optional ByVal progressWorker As CYVETO.Framework.WindowsUI.Threading.IProgressWorker = Nothing _
    ) As DataView

        Dim isDebug As Boolean = True
        Dim errCount As Integer = 0
        Dim errDescription As String

        Dim drCurrent As System.Data.DataRow
        Dim dviCurrent As DataView

        ' Changed Long to integer to fix compile problems
        Dim intItemCount As Integer = pItems.Count
        Dim i As Integer

        ' A zero total means this call is the only pass and spans the full 60-point progress range
        ' by itself.
        If totalItemsCount = 0 Then
            totalItemsCount = intItemCount
        End If

        For i = 1 To intItemCount
            ' Check if we have alread y cancelled the job
            If IsCancelledClicked Then
                Throw New CYVETO.Framework.WindowsUI.Threading.WorkerCancelledException
            End If

            Dim ol As Object = pItems.item(i)

            If TypeOf ol Is Microsoft.Office.Interop.Outlook.MailItem Or TypeOf ol Is Microsoft.Office.Interop.Outlook.PostItem Then
                Dim up As Microsoft.Office.Interop.Outlook.UserProperty
                Dim strAllocatedTo As String
                Dim strIdentity As String
                Try
                    up = ol.UserProperties("AllocatedTo")
                    If up Is Nothing Then
                        strAllocatedTo = String.Empty
                        strIdentity = String.Empty
                    Else
                        strAllocatedTo = Replace(up.Value, " ", "")
                        strIdentity = Environment.UserName
                    End If
                Catch ae As ApplicationException
                    strAllocatedTo = String.Empty
                    strIdentity = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try

                drCurrent = pDataTable.NewRow
                drCurrent.Item("Subject") = ol.Subject
                Try
                    up = ol.UserProperties("PNo")
                    If up Is Nothing Then
                        ' Items without a PNo property get -1, which places them last under the
                        ' default "PNo DESC" sort.
                        drCurrent.Item("PNo") = -1
                    Else
                        drCurrent.Item("PNo") = CInt(up.Value)
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("PNo") = -1
                    errCount += 1
                    errDescription = ae.Message
                End Try

                Try
                    If ol.Importance = Microsoft.Office.Interop.Outlook.OlImportance.olImportanceHigh Then
                        ' High importance shows as "!" in the report; every other importance level
                        ' shows as an empty string.
                        drCurrent.Item("Important") = "!"
                    Else
                        drCurrent.Item("Important") = String.Empty
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("Important") = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try

                Try
                    up = ol.UserProperties("EstimatedHours")
                    If up Is Nothing OrElse up.Value.ToString.Equals(String.Empty) Then
                        drCurrent.Item("EstimatedHours") = String.Empty
                    Else
                        ' Estimates are normalised by PadMinutesWithZero, and a missing or empty
                        ' property leaves the column as an empty string rather than "0:00".
                        drCurrent.Item("EstimatedHours") = basCYVETOUtils.PadMinutesWithZero(CType(up.Value, String))
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("EstimatedHours") = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try

                Try
                    up = ol.UserProperties("ActualHours")
                    If up Is Nothing OrElse up.Value.ToString.Equals(String.Empty) Then
                        drCurrent.Item("ActualHours") = String.Empty
                    Else
                        drCurrent.Item("ActualHours") = basCYVETOUtils.PadMinutesWithZero(CType(up.Value, String))
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("ActualHours") = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try

                Try
                    up = ol.UserProperties("DateCompleted")
                    If Not up Is Nothing Then
                        ' An empty value, or a value equal to the date literal here, is stored as
                        ' an empty DateCompleted instead of a date.
                        If Trim(up.Value) = String.Empty OrElse up.Value = #1/1/4501# Then
                            drCurrent.Item("DateCompleted") = String.Empty
                        Else
                            drCurrent.Item("DateCompleted") = up.Value.ToString
                        End If
                    Else
                        drCurrent.Item("DateCompleted") = String.Empty
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("DateCompleted") = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try

                Try
                    up = ol.UserProperties("AdditionalItem")
                    If up Is Nothing Then
                        drCurrent.Item("AdditionalItem") = String.Empty
                    Else
                        ' A Boolean property becomes "True" or "False" here, which is the text
                        ' matched by the AdditionalItem filters and by the XML test in
                        ' GetReleaseSummary.
                        drCurrent.Item("AdditionalItem") = up.Value.ToString
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("AdditionalItem") = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try


                Dim objItem As OutlookItem = Nothing
                Try
                    ' The wrapper supplies SenderName, UserProperties and SentOnUtc for the
                    ' remaining columns, while property presence is still checked on the raw item.
                    objItem = OutlookItem.Create(ol)

                    Dim strSubject As String = objItem.Subject

                    Dim strFrom As String
                    If Not objItem.SenderName.Equals(String.Empty) Then
                        strFrom = objItem.SenderName
                    Else
                        strFrom = String.Empty
                    End If
                    If Not strFrom Is Nothing Then
                        drCurrent.Item("From") = strFrom
                    Else
                        drCurrent.Item("From") = String.Empty
                    End If
                Catch ae As ApplicationException
                    drCurrent.Item("From") = String.Empty
                    errCount += 1
                    errDescription = ae.Message
                End Try

                Try
                    If ol.UserProperties("AllocatedTo") Is Nothing Then
                        drCurrent.Item("AllocatedTo") = String.Empty
                    Else
                        drCurrent.Item("AllocatedTo") = objItem.UserProperties("AllocatedTo").Value.ToString
                    End If

                    If ol.UserProperties("DateRequired") Is Nothing Then
                        drCurrent.Item("DateRequired") = String.Empty
                    Else
                        drCurrent.Item("DateRequired") = objItem.UserProperties("DateRequired").Value.ToString
                    End If

                    ' CurrentStatus takes precedence over Status, and an empty string is stored
                    ' when neither property exists. This text is later used as the key for the
                    ' status lookup table in GenerateSummaryTotal.
                    If Not ol.UserProperties("CurrentStatus") Is Nothing Then
                        drCurrent.Item("Status") = objItem.UserProperties("CurrentStatus").Value.ToString
                    Else
                        If Not ol.UserProperties("Status") Is Nothing Then
                            drCurrent.Item("Status") = objItem.UserProperties("Status").Value.ToString
                        Else
                            drCurrent.Item("Status") = String.Empty
                        End If
                    End If

                    Dim strTempSubject As String = ol.Subject.ToString
                    Dim strShortSubject As String = basCYVETOUtils.CreateURL(strTempSubject)

                    Dim strSubFolder As String = "\"
                    ' Only the exact status text "3 Completed" places the item under zsCompleted
                    ' in its link. For example, such an item links to "{folder
                    ' URL}\zsCompleted\{short subject}.EML?Cmd=open".
                    If drCurrent.Item("Status").Equals("3 Completed") Then
                        strSubFolder = "\zsCompleted\"
                    End If

                    ' These are the same three URL modes as in GetReleaseSummary: an EntryID-based
                    ' link, a folder path plus the short subject, or "#".
                    If Configuration.ShouldUseExchange2007 Then
                        drCurrent.Item("URL") = OutlookFolder.GetExchange2007URL(ol.EntryID, ol.MessageClass)
                    ElseIf Configuration.ShouldUseExchange2003 Then
                        drCurrent.Item("URL") = String.Format("{0}{1}{2}.EML?Cmd=open", folderUrl, strSubFolder, strShortSubject)
                    Else
                        drCurrent.Item("URL") = "#"
                    End If

                    If ol.SentOn Is Nothing Then
                        drCurrent.Item("DateSent") = String.Empty
                    Else
                        ' DateSent takes the wrapper's UTC send time rather than the item's local
                        ' SentOn value.
                        drCurrent.Item("DateSent") = objItem.SentOnUtc
                    End If

                    If ol.UserProperties("IncidentID") Is Nothing Then
                        drCurrent.Item("IncidentID") = String.Empty
                    Else
                        drCurrent.Item("IncidentID") = objItem.UserProperties("IncidentID").Value.ToString
                    End If

                    ' A row is added only if every step in this Try succeeds. A COMException or
                    ' ApplicationException here drops the item from the report and increments
                    ' errCount, whereas failures caught in the earlier Try blocks only blank a
                    ' column.
                    pDataTable.Rows.Add(drCurrent)

                Catch ex As System.Runtime.InteropServices.COMException

                    errCount += 1
                    errDescription = ex.Message
                Catch ae As ApplicationException
                    errCount += 1
                    errDescription = ae.Message
                End Try
            End If

            ' Progress is start + floor(i / total * 60). For 20 items starting at 10, item 5
            ' reports 10 + 15 = 25 and item 20 reports 70.
            OnProgressChanged(New CYVETO.Framework.WindowsUI.Threading.ProgressChangedEventArgs("Generating Report", CInt(startProgressPercentage + Math.Floor(i * 1 / totalItemsCount * 60))))
        Next

        ' The view spans the entire table, including rows added by an earlier call, which is how
        ' the zsCompleted pass returns every row.
        dviCurrent = New DataView
        dviCurrent.Table = pDataTable
        ' This is only the default order; GetReleaseSummary overwrites it with pSortBy before
        ' copying the rows.
        dviCurrent.Sort = "PNo DESC, Subject ASC"

        Return dviCurrent

    End Function

End Class

End Namespace
