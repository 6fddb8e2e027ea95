' Defines the typed DataSet behind the incident log file, with one table whose rows are created
' typed and filled through write-only properties. NewIncidentPROLogRow makes a detached row, which
' works because NewRowFromBuilder returns IncidentPROLogRow. Its properties are then set one by
' one, and AddIncidentPROLogRow attaches it to the table. Columns that are never set stay DBNull.
Namespace GalreZa

    ''' <summary>
    ''' Typed DataSet of the incident log file: one IncidentPROLog row per incident logged or
    ''' completed (Incident.InsertIntoLogFile).
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class IncidentPROLogFile
        Inherits Global.System.Data.DataSet

        Private tableIncidentPROLog As IncidentPROLogDataTable

        ''' <summary>
        ''' The name IncidentPROLogFile becomes the root element when the set is written as XML, and
        ''' the table name IncidentPROLog names each row element.
        ''' </summary>
        Public Sub New()
            MyBase.New("IncidentPROLogFile")
            Me.tableIncidentPROLog = New IncidentPROLogDataTable
            Me.Tables.Add(Me.tableIncidentPROLog)
        End Sub

        Public ReadOnly Property IncidentPROLog() As IncidentPROLogDataTable
            Get
                Return Me.tableIncidentPROLog
            End Get
        End Property

        <Global.System.Serializable()> _
        Public Class IncidentPROLogDataTable
            Inherits Global.System.Data.DataTable

            ''' <summary>
            ''' Hours are stored as String here, unlike the TimeSpan columns of
            ''' ExtremeEmailsDataSet.IncidentList, so whatever text the caller sets is kept exactly
            ''' as given. DateSent and DateCompleted are DateTime columns.
            ''' </summary>
            Public Sub New()
                MyBase.New("IncidentPROLog")
                Columns.Add("Subject", GetType(String))
                Columns.Add("DateTime", GetType(DateTime))
                Columns.Add("UserName", GetType(String))
                Columns.Add("MachineName", GetType(String))
                Columns.Add("DateSent", GetType(DateTime))
                Columns.Add("DateCompleted", GetType(DateTime))
                Columns.Add("PNo", GetType(Integer))
                Columns.Add("EstimatedHours", GetType(String))
                Columns.Add("Important", GetType(String))
                Columns.Add("From", GetType(String))
                Columns.Add("URL", GetType(String))
                Columns.Add("ActualHours", GetType(String))
                Columns.Add("IncidentID", GetType(String))
                Columns.Add("IsCompleted", GetType(Boolean))
                Columns.Add("MoveToFolder", GetType(String))
            End Sub

            ''' <summary>
            ''' NewRow builds the row through NewRowFromBuilder, so the CType to IncidentPROLogRow
            ''' cannot fail. The row stays detached and does not appear in the table until
            ''' AddIncidentPROLogRow is called.
            ''' </summary>
            Public Function NewIncidentPROLogRow() As IncidentPROLogRow
                Return CType(Me.NewRow(), IncidentPROLogRow)
            End Function

            ''' <summary>
            ''' Adding the same row twice, or a row that belongs to another table, makes Rows.Add
            ''' throw ArgumentException.
            ''' </summary>
            Public Sub AddIncidentPROLogRow(ByVal row As IncidentPROLogRow)
                Me.Rows.Add(row)
            End Sub

            ''' <summary>
            ''' Gives the base Clone and Copy a typed table to fill rather than a plain DataTable.
            ''' </summary>
            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New IncidentPROLogDataTable
            End Function

            ''' <summary>
            ''' Called by the base NewRow and by Rows.Add. Returning the typed row here is what
            ''' makes every row of this table an IncidentPROLogRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
                Return New IncidentPROLogRow(builder)
            End Function

            ''' <summary>
            ''' Tells the base table which row class NewRowFromBuilder produces; both overrides must
            ''' name the same class.
            ''' </summary>
            Protected Overrides Function GetRowType() As Global.System.Type
                Return GetType(IncidentPROLogRow)
            End Function
        End Class

        ''' <summary>
        ''' The row is only written, so its properties only set.
        ''' </summary>
        Public Class IncidentPROLogRow
            Inherits Global.System.Data.DataRow

            ''' <summary>
            ''' Friend, so only code in this assembly can call it. The DataRowBuilder comes from the
            ''' base table, which leaves NewIncidentPROLogRow as the way to obtain a row.
            ''' </summary>
            Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
                MyBase.New(rb)
            End Sub

            ''' <summary>
            ''' Each setter writes by column name, so a column renamed in the table constructor
            ''' fails only at run time, with ArgumentException.
            ''' </summary>
            Public WriteOnly Property Subject() As String
                Set(ByVal value As String)
                    Me("Subject") = value
                End Set
            End Property

            Public WriteOnly Property DateTime() As Date
                Set(ByVal value As Date)
                    Me("DateTime") = value
                End Set
            End Property

            Public WriteOnly Property UserName() As String
                Set(ByVal value As String)
                    Me("UserName") = value
                End Set
            End Property

            Public WriteOnly Property MachineName() As String
                Set(ByVal value As String)
                    Me("MachineName") = value
                End Set
            End Property

            Public WriteOnly Property DateSent() As Date
                Set(ByVal value As Date)
                    Me("DateSent") = value
                End Set
            End Property

            Public WriteOnly Property DateCompleted() As Date
                Set(ByVal value As Date)
                    Me("DateCompleted") = value
                End Set
            End Property

            Public WriteOnly Property PNo() As Integer
                Set(ByVal value As Integer)
                    Me("PNo") = value
                End Set
            End Property

            ''' <summary>
            ''' Takes free text because the column is String; no format is checked here.
            ''' </summary>
            Public WriteOnly Property EstimatedHours() As String
                Set(ByVal value As String)
                    Me("EstimatedHours") = value
                End Set
            End Property

            Public WriteOnly Property Important() As String
                Set(ByVal value As String)
                    Me("Important") = value
                End Set
            End Property

            Public WriteOnly Property From() As String
                Set(ByVal value As String)
                    Me("From") = value
                End Set
            End Property

            Public WriteOnly Property URL() As String
                Set(ByVal value As String)
                    Me("URL") = value
                End Set
            End Property

            Public WriteOnly Property ActualHours() As String
                Set(ByVal value As String)
                    Me("ActualHours") = value
                End Set
            End Property

            Public WriteOnly Property IncidentID() As String
                Set(ByVal value As String)
                    Me("IncidentID") = value
                End Set
            End Property

            ''' <summary>
            ''' Setting False still writes a value, so this column is DBNull only when the property
            ''' is never set.
            ''' </summary>
            Public WriteOnly Property IsCompleted() As Boolean
                Set(ByVal value As Boolean)
                    Me("IsCompleted") = value
                End Set
            End Property

            Public WriteOnly Property MoveToFolder() As String
                Set(ByVal value As String)
                    Me("MoveToFolder") = value
                End Set
            End Property
        End Class

    End Class

End Namespace
