#Region "Imports"

Imports CalveRex.Configuration
Imports System.Configuration

#End Region

Namespace CalveRex
''' <summary>
''' Partial class that adds behaviour to the designer-built dialog and exposes the user's choice
''' through UserClickedYes once the dialog has closed.
''' </summary>
Public Class CheckPublicFolderMorningGoalsForm
#Region " Properties "

    Private mUserClickedYes As Boolean
    ''' <summary>
    ''' Both buttons have DialogResult set to Cancel in the designer, so this property, not
    ''' DialogResult, is what tells a Yes from a No.
    ''' </summary>
    Public Property UserClickedYes() As Boolean
        Get
            Return mUserClickedYes
        End Get
        Set(ByVal Value As Boolean)
            mUserClickedYes = Value
        End Set
    End Property

#End Region

#Region " Events "

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        UserClickedYes = False

        ' The setting is written on both branches, so leaving the box unchecked saves False and
        ' clears an earlier "don't ask again".
        Try
            If chkDontShow.Checked Then
                ShouldIgnoreMorningGoalsPublicFolder = True
            Else
                ShouldIgnoreMorningGoalsPublicFolder = False
            End If
        Catch ex As ConfigurationException
            'Check if it is because we couldn't access Settings.config
            If TypeOf ex.InnerException Is UnauthorizedAccessException Then
                ' Only a read-only or otherwise inaccessible settings file becomes a warning; the
                ' answer is already recorded and the dialog still closes, but the setting is not
                ' saved.
                MessageBox.Show("The Settings.Config File could not be accessed. Please check if it is read only and try again. You settings were not saved.", _
                                strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' Any other configuration failure leaves the handler, so Close is not reached.
                Throw ex
            End If
        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Same flow as btnNo_Click except that the answer recorded is True.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        UserClickedYes = True

        Try
            If chkDontShow.Checked Then
                ShouldIgnoreMorningGoalsPublicFolder = True
            Else
                ShouldIgnoreMorningGoalsPublicFolder = False
            End If
        Catch ex As ConfigurationException
            'Check if it is because we couldn't access Settings.config
            If TypeOf ex.InnerException Is UnauthorizedAccessException Then
                MessageBox.Show("The Settings.Config File could not be accessed. Please check if it is read only and try again. You settings were not saved.", _
                                strProductName & " " & strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Throw ex
            End If
        End Try

        Me.Close()
    End Sub

    Private Sub IconBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IconBox1.Click

    End Sub

    Private Sub txtText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtText.TextChanged

    End Sub

    Private Sub CheckPublicFolderMorningGoalsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

End Class
End Namespace
