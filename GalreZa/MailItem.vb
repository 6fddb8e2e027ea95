Namespace GalreZa
    ''' <summary>
    ''' Wraps an Outlook interop mail item, passing it to the OutlookItem base and keeping its own
    ''' reference for the mail-only members.
    ''' </summary>
    Public Class MailItem
        Inherits OutlookItem

        Private mMailItem As Microsoft.Office.Interop.Outlook.MailItem

        Public Sub New(ByVal item As Microsoft.Office.Interop.Outlook.MailItem)
            MyBase.New(item)
            Dim oParent As Microsoft.Office.Interop.Outlook.MAPIFolder = CType(item.Parent, Microsoft.Office.Interop.Outlook.MAPIFolder)

            Me.mMailItem = item
        End Sub

        Public ReadOnly Property Recipients() As Microsoft.Office.Interop.Outlook.Recipients
            Get
                Return mMailItem.Recipients
            End Get
        End Property

        Public ReadOnly Property IsSent() As Boolean
            Get
                ' Reads the Sent value through the base class's Prop rather than from the wrapped
                ' item, and converts it with CBool.
                Return CBool(Me.Prop("Sent", False))
            End Get
        End Property


        ''' <summary>
        ''' Hands back the same interop object that was given to the constructor.
        ''' </summary>
        Public ReadOnly Property StandardDouble() As Microsoft.Office.Interop.Outlook.MailItem
            Get
                Return mMailItem
            End Get
        End Property

    End Class
End Namespace
