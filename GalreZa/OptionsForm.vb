Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Microsoft.Win32
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.WindowsUI

Namespace GalreZa
	Partial Public Class OptionsForm
		Inherits BaseForm

		''' <summary>
		''' Public and without an initializer, so it is Nothing until some code assigns it. Every
		''' reader must test for Nothing first. Because it is a field rather than a property, any
		''' code that can see it can replace the connection without notice.
		''' </summary>
		Public TFSConnection As ProjectCollection
		'Initialising a List of Collection for Incident Properties
		Private m_IncidentPropertyList As List(Of String)
		''' <summary>
		''' Boolean fields start as False, so until this is set the form counts as not being in its
		''' load phase.
		''' </summary>
		Private IsFormLoadTime As Boolean
		''' <summary>
		''' Starts at the time the form is built, so a caller that opens the form without setting
		''' LoadTime (only the toolbar sets it) is shown the time since then.
		''' </summary>
		Private m_loadTime As DateTime = DateTime.Now
		''' <summary>
		''' Declared WithEvents, like the other Friend controls below. Assigning a new object to
		''' such a field detaches its Handles-clause handlers from the old object and attaches them
		''' to the new one. Setting the field to Nothing quietly stops that event handling.
		''' </summary>
		Friend WithEvents btnOK As System.Windows.Forms.Button
		Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
		Friend WithEvents Panel2 As System.Windows.Forms.Panel
		Friend WithEvents Panel1 As System.Windows.Forms.Panel
		Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
		Friend WithEvents Panel3 As System.Windows.Forms.Panel
		Friend WithEvents Panel4 As System.Windows.Forms.Panel
		Friend WithEvents Panel5 As System.Windows.Forms.Panel
		''' <summary>
		''' Shared, so one value is seen by every OptionsForm instance and by shared methods alike.
		''' It starts as Nothing, and creating a new form does not reset it.
		''' </summary>
		Private Shared strSearchValue As String
		''' <summary>
		''' A single slot shared across all instances, Nothing until assigned. While it holds a
		''' form, that form stays reachable even after it is closed and disposed. Code reusing it
		''' must check for Nothing and IsDisposed first.
		''' </summary>
		Private Shared OptionsFormInstance As OptionsForm


		''' <summary>
		''' Required designer variable.
		''' </summary>
		Private components As System.ComponentModel.IContainer

		Friend WithEvents btnCancel As System.Windows.Forms.Button
		''' <summary>
		''' FileName holds a fresh choice only when ShowDialog returns DialogResult.OK. After Cancel
		''' it keeps whatever it held before, so the dialog result must be checked before FileName
		''' is read.
		''' </summary>
		Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
		Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

		' Menu objects
		Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
		''' <summary>
		''' MainMenu and MenuItem are the older Windows Forms menu classes, and their items act
		''' through the Click event. A MenuItem appears only once it is added to a parent's
		''' MenuItems collection, so declaring a field does not place it on the menu.
		''' </summary>
		Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
		Friend WithEvents ToolsMenu As System.Windows.Forms.MenuItem
		Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
		Friend WithEvents AboutMenu As System.Windows.Forms.MenuItem
		Friend WithEvents MenuItemViewApplicationErrors As System.Windows.Forms.MenuItem
		Friend WithEvents CloseMenu As System.Windows.Forms.MenuItem

		' Error provider
		' Display icons used to indicate a user input error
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
		''' Controls on tab pages that the user never opens still exist and keep their values.
		''' Options on every page can be read when the form closes, not only those on the visible
		''' page.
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

	End Class
End Namespace
