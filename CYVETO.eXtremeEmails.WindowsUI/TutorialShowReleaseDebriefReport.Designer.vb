<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TutorialShowReleaseDebriefReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlRelDebriefReport As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblRelDebriefRptStep01 As System.Windows.Forms.Label
    Friend WithEvents lblRelDebriefRptStep02 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TutorialShowReleaseDebriefReport))
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.pnlRelDebriefReport = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblRelDebriefRptStep01 = New System.Windows.Forms.Label
        Me.lblRelDebriefRptStep02 = New System.Windows.Forms.Label
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRelDebriefReport.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(56, 282)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(400, 416)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 38
        Me.PictureBox3.TabStop = False
        '
        'pnlRelDebriefReport
        '
        Me.pnlRelDebriefReport.AutoScroll = True
        Me.pnlRelDebriefReport.Controls.Add(Me.GroupBox1)
        Me.pnlRelDebriefReport.Controls.Add(Me.PictureBox1)
        Me.pnlRelDebriefReport.Controls.Add(Me.btnOK)
        Me.pnlRelDebriefReport.Controls.Add(Me.lblRelDebriefRptStep01)
        Me.pnlRelDebriefReport.Controls.Add(Me.lblRelDebriefRptStep02)
        Me.pnlRelDebriefReport.Controls.Add(Me.PictureBox3)
        Me.pnlRelDebriefReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRelDebriefReport.Location = New System.Drawing.Point(0, 0)
        Me.pnlRelDebriefReport.Name = "pnlRelDebriefReport"
        Me.pnlRelDebriefReport.Size = New System.Drawing.Size(576, 746)
        Me.pnlRelDebriefReport.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(20, 736)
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
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(386, 714)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 55
        Me.btnOK.Text = "OK"
        '
        'lblRelDebriefRptStep01
        '
        Me.lblRelDebriefRptStep01.BackColor = System.Drawing.Color.Transparent
        Me.lblRelDebriefRptStep01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRelDebriefRptStep01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelDebriefRptStep01.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRelDebriefRptStep01.Location = New System.Drawing.Point(16, 8)
        Me.lblRelDebriefRptStep01.Name = "lblRelDebriefRptStep01"
        Me.lblRelDebriefRptStep01.Size = New System.Drawing.Size(544, 32)
        Me.lblRelDebriefRptStep01.TabIndex = 54
        Me.lblRelDebriefRptStep01.Text = "1. Select your release folder then click the ""Reports"" button on the eXtreme Emai" & _
            "ls toolbar"
        '
        'lblRelDebriefRptStep02
        '
        Me.lblRelDebriefRptStep02.BackColor = System.Drawing.Color.Transparent
        Me.lblRelDebriefRptStep02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRelDebriefRptStep02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelDebriefRptStep02.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRelDebriefRptStep02.Location = New System.Drawing.Point(16, 250)
        Me.lblRelDebriefRptStep02.Name = "lblRelDebriefRptStep02"
        Me.lblRelDebriefRptStep02.Size = New System.Drawing.Size(544, 23)
        Me.lblRelDebriefRptStep02.TabIndex = 51
        Me.lblRelDebriefRptStep02.Text = "2. Select the ""Release Debrief"" report then click ""OK"" to generate the report"
        '
        'TutorialShowReleaseDebriefReport
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(576, 746)
        Me.Controls.Add(Me.pnlRelDebriefReport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TutorialShowReleaseDebriefReport"
        Me.Text = "Release Debrief Report (Screenshots) - www.vendor.example "
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRelDebriefReport.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
