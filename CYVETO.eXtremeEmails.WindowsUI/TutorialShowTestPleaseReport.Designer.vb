<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TutorialShowTestPleaseReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTestPleaseReport As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblTestPleaseReportStep01 As System.Windows.Forms.Label
    Friend WithEvents lblTestPleaseReportStep02 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TutorialShowTestPleaseReport))
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.pnlTestPleaseReport = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblTestPleaseReportStep01 = New System.Windows.Forms.Label
        Me.lblTestPleaseReportStep02 = New System.Windows.Forms.Label
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTestPleaseReport.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(48, 320)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(392, 400)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 39
        Me.PictureBox3.TabStop = False
        '
        'pnlTestPleaseReport
        '
        Me.pnlTestPleaseReport.AutoScroll = True
        Me.pnlTestPleaseReport.Controls.Add(Me.PictureBox1)
        Me.pnlTestPleaseReport.Controls.Add(Me.btnOK)
        Me.pnlTestPleaseReport.Controls.Add(Me.lblTestPleaseReportStep01)
        Me.pnlTestPleaseReport.Controls.Add(Me.lblTestPleaseReportStep02)
        Me.pnlTestPleaseReport.Controls.Add(Me.PictureBox3)
        Me.pnlTestPleaseReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTestPleaseReport.Location = New System.Drawing.Point(0, 0)
        Me.pnlTestPleaseReport.Name = "pnlTestPleaseReport"
        Me.pnlTestPleaseReport.Size = New System.Drawing.Size(552, 746)
        Me.pnlTestPleaseReport.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(48, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(320, 224)
        Me.PictureBox1.TabIndex = 58
        Me.PictureBox1.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(420, 736)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 57
        Me.btnOK.Text = "OK"
        '
        'lblTestPleaseReportStep01
        '
        Me.lblTestPleaseReportStep01.BackColor = System.Drawing.Color.Transparent
        Me.lblTestPleaseReportStep01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTestPleaseReportStep01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTestPleaseReportStep01.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestPleaseReportStep01.Location = New System.Drawing.Point(24, 8)
        Me.lblTestPleaseReportStep01.Name = "lblTestPleaseReportStep01"
        Me.lblTestPleaseReportStep01.Size = New System.Drawing.Size(512, 40)
        Me.lblTestPleaseReportStep01.TabIndex = 56
        Me.lblTestPleaseReportStep01.Text = "1. Select your release folder then click the ""Reports"" button on the eXtreme Emai" & _
            "ls toolbar"
        '
        'lblTestPleaseReportStep02
        '
        Me.lblTestPleaseReportStep02.BackColor = System.Drawing.Color.Transparent
        Me.lblTestPleaseReportStep02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTestPleaseReportStep02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTestPleaseReportStep02.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestPleaseReportStep02.Location = New System.Drawing.Point(24, 288)
        Me.lblTestPleaseReportStep02.Name = "lblTestPleaseReportStep02"
        Me.lblTestPleaseReportStep02.Size = New System.Drawing.Size(512, 23)
        Me.lblTestPleaseReportStep02.TabIndex = 52
        Me.lblTestPleaseReportStep02.Text = "3. Select the ""Test Please"" report then click ""OK"" to generate the report"
        '
        'TutorialShowTestPleaseReport
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(552, 746)
        Me.Controls.Add(Me.pnlTestPleaseReport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TutorialShowTestPleaseReport"
        Me.Text = "Test Please Report (Screenshots) - www.vendor.example"
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTestPleaseReport.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
