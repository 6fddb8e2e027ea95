Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Welcome
    Inherits WizardBase

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents moreOnXPDM As System.Windows.Forms.LinkLabel
    Friend WithEvents txtWelcome As System.Windows.Forms.TextBox
    Friend WithEvents chkDontShow As System.Windows.Forms.CheckBox
    Friend WithEvents txtBegin As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Welcome))
        Me.txtWelcome = New System.Windows.Forms.TextBox
        Me.txtBegin = New System.Windows.Forms.TextBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.moreOnXPDM = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.chkDontShow = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtWelcome
        '
        Me.txtWelcome.BackColor = System.Drawing.Color.White
        Me.txtWelcome.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtWelcome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWelcome.Location = New System.Drawing.Point(136, 120)
        Me.txtWelcome.Multiline = True
        Me.txtWelcome.Name = "txtWelcome"
        Me.txtWelcome.ReadOnly = True
        Me.txtWelcome.Size = New System.Drawing.Size(472, 212)
        Me.txtWelcome.TabIndex = 12
        Me.txtWelcome.Text = resources.GetString("txtWelcome.Text")
        '
        'txtBegin
        '
        Me.txtBegin.BackColor = System.Drawing.Color.White
        Me.txtBegin.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBegin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBegin.Location = New System.Drawing.Point(136, 360)
        Me.txtBegin.Multiline = True
        Me.txtBegin.Name = "txtBegin"
        Me.txtBegin.ReadOnly = True
        Me.txtBegin.Size = New System.Drawing.Size(472, 24)
        Me.txtBegin.TabIndex = 15
        Me.txtBegin.Text = "To begin the tutorial, click next!"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 100)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(120, 400)
        Me.PictureBox2.TabIndex = 16
        Me.PictureBox2.TabStop = False
        '
        'moreOnXPDM
        '
        Me.moreOnXPDM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.moreOnXPDM.Location = New System.Drawing.Point(160, 160)
        Me.moreOnXPDM.Name = "moreOnXPDM"
        Me.moreOnXPDM.Size = New System.Drawing.Size(104, 16)
        Me.moreOnXPDM.TabIndex = 14
        Me.moreOnXPDM.TabStop = True
        Me.moreOnXPDM.Text = "More On XPDM"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(136, 160)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'chkDontShow
        '
        Me.chkDontShow.AutoSize = True
        Me.chkDontShow.Location = New System.Drawing.Point(136, 387)
        Me.chkDontShow.Name = "chkDontShow"
        Me.chkDontShow.Size = New System.Drawing.Size(128, 17)
        Me.chkDontShow.TabIndex = 46
        Me.chkDontShow.Text = "Don't show this again"
        Me.chkDontShow.UseVisualStyleBackColor = True
        Me.chkDontShow.Visible = False
        '
        'Welcome
        '
        Me.Controls.Add(Me.chkDontShow)
        Me.Controls.Add(Me.txtBegin)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.moreOnXPDM)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtWelcome)
        Me.Description = "Welcome!"
        Me.Name = "Welcome"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
