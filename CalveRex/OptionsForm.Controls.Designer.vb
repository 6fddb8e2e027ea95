Namespace CalveRex
Partial Class OptionsForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region "Move Inbox Options Page"
  Friend WithEvents lblOverEstSndFile As System.Windows.Forms.Label
  Friend WithEvents btnBooSoundTest As System.Windows.Forms.Button
  Friend WithEvents txtBooSoundFile As System.Windows.Forms.TextBox
  Friend WithEvents btnBooSoundBrowse As System.Windows.Forms.Button
  Friend WithEvents btnSoundTest As System.Windows.Forms.Button
  Friend WithEvents lblTargetSoundFile As System.Windows.Forms.Label
  Friend WithEvents lblPlaySoundText As System.Windows.Forms.Label
  Friend WithEvents txtSoundFile As System.Windows.Forms.TextBox
  Friend WithEvents btnSoundBrowse As System.Windows.Forms.Button
  Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
  Friend WithEvents pnlInfoBlurb As System.Windows.Forms.Panel
  Friend WithEvents lblShowReminder01 As System.Windows.Forms.Label
  Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
  Friend WithEvents pnlMoveInbox As System.Windows.Forms.Panel
  Friend WithEvents lnkExchangeReporter As System.Windows.Forms.LinkLabel
  Friend WithEvents lblMoveInboxCompleted As System.Windows.Forms.LinkLabel
  Friend WithEvents btnPickCompleteFolder As System.Windows.Forms.Button
  Friend WithEvents txtInboxCompletedFolder As System.Windows.Forms.TextBox
#End Region

#Region "Exchange Options Page"
  Friend WithEvents TabPageExchange As System.Windows.Forms.TabPage
  Friend WithEvents chkUseExchange As System.Windows.Forms.CheckBox
  Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
  Friend WithEvents pnlUseExchange As System.Windows.Forms.Panel
  Friend WithEvents checkProjectRoot As System.Windows.Forms.CheckBox
  Friend WithEvents btnBrowseProjectRoot As System.Windows.Forms.Button
  Friend WithEvents txtProjectRoot As System.Windows.Forms.TextBox
  Friend WithEvents lblUseExchange As System.Windows.Forms.Label
  Friend WithEvents lblSingleDeveloper As System.Windows.Forms.Label
#End Region

#Region "TFS Options Page"
  Friend WithEvents TabPageTeamSystem As System.Windows.Forms.TabPage
  Friend WithEvents chkUseTeamSystem As System.Windows.Forms.CheckBox
  Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
  Friend WithEvents pnlTFS As System.Windows.Forms.Panel
#End Region

#Region "Other Options Page"
  Friend WithEvents TabPageOther As System.Windows.Forms.TabPage
  Friend WithEvents lblProjectSample As System.Windows.Forms.Label
  Friend WithEvents lblDefaultProject As System.Windows.Forms.Label
  Friend WithEvents lblTFSName As System.Windows.Forms.Label
  Friend WithEvents txtTeamFoundationServer As System.Windows.Forms.TextBox
  Friend WithEvents lblTFSDescription As System.Windows.Forms.Label
  Friend WithEvents btnTFSTest As System.Windows.Forms.Button
  Friend WithEvents lblTFSNameSample As System.Windows.Forms.Label
#End Region

#Region "Advance Options Page"
  Friend WithEvents TabPageAdvance As System.Windows.Forms.TabPage
#End Region

#Region "Timer Options Page"
  Friend WithEvents TabPageTimer As System.Windows.Forms.TabPage
  Friend WithEvents cboProjects As System.Windows.Forms.ComboBox
  Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
  Friend WithEvents eXtremeEmailsVersionStatus As CYVETO.Framework.WindowsUI.VersionStatus
  Friend WithEvents OptionsFormStatusStrip As System.Windows.Forms.StatusStrip
  Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents picBoxTFS As System.Windows.Forms.PictureBox
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents btnRefreshProj As System.Windows.Forms.Button
  Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
  Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
#End Region

#Region "Print Tab ToolBar"
  Friend WithEvents MenuItemValidatePC As System.Windows.Forms.MenuItem
#End Region

End Class
End Namespace
