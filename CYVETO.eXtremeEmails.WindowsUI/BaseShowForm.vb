''' <summary>
''' Its designer part gives it a white background and one panel docked to fill the whole client
''' area.
''' </summary>
Public Class BaseShowForm

End Class
