''' <summary>
''' Wizard page for release steps 9 and 10, whose instructions sit in read-only text boxes. Its Show
''' Me button opens a tutorial window, and its link opens the guidance page. Neither handler keeps
''' state, so they can run in any order.
''' </summary>
Public Class CompletingReleases
    Inherits CYVETO.eXtremeEmails.WindowsUI.WizardBase

    Private Sub btnCompleteIncidentShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objForm As New TutorialShowCompleteIncident
        objForm.Show()
    End Sub

    Private Sub btnTestPleaseReportShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestPleaseReportShow.Click
        ' Show is modeless, so every click opens another copy and the wizard stays usable.
        Dim objForm As New TutorialShowTestPleaseReport
        objForm.Show()
    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles documentation.LinkClicked
        ' Process.Start hands the address to the shell, which opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.vendor.example/Standards/Rules/RulestoSuccessfulProjects.aspx#TriageImportant")
    End Sub
End Class
