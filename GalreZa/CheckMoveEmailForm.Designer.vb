Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckMoveEmailForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents chkDontShow As System.Windows.Forms.CheckBox
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents IconBox1 As CYVETO.Framework.WindowsUI.IconBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnYes = New System.Windows.Forms.Button
        Me.btnNo = New System.Windows.Forms.Button
        Me.chkDontShow = New System.Windows.Forms.CheckBox
        Me.txtText = New System.Windows.Forms.TextBox
        Me.IconBox1 = New CYVETO.Framework.WindowsUI.IconBox
        CType(Me.IconBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(208, 96)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(75, 23)
        Me.btnYes.TabIndex = 0
        Me.btnYes.Text = "&Yes"
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNo.Location = New System.Drawing.Point(289, 96)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(75, 23)
        Me.btnNo.TabIndex = 1
        Me.btnNo.Text = "&No"
        '
        'chkDontShow
        '
        Me.chkDontShow.Location = New System.Drawing.Point(12, 99)
        Me.chkDontShow.Name = "chkDontShow"
        Me.chkDontShow.Size = New System.Drawing.Size(180, 20)
        Me.chkDontShow.TabIndex = 2
        Me.chkDontShow.Text = "&Don't ask me again"
        '
        'txtText
        '
        Me.txtText.BackColor = System.Drawing.SystemColors.Control
        Me.txtText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtText.Location = New System.Drawing.Point(56, 12)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        Me.txtText.Size = New System.Drawing.Size(308, 72)
        Me.txtText.TabStop = False
        '
        'IconBox1
        '
        Me.IconBox1.Icon = System.Drawing.SystemIcons.Question
        Me.IconBox1.Location = New System.Drawing.Point(12, 12)
        Me.IconBox1.Name = "IconBox1"
        Me.IconBox1.Size = New System.Drawing.Size(32, 32)
        Me.IconBox1.TabStop = False
        '
        'CheckMoveEmailForm
        '
        Me.AcceptButton = Me.btnYes
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(376, 131)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.chkDontShow)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.IconBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CheckMoveEmailForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Move Email"
        CType(Me.IconBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
