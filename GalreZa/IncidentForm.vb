#Region " Imports "

Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.WindowsUI.Wizard
Imports CYVETO.Framework.WindowsUI.ThreadSafety
Imports System.Xml.Serialization
Imports System.Collections.Generic

#End Region

Namespace GalreZa
Partial Friend Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

#Region " Declarations "

    ''' <summary>
    ''' Public, so any code in the assembly can read or replace the connection; since the class is
    ''' Friend, Public members here reach no further than Friend ones would.
    ''' </summary>
    Public TFSConnection As ProjectCollection

    ''' <summary>
    ''' All three strings share one declaration and start as Nothing rather than an empty string.
    ''' Calling a method on one before it is assigned throws NullReferenceException, though the VB =
    ''' operator treats Nothing and "" as equal.
    ''' </summary>
    Private oldEstimate, oldStatus, FormLoadTimeString As String
    Private newIncident As Boolean

    Private mAlreadyCompleted As Boolean
    ''' <summary>
    ''' A Const is fixed at compile time, unlike the unavailable link and tip above, which are plain
    ''' fields that can change at run time.
    ''' </summary>
    Private Const cURLAvailableTip As String = "Go To URL"

    Private mIncident As Incident
    ''' <summary>
    ''' Holds an Outlook Interop folder reference, which is Nothing until assigned, so calls through
    ''' it need a prior assignment.
    ''' </summary>
    Private mobjCYVETOIncPROFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
    Private mobjMAPISession As Interop.MAPI.Session

    ''' <summary>
    ''' The trailing parentheses declare a String array with no size, so it is Nothing until
    ''' assigned or ReDim'd; reading Length or an index before then throws.
    ''' </summary>
    Private mastrDestinationFolder() As String
    Private mDestinationFolder As String
    Private objMapiFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder
    Private mbolUserHasControl As Boolean
    Private mbolAllocatedToChanged As Boolean
    Private mbolDirty As Boolean
    Private mbolIsOpeningNewIncident As Boolean

    ''' <summary>
    ''' Const with value 1, a single-bit value that can be combined with other integer flags using
    ''' Or.
    ''' </summary>
    Private Const SND_ASYNC As Integer = &H1


    ''' <summary>
    ''' Handlers must match the MailCreationCompletedEventHandler delegate signature. The event
    ''' fires only when code in this class calls RaiseEvent, and with no handlers attached
    ''' RaiseEvent does nothing.
    ''' </summary>
    Public Event MailCreationCompleted As MailCreationCompletedEventHandler

    Private mSubjectText As String

    ''' <summary>
    ''' Shared, so one compiled pattern serves every form instance. It accepts hours:minutes text
    ''' with named groups H and M: "2:45" gives H=2 and M=45, and "12:05" gives H=12 and M=05.
    ''' "2:75" and "2.5" do not match, because the minutes must start with a digit from 0 to 5 and a
    ''' colon is required.
    ''' </summary>
    Private Shared timeRE As New System.Text.RegularExpressions.Regex( _
    "^(?<H>\d+):(?<M>[0-5]\d)$")

#End Region

#Region " IContainer "

    ''' <summary>
    ''' Components added to this container are disposed when the container itself is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets methods of this class handle this control's events through Handles clauses,
    ''' and reassigning the field moves those handlers to the new instance. An ErrorProvider shows
    ''' an icon beside a control when SetError is given non-empty text, and clears it when given
    ''' empty text.
    ''' </summary>
    Friend WithEvents mErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtRequestedBy As System.Windows.Forms.TextBox
    Friend WithEvents txtAllocatedTo As System.Windows.Forms.TextBox
    ''' <summary>
    ''' btnEdit, btnDelete and chkUseTeamSystem are Public rather than Friend, but because the class
    ''' is Friend they are still visible only inside this assembly.
    ''' </summary>
    Public WithEvents btnEdit As System.Windows.Forms.Button
    Public WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents imgMoveEmail As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProject As System.Windows.Forms.TabPage
    Friend WithEvents dtpDateCompleted As System.Windows.Forms.DateTimePicker
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents TipLabel1 As CYVETO.Framework.WindowsUI.TipLabel
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers may touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    Friend WithEvents llblStatusValues As System.Windows.Forms.LinkLabel
    Friend WithEvents llblActualTime As System.Windows.Forms.LinkLabel
    Friend WithEvents llblStatus As System.Windows.Forms.LinkLabel
    Friend WithEvents llblDateCompleted As System.Windows.Forms.LinkLabel
    Friend WithEvents llblHistory As System.Windows.Forms.LinkLabel
    Friend WithEvents llblDateCreated As System.Windows.Forms.LinkLabel
    Friend WithEvents llblDateUpdated As System.Windows.Forms.LinkLabel
    Friend WithEvents llblIncidentID As System.Windows.Forms.LinkLabel
    Friend WithEvents llblProjectDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents lblOWA As System.Windows.Forms.LinkLabel
    Friend WithEvents llblProjectFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents llblAllocation As System.Windows.Forms.LinkLabel
    Friend WithEvents llbl As System.Windows.Forms.LinkLabel
    Friend WithEvents llblAllocatedTo As System.Windows.Forms.LinkLabel
    Friend WithEvents llblTeamProject As System.Windows.Forms.LinkLabel
    Friend WithEvents llblWorkItemID As System.Windows.Forms.LinkLabel
    Public WithEvents chkUseTeamSystem As System.Windows.Forms.CheckBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    ''' <summary>
    ''' BackgroundWorker raises DoWork on a thread-pool thread, so DoWork handlers must not touch
    ''' controls. ProgressChanged and RunWorkerCompleted come back on the UI thread when the worker
    ''' was started from it.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnAssemblyInfoBrowse As System.Windows.Forms.Button
    Friend WithEvents lblAssemblyInfoVersion As System.Windows.Forms.Label
    Friend WithEvents txtVersionNumber As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A BindingSource sits between a data list and its bound controls; controls bound to it follow
    ''' its current item and see changes to the list.
    ''' </summary>
    Friend WithEvents TimerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents dgvTimeSheet As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents btnConfigureTFS As System.Windows.Forms.Button
    Friend WithEvents lblConfigureTFS As System.Windows.Forms.Label
    Friend WithEvents txtTimerTime As System.Windows.Forms.TextBox
    Friend WithEvents lblTimerTime As System.Windows.Forms.LinkLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlEstimateTimesOuter As System.Windows.Forms.Panel
    Friend WithEvents llblEstimateTimes As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlEstimateTimesInner As System.Windows.Forms.Panel
    Friend WithEvents llblPriorityNum As System.Windows.Forms.LinkLabel
    Friend WithEvents llblPriority As System.Windows.Forms.LinkLabel
    Friend WithEvents llblEstimatedTime As System.Windows.Forms.LinkLabel
    Friend WithEvents updPriorityNo As EdwardForgacs.Components.WindowsUI.ThemedNumericUpDown
    Friend WithEvents tipAdditional As CYVETO.Framework.WindowsUI.TipLabel
    Friend WithEvents cboPriority As System.Windows.Forms.ComboBox
    Friend WithEvents cboEstimatedTime As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDateRequired As System.Windows.Forms.DateTimePicker
    Friend WithEvents TipLabel3 As CYVETO.Framework.WindowsUI.TipLabel
    Friend WithEvents txtEmailSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailSubject As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared WithEvents, so handlers can receive Process events such as Exited, which fire only
    ''' when EnableRaisingEvents is True.
    ''' </summary>
    Friend WithEvents Process1 As System.Diagnostics.Process
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtTimeSheetSum As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LnkToCYVETO As System.Windows.Forms.LinkLabel
    Friend WithEvents btnRefreshProj As System.Windows.Forms.Button
    Friend WithEvents TipLabel4 As CYVETO.Framework.WindowsUI.TipLabel

    Friend WithEvents btnWorkItemDetail As System.Windows.Forms.Button
    Friend WithEvents cboProjects As System.Windows.Forms.ComboBox
    Friend WithEvents ProjectCollectionBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents txtWorkItemID As System.Windows.Forms.TextBox

#End Region


End Class
End Namespace
