Imports CYVETO.Framework.VSTO.Outlook.Objects

Namespace GalreZa
''' <summary>
''' Provides properties and methods for reference by the templates used for report generation.
''' </summary>
''' <remarks>This class sits behind the report and provides functionality accessible from
''' the templates. This is achieved through the link between the template and this class,
''' using ThisObject.Summary.ABC
''' The template can reference any public field on this object including the TargetEmail 
''' (aka ThisObject.TargetEmail.Subject)</remarks>
Public Class TemplatedFolderReport

    ''' <summary>
    ''' Only the constructors set this, so the wrapped email cannot change after construction.
    ''' </summary>
    Private mTargetEmail As MailItem
    Private mReportSourceFolderPath As String

    Public Sub New(ByVal pUnderlyingEmail As MailItem)
        'underlying email is linked through the template:
        ' ThisObject.TargetEmail.Body
        mTargetEmail = pUnderlyingEmail

        ' Defaults to an empty string, so this constructor never leaves the path as Nothing.
        ReportSourceFolderPath = String.Empty
    End Sub

    Public Sub New(ByVal pUnderlyingEmail As MailItem, ByVal pReportSourceFolderPath As String)
        'underlying email is linked through the template:
        ' ThisObject.TargetEmail.Body
        mTargetEmail = pUnderlyingEmail
        ' The path is stored exactly as given, including Nothing.
        ReportSourceFolderPath = pReportSourceFolderPath
    End Sub

    ''' <summary>
    ''' Provides access to the underlying Outlook MailItem that this class is wrapping.
    ''' </summary>
    Protected ReadOnly Property TargetMailItem() As MailItem
        Get
            ' The property is Protected, so only this class and its subclasses reach the email
            ' through it.
            Return mTargetEmail
        End Get
    End Property

    ''' <summary>
    ''' Public and writable, so a template can read the path and a caller can change it after
    ''' construction.
    ''' </summary>
    Public Property ReportSourceFolderPath() As String
        Get
            Return mReportSourceFolderPath
        End Get
        Set(ByVal Value As String)
            mReportSourceFolderPath = Value
        End Set
    End Property

End Class
End Namespace
