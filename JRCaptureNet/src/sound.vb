Friend Class sound
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySound" (ByVal data As IntPtr, ByVal hMod As IntPtr, ByVal hwFlags As Int32) As Int32
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_MEMORY As Integer = &H4
    Private Shared ClickSound As Byte()
    Private Shared Playing As System.Runtime.InteropServices.GCHandle

    ''' <summary>
    ''' Reads the embedded resource "&lt;assembly name&gt;.CAMERA.WAV" once for all instances.
    ''' </summary>
    Shared Sub New()
        Dim name As String
        name = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        Dim wavStream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(name + ".CAMERA.WAV")
        ReDim ClickSound(CInt(wavStream.Length))
        wavStream.Read(ClickSound, 0, CInt(wavStream.Length))
    End Sub

    Public Sub xplay()
        PlayWav(ClickSound)
    End Sub

    ''' <summary>
    ''' SND_MEMORY treats the array as a complete WAV image. SND_ASYNC returns at once, so the array
    ''' stays pinned while it plays: until the next sound, which stops it, has started.
    ''' </summary>
    Public Sub PlayWav(ByVal WavResource As Byte())
        Dim Played As System.Runtime.InteropServices.GCHandle = Playing
        Playing = System.Runtime.InteropServices.GCHandle.Alloc(WavResource, System.Runtime.InteropServices.GCHandleType.Pinned)
        PlaySound(Playing.AddrOfPinnedObject, IntPtr.Zero, SND_ASYNC + SND_MEMORY)
        If Played.IsAllocated Then Played.Free()
    End Sub
End Class
