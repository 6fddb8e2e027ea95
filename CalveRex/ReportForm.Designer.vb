Namespace CalveRex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ReportsFormStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ReportsFormToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnEnlargeReport As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.FormErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtFilterValue = New System.Windows.Forms.TextBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.lblFill = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.btnCustomize = New System.Windows.Forms.Button
        Me.cboSortBy = New System.Windows.Forms.ComboBox
        Me.btnNoSorting = New System.Windows.Forms.RadioButton
        Me.btnSortBy = New System.Windows.Forms.RadioButton
        Me.cboSortDirection = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ReportPreview = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.pnlReportsTop = New System.Windows.Forms.Panel
        Me.lblReportsTitle = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblReportsMessage = New System.Windows.Forms.Label
        Me.lblSeparatorLine = New System.Windows.Forms.Label
        Me.lblSelectReport = New System.Windows.Forms.Label
        Me.sortPanel = New System.Windows.Forms.Panel
        Me.filterPanel = New System.Windows.Forms.Panel
        Me.btnFilterBy = New System.Windows.Forms.RadioButton
        Me.lblValue = New System.Windows.Forms.Label
        Me.cboComparisonOperator = New System.Windows.Forms.ComboBox
        Me.btnUseSelection = New System.Windows.Forms.RadioButton
        Me.cboFilterBy = New System.Windows.Forms.ComboBox
        Me.btnNoFilter = New System.Windows.Forms.RadioButton
        Me.lblFiltering = New System.Windows.Forms.Label
        Me.cboReportList = New System.Windows.Forms.ComboBox
        Me.ReportList1 = New CalveRex.ReportList
        Me.lblSorting = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.lblCustomize = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.pnlSelectReport = New System.Windows.Forms.Panel
        Me.lblFolderLabel = New System.Windows.Forms.Label
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.llbSampleReports = New System.Windows.Forms.LinkLabel
        Me.ReportsFormStatusStrip = New System.Windows.Forms.StatusStrip
        Me.ReportsFormToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnEnlargeReport = New System.Windows.Forms.Button
        Me.lblReportDescription = New System.Windows.Forms.Label
        CType(Me.FormErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlReportsTop.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sortPanel.SuspendLayout()
        Me.filterPanel.SuspendLayout()
        CType(Me.ReportList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelectReport.SuspendLayout()
        Me.ReportsFormStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(443, 490)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(362, 490)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'FormErrorProvider
        '
        Me.FormErrorProvider.ContainerControl = Me
        Me.FormErrorProvider.DataMember = ""
        '
        'txtFilterValue
        '
        Me.txtFilterValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilterValue.Enabled = False
        Me.FormErrorProvider.SetIconPadding(Me.txtFilterValue, 3)
        Me.txtFilterValue.Location = New System.Drawing.Point(184, 64)
        Me.txtFilterValue.Name = "txtFilterValue"
        Me.txtFilterValue.Size = New System.Drawing.Size(232, 21)
        Me.txtFilterValue.TabIndex = 6
        '
        'lblFill
        '
        Me.lblFill.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFill.Location = New System.Drawing.Point(0, 52)
        Me.lblFill.Name = "lblFill"
        Me.lblFill.Size = New System.Drawing.Size(16, 8)
        Me.lblFill.TabIndex = 0
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.CheckFileExists = False
        Me.OpenFileDialog.DefaultExt = "xml"
        '
        'btnCustomize
        '
        Me.btnCustomize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCustomize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCustomize.Location = New System.Drawing.Point(107, 467)
        Me.btnCustomize.Name = "btnCustomize"
        Me.btnCustomize.Size = New System.Drawing.Size(144, 23)
        Me.btnCustomize.TabIndex = 11
        Me.btnCustomize.Text = "C&ustomize Reports"
        '
        'cboSortBy
        '
        Me.cboSortBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSortBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortBy.Enabled = False
        Me.cboSortBy.Location = New System.Drawing.Point(24, 32)
        Me.cboSortBy.Name = "cboSortBy"
        Me.cboSortBy.Size = New System.Drawing.Size(328, 21)
        Me.cboSortBy.TabIndex = 2
        '
        'btnNoSorting
        '
        Me.btnNoSorting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoSorting.Checked = True
        Me.btnNoSorting.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNoSorting.Location = New System.Drawing.Point(8, 9)
        Me.btnNoSorting.Name = "btnNoSorting"
        Me.btnNoSorting.Size = New System.Drawing.Size(408, 17)
        Me.btnNoSorting.TabIndex = 0
        Me.btnNoSorting.TabStop = True
        Me.btnNoSorting.Text = "No &Sorting"
        '
        'btnSortBy
        '
        Me.btnSortBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSortBy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSortBy.Location = New System.Drawing.Point(96, 8)
        Me.btnSortBy.Name = "btnSortBy"
        Me.btnSortBy.Size = New System.Drawing.Size(64, 18)
        Me.btnSortBy.TabIndex = 1
        Me.btnSortBy.Text = "&Sort By"
        '
        'cboSortDirection
        '
        Me.cboSortDirection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSortDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortDirection.Enabled = False
        Me.cboSortDirection.Items.AddRange(New Object() {"ASC", "DESC"})
        Me.cboSortDirection.Location = New System.Drawing.Point(360, 32)
        Me.cboSortDirection.Name = "cboSortDirection"
        Me.cboSortDirection.Size = New System.Drawing.Size(56, 21)
        Me.cboSortDirection.Sorted = True
        Me.cboSortDirection.TabIndex = 3
        '
        'ReportPreview
        '
        Me.ReportPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ReportPreview.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReportPreview.Location = New System.Drawing.Point(8, 24)
        Me.ReportPreview.Name = "ReportPreview"
        Me.ReportPreview.Size = New System.Drawing.Size(408, 95)
        Me.ReportPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ReportPreview.TabIndex = 23
        Me.ReportPreview.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ReportPreview, "Double-click to see full image")
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox3.Location = New System.Drawing.Point(8, 32)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(408, 95)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 23
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, "Double-click to see full image")
        '
        'pnlReportsTop
        '
        Me.pnlReportsTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlReportsTop.Controls.Add(Me.lblReportsTitle)
        Me.pnlReportsTop.Controls.Add(Me.PictureBox1)
        Me.pnlReportsTop.Controls.Add(Me.lblReportsMessage)
        Me.pnlReportsTop.Controls.Add(Me.lblSeparatorLine)
        Me.pnlReportsTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReportsTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlReportsTop.Name = "pnlReportsTop"
        Me.pnlReportsTop.Size = New System.Drawing.Size(530, 95)
        Me.pnlReportsTop.TabIndex = 0
        '
        'lblReportsTitle
        '
        Me.lblReportsTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblReportsTitle.Font = New System.Drawing.Font("Franklin Gothic Medium", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportsTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportsTitle.Location = New System.Drawing.Point(16, 9)
        Me.lblReportsTitle.Name = "lblReportsTitle"
        Me.lblReportsTitle.Size = New System.Drawing.Size(104, 25)
        Me.lblReportsTitle.TabIndex = 1
        Me.lblReportsTitle.Text = "Reports"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(314, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(216, 93)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblReportsMessage
        '
        Me.lblReportsMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReportsMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblReportsMessage.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportsMessage.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblReportsMessage.Location = New System.Drawing.Point(40, 43)
        Me.lblReportsMessage.Name = "lblReportsMessage"
        Me.lblReportsMessage.Size = New System.Drawing.Size(248, 35)
        Me.lblReportsMessage.TabIndex = 1
        Me.lblReportsMessage.Text = "Generate dynamic reports to aid project management"
        '
        'lblSeparatorLine
        '
        Me.lblSeparatorLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeparatorLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSeparatorLine.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSeparatorLine.Location = New System.Drawing.Point(0, 93)
        Me.lblSeparatorLine.Name = "lblSeparatorLine"
        Me.lblSeparatorLine.Size = New System.Drawing.Size(530, 2)
        Me.lblSeparatorLine.TabIndex = 0
        '
        'lblSelectReport
        '
        Me.lblSelectReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectReport.AutoSize = True
        Me.lblSelectReport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectReport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelectReport.Location = New System.Drawing.Point(16, 144)
        Me.lblSelectReport.Name = "lblSelectReport"
        Me.lblSelectReport.Size = New System.Drawing.Size(81, 13)
        Me.lblSelectReport.TabIndex = 0
        Me.lblSelectReport.Text = "Select report"
        Me.lblSelectReport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sortPanel
        '
        Me.sortPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sortPanel.Controls.Add(Me.cboSortBy)
        Me.sortPanel.Controls.Add(Me.cboSortDirection)
        Me.sortPanel.Controls.Add(Me.btnSortBy)
        Me.sortPanel.Controls.Add(Me.btnNoSorting)
        Me.sortPanel.Location = New System.Drawing.Point(96, 390)
        Me.sortPanel.Name = "sortPanel"
        Me.sortPanel.Size = New System.Drawing.Size(424, 64)
        Me.sortPanel.TabIndex = 8
        '
        'filterPanel
        '
        Me.filterPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filterPanel.Controls.Add(Me.btnFilterBy)
        Me.filterPanel.Controls.Add(Me.lblValue)
        Me.filterPanel.Controls.Add(Me.cboComparisonOperator)
        Me.filterPanel.Controls.Add(Me.btnUseSelection)
        Me.filterPanel.Controls.Add(Me.cboFilterBy)
        Me.filterPanel.Controls.Add(Me.txtFilterValue)
        Me.filterPanel.Controls.Add(Me.btnNoFilter)
        Me.filterPanel.Location = New System.Drawing.Point(96, 291)
        Me.filterPanel.Name = "filterPanel"
        Me.filterPanel.Size = New System.Drawing.Size(424, 96)
        Me.filterPanel.TabIndex = 5
        '
        'btnFilterBy
        '
        Me.btnFilterBy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFilterBy.Location = New System.Drawing.Point(8, 32)
        Me.btnFilterBy.Name = "btnFilterBy"
        Me.btnFilterBy.Size = New System.Drawing.Size(96, 18)
        Me.btnFilterBy.TabIndex = 2
        Me.btnFilterBy.Text = "Filter Folder &By"
        '
        'lblValue
        '
        Me.lblValue.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblValue.Location = New System.Drawing.Point(24, 64)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(56, 23)
        Me.lblValue.TabIndex = 4
        Me.lblValue.Text = "Value"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboComparisonOperator
        '
        Me.cboComparisonOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComparisonOperator.Enabled = False
        Me.cboComparisonOperator.Items.AddRange(New Object() {"=", "> ", "<", "<>"})
        Me.cboComparisonOperator.Location = New System.Drawing.Point(104, 64)
        Me.cboComparisonOperator.Name = "cboComparisonOperator"
        Me.cboComparisonOperator.Size = New System.Drawing.Size(72, 21)
        Me.cboComparisonOperator.TabIndex = 5
        '
        'btnUseSelection
        '
        Me.btnUseSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUseSelection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUseSelection.Location = New System.Drawing.Point(96, 8)
        Me.btnUseSelection.Name = "btnUseSelection"
        Me.btnUseSelection.Size = New System.Drawing.Size(192, 18)
        Me.btnUseSelection.TabIndex = 1
        Me.btnUseSelection.Text = "Use &Current Selection for Report"
        '
        'cboFilterBy
        '
        Me.cboFilterBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFilterBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterBy.Enabled = False
        Me.cboFilterBy.Location = New System.Drawing.Point(104, 32)
        Me.cboFilterBy.Name = "cboFilterBy"
        Me.cboFilterBy.Size = New System.Drawing.Size(312, 21)
        Me.cboFilterBy.TabIndex = 3
        '
        'btnNoFilter
        '
        Me.btnNoFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoFilter.Checked = True
        Me.btnNoFilter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNoFilter.Location = New System.Drawing.Point(8, 9)
        Me.btnNoFilter.Name = "btnNoFilter"
        Me.btnNoFilter.Size = New System.Drawing.Size(408, 17)
        Me.btnNoFilter.TabIndex = 0
        Me.btnNoFilter.TabStop = True
        Me.btnNoFilter.Text = "No &Filter"
        '
        'lblFiltering
        '
        Me.lblFiltering.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFiltering.AutoSize = True
        Me.lblFiltering.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFiltering.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiltering.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFiltering.Location = New System.Drawing.Point(16, 291)
        Me.lblFiltering.Name = "lblFiltering"
        Me.lblFiltering.Size = New System.Drawing.Size(53, 13)
        Me.lblFiltering.TabIndex = 3
        Me.lblFiltering.Text = "Filtering"
        Me.lblFiltering.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboReportList
        '
        Me.cboReportList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReportList.DataSource = Me.ReportList1.ReportList
        Me.cboReportList.DisplayMember = "DisplayName"
        Me.cboReportList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportList.Location = New System.Drawing.Point(8, 0)
        Me.cboReportList.Name = "cboReportList"
        Me.cboReportList.Size = New System.Drawing.Size(408, 21)
        Me.cboReportList.TabIndex = 2
        Me.cboReportList.ValueMember = "FileName"
        '
        'ReportList1
        '
        Me.ReportList1.DataSetName = "ReportList"
        Me.ReportList1.Locale = New System.Globalization.CultureInfo("en-US")
        Me.ReportList1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'lblSorting
        '
        Me.lblSorting.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSorting.AutoSize = True
        Me.lblSorting.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSorting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSorting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSorting.Location = New System.Drawing.Point(16, 390)
        Me.lblSorting.Name = "lblSorting"
        Me.lblSorting.Size = New System.Drawing.Size(48, 13)
        Me.lblSorting.TabIndex = 6
        Me.lblSorting.Text = "Sorting"
        Me.lblSorting.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(24, 175)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 21
        Me.PictureBox2.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(24, 321)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 21
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(24, 477)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 21
        Me.PictureBox5.TabStop = False
        '
        'lblCustomize
        '
        Me.lblCustomize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCustomize.AutoSize = True
        Me.lblCustomize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCustomize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomize.Location = New System.Drawing.Point(16, 454)
        Me.lblCustomize.Name = "lblCustomize"
        Me.lblCustomize.Size = New System.Drawing.Size(66, 13)
        Me.lblCustomize.TabIndex = 9
        Me.lblCustomize.Text = "Customize"
        Me.lblCustomize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox6
        '
        Me.PictureBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(24, 413)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 22
        Me.PictureBox6.TabStop = False
        '
        'pnlSelectReport
        '
        Me.pnlSelectReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectReport.Controls.Add(Me.cboReportList)
        Me.pnlSelectReport.Controls.Add(Me.ReportPreview)
        Me.pnlSelectReport.Controls.Add(Me.PictureBox3)
        Me.pnlSelectReport.Location = New System.Drawing.Point(96, 144)
        Me.pnlSelectReport.Name = "pnlSelectReport"
        Me.pnlSelectReport.Size = New System.Drawing.Size(424, 120)
        Me.pnlSelectReport.TabIndex = 24
        '
        'lblFolderLabel
        '
        Me.lblFolderLabel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFolderLabel.AutoSize = True
        Me.lblFolderLabel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFolderLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolderLabel.Location = New System.Drawing.Point(16, 102)
        Me.lblFolderLabel.Name = "lblFolderLabel"
        Me.lblFolderLabel.Size = New System.Drawing.Size(58, 13)
        Me.lblFolderLabel.TabIndex = 25
        Me.lblFolderLabel.Text = "Folder(s)"
        Me.lblFolderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(104, 102)
        Me.txtFolder.Multiline = True
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFolder.Size = New System.Drawing.Size(408, 34)
        Me.txtFolder.TabIndex = 26
        '
        'llbSampleReports
        '
        Me.llbSampleReports.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llbSampleReports.Location = New System.Drawing.Point(104, 497)
        Me.llbSampleReports.Name = "llbSampleReports"
        Me.llbSampleReports.Size = New System.Drawing.Size(192, 18)
        Me.llbSampleReports.TabIndex = 27
        Me.llbSampleReports.TabStop = True
        Me.llbSampleReports.Text = "See Sample Reports with Data"
        '
        'ReportsFormStatusStrip
        '
        Me.ReportsFormStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportsFormToolStripStatusLabel1})
        Me.ReportsFormStatusStrip.Location = New System.Drawing.Point(0, 523)
        Me.ReportsFormStatusStrip.Name = "ReportsFormStatusStrip"
        Me.ReportsFormStatusStrip.Size = New System.Drawing.Size(530, 22)
        Me.ReportsFormStatusStrip.TabIndex = 28
        Me.ReportsFormStatusStrip.Text = "StatusStrip1"
        '
        'ReportsFormToolStripStatusLabel1
        '
        Me.ReportsFormToolStripStatusLabel1.Name = "ReportsFormToolStripStatusLabel1"
        Me.ReportsFormToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'btnEnlargeReport
        '
        Me.btnEnlargeReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnlargeReport.Location = New System.Drawing.Point(420, 269)
        Me.btnEnlargeReport.Name = "btnEnlargeReport"
        Me.btnEnlargeReport.Size = New System.Drawing.Size(95, 23)
        Me.btnEnlargeReport.TabIndex = 29
        Me.btnEnlargeReport.Text = "&Preview Sample"
        Me.btnEnlargeReport.UseVisualStyleBackColor = True
        '
        'lblReportDescription
        '
        Me.lblReportDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblReportDescription.Location = New System.Drawing.Point(107, 265)
        Me.lblReportDescription.Name = "lblReportDescription"
        Me.lblReportDescription.Size = New System.Drawing.Size(300, 26)
        Me.lblReportDescription.TabIndex = 30
        Me.lblReportDescription.Text = "A summary of the goals and tasks to complete in a release"
        '
        'ReportForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(530, 545)
        Me.Controls.Add(Me.lblReportDescription)
        Me.Controls.Add(Me.btnEnlargeReport)
        Me.Controls.Add(Me.ReportsFormStatusStrip)
        Me.Controls.Add(Me.llbSampleReports)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.lblFolderLabel)
        Me.Controls.Add(Me.lblSelectReport)
        Me.Controls.Add(Me.lblFiltering)
        Me.Controls.Add(Me.lblSorting)
        Me.Controls.Add(Me.lblCustomize)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.pnlReportsTop)
        Me.Controls.Add(Me.btnCustomize)
        Me.Controls.Add(Me.lblFill)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.filterPanel)
        Me.Controls.Add(Me.sortPanel)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.pnlSelectReport)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(538, 572)
        Me.Name = "ReportForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "eXtreme Emails! - Reports"
        CType(Me.FormErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlReportsTop.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sortPanel.ResumeLayout(False)
        Me.filterPanel.ResumeLayout(False)
        Me.filterPanel.PerformLayout()
        CType(Me.ReportList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelectReport.ResumeLayout(False)
        Me.ReportsFormStatusStrip.ResumeLayout(False)
        Me.ReportsFormStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lblFill As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCustomize As System.Windows.Forms.Button
    Friend WithEvents cboSortBy As System.Windows.Forms.ComboBox
    Friend WithEvents cboSortDirection As System.Windows.Forms.ComboBox
    Friend WithEvents btnNoSorting As System.Windows.Forms.RadioButton
    Friend WithEvents btnSortBy As System.Windows.Forms.RadioButton
    Friend WithEvents FormErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnFilterBy As System.Windows.Forms.RadioButton
    Friend WithEvents btnNoFilter As System.Windows.Forms.RadioButton
    Friend WithEvents cboComparisonOperator As System.Windows.Forms.ComboBox
    Friend WithEvents btnUseSelection As System.Windows.Forms.RadioButton
    Friend WithEvents cboFilterBy As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilterValue As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents sortPanel As System.Windows.Forms.Panel
    Friend WithEvents filterPanel As System.Windows.Forms.Panel
    Friend WithEvents ReportList1 As CalveRex.ReportList
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents ReportPreview As System.Windows.Forms.PictureBox
    Friend WithEvents lblFolderLabel As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents pnlReportsTop As System.Windows.Forms.Panel
    Friend WithEvents lblReportsTitle As System.Windows.Forms.Label
    Friend WithEvents lblReportsMessage As System.Windows.Forms.Label
    Friend WithEvents lblSeparatorLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectReport As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents lblFiltering As System.Windows.Forms.Label
    Friend WithEvents lblSorting As System.Windows.Forms.Label
    Friend WithEvents lblCustomize As System.Windows.Forms.Label
    Friend WithEvents pnlSelectReport As System.Windows.Forms.Panel
    Friend WithEvents cboReportList As System.Windows.Forms.ComboBox
    Friend WithEvents llbSampleReports As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblReportDescription As System.Windows.Forms.Label
End Class
End Namespace
