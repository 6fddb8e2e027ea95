' The add-in's start: its toolbar and menu on the first explorer, and the trial rule behind them.
Imports Microsoft.Office.Core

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
    Public Sub WithTheTrialUsedUpTheToolbarComesUpWithoutButtons()
        Directory.CreateDirectory(CYVETO.Registration.Registration.RegistrationFolder)
        File.WriteAllText(Path.Combine(CYVETO.Registration.Registration.RegistrationFolder, "CYVETO eXtreme Emails!.registration"), "Uses=60")
        Assert.IsEmpty(CType(Start(Of Bars)(), String()())(0))
    End Sub

    ''' <summary>The captions of the first explorer's "CYVETO eXtreme Emails!" toolbar and of its
    ''' menu's popup.</summary>
    Public Class Bars
        Inherits InAddIn

        Protected Overrides Function Steps(ByVal outlook As OutlookHost.Host) As Object
            Dim explorerBars As CommandBars = outlook.Explorer.CommandBars
            Dim menu As CommandBarPopup = CType(explorerBars.ActiveMenuBar.Controls("CYVETO e&Xtreme Emails!"), CommandBarPopup)
            Return New String()() {Captions(explorerBars("CYVETO eXtreme Emails!").Controls), Captions(menu.Controls)}
        End Function

        Private Shared Function Captions(ByVal controls As CommandBarControls) As String()
            Return controls.Cast(Of CommandBarControl)().Select(Function(c) c.Caption).ToArray()
        End Function
    End Class

End Class
