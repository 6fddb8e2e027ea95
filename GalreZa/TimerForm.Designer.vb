Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimerForm
#Region "Windows Form Designer generated code"
	Inherits CYVETO.Framework.WindowsUI.BaseForm
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOpenIncident As System.Windows.Forms.Button
	Friend WithEvents Timer1 As System.Windows.Forms.Timer

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.label7 = New System.Windows.Forms.Label()
		Me.toolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.txtTimeByDay = New System.Windows.Forms.TextBox()
		Me.statusStrip = New System.Windows.Forms.StatusStrip()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label1 = New System.Windows.Forms.Label()
		Me.btnStop = New System.Windows.Forms.Button()
		Me.btnStart = New System.Windows.Forms.Button()
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtIncidentID = New System.Windows.Forms.TextBox()
		Me.txtSubject = New System.Windows.Forms.TextBox()
		Me.picBoxProcessing = New System.Windows.Forms.PictureBox()
		Me.btnOpenIncident = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.statusStrip.SuspendLayout()
		CType(Me.picBoxProcessing, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'label7
		'
		Me.label7.AutoSize = True
		Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label7.Location = New System.Drawing.Point(12, 68)
		Me.label7.Name = "label7"
		Me.label7.Size = New System.Drawing.Size(74, 13)
		Me.label7.TabIndex = 36
		Me.label7.Text = "Incident Time:"
		'
		'toolStripStatusLabel1
		'
		Me.toolStripStatusLabel1.Name = "toolStripStatusLabel1"
		Me.toolStripStatusLabel1.Size = New System.Drawing.Size(169, 17)
		Me.toolStripStatusLabel1.Text = "Your total hours today - 00:00:00"
		'
		'txtTimeByDay
		'
		Me.txtTimeByDay.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.txtTimeByDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
		Me.txtTimeByDay.Location = New System.Drawing.Point(87, 65)
		Me.txtTimeByDay.Name = "txtTimeByDay"
		Me.txtTimeByDay.ReadOnly = True
		Me.txtTimeByDay.Size = New System.Drawing.Size(67, 21)
		Me.txtTimeByDay.TabIndex = 33
		Me.txtTimeByDay.TabStop = False
		Me.txtTimeByDay.Text = "00:00:00"
		'
		'statusStrip
		'
		Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabel1})
		Me.statusStrip.Location = New System.Drawing.Point(0, 144)
		Me.statusStrip.Name = "statusStrip"
		Me.statusStrip.Size = New System.Drawing.Size(342, 22)
		Me.statusStrip.SizingGrip = False
		Me.statusStrip.TabIndex = 32
		Me.statusStrip.Text = "statusStrip1"
		'
		'label2
		'
		Me.label2.AutoSize = True
		Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label2.Location = New System.Drawing.Point(12, 10)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(49, 13)
		Me.label2.TabIndex = 27
		Me.label2.Text = "Subject: "
		'
		'label1
		'
		Me.label1.AutoSize = True
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label1.Location = New System.Drawing.Point(12, 39)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(62, 13)
		Me.label1.TabIndex = 25
		Me.label1.Text = "Incident ID:"
		'
		'btnStop
		'
		Me.btnStop.FlatAppearance.BorderSize = 0
		Me.btnStop.Image = Global.My.Resources.Resources.media_stop_red
		Me.btnStop.Location = New System.Drawing.Point(72, 111)
		Me.btnStop.Name = "btnStop"
		Me.btnStop.Size = New System.Drawing.Size(53, 23)
		Me.btnStop.TabIndex = 24
		Me.btnStop.UseVisualStyleBackColor = True
		'
		'btnStart
		'
		Me.btnStart.FlatAppearance.BorderSize = 0
		Me.btnStart.Image = Global.My.Resources.Resources.media_play_green
		Me.btnStart.Location = New System.Drawing.Point(15, 111)
		Me.btnStart.Name = "btnStart"
		Me.btnStart.Size = New System.Drawing.Size(53, 23)
		Me.btnStart.TabIndex = 22
		Me.btnStart.UseVisualStyleBackColor = True
		'
		'Timer1
		'
		Me.Timer1.Interval = 1000
		'
		'txtIncidentID
		'
		Me.txtIncidentID.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.txtIncidentID.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.txtIncidentID.Location = New System.Drawing.Point(87, 36)
		Me.txtIncidentID.Name = "txtIncidentID"
		Me.txtIncidentID.ReadOnly = True
		Me.txtIncidentID.Size = New System.Drawing.Size(67, 21)
		Me.txtIncidentID.TabIndex = 37
		Me.txtIncidentID.TabStop = False
		Me.txtIncidentID.Text = "X6R-Y11"
		'
		'txtSubject
		'
		Me.txtSubject.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.txtSubject.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.txtSubject.Location = New System.Drawing.Point(87, 7)
		Me.txtSubject.Name = "txtSubject"
		Me.txtSubject.ReadOnly = True
		Me.txtSubject.Size = New System.Drawing.Size(209, 21)
		Me.txtSubject.TabIndex = 38
		Me.txtSubject.TabStop = False
		Me.txtSubject.Text = "RE: Draft estimates for tickets..."
		'
		'picBoxProcessing
		'
		Me.picBoxProcessing.Image = Global.My.Resources.Resources.processing
		Me.picBoxProcessing.Location = New System.Drawing.Point(157, 64)
		Me.picBoxProcessing.Name = "picBoxProcessing"
		Me.picBoxProcessing.Size = New System.Drawing.Size(28, 23)
		Me.picBoxProcessing.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.picBoxProcessing.TabIndex = 39
		Me.picBoxProcessing.TabStop = False
		'
		'btnOpenIncident
		'
		Me.btnOpenIncident.Location = New System.Drawing.Point(298, 6)
		Me.btnOpenIncident.Name = "btnOpenIncident"
		Me.btnOpenIncident.Size = New System.Drawing.Size(31, 23)
		Me.btnOpenIncident.TabIndex = 40
		Me.btnOpenIncident.Text = "..."
		Me.btnOpenIncident.UseVisualStyleBackColor = True
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.CausesValidation = False
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(253, 111)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(75, 23)
		Me.btnCancel.TabIndex = 41
		Me.btnCancel.Text = "&Close"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'TimerForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(342, 166)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOpenIncident)
		Me.Controls.Add(Me.picBoxProcessing)
		Me.Controls.Add(Me.txtSubject)
		Me.Controls.Add(Me.txtIncidentID)
		Me.Controls.Add(Me.label7)
		Me.Controls.Add(Me.txtTimeByDay)
		Me.Controls.Add(Me.statusStrip)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.btnStop)
		Me.Controls.Add(Me.btnStart)
		Me.MaximizeBox = False
		Me.MaximumSize = New System.Drawing.Size(350, 200)
		Me.MinimumSize = New System.Drawing.Size(350, 200)
		Me.Name = "TimerForm"
		Me.Text = "CYVETO eXtreme Emails - Incident Timer"
		Me.TopMost = True
		Me.statusStrip.ResumeLayout(False)
		Me.statusStrip.PerformLayout()
		CType(Me.picBoxProcessing, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents toolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
	Private WithEvents txtTimeByDay As System.Windows.Forms.TextBox
	Private WithEvents statusStrip As System.Windows.Forms.StatusStrip
	Private WithEvents label2 As System.Windows.Forms.Label
	Private WithEvents label1 As System.Windows.Forms.Label
	Private WithEvents btnStop As System.Windows.Forms.Button
	Private WithEvents btnStart As System.Windows.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents txtIncidentID As System.Windows.Forms.TextBox
	Private WithEvents txtSubject As System.Windows.Forms.TextBox
	Friend WithEvents picBoxProcessing As System.Windows.Forms.PictureBox
#End Region
End Class
End Namespace
