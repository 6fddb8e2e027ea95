Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckPublicFolderMorningGoalsForm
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckPublicFolderMorningGoalsForm))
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
        resources.ApplyResources(Me.btnYes, "btnYes")
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnYes.Name = "btnYes"
        '
        'btnNo
        '
        resources.ApplyResources(Me.btnNo, "btnNo")
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNo.Name = "btnNo"
        '
        'chkDontShow
        '
        resources.ApplyResources(Me.chkDontShow, "chkDontShow")
        Me.chkDontShow.Name = "chkDontShow"
        '
        'txtText
        '
        Me.txtText.BackColor = System.Drawing.SystemColors.Control
        Me.txtText.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.txtText, "txtText")
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        '
        'IconBox1
        '
        Me.IconBox1.Icon = CType(resources.GetObject("IconBox1.Icon"), System.Drawing.Icon)
        resources.ApplyResources(Me.IconBox1, "IconBox1")
        Me.IconBox1.Name = "IconBox1"
        Me.IconBox1.TabStop = False
        '
        'CheckPublicFolderMorningGoalsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.chkDontShow)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.IconBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "CheckPublicFolderMorningGoalsForm"
        CType(Me.IconBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents IconBox1 As CYVETO.Framework.WindowsUI.IconBox
End Class
End Namespace
