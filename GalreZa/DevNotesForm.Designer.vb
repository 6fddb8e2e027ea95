Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DevNotesForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblDeveloperName As System.Windows.Forms.Label
    Friend WithEvents txtDeveloperName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblDeveloperNotesTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAddNotes As System.Windows.Forms.Label
    Friend WithEvents lblIncidentHidden As System.Windows.Forms.Label
    Friend WithEvents pnlDeveloperNotesTop As System.Windows.Forms.Panel
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailSubject As System.Windows.Forms.Label
    Friend WithEvents txtEmailSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblDeveloperNotes As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DevNotesForm))
        Me.lblDeveloperName = New System.Windows.Forms.Label
        Me.txtDeveloperName = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblDate = New System.Windows.Forms.Label
        Me.pnlDeveloperNotesTop = New System.Windows.Forms.Panel
        Me.lblDeveloperNotesTitle = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblAddNotes = New System.Windows.Forms.Label
        Me.lblIncidentHidden = New System.Windows.Forms.Label
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.lblEmailSubject = New System.Windows.Forms.Label
        Me.txtEmailSubject = New System.Windows.Forms.TextBox
        Me.lblDeveloperNotes = New System.Windows.Forms.Label
        Me.btnApply = New System.Windows.Forms.Button
        Me.txtDeveloperNotes = New System.Windows.Forms.RichTextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlDeveloperNotesTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDeveloperName
        '
        Me.lblDeveloperName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDeveloperName.Location = New System.Drawing.Point(16, 136)
        Me.lblDeveloperName.Name = "lblDeveloperName"
        Me.lblDeveloperName.Size = New System.Drawing.Size(96, 24)
        Me.lblDeveloperName.TabIndex = 1
        Me.lblDeveloperName.Text = "Developer Name:"
        Me.lblDeveloperName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDeveloperName
        '
        Me.txtDeveloperName.Location = New System.Drawing.Point(112, 136)
        Me.txtDeveloperName.Name = "txtDeveloperName"
        Me.txtDeveloperName.Size = New System.Drawing.Size(248, 21)
        Me.txtDeveloperName.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(256, 480)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(344, 480)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDate.Location = New System.Drawing.Point(16, 104)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(96, 23)
        Me.lblDate.TabIndex = 5
        Me.lblDate.Text = "Date: "
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlDeveloperNotesTop
        '
        Me.pnlDeveloperNotesTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDeveloperNotesTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlDeveloperNotesTop.Controls.Add(Me.lblDeveloperNotesTitle)
        Me.pnlDeveloperNotesTop.Controls.Add(Me.PictureBox1)
        Me.pnlDeveloperNotesTop.Controls.Add(Me.lblAddNotes)
        Me.pnlDeveloperNotesTop.Controls.Add(Me.lblIncidentHidden)
        Me.pnlDeveloperNotesTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlDeveloperNotesTop.Name = "pnlDeveloperNotesTop"
        Me.pnlDeveloperNotesTop.Size = New System.Drawing.Size(528, 95)
        Me.pnlDeveloperNotesTop.TabIndex = 6
        '
        'lblDeveloperNotesTitle
        '
        Me.lblDeveloperNotesTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDeveloperNotesTitle.Font = New System.Drawing.Font("Franklin Gothic Medium", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeveloperNotesTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeveloperNotesTitle.Location = New System.Drawing.Point(16, 9)
        Me.lblDeveloperNotesTitle.Name = "lblDeveloperNotesTitle"
        Me.lblDeveloperNotesTitle.Size = New System.Drawing.Size(168, 25)
        Me.lblDeveloperNotesTitle.TabIndex = 0
        Me.lblDeveloperNotesTitle.Text = "Developer Notes"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(312, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(216, 93)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblAddNotes
        '
        Me.lblAddNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAddNotes.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddNotes.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblAddNotes.Location = New System.Drawing.Point(40, 43)
        Me.lblAddNotes.Name = "lblAddNotes"
        Me.lblAddNotes.Size = New System.Drawing.Size(246, 35)
        Me.lblAddNotes.TabIndex = 1
        Me.lblAddNotes.Text = "Add notes, ideas, suggestions to incidents"
        '
        'lblIncidentHidden
        '
        Me.lblIncidentHidden.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIncidentHidden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblIncidentHidden.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIncidentHidden.Location = New System.Drawing.Point(0, 93)
        Me.lblIncidentHidden.Name = "lblIncidentHidden"
        Me.lblIncidentHidden.Size = New System.Drawing.Size(528, 2)
        Me.lblIncidentHidden.TabIndex = 1
        Me.lblIncidentHidden.Text = "Incident"
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(112, 104)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ReadOnly = True
        Me.txtDate.Size = New System.Drawing.Size(176, 21)
        Me.txtDate.TabIndex = 7
        Me.txtDate.TabStop = False
        '
        'lblEmailSubject
        '
        Me.lblEmailSubject.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEmailSubject.Location = New System.Drawing.Point(16, 168)
        Me.lblEmailSubject.Name = "lblEmailSubject"
        Me.lblEmailSubject.Size = New System.Drawing.Size(96, 24)
        Me.lblEmailSubject.TabIndex = 8
        Me.lblEmailSubject.Text = "Email Subject:"
        Me.lblEmailSubject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmailSubject
        '
        Me.txtEmailSubject.Location = New System.Drawing.Point(112, 168)
        Me.txtEmailSubject.Name = "txtEmailSubject"
        Me.txtEmailSubject.ReadOnly = True
        Me.txtEmailSubject.Size = New System.Drawing.Size(400, 21)
        Me.txtEmailSubject.TabIndex = 9
        Me.txtEmailSubject.TabStop = False
        '
        'lblDeveloperNotes
        '
        Me.lblDeveloperNotes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDeveloperNotes.Location = New System.Drawing.Point(16, 216)
        Me.lblDeveloperNotes.Name = "lblDeveloperNotes"
        Me.lblDeveloperNotes.Size = New System.Drawing.Size(96, 24)
        Me.lblDeveloperNotes.TabIndex = 10
        Me.lblDeveloperNotes.Text = "Notes:"
        Me.lblDeveloperNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(432, 480)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 11
        Me.btnApply.Text = "&Apply"
        '
        'txtDeveloperNotes
        '
        Me.txtDeveloperNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeveloperNotes.Location = New System.Drawing.Point(112, 216)
        Me.txtDeveloperNotes.MaxLength = 32767
        Me.txtDeveloperNotes.Name = "txtDeveloperNotes"
        Me.txtDeveloperNotes.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.txtDeveloperNotes.Size = New System.Drawing.Size(400, 248)
        Me.txtDeveloperNotes.TabIndex = 2
        Me.txtDeveloperNotes.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtDeveloperNotes, "To use rich text box, format text in word processor and paste here")
        '
        'DevNotesForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(528, 515)
        Me.Controls.Add(Me.txtDeveloperNotes)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.lblDeveloperNotes)
        Me.Controls.Add(Me.txtEmailSubject)
        Me.Controls.Add(Me.lblEmailSubject)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.pnlDeveloperNotesTop)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtDeveloperName)
        Me.Controls.Add(Me.lblDeveloperName)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(536, 544)
        Me.Name = "DevNotesForm"
        Me.Text = "CYVETO eXtreme Emails! - Developer Notes"
        Me.pnlDeveloperNotesTop.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDeveloperNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
