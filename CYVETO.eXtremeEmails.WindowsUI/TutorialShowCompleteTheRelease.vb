''' <summary>
''' Closes the release-completion help window when OK is clicked, or when Enter is pressed, since
''' btnOK is the AcceptButton.
''' </summary>
Public Class TutorialShowCompleteTheRelease

#Region "Code"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

#End Region

End Class
