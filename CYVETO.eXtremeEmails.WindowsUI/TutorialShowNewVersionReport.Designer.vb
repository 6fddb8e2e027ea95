<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TutorialShowNewVersionReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlNewVersionReport As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblNewVersionRptStep01 As System.Windows.Forms.Label
    Friend WithEvents lblNewVersionRptStep02 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TutorialShowNewVersionReport))
        Me.pnlNewVersionReport = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblNewVersionRptStep01 = New System.Windows.Forms.Label
        Me.lblNewVersionRptStep02 = New System.Windows.Forms.Label
        Me.pnlNewVersionReport.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlNewVersionReport
        '
        Me.pnlNewVersionReport.AutoScroll = True
        Me.pnlNewVersionReport.Controls.Add(Me.GroupBox1)
        Me.pnlNewVersionReport.Controls.Add(Me.PictureBox1)
        Me.pnlNewVersionReport.Controls.Add(Me.btnOK)
        Me.pnlNewVersionReport.Controls.Add(Me.lblNewVersionRptStep01)
        Me.pnlNewVersionReport.Controls.Add(Me.lblNewVersionRptStep02)
        Me.pnlNewVersionReport.Controls.Add(Me.PictureBox2)
        Me.pnlNewVersionReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewVersionReport.Location = New System.Drawing.Point(0, 0)
        Me.pnlNewVersionReport.Name = "pnlNewVersionReport"
        Me.pnlNewVersionReport.Size = New System.Drawing.Size(576, 746)
        Me.pnlNewVersionReport.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(20, 704)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(536, 2)
        Me.GroupBox1.TabIndex = 57
        Me.GroupBox1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(56, 53)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(321, 177)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 56
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(56, 282)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(400, 416)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 38
        Me.PictureBox2.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(481, 714)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 55
        Me.btnOK.Text = "OK"
        '
        'lblNewVersionRptStep01
        '
        Me.lblNewVersionRptStep01.BackColor = System.Drawing.Color.Transparent
        Me.lblNewVersionRptStep01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNewVersionRptStep01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNewVersionRptStep01.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewVersionRptStep01.Location = New System.Drawing.Point(16, 8)
        Me.lblNewVersionRptStep01.Name = "lblNewVersionRptStep01"
        Me.lblNewVersionRptStep01.Size = New System.Drawing.Size(544, 32)
        Me.lblNewVersionRptStep01.TabIndex = 54
        Me.lblNewVersionRptStep01.Text = "1. Select your release folder then click the ""Reports"" button on the eXtreme Emai" & _
            "ls toolbar"
        '
        'lblNewVersionRptStep02
        '
        Me.lblNewVersionRptStep02.BackColor = System.Drawing.Color.Transparent
        Me.lblNewVersionRptStep02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNewVersionRptStep02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNewVersionRptStep02.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewVersionRptStep02.Location = New System.Drawing.Point(16, 250)
        Me.lblNewVersionRptStep02.Name = "lblNewVersionRptStep02"
        Me.lblNewVersionRptStep02.Size = New System.Drawing.Size(544, 23)
        Me.lblNewVersionRptStep02.TabIndex = 51
        Me.lblNewVersionRptStep02.Text = "2. Select the ""New Version"" report then click ""OK"", then send the email it generates"
        '
        'TutorialShowNewVersionReport
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(576, 746)
        Me.Controls.Add(Me.pnlNewVersionReport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TutorialShowNewVersionReport"
        Me.Text = "New Version Report (Screenshots) - www.vendor.example"
        Me.pnlNewVersionReport.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
