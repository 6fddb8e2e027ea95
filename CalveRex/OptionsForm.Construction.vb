Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Imports System.Threading
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.Common

Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.WindowsUI


Namespace CalveRex

Partial Public Class OptionsForm
    Inherits BaseForm

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls with Handles clauses and rebinds them
    ''' whenever a field is reassigned; these fields cover the timer log path and the Exchange
    ''' server choice, server name, SSL and test controls.
    ''' </summary>
    Friend WithEvents btnTimerLogFolder As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTimerLogPath As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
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

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The constructor is Public, so calling New directly builds a form that is not stored in
    ''' OptionsFormInstance; only GetOptionsFormInstance creates and caches the shared one.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' StartLoadTime is Shared, so each new form overwrites it, and it is set before
        ' InitializeComponent so the recorded start includes building all the controls.
        StartLoadTime = Date.Now

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns the cached form, creating it on the first call or after Dispose has cleared the
    ''' cache, so repeated calls while the form is alive return the same object.
    ''' </summary>
    Public Shared Function GetOptionsFormInstance() As OptionsForm
        If OptionsFormInstance Is Nothing Then
            OptionsFormInstance = New OptionsForm()
        End If
        Return OptionsFormInstance
    End Function

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so components and the shared cache
        ' are only released then; a finalizer-driven call skips straight to the base class.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Clearing the shared field makes the next GetOptionsFormInstance call build a new
            ' form instead of handing back this disposed one.
            If Not (OptionsFormInstance Is Nothing) Then
                OptionsFormInstance = Nothing
            End If
        End If
        ' The base class dispose runs on both paths, after this form's own cleanup.
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The menus are the classic MainMenu and MenuItem types, with the File, Tools and Help menus
    ''' and their items each held as a WithEvents field like the controls.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents FileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.MenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemViewApplicationErrors As System.Windows.Forms.MenuItem
    Friend WithEvents CloseMenu As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The ErrorProvider shows an error icon beside any control that is given an error message,
    ''' which lets input problems be flagged without a message box.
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
    ''' The General tab page holds the options for moving inbox mail, sending automatic replies, the
    ''' info blurb, playing sounds and starting the tutorial.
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
#End Region

    ''' <summary>
    ''' One field shared across all OptionsForm objects in the process; GetOptionsFormInstance fills
    ''' it and Dispose empties it, so at most one form is cached at a time.
    ''' </summary>
    Private Shared OptionsFormInstance As OptionsForm  = Nothing

    ''' <summary>
    ''' Each form starts with no connection; the field stays Nothing until something assigns it.
    ''' </summary>
    Private TFSConnection As Connection = Nothing
    Dim aboutHeading As String = "The Simplest Project Management System Available"
    Dim aboutText As String = "Turn your Inbox into a task-tracking system with CYVETO eXtreme Emails! Don抰 let your Inbox get out of control. Manage your email effectively with CYVETO eXtreme Emails! Allocate tasks, set priorities, assign due dates and get Progress Reports without re-entering any data and working in the familiar Microsoft Outlook environment. Written in .NET, this Outlook COM Add-In lets you take control of your email."
    ''' <summary>
    ''' Public and starting as True, so code reading it treats the machine as online until some
    ''' caller sets it to False.
    ''' </summary>
    Public IsInternetConnected As Boolean = True

    ' performance improvement (only load form once)
    ' works because Outlook re-uses the process - ie, a new process is not spawned each time
    Public Shared StartLoadTime As Date

End Class
End Namespace
