Namespace GalreZa
''' <summary>
''' Asks before the incident form lets the user pick another destination folder for the email.
''' The caller reads UserClickedYes after ShowDialog. "Don't ask me again" with Yes sets
''' ShouldIgnoreMoveEmail, after which the folder picker opens without this question.
''' </summary>
Public Class CheckMoveEmailForm

    ''' <summary>
    ''' Starts as False, so a dialog closed without either button reads as No.
    ''' </summary>
    Private mUserClickedYes As Boolean
    Public Property UserClickedYes() As Boolean
        Get
            Return mUserClickedYes
        End Get
        Set(ByVal Value As Boolean)
            mUserClickedYes = Value
        End Set
    End Property

    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Me.UserClickedYes = True
        If Me.chkDontShow.Checked Then Configuration.ShouldIgnoreMoveEmail = True
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Me.UserClickedYes = False
        Me.Close()
    End Sub

    Private Sub CheckMoveEmailForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtText.Text = "The email will be moved to the folder you choose when the incident is saved." & Environment.NewLine & Environment.NewLine & "Do you want to choose another folder for it?"
    End Sub
End Class
End Namespace
