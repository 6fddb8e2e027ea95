Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardBase
    Inherits CYVETO.Framework.WindowsUI.WizardForms.ContentWizardPage

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WizardBase))
        '
        'ApplicationLogo
        '
        Me.ApplicationLogo = CType(resources.GetObject("$this.ApplicationLogo"), System.Drawing.Image)
        '
        'WizardBase
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Description = ""
        Me.HeaderImage = CType(resources.GetObject("$this.HeaderImage"), System.Drawing.Image)
        Me.Name = "WizardBase"
        Me.Title = "CYVETO eXtremeEmails! Tutorial"

    End Sub

End Class
End Namespace
