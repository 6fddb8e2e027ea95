Imports CYVETO.Framework

Namespace GalreZa
''' <summary>
''' Its designer half sets the library content wizard page as the base and loads the logo and header
''' image.
''' </summary>
Public Class WizardBase

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Title = "CYVETO eXtremeEmails! Tutorial"
        ' Setting these again after InitializeComponent means they override whatever the designer
        ' holds.
        Me.BackColor = Color.White
    End Sub

    Private Sub WizardBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub logoBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
End Namespace
