Imports System.IO
Imports log4net.Appender
Imports System.Xml
Imports System.Reflection
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports system
Imports Microsoft.Office.Interop.Outlook

Namespace GalreZa
    ''' <summary>
    ''' Exposes each user preference as a Shared property over one My.Settings entry, so every
    ''' caller shares the same settings instance and no object of this class is ever created. Every
    ''' setter assigns the value and then calls My.Settings.Save, so the change is written
    ''' before the setter returns. Most getters wrap the read in Try and return a fixed fallback
    ''' when it throws, and the sound-file getters turn Nothing into String.Empty. Two Boolean
    ''' preferences are kept as strings and converted with CStr and CBool. Two read-only properties
    ''' build file paths in a folder they create on demand, and EnableDebugging with
    ''' ShouldEnableDebugLogging switches log4net on and off.
    ''' </summary>
    Public Class Configuration

#Region " Reset "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Resets This Instance To Its Default State.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Sub ResetDefaults()

            ' Reset restores every value to the default in the settings definition. Save then
            ' writes those defaults out, the same way each setter below writes its own change.
            My.Settings.Reset()
            My.Settings.Save()

        End Sub

#End Region

#Region " Public Configuration Properties "

        Public Shared Property ProvideFeedbackWithSound() As Boolean
            Get
                Try
                    ' When the read throws NullReferenceException, the getter reports False
                    ' instead of passing the exception to the caller, so sound feedback counts as
                    ' off.
                    Return My.Settings.ProvideFeedbackWithSound
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                ' Assigning and then saving straight away is the rule the setters here follow, so
                ' there is no separate commit step a caller has to remember.
                My.Settings.ProvideFeedbackWithSound = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property WavesSoundFile() As String
            Get
                ' Has no Try block, unlike most getters, so any exception from the read reaches
                ' the caller. A setting holding Nothing comes back as String.Empty, so callers can
                ' test the length without a null check.
                If My.Settings.WavesSoundFile Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.WavesSoundFile
                End If
            End Get
            Set(ByVal Value As String)
                ' Nothing is stored as given here. Only the getter substitutes String.Empty.
                My.Settings.WavesSoundFile = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property CreateZsCompletedFolder() As Boolean
            Get
                Try
                    ' Falls back to False when the read throws NullReferenceException. Otherwise
                    ' the stored Boolean is returned unchanged.
                    Return My.Settings.CreateZsCompletedFolder
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.CreateZsCompletedFolder = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property NoteDeveloperName() As String
            Get
                Try
                    ' On the normal path the stored string is returned as is, so a value never
                    ' assigned can reach the caller as Nothing or empty. No substitution happens
                    ' unless the read throws.
                    Return My.Settings.NoteDeveloperName
                Catch e As System.NullReferenceException
                    Return CStr(False)
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.NoteDeveloperName = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldIgnoreMoveEmail() As Boolean
            Get
                Try
                    ' The fallback on a NullReferenceException is False, so moves are not ignored
                    ' when the setting cannot be read.
                    Return My.Settings.ShouldIgnoreMoveEmail
                Catch e As NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldIgnoreMoveEmail = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShowTutorial() As Boolean
            Get
                Try
                    ' An unreadable setting yields False, so the tutorial is treated as off in
                    ' that case.
                    Return My.Settings.ShowTutorial
                Catch e As NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShowTutorial = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values whether we must find the completed folders.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property InboxCompletedFolder() As String
            Get
                Try
                    ' The stored value, including Nothing, passes through unchanged. String.Empty
                    ' is produced only when the read throws NullReferenceException, unlike the
                    ' sound-file getters, which also map Nothing.
                    Return My.Settings.InboxCompletedFolder
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.InboxCompletedFolder = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property InboxCancelledFolder() As String
            Get
                Try
                    ' Same pattern as InboxCompletedFolder: the stored value passes through
                    ' unchanged, and String.Empty is returned only when the read throws.
                    Return My.Settings.InboxCancelledFolder
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.InboxCancelledFolder = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property LocalDoneReplyFolderPath() As String
            Get
                Try
                    ' The fallback is a two-level folder path, parent then child, joined by a
                    ' backslash. It is used only when the read throws, so an empty stored value is
                    ' returned as empty.
                    Return My.Settings.LocalDoneReplyFolderPath
                Catch e As System.NullReferenceException
                    Return "Saved Items\zsSent"
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.LocalDoneReplyFolderPath = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property RemoteDoneReplyFolderName() As String
            Get
                Try
                    ' IsNullOrEmpty sends both Nothing and an empty string to the fallback. For
                    ' example, a stored "" returns zsSent, and a stored value such as Archive is
                    ' returned unchanged.
                    If Not String.IsNullOrEmpty(My.Settings.RemoteDoneReplyFolderName) Then
                        Return My.Settings.RemoteDoneReplyFolderName
                    Else
                        ' in case an exchange user reset their settings to default, we do not want them to get prompted for another folder to use
                        Return "zsSent"
                    End If
                Catch e As System.NullReferenceException
                    ' in case an exchange user reset their settings to default, we do not want them to get prompted for another folder to use
                    Return "zsSent"
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.RemoteDoneReplyFolderName = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property DoneReplyMaxMoveAttempts() As Integer
            Get
                Try
                    ' The fallback of 3 applies only when the read throws. A stored 0 or negative
                    ' count is returned unchanged to the caller.
                    Return My.Settings.DoneReplyMaxMoveAttempts
                Catch e As System.NullReferenceException
                    Return 3
                End Try
            End Get
            Set(ByVal Value As Integer)
                My.Settings.DoneReplyMaxMoveAttempts = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldAlwaysMoveCompleted() As Boolean
            Get
                Try
                    ' The setting is kept as a string and converted with CBool. "True" gives True,
                    ' "False" gives False, and a numeric string such as "0" gives False. A string
                    ' CBool cannot convert raises InvalidCastException, which this Try does not
                    ' catch.
                    Return CBool(My.Settings.ShouldAlwaysMoveCompleted)
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                ' CStr writes "True" or "False", which are exactly the forms CBool in the getter
                ' reads back, so a value written here round-trips.
                My.Settings.ShouldAlwaysMoveCompleted = CStr(Value)
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldIgnoreMoveCompleted() As Boolean
            Get
                Try
                    ' The property name and the setting key differ (IgnoreMoveCompleted), so
                    ' renaming either one must keep this mapping in step in both getter and
                    ' setter.
                    Return My.Settings.IgnoreMoveCompleted
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.IgnoreMoveCompleted = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property AreFavoritesCompatibled() As Boolean
            Get
                Try
                    ' Falls back to False when the read throws. The name is used exactly as the
                    ' setting key spells it, so the two must match.
                    Return My.Settings.AreFavoritesCompatibled
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.AreFavoritesCompatibled = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ProjectRootPath() As String
            Get
                Try
                    ' The stored root path is returned unchecked. No check is made that the folder
                    ' exists, and String.Empty comes back only when the read throws.
                    Return My.Settings.ProjectRootPath
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.ProjectRootPath = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldMoveCompleted() As Boolean
            Get
                Try
                    ' Reads the MoveCompleted key, which differs from the property name.
                    ' ShouldAlwaysMoveCompleted and ShouldIgnoreMoveCompleted are separate keys,
                    ' so nothing here keeps the three consistent with each other.
                    Return My.Settings.MoveCompleted
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.MoveCompleted = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldIgnoreMorningGoalsPublicFolder() As Boolean
            Get
                Try
                    ' Falls back to False when the read throws, so the public folder is not
                    ' ignored in that case.
                    Return My.Settings.ShouldIgnoreMorningGoalsPublicFolder
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldIgnoreMorningGoalsPublicFolder = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Enables debugging via Log4Net using the configurate specified in
        '''     in App.config
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Sub EnableDebugging()
            Try
                'Get the config file from the current directory
                'Use log4net libarary to configure logging
                log4net.Config.DOMConfigurator.Configure(New FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.config")))

            Catch ae As ApplicationException
                ' Only ApplicationException is caught. It is published through ExceptionManager
                ' and gbolRegistered is set to False. Any other exception from configuring log4net
                ' propagates, including to the ShouldEnableDebugLogging setter that calls this
                ' method.
                ExceptionManager.Publish(ae)
                gbolRegistered = False
            End Try
        End Sub

#Region " Logging Settings "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets Or Sets Whether Logging Is Enabled For This Module.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldEnableLogging() As Boolean
            Get
                Try
                    ' Reads IsLoggingEnabled, which is stored apart from ShouldEnableDebugLogging.
                    ' Nothing in this class links the two flags.
                    Return My.Settings.IsLoggingEnabled
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.IsLoggingEnabled = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property WorkingStartTime() As Integer
            Get
                Try
                    ' Maps to the WorkStartTime key and falls back to 9 only when the read throws.
                    Return My.Settings.WorkStartTime
                Catch e As System.NullReferenceException
                    Return 9
                End Try
            End Get
            Set(ByVal Value As Integer)
                My.Settings.WorkStartTime = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property WorkEndTime() As Integer
            Get
                Try
                    ' Each working-time value is read on its own. Nothing keeps the start below
                    ' the end, so a stored start of 20 and an end of 18 are both returned as
                    ' stored.
                    Return My.Settings.WorkEndTime
                Catch e As System.NullReferenceException
                    Return 18
                End Try
            End Get
            Set(ByVal Value As Integer)
                My.Settings.WorkEndTime = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property LoggingFileName() As String
            Get
                Try
                    ' The file name is returned as stored. It is not combined with any directory
                    ' here.
                    Return My.Settings.LoggingFileName
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.LoggingFileName = Value
                My.Settings.Save()
            End Set
        End Property

#End Region

#End Region

#Region " Application Settings "

#Region " Outlook "

        Public Shared Property ViewXML() As String
            Get
                Try
                    ' The view definition is stored and returned as unparsed text. Callers get
                    ' String.Empty only when the read throws.
                    Return My.Settings.ViewXML
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.ViewXML = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values whether we must send the reply when done replying
        '''     is triggered.
        ''' </summary>
        '''--------------------------------------------------------------------------------

        Public Shared Property ShouldSendReply() As Boolean
            Get
                Try
                    ' Reads the IsReplySent key. Falls back to False, so the reply is not sent
                    ' when the setting cannot be read.
                    Return My.Settings.IsReplySent
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.IsReplySent = Value
                My.Settings.Save()
            End Set
        End Property

#End Region

#Region " TimeSheet Reports "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values whether we must use Exchange (or Outlook).
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldUseExchange() As Boolean
            Get
                Try
                    ' Reads the UseExchange key. Falls back to False when the read throws
                    ' NullReferenceException.
                    Return My.Settings.UseExchange
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.UseExchange = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldUseExchange2007() As Boolean
            Get
                Try
                    Return My.Settings.ShouldUseExchange2007
                Catch ex As NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldUseExchange2007 = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldUseSSLConnection() As Boolean
            Get
                Try
                    Return My.Settings.ShouldUseSSLConnection
                Catch ex As NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldUseSSLConnection = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Get or Set name of Exchange Server
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ServerName() As String
            Get
                Try
                    ' The server name is returned as stored, and String.Empty only when the read
                    ' throws. Nothing here checks the name against ShouldUseExchange.
                    Return My.Settings.ServerName
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.ServerName = Value
                My.Settings.Save()
            End Set
        End Property

#End Region

#Region " Sounds "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values whether we must play sounds at times.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldPlaySound() As Boolean
            Get
                Try
                    ' Both NullReferenceException and ArgumentException make this getter report
                    ' False. Any other exception still propagates.
                    Return My.Settings.ShouldPlaySound
                Catch e As System.NullReferenceException
                    Return False
                Catch e As ArgumentException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldPlaySound = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values whether we must find the sound file.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property SoundFile() As String
            Get
                ' Maps Nothing to String.Empty without a Try block, so an exception from the read
                ' itself reaches the caller.
                If My.Settings.SoundFile Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.SoundFile
                End If
            End Get
            Set(ByVal Value As String)
                My.Settings.SoundFile = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property PlaySoundFile() As String
            Get
                ' PlaySoundFile is kept under the BeepSoundFile key, so the property name and the
                ' setting key differ.
                If My.Settings.BeepSoundFile Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.BeepSoundFile
                End If
            End Get
            Set(ByVal Value As String)
                My.Settings.BeepSoundFile = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property StopSoundFile() As String
            Get
                ' StopSoundFile is kept under the DavesSoundFile key. Renaming the key requires
                ' changing both getter and setter.
                If My.Settings.DavesSoundFile Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.DavesSoundFile
                End If
            End Get
            Set(ByVal Value As String)
                My.Settings.DavesSoundFile = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property PauseSoundFile() As String
            Get
                ' PauseSoundFile is kept under the CowbellSoundFile key, again a different name
                ' from the property.
                If My.Settings.CowbellSoundFile Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.CowbellSoundFile
                End If
            End Get
            Set(ByVal Value As String)
                My.Settings.CowbellSoundFile = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property SoundReportfinish() As String
            Get
                ' Like the other sound getters, maps Nothing to String.Empty and has no Try block.
                If My.Settings.SoundReportfinish Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.SoundReportfinish
                End If
            End Get
            Set(ByVal Value As String)
                ' IIf evaluates both arguments and returns Object, which is converted back to
                ' String on assignment. A Nothing value is therefore stored as "", so the getter's
                ' Nothing check matters only for a value never written through this setter.
                My.Settings.SoundReportfinish = IIf(Value Is Nothing, "", Value)
                My.Settings.Save()
            End Set
        End Property
        Public Shared Property BooSoundFile() As String
            Get
                If My.Settings.BooSoundFile Is Nothing Then
                    Return String.Empty
                Else
                    Return My.Settings.BooSoundFile
                End If
            End Get
            Set(ByVal Value As String)
                ' Same Nothing-to-empty conversion as SoundReportfinish, so after any write
                ' through this setter the stored value is never Nothing.
                My.Settings.BooSoundFile = IIf(Value Is Nothing, "", Value)
                My.Settings.Save()
            End Set
        End Property

#End Region

#Region " Blurbs "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values whether we must show info blurbs.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldShowInfoBlurb() As Boolean
            Get
                Try
                    ' Reads the IsInfoBlurbShown key. Falls back to False when the read throws.
                    Return My.Settings.IsInfoBlurbShown
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.IsInfoBlurbShown = Value
                My.Settings.Save()
            End Set
        End Property

#End Region

#Region " Morning Goals "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets whether we include the controls on the morning goals selction.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldIncludeSelectedMorningGoals() As Boolean
            Get
                Try
                    ' Falls back to True, unlike most Boolean getters here, so the selected goals
                    ' are included when the setting cannot be read.
                    Return My.Settings.AreSelectedMorningGoalsIncluded
                Catch e As System.NullReferenceException
                    Return True
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.AreSelectedMorningGoalsIncluded = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets whether we include the controls on the morning goal questions.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldIncludePriorMorningGoals() As Boolean
            Get
                Try
                    ' Also falls back to True, so prior goals stay included when the read throws
                    ' NullReferenceException.
                    Return My.Settings.ArePriorMorningGoalsIncluded
                Catch e As System.NullReferenceException
                    Return True
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ArePriorMorningGoalsIncluded = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets whether we include the Inbox or Public Folder summary into the
        '''     Morning Goal Report.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property ShouldAlwaysIncludeInboxSummary() As Boolean
            Get
                Try
                    ' Falls back to True, the third morning-goals option that defaults to
                    ' inclusion rather than exclusion.
                    Return My.Settings.ShouldAlwaysIncludeInboxSummary
                Catch e As System.NullReferenceException
                    Return True
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldAlwaysIncludeInboxSummary = Value
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property MachineName() As String
            Get
                Try
                    ' The stored name is returned as is. Nothing here compares it with the name of
                    ' the machine actually running.
                    Return My.Settings.MachineName
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.MachineName = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the temp storage on previous morning goals entry id. Please
        '''     use with causion as we are hitting a lot of disk access.
        '''     It should only be used in instances when user works on more than
        '''     one machine (.ie a laptop that works from home or office, and the main
        '''     development box in the office).
        '''     Or work around for WebFarm webserver
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property PreviousMorningGoalsEntryID() As String
            Get
                Try
                    ' The entry ID is stored as an opaque string. An unreadable setting yields
                    ' String.Empty, and every set writes the settings store at once.
                    Return My.Settings.PreviousMorningGoalsEntryID
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.PreviousMorningGoalsEntryID = Value
                My.Settings.Save()
            End Set
        End Property

        ''' <summary>
        ''' The function builds a fixed subfolder under the current user's roaming application-data
        ''' folder. It creates that folder only when doCreate is True and it does not already exist. With
        ''' doCreate False, the returned DirectoryInfo may point to a folder that does not exist, so
        ''' callers should check Exists.
        ''' </summary>
        Public Shared Function GetApplicationDataPath(ByVal doCreate As Boolean) As IO.DirectoryInfo
            Dim d As New IO.DirectoryInfo(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CYVETO", "CYVETO eXtreme Emails!"))
            ' Exists reflects the DirectoryInfo's state as last read. The check and the create are not
            ' atomic, but Create on a folder that already exists does not throw, so a race between them is
            ' harmless.
            If Not d.Exists Then
                If doCreate Then
                    d.Create()
                End If
            End If
            ' The same DirectoryInfo is returned whether or not it was created. After Create, its cached
            ' Exists value can still read False until Refresh is called.
            Return d
        End Function

        Public Shared ReadOnly Property PreviousMorningGoalsXmlFile() As String
            Get
                ' Builds the folder path from the current user's roaming ApplicationData folder
                ' and a fixed two-level subfolder. SelectionXmlFile uses the same subfolder.
                Dim currentDirectory As New DirectoryInfo(System.IO.Path.Combine( _
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), _
                    "CYVETO", "CYVETO eXtreme Emails!"))

                ' Reading this property creates the folder when it is missing, so the returned
                ' path can be written to at once. The XML file itself is never created here.
                If Not currentDirectory.Exists Then
                    currentDirectory.Create()
                End If

                ' Returns the full path of the morning-goals XML file. It differs from
                ' SelectionXmlFile only in the file name.
                Return System.IO.Path.Combine(currentDirectory.FullName, "GalreZa.MorningGoals.xml")
            End Get
        End Property

        Public Shared ReadOnly Property SelectionXmlFile() As String
            Get
                ' Uses the same folder as PreviousMorningGoalsXmlFile, so both files always sit
                ' side by side.
                Dim currentDirectory As New DirectoryInfo(System.IO.Path.Combine( _
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), _
                    "CYVETO", "CYVETO eXtreme Emails!"))

                ' Creating the folder on every read that finds it missing means callers need no
                ' directory check of their own.
                If Not currentDirectory.Exists Then
                    currentDirectory.Create()
                End If

                Return System.IO.Path.Combine(currentDirectory.FullName, "GalreZa.Selection.xml")
            End Get
        End Property

#End Region

#Region " TeamFoundation "

        Public Shared Property ShouldEnableDebugLogging() As Boolean
            Get
                Try
                    ' ArgumentNullException is caught as well as NullReferenceException, and both
                    ' give False.
                    Return My.Settings.ShouldEnableDebugLogging
                Catch e As System.ArgumentNullException
                    Return False
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                ' Like the other setters, this one saves the new value straight away.
                My.Settings.ShouldEnableDebugLogging = Value
                My.Settings.Save()

                ' False shuts log4net down. True runs EnableDebugging, which configures log4net
                ' from the file again, so each True assignment reloads the configuration.
                If Not Value Then
                    log4net.LogManager.Shutdown()
                Else
                    EnableDebugging()
                End If
            End Set
        End Property

        Public Shared Property ShouldApplyViewAfterSavingIncident() As Boolean
            Get
                Try
                    ' Stored as a string like ShouldAlwaysMoveCompleted and read back with CBool.
                    ' A string CBool cannot convert raises InvalidCastException, which is not
                    ' among the caught exceptions.
                    Return CBool(My.Settings.ShouldApplyViewAfterSavingIncident)
                Catch e As System.ArgumentNullException
                    Return False
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                ' CStr writes "True" or "False", which the CBool in the getter reads back
                ' unchanged.
                My.Settings.ShouldApplyViewAfterSavingIncident = CStr(Value)
                My.Settings.Save()
            End Set
        End Property

        Public Shared Property ShouldSendUsageInformation() As Boolean
            Get
                Try
                    ' Both ArgumentNullException and NullReferenceException give False, so usage
                    ' information is not sent when the setting cannot be read.
                    Return My.Settings.ShouldSendUsageInformation
                Catch e As System.ArgumentNullException
                    Return False
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.ShouldSendUsageInformation = Value
                My.Settings.Save()
            End Set
        End Property

#End Region

#Region " Timer "

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the values of timer's opacity.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TimerOpacity() As Decimal
            Get
                Try
                    ' The fallback is 80. Any stored Decimal, for example 150, is returned without
                    ' a range check.
                    Return My.Settings.TimerOpacity
                Catch e As System.NullReferenceException
                    Return 80
                End Try
            End Get
            Set(ByVal Value As Decimal)
                My.Settings.TimerOpacity = Value
                My.Settings.Save()
            End Set
        End Property

#End Region

#End Region

#Region " TeamFoundationServer "

        Public Shared Property TeamFoundationServerTitleMapping() As String
            Get
                Try
                    ' Each server field mapping is an opaque string stored and returned as is.
                    ' String.Empty comes back only when the read throws.
                    Return My.Settings.TeamFoundationServerTitleMapping
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServerTitleMapping = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the string to track the description mapping .
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TeamFoundationServerDescriptionMapping() As String
            Get
                Try
                    ' Same pattern as the title mapping: the stored text is returned unchanged,
                    ' and String.Empty only when the read throws.
                    Return My.Settings.TeamFoundationServerDescriptionMapping
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServerDescriptionMapping = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the string to track the iteration mapping.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TeamFoundationServerIterationMapping() As String
            Get
                Try
                    ' Same pattern as the other mappings: the stored text is returned unchanged,
                    ' and String.Empty only when the read throws.
                    Return My.Settings.TeamFoundationServerIterationMapping
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServerIterationMapping = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the string to track the state mapping.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TeamFoundationServerStateMapping() As String
            Get
                Try
                    ' Same pattern as the other mappings: the stored text is returned unchanged,
                    ' and String.Empty only when the read throws.
                    Return My.Settings.TeamFoundationServerStateMapping
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServerStateMapping = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the string to track the priority mapping.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TeamFoundationServerPriorityMapping() As String
            Get
                Try
                    ' Same pattern as the other mappings: the stored text is returned unchanged,
                    ' and String.Empty only when the read throws.
                    Return My.Settings.TeamFoundationServerPriorityMapping
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServerPriorityMapping = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the string to track the TeamFoundationServer name.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TeamFoundationServer() As String
            Get
                Try
                    ' The server name is returned unchecked. Whether it is used at all depends on
                    ' UseTeamFoundationServer, which is stored separately.
                    Return My.Settings.TeamFoundationServer
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServer = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets the string to track the TeamFoundationServer default project.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property TeamFoundationServerDefaultProjectName() As String
            Get
                Try
                    ' The default project name is returned as stored. Nothing here checks that the
                    ' project exists on the configured server.
                    Return My.Settings.TeamFoundationServerDefaultProjectName
                Catch e As System.NullReferenceException
                    Return String.Empty
                End Try
            End Get
            Set(ByVal Value As String)
                My.Settings.TeamFoundationServerDefaultProjectName = Value
                My.Settings.Save()
            End Set
        End Property

        '''--------------------------------------------------------------------------------
        ''' <summary>
        '''     Gets or sets whether we use TeamFoundationServer.
        ''' </summary>
        '''--------------------------------------------------------------------------------
        Public Shared Property UseTeamFoundationServer() As Boolean
            Get
                Try
                    ' ArgumentNullException and NullReferenceException both give False, so the
                    ' server integration counts as off when the setting cannot be read.
                    Return My.Settings.UseTeamFoundationServer
                Catch e As System.ArgumentNullException
                    Return False
                Catch e As System.NullReferenceException
                    Return False
                End Try
            End Get
            Set(ByVal Value As Boolean)
                My.Settings.UseTeamFoundationServer = Value
                My.Settings.Save()
            End Set
        End Property

#End Region


    End Class
End Namespace
