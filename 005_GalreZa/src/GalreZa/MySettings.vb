Option Strict On
Option Explicit On


Namespace GalreZa

    Partial Friend NotInheritable Class MySettings

    End Class

End Namespace
