Imports System.Runtime.InteropServices
Imports System.IO

Namespace GalreZa
''' <summary>
''' Plays one wave file at a time from an unmanaged copy of its bytes. The copy lives in a shared
''' field until Stop or the next Play frees it.
''' </summary>
Public Class SimpleSound

    ' Flags for playSound function
    Private Const SND_ASYNC As Integer = &H1
    ''' <summary>
    ''' With SND_MEMORY, PlaySound treats its first argument as a pointer to a complete wave image
    ''' in memory rather than as a file name.
    ''' </summary>
    Private Const SND_MEMORY As Integer = &H4
    Private Const SND_LOOP As Integer = 8   ' loop the sound until next sndPlaySound
    Private Const SND_PURGE As Integer = &H40


    ' Declaration for PlaySound Windows API
    <DllImport("winmm.dll", EntryPoint:="PlaySound", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function PlaySound(ByVal pszSound As IntPtr, ByVal hModule As IntPtr, ByVal dwFlags As Integer) As Boolean
    End Function

    ' The wave sound data
    Private Shared m_hgData As IntPtr

    ''' <summary>
    ''' Any previous buffer is stopped and freed first, so at most one block is allocated at a time.
    ''' </summary>
    Public Shared Sub Play(ByVal Name As String, ByVal [Loop] As Boolean)

        Try
            ' Check if already playing
            If Not m_hgData.Equals(IntPtr.Zero) Then
                StopPlaying()
            End If


            ' open the sound file
            Dim str As Stream = New FileStream(Name, FileMode.Open, FileAccess.Read)
            Dim intLength As Integer = CInt(str.Length)

            ' Create a buffer for the sound tile
            Dim data(intLength - 1) As Byte
            ' Read the file data
            str.Read(data, 0, intLength)
            ' The file can be closed here because playback reads the unmanaged copy, not the
            ' stream.
            str.Close()

            ' Allocate memory for the sound
            m_hgData = Marshal.AllocHGlobal(intLength)

            ' Lock the memory and copy the sound to the memory
            Marshal.Copy(data, 0, m_hgData, intLength)

            ' Set the flags
            Dim wFlags As Integer = SND_MEMORY Or SND_ASYNC
            ' The flags are SND_MEMORY Or SND_ASYNC = 5, or 13 with SND_LOOP, which repeats the
            ' sound until Stop or another Play.
            If [Loop] Then
                wFlags = wFlags Or SND_LOOP
            End If

            ' Play the sound
            PlaySound(m_hgData, IntPtr.Zero, wFlags)

        Catch ioEx As IOException
            ' Rethrow the exception
            Throw ioEx
        Catch comEx As COMException
            ' Rethrow the exception
            Throw comEx
        Catch ex As ApplicationException
            ' Rethrow the exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' When no buffer is held this does nothing, so a second call after stopping is ignored.
    ''' </summary>
    Public Shared Sub [Stop]()
        If Not m_hgData.Equals(IntPtr.Zero) Then
            StopPlaying()
        End If
    End Sub

    ''' <summary>
    ''' Purging must come before freeing, because an asynchronous sound may still be reading
    ''' m_hgData. Zeroing it afterwards marks that nothing is held.
    ''' </summary>
    Private Shared Sub StopPlaying()
        ' Stop the current sound
        PlaySound(IntPtr.Zero, IntPtr.Zero, SND_PURGE)
        ' Free the allocated memory
        Marshal.FreeHGlobal(m_hgData)
        m_hgData = IntPtr.Zero
    End Sub
End Class
End Namespace
