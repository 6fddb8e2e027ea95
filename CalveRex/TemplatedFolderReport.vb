Imports O = Microsoft.Office.Interop.Outlook

Namespace CalveRex
''' <summary>
''' Holds the mail item a report targets and the path of the folder it reads from. Derived classes
''' reach the mail item through TargetMailItem, which has no setter, so the item is fixed at
''' construction.
''' </summary>
Public Class TemplatedFolderReport

#Region "Member Variables"
    Private mTargetEmail As O.MailItem
    Private mReportSourceFolderPath As String
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Leaves the source path as an empty string, not Nothing, when no folder is given.
    ''' </summary>
    Public Sub New(ByVal pUnderlyingEmail As O.MailItem)
        MyBase.New()
        mTargetEmail = pUnderlyingEmail
        ReportSourceFolderPath = String.Empty
    End Sub

    Public Sub New(ByVal pUnderlyingEmail As O.MailItem, ByVal pReportSourceFolderPath As String)
        MyBase.New()
        mTargetEmail = pUnderlyingEmail
        ReportSourceFolderPath = pReportSourceFolderPath
    End Sub
#End Region
#Region "Properties"
    Protected ReadOnly Property TargetMailItem() As O.MailItem
        Get
            Return mTargetEmail
        End Get
    End Property

    ''' <summary>
    ''' Unlike the mail item, the source path can be changed after construction.
    ''' </summary>
    Public Property ReportSourceFolderPath() As String
        Get
            Return mReportSourceFolderPath
        End Get
        Set(ByVal value As String)
            mReportSourceFolderPath = value
        End Set
    End Property
#End Region
End Class
End Namespace
