<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseShowForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DisplayPanel As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DisplayPanel = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'DisplayPanel
        '
        Me.DisplayPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DisplayPanel.Location = New System.Drawing.Point(0, 0)
        Me.DisplayPanel.Name = "DisplayPanel"
        Me.DisplayPanel.Size = New System.Drawing.Size(636, 560)
        Me.DisplayPanel.TabIndex = 0
        '
        'BaseShowForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(636, 560)
        Me.Controls.Add(Me.DisplayPanel)
        Me.Name = "BaseShowForm"
        Me.Text = "BaseShowForm"
        Me.ResumeLayout(False)

    End Sub

End Class
