' Defines the typed DataSet of the timeline report, holding one table of release names,
' descriptions, and start and end dates. Rows come from AddReleaseTimeLineRow, and the typed row
' exposes each column as a property. The getters convert with CStr and CDate, which throw on
' DBNull. A reader should therefore call the matching Is...Null function before reading a
' description or a date.
Namespace GalreZa.Data

    ''' <summary>
    ''' Typed DataSet of the timeline report: one ReleaseTimeLine row per release folder. The
    ''' description and the dates may be empty (DBNull); the Is...Null members tell.
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class TimeLineDataSet
        Inherits Global.System.Data.DataSet

        Private tableReleaseTimeLine As ReleaseTimeLineDataTable

        Public Sub New()
            MyBase.New("TimeLineDataSet")
            Me.tableReleaseTimeLine = New ReleaseTimeLineDataTable
            Me.Tables.Add(Me.tableReleaseTimeLine)
        End Sub

        Public ReadOnly Property ReleaseTimeLine() As ReleaseTimeLineDataTable
            Get
                Return Me.tableReleaseTimeLine
            End Get
        End Property

        <Global.System.Serializable()> _
        Public Class ReleaseTimeLineDataTable
            Inherits Global.System.Data.DataTable

            ''' <summary>
            ''' StartDate and EndDate are DateTime columns. Nothing here checks that StartDate falls
            ''' on or before EndDate.
            ''' </summary>
            Public Sub New()
                MyBase.New("ReleaseTimeLine")
                Columns.Add("ReleaseName", GetType(String))
                Columns.Add("ReleaseDescription", GetType(String))
                Columns.Add("StartDate", GetType(DateTime))
                Columns.Add("EndDate", GetType(DateTime))
            End Sub

            ''' <summary>
            ''' The Date parameters always carry a value, so rows added here have both dates. A
            ''' Nothing description is stored as the column default, DBNull, which
            ''' IsReleaseDescriptionNull then reports.
            ''' </summary>
            Public Function AddReleaseTimeLineRow(ByVal ReleaseName As String, ByVal ReleaseDescription As String, ByVal StartDate As Date, ByVal EndDate As Date) As ReleaseTimeLineRow
                Return CType(Me.Rows.Add(New Object() {ReleaseName, ReleaseDescription, StartDate, EndDate}), ReleaseTimeLineRow)
            End Function

            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New ReleaseTimeLineDataTable
            End Function

            ''' <summary>
            ''' Rows.Add and NewRow build rows through this method, so every row of the table is a
            ''' ReleaseTimeLineRow and the cast in AddReleaseTimeLineRow holds.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
                Return New ReleaseTimeLineRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Global.System.Type
                Return GetType(ReleaseTimeLineRow)
            End Function
        End Class

        Public Class ReleaseTimeLineRow
            Inherits Global.System.Data.DataRow

            Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public Property ReleaseName() As String
                Get
                    Return CStr(Me("ReleaseName"))
                End Get
                Set(ByVal value As String)
                    Me("ReleaseName") = value
                End Set
            End Property

            ''' <summary>
            ''' Reading this on a row whose description is DBNull throws InvalidCastException from
            ''' CStr, so check IsReleaseDescriptionNull first.
            ''' </summary>
            Public Property ReleaseDescription() As String
                Get
                    Return CStr(Me("ReleaseDescription"))
                End Get
                Set(ByVal value As String)
                    Me("ReleaseDescription") = value
                End Set
            End Property

            ''' <summary>
            ''' CDate throws on a DBNull date, so IsStartDateNull guards this getter. EndDate works
            ''' the same way with IsEndDateNull.
            ''' </summary>
            Public Property StartDate() As Date
                Get
                    Return CDate(Me("StartDate"))
                End Get
                Set(ByVal value As Date)
                    Me("StartDate") = value
                End Set
            End Property

            Public Property EndDate() As Date
                Get
                    Return CDate(Me("EndDate"))
                End Get
                Set(ByVal value As Date)
                    Me("EndDate") = value
                End Set
            End Property

            ''' <summary>
            ''' DataRow.IsNull is True only for DBNull. An empty description is not null and reads
            ''' back as "".
            ''' </summary>
            Public Function IsReleaseDescriptionNull() As Boolean
                Return Me.IsNull("ReleaseDescription")
            End Function

            Public Function IsStartDateNull() As Boolean
                Return Me.IsNull("StartDate")
            End Function

            Public Function IsEndDateNull() As Boolean
                Return Me.IsNull("EndDate")
            End Function
        End Class

    End Class

End Namespace
