Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Outlook
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports CYVETO.Framework.VSTO.Outlook.AddIns
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Registration


Namespace GalreZa
<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 System.Runtime.InteropServices.ComVisible(False), _
 System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisApplication
    Inherits Microsoft.Office.Tools.Outlook.Application
    Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private RuntimeCallback As IRuntimeServiceProvider

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private HostItemHost As IHostItemProvider

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private DataHost As ICachedDataProvider

    ''' <summary>
    ''' Called by the Office runtime with its service provider; the base constructor receives the
    ''' host item provider taken from that same provider, and the callback is kept so Initialize can
    ''' ask it for more services later.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New(ByVal RuntimeCallback As IRuntimeServiceProvider)
        MyBase.New(CType(RuntimeCallback.GetService(GetType(IHostItemProvider)), IHostItemProvider), RuntimeCallback, "Application", Nothing, "ThisApplication")
        Me.RuntimeCallback = RuntimeCallback
        AddHandler Me.Startup, AddressOf ThisApplication_Startup
        AddHandler Me.Shutdown, AddressOf Application_Shutdown
        AddHandler Me.ItemSend, AddressOf ThisApplication_ItemSend
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub Initialize() Implements IStartup.Initialize
        Me.HostItemHost = CType(Me.RuntimeCallback.GetService(GetType(IHostItemProvider)), IHostItemProvider)
        Me.DataHost = CType(Me.RuntimeCallback.GetService(GetType(ICachedDataProvider)), ICachedDataProvider)
        Globals.ThisApplication = Me
        System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
        Me.BeginInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub FinishInitialization() Implements IStartup.FinishInitialization
        Me.OnStartup()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub InitializeDataBindings() Implements IStartup.InitializeDataBindings
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Sub OnShutdown()
        MyBase.OnShutdown()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeCachedData()
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        Me.BeginInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub EndInitialization()
        Me.EndInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeControls()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode(), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function


    Public Shared ReadOnly Property Instance() As ThisApplication
        Get
            Return m_Instance
        End Get
    End Property


    Public Shared ReadOnly Property CYVETOOutlookInstance() As ApplicationObject
        Get
            Return m_CYVETOOutlookInstance
        End Get
    End Property


    Public ReadOnly Property CdoSession() As Interop.MAPI.Session
        Get
            Return m_CdoSession
        End Get
    End Property

End Class
End Namespace
