Imports CYVETO.Framework.WindowsUI

Namespace CalveRex
Partial Public Class OptionsForm
    Inherits BaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.mErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtInboxCompletedFolder = New System.Windows.Forms.TextBox
        Me.txtTeamFoundationServer = New System.Windows.Forms.TextBox
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.txtTimerLogPath = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnTimerLogFolder = New System.Windows.Forms.Button
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.pnlOptionsTop = New System.Windows.Forms.Panel
        Me.lblOptionsFrmHeading = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblOptionsFrmText = New System.Windows.Forms.Label
        Me.lblSeparator01 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.FileMenu = New System.Windows.Forms.MenuItem
        Me.CloseMenu = New System.Windows.Forms.MenuItem
        Me.ToolsMenu = New System.Windows.Forms.MenuItem
        Me.MenuItemValidateSchema = New System.Windows.Forms.MenuItem
        Me.MenuItemValidateData = New System.Windows.Forms.MenuItem
        Me.MenuItemViewApplicationErrors = New System.Windows.Forms.MenuItem
        Me.HelpMenu = New System.Windows.Forms.MenuItem
        Me.mnuOnlineUserGuide = New System.Windows.Forms.MenuItem
        Me.mnuCYVETOKnowledgeBase = New System.Windows.Forms.MenuItem
        Me.mnuMakeASuggestion = New System.Windows.Forms.MenuItem
        Me.mnuReportABug = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemValidatePC = New System.Windows.Forms.MenuItem
        Me.mnuCheckUpdate = New System.Windows.Forms.MenuItem
        Me.mnuUnitTests = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuLicenceInfo = New System.Windows.Forms.MenuItem
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.AboutMenu = New System.Windows.Forms.MenuItem
        Me.TabPageTeamSystem = New System.Windows.Forms.TabPage
        Me.chkUseTeamSystem = New System.Windows.Forms.CheckBox
        Me.PictureBox15 = New System.Windows.Forms.PictureBox
        Me.pnlTFS = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblFieldsToUpdate = New System.Windows.Forms.Label
        Me.lblWorkItem = New System.Windows.Forms.Label
        Me.cboPriority = New System.Windows.Forms.ComboBox
        Me.lblExtremeEmails = New System.Windows.Forms.Label
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cboIteration = New System.Windows.Forms.ComboBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.cboDescription = New System.Windows.Forms.ComboBox
        Me.lblIteration = New System.Windows.Forms.Label
        Me.cboTitle = New System.Windows.Forms.ComboBox
        Me.lblState = New System.Windows.Forms.Label
        Me.lblPriority = New System.Windows.Forms.Label
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblTFSDescription = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblTFSName = New System.Windows.Forms.Label
        Me.lblTFSNameSample = New System.Windows.Forms.Label
        Me.btnTFSTest = New System.Windows.Forms.Button
        Me.picBoxTFS = New System.Windows.Forms.PictureBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblDefaultProject = New System.Windows.Forms.Label
        Me.lblProjectSample = New System.Windows.Forms.Label
        Me.btnRefreshProj = New System.Windows.Forms.Button
        Me.cboProjects = New System.Windows.Forms.ComboBox
        Me.TabPageOther = New System.Windows.Forms.TabPage
        Me.chkFeedbackSound = New System.Windows.Forms.CheckBox
        Me.lblResetToolbarHeading = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnResetToolbar = New System.Windows.Forms.Button
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblResetToolbarText = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblOutlookCacheHeading = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.btnClearFiles = New System.Windows.Forms.Button
        Me.FlowLayoutPanel7 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblOutlookCacheText = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.lblDefaultSettingsHeading = New System.Windows.Forms.Label
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.btnSettings = New System.Windows.Forms.Button
        Me.FlowLayoutPanel8 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblDefaultSettingsText = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.chkUsageLogging = New System.Windows.Forms.CheckBox
        Me.chkEnableDebugLogging = New System.Windows.Forms.CheckBox
        Me.TabPageExchange = New System.Windows.Forms.TabPage
        Me.chkUseExchange = New System.Windows.Forms.CheckBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.pnlUseExchange = New System.Windows.Forms.Panel
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblUseExchange = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlExchangeServer = New System.Windows.Forms.Panel
        Me.lblNoteWillTestExchangeWebSvcs = New System.Windows.Forms.Label
        Me.lblExchangeExample = New System.Windows.Forms.Label
        Me.chkUseSSL = New System.Windows.Forms.CheckBox
        Me.lblExchangeServerName = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.rbtnUseExchange2007 = New System.Windows.Forms.RadioButton
        Me.rbtnUseExchange2003 = New System.Windows.Forms.RadioButton
        Me.rbtnDoNotUseExchange = New System.Windows.Forms.RadioButton
        Me.lblSingleDeveloper = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.checkProjectRoot = New System.Windows.Forms.CheckBox
        Me.txtProjectRoot = New System.Windows.Forms.TextBox
        Me.btnBrowseProjectRoot = New System.Windows.Forms.Button
        Me.TabPageGeneral = New System.Windows.Forms.TabPage
        Me.pictureMove = New System.Windows.Forms.PictureBox
        Me.chkMoveInbox = New System.Windows.Forms.CheckBox
        Me.lblTutorialWizardHeading = New System.Windows.Forms.Label
        Me.pnlTutorialWizard = New System.Windows.Forms.Panel
        Me.btnStartTutorial = New System.Windows.Forms.Button
        Me.pnlSomePanel01 = New System.Windows.Forms.Panel
        Me.lblShowReminder03 = New System.Windows.Forms.Label
        Me.lblTutorialWizardText = New System.Windows.Forms.Label
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.chkSendReply = New System.Windows.Forms.CheckBox
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.pnlSendReply = New System.Windows.Forms.Panel
        Me.lblSendReply = New System.Windows.Forms.Label
        Me.chkInfoBlurb = New System.Windows.Forms.CheckBox
        Me.chkPlaySound = New System.Windows.Forms.CheckBox
        Me.pnlPlaySound = New System.Windows.Forms.Panel
        Me.lblOverEstSndFile = New System.Windows.Forms.Label
        Me.btnBooSoundTest = New System.Windows.Forms.Button
        Me.txtBooSoundFile = New System.Windows.Forms.TextBox
        Me.btnBooSoundBrowse = New System.Windows.Forms.Button
        Me.btnSoundTest = New System.Windows.Forms.Button
        Me.lblTargetSoundFile = New System.Windows.Forms.Label
        Me.lblPlaySoundText = New System.Windows.Forms.Label
        Me.txtSoundFile = New System.Windows.Forms.TextBox
        Me.btnSoundBrowse = New System.Windows.Forms.Button
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.pnlInfoBlurb = New System.Windows.Forms.Panel
        Me.lblShowReminder01 = New System.Windows.Forms.Label
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.pnlMoveInbox = New System.Windows.Forms.Panel
        Me.lnkExchangeReporter = New System.Windows.Forms.LinkLabel
        Me.lblMoveInboxCompleted = New System.Windows.Forms.LinkLabel
        Me.btnPickCompleteFolder = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageAdvance = New System.Windows.Forms.TabPage
        Me.lblShowZeros = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.rbtnNumber = New System.Windows.Forms.RadioButton
        Me.rbtnDash = New System.Windows.Forms.RadioButton
        Me.rbtnNull = New System.Windows.Forms.RadioButton
        Me.lnkzsCompleted = New System.Windows.Forms.LinkLabel
        Me.chkZsCompleted = New System.Windows.Forms.CheckBox
        Me.lnkeXtremeEmailsView = New System.Windows.Forms.LinkLabel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.lblEnableLogging = New System.Windows.Forms.Label
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.chkEnableLogging = New System.Windows.Forms.CheckBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.pnlEnableLogging = New System.Windows.Forms.Panel
        Me.lblFileName = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.btnFileNameFind = New System.Windows.Forms.Button
        Me.btnView = New System.Windows.Forms.Button
        Me.chkApplyViewWhenSavingIncident = New System.Windows.Forms.CheckBox
        Me.TabPageTimer = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlTimerOpacity = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.numTimerOpacity = New System.Windows.Forms.NumericUpDown
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.eXtremeEmailsVersionStatus = New CYVETO.Framework.WindowsUI.VersionStatus
        Me.OptionsFormStatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BGWorker = New System.ComponentModel.BackgroundWorker
        Me.btnOK = New System.Windows.Forms.Button
        CType(Me.mErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel12.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOptionsTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTeamSystem.SuspendLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTFS.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.picBoxTFS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.TabPageOther.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel7.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.FlowLayoutPanel8.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageExchange.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUseExchange.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlExchangeServer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPageGeneral.SuspendLayout()
        CType(Me.pictureMove, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTutorialWizard.SuspendLayout()
        Me.pnlSomePanel01.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSendReply.SuspendLayout()
        Me.pnlPlaySound.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoBlurb.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMoveInbox.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageAdvance.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEnableLogging.SuspendLayout()
        Me.TabPageTimer.SuspendLayout()
        Me.pnlTimerOpacity.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTimerOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsFormStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(447, 540)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'mErrorProvider
        '
        Me.mErrorProvider.ContainerControl = Me
        '
        'txtInboxCompletedFolder
        '
        Me.txtInboxCompletedFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInboxCompletedFolder.BackColor = System.Drawing.SystemColors.ControlLight
        Me.mErrorProvider.SetIconAlignment(Me.txtInboxCompletedFolder, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtInboxCompletedFolder.Location = New System.Drawing.Point(16, 16)
        Me.txtInboxCompletedFolder.Name = "txtInboxCompletedFolder"
        Me.txtInboxCompletedFolder.ReadOnly = True
        Me.txtInboxCompletedFolder.Size = New System.Drawing.Size(312, 21)
        Me.txtInboxCompletedFolder.TabIndex = 0
        '
        'txtTeamFoundationServer
        '
        Me.txtTeamFoundationServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mErrorProvider.SetIconAlignment(Me.txtTeamFoundationServer, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtTeamFoundationServer.Location = New System.Drawing.Point(35, 31)
        Me.txtTeamFoundationServer.Name = "txtTeamFoundationServer"
        Me.txtTeamFoundationServer.Size = New System.Drawing.Size(206, 21)
        Me.txtTeamFoundationServer.TabIndex = 10
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.PictureBox6)
        Me.Panel12.Controls.Add(Me.txtTimerLogPath)
        Me.Panel12.Controls.Add(Me.Label5)
        Me.Panel12.Controls.Add(Me.btnTimerLogFolder)
        Me.mErrorProvider.SetIconAlignment(Me.Panel12, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.Panel12.Location = New System.Drawing.Point(15, 106)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(474, 55)
        Me.Panel12.TabIndex = 61
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(5, 12)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox6.TabIndex = 64
        Me.PictureBox6.TabStop = False
        '
        'txtTimerLogPath
        '
        Me.txtTimerLogPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimerLogPath.Location = New System.Drawing.Point(41, 24)
        Me.txtTimerLogPath.Name = "txtTimerLogPath"
        Me.txtTimerLogPath.ReadOnly = True
        Me.txtTimerLogPath.Size = New System.Drawing.Size(293, 21)
        Me.txtTimerLogPath.TabIndex = 63
        Me.txtTimerLogPath.Text = "\\Public Folders\GalreZaDatabase\CYVETOTimerLog"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(39, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(262, 18)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Requirement: This feature requires Exchange Server"
        '
        'btnTimerLogFolder
        '
        Me.mErrorProvider.SetIconAlignment(Me.btnTimerLogFolder, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.btnTimerLogFolder.Location = New System.Drawing.Point(338, 23)
        Me.btnTimerLogFolder.Name = "btnTimerLogFolder"
        Me.btnTimerLogFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnTimerLogFolder.TabIndex = 61
        Me.btnTimerLogFolder.Text = "&Open"
        Me.btnTimerLogFolder.UseVisualStyleBackColor = True
        '
        'txtServerName
        '
        Me.txtServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mErrorProvider.SetIconAlignment(Me.txtServerName, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtServerName.Location = New System.Drawing.Point(31, 34)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(274, 21)
        Me.txtServerName.TabIndex = 18
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.CheckFileExists = False
        Me.OpenFileDialog.DefaultExt = "xml"
        '
        'pnlOptionsTop
        '
        Me.pnlOptionsTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlOptionsTop.Controls.Add(Me.lblOptionsFrmHeading)
        Me.pnlOptionsTop.Controls.Add(Me.PictureBox1)
        Me.pnlOptionsTop.Controls.Add(Me.lblOptionsFrmText)
        Me.pnlOptionsTop.Controls.Add(Me.lblSeparator01)
        Me.pnlOptionsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOptionsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlOptionsTop.Name = "pnlOptionsTop"
        Me.pnlOptionsTop.Size = New System.Drawing.Size(536, 70)
        Me.pnlOptionsTop.TabIndex = 0
        '
        'lblOptionsFrmHeading
        '
        Me.lblOptionsFrmHeading.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOptionsFrmHeading.Font = New System.Drawing.Font("Tahoma", 13.55!)
        Me.lblOptionsFrmHeading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOptionsFrmHeading.Location = New System.Drawing.Point(16, 6)
        Me.lblOptionsFrmHeading.Name = "lblOptionsFrmHeading"
        Me.lblOptionsFrmHeading.Size = New System.Drawing.Size(104, 25)
        Me.lblOptionsFrmHeading.TabIndex = 0
        Me.lblOptionsFrmHeading.Text = "Options"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(320, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(216, 68)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblOptionsFrmText
        '
        Me.lblOptionsFrmText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOptionsFrmText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOptionsFrmText.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.lblOptionsFrmText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOptionsFrmText.Location = New System.Drawing.Point(40, 35)
        Me.lblOptionsFrmText.Name = "lblOptionsFrmText"
        Me.lblOptionsFrmText.Size = New System.Drawing.Size(254, 30)
        Me.lblOptionsFrmText.TabIndex = 1
        Me.lblOptionsFrmText.Text = "Customize and empower your project management"
        '
        'lblSeparator01
        '
        Me.lblSeparator01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeparator01.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSeparator01.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparator01.Location = New System.Drawing.Point(0, 68)
        Me.lblSeparator01.Name = "lblSeparator01"
        Me.lblSeparator01.Size = New System.Drawing.Size(536, 2)
        Me.lblSeparator01.TabIndex = 2
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileMenu, Me.ToolsMenu, Me.HelpMenu})
        '
        'FileMenu
        '
        Me.FileMenu.Index = 0
        Me.FileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CloseMenu})
        Me.FileMenu.Text = "File"
        '
        'CloseMenu
        '
        Me.CloseMenu.Index = 0
        Me.CloseMenu.Text = "Close"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.Index = 1
        Me.ToolsMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemValidateSchema, Me.MenuItemValidateData, Me.MenuItemViewApplicationErrors})
        Me.ToolsMenu.Text = "Tools"
        Me.ToolsMenu.Visible = False
        '
        'MenuItemValidateSchema
        '
        Me.MenuItemValidateSchema.Index = 0
        Me.MenuItemValidateSchema.Text = "Validate Schema"
        Me.MenuItemValidateSchema.Visible = False
        '
        'MenuItemValidateData
        '
        Me.MenuItemValidateData.Index = 1
        Me.MenuItemValidateData.Text = "Validate Data"
        Me.MenuItemValidateData.Visible = False
        '
        'MenuItemViewApplicationErrors
        '
        Me.MenuItemViewApplicationErrors.Index = 2
        Me.MenuItemViewApplicationErrors.Text = "View Application Errors (with CYVETO Exception Logger)"
        Me.MenuItemViewApplicationErrors.Visible = False
        '
        'HelpMenu
        '
        Me.HelpMenu.Index = 2
        Me.HelpMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOnlineUserGuide, Me.mnuCYVETOKnowledgeBase, Me.mnuMakeASuggestion, Me.mnuReportABug, Me.MenuItem1, Me.MenuItemValidatePC, Me.mnuCheckUpdate, Me.mnuUnitTests, Me.MenuItem2, Me.mnuLicenceInfo, Me.mnuRegister, Me.AboutMenu})
        Me.HelpMenu.Text = "Help"
        '
        'mnuOnlineUserGuide
        '
        Me.mnuOnlineUserGuide.Index = 0
        Me.mnuOnlineUserGuide.Text = "Online User Guide"
        '
        'mnuCYVETOKnowledgeBase
        '
        Me.mnuCYVETOKnowledgeBase.Index = 1
        Me.mnuCYVETOKnowledgeBase.Text = "CYVETO Knowledge base"
        '
        'mnuMakeASuggestion
        '
        Me.mnuMakeASuggestion.Index = 2
        Me.mnuMakeASuggestion.Text = "Make a Suggestion"
        '
        'mnuReportABug
        '
        Me.mnuReportABug.Index = 3
        Me.mnuReportABug.Text = "Report a bug"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'MenuItemValidatePC
        '
        Me.MenuItemValidatePC.Index = 5
        Me.MenuItemValidatePC.Text = "Validate PC (with CYVETO Diagnostics)"
        '
        'mnuCheckUpdate
        '
        Me.mnuCheckUpdate.Index = 6
        Me.mnuCheckUpdate.Text = "Check for Update"
        '
        'mnuUnitTests
        '
        Me.mnuUnitTests.Index = 7
        Me.mnuUnitTests.Text = "&Run Unit Tests"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 8
        Me.MenuItem2.Text = "-"
        '
        'mnuLicenceInfo
        '
        Me.mnuLicenceInfo.Index = 9
        Me.mnuLicenceInfo.Text = "License Info"
        Me.mnuLicenceInfo.Visible = False
        '
        'mnuRegister
        '
        Me.mnuRegister.Index = 10
        Me.mnuRegister.Text = "Register"
        '
        'AboutMenu
        '
        Me.AboutMenu.Index = 11
        Me.AboutMenu.Text = "About CYVETO eXtreme Emails!..."
        '
        'TabPageTeamSystem
        '
        Me.TabPageTeamSystem.Controls.Add(Me.chkUseTeamSystem)
        Me.TabPageTeamSystem.Controls.Add(Me.PictureBox15)
        Me.TabPageTeamSystem.Controls.Add(Me.pnlTFS)
        Me.TabPageTeamSystem.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTeamSystem.Name = "TabPageTeamSystem"
        Me.TabPageTeamSystem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTeamSystem.Size = New System.Drawing.Size(504, 439)
        Me.TabPageTeamSystem.TabIndex = 5
        Me.TabPageTeamSystem.Text = "Team System"
        Me.TabPageTeamSystem.UseVisualStyleBackColor = True
        '
        'chkUseTeamSystem
        '
        Me.chkUseTeamSystem.AutoSize = True
        Me.chkUseTeamSystem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseTeamSystem.Location = New System.Drawing.Point(10, 10)
        Me.chkUseTeamSystem.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkUseTeamSystem.Name = "chkUseTeamSystem"
        Me.chkUseTeamSystem.Size = New System.Drawing.Size(283, 17)
        Me.chkUseTeamSystem.TabIndex = 24
        Me.chkUseTeamSystem.Text = "&Integrate with Team Foundation Server (TFS)"
        Me.chkUseTeamSystem.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'PictureBox15
        '
        Me.PictureBox15.Image = CType(resources.GetObject("PictureBox15.Image"), System.Drawing.Image)
        Me.PictureBox15.Location = New System.Drawing.Point(18, 33)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox15.TabIndex = 27
        Me.PictureBox15.TabStop = False
        '
        'pnlTFS
        '
        Me.pnlTFS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTFS.Controls.Add(Me.Panel5)
        Me.pnlTFS.Controls.Add(Me.FlowLayoutPanel2)
        Me.pnlTFS.Location = New System.Drawing.Point(66, 17)
        Me.pnlTFS.Name = "pnlTFS"
        Me.pnlTFS.Size = New System.Drawing.Size(424, 397)
        Me.pnlTFS.TabIndex = 26
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.lblFieldsToUpdate)
        Me.Panel5.Controls.Add(Me.lblWorkItem)
        Me.Panel5.Controls.Add(Me.cboPriority)
        Me.Panel5.Controls.Add(Me.lblExtremeEmails)
        Me.Panel5.Controls.Add(Me.cboState)
        Me.Panel5.Controls.Add(Me.lblTitle)
        Me.Panel5.Controls.Add(Me.cboIteration)
        Me.Panel5.Controls.Add(Me.lblDescription)
        Me.Panel5.Controls.Add(Me.cboDescription)
        Me.Panel5.Controls.Add(Me.lblIteration)
        Me.Panel5.Controls.Add(Me.cboTitle)
        Me.Panel5.Controls.Add(Me.lblState)
        Me.Panel5.Controls.Add(Me.lblPriority)
        Me.Panel5.Location = New System.Drawing.Point(4, 218)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(411, 173)
        Me.Panel5.TabIndex = 63
        '
        'lblFieldsToUpdate
        '
        Me.lblFieldsToUpdate.BackColor = System.Drawing.Color.Transparent
        Me.lblFieldsToUpdate.Location = New System.Drawing.Point(0, -3)
        Me.lblFieldsToUpdate.Name = "lblFieldsToUpdate"
        Me.lblFieldsToUpdate.Size = New System.Drawing.Size(205, 16)
        Me.lblFieldsToUpdate.TabIndex = 46
        Me.lblFieldsToUpdate.Text = "Fields to Update:"
        '
        'lblWorkItem
        '
        Me.lblWorkItem.BackColor = System.Drawing.Color.Transparent
        Me.lblWorkItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkItem.Location = New System.Drawing.Point(31, 17)
        Me.lblWorkItem.Name = "lblWorkItem"
        Me.lblWorkItem.Size = New System.Drawing.Size(83, 16)
        Me.lblWorkItem.TabIndex = 47
        Me.lblWorkItem.Text = "Work Item"
        '
        'cboPriority
        '
        Me.cboPriority.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriority.Enabled = False
        Me.cboPriority.FormattingEnabled = True
        Me.cboPriority.Location = New System.Drawing.Point(126, 144)
        Me.cboPriority.Name = "cboPriority"
        Me.cboPriority.Size = New System.Drawing.Size(164, 21)
        Me.cboPriority.TabIndex = 22
        '
        'lblExtremeEmails
        '
        Me.lblExtremeEmails.BackColor = System.Drawing.Color.Transparent
        Me.lblExtremeEmails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtremeEmails.Location = New System.Drawing.Point(123, 17)
        Me.lblExtremeEmails.Name = "lblExtremeEmails"
        Me.lblExtremeEmails.Size = New System.Drawing.Size(132, 16)
        Me.lblExtremeEmails.TabIndex = 48
        Me.lblExtremeEmails.Text = "CYVETO eXtreme Emails"
        '
        'cboState
        '
        Me.cboState.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboState.Enabled = False
        Me.cboState.FormattingEnabled = True
        Me.cboState.Location = New System.Drawing.Point(126, 117)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(164, 21)
        Me.cboState.TabIndex = 21
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Location = New System.Drawing.Point(32, 39)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(31, 13)
        Me.lblTitle.TabIndex = 49
        Me.lblTitle.Text = "Title:"
        '
        'cboIteration
        '
        Me.cboIteration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboIteration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIteration.Enabled = False
        Me.cboIteration.FormattingEnabled = True
        Me.cboIteration.Location = New System.Drawing.Point(126, 90)
        Me.cboIteration.Name = "cboIteration"
        Me.cboIteration.Size = New System.Drawing.Size(164, 21)
        Me.cboIteration.TabIndex = 20
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(32, 66)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(64, 13)
        Me.lblDescription.TabIndex = 50
        Me.lblDescription.Text = "Description:"
        '
        'cboDescription
        '
        Me.cboDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDescription.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDescription.FormattingEnabled = True
        Me.cboDescription.Location = New System.Drawing.Point(126, 63)
        Me.cboDescription.Name = "cboDescription"
        Me.cboDescription.Size = New System.Drawing.Size(164, 21)
        Me.cboDescription.TabIndex = 19
        '
        'lblIteration
        '
        Me.lblIteration.AutoSize = True
        Me.lblIteration.BackColor = System.Drawing.Color.Transparent
        Me.lblIteration.Location = New System.Drawing.Point(32, 93)
        Me.lblIteration.Name = "lblIteration"
        Me.lblIteration.Size = New System.Drawing.Size(53, 13)
        Me.lblIteration.TabIndex = 51
        Me.lblIteration.Text = "Iteration:"
        '
        'cboTitle
        '
        Me.cboTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTitle.FormattingEnabled = True
        Me.cboTitle.Location = New System.Drawing.Point(126, 36)
        Me.cboTitle.Name = "cboTitle"
        Me.cboTitle.Size = New System.Drawing.Size(164, 21)
        Me.cboTitle.TabIndex = 18
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.BackColor = System.Drawing.Color.Transparent
        Me.lblState.Location = New System.Drawing.Point(32, 120)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(37, 13)
        Me.lblState.TabIndex = 52
        Me.lblState.Text = "State:"
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.BackColor = System.Drawing.Color.Transparent
        Me.lblPriority.Location = New System.Drawing.Point(32, 147)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(45, 13)
        Me.lblPriority.TabIndex = 53
        Me.lblPriority.Text = "Priority:"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblTFSDescription)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel3)
        Me.FlowLayoutPanel2.Controls.Add(Me.Panel4)
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(418, 377)
        Me.FlowLayoutPanel2.TabIndex = 60
        '
        'lblTFSDescription
        '
        Me.lblTFSDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTFSDescription.AutoSize = True
        Me.lblTFSDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblTFSDescription.Location = New System.Drawing.Point(3, 0)
        Me.lblTFSDescription.Name = "lblTFSDescription"
        Me.lblTFSDescription.Size = New System.Drawing.Size(411, 39)
        Me.lblTFSDescription.TabIndex = 8
        Me.lblTFSDescription.Text = resources.GetString("lblTFSDescription.Text")
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.lblTFSName)
        Me.Panel3.Controls.Add(Me.lblTFSNameSample)
        Me.Panel3.Controls.Add(Me.btnTFSTest)
        Me.Panel3.Controls.Add(Me.picBoxTFS)
        Me.Panel3.Controls.Add(Me.txtTeamFoundationServer)
        Me.Panel3.Location = New System.Drawing.Point(3, 42)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(411, 72)
        Me.Panel3.TabIndex = 61
        '
        'lblTFSName
        '
        Me.lblTFSName.BackColor = System.Drawing.Color.Transparent
        Me.lblTFSName.Location = New System.Drawing.Point(0, 8)
        Me.lblTFSName.Name = "lblTFSName"
        Me.lblTFSName.Size = New System.Drawing.Size(232, 18)
        Me.lblTFSName.TabIndex = 9
        Me.lblTFSName.Text = "Team Foundation Server Name"
        '
        'lblTFSNameSample
        '
        Me.lblTFSNameSample.BackColor = System.Drawing.Color.Transparent
        Me.lblTFSNameSample.Location = New System.Drawing.Point(27, 55)
        Me.lblTFSNameSample.Name = "lblTFSNameSample"
        Me.lblTFSNameSample.Size = New System.Drawing.Size(208, 17)
        Me.lblTFSNameSample.TabIndex = 12
        Me.lblTFSNameSample.Text = "e.g. teamsystem.vendor.example"
        '
        'btnTFSTest
        '
        Me.btnTFSTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTFSTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTFSTest.Location = New System.Drawing.Point(247, 29)
        Me.btnTFSTest.Name = "btnTFSTest"
        Me.btnTFSTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTFSTest.TabIndex = 11
        Me.btnTFSTest.Text = "&Test"
        '
        'picBoxTFS
        '
        Me.picBoxTFS.BackColor = System.Drawing.Color.Transparent
        Me.picBoxTFS.Location = New System.Drawing.Point(6, 29)
        Me.picBoxTFS.Name = "picBoxTFS"
        Me.picBoxTFS.Size = New System.Drawing.Size(24, 24)
        Me.picBoxTFS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBoxTFS.TabIndex = 59
        Me.picBoxTFS.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.lblDefaultProject)
        Me.Panel4.Controls.Add(Me.lblProjectSample)
        Me.Panel4.Controls.Add(Me.btnRefreshProj)
        Me.Panel4.Controls.Add(Me.cboProjects)
        Me.Panel4.Location = New System.Drawing.Point(3, 120)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(411, 69)
        Me.Panel4.TabIndex = 61
        '
        'lblDefaultProject
        '
        Me.lblDefaultProject.BackColor = System.Drawing.Color.Transparent
        Me.lblDefaultProject.Location = New System.Drawing.Point(0, 2)
        Me.lblDefaultProject.Name = "lblDefaultProject"
        Me.lblDefaultProject.Size = New System.Drawing.Size(232, 18)
        Me.lblDefaultProject.TabIndex = 13
        Me.lblDefaultProject.Text = "Default Project"
        '
        'lblProjectSample
        '
        Me.lblProjectSample.BackColor = System.Drawing.Color.Transparent
        Me.lblProjectSample.Location = New System.Drawing.Point(30, 50)
        Me.lblProjectSample.Name = "lblProjectSample"
        Me.lblProjectSample.Size = New System.Drawing.Size(208, 17)
        Me.lblProjectSample.TabIndex = 15
        Me.lblProjectSample.Text = "e.g. Test Project"
        '
        'btnRefreshProj
        '
        Me.btnRefreshProj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshProj.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefreshProj.Location = New System.Drawing.Point(247, 21)
        Me.btnRefreshProj.Name = "btnRefreshProj"
        Me.btnRefreshProj.Size = New System.Drawing.Size(75, 23)
        Me.btnRefreshProj.TabIndex = 17
        Me.btnRefreshProj.Text = "&Refresh"
        '
        'cboProjects
        '
        Me.cboProjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjects.FormattingEnabled = True
        Me.cboProjects.Location = New System.Drawing.Point(38, 23)
        Me.cboProjects.Name = "cboProjects"
        Me.cboProjects.Size = New System.Drawing.Size(201, 21)
        Me.cboProjects.TabIndex = 16
        '
        'TabPageOther
        '
        Me.TabPageOther.Controls.Add(Me.chkFeedbackSound)
        Me.TabPageOther.Controls.Add(Me.lblResetToolbarHeading)
        Me.TabPageOther.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPageOther.Controls.Add(Me.lblOutlookCacheHeading)
        Me.TabPageOther.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPageOther.Controls.Add(Me.lblDefaultSettingsHeading)
        Me.TabPageOther.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPageOther.Controls.Add(Me.chkUsageLogging)
        Me.TabPageOther.Controls.Add(Me.chkEnableDebugLogging)
        Me.TabPageOther.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOther.Name = "TabPageOther"
        Me.TabPageOther.Size = New System.Drawing.Size(504, 439)
        Me.TabPageOther.TabIndex = 4
        Me.TabPageOther.Text = "Other"
        Me.TabPageOther.UseVisualStyleBackColor = True
        '
        'chkFeedbackSound
        '
        Me.chkFeedbackSound.AutoSize = True
        Me.chkFeedbackSound.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFeedbackSound.Location = New System.Drawing.Point(3, 377)
        Me.chkFeedbackSound.Name = "chkFeedbackSound"
        Me.chkFeedbackSound.Size = New System.Drawing.Size(188, 17)
        Me.chkFeedbackSound.TabIndex = 51
        Me.chkFeedbackSound.Text = "&Provide feedback with sound"
        Me.chkFeedbackSound.UseVisualStyleBackColor = True
        '
        'lblResetToolbarHeading
        '
        Me.lblResetToolbarHeading.AutoSize = True
        Me.lblResetToolbarHeading.BackColor = System.Drawing.Color.Transparent
        Me.lblResetToolbarHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResetToolbarHeading.Location = New System.Drawing.Point(3, 6)
        Me.lblResetToolbarHeading.Name = "lblResetToolbarHeading"
        Me.lblResetToolbarHeading.Size = New System.Drawing.Size(86, 13)
        Me.lblResetToolbarHeading.TabIndex = 43
        Me.lblResetToolbarHeading.Text = "Reset Toolbar"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.btnResetToolbar, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel6, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel8, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(498, 92)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(498, 92)
        Me.TableLayoutPanel1.TabIndex = 48
        '
        'btnResetToolbar
        '
        Me.btnResetToolbar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnResetToolbar.Location = New System.Drawing.Point(83, 40)
        Me.btnResetToolbar.Name = "btnResetToolbar"
        Me.btnResetToolbar.Size = New System.Drawing.Size(75, 23)
        Me.btnResetToolbar.TabIndex = 1
        Me.btnResetToolbar.Text = "&Reset"
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel6.Controls.Add(Me.lblResetToolbarText)
        Me.FlowLayoutPanel6.Location = New System.Drawing.Point(83, 3)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(412, 31)
        Me.FlowLayoutPanel6.TabIndex = 36
        '
        'lblResetToolbarText
        '
        Me.lblResetToolbarText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResetToolbarText.AutoSize = True
        Me.lblResetToolbarText.BackColor = System.Drawing.Color.Transparent
        Me.lblResetToolbarText.Location = New System.Drawing.Point(3, 0)
        Me.lblResetToolbarText.Name = "lblResetToolbarText"
        Me.lblResetToolbarText.Size = New System.Drawing.Size(395, 26)
        Me.lblResetToolbarText.TabIndex = 0
        Me.lblResetToolbarText.Text = "Reset the buttons to their original icon and name settings. Click here if you wan" & _
            "t eXtreme Emails! to re-create the toolbar buttons in Outlook."
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PictureBox3)
        Me.Panel8.Location = New System.Drawing.Point(3, 3)
        Me.Panel8.Name = "Panel8"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel8, 2)
        Me.Panel8.Size = New System.Drawing.Size(71, 65)
        Me.Panel8.TabIndex = 0
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(17, 12)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 35
        Me.PictureBox3.TabStop = False
        '
        'lblOutlookCacheHeading
        '
        Me.lblOutlookCacheHeading.AutoSize = True
        Me.lblOutlookCacheHeading.BackColor = System.Drawing.Color.Transparent
        Me.lblOutlookCacheHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutlookCacheHeading.Location = New System.Drawing.Point(3, 117)
        Me.lblOutlookCacheHeading.Name = "lblOutlookCacheHeading"
        Me.lblOutlookCacheHeading.Size = New System.Drawing.Size(88, 13)
        Me.lblOutlookCacheHeading.TabIndex = 44
        Me.lblOutlookCacheHeading.Text = "Outlook Cache"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.btnClearFiles, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel7, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel9, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 133)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(498, 92)
        Me.TableLayoutPanel2.TabIndex = 49
        '
        'btnClearFiles
        '
        Me.btnClearFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearFiles.Location = New System.Drawing.Point(83, 40)
        Me.btnClearFiles.Name = "btnClearFiles"
        Me.btnClearFiles.Size = New System.Drawing.Size(75, 23)
        Me.btnClearFiles.TabIndex = 1
        Me.btnClearFiles.Text = "&Clear"
        '
        'FlowLayoutPanel7
        '
        Me.FlowLayoutPanel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel7.Controls.Add(Me.lblOutlookCacheText)
        Me.FlowLayoutPanel7.Location = New System.Drawing.Point(83, 3)
        Me.FlowLayoutPanel7.Name = "FlowLayoutPanel7"
        Me.FlowLayoutPanel7.Size = New System.Drawing.Size(412, 31)
        Me.FlowLayoutPanel7.TabIndex = 36
        '
        'lblOutlookCacheText
        '
        Me.lblOutlookCacheText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOutlookCacheText.AutoSize = True
        Me.lblOutlookCacheText.BackColor = System.Drawing.Color.Transparent
        Me.lblOutlookCacheText.Location = New System.Drawing.Point(3, 0)
        Me.lblOutlookCacheText.Name = "lblOutlookCacheText"
        Me.lblOutlookCacheText.Size = New System.Drawing.Size(370, 26)
        Me.lblOutlookCacheText.TabIndex = 0
        Me.lblOutlookCacheText.Text = "Sometimes images stop appearing in your emails. You can clear the Outlook tempora" & _
            "ry files to fix this."
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.PictureBox4)
        Me.Panel9.Location = New System.Drawing.Point(3, 3)
        Me.Panel9.Name = "Panel9"
        Me.TableLayoutPanel2.SetRowSpan(Me.Panel9, 2)
        Me.Panel9.Size = New System.Drawing.Size(71, 65)
        Me.Panel9.TabIndex = 0
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(17, 11)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 35
        Me.PictureBox4.TabStop = False
        '
        'lblDefaultSettingsHeading
        '
        Me.lblDefaultSettingsHeading.AutoSize = True
        Me.lblDefaultSettingsHeading.BackColor = System.Drawing.Color.Transparent
        Me.lblDefaultSettingsHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultSettingsHeading.Location = New System.Drawing.Point(3, 228)
        Me.lblDefaultSettingsHeading.Name = "lblDefaultSettingsHeading"
        Me.lblDefaultSettingsHeading.Size = New System.Drawing.Size(98, 13)
        Me.lblDefaultSettingsHeading.TabIndex = 45
        Me.lblDefaultSettingsHeading.Text = "Default Settings"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.btnSettings, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.FlowLayoutPanel8, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel10, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 244)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(498, 92)
        Me.TableLayoutPanel3.TabIndex = 50
        '
        'btnSettings
        '
        Me.btnSettings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSettings.Location = New System.Drawing.Point(83, 40)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(75, 23)
        Me.btnSettings.TabIndex = 1
        Me.btnSettings.Text = "R&eset"
        '
        'FlowLayoutPanel8
        '
        Me.FlowLayoutPanel8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel8.Controls.Add(Me.lblDefaultSettingsText)
        Me.FlowLayoutPanel8.Location = New System.Drawing.Point(83, 3)
        Me.FlowLayoutPanel8.Name = "FlowLayoutPanel8"
        Me.FlowLayoutPanel8.Size = New System.Drawing.Size(412, 31)
        Me.FlowLayoutPanel8.TabIndex = 36
        '
        'lblDefaultSettingsText
        '
        Me.lblDefaultSettingsText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDefaultSettingsText.AutoSize = True
        Me.lblDefaultSettingsText.BackColor = System.Drawing.Color.Transparent
        Me.lblDefaultSettingsText.Location = New System.Drawing.Point(3, 0)
        Me.lblDefaultSettingsText.Name = "lblDefaultSettingsText"
        Me.lblDefaultSettingsText.Size = New System.Drawing.Size(406, 26)
        Me.lblDefaultSettingsText.TabIndex = 0
        Me.lblDefaultSettingsText.Text = "Reset the eXtreme Emails! settings to their default original values. Click here i" & _
            "f you want to reset eXtreme Emails! to use the initial installation settings."
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.PictureBox5)
        Me.Panel10.Location = New System.Drawing.Point(3, 3)
        Me.Panel10.Name = "Panel10"
        Me.TableLayoutPanel3.SetRowSpan(Me.Panel10, 2)
        Me.Panel10.Size = New System.Drawing.Size(71, 65)
        Me.Panel10.TabIndex = 0
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(17, 12)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 35
        Me.PictureBox5.TabStop = False
        '
        'chkUsageLogging
        '
        Me.chkUsageLogging.AutoSize = True
        Me.chkUsageLogging.BackColor = System.Drawing.Color.Transparent
        Me.chkUsageLogging.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsageLogging.Location = New System.Drawing.Point(3, 339)
        Me.chkUsageLogging.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkUsageLogging.Name = "chkUsageLogging"
        Me.chkUsageLogging.Size = New System.Drawing.Size(407, 17)
        Me.chkUsageLogging.TabIndex = 47
        Me.chkUsageLogging.Text = "&Send information to CYVETO for product improvement (recommended)"
        Me.chkUsageLogging.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUsageLogging.UseVisualStyleBackColor = False
        '
        'chkEnableDebugLogging
        '
        Me.chkEnableDebugLogging.AutoSize = True
        Me.chkEnableDebugLogging.BackColor = System.Drawing.Color.Transparent
        Me.chkEnableDebugLogging.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableDebugLogging.Location = New System.Drawing.Point(3, 358)
        Me.chkEnableDebugLogging.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkEnableDebugLogging.Name = "chkEnableDebugLogging"
        Me.chkEnableDebugLogging.Size = New System.Drawing.Size(149, 17)
        Me.chkEnableDebugLogging.TabIndex = 46
        Me.chkEnableDebugLogging.Text = "Enable &Debug Logging"
        Me.chkEnableDebugLogging.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkEnableDebugLogging.UseVisualStyleBackColor = False
        '
        'TabPageExchange
        '
        Me.TabPageExchange.Controls.Add(Me.chkUseExchange)
        Me.TabPageExchange.Controls.Add(Me.PictureBox7)
        Me.TabPageExchange.Controls.Add(Me.pnlUseExchange)
        Me.TabPageExchange.Location = New System.Drawing.Point(4, 22)
        Me.TabPageExchange.Name = "TabPageExchange"
        Me.TabPageExchange.Size = New System.Drawing.Size(504, 439)
        Me.TabPageExchange.TabIndex = 0
        Me.TabPageExchange.Text = "Exchange Server"
        Me.TabPageExchange.UseVisualStyleBackColor = True
        '
        'chkUseExchange
        '
        Me.chkUseExchange.AutoSize = True
        Me.chkUseExchange.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseExchange.Location = New System.Drawing.Point(6, 6)
        Me.chkUseExchange.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkUseExchange.Name = "chkUseExchange"
        Me.chkUseExchange.Size = New System.Drawing.Size(201, 17)
        Me.chkUseExchange.TabIndex = 1
        Me.chkUseExchange.Text = "&Use Microsoft Exchange Server"
        Me.chkUseExchange.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUseExchange.Visible = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(15, 26)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 23
        Me.PictureBox7.TabStop = False
        '
        'pnlUseExchange
        '
        Me.pnlUseExchange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUseExchange.Controls.Add(Me.FlowLayoutPanel1)
        Me.pnlUseExchange.Location = New System.Drawing.Point(53, 26)
        Me.pnlUseExchange.Name = "pnlUseExchange"
        Me.pnlUseExchange.Size = New System.Drawing.Size(443, 410)
        Me.pnlUseExchange.TabIndex = 3
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblUseExchange)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel1)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblSingleDeveloper)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel2)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(11, 10)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(429, 397)
        Me.FlowLayoutPanel1.TabIndex = 44
        '
        'lblUseExchange
        '
        Me.lblUseExchange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUseExchange.AutoSize = True
        Me.lblUseExchange.BackColor = System.Drawing.Color.Transparent
        Me.lblUseExchange.Location = New System.Drawing.Point(3, 0)
        Me.lblUseExchange.Name = "lblUseExchange"
        Me.lblUseExchange.Size = New System.Drawing.Size(422, 26)
        Me.lblUseExchange.TabIndex = 0
        Me.lblUseExchange.Text = "If you have Exchange Folders you will use Outlook Web Access and Public Folders. " & _
            "With this option checked, the public folders will be hyperlinked in the reports." & _
            ""
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.pnlExchangeServer)
        Me.Panel1.Controls.Add(Me.rbtnUseExchange2007)
        Me.Panel1.Controls.Add(Me.rbtnUseExchange2003)
        Me.Panel1.Controls.Add(Me.rbtnDoNotUseExchange)
        Me.Panel1.Location = New System.Drawing.Point(3, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(422, 201)
        Me.Panel1.TabIndex = 46
        '
        'pnlExchangeServer
        '
        Me.pnlExchangeServer.Controls.Add(Me.lblNoteWillTestExchangeWebSvcs)
        Me.pnlExchangeServer.Controls.Add(Me.lblExchangeExample)
        Me.pnlExchangeServer.Controls.Add(Me.chkUseSSL)
        Me.pnlExchangeServer.Controls.Add(Me.lblExchangeServerName)
        Me.pnlExchangeServer.Controls.Add(Me.btnTest)
        Me.pnlExchangeServer.Controls.Add(Me.txtServerName)
        Me.pnlExchangeServer.Location = New System.Drawing.Point(3, 71)
        Me.pnlExchangeServer.Name = "pnlExchangeServer"
        Me.pnlExchangeServer.Size = New System.Drawing.Size(416, 125)
        Me.pnlExchangeServer.TabIndex = 15
        '
        'lblNoteWillTestExchangeWebSvcs
        '
        Me.lblNoteWillTestExchangeWebSvcs.AutoSize = True
        Me.lblNoteWillTestExchangeWebSvcs.Location = New System.Drawing.Point(28, 94)
        Me.lblNoteWillTestExchangeWebSvcs.Name = "lblNoteWillTestExchangeWebSvcs"
        Me.lblNoteWillTestExchangeWebSvcs.Size = New System.Drawing.Size(270, 13)
        Me.lblNoteWillTestExchangeWebSvcs.TabIndex = 22
        Me.lblNoteWillTestExchangeWebSvcs.Text = "Note: This will test against the Exchange Web Services"
        '
        'lblExchangeExample
        '
        Me.lblExchangeExample.AutoSize = True
        Me.lblExchangeExample.Location = New System.Drawing.Point(28, 58)
        Me.lblExchangeExample.Name = "lblExchangeExample"
        Me.lblExchangeExample.Size = New System.Drawing.Size(109, 13)
        Me.lblExchangeExample.TabIndex = 21
        Me.lblExchangeExample.Text = "e.g. mail.vendor.example"
        '
        'chkUseSSL
        '
        Me.chkUseSSL.AutoSize = True
        Me.chkUseSSL.Location = New System.Drawing.Point(31, 74)
        Me.chkUseSSL.Name = "chkUseSSL"
        Me.chkUseSSL.Size = New System.Drawing.Size(121, 17)
        Me.chkUseSSL.TabIndex = 20
        Me.chkUseSSL.Text = "Use SSL Connection"
        Me.chkUseSSL.UseVisualStyleBackColor = True
        '
        'lblExchangeServerName
        '
        Me.lblExchangeServerName.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeServerName.Location = New System.Drawing.Point(8, 13)
        Me.lblExchangeServerName.Name = "lblExchangeServerName"
        Me.lblExchangeServerName.Size = New System.Drawing.Size(124, 18)
        Me.lblExchangeServerName.TabIndex = 17
        Me.lblExchangeServerName.Text = "Exchange Server Name"
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnTest.Location = New System.Drawing.Point(311, 32)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 19
        Me.btnTest.Text = "&Test"
        '
        'rbtnUseExchange2007
        '
        Me.rbtnUseExchange2007.AutoSize = True
        Me.rbtnUseExchange2007.Location = New System.Drawing.Point(3, 49)
        Me.rbtnUseExchange2007.Name = "rbtnUseExchange2007"
        Me.rbtnUseExchange2007.Size = New System.Drawing.Size(173, 17)
        Me.rbtnUseExchange2007.TabIndex = 11
        Me.rbtnUseExchange2007.TabStop = True
        Me.rbtnUseExchange2007.Text = "I use Microsoft Exchange 2007"
        Me.rbtnUseExchange2007.UseVisualStyleBackColor = True
        '
        'rbtnUseExchange2003
        '
        Me.rbtnUseExchange2003.AutoSize = True
        Me.rbtnUseExchange2003.Location = New System.Drawing.Point(3, 26)
        Me.rbtnUseExchange2003.Name = "rbtnUseExchange2003"
        Me.rbtnUseExchange2003.Size = New System.Drawing.Size(173, 17)
        Me.rbtnUseExchange2003.TabIndex = 10
        Me.rbtnUseExchange2003.TabStop = True
        Me.rbtnUseExchange2003.Text = "I use Microsoft Exchange 2003"
        Me.rbtnUseExchange2003.UseVisualStyleBackColor = True
        '
        'rbtnDoNotUseExchange
        '
        Me.rbtnDoNotUseExchange.AutoSize = True
        Me.rbtnDoNotUseExchange.Checked = True
        Me.rbtnDoNotUseExchange.Location = New System.Drawing.Point(3, 3)
        Me.rbtnDoNotUseExchange.Name = "rbtnDoNotUseExchange"
        Me.rbtnDoNotUseExchange.Size = New System.Drawing.Size(133, 17)
        Me.rbtnDoNotUseExchange.TabIndex = 9
        Me.rbtnDoNotUseExchange.TabStop = True
        Me.rbtnDoNotUseExchange.Text = "I do not use Exchange"
        Me.rbtnDoNotUseExchange.UseVisualStyleBackColor = True
        '
        'lblSingleDeveloper
        '
        Me.lblSingleDeveloper.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSingleDeveloper.AutoSize = True
        Me.lblSingleDeveloper.BackColor = System.Drawing.Color.Transparent
        Me.lblSingleDeveloper.Location = New System.Drawing.Point(3, 233)
        Me.lblSingleDeveloper.Name = "lblSingleDeveloper"
        Me.lblSingleDeveloper.Size = New System.Drawing.Size(422, 26)
        Me.lblSingleDeveloper.TabIndex = 0
        Me.lblSingleDeveloper.Text = "For single-developer, subfolders in your Inbox will suffice. For multiple develope" & _
            "rs, the use of public folders to share and centralize tasks is recommended."
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.checkProjectRoot)
        Me.Panel2.Controls.Add(Me.txtProjectRoot)
        Me.Panel2.Controls.Add(Me.btnBrowseProjectRoot)
        Me.Panel2.Location = New System.Drawing.Point(3, 262)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(422, 81)
        Me.Panel2.TabIndex = 45
        '
        'checkProjectRoot
        '
        Me.checkProjectRoot.Location = New System.Drawing.Point(3, 13)
        Me.checkProjectRoot.Name = "checkProjectRoot"
        Me.checkProjectRoot.Size = New System.Drawing.Size(344, 24)
        Me.checkProjectRoot.TabIndex = 8
        Me.checkProjectRoot.Text = "Default Project Root &Path (Favorites Folder Compatability):"
        Me.checkProjectRoot.Visible = False
        '
        'txtProjectRoot
        '
        Me.txtProjectRoot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectRoot.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtProjectRoot.Location = New System.Drawing.Point(35, 48)
        Me.txtProjectRoot.Name = "txtProjectRoot"
        Me.txtProjectRoot.ReadOnly = True
        Me.txtProjectRoot.Size = New System.Drawing.Size(253, 21)
        Me.txtProjectRoot.TabIndex = 6
        Me.txtProjectRoot.Visible = False
        '
        'btnBrowseProjectRoot
        '
        Me.btnBrowseProjectRoot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseProjectRoot.Enabled = False
        Me.btnBrowseProjectRoot.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowseProjectRoot.Location = New System.Drawing.Point(296, 48)
        Me.btnBrowseProjectRoot.Name = "btnBrowseProjectRoot"
        Me.btnBrowseProjectRoot.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseProjectRoot.TabIndex = 7
        Me.btnBrowseProjectRoot.Text = "B&rowse..."
        Me.btnBrowseProjectRoot.Visible = False
        '
        'TabPageGeneral
        '
        Me.TabPageGeneral.Controls.Add(Me.pictureMove)
        Me.TabPageGeneral.Controls.Add(Me.chkMoveInbox)
        Me.TabPageGeneral.Controls.Add(Me.lblTutorialWizardHeading)
        Me.TabPageGeneral.Controls.Add(Me.pnlTutorialWizard)
        Me.TabPageGeneral.Controls.Add(Me.PictureBox13)
        Me.TabPageGeneral.Controls.Add(Me.chkSendReply)
        Me.TabPageGeneral.Controls.Add(Me.PictureBox10)
        Me.TabPageGeneral.Controls.Add(Me.pnlSendReply)
        Me.TabPageGeneral.Controls.Add(Me.chkInfoBlurb)
        Me.TabPageGeneral.Controls.Add(Me.chkPlaySound)
        Me.TabPageGeneral.Controls.Add(Me.pnlPlaySound)
        Me.TabPageGeneral.Controls.Add(Me.PictureBox12)
        Me.TabPageGeneral.Controls.Add(Me.pnlInfoBlurb)
        Me.TabPageGeneral.Controls.Add(Me.PictureBox11)
        Me.TabPageGeneral.Controls.Add(Me.pnlMoveInbox)
        Me.TabPageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGeneral.Name = "TabPageGeneral"
        Me.TabPageGeneral.Size = New System.Drawing.Size(504, 439)
        Me.TabPageGeneral.TabIndex = 0
        Me.TabPageGeneral.Text = "General"
        Me.TabPageGeneral.UseVisualStyleBackColor = True
        '
        'pictureMove
        '
        Me.pictureMove.Image = CType(resources.GetObject("pictureMove.Image"), System.Drawing.Image)
        Me.pictureMove.Location = New System.Drawing.Point(24, 172)
        Me.pictureMove.Name = "pictureMove"
        Me.pictureMove.Size = New System.Drawing.Size(32, 32)
        Me.pictureMove.TabIndex = 37
        Me.pictureMove.TabStop = False
        '
        'chkMoveInbox
        '
        Me.chkMoveInbox.AutoSize = True
        Me.chkMoveInbox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMoveInbox.Location = New System.Drawing.Point(16, 134)
        Me.chkMoveInbox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkMoveInbox.Name = "chkMoveInbox"
        Me.chkMoveInbox.Size = New System.Drawing.Size(234, 17)
        Me.chkMoveInbox.TabIndex = 34
        Me.chkMoveInbox.Text = "&Move Inbox's completed incidents to"
        Me.chkMoveInbox.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'lblTutorialWizardHeading
        '
        Me.lblTutorialWizardHeading.AutoSize = True
        Me.lblTutorialWizardHeading.BackColor = System.Drawing.Color.Transparent
        Me.lblTutorialWizardHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTutorialWizardHeading.Location = New System.Drawing.Point(16, 3)
        Me.lblTutorialWizardHeading.Name = "lblTutorialWizardHeading"
        Me.lblTutorialWizardHeading.Size = New System.Drawing.Size(93, 13)
        Me.lblTutorialWizardHeading.TabIndex = 10
        Me.lblTutorialWizardHeading.Text = "Tutorial Wizard"
        '
        'pnlTutorialWizard
        '
        Me.pnlTutorialWizard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTutorialWizard.Controls.Add(Me.btnStartTutorial)
        Me.pnlTutorialWizard.Controls.Add(Me.pnlSomePanel01)
        Me.pnlTutorialWizard.Controls.Add(Me.lblTutorialWizardText)
        Me.pnlTutorialWizard.Location = New System.Drawing.Point(72, 12)
        Me.pnlTutorialWizard.Name = "pnlTutorialWizard"
        Me.pnlTutorialWizard.Size = New System.Drawing.Size(424, 40)
        Me.pnlTutorialWizard.TabIndex = 33
        '
        'btnStartTutorial
        '
        Me.btnStartTutorial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartTutorial.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStartTutorial.Location = New System.Drawing.Point(341, 8)
        Me.btnStartTutorial.Name = "btnStartTutorial"
        Me.btnStartTutorial.Size = New System.Drawing.Size(75, 23)
        Me.btnStartTutorial.TabIndex = 10
        Me.btnStartTutorial.Text = "&Start"
        '
        'pnlSomePanel01
        '
        Me.pnlSomePanel01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSomePanel01.Controls.Add(Me.lblShowReminder03)
        Me.pnlSomePanel01.Location = New System.Drawing.Point(8, 72)
        Me.pnlSomePanel01.Name = "pnlSomePanel01"
        Me.pnlSomePanel01.Size = New System.Drawing.Size(424, 69)
        Me.pnlSomePanel01.TabIndex = 9
        '
        'lblShowReminder03
        '
        Me.lblShowReminder03.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblShowReminder03.Location = New System.Drawing.Point(8, 17)
        Me.lblShowReminder03.Name = "lblShowReminder03"
        Me.lblShowReminder03.Size = New System.Drawing.Size(408, 17)
        Me.lblShowReminder03.TabIndex = 0
        Me.lblShowReminder03.Text = "Show reminder information on what to do before sending your morning goals."
        '
        'lblTutorialWizardText
        '
        Me.lblTutorialWizardText.BackColor = System.Drawing.Color.Transparent
        Me.lblTutorialWizardText.Location = New System.Drawing.Point(8, 16)
        Me.lblTutorialWizardText.Name = "lblTutorialWizardText"
        Me.lblTutorialWizardText.Size = New System.Drawing.Size(312, 17)
        Me.lblTutorialWizardText.TabIndex = 0
        Me.lblTutorialWizardText.Text = "Using eXtreme Emails! to Manage Projects"
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(24, 21)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox13.TabIndex = 32
        Me.PictureBox13.TabStop = False
        '
        'chkSendReply
        '
        Me.chkSendReply.AutoSize = True
        Me.chkSendReply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendReply.Location = New System.Drawing.Point(16, 58)
        Me.chkSendReply.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkSendReply.Name = "chkSendReply"
        Me.chkSendReply.Size = New System.Drawing.Size(395, 17)
        Me.chkSendReply.TabIndex = 0
        Me.chkSendReply.Text = "&Open a reply addressed to the sender upon completion by default"
        Me.chkSendReply.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(24, 84)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox10.TabIndex = 27
        Me.PictureBox10.TabStop = False
        '
        'pnlSendReply
        '
        Me.pnlSendReply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSendReply.Controls.Add(Me.lblSendReply)
        Me.pnlSendReply.Location = New System.Drawing.Point(72, 76)
        Me.pnlSendReply.Name = "pnlSendReply"
        Me.pnlSendReply.Size = New System.Drawing.Size(424, 60)
        Me.pnlSendReply.TabIndex = 2
        '
        'lblSendReply
        '
        Me.lblSendReply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSendReply.BackColor = System.Drawing.Color.Transparent
        Me.lblSendReply.Location = New System.Drawing.Point(8, 17)
        Me.lblSendReply.Name = "lblSendReply"
        Me.lblSendReply.Size = New System.Drawing.Size(408, 31)
        Me.lblSendReply.TabIndex = 0
        Me.lblSendReply.Text = "Once an Incident has been completed an email will be created with the original ema" & _
            "il and the text in the resolution notes to the original sender."
        '
        'chkInfoBlurb
        '
        Me.chkInfoBlurb.AutoSize = True
        Me.chkInfoBlurb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInfoBlurb.Location = New System.Drawing.Point(16, 363)
        Me.chkInfoBlurb.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkInfoBlurb.Name = "chkInfoBlurb"
        Me.chkInfoBlurb.Size = New System.Drawing.Size(244, 17)
        Me.chkInfoBlurb.TabIndex = 6
        Me.chkInfoBlurb.Text = "&Show information about Morning Goals"
        Me.chkInfoBlurb.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'chkPlaySound
        '
        Me.chkPlaySound.AutoSize = True
        Me.chkPlaySound.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPlaySound.Location = New System.Drawing.Point(16, 227)
        Me.chkPlaySound.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkPlaySound.Name = "chkPlaySound"
        Me.chkPlaySound.Size = New System.Drawing.Size(220, 17)
        Me.chkPlaySound.TabIndex = 3
        Me.chkPlaySound.Text = "&Play sound on Incident completion"
        Me.chkPlaySound.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'pnlPlaySound
        '
        Me.pnlPlaySound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPlaySound.Controls.Add(Me.lblOverEstSndFile)
        Me.pnlPlaySound.Controls.Add(Me.btnBooSoundTest)
        Me.pnlPlaySound.Controls.Add(Me.txtBooSoundFile)
        Me.pnlPlaySound.Controls.Add(Me.btnBooSoundBrowse)
        Me.pnlPlaySound.Controls.Add(Me.btnSoundTest)
        Me.pnlPlaySound.Controls.Add(Me.lblTargetSoundFile)
        Me.pnlPlaySound.Controls.Add(Me.lblPlaySoundText)
        Me.pnlPlaySound.Controls.Add(Me.txtSoundFile)
        Me.pnlPlaySound.Controls.Add(Me.btnSoundBrowse)
        Me.pnlPlaySound.Location = New System.Drawing.Point(72, 236)
        Me.pnlPlaySound.Name = "pnlPlaySound"
        Me.pnlPlaySound.Size = New System.Drawing.Size(424, 128)
        Me.pnlPlaySound.TabIndex = 2
        '
        'lblOverEstSndFile
        '
        Me.lblOverEstSndFile.BackColor = System.Drawing.Color.Transparent
        Me.lblOverEstSndFile.Location = New System.Drawing.Point(8, 80)
        Me.lblOverEstSndFile.Name = "lblOverEstSndFile"
        Me.lblOverEstSndFile.Size = New System.Drawing.Size(144, 17)
        Me.lblOverEstSndFile.TabIndex = 6
        Me.lblOverEstSndFile.Text = "Over Estimate Sound File:"
        '
        'btnBooSoundTest
        '
        Me.btnBooSoundTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBooSoundTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBooSoundTest.Location = New System.Drawing.Point(341, 97)
        Me.btnBooSoundTest.Name = "btnBooSoundTest"
        Me.btnBooSoundTest.Size = New System.Drawing.Size(75, 23)
        Me.btnBooSoundTest.TabIndex = 4
        Me.btnBooSoundTest.Text = "&Test"
        '
        'txtBooSoundFile
        '
        Me.txtBooSoundFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBooSoundFile.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtBooSoundFile.Location = New System.Drawing.Point(16, 97)
        Me.txtBooSoundFile.Name = "txtBooSoundFile"
        Me.txtBooSoundFile.ReadOnly = True
        Me.txtBooSoundFile.Size = New System.Drawing.Size(232, 21)
        Me.txtBooSoundFile.TabIndex = 5
        Me.txtBooSoundFile.Text = "boo_short.wav"
        '
        'btnBooSoundBrowse
        '
        Me.btnBooSoundBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBooSoundBrowse.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnBooSoundBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBooSoundBrowse.Location = New System.Drawing.Point(258, 97)
        Me.btnBooSoundBrowse.Name = "btnBooSoundBrowse"
        Me.btnBooSoundBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBooSoundBrowse.TabIndex = 3
        Me.btnBooSoundBrowse.Text = "&Browse..."
        '
        'btnSoundTest
        '
        Me.btnSoundTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSoundTest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSoundTest.Location = New System.Drawing.Point(341, 48)
        Me.btnSoundTest.Name = "btnSoundTest"
        Me.btnSoundTest.Size = New System.Drawing.Size(75, 23)
        Me.btnSoundTest.TabIndex = 4
        Me.btnSoundTest.Text = "&Test"
        '
        'lblTargetSoundFile
        '
        Me.lblTargetSoundFile.BackColor = System.Drawing.Color.Transparent
        Me.lblTargetSoundFile.Location = New System.Drawing.Point(8, 31)
        Me.lblTargetSoundFile.Name = "lblTargetSoundFile"
        Me.lblTargetSoundFile.Size = New System.Drawing.Size(119, 17)
        Me.lblTargetSoundFile.TabIndex = 1
        Me.lblTargetSoundFile.Text = "On Target Sound File:"
        '
        'lblPlaySoundText
        '
        Me.lblPlaySoundText.BackColor = System.Drawing.Color.Transparent
        Me.lblPlaySoundText.Location = New System.Drawing.Point(8, 12)
        Me.lblPlaySoundText.Name = "lblPlaySoundText"
        Me.lblPlaySoundText.Size = New System.Drawing.Size(408, 17)
        Me.lblPlaySoundText.TabIndex = 0
        Me.lblPlaySoundText.Text = "Receive your much needed round-of-applause or boos on cue."
        '
        'txtSoundFile
        '
        Me.txtSoundFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSoundFile.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtSoundFile.Location = New System.Drawing.Point(16, 48)
        Me.txtSoundFile.Name = "txtSoundFile"
        Me.txtSoundFile.ReadOnly = True
        Me.txtSoundFile.Size = New System.Drawing.Size(232, 21)
        Me.txtSoundFile.TabIndex = 2
        Me.txtSoundFile.Text = "applause_short.wav"
        '
        'btnSoundBrowse
        '
        Me.btnSoundBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSoundBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSoundBrowse.Location = New System.Drawing.Point(258, 48)
        Me.btnSoundBrowse.Name = "btnSoundBrowse"
        Me.btnSoundBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnSoundBrowse.TabIndex = 3
        Me.btnSoundBrowse.Text = "&Browse..."
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(24, 380)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox12.TabIndex = 27
        Me.PictureBox12.TabStop = False
        '
        'pnlInfoBlurb
        '
        Me.pnlInfoBlurb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlInfoBlurb.Controls.Add(Me.lblShowReminder01)
        Me.pnlInfoBlurb.Location = New System.Drawing.Point(72, 372)
        Me.pnlInfoBlurb.Name = "pnlInfoBlurb"
        Me.pnlInfoBlurb.Size = New System.Drawing.Size(424, 36)
        Me.pnlInfoBlurb.TabIndex = 8
        '
        'lblShowReminder01
        '
        Me.lblShowReminder01.BackColor = System.Drawing.Color.Transparent
        Me.lblShowReminder01.Location = New System.Drawing.Point(8, 17)
        Me.lblShowReminder01.Name = "lblShowReminder01"
        Me.lblShowReminder01.Size = New System.Drawing.Size(408, 17)
        Me.lblShowReminder01.TabIndex = 0
        Me.lblShowReminder01.Text = "Show reminder information on what to do before sending your morning goals."
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(24, 268)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox11.TabIndex = 27
        Me.PictureBox11.TabStop = False
        '
        'pnlMoveInbox
        '
        Me.pnlMoveInbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMoveInbox.Controls.Add(Me.lnkExchangeReporter)
        Me.pnlMoveInbox.Controls.Add(Me.lblMoveInboxCompleted)
        Me.pnlMoveInbox.Controls.Add(Me.btnPickCompleteFolder)
        Me.pnlMoveInbox.Controls.Add(Me.txtInboxCompletedFolder)
        Me.pnlMoveInbox.Location = New System.Drawing.Point(72, 140)
        Me.pnlMoveInbox.Name = "pnlMoveInbox"
        Me.pnlMoveInbox.Size = New System.Drawing.Size(424, 88)
        Me.pnlMoveInbox.TabIndex = 35
        '
        'lnkExchangeReporter
        '
        Me.lnkExchangeReporter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkExchangeReporter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lnkExchangeReporter.LinkArea = New System.Windows.Forms.LinkArea(84, 7)
        Me.lnkExchangeReporter.Location = New System.Drawing.Point(16, 56)
        Me.lnkExchangeReporter.Name = "lnkExchangeReporter"
        Me.lnkExchangeReporter.Size = New System.Drawing.Size(400, 32)
        Me.lnkExchangeReporter.TabIndex = 3
        Me.lnkExchangeReporter.TabStop = True
        Me.lnkExchangeReporter.Text = "We have a program called CYVETO Exchange Reporter that generates reports on the inbo" & _
            "x. More..."
        Me.lnkExchangeReporter.UseCompatibleTextRendering = True
        '
        'lblMoveInboxCompleted
        '
        Me.lblMoveInboxCompleted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMoveInboxCompleted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblMoveInboxCompleted.LinkArea = New System.Windows.Forms.LinkArea(31, 32)
        Me.lblMoveInboxCompleted.Location = New System.Drawing.Point(16, 40)
        Me.lblMoveInboxCompleted.Name = "lblMoveInboxCompleted"
        Me.lblMoveInboxCompleted.Size = New System.Drawing.Size(328, 16)
        Me.lblMoveInboxCompleted.TabIndex = 2
        Me.lblMoveInboxCompleted.TabStop = True
        Me.lblMoveInboxCompleted.Text = "Note: this is done because the Inbox should be a Task List Only"
        Me.lblMoveInboxCompleted.UseCompatibleTextRendering = True
        '
        'btnPickCompleteFolder
        '
        Me.btnPickCompleteFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPickCompleteFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPickCompleteFolder.Location = New System.Drawing.Point(341, 16)
        Me.btnPickCompleteFolder.Name = "btnPickCompleteFolder"
        Me.btnPickCompleteFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnPickCompleteFolder.TabIndex = 1
        Me.btnPickCompleteFolder.Text = "&Browse..."
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageGeneral)
        Me.TabControl1.Controls.Add(Me.TabPageExchange)
        Me.TabControl1.Controls.Add(Me.TabPageTeamSystem)
        Me.TabControl1.Controls.Add(Me.TabPageAdvance)
        Me.TabControl1.Controls.Add(Me.TabPageTimer)
        Me.TabControl1.Controls.Add(Me.TabPageOther)
        Me.TabControl1.Location = New System.Drawing.Point(10, 72)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(512, 465)
        Me.TabControl1.TabIndex = 1
        '
        'TabPageAdvance
        '
        Me.TabPageAdvance.Controls.Add(Me.lblShowZeros)
        Me.TabPageAdvance.Controls.Add(Me.Panel11)
        Me.TabPageAdvance.Controls.Add(Me.lnkzsCompleted)
        Me.TabPageAdvance.Controls.Add(Me.chkZsCompleted)
        Me.TabPageAdvance.Controls.Add(Me.lnkeXtremeEmailsView)
        Me.TabPageAdvance.Controls.Add(Me.Panel6)
        Me.TabPageAdvance.Controls.Add(Me.chkEnableLogging)
        Me.TabPageAdvance.Controls.Add(Me.Panel7)
        Me.TabPageAdvance.Controls.Add(Me.pnlEnableLogging)
        Me.TabPageAdvance.Controls.Add(Me.chkApplyViewWhenSavingIncident)
        Me.TabPageAdvance.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAdvance.Name = "TabPageAdvance"
        Me.TabPageAdvance.Size = New System.Drawing.Size(504, 439)
        Me.TabPageAdvance.TabIndex = 7
        Me.TabPageAdvance.Text = "Advanced"
        Me.TabPageAdvance.UseVisualStyleBackColor = True
        '
        'lblShowZeros
        '
        Me.lblShowZeros.AutoSize = True
        Me.lblShowZeros.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShowZeros.Location = New System.Drawing.Point(24, 287)
        Me.lblShowZeros.Name = "lblShowZeros"
        Me.lblShowZeros.Size = New System.Drawing.Size(152, 13)
        Me.lblShowZeros.TabIndex = 63
        Me.lblShowZeros.Text = "Show zeros on reports as:"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.rbtnNumber)
        Me.Panel11.Controls.Add(Me.rbtnDash)
        Me.Panel11.Controls.Add(Me.rbtnNull)
        Me.Panel11.Location = New System.Drawing.Point(6, 303)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(192, 82)
        Me.Panel11.TabIndex = 62
        '
        'rbtnNumber
        '
        Me.rbtnNumber.AutoSize = True
        Me.rbtnNumber.Location = New System.Drawing.Point(3, 53)
        Me.rbtnNumber.Name = "rbtnNumber"
        Me.rbtnNumber.Size = New System.Drawing.Size(120, 17)
        Me.rbtnNumber.TabIndex = 2
        Me.rbtnNumber.Tag = "number"
        Me.rbtnNumber.Text = "Number e.g. '00:00'"
        Me.rbtnNumber.UseVisualStyleBackColor = True
        '
        'rbtnDash
        '
        Me.rbtnDash.AutoSize = True
        Me.rbtnDash.Location = New System.Drawing.Point(3, 30)
        Me.rbtnDash.Name = "rbtnDash"
        Me.rbtnDash.Size = New System.Drawing.Size(167, 17)
        Me.rbtnDash.TabIndex = 1
        Me.rbtnDash.Tag = "dash"
        Me.rbtnDash.Text = "Dash e.g. ' - ' (recommended)"
        Me.rbtnDash.UseVisualStyleBackColor = True
        '
        'rbtnNull
        '
        Me.rbtnNull.AutoSize = True
        Me.rbtnNull.Location = New System.Drawing.Point(3, 7)
        Me.rbtnNull.Name = "rbtnNull"
        Me.rbtnNull.Size = New System.Drawing.Size(42, 17)
        Me.rbtnNull.TabIndex = 0
        Me.rbtnNull.Tag = "null"
        Me.rbtnNull.Text = "Null"
        Me.rbtnNull.UseVisualStyleBackColor = True
        '
        'lnkzsCompleted
        '
        Me.lnkzsCompleted.AutoSize = True
        Me.lnkzsCompleted.Location = New System.Drawing.Point(26, 251)
        Me.lnkzsCompleted.Name = "lnkzsCompleted"
        Me.lnkzsCompleted.Size = New System.Drawing.Size(43, 13)
        Me.lnkzsCompleted.TabIndex = 61
        Me.lnkzsCompleted.TabStop = True
        Me.lnkzsCompleted.Text = "More..."
        '
        'chkZsCompleted
        '
        Me.chkZsCompleted.AutoSize = True
        Me.chkZsCompleted.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkZsCompleted.Location = New System.Drawing.Point(7, 231)
        Me.chkZsCompleted.Name = "chkZsCompleted"
        Me.chkZsCompleted.Size = New System.Drawing.Size(472, 17)
        Me.chkZsCompleted.TabIndex = 50
        Me.chkZsCompleted.Text = "Automatically &create ""zsCompleted"" folder when saving items (recommended)"
        Me.chkZsCompleted.UseVisualStyleBackColor = True
        '
        'lnkeXtremeEmailsView
        '
        Me.lnkeXtremeEmailsView.AutoSize = True
        Me.lnkeXtremeEmailsView.Location = New System.Drawing.Point(26, 189)
        Me.lnkeXtremeEmailsView.Name = "lnkeXtremeEmailsView"
        Me.lnkeXtremeEmailsView.Size = New System.Drawing.Size(43, 13)
        Me.lnkeXtremeEmailsView.TabIndex = 60
        Me.lnkeXtremeEmailsView.TabStop = True
        Me.lnkeXtremeEmailsView.Text = "More..."
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.Controls.Add(Me.lblEnableLogging)
        Me.Panel6.Controls.Add(Me.PictureBox8)
        Me.Panel6.Location = New System.Drawing.Point(6, 27)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(484, 43)
        Me.Panel6.TabIndex = 59
        '
        'lblEnableLogging
        '
        Me.lblEnableLogging.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEnableLogging.BackColor = System.Drawing.Color.Transparent
        Me.lblEnableLogging.Location = New System.Drawing.Point(58, 3)
        Me.lblEnableLogging.Name = "lblEnableLogging"
        Me.lblEnableLogging.Size = New System.Drawing.Size(422, 32)
        Me.lblEnableLogging.TabIndex = 0
        Me.lblEnableLogging.Text = "Enables users to keeps track of where each Incident moves to just in case the Inc" & _
            "ident was moved to an unexpected place or can not be found."
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(12, 3)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox8.TabIndex = 43
        Me.PictureBox8.TabStop = False
        '
        'chkEnableLogging
        '
        Me.chkEnableLogging.AutoSize = True
        Me.chkEnableLogging.BackColor = System.Drawing.Color.Transparent
        Me.chkEnableLogging.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableLogging.Location = New System.Drawing.Point(7, 6)
        Me.chkEnableLogging.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkEnableLogging.Name = "chkEnableLogging"
        Me.chkEnableLogging.Size = New System.Drawing.Size(180, 17)
        Me.chkEnableLogging.TabIndex = 53
        Me.chkEnableLogging.Text = "&Enable Logging of Incidents"
        Me.chkEnableLogging.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkEnableLogging.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel7.AutoSize = True
        Me.Panel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel7.Location = New System.Drawing.Point(10, 94)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(0, 0)
        Me.Panel7.TabIndex = 54
        '
        'pnlEnableLogging
        '
        Me.pnlEnableLogging.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEnableLogging.Controls.Add(Me.lblFileName)
        Me.pnlEnableLogging.Controls.Add(Me.txtFileName)
        Me.pnlEnableLogging.Controls.Add(Me.btnFileNameFind)
        Me.pnlEnableLogging.Controls.Add(Me.btnView)
        Me.pnlEnableLogging.Location = New System.Drawing.Point(7, 70)
        Me.pnlEnableLogging.Name = "pnlEnableLogging"
        Me.pnlEnableLogging.Size = New System.Drawing.Size(484, 85)
        Me.pnlEnableLogging.TabIndex = 52
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Location = New System.Drawing.Point(8, 15)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(168, 18)
        Me.lblFileName.TabIndex = 1
        Me.lblFileName.Text = "File Name"
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Location = New System.Drawing.Point(32, 41)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(276, 21)
        Me.txtFileName.TabIndex = 2
        Me.txtFileName.Text = "C:\IncidentPRO\Log.xml"
        '
        'btnFileNameFind
        '
        Me.btnFileNameFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileNameFind.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFileNameFind.Location = New System.Drawing.Point(316, 41)
        Me.btnFileNameFind.Name = "btnFileNameFind"
        Me.btnFileNameFind.Size = New System.Drawing.Size(75, 23)
        Me.btnFileNameFind.TabIndex = 3
        Me.btnFileNameFind.Text = "&Browse..."
        '
        'btnView
        '
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnView.Location = New System.Drawing.Point(399, 41)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(75, 23)
        Me.btnView.TabIndex = 4
        Me.btnView.Text = "&View"
        '
        'chkApplyViewWhenSavingIncident
        '
        Me.chkApplyViewWhenSavingIncident.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkApplyViewWhenSavingIncident.BackColor = System.Drawing.Color.Transparent
        Me.chkApplyViewWhenSavingIncident.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApplyViewWhenSavingIncident.Location = New System.Drawing.Point(7, 161)
        Me.chkApplyViewWhenSavingIncident.Name = "chkApplyViewWhenSavingIncident"
        Me.chkApplyViewWhenSavingIncident.Size = New System.Drawing.Size(484, 41)
        Me.chkApplyViewWhenSavingIncident.TabIndex = 55
        Me.chkApplyViewWhenSavingIncident.Text = "&Automatically apply ""CYVETO eXtreme Emails View"" (recommended)"
        Me.chkApplyViewWhenSavingIncident.UseVisualStyleBackColor = False
        '
        'TabPageTimer
        '
        Me.TabPageTimer.Controls.Add(Me.Label4)
        Me.TabPageTimer.Controls.Add(Me.Panel12)
        Me.TabPageTimer.Controls.Add(Me.Label3)
        Me.TabPageTimer.Controls.Add(Me.pnlTimerOpacity)
        Me.TabPageTimer.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTimer.Name = "TabPageTimer"
        Me.TabPageTimer.Size = New System.Drawing.Size(504, 439)
        Me.TabPageTimer.TabIndex = 6
        Me.TabPageTimer.Text = "Timer"
        Me.TabPageTimer.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 18)
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "Timer Log"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(15, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(185, 18)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Set Incident Log Timer Opacity"
        '
        'pnlTimerOpacity
        '
        Me.pnlTimerOpacity.Controls.Add(Me.PictureBox2)
        Me.pnlTimerOpacity.Controls.Add(Me.Label2)
        Me.pnlTimerOpacity.Controls.Add(Me.Label1)
        Me.pnlTimerOpacity.Controls.Add(Me.numTimerOpacity)
        Me.pnlTimerOpacity.Location = New System.Drawing.Point(15, 39)
        Me.pnlTimerOpacity.Name = "pnlTimerOpacity"
        Me.pnlTimerOpacity.Size = New System.Drawing.Size(474, 35)
        Me.pnlTimerOpacity.TabIndex = 58
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.clock
        Me.PictureBox2.Location = New System.Drawing.Point(5, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(232, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "%"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(41, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Incident Log Timer Opacity"
        '
        'numTimerOpacity
        '
        Me.numTimerOpacity.Location = New System.Drawing.Point(189, 7)
        Me.numTimerOpacity.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numTimerOpacity.Name = "numTimerOpacity"
        Me.numTimerOpacity.Size = New System.Drawing.Size(42, 21)
        Me.numTimerOpacity.TabIndex = 0
        Me.numTimerOpacity.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'eXtremeEmailsVersionStatus
        '
        Me.eXtremeEmailsVersionStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.eXtremeEmailsVersionStatus.AutoCheck = True
        Me.eXtremeEmailsVersionStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eXtremeEmailsVersionStatus.Location = New System.Drawing.Point(16, 539)
        Me.eXtremeEmailsVersionStatus.Name = "eXtremeEmailsVersionStatus"
        Me.eXtremeEmailsVersionStatus.ProductCurrentVersion = CYVETO.Framework.WindowsUI.MessageBoxHelper.ProductVersion.ToString(2)
        Me.eXtremeEmailsVersionStatus.ProductDownloadID = "ExEml1"
        Me.eXtremeEmailsVersionStatus.ProductWebServiceURL = "http://webservices.vendor.example/downloads/download.asmx"
        Me.eXtremeEmailsVersionStatus.Size = New System.Drawing.Size(192, 24)
        Me.eXtremeEmailsVersionStatus.TabIndex = 41
        '
        'OptionsFormStatusStrip
        '
        Me.OptionsFormStatusStrip.AutoSize = False
        Me.OptionsFormStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.OptionsFormStatusStrip.Location = New System.Drawing.Point(0, 574)
        Me.OptionsFormStatusStrip.Name = "OptionsFormStatusStrip"
        Me.OptionsFormStatusStrip.Size = New System.Drawing.Size(536, 22)
        Me.OptionsFormStatusStrip.TabIndex = 42
        Me.OptionsFormStatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(140, 17)
        Me.ToolStripStatusLabel2.Text = "Load time: 0.00 seconds"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(106, 17)
        Me.ToolStripStatusLabel1.Text = "(TFS: Connecting...)"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'BGWorker
        '
        Me.BGWorker.WorkerReportsProgress = True
        Me.BGWorker.WorkerSupportsCancellation = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(365, 540)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 43
        Me.btnOK.Text = "OK"
        '
        'OptionsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(536, 596)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.OptionsFormStatusStrip)
        Me.Controls.Add(Me.eXtremeEmailsVersionStatus)
        Me.Controls.Add(Me.pnlOptionsTop)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(544, 623)
        Me.Name = "OptionsForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "CYVETO eXtreme Emails! - Options"
        CType(Me.mErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOptionsTop.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTeamSystem.ResumeLayout(False)
        Me.TabPageTeamSystem.PerformLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTFS.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.picBoxTFS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.TabPageOther.ResumeLayout(False)
        Me.TabPageOther.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel7.ResumeLayout(False)
        Me.FlowLayoutPanel7.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel8.ResumeLayout(False)
        Me.FlowLayoutPanel8.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageExchange.ResumeLayout(False)
        Me.TabPageExchange.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUseExchange.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlExchangeServer.ResumeLayout(False)
        Me.pnlExchangeServer.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPageGeneral.ResumeLayout(False)
        Me.TabPageGeneral.PerformLayout()
        CType(Me.pictureMove, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTutorialWizard.ResumeLayout(False)
        Me.pnlSomePanel01.ResumeLayout(False)
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSendReply.ResumeLayout(False)
        Me.pnlPlaySound.ResumeLayout(False)
        Me.pnlPlaySound.PerformLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoBlurb.ResumeLayout(False)
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMoveInbox.ResumeLayout(False)
        Me.pnlMoveInbox.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageAdvance.ResumeLayout(False)
        Me.TabPageAdvance.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEnableLogging.ResumeLayout(False)
        Me.pnlEnableLogging.PerformLayout()
        Me.TabPageTimer.ResumeLayout(False)
        Me.pnlTimerOpacity.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTimerOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsFormStatusStrip.ResumeLayout(False)
        Me.OptionsFormStatusStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
