Namespace GalreZa
    ''' <summary>
    ''' Plain holder pairing a property name and value with its VariantType.
    ''' </summary>
    Public Class IncidentProperty
        Public PropertyName As String
        Public PropertyValue As Object
        Public PropertyType As VariantType
    End Class
End Namespace
