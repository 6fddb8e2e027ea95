Namespace CalveRex
''' <summary>
''' This class is used to expose objects defined in ThisAddIn to global code in modules
''' </summary>
<DebuggerNonUserCode()> _
Friend NotInheritable Class Globals

    ' ThisAddIn property to access object(s) defined in ThisAddIn
    Private Shared _ThisAddIn As ThisAddIn

    ''' <summary>
    ''' Write-once property. The first assignment stores the add-in, and any later assignment throws
    ''' NotSupportedException, even with the same instance. A read before the first assignment
    ''' returns Nothing.
    ''' </summary>
    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

End Class
End Namespace
