Namespace CalveRex
Partial Public Class IncidentForm
    Inherits CYVETO.Framework.WindowsUI.BaseForm

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnAssemblyInfoBrowse As System.Windows.Forms.Button
    Friend WithEvents lblAssemblyInfoVersion As System.Windows.Forms.Label
    Friend WithEvents txtVersionNumber As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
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
    Friend WithEvents updPriorityNo As CalveRex.CustomUpDown
    Friend WithEvents tipAdditional As CYVETO.Framework.WindowsUI.TipLabel
    Friend WithEvents cboPriority As System.Windows.Forms.ComboBox
    Public WithEvents chkAdditionalItem As System.Windows.Forms.CheckBox
    Friend WithEvents cboEstimatedTime As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDateRequired As System.Windows.Forms.DateTimePicker
    Public WithEvents lblDateRequired As System.Windows.Forms.Label
    Friend WithEvents TipLabel3 As CYVETO.Framework.WindowsUI.TipLabel
    Friend WithEvents txtEmailSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailSubject As System.Windows.Forms.Label
    Friend WithEvents Process1 As System.Diagnostics.Process
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtTimeSheetSum As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LnkToCYVETO As System.Windows.Forms.LinkLabel
    Friend WithEvents btnRefreshProj As System.Windows.Forms.Button
    Friend WithEvents TipLabel4 As CYVETO.Framework.WindowsUI.TipLabel
    Public WithEvents txtDateCreated As CYVETO.Framework.WindowsUI.UpdateByControl
    Friend WithEvents TipLabel2 As CYVETO.Framework.WindowsUI.TipLabel

    Public Sub New(ByVal item As Incident)
        IsInternetConnected = True
        loadTime = 0
        TFSConnection = Nothing
        gOriginalState = New List(Of String)()
        cURLUnavailableLink = "URL Unavailable (more information)"
        cURLUnavailableTip = "The URL could not be retrieved." & Environment.NewLine & _
            "If 'Cached Exchange Mode' is enabled, the URL of any " & Environment.NewLine & _
            "cached item cannot be retrieved. Click for more information."
        mbolOperationAborted = False
        IsCancelled = False
        IsEstimatedTimeDirty = False
        InitializeComponent()
        mIncident = item
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtRequestedBy As System.Windows.Forms.TextBox
    Friend WithEvents txtAllocatedTo As System.Windows.Forms.TextBox
    Public WithEvents btnResolveName As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents imgMoveEmail As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProject As System.Windows.Forms.TabPage
    Friend WithEvents dtpDateCompleted As System.Windows.Forms.DateTimePicker
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
End Namespace
