Public Class AllocatingIncidents

    ''' <summary>
    ''' A new non-modal window opens each time the button is clicked.
    ''' </summary>
    Private Sub btnEstimatingShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEstimatingShow.Click
        Dim tsei As New TutorialShowEsimateIncident
        tsei.Show()
    End Sub

    Private Sub AllocatingIncidents_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load, Me.Enter, btnEstimatingShow.Enter

    End Sub

    Private Sub documentation_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles documentation.LinkClicked
        ' Opens the product documentation page through the shell, which uses the default browser.
        System.Diagnostics.Process.Start("http://www.vendor.example/products/ManageProjects.aspx")
    End Sub

End Class
