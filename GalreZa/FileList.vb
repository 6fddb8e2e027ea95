Option Strict On
Option Explicit On 
Imports System.IO
Imports System.AppDomain
Namespace GalreZa
  ''' <summary>
  ''' Builds the report list from stylesheet files in a directory. It also maps a report, given as
  ''' an .xsl path or as a numeric ExcelReportName value, to its preview image in the application's
  ''' Images folder.
  ''' </summary>
  Public Class FileList

    Friend Shared Function GetDataSet(ByVal pDirectoryPath As String, ByRef dataSetToFill As ReportList) As Object
      Dim di As New DirectoryInfo(pDirectoryPath)
      Dim fi As FileSystemInfo

      ' Searches the top directory only, and the "*.xsl" pattern also matches longer extensions
      ' that begin with .xsl. Sorted by name, as the list positions (labels, usage names) expect.
      Dim aryFi As FileInfo() = di.GetFiles("*.xsl")
      Array.Sort(aryFi, AddressOf CompareNames)

      For Each fi In aryFi
        dataSetToFill.ReportList.AddReportListRow(fi.FullName, Path.GetFileNameWithoutExtension(fi.Name), CStr(0))
      Next
    End Function

    Private Shared Function CompareNames(ByVal a As FileInfo, ByVal b As FileInfo) As Integer
      Return String.CompareOrdinal(a.Name, b.Name)
    End Function

    Friend Shared Function GetImagePath(ByVal reportPath As String) As String
      Dim reportName As String
      '  ' Try find the other option
      If Path.GetExtension(reportPath).StartsWith(".xsl", StringComparison.OrdinalIgnoreCase) Then
        reportName = Path.GetFileNameWithoutExtension(reportPath)
      ElseIf IsNumeric(reportPath) Then
        ' For "2", the name of the ExcelReportName member whose value is 2 becomes the image file
        ' name.
        reportName = System.Enum.GetName(GetType(ExcelReportName), Convert.ToInt16(reportPath))
      Else
        Throw New IndexOutOfRangeException("This is an unknown Excel Report and the ID is not numeric.")
      End If
      Return (Path.Combine(CurrentDomain.BaseDirectory, "Images", reportName & ".gif"))
    End Function
  End Class
End Namespace
