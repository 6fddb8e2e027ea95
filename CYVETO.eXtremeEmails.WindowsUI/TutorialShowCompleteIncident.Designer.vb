<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TutorialShowCompleteIncident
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblCompleteIncidentStep02 As System.Windows.Forms.Label
    Friend WithEvents lblCompleteIncidentStep01 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TutorialShowCompleteIncident))
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblCompleteIncidentStep02 = New System.Windows.Forms.Label
        Me.lblCompleteIncidentStep01 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(61, 56)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(472, 119)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 51
        Me.PictureBox2.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(359, 698)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 50
        Me.btnOK.Text = "OK"
        '
        'lblCompleteIncidentStep02
        '
        Me.lblCompleteIncidentStep02.BackColor = System.Drawing.Color.Transparent
        Me.lblCompleteIncidentStep02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompleteIncidentStep02.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCompleteIncidentStep02.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompleteIncidentStep02.Location = New System.Drawing.Point(29, 194)
        Me.lblCompleteIncidentStep02.Name = "lblCompleteIncidentStep02"
        Me.lblCompleteIncidentStep02.Size = New System.Drawing.Size(504, 23)
        Me.lblCompleteIncidentStep02.TabIndex = 49
        Me.lblCompleteIncidentStep02.Text = "2. Enter the actual time, date completed then click ""OK"""
        '
        'lblCompleteIncidentStep01
        '
        Me.lblCompleteIncidentStep01.BackColor = System.Drawing.Color.Transparent
        Me.lblCompleteIncidentStep01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCompleteIncidentStep01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCompleteIncidentStep01.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompleteIncidentStep01.Location = New System.Drawing.Point(29, 7)
        Me.lblCompleteIncidentStep01.Name = "lblCompleteIncidentStep01"
        Me.lblCompleteIncidentStep01.Size = New System.Drawing.Size(504, 40)
        Me.lblCompleteIncidentStep01.TabIndex = 48
        Me.lblCompleteIncidentStep01.Text = "1. Select item that you want to complete then click the ""Incident"" button on your" & _
            " Outlook toolbar"
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(61, 226)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(424, 461)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 47
        Me.PictureBox3.TabStop = False
        '
        'TutorialShowCompleteIncident
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(562, 728)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblCompleteIncidentStep02)
        Me.Controls.Add(Me.lblCompleteIncidentStep01)
        Me.Controls.Add(Me.PictureBox3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "TutorialShowCompleteIncident"
        Me.Text = "Complete the Incident (Screenshots) - www.cyveto.com.au"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
