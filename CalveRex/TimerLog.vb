Imports System
Imports System.Windows.Forms
Imports CYVETO.eXtremeEmails.Data
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports CYVETO.Framework.WindowsUI.Threading
Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports System.Collections.Generic

Namespace CalveRex
    ''' <summary>
    ''' Times work on one incident and keeps two kinds of XML log in Outlook post items. The first
    ''' is a per-developer list of timed sessions, under the subject in _devMailItemLookUpSubject.
    ''' The second is a list of incident and developer pairs, under the subject in
    ''' _mailItemLookUpSubject. Both are kept in the local data folder and can be copied to the
    ''' public folder by SyncTimerLog.
    ''' </summary>
    Public Class TimerLog
        Implements IProgressWorker

#Region " Member Variables "

        ''' <summary>
        ''' Holds the last incident total as "hh:mm:ss". It is set by IncidentTotalTime. When it is
        ''' empty, PrevTimeTaken reports "00:00:00".
        ''' </summary>
        Dim _prevTimeTaken As String = String.Empty
        Dim _incidentID As String = String.Empty
        ''' <summary>
        ''' Set only here, from Environment.UserName, and never reassigned. That is why
        ''' SyncTimerLogData can match rows on _DeveloperName and add rows with Environment.UserName
        ''' and still get the same value.
        ''' </summary>
        Dim _DeveloperName As String = Environment.UserName
        Dim _projectName As String = String.Empty
        Dim _timeTaken As String = String.Empty
        Dim _startTime As DateTime = DateTime.Now
        Dim _stopTime As DateTime = DateTime.Now
        ''' <summary>
        ''' TimeSpan.MinValue marks "no pause recorded yet". PauseTime and GetCurrentTimeTaken test
        ''' for this exact value, and GetCurrentTimeTaken puts it back after each save.
        ''' </summary>
        Dim _pauseTime As TimeSpan = TimeSpan.MinValue
        ''' <summary>
        ''' The running display total. The first constructor seeds it with the incident's stored
        ''' total, and TimerClock adds wall-clock time to it on every call.
        ''' </summary>
        Dim _ElapsedTime As TimeSpan
        ''' <summary>
        ''' DateTime.MinValue means the next TimerClock call has no previous tick to measure from.
        ''' PauseTime and StopTime set it to that value, and StartTime sets it to the start instant.
        ''' </summary>
        Dim _prevTickTime As DateTime = DateTime.MinValue
        Dim _timesheetTotalTime As TimeSpan
        ''' <summary>
        ''' The local store is the "Saved Items\CYVETOTimerLog" folder under the current mailbox. Both
        ''' constructors fall back to this path when no other path is given.
        ''' </summary>
        Dim _OutlookFilePath As String = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.Mailbox.FullName & "\Saved Items\CYVETOTimerLog"
        Dim _DataFolder As Folder
        Dim _PublicDataFolder As Folder
        ''' <summary>
        ''' The subject of the item listing which developer worked on which incident. Reads use it
        ''' as an exact-match Restrict filter, so renaming it hides existing items.
        ''' </summary>
        Dim _mailItemLookUpSubject As String = "TimerLog"
        ''' <summary>
        ''' The per-developer subject, built from the user name. For example, user "devuser" gives
        ''' "devuser_TimerLog", so each developer reads and writes only their own session log.
        ''' </summary>
        Dim _devMailItemLookUpSubject As String = _DeveloperName & "_TimerLog"
        Dim _culture As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-GB", False)
        ''' <summary>
        ''' Prefixed to a post body only when the XML written by the DataTable does not already
        ''' start with it. This keeps a body from ever carrying two declarations.
        ''' </summary>
        Dim _XMLDocumentHeader As String = "<?xml version=""1.0"" standalone=""yes""?>"
        ''' <summary>
        ''' Shared between reads and writes. ReadSubjectMatchesToDataSet stores the item it parsed
        ''' last, and CreatePostItem deletes it when the subjects match. A read with the right
        ''' subject must therefore come before each local save.
        ''' </summary>
        Dim _existedMailItem As Item
        Const XML_TIMETAKEN As String = "TimeTaken"

#End Region

#Region " Private Enum "

        ''' <summary>
        ''' Running is the first member and so the default. The second constructor never sets
        ''' _currentState, so objects built that way start out Running.
        ''' </summary>
        Private Enum TimerState
            Running
            Paused
            Stopped
        End Enum

#End Region

        Dim _currentState As TimerState
        ''' <summary>
        ''' The time to subtract from the raw stop-minus-start span in GetCurrentTimeTaken.
        ''' PauseTime and StopTime build it up, and StartTime clears it.
        ''' </summary>
        Dim _intervalToCorrect As TimeSpan = TimeSpan.Zero
        ''' <summary>
        ''' The instant the current pause began. StopTime needs it to add the length of an open
        ''' pause, and the other state changes set it to DateTime.MinValue.
        ''' </summary>
        Dim _startTimeOfPause As DateTime

#Region " Public Instance Constructors "

        ''' <summary>
        ''' The data folder must be resolved before IncidentTotalTime runs, because the total is
        ''' read from the developer log items in that folder.
        ''' </summary>
        Public Sub New(ByVal strIncidentID As String)

            _incidentID = strIncidentID
            ' IncidentTotalTime returns "00:00:00" when there are no rows, so the split below
            ' always gets three fields here.
            SetDataFolder(_OutlookFilePath, False)

            ' initiate TimeSpan for existing incident (TimeTaken value is not empty but e.g. "01:10:07")
            _prevTimeTaken = IncidentTotalTime()
            Dim prevTimeParts() As String = _prevTimeTaken.Split(":"c)
            _ElapsedTime = New TimeSpan(CInt(prevTimeParts(0)), CInt(prevTimeParts(1)), CInt(prevTimeParts(2)))

            ' initio timer state into Running state at very first time of creating Timer log object
            _currentState = TimerState.Running
        End Sub

        ''' <summary>
        ''' Sets only the incident and the folder. It skips the total lookup, so _ElapsedTime stays
        ''' at zero and _prevTimeTaken stays empty until IncidentTotalTime is called.
        ''' </summary>
        Public Sub New(ByVal strIncidentID As String, ByVal strDataFolderPath As String)
            _incidentID = strIncidentID

            If Not strDataFolderPath.Equals(String.Empty) Then
                SetDataFolder(strDataFolderPath, False)
            Else
                SetDataFolder(_OutlookFilePath, False)
            End If
        End Sub

#End Region

#Region " Text Functions "

        ''' <summary>
        ''' The zero display value. SaveLocalDeveloperTimerLog also compares against it to refuse
        ''' saving a session that recorded no time.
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

#End Region

#Region " Public Procedures "

        Public ReadOnly Property DeveloperName() As String
            Get
                Return _DeveloperName
            End Get
        End Property

        Public Property ProjectName() As String
            Get
                Return _projectName
            End Get
            Set(ByVal Value As String)
                _projectName = Value
            End Set
        End Property

        ''' <summary>
        ''' The flag chooses which field gets the folder. The public folder is only ever set through
        ''' this method, and SyncTimerLog does nothing while it is unset.
        ''' </summary>
        Public Sub SetDataFolder(ByVal OutlookFolderPath As String, ByVal IsPublicFolder As Boolean)
            If Not IsPublicFolder Then
                _DataFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(OutlookFolderPath, True)
            Else
                _PublicDataFolder = CYVETO.Framework.VSTO.Outlook.Objects.NameSpace.Current.GetFolderFromName(OutlookFolderPath, True)
            End If
        End Sub

        ''' <summary>
        ''' Only the folder chosen by the flag is read, so it alone must be set before this
        ''' property is read.
        ''' </summary>
        Public ReadOnly Property GetDataFolderLocation(ByVal IsPublicFolder As Boolean) As String
            Get
                If IsPublicFolder Then
                    Return _PublicDataFolder.MapiFolder.FolderPath.ToString()
                End If
                Return _DataFolder.MapiFolder.FolderPath.ToString()
            End Get
        End Property

        Public Property MailItemLookUpSubject() As String
            Get
                Return _mailItemLookUpSubject
            End Get
            Set(ByVal Value As String)
                _mailItemLookUpSubject = Value
            End Set
        End Property

        Public Property DevMailItemLookUpSubject() As String
            Get
                Return _devMailItemLookUpSubject
            End Get
            Set(ByVal Value As String)
                _devMailItemLookUpSubject = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns whichever item the most recent subject read stored, or Nothing after a save that
        ''' cleared it.
        ''' </summary>
        Public ReadOnly Property GetExistedMailItem() As Item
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

        Public ReadOnly Property TimeSheetTotalTime() As String
            Get
                Return _timesheetTotalTime.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Falls back to "00:00:00" when no total has been computed yet.
        ''' </summary>
        Public ReadOnly Property PrevTimeTaken() As String
            Get
                Return IIf(_prevTimeTaken.Equals(String.Empty), InitialiseTimer, _prevTimeTaken).ToString()
            End Get
        End Property

        ''' <summary>
        ''' Cached by IncidentTotalTime on every call, so the property returns the last computed
        ''' total without reading Outlook again.
        ''' </summary>
        Private _incidentTimeSheetTotal As String
        Public ReadOnly Property GetIncidentTimeSheetTotal() As String
            Get
                Return _incidentTimeSheetTotal
            End Get
        End Property

#Region " IProgressWorker Members "

        Public Event ProgressChanged As ProgressChangedEventHandler Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.ProgressChanged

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
        ''' Runs the public sync and reports progress through ProgressChanged. The Boolean result of
        ''' SyncTimerLog is not passed back to the caller.
        ''' </summary>
        Public Function Run() As Boolean Implements CYVETO.Framework.WindowsUI.Threading.IProgressWorker.Run
            SyncTimerLog()
            Return Nothing
        End Function

#End Region

#End Region

#Region " Change Timer State "

        ''' <summary>
        ''' Adds the span since the last start to the pause total. On the first pause _pauseTime is
        ''' still the MinValue marker, so it is replaced rather than added to.
        ''' </summary>
        Public Sub PauseTime()
            If Not _pauseTime.Equals(TimeSpan.MinValue) Then
                _pauseTime = _pauseTime.Add(GetTimeDifference(_startTime, DateTime.Now))
            Else
                _pauseTime = GetTimeDifference(_startTime, DateTime.Now)
            End If
            ' This equals the span just added to _pauseTime. GetCurrentTimeTaken subtracts it back
            ' out if the timer is stopped without being restarted.
            _intervalToCorrect = DateTime.Now.Subtract(_startTime)

            _currentState = TimerState.Paused
            _startTimeOfPause = DateTime.Now
            _prevTickTime = DateTime.MinValue
        End Sub

        ''' <summary>
        ''' Begins a new running segment. Clearing _intervalToCorrect means the pause total already
        ''' recorded counts in full. Setting _prevTickTime lets the next TimerClock call measure
        ''' real elapsed time.
        ''' </summary>
        Public Sub StartTime()
            _startTime = DateTime.Now

            _currentState = TimerState.Running
            _startTimeOfPause = DateTime.MinValue
            _intervalToCorrect = TimeSpan.Zero
            _prevTickTime = _startTime
        End Sub

        ''' <summary>
        ''' Fixes the end instant that GetCurrentTimeTaken and the saved row's LogDate use.
        ''' </summary>
        Public Sub StopTime()
            _stopTime = DateTime.Now

            ' Stopping while paused adds the open pause's length, so time spent paused is not
            ' counted. For example, a pause started at 10:20 and stopped at 10:30 adds 10 minutes
            ' to the 20 minutes already stored.
            If _currentState = TimerState.Paused Then
                _intervalToCorrect += _stopTime.Subtract(_startTimeOfPause)
            Else
                _intervalToCorrect = TimeSpan.Zero
            End If

            _currentState = TimerState.Stopped
            _startTimeOfPause = DateTime.MinValue
            _prevTickTime = DateTime.MinValue
        End Sub

#End Region

#Region " Private Procedures "

        ''' <summary>
        ''' Returns one incident ID per row of the local incident and developer log, in table order.
        ''' Duplicates are not removed.
        ''' </summary>
        Public Function GetIncidentIDList() As List(Of String)
            Dim timerLogDataTable As CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable = GetLocalTimerLogDataTable()

            Dim incidentIDList As List(Of String) = New List(Of String)()
            For Each timerLogRow As CYVETO.eXtremeEmails.Data.TimerLog.TimerLogRow In timerLogDataTable
                incidentIDList.Add(timerLogRow.IncidentID)
            Next

            Return incidentIDList
        End Function

        ''' <summary>
        ''' Reads every local item with the shared subject into a fresh typed table, deleting any
        ''' item whose body does not parse.
        ''' </summary>
        Private Function GetLocalTimerLogDataTable() As CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable
            Dim timerLogData As New CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable()
            timerLogData = ReadSubjectMatchesToDataSet(_DataFolder, _mailItemLookUpSubject, timerLogData, True)

            Return timerLogData
        End Function

        ''' <summary>
        ''' Merges the XML body of every item in the folder whose subject matches exactly into the
        ''' given table, and returns that same table. With no folder, the table comes back
        ''' unchanged.
        ''' </summary>
        Private Function ReadSubjectMatchesToDataSet(ByVal folderToSearch As Folder, ByVal subjectToSearchFor As String, ByVal table As DataTable, ByVal doDeleteErrorXmlMatches As Boolean) As DataTable

            If folderToSearch Is Nothing Then Return table

            ' Restrict narrows the folder's items to the exact subject, so items with other
            ' subjects are never opened.
            Dim outlookItems As Outlook.Items = DirectCast(folderToSearch.MapiFolder.Items, Outlook._Items).Restrict(String.Format("[Subject]='{0}'", subjectToSearchFor))
            ' Walks the matches backwards, from GetLast through GetPrevious, until Nothing. After
            ' the loop, _existedMailItem is the last item in this walk that parsed successfully.
            Dim mapiItem As Object = DirectCast(outlookItems, Outlook._Items).GetLast()

            ' Read multiple Outlook items in order to find whether there are "corrupt" match subjects,
            ' causing System.Xml.XmlExceptions to be thrown, in which case item will be discarded
            While mapiItem IsNot Nothing

                Dim foundItem As Item = OutlookItem.Create(mapiItem)

                If foundItem IsNot Nothing Then
                    ' The body text is turned into UTF-16 bytes so that ReadXml can read it as a
                    ' stream. Each successful ReadXml adds that item's rows to the rows already in
                    ' the table.
                    Dim itemBody As IO.MemoryStream = ReadUnicodeItemBody(foundItem)
                    Try
                        table.ReadXml(itemBody)
                        ' store this Outlook item in class member in order to make sure that only ONE Outlook item is present
                        ' on the system at any given time, parse the stream of the body of the item and populate timing details
                        ' for the statistics of the selected incident
                        _existedMailItem = foundItem
                    Catch xmlException As System.Xml.XmlException
                        ' The Outlook item with the matching subject was found to
                        ' contain XML data NOT matching the specifications of the DataTable
                        If doDeleteErrorXmlMatches Then
                            ' Removes the unreadable item and continues the walk, so one bad body
                            ' does not block reading the others.
                            foundItem.Delete()
                        Else
                            Throw New System.Xml.XmlException(String.Format("An item was found in {0} with a subject of {1}, it was expected to contain XML data matching the specifications of {2}", folderToSearch.FullName, subjectToSearchFor, table.TableName), xmlException)
                        End If
                    End Try
                End If

                ' Moves to the previous match. The loop ends when the restricted collection
                ' returns Nothing.
                mapiItem = CType(outlookItems, Outlook._Items).GetPrevious()
            End While

            Return table
        End Function

        ''' <summary>
        ''' Reads this developer's session rows. When filtering, it keeps only rows for _incidentID,
        ''' rewrites each TimeTaken as "hh:mm:ss" and sums them into _timesheetTotalTime. For
        ''' example, rows "00:30:00" and "01:15:10" give a total of 01:45:10.
        ''' </summary>
        Private Function GetLocalDeveloperTimerLogDataTable(ByVal doFilterForIncident As Boolean) As DeveloperTimerLog.DeveloperTimerLogDataTable
            Dim localDeveloperTimerLogData As New DeveloperTimerLog.DeveloperTimerLogDataTable
            ' Reset on every call, so the total reflects only this read. An unfiltered read leaves
            ' it at zero.
            _timesheetTotalTime = TimeSpan.Zero

            If _DataFolder Is Nothing Then
                ' return empty table if DataFolder object cannot be created
                ' this will happen when Exchange is requested but not installed
                ' or user profile cannot be found
                Return localDeveloperTimerLogData
            End If

            ' create a table of all relevant mail subjects matching the "looking-up" subject
            localDeveloperTimerLogData = ReadSubjectMatchesToDataSet(_DataFolder, _devMailItemLookUpSubject, localDeveloperTimerLogData, True)

            If doFilterForIncident Then
                Dim localDeveloperTimerLogDataWithPrevTimeSheetTotal As New DeveloperTimerLog.DeveloperTimerLogDataTable

                Dim localDeveloperTimerLogDataRow As DeveloperTimerLog.DeveloperTimerLogRow
                For Each localDeveloperTimerLogDataRow In localDeveloperTimerLogData
                    If localDeveloperTimerLogDataRow.IncidentID.Equals(_incidentID) Then
                        ' calculate past total time
                        Dim prevTotalTimeSpent As String = GetTimeFormat(localDeveloperTimerLogDataRow.TimeTaken)
                        localDeveloperTimerLogDataWithPrevTimeSheetTotal.AddDeveloperTimerLogRow(localDeveloperTimerLogDataRow.IncidentID, localDeveloperTimerLogDataRow.LogDate, localDeveloperTimerLogDataRow.DeveloperName, localDeveloperTimerLogDataRow.ProjectName, prevTotalTimeSpent)
                        _timesheetTotalTime = _timesheetTotalTime.Add(TimeSpan.Parse(prevTotalTimeSpent))
                    End If
                Next

                Return localDeveloperTimerLogDataWithPrevTimeSheetTotal
            Else
                Return localDeveloperTimerLogData
            End If
        End Function

        ''' <summary>
        ''' The parameterless form always filters to the current incident.
        ''' </summary>
        Private Function GetLocalDeveloperTimerLogDataTable() As DeveloperTimerLog.DeveloperTimerLogDataTable
            Return GetLocalDeveloperTimerLogDataTable(True)
        End Function

        <Obsolete()> _
        Private Shared Function IsSubjectMatchWithContent(ByVal item As Item, ByVal lookupMailSubject As String, ByRef outputStream As IO.MemoryStream) As Boolean
            Dim returnMemoryStream As IO.MemoryStream = Nothing
            Dim unicodeEncoding As Text.UnicodeEncoding = New Text.UnicodeEncoding()

            If item.Subject.Equals(lookupMailSubject) Then
                Dim mailBodyByteData() As Byte = unicodeEncoding.GetBytes(item.Body)
                If mailBodyByteData IsNot Nothing Then
                    returnMemoryStream = New IO.MemoryStream
                    returnMemoryStream.Write(mailBodyByteData, 0, mailBodyByteData.Length)
                    returnMemoryStream.Position = 0
                End If
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the item body as UTF-16 bytes in a stream positioned at zero, ready for ReadXml.
        ''' </summary>
        Private Function ReadUnicodeItemBody(ByVal item As Item) As IO.MemoryStream
            Dim returnMemoryStream As IO.MemoryStream = Nothing
            Dim unicodeEncoding As Text.UnicodeEncoding = New Text.UnicodeEncoding()
            Dim mailBodyByteData() As Byte = unicodeEncoding.GetBytes(item.Body)
            If mailBodyByteData IsNot Nothing Then
                returnMemoryStream = New IO.MemoryStream
                returnMemoryStream.Write(mailBodyByteData, 0, mailBodyByteData.Length)
                returnMemoryStream.Position = 0
            End If

            Return returnMemoryStream
        End Function

#End Region

#Region " Save Log To Outlook Local Folder "

        ''' <summary>
        ''' Appends one session row (incident, stop time, developer, project, time taken) and writes
        ''' it back as a new post item under the developer subject. The time taken comes from
        ''' GetCurrentTimeTaken, not from strTimerTaken.
        ''' </summary>
        Public Function SaveLocalDeveloperTimerLog(ByVal strTimerTaken As String, ByVal strProjName As String) As Boolean
            ' A display still at "00:00:00" means nothing was timed, so no item is written and the
            ' caller gets False.
            If strTimerTaken.Equals(InitialiseTimer) Then
                Return False
            End If

            _projectName = strProjName
            _timeTaken = strTimerTaken

            ' This read also stores the existing developer log item in _existedMailItem, so
            ' CreatePostItem can delete it after writing the new one.
            Dim localDeveloperTimerLogDataTable As DeveloperTimerLog.DeveloperTimerLogDataTable = GetLocalDeveloperTimerLogDataTable(False)
            If localDeveloperTimerLogDataTable IsNot Nothing Then
                ' The new body holds every row returned by the unfiltered read plus this row, so
                ' sessions logged for other incidents are kept.
                localDeveloperTimerLogDataTable.AddDeveloperTimerLogRow(_incidentID, _stopTime, _DeveloperName, _projectName, GetCurrentTimeTaken())

                Dim utime As New IO.MemoryStream
                localDeveloperTimerLogDataTable.WriteXml(utime)
                ' The return value tells whether a post item was written.
                Return CreatePostItem(utime, _devMailItemLookUpSubject)
            Else
                _existedMailItem = Nothing
                Return False
            End If
        End Function

        ''' <summary>
        ''' Makes sure the shared log has a row pairing this incident with this developer, and
        ''' writes a new item only when that row is missing.
        ''' </summary>
        Public Function SaveLocalTimerLog() As Boolean
            Dim localTimerLogData As CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable = GetLocalTimerLogDataTable()

            If localTimerLogData IsNot Nothing Then
                ' Single quotes are doubled so that an ID or name containing an apostrophe still
                ' forms a valid DataTable filter expression.
                Dim timerLogMatches As DataRow() = localTimerLogData.Select("IncidentID='" & Replace(_incidentID, "'", "''") & "' AND DeveloperName='" & Replace(_DeveloperName, "'", "''") & "'")
                ' DataTable.Select returns an empty array rather than Nothing, so the write
                ' happens exactly when there is no match.
                If timerLogMatches Is Nothing = False And timerLogMatches.Length <= 0 Then
                    Dim utime As New IO.MemoryStream
                    localTimerLogData.AddTimerLogRow(_incidentID, _DeveloperName)
                    localTimerLogData.WriteXml(utime)
                    Return CreatePostItem(utime, _mailItemLookUpSubject)
                End If

                _existedMailItem = Nothing
                ' The pair is already recorded, which counts as success. The stored item is
                ' released without being rewritten.
                Return True
            Else
                _existedMailItem = Nothing
                Return False
            End If
        End Function

        ''' <summary>
        ''' Turns the serialised table into a new post item in the local data folder. When the last
        ''' read item has the same subject, that older item is deleted so that a single log item
        ''' remains per subject.
        ''' </summary>
        Private Function CreatePostItem(ByVal memStream As IO.MemoryStream, ByVal mailSubject As String) As Boolean
            memStream.Position = 0
            Dim sread As IO.StreamReader = New IO.StreamReader(memStream)
            Dim strMailBody As String = sread.ReadToEnd()

            If strMailBody.Equals(String.Empty) = False Then

                ' Because of releasing previous Outlook item from the system which has the content of 
                ' the entries about previous TimerLog 
                Dim newMailItem As Item = _DataFolder.Items.Add(OlItemType.olPostItem)

                newMailItem.Subject = mailSubject
                newMailItem.Body = String.Empty
                ' DataTable.WriteXml normally starts with this declaration, so the prefix is added
                ' only when it is missing.
                If strMailBody.StartsWith(_XMLDocumentHeader) Then
                    newMailItem.Body = strMailBody
                Else
                    newMailItem.Body = _XMLDocumentHeader & Environment.NewLine & strMailBody
                End If

                ' before leaving from here remove _existedMailItem in order to prevent from the multiplied records!
                If _existedMailItem IsNot Nothing Then
                    ' The subject check stops a write under one subject from deleting an item
                    ' stored by a read of the other subject.
                    If _existedMailItem.Subject.Equals(newMailItem.Subject) Then
                        _existedMailItem.Delete()
                        _existedMailItem = Nothing
                    End If
                End If
                newMailItem.Move(_DataFolder)

                Return True
            Else
                MessageBox.Show("Unknown error occured while writing timer log." & Environment.NewLine & Environment.NewLine & "No data found to write a Timer Log.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End Function

#End Region

#Region " Timer Clock Functions "

        ''' <summary>
        ''' Builds the saved session length. With no pause it is stop minus start. With pauses it is
        ''' stop minus start, plus the pause total, minus the correction. Example: start 10:00,
        ''' pause 10:20, restart 10:30, stop 10:45 gives 15 + 20 − 0 = 35 minutes.
        ''' </summary>
        Private Function GetCurrentTimeTaken() As String
            Dim localTimeTaken As TimeSpan
            If Not _pauseTime.Equals(TimeSpan.MinValue) Then
                ' A second example, stopping while paused: start 10:00, pause 10:20, stop 10:30
                ' gives 30 + 20 − 30 = 20 minutes.
                localTimeTaken = _stopTime.Subtract(_startTime) + _pauseTime - _intervalToCorrect
                ' Restoring the marker keeps the next session from reusing this session's pause
                ' total.
                _pauseTime = TimeSpan.MinValue
            Else
                localTimeTaken = _stopTime.Subtract(_startTime)
            End If

            Return GetTimeFormat(localTimeTaken.ToString())
        End Function

        ''' <summary>
        ''' Returns TimeSpan.MinValue when the first date is later. That is the same value
        ''' _pauseTime uses as its "no pause" marker.
        ''' </summary>
        Private Function GetTimeDifference(ByVal FirstDate As DateTime, ByVal SecondDate As DateTime) As TimeSpan
            If DateTime.Compare(FirstDate, SecondDate) > 0 Then
                Return TimeSpan.MinValue
            End If

            Return SecondDate.Subtract(FirstDate)
        End Function

        ''' <summary>
        ''' Adds real wall-clock time between calls, so ticks that arrive at irregular intervals do
        ''' not drift. For example, ticks at 10:00:00.0 and 10:00:01.3 add 1.3 seconds. It does not
        ''' check _currentState, so it adds time whenever it is called.
        ''' </summary>
        Public Function TimerClock() As String
            ' A tick time of MinValue means there is no previous tick to measure from. It is
            ' MinValue after construction, pause or stop.
            If Not _prevTickTime.Equals(DateTime.MinValue) Then
                Dim newTickTime As DateTime = DateTime.Now
                Dim localTimeDiff As TimeSpan = newTickTime.Subtract(_prevTickTime)

                _prevTickTime = newTickTime
                _ElapsedTime = _ElapsedTime.Add(localTimeDiff)
            Else
                ' With no previous tick, exactly one second is added and timing begins from now.
                _prevTickTime = DateTime.Now
                _ElapsedTime = _ElapsedTime.Add(New TimeSpan(0, 0, 1))
            End If

            Return GetTimeFormat(_ElapsedTime.Days * 24 + _ElapsedTime.Hours, _ElapsedTime.Minutes, _ElapsedTime.Seconds)
        End Function

        ''' <summary>
        ''' Joins the three components as two-digit fields separated by colons, for example 1, 5, 9
        ''' become "01:05:09".
        ''' </summary>
        Private Function GetTimeFormat(ByVal intHours As Integer, ByVal intMinutes As Integer, ByVal intSeconds As Integer) As String
            Return String.Format("{0}:{1}:{2}", _
                GetTwoDigitsTime(intHours), _
                GetTwoDigitsTime(intMinutes), _
                GetTwoDigitsTime(intSeconds))
        End Function

        ''' <summary>
        ''' Parses any TimeSpan text and keeps only its hour, minute and second components, so
        ''' "01:10:07.5230000" becomes "01:10:07".
        ''' </summary>
        Private Function GetTimeFormat(ByVal strTimeSpan As String) As String
            Dim localTimeSpan As TimeSpan = TimeSpan.Parse(strTimeSpan)

            Return GetTimeFormat(localTimeSpan.Hours, localTimeSpan.Minutes, localTimeSpan.Seconds)
        End Function

        ''' <summary>
        ''' Cuts text longer than the limit and appends "...". For example, "Incident 12345" with a
        ''' limit of 8 becomes "Incident...". Shorter text is returned unchanged.
        ''' </summary>
        Public Function GetFixedLengthText(ByVal strText As String, ByVal intLength As Integer) As String
            If strText.Length > intLength Then
                strText = String.Format("{0}{1}", strText.Substring(0, intLength), "...")
            End If

            Return strText
        End Function

        ''' <summary>
        ''' Pads single-digit values with a leading zero, so 7 becomes "07". Values of two or more
        ''' digits pass through, so 123 stays "123".
        ''' </summary>
        Private Function GetTwoDigitsTime(ByVal intValue As Integer) As String
            Dim localText As String = "00"
            If intValue.ToString().Length < 2 Then
                localText = "0" + intValue.ToString()
            ElseIf intValue.ToString().Length >= 2 Then
                localText = intValue.ToString()
            End If

            Return localText
        End Function

#End Region

#Region " Incident Total Time "

        ''' <summary>
        ''' Sums TimeTaken over every row for _incidentID in the given table, or in this developer's
        ''' local log when Nothing is passed. It stores the result in both _incidentTimeSheetTotal
        ''' and _prevTimeTaken. For example, "00:45:00" and "01:20:30" give "02:05:30", and no rows
        ''' gives "00:00:00".
        ''' </summary>
        Public Function IncidentTotalTime(ByVal dtAllDevTotalTime As DeveloperTimerLog.DeveloperTimerLogDataTable) As String
            Dim total As TimeSpan
            Dim tempDataTable As DeveloperTimerLog.DeveloperTimerLogDataTable

            If dtAllDevTotalTime Is Nothing Then
                tempDataTable = GetLocalDeveloperTimerLogDataTable()
            Else
                tempDataTable = dtAllDevTotalTime
            End If

            If tempDataTable IsNot Nothing Then
                Dim devTimeTakenForIncident As String
                Dim devTimeTakenForIncidentOfOneDeveloper As TimeSpan

                ' Apostrophes are doubled so that the incident ID is quoted correctly in the
                ' filter expression.
                Dim thisDevMatches As DataRow() = tempDataTable.Select("IncidentID='" & Replace(_incidentID, "'", "''") & "'")

                If thisDevMatches Is Nothing = False And thisDevMatches.Length > 0 Then
                    For Each matchRow As DataRow In thisDevMatches

                        devTimeTakenForIncident = matchRow.Item(XML_TIMETAKEN).ToString()
                        ' Left(…, 8) keeps only the "hh:mm:ss" part, so a stored
                        ' "00:45:00.1234567" parses as 45 minutes.
                        devTimeTakenForIncidentOfOneDeveloper = TimeSpan.Parse(Left(devTimeTakenForIncident, 8))
                        total += devTimeTakenForIncidentOfOneDeveloper
                    Next
                End If
            End If

            ' Whole days of the sum are folded into the hour field, so 25 hours gives "25:00:00".
            _incidentTimeSheetTotal = GetTimeFormat(total.Days * 24 + total.Hours, total.Minutes, total.Seconds)
            _prevTimeTaken = _incidentTimeSheetTotal
            Return _incidentTimeSheetTotal
        End Function

        Public Function IncidentTotalTime() As String
            Return IncidentTotalTime(Nothing)
        End Function

#End Region

#Region " Developer Timer Log "

        Public Function GetLocalDeveloperTimesheetDataTable() As DeveloperTimerLog.DeveloperTimerLogDataTable
            Try
                Return GetLocalDeveloperTimerLogDataTable()
            Catch xmlException As System.Xml.XmlException
                Throw New System.Xml.XmlException("XML data from """ + _devMailItemLookUpSubject + """ body is not well formatted.", xmlException)
            End Try
        End Function

        ''' <summary>
        ''' Adds up the TimeTaken of rows whose LogDate falls on today's date. The read is filtered
        ''' to the current incident, so the sum covers only this incident's sessions from today.
        ''' </summary>
        Public Function GetTodayTotalTime() As String
            Dim totalTime As TimeSpan
            ' This filtered read also resets _timesheetTotalTime and replaces _existedMailItem as
            ' a side effect.
            Dim localDeveloperTimerLogDataTable As DeveloperTimerLog.DeveloperTimerLogDataTable = GetLocalDeveloperTimerLogDataTable(True)

            If localDeveloperTimerLogDataTable IsNot Nothing Then
                For Each localDeveloperTimerLogDataRow As DeveloperTimerLog.DeveloperTimerLogRow In localDeveloperTimerLogDataTable
                    If localDeveloperTimerLogDataRow.LogDate.Date.Equals(DateTime.Today) Then
                        Dim devTimeTakenForIncident As String = localDeveloperTimerLogDataRow.Item(XML_TIMETAKEN).ToString()
                        Dim devTimeTakenForIncidentOfOneDeveloper As TimeSpan = TimeSpan.Parse(Left(devTimeTakenForIncident, 8))
                        totalTime += devTimeTakenForIncidentOfOneDeveloper
                    End If
                Next
            End If

            Return GetTimeFormat(totalTime.Hours, totalTime.Minutes, totalTime.Seconds)
        End Function

#End Region

#Region " Public Timer Log "

        ''' <summary>
        ''' Reads the shared log from the public folder. It returns an empty table when no public
        ''' folder is set, and it replaces _existedMailItem with the public item it reads.
        ''' </summary>
        Private Function GetPublicTimerLogDataTable() As CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable
            Dim timerLogData As New CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable()
            ' True deletes any unreadable public item with the shared subject, as the local reads
            ' do.
            timerLogData = ReadSubjectMatchesToDataSet(_PublicDataFolder, _mailItemLookUpSubject, timerLogData, True)
            Return timerLogData
        End Function

#End Region

#Region " Syncronise Timer Log "

        ''' <summary>
        ''' Copies all of this developer's log rows into a new post item in the public
        ''' folder, replacing the first existing public item with the same subject. The table it
        ''' read is returned through the ByRef argument so SyncTimerLogData can reuse it.
        ''' </summary>
        Private Function SyncDeveloperTimerLogData(ByRef localDeveloperTimerData As DeveloperTimerLog.DeveloperTimerLogDataTable) As Boolean
            Dim utime As New IO.MemoryStream

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing getting developer timer log data...", 10))

            ' This is the unfiltered read, so rows for every incident are copied.
            localDeveloperTimerData = GetLocalDeveloperTimerLogDataTable(False)
            If localDeveloperTimerData IsNot Nothing Then

                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing converting and reading developer data into XML...", 20))

                localDeveloperTimerData.WriteXml(utime)
                utime.Position = 0
                Dim sread As IO.StreamReader = New IO.StreamReader(utime)
                Dim strMailBody As String = sread.ReadToEnd()

                If strMailBody.Equals(String.Empty) = False Then

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing creating new developer XML data...", 30))

                    ' The new item gets its subject and body before the old public item is looked
                    ' up and deleted.
                    Dim newMailItem As Item = _PublicDataFolder.Items.Add(OlItemType.olPostItem)
                    newMailItem.Subject = _devMailItemLookUpSubject
                    If strMailBody.StartsWith(_XMLDocumentHeader) Then
                        newMailItem.Body = strMailBody
                    Else
                        newMailItem.Body = _XMLDocumentHeader & Environment.NewLine & strMailBody
                    End If

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing searching and deleting already exists developer XML data...", 30))

                    ' Only the first public item with this developer's subject is deleted, because
                    ' the loop exits after one match.
                    For Each publicItem As Item In _PublicDataFolder.Items
                        If publicItem.Subject.Equals(_devMailItemLookUpSubject) = True Then
                            publicItem.Delete()
                            Exit For
                        End If
                    Next

                    newMailItem.Move(_PublicDataFolder)

                    Return True
                Else
                    MessageBox.Show("Unknown error occured while Syncronising developer timer log." & Environment.NewLine & Environment.NewLine & "No data found to write a Timer Log.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Makes sure the public shared log has an incident and developer row for every incident in
        ''' the given developer rows. It then writes that log as a new public item that replaces the
        ''' first existing one.
        ''' </summary>
        Private Function SyncTimerLogData(ByVal dtLocalDeveloperTimerLogData As DeveloperTimerLog.DeveloperTimerLogDataTable) As Boolean
            Dim utime As New IO.MemoryStream

            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing creating new records for TimerLog...", 50))

            Dim prevIncidentID As String = String.Empty
            ' Sorting by IncidentID places equal IDs next to each other, so comparing each ID with
            ' the one before it is enough to visit each incident once.
            Dim sortedDeveloperTimerLogDataRows() As DataRow = dtLocalDeveloperTimerLogData.Select("", "IncidentID")
            Dim publicTimerLogData As CYVETO.eXtremeEmails.Data.TimerLog.TimerLogDataTable = GetPublicTimerLogDataTable()

            If publicTimerLogData IsNot Nothing AndAlso sortedDeveloperTimerLogDataRows IsNot Nothing Then
                Dim developerTimerLogRow As DeveloperTimerLog.DeveloperTimerLogRow
                For Each row As DataRow In sortedDeveloperTimerLogDataRows
                    developerTimerLogRow = row
                    Dim incID As String = developerTimerLogRow.IncidentID
                    ' For example, rows for incidents A, A, B lead to a public lookup for A and
                    ' for B only.
                    If Not prevIncidentID.Equals(incID) Then
                        prevIncidentID = incID

                        ' Only this developer's pairing is checked, so other developers' rows for
                        ' the same incident do not stop the insert.
                        Dim timerLogMatches As DataRow() = publicTimerLogData.Select("IncidentID='" & Replace(incID, "'", "''") & "' AND DeveloperName='" & Replace(_DeveloperName, "'", "''") & "'")
                        If timerLogMatches IsNot Nothing AndAlso timerLogMatches.Length <= 0 Then
                            ' The rows added here stay in the in-memory table and become part of
                            ' the public item written below.
                            publicTimerLogData.AddTimerLogRow(incID, Environment.UserName)
                        End If
                    End If

                Next

                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing converting and reading timer log data into XML...", 70))

                publicTimerLogData.WriteXml(utime)
                utime.Position = 0
                Dim sread As IO.StreamReader = New IO.StreamReader(utime)
                Dim strMailBody As String = sread.ReadToEnd()

                If strMailBody.Equals(String.Empty) = False Then

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing creating new timer log XML data...", 85))

                    Dim newMailItem As Item = _PublicDataFolder.Items.Add(OlItemType.olPostItem)
                    newMailItem.Subject = _mailItemLookUpSubject
                    If strMailBody.StartsWith(_XMLDocumentHeader) Then
                        newMailItem.Body = strMailBody
                    Else
                        newMailItem.Body = _XMLDocumentHeader & Environment.NewLine & strMailBody
                    End If

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Processing searching and deleting already exists timer log XML data...", 95))

                    For Each publicItem As Item In _PublicDataFolder.Items
                        If publicItem.Subject.Equals(_mailItemLookUpSubject) = True Then
                            publicItem.Delete()
                            Exit For
                        End If
                    Next

                    newMailItem.Move(_PublicDataFolder)

                    RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs("Done!", 100))

                    Return True
                Else
                    MessageBox.Show("Unknown error occured while Syncronising timer log." & Environment.NewLine & Environment.NewLine & "No data found to write a Timer Log.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Runs both public sync steps in order, the developer log first and then the shared log.
        ''' The second step runs only if the first one wrote an item. It returns False when no
        ''' public folder is set.
        ''' </summary>
        Public Function SyncTimerLog() As Boolean
            Dim localDeveloperTimerData As DeveloperTimerLog.DeveloperTimerLogDataTable = Nothing

            Try
                ' The ByRef argument carries the developer table read by the first step into the
                ' second, so the shared log is built from the same rows that were just copied.
                If _PublicDataFolder IsNot Nothing AndAlso SyncDeveloperTimerLogData(localDeveloperTimerData) Then
                    Return SyncTimerLogData(localDeveloperTimerData)
                End If
            Catch networkException As CYVETO.Framework.VSTO.Outlook.Core.Exceptions.NetworkException
                MessageBox.Show("Public folder is not accessible." & Environment.NewLine & Environment.NewLine & "Reason: The Exchange is accessible. However you have the option ""Use Microsoft Exchange Server"" unselected." & Environment.NewLine & Environment.NewLine & "Please select this option in ""eXtreme Emails!"" Options Form (Exchange Server), " & Environment.NewLine & "to be able to work with incidents in Public Folders.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        End Function

#End Region

    End Class

End Namespace
