Option Strict On
Option Explicit On

Namespace GalreZa
Partial Public Class ThisApplication

#Region "Explorer Handling"

    ''' <summary>
    ''' For each new explorer, creates its bar with the current registration flag and records it in
    ''' m_MapBars. It then deletes any leftover toolbar with the same name, attaches the new bar and
    ''' rebuilds the main menu tied to it.
    ''' </summary>
    Protected Sub Explorer_Created(ByVal explorer As CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)

        ' Get the Extreme Emails! Bar for this explorer
        Dim bar As New ExtremeEmailsBar(gbolRegistered)
        ' Assigning through Item replaces an existing entry for this explorer instead of throwing,
        ' as Add would.
        m_MapBars.Item(explorer) = bar

        ' Delete any copy of the CommandBar if it exists already
        Try
            ' Check if toolbar exists
            Dim toolBars As Microsoft.Office.Core.CommandBars = explorer.CommandBars
            Dim testToolBar As Microsoft.Office.Core.CommandBar

            ' If the bar exists, delete it.
            testToolBar = toolBars.Item(bar.Name)
            ' Looking up an unknown name raises ArgumentException, which means there is no old bar
            ' to delete. Every other exception is swallowed as well.
            If testToolBar IsNot Nothing Then
                testToolBar.Delete()
            End If
        Catch ex As System.ArgumentException

        Catch exx As Exception
            'Just Deal with this exception!

        End Try

        ' Attach The CommandBar to the Explorer
        bar.Attach(explorer.CommandBars)


        ' Add the buttons etc to the menu bar of this explorer
        menuBar = explorer.CommandBars.ActiveMenuBar

        ' Store tied bar
        tiedCommandBar = bar

        'Try deleting the existing menu item before we add a new one
        Dim menuItemIndex As Integer
        Try
            ' The old popup is found by its caption, which must stay identical to the caption
            ' BuildExtremeMenu uses; otherwise a second menu is added beside the old one. A
            ' missing menu raises ArgumentException, and nothing is deleted.
            menuItemIndex = menuBar.Controls.Item("CYVETO e&Xtreme Emails!").Index
            menuBar.Controls.Item(menuItemIndex).Delete()
        Catch ex As ArgumentException
            menuItemIndex = menuBar.Controls.Count
        End Try

        'Now rebuild the menu from scratch
        Try
            ' Add new menus
            BuildExtremeMenu(bar)
        Catch exx As Exception
            System.Diagnostics.Trace.TraceError("BuildExtremeMenu failed: " & exx.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Releases and deletes the bar stored for this explorer, disposes it and removes its m_MapBars
    ''' entry.
    ''' </summary>
    Protected Sub Explorer_Closed(ByVal explorer As CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)

        ' Explorers will never be closed when CommandBar is showing
        ' so investigation does not need to check if commandbar is involved
        If m_MapBars Is Nothing = False Then
            ' Release resources and delete the bar
            Dim bar As ExtremeEmailsBar = _
              CType(m_MapBars.Item(explorer), ExtremeEmailsBar)

            If bar Is Nothing = False Then
                bar.ReleaseResources()
                bar.Delete()
                bar.Dispose()
                m_MapBars.Remove(explorer)
            End If
        End If
    End Sub

#End Region

    Private Sub ThisApplication_Startup( _
    ByVal sender As Object, ByVal e As System.EventArgs)
        ' Sets the shared instance before Start, so handlers that run later can reach the
        ' application through m_Instance.
        m_Instance = Me
        Start()
    End Sub

    ''' <summary>
    ''' The add-in's start routine. It sets the product constants and the exception manager, then
    ''' checks CDO and the registration; either failing ends the start with no bars. Before any bar
    ''' exists it opens the framework's application and NameSpace (the bars capture them), the CDO
    ''' session and the lookup tables. It then hooks the explorers (a bar and the menu on each),
    ''' the inspectors, Sent Items and Send/Receive. Only while the registration gives the bars
    ''' their buttons (gbolRegistered) does it take Tools > Options' page (gOutlookApp) and show the
    ''' validation prompts.
    ''' </summary>
    Private Sub Start()
        initialCulture = System.Threading.Thread.CurrentThread.CurrentCulture
        strProductName = INC_PRO_COMMANDBAR_NAME
        strProductVersion = verVersion.ToString()
        enmTypeOfUses = CYVETO.Registration.enumRegisterType.eUses
        SetupExceptionManager()
        If Configuration.ShouldEnableDebugLogging Then Configuration.EnableDebugging()
        If Not SanityCheck() OrElse Not SetupRegistration() Then Exit Sub

        If gbolRegistered Then gOutlookApp = Me
        m_CYVETOOutlookInstance = CYVETO.Framework.VSTO.Outlook.Objects.ApplicationObject.CreateApplication()
        m_CYVETOOutlookInstance.OpenNameSpace()
        m_CdoSession = New Interop.MAPI.Session
        m_CdoSession.Logon()
        dsLookup = New DataSet
        CreateDataSetFromXMLFile(dsLookup, AppDomain.CurrentDomain.BaseDirectory & "LookupTables.xml")

        commonHandler = AddressOf MenuItem_Click
        homePageHandler = AddressOf NavigateHomePage_Click
        AddHandler m_CYVETOOutlookInstance.NewExplorer, AddressOf Explorer_Created
        AddHandler m_CYVETOOutlookInstance.ClosedExplorer, AddressOf Explorer_Closed
        m_CYVETOOutlookInstance.AddExisting()

        m_explorers = Me.Explorers
        m_OutlookInspectors = m_CYVETOOutlookInstance.Inspectors
        m_NewInspector = Me.Inspectors
        AddHandler m_NewInspector.NewInspector, AddressOf Inspectors_NewInspector

        _sentItemsFolder = Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail)
        _sentItems = _sentItemsFolder.Items
        mySyncObject = CType(Session.SyncObjects(1), Microsoft.Office.Interop.Outlook.SyncObjectClass)
        AddHandler mySyncObject.SyncStart, AddressOf mySyncObject_SyncStart
        AddHandler mySyncObject.SyncEnd, AddressOf mySyncObject_SyncEnd
        AddHandler mySyncObject.Progress, AddressOf mySyncObject_SyncProgress
        AddHandler mySyncObject.OnError, AddressOf mySyncObject_OnError

        If gbolRegistered Then ShowValidationPrompts()
    End Sub

    ''' <summary>
    ''' Gives each new mail or post inspector its own InspectorBar, laid out as the last one closed.
    ''' The item's Close saves that layout; when the inspector closes, the bar's handlers are
    ''' released and the item's Close is unhooked.
    ''' </summary>
    Private Sub Inspectors_NewInspector(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector)
        If Not (TypeOf inspector.CurrentItem Is Microsoft.Office.Interop.Outlook.MailItem OrElse _
                TypeOf inspector.CurrentItem Is Microsoft.Office.Interop.Outlook.PostItem) Then Exit Sub

        Dim bar As New InspectorBar(gbolRegistered)
        bar.Attach(inspector.CommandBars)
        InitialiseInspectorToolbarSettings(inspector.CommandBars.Item(bar.Name))

        Dim itemEvents As Microsoft.Office.Interop.Outlook.ItemEvents_10_Event = _
            CType(inspector.CurrentItem, Microsoft.Office.Interop.Outlook.ItemEvents_10_Event)
        AddHandler itemEvents.Close, AddressOf InspectorOnClose
        Dim closing As New InspectorClosing(Me, itemEvents, bar)
        AddHandler CType(inspector, Microsoft.Office.Interop.Outlook.InspectorEvents_Event).Close, AddressOf closing.Inspector_Close
    End Sub

    ''' <summary>
    ''' What one inspector's Close releases: the item's Close handler and the inspector's bar.
    ''' </summary>
    Private Class InspectorClosing
        Private m_Application As ThisApplication
        Private m_ItemEvents As Microsoft.Office.Interop.Outlook.ItemEvents_10_Event
        Private m_Bar As InspectorBar

        Public Sub New(ByVal application As ThisApplication, ByVal itemEvents As Microsoft.Office.Interop.Outlook.ItemEvents_10_Event, ByVal bar As InspectorBar)
            m_Application = application
            m_ItemEvents = itemEvents
            m_Bar = bar
        End Sub

        Public Sub Inspector_Close()
            RemoveHandler m_ItemEvents.Close, AddressOf m_Application.InspectorOnClose
            m_Bar.ReleaseResources()
        End Sub
    End Class

    Private Sub ThisApplication_ItemSend(ByVal item As Object, ByRef cancel As Boolean)

    End Sub

End Class
End Namespace
