Imports System.Xml
Imports Microsoft.Office.Interop
Namespace GalreZa
Public Class XMLUtility
    ''' <summary>
    ''' Wraps the data set in an XmlDataDocument and appends five elements after the existing
    ''' content of the root: SummaryName, SummaryPath, ApplicationVersion, ReleaseNotes and
    ''' ReportGenerationTime. The constraint change made below stays on the caller's data set after
    ''' this returns.
    ''' </summary>
    Public Shared Function AddVersionInfoToXMLDocument(ByVal pDataSet As DataSet, ByVal pSummaryName As String, ByVal pFolderURL As String) As XmlDocument

        'Disable all constraints that apply
        pDataSet.EnforceConstraints = False

        ' InnerXml parses markup, so these values are escaped first. A bare & or < would otherwise
        ' make the assignment throw an XmlException.
        pSummaryName = ReplaceSpecialChars(pSummaryName)
        pFolderURL = ReplaceSpecialChars(pFolderURL)

        Dim xmlDataDocument As New XmlDataDocument(pDataSet)
        Dim xmlDocumentElement As XmlNode = xmlDataDocument.DocumentElement

        Dim summaryNameElement As XmlElement = xmlDataDocument.CreateElement("SummaryName")
        ' A summary name of R&D arrives here as R&amp;D and becomes the text "Summary for R&D".
        summaryNameElement.InnerXml = "Summary for " + pSummaryName
        xmlDocumentElement.AppendChild(summaryNameElement)

        Dim summaryPathElement As XmlElement = xmlDataDocument.CreateElement("SummaryPath")
        summaryPathElement.InnerXml = pFolderURL
        xmlDocumentElement.AppendChild(summaryPathElement)

        Dim applicationElement As XmlElement = xmlDataDocument.CreateElement("ApplicationVersion")
        applicationElement.InnerXml = strVersion
        xmlDocumentElement.AppendChild(applicationElement)

        Dim releaseNotesElement As XmlElement = xmlDataDocument.CreateElement("ReleaseNotes")
        releaseNotesElement.InnerText = addReleaseNotes()
        xmlDocumentElement.AppendChild(releaseNotesElement)

        ' TimeEnd is stamped here, so the reported duration runs from TimeStart up to this point.
        ' TimeStart must already be set.
        TimeEnd = Now

        Dim reportGenerationTime As XmlElement = xmlDataDocument.CreateElement("ReportGenerationTime")
        ' DateDiff counts whole second boundaries, so a start of 10:00:05 and an end of 10:00:07
        ' gives 2.
        reportGenerationTime.InnerXml = DateDiff(DateInterval.Second, TimeStart, TimeEnd).ToString
        xmlDocumentElement.AppendChild(reportGenerationTime)

        Return xmlDataDocument

    End Function

    ''' <summary>
    ''' Collapses doubled apostrophes first, then replaces &amp; before the other characters so the
    ''' ampersands added later are not encoded twice. For example, O''Neil &amp; &lt;Co&gt; becomes
    ''' O&amp;#39;Neil &amp;amp; &amp;lt;Co&amp;gt;.
    ''' </summary>
    Public Shared Function ReplaceSpecialChars(ByVal InputString As String) As String

        InputString = InputString.Replace("''", "'")

        InputString = InputString.Replace("&", "&amp;")
        InputString = InputString.Replace("<", "&lt;")
        InputString = InputString.Replace(">", "&gt;")
        InputString = InputString.Replace("'", "&#39;")
        InputString = InputString.Replace("""", "&quot;")

        Return InputString


    End Function

    ''' <summary>
    ''' Walks the items of the active explorer's current folder from 1 to the count, since Outlook
    ''' collections are 1-based. It keeps the body of the last post item whose subject is exactly
    ''' "Release Summary", and returns an empty string if none matches.
    ''' </summary>
    Public Shared Function addReleaseNotes() As String

        Dim TempString As String
        Dim oPostItem As OutlookItem
        Dim oError As System.ApplicationException
        Dim oCurrentFolder As Outlook.MAPIFolder = gOutlookApp.ActiveExplorer.CurrentFolder
        Dim currentFolderItemsCount As Integer = oCurrentFolder.Items.Count
        Dim strReleaseNotes As String = String.Empty

        For index As Integer = 1 To currentFolderItemsCount
            Try
                ' If an item can't be wrapped, it is set to Nothing and skipped, and the scan goes
                ' on.
                oPostItem = OutlookItem.Create(oCurrentFolder.Items.Item(index))
            Catch oError
                oPostItem = Nothing
            End Try

            If Not (oPostItem Is Nothing) AndAlso TypeOf oPostItem Is PostItem AndAlso oPostItem.Subject = "Release Summary" Then
                strReleaseNotes = oPostItem.Body
            End If
        Next


        Return strReleaseNotes

    End Function
End Class
End Namespace
