Namespace CalveRex

Public Class ReportZeroDataVisualizer
  Implements IXsltDataConverter

  ''' <summary>
  ''' Placeholders for zero or unusable values. InitializeUserZerosChoice always sets all three
  ''' together, so every output method follows the current setting.
  ''' </summary>
  Private zeroNumber As String
  Private zeroDate As String
  Private zeroHoursMinutes As String

  Sub New()
    InitializeUserZerosChoice()

    ' Subscribing after the first load keeps the placeholders in step when the report style
    ' setting changes at runtime. The settings object only holds a weak link to this instance.
    Dim relay As New WeakSettingRelay(Me)
    AddHandler My.Settings.PropertyChanged, AddressOf relay.OnChanged
  End Sub

  Private Class WeakSettingRelay
    Private ReadOnly target As WeakReference

    Sub New(ByVal owner As ReportZeroDataVisualizer)
      Me.target = New WeakReference(owner)
    End Sub

    Public Sub OnChanged(ByVal sender As Object, ByVal ea As System.ComponentModel.PropertyChangedEventArgs)
      Dim owner As ReportZeroDataVisualizer = TryCast(Me.target.Target, ReportZeroDataVisualizer)
      If owner Is Nothing Then
        RemoveHandler My.Settings.PropertyChanged, AddressOf Me.OnChanged
      Else
        owner.ZeroReportSettingChanged(sender, ea)
      End If
    End Sub
  End Class

  Private Sub ZeroReportSettingChanged(ByVal sender As Object, ByVal ea As System.ComponentModel.PropertyChangedEventArgs)
    ' Changes to other settings leave the placeholders untouched.
    If ea.PropertyName = "ZeroReportVisualStyle" Then
      InitializeUserZerosChoice()
    End If
  End Sub

  Protected Sub InitializeUserZerosChoice()
    Try
      ' An unknown style name, or any failure reading the setting, falls back to the dash
      ' placeholders.
      Select Case My.Settings.ZeroReportVisualStyle
        Case "null"
          Me.zeroDate = ""
          Me.zeroNumber = ""
          Me.zeroHoursMinutes = ""
        Case "dash"
          Me.zeroDate = "-"
          Me.zeroNumber = "-"
          Me.zeroHoursMinutes = "-"
        Case "number"
          Me.zeroDate = "00:00"
          Me.zeroNumber = "0"
          Me.zeroHoursMinutes = "00:00"
        Case Else
          Me.zeroDate = "-"
          Me.zeroNumber = "-"
          Me.zeroHoursMinutes = "-"
      End Select
    Catch ex As Exception
      Me.zeroDate = "-"
      Me.zeroNumber = "-"
      Me.zeroHoursMinutes = "-"
    End Try
  End Sub

  Public Overridable Function GetNumber(ByVal data As String) As String Implements IXsltDataConverter.GetNumber
    If Me.CheckNumberForZero(data) Then
      Return Me.zeroNumber
    Else
      Return data
    End If
  End Function

  Public Overridable Function GetDuration(ByVal data As String) As String Implements IXsltDataConverter.GetDuration
    If Me.CheckDateForZero(data) Then
      Return Me.zeroDate
    Else
      Dim time As TimeSpan = TimeSpan.Parse(data)
      ' Whole days fold into the hour count and seconds are dropped, so "1.02:05:00" becomes
      ' "26:05"; a negative duration gets one leading minus sign.
      Dim length As TimeSpan = time.Duration()
      Return String.Format("{0}{1}:{2}", IIf(time < TimeSpan.Zero, "-", String.Empty), (length.Days * 24 + length.Hours).ToString("00"), length.Minutes.ToString("00"))
    End If
  End Function

#Region "Transform Methods"

  Public Overridable Function MinutesToHours(ByVal data As String) As String Implements IXsltDataConverter.MinutesToHours
    ' The check parses as Integer, so fractional text such as "90.5" gets the placeholder before
    ' Double.Parse is reached.
    If Me.CheckNumberForZero(data) Then
      Return Me.zeroHoursMinutes
    End If
    Try
      Dim time As TimeSpan = TimeSpan.FromMinutes(Double.Parse(data))
      If time = TimeSpan.Zero OrElse time = TimeSpan.MinValue Then
        Return Me.zeroHoursMinutes
      Else
        ' For "150", 150 minutes is 2 hours 30 minutes, shown as "02:30", and "-90" as "-01:30".
        Dim length As TimeSpan = time.Duration()
        Return String.Format("{0}{1}:{2}", IIf(time < TimeSpan.Zero, "-", String.Empty), (length.Days * 24 + length.Hours).ToString("00"), length.Minutes.ToString("00"))
      End If
    Catch ex As Exception
      Return Me.zeroHoursMinutes
    End Try
  End Function

#End Region

  ''' <summary>
  ''' Zero, TimeSpan.MinValue, null, malformed and out-of-range text count as zero; other exceptions
  ''' from parsing propagate to the caller.
  ''' </summary>
  Protected Overridable Function CheckDateForZero(ByVal data As String) As Boolean
    Try
      Dim time As TimeSpan = TimeSpan.Parse(data)
      If time = TimeSpan.Zero OrElse time = TimeSpan.MinValue Then
        Return True
      End If
    Catch ex As ArgumentNullException
      Return True
    Catch ex As FormatException
      Return True
    Catch ex As OverflowException
      Return True
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Empty or blank text, unparsable text, 0, -1 and Integer.MinValue count as zero. Values too
  ''' large for Integer count as non-zero and pass through unchanged.
  ''' </summary>
  Protected Overridable Function CheckNumberForZero(ByVal data As String) As Boolean
    Try
      If Trim(data) = String.Empty OrElse Integer.Parse(data) = 0 OrElse Integer.Parse(data) = -1 OrElse Integer.Parse(data) = Integer.MinValue Then
        Return True
      End If
    Catch ex As ArgumentNullException
      Return True
    Catch ex As FormatException
      Return True
    Catch ex As OverflowException
      Return False
    Catch ex As Exception
      Return True
    End Try
    Return False
  End Function
End Class

End Namespace
