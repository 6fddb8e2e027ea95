Option Strict On
Option Explicit On


Namespace GalreZa

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes every setting on Save, and each one not assigned since
        ''' it was loaded as an empty value, which later reads back as "" (ServerName,
        ''' WavesSoundFile and the other texts). Assigning each setting its own value first makes
        ''' Save write the value the setting has.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each setting As System.Configuration.SettingsProperty In Me.Properties
                Me(setting.Name) = Me(setting.Name)
            Next
        End Sub

    End Class

End Namespace
