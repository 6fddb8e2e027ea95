Namespace CalveRex
<Obsolete("This HashTable extension is no longer used, replaced by direct property access")> _
Public Class IncidentProperties
    Inherits Hashtable

    ''' <summary>
    ''' Casts whatever the base Hashtable holds, so a value of another type added through the base
    ''' class throws InvalidCastException on read, while a missing key yields Nothing.
    ''' </summary>
    Default Public Shadows Property Item(ByVal key As String) As IncidentProperty
        Get
            Return CType(MyBase.Item(key), IncidentProperty)
        End Get
        Set(ByVal Value As IncidentProperty)
            MyBase.Item(key) = Value
        End Set
    End Property

    Public Overloads Sub Add(ByVal key As String, ByVal value As IncidentProperty)
        MyBase.Add(key, value)
    End Sub

    ''' <summary>
    ''' Wraps the name, type and value in one IncidentProperty keyed by its name. As with
    ''' Hashtable.Add, a duplicate name throws ArgumentException.
    ''' </summary>
    Public Overloads Sub Add(ByVal pstrPropertyName As String, ByVal pintPropertyType As VariantType, ByVal pvarPropertyValue As Object)
        Dim i As New IncidentProperty()

        With i
            .PropertyName = pstrPropertyName
            .PropertyType = pintPropertyType
            .PropertyValue = pvarPropertyValue
        End With

        Me.Add(pstrPropertyName, i)

    End Sub

End Class


''' <summary>
''' A plain holder with public fields and no checks tying PropertyType to the type of PropertyValue.
''' </summary>
Public Class IncidentProperty
    Public PropertyName As String
    Public PropertyValue As Object
    Public PropertyType As VariantType

End Class
End Namespace
