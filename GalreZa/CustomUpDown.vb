Namespace GalreZa

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' Because for some reason I am totally exhausted
    ''' and the guy I hate is upside down when he should be upside up.
    ''' So, just simply "flip it"
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Class CustomUpDown
        Inherits EdwardForgacs.Components.WindowsUI.ThemedNumericUpDown

#Region " Overrides "

        ''' <summary>
        ''' Each override runs the base class's opposite step, so a down press calls the base up
        ''' step; changing only one override would make both buttons move the same way.
        ''' </summary>
        Public Overrides Sub DownButton()
            MyBase.UpButton()
        End Sub

        ''' <summary>
        ''' Mirror of DownButton: an up press runs the base down step.
        ''' </summary>
        Public Overrides Sub UpButton()
            MyBase.DownButton()
        End Sub

#End Region

    End Class

End Namespace
