<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AllocatingIncidents
    Inherits WizardBase

    'WizardBase overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblStep04 As System.Windows.Forms.Label
    Friend WithEvents lblStep04Heading As System.Windows.Forms.Label
    Friend WithEvents btnEstimatingShow As System.Windows.Forms.Button
    Friend WithEvents lblStep05Heading As System.Windows.Forms.Label
    Friend WithEvents txtStep05 As System.Windows.Forms.TextBox
    Friend WithEvents documentation As System.Windows.Forms.LinkLabel
    Friend WithEvents documentationIcon As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AllocatingIncidents))
        Me.lblStep04 = New System.Windows.Forms.Label
        Me.lblStep04Heading = New System.Windows.Forms.Label
        Me.btnEstimatingShow = New System.Windows.Forms.Button
        Me.lblStep05Heading = New System.Windows.Forms.Label
        Me.txtStep05 = New System.Windows.Forms.TextBox
        Me.documentation = New System.Windows.Forms.LinkLabel
        Me.documentationIcon = New System.Windows.Forms.PictureBox
        CType(Me.documentationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStep04
        '
        Me.lblStep04.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep04.Location = New System.Drawing.Point(72, 136)
        Me.lblStep04.Name = "lblStep04"
        Me.lblStep04.Size = New System.Drawing.Size(520, 48)
        Me.lblStep04.TabIndex = 33
        Me.lblStep04.Text = "Place all the Client Stories you just created into the Unallocated folder you are" & _
            " now ready to  place estimates on them and sort into your Releases"
        '
        'lblStep04Heading
        '
        Me.lblStep04Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep04Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep04Heading.Location = New System.Drawing.Point(9, 112)
        Me.lblStep04Heading.Name = "lblStep04Heading"
        Me.lblStep04Heading.Size = New System.Drawing.Size(423, 23)
        Me.lblStep04Heading.TabIndex = 32
        Me.lblStep04Heading.Text = "4. Place the Emails in the UnAllocated Folder"
        '
        'btnEstimatingShow
        '
        Me.btnEstimatingShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEstimatingShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEstimatingShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEstimatingShow.Location = New System.Drawing.Point(543, 200)
        Me.btnEstimatingShow.Name = "btnEstimatingShow"
        Me.btnEstimatingShow.Size = New System.Drawing.Size(82, 23)
        Me.btnEstimatingShow.TabIndex = 36
        Me.btnEstimatingShow.Text = "&Show Me..."
        '
        'lblStep05Heading
        '
        Me.lblStep05Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep05Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep05Heading.Location = New System.Drawing.Point(8, 200)
        Me.lblStep05Heading.Name = "lblStep05Heading"
        Me.lblStep05Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep05Heading.TabIndex = 34
        Me.lblStep05Heading.Text = "5. Estimate Incident Times and Allocate Incidents to Releases"
        '
        'txtStep05
        '
        Me.txtStep05.BackColor = System.Drawing.Color.White
        Me.txtStep05.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep05.Location = New System.Drawing.Point(72, 224)
        Me.txtStep05.Multiline = True
        Me.txtStep05.Name = "txtStep05"
        Me.txtStep05.ReadOnly = True
        Me.txtStep05.Size = New System.Drawing.Size(520, 88)
        Me.txtStep05.TabIndex = 37
        Me.txtStep05.Text = resources.GetString("txtStep05.Text")
        '
        'documentation
        '
        Me.documentation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.documentation.Location = New System.Drawing.Point(94, 168)
        Me.documentation.Name = "documentation"
        Me.documentation.Size = New System.Drawing.Size(232, 16)
        Me.documentation.TabIndex = 39
        Me.documentation.TabStop = True
        Me.documentation.Text = "More on Managing Projects"
        '
        'documentationIcon
        '
        Me.documentationIcon.Image = CType(resources.GetObject("documentationIcon.Image"), System.Drawing.Image)
        Me.documentationIcon.Location = New System.Drawing.Point(72, 168)
        Me.documentationIcon.Name = "documentationIcon"
        Me.documentationIcon.Size = New System.Drawing.Size(16, 16)
        Me.documentationIcon.TabIndex = 38
        Me.documentationIcon.TabStop = False
        '
        'AllocatingIncidents
        '
        Me.Controls.Add(Me.documentation)
        Me.Controls.Add(Me.documentationIcon)
        Me.Controls.Add(Me.txtStep05)
        Me.Controls.Add(Me.btnEstimatingShow)
        Me.Controls.Add(Me.lblStep05Heading)
        Me.Controls.Add(Me.lblStep04)
        Me.Controls.Add(Me.lblStep04Heading)
        Me.Description = "Allocating Incidents"
        Me.Name = "AllocatingIncidents"
        CType(Me.documentationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
