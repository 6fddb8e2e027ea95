Namespace CalveRex.Enumerations
    ''' <summary>
    ''' IncidentForm is 0, which makes it the value of any unset variable of this type.
    ''' </summary>
    Public Enum IncidentDisplayMethod
        IncidentForm
        Timer
    End Enum
End Namespace
