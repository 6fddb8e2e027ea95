Imports System.Runtime.InteropServices
Imports CYVETO.Framework.Common.Reports
Imports CYVETO.eXtremeEmails.Common

Namespace CalveRex
Public Class FileList

    ''' <summary>
    ''' Adds one row per XSL file in the top-level folder only: its full path, its name without
    ''' extension, and the XSL_EMAIL type name. A missing folder throws DirectoryNotFoundException.
    ''' </summary>
    Friend Shared Sub GetDataSet(ByVal pDirectoryPath As String, ByRef dataSetToFill As ReportList)

        Dim DirInfo As IO.DirectoryInfo = New IO.DirectoryInfo(pDirectoryPath)
        Dim FileInformation As IO.FileSystemInfo

        ' With a three-letter extension pattern, .NET also matches longer extensions, so
        ' "Daily.xslt" is listed too.
        For Each FileInformation In DirInfo.GetFiles("*.xsl")

            dataSetToFill.ReportList.AddReportListRow(FileInformation.FullName, IO.Path.GetFileNameWithoutExtension(FileInformation.Name), ReportType.XSL_EMAIL.ToString)

        Next

    End Sub

    ''' <summary>
    ''' For example, "C:\R\Weekly.xsl" gives Images\Weekly.gif under the install directory, and "3"
    ''' gives the ExcelReportName member whose value is 3. The extension check ignores case and
    ''' also accepts longer extensions such as ".xslt", as the file listing does.
    ''' </summary>
    Friend Shared Function GetImagePath(ByVal reportPath As String) As String
        Dim imageName As String

        If IO.Path.GetExtension(reportPath).StartsWith(".xsl", StringComparison.OrdinalIgnoreCase) = True Then
            imageName = IO.Path.GetFileNameWithoutExtension(reportPath)
        ElseIf IsNumeric(reportPath) = True Then
            imageName = System.Enum.GetName(GetType(ExcelReportName), System.Convert.ToInt16(reportPath))
        Else
            Throw New IndexOutOfRangeException("This is an unknown Excel Report and the ID is not numeric.")
        End If

        Return IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Images\" & imageName & ".gif")

    End Function

End Class
End Namespace
