Namespace CalveRex
''' <summary>
''' Pairs the winmm sndPlaySound import with one helper that turns a relative path into a full one
''' and starts playback without waiting for it to finish.
''' </summary>
Module CYVETOSound
#Region "Private Declares"
    ''' <summary>
    ''' Plays a specified sound for Windows.
    ''' http://msdn.microsoft.com/library/default.asp?url=/library/en-us/multimed/htm/_win32_sndplaysound.asp
    ''' </summary>
    ''' <param name="lpszSoundName">Points to a null-terminated string specifying the name of 
    ''' the sound to play. If this parameter is NULL, any currently playing waveform sound is stopped.</param>
    ''' <param name="uFlags"> Flags for playing the sound. This parameter can be a combination of these 
    ''' values: SND_APPLICATION, SND_ASYNC, SND_FILENAME, SND_LOOP, SND_MEMORY, SND_NODEFAULT, SND_NOSTOP</param>
    ''' <returns>
    ''' If the function succeeds, the return value is nonzero. 
    ''' If the function fails, the return value is zero. 
    ''' </returns>
    ''' <remarks>
    ''' This command is used in conjunction with SND_ASYNC (below)
    ''' </remarks>
    <System.Runtime.InteropServices.DllImport("winmm.dll", EntryPoint:="sndPlaySound")> _
    Public Function sndPlaySound(ByVal lpszSoundName As String, ByVal uFlags As Integer) As Integer
    End Function
    ''' <summary>
    '''  Value indicating that the sound is played asynchronously, so the 
    ''' function returns immediately after beginning the sound.
    ''' </summary>
    Private Const SND_ASYNC As Long = &H1
#End Region
    ''' <summary>
    ''' Plays a sound file located relative to the application folder
    ''' </summary>
    ''' <param name="soundFile">Path of the .wav file, relative to the application folder</param>
    Public Sub playSound(ByVal soundFile As String)
        ' BaseDirectory is the folder the application domain loads from, so the file is found
        ' there whatever the current working directory is. Path.Combine returns the second
        ' argument unchanged when it is already rooted: "Sounds\new.wav" becomes BaseDirectory
        ' plus "Sounds\new.wav", while "C:\x.wav" stays "C:\x.wav".
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        'Get the full path
        soundFile = System.IO.Path.Combine(root, soundFile)
        ' With SND_ASYNC the call returns as soon as playback begins. The result (zero on failure)
        ' is ignored, so a missing file raises no error here.
        sndPlaySound(soundFile, SND_ASYNC)
    End Sub

End Module
End Namespace
