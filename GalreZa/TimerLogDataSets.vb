' Defines two typed DataSets for timing incidents. TimerLog pairs incident IDs with developer
' names, and DeveloperTimerLog holds one row per timed entry. Each constructor creates its single
' table and adds it to Tables without keeping a field or typed property, so callers reach the
' table through Tables and cast it. Rows are added by position through the Add...Row methods, come
' back typed because of NewRowFromBuilder, and are enumerated by a For Each over the table.
Namespace GalreZa.Data

    ''' <summary>
    ''' Typed DataSet of the shared timer log: which developer has logged time on which incident.
    ''' TimerLog posts its table on its own, so the XML root is DocumentElement.
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class TimerLog
        Inherits Global.System.Data.DataSet

        ''' <summary>
        ''' The table is reachable only as Tables(0) or Tables("TimerLog"); the DataSet and its
        ''' table share the name TimerLog.
        ''' </summary>
        Public Sub New()
            MyBase.New("TimerLog")
            Me.Tables.Add(New TimerLogDataTable)
        End Sub

        <Global.System.Serializable()> _
        Public Class TimerLogDataTable
            Inherits Global.System.Data.DataTable
            Implements Global.System.Collections.IEnumerable

            ''' <summary>
            ''' Neither column is a key, so the same incident and developer pair can appear more
            ''' than once.
            ''' </summary>
            Public Sub New()
                MyBase.New("TimerLog")
                Columns.Add("IncidentID", GetType(String))
                Columns.Add("DeveloperName", GetType(String))
            End Sub

            ''' <summary>
            ''' Arguments fill IncidentID, then DeveloperName, by position. Rows.Add returns a row
            ''' made by NewRowFromBuilder, so the cast to TimerLogRow holds.
            ''' </summary>
            Public Function AddTimerLogRow(ByVal IncidentID As String, ByVal DeveloperName As String) As TimerLogRow
                Return CType(Me.Rows.Add(New Object() {IncidentID, DeveloperName}), TimerLogRow)
            End Function

            ''' <summary>
            ''' Yields the table's rows in Rows order, each one a TimerLogRow.
            ''' </summary>
            Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function

            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New TimerLogDataTable
            End Function

            ''' <summary>
            ''' Rows.Add and NewRow create rows through here, which is what makes the casts to
            ''' TimerLogRow succeed.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
                Return New TimerLogRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Global.System.Type
                Return GetType(TimerLogRow)
            End Function
        End Class

        Public Class TimerLogRow
            Inherits Global.System.Data.DataRow

            Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
                MyBase.New(rb)
            End Sub

            ''' <summary>
            ''' CStr fails on DBNull, so reading a field that was never set throws
            ''' InvalidCastException.
            ''' </summary>
            Public Property IncidentID() As String
                Get
                    Return CStr(Me("IncidentID"))
                End Get
                Set(ByVal value As String)
                    Me("IncidentID") = value
                End Set
            End Property

            Public Property DeveloperName() As String
                Get
                    Return CStr(Me("DeveloperName"))
                End Get
                Set(ByVal value As String)
                    Me("DeveloperName") = value
                End Set
            End Property
        End Class

    End Class

    ''' <summary>
    ''' Typed DataSet of one developer's timer entries: a row per stopped timer, TimeTaken as
    ''' "hh:mm:ss".
    ''' </summary>
    <Global.System.Serializable(), _
     Global.System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class DeveloperTimerLog
        Inherits Global.System.Data.DataSet

        ''' <summary>
        ''' As with TimerLog, the table has no field or property; reach it through Tables(0) or
        ''' Tables("DeveloperTimerLog") and cast it to DeveloperTimerLogDataTable.
        ''' </summary>
        Public Sub New()
            MyBase.New("DeveloperTimerLog")
            Me.Tables.Add(New DeveloperTimerLogDataTable)
        End Sub

        <Global.System.Serializable()> _
        Public Class DeveloperTimerLogDataTable
            Inherits Global.System.Data.DataTable
            Implements Global.System.Collections.IEnumerable

            ''' <summary>
            ''' TimeTaken is text, so adding times up requires parsing them first. For example,
            ''' "01:30:00" parsed as a TimeSpan gives 90 minutes.
            ''' </summary>
            Public Sub New()
                MyBase.New("DeveloperTimerLog")
                Columns.Add("IncidentID", GetType(String))
                Columns.Add("LogDate", GetType(DateTime))
                Columns.Add("DeveloperName", GetType(String))
                Columns.Add("ProjectName", GetType(String))
                Columns.Add("TimeTaken", GetType(String))
            End Sub

            ''' <summary>
            ''' The five arguments fill IncidentID, LogDate, DeveloperName, ProjectName and
            ''' TimeTaken by position. Nothing checks the format of TimeTaken.
            ''' </summary>
            Public Function AddDeveloperTimerLogRow(ByVal IncidentID As String, ByVal LogDate As Date, ByVal DeveloperName As String, ByVal ProjectName As String, ByVal TimeTaken As String) As DeveloperTimerLogRow
                Return CType(Me.Rows.Add(New Object() {IncidentID, LogDate, DeveloperName, ProjectName, TimeTaken}), DeveloperTimerLogRow)
            End Function

            Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function

            Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
                Return New DeveloperTimerLogDataTable
            End Function

            ''' <summary>
            ''' Every row created by Rows.Add passes through here, so the cast in
            ''' AddDeveloperTimerLogRow holds.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
                Return New DeveloperTimerLogRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Global.System.Type
                Return GetType(DeveloperTimerLogRow)
            End Function
        End Class

        Public Class DeveloperTimerLogRow
            Inherits Global.System.Data.DataRow

            Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public Property IncidentID() As String
                Get
                    Return CStr(Me("IncidentID"))
                End Get
                Set(ByVal value As String)
                    Me("IncidentID") = value
                End Set
            End Property

            ''' <summary>
            ''' CDate throws InvalidCastException on DBNull, as it would for a row loaded without a
            ''' LogDate.
            ''' </summary>
            Public Property LogDate() As Date
                Get
                    Return CDate(Me("LogDate"))
                End Get
                Set(ByVal value As Date)
                    Me("LogDate") = value
                End Set
            End Property

            Public Property DeveloperName() As String
                Get
                    Return CStr(Me("DeveloperName"))
                End Get
                Set(ByVal value As String)
                    Me("DeveloperName") = value
                End Set
            End Property

            Public Property ProjectName() As String
                Get
                    Return CStr(Me("ProjectName"))
                End Get
                Set(ByVal value As String)
                    Me("ProjectName") = value
                End Set
            End Property

            ''' <summary>
            ''' Returns the stored text unchanged, in whatever format it was written.
            ''' </summary>
            Public Property TimeTaken() As String
                Get
                    Return CStr(Me("TimeTaken"))
                End Get
                Set(ByVal value As String)
                    Me("TimeTaken") = value
                End Set
            End Property
        End Class

    End Class

End Namespace
