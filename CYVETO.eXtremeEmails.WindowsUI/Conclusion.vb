''' <summary>
''' Wizard page for release steps 11 to 13, shown as read-only instructions. Each Show Me button
''' opens its own tutorial window, and the handlers share no state.
''' </summary>
Public Class Conclusion
    Inherits CYVETO.eXtremeEmails.WindowsUI.WizardBase

    ''' <summary>
    ''' Step 13's button. Show is modeless, so every click opens another window while the wizard
    ''' stays usable.
    ''' </summary>
    Private Sub btnInstallPleaseShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallPleaseShow.Click
        Dim objForm As New TutorialShowNewVersionReport
        objForm.Show()
    End Sub

    ''' <summary>
    ''' Step 12's button, for renaming the release folder; it opens a new window on each click in
    ''' the same way.
    ''' </summary>
    Private Sub btnCompleteReleaseShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompleteReleaseShow.Click
        Dim objForm As New TutorialShowCompleteTheRelease
        objForm.Show()
    End Sub

    Private Sub linkVisitCYVETO_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.vendor.example/")
    End Sub

    Private Sub btnReleaseDebriefShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReleaseDebriefShow.Click
        ' Step 11's button, for the debrief; it too opens a fresh modeless window on each click.
        Dim objForm As New TutorialShowReleaseDebriefReport
        objForm.Show()
    End Sub

    Private Sub Conclusion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
