' Loads the module from the program folder, initialises it, opens the file named as the only
' argument, prints version, length and size, adds a text overlay, plays and seeks to the middle,
' then tears everything down in reverse order. Exit code 0 means success, 2 a wrong argument
' count, and 1 a failed load or open.
Imports Un4seen.Bass.AddOn.Video

''' <summary>
''' The library's short example: loads BassVideo from this program's folder, opens the video file
''' named on the command line, shows what it knows of it, plays and seeks it, and frees it all.
''' </summary>
Public Module Example

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.WriteLine("usage: Example.exe VIDEOFILE")
            Return 2
        End If
        ' OrElse skips Init when the load fails.
        If Not BassVideo.LoadMe(AppDomain.CurrentDomain.BaseDirectory) OrElse Not BassVideo.BASS_Video_Init() Then
            Console.WriteLine("BassVideo could not be loaded")
            Return 1
        End If
        Dim stream As Integer = BassVideo.BASS_Video_StreamCreateFile(args(0), BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero)
        If stream = 0 Then
            Console.WriteLine("cannot open {0}: {1}", args(0), BassVideo.BASS_Video_ErrorGetCode())
            BassVideo.FreeMe()
            Return 1
        End If
        Dim length As Double = BassVideo.BASS_Video_GetLength(stream)
        Dim info As BASS_VIDEO_INFO = BassVideo.BASS_Video_GetInfo(stream)
        Console.WriteLine("BassVideo {0}", BassVideo.BASS_Video_GetVersion(4))
        Console.WriteLine("length: {0} s", length)
        Console.WriteLine("video: {0} x {1}, {2}", info.width, info.height, info.mediaType)
        Dim text As Integer = BassVideo.BASS_Video_AddText(stream, IO.Path.GetFileName(args(0)), 10, 10, "Arial", 16, 0, Color.White, FontStyle.Bold)
        Console.WriteLine("text overlay: {0}", text)
        BassVideo.BASS_Video_Play(stream)
        ' Seeks to half the length: a 10 s clip prints 5 s.
        BassVideo.BASS_Video_SetPosition(stream, length / 2)
        Console.WriteLine("playing at: {0} s", BassVideo.BASS_Video_GetPosition(stream))
        BassVideo.BASS_Video_Stop(stream)
        BassVideo.BASS_Video_RemoveText(stream, text)
        ' Teardown runs in the reverse order of setup, with FreeMe last, after the library is
        ' freed.
        BassVideo.BASS_Video_StreamFree(stream)
        BassVideo.BASS_Video_Free()
        BassVideo.FreeMe()
        Return 0
    End Function

End Module
