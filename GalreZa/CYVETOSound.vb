Imports System.Windows.Forms
Imports System.IO

Namespace GalreZa
Module CYVETOSound

    Declare Function sndPlaySound Lib "winmm.dll" Alias "sndPlaySound" (ByVal lpszSoundName As String, ByVal uFlags As Integer) As Integer
    Const SND_ASYNC = &H1L

    ''' <summary>
    ''' soundFile is taken relative to the add-in's base directory, e.g. "done.wav" becomes
    ''' BaseDirectory\done.wav. SND_ASYNC returns before playback ends.
    ''' </summary>
    Public Sub playSound(ByVal soundFile As String)
        Dim AppFolder As String = System.AppDomain.CurrentDomain.BaseDirectory
        soundFile = Path.Combine(AppFolder, soundFile)
        sndPlaySound(soundFile, SND_ASYNC)
    End Sub

End Module
End Namespace
