Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace GalreZa
Public Class PostItem
    Inherits OutlookItem

    ''' <summary>
    ''' Typed reference to the same Outlook post the base class holds as Object.
    ''' </summary>
    Private mPostItem As Outlook.PostItem

    Public Sub New(ByVal item As Outlook.PostItem)
        MyBase.New(item)
        mPostItem = item
    End Sub

End Class
End Namespace
