''' <summary>
''' Show Me window for step 6 of the tutorial: applying the view that shows estimates and custom columns.
''' </summary>
Public Class TutorialShowApplyView

    ''' <summary>
    ''' Runs on a click or on Enter, because btnOK is this form's AcceptButton.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
