Imports CYVETO.eXtremeEmails.Data
Imports CYVETO.FrameWork.UsageLogging
Imports System.Environment
Imports System.Reflection.Assembly
Imports System.Reflection
Imports CalveRex.Configuration
Imports CYVETO.eXtremeEmails.Common.Development

Imports CYVETO.eXtremeEmails.Common

Namespace CalveRex
Public Class Common

    ''' <summary>
    ''' Does nothing unless ShouldSendUsageInformation is true. Otherwise it builds a one-row usage
    ''' table and passes it to Logger.LogAsync. The row holds machine, domain and user, a False
    ''' exception flag, the feature name, the local time and the executing assembly's version.
    ''' </summary>
    Public Shared Sub LogUsage(ByVal FunctionalityUsed As String)

        If ShouldSendUsageInformation Then
            Dim objDataset As New UsageDataset
            Dim objTable As UsageDataset.GalreZaDataTable = objDataset.GalreZa
            Dim ExceptionMessage As Boolean = False
            Dim MachineAndUsername As String = String.Format("{0}\{1}\{2}", Environment.MachineName, Environment.UserDomainName, Environment.UserName)
            objTable.AddGalreZaRow(MachineAndUsername, _
                                            ExceptionMessage, _
                                            FunctionalityUsed, _
                                            Date.Now, _
                                            Assembly.GetExecutingAssembly().GetName.Version.ToString)

            Dim objUsageLogger As New Logger(objTable)
            objUsageLogger.LogAsync()
        End If

    End Sub

    ''' <summary>
    ''' TimeSpan.MinValue stands for no value and formats as blank. Days are folded into hours and
    ''' seconds are dropped, so 1 day 2 h 5 min 40 s gives "26:05".
    ''' </summary>
    Public Shared Function TimeSpanFormat(ByVal value As TimeSpan) As String
        'Compare with minimum TimeSpan
        If value.CompareTo(TimeSpan.MinValue) = 0 Then
            'If minimum, return blank
            Return String.Empty
        Else
            'Otherwise, use custom HH:mm formatting
            Dim minutes As Integer = value.Minutes
            Dim hours As Integer = value.Hours
            Dim days As Integer = value.Days

            '24 hours in a day
            hours = hours + (days * 24)

            Return hours.ToString("00") + ":" + minutes.ToString("00")
        End If
    End Function

    ''' <summary>
    ''' A single part is read as hours, so "7" gives 7:00:00. Two parts are read as hours and
    ''' minutes, and TimeSpan normalises the result, so "26:05" gives 1.02:05:00 and "1:90" gives
    ''' 2:30:00. Three or more parts go to TimeSpan.Parse. Non-numeric or empty parts throw from
    ''' Integer.Parse.
    ''' </summary>
    Public Shared Function TimeSpanParse(ByVal value As String) As TimeSpan

        Dim timeParts() As String = value.Split(":")

        If timeParts.Length = 1 Then
            Return New TimeSpan(Integer.Parse(timeParts(0)), 0, 0)
        ElseIf timeParts.Length = 2 Then
            Return New TimeSpan(Integer.Parse(timeParts(0)), Integer.Parse(timeParts(1)), 0)
        Else
            Return TimeSpan.Parse(value)
        End If

    End Function

End Class
End Namespace
