Imports System.Xml

Namespace GalreZa
Partial Public Class ItemSummaryDataSet

    ''' <summary>
    ''' Builds a MorningGoals document with one Folder element for each table whose name starts with
    ''' List_, filling it from that list table and its matching Summary_ table.
    ''' </summary>
    Public Function GetFormattedXml() As String

        Dim lobjDoc As XmlDocument

        lobjDoc = New XmlDocument
        lobjDoc.AppendChild(lobjDoc.CreateElement("MorningGoals"))

        Dim tblGroupTable As DataTable
        Dim lstrFolderKey As String
        Dim lobjFolder As System.Xml.XmlElement
        Dim oSummary As Data.ExtremeEmailsDataSet.IncidentSummaryDataTable
        Dim row As DataRow
        Dim item As XmlElement
        Dim col As DataColumn

        For Each tblGroupTable In Me.Tables
            If tblGroupTable.TableName.StartsWith("List_") Then
                ' The folder key is everything after the first underscore, so List_ABC gives ABC,
                ' which also names the Summary_ABC table read below.
                lstrFolderKey = tblGroupTable.TableName.Substring(tblGroupTable.TableName.IndexOf("_"c) + 1)
                lobjFolder = lobjDoc.CreateElement("Folder")
                lobjDoc.DocumentElement.AppendChild(lobjFolder)

                For Each row In tblGroupTable.Rows
                    item = lobjDoc.CreateElement("Incident")
                    lobjFolder.AppendChild(item)
                    For Each col In tblGroupTable.Columns
                        ' Each column becomes an attribute on the Incident element, with its value
                        ' turned to text by ToString.
                        item.SetAttribute(col.ColumnName, row.Item(col).ToString)
                    Next
                Next

                ' Only the first row of the matching summary table supplies the folder's
                ' attributes, so each Summary_ table is expected to hold at least one row.
                oSummary = DirectCast(Tables("Summary_" & lstrFolderKey), Data.ExtremeEmailsDataSet.IncidentSummaryDataTable)

                lobjFolder.SetAttribute("EntryID", lstrFolderKey)
                lobjFolder.SetAttribute("EstimatedTotal", CStr(oSummary.Rows(0)("TotalEstimatedhrs")))
                lobjFolder.SetAttribute("ImportantCount", CStr(oSummary.Rows(0)("ImportantItemCount")))
                lobjFolder.SetAttribute("TotalItemCount", CStr(oSummary.Rows(0)("TotalItemCount")))
                lobjFolder.SetAttribute("FolderName", CStr(oSummary.Rows(0)("FolderName")))

            End If
        Next

        Return lobjDoc.OuterXml()

    End Function

End Class
End Namespace
