Imports CYVETO.Framework.Configuration
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.WindowsUI
Imports Microsoft.Win32
Imports System.Web.Mail
Imports System.Security.Cryptography
Imports CYVETO.Framework.TeamSystem
Imports CYVETO.Framework.ExceptionManagement
Imports CYVETO.Framework.TeamSystem.WorkItemTrackingHelper
Imports System.Threading

Namespace GalreZa
''' <summary>
''' Options.frm - eXtremeEmails Options form.
''' </summary>
''' <remarks></remarks>
Partial Public Class OptionsForm
    Inherits BaseForm

    ''' <summary>
    ''' This and the next string are fixed field initialisers, set again on every new instance.
    ''' </summary>
    Private aboutHeading As String = "The Simplest Project Management System Available"
    Private aboutText As String = "Turn your Inbox into a task-tracking system with Contoso eXtreme Emails! Don’t let your Inbox get out of control. Manage your email effectively with Contoso eXtreme Emails! Allocate tasks, set priorities, assign due dates and get Progress Reports without re-entering any data and working in the familiar Microsoft Outlook environment. Written in .NET, this Outlook COM Add-In lets you take control of your email."
    ''' <summary>
    ''' Starts at True, so the form treats the machine as online until something sets this field to
    ''' False.
    ''' </summary>
    Private IsInternetConnected As Boolean = True
    ''' <summary>
    ''' VB field initialisers run after the MyBase.New call and before the rest of the constructor,
    ''' so this records when the form object was built, not when its Load event fires. Subtracting
    ''' it from a later DateTime.Now gives the time since construction.
    ''' </summary>
    Private StartLoadTime As DateTime = DateTime.Now

#Region " Constructor "
    ''' <summary>
    ''' Lazy single-instance accessor. The first call creates the form and stores it in the shared
    ''' OptionsFormInstance, and later calls return that same object. Because Dispose clears the
    ''' shared field, the next call after a disposal builds a fresh form instead of returning a
    ''' disposed one.
    ''' </summary>
    Public Shared Function GetOptionsFormInstance() As OptionsForm
        If OptionsFormInstance Is Nothing Then
            OptionsFormInstance = New OptionsForm
        End If
        Return OptionsFormInstance
    End Function
    ''' <summary>
    ''' Builds the controls first, then copies strVersion into
    ''' eXtremeEmailsVersionStatus.ComAddinVersion, so every new instance rewrites that value.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        eXtremeEmailsVersionStatus.ComAddinVersion = strVersion
        'Our ComAddin Version
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call. On the finalizer path it is False,
        ' and other managed objects must not be touched.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            ' If you need to dispose of instance objects in an override, 
            ' dispose of those objects here, f.e.,
            If Not (OptionsFormInstance Is Nothing) Then
                ' Any OptionsForm that is disposed resets the shared field to Nothing, so
                ' GetOptionsFormInstance then creates a new form.
                OptionsFormInstance = Nothing
            End If
        End If


        ' Runs on both the explicit and the finalizer path, so the base form always releases its
        ' window handle and its own resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
End Namespace
