''' <summary>
''' Closes the incident-completion help window; btnOK_Click_1 takes the OK button's Click through
''' Handles, and Enter also fires it because btnOK is the AcceptButton.
''' </summary>
Public Class TutorialShowCompleteIncident

#Region "Code"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub pnlCompleteIncident_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

#End Region

    Private Sub btnOK_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
