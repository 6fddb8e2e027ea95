Namespace CalveRex
  Public Class ItemSummaryDataSet
    Inherits CYVETO.eXtremeEmails.Data.ExtremeEmailsDataSet

    Public Function GetFormattedXml() As String

        Dim doc As New Xml.XmlDocument
        doc.AppendChild(doc.CreateElement("MorningGoals"))

        For Each table As DataTable In Tables
            If table.TableName.StartsWith("List_") Then
                Dim folderName As String
                folderName = table.TableName.Substring(table.TableName.IndexOf("_"c) + 1)

                Dim folderNode As Xml.XmlElement
                folderNode = doc.CreateElement("Folder")
                doc.DocumentElement.AppendChild(folderNode)

                For Each row As DataRow In table.Rows
                    Dim incNode As Xml.XmlElement
                    incNode = doc.CreateElement("Incident")
                    folderNode.AppendChild(incNode)

                    For Each col As DataColumn In table.Columns
                        incNode.SetAttribute(col.ColumnName, row(col).ToString)
                    Next 'col
                Next 'row

                'this is fake, but all we are doing is pulling the formatted XML, so we dont care
                Dim sumTable As ExtremeEmailsDataSet.IncidentSummaryDataTable
                sumTable = CType(Me.Tables.Item("Summary_" & folderName), ExtremeEmailsDataSet.IncidentSummaryDataTable)

                folderNode.SetAttribute("EntryID", folderName)
                folderNode.SetAttribute("EstimatedTotal", sumTable.Rows(0).Item("TotalEstimatedhrs").ToString)
                folderNode.SetAttribute("ImportantCount", sumTable.Rows(0).Item("ImportantItemCount").ToString)
                folderNode.SetAttribute("TotalItemCount", sumTable.Rows(0).Item("TotalItemCount").ToString)
                folderNode.SetAttribute("FolderName", sumTable.Rows(0).Item("FolderName").ToString)

            End If
        Next 'table

        Return doc.OuterXml
    End Function

  End Class
End Namespace
