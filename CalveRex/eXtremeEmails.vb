Imports Microsoft.Office.Interop.Outlook
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports MAPI
Imports CYVETO.Framework.UsageLogging
Imports CYVETO.Framework.VSTO.Outlook.Interfaces
Imports CYVETO.Framework.VSTO.Outlook.Objects
Imports CYVETO.Framework.ExceptionManagement
Imports CYVETO.Framework.VSTO.Common.Extensions
Imports CYVETO.Framework.VSTO.Outlook.Extensions
Imports CYVETO.Framework.VSTO.Outlook.Core.Extensions
Imports CYVETO.Framework.VSTO.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core

Namespace CalveRex
Public Class ExtremeEmailButton
    Inherits CYVETO.Framework.VSTO.Outlook.AddIns.CommandBarButton
    Private ReadOnly cAssemblyTitle As String
    Public Sub New(ByVal caption As String)
        MyBase.New(caption)
        ' Takes element (0) of the attribute array, so the assembly must carry an AssemblyTitle
        ' attribute; with none, the array is empty and construction throws.
        cAssemblyTitle = CType(Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Reflection.AssemblyTitleAttribute), False)(0), System.Reflection.AssemblyTitleAttribute).Title
    End Sub


    Protected Overrides Sub OnClick()

        ' Starting at Yes makes the loop run the base click at least once.
        Dim intResponse As DialogResult = DialogResult.Yes

        ' Repeats the base click until it completes or the user declines a retry, so each failure
        ' costs one more prompt.
        While intResponse = DialogResult.Yes
            Try
                ' Only ApplicationException is caught; any other exception leaves the loop and
                ' propagates to the caller.
                MyBase.OnClick()
                intResponse = DialogResult.No
            Catch ex As ApplicationException
                ' Produces, for example, "Title: reason", then a blank line, then the retry
                ' question, with the title read in the constructor.
                Dim errorMessage As String = cAssemblyTitle + ": " + ex.Message + Environment.NewLine + Environment.NewLine + "Do you want to try again?"

                ' The answer becomes the loop condition: Yes runs the base click again and No ends
                ' the click.
                intResponse = MessageBox.Show(errorMessage, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End While
    End Sub

    Private Sub ExtremeEmailButton_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Clicked
    End Sub

    Protected Overrides Sub Dispose(ByVal selfDisposed As Boolean)

    End Sub
End Class

''' <summary>
''' eXtremeEmails Class
''' </summary>
''' <remarks></remarks>
Public Class eXtremeEmails
    Implements IDisposable

    ''' <summary>
    ''' Set once Dispose has run, so later Dispose calls return at once.
    ''' </summary>
    Private _disposed As Boolean

    Private mobjCommandBar As Office.CommandBar
    Private mcmdBars As Office.CommandBars
    ''' <summary>
    ''' CDO session created in the constructor; it stays Nothing when CDO could not be created.
    ''' </summary>
    Private mobjMAPISession As MAPI.Session

    ''' <summary>
    ''' Backing value for CanAccessExchange; it is recomputed on every read of that property.
    ''' </summary>
    Private mCanAccessExchange As Boolean
    ''' <summary>
    ''' Set to 1 only when the CDO session was created.
    ''' </summary>
    Private intNewIncident As Integer
    Public Const PR_EMS_AB_HOME_MTA As Integer = &H8007001E
    Private Shared sInstance As eXtremeEmails


    ''' <summary>
    ''' Creates the singleton
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetInstance() As eXtremeEmails
        ' Creates the instance lazily on the first call and returns the same object after that, so
        ' the constructor's CDO probe and its error dialogs run once.
        If sInstance Is Nothing Then
            sInstance = New eXtremeEmails()
        End If
        Return sInstance
    End Function

    ''' <summary>
    ''' Private, so instances come only from GetInstance.
    ''' </summary>
    Private Sub New()

        Try
            ' Creating the CDO session is the probe for whether CDO is installed; the session is
            ' not logged on here.
            mobjMAPISession = New MAPI.Session
            intNewIncident = 1

        Catch ex As System.Runtime.InteropServices.COMException

            ' The error number separates a failure calling the COM component, which is shown
            ' as-is, from any other COM failure, which is reported as CDO being absent.
            If Err.Number = -2147417850 Then '-2147417850 {  Error calling ActiveX component }

                MessageBox.Show(ex.Message, strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                Dim errorMessage As String = "CDO Library not found" + Environment.NewLine
                errorMessage = errorMessage + "The Microsoft CDO 1.21 Library has not been installed." + Environment.NewLine
                errorMessage = errorMessage + "CDO is part of Microsoft Office and needs to be selected. Do you want to see the CYVETO Knowledge base article?"
                ' Yes opens the knowledge-base page in the default browser through Process.Start.
                Dim msResult As DialogResult = MessageBox.Show(errorMessage, strProductName & " " & strVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If (msResult = DialogResult.Yes) Then
                    Process.Start("http://kb.vendor.example/kb/KB.asp?KBID=Q757100")
                End If

            End If
            ' Both failure paths set the same global flags, and the instance is still created with
            ' no session, so later code must check these flags or the Nothing session.
            gbolNoCDO = True
            gbolRegistered = False
        End Try

    End Sub

    ''' <summary>
    ''' To implement IDisposable
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Implementation of the Dispose Pattern
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Private Sub Dispose(ByVal disposing As Boolean)

        If _disposed Then
            Exit Sub
        End If

        ' Release managed resources 
        Try
            ' Errors from Logoff are swallowed by the catches below, so the COM release still
            ' runs.
            If Not mobjMAPISession Is Nothing Then
                mobjMAPISession.Logoff()
            End If

        Catch ex As System.ApplicationException
        Catch ex As System.Runtime.InteropServices.InvalidComObjectException
        Catch ex As System.Runtime.InteropServices.COMException

        End Try

        mobjCommandBar = Nothing
        If Not mobjMAPISession Is Nothing Then
            ' Releases the runtime callable wrapper's reference to the CDO session before the
            ' field is cleared.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(mobjMAPISession)
        End If
        mobjMAPISession = Nothing

        _disposed = True

    End Sub

    ''' <summary>
    ''' Returns the current bar ( just the one )
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CommandBar() As Office.CommandBar
        Get
            Return mobjCommandBar
        End Get
    End Property

    ''' <summary>
    ''' Returns The View Name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ViewName() As String
        Get
            ' Fixed name that ApplyView passes to CreateGalreZaView as the name of the view it
            ' creates.
            Return "CYVETO eXtreme Emails View"
        End Get
    End Property

    ''' <summary>
    ''' Returns if we can acess exchange or not
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CanAccessExchange() As Boolean
        Get
            ' Each read re-runs DetermineEXFlag, which checks configuration and Outlook's
            ' connection mode, so the value is never cached between reads.
            DetermineEXFlag()
            Return mCanAccessExchange
        End Get
        Set(ByVal Value As Boolean)
            ' DetermineEXFlag writes through this setter; a value set by a caller lasts only until
            ' the next read.
            mCanAccessExchange = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns if we can acess a folder path
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CanAccessFolder(ByVal pFolderName As String) As Boolean
        Try
            Dim objInstance As eXtremeEmails = eXtremeEmails.GetInstance

            'if we cannot access exchange then we should not provide the support in the GUI
            If objInstance.CanAccessExchange = False Then
                'this is not the folder we want to mark has won't for support.
                If pFolderName.StartsWith("\\Public Folders") Then
                    ' When Exchange is unavailable, only public folders under Favorites are
                    ' allowed. "\\Public Folders\Favorites\Support" gives True, "\\Public
                    ' Folders\All Public Folders\Support" gives False, and a mailbox path such as
                    ' "\\Mailbox\Inbox" gives True. StartsWith is case-sensitive, so a differently
                    ' cased prefix is treated as a non-public folder.
                    If pFolderName.StartsWith("\\Public Folders\Favorites") Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            Else
                ' With Exchange reachable, the same public-folder rule applies while the Outlook
                ' session is offline; when the session is online, every folder is allowed.
                If gOutlookApp.Session.Offline = True Then
                    'this is not the folder we want to mark has won't for support.
                    If pFolderName.StartsWith("\\Public Folders") Then
                        If pFolderName.StartsWith("\\Public Folders\Favorites") Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If

            End If
        Catch ex As System.ApplicationException
            ' Only ApplicationException maps to False here. A Nothing folder name raises
            ' NullReferenceException, which propagates from this overload but is turned into False
            ' by the overloads below.
            Console.WriteLine(ex.Message)
            Return False
        End Try

    End Function

    Public Function CanAccessFolder(ByRef pFolder As OutlookFolder) As Boolean
        Try
            ' ByRef is not used to replace the folder; any failure while reading FullName or
            ' checking it returns False.
            Dim mFullName As String = pFolder.FullName
            Return CanAccessFolder(mFullName)
        Catch
            Return False
        End Try
    End Function


    Public Function CanAccessFolder(ByRef pFolder As CYVETO.Framework.VSTO.Outlook.Objects.Folder) As Boolean
        Try
            ' Same rule as the OutlookFolder overload, applied to the framework Folder type.
            Dim mFullName As String = pFolder.FullName
            Return CanAccessFolder(mFullName)
        Catch
            Return False
        End Try
    End Function

    Public Function CanAccessCurrentFolder() As Boolean
        Try
            ' Any exception while reading the active explorer's current folder path yields False.
            Dim mFullName As String = ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.FullName
            Return CanAccessFolder(mFullName)
        Catch
            Return False
        End Try
    End Function


    Public Function IsExchangeAvailable() As Boolean
        Dim localNameSpace As Outlook.NameSpace

        Try
            localNameSpace = gOutlookApp.GetNamespace("MAPI")

            ' The connection modes fall into two groups. No Exchange, offline, cached offline,
            ' disconnected and cached disconnected give False. Online and the cached connected
            ' modes give True. A mode in neither list gives
            ' False, and each comparison reads the property again.
            If (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olNoExchange) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olOffline) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olCachedOffline) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olCachedDisconnected) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olDisconnected) Then

                ' not online - so return false;
                Return False

            ElseIf (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olOnline) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olCachedConnectedFull) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olCachedConnectedHeaders) OrElse _
                (localNameSpace.ExchangeConnectionMode = Outlook.OlExchangeConnectionMode.olCachedConnectedDrizzle) Then

                ' We know that we will be connected - online or offline - so return true;
                Return True

            Else
                Return False
            End If

        Catch ex As ApplicationException
            ' Only ApplicationException is turned into False; COM errors from Outlook propagate.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Works out the flag for if we can acess exchange
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DetermineEXFlag()
        ' New property (not in v2.xx): Get Registration Settings to Establish Whether to Use Outlook/Exchange

        Dim booUseOL2003 As Boolean
        ' Either configuration flag enables the Exchange check, since Or evaluates both.
        booUseOL2003 = Configuration.ShouldUseExchange2003 Or Configuration.ShouldUseExchange2007

        ' When neither flag is set, Outlook is not queried and the flag is set to False.
        If booUseOL2003 = False Then
            ' Not using Outlook/Exchange in this installation...

            Me.CanAccessExchange = False
        Else
            'we have some support old mate :) 
            Me.CanAccessExchange = IsExchangeAvailable()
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
            Dim currentFolder As OutlookFolder = OutlookFolder.Create(ThisAddIn.CYVETOOutlookInstance.ActiveExplorer.CurrentFolder.MapiFolder)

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

    'Added method of getting log file location
    Public Shared Function GetLogFilePath() As String

        Dim strLogFile As String = Configuration.LoggingFileName

        'Directory
        If strLogFile = "" Then
            ' Reached when the configured name is empty or Nothing, because VB compares Nothing
            ' equal to "". The default log file then goes in the application data folder.
            Dim directory As String = Configuration.GetApplicationDataPath(True).FullName

            'Filename
            strLogFile = IO.Path.Combine(directory, "GalreZaLog.xml")
        End If

        Return strLogFile
    End Function

    ''' <summary>
    ''' Releases the runtime's reference to the Excel application and forces a garbage collection so
    ''' that remaining wrappers can be finalized.
    ''' </summary>
    Private Sub CleanExcel(ByVal excelapp As Microsoft.Office.Interop.Excel.Application)
        'Clean up Excel
        System.Runtime.InteropServices.Marshal.ReleaseComObject(excelapp)
        'Force garbage collection                
        excelapp = Nothing
        GC.Collect()
    End Sub

End Class

''' <summary>
''' Base class for add-in exceptions that carry the Outlook item being processed when the error
''' occurred. MustInherit means only specific subclasses are thrown.
''' </summary>
Public MustInherit Class eXtremeEmailsExceptionBase
    Inherits Exception

    ''' <summary>
    ''' The item is optional, and OutlookItem stays Nothing without it. The implicit base call uses
    ''' Exception's parameterless constructor, so Message is the default text.
    ''' </summary>
    Public Sub New(Optional ByVal item As OutlookItem = Nothing)
        Me.OutlookItem = item
    End Sub

    Private _outlookItem As OutlookItem
    Public Property OutlookItem() As OutlookItem
        Get
            Return Me._outlookItem
        End Get
        Set(ByVal value As OutlookItem)
            Me._outlookItem = value
        End Set
    End Property

End Class

''' <summary>
''' Adds no members; its type alone lets callers catch this case apart from other
''' eXtremeEmailsExceptionBase errors.
''' </summary>
Public Class InvalidStringFormatForTimeSpanException
    Inherits eXtremeEmailsExceptionBase

End Class

End Namespace
