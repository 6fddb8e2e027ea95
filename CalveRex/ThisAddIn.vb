Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms

Imports Microsoft.Office.Interop
Imports System.Collections.Generic
Imports Microsoft.Office.Core
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports System.ComponentModel.Design
Imports CYVETO.eXtremeEmails.WindowsUI
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Imports CYVETO.eXtremeEmails.Common
Imports CYVETO.eXtremeEmails.Common.Configuration
Imports CYVETO.eXtremeEmails.Common.Utilities
Imports CYVETO.eXtremeEmails.Data
Imports Microsoft.Office.Tools.Common
Imports CYVETO.eXtremeEmails.Data.CustomObjectManagers

Imports CYVETO.Framework.VSTO.Outlook
Imports CYVETO.Framework.Common.Extensions

Namespace CalveRex
    <Global.System.Runtime.InteropServices.ComVisible(False), _
     Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
     Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Partial Public NotInheritable Class ThisAddIn
        Inherits Global.Microsoft.Office.Tools.AddIn
        Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup

#Region " Auto Generated Code "
        ''' <summary>
        ''' Called by the Office runtime with its service provider; the base constructor receives
        ''' the host item provider taken from that same provider, and the callback is kept so
        ''' Initialize can ask it for more services later.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Public Sub New(ByVal RuntimeCallback As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider)
            MyBase.New(CType(RuntimeCallback.GetService(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)), Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider), RuntimeCallback, "AddIn", Nothing, "ThisAddIn")
            Me.RuntimeCallback = RuntimeCallback
            ' Wires the Shutdown event here, in the constructor, so the handler is attached before
            ' any startup code in the add-in runs.
            AddHandler Me.Shutdown, AddressOf ThisAddIn_Shutdown
        End Sub
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Dim RuntimeCallback As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IRuntimeServiceProvider
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Dim HostItemHost As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Dim DataHost As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider
        Friend WithEvents Application As Microsoft.Office.Interop.Outlook.Application

        ''' <summary>
        ''' First runtime entry point. It resolves the host providers and the Outlook Application
        ''' object, publishes this instance through Globals, then runs the init steps.
        ''' BeginInitialization at the end is paired with EndInitialization in
        ''' InitializeDataBindings.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Public Sub Initialize() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.Initialize
            Me.HostItemHost = CType(Me.RuntimeCallback.GetService(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)), Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IHostItemProvider)
            Me.DataHost = CType(Me.RuntimeCallback.GetService(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider)), Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider)
            Dim hostObjectObject As Object = Nothing
            ' The host object comes back through the ByRef argument, which is why it starts as
            ' Nothing and is cast to the Outlook Application type afterwards.
            Me.HostItemHost.GetHostObject("Microsoft.Office.Interop.Outlook.Application", "Application", hostObjectObject)
            Me.Application = CType(hostObjectObject, Microsoft.Office.Interop.Outlook.Application)
            Globals.ThisAddIn = Me

            ' Turned on before any form is created, so dialogs such as the options and inbox
            ' prompts draw with visual styles.
            System.Windows.Forms.Application.EnableVisualStyles()

            Me.InitializeCachedData()
            Me.InitializeControls()
            Me.InitializeComponents()
            Me.InitializeData()
            Me.BeginInitialization()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Public Sub FinishInitialization() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.FinishInitialization
            Me.OnStartup()
        End Sub

        ''' <summary>
        ''' Finishes the BeginInit/EndInit bracket opened in Initialize after data binding has had
        ''' its turn.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Public Sub InitializeDataBindings() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IStartup.InitializeDataBindings
            Me.BindToData()
            Me.EndInitialization()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Public Overrides Sub OnShutdown()
            MyBase.OnShutdown()
        End Sub

        ''' <summary>
        ''' Restores cached members only when the runtime provided a cached-data service and that
        ''' cache already holds data; otherwise it does nothing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub InitializeCachedData()
            If (Not (Me.DataHost) Is Nothing) Then
                If (Me.DataHost.IsCacheInitialized) Then
                    Me.DataHost.FillCachedData(Me)
                End If
            End If
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub InitializeData()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub BindToData()
        End Sub

        ''' <summary>
        ''' StartCaching, StopCaching, IsCached and NeedsFill pass straight to DataHost without the
        ''' Nothing check used in InitializeCachedData, so they depend on Initialize having obtained
        ''' that service.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> Private Sub StartCaching(ByVal MemberName As String)
            Me.DataHost.StartCaching(Me, MemberName)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> Private Sub StopCaching(ByVal MemberName As String)
            Me.DataHost.StopCaching(Me, MemberName)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> Private Function IsCached(ByVal MemberName As String) As Boolean
            Return Me.DataHost.IsCached(Me, MemberName)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub BeginInitialization()
            Me.BeginInit()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub EndInitialization()
            Me.EndInit()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub InitializeControls()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Sub InitializeComponents()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> Private Function NeedsFill(ByVal MemberName As String) As Boolean
            Return Me.DataHost.NeedsFill(Me, MemberName)
        End Function

#End Region

        ''' <summary>
        ''' The menu buttons are held in fields so their runtime wrappers stay referenced for the
        ''' add-in's lifetime; the Click handlers attached in MakeMenuItemWithDefaultSettings belong
        ''' to these wrappers.
        ''' </summary>
        Private WithEvents mnuIncident As CommandBarButton
        Private WithEvents mnuStartTimer As CommandBarButton
        Private WithEvents mnuSyncTimerLog As CommandBarButton
        Private WithEvents mnuApplyView As CommandBarButton
        Private WithEvents mnuPriorityUp As CommandBarButton
        Private WithEvents mnuPriorityDown As CommandBarButton
        Private WithEvents mnuReports As CommandBarButton
        Private WithEvents mnuMorningGoals As CommandBarButton
        Private WithEvents mnuOptions As CommandBarButton
        Private WithEvents mnuExportSelection As CommandBarButton
        Private WithEvents mnuAddNotes As CommandBarButton
        Private WithEvents mnuHomePage As CommandBarButton

        ''' <summary>
        ''' The bar that receives menu clicks through MenuItem_Click. Both Explorer_Created and
        ''' BuildExtremeMenu overwrite it, so it always points at the bar of the most recently
        ''' set-up explorer.
        ''' </summary>
        Private tiedCommandBar As ExtremeEmailsBar

        ''' <summary>
        ''' Passed to MakeMenuItemWithDefaultSettings for every menu item except About; when it is
        ''' Nothing, that method attaches no Click handler to the button.
        ''' </summary>
        Private commonHandler As _CommandBarButtonEvents_ClickEventHandler ' Old Command Bar Button Handler
        Private homePageHandler As _CommandBarButtonEvents_ClickEventHandler ' Old Command Bar Button Handler

        ''' <summary>
        ''' Set in ThisAddIn_Startup and read through Instance, by InspectorOnClose, and by the
        ''' menu-building code, which therefore needs Startup to have run first.
        ''' </summary>
        Private Shared m_Instance As ThisAddIn

        Private Shared m_SSWOutlookInstance As ApplicationObject

        Private mailSyncObj As TimerLog

        Private Shared m_NewInspector As Outlook.Inspectors

        ''' <summary>
        ''' The mySyncObject_* subs below have no Handles clause, so they run only if they are
        ''' attached with AddHandler.
        ''' </summary>
        Dim mySyncObject As Outlook.SyncObjectClass = Nothing

        ''' <summary>
        ''' Maps each Outlook explorer to the toolbar created for it, so Explorer_Closed can find
        ''' and dispose the same bar. Writing through Item replaces an existing entry rather than
        ''' throwing on a duplicate key.
        ''' </summary>
        Dim m_MapBars As Hashtable = New Hashtable
        Private m_explorers As Microsoft.Office.Interop.Outlook.Explorers
        Private m_blnRunUnInitHandler As Boolean
        Private mCdoSession As MAPI.Session

        Private m_OutlookInspectors As CYVETO.Framework.VSTO.Outlook.Objects.InspectorList

        ''' <summary>
        ''' Layout of the inspector toolbar, shared by every inspector window.
        ''' SaveInspectorToolbarSettings fills these when an item window closes, and
        ''' InitialiseInspectorToolbarSettings applies them to the next one, so the window closed
        ''' last decides the layout.
        ''' </summary>
        Private isItbEnable As Boolean = True
        Private isItbVisible As Boolean = True
        Private itbPosition As MsoBarPosition = MsoBarPosition.msoBarTop
        Private itbProtection As MsoBarProtection = MsoBarProtection.msoBarNoChangeVisible
        ''' <summary>
        ''' A value of -1 means no position has been captured yet. While any of the four geometry
        ''' fields is still -1, Office's default placement is kept.
        ''' </summary>
        Private itbLeft As Integer = -1
        Private itbTop As Integer = -1
        Private itbRowIndex As Integer = -1
        Private itbWidth As Integer = -1

        Private menuBar As Microsoft.Office.Core.CommandBar
        Private topExtremeEmailMenu As Microsoft.Office.Core.CommandBarPopup

        Public Shared ReadOnly Property SSWOutlookInstance() As ApplicationObject
            Get
                Return m_SSWOutlookInstance
            End Get
        End Property

        Public ReadOnly Property CdoSession() As MAPI.Session
            Get
                Return mCdoSession
            End Get
        End Property


        ''' <summary>
        ''' Enables or disables, on the inspector's command bar named barName, every button whose
        ''' FaceId appears in arrFaceID. Controls that are not plain buttons and buttons with other
        ''' faces stay unchanged; for example, {38, 40} toggles only the buttons that show those two
        ''' faces.
        ''' </summary>
        Private Sub ToggleCommandButtons(ByVal inspector As Outlook.Inspector, ByVal modeOnOff As Boolean, ByVal barName As String, ByVal arrFaceID() As Integer)
            Dim documentsCommandBar As Microsoft.Office.Core.CommandBar
            Dim inspectorControl As CommandBarControl
            Dim macroButton As CommandBarButton

            'Loop through all the command bars
            For Each documentsCommandBar In CType(inspector.CommandBars, Microsoft.Office.Core.CommandBars)
                If documentsCommandBar.Name = barName Then
                    For Each inspectorControl In documentsCommandBar.Controls
                        If inspectorControl.Type = MsoControlType.msoControlButton Then
                            macroButton = TryCast(inspectorControl, CommandBarButton)
                            ' Array.IndexOf returns -1 when the face ID is not in the list, so
                            ' only listed faces are switched to modeOnOff.
                            If Array.IndexOf(arrFaceID, macroButton.FaceId) <> -1 Then
                                macroButton.Enabled = modeOnOff
                            End If
                        End If
                    Next inspectorControl
                End If
            Next documentsCommandBar
        End Sub

        ''' <summary>
        ''' Applies the shared saved state to a new inspector toolbar: enabled flag, visibility,
        ''' protection, docking position, and the exact geometry once one has been recorded.
        ''' </summary>
        Private Sub InitialiseInspectorToolbarSettings(ByVal toolbar As Microsoft.Office.Core.CommandBar)
            toolbar.Enabled = isItbEnable
            toolbar.Visible = isItbVisible

            ' A visible toolbar gets the saved protection, but a hidden one is always set to no
            ' protection, whatever was saved.
            If toolbar.Visible Then
                toolbar.Protection = itbProtection
            Else
                toolbar.Protection = Microsoft.Office.Core.MsoBarProtection.msoBarNoProtection
            End If
            toolbar.Position = itbPosition

            ' Geometry is copied only as a complete set. For example, after Left 200, Top 30,
            ' RowIndex 1 and Width 400 have been saved, all four are applied; at start-up all are
            ' -1 and none are.
            If Not itbTop = -1 And Not itbLeft = -1 And Not itbRowIndex = -1 And Not itbWidth = -1 Then
                toolbar.RowIndex = itbRowIndex
                toolbar.Left = itbLeft
                toolbar.Top = itbTop
                toolbar.Width = itbWidth
            End If
        End Sub

        ''' <summary>
        ''' Runs when an item window closes and saves the add-in toolbar's layout so the next window
        ''' can reuse it. Only mail and post items are handled, and cancel is never set, so the
        ''' close always goes ahead.
        ''' </summary>
        Private Sub InspectorOnClose(ByRef cancel As Boolean)
            Dim currInspector As Outlook.Inspector = Instance.Application.ActiveInspector()
            If Not TypeOf currInspector.CurrentItem Is Outlook.MailItem And Not TypeOf currInspector.CurrentItem Is Outlook.PostItem Then
                Exit Sub
            End If

            Dim documentsCommandBar As Microsoft.Office.Core.CommandBar

            ' The add-in's bar is found by its exact name; if the user deleted it, nothing is
            ' saved and the previous settings remain.
            For Each documentsCommandBar In currInspector.CommandBars
                If documentsCommandBar.Name = "SSW eXtreme Emails!" Then
                    SaveInspectorToolbarSettings(documentsCommandBar)
                End If
            Next documentsCommandBar
        End Sub

        ''' <summary>
        ''' Copies every layout property, including geometry, so the next call to
        ''' InitialiseInspectorToolbarSettings reproduces this toolbar exactly.
        ''' </summary>
        Private Sub SaveInspectorToolbarSettings(ByVal toolbar As Microsoft.Office.Core.CommandBar)
            isItbEnable = toolbar.Enabled
            isItbVisible = toolbar.Visible
            itbPosition = toolbar.Position
            itbProtection = toolbar.Protection
            itbLeft = toolbar.Left
            itbTop = toolbar.Top
            itbRowIndex = toolbar.RowIndex
            itbWidth = toolbar.Width
        End Sub


        ''' <summary>
        ''' Builds a fresh toolbar for a new explorer window, records it in m_MapBars, removes any
        ''' leftover bar with the same name, attaches the new one, and then rebuilds the top-level
        ''' menu. Failures while removing old items or building the menu are swallowed, so opening
        ''' the window still succeeds.
        ''' </summary>
        Protected Sub Explorer_Created(ByVal explorer As CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)
            Dim bar As New ExtremeEmailsBar(basGlobals.gbolRegistered)
            m_MapBars.Item(explorer) = bar
            Dim new_index As Integer

            Try
                Dim bars As Microsoft.Office.Core.CommandBars = explorer.CommandBars
                ' Looking up a bar that does not exist raises ArgumentException, and a bar whose
                ' COM object has been released raises some other error; both are ignored, because
                ' the only goal here is to make sure no stale copy remains before Attach.
                Dim ssw_bar As Microsoft.Office.Core.CommandBar = bars.Item(bar.Name)
                If Not ssw_bar Is Nothing Then
                    ssw_bar.Delete()
                End If
            Catch e As ArgumentException
                ' the menu bar will not exist (we haven't attached the CommandBar to this explorer)
            Catch
                ' The CommandBar has been disposed of 
            End Try

            bar.Attach(explorer.CommandBars)

            ' The menu bar is taken from the explorer passed in, and is stored in the shared
            ' menuBar field that BuildExtremeMenu reads again.
            menuBar = explorer.CommandBars.ActiveMenuBar

            tiedCommandBar = bar

            Try
                ' Removes an existing top-level menu with the add-in's caption before
                ' BuildExtremeMenu adds one, so opening several explorers does not stack duplicate
                ' menus. When no such menu exists, ArgumentException is caught and nothing is
                ' deleted.
                new_index = menuBar.Controls("SSW e&Xtreme Emails!").Index
                menuBar.Controls(new_index).Delete()
            Catch e As ArgumentException
                new_index = menuBar.Controls.Count
            End Try

            'set up our main menu bar to look like all the others
            Try
                BuildExtremeMenu(bar)
            Catch
                'Do nothing - this can occur if we're in .NET and we can't create a menubar on the Task Pane.
            End Try
        End Sub

        ''' <summary>
        ''' Undoes Explorer_Created for this explorer: it frees the bar's resources, deletes it from
        ''' the command bars, disposes it, and drops the map entry so the explorer is no longer
        ''' referenced.
        ''' </summary>
        Protected Sub Explorer_Closed(ByVal explorer As CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)
            If Not m_MapBars Is Nothing Then
                Dim bar As ExtremeEmailsBar = m_MapBars.Item(explorer)
                If Not (bar Is Nothing) Then
                    bar.ReleaseResources()
                    bar.Delete()
                    bar.Dispose()
                    m_MapBars.Remove(explorer)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Stores the instance before calling Start so that code reached from Start can already use
        ''' Instance. Any exception is published through the exception manager instead of leaving
        ''' the Startup handler.
        ''' </summary>
        Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
            Try

                m_Instance = Me

                Start()

            Catch ex As Exception
                ExceptionManager.Publish(ex)
            End Try

        End Sub
        Private Sub ThisAddIn_ItemSend(ByVal item As Object, ByRef cancel As Boolean)
        End Sub

        Public Shared ReadOnly Property Instance() As ThisAddIn
            Get
                Return m_Instance
            End Get
        End Property

        Private Sub SentItems_ItemAdd(ByVal item As Object)
        End Sub

        Private Sub mySyncObject_SyncStart()
        End Sub
        Private Sub mySyncObject_SyncEnd()
            ' Move all messages which has been marked in the local zsUnsyced Done Reply
            SyncProblemDoneEmails()
        End Sub

        ''' <summary>
        ''' Files completed replies that were queued in the local unsynced done-reply folder. Each
        ''' recognised reply is moved to zsSent, and a failed move adds to its attempt count.
        ''' Anything in the folder that is not a done-reply envelope is deleted.
        ''' </summary>
        Private Sub SyncProblemDoneEmails()
            Try
                ' A wait cursor is shown while the folder is processed, and the Finally block puts
                ' the default cursor back even when an error is rethrown.
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Dim lclUnsyncedDoneReplyFolder As Folder = [NameSpace].Current.GetFolderFromName(IncidentDoneReply.LocalUnsyncedDoneReplyPath, False)
                If lclUnsyncedDoneReplyFolder IsNot Nothing AndAlso lclUnsyncedDoneReplyFolder.Items.Count > 0 Then
                    For Each oitem As CYVETO.Framework.VSTO.Outlook.Objects.Item In lclUnsyncedDoneReplyFolder.Items
                        Dim oIncidentDoneEnvelope As OutlookItem = OutlookItem.Create(oitem)
                        ' Only items that IncidentDoneReply accepts as done-reply envelopes are
                        ' moved; the Else branch deletes every other item in the folder.
                        If oitem IsNot Nothing AndAlso IncidentDoneReply.IsEnvelopeIncidentDoneReply(oIncidentDoneEnvelope) Then
                            Dim obIncidentDoneReply As IncidentDoneReply = New IncidentDoneReply(oIncidentDoneEnvelope)
                            Dim success As Boolean = obIncidentDoneReply.MoveToZsSent(False)
                            If Not success Then
                                obIncidentDoneReply.IncrementMoveAttemptCount()
                            End If
                            ' The limit is checked after every attempt. For example, with a limit
                            ' of 3 and a count of 3, one more failed move raises the count to 4,
                            ' which exceeds the limit, so the reply is deleted instead of being
                            ' retried on the next sync.
                            If obIncidentDoneReply.MoveAttemptCount > Configuration.DoneReplyMaxMoveAttempts Then
                                obIncidentDoneReply.Delete()
                            End If
                        Else
                            oitem.Delete()
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Every failure inside the loop, including one from a delete, is rethrown as a
                ' single IncidentException with the original kept as the inner exception, and
                ' processing of the remaining items stops.
                Throw New Incident.IncidentException("The item could not be moved to the zsSent folder.", ex)
            Finally
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End Sub

        Private Sub mySyncObject_SyncProgress(ByVal State As Outlook.OlSyncState, ByVal Description As String, ByVal Value As Integer, ByVal Max As Integer)
        End Sub

        Private Sub mySyncObject_OnError(ByVal Code As Integer, ByVal Description As String)
        End Sub

        ''' <summary>
        ''' Adds the add-in's popup menu to the explorer menu bar, with one button per command. Each
        ''' button carries a Tag that MenuItem_Click passes to tiedCommandBar, so every command
        ''' button shares the same dispatch path.
        ''' </summary>
        Private Sub BuildExtremeMenu(ByVal bar As ExtremeEmailsBar)
            If menuBar Is Nothing Then
                menuBar = m_Instance.Application.ActiveExplorer().CommandBars.ActiveMenuBar
            End If

            tiedCommandBar = bar

            Dim index As Integer

            Try
                ' The popup goes just before Help. If Help is not found, Count + 1 is used, and
                ' Add's Before argument then places the popup after the last existing menu.
                index = menuBar.Controls.Item("&Help").Index
            Catch e As ArgumentException
                index = menuBar.Controls.Count + 1
            End Try

            'SSW_MENU
            topExtremeEmailMenu = MakeMenuItemWithDefaultSettings(menuBar.Controls.Add(MsoControlType.msoControlPopup, , , index, True), _
                                                                  "SSW e&Xtreme Emails!", _
                                                                  0, _
                                                                  String.Empty, "")

            ' The Tag strings are the keys that InvokeProperButtonHandler receives. Changing one
            ' here changes which handler the bar runs for that item.
            mnuIncident = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                          "&Incident", _
                                                          190, _
                                                          String.Empty, _
                                                          "SSW eXtreme Emails!", commonHandler)

            mnuStartTimer = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                            "&Start Timer", _
                                                            33, _
                                                            String.Empty, _
                                                            "Timer", commonHandler)

            mnuSyncTimerLog = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                              "S&ync Timer Log", _
                                                              33, _
                                                              String.Empty, _
                                                              "SyncTimerLog", commonHandler)

            mnuApplyView = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                           "Apply &View", _
                                                           1020, _
                                                           String.Empty, _
                                                           "RecreateView", commonHandler)

            mnuPriorityUp = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                            "Priority &Up", _
                                                            38, _
                                                            String.Empty, _
                                                            "PriorityUp", commonHandler)

            mnuPriorityDown = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                              "&Priority &Down", _
                                                              40, _
                                                              String.Empty, _
                                                              "PriorityDown", commonHandler)

            mnuReports = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                         "&Reports", _
                                                         593, _
                                                         String.Empty, _
                                                         "Reports", commonHandler)

            mnuMorningGoals = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                              "&Morning Goals", _
                                                              45, _
                                                              String.Empty, _
                                                              "MorningGoals", commonHandler)

            mnuOptions = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                         "&Options", _
                                                         2135, _
                                                         String.Empty, _
                                                         "Options", commonHandler)

            mnuExportSelection = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                                 "&Export Selection", _
                                                                 263, _
                                                                 String.Empty, _
                                                                 "ExportToExcel", commonHandler)

            mnuAddNotes = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                          "A&dd Notes", _
                                                          2041, _
                                                          String.Empty, _
                                                          "AddDeveloperNotes", commonHandler)

            ' About is the only item wired to homePageHandler rather than the shared handler, so
            ' it bypasses tiedCommandBar dispatch.
            mnuHomePage = MakeMenuItemWithDefaultSettings(topExtremeEmailMenu.Controls.Add(MsoControlType.msoControlButton, , , , True), _
                                                          "&About SSW eXtreme Emails!", _
                                                          0, _
                                                          String.Empty, _
                                                          "HomePage", homePageHandler)
        End Sub


        ''' <summary>
        ''' Applies the caption, visibility, enabled state and tag to any control, and adds style,
        ''' shortcut text, Click handler and face only when the control is a button. A popup
        ''' therefore keeps just its caption and tag. The same control is returned so the caller can
        ''' assign it in one statement.
        ''' </summary>
        Private Function MakeMenuItemWithDefaultSettings(ByVal menuControl As Microsoft.Office.Core.CommandBarControl, _
                                                         ByVal caption As String, _
                                                         ByVal faceID As Integer, _
                                                         ByVal shortcut As String, _
                                                         ByVal uniqueTag As String, _
                                                         Optional ByVal handler As Microsoft.Office.Core._CommandBarButtonEvents_ClickEventHandler = Nothing) _
     As Microsoft.Office.Core.CommandBarControl

            With menuControl
                .Caption = caption

                .Visible = True
                .Enabled = True


                .Tag = uniqueTag

            End With

            If TypeOf menuControl Is Microsoft.Office.Core.CommandBarButton Then

                Dim button As Microsoft.Office.Core.CommandBarButton = menuControl

                button.Style = MsoButtonStyle.msoButtonIconAndCaption
                ' The shortcut is only the text shown beside the caption; it does not register a
                ' key binding. An empty string leaves the text unset.
                If Not shortcut = String.Empty Then
                    button.ShortcutText = shortcut
                End If
                ' With no handler, the button is created but clicking it runs no code from this
                ' method.
                If Not handler Is Nothing Then
                    AddHandler button.Click, handler
                End If
                button.FaceId = faceID
            End If

            Return menuControl
        End Function

        ''' <summary>
        ''' Shared click target for the menu buttons; the button's Tag selects the action on the bar
        ''' attached to the most recently set-up explorer.
        ''' </summary>
        Private Sub MenuItem_Click(ByVal menuItem As CommandBarButton, ByRef CancelDefault As Boolean)
            tiedCommandBar.InvokeProperButtonHandler(menuItem.Tag)
        End Sub

        ''' <summary>
        ''' Opens the product home page through the shell, which uses the user's default browser.
        ''' </summary>
        Private Sub NavigateHomePage_Click(ByVal menuItem As CommandBarButton, ByRef CancelDefault As Boolean)
            Process.Start("http://www.ssw.example/SSW/eXtremeEmails/")
        End Sub

        ''' <summary>
        ''' The Try body returns True. When the catch branch runs, it publishes the error, clears
        ''' the global registration flag, tells the user the application will close, and returns
        ''' False.
        ''' </summary>
        Public Function SetupRegistration() As Boolean
            Try
                'set up registration
                Return True
            Catch resEx As System.SystemException
                ExceptionManager.Publish(resEx)
                gbolRegistered = False
                Dim strError As String = _
                "An error occurred while validating the registration status of the product." & _
               Environment.NewLine & vbTab & resEx.Message & Environment.NewLine & _
               "The application will now close."
                MessageBox.Show(strError, strProductName & " " & strVersion, _
                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Startup checks. It first offers to move completed items out of the inbox, then makes
        ''' sure both sound files exist, falling back to the bundled copies before asking the user.
        ''' </summary>
        Private Sub ShowValidationPrompts()

            ' Check that there is no ZS Completed emails in inbox to move away
            Dim dlg As CheckInboxPromptForm = New CheckInboxPromptForm
            ' The prompt is skipped when moving completed items is turned off or the inbox holds
            ' none. The two configuration flags answer it without showing the form by calling its
            ' Yes or No handler directly, and otherwise the form is shown modelessly.
            If CYVETO.eXtremeEmails.Common.Configuration.ShouldMoveCompleted AndAlso dlg.NumOfZsCompletedItemsInInbox() > 0 Then
                ' check if eXtremeEmail is configured to not show confirmation dialog
                If Configuration.ShouldAlwaysMoveCompleted Then
                    dlg.btnYes_Click(Me, Nothing)
                ElseIf Configuration.ShouldIgnoreMoveCompleted Then
                    dlg.btnNo_Click(Me, Nothing)
                Else
                    dlg.Show()
                End If
            End If

            ' When the configured applause file is missing, SoundFiles\Applause_Short.wav under
            ' the add-in's base directory is tried. If that exists, it silently replaces the
            ' configured path; only when both are missing is the user asked.
            If Not File.Exists(CYVETO.eXtremeEmails.Common.Configuration.Sounds.SoundFile) Then
                Dim defaultFile As String = System.IO.Path.Combine(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SoundFiles"), "Applause_Short.wav")
                If Not File.Exists(defaultFile) Then
                    Dim message As String = "The Applause sound file " & CYVETO.eXtremeEmails.Common.Configuration.Sounds.SoundFile & ", as specified in the configuration file, doesn't exist. Do you want specify an existing file?"

                    If MessageBox.Show(message, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = [DialogResult].Yes Then
                        Dim options As New OptionsForm
                        ' The form's controls are created before the error icon is set, so the
                        ' error provider can mark the sound-file box as soon as the dialog opens.
                        options.CreateControl()

                        options.mErrorProvider.SetIconAlignment(options.txtSoundFile, ErrorIconAlignment.MiddleLeft)
                        options.mErrorProvider.SetError(options.txtSoundFile, "File doesn't exist!")

                        ' Shown modally, so the second sound check below does not run until the
                        ' user closes this dialog.
                        options.ShowDialog()
                        options.Dispose()
                    End If
                Else
                    ' use default file
                    CYVETO.eXtremeEmails.Common.Configuration.Sounds.SoundFile = defaultFile
                End If
            End If

            ' Same fallback as for the applause file, using Boo_Short.wav and the Boo sound field
            ' on the options form.
            If Not File.Exists(Configuration.BooSoundFile) Then
                Dim defaultFile As String = System.IO.Path.Combine(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SoundFiles"), "Boo_Short.wav")
                If Not File.Exists(defaultFile) Then
                    Dim message As String = "The Boo sound file " & Configuration.BooSoundFile & ", as specified in the configuration file, doesn't exist. Do you want specify an existing file?"

                    If MessageBox.Show(message, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = [DialogResult].Yes Then
                        Dim options As New OptionsForm
                        options.CreateControl()

                        options.mErrorProvider.SetIconAlignment(options.txtBooSoundFile, ErrorIconAlignment.MiddleLeft)
                        options.mErrorProvider.SetError(options.txtBooSoundFile, "File doesn't exist!")

                        options.ShowDialog()
                        options.Dispose()
                    End If
                Else
                    ' use default file
                    Configuration.BooSoundFile = defaultFile
                End If
            End If
        End Sub

        'set up the exception manager to use our application specific settings
        Private Sub SetupExceptionManager()
            ' The product name, version, link and description set here are the application
            ' settings that the exception manager uses from then on.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.ApplicationName = strProductName
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.ApplicationVersion = strProductVersion
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.ApplicationSSWProductsLink = strSSWProductsLink
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.ApplicationDescription = strDescription

            ' Routes unhandled Windows Forms thread exceptions and unhandled AppDomain exceptions
            ' to the exception manager's handlers.
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.ThreadExceptionHandler
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.UnhandledExceptionHandler

        End Sub

        'validate that all the needed components have been properly installed
        Private Function ValidateSetup() As Boolean

            'test MAPI installed
            Dim mSession As MAPI.Session = Nothing
            ' Creating a session is used only as a probe for the CDO library. Success returns True
            ' at once, and the Finally block still releases the COM object on both the success and
            ' failure paths.
            Try
                mSession = New MAPI.Session
                Return True
            Catch ex As System.Runtime.InteropServices.COMException
                Dim strMessage As String = "Required component MAPI (Microsoft CDO 1.21 Library) is not available." & _
                    System.Environment.NewLine & _
                    "To assist you, the relevant SSW Knowledgebase article will now open in your browser - http://www.ssw.example/ssw/kb/KB.aspx?KBID=Q757100"

                MessageBox.Show(strMessage, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' After the message is closed, the related knowledge-base article is opened in the
                ' default browser, and False tells the caller setup is incomplete.
                Process.Start("http://www.ssw.example/ssw/kb/KB.aspx?KBID=Q757100")
                Return False
            Finally
                If Not mSession Is Nothing Then
                    Runtime.InteropServices.Marshal.ReleaseComObject(mSession)
                    mSession = Nothing
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reloads the lookup data from an XML file into the caller's DataSet and makes Description
        ''' the primary key of the Importance and Status tables, so rows can be found by description
        ''' and duplicate descriptions are rejected.
        ''' </summary>
        Public Sub CreateDataSetFromXMLFile(ByRef dsLookup As DataSet, ByVal FilePath As String)
            Try
                'Clear Dataset
                dsLookup.Clear()
                ' The DataSet is cleared before the read because ReadXml adds to existing rows,
                ' and rows read a second time would clash with the primary keys set below.
                dsLookup.ReadXml(FilePath)

                Dim pkeyImportance(1) As DataColumn
                pkeyImportance(0) = New DataColumn
                ' The file must contain Importance and Status tables with a Description column;
                ' any other shape fails here with an error that is not wrapped.
                pkeyImportance(0) = dsLookup.Tables("Importance").Columns("Description")
                dsLookup.Tables("Importance").PrimaryKey = pkeyImportance


                Dim pkeyStatus(1) As DataColumn
                pkeyStatus(0) = New DataColumn
                pkeyStatus(0) = dsLookup.Tables("Status").Columns("Description")
                dsLookup.Tables("Status").PrimaryKey = pkeyStatus
            Catch ex As System.IO.FileNotFoundException
                ' Only a missing file is turned into this message for the user; malformed XML and
                ' other read errors propagate as they are.
                Throw New ApplicationException("The SSW eXtreme Emails! Lookup XML (" & FilePath & ") is corrupted or not found. Please reinstall the application.", ex)
            End Try
        End Sub
        Public Sub Application_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs)
        End Sub


    End Class

End Namespace
