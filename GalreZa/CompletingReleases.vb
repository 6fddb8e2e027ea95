Namespace GalreZa
Partial Public Class CompletingReleases

    Private Sub btnCompleteIncidentShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tutorialForm As New TutorialShowCompleteIncident
        tutorialForm.Show()
    End Sub

    ''' <summary>
    ''' Each click builds a fresh tutorial window rather than reusing an open one, so repeated
    ''' clicks stack several windows. Show is non-modal, so this wizard page stays usable behind it.
    ''' </summary>
    Private Sub btnTestPleaseReportShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestPleaseReportShow.Click
        Dim tutorialForm As New TutorialShowTestPleaseReport
        tutorialForm.Show()
    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles documentation.LinkClicked
        ' The shell opens the address in the default browser. The part after the hash sign asks
        ' the browser to scroll to a named section of that page.
        basCYVETOUtils.OpenURL("http://www.vendor.example/Standards/Rules/RulestoSuccessfulProjects.aspx#TriageImportant")
    End Sub
End Class
End Namespace
