Namespace GalreZa
Partial Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IncidentForm))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnRefreshData = New System.Windows.Forms.Button()
        Me.btnResolveName = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtRequestedBy = New System.Windows.Forms.TextBox()
        Me.mErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtAllocatedTo = New System.Windows.Forms.TextBox()
        Me.dtpDateCompleted = New System.Windows.Forms.DateTimePicker()
        Me.txtDestinationFolder = New System.Windows.Forms.TextBox()
        Me.txtDateCreated = New CYVETO.Framework.WindowsUI.UpdateByControl()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.txtIncidentID = New System.Windows.Forms.TextBox()
        Me.txtWorkItemID = New System.Windows.Forms.TextBox()
        Me.cboPriority = New System.Windows.Forms.ComboBox()
        Me.dtpDateRequired = New System.Windows.Forms.DateTimePicker()
        Me.txtDateCreate = New System.Windows.Forms.TextBox()
        Me.cboActualTime = New System.Windows.Forms.ComboBox()
        Me.pnlTopHeading = New System.Windows.Forms.Panel()
        Me.lblIncident = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTrackDetails = New System.Windows.Forms.Label()
        Me.lblIncidentHidden = New System.Windows.Forms.Label()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPageGeneral = New System.Windows.Forms.TabPage()
        Me.pnlEstimateTimesOuter = New System.Windows.Forms.Panel()
        Me.llblEstimateTimes = New System.Windows.Forms.LinkLabel()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.pnlEstimateTimesInner = New System.Windows.Forms.Panel()
        Me.llblPriorityNum = New System.Windows.Forms.LinkLabel()
        Me.llblPriority = New System.Windows.Forms.LinkLabel()
        Me.llblEstimatedTime = New System.Windows.Forms.LinkLabel()
        Me.updPriorityNo = New EdwardForgacs.Components.WindowsUI.ThemedNumericUpDown()
        Me.tipAdditional = New CYVETO.Framework.WindowsUI.TipLabel()
        Me.chkAdditionalItem = New System.Windows.Forms.CheckBox()
        Me.cboEstimatedTime = New System.Windows.Forms.ComboBox()
        Me.lblDateRequired = New System.Windows.Forms.Label()
        Me.TipLabel3 = New CYVETO.Framework.WindowsUI.TipLabel()
        Me.pnlStatusOuter = New System.Windows.Forms.Panel()
        Me.llblStatusValues = New System.Windows.Forms.LinkLabel()
        Me.pnlStatusInner = New System.Windows.Forms.Panel()
        Me.txtTimerTime = New System.Windows.Forms.TextBox()
        Me.lblTimerTime = New System.Windows.Forms.LinkLabel()
        Me.llblActualTime = New System.Windows.Forms.LinkLabel()
        Me.llblStatus = New System.Windows.Forms.LinkLabel()
        Me.llblDateCompleted = New System.Windows.Forms.LinkLabel()
        Me.btnStatusConfig = New System.Windows.Forms.Button()
        Me.chkSendReply = New System.Windows.Forms.CheckBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.pnlEmailSubject = New System.Windows.Forms.Panel()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.txtEmailSubject = New System.Windows.Forms.TextBox()
        Me.lblEmailSubject = New System.Windows.Forms.Label()
        Me.TabPageProject = New System.Windows.Forms.TabPage()
        Me.pnlHistoryOuter = New System.Windows.Forms.Panel()
        Me.TipLabel4 = New CYVETO.Framework.WindowsUI.TipLabel()
        Me.txtVersionNumber = New System.Windows.Forms.TextBox()
        Me.lblAssemblyInfoVersion = New System.Windows.Forms.Label()
        Me.btnAssemblyInfoBrowse = New System.Windows.Forms.Button()
        Me.llblHistory = New System.Windows.Forms.LinkLabel()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.pnlHistoryInner = New System.Windows.Forms.Panel()
        Me.llblDateCreated = New System.Windows.Forms.LinkLabel()
        Me.llblDateUpdated = New System.Windows.Forms.LinkLabel()
        Me.llblIncidentID = New System.Windows.Forms.LinkLabel()
        Me.txtDateUpdate = New System.Windows.Forms.TextBox()
        Me.pnlProjectDetailsOuter = New System.Windows.Forms.Panel()
        Me.llblProjectDetails = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnlProjectDetailsInner = New System.Windows.Forms.Panel()
        Me.lblOWA = New System.Windows.Forms.LinkLabel()
        Me.llblProjectFolder = New System.Windows.Forms.LinkLabel()
        Me.txtItemURL = New System.Windows.Forms.TextBox()
        Me.TipLabel1 = New CYVETO.Framework.WindowsUI.TipLabel()
        Me.btnAlterDestination = New System.Windows.Forms.Button()
        Me.TipLabel2 = New CYVETO.Framework.WindowsUI.TipLabel()
        Me.pnlAllocationOuter = New System.Windows.Forms.Panel()
        Me.llblAllocation = New System.Windows.Forms.LinkLabel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.pnlAllocationInner = New System.Windows.Forms.Panel()
        Me.llblAllocatedTo = New System.Windows.Forms.LinkLabel()
        Me.llbl = New System.Windows.Forms.LinkLabel()
        Me.btnCheckName = New System.Windows.Forms.Button()
        Me.TabPageTeamSystem = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblConfigureTFS = New System.Windows.Forms.Label()
        Me.chkUseTeamSystem = New System.Windows.Forms.CheckBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.pnlTFS = New System.Windows.Forms.Panel()
        Me.btnConfigureTFS = New System.Windows.Forms.Button()
        Me.btnRefreshProj = New System.Windows.Forms.Button()
        Me.llblWorkItemID = New System.Windows.Forms.LinkLabel()
        Me.llblTeamProject = New System.Windows.Forms.LinkLabel()
        Me.cboProjects = New System.Windows.Forms.ComboBox()
        Me.btnWorkItemDetail = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTimeSheetSum = New System.Windows.Forms.TextBox()
        Me.dgvTimeSheet = New System.Windows.Forms.DataGridView()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.imgMoveEmail = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.editBalloonToolTip = New EdwardForgacs.Components.WindowsUI.EditBalloonToolTip()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ProjectCollectionBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.Process1 = New System.Diagnostics.Process()
        Me.TimerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.LnkToCYVETO = New System.Windows.Forms.LinkLabel()
        CType(Me.mErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopHeading.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.TabPageGeneral.SuspendLayout()
        Me.pnlEstimateTimesOuter.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEstimateTimesInner.SuspendLayout()
        CType(Me.updPriorityNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStatusOuter.SuspendLayout()
        Me.pnlStatusInner.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEmailSubject.SuspendLayout()
        Me.TabPageProject.SuspendLayout()
        Me.pnlHistoryOuter.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHistoryInner.SuspendLayout()
        Me.pnlProjectDetailsOuter.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProjectDetailsInner.SuspendLayout()
        Me.pnlAllocationOuter.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAllocationInner.SuspendLayout()
        Me.TabPageTeamSystem.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTFS.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvTimeSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgMoveEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectCollectionBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.TimerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mErrorProvider.SetIconAlignment(Me.btnOK, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.ImageIndex = 0
        Me.btnOK.Location = New System.Drawing.Point(363, 476)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&Save"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnRefreshData
        '
        Me.btnRefreshData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshData.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefreshData.CausesValidation = False
        Me.btnRefreshData.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRefreshData.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefreshData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRefreshData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefreshData.Location = New System.Drawing.Point(8, 477)
        Me.btnRefreshData.Name = "btnRefreshData"
        Me.btnRefreshData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRefreshData.Size = New System.Drawing.Size(75, 23)
        Me.btnRefreshData.TabIndex = 1
        Me.btnRefreshData.Text = "&Reset"
        Me.btnRefreshData.UseVisualStyleBackColor = False
        '
        'btnResolveName
        '
        Me.btnResolveName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResolveName.BackColor = System.Drawing.SystemColors.Control
        Me.btnResolveName.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnResolveName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnResolveName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResolveName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnResolveName.Location = New System.Drawing.Point(342, 46)
        Me.btnResolveName.Name = "btnResolveName"
        Me.btnResolveName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnResolveName.Size = New System.Drawing.Size(75, 23)
        Me.btnResolveName.TabIndex = 2
        Me.btnResolveName.Text = "Chec&k Name"
        Me.btnResolveName.UseVisualStyleBackColor = False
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
        Me.btnCancel.Location = New System.Drawing.Point(443, 476)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'txtRequestedBy
        '
        Me.txtRequestedBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRequestedBy.BackColor = System.Drawing.Color.White
        Me.txtRequestedBy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mErrorProvider.SetIconAlignment(Me.txtRequestedBy, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtRequestedBy.Location = New System.Drawing.Point(96, 17)
        Me.txtRequestedBy.Name = "txtRequestedBy"
        Me.txtRequestedBy.Size = New System.Drawing.Size(240, 21)
        Me.txtRequestedBy.TabIndex = 0
        Me.txtRequestedBy.Tag = "Mandatory"
        '
        'mErrorProvider
        '
        Me.mErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.mErrorProvider.ContainerControl = Me
        Me.mErrorProvider.DataMember = ""
        '
        'txtAllocatedTo
        '
        Me.txtAllocatedTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAllocatedTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mErrorProvider.SetIconAlignment(Me.txtAllocatedTo, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtAllocatedTo.Location = New System.Drawing.Point(96, 47)
        Me.txtAllocatedTo.Name = "txtAllocatedTo"
        Me.txtAllocatedTo.Size = New System.Drawing.Size(240, 21)
        Me.txtAllocatedTo.TabIndex = 1
        Me.txtAllocatedTo.Tag = ""
        '
        'dtpDateCompleted
        '
        Me.dtpDateCompleted.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpDateCompleted.Checked = False
        Me.dtpDateCompleted.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mErrorProvider.SetIconAlignment(Me.dtpDateCompleted, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.dtpDateCompleted.Location = New System.Drawing.Point(112, 33)
        Me.dtpDateCompleted.Name = "dtpDateCompleted"
        Me.dtpDateCompleted.ShowCheckBox = True
        Me.dtpDateCompleted.Size = New System.Drawing.Size(100, 21)
        Me.dtpDateCompleted.TabIndex = 0
        '
        'txtDestinationFolder
        '
        Me.txtDestinationFolder.AcceptsReturn = True
        Me.txtDestinationFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDestinationFolder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDestinationFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinationFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mErrorProvider.SetIconAlignment(Me.txtDestinationFolder, System.Windows.Forms.ErrorIconAlignment.BottomRight)
        Me.txtDestinationFolder.Location = New System.Drawing.Point(96, 17)
        Me.txtDestinationFolder.MaxLength = 0
        Me.txtDestinationFolder.Multiline = True
        Me.txtDestinationFolder.Name = "txtDestinationFolder"
        Me.txtDestinationFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDestinationFolder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDestinationFolder.Size = New System.Drawing.Size(240, 39)
        Me.txtDestinationFolder.TabIndex = 0
        Me.txtDestinationFolder.TabStop = False
        '
        'txtDateCreated
        '
        Me.txtDateCreated.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateCreated.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateCreated.CreatedBy = ""
        Me.txtDateCreated.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDateCreated.Enabled = False
        Me.txtDateCreated.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.txtDateCreated.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateCreated.ForeColor = System.Drawing.Color.Red
        Me.mErrorProvider.SetIconAlignment(Me.txtDateCreated, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtDateCreated.Location = New System.Drawing.Point(272, -8)
        Me.txtDateCreated.Name = "txtDateCreated"
        Me.txtDateCreated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDateCreated.Size = New System.Drawing.Size(168, 50)
        Me.txtDateCreated.TabIndex = 3
        Me.txtDateCreated.TabStop = False
        Me.txtDateCreated.TextBoxWidth = 72
        Me.txtDateCreated.UpdatedBy = ""
        Me.txtDateCreated.Visible = False
        '
        'cboStatus
        '
        Me.cboStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mErrorProvider.SetIconAlignment(Me.cboStatus, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.cboStatus.Location = New System.Drawing.Point(112, 93)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(100, 21)
        Me.cboStatus.TabIndex = 2
        '
        'txtIncidentID
        '
        Me.txtIncidentID.AcceptsReturn = True
        Me.txtIncidentID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIncidentID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtIncidentID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIncidentID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mErrorProvider.SetIconAlignment(Me.txtIncidentID, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtIncidentID.Location = New System.Drawing.Point(96, 10)
        Me.txtIncidentID.MaxLength = 0
        Me.txtIncidentID.Name = "txtIncidentID"
        Me.txtIncidentID.ReadOnly = True
        Me.txtIncidentID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIncidentID.Size = New System.Drawing.Size(120, 21)
        Me.txtIncidentID.TabIndex = 11
        Me.txtIncidentID.TabStop = False
        '
        'txtWorkItemID
        '
        Me.txtWorkItemID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWorkItemID.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtWorkItemID.Enabled = False
        Me.txtWorkItemID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mErrorProvider.SetIconAlignment(Me.txtWorkItemID, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.txtWorkItemID.Location = New System.Drawing.Point(111, 75)
        Me.txtWorkItemID.Name = "txtWorkItemID"
        Me.txtWorkItemID.ReadOnly = True
        Me.txtWorkItemID.Size = New System.Drawing.Size(93, 21)
        Me.txtWorkItemID.TabIndex = 7
        Me.txtWorkItemID.Tag = "Mandatory"
        '
        'cboPriority
        '
        Me.cboPriority.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriority.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mErrorProvider.SetIconAlignment(Me.cboPriority, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.cboPriority.Location = New System.Drawing.Point(112, 37)
        Me.cboPriority.Name = "cboPriority"
        Me.cboPriority.Size = New System.Drawing.Size(100, 21)
        Me.cboPriority.TabIndex = 1
        '
        'dtpDateRequired
        '
        Me.dtpDateRequired.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpDateRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDateRequired.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.mErrorProvider.SetIconAlignment(Me.dtpDateRequired, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.dtpDateRequired.Location = New System.Drawing.Point(376, 2)
        Me.dtpDateRequired.Name = "dtpDateRequired"
        Me.dtpDateRequired.ShowCheckBox = True
        Me.dtpDateRequired.Size = New System.Drawing.Size(94, 21)
        Me.dtpDateRequired.TabIndex = 0
        Me.dtpDateRequired.Visible = False
        '
        'txtDateCreate
        '
        Me.txtDateCreate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateCreate.Location = New System.Drawing.Point(96, 42)
        Me.txtDateCreate.Name = "txtDateCreate"
        Me.txtDateCreate.ReadOnly = True
        Me.txtDateCreate.Size = New System.Drawing.Size(240, 21)
        Me.txtDateCreate.TabIndex = 0
        '
        'cboActualTime
        '
        Me.cboActualTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboActualTime.Items.AddRange(New Object() {"", "00:00", "00:15", "00:30", "01:00", "01:30", "02:00", "03:00", "04:00", "06:00", "08:00", "12:00"})
        Me.cboActualTime.Location = New System.Drawing.Point(112, 63)
        Me.cboActualTime.MaxLength = 6
        Me.cboActualTime.Name = "cboActualTime"
        Me.cboActualTime.Size = New System.Drawing.Size(100, 21)
        Me.cboActualTime.TabIndex = 1
        '
        'pnlTopHeading
        '
        Me.pnlTopHeading.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTopHeading.Controls.Add(Me.lblIncident)
        Me.pnlTopHeading.Controls.Add(Me.PictureBox1)
        Me.pnlTopHeading.Controls.Add(Me.lblTrackDetails)
        Me.pnlTopHeading.Controls.Add(Me.lblIncidentHidden)
        Me.pnlTopHeading.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopHeading.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopHeading.Name = "pnlTopHeading"
        Me.pnlTopHeading.Size = New System.Drawing.Size(533, 95)
        Me.pnlTopHeading.TabIndex = 0
        '
        'lblIncident
        '
        Me.lblIncident.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIncident.Font = New System.Drawing.Font("Franklin Gothic Medium", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncident.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIncident.Location = New System.Drawing.Point(16, 9)
        Me.lblIncident.Name = "lblIncident"
        Me.lblIncident.Size = New System.Drawing.Size(104, 25)
        Me.lblIncident.TabIndex = 0
        Me.lblIncident.Text = "Incident"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(317, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(216, 93)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblTrackDetails
        '
        Me.lblTrackDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTrackDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTrackDetails.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrackDetails.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTrackDetails.Location = New System.Drawing.Point(40, 43)
        Me.lblTrackDetails.Name = "lblTrackDetails"
        Me.lblTrackDetails.Size = New System.Drawing.Size(251, 28)
        Me.lblTrackDetails.TabIndex = 1
        Me.lblTrackDetails.Text = "Track details about your incident"
        '
        'lblIncidentHidden
        '
        Me.lblIncidentHidden.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIncidentHidden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblIncidentHidden.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIncidentHidden.Location = New System.Drawing.Point(0, 93)
        Me.lblIncidentHidden.Name = "lblIncidentHidden"
        Me.lblIncidentHidden.Size = New System.Drawing.Size(533, 2)
        Me.lblIncidentHidden.TabIndex = 2
        Me.lblIncidentHidden.Text = "Incident"
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.TabPageGeneral)
        Me.TabControl.Controls.Add(Me.TabPageProject)
        Me.TabControl.Controls.Add(Me.TabPageTeamSystem)
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Location = New System.Drawing.Point(8, 101)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(512, 371)
        Me.TabControl.TabIndex = 0
        '
        'TabPageGeneral
        '
        Me.TabPageGeneral.Controls.Add(Me.pnlEstimateTimesOuter)
        Me.TabPageGeneral.Controls.Add(Me.pnlStatusOuter)
        Me.TabPageGeneral.Controls.Add(Me.pnlEmailSubject)
        Me.TabPageGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGeneral.Name = "TabPageGeneral"
        Me.TabPageGeneral.Size = New System.Drawing.Size(504, 345)
        Me.TabPageGeneral.TabIndex = 0
        Me.TabPageGeneral.Text = "General"
        Me.TabPageGeneral.UseVisualStyleBackColor = True
        '
        'pnlEstimateTimesOuter
        '
        Me.pnlEstimateTimesOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEstimateTimesOuter.Controls.Add(Me.llblEstimateTimes)
        Me.pnlEstimateTimesOuter.Controls.Add(Me.PictureBox5)
        Me.pnlEstimateTimesOuter.Controls.Add(Me.pnlEstimateTimesInner)
        Me.pnlEstimateTimesOuter.Location = New System.Drawing.Point(0, 60)
        Me.pnlEstimateTimesOuter.Name = "pnlEstimateTimesOuter"
        Me.pnlEstimateTimesOuter.Size = New System.Drawing.Size(504, 119)
        Me.pnlEstimateTimesOuter.TabIndex = 42
        '
        'llblEstimateTimes
        '
        Me.llblEstimateTimes.AutoSize = True
        Me.llblEstimateTimes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblEstimateTimes.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblEstimateTimes.Location = New System.Drawing.Point(11, 7)
        Me.llblEstimateTimes.Name = "llblEstimateTimes"
        Me.llblEstimateTimes.Size = New System.Drawing.Size(94, 13)
        Me.llblEstimateTimes.TabIndex = 45
        Me.llblEstimateTimes.Text = "Estimate Times"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(22, 33)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 44
        Me.PictureBox5.TabStop = False
        '
        'pnlEstimateTimesInner
        '
        Me.pnlEstimateTimesInner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEstimateTimesInner.Controls.Add(Me.llblPriorityNum)
        Me.pnlEstimateTimesInner.Controls.Add(Me.llblPriority)
        Me.pnlEstimateTimesInner.Controls.Add(Me.llblEstimatedTime)
        Me.pnlEstimateTimesInner.Controls.Add(Me.updPriorityNo)
        Me.pnlEstimateTimesInner.Controls.Add(Me.tipAdditional)
        Me.pnlEstimateTimesInner.Controls.Add(Me.cboPriority)
        Me.pnlEstimateTimesInner.Controls.Add(Me.chkAdditionalItem)
        Me.pnlEstimateTimesInner.Controls.Add(Me.cboEstimatedTime)
        Me.pnlEstimateTimesInner.Controls.Add(Me.dtpDateRequired)
        Me.pnlEstimateTimesInner.Controls.Add(Me.lblDateRequired)
        Me.pnlEstimateTimesInner.Controls.Add(Me.TipLabel3)
        Me.pnlEstimateTimesInner.Location = New System.Drawing.Point(70, 23)
        Me.pnlEstimateTimesInner.Name = "pnlEstimateTimesInner"
        Me.pnlEstimateTimesInner.Size = New System.Drawing.Size(424, 97)
        Me.pnlEstimateTimesInner.TabIndex = 43
        '
        'llblPriorityNum
        '
        Me.llblPriorityNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.llblPriorityNum.AutoSize = True
        Me.llblPriorityNum.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblPriorityNum.Location = New System.Drawing.Point(227, 40)
        Me.llblPriorityNum.Name = "llblPriorityNum"
        Me.llblPriorityNum.Size = New System.Drawing.Size(56, 13)
        Me.llblPriorityNum.TabIndex = 11
        Me.llblPriorityNum.Text = "Priority #:"
        '
        'llblPriority
        '
        Me.llblPriority.AutoSize = True
        Me.llblPriority.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblPriority.Location = New System.Drawing.Point(16, 40)
        Me.llblPriority.Name = "llblPriority"
        Me.llblPriority.Size = New System.Drawing.Size(45, 13)
        Me.llblPriority.TabIndex = 10
        Me.llblPriority.Text = "Priority:"
        '
        'llblEstimatedTime
        '
        Me.llblEstimatedTime.AutoSize = True
        Me.llblEstimatedTime.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblEstimatedTime.Location = New System.Drawing.Point(16, 10)
        Me.llblEstimatedTime.Name = "llblEstimatedTime"
        Me.llblEstimatedTime.Size = New System.Drawing.Size(83, 13)
        Me.llblEstimatedTime.TabIndex = 9
        Me.llblEstimatedTime.Text = "Estimated Time:"
        '
        'updPriorityNo
        '
        Me.updPriorityNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.updPriorityNo.Location = New System.Drawing.Point(296, 38)
        Me.updPriorityNo.Name = "updPriorityNo"
        Me.updPriorityNo.Size = New System.Drawing.Size(96, 21)
        Me.updPriorityNo.TabIndex = 8
        Me.updPriorityNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.updPriorityNo.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'tipAdditional
        '
        Me.tipAdditional.Image = CType(resources.GetObject("tipAdditional.Image"), System.Drawing.Image)
        Me.tipAdditional.Location = New System.Drawing.Point(304, 64)
        Me.tipAdditional.Name = "tipAdditional"
        Me.tipAdditional.Size = New System.Drawing.Size(23, 22)
        Me.tipAdditional.TabIndex = 7
        Me.tipAdditional.Tip = ""
        Me.ToolTip1.SetToolTip(Me.tipAdditional, "If the incident is added after the release plan has been approved, it can be mark" & _
                "ed as an additional item for reporting purposes.")
        '
        'chkAdditionalItem
        '
        Me.chkAdditionalItem.AutoSize = True
        Me.chkAdditionalItem.BackColor = System.Drawing.Color.Transparent
        Me.chkAdditionalItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdditionalItem.Location = New System.Drawing.Point(112, 67)
        Me.chkAdditionalItem.Name = "chkAdditionalItem"
        Me.chkAdditionalItem.Size = New System.Drawing.Size(182, 17)
        Me.chkAdditionalItem.TabIndex = 3
        Me.chkAdditionalItem.Text = "This incident is an &additional item"
        Me.chkAdditionalItem.UseVisualStyleBackColor = False
        '
        'cboEstimatedTime
        '
        Me.cboEstimatedTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboEstimatedTime.Items.AddRange(New Object() {"", "00:00", "00:15", "00:30", "01:00", "01:30", "02:00", "03:00", "04:00", "06:00", "08:00", "12:00"})
        Me.cboEstimatedTime.Location = New System.Drawing.Point(112, 7)
        Me.cboEstimatedTime.MaxLength = 5
        Me.cboEstimatedTime.Name = "cboEstimatedTime"
        Me.cboEstimatedTime.Size = New System.Drawing.Size(100, 21)
        Me.cboEstimatedTime.TabIndex = 0
        '
        'lblDateRequired
        '
        Me.lblDateRequired.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateRequired.BackColor = System.Drawing.Color.Transparent
        Me.lblDateRequired.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateRequired.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateRequired.ForeColor = System.Drawing.Color.Red
        Me.lblDateRequired.Location = New System.Drawing.Point(296, 0)
        Me.lblDateRequired.Name = "lblDateRequired"
        Me.lblDateRequired.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateRequired.Size = New System.Drawing.Size(80, 18)
        Me.lblDateRequired.TabIndex = 0
        Me.lblDateRequired.Text = "Date Required:"
        Me.lblDateRequired.Visible = False
        '
        'TipLabel3
        '
        Me.TipLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TipLabel3.Image = CType(resources.GetObject("TipLabel3.Image"), System.Drawing.Image)
        Me.TipLabel3.Location = New System.Drawing.Point(394, 37)
        Me.TipLabel3.Name = "TipLabel3"
        Me.TipLabel3.Size = New System.Drawing.Size(23, 22)
        Me.TipLabel3.TabIndex = 7
        Me.TipLabel3.Tip = ""
        Me.ToolTip1.SetToolTip(Me.TipLabel3, "Sets the importance of the incident, 1 being most important and 100 being the lea" & _
                "st.")
        '
        'pnlStatusOuter
        '
        Me.pnlStatusOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStatusOuter.Controls.Add(Me.llblStatusValues)
        Me.pnlStatusOuter.Controls.Add(Me.pnlStatusInner)
        Me.pnlStatusOuter.Controls.Add(Me.PictureBox7)
        Me.pnlStatusOuter.Location = New System.Drawing.Point(0, 179)
        Me.pnlStatusOuter.Name = "pnlStatusOuter"
        Me.pnlStatusOuter.Size = New System.Drawing.Size(504, 166)
        Me.pnlStatusOuter.TabIndex = 1
        '
        'llblStatusValues
        '
        Me.llblStatusValues.AutoSize = True
        Me.llblStatusValues.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblStatusValues.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblStatusValues.Location = New System.Drawing.Point(12, 3)
        Me.llblStatusValues.Name = "llblStatusValues"
        Me.llblStatusValues.Size = New System.Drawing.Size(44, 13)
        Me.llblStatusValues.TabIndex = 42
        Me.llblStatusValues.Text = "Status"
        '
        'pnlStatusInner
        '
        Me.pnlStatusInner.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStatusInner.Controls.Add(Me.txtTimerTime)
        Me.pnlStatusInner.Controls.Add(Me.lblTimerTime)
        Me.pnlStatusInner.Controls.Add(Me.llblActualTime)
        Me.pnlStatusInner.Controls.Add(Me.llblStatus)
        Me.pnlStatusInner.Controls.Add(Me.llblDateCompleted)
        Me.pnlStatusInner.Controls.Add(Me.btnStatusConfig)
        Me.pnlStatusInner.Controls.Add(Me.cboStatus)
        Me.pnlStatusInner.Controls.Add(Me.chkSendReply)
        Me.pnlStatusInner.Controls.Add(Me.cboActualTime)
        Me.pnlStatusInner.Controls.Add(Me.dtpDateCompleted)
        Me.pnlStatusInner.Location = New System.Drawing.Point(72, 17)
        Me.pnlStatusInner.Name = "pnlStatusInner"
        Me.pnlStatusInner.Size = New System.Drawing.Size(424, 146)
        Me.pnlStatusInner.TabIndex = 2
        '
        'txtTimerTime
        '
        Me.txtTimerTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimerTime.Location = New System.Drawing.Point(112, 3)
        Me.txtTimerTime.Name = "txtTimerTime"
        Me.txtTimerTime.ReadOnly = True
        Me.txtTimerTime.Size = New System.Drawing.Size(100, 21)
        Me.txtTimerTime.TabIndex = 14
        Me.txtTimerTime.TabStop = False
        '
        'lblTimerTime
        '
        Me.lblTimerTime.AutoSize = True
        Me.lblTimerTime.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.lblTimerTime.Location = New System.Drawing.Point(11, 7)
        Me.lblTimerTime.Name = "lblTimerTime"
        Me.lblTimerTime.Size = New System.Drawing.Size(62, 13)
        Me.lblTimerTime.TabIndex = 13
        Me.lblTimerTime.Text = "Timer Time:"
        '
        'llblActualTime
        '
        Me.llblActualTime.AutoSize = True
        Me.llblActualTime.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblActualTime.Location = New System.Drawing.Point(11, 67)
        Me.llblActualTime.Name = "llblActualTime"
        Me.llblActualTime.Size = New System.Drawing.Size(66, 13)
        Me.llblActualTime.TabIndex = 12
        Me.llblActualTime.Text = "Actual Time:"
        '
        'llblStatus
        '
        Me.llblStatus.AutoSize = True
        Me.llblStatus.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblStatus.Location = New System.Drawing.Point(11, 97)
        Me.llblStatus.Name = "llblStatus"
        Me.llblStatus.Size = New System.Drawing.Size(42, 13)
        Me.llblStatus.TabIndex = 11
        Me.llblStatus.Text = "Status:"
        '
        'llblDateCompleted
        '
        Me.llblDateCompleted.AutoSize = True
        Me.llblDateCompleted.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblDateCompleted.Location = New System.Drawing.Point(11, 37)
        Me.llblDateCompleted.Name = "llblDateCompleted"
        Me.llblDateCompleted.Size = New System.Drawing.Size(88, 13)
        Me.llblDateCompleted.TabIndex = 10
        Me.llblDateCompleted.Text = "Date Completed:"
        '
        'btnStatusConfig
        '
        Me.btnStatusConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStatusConfig.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnStatusConfig.Location = New System.Drawing.Point(216, 93)
        Me.btnStatusConfig.Name = "btnStatusConfig"
        Me.btnStatusConfig.Size = New System.Drawing.Size(27, 23)
        Me.btnStatusConfig.TabIndex = 5
        Me.btnStatusConfig.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnStatusConfig, "Open Status List file in Notepad")
        '
        'chkSendReply
        '
        Me.chkSendReply.AutoSize = True
        Me.chkSendReply.BackColor = System.Drawing.Color.Transparent
        Me.chkSendReply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendReply.Location = New System.Drawing.Point(112, 123)
        Me.chkSendReply.Name = "chkSendReply"
        Me.chkSendReply.Size = New System.Drawing.Size(151, 17)
        Me.chkSendReply.TabIndex = 3
        Me.chkSendReply.Text = "Send Re&ply on Completion"
        Me.chkSendReply.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSendReply.UseVisualStyleBackColor = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(24, 40)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 41
        Me.PictureBox7.TabStop = False
        '
        'pnlEmailSubject
        '
        Me.pnlEmailSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEmailSubject.Controls.Add(Me.lblSubject)
        Me.pnlEmailSubject.Controls.Add(Me.txtEmailSubject)
        Me.pnlEmailSubject.Controls.Add(Me.lblEmailSubject)
        Me.pnlEmailSubject.Location = New System.Drawing.Point(0, 0)
        Me.pnlEmailSubject.Name = "pnlEmailSubject"
        Me.pnlEmailSubject.Size = New System.Drawing.Size(504, 60)
        Me.pnlEmailSubject.TabIndex = 0
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Location = New System.Drawing.Point(84, 36)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(47, 13)
        Me.lblSubject.TabIndex = 2
        Me.lblSubject.Text = "Subject:"
        '
        'txtEmailSubject
        '
        Me.txtEmailSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmailSubject.Location = New System.Drawing.Point(182, 33)
        Me.txtEmailSubject.Name = "txtEmailSubject"
        Me.txtEmailSubject.Size = New System.Drawing.Size(280, 21)
        Me.txtEmailSubject.TabIndex = 1
        '
        'lblEmailSubject
        '
        Me.lblEmailSubject.AutoSize = True
        Me.lblEmailSubject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmailSubject.Location = New System.Drawing.Point(11, 14)
        Me.lblEmailSubject.Name = "lblEmailSubject"
        Me.lblEmailSubject.Size = New System.Drawing.Size(83, 13)
        Me.lblEmailSubject.TabIndex = 0
        Me.lblEmailSubject.Tag = ""
        Me.lblEmailSubject.Text = "Email Subject"
        '
        'TabPageProject
        '
        Me.TabPageProject.Controls.Add(Me.pnlHistoryOuter)
        Me.TabPageProject.Controls.Add(Me.pnlProjectDetailsOuter)
        Me.TabPageProject.Controls.Add(Me.pnlAllocationOuter)
        Me.TabPageProject.Location = New System.Drawing.Point(4, 22)
        Me.TabPageProject.Name = "TabPageProject"
        Me.TabPageProject.Size = New System.Drawing.Size(504, 345)
        Me.TabPageProject.TabIndex = 1
        Me.TabPageProject.Text = "Project"
        Me.TabPageProject.UseVisualStyleBackColor = True
        '
        'pnlHistoryOuter
        '
        Me.pnlHistoryOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHistoryOuter.Controls.Add(Me.TipLabel4)
        Me.pnlHistoryOuter.Controls.Add(Me.txtVersionNumber)
        Me.pnlHistoryOuter.Controls.Add(Me.lblAssemblyInfoVersion)
        Me.pnlHistoryOuter.Controls.Add(Me.btnAssemblyInfoBrowse)
        Me.pnlHistoryOuter.Controls.Add(Me.llblHistory)
        Me.pnlHistoryOuter.Controls.Add(Me.PictureBox6)
        Me.pnlHistoryOuter.Controls.Add(Me.pnlHistoryInner)
        Me.pnlHistoryOuter.Location = New System.Drawing.Point(0, 192)
        Me.pnlHistoryOuter.Name = "pnlHistoryOuter"
        Me.pnlHistoryOuter.Size = New System.Drawing.Size(504, 144)
        Me.pnlHistoryOuter.TabIndex = 2
        '
        'TipLabel4
        '
        Me.TipLabel4.Image = CType(resources.GetObject("TipLabel4.Image"), System.Drawing.Image)
        Me.TipLabel4.Location = New System.Drawing.Point(312, 7)
        Me.TipLabel4.Name = "TipLabel4"
        Me.TipLabel4.Size = New System.Drawing.Size(23, 22)
        Me.TipLabel4.TabIndex = 48
        Me.TipLabel4.Tip = ""
        '
        'txtVersionNumber
        '
        Me.txtVersionNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersionNumber.Location = New System.Drawing.Point(168, 8)
        Me.txtVersionNumber.Name = "txtVersionNumber"
        Me.txtVersionNumber.ReadOnly = True
        Me.txtVersionNumber.Size = New System.Drawing.Size(120, 21)
        Me.txtVersionNumber.TabIndex = 47
        '
        'lblAssemblyInfoVersion
        '
        Me.lblAssemblyInfoVersion.Location = New System.Drawing.Point(75, 8)
        Me.lblAssemblyInfoVersion.Name = "lblAssemblyInfoVersion"
        Me.lblAssemblyInfoVersion.Size = New System.Drawing.Size(95, 32)
        Me.lblAssemblyInfoVersion.TabIndex = 46
        Me.lblAssemblyInfoVersion.Text = "AssemblyInfo File Version Number:"
        '
        'btnAssemblyInfoBrowse
        '
        Me.btnAssemblyInfoBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAssemblyInfoBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAssemblyInfoBrowse.Location = New System.Drawing.Point(413, 8)
        Me.btnAssemblyInfoBrowse.Name = "btnAssemblyInfoBrowse"
        Me.btnAssemblyInfoBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnAssemblyInfoBrowse.TabIndex = 45
        Me.btnAssemblyInfoBrowse.Text = "&Browse..."
        Me.btnAssemblyInfoBrowse.UseVisualStyleBackColor = True
        '
        'llblHistory
        '
        Me.llblHistory.AutoSize = True
        Me.llblHistory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblHistory.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblHistory.Location = New System.Drawing.Point(6, 36)
        Me.llblHistory.Name = "llblHistory"
        Me.llblHistory.Size = New System.Drawing.Size(48, 13)
        Me.llblHistory.TabIndex = 43
        Me.llblHistory.Text = "History"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(24, 60)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 40
        Me.PictureBox6.TabStop = False
        '
        'pnlHistoryInner
        '
        Me.pnlHistoryInner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHistoryInner.Controls.Add(Me.llblDateCreated)
        Me.pnlHistoryInner.Controls.Add(Me.llblDateUpdated)
        Me.pnlHistoryInner.Controls.Add(Me.llblIncidentID)
        Me.pnlHistoryInner.Controls.Add(Me.txtIncidentID)
        Me.pnlHistoryInner.Controls.Add(Me.txtDateCreated)
        Me.pnlHistoryInner.Controls.Add(Me.txtDateCreate)
        Me.pnlHistoryInner.Controls.Add(Me.txtDateUpdate)
        Me.pnlHistoryInner.Location = New System.Drawing.Point(72, 48)
        Me.pnlHistoryInner.Name = "pnlHistoryInner"
        Me.pnlHistoryInner.Size = New System.Drawing.Size(424, 95)
        Me.pnlHistoryInner.TabIndex = 2
        '
        'llblDateCreated
        '
        Me.llblDateCreated.AutoSize = True
        Me.llblDateCreated.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblDateCreated.Location = New System.Drawing.Point(10, 46)
        Me.llblDateCreated.Name = "llblDateCreated"
        Me.llblDateCreated.Size = New System.Drawing.Size(76, 13)
        Me.llblDateCreated.TabIndex = 45
        Me.llblDateCreated.Text = "Date Created:"
        '
        'llblDateUpdated
        '
        Me.llblDateUpdated.AutoSize = True
        Me.llblDateUpdated.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblDateUpdated.Location = New System.Drawing.Point(10, 70)
        Me.llblDateUpdated.Name = "llblDateUpdated"
        Me.llblDateUpdated.Size = New System.Drawing.Size(78, 13)
        Me.llblDateUpdated.TabIndex = 44
        Me.llblDateUpdated.Text = "Date Updated:"
        '
        'llblIncidentID
        '
        Me.llblIncidentID.AutoSize = True
        Me.llblIncidentID.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblIncidentID.Location = New System.Drawing.Point(10, 14)
        Me.llblIncidentID.Name = "llblIncidentID"
        Me.llblIncidentID.Size = New System.Drawing.Size(64, 13)
        Me.llblIncidentID.TabIndex = 43
        Me.llblIncidentID.Text = "Incident ID:"
        '
        'txtDateUpdate
        '
        Me.txtDateUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDateUpdate.Location = New System.Drawing.Point(96, 66)
        Me.txtDateUpdate.Name = "txtDateUpdate"
        Me.txtDateUpdate.ReadOnly = True
        Me.txtDateUpdate.Size = New System.Drawing.Size(240, 21)
        Me.txtDateUpdate.TabIndex = 0
        '
        'pnlProjectDetailsOuter
        '
        Me.pnlProjectDetailsOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProjectDetailsOuter.Controls.Add(Me.llblProjectDetails)
        Me.pnlProjectDetailsOuter.Controls.Add(Me.PictureBox2)
        Me.pnlProjectDetailsOuter.Controls.Add(Me.pnlProjectDetailsInner)
        Me.pnlProjectDetailsOuter.Location = New System.Drawing.Point(0, 88)
        Me.pnlProjectDetailsOuter.Name = "pnlProjectDetailsOuter"
        Me.pnlProjectDetailsOuter.Size = New System.Drawing.Size(504, 104)
        Me.pnlProjectDetailsOuter.TabIndex = 1
        '
        'llblProjectDetails
        '
        Me.llblProjectDetails.AutoSize = True
        Me.llblProjectDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblProjectDetails.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblProjectDetails.Location = New System.Drawing.Point(6, 3)
        Me.llblProjectDetails.Name = "llblProjectDetails"
        Me.llblProjectDetails.Size = New System.Drawing.Size(90, 13)
        Me.llblProjectDetails.TabIndex = 43
        Me.llblProjectDetails.Text = "Project Details"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(24, 35)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 40
        Me.PictureBox2.TabStop = False
        '
        'pnlProjectDetailsInner
        '
        Me.pnlProjectDetailsInner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProjectDetailsInner.Controls.Add(Me.lblOWA)
        Me.pnlProjectDetailsInner.Controls.Add(Me.llblProjectFolder)
        Me.pnlProjectDetailsInner.Controls.Add(Me.txtItemURL)
        Me.pnlProjectDetailsInner.Controls.Add(Me.TipLabel1)
        Me.pnlProjectDetailsInner.Controls.Add(Me.btnAlterDestination)
        Me.pnlProjectDetailsInner.Controls.Add(Me.txtDestinationFolder)
        Me.pnlProjectDetailsInner.Controls.Add(Me.TipLabel2)
        Me.pnlProjectDetailsInner.Location = New System.Drawing.Point(72, 16)
        Me.pnlProjectDetailsInner.Name = "pnlProjectDetailsInner"
        Me.pnlProjectDetailsInner.Size = New System.Drawing.Size(424, 125)
        Me.pnlProjectDetailsInner.TabIndex = 2
        '
        'lblOWA
        '
        Me.lblOWA.AutoSize = True
        Me.lblOWA.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.lblOWA.Location = New System.Drawing.Point(3, 67)
        Me.lblOWA.Name = "lblOWA"
        Me.lblOWA.Size = New System.Drawing.Size(58, 13)
        Me.lblOWA.TabIndex = 44
        Me.lblOWA.Text = "OWA URL:"
        '
        'llblProjectFolder
        '
        Me.llblProjectFolder.AutoSize = True
        Me.llblProjectFolder.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblProjectFolder.Location = New System.Drawing.Point(3, 17)
        Me.llblProjectFolder.Name = "llblProjectFolder"
        Me.llblProjectFolder.Size = New System.Drawing.Size(78, 13)
        Me.llblProjectFolder.TabIndex = 43
        Me.llblProjectFolder.Text = "Project Folder:"
        '
        'txtItemURL
        '
        Me.txtItemURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItemURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemURL.ForeColor = System.Drawing.Color.Blue
        Me.txtItemURL.Location = New System.Drawing.Point(96, 64)
        Me.txtItemURL.Name = "txtItemURL"
        Me.txtItemURL.ReadOnly = True
        Me.txtItemURL.Size = New System.Drawing.Size(240, 21)
        Me.txtItemURL.TabIndex = 9
        '
        'TipLabel1
        '
        Me.TipLabel1.Image = CType(resources.GetObject("TipLabel1.Image"), System.Drawing.Image)
        Me.TipLabel1.Location = New System.Drawing.Point(342, 42)
        Me.TipLabel1.Name = "TipLabel1"
        Me.TipLabel1.Size = New System.Drawing.Size(24, 16)
        Me.TipLabel1.TabIndex = 8
        Me.TipLabel1.Tip = ""
        Me.ToolTip1.SetToolTip(Me.TipLabel1, "Click on the Browse Button to select the Project")
        '
        'btnAlterDestination
        '
        Me.btnAlterDestination.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAlterDestination.BackColor = System.Drawing.SystemColors.Control
        Me.btnAlterDestination.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAlterDestination.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAlterDestination.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlterDestination.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAlterDestination.Location = New System.Drawing.Point(341, 16)
        Me.btnAlterDestination.Name = "btnAlterDestination"
        Me.btnAlterDestination.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAlterDestination.Size = New System.Drawing.Size(75, 23)
        Me.btnAlterDestination.TabIndex = 1
        Me.btnAlterDestination.Text = "Brows&e..."
        Me.btnAlterDestination.UseVisualStyleBackColor = False
        '
        'TipLabel2
        '
        Me.TipLabel2.Image = CType(resources.GetObject("TipLabel2.Image"), System.Drawing.Image)
        Me.TipLabel2.Location = New System.Drawing.Point(342, 65)
        Me.TipLabel2.Name = "TipLabel2"
        Me.TipLabel2.Size = New System.Drawing.Size(23, 22)
        Me.TipLabel2.TabIndex = 8
        Me.TipLabel2.Tip = ""
        '
        'pnlAllocationOuter
        '
        Me.pnlAllocationOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAllocationOuter.Controls.Add(Me.llblAllocation)
        Me.pnlAllocationOuter.Controls.Add(Me.PictureBox3)
        Me.pnlAllocationOuter.Controls.Add(Me.pnlAllocationInner)
        Me.pnlAllocationOuter.Location = New System.Drawing.Point(0, 0)
        Me.pnlAllocationOuter.Name = "pnlAllocationOuter"
        Me.pnlAllocationOuter.Size = New System.Drawing.Size(504, 88)
        Me.pnlAllocationOuter.TabIndex = 0
        '
        'llblAllocation
        '
        Me.llblAllocation.AutoSize = True
        Me.llblAllocation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llblAllocation.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblAllocation.Location = New System.Drawing.Point(6, 7)
        Me.llblAllocation.Name = "llblAllocation"
        Me.llblAllocation.Size = New System.Drawing.Size(63, 13)
        Me.llblAllocation.TabIndex = 41
        Me.llblAllocation.Text = "Allocation"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(24, 34)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 40
        Me.PictureBox3.TabStop = False
        '
        'pnlAllocationInner
        '
        Me.pnlAllocationInner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAllocationInner.Controls.Add(Me.llblAllocatedTo)
        Me.pnlAllocationInner.Controls.Add(Me.llbl)
        Me.pnlAllocationInner.Controls.Add(Me.btnCheckName)
        Me.pnlAllocationInner.Controls.Add(Me.txtRequestedBy)
        Me.pnlAllocationInner.Controls.Add(Me.btnResolveName)
        Me.pnlAllocationInner.Controls.Add(Me.txtAllocatedTo)
        Me.pnlAllocationInner.Location = New System.Drawing.Point(72, 16)
        Me.pnlAllocationInner.Name = "pnlAllocationInner"
        Me.pnlAllocationInner.Size = New System.Drawing.Size(424, 72)
        Me.pnlAllocationInner.TabIndex = 2
        '
        'llblAllocatedTo
        '
        Me.llblAllocatedTo.AutoSize = True
        Me.llblAllocatedTo.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblAllocatedTo.Location = New System.Drawing.Point(8, 51)
        Me.llblAllocatedTo.Name = "llblAllocatedTo"
        Me.llblAllocatedTo.Size = New System.Drawing.Size(70, 13)
        Me.llblAllocatedTo.TabIndex = 43
        Me.llblAllocatedTo.Text = "Allocated To:"
        '
        'llbl
        '
        Me.llbl.AutoSize = True
        Me.llbl.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llbl.Location = New System.Drawing.Point(8, 20)
        Me.llbl.Name = "llbl"
        Me.llbl.Size = New System.Drawing.Size(78, 13)
        Me.llbl.TabIndex = 42
        Me.llbl.Text = "Requested By:"
        '
        'btnCheckName
        '
        Me.btnCheckName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCheckName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCheckName.Location = New System.Drawing.Point(342, 16)
        Me.btnCheckName.Name = "btnCheckName"
        Me.btnCheckName.Size = New System.Drawing.Size(75, 23)
        Me.btnCheckName.TabIndex = 3
        Me.btnCheckName.Text = "Check &Name"
        '
        'TabPageTeamSystem
        '
        Me.TabPageTeamSystem.Controls.Add(Me.Panel1)
        Me.TabPageTeamSystem.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTeamSystem.Name = "TabPageTeamSystem"
        Me.TabPageTeamSystem.Size = New System.Drawing.Size(504, 345)
        Me.TabPageTeamSystem.TabIndex = 2
        Me.TabPageTeamSystem.Text = "Team System"
        Me.TabPageTeamSystem.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblConfigureTFS)
        Me.Panel1.Controls.Add(Me.chkUseTeamSystem)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.pnlTFS)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(504, 328)
        Me.Panel1.TabIndex = 1
        '
        'lblConfigureTFS
        '
        Me.lblConfigureTFS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigureTFS.Location = New System.Drawing.Point(11, 163)
        Me.lblConfigureTFS.Name = "lblConfigureTFS"
        Me.lblConfigureTFS.Size = New System.Drawing.Size(246, 18)
        Me.lblConfigureTFS.TabIndex = 45
        Me.lblConfigureTFS.Text = "Configure Team Foundation Server (TFS)"
        '
        'chkUseTeamSystem
        '
        Me.chkUseTeamSystem.BackColor = System.Drawing.Color.Transparent
        Me.chkUseTeamSystem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseTeamSystem.Location = New System.Drawing.Point(14, 9)
        Me.chkUseTeamSystem.Name = "chkUseTeamSystem"
        Me.chkUseTeamSystem.Size = New System.Drawing.Size(243, 17)
        Me.chkUseTeamSystem.TabIndex = 45
        Me.chkUseTeamSystem.Text = "Create a Work I&tem for this Incident"
        Me.ToolTip1.SetToolTip(Me.chkUseTeamSystem, "If the incident is added after the release plan has been approved, it can be mark" & _
                "ed as an additional item for reporting purposes.")
        Me.chkUseTeamSystem.UseVisualStyleBackColor = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(24, 34)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 40
        Me.PictureBox4.TabStop = False
        '
        'pnlTFS
        '
        Me.pnlTFS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTFS.Controls.Add(Me.btnConfigureTFS)
        Me.pnlTFS.Controls.Add(Me.btnRefreshProj)
        Me.pnlTFS.Controls.Add(Me.llblWorkItemID)
        Me.pnlTFS.Controls.Add(Me.llblTeamProject)
        Me.pnlTFS.Controls.Add(Me.cboProjects)
        Me.pnlTFS.Controls.Add(Me.btnWorkItemDetail)
        Me.pnlTFS.Controls.Add(Me.txtWorkItemID)
        Me.pnlTFS.Controls.Add(Me.btnDelete)
        Me.pnlTFS.Controls.Add(Me.btnEdit)
        Me.pnlTFS.Controls.Add(Me.btnAdd)
        Me.pnlTFS.Location = New System.Drawing.Point(72, 16)
        Me.pnlTFS.Name = "pnlTFS"
        Me.pnlTFS.Size = New System.Drawing.Size(424, 312)
        Me.pnlTFS.TabIndex = 2
        '
        'btnConfigureTFS
        '
        Me.btnConfigureTFS.Location = New System.Drawing.Point(184, 144)
        Me.btnConfigureTFS.Name = "btnConfigureTFS"
        Me.btnConfigureTFS.Size = New System.Drawing.Size(75, 23)
        Me.btnConfigureTFS.TabIndex = 44
        Me.btnConfigureTFS.Text = "Configure"
        Me.btnConfigureTFS.UseVisualStyleBackColor = True
        '
        'btnRefreshProj
        '
        Me.btnRefreshProj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefreshProj.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRefreshProj.Location = New System.Drawing.Point(306, 44)
        Me.btnRefreshProj.Name = "btnRefreshProj"
        Me.btnRefreshProj.Size = New System.Drawing.Size(75, 23)
        Me.btnRefreshProj.TabIndex = 44
        Me.btnRefreshProj.Text = "&Refresh"
        '
        'llblWorkItemID
        '
        Me.llblWorkItemID.AutoSize = True
        Me.llblWorkItemID.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblWorkItemID.Location = New System.Drawing.Point(19, 80)
        Me.llblWorkItemID.Name = "llblWorkItemID"
        Me.llblWorkItemID.Size = New System.Drawing.Size(71, 13)
        Me.llblWorkItemID.TabIndex = 43
        Me.llblWorkItemID.Text = "Work Item ID"
        '
        'llblTeamProject
        '
        Me.llblTeamProject.AutoSize = True
        Me.llblTeamProject.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblTeamProject.Location = New System.Drawing.Point(19, 48)
        Me.llblTeamProject.Name = "llblTeamProject"
        Me.llblTeamProject.Size = New System.Drawing.Size(70, 13)
        Me.llblTeamProject.TabIndex = 42
        Me.llblTeamProject.Text = "Team Project"
        '
        'cboProjects
        '
        Me.cboProjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjects.FormattingEnabled = True
        Me.cboProjects.Location = New System.Drawing.Point(111, 45)
        Me.cboProjects.Name = "cboProjects"
        Me.cboProjects.Size = New System.Drawing.Size(190, 21)
        Me.cboProjects.TabIndex = 12
        '
        'btnWorkItemDetail
        '
        Me.btnWorkItemDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWorkItemDetail.Enabled = False
        Me.btnWorkItemDetail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnWorkItemDetail.Location = New System.Drawing.Point(206, 74)
        Me.btnWorkItemDetail.Name = "btnWorkItemDetail"
        Me.btnWorkItemDetail.Size = New System.Drawing.Size(27, 23)
        Me.btnWorkItemDetail.TabIndex = 8
        Me.btnWorkItemDetail.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnWorkItemDetail, "Open Team System WorkItem")
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.Color.Red
        Me.btnDelete.CausesValidation = False
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.Black
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(335, 282)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.btnDelete, "Delete Related Source Control Changes")
        Me.btnDelete.UseVisualStyleBackColor = False
        Me.btnDelete.Visible = False
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.BackColor = System.Drawing.Color.Red
        Me.btnEdit.CausesValidation = False
        Me.btnEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.ForeColor = System.Drawing.Color.Black
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEdit.Location = New System.Drawing.Point(256, 282)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "&Edit"
        Me.ToolTip1.SetToolTip(Me.btnEdit, "Edit Related Source Control Changes")
        Me.btnEdit.UseVisualStyleBackColor = False
        Me.btnEdit.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.BackColor = System.Drawing.Color.Red
        Me.btnAdd.CausesValidation = False
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdd.Location = New System.Drawing.Point(177, 282)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.btnAdd, "Add Related Source Control Changes")
        Me.btnAdd.UseVisualStyleBackColor = False
        Me.btnAdd.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtTimeSheetSum)
        Me.TabPage1.Controls.Add(Me.dgvTimeSheet)
        Me.TabPage1.Controls.Add(Me.PictureBox8)
        Me.TabPage1.Controls.Add(Me.LinkLabel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(504, 345)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "Time Sheet"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(255, 318)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Total Time Spent:"
        '
        'txtTimeSheetSum
        '
        Me.txtTimeSheetSum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTimeSheetSum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeSheetSum.Location = New System.Drawing.Point(353, 314)
        Me.txtTimeSheetSum.Name = "txtTimeSheetSum"
        Me.txtTimeSheetSum.ReadOnly = True
        Me.txtTimeSheetSum.Size = New System.Drawing.Size(139, 21)
        Me.txtTimeSheetSum.TabIndex = 45
        Me.txtTimeSheetSum.TabStop = False
        '
        'dgvTimeSheet
        '
        Me.dgvTimeSheet.AllowUserToAddRows = False
        Me.dgvTimeSheet.AllowUserToDeleteRows = False
        Me.dgvTimeSheet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTimeSheet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTimeSheet.Location = New System.Drawing.Point(76, 33)
        Me.dgvTimeSheet.Name = "dgvTimeSheet"
        Me.dgvTimeSheet.ReadOnly = True
        Me.dgvTimeSheet.Size = New System.Drawing.Size(415, 275)
        Me.dgvTimeSheet.TabIndex = 0
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = Global.My.Resources.Resources.clock
        Me.PictureBox8.Location = New System.Drawing.Point(20, 33)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox8.TabIndex = 44
        Me.PictureBox8.TabStop = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.LinkLabel1.Location = New System.Drawing.Point(7, 7)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(170, 13)
        Me.LinkLabel1.TabIndex = 43
        Me.LinkLabel1.Text = "Time Sheets for this Incident"
        '
        'imgMoveEmail
        '
        Me.imgMoveEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgMoveEmail.Image = CType(resources.GetObject("imgMoveEmail.Image"), System.Drawing.Image)
        Me.imgMoveEmail.Location = New System.Drawing.Point(331, 477)
        Me.imgMoveEmail.Name = "imgMoveEmail"
        Me.imgMoveEmail.Size = New System.Drawing.Size(16, 16)
        Me.imgMoveEmail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgMoveEmail.TabIndex = 43
        Me.imgMoveEmail.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgMoveEmail, "Indicates that the email will be moved when the incident is saved. This may occur" & _
                " because you have chosen a different project folder, or because you have indicat" & _
                "ed that the incident is now complete.")
        Me.imgMoveEmail.Visible = False
        '
        'Timer1
        '
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnReset.Location = New System.Drawing.Point(89, 477)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(84, 23)
        Me.btnReset.TabIndex = 45
        Me.btnReset.Text = "&Undo Incident"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        '
        'ProjectCollectionBindingSource
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 513)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(533, 22)
        Me.StatusStrip1.TabIndex = 46
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(130, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(25, 17)
        Me.ToolStripStatusLabel2.Text = "TFS"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'Process1
        '
        Me.Process1.StartInfo.Domain = ""
        Me.Process1.StartInfo.LoadUserProfile = False
        Me.Process1.StartInfo.Password = Nothing
        Me.Process1.StartInfo.StandardErrorEncoding = Nothing
        Me.Process1.StartInfo.StandardOutputEncoding = Nothing
        Me.Process1.StartInfo.UserName = ""
        Me.Process1.SynchronizingObject = Me
        '
        'TimerBindingSource
        '
        '
        'LnkToCYVETO
        '
        Me.LnkToCYVETO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LnkToCYVETO.AutoSize = True
        Me.LnkToCYVETO.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.LnkToCYVETO.Location = New System.Drawing.Point(339, 519)
        Me.LnkToCYVETO.Name = "LnkToCYVETO"
        Me.LnkToCYVETO.Size = New System.Drawing.Size(177, 13)
        Me.LnkToCYVETO.TabIndex = 47
        Me.LnkToCYVETO.Text = "Need consulting help? Contact Northwind"
        '
        'IncidentForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(533, 535)
        Me.Controls.Add(Me.LnkToCYVETO)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.imgMoveEmail)
        Me.Controls.Add(Me.pnlTopHeading)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRefreshData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.TabControl)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(541, 562)
        Me.Name = "IncidentForm"
        Me.Text = "Northwind eXtreme Emails! - Incident"
        CType(Me.mErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopHeading.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.TabPageGeneral.ResumeLayout(False)
        Me.pnlEstimateTimesOuter.ResumeLayout(False)
        Me.pnlEstimateTimesOuter.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEstimateTimesInner.ResumeLayout(False)
        Me.pnlEstimateTimesInner.PerformLayout()
        CType(Me.updPriorityNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStatusOuter.ResumeLayout(False)
        Me.pnlStatusOuter.PerformLayout()
        Me.pnlStatusInner.ResumeLayout(False)
        Me.pnlStatusInner.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEmailSubject.ResumeLayout(False)
        Me.pnlEmailSubject.PerformLayout()
        Me.TabPageProject.ResumeLayout(False)
        Me.pnlHistoryOuter.ResumeLayout(False)
        Me.pnlHistoryOuter.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHistoryInner.ResumeLayout(False)
        Me.pnlHistoryInner.PerformLayout()
        Me.pnlProjectDetailsOuter.ResumeLayout(False)
        Me.pnlProjectDetailsOuter.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProjectDetailsInner.ResumeLayout(False)
        Me.pnlProjectDetailsInner.PerformLayout()
        Me.pnlAllocationOuter.ResumeLayout(False)
        Me.pnlAllocationOuter.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAllocationInner.ResumeLayout(False)
        Me.pnlAllocationInner.PerformLayout()
        Me.TabPageTeamSystem.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTFS.ResumeLayout(False)
        Me.pnlTFS.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgvTimeSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgMoveEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectCollectionBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.TimerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
