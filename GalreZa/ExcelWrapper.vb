Option Strict On
Option Explicit On

Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.VSTO.Outlook

Imports Microsoft.Office.Interop

Namespace GalreZa
''' <summary>
''' Wraps an Excel application object so the COMObject base can hold it, and gives a helper that
''' turns cell coordinates into a Range.
''' </summary>
Public Class ExcelWrapper

    Inherits CYVETO.Framework.VSTO.Outlook.COMObject

    Friend olExcel As Microsoft.Office.Interop.Excel.Application
    ''' <summary>
    ''' Hands the object to the base class and also keeps a typed reference to it.
    ''' </summary>
    Public Sub New(ByVal olExcel As Microsoft.Office.Interop.Excel.ApplicationClass)
        MyBase.New(olExcel)
        Me.olExcel = olExcel
    End Sub
    ''' <summary>
    ''' Builds a one-cell Range from a row, a column and a sheet.
    ''' </summary>
    Public Shared Function GetRange(ByVal rowPosition As Long, ByVal columnPosition As Long, ByVal sheet As Excel.Worksheet) As Excel.Range
        Return sheet.Range(sheet.Cells(rowPosition, columnPosition), sheet.Cells(rowPosition, columnPosition))
    End Function
End Class
End Namespace
