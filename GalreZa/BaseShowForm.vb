Namespace GalreZa
Partial Public Class BaseShowForm

End Class
End Namespace
