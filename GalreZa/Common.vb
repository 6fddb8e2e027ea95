Namespace GalreZa
Public Class Common
    Public Shared Sub LogUsage(ByVal FunctionalityUsed As String)

        ' Usage is logged only when the configuration allows it; otherwise the call does nothing.
        If Configuration.ShouldSendUsageInformation Then
            Dim s As New Data.UsageDataset
            s.GalreZa.AddGalreZaRow(Environment.MachineName & "\" & Environment.UserDomainName & "\" & Environment.UserName, True, FunctionalityUsed, Now, System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString)
            Dim l As New CYVETO.Framework.UsageLogging.Logger(s.GalreZa)
            l.LogAsync()
        End If

    End Sub
    ''' <summary>
    ''' Date format :94:59
    ''' </summary>
    Overloads Public Shared Function TimeSpanFormat(ByVal value As TimeSpan) As String

        If value.CompareTo(TimeSpan.MinValue) = 0 Then Return String.Empty

        Dim minutes As Integer = value.Minutes
        Dim ours As Integer = value.Hours
        Dim days As Integer = value.Days

        'default on hours because that's the one being used...
        ours += (days * 24)

        ' Days are folded into the hour part, so it can exceed 23: 1 day 2 hours 5 minutes gives
        ' "26:05". Seconds and smaller units are dropped.
        Return ours.ToString("00") & ":" & minutes.ToString("00")
    End Function
    Overloads Public Shared Function TimeSpanParse(ByVal value As String) As TimeSpan
        Dim parts As String() = value.Split(":"c)
        ' One part is read as whole hours, so "7" gives 7:00:00. Two parts are hours and minutes,
        ' which the constructor normalises, so "26:05" gives 1.02:05:00. Any other count is left
        ' to TimeSpan.Parse. Non-numeric parts throw a FormatException.
        If parts.Length = 1 Then
            Return New TimeSpan(Integer.Parse(parts(0)), 0, 0)
        ElseIf parts.Length = 2 Then
            Return New TimeSpan(Integer.Parse(parts(0)), Integer.Parse(parts(1)), 0)
        Else
            Return TimeSpan.Parse(value)
        End If
    End Function

End Class
End Namespace
