Namespace CalveRex
    ''' <summary>
    ''' A value type that keeps all three figures as strings; an unset field is Nothing, not zero.
    ''' </summary>
    Public Structure ReportTotal
        Public Estimated As String
        Public Actual As String
        Public Remainder As String
    End Structure
End Namespace
