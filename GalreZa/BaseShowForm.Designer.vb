Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BaseShowForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DisplayPanel As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DisplayPanel = New System.Windows.Forms.Panel()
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

#End Region
End Class
End Namespace
