Namespace CalveRex
''' <summary>
''' Holds an Excel application object for the COMObject base class.
''' </summary>
Public Class ExcelWrapper
    Inherits CYVETO.Framework.VSTO.Outlook.COMObject


    Friend olExcel As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' The same object goes to the base class and into olExcel.
    ''' </summary>
    Public Sub New(ByVal olExcel As Microsoft.Office.Interop.Excel.ApplicationClass)
        MyBase.New(olExcel)
        Me.olExcel = olExcel
    End Sub

    ''' <summary>
    ''' Passing the same cell as both corners gives a one-cell range at the given row and column.
    ''' </summary>
    Shared Function GetRange(ByVal rowPosition As Long, ByVal columnPosition As Long, ByVal sheet As Microsoft.Office.Interop.Excel.Worksheet) As Microsoft.Office.Interop.Excel.Range

        Return sheet.Range( _
            sheet.Cells(rowPosition, columnPosition), _
            sheet.Cells(rowPosition, columnPosition))
    End Function

End Class
End Namespace
