Imports System

Namespace GalreZa
''' <summary>
''' Turns report values held as strings into display text and replaces zero-like values with one of
''' three placeholders the user chooses. The constructor loads the preference into three fields and
''' subscribes to settings changes, so later calls see the new choice. GetNumber and MinutesToHours
''' use CheckNumberForZero, and GetDuration uses CheckDateForZero, before they format anything.
''' Durations and minute counts are both printed as total hours and minutes, with whole days folded
''' into the hours.
''' </summary>
Public Class ReportZeroDataVisualizer
    Implements IXsltDataConverter

#Region "user zero visual preference choices"

    ''' <summary>
    ''' Placeholder texts read by every formatting method; only InitializeUserZerosChoice writes
    ''' them.
    ''' </summary>
    Private zeroNumber, zeroDate, zeroHoursMinutes As String

    ''' <summary>
    ''' The fields are filled before the handler is attached, so a converter can be used as soon as
    ''' it is built.
    ''' </summary>
    Sub New()

        'initializes user prefference
        InitializeUserZerosChoice()

        'handles changes in user preference; the settings object holds only a weak link to this
        'instance, so a converter that is no longer used can be collected
        Dim relay As New WeakSettingRelay(Me)
        AddHandler My.Settings.PropertyChanged, AddressOf relay.OnChanged

    End Sub

    ''' <summary>
    ''' Passes settings changes on to the converter while it is alive, and unsubscribes once it
    ''' has been collected.
    ''' </summary>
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

    ''' <summary>
    ''' handles preference change for zero visual settings
    ''' </summary>
    Private Sub ZeroReportSettingChanged(ByVal sender As Object, ByVal ea As System.ComponentModel.PropertyChangedEventArgs)

        ' A change to any other setting leaves the placeholders as they are.
        If ea.PropertyName = "ZeroReportVisualStyle" Then

            'reinit zero preferences
            InitializeUserZerosChoice()

        End If
    End Sub

    ''' <summary>
    ''' inits instance data members with user choice
    ''' for zero visual representation
    ''' </summary>
    Protected Sub InitializeUserZerosChoice()

        ' If the setting cannot be read, the dash placeholders are used, the same as the Case Else
        ' default.
        Try

            Dim choice As String = My.Settings.ZeroReportVisualStyle


            Select Case choice
                Case "null"
                    zeroDate = String.Empty
                    zeroNumber = String.Empty
                    zeroHoursMinutes = String.Empty

                Case "dash"

                    zeroDate = "-"
                    zeroNumber = "-"
                    zeroHoursMinutes = "-"

                Case "number"

                    ' Durations and minute counts get a clock-style zero, while plain numbers get
                    ' a single 0.
                    zeroDate = "00:00"
                    zeroNumber = "0"
                    zeroHoursMinutes = "00:00"

                Case Else
                    zeroDate = "-"
                    zeroNumber = "-"
                    zeroHoursMinutes = "-"

            End Select

        Catch ex As Exception
            zeroDate = "-"
            zeroNumber = "-"
            zeroHoursMinutes = "-"
        End Try

    End Sub

#End Region

#Region "business logic"

    ''' <summary>
    ''' handles data string representing count/number 
    ''' it checks data for zero-like values then returns
    ''' user preferred zero representation, else it does nothing
    ''' </summary>
    Public Overridable Function GetNumber(ByVal data As String) As String Implements IXsltDataConverter.GetNumber

        ' Values that fail the zero check are returned unchanged and are not reformatted.
        If CheckNumberForZero(data) Then

            Return zeroNumber

        Else

            Return data

        End If

    End Function

    ''' <summary>
    ''' handles data string representing durations
    ''' it checks data for zero-like values then returns
    ''' user preferred zero representation, else it converts
    ''' the stored data to the corresponding duration format
    ''' </summary>
    Public Overridable Function GetDuration(ByVal data As String) As String Implements IXsltDataConverter.GetDuration

        If CheckDateForZero(data) Then

            Return zeroDate

        Else

            ' This parse cannot throw for input that CheckDateForZero accepted, because that check
            ' already parsed the same string. Example: "1.02:30:00" is 1 day, 2 hours and 30
            ' minutes, which gives "26:30"; seconds are dropped.
            Return FormatHoursMinutes(TimeSpan.Parse(data))
        End If


    End Function

    ''' <summary>
    ''' Writes a duration as hours:minutes, days counted as hours, with one leading minus sign for
    ''' a negative duration. Example: minus 90 minutes gives "-01:30".
    ''' </summary>
    Private Shared Function FormatHoursMinutes(ByVal ts As TimeSpan) As String
        Dim a As TimeSpan = ts.Duration()
        Return String.Format("{0}{1}:{2}", If(ts < TimeSpan.Zero, "-", String.Empty), (a.Days * 24 + a.Hours).ToString("00"), a.Minutes.ToString("00"))
    End Function

    ''' <summary>
    ''' handles data string representing minutes format, and 
    ''' converts it to proper string representation of hours:minutes.
    ''' if stored value is not in proper format, it just shows zero
    ''' to keep reading flow and avoid exceptions.
    ''' </summary>
    Public Overridable Function MinutesToHours(ByVal data As String) As String Implements IXsltDataConverter.MinutesToHours
        'check conditions
        If CheckNumberForZero(data) Then

            Return zeroHoursMinutes

        Else

            Dim ts As TimeSpan
            Try
                ' Only whole numbers reach this point, because CheckNumberForZero treats any text
                ' that Int32.Parse rejects, such as "90.5", as zero. Example: "90" becomes 1 hour
                ' 30 minutes.
                ts = TimeSpan.FromMinutes(Double.Parse(data))

                If (ts = TimeSpan.Zero OrElse ts = TimeSpan.MinValue) Then

                    Return zeroHoursMinutes

                End If

            Catch ex As Exception

                Return zeroHoursMinutes

            End Try

            ' Example: "1500" minutes is 1 day and 1 hour, which prints as "25:00".
            Return FormatHoursMinutes(ts)

        End If
    End Function

    ''' <summary>
    ''' handles the check for zero values for values representing durations
    ''' durations can be stored in number format like timespan.tostring format:
    ''' number hh:mm:ss.fffffff (ex:-02:00:00.001200, means minus(-) 2h, 0min, 0sec, 1200 milliseconds 
    ''' </summary>
    Protected Overridable Function CheckDateForZero(ByVal data As String) As Boolean

        Try

            ' Null, badly formatted or out-of-range strings are caught below and treated as zero.
            Dim t As TimeSpan = TimeSpan.Parse(data)

            ' MinValue is matched as well as Zero, so either sentinel shows the placeholder.
            If (t = TimeSpan.Zero OrElse t = TimeSpan.MinValue) Then

                Return True

            End If

        Catch exArg As ArgumentNullException
            Return True

        Catch exFmt As FormatException
            Return True

        Catch exOvr As OverflowException
            Return True

        End Try

        Return False

    End Function

    ''' <summary>
    ''' handles the check for zero values for values representing numbers
    ''' </summary>
    Protected Overridable Function CheckNumberForZero(ByVal data As String) As Boolean

        Try

            ' Blank or null text, 0, -1 and Int32.MinValue all count as zero; each later Parse
            ' call runs only when the earlier tests fail.
            If Trim(data) = String.Empty _
                OrElse Int32.Parse(data) = 0 _
                OrElse Int32.Parse(data) = -1 _
                OrElse Int32.Parse(data) = Int32.MinValue Then

                Return True

            End If

        Catch exArg As ArgumentNullException

            Return True

        Catch exFmt As FormatException

            ' Non-integer text such as "abc" or "2.5" counts as zero.
            Return True

        Catch exovr As OverflowException
            'we have a positive integer that is bigger then max bound of int32's so it is not treated as zero
            Return False

        Catch ex As Exception

            ' Any other failure also gives the zero placeholder.
            Return True

        End Try

        Return False

    End Function

#End Region

End Class
End Namespace
