Option Strict On
Option Explicit On

Imports System.Xml
Imports CYVETO.eXtremeEmails.WindowsUI
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Outlook

Namespace CalveRex
    ''' <summary>
    ''' Holds only shared helpers, so callers never create an instance.
    ''' </summary>
    Public Class XMLUtility

        ''' <summary>
        ''' Wraps the dataset in an XmlDataDocument, which stays synchronised with it, and appends
        ''' seven elements to its root in fixed order: FolderFullURL, FolderName, SummaryName,
        ''' SummaryPath, ApplicationVersion, ReleaseNotes and ReportGenerationTime.
        ''' </summary>
        Public Shared Function AddVersionInfoToXMLDocument(ByVal pDataSet As DataSet, _
                                                    ByVal pSummaryName As String, _
                                                    ByVal pFolderName As String, _
                                                    ByVal pFolderFullURL As String) _
                                                    As XmlDocument

            ' Constraint checking is switched off here, and this method never switches it back on.
            pDataSet.EnforceConstraints = False

            '**************************
            '** Replace Special Chars in Strings that may be put into XML **
            '**************************
            pSummaryName = ReplaceSpecialChars(pSummaryName)
            ' Escaping comes first because the values are assigned through InnerXml, which parses
            ' markup; a raw < or & in a name would make that assignment fail.
            pFolderName = ReplaceSpecialChars(pFolderName)

            '**************************
            '** Add Information to the Document Element of the XML **
            '**************************

            'Create a new XML Document with our data set DataSet
            Dim objXMLNode As XmlNode
            Dim objXMLDataDocument As XmlDataDocument
            objXMLDataDocument = New XmlDataDocument(pDataSet)

            objXMLNode = objXMLDataDocument.DocumentElement

            'Folder Full URL / Path
            Dim objXMLElementURL As XmlElement
            objXMLElementURL = objXMLDataDocument.CreateElement("FolderFullURL")
            objXMLElementURL.InnerText = pFolderFullURL
            objXMLNode.AppendChild(objXMLElementURL)

            'Full Folder Name
            Dim objXMLElementFolderName As XmlElement
            objXMLElementFolderName = objXMLDataDocument.CreateElement("FolderName")
            objXMLElementFolderName.InnerXml = pFolderName
            objXMLNode.AppendChild(objXMLElementFolderName)

            'Summary Name
            Dim objXMLElementSummary As XmlElement
            objXMLElementSummary = objXMLDataDocument.CreateElement("SummaryName")
            ' A summary name of Q&A reaches here as Q&amp;A, so the element's text reads Summary
            ' for Q&A.
            objXMLElementSummary.InnerXml = "Summary for " + pSummaryName
            objXMLNode.AppendChild(objXMLElementSummary)

            'Summary Path
            Dim objXMLElementSummaryPath As XmlElement
            objXMLElementSummaryPath = objXMLDataDocument.CreateElement("SummaryPath")
            ' SummaryPath repeats the escaped folder name, not the URL.
            objXMLElementSummaryPath.InnerXml = pFolderName
            objXMLNode.AppendChild(objXMLElementSummaryPath)

            'Version Info
            Dim objXMLElementAppVersion As XmlElement
            objXMLElementAppVersion = objXMLDataDocument.CreateElement("ApplicationVersion")
            objXMLElementAppVersion.InnerXml = strVersion
            objXMLNode.AppendChild(objXMLElementAppVersion)

            'Release Notes
            Dim objXMLElementReleaseNotes As XmlElement
            objXMLElementReleaseNotes = objXMLDataDocument.CreateElement("ReleaseNotes")
            ' The notes are found by scanning the current folder, which can take a while on a
            ' large folder.
            objXMLElementReleaseNotes.InnerText = addReleaseNotes()
            objXMLNode.AppendChild(objXMLElementReleaseNotes)

            ' The end time is taken after the release notes are gathered, so the folder scan
            ' counts toward the reported time.
            TimeEnd = Now

            'Generation Time
            Dim objXMLElementGenerationTime As XmlElement
            objXMLElementGenerationTime = objXMLDataDocument.CreateElement("ReportGenerationTime")
            ' This is the whole seconds between TimeStart and TimeEnd; for example, 10:00:05 to
            ' 10:00:47 gives 42.
            objXMLElementGenerationTime.InnerXml = DateDiff(DateInterval.Second, TimeStart, TimeEnd).ToString
            objXMLNode.AppendChild(objXMLElementGenerationTime)

            Return objXMLDataDocument
        End Function

        ''' <summary>
        ''' Order matters: doubled single quotes collapse to one first, and &amp; is replaced before
        ''' the others so that the entities they add are not escaped again. For example, It''s
        ''' A&amp;B&lt;C&gt; becomes It&amp;#39;s A&amp;amp;B&amp;lt;C&amp;gt;.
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
        ''' Scans every item of the folder shown in the active Outlook explorer and returns the body
        ''' of a post whose subject is Release Summary. When several match, the last one in item
        ''' order wins. When none match, the result is an empty string.
        ''' </summary>
        Public Shared Function addReleaseNotes() As String
            Dim x As Integer

            ' Get the Current Folder settings
            Dim ChosenFolder As Outlook.MAPIFolder
            ChosenFolder = gOutlookApp.ActiveExplorer.CurrentFolder

            Dim thing As String
            thing = String.Empty

            Dim oItem As OutlookItem
            ' Outlook item collections are 1-based, so the loop runs from 1 to Count.
            For x = 1 To ChosenFolder.Items.Count
                Try
                    ' Items that OutlookItem.Create rejects with ApplicationException are skipped
                    ' rather than ending the scan; other exceptions propagate.
                    oItem = OutlookItem.Create(ChosenFolder.Items(x))
                Catch ex As ApplicationException
                    oItem = Nothing
                End Try
                If Not oItem Is Nothing Then
                    If TypeOf oItem Is PostItem Then
                        ' The subject must match this text exactly.
                        If oItem.Subject = "Release Summary" Then
                            thing = oItem.Body
                        End If
                    End If
                End If
            Next x

            Return thing
        End Function

    End Class
End Namespace
