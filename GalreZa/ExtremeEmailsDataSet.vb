' Defines the typed DataSet that carries the per-incident and per-folder data of the morning
' goals. The constructor builds both tables and adds them to Tables. The typed properties return
' those same instances from fields. Callers fill the tables through the Add...Row methods, which
' pass values by position, and can walk them with For Each through each table's own enumerator.
' Rows here are plain DataRow objects, read back by column name.
Namespace GalreZa.Data

    ''' <summary>
    ''' Typed DataSet of the morning goals: IncidentList holds one row per incident (its column names
    ''' become the attributes of the Incident elements MorningGoals.xsl reads) and IncidentSummary one
    ''' row per folder. The tables are kept in fields, so they stay reachable after a caller renames
    ''' them (List_/Summary_ prefixes) before a Merge.
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ExtremeEmailsDataSet
        Inherits Global.System.Data.DataSet

        Private tableIncidentList As IncidentListDataTable
        Private tableIncidentSummary As IncidentSummaryDataTable

        ''' <summary>
        ''' DataSetName becomes the root element name when the set is written as XML. Both tables
        ''' exist from construction and the fields are set nowhere else, so IncidentList and
        ''' IncidentSummary are never Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.DataSetName = "ExtremeEmailsDataSet"
            Me.tableIncidentList = New IncidentListDataTable
            Me.tableIncidentSummary = New IncidentSummaryDataTable
            Me.Tables.Add(Me.tableIncidentList)
            Me.Tables.Add(Me.tableIncidentSummary)
        End Sub

        Public ReadOnly Property IncidentList() As IncidentListDataTable
            Get
                Return Me.tableIncidentList
            End Get
        End Property

        Public ReadOnly Property IncidentSummary() As IncidentSummaryDataTable
            Get
                Return Me.tableIncidentSummary
            End Get
        End Property

        ''' <summary>
        ''' One row per incident. Hours are TimeSpans, Important is the text "True" or "False".
        ''' </summary>
        <Global.System.Serializable()> _
        Public Class IncidentListDataTable
            Inherits Global.System.Data.DataTable
            Implements Global.System.Collections.IEnumerable

            ''' <summary>
            ''' Column order matters because AddIncidentListRow passes its arguments as an object
            ''' array matched to these columns by position, so inserting or reordering a column here
            ''' must be mirrored there. EstimatedHours and ActualHours hold TimeSpan values, for
            ''' example 01:30:00 for an hour and a half, not a count of hours.
            ''' </summary>
            Public Sub New()
                MyBase.New("IncidentList")
                Columns.Add("Subject", GetType(String))
                Columns.Add("SentOn", GetType(DateTime))
                Columns.Add("DateCompleted", GetType(DateTime))
                Columns.Add("PNo", GetType(Integer))
                Columns.Add("EstimatedHours", GetType(TimeSpan))
                Columns.Add("Important", GetType(String))
                Columns.Add("From", GetType(String))
                Columns.Add("ActualHours", GetType(TimeSpan))
                Columns.Add("IncidentID", GetType(String))
                Columns.Add("AdditionalItem", GetType(Boolean))
                Columns.Add("URL", GetType(String))
                Columns.Add("Status", GetType(String))
            End Sub

            Public ReadOnly Property Count() As Integer
                Get
                    Return Me.Rows.Count
                End Get
            End Property

            ''' <summary>
            ''' Returns the untyped DataRow made by Rows.Add. Each argument must convert to its
            ''' column's type, or Rows.Add throws and no row is added.
            ''' </summary>
            Public Function AddIncidentListRow(ByVal Subject As String, ByVal SentOn As Date, ByVal DateCompleted As Date, ByVal PNo As Integer, ByVal EstimatedHours As TimeSpan, ByVal Important As String, ByVal From As String, ByVal ActualHours As TimeSpan, ByVal IncidentID As String, ByVal AdditionalItem As Boolean, ByVal URL As String, ByVal Status As String) As Global.System.Data.DataRow
                Return Me.Rows.Add(New Object() {Subject, SentOn, DateCompleted, PNo, EstimatedHours, Important, From, ActualHours, IncidentID, AdditionalItem, URL, Status})
            End Function

            ''' <summary>
            ''' Yields the DataRow objects in Rows order, which lets callers write For Each over the
            ''' table itself; a plain DataTable does not allow that.
            ''' </summary>
            Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function

            ''' <summary>
            ''' Makes the base DataTable's Clone and Copy produce an IncidentListDataTable instead
            ''' of a plain DataTable.
            ''' </summary>
            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New IncidentListDataTable
            End Function
        End Class

        ''' <summary>
        ''' One row per folder; every column is text.
        ''' </summary>
        <Global.System.Serializable()> _
        Public Class IncidentSummaryDataTable
            Inherits Global.System.Data.DataTable
            Implements Global.System.Collections.IEnumerable

            ''' <summary>
            ''' All four columns are String, so counts and hour totals arrive already formatted.
            ''' Sorting on them compares text, so "10" comes before "9".
            ''' </summary>
            Public Sub New()
                MyBase.New("IncidentSummary")
                Columns.Add("FolderName", GetType(String))
                Columns.Add("ImportantItemCount", GetType(String))
                Columns.Add("TotalItemCount", GetType(String))
                Columns.Add("TotalEstimatedhrs", GetType(String))
            End Sub

            Public ReadOnly Property Count() As Integer
                Get
                    Return Me.Rows.Count
                End Get
            End Property

            ''' <summary>
            ''' Arguments fill FolderName, ImportantItemCount, TotalItemCount and TotalEstimatedhrs
            ''' in that order. Since every column is text, no value conversion can fail.
            ''' </summary>
            Public Function AddIncidentSummaryRow(ByVal FolderName As String, ByVal ImportantItemCount As String, ByVal TotalItemCount As String, ByVal TotalEstimatedhrs As String) As Global.System.Data.DataRow
                Return Me.Rows.Add(New Object() {FolderName, ImportantItemCount, TotalItemCount, TotalEstimatedhrs})
            End Function

            Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function

            ''' <summary>
            ''' Same role as IncidentListDataTable.CreateInstance, for copies of the summary table.
            ''' </summary>
            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New IncidentSummaryDataTable
            End Function
        End Class

    End Class

End Namespace
