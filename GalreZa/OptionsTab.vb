Imports System.Runtime.InteropServices

Namespace GalreZa
''' <summary>
''' The COM attributes make this control creatable through COM by its ProgId and Guid, so the host
''' can load it as a property page.
''' </summary>
<ProgId("GalreZa.OptionsPage"), _
 Guid("8F1BDE5C-5AE7-418C-B41B-ED698D512E22"), _
 ComVisible(True)> _
Public Class OptionsTab
  Inherits System.Windows.Forms.UserControl
  Implements Microsoft.Office.Interop.Outlook.PropertyPage

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  Private Sub btnOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptions.Click
    ' The tutorial check comes first, so no settings dialog is ever built while the tutorial is
    ' open.
    If GalreZa.Sample.IsTutorialOpen Then
      'Show warning
      GalreZa.Sample.ShowTutorialOpenWarning()
      Return
    End If

    'activate the configuration
    Dim options As New OptionsForm
    ' This creates the form's handle and child controls before the dialog is shown modally.
    options.CreateControl()
    ' This blocks until the settings dialog closes, and its result is ignored.
    options.ShowDialog()
    options.Dispose()
  End Sub

  Private Sub OptionsTab_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Tag keeps the "Version {0}" template, so the format survives even after Text is overwritten;
    ' if strVersion were "2.1", the label would read "Version 2.1".
    Me.lblVersion.Text = String.Format(Me.lblVersion.Tag, strVersion)
  End Sub

  ''' <summary>
  ''' Navigates to the CYVETO eXtreme Emails! website
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>This method consists of a hardcoded reference to the CYVETO website</remarks>
  Private Sub lnkMore_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMore.LinkClicked
    basCYVETOUtils.OpenURL("http://www.vendor.example/eXtremeEmails/")
  End Sub

#Region "PropertyPage Interface"

  'Note: the GUIDs below are used when a page is registered in the registry
  Public Const ClassId As String = "00333F95-4CDF-45A4-AE60-316A57D2023A"
  Public Const InterfaceId As String = "437ED460-0C10-4DBD-A22A-9F777F925E17"
  Public Const EventsId As String = "3ED0B8EB-5C9F-4F7D-8435-53927808CC5A"
  ''' <summary>
  ''' The same value is applied to Caption below through its DispId attribute.
  ''' </summary>
  Public Const DispID As Integer = -518

  Private propertyPageSite As Microsoft.Office.Interop.Outlook.PropertyPageSite

  ''' <summary>
  ''' Apply has nothing to save, because the page holds no editable settings of its own.
  ''' </summary>
  Sub Apply() Implements Microsoft.Office.Interop.Outlook.PropertyPage.Apply
    'do nothing
  End Sub

  ''' <summary>
  ''' Because this always returns False, the host never sees the page as changed.
  ''' </summary>
  ReadOnly Property Dirty() As Boolean Implements Microsoft.Office.Interop.Outlook.PropertyPage.Dirty
    Get
      'you can disable the Apply button by returning false
      Return False
    End Get
  End Property

  Public ReadOnly Property PageSite() As Microsoft.Office.Interop.Outlook.PropertyPageSite
    Get
      Dim inspector As Microsoft.Office.Interop.Outlook.PropertyPageSite = Nothing

      ' The code reaches the internal IOleObject interface of Windows Forms through reflection,
      ' because it is not public, and then calls GetClientSite on this control.
      Dim unsafeNativeMethodsType As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.UnsafeNativeMethods")
      Dim iOleObjectType As Type = unsafeNativeMethodsType.GetNestedType("IOleObject")
      Dim getClientSiteMethod As System.Reflection.MethodInfo = iOleObjectType.GetMethod("GetClientSite")
      Dim site As Object = getClientSiteMethod.Invoke(Me, Nothing)

      Try
        ' If the site is not a PropertyPageSite, the cast fails and the property returns Nothing.
        inspector = CType(site, Microsoft.Office.Interop.Outlook.PropertyPageSite)
      Catch castException As InvalidCastException
        ' The IOleObject.GetClientSite() method returns a UserControlOcxSiteWrapper
        ' object that derives from both UserControlSite and ISite, but is 
        ' internal to the Windows Forms assembly. In Visual Studio 2005,
        ' you can replace the hard-coded System.Windows.Forms.UnsafeNativeMethods
        ' type above with NativeMethods so that you can cast the return value to 
        ' Microsoft.Office.Interop.Outlook.PropertyPageSite.
      End Try
      Return inspector
    End Get
  End Property

  Sub GetPageInfo(ByRef HelpFile As String, ByRef HelpContext As Integer) Implements Microsoft.Office.Interop.Outlook.PropertyPage.GetPageInfo
    'no need for help
    HelpFile = String.Empty
    ' An empty help file with context 0 reports that the page offers no help.
    HelpContext = 0
  End Sub

  Public Sub SetOutllookObject(ByVal outlookApp As Microsoft.Office.Interop.Outlook.Application)
    ' This class neither calls this method nor reads gOutlookApp itself.
    gOutlookApp = outlookApp
  End Sub

  <DispId(-518)> ReadOnly Property Caption() As String
    Get
      Return "CYVETO eXtreme Emails!"
    End Get
  End Property
#End Region

End Class
End Namespace
