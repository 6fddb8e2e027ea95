Namespace GalreZa
''' <summary>
''' This class is used to expose objects defined in ThisApplication to global code in modules
''' </summary>
<DebuggerNonUserCode()> _
Friend NotInheritable Class Globals

    ' ThisApplication property to access object(s) defined in ThisApplication
    Private Shared _ThisApplication As ThisApplication

    ''' <summary>
    ''' Write-once property. The first assignment stores the add-in, and any later assignment throws
    ''' NotSupportedException, even with the same instance. A read before the first assignment
    ''' returns Nothing.
    ''' </summary>
    Friend Shared Property ThisApplication() As ThisApplication
        Get
            Return _ThisApplication
        End Get
        Set(ByVal value As ThisApplication)
            If _ThisApplication Is Nothing Then
                _ThisApplication = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

End Class
End Namespace
