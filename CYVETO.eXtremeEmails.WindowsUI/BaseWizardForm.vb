Option Strict On
Option Explicit On

Imports FuelAdvance.Components.Windows.Wizards


Public Class BaseWizardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent builds the header image, the title label and the bottom button panel;
    ''' btnCancel is also the form's CancelButton, so Esc acts as pressing Cancel, which carries
    ''' DialogResult.Cancel.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ' Delegates
    Public Delegate Sub CancelButtonDelegate(ByVal FormName As String)

#Region "Properties"

    ''' <summary>
    ''' Each button-state property is typed Object but stored as Boolean: the setter runs CBool, so
    ''' 1 or "True" become True, 0 becomes False, and a value CBool cannot convert throws
    ''' InvalidCastException; the getter returns the boxed Boolean.
    ''' </summary>
    Protected Property CancelVisible() As Object
        Get
            Return isCancelVisible
        End Get
        Set(ByVal Value As Object)
            isCancelVisible = CBool(Value)
        End Set
    End Property

    Protected Property CancelEnabled() As Object
        Get
            Return isCancelEnabled
        End Get
        Set(ByVal Value As Object)
            isCancelEnabled = CBool(Value)
        End Set
    End Property

    Protected Property NextVisible() As Object
        Get
            Return isNextVisible
        End Get
        Set(ByVal Value As Object)
            isNextVisible = CBool(Value)
        End Set
    End Property

    Protected Property NextEnabled() As Object
        Get
            Return isNextEnabled
        End Get
        Set(ByVal Value As Object)
            isNextEnabled = CBool(Value)
        End Set
    End Property

    Protected Property PreviousVisible() As Object
        Get
            Return isPreviousVisible
        End Get
        Set(ByVal Value As Object)
            isPreviousVisible = CBool(Value)
        End Set
    End Property

    Protected Property PreviousEnabled() As Object
        Get
            Return isPreviousEnabled
        End Get
        Set(ByVal Value As Object)
            isPreviousEnabled = CBool(Value)
        End Set
    End Property

    ''' <summary>
    ''' These six flags back the Protected properties above and start as False, so each property
    ''' reads False until a subclass assigns it.
    ''' </summary>
    Private isCancelVisible As Boolean
    Private isCancelEnabled As Boolean
    Private isNextVisible As Boolean
    Private isNextEnabled As Boolean
    Private isPreviousVisible As Boolean
    Private isPreviousEnabled As Boolean
    Private cancelButtonText As String
    Private titleText As String

#End Region
End Class
