Option Explicit On

Imports CYVETO.Framework.VSTO.Outlook
Imports System.Runtime.InteropServices
Imports CYVETO.Framework.TeamSystem
Imports System.Windows.Forms

Namespace GalreZa
''' <summary>
''' Shared helpers for the add-in: time-string conversion, building the incident table, default
''' settings, server connection checks, filling the project list, and sound and URL utilities.
''' </summary>
Module basCYVETOUtils

    Public Const PR_EMS_AB_HOME_MTA As Integer = &H8007001E
    Public Const CdoPR_WEB_URL As Integer = &H6707001E

    Private Const ZERO_HOURS_OR_MINUTES As String = "00"

    Public Enum HoursOrMinutes
        Hours
        Minutes
    End Enum

    Public Enum IncidentPROReportType
        MorningGoals
        ReleaseSummary
    End Enum

    ''' <summary>
    ''' A null object gives an empty string. With pGetValue set, the object's Value member is read
    ''' late-bound, so the object must expose a Value member or the call fails at run time.
    ''' </summary>
    Public Function NullToString(ByVal pObject As Object, ByVal pGetValue As Boolean) As String

        If pObject Is Nothing Then
            Return String.Empty
        Else
            If pGetValue = True Then
                Return pObject.Value
            Else
                Return pObject.ToString
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds "hh:mm" from separate hour and minute strings, with each side padded to at least two
    ''' digits. For example, ("5","7") gives "05:07", ("","30") gives "00:30" and ("3","") gives
    ''' "03:00". Padding never truncates, so "123" hours stays "123". When both inputs are empty the
    ''' function falls through without a Return and yields Nothing.
    ''' </summary>
    Public Function JoinTotalTime(ByVal pHours As String, ByVal pMinutes As String) As String

        Dim strHours As String
        Dim strMinutes As String

        If pHours.ToString <> String.Empty Or pMinutes.ToString <> String.Empty Then


            If pHours = String.Empty And pMinutes <> String.Empty Then
                strHours = ZERO_HOURS_OR_MINUTES
            Else
                strHours = pHours
            End If

            If pMinutes = "" Then
                strMinutes = ZERO_HOURS_OR_MINUTES
            Else
                strMinutes = pMinutes
            End If

            Dim strTotalTime As String = _
                String.Concat(strHours.PadLeft(2, "0"c), ":", strMinutes.PadLeft(2, "0"c))

            Return strTotalTime

        Else
            'do nothing
        End If

    End Function

    ''' <summary>
    ''' The enum value is used directly as the array index: Hours is 0 and Minutes is 1. So "12:30"
    ''' with Minutes gives "30". A colon at position 0, as in ":30", or an empty input fails the
    ''' test, and the function then returns Nothing. The return type is Object because no As clause
    ''' is given.
    ''' </summary>
    Public Function SplitTotalTime(ByVal TotalTime As String, ByVal HoursOrMinutes As HoursOrMinutes)
        ' splits the incidentPRO ActualHours filed
        ' to return either Hours or Minutes based on HoursOrMinutes Input

        If TotalTime <> "" And TotalTime.IndexOf(":") > 0 Then

            Return Split(TotalTime, ":")(HoursOrMinutes)

        Else
            'do nothing
        End If

    End Function

    ''' <summary>
    ''' Builds an empty "Incident" table with fourteen columns. PNo is Integer and every other
    ''' column is String, so dates and hours are stored as text. Callers that address columns by
    ''' position depend on the order in which they are added here.
    ''' </summary>
    Public Function CreateIncidentSummaryTable() As DataTable
        'Description : Returns a table for use in creating the view data sent to PRO
        Dim tblIncident As New DataTable("Incident")
        Dim colIncidentNo As DataColumn

        colIncidentNo = New DataColumn
        colIncidentNo = New DataColumn

        colIncidentNo.ColumnName = "IncidentID"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "Subject"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "PNo"
        colIncidentNo.DataType = GetType(Integer)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "Important"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "EstimatedHours"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "From"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "ActualHours"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "DateCompleted"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "AdditionalItem"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "URL"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "AllocatedTo"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "DateRequired"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "Status"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        colIncidentNo = New DataColumn
        colIncidentNo.ColumnName = "DateSent"
        colIncidentNo.DataType = GetType(String)
        tblIncident.Columns.Add(colIncidentNo)

        Return tblIncident

    End Function

    ''' <summary>
    ''' Pads both sides of "h:m" to two digits, so "9:5" gives "09:05". Parts after the second are
    ''' dropped, so "1:2:3" gives "01:02". Input with no colon, such as "930", has no index 1. The
    ''' resulting exception is caught, the user is told, and "930*" is returned. Empty input is
    ''' returned unchanged.
    ''' </summary>
    Public Function PadMinutesWithZero(ByVal Input As String) As String

        If Input.Length > 0 Then
            Dim hoursAndMinutes As String() = Split(Input, ":")
            Try
                Dim hours = hoursAndMinutes(0).PadLeft(2, "0"c)
                Dim minutes = hoursAndMinutes(1).PadLeft(2, "0"c)

                Return hours & ":" & minutes

            Catch exIndex As IndexOutOfRangeException
                Dim InvalidTimeFormatMessage As String = _
                "Invalid time format: One of the Incidents you selected has an invalid time of '" & _
                Input & "'" & Environment.NewLine & _
                "Please correct this time to format 'hh:mm', and try again." & _
                Environment.NewLine & _
                "The invalid item will be marked with an asterisk (*)"

                MessageBox.Show(InvalidTimeFormatMessage, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return Input & "*"
            End Try
        Else
            Return Input
        End If

    End Function

    ''' <summary>
    ''' Writes every default into Configuration and then deletes the log and morning-goals check
    ''' files. The file paths are formed by appending the name directly to the application base
    ''' directory.
    ''' </summary>
    Public Sub resetSettings()

        'Application directory
        Dim appPath As String = AppDomain.CurrentDomain.BaseDirectory

        ' "Provide feedback with sound?"
        Configuration.ProvideFeedbackWithSound = True

        Configuration.NoteDeveloperName = ""

        Configuration.ShouldEnableLogging = True

        ' Should include prior morning goals
        Configuration.ShouldIncludePriorMorningGoals = True

        Configuration.ShouldAlwaysIncludeInboxSummary = True

        Configuration.ShouldIncludeSelectedMorningGoals = True

        ' Sets the default location for the log file
        Configuration.LoggingFileName = appPath & "GalreZaLog.xml"

        ' Play a sound when the function is completed
        Configuration.ShouldPlaySound = True

        ' Sets the default location for the success sound file.
        Configuration.SoundFile = appPath & "Applause_Short.wav"

        ' Sets the default location for the error sound file.
        Configuration.BooSoundFile = appPath & "Boo_Short.wav"

        ' Send a notification to the action sender?
        Configuration.ShouldSendReply = True

        Configuration.ServerName = "mail.cyveto.example"

        Configuration.ShouldShowInfoBlurb = True
        Configuration.ShouldUseExchange = False

        Configuration.ViewXML = ""

        Configuration.MachineName = Environment.MachineName

        Configuration.ShouldIgnoreMoveCompleted = False
        Configuration.ShouldAlwaysMoveCompleted = False
        Configuration.ShouldMoveCompleted = True

        ' Where to move Inbox Completed
        Configuration.InboxCompletedFolder = _
            Objects.NameSpace.Current.Mailbox.FullName & "\Saved Items\zsCompleted"

        ' Where to move Inbox Cancelled
        Configuration.InboxCancelledFolder = _
            Objects.NameSpace.Current.Mailbox.FullName & "\Saved Items\zsCancelled"

        Configuration.ShouldIgnoreMorningGoalsPublicFolder = False


        Configuration.ShouldApplyViewAfterSavingIncident = True
        Configuration.ShouldSendUsageInformation = True

        ' Saving items after assigning actions to them clears the item from the Inbox.
        Configuration.ShouldIgnoreMoveEmail = False


        ' Always show tutorials
        Configuration.ShowTutorial = True

        ' Automatically create zsCompleted Folder
        Configuration.CreateZsCompletedFolder = True

        Configuration.TimerOpacity = "80"

        ' A missing file is skipped, so resetting twice raises no error.
        If System.IO.File.Exists(Configuration.LoggingFileName) Then
            System.IO.File.Delete(Configuration.LoggingFileName)
        End If

        Dim MorningGoalsFileCheck = appPath & "MorningGoalsCheck.xml"

        If System.IO.File.Exists(MorningGoalsFileCheck) Then
            System.IO.File.Delete(MorningGoalsFileCheck)
        End If

    End Sub

    ''' <summary>
    ''' Normalises "h:m" into "d.h:m" by carrying minutes into hours and hours into days, with no
    ''' zero padding. For example, "30:75" becomes 31 hours and 15 minutes, then 1 day and 7 hours,
    ''' giving "1.7:15". Negative parts are clamped to 0. A FormatException, from a non-numeric
    ''' part, or a missing hours or minutes part is turned into "00:00".
    ''' </summary>
    Public Function FormatTimeSpanString(ByVal pTimeString As String) As String
        Dim pTimeArray As String()
        Dim DaysTotal As Integer
        Dim HoursTotal As Integer
        Dim MinutesTotal As Integer
        Dim timeSeparator As String = ":"

        Dim timeSeparators() As Char
        timeSeparators = timeSeparator.ToCharArray

        pTimeArray = Nothing

        Try
            ' RemoveEmptyEntries drops empty parts, so "::5:7" reads as hours 5 and minutes 7.
            pTimeArray = pTimeString.Split(timeSeparators, StringSplitOptions.RemoveEmptyEntries)

            Dim strHours As String = pTimeArray(0)
            HoursTotal = Convert.ToInt32(strHours)
            Dim strMinutes As String = pTimeArray(1)
            MinutesTotal = Convert.ToInt32(strMinutes)

            If MinutesTotal < 0 Then MinutesTotal = 0
            If HoursTotal < 0 Then HoursTotal = 0

            While MinutesTotal >= 60
                HoursTotal += 1
                MinutesTotal -= 60
            End While

            While HoursTotal >= 24
                DaysTotal += 1
                HoursTotal -= 24
            End While

            Dim retString As String = _
                    DaysTotal.ToString + "." + _
                    HoursTotal.ToString + ":" + _
                     MinutesTotal.ToString

            Return retString
        Catch e As FormatException
            Return "00:00"
        Catch e As IndexOutOfRangeException
            Return "00:00"
        End Try


    End Function

    ''' <summary>
    ''' Reads the strings that FormatTimeSpanString produces. Splitting on both ':' and '.' makes
    ''' three parts mean days.hours:minutes, so "1.7:15" is 1 day 7 hours 15 minutes. Two parts mean
    ''' hours:minutes, so "30:75" is 31 hours 15 minutes. Any other count goes to TimeSpan.Parse,
    ''' where a bare "5" means 5 days. Nothing, and any FormatException, give TimeSpan.Zero.
    ''' </summary>
    Public Function GetTimeSpan(ByVal value As String) As TimeSpan

        Dim str As String = value
        If str Is Nothing Then
            Return TimeSpan.Zero
        End If
        Dim strArray As String() = str.Split(New Char() {":"c, "."c})
        Try
            If strArray.Length = 3 Then
                Dim span = TimeSpan.FromDays(Double.Parse(strArray(0)))
                Dim span2 = TimeSpan.FromHours(Double.Parse(strArray(1)))
                Return span.Add(span2.Add(TimeSpan.FromMinutes(Double.Parse(strArray(2)))))
            End If
            If strArray.Length = 2 Then
                Dim span3 = TimeSpan.FromHours(Double.Parse(strArray(0)))
                Return span3.Add(TimeSpan.FromMinutes(Double.Parse(strArray(1))))
            End If
            Return TimeSpan.Parse(str)
        Catch e As FormatException
            Return TimeSpan.Zero
        End Try

    End Function

    ''' <summary>
    ''' ResultMsg is set on every path. The collection is returned even when it exists but is not
    ''' connected, so callers must still check IsConnected. Only the two exception types shown are
    ''' caught; any other exception reaches the caller.
    ''' </summary>
    Public Function ConnectTFS(ByVal strServerName As String, ByRef ResultMsg As String) As CYVETO.Framework.TeamSystem.ProjectCollection

        Dim TFSConnection As ProjectCollection = Nothing

        If String.IsNullOrEmpty(strServerName) Then

            ResultMsg = "Required Field! Please enter a valid TFS name"
            Return Nothing

        End If

        Try

            TFSConnection = ProjectCollection.Create(strServerName)

            If Not TFSConnection Is Nothing AndAlso TFSConnection.IsConnected Then
                ResultMsg = "Successfully connected to Team Foundation Server """ & strServerName & """"
            Else
                ResultMsg = "TFS Error: """ & strServerName & """ is either an invalid TFS name or is unavailable."
            End If

            Return TFSConnection

        Catch eInvalidServerException As Microsoft.TeamFoundation.TeamFoundationInvalidServerNameException

            ResultMsg = "TFS Error: """ & strServerName & """ is either an invalid TFS name or is unavailable."
            Return Nothing

        Catch eAppException As ApplicationException

            ResultMsg = "TFS Error: " & eAppException.Message
            Return Nothing

        End Try

    End Function


    ''' <summary>
    ''' An empty name returns False without touching ResultMsg, so the caller's earlier message
    ''' stays in place. The connection made here is not returned.
    ''' </summary>
    Public Function ValidateTFSServer(ByVal ServerName As String, ByRef ResultMsg As String) As Boolean
        'checks to see that TFS is available and returns TRUE if connected

        If String.IsNullOrEmpty(ServerName) Then

            Return False

        End If

        Try

            Dim TFSConnection As ProjectCollection = ProjectCollection.Create(ServerName)

            If TFSConnection.IsConnected Then

                ResultMsg = "Successfully connected to Team Foundation Server """ & ServerName & """"

                Return True

            Else

                ResultMsg = "TFS Error: Unable to connect to Team Foundation Server """ & ServerName & """"

                Return False

            End If

        Catch eInvalidServerException As Microsoft.TeamFoundation.TeamFoundationInvalidServerNameException

            ResultMsg = "TFS Error: """ & ServerName & """ is either an invalid TFS name or is unavailable."
            Return False

        Catch eAppException As ApplicationException

            ResultMsg = "TFS Error: " & eAppException.Message

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Overload for callers that need only the Boolean result; the message is written to a local
    ''' variable and discarded.
    ''' </summary>
    Public Function ValidateTFSServer(ByVal ServerName As String) As Boolean

        Dim Ignore As String = String.Empty

        Return ValidateTFSServer(ServerName, Ignore)

    End Function

    Public Sub PopulateTeamSystemProjectsCombo(ByVal TFSConnection As ProjectCollection, ByRef ctlProject As ComboBox)

        PopulateTeamSystemProjectsCombo(TFSConnection, ctlProject, False)

    End Sub

    ''' <summary>
    ''' The wait cursor and the disabled combo cover the load. Without a connected collection,
    ''' DataSource is left as it was, yet the control is still re-enabled and the cursor restored.
    ''' </summary>
    Public Sub PopulateTeamSystemProjectsCombo(ByVal TFSConnection As ProjectCollection, ByRef ctlProject As ComboBox, ByVal IsRefreshed As Boolean)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ctlProject.Enabled = False

        If Not TFSConnection Is Nothing AndAlso TFSConnection.IsConnected Then

            ctlProject.DataSource = TFSConnection.GetAll(True, IsRefreshed)

        End If

        ctlProject.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Cuts the display name before the last "(", and the -1 also drops the space before it. For
    ''' example, "Alpha (Beta)" has "(" at index 6, so Substring(0,5) gives "Alpha". A name that
    ''' starts with "(" or has no "(" gives an empty string.
    ''' </summary>
    Public Function GetProjectNameFromDisplayName(ByVal projectDisplayName As String) As String

        If projectDisplayName.Trim.Length > 0 AndAlso projectDisplayName.IndexOf("(") > 0 Then

            Return projectDisplayName.Substring(0, projectDisplayName.LastIndexOf("(") - 1)

        Else

            Return String.Empty

        End If

    End Function

    Public Function ApplicationPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    ''' <summary>
    ''' Answering Yes opens the options form modally on its Exchange tab. The tab is chosen by the
    ''' name "TabPageExchange", which must match the control's Name.
    ''' </summary>
    Public Sub ConfigureExchangeServerMessage()
        ' alert the user that we need to be setup correctly
        Dim message As String = _
            "eXtreme Emails is not currently configured to use your Exchange Public Folders." & Environment.NewLine & _
            Environment.NewLine & _
            "Please configure your exchange integration, and then try again." & Environment.NewLine & _
            Environment.NewLine & _
            "Do you want to configure now?"

        Dim result As DialogResult = _
            MessageBox.Show(message, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If result = DialogResult.Yes Then
            Dim formOptions As New OptionsForm
            formOptions.TabControl1.SelectTab("TabPageExchange")
            formOptions.ShowDialog()
            formOptions.Dispose()
        End If
    End Sub

    Public Enum Sound
        WaveSound
        ClickSound
        BeepSound
        Cowbell
    End Enum

    ''' <summary>
    ''' Maps the requested sound to a file name held in Configuration and appends it to the
    ''' application path. Unknown values fall back to the waves file. Nothing plays when the setting
    ''' is off or when the file does not exist.
    ''' </summary>
    Public Sub ProvideFeedbackWithSound(Optional ByVal strSound As Sound = Sound.WaveSound)
        If Configuration.ProvideFeedbackWithSound Then

            Dim playThisSound As String = _
                ApplicationPath()

            Select Case strSound

                Case Sound.WaveSound
                    playThisSound &= Configuration.WavesSoundFile

                Case Sound.ClickSound
                    playThisSound &= Configuration.StopSoundFile

                Case Sound.BeepSound
                    playThisSound &= Configuration.PlaySoundFile

                Case Sound.Cowbell
                    playThisSound &= Configuration.PauseSoundFile

                Case Else
                    playThisSound &= Configuration.WavesSoundFile


            End Select

            If IO.File.Exists(playThisSound) Then
                SimpleSound.Play(playThisSound, False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Hands a link (a web address, a mailto: address, or a file to show) to the system's opener,
    ''' as the links' Process.Start(url) did through the Windows shell. Mono has no shell to ask
    ''' and throws, so elsewhere the link goes to xdg-open, the desktop's opener.
    ''' </summary>
    Public Sub OpenURL(ByVal url As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' One argument, quoted as the process start rules read it, so spaces stay in the link.
            Dim startInfo As New ProcessStartInfo("xdg-open", """" & url.Replace("""", "\""") & """")
            startInfo.UseShellExecute = False
            Process.Start(startInfo)
        Else
            Process.Start(url)
        End If
    End Sub

    'To be used for transaction URLs like "New Bug"
    Public Function CreateURL(ByVal url As String) As String

        ' The replacements run in a fixed order, so "New Bug/Task" becomes "New%20Bug%2fTask". An
        ' existing '%' is not escaped, and the backslash becomes "_xF8FE_" rather than a percent
        ' code.
        url = url.Replace(" ", "%20")
        url = url.Replace("""", "%22")
        url = url.Replace("/", "%2f")
        url = url.Replace("\", "_xF8FE_")
        url = url.Replace("#", "%23")
        Return url

    End Function

End Module
End Namespace
