' The add-in's start: its toolbar and menu on the first explorer, and the trial rule behind them.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook

<TestFixture>
Public Class StartTests
    Inherits AddInFixture

    <Test>
    Public Sub StartBuildsTheToolbarAndTheMenuOnTheFirstExplorer()
        Dim bars As String()() = CType(Start(Of Bars)(), String()())
        Assert.AreEqual(New String() {"Incident", "Start Timer", "Sync Timer Log", "Apply View", "Priority Up", "Priority Down", _
            "Reports", "Morning Goals", "Options", "Export Selection", "Add Notes"}, bars(0))
        Assert.AreEqual(12, bars(1).Length)
    End Sub

    <Test>
    Public Sub WithTheTrialUsedUpTheToolbarHasNoButtonsAndNeitherTheOptionsPageNorThePromptsComeUp()
        Start(Of CompleteAMail)()
        UsesSoFar("60")
        Dim bars As String()() = CType(Start(Of Bars)(), String()())
        Assert.IsEmpty(bars(0))
        Assert.AreEqual(New String() {"0 pages", "no prompt"}, bars(2))
    End Sub

    <Test>
    Public Sub ANegativeOrUnreadableUseCountCountsAsTheTrialUsedUp()
        For Each uses As String In New String() {"-5", "five"}
            UsesSoFar(uses)
            Assert.IsEmpty(CType(Start(Of Bars)(), String()())(0), uses)
        Next
    End Sub

    Private Shared Sub UsesSoFar(ByVal uses As String)
        Directory.CreateDirectory(CYVETO.Registration.Registration.RegistrationFolder)
        File.WriteAllText(Path.Combine(CYVETO.Registration.Registration.RegistrationFolder, "CYVETO eXtreme Emails!.registration"), "Uses=" & uses)
    End Sub

    ''' <summary>The captions of the first explorer's "CYVETO eXtreme Emails!" toolbar and of its
    ''' menu's popup; the pages Tools > Options shows, and whether the prompt to move the Inbox's
    ''' completed items came up.</summary>
    Public Class Bars
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim explorerBars As CommandBars = outlook.Explorer.CommandBars
            Dim menu As CommandBarPopup = CType(explorerBars.ActiveMenuBar.Controls("CYVETO e&Xtreme Emails!"), CommandBarPopup)
            Dim prompt As Boolean = System.Windows.Forms.Application.OpenForms.OfType(Of GalreZa.CheckInboxPromptForm)().Any()
            Return New String()() {Captions(explorerBars("CYVETO eXtreme Emails!").Controls), Captions(menu.Controls), _
                New String() {outlook.App.RaiseOptionsPagesAdd().Count & " pages", If(prompt, "prompt", "no prompt")}}
        End Function

        Private Shared Function Captions(ByVal controls As CommandBarControls) As String()
            Return controls.Cast(Of CommandBarControl)().Select(Function(c) c.Caption).ToArray()
        End Function
    End Class

    ''' <summary>A mail left in the Inbox's zsCompleted folder, as completing an incident leaves it.</summary>
    Public Class CompleteAMail
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim inbox As MAPIFolder = outlook.App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox)
            CType(inbox.Items.Add(OlItemType.olMailItem), MailItem).Move(inbox.Folders.Add("zsCompleted"))
            Return Nothing
        End Function
    End Class

End Class
