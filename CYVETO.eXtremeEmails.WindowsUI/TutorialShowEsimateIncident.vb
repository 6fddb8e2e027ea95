''' <summary>
''' Closes the estimate help window on an OK click or on Enter, btnOK being its AcceptButton.
''' </summary>
Public Class TutorialShowEsimateIncident

#Region "Code"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

#End Region

End Class
