Imports System.Linq
Imports Microsoft.Office.Interop

Imports System.IO
Imports CYVETO.Framework.VSTO.Outlook

Imports EdwardForgacs.Components.WindowsUI

Imports CYVETO.Framework.TeamSystem.Standard.Common.BugTracking

Imports System.Xml
Imports System.Threading
#If Not UNINTEGRATED = 1 Then
Imports CYVETO.Registration
#End If

Imports GalreZa.Data.TimerLog
Imports GalreZa.Data.DeveloperTimerLog

Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.UsageLogging

Namespace GalreZa
    ''' <summary>
    ''' Tracks one incident's timer and stores two XML tables as the bodies of Outlook post items.
    ''' One is the per-developer list of time entries, under the developer-prefixed subject. The
    ''' other is the list of incident and developer pairs, under the plain subject. It implements
    ''' IProgressWorker so a progress host can call Run, which copies both tables to the public
    ''' folder and raises ProgressChanged along the way.
    ''' </summary>
    Public Class TimerLog
        Implements IProgressWorker

        ''' <summary>
        ''' Earlier logged total for this incident as hh:mm:ss, filled in by IncidentTotalTime;
        ''' while it is empty, PrevTimeTaken reports InitialiseTimer instead.
        ''' </summary>
        Private _prevTimeTaken As String = String.Empty
        Private _incidentID As String = String.Empty
        ''' <summary>
        ''' The user name goes into _devMailItemLookUpSubject when that field is initialised, so a
        ''' different name here later does not change the subject that is searched for or written.
        ''' </summary>
        Private _DeveloperName As String = Environment.UserName
        Private _incidentTimeSheetTotal As String
        Private _projectName As String = String.Empty
        Private _timeTaken As String = String.Empty
        ''' <summary>
        ''' _startTime and _stopTime feed GetCurrentTimeTaken, which measures _stopTime minus
        ''' _startTime before adding the pause correction.
        ''' </summary>
        Private _startTime As Date = Date.Now
        Private _stopTime As Date = Date.Now
        ''' <summary>
        ''' TimeSpan.MinValue marks "no pause recorded yet"; PauseTime replaces or accumulates it,
        ''' and GetCurrentTimeTaken resets it after use.
        ''' </summary>
        Private _pauseTime As TimeSpan = TimeSpan.MinValue
        ''' <summary>
        ''' Value shown on the running clock; the first constructor seeds it with the incident's
        ''' earlier total and TimerClock advances it.
        ''' </summary>
        Private _ElapsedTime As TimeSpan
        ''' <summary>
        ''' Date.MinValue means no tick has been measured since the last pause or stop, which makes
        ''' TimerClock add a flat second instead of a measured gap.
        ''' </summary>
        Private _prevTickTime As Date = Date.MinValue

        ''' <summary>
        ''' Sum of the filtered rows' times, reset to zero each time the developer log is read.
        ''' </summary>
        Private _timesheetTotalTime As TimeSpan

        ''' <summary>
        ''' Evaluated while the object is being constructed, before either constructor body runs,
        ''' and used as the local folder when no other path is given.
        ''' </summary>
        Private _OutlookFilePath As String = Objects.NameSpace.Current.Mailbox.FullName & "\Saved Items\CYVETOTimerLog"
        Private _DataFolder As Objects.Folder
        ''' <summary>
        ''' Stays Nothing until SetDataFolder is called with IsPublicFolder True; SyncTimerLog does
        ''' nothing while it is Nothing.
        ''' </summary>
        Private _PublicDataFolder As Objects.Folder

        Private _mailItemLookUpSubject As String = "TimerLog"
        ''' <summary>
        ''' Built from the user name at construction; for example, user dev1 gives the subject
        ''' dev1_TimerLog for that developer's own time entries.
        ''' </summary>
        Private _devMailItemLookUpSubject As String = _DeveloperName & "_" & "TimerLog"
        Private _culture As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-GB", False)

        ''' <summary>
        ''' Put in front of serialised tables whose text does not already begin with it, before that
        ''' text becomes a post item body.
        ''' </summary>
        Private _XMLDocumentHeader As String = "<?xml version=""1.0"" standalone=""yes""?>"
        ''' <summary>
        ''' Last item whose body parsed in ReadSubjectMatchesToDataSet; CreatePostItem deletes it
        ''' when its subject matches the new item's, so the new post replaces it.
        ''' </summary>
        Private _existedMailItem As Objects.Item

        ''' <summary>
        ''' Column name read by IncidentTotalTime and GetTodayTotalTime.
        ''' </summary>
        Private Const XML_TIMETAKEN As String = "TimeTaken"

        Private _currentState As TimerState
        ''' <summary>
        ''' Span to subtract from the measured time in GetCurrentTimeTaken; PauseTime sets it,
        ''' StopTime extends it while paused, and StartTime clears it.
        ''' </summary>
        Private _intervalToCorrect As New TimeSpan(0)
        ''' <summary>
        ''' Moment the current pause began, or Date.MinValue when not paused.
        ''' </summary>
        Private _startTimeOfPause As DateTime

        Public Event ProgressChanged As ProgressChangedEventHandler Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.ProgressChanged

        ''' <summary>
        ''' Binds the default local folder, loads the incident's earlier total and seeds the clock
        ''' with it. The clock takes the total as the span IncidentTotalTime summed: its hh:mm:ss
        ''' text counts the hours on past 23, which TimeSpan.Parse refuses.
        ''' </summary>
        Public Sub New(ByVal strIncidentID As String)
            _incidentID = strIncidentID

            SetDataFolder(_OutlookFilePath, False)

            _prevTimeTaken = IncidentTotalTime()
            _ElapsedTime = _timesheetTotalTime

            _currentState = TimerState.Running
        End Sub
        ''' <summary>
        ''' An empty path falls back to the default folder. This overload loads no earlier total, so
        ''' the clock starts at zero and _currentState keeps its default, which is Running as the
        ''' first enum member.
        ''' </summary>
        Public Sub New(ByVal strIncidentID As String, ByVal strDataFolderPath As String)
            _incidentID = strIncidentID
            If (strDataFolderPath.Equals(String.Empty)) Then
                SetDataFolder(_OutlookFilePath, False)
            Else
                SetDataFolder(strDataFolderPath, False)
            End If
        End Sub
        ''' <summary>
        ''' Zero display text, also checked by SaveLocalDeveloperTimerLog to skip saving a timer
        ''' that never moved.
        ''' </summary>
        Public ReadOnly Property InitialiseTimer() As String
            Get
                Return "00:00:00"
            End Get
        End Property
        Public ReadOnly Property SetTimerStartText() As String
            Get
                Return "Start"
            End Get
        End Property
        Public ReadOnly Property SetTimerPauseText() As String
            Get
                Return "Pause"
            End Get
        End Property
        Public ReadOnly Property SetTimerStopText() As String
            Get
                Return "Stop"
            End Get
        End Property
        Public ReadOnly Property DeveloperName() As String
            Get
                Return _DeveloperName
            End Get
        End Property
        Public Property ProjectName() As String
            Get
                Return _projectName
            End Get
            Set(ByVal value As String)
                _projectName = value
            End Set
        End Property
        ''' <summary>
        ''' The flag chooses which field receives the folder; the public folder has to be set
        ''' through this call before syncing does anything.
        ''' </summary>
        Public Sub SetDataFolder(ByVal OutlookFolderPath As String, ByVal IsPublicFolder As Boolean)
            If IsPublicFolder = False Then
                _DataFolder = Objects.NameSpace.Current.GetFolderFromName(OutlookFolderPath, True)
            Else
                _PublicDataFolder = Objects.NameSpace.Current.GetFolderFromName(OutlookFolderPath, True)
            End If
        End Sub
        ''' <summary>
        ''' Only the folder chosen by the flag is read, so it alone needs to be set.
        ''' </summary>
        Default Public ReadOnly Property GetDataFolderLocation(ByVal IsPublicFolder As Boolean) As String
            Get
                If IsPublicFolder Then Return _PublicDataFolder.MapiFolder.FolderPath
                Return _DataFolder.MapiFolder.FolderPath
            End Get
        End Property
        Public Property MailItemLookUpSubject() As String
            Get
                Return _mailItemLookUpSubject
            End Get
            Set(ByVal value As String)
                _mailItemLookUpSubject = value
            End Set
        End Property
        Public Property DevMailItemLookUpSubject() As String
            Get
                Return _devMailItemLookUpSubject
            End Get
            Set(ByVal value As String)
                _devMailItemLookUpSubject = value
            End Set
        End Property
        ''' <summary>
        ''' Exposes the item found by the last read, or Nothing after a save has replaced it.
        ''' </summary>
        Public ReadOnly Property GetExistedMailItem() As Objects.Item
            Get
                Return _existedMailItem
            End Get
        End Property
        Public ReadOnly Property IncidentID() As String
            Get
                Return _incidentID
            End Get
        End Property
        Public Property TimeTaken() As String
            Get
                Return _timeTaken
            End Get
            Set(ByVal Value As String)
                _timeTaken = Value
            End Set
        End Property
        ''' <summary>
        ''' Totals of a day or more count the hours on, so 26 hours gives 26:00:00.
        ''' </summary>
        Public ReadOnly Property TimeSheetTotalTime() As String
            Get
                Return GetTimeFormat(_timesheetTotalTime)
            End Get
        End Property
        Public ReadOnly Property PrevTimeTaken() As String
            Get
                Return IIf(_prevTimeTaken.Equals(String.Empty), InitialiseTimer, _prevTimeTaken).ToString
            End Get
        End Property
        Public ReadOnly Property GetIncidentTimeSheetTotal() As String
            Get
                Return _incidentTimeSheetTotal
            End Get
        End Property
#Region "Pause/Stop/Start Time"
        ''' <summary>
        ''' Tracked mainly so StopTime can tell whether the stop ends a pause.
        ''' </summary>
        Private Enum TimerState
            Running
            Paused
            Stopped
        End Enum
        ''' <summary>
        ''' Reset and Cancel have empty bodies, so a progress host cannot interrupt a sync through
        ''' them.
        ''' </summary>
        Public Sub Reset() Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Reset
        End Sub
        Public Sub Cancel() Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Cancel
        End Sub
        Public ReadOnly Property Description() As String Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Description
            Get
                Return String.Empty
            End Get
        End Property
        ''' <summary>
        ''' Entry point used by the progress host; all work happens in SyncTimerLog.
        ''' </summary>
        Public Function Run() As Boolean Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Run
            SyncTimerLog()
        End Function
        ''' <summary>
        ''' Adds the span since _startTime to the pause total, and records the same span in
        ''' _intervalToCorrect. For example, start 10:00 and pause 10:20 give 20 minutes in both.
        ''' Clearing _prevTickTime stops the clock from measuring a gap across the pause.
        ''' </summary>
        Public Sub PauseTime()
            If (_pauseTime.Equals(TimeSpan.MinValue)) Then
                _pauseTime = GetTimeDifference(_startTime, Date.Now)
            Else
                _pauseTime += GetTimeDifference(_startTime, Date.Now)
            End If


            _intervalToCorrect = Date.Now.Subtract(_startTime)
            _currentState = TimerState.Paused
            _startTimeOfPause = Date.Now

            _prevTickTime = Date.MinValue
        End Sub
        ''' <summary>
        ''' Restarting moves _startTime to now and clears the correction. Measurement then runs from
        ''' here, and the pause total carries the earlier stretch. Setting _prevTickTime to the
        ''' start makes the next tick measure real elapsed time.
        ''' </summary>
        Public Sub StartTime()
            _startTime = Date.Now
            _currentState = TimerState.Running
            _startTimeOfPause = Date.MinValue

            _intervalToCorrect = New TimeSpan(0)

            _prevTickTime = _startTime
        End Sub
        ''' <summary>
        ''' When stopping during a pause, the paused stretch is added to the correction. For
        ''' example, start 10:00, pause 10:20 and stop 10:50 give a correction of 20 + 30 = 50
        ''' minutes, which GetCurrentTimeTaken subtracts.
        ''' </summary>
        Public Sub StopTime()
            _stopTime = Date.Now


            If _currentState = TimerState.Paused Then
                _intervalToCorrect = _intervalToCorrect + _stopTime.Subtract(_startTimeOfPause)
            Else
                _intervalToCorrect = New TimeSpan(0)
            End If

            _currentState = TimerState.Stopped
            _startTimeOfPause = Date.MinValue

            _prevTickTime = Date.MinValue
        End Sub
#End Region

        ''' <summary>
        ''' One entry per row of the merged pair table, so an incident logged by several developers
        ''' appears more than once.
        ''' </summary>
        Public Function GetIncidentIDList() As List(Of String)
            Dim incidentTimerLogTable As TimerLogDataTable = GetLocalTimerLogDataTable()
            Dim incidentIDList As New List(Of String)

            For Each dr As TimerLogRow In incidentTimerLogTable
                incidentIDList.Add(dr.IncidentID)
            Next

            Return incidentIDList
        End Function


        ''' <summary>
        ''' Passing True makes unreadable items in the local folder get deleted rather than raise an
        ''' error.
        ''' </summary>
        Private Function GetLocalTimerLogDataTable() As TimerLogDataTable
            Dim dtOutlookData As New TimerLogDataTable
            dtOutlookData = ReadSubjectMatchesToDataSet(_DataFolder, _mailItemLookUpSubject, dtOutlookData, True)

            Return dtOutlookData
        End Function


        ''' <summary>
        ''' Restricts the folder's items to an exact subject match and walks them from last to first
        ''' with GetPrevious. Each body is read into the same table, so rows from several matching
        ''' items are merged. Bodies that are not valid XML are either deleted or rethrown with the
        ''' folder, subject and table name. A Nothing folder returns the table unchanged.
        ''' </summary>
        Private Function ReadSubjectMatchesToDataSet(ByVal folderToSearch As Objects.Folder, ByVal subjectToSearchFor As String, ByVal table As DataTable, ByVal doDeleteErrorXmlMatches As Boolean) As DataTable
            If folderToSearch Is Nothing Then Return table

            Dim items As Outlook.Items = folderToSearch.MapiFolder.Items.Restrict(String.Format("[Subject]='{0}'", subjectToSearchFor))
            Dim currentItem As Object = items.GetLast()

            While Not currentItem Is Nothing
                ' The wrapper may come back as Nothing, and such items are skipped.
                Dim i As Objects.Item = OutlookItem.Create(currentItem)

                If Not i Is Nothing Then


                    ' deserialise the xml datablob attached and encoded as unicode to the data set attached to the plg and return the data set for display on the grid
                    Dim xmlMatchReceived As MemoryStream = ReadUnicodeItemBody(i)
                    Try
                        table.ReadXml(xmlMatchReceived)

                        ' Overwritten on every successful read, so after the loop it holds the
                        ' last parsed item in this backward walk.
                        _existedMailItem = i
                    Catch xExc As XmlException
                        If doDeleteErrorXmlMatches Then
                            i.Delete()
                        Else
                            Throw New XmlException(String.Format("An item was found in {0} with a subject of {1}, it was expected to contain XML data matching the specifications of {2}", folderToSearch.FullName, subjectToSearchFor, table.TableName), xExc)
                        End If
                    End Try
                End If

                currentItem = items.GetPrevious()

            End While

            Return table
        End Function

        ''' <summary>
        ''' Reads the developer log and resets _timesheetTotalTime. With filtering on, it copies
        ''' only this incident's rows into a new table, rewrites each time as hh:mm:ss and adds it
        ''' to the total; for example "1:05:03" is stored as "01:05:03". Without filtering it
        ''' returns every row and the total stays zero.
        ''' </summary>
        Private Function GetLocalDeveloperTimerLogDataTable(ByVal doFilterForIncident As Boolean) As DeveloperTimerLogDataTable
            Dim dtOutlookData As New DeveloperTimerLogDataTable
            _timesheetTotalTime = TimeSpan.Zero

            If _DataFolder Is Nothing Then
                Return dtOutlookData
            End If

            dtOutlookData = ReadSubjectMatchesToDataSet(_DataFolder, _devMailItemLookUpSubject, dtOutlookData, True)

            If doFilterForIncident Then
                ' filter for incident selected and ensure correct 8 digits
                Dim dtFiltered As New DeveloperTimerLogDataTable
                Dim strTime As String

                For Each dr As DeveloperTimerLogRow In dtOutlookData
                    If dr.IncidentID.Equals(_incidentID) Then

                        ' ensure timer must have correct 8 digit format
                        ' this validation saves problem of TimeSpan.Parse exception on incorrect data (can be easily fixed by this validation method)

                        strTime = GetTimeFormat(dr.TimeTaken)

                        dtFiltered.AddDeveloperTimerLogRow(dr.IncidentID, dr.LogDate, dr.DeveloperName, dr.ProjectName, strTime)

                        _timesheetTotalTime = _timesheetTotalTime.Add(TimeSpan.Parse(strTime))
                    End If
                Next

                Return dtFiltered
            Else

                Return dtOutlookData
            End If
        End Function

        ''' <summary>
        ''' Defaults to the filtered form for this incident.
        ''' </summary>
        Private Function GetLocalDeveloperTimerLogDataTable() As DeveloperTimerLogDataTable
            Return GetLocalDeveloperTimerLogDataTable(True)
        End Function

        ''' <summary>
        ''' Compares the subject exactly with the lookup text and builds a UTF-16 stream of the body
        ''' when it matches; marked Obsolete, and ReadUnicodeItemBody does the body-to-stream step
        ''' for the current readers.
        ''' </summary>
        <Obsolete()> _
        Private Shared Function IsSubjectMatchWithContent(ByVal item As Objects.Item, ByVal lookupMailSubject As String, ByRef outputStream As MemoryStream) As Boolean
            Dim memStream As MemoryStream = Nothing
            Dim enc As System.Text.UnicodeEncoding = New System.Text.UnicodeEncoding
            Dim byteBody() As Byte
            If item.Subject.Equals(lookupMailSubject) Then
                byteBody = enc.GetBytes(item.Body)
                If Not byteBody Is Nothing Then
                    memStream = New MemoryStream
                    memStream.Write(byteBody, 0, byteBody.Length)

                    memStream.Position = 0
                End If
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' ReadXml takes a stream, so the body text is encoded as UTF-16 bytes and the position is
        ''' rewound to 0; otherwise the reader would start at the end and find nothing.
        ''' </summary>
        Private Function ReadUnicodeItemBody(ByVal item As Objects.Item) As MemoryStream
            Dim byteBody() As Byte
            Dim outputStream As MemoryStream = Nothing

            Dim enc As System.Text.UnicodeEncoding = New System.Text.UnicodeEncoding
            byteBody = enc.GetBytes(item.Body)

            If Not byteBody Is Nothing Then
                outputStream = New MemoryStream
                outputStream.Write(byteBody, 0, byteBody.Length)

                outputStream.Position = 0
            End If

            Return outputStream
        End Function

        ''' <summary>
        ''' A timer still at "00:00:00", or a session that measured no time (the clock of an incident
        ''' with earlier entries starts at their total), returns False and writes nothing. The saved
        ''' row takes its time from GetCurrentTimeTaken, which uses the start, stop and pause fields, and its date
        ''' from _stopTime. The table is then written to a new post item, which replaces the
        ''' previously read item.
        ''' </summary>
        Public Function SaveLocalDeveloperTimerLog(ByVal strTimerTaken As String, ByVal strProjName As String) As Boolean
            Dim strCurrentTimeTaken As String = GetCurrentTimeTaken()
            If strTimerTaken.Equals(InitialiseTimer) OrElse strCurrentTimeTaken.Equals(InitialiseTimer) Then
                Return False
            End If

            _projectName = strProjName
            _timeTaken = strTimerTaken

            ' The whole log is read, so the post written below keeps every incident's entries.
            Dim dtOutlookData As DeveloperTimerLogDataTable
            dtOutlookData = GetLocalDeveloperTimerLogDataTable(False)
            If Not dtOutlookData Is Nothing Then

                dtOutlookData.AddDeveloperTimerLogRow(_incidentID, _stopTime, _DeveloperName, _projectName, strCurrentTimeTaken)

                Dim memStream As New MemoryStream

                dtOutlookData.WriteXml(memStream)

                Return CreatePostItem(memStream, _devMailItemLookUpSubject)
            Else
                _existedMailItem = Nothing
                Return False
            End If


        End Function
        ''' <summary>
        ''' Adds this incident and developer pair to the pair table only when no such row exists,
        ''' and then writes a new post. When the pair is already present it returns True without
        ''' writing, and it clears _existedMailItem so that no later save deletes the item it found.
        ''' </summary>
        Public Function SaveLocalTimerLog() As Boolean
            Dim dtOutlookData As TimerLogDataTable
            dtOutlookData = GetLocalTimerLogDataTable()
            If Not dtOutlookData Is Nothing Then
                ' Single quotes are doubled for the DataTable.Select filter syntax; an ID like
                ' AB'1 becomes AB''1.
                Dim foundRows() As DataRow = dtOutlookData.Select("IncidentID='" & Replace(_incidentID, "'", "''") & "' AND DeveloperName='" & Replace(_DeveloperName, "'", "''") & "'")
                If Not foundRows Is Nothing And foundRows.Length <= 0 Then

                    Dim memStream As New MemoryStream

                    dtOutlookData.AddTimerLogRow(_incidentID, _DeveloperName)
                    dtOutlookData.WriteXml(memStream)

                    Return CreatePostItem(memStream, _mailItemLookUpSubject)
                Else
                    _existedMailItem = Nothing
                    Return True
                End If
            Else
                _existedMailItem = Nothing
                Return False
            End If
        End Function

        ''' <summary>
        ''' Reads the serialised table back as text from position 0; empty text shows an error box
        ''' and returns False. A new post item is created and filled before the previously read item
        ''' with the same subject is deleted, and Move then places it in the local folder.
        ''' </summary>
        Private Function CreatePostItem(ByVal memStream As MemoryStream, ByVal mailSubject As String) As Boolean
            memStream.Position = 0
            Dim strReader As New StreamReader(memStream)
            Dim strTemp As String = strReader.ReadToEnd
            If strTemp.Equals(String.Empty) = False Then
                Dim item As Objects.Item                                '' Create new item
                item = _DataFolder.Items.Add(Objects.OlItemType.olPostItem)
                item.Subject = mailSubject
                item.Body = String.Empty

                If strTemp.StartsWith(_XMLDocumentHeader) Then
                    item.Body = strTemp
                Else
                    item.Body = _XMLDocumentHeader & Environment.NewLine & strTemp
                End If

                If _existedMailItem IsNot Nothing AndAlso _existedMailItem.Subject.Equals(item.Subject) Then
                    _existedMailItem.Delete()
                    _existedMailItem = Nothing
                End If

                item.Move(_DataFolder)

                Return True
            Else
                MessageBox.Show("Unknown error occured while writing timer log." & Environment.NewLine & Environment.NewLine & "No data found to write a Timer Log.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End Function


        ''' <summary>
        ''' Computes stop minus start, plus paused time, minus the correction. For example, start
        ''' 10:00, pause 10:20, start 10:30 and stop 10:40 give 10 + 20 - 0 = 30 minutes. Start
        ''' 10:00, pause 10:20 and stop 10:50 give 50 + 20 - 50 = 20 minutes. The pause total is
        ''' reset so the next save starts from zero.
        ''' </summary>
        Private Function GetCurrentTimeTaken() As String
            Dim totalTime As TimeSpan

            If _pauseTime.Equals(TimeSpan.MinValue) = False Then
                ' stopped time - start time + any paused time - interval time
                totalTime = _stopTime.Subtract(_startTime) + _pauseTime - _intervalToCorrect
                _pauseTime = TimeSpan.MinValue
            Else
                totalTime = _stopTime.Subtract(_startTime)
            End If

            ' Going through GetTimeFormat drops any day part of the span.
            Return GetTimeFormat(totalTime.ToString)
        End Function
        ''' <summary>
        ''' Returns TimeSpan.MinValue when the first date is later than the second, and the plain
        ''' difference otherwise.
        ''' </summary>
        Private Function GetTimeDifference(ByVal FirstDate As DateTime, ByVal SecondDate As DateTime) As TimeSpan
            If DateTime.Compare(FirstDate, SecondDate) > 0 Then
                Return TimeSpan.MinValue
            Else
                Return SecondDate.Subtract(FirstDate)
            End If
        End Function
        ''' <summary>
        ''' Called on each display tick; it adds the real time since the previous tick, so a late
        ''' tick such as 2.5 seconds after the last one adds 2.5 seconds. When no previous tick is
        ''' recorded it adds one second. It does not check _currentState, so callers stop calling it
        ''' while paused or stopped.
        ''' </summary>
        Public Function TimerClock() As String
            If _prevTickTime.Equals(Date.MinValue) = False Then
                Dim currentTickTime As Date = Date.Now

                Dim difference As TimeSpan = currentTickTime.Subtract(_prevTickTime)

                _prevTickTime = currentTickTime
                _ElapsedTime = _ElapsedTime.Add(difference)
            Else
                _prevTickTime = Date.Now
                _ElapsedTime = _ElapsedTime.Add(New TimeSpan(0, 0, 1))
            End If

            Return GetTimeFormat(_ElapsedTime)
        End Function
        ''' <summary>
        ''' Pads each part to two digits; for example 7, 5 and 3 become "07:05:03".
        ''' </summary>
        Private Function GetTimeFormat(ByVal intHours As Integer, ByVal intMinutes As Integer, ByVal intSeconds As Integer) As String
            Return String.Format("{0}:{1}:{2}", GetTwoDigitsTime(intHours), GetTwoDigitsTime(intMinutes), GetTwoDigitsTime(intSeconds))
        End Function
        ''' <summary>
        ''' A total as hh:mm:ss with the hours counted on past a day; for example 1.03:00:05 becomes
        ''' "27:00:05".
        ''' </summary>
        Private Function GetTimeFormat(ByVal tsTotal As TimeSpan) As String
            Return GetTimeFormat(CInt(Math.Floor(tsTotal.TotalHours)), tsTotal.Minutes, tsTotal.Seconds)
        End Function
        ''' <summary>
        ''' Parses and re-formats, which normalises the text; for example "1.02:03:04" becomes
        ''' "02:03:04" because only the Hours, Minutes and Seconds parts are kept.
        ''' </summary>
        Private Function GetTimeFormat(ByVal strTimeSpan As String) As String
            Dim ts As TimeSpan = TimeSpan.Parse(strTimeSpan)

            Return GetTimeFormat(ts.Hours, ts.Minutes, ts.Seconds)
        End Function
        ''' <summary>
        ''' Longer text is cut to intLength characters and then "..." is appended, so "Incident"
        ''' with length 4 becomes "Inci...", seven characters in all.
        ''' </summary>
        Public Function GetFixedLengthText(ByVal strText As String, ByVal intLength As Integer) As String
            If strText.Length > intLength Then
                strText = String.Format("{0}{1}", strText.Substring(0, intLength), "...")
            End If
            Return strText
        End Function
        ''' <summary>
        ''' Values with one character of text get a leading zero, so 7 becomes "07"; longer values
        ''' are returned as they are.
        ''' </summary>
        Private Function GetTwoDigitsTime(ByVal intValue As Integer) As String
            Dim strTemp As String = "00"
            If intValue.ToString.Length < 2 Then
                strTemp = "0" & intValue.ToString
            ElseIf intValue.ToString.Length >= 2 Then
                strTemp = intValue.ToString
            End If
            Return strTemp
        End Function
        ''' <summary>
        ''' Uses the given table, or loads the filtered developer log when Nothing is passed. It
        ''' selects this incident's rows again because a caller may pass an unfiltered table. Each
        ''' time is read from the first 8 characters of its column and added, for example "01:30:00"
        ''' plus "00:45:30" gives "02:15:30". The result is stored as both the timesheet total and
        ''' the previous time taken.
        ''' </summary>
        Public Function IncidentTotalTime(ByVal dtAllDevTotalTime As DeveloperTimerLogDataTable) As String
            Dim totalTime As New TimeSpan
            Dim dt As DeveloperTimerLogDataTable
            Dim dr() As DataRow
            Dim tempTimeSpan As TimeSpan

            Dim rows() As DataRow = Nothing

            If dtAllDevTotalTime Is Nothing Then
                dt = GetLocalDeveloperTimerLogDataTable()
            Else
                dt = dtAllDevTotalTime
            End If

            If Not dt Is Nothing Then
                dr = dt.Select("IncidentID='" & Replace(_incidentID, "'", "''") & "'")
                If Not dr Is Nothing And dr.Length > 0 Then
                    rows = dr
                    For Each row As DataRow In rows
                        tempTimeSpan = TimeSpan.Parse(Left(row(XML_TIMETAKEN).ToString, 8))
                        totalTime = totalTime + tempTimeSpan
                    Next

                End If
            End If

            _incidentTimeSheetTotal = GetTimeFormat(totalTime)
            _prevTimeTaken = _incidentTimeSheetTotal
            Return _incidentTimeSheetTotal
        End Function
        Public Function IncidentTotalTime() As String
            Return IncidentTotalTime(Nothing)
        End Function
        ''' <summary>
        ''' Wraps a parse failure with the subject of the developer log so the message names which
        ''' item's body was affected.
        ''' </summary>
        Public Function GetLocalDeveloperTimesheetDataTable() As DeveloperTimerLogDataTable
            Try
                Return GetLocalDeveloperTimerLogDataTable()
            Catch ex As XmlException
                Throw New XmlException(String.Format("XML data from ""{0}"" body is not well formatted.", _devMailItemLookUpSubject), ex)
            End Try
        End Function

        ''' <summary>
        ''' Adds the times of this incident's rows whose LogDate falls on today's date, reading the
        ''' first 8 characters of each time, and returns hh:mm:ss.
        ''' </summary>
        Public Function GetTodayTotalTime() As String
            Dim totalTime As New TimeSpan
            Dim tempTimeSpan As TimeSpan
            ' read as new timetaken only for checking if the timer is recording on the correct incident
            Dim timerDataTable As DeveloperTimerLogDataTable = GetLocalDeveloperTimerLogDataTable(True)

            If Not timerDataTable Is Nothing Then
                For Each row As DeveloperTimerLogRow In timerDataTable
                    If row.LogDate.Date.Equals(Date.Today) Then
                        tempTimeSpan = TimeSpan.Parse(Left(row(XML_TIMETAKEN).ToString, 8))
                        totalTime = totalTime + tempTimeSpan
                    End If
                Next
            End If

            Return GetTimeFormat(totalTime.Hours, totalTime.Minutes, totalTime.Seconds)
        End Function

        ''' <summary>
        ''' Reads the shared pair table from the public folder, deleting unreadable items; a Nothing
        ''' folder gives an empty table.
        ''' </summary>
        Private Function GetPublicTimerLogDataTable() As TimerLogDataTable
            Dim dtOutlookData As New TimerLogDataTable
            dtOutlookData = ReadSubjectMatchesToDataSet(_PublicDataFolder, _mailItemLookUpSubject, dtOutlookData, True)

            Return dtOutlookData
        End Function


        ''' <summary>
        ''' First sync step. It loads the local developer rows and hands them back through the
        ''' ByRef argument for SyncTimerLogData. It writes them as a new post in the public folder
        ''' and removes one older post with the same subject before moving the new one in. A log
        ''' with no rows shows an error box and returns False.
        ''' </summary>
        Private Function SyncDeveloperTimerLogData(ByRef localDeveloperTimerData As DeveloperTimerLogDataTable) As Boolean
            Dim memStreamWriter As New MemoryStream
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing getting developer timer log data...", 10))

            ' The whole local log: the sync's TimerLog has no incident to filter for.
            localDeveloperTimerData = GetLocalDeveloperTimerLogDataTable(False)
            If Not localDeveloperTimerData Is Nothing Then
                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing converting and reading developer data into XML...", 20))

                localDeveloperTimerData.WriteXml(memStreamWriter)
                memStreamWriter.Position = 0
                Dim strReader As New StreamReader(memStreamWriter)
                Dim strTemp As String = strReader.ReadToEnd
                If localDeveloperTimerData.Rows.Count > 0 Then
                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing creating new developer XML data...", 30))

                    Dim postDevTimer As Objects.Item
                    postDevTimer = _PublicDataFolder.Items.Add(Objects.OlItemType.olPostItem)
                    postDevTimer.Subject = _devMailItemLookUpSubject

                    If strTemp.StartsWith(_XMLDocumentHeader) Then
                        postDevTimer.Body = strTemp
                    Else
                        postDevTimer.Body = _XMLDocumentHeader & Environment.NewLine & strTemp
                    End If

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing searching and deleting already exists developer XML data...", 30))
                    ' Exit For right after Delete removes only the first matching item and stops
                    ' enumerating the collection it just changed.
                    For Each devTimerLogItem As Objects.Item In _PublicDataFolder.Items
                        If devTimerLogItem.Subject.Equals(_devMailItemLookUpSubject) Then
                            devTimerLogItem.Delete()
                            Exit For
                        End If
                    Next

                    postDevTimer.Move(_PublicDataFolder)
                    Return True
                Else
                    MessageBox.Show("Unknown error occured while Syncronising developer timer log." & Environment.NewLine & Environment.NewLine & "No data found to write a Timer Log.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If


        End Function

        ''' <summary>
        ''' Second sync step. The developer rows are sorted by IncidentID so that repeats sit next
        ''' to each other and each incident is checked once; for example B, A, B becomes A, B, B and
        ''' only A and B are looked up. Missing pairs are added to the public pair table, which is
        ''' then written as a new post that replaces one old post with the same subject.
        ''' </summary>
        Private Function SyncTimerLogData(ByVal dtLocalDeveloperTimerLogData As DeveloperTimerLogDataTable) As Boolean
            Dim detailsStreamReader As StreamReader
            Dim memStream As MemoryStream
            Dim detailsStream As String

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing creating new records for TimerLog...", 50))
            Dim previousIncidentID As String = String.Empty
            Dim rows() As DataRow = dtLocalDeveloperTimerLogData.Select("", "IncidentID")
            Dim dtTimerLog As TimerLogDataTable = GetPublicTimerLogDataTable()

            If dtTimerLog IsNot Nothing AndAlso rows IsNot Nothing Then
                For Each drDevTimerLog As DeveloperTimerLogRow In rows
                    Dim currentIncidentID As String = drDevTimerLog.IncidentID

                    If Not previousIncidentID.Equals(currentIncidentID) Then
                        previousIncidentID = currentIncidentID

                        '' Add if not exists
                        Dim foundRows() As DataRow = dtTimerLog.Select("IncidentID='" & Replace(currentIncidentID, "'", "''") & "' AND DeveloperName='" & Replace(_DeveloperName, "'", "''") & "'")
                        If foundRows IsNot Nothing AndAlso foundRows.Length <= 0 Then
                            ' Environment.UserName is the same value _DeveloperName starts with,
                            ' so the existence check and the added row name the same developer.
                            dtTimerLog.AddTimerLogRow(currentIncidentID, Environment.UserName)
                        End If

                    End If
                Next


                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing converting and reading timer log data into XML...", 70))
                memStream = New MemoryStream
                dtTimerLog.WriteXml(memStream)
                memStream.Position = 0


                detailsStreamReader = New StreamReader(memStream)
                detailsStream = detailsStreamReader.ReadToEnd


                If detailsStream.Equals(String.Empty) = False Then
                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing creating new timer log XML data...", 85))
                    Dim postTimer As Objects.Item
                    postTimer = _PublicDataFolder.Items.Add(Objects.OlItemType.olPostItem)
                    postTimer.Subject = _mailItemLookUpSubject
                    If detailsStream.StartsWith(_XMLDocumentHeader) Then
                        postTimer.Body = detailsStream
                    Else
                        postTimer.Body = _XMLDocumentHeader & Environment.NewLine & detailsStream
                    End If

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing searching and deleting already exists timer log XML data...", 95))
                    For Each devTimerLogItem As Objects.Item In _PublicDataFolder.Items
                        If devTimerLogItem.Subject.Equals(_mailItemLookUpSubject) Then
                            devTimerLogItem.Delete()
                            Exit For
                        End If
                    Next

                    postTimer.Move(_PublicDataFolder)
                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Done!", 100))
                    Return True
                Else
                    MessageBox.Show("Unknown error occured while Syncronising timer log." & Environment.NewLine & Environment.NewLine & "No data found to write a Timer Log.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If

            End If

            Return False
        End Function


        ''' <summary>
        ''' Runs both sync steps in order only when a public folder is set, and the second step runs
        ''' only if the first succeeds. A NetworkException shows an information box and returns
        ''' False; other exceptions are not caught here.
        ''' </summary>
        Public Function SyncTimerLog() As Boolean
            Dim dtLocalDeveloperTimerLogData As DeveloperTimerLogDataTable

            Try
                If _PublicDataFolder Is Nothing = False Then
                    If SyncDeveloperTimerLogData(dtLocalDeveloperTimerLogData) Then
                        Return SyncTimerLogData(dtLocalDeveloperTimerLogData)
                    End If
                End If

            Catch ex As Core.Exceptions.NetworkException
                MessageBox.Show("Public folder is not accessible." & Environment.NewLine & Environment.NewLine & "Reason: The Exchange is accessible. However you have the option ""Use Microsoft Exchange Server"" unselected." & Environment.NewLine & Environment.NewLine & "Please select this option in ""CYVETO eXtreme Emails!"" Options Form (Exchange Server), " & Environment.NewLine & "to be able to work with incidents in Public Folders.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
            Return False
        End Function


    End Class

End Namespace
