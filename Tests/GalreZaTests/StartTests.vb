' The add-in GalreZa started as Outlook starts it, on a mailbox file in a scratch folder. Each start
' runs in an application domain of its own, as VSTO loads an add-in, and each test points the
' application data folder (Mono: $XDG_CONFIG_HOME), where the trial uses are counted, at a scratch
' folder of its own.
Imports Microsoft.Office.Core

<TestFixture>
Public Class StartTests

    Private scratch As String

    <SetUp>
    Public Sub UseScratchFolder()
        scratch = Path.Combine(Path.GetTempPath(), "GalreZaTests-" & Guid.NewGuid().ToString())
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(scratch, "config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(scratch, "data"))
    End Sub

    <TearDown>
    Public Sub RemoveScratchFolder()
        Directory.Delete(scratch, True)
    End Sub

    ''' <summary>Starts the add-in in a new application domain; gives back the captions of the
    ''' first explorer's "CYVETO eXtreme Emails!" toolbar and of its menu's popup.</summary>
    Private Function Start() As String()()
        Dim setup As New AppDomainSetup With {.ApplicationBase = TestContext.CurrentContext.TestDirectory & Path.DirectorySeparatorChar}
        Dim domain As AppDomain = AppDomain.CreateDomain("GalreZa", Nothing, setup)
        Try
            Dim outlook As OutlookStart = CType(domain.CreateInstanceAndUnwrap(GetType(OutlookStart).Assembly.FullName, GetType(OutlookStart).FullName), OutlookStart)
            Return outlook.Bars(Path.Combine(scratch, "mailbox.xml"))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Function

    <Test>
    Public Sub StartBuildsTheToolbarAndTheMenuOnTheFirstExplorer()
        Dim bars As String()() = Start()
        Assert.AreEqual(New String() {"Incident", "Start Timer", "Sync Timer Log", "Apply View", "Priority Up", "Priority Down", _
            "Reports", "Morning Goals", "Options", "Export Selection", "Add Notes"}, bars(0))
        Assert.AreEqual(12, bars(1).Length)
    End Sub

    <Test>
    Public Sub WithTheTrialUsedUpTheToolbarComesUpWithoutButtons()
        Directory.CreateDirectory(CYVETO.Registration.Registration.RegistrationFolder)
        File.WriteAllText(Path.Combine(CYVETO.Registration.Registration.RegistrationFolder, "CYVETO eXtreme Emails!.registration"), "Uses=60")
        Assert.IsEmpty(Start()(0))
    End Sub

End Class

''' <summary>The host's start path (Outlook on a mailbox file, the add-in loaded, the first explorer
''' shown) in the application domain this object is made in.</summary>
Public Class OutlookStart
    Inherits MarshalByRefObject

    Public Function Bars(ByVal mailbox As String) As String()()
        Dim outlook As OutlookHost.Host = OutlookHost.Host.Start(mailbox, GetType(GalreZa.ThisApplication).Assembly.Location)
        Try
            Dim explorerBars As CommandBars = outlook.Explorer.CommandBars
            Dim menu As CommandBarPopup = CType(explorerBars.ActiveMenuBar.Controls("CYVETO e&Xtreme Emails!"), CommandBarPopup)
            Return New String()() {Captions(explorerBars("CYVETO eXtreme Emails!").Controls), Captions(menu.Controls)}
        Finally
            outlook.Exit()
        End Try
    End Function

    Private Shared Function Captions(ByVal controls As CommandBarControls) As String()
        Return controls.Cast(Of CommandBarControl)().Select(Function(c) c.Caption).ToArray()
    End Function

End Class
