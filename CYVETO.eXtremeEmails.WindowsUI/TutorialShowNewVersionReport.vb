''' <summary>
''' Show Me window for step 13 of the tutorial: sending the "New Version Released" email.
''' </summary>
Public Class TutorialShowNewVersionReport

    ''' <summary>
    ''' Runs on a click or on Enter, because btnOK is this form's AcceptButton.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
