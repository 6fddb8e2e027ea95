Namespace GalreZa
''' <summary>
''' Every member takes text and returns text, so callers pass raw values as strings.
''' </summary>
Public Interface IXsltDataConverter
    Function GetNumber(ByVal data As String) As String
    Function GetDuration(ByVal data As String) As String
    Function MinutesToHours(ByVal data As String) As String
End Interface
End Namespace
