<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardBase
    Inherits CYVETO.Framework.WindowsUI.WizardForms.ContentWizardPage

    'Form overrides dispose to clean up component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WizardBase))
        Me.ApplicationLogo = CType(resources.GetObject("$this.ApplicationLogo"), System.Drawing.Image)
        Me.BackColor = System.Drawing.Color.White
        Me.Description = ""
        Me.HeaderImage = CType(resources.GetObject("$this.HeaderImage"), System.Drawing.Image)
        Me.Name = "WizardBase"
        Me.Title = "CYVETO eXtremeEmails! Tutorial"
    End Sub

End Class
