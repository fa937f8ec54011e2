' Exercises the BassVideo wrapper end to end on AVI headers written into a temporary folder per
' test. Each test gets its own instance, so the constructor writes a fresh clip.avi and Dispose
' frees the library state and deletes the folder. Open and OpenDvd build streams from that clip
' and folder. Unload clears the shared module handle so LoadMe truly loads again, and Named
' collects enumerated devices by name. Each error code is read straight after the call it is meant
' to describe.
Imports V = Un4seen.Bass.AddOn.Video.BassVideo

''' <summary>
''' Runs the wrapper on the stand-ins for BassVideo.dll and kernel32.dll. The video sources are
''' AVI main headers that the tests write: 250 frames of 40 ms at 320 x 240.
''' </summary>
Public Class BassVideoTests
    Implements IDisposable

    ''' <summary>
    ''' Base directory of the test run, where LoadMe is expected to find the module.
    ''' </summary>
    Private ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' A randomly named folder under the system temp path, created while the field is initialised
    ''' so that it exists before the constructor body writes into it; Dispose deletes it with
    ''' everything inside.
    ''' </summary>
    Private ReadOnly Temp As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    Private ReadOnly Clip As String = IO.Path.Combine(Temp, "clip.avi")
    Private ReadOnly Opened As New List(Of Integer)

    ''' <summary>
    ''' Writes the clip before the test body runs, so Open, AddFile and CaptureBitmap always find
    ''' it.
    ''' </summary>
    Public Sub New()
        IO.File.WriteAllBytes(Clip, AviHeader())
    End Sub

    ''' <summary>
    ''' Calls BASS_Video_Free first, which InitConfigAndFree shows leaves earlier handles invalid,
    ''' then deletes the folder with the graph, bitmap, bookmark and encoder files that tests write
    ''' there.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        V.BASS_Video_Free()
        IO.Directory.Delete(Temp, True)
    End Sub

    ''' <summary>
    ''' Builds an AVI header: a RIFF chunk holding an AVI list whose hdrl list has an avih chunk
    ''' with the main header. Write(Integer) emits four little-endian bytes and each ASCII char
    ''' becomes one byte, so the tags line up with the standard layout; the RIFF and LIST sizes are
    ''' left 0.
    ''' </summary>
    Private Shared Function AviHeader() As Byte()
        Dim data As New IO.MemoryStream()
        Dim writer As New IO.BinaryWriter(data)
        writer.Write("RIFF".ToCharArray()) : writer.Write(0) : writer.Write("AVI LIST".ToCharArray()) : writer.Write(0)
        writer.Write("hdrlavih".ToCharArray()) : writer.Write(56)
        ' The ten values follow the avih field order: 40000 microseconds per frame, 250 total
        ' frames, one stream, 320 wide and 240 high. Worked length: 250 × 40000 µs = 10 000 000 µs
        ' = 10 s, the 10.0 the tests expect.
        For Each value In {40000, 0, 0, 0, 250, 0, 1, 0, 320, 240}
            writer.Write(value)
        Next
        Return data.ToArray()
    End Function

    ''' <summary>
    ''' proc defaults to Nothing, so only callers that pass one receive open notifications.
    ''' </summary>
    Private Function Open(Optional ByVal proc As VIDEOPROC = Nothing) As Integer
        Return V.BASS_Video_StreamCreateFile(Clip, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, proc, IntPtr.Zero)
    End Function

    Private Function OpenDvd() As Integer
        ' The temp folder itself serves as the DVD source.
        Return V.BASS_Video_DVD_StreamCreate(Temp, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero)
    End Function

    ''' <summary>
    ''' Frees the module and sets the shared handle back to 0, as UtilsAddOn.FreeLib asks of a
    ''' caller that wants LoadMe to load again.
    ''' </summary>
    Private Shared Sub Unload()
        V.FreeMe()
        GetType(V).GetField("_myModuleHandle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Runs an enumeration with a callback that maps each reported ANSI name to its pointer and
    ''' returns True; the enumeration itself must return True. Dictionary.Add throws on a repeated
    ''' name, so two devices with the same name fail the test.
    ''' </summary>
    Private Shared Function Named(ByVal enumerate As Func(Of FILTERENCODERPROC, Boolean)) As Dictionary(Of String, IntPtr)
        Dim found As New Dictionary(Of String, IntPtr)
        Assert.True(enumerate(Function(filter, name, guid, user)
                                  found.Add(Marshal.PtrToStringAnsi(name), filter)
                                  Return True
                              End Function))
        Return found
    End Function

    <Fact>
    Public Sub LoadMeAndFreeMe()
        ' Every load is preceded by Unload, so the module is really loaded rather than found
        ' already held from an earlier test.
        Unload()
        Assert.True(V.LoadMe())
        Assert.True(V.FreeMe())
        Unload()
        Assert.True(V.LoadMe(Folder))
        Assert.True(V.FreeMe())
        Unload()
        ' The temp folder holds no module, so loading from it fails; FreeMe afterwards still
        ' returns True.
        Assert.False(V.LoadMe(Temp))
        Assert.True(V.FreeMe())
    End Sub

    <Fact>
    Public Sub LoadMeAfterFreeMeKeepsTheFreedHandle()
        ' Unload runs only at the start and end: FreeMe and the second LoadMe run without a reset,
        ' and the final Unload leaves the handle cleared for other tests.
        Unload()
        Assert.True(V.LoadMe(Folder))
        Assert.True(V.FreeMe())
        Assert.True(V.LoadMe(Folder))
        ' Without the reset, this FreeMe reports False even though LoadMe reported True.
        Assert.False(V.FreeMe())
        Unload()
    End Sub

    <Fact>
    Public Sub InitConfigAndFree()
        Assert.True(V.BASS_Video_Init())
        ' The packed version; GetVersionUnpacksAndClampsTheFieldCount and the example show the
        ' unpacked form 2.4.1.5.
        Assert.Equal(&H2040105, V.BASS_Video_GetVersion())
        V.BASS_Video_SetConfig(BASSVIDEOConfig.BassVideo_Config_Renderer, BASSVIDEOOption.BassVideo_EVR)
        V.BASS_Video_SetConfig(BASSVIDEOConfig.BassVideo_Config_WMASF_READER, 1)
        Assert.Equal(BASSVIDEOOption.BassVideo_EVR, CType(V.BASS_Video_GetConfig(BASSVIDEOConfig.BassVideo_Config_Renderer), BASSVIDEOOption))
        Assert.Equal(1, V.BASS_Video_GetConfig(BASSVIDEOConfig.BassVideo_Config_WMASF_READER))
        ' Opened after Init and before Free, so the refusal below comes from Free invalidating the
        ' handle.
        Dim stream = Open()
        V.BASS_Video_Free()
        Assert.False(V.BASS_Video_Play(stream))
        Assert.Equal(BASSVIDEOError.BASSVIDEO_ERROR_INVALID_HANDLE, V.BASS_Video_ErrorGetCode())
    End Sub

    <Fact>
    Public Sub GetVersionUnpacksAndClampsTheFieldCount()
        ' The field count is clamped into 2 to 4: 0 still gives major.minor and 7 gives all four
        ' fields.
        Assert.Equal(New Version(2, 0), V.BASS_Video_GetVersion(0))
        Assert.Equal(New Version(2, 4), V.BASS_Video_GetVersion(2))
        Assert.Equal(New Version(2, 4, 1), V.BASS_Video_GetVersion(3))
        Assert.Equal(New Version(2, 4, 1, 5), V.BASS_Video_GetVersion(7))
    End Sub

    <Fact>
    Public Sub OpenAndFreeStreams()
        Dim actions As New List(Of BASSVIDEOAction)
        ' Records every action reported for any stream created with this proc.
        Dim proc As VIDEOPROC = Sub(handle, action, param1, param2, user) actions.Add(action)
        Dim file = Open(proc)
        Assert.Equal(10.0, V.BASS_Video_GetLength(file))
        ' AddFile appends the clip to the same stream and returns that stream's handle, so the
        ' length doubles from 10 to 20 s.
        Assert.Equal(file, V.BASS_Video_AddFile(file, Clip, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
        Assert.Equal(20.0, V.BASS_Video_GetLength(file))
        Dim url = V.BASS_Video_StreamCreateURL("http://localhost/clip.avi", BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, proc, IntPtr.Zero)
        Dim bytes = AviHeader()
        ' Pinning keeps the GC from moving the array while native code reads from its address; the
        ' pin is held only for the create call, and the length is read after it is released.
        Dim pinned = GCHandle.Alloc(bytes, GCHandleType.Pinned)
        Dim memory = V.BassVideo_StreamCreateFileMemory(pinned.AddrOfPinnedObject(), bytes.Length, BASSVIDEOType.BASSVIDEO_MEDIA_UNKNOWN, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero)
        pinned.Free()
        Assert.Equal(10.0, V.BASS_Video_GetLength(memory))
        Dim calls As New List(Of String)
        Dim source As New IO.MemoryStream(bytes)
        ' Four callbacks in the order close, length, read, seek; each of the first three records
        ' its name so the order of calls can be checked.
        Dim procs As New BASS_FILEPROCS(Sub(user) calls.Add("close"),
                                        Function(user)
                                            calls.Add("length")
                                            Return source.Length
                                        End Function,
                                        Function(buffer, length, user)
                                            calls.Add("read")
                                            ' Reads up to length bytes from the managed stream
                                            ' into a scratch array and copies only the bytes
                                            ' actually read into the native buffer; count tells
                                            ' the caller how many arrived, 0 at the end of the
                                            ' stream.
                                            Dim chunk(length - 1) As Byte
                                            Dim count = source.Read(chunk, 0, length)
                                            Marshal.Copy(chunk, 0, buffer, count)
                                            Return count
                                        End Function,
                                        Function(offset, user) True)
        Dim userFile = V.BASS_Video_StreamCreateFileUser(procs, BASSVIDEOType.BASSVIDEO_MEDIA_AVI, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, proc, IntPtr.Zero)
        Assert.Equal(10.0, V.BASS_Video_GetLength(userFile))
        Dim dvd = OpenDvd()
        ' Only file, url and userFile were created with proc, so exactly three OpenDone actions
        ' are expected; AddFile, memory and the DVD passed Nothing.
        Assert.Equal(Enumerable.Repeat(BASSVIDEOAction.BassVideo_OpenDone, 3), actions)
        ' All five creates must succeed with different handles: zeros are dropped before the
        ' distinct values are counted.
        Assert.Equal(5, {file, url, memory, userFile, dvd}.Where(Function(handle) handle <> 0).Distinct().Count())
        V.BASS_Video_StreamFree(userFile)
        ' One length, one read, and close only once the stream is freed.
        Assert.Equal({"length", "read", "close"}, calls)
        V.BASS_Video_StreamFree(file)
        ' A freed handle is refused.
        Assert.False(V.BASS_Video_Play(file))
    End Sub

    <Fact>
    Public Sub MissingSourcesAreRefusedWithAnErrorCode()
        ' Each source here is missing, empty or lacks callbacks, and every create must return 0.
        Assert.Equal(0, V.BASS_Video_StreamCreateFile(IO.Path.Combine(Temp, "missing.avi"), BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
        ' A missing file reports the unknown error.
        Assert.Equal(BASSVIDEOError.BASSVIDEO_ERROR_UNKNOW, V.BASS_Video_ErrorGetCode())
        Assert.Equal(0, V.BASS_Video_StreamCreateURL("", BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
        Assert.Equal(0, V.BassVideo_StreamCreateFileMemory(IntPtr.Zero, 0, BASSVIDEOType.BASSVIDEO_MEDIA_AVI, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
        ' A Nothing BASS_FILEPROCS is refused with NULL_CALLBACK.
        Assert.Equal(0, V.BASS_Video_StreamCreateFileUser(Nothing, BASSVIDEOType.BASSVIDEO_MEDIA_AVI, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
        Assert.Equal(BASSVIDEOError.BASSVIDEO_ERROR_NULL_CALLBACK, V.BASS_Video_ErrorGetCode())
        Assert.Equal(0, V.BASS_Video_DVD_StreamCreate(IO.Path.Combine(Temp, "missing"), BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
    End Sub

    <Fact>
    Public Sub Playback()
        Dim stream = Open()
        ' VB's And on Booleans evaluates both sides, so Play, Pause and Stop all run and all must
        ' succeed; the same holds for every And chain in these tests.
        Assert.True(V.BASS_Video_Play(stream) And V.BASS_Video_Pause(stream) And V.BASS_Video_Stop(stream))
        ' One 40 ms frame step from 9.98 s must end on 10.0 s, the clip's length, compared to six
        ' decimal places.
        Assert.True(V.BASS_Video_SetPosition(stream, 9.98))
        Assert.True(V.BASS_Video_FrameStep(stream))
        Assert.Equal(10.0, V.BASS_Video_GetPosition(stream), 6)
        Dim code As BASSVIDEOEvent, param1, param2 As Integer
        ' A timeout of 0 returns at once: the first call yields the step-complete event and the
        ' second finds none left.
        Assert.True(V.BASS_Video_GetEvent(stream, code, param1, param2, 0))
        Assert.Equal(BASSVIDEOEvent.EC_STEP_COMPLETE, code)
        Assert.False(V.BASS_Video_GetEvent(stream, code, param1, param2, 0))
        Assert.True(V.BASS_Video_SetEndPosition(stream, 8.0) And V.BASS_Video_SetVolume(stream, 50))
        ' A local file is expected to report full buffering.
        Assert.Equal(100, V.BASS_Video_GetCurrentBuffering(stream))
        Assert.True(V.BASS_Video_SetTempoEnable(stream, True) And V.BASS_Video_SetTempoValue(stream, 20))
        Assert.True(V.BASS_Video_SetPitchEnable(stream, True) And V.BASS_Video_SetPitchValue(stream, -3))
        Assert.True(V.BASS_Video_GetTempoEnable(stream) And V.BASS_Video_GetPitchEnable(stream))
        Assert.Equal({20, -3}, {V.BASS_Video_GetTempoValue(stream), V.BASS_Video_GetPitchValue(stream)})
        Assert.NotEqual(0, V.BASS_Video_SetChannel(stream, 7))
        ' Window handle, message and instance are arbitrary numbers; only the success result is
        ' checked.
        Assert.True(V.BASS_Video_SetEventNotify(stream, New IntPtr(5), &H8001, 3))
    End Sub

    <Fact>
    Public Sub VideoWindows()
        Dim stream = Open()
        Dim rect As New Rectangle(0, 0, 320, 240)
        ' Window handles 11, 12 and 13 are plain numbers; the test only checks that they are kept
        ' and handed back by index, 0 for the first window added.
        Assert.True(V.BASS_Video_AddVideo(stream, New IntPtr(11), rect, BASSVIDEOFlag.BASSVIDEO_AUTO_RESIZE))
        Assert.True(V.BASS_Video_AddVideo(stream, New IntPtr(12), 0, 0, 160, 120, BASSVIDEOFlag.BASSVIDEO_DEFAULT))
        ' Replaces the window at index 1, so GetVideoWindow(stream, 1) returns 13 below.
        V.BASS_Video_SetVideoWindow(stream, New IntPtr(13), rect, 1)
        V.BASS_Video_WindowResize(stream, rect, 0)
        ' The lParam packs x = 10 in the low word and y = 20 in the high word: 20 << 16 Or 10 =
        ' 1310730.
        V.BASS_Video_WindowMove(stream, 3, 0, (20 << 16) Or 10, 0)
        Dim painted As New List(Of IntPtr)
        Dim draw As VIDEODRAWPROC = Sub(handle, dc, user) painted.Add(dc)
        ' The draw callback receives the device context passed to Repaint, so painting records 99.
        Assert.True(V.BASS_Video_SetDrawCallback(stream, draw, IntPtr.Zero))
        V.BASS_Video_Repaint(stream, New IntPtr(11), New IntPtr(99), 0)
        Assert.Equal({New IntPtr(99)}, painted)
        Assert.Equal(New IntPtr(13), V.BASS_Video_GetVideoWindow(stream, 1))
        V.BASS_Video_CloseWindow(stream, 0)
        V.BASS_Video_CloseWindow(stream, 1)
        ' After windows 0 and 1 are closed, index 0 holds no window.
        Assert.Equal(IntPtr.Zero, V.BASS_Video_GetVideoWindow(stream, 0))
        ' Re-adding index 1 works once; a second try on the already re-added window fails.
        Assert.True(V.BASS_Video_ReAddVideo(stream, 1))
        Assert.False(V.BASS_Video_ReAddVideo(stream, 1))
        ' The call without an index must succeed and put window 11 back at index 0.
        Assert.True(V.BASS_Video_ReAddVideo(stream))
        Assert.Equal(New IntPtr(11), V.BASS_Video_GetVideoWindow(stream, 0))
        Assert.NotEqual(0, V.BASS_Video_SetRatio(stream, BASSVIDEORatio.R169, 0, 0))
        Dim cMax, cMin, cDef As Single
        Assert.True(V.BASS_Video_GetColorRange(stream, BASSVIDEOColor.COLOR_Hue, 0, 0, cMax, cMin, cDef))
        ' Hue runs from -180 to 180 with default 0; 90 lies inside that range and 200 outside it.
        Assert.Equal({180.0F, -180.0F, 0.0F}, {cMax, cMin, cDef})
        Assert.True(V.BASS_Video_SetColor(stream, BASSVIDEOColor.COLOR_Hue, 90, 0, 0))
        Assert.False(V.BASS_Video_SetColor(stream, BASSVIDEOColor.COLOR_Hue, 200, 0, 0))
        ' Colour 0 is no valid mode and reports INVALID_COLOR_MODE.
        Assert.False(V.BASS_Video_SetColor(stream, CType(0, BASSVIDEOColor), 1, 0, 0))
        Assert.Equal(BASSVIDEOError.BASSVIDEO_ERROR_INVALID_COLOR_MODE, V.BASS_Video_ErrorGetCode())
    End Sub

    <Fact>
    Public Sub TextOverlays()
        Dim stream = Open()
        ' Text ids count up from 1 on this stream, so the two overlays get 1 and 2.
        Dim first = V.BASS_Video_AddText(stream, "title", 10, 10, "Arial", 16, 0, Color.Red, FontStyle.Bold Or FontStyle.Underline)
        Dim second As Integer
        ' The font is disposed straight after AddText, before the overlay is removed.
        Using font As New Font(FontFamily.GenericSansSerif, 12)
            second = V.BASS_Video_AddText(stream, "credits", 10, 40, font, Color.White)
        End Using
        Assert.Equal({1, 2}, {first, second})
        Assert.True(V.BASS_Video_RemoveText(stream, first))
        ' Removing an id a second time fails.
        Assert.False(V.BASS_Video_RemoveText(stream, first))
        Assert.True(V.BASS_Video_RemoveText(stream, second))
    End Sub

    <Fact>
    Public Sub InformationAndSnapshots()
        Dim stream = Open()
        Dim info = V.BASS_Video_GetInfo(stream)
        Assert.Equal({320, 240, BASSVIDEOType.BASSVIDEO_MEDIA_AVI}, {info.width, info.height, info.mediaType})
        Dim frame = V.BASS_Video_GetFrameInfo(stream)
        Assert.Equal({320, 240, BASSVIDEOFormat.VIDEOTYPE_RGB32}, {frame.width, frame.height, frame.format})
        Dim height, width As Integer
        ' Height comes before width, so the pair reads back as 240, 320.
        V.BASS_Video_GetVideoInfo(stream, height, width)
        Assert.Equal({240, 320}, {height, width})
        Assert.NotEqual(IntPtr.Zero, V.BASS_Video_GetGraph(stream))
        Dim graph = IO.Path.Combine(Temp, "graph.txt")
        Assert.True(V.BASS_Video_SaveGraphFile(stream, graph))
        ' The saved graph text must name the clip as its source.
        Assert.Contains("source=" & Clip, IO.File.ReadAllText(graph))
        Dim snapshot = IO.Path.Combine(Temp, "snapshot.bmp")
        ' Captures the frame at 1 s of the clip into a bitmap file without opening a stream.
        Assert.True(V.BASS_Video_CaptureBitmap(Clip, 1.0, snapshot))
        ' GDI+ holds the file open while the Bitmap lives, so it is disposed before the same path
        ' is reused.
        Using image As New Bitmap(snapshot)
            Assert.Equal(New Size(320, 240), image.Size)
        End Using
        Assert.False(V.BASS_Video_CaptureBitmap(IO.Path.Combine(Temp, "missing.avi"), 1.0, snapshot))
        Dim found As New Dictionary(Of String, IntPtr)
        ' The callback stores each filter's ANSI name with its pointer and returns True; the keys
        ' are then compared as a sequence with the four expected names.
        Assert.True(V.BASS_Video_EnumFilter(stream, Function(handle, name, filter, user)
                                                        found.Add(Marshal.PtrToStringAnsi(name), filter)
                                                        Return True
                                                    End Function, IntPtr.Zero))
        Assert.Equal({"File Source", "Video Decoder", "Video Renderer", "Audio Renderer"}, found.Keys)
        ' The pointers found above pick the filter: the decoder has a property page, the file
        ' source does not.
        Assert.True(V.BASS_Video_HasFilterPropertyPage(stream, found("Video Decoder"), BASSVIDEOFlag.BASSVIDEO_DEFAULT))
        Assert.True(V.BASS_Video_ShowFilterPropertyPage(stream, found("Video Decoder"), IntPtr.Zero, BASSVIDEOFlag.BASSVIDEO_DEFAULT))
        Assert.False(V.BASS_Video_HasFilterPropertyPage(stream, found("File Source"), BASSVIDEOFlag.BASSVIDEO_DEFAULT))
        Assert.Equal(BASSVIDEOError.BASSVIDEO_ERROR_DOESNT_HAVE_PROPERTY_PAGE, V.BASS_Video_ErrorGetCode())
    End Sub

    <Fact>
    Public Sub LookupsGiveNothingOnFailure()
        ' Handle 0, which failed creates return, gives Nothing from both info lookups instead of a
        ' structure.
        Assert.Null(V.BASS_Video_GetInfo(0))
        Assert.Null(V.BASS_Video_GetFrameInfo(0))
        ' With two audio codecs and two formats, as Encoding counts them, codec 5 and format 2 lie
        ' past the end; with three audio languages, 3 does too.
        Assert.Null(V.BASS_Video_EncoderGetWMSetting(BASSVIDEOEncoderType.EncoderType_Audio, 5))
        Assert.Null(V.BASS_Video_EncoderGetWMSetting(BASSVIDEOEncoderType.EncoderType_Audio, 0, 2))
        Assert.Null(V.BASS_Video_DVD_GetAudioLanguage(OpenDvd(), 3))
    End Sub

    <Fact>
    Public Sub DvdNavigation()
        Dim dvd = OpenDvd()
        ' The DVD has three titles, and title 2 has two chapters.
        Assert.Equal(3, V.BASS_Video_DVD_GetTitleCount(dvd))
        Assert.Equal(2, V.BASS_Video_DVD_GetChapterCount(dvd, 2))
        Assert.True(V.BASS_Video_DVD_Play(dvd, 1, 2, 30.0))
        ' 30 s into chapter 2 of title 1 is expected to read back as position 330 s.
        Assert.Equal(330.0, V.BASS_Video_GetPosition(dvd))
        Assert.True(V.BASS_Video_DVD_PlayChapterAndStop(dvd, 1, 2, 2))
        Assert.True(V.BASS_Video_DVD_PlayNextChapter(dvd))
        ' PlayNextChapter succeeds once and then has no chapter left.
        Assert.False(V.BASS_Video_DVD_PlayNextChapter(dvd))
        Assert.True(V.BASS_Video_DVD_RePlayChapter(dvd))
        Assert.Equal(600.0, V.BASS_Video_GetPosition(dvd))
        ' Mouse clicks are refused until a menu is shown.
        Assert.False(V.BASS_Video_DVD_MouseClick(dvd, IntPtr.Zero))
        Assert.True(V.BASS_Video_DVD_ShowMenu(dvd) And V.BASS_Video_DVD_MouseMove(dvd, IntPtr.Zero) And V.BASS_Video_DVD_MouseClick(dvd, IntPtr.Zero))
        Assert.True(V.BASS_Video_DVD_ShowTitle(dvd))
        Dim count, current As Integer, shown As Boolean
        ' Both counts come back by reference; after angle 2 of 2 is chosen, count and current are
        ' both 2.
        Assert.True(V.BASS_Video_DVD_SetCurrentAngle(dvd, 2) And V.BASS_Video_DVD_GetAngleCount(dvd, count, current))
        Assert.Equal({2, 2}, {count, current})
        Assert.True(V.BASS_Video_DVD_SetAudioLanguage(dvd, 1) And V.BASS_Video_DVD_GetAudioLanguageCount(dvd, count, current))
        Assert.Equal({3, 1}, {count, current})
        ' Language index 2 of the three.
        Assert.Equal("Français", V.BASS_Video_DVD_GetAudioLanguage(dvd, 2))
        Assert.True(V.BASS_Video_DVD_SetSubtile(dvd, 1) And V.BASS_Video_DVD_EnableSubtitle(dvd, True))
        Assert.True(V.BASS_Video_DVD_GetSubtileCount(dvd, count, current, shown))
        Assert.Equal({2, 1}, {count, current})
        Assert.True(shown)
        Assert.Equal("Español", V.BASS_Video_DVD_GetSubtileName(dvd, 1))
        Assert.True(V.BASS_Video_DVD_EnableCaptions(dvd, True))
        Dim marks = IO.Path.Combine(Temp, "marks.txt")
        ' Saves the current position, 600 s, under "here"; after title 3 is played, restoring
        ' "here" brings back 600 s, while a name never saved fails.
        Assert.True(V.BASS_Video_DVD_SaveBookMarks(dvd, marks, "here"))
        Assert.True(V.BASS_Video_DVD_Play(dvd, 3, 1, 0))
        Assert.True(V.BASS_Video_DVD_RestoreBookMarks(dvd, marks, "here"))
        Assert.Equal(600.0, V.BASS_Video_GetPosition(dvd))
        Assert.False(V.BASS_Video_DVD_RestoreBookMarks(dvd, marks, "elsewhere"))
        Assert.True(V.BASS_Video_DVD_SelectParentalLevel(dvd, BASSVIDEOParentalLevel.DVD_Level_PG13) And V.BASS_Video_DVD_SetPlayRate(dvd, 2.0))
        ' DVD calls on a plain file stream fail.
        Assert.False(V.BASS_Video_DVD_ShowMenu(Open()))
    End Sub

    <Fact>
    Public Sub Capture()
        ' The audio names are compared in order; the single video device is later used both by
        ' name and by pointer.
        Dim video = Named(Function(proc) V.BASS_Video_Capture_EnumDevice(BASSVIDEOEncoderType.Device_Video_Capture, proc, IntPtr.Zero))
        Dim audio = Named(Function(proc) V.BASS_Video_Capture_EnumDevice(BASSVIDEOEncoderType.Device_Audio_Capture, proc, IntPtr.Zero))
        Assert.Equal({"Stand-in Microphone", "Stand-in Line In"}, audio.Keys)
        ' byName picks both devices by name, byDevice only the video filter by pointer, with no
        ' audio device.
        Dim byName = V.BASS_Video_Capture_StreamCreate(video.Keys.Single(), "Stand-in Line In")
        Dim byDevice = V.BASS_Video_Capture_StreamCreate(video.Values.Single(), IntPtr.Zero)
        ' The product is nonzero only when both creates succeeded.
        Assert.NotEqual(0, byName * byDevice)
        ' An audio device name in the video slot is refused.
        Assert.Equal(0, V.BASS_Video_Capture_StreamCreate("Stand-in Microphone", Nothing))
        ' Start returns the handle it was given.
        Assert.Equal(byName, V.BASS_Video_Capture_Start(byName, BASSVIDEOFlag.BASSVIDEO_DEFAULT, 0, Nothing, IntPtr.Zero))
        Assert.True(V.BASS_Video_Capture_ConfigDevice(byName, BASSVIDEOEncoderType.Device_Audio_Capture, IntPtr.Zero))
        Assert.True(V.BASS_Video_Capture_ConfigDevicePin(byDevice, BASSVIDEOEncoderType.Device_Video_Capture, IntPtr.Zero))
        ' byDevice was made without an audio device, so configuring its audio fails where byName's
        ' succeeds.
        Assert.False(V.BASS_Video_Capture_ConfigDevice(byDevice, BASSVIDEOEncoderType.Device_Audio_Capture, IntPtr.Zero))
    End Sub

    <Fact>
    Public Sub Encoding()
        Dim stream = Open()
        Dim guids As New List(Of Guid)
        ' The callback reads the GUID its pointer refers to and returns False; exactly one GUID
        ' must have been collected.
        Assert.True(V.BASS_Video_EnumEncoder(BASSVIDEOEncoderType.EncoderType_WMASF, Function(filter, name, guid, user)
                                                                                           guids.Add(CType(Marshal.PtrToStructure(guid, GetType(Guid)), Guid))
                                                                                           Return False
                                                                                       End Function, IntPtr.Zero))
        Assert.NotEqual(IntPtr.Zero, V.BASS_Video_CreateEncoder(guids.Single()))
        Assert.Equal(IntPtr.Zero, V.BASS_Video_CreateEncoder(Guid.Empty))
        Assert.True(V.BASS_Video_ConfigEncoderFilter(stream, BASSVIDEOEncoderType.EncoderType_Video, IntPtr.Zero))
        ' The named encoder is an audio filter, so configuring it as video fails.
        Assert.True(V.BASS_Video_ConfigFilter(BASSVIDEOEncoderType.EncoderType_Audio, "Stand-in PCM Encoder", IntPtr.Zero))
        Assert.False(V.BASS_Video_ConfigFilter(BASSVIDEOEncoderType.EncoderType_Video, "Stand-in PCM Encoder", IntPtr.Zero))
        Dim wmv = IO.Path.Combine(Temp, "out.wmv")
        Dim config As New BASS_VIDEO_ASFCONFIG With {.profile = BASSVIDEOWMProfile.WMP_V80_384Video, .multiPass = True}
        ' EncoderVideo returns the stream handle and writes the config's profile, dontcompress and
        ' multipass fields into the output as consecutive lines.
        Assert.Equal(stream, V.BASS_Video_EncoderVideo(stream, wmv, BASSVIDEOOutputType.Video_WMV, config))
        Assert.Contains("profile=9" & vbLf & "dontcompress=0" & vbLf & "multipass=1", IO.File.ReadAllText(wmv))
        Assert.True(V.BASS_Video_EncoderSetWMSetting(stream, BASSVIDEOWMSetting.WM_AUTOINDEX, 1))
        ' With IntPtr.Zero in place of a config, the setting made by EncoderSetWMSetting must
        ' still reach the file.
        Assert.Equal(stream, V.BASS_Video_EncoderVideo(stream, wmv, BASSVIDEOOutputType.Video_WMV, IntPtr.Zero))
        Assert.Contains("autoindex=1", IO.File.ReadAllText(wmv))
        Dim wma = IO.Path.Combine(Temp, "out.wma")
        Assert.NotEqual(0, V.BASS_Video_EncoderAudio(wma, 0, Nothing, Nothing, IntPtr.Zero))
        Assert.True(IO.File.Exists(wma))
        Dim codecs, formats As Integer
        ' Both counts come back by reference: two audio codecs and two formats.
        Assert.True(V.BASS_Video_EncoderGetWMSettingCount(BASSVIDEOEncoderType.EncoderType_Audio, codecs, formats))
        Assert.Equal({2, 2}, {codecs, formats})
        Assert.Equal("Stand-in WM Voice", V.BASS_Video_EncoderGetWMSetting(BASSVIDEOEncoderType.EncoderType_Audio, 1))
        ' Codec 0, format 1.
        Dim format = V.BASS_Video_EncoderGetWMSetting(BASSVIDEOEncoderType.EncoderType_Audio, 0, 1)
        Assert.Equal({64000, 44100, 2}, {format.bitrate, format.sampleRate, format.channels})
    End Sub

    <Fact>
    Public Sub ExampleRunsOnAVideoFile()
        Dim output As New IO.StringWriter()
        Dim console = System.Console.Out
        ' Redirects console output so the example's lines can be captured; Finally restores it
        ' even when Main throws, keeping later output intact.
        System.Console.SetOut(output)
        Try
            Assert.Equal(0, Example.Example.Main({Clip}))
        Finally
            System.Console.SetOut(console)
        End Try
        ' The 10 s clip gives a 5 s halfway seek, and the first text id is 1.
        Assert.Equal({"BassVideo 2.4.1.5", "length: 10 s", "video: 320 x 240, BASSVIDEO_MEDIA_AVI", "text overlay: 1", "playing at: 5 s"},
                     output.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

End Class
