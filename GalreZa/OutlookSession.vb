Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace GalreZa
''' <summary>
''' Declares no members, so it carries no state or behavior.
''' </summary>
Public Class OutlookSession

End Class
End Namespace
