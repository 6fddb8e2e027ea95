' Holds the usage rows handed to the logger in one DataSet with a single table, GalreZa, of five
' columns created in a fixed order. The constructor builds and registers that table, and the
' property returns the same instance. AddGalreZaRow fills a row by position, so its argument order
' must match the column order.
Namespace GalreZa.Data

    ''' <summary>
    ''' Typed DataSet handed to the usage logger: table GalreZa, one row per feature used.
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class UsageDataset
        Inherits Global.System.Data.DataSet

        ''' <summary>
        ''' Created once in the constructor and also added to Tables, so the property and Tables
        ''' reach the same table.
        ''' </summary>
        Private tableGalreZa As GalreZaDataTable

        Public Sub New()
            MyBase.New("UsageDataset")
            Me.tableGalreZa = New GalreZaDataTable
            Me.Tables.Add(Me.tableGalreZa)
        End Sub

        Public ReadOnly Property GalreZa() As GalreZaDataTable
            Get
                Return Me.tableGalreZa
            End Get
        End Property

        <Global.System.Serializable()> _
        Public Class GalreZaDataTable
            Inherits Global.System.Data.DataTable

            Public Sub New()
                MyBase.New("GalreZa")
                Columns.Add("MachineAndUsername", GetType(String))
                Columns.Add("ExceptionMessage", GetType(Boolean))
                Columns.Add("FunctionalityUsed", GetType(String))
                Columns.Add("DateUsed", GetType(DateTime))
                Columns.Add("Version", GetType(String))
            End Sub

            Public Function AddGalreZaRow(ByVal MachineAndUsername As String, ByVal ExceptionMessage As Boolean, ByVal FunctionalityUsed As String, ByVal DateUsed As Date, ByVal Version As String) As Global.System.Data.DataRow
                ' Values go in by position, so reordering the Columns.Add calls without reordering
                ' this array puts each value under another column.
                Return Me.Rows.Add(New Object() {MachineAndUsername, ExceptionMessage, FunctionalityUsed, DateUsed, Version})
            End Function

            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New GalreZaDataTable
            End Function
        End Class

    End Class

End Namespace
