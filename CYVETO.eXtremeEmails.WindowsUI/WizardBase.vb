Public Class WizardBase
    Inherits CYVETO.Framework.WindowsUI.WizardForms.ContentWizardPage

    ''' <summary>
    ''' Title and BackColor are set again after InitializeComponent, so these values override
    ''' whatever the designer code assigned; here they match it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Title = "CYVETO eXtremeEmails! Tutorial"
        Me.BackColor = Color.White
    End Sub

    Private Sub WizardBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub logoBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
