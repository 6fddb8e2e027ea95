Namespace GalreZa
''' <summary>
''' Its designer half builds the banner, the title label and the Back, Next, Finish and Cancel
''' buttons. The flags below are plain stored values, and setting them does not by itself change any
''' button.
''' </summary>
Public Class BaseWizardForm

#Region "Cancel Button Delegate"

    ''' <summary>
    ''' Handlers that match this signature receive a form name as a string.
    ''' </summary>
    Public Delegate Sub CancelButtonDelegate(ByVal FormName As String)

#End Region

#Region "Declarations"
    ''' <summary>
    ''' Each visible and enabled flag starts as False until a derived form sets it.
    ''' </summary>
    Private isCancelVisible, isCancelEnabled As Boolean
    Private isNextVisible, isNextEnabled As Boolean
    Private isPreviousVisible, isPreviousEnabled As Boolean

    ''' <summary>
    ''' Both strings are Nothing until assigned.
    ''' </summary>
    Private cancelButtonText As String

    Private titleText As String

#End Region

#Region "Properties"

    ''' <summary>
    ''' These properties have no As clause, so with Option Strict Off they are typed Object. The
    ''' setter converts the value to Boolean when storing it. For example, 1 stores True, 0 stores
    ''' False, and text such as "abc" throws InvalidCastException.
    ''' </summary>
    Protected Property CancelVisible()
        Get
            Return isCancelVisible
        End Get
        Set(ByVal Value)
            isCancelVisible = Value
        End Set
    End Property

    Protected Property CancelEnabled()
        Get
            Return isCancelEnabled
        End Get
        Set(ByVal Value)
            isCancelEnabled = Value
        End Set
    End Property

    Protected Property NextVisible()
        Get
            Return isNextVisible
        End Get
        Set(ByVal Value)
            isNextVisible = Value
        End Set
    End Property

    Protected Property NextEnabled()
        Get
            Return isNextEnabled
        End Get
        Set(ByVal Value)
            isNextEnabled = Value
        End Set
    End Property

    Protected Property PreviousVisible()
        Get
            Return isPreviousVisible
        End Get
        Set(ByVal Value)
            isPreviousVisible = Value
        End Set
    End Property

    Protected Property PreviousEnabled()
        Get
            Return isPreviousEnabled
        End Get
        Set(ByVal Value)
            isPreviousEnabled = Value
        End Set
    End Property

#End Region

End Class
End Namespace
