Namespace GalreZa
Partial Public Class AllocatingIncidents

    ''' <summary>
    ''' Runs on both Click and Enter, so the tutorial also opens when the button gets focus, such as
    ''' by tabbing onto it. Each run creates a new non-modal window, and Show returns at once
    ''' without waiting for it to close.
    ''' </summary>
    Private Sub btnEstimatingShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEstimatingShow.Click, btnEstimatingShow.Enter
        Dim tutorialForm As New TutorialShowEsimateIncident
        tutorialForm.Show()
    End Sub

    Private Sub AllocatingIncidents_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load, Me.Enter, btnEstimatingShow.Enter
    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles documentation.LinkClicked
        ' Process.Start passes the address to the shell, which opens it in the user's default
        ' browser.
        System.Diagnostics.Process.Start("http://www.vendor.example/eXtremeEmails/ManageProjects.aspx")
    End Sub
End Class
End Namespace
