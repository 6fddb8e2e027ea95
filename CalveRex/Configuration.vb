Imports Microsoft.VisualBasic

Namespace CalveRex
''' <summary>
''' Every public member is Shared, so callers read and write preferences without an instance. Each
''' property is a thin wrapper over one entry in My.Settings, and the wrapper adds two things: a
''' fallback value when the read throws one of the exceptions it catches, and an immediate Save
''' after every assignment.
''' </summary>
Public Class Configuration

#Region "Methods"

  ''' <summary>
  ''' This method resets all settings to their default values.
  ''' </summary>
  ''' <remarks>Default values are set in the application settings project properties
  ''' or in the Settings.settings file.
  ''' </remarks>
  Public Shared Sub ResetDefaults()
    ' Reset restores every setting to the default declared in the project's settings designer.
    ' Without the following Save, the restored values would live only in memory until something
    ' else saved.
    My.Settings.Reset()
    ' This persists the restored defaults to the user's settings store, so the reset survives a
    ' restart of the host application.
    My.Settings.Save()
  End Sub

  ''' <summary>
  ''' The getter returns False only when reading the setting throws NullReferenceException; any
  ''' other exception reaches the caller. Most Boolean and String properties below follow this same
  ''' shape.
  ''' </summary>
  Public Shared Property CreateZsCompletedFolder() As Boolean
    Get
      Try
        Return My.Settings.CreateZsCompletedFolder
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal value As Boolean)
      My.Settings.CreateZsCompletedFolder = value
      ' Saving inside the setter writes the whole settings store on every assignment. Setting ten
      ' properties in a row therefore means ten writes, and no separate "apply" step is needed.
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property NoteDeveloperName() As String
    Get
      Try
        Return My.Settings.NoteDeveloperName
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal value As String)
      My.Settings.NoteDeveloperName = value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property ShouldIgnoreMoveEmail() As Boolean
    Get
      Try
        Return My.Settings.ShouldIgnoreMoveEmail
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal value As Boolean)
      My.Settings.ShouldIgnoreMoveEmail = value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property InboxCompletedFolder() As String
    Get
      Try
        Return My.Settings.InboxCompletedFolder
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal value As String)
      My.Settings.InboxCompletedFolder = value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property InboxCancelledFolder() As String
    Get
      Try
        Return My.Settings.InboxCancelledFolder
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal value As String)
      My.Settings.InboxCancelledFolder = value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' Only the catch branch returns the built-in path. A stored empty string is returned unchanged,
  ''' unlike RemoteDoneReplyFolderName below.
  ''' </summary>
  Public Shared Property LocalDoneReplyFolderPath() As String
    Get
      Try
        Return My.Settings.LocalDoneReplyFolderPath
      Catch ex As NullReferenceException
        'Shouldn't get here
        Return "Saved Items\zsSent"
      End Try
    End Get
    Set(ByVal value As String)
      My.Settings.LocalDoneReplyFolderPath = value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property RemoteDoneReplyFolderName() As String
    Get
      Try
        ' IsNullOrEmpty treats Nothing and "" alike. For example, a stored "" or Nothing yields
        ' "zsSent", while a stored "Archive" yields "Archive". Whitespace such as " " is not empty
        ' and is returned as is.
        If Not String.IsNullOrEmpty(My.Settings.RemoteDoneReplyFolderName) Then
          Return My.Settings.RemoteDoneReplyFolderName
        Else
          ' The same literal is returned from the catch branch, so callers always receive a
          ' non-empty folder name. The setter does not normalize, so an empty value can still be
          ' stored and read back as "zsSent".
          Return "zsSent"
        End If

      Catch ex As NullReferenceException
        'Shouldn't get here
        Return "zsSent"
      End Try
    End Get
    Set(ByVal value As String)
      My.Settings.RemoteDoneReplyFolderName = value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The fallback of 3 applies only when the read throws. A stored 0 or a negative number is passed
  ''' through to callers without any range check.
  ''' </summary>
  Public Shared Property DoneReplyMaxMoveAttempts() As Integer
    Get
      Try
        Return My.Settings.DoneReplyMaxMoveAttempts
      Catch ex As NullReferenceException
        'Shouldn't get here
        Return 3
      End Try
    End Get
    Set(ByVal value As Integer)
      My.Settings.DoneReplyMaxMoveAttempts = value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' This flag is kept in settings as text, not as a Boolean. The getter parses it and the setter
  ''' writes Value.ToString, which produces "True" or "False".
  ''' </summary>
  Public Shared Property ShouldAlwaysMoveCompleted() As Boolean
    Get
      Try
        ' Boolean.Parse accepts "True" or "false" in any letter case and ignores surrounding
        ' whitespace. Text such as "1" or "yes" throws FormatException, and the catch below turns
        ' that into False.
        Return Boolean.Parse(My.Settings.ShouldAlwaysMoveCompleted)
      Catch ex As FormatException
        Return False
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal value As Boolean)
      ' Value.ToString always yields "True" or "False", both of which Boolean.Parse reads back. So
      ' only text placed in the store by other means can reach the FormatException branch.
      My.Settings.ShouldAlwaysMoveCompleted = value.ToString
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The public name differs from the underlying setting, IgnoreMoveCompleted. Rename either side
  ''' with that mapping in mind.
  ''' </summary>
  Public Shared Property ShouldIgnoreMoveCompleted() As Boolean
    Get
      Try
        Return My.Settings.IgnoreMoveCompleted
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal value As Boolean)
      My.Settings.IgnoreMoveCompleted = value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property AreFavoritesCompatibled() As Boolean
    Get
      Try
        Return My.Settings.AreFavoritesCompatibled
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal value As Boolean)
      My.Settings.AreFavoritesCompatibled = value
      My.Settings.Save()
    End Set
  End Property

#Region "Morning Star"

  ''' <summary>
  ''' The empty-string fallback means callers must treat "" as "no root path configured". This
  ''' wrapper never checks that the path exists.
  ''' </summary>
  Public Shared Property ProjectRootPath() As String
    Get
      Try
        Return My.Settings.ProjectRootPath
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal value As String)
      My.Settings.ProjectRootPath = value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property ShouldIgnoreMorningGoalsPublicFolder() As Boolean
    Get
      Try
        Return My.Settings.ShouldIgnoreMorningGoalsPublicFolder
      Catch ex As NullReferenceException
        Return False
      End Try

    End Get
    Set(ByVal value As Boolean)
      My.Settings.ShouldIgnoreMorningGoalsPublicFolder = value
      My.Settings.Save()
    End Set
  End Property

#End Region

  Public Shared Sub EnableDebugging()

  End Sub


  ''' <summary>
  ''' This wraps the IsLoggingEnabled setting. It is independent of ShouldEnableDebugLogging, which
  ''' has its own setting and setter behaviour.
  ''' </summary>
  Public Shared Property ShouldEnableLogging() As Boolean
    Get
      Try
        Return My.Settings.IsLoggingEnabled
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.IsLoggingEnabled = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' This reads the WorkStartTime setting. The fallback of 9, like WorkEndTime's 18, is used only
  ''' when the read throws. Nothing here checks that the start is before the end.
  ''' </summary>
  Public Shared Property WorkingStartTime() As Integer
    Get
      Try
        Return My.Settings.WorkStartTime
      Catch ex As NullReferenceException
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
        Return My.Settings.WorkEndTime
      Catch ex As NullReferenceException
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
        Return My.Settings.LoggingFileName
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.LoggingFileName = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The value is held as an opaque string. This wrapper neither parses nor validates it as XML.
  ''' </summary>
  Public Shared Property ViewXML() As String
    Get
      Try
        Return My.Settings.ViewXML
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.ViewXML = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' This wraps the UseExchange setting. The two versioned flags that follow are stored separately,
  ''' so this class does not keep them mutually exclusive.
  ''' </summary>
  Public Shared Property ShouldUseExchange() As Boolean
    Get
      Try
        Return My.Settings.UseExchange
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.UseExchange = Value
      My.Settings.Save()
    End Set
  End Property

    Public Shared Property ShouldUseExchange2003() As Boolean
        Get
            Try
                Return My.Settings.ShouldUseExchange2003
            Catch ex As NullReferenceException
                Return False
            End Try
        End Get
        Set(ByVal Value As Boolean)
            My.Settings.ShouldUseExchange2003 = Value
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

  ''' <summary>
  ''' Unlike most getters, this one also catches ArgumentException, returning False in that case as
  ''' well.
  ''' </summary>
  Public Shared Property ShouldPlaySound() As Boolean
    Get
      Try
        Return My.Settings.ShouldPlaySound
      Catch ex As NullReferenceException
        Return False
      Catch ex As ArgumentException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.ShouldPlaySound = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' Both accessors turn Nothing into String.Empty, so neither the store nor the caller ever sees
  ''' Nothing. The setter does it with IIf, which returns Object; ToString then converts the chosen
  ''' value back to String.
  ''' </summary>
  Public Shared Property SoundReportfinish() As String
    Get
      'Always return a string, otherwise the Setting serialization 
      '  had problems loading the setting during the first time load
      If My.Settings.SoundReportfinish Is Nothing Then
        Return String.Empty
      Else
        Return My.Settings.SoundReportfinish
      End If
    End Get
    Set(ByVal Value As String)
      'Always return a string, otherwise the Setting serialization 
      '  had problems loading the setting during the first time load
      My.Settings.SoundReportFinish = IIf(Value Is Nothing, String.Empty, Value).ToString()
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The same Nothing-to-empty normalization is applied in both directions. Here it is done without
  ''' a Try block, so any exception from the read reaches the caller.
  ''' </summary>
  Public Shared Property BooSoundFile() As String
    Get
      If My.Settings.BooSoundFile Is Nothing Then
        Return String.Empty
      Else
        Return My.Settings.BooSoundFile
      End If
    End Get
    Set(ByVal Value As String)
      My.Settings.BooSoundFile = IIf(Value Is Nothing, String.Empty, Value).ToString()
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' This wraps the IsInfoBlurbShown setting and falls back to False.
  ''' </summary>
  Public Shared Property ShouldShowInfoBlurb() As Boolean
    Get
      Try
        Return My.Settings.IsInfoBlurbShown
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.IsInfoBlurbShown = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The three morning-goals inclusion flags fall back to True rather than False. So if the read
  ''' throws, content is included rather than left out.
  ''' </summary>
  Public Shared Property ShouldIncludeSelectedMorningGoals() As Boolean
    Get
      Try
        Return My.Settings.AreSelectedMorningGoalsIncluded
      Catch ex As NullReferenceException
        Return True
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.AreSelectedMorningGoalsIncluded = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property ShouldIncludePriorMorningGoals() As Boolean
    Get
      Try
        Return My.Settings.ArePriorMorningGoalsIncluded
      Catch ex As NullReferenceException
        Return True
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.ArePriorMorningGoalsIncluded = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property ShouldAlwaysIncludeInboxSummary() As Boolean
    Get
      Try
        Return My.Settings.ShouldAlwaysIncludeInboxSummary
      Catch ex As NullReferenceException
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
        Return My.Settings.MachineName
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.MachineName = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The getter returns "" when the read throws, so callers should treat an empty ID as "no
  ''' previous entry recorded".
  ''' </summary>
  Public Shared Property PreviousMorningGoalsEntryID() As String
    Get
      Try
        Return My.Settings.PreviousMorningGoalsEntryID
      Catch ex As NullReferenceException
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
    Dim d As New IO.DirectoryInfo(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CYVETO\CYVETO eXtreme Emails!"))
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

  ''' <summary>
  ''' Every read calls GetApplicationDataPath(True), so reading this path ensures the parent folder
  ''' exists. The XML file itself is not created or checked here.
  ''' </summary>
  Public Shared ReadOnly Property PreviousMorningGoalsXmlFile As String
    Get
      Dim d As IO.DirectoryInfo = GetApplicationDataPath(True)
      Return IO.Path.Combine(d.FullName, "GalreZa.MorningGoals.xml")
    End Get
  End Property

  ''' <summary>
  ''' Like PreviousMorningGoalsXmlFile, this creates the data folder if needed and then returns a
  ''' full file path inside it. Both files therefore always share the same folder.
  ''' </summary>
  Public Shared ReadOnly Property SelectionXmlFile() As String
    Get
      Dim d As IO.DirectoryInfo = GetApplicationDataPath(True)
      Return IO.Path.Combine(d.FullName, "GalreZa.Selection.xml")
    End Get
  End Property

  ''' <summary>
  ''' The getter falls back to False on either ArgumentNullException or NullReferenceException.
  ''' </summary>
  Public Shared Property ShouldEnableDebugLogging() As Boolean
    Get
      Try
        Return My.Settings.ShouldEnableDebugLogging
      Catch ex As ArgumentNullException
        Return False
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      ' Like the other setters, this one calls My.Settings.Save right after storing the new
      ' value, so the choice survives a restart of the host application.
      My.Settings.ShouldEnableDebugLogging = Value
      My.Settings.Save()

      ' The empty True-branch means setting False does nothing beyond storing the value. Only
      ' setting True calls EnableDebugging.
      If Value = False Then
      Else
        EnableDebugging()
      End If
    End Set
  End Property

  ''' <summary>
  ''' As with ShouldAlwaysMoveCompleted, the value is stored as text. This getter additionally
  ''' catches ArgumentNullException, which Boolean.Parse throws for Nothing. So a missing value,
  ''' "abc" and "False" all read as False, and only text that parses as true returns True.
  ''' </summary>
  Public Shared Property ShouldApplyViewAfterSavingIncident() As Boolean
    Get
      Try
        Return Boolean.Parse(My.Settings.ShouldApplyViewAfterSavingIncident)
      Catch ex As FormatException
        Return False
      Catch ex As ArgumentNullException
        Return False
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.ShouldApplyViewAfterSavingIncident = Value.ToString()
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The getter returns False when the read throws either ArgumentNullException or
  ''' NullReferenceException.
  ''' </summary>
  Public Shared Property ShouldSendUsageInformation() As Boolean
    Get
      Try
        Return My.Settings.ShouldSendUsageInformation
      Catch ex As ArgumentNullException
        Return False
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.ShouldSendUsageInformation = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' The fallback of 80 applies only when the read throws. A stored value is returned with no range
  ''' check, so callers must map it to whatever opacity scale they use.
  ''' </summary>
  Public Shared Property TimerOpacity() As Decimal
    Get
      Try
        Return My.Settings.TimerOpacity
      Catch ex As NullReferenceException
        Return 80
      End Try
    End Get
    Set(ByVal Value As Decimal)
      My.Settings.TimerOpacity = Value
      My.Settings.Save()
    End Set
  End Property

#Region "Team Foundation Server Connector Settings"

  ''' <summary>
  ''' The five mapping properties, the server name and the default project name all fall back to "".
  ''' An empty string therefore means "not configured" for each of them.
  ''' </summary>
  Public Shared Property TeamFoundationServerTitleMapping() As String
    Get
      Try
        Return My.Settings.TeamFoundationServerTitleMapping
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServerTitleMapping = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property TeamFoundationServerDescriptionMapping() As String
    Get
      Try
        Return My.Settings.TeamFoundationServerDescriptionMapping
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServerDescriptionMapping = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property TeamFoundationServerIterationMapping() As String
    Get
      Try
        Return My.Settings.TeamFoundationServerIterationMapping
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServerIterationMapping = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property TeamFoundationServerStateMapping() As String
    Get
      Try
        Return My.Settings.TeamFoundationServerStateMapping
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServerStateMapping = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property TeamFoundationServerPriorityMapping() As String
    Get
      Try
        Return My.Settings.TeamFoundationServerPriorityMapping
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServerPriorityMapping = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property TeamFoundationServer() As String
    Get
      Try
        Return My.Settings.TeamFoundationServer
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServer = Value
      My.Settings.Save()
    End Set
  End Property

  Public Shared Property TeamFoundationServerDefaultProjectName() As String
    Get
      Try
        Return My.Settings.TeamFoundationServerDefaultProjectName
      Catch ex As NullReferenceException
        Return String.Empty
      End Try
    End Get
    Set(ByVal Value As String)
      My.Settings.TeamFoundationServerDefaultProjectName = Value
      My.Settings.Save()
    End Set
  End Property

  ''' <summary>
  ''' This is the master switch for the preceding connector settings. It falls back to False on
  ''' either caught exception, so a failed read leaves the connector turned off.
  ''' </summary>
  Public Shared Property UseTeamFoundationServer() As Boolean
    Get
      Try
        Return My.Settings.UseTeamFoundationServer
      Catch ex As ArgumentNullException
        Return False
      Catch ex As NullReferenceException
        Return False
      End Try
    End Get
    Set(ByVal Value As Boolean)
      My.Settings.UseTeamFoundationServer = Value
      My.Settings.Save()
    End Set
  End Property
#End Region

#End Region

End Class
End Namespace
