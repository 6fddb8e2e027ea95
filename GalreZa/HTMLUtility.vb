Imports System.Text.RegularExpressions
Namespace GalreZa
  ''' <summary>
  ''' Pulls meeting details hidden in HTML comments of the form
  ''' "&lt;!--&lt;Tag&gt;Subject=...;DateSent=...&lt;/Tag&gt;--&gt;" into a table. The table has a
  ''' Subject string column and a DateSent DateTime column, with one row per match.
  ''' </summary>
  Public Class HTMLUtility

    Public Shared Function ExtractHiddenFieldsFromHTML(ByVal pHTML As String, ByVal pHiddenTagMatch As String) As DataTable
      Dim dc1 As New DataColumn("Subject", GetType(String))
      Dim dc2 As New DataColumn("DateSent", GetType(DateTime))
      Dim dt As New DataTable
      dt.Columns.Add(dc1)
      dt.Columns.Add(dc2)

      ' The tag text is inserted without escaping, and "." stops at line breaks, so each hidden
      ' comment must sit on one line.
      Dim rxExtractMeetingDetailsFromHtml As Regex = New Regex("(<!--<" + pHiddenTagMatch + ">Subject=)(.*?(?=;DateSent=))(;DateSent=)(.*?(?=</" + pHiddenTagMatch + ">-->))", RegexOptions.IgnorePatternWhitespace)
      Dim mc As MatchCollection = rxExtractMeetingDetailsFromHtml.Matches(pHTML)

      Dim Row As DataRow
      Dim I As Integer
      For I = 0 To mc.Count - 1
        Row = dt.NewRow
        Row.Item(dc1) = mc.Item(I).Groups(2).ToString
        ' The date text is converted to DateTime when stored; text that cannot be converted
        ' throws.
        Row.Item(dc2) = mc.Item(I).Groups(4).ToString
        dt.Rows.Add(Row)
      Next

      Return dt
    End Function
  End Class
End Namespace
