Imports System.Collections

Namespace GalreZa
    <System.Obsolete("This HashTable extension is no longer used, replaced by direct property access")> _
    Public Class IncidentProperties
        Inherits System.Collections.Hashtable

        ''' <summary>
        ''' Casts the stored entry with CType, so an entry of another type throws
        ''' InvalidCastException, while a missing key yields Nothing from the Hashtable.
        ''' </summary>
        Overloads Property Item(ByVal key As String) As IncidentProperty
            Get
                Return CType(MyBase.Item(key), IncidentProperty)
            End Get
            Set(ByVal Value As IncidentProperty)
                MyBase.Item(key) = Value
            End Set
        End Property

        ''' <summary>
        ''' Hashtable.Add throws ArgumentException when the key is already present.
        ''' </summary>
        Overloads Sub Add(ByVal key As String, ByVal value As IncidentProperty)

            MyBase.Add(key, value)

        End Sub

        ''' <summary>
        ''' Builds an IncidentProperty from the three values and stores it keyed by its own name, so
        ''' adding the same name twice throws.
        ''' </summary>
        Overloads Sub Add(ByVal pstrPropertyName As String, _
                        ByVal pintPropertyType As VariantType, _
                        ByVal pvarPropertyValue As Object)

            Dim lobjProp As New IncidentProperty
            With lobjProp

                .PropertyName = pstrPropertyName
                .PropertyType = pintPropertyType
                .PropertyValue = pvarPropertyValue

            End With

            Call Add(pstrPropertyName, lobjProp)

        End Sub
    End Class
End Namespace
