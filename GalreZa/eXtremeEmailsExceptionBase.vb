Namespace GalreZa
  ''' <summary>
  ''' Base exception for the add-in that can carry the OutlookItem being processed when the error
  ''' occurred. The item is optional and defaults to Nothing, and
  ''' InvalidStringFormatForTimeSpanException derives from it without adding members.
  ''' </summary>
  Public MustInherit Class eXtremeEmailsExceptionBase
    Inherits System.Exception

#Region "Private fields"

    Private _outlookItem As OutlookItem

#End Region

#Region "Public properties"

    Public Property OutlookItem() As OutlookItem
      Get
        Return (_outlookItem)
      End Get
      Set(ByVal Value As OutlookItem)
        _outlookItem = Value
      End Set
    End Property

#End Region

#Region "Constructors"
    Public Sub New(Optional ByVal item As OutlookItem = Nothing)
      Me.OutlookItem = item
    End Sub
#End Region

  End Class

  Public Class InvalidStringFormatForTimeSpanException
    Inherits eXtremeEmailsExceptionBase
  End Class
End Namespace
