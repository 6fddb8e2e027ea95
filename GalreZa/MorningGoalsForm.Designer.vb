Namespace GalreZa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MorningGoalsForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (MorningGoalsInstance Is Nothing) Then
                MorningGoalsInstance = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tvFolders As System.Windows.Forms.TreeView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents llblRulesToBetterEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNoFolders As System.Windows.Forms.Label
    Friend WithEvents chkIncludeSelection As System.Windows.Forms.CheckBox
    Friend WithEvents lblStep2 As System.Windows.Forms.Label
    Friend WithEvents lblTimeTaken As System.Windows.Forms.Label
    Friend WithEvents chkIncludePrior As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMorningGoalsTitle As System.Windows.Forms.Label
    Friend WithEvents btnStriker As System.Windows.Forms.Button
    Friend WithEvents lblPlanActions As System.Windows.Forms.Label
    Friend WithEvents lblSelectFolderMessage As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MorningGoalsForm))
        Me.tvFolders = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.llblRulesToBetterEmail = New System.Windows.Forms.LinkLabel()
        Me.lblNoFolders = New System.Windows.Forms.Label()
        Me.chkIncludeSelection = New System.Windows.Forms.CheckBox()
        Me.lblStep2 = New System.Windows.Forms.Label()
        Me.lblTimeTaken = New System.Windows.Forms.Label()
        Me.chkIncludePrior = New System.Windows.Forms.CheckBox()
        Me.pnlMorningGoalsTop = New System.Windows.Forms.Panel()
        Me.lblMorningGoalsTitle = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblPlanActions = New System.Windows.Forms.Label()
        Me.lblIncidentHidden = New System.Windows.Forms.Label()
        Me.pnlMorningGoalsBottom = New System.Windows.Forms.Panel()
        Me.pnlCustomizeOuter = New System.Windows.Forms.Panel()
        Me.lblCustomizePanel = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnlCustomizeInner = New System.Windows.Forms.Panel()
        Me.chkIncludeInboxSummary = New System.Windows.Forms.CheckBox()
        Me.lblKBVPN = New System.Windows.Forms.LinkLabel()
        Me.pnlSelectFoldersOuter = New System.Windows.Forms.Panel()
        Me.lblSelectFoldersPanel = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.pnlSelectFoldersInner = New System.Windows.Forms.Panel()
        Me.lblSelectFolderMessage = New System.Windows.Forms.Label()
        Me.btnStriker = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMorningGoalsTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMorningGoalsBottom.SuspendLayout()
        Me.pnlCustomizeOuter.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCustomizeInner.SuspendLayout()
        Me.pnlSelectFoldersOuter.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelectFoldersInner.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvFolders
        '
        Me.tvFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tvFolders.CheckBoxes = True
        Me.tvFolders.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tvFolders.ImageIndex = 0
        Me.tvFolders.ImageList = Me.ImageList1
        Me.tvFolders.Indent = 19
        Me.tvFolders.Location = New System.Drawing.Point(8, 40)
        Me.tvFolders.Name = "tvFolders"
        Me.tvFolders.SelectedImageIndex = 0
        Me.tvFolders.Size = New System.Drawing.Size(400, 176)
        Me.tvFolders.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(444, 496)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(358, 496)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        '
        'llblRulesToBetterEmail
        '
        Me.llblRulesToBetterEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llblRulesToBetterEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.llblRulesToBetterEmail.Location = New System.Drawing.Point(6, 120)
        Me.llblRulesToBetterEmail.Name = "llblRulesToBetterEmail"
        Me.llblRulesToBetterEmail.Size = New System.Drawing.Size(304, 16)
        Me.llblRulesToBetterEmail.TabIndex = 3
        Me.llblRulesToBetterEmail.TabStop = True
        Me.llblRulesToBetterEmail.Text = "Rules to Successful Projects - Do You Send Morning Goals?"
        '
        'lblNoFolders
        '
        Me.lblNoFolders.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNoFolders.AutoSize = True
        Me.lblNoFolders.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNoFolders.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblNoFolders.Location = New System.Drawing.Point(8, 224)
        Me.lblNoFolders.Name = "lblNoFolders"
        Me.lblNoFolders.Size = New System.Drawing.Size(153, 13)
        Me.lblNoFolders.TabIndex = 2
        Me.lblNoFolders.Tag = "{0} Folders Currently Selected"
        Me.lblNoFolders.Text = "{0} Folders Currently Selected"
        '
        'chkIncludeSelection
        '
        Me.chkIncludeSelection.Enabled = False
        Me.chkIncludeSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludeSelection.Location = New System.Drawing.Point(8, 8)
        Me.chkIncludeSelection.Name = "chkIncludeSelection"
        Me.chkIncludeSelection.Size = New System.Drawing.Size(336, 17)
        Me.chkIncludeSelection.TabIndex = 0
        Me.chkIncludeSelection.Tag = "Include &selected emails in your morning goals? ({0} emails)"
        Me.chkIncludeSelection.Text = "Include &selected emails in your morning goals? ({0} emails)"
        '
        'lblStep2
        '
        Me.lblStep2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStep2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblStep2.Location = New System.Drawing.Point(8, 80)
        Me.lblStep2.Name = "lblStep2"
        Me.lblStep2.Size = New System.Drawing.Size(398, 40)
        Me.lblStep2.TabIndex = 2
        Me.lblStep2.Text = "When the email is generated, delete the incidents that you don't plan to do today" & _
            ", delete the morning goals from the day before yesterday and write any comments i" & _
            "n yesterday's morning goals."
        '
        'lblTimeTaken
        '
        Me.lblTimeTaken.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTimeTaken.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTimeTaken.Location = New System.Drawing.Point(8, 504)
        Me.lblTimeTaken.Name = "lblTimeTaken"
        Me.lblTimeTaken.Size = New System.Drawing.Size(288, 18)
        Me.lblTimeTaken.TabIndex = 1
        Me.lblTimeTaken.Tag = "Load Time: {0} seconds."
        Me.lblTimeTaken.Text = "Load Time: {0} seconds."
        '
        'chkIncludePrior
        '
        Me.chkIncludePrior.Checked = True
        Me.chkIncludePrior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludePrior.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludePrior.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkIncludePrior.Location = New System.Drawing.Point(8, 32)
        Me.chkIncludePrior.Name = "chkIncludePrior"
        Me.chkIncludePrior.Size = New System.Drawing.Size(208, 17)
        Me.chkIncludePrior.TabIndex = 1
        Me.chkIncludePrior.Text = "Include &prior morning goals list"
        '
        'pnlMorningGoalsTop
        '
        Me.pnlMorningGoalsTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMorningGoalsTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlMorningGoalsTop.Controls.Add(Me.lblMorningGoalsTitle)
        Me.pnlMorningGoalsTop.Controls.Add(Me.PictureBox1)
        Me.pnlMorningGoalsTop.Controls.Add(Me.lblPlanActions)
        Me.pnlMorningGoalsTop.Controls.Add(Me.lblIncidentHidden)
        Me.pnlMorningGoalsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlMorningGoalsTop.Name = "pnlMorningGoalsTop"
        Me.pnlMorningGoalsTop.Size = New System.Drawing.Size(528, 95)
        Me.pnlMorningGoalsTop.TabIndex = 0
        '
        'lblMorningGoalsTitle
        '
        Me.lblMorningGoalsTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMorningGoalsTitle.Font = New System.Drawing.Font("Franklin Gothic Medium", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMorningGoalsTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMorningGoalsTitle.Location = New System.Drawing.Point(16, 9)
        Me.lblMorningGoalsTitle.Name = "lblMorningGoalsTitle"
        Me.lblMorningGoalsTitle.Size = New System.Drawing.Size(144, 25)
        Me.lblMorningGoalsTitle.TabIndex = 0
        Me.lblMorningGoalsTitle.Text = "Morning Goals"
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
        'lblPlanActions
        '
        Me.lblPlanActions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblPlanActions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPlanActions.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlanActions.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPlanActions.Location = New System.Drawing.Point(40, 43)
        Me.lblPlanActions.Name = "lblPlanActions"
        Me.lblPlanActions.Size = New System.Drawing.Size(246, 35)
        Me.lblPlanActions.TabIndex = 1
        Me.lblPlanActions.Text = "Plan your day's expected actions"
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
        'pnlMorningGoalsBottom
        '
        Me.pnlMorningGoalsBottom.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMorningGoalsBottom.Controls.Add(Me.pnlCustomizeOuter)
        Me.pnlMorningGoalsBottom.Controls.Add(Me.pnlSelectFoldersOuter)
        Me.pnlMorningGoalsBottom.Location = New System.Drawing.Point(0, 86)
        Me.pnlMorningGoalsBottom.Name = "pnlMorningGoalsBottom"
        Me.pnlMorningGoalsBottom.Size = New System.Drawing.Size(528, 406)
        Me.pnlMorningGoalsBottom.TabIndex = 38
        '
        'pnlCustomizeOuter
        '
        Me.pnlCustomizeOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCustomizeOuter.Controls.Add(Me.lblCustomizePanel)
        Me.pnlCustomizeOuter.Controls.Add(Me.PictureBox2)
        Me.pnlCustomizeOuter.Controls.Add(Me.pnlCustomizeInner)
        Me.pnlCustomizeOuter.Location = New System.Drawing.Point(0, 248)
        Me.pnlCustomizeOuter.Name = "pnlCustomizeOuter"
        Me.pnlCustomizeOuter.Size = New System.Drawing.Size(528, 152)
        Me.pnlCustomizeOuter.TabIndex = 1
        '
        'lblCustomizePanel
        '
        Me.lblCustomizePanel.AutoSize = True
        Me.lblCustomizePanel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCustomizePanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCustomizePanel.Location = New System.Drawing.Point(16, 8)
        Me.lblCustomizePanel.Name = "lblCustomizePanel"
        Me.lblCustomizePanel.Size = New System.Drawing.Size(66, 13)
        Me.lblCustomizePanel.TabIndex = 0
        Me.lblCustomizePanel.Text = "Customize"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(24, 43)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 40
        Me.PictureBox2.TabStop = False
        '
        'pnlCustomizeInner
        '
        Me.pnlCustomizeInner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlCustomizeInner.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCustomizeInner.Controls.Add(Me.chkIncludeInboxSummary)
        Me.pnlCustomizeInner.Controls.Add(Me.chkIncludeSelection)
        Me.pnlCustomizeInner.Controls.Add(Me.chkIncludePrior)
        Me.pnlCustomizeInner.Controls.Add(Me.lblStep2)
        Me.pnlCustomizeInner.Controls.Add(Me.llblRulesToBetterEmail)
        Me.pnlCustomizeInner.Controls.Add(Me.lblKBVPN)
        Me.pnlCustomizeInner.Location = New System.Drawing.Point(104, 0)
        Me.pnlCustomizeInner.Name = "pnlCustomizeInner"
        Me.pnlCustomizeInner.Size = New System.Drawing.Size(416, 152)
        Me.pnlCustomizeInner.TabIndex = 2
        '
        'chkIncludeInboxSummary
        '
        Me.chkIncludeInboxSummary.Checked = True
        Me.chkIncludeInboxSummary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeInboxSummary.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludeInboxSummary.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkIncludeInboxSummary.Location = New System.Drawing.Point(8, 56)
        Me.chkIncludeInboxSummary.Name = "chkIncludeInboxSummary"
        Me.chkIncludeInboxSummary.Size = New System.Drawing.Size(352, 17)
        Me.chkIncludeInboxSummary.TabIndex = 4
        Me.chkIncludeInboxSummary.Text = "Always include &Inbox summary in morning goals (Recommended)"
        '
        'lblKBVPN
        '
        Me.lblKBVPN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKBVPN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblKBVPN.LinkArea = New System.Windows.Forms.LinkArea(0, 62)
        Me.lblKBVPN.Location = New System.Drawing.Point(6, 136)
        Me.lblKBVPN.Name = "lblKBVPN"
        Me.lblKBVPN.Size = New System.Drawing.Size(312, 16)
        Me.lblKBVPN.TabIndex = 5
        Me.lblKBVPN.TabStop = True
        Me.lblKBVPN.Text = "Tip: Don’t use public  folders over a VPN as they are too slow"
        '
        'pnlSelectFoldersOuter
        '
        Me.pnlSelectFoldersOuter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectFoldersOuter.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSelectFoldersOuter.Controls.Add(Me.lblSelectFoldersPanel)
        Me.pnlSelectFoldersOuter.Controls.Add(Me.PictureBox5)
        Me.pnlSelectFoldersOuter.Controls.Add(Me.pnlSelectFoldersInner)
        Me.pnlSelectFoldersOuter.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelectFoldersOuter.Name = "pnlSelectFoldersOuter"
        Me.pnlSelectFoldersOuter.Size = New System.Drawing.Size(528, 406)
        Me.pnlSelectFoldersOuter.TabIndex = 0
        '
        'lblSelectFoldersPanel
        '
        Me.lblSelectFoldersPanel.AutoSize = True
        Me.lblSelectFoldersPanel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectFoldersPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSelectFoldersPanel.Location = New System.Drawing.Point(16, 17)
        Me.lblSelectFoldersPanel.Name = "lblSelectFoldersPanel"
        Me.lblSelectFoldersPanel.Size = New System.Drawing.Size(86, 13)
        Me.lblSelectFoldersPanel.TabIndex = 0
        Me.lblSelectFoldersPanel.Text = "Select Folders"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(24, 43)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 40
        Me.PictureBox5.TabStop = False
        '
        'pnlSelectFoldersInner
        '
        Me.pnlSelectFoldersInner.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectFoldersInner.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSelectFoldersInner.Controls.Add(Me.lblSelectFolderMessage)
        Me.pnlSelectFoldersInner.Controls.Add(Me.tvFolders)
        Me.pnlSelectFoldersInner.Controls.Add(Me.lblNoFolders)
        Me.pnlSelectFoldersInner.Location = New System.Drawing.Point(104, 8)
        Me.pnlSelectFoldersInner.Name = "pnlSelectFoldersInner"
        Me.pnlSelectFoldersInner.Size = New System.Drawing.Size(416, 395)
        Me.pnlSelectFoldersInner.TabIndex = 2
        '
        'lblSelectFolderMessage
        '
        Me.lblSelectFolderMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectFolderMessage.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSelectFolderMessage.Location = New System.Drawing.Point(8, 8)
        Me.lblSelectFolderMessage.Name = "lblSelectFolderMessage"
        Me.lblSelectFolderMessage.Size = New System.Drawing.Size(392, 32)
        Me.lblSelectFolderMessage.TabIndex = 0
        Me.lblSelectFolderMessage.Text = "Select the folders you wish to include in your morning goals email. These folders" & _
            " should relate to the Projects you are working on"
        '
        'btnStriker
        '
        Me.btnStriker.BackColor = System.Drawing.Color.Red
        Me.btnStriker.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStriker.Location = New System.Drawing.Point(264, 496)
        Me.btnStriker.Name = "btnStriker"
        Me.btnStriker.Size = New System.Drawing.Size(75, 23)
        Me.btnStriker.TabIndex = 39
        Me.btnStriker.Text = "&Striker!"
        Me.btnStriker.UseVisualStyleBackColor = False
        Me.btnStriker.Visible = False
        '
        'MorningGoalsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(528, 530)
        Me.Controls.Add(Me.btnStriker)
        Me.Controls.Add(Me.lblTimeTaken)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlMorningGoalsTop)
        Me.Controls.Add(Me.pnlMorningGoalsBottom)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(536, 544)
        Me.Name = "MorningGoalsForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYVETO eXtreme Emails! - Morning Goals"
        Me.pnlMorningGoalsTop.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMorningGoalsBottom.ResumeLayout(False)
        Me.pnlCustomizeOuter.ResumeLayout(False)
        Me.pnlCustomizeOuter.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCustomizeInner.ResumeLayout(False)
        Me.pnlSelectFoldersOuter.ResumeLayout(False)
        Me.pnlSelectFoldersOuter.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelectFoldersInner.ResumeLayout(False)
        Me.pnlSelectFoldersInner.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMorningGoalsTop As System.Windows.Forms.Panel
    Friend WithEvents lblIncidentHidden As System.Windows.Forms.Label
    Friend WithEvents pnlMorningGoalsBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlCustomizeOuter As System.Windows.Forms.Panel
    Friend WithEvents lblCustomizePanel As System.Windows.Forms.Label
    Friend WithEvents pnlCustomizeInner As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectFoldersOuter As System.Windows.Forms.Panel
    Friend WithEvents lblSelectFoldersPanel As System.Windows.Forms.Label
    Friend WithEvents pnlSelectFoldersInner As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblKBVPN As System.Windows.Forms.LinkLabel
    Friend WithEvents chkIncludeInboxSummary As System.Windows.Forms.CheckBox
End Class
End Namespace
