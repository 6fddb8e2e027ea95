Imports Microsoft.Office.Interop
Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.WindowsUI.WizardForms
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.VSTO.Outlook.Core

Namespace GalreZa
    ''' <summary>
    ''' Gathers task items from an Outlook folder or the current selection, totals their hours and
    ''' renders them through an XSLT stylesheet into the HTML body of a new mail. Run calls
    ''' GenerateReportEmail, which reads the constructor arguments and calls GetReleaseSummary.
    ''' GetReleaseSummary fills a DataTable through AddOutlookItemsToDataView, computes totals with
    ''' GenerateSummaryTotal, adds percentage parameters and transforms the XML. Progress is
    ''' reported at 10 %, then up to 70 % across the items read, then at 100 %.
    ''' </summary>
    Public Class ReportGenerator
        Implements IProgressWorker

        ''' <summary>
        ''' Only Cancel sets this flag, and Reset leaves it unchanged. AddOutlookItemsToDataView
        ''' checks it before each item, so once it is set, every later run stops at its first item
        ''' with WorkerCancelledException.
        ''' </summary>
        Private IsCancelledClicked As Boolean = False
        ''' <summary>
        ''' Positional arguments from the constructor, read by index in GenerateReportEmail. Index 0
        ''' is the RadioButton that picks selection or folder mode, 2 the stylesheet path, 3 the
        ''' sort expression, 4 the row filter and 6 the subject. Callers must keep this order.
        ''' </summary>
        Private args As Object()
        ''' <summary>
        ''' Assigned only after a mail has been fully built. It stays at its previous value (Nothing
        ''' on a first run) when the report fails, is empty or is cancelled.
        ''' </summary>
        Private mCreatedMessage As MailItem = Nothing
        ''' <summary>
        ''' Raised with the new mail before mCreatedMessage is assigned, so a handler that reads
        ''' CreatedMessage during this event still sees the previous value.
        ''' </summary>
        Public Event MailCreationCompleted(ByVal e As MailItem)
        Public Event CancelClicked()
        ''' <summary>
        ''' When set, this folder is reported instead of the active explorer's current folder.
        ''' </summary>
        Public FolderBeingProcessed As OutlookFolder
        Public Event ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Implements IProgressWorker.ProgressChanged

        ''' <summary>
        ''' Raises the ProgressChanged event
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
            ' Every progress step goes through here except the empty-report case in
            ' GenerateReportEmail, which raises the event directly so it can attach an exception.
            RaiseEvent ProgressChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Does the actual work
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub GenerateReportEmail()

            ' The item loop in AddOutlookItemsToDataView adds up to 60 points on top of this
            ' starting 10 %.
            OnProgressChanged(New ProgressChangedEventArgs("Generating Report", 10))

            ' The ParamArray must hold at least seven entries. Entry 0 is converted to RadioButton
            ' at run time, and this line sits outside the Try below, so a wrong type or a short
            ' array throws straight out of Run.
            Dim btnRadAllItemsInFolder As RadioButton = args(0)
            Dim strXSLT As String
            Dim olRootFolder As Outlook.MAPIFolder
            Dim olSelection As Outlook.Selection
            ' ToString is called on each entry, so none of these entries may be Nothing. An empty
            ' string is allowed and means no sort or no filter downstream.
            Dim GroupSort As String = args(1).ToString()
            Dim XSLTPath As String = args(2).ToString
            Dim MenuSortBy As String = args(3).ToString
            Dim MenuFilterBy As String = args(4).ToString
            Dim CCPath As String = args(5).ToString

            ' Create the email item and set the BodyFormat and HTMLBody
            Dim NewMailItem As MailItem
            Dim strReport As String

            'pass in the workspace if a FolderBeingProcessed has not been set by the workspace processor
            If FolderBeingProcessed Is Nothing Then
                ' With no folder given, the report covers whatever folder the user is viewing when
                ' Run executes.
                olRootFolder = gOutlookApp.ActiveExplorer.CurrentFolder
            Else
                olRootFolder = FolderBeingProcessed.MapiFolder
            End If

            ' Only InvalidCastException is caught here. FormatException, XmlException,
            ' WorkerCancelledException and COM errors from the report pass out of Run to its
            ' caller.
            Try
                ' Call the function
                ' Use the selection instead of looping through all the items in the folder
                If btnRadAllItemsInFolder.Checked Then
                    ' When the radio button is checked, only the explorer's selected items are
                    ' read. Otherwise the whole folder and its zsCompleted subfolder are read.
                    strReport = GetReleaseSummary(olRootFolder, gOutlookApp.ActiveExplorer.Selection, XSLTPath, MenuSortBy, MenuFilterBy)
                Else
                    strReport = GetReleaseSummary(olRootFolder, XSLTPath, MenuSortBy, MenuFilterBy)
                End If

            Catch ex As InvalidCastException
                ' This path exits without reaching 100 % or raising MailCreationCompleted, so
                ' CreatedMessage keeps its old value.
                MessageBox.Show("The Project Folder """ & olRootFolder.Name & """ contains Conflict Items." & Environment.NewLine & Environment.NewLine & _
                 "Please resolve the Conflict Items before continuing.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try

            ' 70 % matches the upper end of the per-item range (10 plus 60) used while items are
            ' read.
            OnProgressChanged(New ProgressChangedEventArgs("Report Generated", 70)) ' Report was generated

            'If stringout is nothing, do not process it.
            If strReport Is Nothing OrElse strReport = String.Empty Then
                ' Two cases reach here. An empty string means no rows were found. Nothing comes
                ' back when the stylesheet file was missing and a message box was already shown.
                ' Either way, progress ends at 100 % with an ApplicationException attached instead
                ' of a mail.
                Dim progress As New ProgressChangedEventArgs()
                progress.Message = "The Report does not contain any data"
                progress.Percentage = 100
                progress.Exception = New ApplicationException("The Report does not contain any data.")
                RaiseEvent ProgressChanged(Me, progress)
                Exit Sub
            End If


            NewMailItem = OutlookItem.Create(gOutlookApp.CreateItem(Outlook.OlItemType.olMailItem))
            NewMailItem.HTMLBody = strReport
            NewMailItem.BodyFormat = Outlook.OlBodyFormat.olFormatHTML

            ' The subject prefix check is case-sensitive, and the subject must be longer than the
            ' prefix. For example, "Release Plan - Sprint 4" gets high importance and a red flag,
            ' while exactly "Release Plan -" (14 characters) does not.
            If args(6).ToString.Length > 14 AndAlso args(6).ToString.Substring(0, 14).Equals("Release Plan -") Then
                NewMailItem.Importance = CYVETO.Framework.VSTO.Outlook.Objects.OlImportance.olImportanceHigh
                NewMailItem.FlagIcon = Outlook.OlFlagIcon.olRedFlagIcon
            End If

            NewMailItem.Subject = args(6)

            ' Handlers receive the finished mail with body, format, flags and subject already set.
            RaiseEvent MailCreationCompleted(NewMailItem)

            mCreatedMessage = NewMailItem

            OnProgressChanged(New ProgressChangedEventArgs("Report Generated", 100))

            ' The sound plays only on the success path, after progress reaches 100 %.
            ProvideFeedbackWithSound(Sound.WaveSound)

        End Sub

        ''' <summary>
        ''' Generates a report 
        ''' </summary>
        ''' <param name="pFolder">Folder</param>
        ''' <param name="pSortBy">Sort by string</param>
        ''' <param name="pFilterBy">Filter by string</param>
        ''' <returns>Report</returns>
        ''' <remarks></remarks>
        Public Function GetReleaseSummary(ByVal pFolder As Outlook.MAPIFolder, _
                                           ByVal pXSLTPath As String, _
                                           ByVal pSortBy As String, _
                                           ByVal pFilterBy As String) As String
            ' Passing Nothing for the selection makes the five-argument overload read the folder
            ' and its zsCompleted subfolder.
            Return GetReleaseSummary(pFolder, Nothing, pXSLTPath, pSortBy, pFilterBy)
        End Function

        ''' <summary>
        ''' Generates a report from a selection
        ''' </summary>
        ''' <param name="pFolder">Folder</param>
        ''' <param name="pSelection">Selected items</param>
        ''' <param name="pSortBy">Sort by string</param>
        ''' <param name="pFilterBy">Filter by string</param>
        ''' <returns>Report</returns>
        ''' <remarks></remarks>
        Public Function GetReleaseSummary(ByVal pFolder As Outlook.MAPIFolder, _
                                           ByVal pSelection As Outlook.Selection, _
                                           ByVal pXSLTPath As String, _
                                           ByVal pSortBy As String, _
                                           ByVal pFilterBy As String) As String

            Dim strReport As New Text.StringBuilder
            Dim oRootFolder As Outlook.MAPIFolder
            Dim dvDataView As DataView
            ' These running totals are passed ByRef to both GenerateSummaryTotal calls, so after
            ' the second call they hold basic plus additional time.
            Dim strTotalEstimatedTime As String = "0:00"
            Dim strTotalActualTime As String = "0:00"
            Dim oFolder As OutlookFolder = OutlookFolder.Create(pFolder)
            ' This URL is the base for each row's link built in AddOutlookItemsToDataView.
            Dim strFolderURL As String = oFolder.GetFolderURL()
            Dim oApp As Outlook.Application = basGlobals.gOutlookApp
            Dim CYVETOEmail As MailItem = OutlookItem.Create(oApp.CreateItem(Outlook.OlItemType.olMailItem))
            ' The table must contain every column that AddOutlookItemsToDataView writes (Subject,
            ' PNo, Important, EstimatedHours, ActualHours, DateCompleted, AdditionalItem, From,
            ' AllocatedTo, DateRequired, Status, URL, DateSent, IncidentID), or the row
            ' assignments fail.
            Dim dtIncidentsSummary As DataTable = CreateIncidentSummaryTable()

            Try
                ' Folders.Item throws COMException when the subfolder does not exist. The empty
                ' Catch leaves oRootFolder as Nothing, and only the folder's own items are then
                ' read.
                oRootFolder = pFolder.Folders.Item("zsCompleted")
            Catch ex As System.Runtime.InteropServices.COMException

            End Try

            If Not pSelection Is Nothing Then
                ' The selection path never reads zsCompleted, and its progress total is the
                ' selection count.
                dvDataView = AddOutlookItemsToDataView(strFolderURL, dtIncidentsSummary, pSelection)
            Else
                ' Both folders are counted up front so the two passes share one 10–70 % progress
                ' range.
                Dim totalCount As Integer = pFolder.Items.Count
                If Not oRootFolder Is Nothing Then
                    totalCount += oRootFolder.Items.Count
                End If

                ' Rows from both passes go into the same dtIncidentsSummary. The second call
                ' returns a new view of that same table, so the final view holds every row.
                dvDataView = AddOutlookItemsToDataView(strFolderURL, dtIncidentsSummary, pFolder.Items, totalCount, 10)

                If Not oRootFolder Is Nothing AndAlso totalCount > 0 Then
                    ' Progress resumes where the first pass ended. For example, 30 folder items
                    ' and 10 completed items give totalCount 40. The first pass ends at 10 +
                    ' floor(30/40*60) = 55, and the second pass starts at 55 and runs to 70.
                    Dim progressPercentage As Integer = CInt(10 + Math.Floor((pFolder.Items.Count * 1.0 / totalCount) * 60.0))
                    dvDataView = AddOutlookItemsToDataView(strFolderURL, dtIncidentsSummary, oRootFolder.Items, totalCount, progressPercentage)
                End If

            End If

            'Check if dataview contains rows
            If dvDataView.Count = 0 Then
                ' GenerateReportEmail treats this empty string as "no data" and creates no mail.
                Return String.Empty
            End If

            Dim dtSummary As DataTable = CreateIncidentSummaryTable()
            Dim i As Long

            ' The filtered rows are copied, in sorted order, into a fresh table so that only they
            ' reach the XML. dvDataView still spans the full table, and GenerateSummaryTotal later
            ' replaces its RowFilter.
            dvDataView.Sort = pSortBy
            dvDataView.RowFilter = pFilterBy
            For i = 0 To dvDataView.Count - 1
                dtSummary.ImportRow(dvDataView(i).Row)
            Next
            dtIncidentsSummary = dtSummary

            'Filter by string and generate total row of the filtered items
            Dim strBasicFilterBy As String = "(AdditionalItem='False' OR AdditionalItem='' OR AdditionalItem IS NULL)"
            Dim strAdditionalFilterBy As String = "(AdditionalItem='True')"

            ' pFilterBy must not be Nothing. It is appended without parentheses, so a filter such
            ' as "A OR B" binds as "(basic AND A) OR B".
            If pFilterBy.Length > 0 Then
                strBasicFilterBy = String.Format("{0} AND {1}", strBasicFilterBy, pFilterBy)
                strAdditionalFilterBy = String.Format("{0} AND {1}", strAdditionalFilterBy, pFilterBy)
            End If

            ' Order does not affect the sums, but each call leaves dvDataView.RowFilter set to its
            ' own filter. Both calls add into the two ByRef running totals.
            Dim rtBasicTotal As ReportTotal = GenerateSummaryTotal(dvDataView, strTotalEstimatedTime, strTotalActualTime, strBasicFilterBy)
            Dim rtAdditionalTotal As ReportTotal = GenerateSummaryTotal(dvDataView, strTotalEstimatedTime, strTotalActualTime, strAdditionalFilterBy)

            'Create the grand totals of the basic and additional totals.
            Dim rtGrandTotal As ReportTotal
            ' Estimated and actual grand totals come from the ByRef accumulators. The remainder is
            ' the sum of the two group remainders, for example 3:30 + 1:00 = 4:30.
            rtGrandTotal.Estimated = PadMinutesWithZero(strTotalEstimatedTime)
            rtGrandTotal.Actual = PadMinutesWithZero(strTotalActualTime)
            rtGrandTotal.Remainder = PadMinutesWithZero(ReportForm.GetTimeSumOrDifference(rtBasicTotal.Remainder, rtAdditionalTotal.Remainder, ReportForm.SumOrDifference.Sum))

            ' The table names added below ("BasicTotal", "AdditionalTotal", "GrandTotal" and the
            ' incident table) are what the XPath queries "GrandTotal", "AdditionalTotal" and
            ' "Incident" look for under the document element, so renaming one breaks the other.
            Dim dsIncidentSummary As New DataSet("IncidentSummary")

            Dim dtBasicTotalTable As DataTable = GenerateTotalTable("BasicTotal", rtBasicTotal.Estimated, rtBasicTotal.Actual, rtBasicTotal.Remainder)
            Dim dtAdditionalTotalTable As DataTable = GenerateTotalTable("AdditionalTotal", rtAdditionalTotal.Estimated, rtAdditionalTotal.Actual, rtAdditionalTotal.Remainder)
            Dim dtGrandTotalTable As DataTable = GenerateTotalTable("GrandTotal", rtGrandTotal.Estimated, rtGrandTotal.Actual, rtGrandTotal.Remainder)

            dsIncidentSummary.Tables.Add(dtBasicTotalTable)
            dsIncidentSummary.Tables.Add(dtAdditionalTotalTable)
            dsIncidentSummary.Tables.Add(dtGrandTotalTable)
            ' dtIncidentsSummary now points to the fresh filtered table, which belongs to no other
            ' DataSet. DataSet.Tables.Add would throw if it did.
            dsIncidentSummary.Tables.Add(dtIncidentsSummary)


            Dim strIncidentSummary As String = dsIncidentSummary.ToString
            Dim xdIncidentSummary As Xml.XmlDataDocument = XMLUtility.AddVersionInfoToXMLDocument(dsIncidentSummary, pFolder.Name, strFolderURL)

            ' Each selected element is one filtered incident row, in the order set by pSortBy.
            Dim xnIncidents As Xml.XmlNodeList = xdIncidentSummary.DocumentElement.SelectNodes("Incident")
            Dim xnIncident As Xml.XmlElement

            Dim tsSubTotalsAccruedTime As New TimeSpan
            Dim tsAdditionalSubTotalsAccruedTime As New TimeSpan
            ' iTotalItems counts every incident and is the denominator for both the
            ' additional-item and bug-item percentages.
            Dim iTotalItems As Integer = xnIncidents.Count
            Dim iAdditionItem As Integer = 0
            Dim iBugCount As Integer = 0
            Dim iTotalBugItemMaxTime As Integer = 0
            Dim iTotalBugItemActTime As Integer = 0

            For Each xnIncident In xnIncidents

                If xnIncident.SelectSingleNode("IncidentID").InnerText Is Nothing Then
                    For Each xeTempChild As Xml.XmlElement In xnIncident
                        xnIncident.ReplaceChild(xdIncidentSummary.CreateElement(xeTempChild.Name), xeTempChild)
                    Next
                End If
                'Add bug override
                If Not xnIncident.SelectSingleNode("Subject") Is Nothing AndAlso xnIncident.SelectSingleNode("Subject").InnerText.Length > 0 Then
                    Dim strIncidentSubject As String = Trim(xnIncident.SelectSingleNode("Subject").InnerText)
                    If Not strIncidentSubject = String.Empty Then
                        If Text.RegularExpressions.Regex.IsMatch(strIncidentSubject, "bug:", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                            iBugCount = iBugCount + 1
                            If Not xnIncident.SelectSingleNode("EstimatedHours") Is Nothing AndAlso xnIncident.SelectSingleNode("EstimatedHours").InnerText.Length > 0 Then
                                ' Bug minutes feed BugEstTimePersentage and BugActTimePersentage,
                                ' measured against the grand total minutes.
                                iTotalBugItemMaxTime += GetTotalInt32MinutesFromTimeSpanString(xnIncident.SelectSingleNode("EstimatedHours").InnerText)
                            End If
                            If Not xnIncident.SelectSingleNode("ActualHours") Is Nothing AndAlso xnIncident.SelectSingleNode("ActualHours").InnerText.Length > 0 Then

                                iTotalBugItemActTime += GetTotalInt32MinutesFromTimeSpanString(xnIncident.SelectSingleNode("ActualHours").InnerText)
                            End If
                        End If
                    End If

                End If

                ' AccruedTime is a running total of estimates in document order, kept separately
                ' for basic and additional items. Basic items estimated at 1:30 and then 2:00 get
                ' "01:30:00" and "03:30:00". Items without an estimate get no AccruedTime and do
                ' not advance the total.
                If Not xnIncident.SelectSingleNode("EstimatedHours") Is Nothing AndAlso xnIncident.SelectSingleNode("EstimatedHours").InnerText.Length > 0 Then

                    Dim tsIncidentEstimatedHours As New TimeSpan
                    Dim strIncidentEstimatedHours As String = xnIncident.SelectSingleNode("EstimatedHours").InnerText

                    strIncidentEstimatedHours = FormatTimeSpanString(strIncidentEstimatedHours)

                    ' A string that TimeSpan.Parse rejects throws FormatException. Nothing in this
                    ' class catches it, so it ends the run.
                    tsIncidentEstimatedHours = TimeSpan.Parse(strIncidentEstimatedHours)

                    ' This comparison is case-sensitive. iAdditionItem counts only additional
                    ' items that also have an estimate, while iTotalItems counts all incidents.
                    If xnIncident.SelectSingleNode("AdditionalItem").InnerText = "True" Then
                        iAdditionItem += 1

                        tsAdditionalSubTotalsAccruedTime = tsAdditionalSubTotalsAccruedTime.Add(tsIncidentEstimatedHours)

                        If Not tsAdditionalSubTotalsAccruedTime.ToString = String.Empty Then
                            Dim xeAccruedTime As Xml.XmlElement = xdIncidentSummary.CreateElement("AccruedTime")
                            xeAccruedTime.InnerText = tsAdditionalSubTotalsAccruedTime.ToString
                            xnIncident.AppendChild(xeAccruedTime)
                        Else
                            xnIncident.AppendChild(xdIncidentSummary.CreateElement("AccuredTime"))
                        End If
                    Else
                        tsSubTotalsAccruedTime = tsSubTotalsAccruedTime.Add(tsIncidentEstimatedHours)

                        If Not tsSubTotalsAccruedTime.ToString = String.Empty Then
                            Dim xeAccruedTime As Xml.XmlElement = xdIncidentSummary.CreateElement("AccruedTime")
                            xeAccruedTime.InnerText = tsSubTotalsAccruedTime.ToString
                            xnIncident.AppendChild(xeAccruedTime)
                        Else
                            xnIncident.AppendChild(xdIncidentSummary.CreateElement("AccruedTime"))
                        End If

                    End If

                End If

            Next

            Dim iTotalEstimatedTimeMinutes As Integer = 0
            Dim iTotalActualTimeMinutes As Integer = 0
            ' The grand total is read back from the XML and converted to minutes to serve as the
            ' time-percentage denominator. "12:30" becomes 750. If the element is missing, the
            ' denominator stays 0 and GetPercentage returns "0 %".
            Dim xnTotal As Xml.XmlNode = xdIncidentSummary.DocumentElement.SelectSingleNode("GrandTotal")
            If Not xnTotal Is Nothing Then

                Dim xeTotal As Xml.XmlElement = TryCast(xnTotal, Xml.XmlElement)
                If Not xeTotal Is Nothing Then
                    If Not xeTotal.SelectSingleNode("Estimated") Is Nothing AndAlso xeTotal.SelectSingleNode("Estimated").InnerText.Length > 0 Then
                        iTotalEstimatedTimeMinutes = GetTotalInt32MinutesFromTimeSpanString(xeTotal.SelectSingleNode("Estimated").InnerText)
                    End If

                    If Not xeTotal.SelectSingleNode("Actual") Is Nothing AndAlso xeTotal.SelectSingleNode("Actual").InnerText.Length > 0 Then
                        iTotalActualTimeMinutes = GetTotalInt32MinutesFromTimeSpanString(xeTotal.SelectSingleNode("Actual").InnerText)
                    End If

                End If
            End If

            Dim iAdditionalEstimatedTimeMinutes As Integer = 0
            Dim iAdditionalActualTimeMinutes As Integer = 0

            ' Additional-item minutes become the numerators for the two additional-time
            ' percentages.
            Dim xnAdditionalTotal As Xml.XmlNode = xdIncidentSummary.DocumentElement.SelectSingleNode("AdditionalTotal")

            If Not xnAdditionalTotal Is Nothing Then

                Dim xeAdditionalTotal As Xml.XmlElement = TryCast(xnAdditionalTotal, Xml.XmlElement)
                If Not xeAdditionalTotal Is Nothing Then
                    If Not xeAdditionalTotal.SelectSingleNode("Estimated") Is Nothing AndAlso xeAdditionalTotal.SelectSingleNode("Estimated").InnerText.Length > 0 Then
                        iAdditionalEstimatedTimeMinutes = GetTotalInt32MinutesFromTimeSpanString(xeAdditionalTotal.SelectSingleNode("Estimated").InnerText)
                    End If

                    If Not xeAdditionalTotal.SelectSingleNode("Actual") Is Nothing AndAlso xeAdditionalTotal.SelectSingleNode("Actual").InnerText.Length > 0 Then
                        iAdditionalActualTimeMinutes = GetTotalInt32MinutesFromTimeSpanString(xeAdditionalTotal.SelectSingleNode("Actual").InnerText)
                    End If
                End If
            End If

            Dim XFileXSLT As New Xml.Xsl.XslTransform
            ' Parameters are added in the empty namespace, so the stylesheet must declare
            ' xsl:param with exactly these names, including the spelling "Persentage".
            Dim xslTransArgs As New Xml.Xsl.XsltArgumentList
            Dim strLightBulbPath As String
            strLightBulbPath = System.IO.Path.GetDirectoryName(pXSLTPath)
            ' The image is expected in the same directory as the stylesheet file.
            xslTransArgs.AddParam("LightBulbPath", "", System.IO.Path.Combine(strLightBulbPath, "lightbulb_on.png"))
            ' For example, 3 additional items out of 12 incidents gives "25 %".
            xslTransArgs.AddParam("AdditionalItemsPersentage", "", GetPercentage(iAdditionItem, iTotalItems))
            xslTransArgs.AddParam("AdditionalEstTimePersentage", "", GetPercentage(iAdditionalEstimatedTimeMinutes, iTotalEstimatedTimeMinutes))
            xslTransArgs.AddParam("AdditionalActTimePersentage", "", GetPercentage(iAdditionalActualTimeMinutes, iTotalActualTimeMinutes))
            xslTransArgs.AddParam("BugItemsPersentage", "", GetPercentage(iBugCount, iTotalItems))
            xslTransArgs.AddParam("BugEstTimePersentage", "", GetPercentage(iTotalBugItemMaxTime, iTotalEstimatedTimeMinutes))
            xslTransArgs.AddParam("BugActTimePersentage", "", GetPercentage(iTotalBugItemActTime, iTotalActualTimeMinutes))
            ' Zeros are shown in the style chosen in Options, through urn:XsltDataConverter.
            xslTransArgs.AddExtensionObject("urn:XsltDataConverter", New ReportZeroDataVisualizer())
            Try

                XFileXSLT.Load(pXSLTPath)

            Catch ex As System.IO.FileNotFoundException

                MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "Please close Reports and re-open the form.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' Exit Function returns Nothing here. GenerateReportEmail then reports "no data"
                ' after this message box.
                Exit Function

            Catch ex As System.Xml.XmlException

                ' A stylesheet that fails to load comes back out as a new XmlException carrying
                ' the original message, and it ends the run.
                Throw New System.Xml.XmlException("The XSL file is invalid. The following error ocurred when compiling your XSLT file: " & Environment.NewLine & ex.Message)

            End Try


            ' Create a new StringWriter to get the string
            Dim sw As New System.IO.StringWriter

            ' The intermediate XML is written to the application's base directory and overwritten
            ' on every run. If the file cannot be written, it is skipped and the transform still runs.
            Try
                xdIncidentSummary.Save(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Report.xml"))
            Catch ex As UnauthorizedAccessException
            Catch ex As System.IO.IOException
            End Try
            XFileXSLT.Transform(xdIncidentSummary.CreateNavigator, xslTransArgs, sw, Nothing)

            Dim strStringOut As String
            strStringOut = sw.ToString

            Return strStringOut

        End Function

        ''' <summary>
        ''' Get the percentage and convert the type double to string rounded to 2 decimals
        ''' </summary>
        ''' <param name="a">A number that should be less than b</param>
        ''' <param name="b">Base number to calculate the percentage against</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetPercentage(ByVal a As Integer, ByVal b As Integer) As String
            ' Returns the share of a in b, as text rounded to two places with " %" appended.
            Dim strPersentage As String = String.Empty

            ' A zero or negative base gives "0 %" rather than dividing.
            If b < 1 Then
                strPersentage = "0 %"
            Else
                Try
                    ' use the number to calculate the percentage
                    strPersentage = String.Format("{0} %", Math.Round((a * 100 / b), 2).ToString())
                Catch ex1 As OverflowException
                    strPersentage = String.Empty
                Catch ex2 As ApplicationException
                    strPersentage = String.Empty
                End Try
            End If
            Return strPersentage
        End Function

        ''' <summary>
        ''' Get total minutes from time duration string
        ''' </summary>
        ''' <param name="strTimeSpan">Time span duration in string </param>
        ''' <returns>Total minutes </returns>
        ''' <remarks></remarks>
        Private Function GetTotalInt32MinutesFromTimeSpanString(ByVal strTimeSpan As String) As Int32
            ' Converts "h:mm" text to total minutes.
            Dim delimStr As String = ":"
            Dim delimiter As Char() = delimStr.ToCharArray()
            Dim hourMinutes() As String = strTimeSpan.Split(delimiter)
            Dim totalMinutes As Integer = 0
            Try
                If hourMinutes.Length > 1 Then
                    ' Only the first two parts are used. "2:30" gives 150, "1:30:00" gives 90 with
                    ' seconds dropped, and a day part such as "1.02:00:00" fails to parse and
                    ' yields 0.
                    totalMinutes = (Int32.Parse(hourMinutes(0)) * 60) + Int32.Parse(hourMinutes(1))
                Else
                    ' Without a colon, the number is taken as minutes, not hours: "45" gives 45.
                    totalMinutes = Int32.Parse(hourMinutes(0))
                End If
            Catch objANE As ArgumentNullException
                totalMinutes = 0
            Catch objFE As FormatException
                ' Empty or non-numeric text gives 0. An OverflowException from a huge number is
                ' not caught.
                totalMinutes = 0
            End Try

            Return totalMinutes
        End Function


        ''' <summary>
        ''' Generates a table holding a single row of estimated, actual and remainder time
        ''' </summary>
        ''' <remarks></remarks>
        Function GenerateTotalTable(ByVal pTableName As String, ByVal pEstimated As String, ByVal pActual As String, ByVal pRemainder As String) As DataTable
            ' Builds one single-row table whose name becomes the XML element the stylesheet and
            ' the XPath queries read.
            Dim dc As DataColumn

            Dim dtTotal As New DataTable(pTableName)
            dc = New DataColumn("Estimated", GetType(String))
            dtTotal.Columns.Add(dc)

            dc = New DataColumn("Actual", GetType(String))
            dtTotal.Columns.Add(dc)

            dc = New DataColumn("Remainder", GetType(String))
            dtTotal.Columns.Add(dc)

            Dim drnewrow As DataRow
            drnewrow = dtTotal.NewRow()
            drnewrow(dtTotal.Columns("Estimated")) = PadMinutesWithZero(pEstimated)
            drnewrow(dtTotal.Columns("Actual")) = PadMinutesWithZero(pActual)
            drnewrow(dtTotal.Columns("Remainder")) = PadMinutesWithZero(pRemainder)
            dtTotal.Rows.Add(drnewrow)

            Return dtTotal
        End Function

        ''' <summary>
        ''' Geneates a data totals, including estimated, actual and remainder time
        ''' </summary>
        ''' <param name="pDataView">Data view</param>
        ''' <param name="pTotalEstimatedTime">Total estimate time</param>
        ''' <param name="pTotalActualTime">Total actual time</param>
        ''' <returns>Data table with newly calculated total</returns>
        ''' <remarks></remarks>
        Function GenerateSummaryTotal(ByVal pDataView As DataView, ByRef pTotalEstimatedTime As String, ByRef pTotalActualTime As String, ByVal pFilter As String) As ReportTotal
            Dim strTotalTime As String = "0:00"
            Dim strTotalActualTime As String = "0:00"

            Dim strNewTotalHours As String = "0:00"
            Dim strHoursLeft As String = "0:00"
            Dim strProgressHoursLeft As String = "0:00"
            Dim strHoursLeftThisIncident As String = "0:00"

            ' This replaces any RowFilter on the caller's view, and the filter is still set after
            ' the function returns.
            pDataView.RowFilter = pFilter

            Dim i As Integer = 0

            For i = 0 To (pDataView.Count - 1)
                Dim strIncidentEstimatedHours As String = pDataView(i)("EstimatedHours").ToString
                Dim strIncidentActualHours As String = pDataView(i)("ActualHours").ToString
                Dim enmStatus As StatusType

                Dim strStatus As String = CType(pDataView(i)("Status"), String)

                Dim enmStatustype As Type = GetType(StatusType)
                ' Rows.Find needs a primary key on the lookup's "Status" table. Column 1 of the
                ' matching row must hold a StatusType member name, because Enum.Parse throws
                ' ArgumentException otherwise.
                Dim drStatus As DataRow = dsLookup.Tables("Status").Rows.Find(strStatus)

                If drStatus Is Nothing Then
                    ' A status with no lookup row, including an empty one, is treated like an open
                    ' item, so its full estimate counts as remaining.
                    enmStatus = StatusType.Empty
                Else
                    Dim statusString As String = CType(drStatus(1), String)
                    enmStatus = DirectCast([Enum].Parse(enmStatustype, statusString), StatusType)
                End If

                'Add hours left to the total, only if the item is to do or on hold.
                If enmStatus = StatusType.ToDo OrElse enmStatus = StatusType.OnHold OrElse enmStatus = StatusType.Empty Then
                    strHoursLeft = ReportForm.GetTimeSumOrDifference(strHoursLeft, strIncidentEstimatedHours, ReportForm.SumOrDifference.Sum)
                Else

                    If enmStatus = StatusType.InProgress OrElse enmStatus = StatusType.Testing Then

                        'Make sure est > act
                        If GetTotalInt32MinutesFromTimeSpanString(strIncidentEstimatedHours) > GetTotalInt32MinutesFromTimeSpanString(strIncidentActualHours) Then
                            ' When actual time meets or exceeds the estimate, the item adds
                            ' nothing to the remainder, so overruns never lower it. For example,
                            ' an estimate of 2:00 with 2:30 spent adds 0.
                            strHoursLeftThisIncident = ReportForm.GetTimeSumOrDifference(strIncidentEstimatedHours, strIncidentActualHours, ReportForm.SumOrDifference.Difference)
                            strProgressHoursLeft = ReportForm.GetTimeSumOrDifference(strProgressHoursLeft, strHoursLeftThisIncident, ReportForm.SumOrDifference.Sum)

                        End If
                    End If
                End If

                'Add total hours to the total.
                strNewTotalHours = ReportForm.GetTimeSumOrDifference(strNewTotalHours, strIncidentEstimatedHours, ReportForm.SumOrDifference.Sum)

                ' Any status outside the cases handled above still adds its estimate but neither
                ' actual time nor remainder.
                If enmStatus = StatusType.Completed OrElse enmStatus = StatusType.InProgress OrElse enmStatus = StatusType.Testing Then
                    'If the status is completed, testing or in progress add the actual hours to the total actual time
                    strTotalActualTime = ReportForm.GetTimeSumOrDifference(strTotalActualTime, strIncidentActualHours, ReportForm.SumOrDifference.Sum)
                End If

                ' Debug.WriteLine is conditional on DEBUG, so this trace is absent from release
                ' builds.
                Debug.WriteLine("IncidentID=" & pDataView(i)("IncidentID").ToString & "_EstHrs=" & strIncidentEstimatedHours & "_ActHrs=" & strIncidentActualHours & "HoursLeft=" & strHoursLeft & "HoursLeftThisTable=" & strHoursLeftThisIncident & "HoursLeftProgress=" & strProgressHoursLeft & "EstimateHoursThisTable=" & strNewTotalHours)
            Next

            ' The remainder combines the in-progress leftovers with the open-item estimates.
            strHoursLeft = ReportForm.GetTimeSumOrDifference(strProgressHoursLeft, strHoursLeft, ReportForm.SumOrDifference.Sum)

            ' Pad with zeroes '
            pTotalEstimatedTime = PadMinutesWithZero(ReportForm.GetTimeSumOrDifference(pTotalEstimatedTime, strNewTotalHours, ReportForm.SumOrDifference.Sum))
            pTotalActualTime = PadMinutesWithZero(ReportForm.GetTimeSumOrDifference(pTotalActualTime, strTotalActualTime, ReportForm.SumOrDifference.Sum))

            ' Add new totals to result '
            Dim rtTotalTime As ReportTotal
            ' Estimated and Actual are returned unpadded. GenerateTotalTable pads them when the
            ' total table is built.
            rtTotalTime.Estimated = strNewTotalHours
            rtTotalTime.Actual = strTotalActualTime
            rtTotalTime.Remainder = PadMinutesWithZero(strHoursLeft)

            Return rtTotalTime

        End Function

        ''' <summary>
        ''' Constructor 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal ParamArray pargs As Object())
            ' No checks are made here. Count, order and types are checked only when
            ' GenerateReportEmail reads the entries.
            args = pargs
        End Sub

        ''' <summary>
        ''' Cancel the process
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Cancel() Implements IProgressWorker.Cancel
            ' Takes effect at the next item read. The resulting WorkerCancelledException is not
            ' caught in this class and leaves through Run.
            IsCancelledClicked = True
        End Sub

        ''' <summary>
        ''' The description 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Description() As String Implements IProgressWorker.Description
            Get

            End Get
        End Property

        ''' <summary>
        ''' Reset
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset() Implements IProgressWorker.Reset
        End Sub

        ''' <summary>
        ''' Run the process
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Run() As Boolean Implements IProgressWorker.Run
            ' The whole report, including message boxes and mail creation, runs on the calling
            ' thread.
            GenerateReportEmail()
        End Function

        ''' <summary>
        ''' The created message
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CreatedMessage() As MailItem
            Get
                ' This holds the mail from the last successful run, or Nothing if none has
                ' succeeded.
                Return mCreatedMessage
            End Get
        End Property

        ''' <summary>
        ''' pItems is late-bound so it can take either an Items collection or a Selection, since
        ''' both expose Count and a 1-based item(i). Mail and post items become rows in pDataTable.
        ''' The returned view covers every row in the table, including rows from earlier calls.
        ''' </summary>
        Private Function AddOutlookItemsToDataView(ByVal folderUrl As String, _
                                                   ByVal pDataTable As DataTable, _
                                                   ByVal pItems As Object, _
                                                   Optional ByVal totalItemsCount As Integer = 0, _
                                                   Optional ByVal startProgressPercentage As Integer = 10, _
                                                   Optional ByVal progressWorker As CYVETO.Framework.WindowsUI.Threading.IProgressWorker = Nothing) As DataView

            Dim isFirstRun As Boolean = True
            Dim oItem As OutlookItem
            Dim strAllocatedTo As String
            Dim strUserName As String
            Dim dtMailItems As DataTable = pDataTable
            Dim drMailItem As DataRow
            Dim dvMailItems As DataView
            Dim intErrors As Integer = 0
            Dim strErrorMessage As String
            Dim i As Integer
            Dim m_colCYVETOExtremeEmailUserProperty As Microsoft.Office.Interop.Outlook.UserProperty
            Dim strSender As String
            Dim objItem As Object

            ' Get the total number of items including items in _
            ' subfolder zsCompleted '
            Dim intItemsCount As Integer = pItems.Count

            ' With no overall total given, progress is measured against this collection alone. An
            ' empty collection skips the loop, so the division below never sees zero.
            If totalItemsCount = 0 Then totalItemsCount = intItemsCount

            For i = 1 To intItemsCount

                If IsCancelledClicked Then Throw New WorkerCancelledException()

                ' Outlook collections are 1-based, hence the loop from 1 to Count.
                objItem = pItems.item(i)

                'changed to check interface, not that its an item type.
                If TypeOf objItem Is Outlook.MailItem Or TypeOf objItem Is Outlook.PostItem Then

                    Try
                        Dim objAllocatedToUserProperty As Outlook.UserProperty
                        objAllocatedToUserProperty = objItem.UserProperties("AllocatedTo")

                        If objAllocatedToUserProperty Is Nothing Then
                            strAllocatedTo = String.Empty
                            strUserName = String.Empty
                        Else
                            strAllocatedTo = Replace(objAllocatedToUserProperty.Value, " ", "")
                            strUserName = Environment.UserName
                        End If

                    Catch ae As ApplicationException
                        strAllocatedTo = String.Empty
                        strUserName = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    ' Begin to add the item detail values to the data row '
                    drMailItem = pDataTable.NewRow

                    ' Subject '
                    drMailItem("Subject") = objItem.Subject

                    ' PNo. '
                    Try
                        m_colCYVETOExtremeEmailUserProperty = objItem.UserProperties("PNo")
                        If m_colCYVETOExtremeEmailUserProperty Is Nothing Then
                            ' -1 marks a missing project number, so these rows sort after numbered
                            ' ones under the "PNo DESC" view sort.
                            drMailItem("PNo") = -1
                        Else
                            drMailItem("PNo") = CInt(m_colCYVETOExtremeEmailUserProperty.Value)
                        End If
                    Catch ae As ApplicationException
                        drMailItem("PNo") = -1
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    'Importance
                    Try
                        If objItem.Importance = Outlook.OlImportance.olImportanceHigh Then
                            ' "!" marks high-importance items for the report.
                            drMailItem("Important") = "!"
                        Else
                            drMailItem("Important") = String.Empty
                        End If
                    Catch ae As ApplicationException
                        drMailItem("Important") = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    'Estimated Hours
                    Try
                        m_colCYVETOExtremeEmailUserProperty = objItem.UserProperties("EstimatedHours")
                        ' A missing or blank property stores an empty string. Exit Try skips the
                        ' padding step, which is applied only to real values.
                        If m_colCYVETOExtremeEmailUserProperty Is Nothing OrElse _
                        m_colCYVETOExtremeEmailUserProperty.Value.ToString.Equals(String.Empty) Then
                            drMailItem("EstimatedHours") = String.Empty
                            Exit Try
                        End If

                        drMailItem("EstimatedHours") = PadMinutesWithZero(CStr(m_colCYVETOExtremeEmailUserProperty.Value))
                    Catch ae As ApplicationException
                        drMailItem("EstimatedHours") = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    'Actual Hours
                    Try
                        m_colCYVETOExtremeEmailUserProperty = objItem.UserProperties("ActualHours")
                        If m_colCYVETOExtremeEmailUserProperty Is Nothing OrElse _
                        m_colCYVETOExtremeEmailUserProperty.Value.ToString.Equals(String.Empty) Then
                            drMailItem("ActualHours") = String.Empty
                            Exit Try
                        End If
                        drMailItem("ActualHours") = PadMinutesWithZero(CStr(m_colCYVETOExtremeEmailUserProperty.Value))
                    Catch ae As ApplicationException
                        drMailItem("ActualHours") = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    'DateCompleted
                    Try
                        m_colCYVETOExtremeEmailUserProperty = objItem.UserProperties("DateCompleted")
                        ' OrElse stops at the first true test, so Value is compared with the date
                        ' only when the property exists and is not blank.
                        If m_colCYVETOExtremeEmailUserProperty Is Nothing OrElse _
                            Trim(CStr(m_colCYVETOExtremeEmailUserProperty.Value)).Equals(String.Empty) OrElse _
                            m_colCYVETOExtremeEmailUserProperty.Value = #1/1/4501# Then
                            drMailItem("DateCompleted") = String.Empty
                        Else
                            drMailItem("DateCompleted") = CStr(m_colCYVETOExtremeEmailUserProperty.Value.ToString())
                        End If
                    Catch ae As ApplicationException
                        drMailItem("DateCompleted") = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    ' Flag if this item is additional or not
                    Try
                        m_colCYVETOExtremeEmailUserProperty = objItem.UserProperties("AdditionalItem")
                        If m_colCYVETOExtremeEmailUserProperty Is Nothing Then
                            drMailItem("AdditionalItem") = String.Empty
                        Else
                            ' A Boolean property's ToString gives "True" or "False", which are the
                            ' values the basic and additional filters compare against. A missing
                            ' property stores an empty string, which the filters count as basic.
                            drMailItem("AdditionalItem") = CStr(m_colCYVETOExtremeEmailUserProperty.Value.ToString())
                        End If
                    Catch ae As ApplicationException
                        drMailItem("AdditionalItem") = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    ' From (person who sent item) '
                    Try

                        oItem = OutlookItem.Create(objItem)

                        strSender = oItem.Subject
                        ' From holds the sender name, or an empty string when there is none.
                        If Not oItem.SenderName.Equals(String.Empty) Then
                            strSender = oItem.SenderName
                        Else
                            strSender = String.Empty
                        End If

                        If strSender Is Nothing Then
                            drMailItem("From") = String.Empty
                        Else
                            drMailItem("From") = strSender
                        End If
                    Catch ae As ApplicationException
                        drMailItem("From") = String.Empty
                        intErrors = intErrors + 1
                        strErrorMessage = ae.Message
                    End Try

                    ' Add code to check current status. iStatus is always returning 0
                    ' When referencing "iStatus". When an email is auto-created the
                    ' initial value that goes in is not counted and so the result is 0. The problem
                    ' is referencing the last user selected/changed value. The fields that are not
                    ' referenced until completion are: Actual hours, Date Completed, Project No.
                    ' Conclusion: update/get last value of current status property when referencing
                    ' this value. 
                    Try
                        ' A COMException or ApplicationException anywhere in this block drops the
                        ' whole row, because Rows.Add is its last step. COM errors in the earlier
                        ' blocks are not caught by their ApplicationException handlers and leave
                        ' the loop.
                        If objItem.UserProperties("AllocatedTo") Is Nothing Then
                            drMailItem("AllocatedTo") = String.Empty
                        Else
                            drMailItem("AllocatedTo") = CStr(oItem.UserProperties("AllocatedTo").Value.ToString)
                        End If

                        If objItem.UserProperties("DateRequired") Is Nothing Then
                            drMailItem("DateRequired") = String.Empty
                        Else
                            drMailItem("DateRequired") = CStr(oItem.UserProperties("DateRequired").Value.ToString)
                        End If

                        ' CurrentStatus takes precedence over Status. An item with neither gets an
                        ' empty status, which GenerateSummaryTotal treats as open work.
                        If Not objItem.UserProperties("CurrentStatus") Is Nothing Then
                            drMailItem("Status") = CStr(oItem.UserProperties("CurrentStatus").Value.ToString)
                        ElseIf Not objItem.UserProperties("Status") Is Nothing Then
                            drMailItem("Status") = CStr(oItem.UserProperties("Status").Value.ToString)
                        Else
                            drMailItem("Status") = String.Empty
                        End If

                        Dim strSubject As String = CreateURL(objItem.Subject.ToString)
                        Dim strIncidentFolder As String = "\"

                        ' Check if item is in 'zsCompleted' folder
                        If drMailItem("Status").Equals("3 Completed") Then
                            strIncidentFolder = "\zsCompleted\"
                        End If

                        ' The link has the form folder URL, then "\" or "\zsCompleted\", then the
                        ' converted subject, ending in ".EML?Cmd=open".
                        drMailItem("URL") = String.Format("{0}{1}{2}.EML?Cmd=open", folderUrl, strIncidentFolder, strSubject)

                        If objItem.SentOn Is Nothing Then
                            drMailItem("DateSent") = String.Empty
                        Else
                            drMailItem("DateSent") = oItem.SentOnUtc
                        End If

                        If objItem.UserProperties("IncidentID") Is Nothing Then
                            drMailItem("IncidentID") = ""
                        Else
                            drMailItem("IncidentID") = CStr(oItem.UserProperties("IncidentID").Value.ToString)
                        End If

                        'ADD ROW TO DATA TABLE
                        pDataTable.Rows.Add(drMailItem)

                    Catch ex As Runtime.InteropServices.COMException
                        intErrors = intErrors + 1
                        strErrorMessage = ex.Message
                    Catch ac As ApplicationException
                        intErrors = intErrors + 1
                        strErrorMessage = ac.Message
                    End Try

                End If


                ' Progress runs from the starting percentage up to 60 points past it. For example,
                ' i = 5 of 40 items starting at 10 reports 10 + floor(5/40*60) = 17.
                OnProgressChanged(New ProgressChangedEventArgs("Generating Report", CInt(startProgressPercentage + Math.Floor((i * 1.0 / totalItemsCount) * 60.0))))

            Next

            dvMailItems = New DataView
            dvMailItems.Table = dtMailItems
            ' GetReleaseSummary replaces this default sort with the caller's sort expression
            ' before copying rows.
            dvMailItems.Sort = "PNo DESC, Subject ASC"

            Return dvMailItems

        End Function

    End Class
End Namespace
