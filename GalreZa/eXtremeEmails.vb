Option Strict On
Option Explicit On

Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Office.Interop

Namespace GalreZa
  ''' <summary>
  ''' Holds one process-wide CDO MAPI session and the Exchange and offline rules for folder access,
  ''' all reached through GetInstance. The private constructor creates the session once; on a COM
  ''' failure it shows a message and sets the global gbolNoCDO and gbolRegistered flags instead of
  ''' throwing. The CanAccessExchange getter calls DetermineEXFlag, which combines the configuration
  ''' switch with IsExchangeAvailable, so every read re-queries Outlook's connection mode. The
  ''' CanAccessFolder overloads reduce a folder to its full name and apply the public-folder rule.
  ''' Dispose logs off and releases the session, and GetLogFilePath resolves where the log is
  ''' written.
  ''' </summary>
  Public Class eXtremeEmails
    Implements IDisposable

    'Interop.MAPI constant
    Public Const PR_EMS_AB_HOME_MTA As Integer = &H8007001E

    'singleton pattern
    Private Shared sInstance As eXtremeEmails
    ''' <summary>
    ''' Set at the end of Dispose(Boolean), so a second call skips the logoff and release.
    ''' </summary>
    Private _disposed As Boolean

    'this will be used to share the commandbar between VSTO and non-VSTO 
    Private mobjCommandBar As CommandBar

    'shared command bar collection
    Private mcmdBars As CommandBars

    '[01] - better to use a class for sharing MAPI Session as it is a SUPER SLOW operation
    Private mobjMAPISession As Interop.MAPI.Session

    ''' <summary>
    ''' Backing value of CanAccessExchange; DetermineEXFlag rewrites it on every read of the
    ''' property, so a value assigned through the setter lasts only until the next read.
    ''' </summary>
    Private mCanAccessExchange As Boolean
    Private intNewIncident As Integer

#Region "Singleton Pattern"
    Public Shared Function GetInstance() As eXtremeEmails
      ' Not synchronized: the first caller creates the instance, and later callers share it,
      ' including its MAPI session.
      If sInstance Is Nothing Then
        sInstance = New eXtremeEmails
      End If

      Return sInstance
    End Function
#End Region

    '[01.1] - extract from the [01]
    Private Sub New()
      Try
        ' Creating the session is where a missing CDO library shows up, as a COMException.
        mobjMAPISession = New Interop.MAPI.Session()

        'intialize the incident numbers to 1
        intNewIncident = 1
      Catch ComEx As System.Runtime.InteropServices.COMException
        ' For this one COM error code the exception text is shown; every other COM failure is
        ' reported as the CDO library being absent, with an offer to open a help article.
        If Err.Number = &H80010106 Then
          MessageBox.Show(ComEx.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
          If MessageBox.Show("CDO Library not found" & System.Environment.NewLine & _
          "The Microsoft CDO 1.21 Library has not been installed." & System.Environment.NewLine & _
          "CDO is part of Microsoft Office and needs to be selected. Do you want to see the CYVETO Knowledge base article?", _
          strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            basCYVETOUtils.OpenURL("http://www.kb-portal.example/kb/KB.asp?KBID=Q757100")
          End If
        End If
        ' Reached on both branches, so callers learn of the failure from these global flags, not
        ' from an exception; mobjMAPISession stays Nothing.
        gbolNoCDO = True
        gbolRegistered = False
      End Try
    End Sub

    ' Implement IDisposable.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      ' remove the destory from the finalization queue
      GC.SuppressFinalize(Me)
    End Sub

    Private Overloads Sub Dispose(ByVal disposing As Boolean)
      If Not _disposed Then
        ' Logoff errors of the listed kinds are swallowed so that the release below still runs
        ' during shutdown.
        Try
          If Not mobjMAPISession Is Nothing Then
            mobjMAPISession.Logoff()
          End If
        Catch ex As ApplicationException

        Catch ex As InvalidComObjectException
          ' This may be due to a COM component being properly released back to the application.
          ' Eat the error.  We are shutting down and there is no recovery.
        Catch ex As System.Runtime.InteropServices.COMException

        End Try
        mobjCommandBar = Nothing

        'Release the sesion from the memory
        If Not mobjMAPISession Is Nothing Then
          ' Drops the runtime callable wrapper's reference so the CDO session is freed without
          ' waiting for garbage collection.
          System.Runtime.InteropServices.Marshal.ReleaseComObject(mobjMAPISession)
        End If
        mobjMAPISession = Nothing
      End If
      _disposed = True
    End Sub

    'singleton pattern to make sure there is one command bar
    Public ReadOnly Property CommandBar() As CommandBar
      Get
        Return mobjCommandBar
      End Get
    End Property

    'view name string
    Public ReadOnly Property ViewName() As String
      Get
        Return "CYVETO eXtreme Emails View"
      End Get
    End Property

    'property to detect if CYVETO eXtremeEmails can access Exchange
    Public Property CanAccessExchange() As Boolean
      Get
        ' Each read re-evaluates the configuration and, when Exchange use is enabled, Outlook's
        ' connection mode.
        DetermineEXFlag()
        Return mCanAccessExchange
      End Get
      Set(ByVal Value As Boolean)
        mCanAccessExchange = Value
      End Set
    End Property

#Region "Folder working function"
    ''' <summary>
    ''' Only folders under "\\Public Folders" can be refused. They are allowed only below "\\Public
    ''' Folders\Favorites" when Exchange is unavailable or Outlook is offline. For example, offline,
    ''' "\\Public Folders\All Public Folders\Sales" gives False, "\\Public Folders\Favorites\Sales"
    ''' gives True, and a mailbox folder gives True.
    ''' </summary>
    Public Function CanAccessFolder(ByVal pFolderName As String) As Boolean
      Try
        Dim x As eXtremeEmails
        x = eXtremeEmails.GetInstance()

        If (Not x.CanAccessExchange) Then
          If _
          pFolderName.StartsWith("\\Public Folders") Then

            Return pFolderName.StartsWith("\\Public Folders\Favorites")
          Else

            Return True
          End If
        Else
          If _
          Not (gOutlookApp.Session.Offline) Then

            ' Online with Exchange reachable, every folder is allowed, public ones included.
            Return True
          Else
            If _
            pFolderName.StartsWith("\\Public Folders") Then

              Return pFolderName.StartsWith("\\Public Folders\Favorites")
            Else

              Return True
            End If
          End If
        End If

      Catch ex As ApplicationException
        Console.WriteLine(ex.Message)
        ' An ApplicationException from the checks above denies access rather than propagating.
        Return False
      End Try
    End Function

    Public Function CanAccessFolder(ByRef pFolder As OutlookFolder) As Boolean
      Try
        ' Any exception while reading the name yields False, and so does a Nothing folder.
        Dim folderName As String = pFolder.FullName
        Return CanAccessFolder(folderName)
      Catch
        Return False
      End Try
    End Function

    Public Function CanAccessFolder(ByRef pFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder) As Boolean
      Try
        Dim folderName As String = pFolder.FullName
        Return CanAccessFolder(folderName)
      Catch
        Return False
      End Try
    End Function

    'Can Access current folder
    Public Function CanAccessCurrentFolder() As Boolean
      Try
        ' Returns False when there is no active explorer or no current folder.
        Dim folderName As String = ThisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName
        Return CanAccessFolder(folderName)
      Catch
        Return False
      End Try
    End Function
#End Region

    'Test to see whether or not exchange is available
    Public Function IsExchangeAvailable() As Boolean
      Dim sGlobalExchServer As Microsoft.Office.Interop.Outlook.NameSpace
      Try
        sGlobalExchServer = gOutlookApp.GetNamespace("MAPI")

        ' No-Exchange, offline and disconnected modes count as unavailable, and online and
        ' cached-connected modes count as available. A mode not listed falls out of the Select,
        ' and the function returns the Boolean default, False.
        Select Case sGlobalExchServer.ExchangeConnectionMode
          Case Outlook.OlExchangeConnectionMode.olNoExchange, Outlook.OlExchangeConnectionMode.olOffline, Outlook.OlExchangeConnectionMode.olCachedOffline, Outlook.OlExchangeConnectionMode.olDisconnected, Outlook.OlExchangeConnectionMode.olCachedDisconnected
            ' Microsoft Outlook is working offline or cannot connect to the Microsoft Exchange server,
            ' or is working in cached mode and is disconnected from the Microsoft Exchange server.
            Return False
          Case Outlook.OlExchangeConnectionMode.olOnline, Outlook.OlExchangeConnectionMode.olCachedConnectedFull, Outlook.OlExchangeConnectionMode.olCachedConnectedHeaders, Outlook.OlExchangeConnectionMode.olCachedConnectedDrizzle
            ' Outlook is currently connected to the Microsoft Exchange server.
            Return True
        End Select
      Catch ex As ApplicationException
        Return False
      End Try
    End Function

    'Determine if the CYVETO eXtremeEmails can access Exchange set CanAccessExchange flag
    Public Sub DetermineEXFlag()
      ' The configuration switch takes priority: when Exchange use is turned off, Outlook is not
      ' consulted.
      If Not Configuration.ShouldUseExchange Then
        CanAccessExchange = False
      Else
        CanAccessExchange = IsExchangeAvailable()
      End If
    End Sub

    ''' <summary>
    ''' Applies the view to the current folder
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ApplyView()
      Try
        ' The Finally block restores the default cursor on every path, including the early
        ' Exit Sub returns.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Wraps the active explorer's current folder, so the view goes to whichever folder the
        ' user is viewing.
        Dim currentFolder As OutlookFolder = OutlookFolder.Create(ThisApplication.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.MapiFolder)

        'first grab the view in the int data folder
        Dim pSourceCodePath As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim pViewName As String = ViewName

        ' The view XML is read from the per-user application data folder; the copy in the
        ' install directory only seeds it.
        Dim mSRVFileToSet As String = System.IO.Path.Combine(Configuration.GetApplicationDataPath(True).FullName, "GalreZaViewXML.xml")
        ' The seed is copied on first use only, and later runs reuse the copied file even if
        ' the seed changes.
        If System.IO.File.Exists(mSRVFileToSet) = False Then
          'lets grab it out of the directory
          Dim mSourcePath As String = System.IO.Path.Combine(pSourceCodePath, "GalreZaViewXML.xml")
          If System.IO.File.Exists(mSourcePath) = True Then
            Try
              ' File.Copy does not overwrite; an IOException here shows the warning and
              ' stops without applying the view.
              System.IO.File.Copy(mSourcePath, mSRVFileToSet)
            Catch ex As IO.IOException
              MessageBox.Show(mSRVFileToSet & " was not found. Please check if the file exists.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              Exit Sub
            End Try
          Else
            MessageBox.Show(mSRVFileToSet & " was not found. Please check if the file exists.", strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
          End If
        End If

        ' Reads the whole XML into memory; a read failure propagates after the cursor is
        ' reset.
        Dim objReader As New IO.StreamReader(mSRVFileToSet)
        Dim strXML As String = objReader.ReadToEnd
        objReader.Close()

        'Apply the view to specific folder
        currentFolder.CreateGalreZaView(strXML, pViewName)
      Finally
        System.Windows.Forms.Cursor.Current = Cursors.Default
      End Try

    End Sub

    Public Shared Function GetLogFilePath() As String
      Dim logFileName As String = GalreZa.Configuration.LoggingFileName()
      ' With no configured name, the log goes to the user's roaming application data folder, for
      ' example "<ApplicationData>\GalreZaLog.xml".
      If logFileName = "" Then
        Dim appDataFolder As String = _
        Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        logFileName = Path.Combine(appDataFolder, "GalreZaLog.xml")
      End If
      Return logFileName
    End Function

    Private Sub CleanExcel(ByVal excelapp As Microsoft.Office.Interop.Excel.Application)
      ' Releases the interop reference and forces a collection so the Excel object can be let go;
      ' setting the ByVal parameter to Nothing changes only the local copy.
      System.Runtime.InteropServices.Marshal.ReleaseComObject(excelapp)
      excelapp = Nothing
      GC.Collect()
    End Sub

  End Class
End Namespace
