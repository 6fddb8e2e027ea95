' The options: the form from the toolbar, the menu and Tools > Options, its checks on OK, the
' Exchange test, the tutorial wizard, the registration box, the links and the unit tests runner.
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports GalreZa

<TestFixture>
Public Class OptionsTests
    Inherits AddInFixture

    <Test>
    Public Sub OptionsSavedOnOkAreShownAgainAfterARestart()
        Assert.IsTrue(CBool(Start(Of ChangeOptionsFromTheToolbar)()))
        Assert.AreEqual(New Object() {False, 55D, False}, Start(Of ReadOptionsFromToolsOptions)())
    End Sub

    <Test>
    Public Sub OkKeepsTheFormOpenOnACompletedFolderUnderTheInboxThenOnATeamSystemServerThatDoesNotAnswer()
        Dim errors As String() = CType(Start(Of OkWithBadChecks)(), String())
        Assert.AreEqual("You cannot set the Completed folder to be in the Inbox", errors(0))
        Assert.AreEqual("There were errors validating the incident. Please review the errors above.", errors(1))
        StringAssert.StartsWith("TFS Error: ", errors(2))
        Assert.AreEqual("Team System", errors(3))
        Assert.AreEqual("Open", errors(4))
    End Sub

    <Test>
    Public Sub TestOfATypedTeamSystemServerListsItsProjectsAndOkSavesTheServerAndTheProject()
        Assert.AreEqual(New String() {"Billing (tfs.local)|Orders (tfs.local)|Zeus (tfs.local)", "tfs.local", "Billing", "True"}, Start(Of TeamSystemOnATypedServer)())
    End Sub

    <Test>
    Public Sub TheExchangeTestAsksTheServerTheSettingNames()
        Dim answer As String()() = CType(Start(Of ExchangeTest)(), String()())
        Assert.AreEqual(New String() {"Test Successful."}, answer(0))
        Assert.AreEqual(New String() {"/exchange/", "/public/"}, answer(1))
    End Sub

    <Test>
    Public Sub TheTutorialGoesThroughItsPagesAndCreateMakesTheSampleFolders()
        Dim seen As String()() = CType(Start(Of TutorialRun)(), String()())
        Assert.AreEqual(New String() {"Welcome", "CreatingReleases", "AllocatingIncidents", "CreatingReleasePlan", _
            "CompletingReleases", "Conclusion", "CompletingReleases"}, seen(0))
        Assert.AreEqual(New String() {"TutorialShowEsimateIncident"}, seen(1))
        StringAssert.StartsWith("The tutorial is currently running.", seen(2)(0))
        StringAssert.StartsWith("Sample folder structure successfully created.", seen(2).Last())
        Assert.AreEqual(New String() {"Unallocated: 2", "Release 1: 3", "Release 2: 2"}, seen(3))
        Assert.AreEqual(New String() {"Closed"}, seen(4))
    End Sub

    <Test>
    Public Sub TheHomePageAndTheLinksReachTheSystemsUrlOpener()
        Dim expected As String() = {"http://www.contoso.example/eXtremeEmails/", "mailto:info@vendor.example?Subject=CYVETO eXtreme Emails! 1.0: Suggestion..."}
        Assert.AreEqual(expected, OpenedUrls(Of Links)(2))
    End Sub

    <Test>
    Public Sub TheTutorialsManagingProjectsLinkReachesTheSystemsUrlOpener()
        Assert.AreEqual(New String() {"http://www.vendor.example/help/ManageProjects.aspx"}, OpenedUrls(Of TutorialLink)(1))
    End Sub

    ''' <summary>Runs the steps with the xdg-open stand-in first on the PATH and gives the URLs it
    ''' logged, once it has logged the given number (or after 10 seconds); none when no log was
    ''' written.</summary>
    Private Function OpenedUrls(Of T As InAddIn)(ByVal count As Integer) As String()
        Dim log As String = Path.Combine(scratch, "xdg-open.log")
        Dim stubs As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "..", "stubs", "xdg-open"))
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & oldPath)
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log)
        Try
            Start(Of T)()
            Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
            While (Not File.Exists(log) OrElse File.ReadAllLines(log).Length < count) AndAlso DateTime.Now < deadline
                Threading.Thread.Sleep(100)
            End While
            If Not File.Exists(log) Then Return New String() {}
            Return File.ReadAllLines(log)
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Function

    <Test>
    Public Sub BrowseForTheBooSoundKeepsTheModalOptionsFormOpen()
        Assert.AreEqual("None", Start(Of BrowseBooSound)())
    End Sub

    <Test>
    Public Sub UnitTestsStartTheRunnerInTheAddInsFolderOnTheTestProject()
        Dim log As String = Path.Combine(scratch, "nunit.log")
        Environment.SetEnvironmentVariable("NUNIT_LOG", log)
        Start(Of UnitTests)()
        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
        While Not File.Exists(log) AndAlso DateTime.Now < deadline
            Threading.Thread.Sleep(100)
        End While
        Assert.AreEqual(New String() {Path.Combine(TestContext.CurrentContext.TestDirectory, "CYVETO.eXtremeEmails.UnitTest.dll.nunit")}, File.ReadAllLines(log))
    End Sub

    <Test>
    Public Sub AboutLicenceInfoAndRegisterOpenTheRegistrationBox()
        Assert.AreEqual(Enumerable.Repeat("About CYVETO eXtreme Emails!", 3).ToArray(), Start(Of About)())
    End Sub

    <Test>
    Public Sub RegisterKeepsTheKeyEnteredRefusesItAndTheTrialGoesOn()
        Dim seen As String() = CType(Start(Of Register)(), String())
        Assert.AreEqual("The unlock key entered is not valid.", seen(0))
        StringAssert.EndsWith("The unlock key entered is not valid.", seen(1))
        Dim registration As String() = File.ReadAllLines(Path.Combine(CYVETO.Registration.Registration.RegistrationFolder, "CYVETO eXtreme Emails!.registration"))
        CollectionAssert.AreEquivalent(New String() {"Uses=1", "Key=ABCD-1234"}, registration)
    End Sub

    Public Class ChangeOptionsFromTheToolbar
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim form As OptionsForm = OpenOptions(outlook, "Options")
            Member(Of CheckBox)(form, "chkSendReply").Checked = False
            Member(Of NumericUpDown)(form, "numTimerOpacity").Value = 55
            Member(Of CheckBox)(form, "chkUseExchange").Checked = False
            Member(Of Button)(form, "btnOK").PerformClick()
            Return form.IsDisposed
        End Function
    End Class

    Public Class ReadOptionsFromToolsOptions
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim values As Object() = Nothing
            Using New ModalAnswers(Sub(f As Form)
                                       If TypeOf f Is OptionsForm Then
                                           values = New Object() {Member(Of CheckBox)(f, "chkSendReply").Checked, _
                                               Member(Of NumericUpDown)(f, "numTimerOpacity").Value, Member(Of CheckBox)(f, "chkUseExchange").Checked}
                                           Member(Of Button)(f, "btnCancel").PerformClick()
                                       Else
                                           ' The host's Tools > Options dialog with the add-in's page.
                                           CType(f.Controls.Find("btnOptions", True)(0), Button).PerformClick()
                                           f.Close()
                                       End If
                                   End Sub)
                Dim tools As CommandBarPopup = CType(outlook.Explorer.CommandBars.ActiveMenuBar.Controls("Tools"), CommandBarPopup)
                tools.Controls("Options...").Execute()
            End Using
            Return values
        End Function
    End Class

    ''' <summary>OK with a completed folder picked under the Inbox, then with that option off and a
    ''' Team System server that has no file (the TFS stand-in's unknown server); gives the errors
    ''' shown, the tab brought forward and whether the form stayed open.</summary>
    Public Class OkWithBadChecks
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            GalreZa.Configuration.ShouldUseExchange = False
            GalreZa.Configuration.UseTeamFoundationServer = True
            GalreZa.Configuration.TeamFoundationServer = "nosuch"
            Dim form As OptionsForm = OpenOptions(outlook, "Options")
            Dim useTeamSystem As CheckBox = Member(Of CheckBox)(form, "chkUseTeamSystem")
            Pump(Function() useTeamSystem.Enabled)

            Member(Of CheckBox)(form, "chkMoveInbox").Checked = True
            Using New ModalAnswers(Sub(f As Form) PickFolder(f, "Inbox"))
                Member(Of Button)(form, "btnPickCompleteFolder").PerformClick()
            End Using
            Member(Of Button)(form, "btnOK").PerformClick()
            Dim errors As New List(Of String) From {ErrorOf(form, "txtInboxCompletedFolder"), ErrorOf(form, "btnOK")}

            Member(Of CheckBox)(form, "chkMoveInbox").Checked = False
            Member(Of Button)(form, "btnOK").PerformClick()
            errors.Add(ErrorOf(form, "btnTFSTest"))
            errors.Add(Member(Of TabControl)(form, "TabControl1").SelectedTab.Text)
            errors.Add(If(form.IsDisposed, "Closed", "Open"))
            Return errors.ToArray()
        End Function
    End Class

    ''' <summary>The default server not answering: Use Team System ticked, a server typed, Test,
    ''' a project added on the server, Refresh, a project picked, OK; gives the projects listed,
    ''' the server and the project saved, and whether the form closed.</summary>
    Public Class TeamSystemOnATypedServer
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            GalreZa.Configuration.ShouldUseExchange = False
            Dim server As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TeamFoundation", "tfs.local.xml")
            Directory.CreateDirectory(Path.GetDirectoryName(server))
            File.WriteAllText(server, "<TeamFoundationServer><Project Name=""Billing"" /><Project Name=""Orders"" /></TeamFoundationServer>")
            Dim form As OptionsForm = OpenOptions(outlook, "Options")
            Member(Of TabControl)(form, "TabControl1").SelectTab("TabPageTeamSystem")
            Dim useTeamSystem As CheckBox = Member(Of CheckBox)(form, "chkUseTeamSystem")
            useTeamSystem.Checked = True
            Pump(Function() useTeamSystem.Enabled)
            Member(Of TextBox)(form, "txtTeamFoundationServer").Text = "tfs.local"
            Dim projects As ComboBox = Member(Of ComboBox)(form, "cboProjects")
            Using New ModalAnswers()
                Member(Of Button)(form, "btnTFSTest").PerformClick()
                File.WriteAllText(server, File.ReadAllText(server).Replace("</TeamFoundationServer>", "<Project Name=""Zeus"" /></TeamFoundationServer>"))
                Member(Of Button)(form, "btnRefreshProj").PerformClick()
                Dim listed As String = String.Join("|", projects.Items.Cast(Of Object)())
                projects.SelectedIndex = 0
                Member(Of Button)(form, "btnOK").PerformClick()
                Return New String() {listed, GalreZa.Configuration.TeamFoundationServer, GalreZa.Configuration.TeamFoundationServerDefaultProjectName, form.IsDisposed.ToString()}
            End Using
        End Function
    End Class

    ''' <summary>The Exchange stand-in on a free port that the setting names; Options from the menu,
    ''' Test on the Exchange tab; gives the message shown and the paths the stand-in was asked.</summary>
    Public Class ExchangeTest
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            Using server As New ExchangeServer.Server(port)
                GalreZa.Configuration.ServerName = "localhost:" & port
                Dim form As OptionsForm = OpenOptions(outlook, "CYVETO e&Xtreme Emails!", "&Options")
                Member(Of TabControl)(form, "TabControl1").SelectTab("TabPageExchange")
                Using answers As New ModalAnswers()
                    Member(Of Button)(form, "btnTest").PerformClick()
                    Return New String()() {answers.Texts.ToArray(), server.Requests}
                End Using
            End Using
        End Function
    End Class

    ''' <summary>Start on the General tab, Options while the wizard is open, Next through the pages
    ''' (Show Me on the third, Create on the second with the Inbox picked), Back from the last,
    ''' Cancel.</summary>
    Public Class TutorialRun
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim options As OptionsForm = OpenOptions(outlook, "Options")
            Member(Of Button)(options, "btnStartTutorial").PerformClick()
            Dim wizard As GalreZa.Tutorial = Application.OpenForms.OfType(Of GalreZa.Tutorial)().Single()
            Dim pages As New List(Of String)
            Dim page As Func(Of Control) = Function() Member(Of Panel)(wizard, "pnlPage").Controls(0)
            Dim showMe As New List(Of String)
            Using answers As New ModalAnswers(Sub(f As Form) PickFolder(f, "Inbox"))
                ClickToolbar(outlook, "Options")
                For i As Integer = 1 To 6
                    pages.Add(page().GetType().Name)
                    If i = 2 Then
                        Member(Of Button)(page(), "Button1").PerformClick()
                        Member(Of Button)(page(), "btnLocationAdd").PerformClick()
                    ElseIf i = 3 Then
                        Member(Of Button)(page(), "btnEstimatingShow").PerformClick()
                        showMe.AddRange(Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name).Where(Function(n) n.StartsWith("TutorialShow")))
                    End If
                    Member(Of Button)(wizard, If(i < 6, "btnNext", "btnBack")).PerformClick()
                Next
                pages.Add(page().GetType().Name)

                Member(Of Button)(wizard, "btnCancel").PerformClick()

                Dim northwind As Microsoft.Office.Interop.Outlook.MAPIFolder = outlook.App.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Folders("Northwind")
                Dim releases As String() = northwind.Folders.Cast(Of Microsoft.Office.Interop.Outlook.MAPIFolder)().Select(Function(f) f.Name & ": " & f.Items.Count).ToArray()
                Return New String()() {pages.ToArray(), showMe.ToArray(), answers.Texts.ToArray(), releases, _
                    New String() {If(wizard.IsDisposed, "Closed", "Open")}}
            End Using
        End Function
    End Class

    ''' <summary>The menu's Home Page item (its About entry), and the Options form's Help > Make a
    ''' Suggestion (a mailto: link with spaces).</summary>
    Public Class Links
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim menu As CommandBarPopup = CType(outlook.Explorer.CommandBars.ActiveMenuBar.Controls("CYVETO e&Xtreme Emails!"), CommandBarPopup)
            menu.Controls("&About Contoso eXtreme Emails!").Execute()
            Member(Of MenuItem)(OpenOptions(outlook, "Options"), "mnuMakeASuggestion").PerformClick()
            Return Nothing
        End Function
    End Class

    ''' <summary>The tutorial from the Options form, Next to its second page, and a click on its
    ''' "More on Managing Projects" link.</summary>
    Public Class TutorialLink
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Member(Of Button)(OpenOptions(outlook, "Options"), "btnStartTutorial").PerformClick()
            Dim wizard As GalreZa.Tutorial = Application.OpenForms.OfType(Of GalreZa.Tutorial)().Single()
            Member(Of Button)(wizard, "btnNext").PerformClick()
            Dim link As LinkLabel = Member(Of LinkLabel)(Member(Of Panel)(wizard, "pnlPage").Controls(0), "LinkLabel1")
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            Member(Of Button)(wizard, "btnCancel").PerformClick()
            Return Nothing
        End Function
    End Class

    ''' <summary>Tools > Options' page opens the Options form modally; Browse for the boo sound, the
    ''' file dialog cancelled; gives the form's dialog result afterwards.</summary>
    Public Class BrowseBooSound
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim result As String = Nothing
            Using New ModalAnswers(Sub(f As Form)
                                       If TypeOf f Is OptionsForm Then
                                           Member(Of Button)(f, "btnBooSoundBrowse").PerformClick()
                                           result = f.DialogResult.ToString()
                                           Member(Of Button)(f, "btnCancel").PerformClick()
                                       ElseIf f.Controls.Find("btnOptions", True).Length > 0 Then
                                           CType(f.Controls.Find("btnOptions", True)(0), Button).PerformClick()
                                           f.Close()
                                       Else
                                           ' The file dialog.
                                           f.Close()
                                       End If
                                   End Sub)
                Dim tools As CommandBarPopup = CType(outlook.Explorer.CommandBars.ActiveMenuBar.Controls("Tools"), CommandBarPopup)
                tools.Controls("Options...").Execute()
            End Using
            Return result
        End Function
    End Class

    ''' <summary>The Options form's Help > Run Unit Tests (the NUnit runner's stand-in beside the
    ''' add-in records the project); a message box saying it can't is answered.</summary>
    Public Class UnitTests
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Using New ModalAnswers()
                Member(Of MenuItem)(OpenOptions(outlook, "Options"), "mnuUnitTests").PerformClick()
            End Using
            Return Nothing
        End Function
    End Class

    ''' <summary>The Options form's Help > About, License Info and Register; gives the captions of
    ''' the boxes they open.</summary>
    Public Class About
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim form As OptionsForm = OpenOptions(outlook, "Options")
            Dim captions As New List(Of String)
            Using New ModalAnswers(Sub(f As Form)
                                       captions.Add(f.Text)
                                       f.Close()
                                   End Sub)
                For Each item As String In New String() {"AboutMenu", "mnuLicenceInfo", "mnuRegister"}
                    Member(Of MenuItem)(form, item).PerformClick()
                Next
            End Using
            Return captions.ToArray()
        End Function
    End Class

    ''' <summary>Help > Register on the Options form, a key entered, Register; gives the message
    ''' shown and the box's status afterwards.</summary>
    Public Class Register
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim form As OptionsForm = OpenOptions(outlook, "Options")
            Dim status As String = Nothing
            Using answers As New ModalAnswers(Sub(f As Form)
                                                  f.Controls("txtKey").Text = "ABCD-1234"
                                                  CType(f.Controls("btnRegister"), Button).PerformClick()
                                                  status = f.Controls.OfType(Of Label)().Single(Function(l) l.Text.Contains("trial uses")).Text
                                                  f.Close()
                                              End Sub)
                Member(Of MenuItem)(form, "mnuRegister").PerformClick()
                Return New String() {answers.Texts.Single(), status}
            End Using
        End Function
    End Class

    ''' <summary>Clicks the toolbar button, or the menu item under the popup, and gives the Options
    ''' form it opened.</summary>
    Private Shared Function OpenOptions(ByVal outlook As OutlookHost.Host, ByVal ParamArray path As String()) As OptionsForm
        Dim controls As CommandBarControls = outlook.Explorer.CommandBars(CYVETOBar).Controls
        If path.Length = 2 Then controls = CType(outlook.Explorer.CommandBars.ActiveMenuBar.Controls(path(0)), CommandBarPopup).Controls
        controls(path.Last()).Execute()
        Return Application.OpenForms.OfType(Of OptionsForm)().Single()
    End Function

    Private Const CYVETOBar As String = "CYVETO eXtreme Emails!"

    ''' <summary>A control (or menu item, or the error provider) the form holds as a Friend field.</summary>
    Friend Shared Function Member(Of T)(ByVal owner As Object, ByVal name As String) As T
        Const all As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = owner.GetType().GetProperty(name, all)
        Return CType(If(p IsNot Nothing, p.GetValue(owner, Nothing), owner.GetType().GetField(name, all).GetValue(owner)), T)
    End Function

    Private Shared Function ErrorOf(ByVal form As OptionsForm, ByVal control As String) As String
        Return Member(Of ErrorProvider)(form, "mErrorProvider").GetError(Member(Of Control)(form, control))
    End Function

    ''' <summary>Lets the form's messages (a background connection's answer) arrive until the
    ''' condition holds.</summary>
    Private Shared Sub Pump(ByVal condition As Func(Of Boolean))
        Dim deadline As DateTime = DateTime.Now.AddSeconds(20)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>The Outlook folder picker: the folder with that name, then OK.</summary>
    Private Shared Sub PickFolder(ByVal picker As Form, ByVal folder As String)
        Dim tree As TreeView = CType(picker.Controls.OfType(Of TreeView)().Single(), TreeView)
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = folder)
        picker.AcceptButton.PerformClick()
    End Sub

    ''' <summary>Answers the modal windows the job's path opens, as the user would, from a timer that
    ''' runs inside their message loops: a message box is answered with its first button (OK, Yes) and
    ''' its text kept; any other window is handed to the answer given.</summary>
    Public Class ModalAnswers
        Implements IDisposable

        Public ReadOnly Texts As New List(Of String)
        Private ReadOnly answer As Action(Of Form)
        Private ReadOnly seen As New HashSet(Of Form)
        Private WithEvents timer As New Timer With {.Interval = 100, .Enabled = True}

        Public Sub New(Optional ByVal answer As Action(Of Form) = Nothing)
            Me.answer = answer
        End Sub

        Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
            For Each form As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
                If Not seen.Add(form) Then Continue For
                Dim text As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If text IsNot Nothing Then
                    Texts.Add(CStr(text.GetValue(form)))
                    Dim first As Button = Member(Of Button())(form, "buttons")(0)
                    form.BeginInvoke(New MethodInvoker(AddressOf first.PerformClick))
                ElseIf answer IsNot Nothing Then
                    form.BeginInvoke(answer, form)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub

    End Class

End Class
