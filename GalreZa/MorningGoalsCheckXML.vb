' Defines the typed DataSet that records which folders are checked, as one table of folder full
' names. Rows are added with AddMorningGoalsCheckRow and read back through the typed FolderName
' property. The table enumerates its own rows, so a For Each over it visits each saved folder.
Namespace GalreZa

    ''' <summary>
    ''' Typed DataSet of the folders checked in the morning goals form, saved to and read back from
    ''' the selection XML file: one MorningGoalsCheck row per folder full name.
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class MorningGoalsCheckXML
        Inherits Global.System.Data.DataSet

        Private tableMorningGoalsCheck As MorningGoalsCheckDataTable

        Public Sub New()
            MyBase.New("MorningGoalsCheckXML")
            Me.tableMorningGoalsCheck = New MorningGoalsCheckDataTable
            Me.Tables.Add(Me.tableMorningGoalsCheck)
        End Sub

        Public ReadOnly Property MorningGoalsCheck() As MorningGoalsCheckDataTable
            Get
                Return Me.tableMorningGoalsCheck
            End Get
        End Property

        <Global.System.Serializable()> _
        Public Class MorningGoalsCheckDataTable
            Inherits Global.System.Data.DataTable
            Implements Global.System.Collections.IEnumerable

            ''' <summary>
            ''' FolderName is the only column and has no unique constraint, so saving the same
            ''' folder twice yields two rows.
            ''' </summary>
            Public Sub New()
                MyBase.New("MorningGoalsCheck")
                Columns.Add("FolderName", GetType(String))
            End Sub

            ''' <summary>
            ''' Rows.Add with an object array creates the row through NewRowFromBuilder, so the cast
            ''' to MorningGoalsCheckRow holds.
            ''' </summary>
            Public Function AddMorningGoalsCheckRow(ByVal FolderName As String) As MorningGoalsCheckRow
                Return CType(Me.Rows.Add(New Object() {FolderName}), MorningGoalsCheckRow)
            End Function

            Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function

            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New MorningGoalsCheckDataTable
            End Function

            ''' <summary>
            ''' Must return the class that GetRowType names, since the cast in
            ''' AddMorningGoalsCheckRow relies on it.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
                Return New MorningGoalsCheckRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Global.System.Type
                Return GetType(MorningGoalsCheckRow)
            End Function
        End Class

        Public Class MorningGoalsCheckRow
            Inherits Global.System.Data.DataRow

            Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
                MyBase.New(rb)
            End Sub

            ''' <summary>
            ''' CStr on a DBNull value throws InvalidCastException, so reading a row whose
            ''' FolderName was never set fails.
            ''' </summary>
            Public Property FolderName() As String
                Get
                    Return CStr(Me("FolderName"))
                End Get
                Set(ByVal value As String)
                    Me("FolderName") = value
                End Set
            End Property
        End Class

    End Class

End Namespace
