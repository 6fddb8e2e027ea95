Imports System.Text.RegularExpressions

Namespace CalveRex
Public Class HTMLUtility
    ''' <summary>
    ''' Returns one Subject/DateSent row per hidden marker found, or an empty table when nothing
    ''' matches.
    ''' </summary>
    Public Shared Function ExtractHiddenFieldsFromHTML(ByVal pHTML As String, ByVal pHiddenTagMatch As String) As DataTable
        Dim objMatches As MatchCollection
        Dim objRegex As Regex

        'Create a 2 columns datatable
        Dim objSubjectColumn As New DataColumn("Subject", GetType(String))
        Dim objDateSentColumn As New DataColumn("DateSent", GetType(DateTime))
        Dim objTable As New DataTable

        'add columns
        objTable.Columns.Add(objSubjectColumn)
        objTable.Columns.Add(objDateSentColumn)

        Dim strRegex As String
        ' For tag "EX" this matches "<!--<EX>Subject=…;DateSent=…</EX>-->"; group 2 is the subject
        ' and group 4 is the date text. The tag is inserted as pattern text, so regex characters
        ' in it act as syntax. Because . is lazy and skips newlines, each match ends at the first
        ' closing text on its line, so two markers on one line give two matches.
        strRegex = "(<!--<" & pHiddenTagMatch & ">Subject=)(.*?(?=;DateSent=))(;DateSent=)(.*?(?=</" & pHiddenTagMatch & ">-->))"

        objRegex = New Regex(strRegex, RegexOptions.IgnorePatternWhitespace)

        objMatches = objRegex.Matches(pHTML)

        For i As Integer = 0 To objMatches.Count - 1
            Dim objRow As DataRow = objTable.NewRow

            objRow(objSubjectColumn) = objMatches(i).Groups(2).ToString
            ' The date text is converted when it is stored in the DateTime column, so text that is
            ' not a valid date throws here.
            objRow(objDateSentColumn) = objMatches(i).Groups(4).ToString

            'add the row to the data table
            objTable.Rows.Add(objRow)
        Next

        Return objTable
    End Function
End Class
End Namespace
