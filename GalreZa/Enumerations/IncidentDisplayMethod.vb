Namespace GalreZa.Enumerations

    ''' <summary>
    ''' Values start at zero, so IncidentForm is 0 and Timer is 1.
    ''' </summary>
    Public Enum IncidentDisplayMethod
        IncidentForm
        Timer
    End Enum

End Namespace
