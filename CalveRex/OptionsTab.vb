Imports Microsoft.Office.Interop.Outlook
Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.WindowsUI
Imports MSTaskFramework = Microsoft.TeamFoundation.WorkItemTracking.Client

Namespace CalveRex
<System.Runtime.InteropServices.Guid("8F1BDE5C-5AE7-418C-B41B-ED698D512E22"), _
    System.Runtime.InteropServices.ComVisible(True), _
    System.Runtime.InteropServices.ProgId("GalreZa.OptionsPage")> _
Partial Public Class OptionsTab
    Inherits System.Windows.Forms.UserControl
    Implements PropertyPage

    Private propertyPageSite As PropertyPageSite

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Finds the property page site that owns this tab by asking the control for its OLE client
    ''' site. The IOleObject interface used for this is internal to Windows Forms, so it is reached
    ''' through reflection on the Windows Forms assembly.
    ''' </summary>
    Public ReadOnly Property PageSite() As PropertyPageSite
        Get
            'Get the window that owns this property page
            Dim nativeControlsAssembly As Reflection.Assembly = GetType(System.Windows.Forms.Control).Assembly
            Dim unsafeNativeMethodsType As Type = nativeControlsAssembly.GetType("System.Windows.Forms.UnsafeNativeMethods")

            Dim oleObjectType As Type = unsafeNativeMethodsType.GetNestedType("IOleObject")
            Dim clientSiteMethInfo As Reflection.MethodInfo = oleObjectType.GetMethod("GetClientSite")

            ' Invoking the method on Me works because the UserControl itself implements that
            ' internal interface. The result is whatever container set itself as the client site
            ' when the page was hosted.
            Dim clientSite As Object = clientSiteMethInfo.Invoke(Me, Nothing)
            Dim site As PropertyPageSite
            Try
                site = CType(clientSite, PropertyPageSite)
            Catch ex As InvalidCastException
                ' A client site that is not a PropertyPageSite gives Nothing instead of an
                ' exception, so callers must check for Nothing.
                site = Nothing
            End Try
            Return site
        End Get
    End Property

#End Region

    Public Const ClassId As String = "00333F95-4CDF-45A4-AE60-316A57D2023A"
    Public Const InterfaceId As String = "437ED460-0C10-4DBD-A22A-9F777F925E17"
    Public Const EventsId As String = "3ED0B8EB-5C9F-4F7D-8435-53927808CC5A"
    Public Const DispID As Integer = -518
    Public Sub Apply() Implements PropertyPage.Apply
        ' When the user clicks OK or Apply in the Property Pages Site
        ' dialog box, implement this method to save the changes the  
        ' user made on your Property Page.
    End Sub

    ''' <summary>
    ''' Always False, so the host never sees unsaved changes and Apply has nothing to save. Settings
    ''' are edited in the separate modal options dialog instead.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean Implements PropertyPage.Dirty
        Get
            Return False
        End Get
    End Property

    Public Sub GetPageInfo(ByRef HelpFile As String, _
     ByRef HelpContext As Integer) Implements PropertyPage.GetPageInfo

        ' Fill in the name of the help file for this property page 
        ' and the context ID for the Help topic associated with this property page. 
        ' If this property page does not have a Help file, leave the variables empty. 

        HelpFile = String.Empty
        ' An empty file name and a zero context tell the host that this page has no help topic.
        HelpContext = 0
    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click

        ' The options dialog is refused while the tutorial is open, and the shared Sample instance
        ' shows its warning instead.
        If CYVETO.eXtremeEmails.WindowsUI.Sample.Instance.IsTutorialOpen Then
            CYVETO.eXtremeEmails.WindowsUI.Sample.Instance.ShowTutorialOpenWarning()
        Else

            Dim objOptionsMain As New OptionsForm
            ' Creates the form's handle and child controls before ShowDialog blocks until the user
            ' closes the dialog.
            objOptionsMain.CreateControl()
            objOptionsMain.ShowDialog()
            objOptionsMain.Dispose()

        End If
    End Sub

    Private Sub OptionsTab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tag keeps the "Version {0}" template so Text is always rebuilt from it. For example, a
        ' strVersion of "1.2" gives "Version 1.2".
        lblVersion.Text = String.Format(lblVersion.Tag.ToString, strVersion)
    End Sub

    Private Sub lnkMore_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMore.LinkClicked
        ' Starting a URL makes the shell open it in the default browser.
        System.Diagnostics.Process.Start("http://www.vendor.example/eXtremeEmails/")
    End Sub

    Public Sub SetOutllookObject(ByVal outlookApp As Microsoft.Office.Interop.Outlook.Application)
        ' Stores the Outlook application in the shared gOutlookApp, so it must be called before
        ' any code that uses that field.
        gOutlookApp = outlookApp
    End Sub

    ''' <summary>
    ''' The host reads the tab title through dispatch ID -518, the standard OLE caption ID.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(-518)> _
    Public ReadOnly Property Caption() As String
        Get
            Return "CYVETO eXtreme Emails!"
        End Get
    End Property

End Class
End Namespace
