Option Strict On
Option Explicit On


Namespace CalveRex
	
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
	 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
	Partial Friend NotInheritable Class MySettings
		Inherits Global.System.Configuration.ApplicationSettingsBase
		
		Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
		
		#Region "My.Settings Auto-Save Functionality"
		#If _MyType = "WindowsForms" Then
		    Private Shared addedHandler As Boolean

		    Private Shared addedHandlerLockObject As New Object

		    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
		    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
		        If My.Application.SaveMySettingsOnExit Then
		            My.Settings.Save()
		        End If
		    End Sub
		#End If
		#End Region
		
		Public Shared ReadOnly Property [Default]() As MySettings
			Get
				
				#If _MyType = "WindowsForms" Then
				           If Not addedHandler Then
				                SyncLock addedHandlerLockObject
				                    If Not addedHandler Then
				                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
				                        addedHandler = True
				                    End If
				                End SyncLock
				            End If
				#End If
				Return defaultInstance
			End Get
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property AreFavoritesCompatibled() As Boolean
			Get
				Return CType(Me("AreFavoritesCompatibled"),Boolean)
			End Get
			Set
				Me("AreFavoritesCompatibled") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("SoundFiles\boo_short.wav")>  _
		Public Property BooSoundFile() As String
			Get
				Return CType(Me("BooSoundFile"),String)
			End Get
			Set
				Me("BooSoundFile") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property SoundReportfinish() As String
			Get
				Return CType(Me("SoundReportfinish"),String)
			End Get
			Set
				Me("SoundReportfinish") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property IsLoggingEnabled() As Boolean
			Get
				Return CType(Me("IsLoggingEnabled"),Boolean)
			End Get
			Set
				Me("IsLoggingEnabled") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property IsFavoritesCompatible() As Boolean
			Get
				Return CType(Me("IsFavoritesCompatible"),Boolean)
			End Get
			Set
				Me("IsFavoritesCompatible") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property IgnoreMoveCompleted() As Boolean
			Get
				Return CType(Me("IgnoreMoveCompleted"),Boolean)
			End Get
			Set
				Me("IgnoreMoveCompleted") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property InboxCompletedFolder() As String
			Get
				Return CType(Me("InboxCompletedFolder"),String)
			End Get
			Set
				Me("InboxCompletedFolder") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ArePriorMorningGoalsIncluded() As Boolean
			Get
				Return CType(Me("ArePriorMorningGoalsIncluded"),Boolean)
			End Get
			Set
				Me("ArePriorMorningGoalsIncluded") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property LoggingFileName() As String
			Get
				Return CType(Me("LoggingFileName"),String)
			End Get
			Set
				Me("LoggingFileName") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property MachineName() As String
			Get
				Return CType(Me("MachineName"),String)
			End Get
			Set
				Me("MachineName") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("MorningGoals@mailhost.example")>  _
		Public Property MorningGoalsEmailAddress() As String
			Get
				Return CType(Me("MorningGoalsEmailAddress"),String)
			End Get
			Set
				Me("MorningGoalsEmailAddress") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property PreviousMorningGoalsEntryID() As String
			Get
				Return CType(Me("PreviousMorningGoalsEntryID"),String)
			End Get
			Set
				Me("PreviousMorningGoalsEntryID") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property ProjectRootPath() As String
			Get
				Return CType(Me("ProjectRootPath"),String)
			End Get
			Set
				Me("ProjectRootPath") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("ShouldAlwaysMoveCompleted")>  _
		Public Property ShouldAlwaysMoveCompleted() As String
			Get
				Return CType(Me("ShouldAlwaysMoveCompleted"),String)
			End Get
			Set
				Me("ShouldAlwaysMoveCompleted") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property IsSoundPlayed() As Boolean
			Get
				Return CType(Me("IsSoundPlayed"),Boolean)
			End Get
			Set
				Me("IsSoundPlayed") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property IsSentToMorningGoalsEmailAddress() As Boolean
			Get
				Return CType(Me("IsSentToMorningGoalsEmailAddress"),Boolean)
			End Get
			Set
				Me("IsSentToMorningGoalsEmailAddress") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ShouldAlwaysIncludeInboxSummary() As Boolean
			Get
				Return CType(Me("ShouldAlwaysIncludeInboxSummary"),Boolean)
			End Get
			Set
				Me("ShouldAlwaysIncludeInboxSummary") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property AreSelectedMorningGoalsIncluded() As Boolean
			Get
				Return CType(Me("AreSelectedMorningGoalsIncluded"),Boolean)
			End Get
			Set
				Me("AreSelectedMorningGoalsIncluded") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ShouldApplyViewAfterSavingIncident() As String
			Get
				Return CType(Me("ShouldApplyViewAfterSavingIncident"),String)
			End Get
			Set
				Me("ShouldApplyViewAfterSavingIncident") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldEnableDebugLogging() As Boolean
			Get
				Return CType(Me("ShouldEnableDebugLogging"),Boolean)
			End Get
			Set
				Me("ShouldEnableDebugLogging") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldIgnoreMorningGoalsPublicFolder() As Boolean
			Get
				Return CType(Me("ShouldIgnoreMorningGoalsPublicFolder"),Boolean)
			End Get
			Set
				Me("ShouldIgnoreMorningGoalsPublicFolder") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldIgnoreMoveCompleted() As Boolean
			Get
				Return CType(Me("ShouldIgnoreMoveCompleted"),Boolean)
			End Get
			Set
				Me("ShouldIgnoreMoveCompleted") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ShouldPlaySound() As Boolean
			Get
				Return CType(Me("ShouldPlaySound"),Boolean)
			End Get
			Set
				Me("ShouldPlaySound") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ShouldSendUsageInformation() As Boolean
			Get
				Return CType(Me("ShouldSendUsageInformation"),Boolean)
			End Get
			Set
				Me("ShouldSendUsageInformation") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ShouldMoveCompleted() As Boolean
			Get
				Return CType(Me("ShouldMoveCompleted"),Boolean)
			End Get
			Set
				Me("ShouldMoveCompleted") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property IsInfoBlurbShown() As Boolean
			Get
				Return CType(Me("IsInfoBlurbShown"),Boolean)
			End Get
			Set
				Me("IsInfoBlurbShown") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property UseExchange() As Boolean
			Get
				Return CType(Me("UseExchange"),Boolean)
			End Get
			Set
				Me("UseExchange") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("9")>  _
		Public Property WorkStartTime() As Integer
			Get
				Return CType(Me("WorkStartTime"),Integer)
			End Get
			Set
				Me("WorkStartTime") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("18")>  _
		Public Property WorkEndTime() As Integer
			Get
				Return CType(Me("WorkEndTime"),Integer)
			End Get
			Set
				Me("WorkEndTime") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property ViewXML() As String
			Get
				Return CType(Me("ViewXML"),String)
			End Get
			Set
				Me("ViewXML") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("tfsserver.example")>  _
		Public Property TeamFoundationServer() As String
			Get
				Return CType(Me("TeamFoundationServer"),String)
			End Get
			Set
				Me("TeamFoundationServer") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Test Project")>  _
		Public Property TeamFoundationServerDefaultProjectName() As String
			Get
				Return CType(Me("TeamFoundationServerDefaultProjectName"),String)
			End Get
			Set
				Me("TeamFoundationServerDefaultProjectName") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property UseTeamFoundationServer() As Boolean
			Get
				Return CType(Me("UseTeamFoundationServer"),Boolean)
			End Get
			Set
				Me("UseTeamFoundationServer") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Subject")>  _
		Public Property TeamFoundationServerTitleMapping() As String
			Get
				Return CType(Me("TeamFoundationServerTitleMapping"),String)
			End Get
			Set
				Me("TeamFoundationServerTitleMapping") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Body")>  _
		Public Property TeamFoundationServerDescriptionMapping() As String
			Get
				Return CType(Me("TeamFoundationServerDescriptionMapping"),String)
			End Get
			Set
				Me("TeamFoundationServerDescriptionMapping") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("DestinationFolder")>  _
		Public Property TeamFoundationServerIterationMapping() As String
			Get
				Return CType(Me("TeamFoundationServerIterationMapping"),String)
			End Get
			Set
				Me("TeamFoundationServerIterationMapping") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Status")>  _
		Public Property TeamFoundationServerStateMapping() As String
			Get
				Return CType(Me("TeamFoundationServerStateMapping"),String)
			End Get
			Set
				Me("TeamFoundationServerStateMapping") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("PNo")>  _
		Public Property TeamFoundationServerPriorityMapping() As String
			Get
				Return CType(Me("TeamFoundationServerPriorityMapping"),String)
			End Get
			Set
				Me("TeamFoundationServerPriorityMapping") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property NoteDeveloperName() As String
			Get
				Return CType(Me("NoteDeveloperName"),String)
			End Get
			Set
				Me("NoteDeveloperName") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("80")>  _
		Public Property TimerOpacity() As Decimal
			Get
				Return CType(Me("TimerOpacity"),Decimal)
			End Get
			Set
				Me("TimerOpacity") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldIgnoreMoveEmail() As Boolean
			Get
				Return CType(Me("ShouldIgnoreMoveEmail"),Boolean)
			End Get
			Set
				Me("ShouldIgnoreMoveEmail") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
		Public Property CreateZsCompletedFolder() As Boolean
			Get
				Return CType(Me("CreateZsCompletedFolder"),Boolean)
			End Get
			Set
				Me("CreateZsCompletedFolder") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property InboxCancelledFolder() As String
			Get
				Return CType(Me("InboxCancelledFolder"),String)
			End Get
			Set
				Me("InboxCancelledFolder") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("dash")>  _
		Public Property ZeroReportVisualStyle() As String
			Get
				Return CType(Me("ZeroReportVisualStyle"),String)
			End Get
			Set
				Me("ZeroReportVisualStyle") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("Saved Items\zsSent")>  _
		Public Property LocalDoneReplyFolderPath() As String
			Get
				Return CType(Me("LocalDoneReplyFolderPath"),String)
			End Get
			Set
				Me("LocalDoneReplyFolderPath") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("")>  _
		Public Property RemoteDoneReplyFolderName() As String
			Get
				Return CType(Me("RemoteDoneReplyFolderName"),String)
			End Get
			Set
				Me("RemoteDoneReplyFolderName") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
		Public Property DoneReplyMaxMoveAttempts() As Integer
			Get
				Return CType(Me("DoneReplyMaxMoveAttempts"),Integer)
			End Get
			Set
				Me("DoneReplyMaxMoveAttempts") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldUseExchange2003() As Boolean
			Get
				Return CType(Me("ShouldUseExchange2003"),Boolean)
			End Get
			Set
				Me("ShouldUseExchange2003") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldUseExchange2007() As Boolean
			Get
				Return CType(Me("ShouldUseExchange2007"),Boolean)
			End Get
			Set
				Me("ShouldUseExchange2007") = value
			End Set
		End Property
		
		<Global.System.Configuration.UserScopedSettingAttribute(),  _
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
		Public Property ShouldUseSSLConnection() As Boolean
			Get
				Return CType(Me("ShouldUseSSLConnection"),Boolean)
			End Get
			Set
				Me("ShouldUseSSLConnection") = value
			End Set
		End Property
	End Class
End Namespace

Namespace My
	
	<Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Friend Module MySettingsProperty
		
		<Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
		Friend ReadOnly Property Settings() As Global.CalveRex.MySettings
			Get
				Return Global.CalveRex.MySettings.Default
			End Get
		End Property
	End Module
End Namespace
