Namespace GalreZa
Partial Public Class AllocatingIncidents

    ''' <summary>
    ''' Runs on Click only (a click also gives the button focus, so handling Enter as well opened
    ''' two windows). Each run creates a new non-modal window, and Show returns at once without
    ''' waiting for it to close.
    ''' </summary>
    Private Sub btnEstimatingShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEstimatingShow.Click
        Dim tutorialForm As New TutorialShowEsimateIncident
        tutorialForm.Show()
    End Sub

    Private Sub AllocatingIncidents_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load, Me.Enter, btnEstimatingShow.Enter
    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles documentation.LinkClicked
        ' OpenURL passes the address to the system's opener, which opens it in the user's default
        ' browser.
        basCYVETOUtils.OpenURL("http://www.vendor.example/eXtremeEmails/ManageProjects.aspx")
    End Sub
End Class
End Namespace
