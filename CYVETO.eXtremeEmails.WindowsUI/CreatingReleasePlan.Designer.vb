<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreatingReleasePlan
    Inherits CYVETO.eXtremeEmails.WindowsUI.WizardBase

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

    Friend WithEvents lblStep06Heading As System.Windows.Forms.Label
    Friend WithEvents txtStep07 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep07Heading As System.Windows.Forms.Label
    Friend WithEvents btnApplyViewShow As System.Windows.Forms.Button
    Friend WithEvents btnCompleteIncidentShow As System.Windows.Forms.Button
    Friend WithEvents txtStep08 As System.Windows.Forms.TextBox
    Friend WithEvents lblStep08Heading As System.Windows.Forms.Label
    Friend WithEvents btnFirstReleasePlanShow As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreatingReleasePlan))
        Me.btnApplyViewShow = New System.Windows.Forms.Button
        Me.lblStep06Heading = New System.Windows.Forms.Label
        Me.btnFirstReleasePlanShow = New System.Windows.Forms.Button
        Me.txtStep07 = New System.Windows.Forms.TextBox
        Me.lblStep07Heading = New System.Windows.Forms.Label
        Me.btnCompleteIncidentShow = New System.Windows.Forms.Button
        Me.txtStep08 = New System.Windows.Forms.TextBox
        Me.lblStep08Heading = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnApplyViewShow
        '
        Me.btnApplyViewShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyViewShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApplyViewShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApplyViewShow.Location = New System.Drawing.Point(545, 104)
        Me.btnApplyViewShow.Name = "btnApplyViewShow"
        Me.btnApplyViewShow.Size = New System.Drawing.Size(82, 23)
        Me.btnApplyViewShow.TabIndex = 31
        Me.btnApplyViewShow.Text = "S&how Me..."
        '
        'lblStep06Heading
        '
        Me.lblStep06Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep06Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep06Heading.Location = New System.Drawing.Point(9, 112)
        Me.lblStep06Heading.Name = "lblStep06Heading"
        Me.lblStep06Heading.Size = New System.Drawing.Size(588, 23)
        Me.lblStep06Heading.TabIndex = 30
        Me.lblStep06Heading.Text = "6. Click ""Apply View"" to show Estimates && Custom Columns in  Outlook"
        '
        'btnFirstReleasePlanShow
        '
        Me.btnFirstReleasePlanShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFirstReleasePlanShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFirstReleasePlanShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFirstReleasePlanShow.Location = New System.Drawing.Point(545, 152)
        Me.btnFirstReleasePlanShow.Name = "btnFirstReleasePlanShow"
        Me.btnFirstReleasePlanShow.Size = New System.Drawing.Size(82, 23)
        Me.btnFirstReleasePlanShow.TabIndex = 29
        Me.btnFirstReleasePlanShow.Text = "Sh&ow Me..."
        '
        'txtStep07
        '
        Me.txtStep07.BackColor = System.Drawing.Color.White
        Me.txtStep07.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep07.Location = New System.Drawing.Point(73, 176)
        Me.txtStep07.Multiline = True
        Me.txtStep07.Name = "txtStep07"
        Me.txtStep07.ReadOnly = True
        Me.txtStep07.Size = New System.Drawing.Size(494, 88)
        Me.txtStep07.TabIndex = 28
        Me.txtStep07.Text = resources.GetString("txtStep07.Text")
        '
        'lblStep07Heading
        '
        Me.lblStep07Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep07Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep07Heading.Location = New System.Drawing.Point(9, 152)
        Me.lblStep07Heading.Name = "lblStep07Heading"
        Me.lblStep07Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep07Heading.TabIndex = 27
        Me.lblStep07Heading.Text = "7. Create your first Release Plan"
        '
        'btnCompleteIncidentShow
        '
        Me.btnCompleteIncidentShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCompleteIncidentShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCompleteIncidentShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompleteIncidentShow.Location = New System.Drawing.Point(543, 259)
        Me.btnCompleteIncidentShow.Name = "btnCompleteIncidentShow"
        Me.btnCompleteIncidentShow.Size = New System.Drawing.Size(81, 23)
        Me.btnCompleteIncidentShow.TabIndex = 37
        Me.btnCompleteIncidentShow.Text = "&Show Me..."
        '
        'txtStep08
        '
        Me.txtStep08.BackColor = System.Drawing.Color.White
        Me.txtStep08.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStep08.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStep08.Location = New System.Drawing.Point(72, 283)
        Me.txtStep08.Multiline = True
        Me.txtStep08.Name = "txtStep08"
        Me.txtStep08.ReadOnly = True
        Me.txtStep08.Size = New System.Drawing.Size(455, 48)
        Me.txtStep08.TabIndex = 36
        Me.txtStep08.Text = "Complete development of each item in the release, and reply done. eXtreme Emails!" & _
            " will allow you to enter the actual time taken on the Incident."
        '
        'lblStep08Heading
        '
        Me.lblStep08Heading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep08Heading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStep08Heading.Location = New System.Drawing.Point(9, 259)
        Me.lblStep08Heading.Name = "lblStep08Heading"
        Me.lblStep08Heading.Size = New System.Drawing.Size(576, 23)
        Me.lblStep08Heading.TabIndex = 35
        Me.lblStep08Heading.Text = "8. Develop and Reply ""Done"""
        '
        'CreatingReleasePlan
        '
        Me.Controls.Add(Me.btnCompleteIncidentShow)
        Me.Controls.Add(Me.txtStep08)
        Me.Controls.Add(Me.lblStep08Heading)
        Me.Controls.Add(Me.btnApplyViewShow)
        Me.Controls.Add(Me.lblStep06Heading)
        Me.Controls.Add(Me.btnFirstReleasePlanShow)
        Me.Controls.Add(Me.txtStep07)
        Me.Controls.Add(Me.lblStep07Heading)
        Me.Description = "Creating Release Plans"
        Me.Name = "CreatingReleasePlan"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
