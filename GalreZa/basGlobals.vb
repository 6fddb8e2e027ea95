Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop.Outlook
Imports GalreZa.ThisApplication
Imports FuelAdvance.Components.Windows.Wizards
Imports CYVETO.Framework.VSTO.Outlook
Imports log4net

Namespace GalreZa
''' <summary>
''' Holds process-wide state that the whole add-in reads and writes: product identity, the shared
''' lookup DataSet, timing marks, the sent-items tracking list, the logger and the Outlook
''' Application that drives the options page.
''' </summary>
Module basGlobals

    Public enmTypeOfUses As CYVETO.Registration.enumRegisterType
    Public strProductName As String
    Public strProductVersion As String
    Public Const MSG_INVALID As String = "Validation"
    Public dsLookup As DataSet

    Public TimeStart As DateTime
    Public TimeEnd As DateTime

    'Constants
    Public Enum StatusType
        ''' <summary>
        ''' Members are numbered from 1, so an unassigned StatusType variable, which holds 0,
        ''' matches none of them.
        ''' </summary>
        ToDo = 1
        InProgress = 2
        Completed = 3
        Testing = 4
        OnHold = 5
        Cancelled = 6
        Empty = 7
    End Enum

    Public Const ErrorOutlookExplorerClosed As String = "The Explorer has been closed and cannot be used for further operations. Review your code and restart Outlook."
    Public Const CDO_MAIL_PROXY_ADDRESSES As Integer = &H800F101E
    Public Const CdoPR_MHS_COMMON_NAME As Integer = &H3A0F001E

    Public Const INC_PRO_COMMANDBAR_NAME As String = "CYVETO eXtreme Emails!"
    Public Const INC_ON_ACTION As String = "!<GalreZa>"
    'The shared timer log folder that Sync Timer Log posts to
    Public Const strPublicTimerLogFolder As String = "\\Public Folders\All Public Folders\GalreZaDatabase\CYVETOTimerLog"

    Public intNoOfTrialUses As Integer = 60
    Public strDescription As String = ""
    'This is the documentation for the app
    Public strDocoLink As String = "http://www.cyveto.example/cyveto/eXtremeEmails/"
    'This is the Product webpage
    Public strCYVETOProductsLink As String = "http://www.cyveto.example/cyveto/eXtremeEmails/"

    ''' <summary>
    ''' Outlook uses this date where an item has no date set, so date fields should be compared
    ''' against it rather than against Nothing.
    ''' </summary>
    Public Const OutlookDateNone As Date = #1/1/4501#
    Public visualStylesEnabled As Boolean = False

    Public Enum OptionsAttributes
        InfoBlurb
        UseExchange
        PlaySound
        SendReply
        IsLoggingEnabled
        DisplayDatabaseError
        LoggingFileName
        SpacesInFolderName
        ViewXML
        ServerName
    End Enum

    Public initialCulture As Globalization.CultureInfo
    'used to track what mails from sent items have been processed 
    Public gSentItems As New List(Of String)

    'used to track if CDO is loaded and what CDO version
    Public gbolNoCDO As Boolean = False

    'Regsitration
    Public gbolRegistered As Boolean

    'path to log file
    Public gAppLog As ILog = LogManager.GetLogger(GetType(ThisApplication))

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause below can receive OptionsPagesAdd. No options
    ''' page is added until this field is assigned.
    ''' </summary>
    Public WithEvents gOutlookApp As Microsoft.Office.Interop.Outlook.Application

    Public gPropertyPages As PropertyPages

    ''' <summary>
    ''' Outlook raises this event when its Options dialog opens, and the handler runs only while
    ''' gOutlookApp holds the running Application. A new OptionsTab is built on every open and given
    ''' the Application object before it is added, with INC_PRO_COMMANDBAR_NAME as its tab caption.
    ''' </summary>
    Private Sub gOutlookApp_OptionsPagesAdd(ByVal Pages As PropertyPages) Handles gOutlookApp.OptionsPagesAdd
        Dim NewOptionsTab As New OptionsTab()
        NewOptionsTab.SetOutllookObject(gOutlookApp)
        Pages.Add(NewOptionsTab, INC_PRO_COMMANDBAR_NAME)
    End Sub

    ''' <summary>
    ''' Starts the updater executable that sits in the add-in's base directory. Only a
    ''' Win32Exception, such as the one raised when the file is missing, is caught and shown to the
    ''' user. Any other exception reaches the caller.
    ''' </summary>
    Public Sub RunWiseUpdate()
        Try
            ' eXtremeEmails directory
            Dim appPath = AppDomain.CurrentDomain.BaseDirectory
            Process.Start(IO.Path.Combine(appPath, "WiseUpdt.exe"))
        Catch ex As System.ComponentModel.Win32Exception
            MessageBox.Show(("Wise Update Error: " & ex.Message), basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ReadOnly Property strProductWebSite() As String
        Get
            Return "www.cyveto.example/eXtremeEmails/"
        End Get
    End Property

    Readonly Property strVersion() As String
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString(2)
        End Get
    End Property

    ''' <summary>
    ''' Returns the full four-part version, unlike strVersion.
    ''' </summary>
    ReadOnly Property verVersion() As Version
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        End Get
    End Property

End Module
End Namespace
