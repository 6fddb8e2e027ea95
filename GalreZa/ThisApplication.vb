Option Strict On
Option Explicit On
Option Infer Off

Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices

Imports CYVETO.Framework.VSTO.Outlook.Core
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Registration
Imports Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager
Imports System.IO
Imports System.Windows.Forms


Namespace GalreZa
Partial Public Class ThisApplication

    ''' <summary>
    ''' Shared reference to the running add-in, set by ThisApplication_Startup. BuildExtremeMenu,
    ''' Explorer_Created and InspectorOnClose reach the active explorer or inspector through it, so
    ''' it must be set before any of them runs.
    ''' </summary>
    Private Shared m_Instance As ThisApplication

    Private Shared m_CYVETOOutlookInstance As CYVETO.Framework.VSTO.Outlook.Objects.ApplicationObject


    Private mailSyncObj As TimerLog

    Private Shared m_NewInspector As Microsoft.Office.Interop.Outlook.Inspectors

    ''' <summary>
    ''' Synchronisation object. Its end-of-sync handler, mySyncObject_SyncEnd, runs
    ''' SyncProblemDoneEmails.
    ''' </summary>
    Private mySyncObject As Microsoft.Office.Interop.Outlook.SyncObjectClass

    ''' <summary>
    ''' Shared CDO session that the instance CdoSession property returns. It is a separate field
    ''' from the instance field mCdoSession below.
    ''' </summary>
    Private Shared m_CdoSession As Interop.MAPI.Session
    ''' <summary>
    ''' Maps each Explorer to its ExtremeEmailsBar. Explorer_Created stores the bar under the
    ''' explorer key, and Explorer_Closed looks it up, disposes it and removes the entry, so each
    ''' explorer has at most one bar here.
    ''' </summary>
    Private m_MapBars As Hashtable = New Hashtable
    Private m_explorers As Microsoft.Office.Interop.Outlook.Explorers
    Private m_blnRunUnInitHandler As Boolean
    Private mCdoSession As Interop.MAPI.Session
    Private m_OutlookInspectors As InspectorList

    ''' <summary>
    ''' The active explorer's main menu bar. It is reassigned on every Explorer_Created, so it
    ''' refers to the menu of the most recently created explorer.
    ''' </summary>
    Private menuBar As CommandBar
    Private topExtremeEmailMenu As CommandBarPopup

    ''' <summary>
    ''' Buttons created by BuildExtremeMenu. Their clicks reach code only through the delegate that
    ''' MakeMenuItemWithDefaultSettings adds to each one.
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
    ''' The bar that MenuItem_Click forwards button tags to. Each Explorer_Created overwrites it, so
    ''' menu clicks go to the bar of the last explorer created.
    ''' </summary>
    Private tiedCommandBar As ExtremeEmailsBar

    ''' <summary>
    ''' Click delegates passed to MakeMenuItemWithDefaultSettings. commonHandler serves every menu
    ''' button except the about item, which gets homePageHandler. If a delegate is still Nothing
    ''' when the menu is built, no handler is attached.
    ''' </summary>
    Private commonHandler As _CommandBarButtonEvents_ClickEventHandler
    Private homePageHandler As _CommandBarButtonEvents_ClickEventHandler
    ''' <summary>
    ''' Inspector toolbar state. SaveInspectorToolbarSettings copies it out when an inspector
    ''' closes, and InitialiseInspectorToolbarSettings applies it again; the four geometry fields
    ''' are applied only when none of them is -1.
    ''' </summary>
    Private isItbEnable As Boolean = True
    Private isItbVisible As Boolean = True
    Private itbPosition As MsoBarPosition = MsoBarPosition.msoBarTop
    Private itbProtection As MsoBarProtection = MsoBarProtection.msoBarNoChangeVisible
    Private itbLeft As Integer = -1
    Private itbTop As Integer = -1
    Private itbRowIndex As Integer = -1
    Private itbWidth As Integer = -1


    ''' <summary>
    ''' _sentItems is kept in a WithEvents field because a COM collection held only in a local
    ''' variable can be collected, and its ItemAdd events would then stop arriving.
    ''' </summary>
    Dim _sentItemsFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
    Private WithEvents _sentItems As Microsoft.Office.Interop.Outlook.Items

#Region "Show Validation Prompt"

    ''' <summary>
    ''' Runs two independent checks in turn: first whether completed items left in the Inbox should
    ''' be moved, then whether the applause and boo sound files exist.
    ''' </summary>
    Private Sub ShowValidationPrompts()
        Dim promptForm As New CheckInboxPromptForm
        Dim message As String

        ' The completed-item step runs only when moving is enabled and the form counts at least
        ' one such item. The Always setting calls the Yes handler directly and the Ignore setting
        ' calls the No handler; Always wins if both are set, and the form is shown only when
        ' neither is set.
        If Configuration.ShouldMoveCompleted Then
            If promptForm.NumOfZsCompletedItemsInInbox > 0 Then
                If Configuration.ShouldAlwaysMoveCompleted Then
                    promptForm.btnYes_Click(Me, Nothing)
                ElseIf Configuration.ShouldIgnoreMoveCompleted Then
                    promptForm.btnNo_Click(Me, Nothing)
                Else

                    ' Show is modeless, so the sound-file checks below run at once, without
                    ' waiting for the user's answer.
                    promptForm.Show()

                End If
            End If
        End If

        Dim tempFN, tempMsg As String

        ' When the configured file is missing, the bundled Applause_Short.wav in the base
        ' directory is tried. The configuration is switched to that file only if it exists;
        ' otherwise the user is asked whether to open Options.
        If Not System.IO.File.Exists(Configuration.SoundFile) Then
            tempFN = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Applause_Short.wav")
            If Not System.IO.File.Exists(tempFN) Then
                tempMsg = "The Applause sound file " & Configuration.SoundFile & ", as specified in the configuration file, doesn't exist. Do you want specify an existing file?"
                If MessageBox.Show(tempMsg, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    Dim settingsForm As New OptionsForm
                    ' CreateControl creates the form's child controls first, so the error provider
                    ' can attach its icon to txtSoundFile before the dialog opens.
                    settingsForm.CreateControl()
                    settingsForm.mErrorProvider.SetIconAlignment(settingsForm.txtSoundFile, ErrorIconAlignment.MiddleLeft)
                    settingsForm.mErrorProvider.SetError(settingsForm.txtSoundFile, "File doesn't exist!")
                    ' The dialog is modal, and whatever the user does there, the method goes on to
                    ' the boo file check.
                    settingsForm.ShowDialog()
                    settingsForm.Dispose()
                End If
            Else
                Configuration.SoundFile = tempFN
            End If
        End If

        ' Same fallback for the boo sound, using Boo_Short.wav and flagging txtBooSoundFile
        ' instead.
        If Not System.IO.File.Exists(Configuration.BooSoundFile) Then
            tempFN = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Boo_Short.wav")
            If Not System.IO.File.Exists(tempFN) Then
                If MessageBox.Show("The Boo sound file " & (Configuration.BooSoundFile) & ", as specified in the configuration file, doesn't exist. Do you want specify an existing file?", strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    Dim settingsForm As New OptionsForm
                    settingsForm.CreateControl()
                    settingsForm.mErrorProvider.SetIconAlignment(settingsForm.txtBooSoundFile, ErrorIconAlignment.MiddleLeft)
                    settingsForm.mErrorProvider.SetError(settingsForm.txtBooSoundFile, "File doesn't exist!")
                    settingsForm.ShowDialog()
                    settingsForm.Dispose()
                End If
            Else
                Configuration.BooSoundFile = tempFN
            End If
        End If

    End Sub

#End Region

#Region "SetupExceptionManager"

    ''' <summary>
    ''' Copies the product constants into the exception manager's shared settings before hooking the
    ''' UI-thread and app-domain unhandled-exception events, so any exception it reports carries
    ''' these details.
    ''' </summary>
    Private Sub SetupExceptionManager()
        ApplicationName = strProductName
        ApplicationVersion = strProductVersion
        ApplicationCYVETOProductsLink = strCYVETOProductsLink
        ApplicationDescription = strDescription

        ' set the exception handlers
#Disable Warning BC40000 ' Type or member is obsolete
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ThreadExceptionHandler
#Enable Warning BC40000 ' Type or member is obsolete
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
    End Sub

#End Region


#Region "Sanity Check - Checks to see if MAPI is available"

    ''' <summary>
    ''' Returns True when a CDO MAPI session object can be created, which shows the CDO library is
    ''' registered. The test session is never logged on, and Finally releases it on both paths.
    ''' </summary>
    Private Function SanityCheck() As Boolean
        Dim testSession As Interop.MAPI.Session
        Try
            testSession = New Interop.MAPI.SessionClass()
            SanityCheck = True
        Catch ex As COMException
            Dim tempMsg As String
            tempMsg = "Required component MAPI (Microsoft CDO 1.21 Library) is not available." + System.Environment.NewLine + "To assist you, the relevant Contoso Knowledgebase article will now open in your browser - http://www.contoso.example/kb/KB.aspx?KBID=Q757100"
            MessageBox.Show(tempMsg, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            basCYVETOUtils.OpenURL("http://www.contoso.example/kb/KB.aspx?KBID=Q757100")
            SanityCheck = False
        Finally
            If Not (testSession Is Nothing) AndAlso Marshal.IsComObject(testSession) Then
                ' ReleaseComObject drops the wrapper's COM reference at once instead of waiting
                ' for garbage collection.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(testSession)
                testSession = Nothing
            End If
        End Try
    End Function

#End Region

#Region "Lookup Data"

    ''' <summary>
    ''' Refills the caller's DataSet in place from the XML file. Clear removes any rows loaded
    ''' earlier, so calling this twice doesn't duplicate lookup rows.
    ''' </summary>
    Public Sub CreateDataSetFromXMLFile(ByRef dsLookup As DataSet, ByVal FilePath As String)
        Try
            dsLookup.Clear()
            Dim readerSettings As New System.Xml.XmlReaderSettings()
            ' DTDs are ignored and no resolver is set, so parsing fetches no external entities or
            ' schemas.
            readerSettings.DtdProcessing = System.Xml.DtdProcessing.Ignore
            readerSettings.XmlResolver = Nothing
            Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(FilePath, readerSettings)
                dsLookup.ReadXml(reader)
            End Using
            ' The Importance and Status tables must both be present in the file. Description
            ' becomes each table's primary key, so rows can be found with Rows.Find by
            ' description, and the descriptions must be unique.
            Dim importanceKey(1) As DataColumn
            importanceKey(0) = New DataColumn
            importanceKey(0) = dsLookup.Tables("Importance").Columns("Description")
            dsLookup.Tables("Importance").PrimaryKey = importanceKey
            Dim statusKey(1) As DataColumn
            statusKey(0) = New DataColumn
            statusKey(0) = dsLookup.Tables("Status").Columns("Description")
            dsLookup.Tables("Status").PrimaryKey = statusKey
        Catch ex As System.IO.FileNotFoundException
            Throw New ApplicationException("The Contoso eXtreme Emails! Lookup XML (" & FilePath & ") is corrupted or not found. Please reinstall the application.", ex)
        End Try
    End Sub

#End Region

    Public Sub Application_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

End Class

End Namespace
