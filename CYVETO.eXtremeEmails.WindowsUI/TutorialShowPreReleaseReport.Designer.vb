<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TutorialShowPreReleaseReport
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
    Friend WithEvents pnlPreReleaseReport As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblPreReleaseRptStep01 As System.Windows.Forms.Label
    Friend WithEvents lblPreReleaseRptStep02 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TutorialShowPreReleaseReport))
        Me.pnlPreReleaseReport = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblPreReleaseRptStep01 = New System.Windows.Forms.Label
        Me.lblPreReleaseRptStep02 = New System.Windows.Forms.Label
        Me.pnlPreReleaseReport.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPreReleaseReport
        '
        Me.pnlPreReleaseReport.AutoScroll = True
        Me.pnlPreReleaseReport.Controls.Add(Me.GroupBox1)
        Me.pnlPreReleaseReport.Controls.Add(Me.PictureBox1)
        Me.pnlPreReleaseReport.Controls.Add(Me.btnOK)
        Me.pnlPreReleaseReport.Controls.Add(Me.lblPreReleaseRptStep01)
        Me.pnlPreReleaseReport.Controls.Add(Me.lblPreReleaseRptStep02)
        Me.pnlPreReleaseReport.Controls.Add(Me.PictureBox2)
        Me.pnlPreReleaseReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreReleaseReport.Location = New System.Drawing.Point(0, 0)
        Me.pnlPreReleaseReport.Name = "pnlPreReleaseReport"
        Me.pnlPreReleaseReport.Size = New System.Drawing.Size(576, 746)
        Me.pnlPreReleaseReport.TabIndex = 0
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
        'lblPreReleaseRptStep01
        '
        Me.lblPreReleaseRptStep01.BackColor = System.Drawing.Color.Transparent
        Me.lblPreReleaseRptStep01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreReleaseRptStep01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPreReleaseRptStep01.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreReleaseRptStep01.Location = New System.Drawing.Point(16, 8)
        Me.lblPreReleaseRptStep01.Name = "lblPreReleaseRptStep01"
        Me.lblPreReleaseRptStep01.Size = New System.Drawing.Size(544, 32)
        Me.lblPreReleaseRptStep01.TabIndex = 54
        Me.lblPreReleaseRptStep01.Text = "1. Select your release folder then click the ""Reports"" button on the eXtreme Emai" & _
            "ls toolbar"
        '
        'lblPreReleaseRptStep02
        '
        Me.lblPreReleaseRptStep02.BackColor = System.Drawing.Color.Transparent
        Me.lblPreReleaseRptStep02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreReleaseRptStep02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPreReleaseRptStep02.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreReleaseRptStep02.Location = New System.Drawing.Point(16, 250)
        Me.lblPreReleaseRptStep02.Name = "lblPreReleaseRptStep02"
        Me.lblPreReleaseRptStep02.Size = New System.Drawing.Size(544, 23)
        Me.lblPreReleaseRptStep02.TabIndex = 51
        Me.lblPreReleaseRptStep02.Text = "2. Select the ""Pre-Release"" report then click ""OK"" to generate the release plan"
        '
        'TutorialShowPreReleaseReport
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(576, 746)
        Me.Controls.Add(Me.pnlPreReleaseReport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TutorialShowPreReleaseReport"
        Me.Text = "Pre-Release Report (Screenshots) - www.vendor.example"
        Me.pnlPreReleaseReport.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
