#If OUTLOOK Then
Imports Office = Microsoft.Office.Core
Imports REG = Microsoft.Win32.Registry
Imports System
Imports System.Data.SqlClient
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports CYVETO.eXtremeEmails.Common.Extensions
Imports CYVETO.eXtremeEmails.WindowsUI
Imports CYVETO.Framework.ExceptionManagement
Imports CYVETO.Framework.Registration
Imports CYVETO.Framework.RLGUICommon
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.TeamSystem.Interfaces
Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.WindowsUI.Threading
Imports ThisAddIn.Constants

Namespace CalveRex

    Partial Public Class OptionsForm

        Inherits BaseForm

        ''' <summary>
        ''' Every member below is compiled only when the OUTLOOK conditional-compilation constant is
        ''' defined, so code outside that guard cannot refer to them. This field is Public and
        ''' writable, so any caller holding the form can replace the connection object, and it stays
        ''' Nothing until something assigns it.
        ''' </summary>
        Public TFSConnection As ProjectCollection

        ''' <summary>
        ''' Declared without New, so the list is Nothing until assigned; calling Add or iterating
        ''' over it before then raises a NullReferenceException instead of acting on an empty list.
        ''' </summary>
        Private m_IncidentPropertyList As List(Of String)

        ''' <summary>
        ''' A Boolean field starts as False on every new instance, so this flag reads False until
        ''' code sets it.
        ''' </summary>
        Private IsFormLoadTime As Boolean
        ''' <summary>
        ''' Starts at DateTime.MinValue until assigned, so subtracting it from the current time
        ''' before assignment yields a very large span rather than zero.
        ''' </summary>
        Private m_loadTime As DateTime

#Region "Windows Form Designer generated code "

        ''' <summary>
        ''' Each WithEvents field lets methods bind to the control's events with a Handles clause.
        ''' Assigning a different control to the field moves those handlers from the old control to
        ''' the new one, and setting it to Nothing detaches them. Friend makes these controls
        ''' reachable from any code in the same assembly, not just this form.
        ''' </summary>
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents Panel3 As System.Windows.Forms.Panel
        Friend WithEvents Panel4 As System.Windows.Forms.Panel
        Friend WithEvents Panel5 As System.Windows.Forms.Panel
        Friend WithEvents lblFieldsToUpdate As System.Windows.Forms.Label
        Friend WithEvents lblWorkItem As System.Windows.Forms.Label
        Friend WithEvents cboPriority As System.Windows.Forms.ComboBox
        Friend WithEvents lblExtremeEmails As System.Windows.Forms.Label
        Friend WithEvents cboState As System.Windows.Forms.ComboBox
        Friend WithEvents lblTitle As System.Windows.Forms.Label
        Friend WithEvents cboIteration As System.Windows.Forms.ComboBox
        Friend WithEvents lblDescription As System.Windows.Forms.Label
        Friend WithEvents cboDescription As System.Windows.Forms.ComboBox
        Friend WithEvents lblIteration As System.Windows.Forms.Label
        Friend WithEvents cboTitle As System.Windows.Forms.ComboBox
        Friend WithEvents lblState As System.Windows.Forms.Label
        Friend WithEvents lblPriority As System.Windows.Forms.Label

#End Region

        ''' <summary>
        ''' Shared, so one value exists for the whole process, and every OptionsForm instance reads
        ''' and overwrites the same string. It is Nothing until first assigned.
        ''' </summary>
        Private Shared strSearchValue As String
        ''' <summary>
        ''' Being Shared, this field holds at most one OptionsForm reference at a time across all
        ''' instances. Assigning a new form replaces the previous reference, and a closed or
        ''' disposed form stays referenced here until the field is reassigned or cleared.
        ''' </summary>
        Private Shared OptionsFormInstance As OptionsForm

        ''' <summary>
        ''' Per-instance and Nothing until assigned, unlike the Shared fields above, so each form
        ''' carries its own value.
        ''' </summary>
        Private aboutHeading As String

        Friend WithEvents lblResetToolbarHeading As System.Windows.Forms.Label
        Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents btnResetToolbar As System.Windows.Forms.Button
        Friend WithEvents FlowLayoutPanel6 As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents lblResetToolbarText As System.Windows.Forms.Label
        Friend WithEvents Panel8 As System.Windows.Forms.Panel
        Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
        Friend WithEvents lblOutlookCacheHeading As System.Windows.Forms.Label
        Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents btnClearFiles As System.Windows.Forms.Button
        Friend WithEvents FlowLayoutPanel7 As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents lblOutlookCacheText As System.Windows.Forms.Label
        Friend WithEvents Panel9 As System.Windows.Forms.Panel
        Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
        Friend WithEvents lblDefaultSettingsHeading As System.Windows.Forms.Label
        Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents btnSettings As System.Windows.Forms.Button
        Friend WithEvents FlowLayoutPanel8 As System.Windows.Forms.FlowLayoutPanel
        Friend WithEvents lblDefaultSettingsText As System.Windows.Forms.Label
        Friend WithEvents Panel10 As System.Windows.Forms.Panel
        Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
        ''' <summary>
        ''' Setting Checked from code also raises CheckedChanged. A handler bound through these
        ''' WithEvents fields therefore runs when stored values are loaded into the boxes, not only
        ''' when the user clicks.
        ''' </summary>
        Friend WithEvents chkUsageLogging As System.Windows.Forms.CheckBox
        Friend WithEvents chkEnableDebugLogging As System.Windows.Forms.CheckBox
        Friend WithEvents chkEnableLogging As System.Windows.Forms.CheckBox
        Friend WithEvents Panel7 As System.Windows.Forms.Panel
        Friend WithEvents lblEnableLogging As System.Windows.Forms.Label
        Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
        Friend WithEvents pnlEnableLogging As System.Windows.Forms.Panel
        Friend WithEvents lblFileName As System.Windows.Forms.Label
        Friend WithEvents txtFileName As System.Windows.Forms.TextBox
        Friend WithEvents btnFileNameFind As System.Windows.Forms.Button
        Friend WithEvents btnView As System.Windows.Forms.Button
        Friend WithEvents chkApplyViewWhenSavingIncident As System.Windows.Forms.CheckBox
        Friend WithEvents Panel6 As System.Windows.Forms.Panel
        Friend WithEvents chkFeedbackSound As System.Windows.Forms.CheckBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents pnlTimerOpacity As System.Windows.Forms.Panel
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label1 As System.Windows.Forms.Label
        ''' <summary>
        ''' Value is a Decimal bounded by Minimum and Maximum, which are 0 and 100 unless changed.
        ''' Assigning a value outside that range throws ArgumentOutOfRangeException, so stored
        ''' settings must be clamped before they are written into the control.
        ''' </summary>
        Friend WithEvents numTimerOpacity As System.Windows.Forms.NumericUpDown
        Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
        Friend WithEvents lnkeXtremeEmailsView As System.Windows.Forms.LinkLabel
        Friend WithEvents lnkzsCompleted As System.Windows.Forms.LinkLabel
        Friend WithEvents chkZsCompleted As System.Windows.Forms.CheckBox
        ''' <summary>
        ''' A MenuItem raises Click only while it is part of a menu that is shown. Its handler runs
        ''' only if a method binds to it through this WithEvents field.
        ''' </summary>
        Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
        Friend WithEvents Panel11 As System.Windows.Forms.Panel
        ''' <summary>
        ''' Radio buttons that share one parent container and have AutoCheck on are mutually
        ''' exclusive, so checking one clears the others. Each switch raises CheckedChanged on both
        ''' the newly checked button and the cleared one. A single handler bound to all three
        ''' therefore runs twice per change and must read Checked rather than assume the sender was
        ''' selected.
        ''' </summary>
        Friend WithEvents rbtnNumber As System.Windows.Forms.RadioButton
        Friend WithEvents rbtnDash As System.Windows.Forms.RadioButton
        Friend WithEvents rbtnNull As System.Windows.Forms.RadioButton
        Friend WithEvents lblShowZeros As System.Windows.Forms.Label
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Panel12 As System.Windows.Forms.Panel
        Friend WithEvents btnTimerLogFolder As System.Windows.Forms.Button
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents txtTimerLogPath As System.Windows.Forms.TextBox
        Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
        ''' <summary>
        ''' The same mutual exclusion applies to these three buttons when they share a container.
        ''' Changing the selection from code raises CheckedChanged on both the old and the new
        ''' button, exactly as a click does.
        ''' </summary>
        Friend WithEvents rbtnUseExchange2007 As System.Windows.Forms.RadioButton
        Friend WithEvents rbtnUseExchange2003 As System.Windows.Forms.RadioButton
        Friend WithEvents rbtnDoNotUseExchange As System.Windows.Forms.RadioButton
        Friend WithEvents pnlExchangeServer As System.Windows.Forms.Panel
        Friend WithEvents lblExchangeExample As System.Windows.Forms.Label
        Friend WithEvents chkUseSSL As System.Windows.Forms.CheckBox
        Friend WithEvents lblExchangeServerName As System.Windows.Forms.Label
        Friend WithEvents btnTest As System.Windows.Forms.Button
        Friend WithEvents txtServerName As System.Windows.Forms.TextBox
        Friend WithEvents lblNoteWillTestExchangeWebSvcs As System.Windows.Forms.Label

        ''' <summary>
        ''' Per-instance string that stays Nothing until assigned.
        ''' </summary>
        Private aboutText As String

#Region "Load Instance "

        ''' <summary>
        ''' Disposing an IContainer disposes every component added to it, so components registered
        ''' here are released together with the form. The field is Nothing until assigned, so
        ''' disposal code has to check it first.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

#End Region

        ''' <summary>
        ''' Starts as False on every instance and changes only when code assigns it.
        ''' </summary>
        Private IsInternetConnected As Boolean

        Friend WithEvents btnCancel As System.Windows.Forms.Button
        ''' <summary>
        ''' ShowDialog returns DialogResult.OK only when the user confirms a choice. FileName and
        ''' the filter settings persist on this one instance between calls, so a later browse starts
        ''' from whatever the previous one left.
        ''' </summary>
        Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
        ''' <summary>
        ''' A MainMenu appears only once it is assigned to the form's Menu property. Its MenuItems
        ''' raise Click through the WithEvents fields that follow.
        ''' </summary>
        Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
        Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
        Friend WithEvents ToolsMenu As System.Windows.Forms.MenuItem
        Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
        Friend WithEvents AboutMenu As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItemViewApplicationErrors As System.Windows.Forms.MenuItem
        Friend WithEvents CloseMenu As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' SetError with message text shows an icon beside the given control and keeps it there
        ''' until the error text for that control is cleared. One ErrorProvider can flag several
        ''' controls at once.
        ''' </summary>
        Friend WithEvents mErrorProvider As System.Windows.Forms.ErrorProvider
        Friend WithEvents pnlOptionsTop As System.Windows.Forms.Panel
        Friend WithEvents lblOptionsFrmHeading As System.Windows.Forms.Label
        Friend WithEvents lblOptionsFrmText As System.Windows.Forms.Label
        Friend WithEvents lblSeparator01 As System.Windows.Forms.Label
        Friend WithEvents mnuOnlineUserGuide As System.Windows.Forms.MenuItem
        Friend WithEvents mnuCYVETOKnowledgeBase As System.Windows.Forms.MenuItem
        Friend WithEvents mnuMakeASuggestion As System.Windows.Forms.MenuItem
        Friend WithEvents mnuReportABug As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuCheckUpdate As System.Windows.Forms.MenuItem
        Friend WithEvents mnuUnitTests As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
        Friend WithEvents mnuLicenceInfo As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItemValidateData As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItemValidateSchema As System.Windows.Forms.MenuItem
        ''' <summary>
        ''' Changing the selected page raises Selecting, Deselecting and SelectedIndexChanged.
        ''' Setting SelectedIndex or SelectedTab from code raises them as well.
        ''' </summary>
        Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
        Friend WithEvents TabPageGeneral As System.Windows.Forms.TabPage
        Friend WithEvents pictureMove As System.Windows.Forms.PictureBox
        Friend WithEvents chkMoveInbox As System.Windows.Forms.CheckBox
        Friend WithEvents lblTutorialWizardHeading As System.Windows.Forms.Label
        Friend WithEvents pnlTutorialWizard As System.Windows.Forms.Panel
        Friend WithEvents btnStartTutorial As System.Windows.Forms.Button
        Friend WithEvents pnlSomePanel01 As System.Windows.Forms.Panel
        Friend WithEvents lblShowReminder03 As System.Windows.Forms.Label
        Friend WithEvents lblTutorialWizardText As System.Windows.Forms.Label
        Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
        Friend WithEvents chkSendReply As System.Windows.Forms.CheckBox
        Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
        Friend WithEvents pnlSendReply As System.Windows.Forms.Panel
        Friend WithEvents lblSendReply As System.Windows.Forms.Label
        Friend WithEvents chkInfoBlurb As System.Windows.Forms.CheckBox
        Friend WithEvents chkPlaySound As System.Windows.Forms.CheckBox
        Friend WithEvents pnlPlaySound As System.Windows.Forms.Panel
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
        Friend WithEvents TabPageExchange As System.Windows.Forms.TabPage
        Friend WithEvents chkUseExchange As System.Windows.Forms.CheckBox
        Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
        Friend WithEvents pnlUseExchange As System.Windows.Forms.Panel
        Friend WithEvents checkProjectRoot As System.Windows.Forms.CheckBox
        Friend WithEvents btnBrowseProjectRoot As System.Windows.Forms.Button
        Friend WithEvents txtProjectRoot As System.Windows.Forms.TextBox
        Friend WithEvents lblUseExchange As System.Windows.Forms.Label
        Friend WithEvents lblSingleDeveloper As System.Windows.Forms.Label
        Friend WithEvents TabPageTeamSystem As System.Windows.Forms.TabPage
        Friend WithEvents chkUseTeamSystem As System.Windows.Forms.CheckBox
        Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
        Friend WithEvents pnlTFS As System.Windows.Forms.Panel
        Friend WithEvents TabPageOther As System.Windows.Forms.TabPage
        Friend WithEvents lblProjectSample As System.Windows.Forms.Label
        Friend WithEvents lblDefaultProject As System.Windows.Forms.Label
        Friend WithEvents lblTFSName As System.Windows.Forms.Label
        Friend WithEvents txtTeamFoundationServer As System.Windows.Forms.TextBox
        Friend WithEvents lblTFSDescription As System.Windows.Forms.Label
        Friend WithEvents btnTFSTest As System.Windows.Forms.Button
        Friend WithEvents lblTFSNameSample As System.Windows.Forms.Label
        Friend WithEvents TabPageAdvance As System.Windows.Forms.TabPage
        Friend WithEvents TabPageTimer As System.Windows.Forms.TabPage
        Friend WithEvents cboProjects As System.Windows.Forms.ComboBox
        ''' <summary>
        ''' Color holds the last chosen value and persists on this instance between ShowDialog
        ''' calls. It changes only when the user confirms with OK.
        ''' </summary>
        Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
        Friend WithEvents eXtremeEmailsVersionStatus As CYVETO.Framework.WindowsUI.VersionStatus
        Friend WithEvents OptionsFormStatusStrip As System.Windows.Forms.StatusStrip
        Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
        Friend WithEvents picBoxTFS As System.Windows.Forms.PictureBox
        ''' <summary>
        ''' One ToolTip instance serves many controls, and each control gets its own text through
        ''' SetToolTip.
        ''' </summary>
        Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
        Friend WithEvents btnRefreshProj As System.Windows.Forms.Button
        ''' <summary>
        ''' DoWork runs on a thread-pool thread, so code there must not touch the form's controls
        ''' directly. ProgressChanged and RunWorkerCompleted are raised on the thread that called
        ''' RunWorkerAsync when that thread has a Windows Forms synchronization context. Calling
        ''' RunWorkerAsync while IsBusy is True throws InvalidOperationException.
        ''' </summary>
        Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
        ''' <summary>
        ''' Value must stay between Minimum and Maximum, or assigning it throws
        ''' ArgumentOutOfRangeException. In Marquee style, Value is ignored and the bar animates
        ''' until the style is changed back.
        ''' </summary>
        Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
        Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
        ''' <summary>
        ''' Like the other MenuItem fields, its Click reaches a handler only through a Handles
        ''' clause bound to this WithEvents field.
        ''' </summary>
        Friend WithEvents MenuItemValidatePC As System.Windows.Forms.MenuItem

    End Class

End Namespace
#End If
