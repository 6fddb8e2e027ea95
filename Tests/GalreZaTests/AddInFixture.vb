' Base of the tests that run the add-in GalreZa started as Outlook starts it: the host's start path
' on a mailbox file in a scratch folder. Each start runs in an application domain of its own, as VSTO
' loads an add-in (Globals.ThisApplication is set once per domain), and each test points the
' application data folder (Mono: $XDG_CONFIG_HOME), where the trial uses are counted, at a scratch
' folder of its own.
Public MustInherit Class AddInFixture

    Protected scratch As String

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

    ''' <summary>Starts the add-in, as Start does, on a copy of the sample mailbox
    ''' (examples/mailbox.xml: three mails in the Inbox, and the address book).</summary>
    Protected Function StartOnSample(Of T As InAddIn)() As Object
        Directory.CreateDirectory(scratch)
        File.Copy(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../../examples/mailbox.xml"), Path.Combine(scratch, "mailbox.xml"))
        Return Start(Of T)()
    End Function

    ''' <summary>Starts the add-in on the mailbox file in the scratch folder, in a new application
    ''' domain, runs the steps of a new T there and gives back what they return.</summary>
    Protected Function Start(Of T As InAddIn)() As Object
        Dim setup As New AppDomainSetup With {.ApplicationBase = TestContext.CurrentContext.TestDirectory & Path.DirectorySeparatorChar}
        Dim domain As AppDomain = AppDomain.CreateDomain("GalreZa", Nothing, setup)
        Try
            Dim steps As T = CType(domain.CreateInstanceAndUnwrap(GetType(T).Assembly.FullName, GetType(T).FullName), T)
            Return steps.Run(Path.Combine(scratch, "mailbox.xml"))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Function

End Class

''' <summary>A test's steps, run in the add-in's application domain with the add-in started on the
''' host; what they give back must cross domains (strings, numbers, arrays of them).</summary>
Public MustInherit Class InAddIn
    Inherits MarshalByRefObject

    Protected MustOverride Function Steps(ByVal outlook As OutlookHost.Host) As Object

    Public Function Run(ByVal mailbox As String) As Object
        Dim outlook As OutlookHost.Host = OutlookHost.Host.Start(mailbox, GetType(GalreZa.ThisApplication).Assembly.Location)
        Try
            Return Steps(outlook)
        Finally
            outlook.Exit()
        End Try
    End Function

End Class

''' <summary>What the steps of several jobs do on the add-in's windows.</summary>
Public Module AddInSteps

    ''' <summary>Clicks the button of that caption on the explorer's "CYVETO eXtreme Emails!"
    ''' toolbar, as Outlook does.</summary>
    Public Sub ClickToolbar(ByVal outlook As OutlookHost.Host, ByVal caption As String)
        outlook.Explorer.CommandBars("CYVETO eXtreme Emails!").Controls(caption).Execute()
    End Sub

    ''' <summary>The control of that name on the form, at any depth.</summary>
    Public Function Ctl(ByVal form As System.Windows.Forms.Form, ByVal name As String) As System.Windows.Forms.Control
        Return form.Controls.Find(name, True)(0)
    End Function

End Module
