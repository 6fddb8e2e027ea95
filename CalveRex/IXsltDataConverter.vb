Namespace CalveRex
    ''' <summary>
    ''' Every member takes a string and returns a string, so conversions stay text to text.
    ''' </summary>
    Public Interface IXsltDataConverter

        Function GetNumber(ByVal data As String) As String

        Function GetDuration(ByVal data As String) As String

        Function MinutesToHours(ByVal data As String) As String

    End Interface
End Namespace
