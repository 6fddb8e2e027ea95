Namespace GalreZa
Partial Class OptionsForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    Friend WithEvents lblMoveInboxCompleted As System.Windows.Forms.LinkLabel
    Friend WithEvents btnPickCompleteFolder As Button
    Friend WithEvents txtInboxCompletedFolder As TextBox
    Friend WithEvents TabPageExchange As TabPage
    Friend WithEvents chkUseExchange As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlUseExchange As System.Windows.Forms.Panel
    Friend WithEvents checkProjectRoot As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseProjectRoot As Button
    Friend WithEvents txtProjectRoot As TextBox
    Friend WithEvents lblExchangeServerName As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents lblUseExchange As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents lblExchangeServerNameExample As System.Windows.Forms.Label
    Friend WithEvents lblSingleDeveloper As System.Windows.Forms.Label
    Friend WithEvents TabPageTeamSystem As TabPage
    Friend WithEvents chkUseTeamSystem As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTFS As System.Windows.Forms.Panel
    Friend WithEvents TabPageOther As TabPage
    Friend WithEvents lblProjectSample As System.Windows.Forms.Label
    Friend WithEvents lblDefaultProject As System.Windows.Forms.Label
    Friend WithEvents lblTFSName As System.Windows.Forms.Label
    Friend WithEvents txtTeamFoundationServer As System.Windows.Forms.TextBox
    Friend WithEvents lblTFSDescription As System.Windows.Forms.Label
    Friend WithEvents btnTFSTest As System.Windows.Forms.Button
    Friend WithEvents lblTFSNameSample As System.Windows.Forms.Label
    Friend WithEvents TabPageAdvance As TabPage
    Friend WithEvents TabPageTimer As TabPage
    Friend WithEvents cboProjects As ComboBox
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents eXtremeEmailsVersionStatus As CYVETO.Framework.WindowsUI.VersionStatus
    Friend WithEvents OptionsFormStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents picBoxTFS As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnRefreshProj As Button
    Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuItemValidatePC As System.Windows.Forms.MenuItem
End Class
End Namespace
