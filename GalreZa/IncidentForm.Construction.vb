Imports System.Data.SqlClient
Imports CYVETO.Framework.WindowsUI
Imports CYVETO.Framework.Outlook
Imports CYVETO.Framework.WindowsUI.CYVETOAppearanceManager
Imports System.Collections.Generic
Imports System.Timers
Imports CYVETO.Framework.Outlook.Mapi
Imports CYVETO.Framework.UsageLogging
Imports System.Security.Permissions
Imports System.Runtime.InteropServices


Namespace GalreZa
Partial Friend Class IncidentForm
    Inherits BaseForm

    Public WithEvents chkAdditionalItem As System.Windows.Forms.CheckBox
    Public WithEvents lblDateRequired As System.Windows.Forms.Label

    ''' <summary>
    ''' Is Internet connection available?
    ''' </summary>
    Private IsInternetConnected As Boolean = True
    ''' <summary>
    ''' Timer consisting of stop watch in seconds
    ''' </summary>
    Private loadTime As Integer = New Integer
    ''' <summary>
    ''' List used to compare original state against others
    ''' </summary>
    Private gOriginalState As New List(Of String)

#Region "Constructors"

    ''' <summary>
    ''' Creates a new Incident Form with the specified Incident.
    ''' </summary>
    Public Sub New(ByVal item As Incident)
        ' The base constructor runs first so the BaseForm setup exists before InitializeComponent
        ' builds and lays out this form's controls.
        MyBase.new()

        InitializeComponent()
        ' The incident is stored only after InitializeComponent returns, so any handler fired
        ' while the controls are being created still sees the field's earlier value rather than
        ' item.
        mIncident = item
    End Sub

#End Region

#Region "Global Vars"

    Private gSSWETEVersionURL As String
    ''' <summary>
    ''' Although the c prefix suggests constants, these are ordinary instance fields, so each form
    ''' holds its own copy and code can reassign them.
    ''' </summary>
    Private cURLUnavailableLink As String = "URL Unavailable (more information)"
    ''' <summary>
    ''' Environment.NewLine breaks the tip into three lines so the tooltip stays narrow instead of
    ''' showing one long line.
    ''' </summary>
    Private cURLUnavailableTip As String = "The URL could not be retrieved." & Environment.NewLine & _
		"If 'Cached Exchange Mode' is enabled, the URL of any " & Environment.NewLine & _
		"cached item cannot be retrieved. Click for more information."
    ''' <summary>
    ''' Starts False for each new form.
    ''' </summary>
    Private mbolOperationAborted As Boolean = False

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Determines if operation has been aborted or not
    ''' </summary>
    Public IsCancelled As Boolean = False
    ''' <summary>
    ''' Public and initially False, so code outside the form can read or reset the flag directly.
    ''' </summary>
    Public IsEstimatedTimeDirty As Boolean = False

    ''' <summary>
    ''' Dispose(True) comes from an explicit Dispose call, and Dispose(False) comes from the
    ''' finalizer.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed objects are released only on the explicit path, because during finalization they
        ' may already have been collected.
        If disposing Then
            ' The designer creates the components container only when some component needs it, so
            ' it can be Nothing and must be checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so BaseForm and the Form class always release their own
        ' resources, including the window handle.
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer

    ''' <summary>
    ''' Public, unlike most controls here, so callers outside the assembly can reach this button and
    ''' change it.
    ''' </summary>
    Public WithEvents btnResolveName As System.Windows.Forms.Button
    Public WithEvents txtDestinationFolder As System.Windows.Forms.TextBox
    Public WithEvents chkSendReply As System.Windows.Forms.CheckBox
    Public WithEvents txtIncidentID As System.Windows.Forms.TextBox
    Public WithEvents txtDateCreated As CYVETO.Framework.WindowsUI.UpdateByControl

#End Region

End Class
End Namespace
