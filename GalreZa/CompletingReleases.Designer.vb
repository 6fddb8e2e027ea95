Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CompletingReleases
    Inherits WizardBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents documentation As System.Windows.Forms.LinkLabel
    Friend WithEvents documentationIcon As System.Windows.Forms.PictureBox
    Friend WithEvents txtStep10 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep10Heading As System.Windows.Forms.Label
    Friend WithEvents txtStep09 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep09Heading As System.Windows.Forms.Label
    Friend WithEvents btnTestPleaseReportShow As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CompletingReleases))
        Me.btnTestPleaseReportShow = New System.Windows.Forms.Button
        Me.txtStep10 = New System.Windows.Forms.TextBox
        Me.lblStep10Heading = New System.Windows.Forms.Label
        Me.txtStep09 = New System.Windows.Forms.TextBox
        Me.lblStep09Heading = New System.Windows.Forms.Label
        Me.documentation = New System.Windows.Forms.LinkLabel
        Me.documentationIcon = New System.Windows.Forms.PictureBox
        CType(Me.documentationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnTestPleaseReportShow
        '
        Me.btnTestPleaseReportShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestPleaseReportShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTestPleaseReportShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestPleaseReportShow.Location = New System.Drawing.Point(543, 212)
        Me.btnTestPleaseReportShow.Name = "btnTestPleaseReportShow"
        Me.btnTestPleaseReportShow.Size = New System.Drawing.Size(81, 23)
        Me.btnTestPleaseReportShow.TabIndex = 37
        Me.btnTestPleaseReportShow.Text = "&Show Me..."
        '
        'txtStep10
        '
        Me.txtStep10.BackColor = System.Drawing.Color.White
        Me.txtStep10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep10.Location = New System.Drawing.Point(72, 244)
        Me.txtStep10.Multiline = True
        Me.txtStep10.Name = "txtStep10"
        Me.txtStep10.ReadOnly = True
        Me.txtStep10.Size = New System.Drawing.Size(502, 80)
        Me.txtStep10.TabIndex = 36
        Me.txtStep10.Text = resources.GetString("txtStep10.Text")
        '
        'lblStep10Heading
        '
        Me.lblStep10Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep10Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep10Heading.Location = New System.Drawing.Point(9, 220)
        Me.lblStep10Heading.Name = "lblStep10Heading"
        Me.lblStep10Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep10Heading.TabIndex = 35
        Me.lblStep10Heading.Text = "10. Send the ""Test Please"" Email"
        '
        'txtStep09
        '
        Me.txtStep09.BackColor = System.Drawing.Color.White
        Me.txtStep09.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep09.Location = New System.Drawing.Point(72, 136)
        Me.txtStep09.Multiline = True
        Me.txtStep09.Name = "txtStep09"
        Me.txtStep09.ReadOnly = True
        Me.txtStep09.Size = New System.Drawing.Size(512, 68)
        Me.txtStep09.TabIndex = 39
        Me.txtStep09.Text = resources.GetString("txtStep09.Text")
        '
        'lblStep09Heading
        '
        Me.lblStep09Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep09Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep09Heading.Location = New System.Drawing.Point(9, 112)
        Me.lblStep09Heading.Name = "lblStep09Heading"
        Me.lblStep09Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep09Heading.TabIndex = 38
        Me.lblStep09Heading.Text = "9. Triage New Emails"
        '
        'documentation
        '
        Me.documentation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.documentation.Location = New System.Drawing.Point(104, 188)
        Me.documentation.Name = "documentation"
        Me.documentation.Size = New System.Drawing.Size(232, 16)
        Me.documentation.TabIndex = 41
        Me.documentation.TabStop = True
        Me.documentation.Text = "More on Triaging New Emails"
        '
        'documentationIcon
        '
        Me.documentationIcon.Image = CType(resources.GetObject("documentationIcon.Image"), System.Drawing.Image)
        Me.documentationIcon.Location = New System.Drawing.Point(80, 188)
        Me.documentationIcon.Name = "documentationIcon"
        Me.documentationIcon.Size = New System.Drawing.Size(16, 16)
        Me.documentationIcon.TabIndex = 40
        Me.documentationIcon.TabStop = False
        '
        'CompletingReleases
        '
        Me.Controls.Add(Me.documentation)
        Me.Controls.Add(Me.documentationIcon)
        Me.Controls.Add(Me.txtStep09)
        Me.Controls.Add(Me.lblStep09Heading)
        Me.Controls.Add(Me.btnTestPleaseReportShow)
        Me.Controls.Add(Me.txtStep10)
        Me.Controls.Add(Me.lblStep10Heading)
        Me.Description = "Completing Releases"
        Me.Name = "CompletingReleases"
        CType(Me.documentationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
