Namespace CalveRex
Partial Class MySettings

End Class
End Namespace
