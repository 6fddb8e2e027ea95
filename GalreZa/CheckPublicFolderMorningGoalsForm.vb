Namespace GalreZa
Public Class CheckPublicFolderMorningGoalsForm

    ''' <summary>
    ''' Starts as False, so a dialog closed without either button reads as No.
    ''' </summary>
    Private mUserClickedYes As Boolean
    ''' <summary>
    ''' Both buttons carry DialogResult Cancel, so the ShowDialog result cannot tell them apart;
    ''' callers read this property instead.
    ''' </summary>
    Public Property UserClickedYes() As Boolean
        Get
            Return mUserClickedYes
        End Get
        Set(ByVal Value As Boolean)
            mUserClickedYes = Value
        End Set
    End Property

    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click

        ' The answer is set before the save, so it holds even when saving the setting fails.
        Me.UserClickedYes = False
        Try
            ' The checkbox state is always written, so leaving it unchecked clears an ignore flag
            ' saved earlier.
            If Me.chkDontShow.Checked Then
                Configuration.ShouldIgnoreMorningGoalsPublicFolder = True
            Else
                Configuration.ShouldIgnoreMorningGoalsPublicFolder = False
            End If
        Catch eConfig As System.Configuration.ConfigurationException
            ' Only a configuration error caused by denied access, such as a read-only settings
            ' file, is reported and swallowed; any other configuration error propagates and skips
            ' Close.
            If TypeOf eConfig.InnerException Is System.UnauthorizedAccessException Then
                MessageBox.Show("The Settings.Config File could not be accessed. Please check if it is read only and try again. You settings were not saved.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Throw eConfig
            End If
        End Try
        Me.Close()

    End Sub

    ''' <summary>
    ''' Mirrors btnNo_Click; only the recorded answer differs.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click

        Me.UserClickedYes = True
        Try
            If Me.chkDontShow.Checked Then
                Configuration.ShouldIgnoreMorningGoalsPublicFolder = True
            Else
                Configuration.ShouldIgnoreMorningGoalsPublicFolder = False
            End If
        Catch eConfig As System.Configuration.ConfigurationException
            If TypeOf eConfig.InnerException Is System.UnauthorizedAccessException Then
                MessageBox.Show("The Settings.Config File could not be accessed. Please check if it is read only and try again. You settings were not saved.", basGlobals.strProductName & " " & basGlobals.strVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Throw eConfig
            End If
        End Try
        Me.Close()

    End Sub

    Private Sub IconBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconBox1.Click

    End Sub

    Private Sub txtText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtText.TextChanged

    End Sub

    ''' <summary>
    ''' Text, layout and icon come from the designer resources, so loading needs no code.
    ''' </summary>
    Private Sub CheckPublicFolderMorningGoalsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
