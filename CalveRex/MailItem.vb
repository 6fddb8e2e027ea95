Imports Microsoft.Office.Interop
Namespace CalveRex
Public Class MailItem
    Inherits OutlookItem

    Private mMailItem As Microsoft.Office.Interop.Outlook.MailItem
    
    ''' <summary>
    ''' The typed Outlook item is kept alongside the base wrapper so members such as Recipients can
    ''' be read directly.
    ''' </summary>
    Public Sub New(ByVal item As Outlook.MailItem)
        MyBase.New(item)

        Dim fld As Outlook.MAPIFolder = item.Parent
        mMailItem = item

    End Sub

    Public ReadOnly Property Recipients() As Outlook.Recipients
        Get
            Return mMailItem.Recipients
        End Get
    End Property

    Public ReadOnly Property IsSent() As Boolean
        Get
            ' CBool turns a Nothing result from Prop into False.
            Return CBool(Me.Prop("Sent", False))
        End Get
    End Property

    ''' <summary>
    ''' Returns the wrapped Outlook item itself, not a copy.
    ''' </summary>
    Public ReadOnly Property StandardDouble() As Microsoft.Office.Interop.Outlook.MailItem
        Get
            Return mMailItem
        End Get
    End Property
End Class

End Namespace
