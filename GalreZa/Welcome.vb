Imports CYVETO.Framework

Namespace GalreZa
''' <summary>
''' The designer half sets the page description and loads the welcome text from resources.
''' </summary>
Public Class Welcome
    Inherits WizardBase

    ''' <summary>
    ''' Back is disabled after InitializeComponent, so from this page the user can only go forward
    ''' or cancel.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.BackButtonState.Enabled = False

    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' OpenURL hands the URL to the system's opener, which opens it in the default browser.
        basCYVETOUtils.OpenURL("http://www.product-vendor.example/eXtremeEmails/")
    End Sub

    ''' <summary>
    ''' Runs when the link label beside the small icon is clicked.
    ''' </summary>
    Private Sub moreOnXPDM_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles moreOnXPDM.LinkClicked
        basCYVETOUtils.OpenURL("http://www.product-vendor.example/methodology/XPDM.aspx")
    End Sub

    Private Sub textBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWelcome.TextChanged

    End Sub
End Class
End Namespace
