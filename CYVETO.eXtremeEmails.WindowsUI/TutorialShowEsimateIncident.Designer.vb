<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TutorialShowEsimateIncident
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblEstimateIncidentStep02 As System.Windows.Forms.Label
    Friend WithEvents lblEstimateIncidentStep01 As System.Windows.Forms.Label
    Friend WithEvents pnlEstimateIncident As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TutorialShowEsimateIncident))
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.pnlEstimateIncident = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblEstimateIncidentStep02 = New System.Windows.Forms.Label
        Me.lblEstimateIncidentStep01 = New System.Windows.Forms.Label
        Me.pnlEstimateIncident.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(56, 72)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(472, 128)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 35
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(56, 248)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(376, 424)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 37
        Me.PictureBox3.TabStop = False
        '
        'pnlEstimateIncident
        '
        Me.pnlEstimateIncident.AutoScroll = True
        Me.pnlEstimateIncident.Controls.Add(Me.GroupBox1)
        Me.pnlEstimateIncident.Controls.Add(Me.btnOK)
        Me.pnlEstimateIncident.Controls.Add(Me.lblEstimateIncidentStep02)
        Me.pnlEstimateIncident.Controls.Add(Me.lblEstimateIncidentStep01)
        Me.pnlEstimateIncident.Controls.Add(Me.PictureBox3)
        Me.pnlEstimateIncident.Controls.Add(Me.PictureBox2)
        Me.pnlEstimateIncident.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEstimateIncident.Location = New System.Drawing.Point(0, 0)
        Me.pnlEstimateIncident.Name = "pnlEstimateIncident"
        Me.pnlEstimateIncident.Size = New System.Drawing.Size(552, 734)
        Me.pnlEstimateIncident.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 680)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(536, 2)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(456, 696)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 48
        Me.btnOK.Text = "OK"
        '
        'lblEstimateIncidentStep02
        '
        Me.lblEstimateIncidentStep02.BackColor = System.Drawing.Color.Transparent
        Me.lblEstimateIncidentStep02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEstimateIncidentStep02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEstimateIncidentStep02.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstimateIncidentStep02.Location = New System.Drawing.Point(24, 216)
        Me.lblEstimateIncidentStep02.Name = "lblEstimateIncidentStep02"
        Me.lblEstimateIncidentStep02.Size = New System.Drawing.Size(504, 23)
        Me.lblEstimateIncidentStep02.TabIndex = 47
        Me.lblEstimateIncidentStep02.Text = "2. Enter an estimated time and click ""Save"""
        '
        'lblEstimateIncidentStep01
        '
        Me.lblEstimateIncidentStep01.BackColor = System.Drawing.Color.Transparent
        Me.lblEstimateIncidentStep01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEstimateIncidentStep01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEstimateIncidentStep01.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstimateIncidentStep01.Location = New System.Drawing.Point(24, 8)
        Me.lblEstimateIncidentStep01.Name = "lblEstimateIncidentStep01"
        Me.lblEstimateIncidentStep01.Size = New System.Drawing.Size(504, 48)
        Me.lblEstimateIncidentStep01.TabIndex = 45
        Me.lblEstimateIncidentStep01.Text = "1. Select an email that you want to record estimates against then click the ""Inci" & _
            "dent"" button on your Outlook toolbar"
        '
        'TutorialShowEsimateIncident
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(552, 734)
        Me.Controls.Add(Me.pnlEstimateIncident)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TutorialShowEsimateIncident"
        Me.Text = "Estimate the Incident (Screenshots) - www.cyveto.com.au"
        Me.pnlEstimateIncident.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
