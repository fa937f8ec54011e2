Imports System.Runtime.InteropServices
Imports System.Drawing

Namespace AddOn.Video

	''' <summary>
	''' This class represents a subset of the functions provided by BassVideo.dll of the BASS video player library.
	''' If you want to use these functions please copy BassVideo.dll into your projects output folder (e.g. bin\Debug).
	''' </summary>
    <System.Security.SuppressUnmanagedCodeSecurity()> _
	Public NotInheritable Class BassVideo
		''' <summary>
		''' This class cannot be instantiated.
		''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Semicolon-separated wildcard patterns, for example "*.wmv;*.avi", the form a file dialog
        ''' filter or an extension check can use. The field is Public Shared and not ReadOnly, so
        ''' any caller can replace the list for the whole process.
        ''' </summary>
        Public Shared SupportedStreamExtensions As String = "*.wmv;*.avi;*.mpg;*.mpeg;*.asf;*.mov;*.rm;*.ram;*.dv;*.m1v;*.vob;*.flv;*.dvr-ms;*.mpe"
        ''' <summary>
        ''' Display name that goes with SupportedStreamExtensions, for example as the caption of a
        ''' file-type filter entry. Like that list, it is shared and writable.
        ''' </summary>
        Public Shared SupportedStreamName As String = "Video Formats"

        ''' <summary>
        ''' Being a Const, this value is compiled into every assembly that reads it, so changing it
        ''' here has no effect on callers until they are rebuilt.
        ''' </summary>
        Public Const BASSVIDEOVERSION As Integer = &H204 '  API version

        ''' <summary>
        ''' Module handle passed to UtilsAddOn by LoadMe and FreeMe. It starts at 0 and is shared by
        ''' every caller in the process.
        ''' </summary>
        Private Shared _myModuleHandle As IntPtr = IntPtr.Zero
        ''' <summary>
        ''' File name that LoadMe uses. Every DllImport below repeats the literal "BassVideo.dll",
        ''' so changing this field does not change which library the imports bind to.
        ''' </summary>
        Private Shared _myModuleName As String = "BassVideo.dll"

#Region "External"

        ''' <summary>
        ''' String form of the capture-stream entry point. It shares its native entry point with the
        ''' IntPtr form below; isFilterName tells the native side which form of device argument it
        ''' receives. The public string overload always passes True.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Capture_StreamCreate", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_Capture_StreamCreateAnsi(<[In]()> ByVal videoDeviceName As String, <[In]()> ByVal audioDeviceName As String, ByVal isFilterName As Boolean) As Integer
        End Function

        ''' <summary>
        ''' Pointer form of the same entry point as above, for callers that already hold native
        ''' device references. The public IntPtr overload always passes False for isFilterName.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Capture_StreamCreate", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_Capture_StreamCreatePtr(ByVal videoDevice As IntPtr, ByVal audioDevice As IntPtr, ByVal isFilterName As Boolean) As Integer
        End Function

#Region "Externals (marshal as unicode)"
        ''' <summary>
        ''' Private import. The public BASS_Video_AddFile ORs BASS_UNICODE into bassFlags before
        ''' calling it. CharSet.Auto marshals the string as UTF-16 on Windows NT-family systems,
        ''' which is what that flag declares.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_AddFile", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_AddFileUnicode(ByVal handle As Integer, <[In]()> ByVal file As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Text overlay using a font described by name, size, a packed ARGB colour and a decimal
        ''' style code. Callers reach it through the public overload that converts Color and
        ''' FontStyle.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_AddText", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_AddText(ByVal handle As Integer, <[In]()> ByVal text As String, ByVal x As Integer, ByVal y As Integer, <[In]()> ByVal fontName As String, ByVal fontHeight As Integer, ByVal fontWidth As Integer, ByVal fontColor As Integer, ByVal fontStyle As Integer) As Integer
        End Function

        ''' <summary>
        ''' Text overlay using a ready GDI font handle instead of a font description. Its native
        ''' entry point differs from the overload above; VB picks between them by argument types
        ''' alone.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_AddText2", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_AddText(ByVal handle As Integer, <[In]()> ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontHandle As IntPtr, ByVal fontColor As Integer) As Integer
        End Function

        ''' <summary>
        ''' Private import. The public BASS_Video_CaptureBitmap passes only BASS_UNICODE as flags,
        ''' so callers cannot supply other flags.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_CaptureBitmap", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_CaptureBitmapUnicode(<[In]()> ByVal sourceFile As String, ByVal captureTime As Double, <[In]()> ByVal outputFile As String, ByVal flags As BASSFlag) As Boolean
        End Function

        ''' <summary>
        ''' Private import wrapped by BASS_Video_EncoderAudio, which adds BASS_UNICODE. It takes two
        ''' callbacks; if the native side calls them after this returns, the caller must keep both
        ''' delegates referenced so the garbage collector does not collect them.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_EncoderAudio", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_EncoderAudioUnicode(<[In]()> ByVal file As String, ByVal bassFlags As BASSFlag, ByVal videoProc As VIDEOPROC, ByVal audioProc As AUDIOENCODEPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' The native side returns a pointer through value. The two public wrappers read it either
        ''' as a UTF-16 string, when format is -1, or as a BASS_VIDEO_WMAUDIOFORMAT, and they return
        ''' Nothing if the call fails or the pointer is zero.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Encoder_GetWMSetting", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_EncoderGetWMSetting(ByVal encoderType As BASSVIDEOEncoderType, ByVal codec As Integer, ByVal format As Integer, <[In](), Out()> ByRef value As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Public and called directly, with no wrapper: setting and value go to the native side
        ''' unchanged.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Encoder_SetWMSetting", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_EncoderSetWMSetting(ByVal handle As Integer, ByVal setting As BASSVIDEOWMSetting, ByVal value As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Private import. The public BASS_Video_SaveGraphFile supplies BASS_UNICODE as the only
        ''' flag.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SaveGraphFile", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_SaveGraphFileUnicode(ByVal handle As Integer, <[In]()> ByVal fileName As String, ByVal flags As BASSFlag) As Boolean
        End Function

        ''' <summary>
        ''' Private import. BASS_Video_StreamCreateFile ORs BASS_UNICODE into bassFlags, so caller
        ''' flags are kept and the Unicode flag is always set.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_StreamCreateFile", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_StreamCreateFileUnicode(<[In]()> ByVal file As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Private import behind BASS_Video_StreamCreateURL, which forces BASS_UNICODE in the same
        ''' way as the file variant.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_StreamCreateURL", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_StreamCreateURLUnicode(<[In]()> ByVal url As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function
#End Region

#End Region

        ''' <summary>
        ''' The Rectangle is passed by reference with In and Out, so the native side receives a
        ''' pointer to the caller's variable and may write back into it.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_AddVideo", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_AddVideo(ByVal handle As Integer, ByVal videoWindowHandle As IntPtr, <[In](), Out()> ByRef videoRect As Rectangle, ByVal flags As BASSVIDEOFlag) As Boolean
        End Function

        ''' <summary>
        ''' Same operation as the Rectangle overload, but on the separate entry point AddVideo2. The
        ''' four edges travel as plain integers, so nothing is written back.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_AddVideo2", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_AddVideo(ByVal handle As Integer, ByVal videoWindowHandle As IntPtr, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal flags As BASSVIDEOFlag) As Boolean
        End Function

        ''' <summary>
        ''' parentWnd is handed to the native side as the owner window for the device configuration
        ''' it opens.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Capture_ConfigDevice", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Capture_ConfigDevice(ByVal hCapture As Integer, ByVal encoderType As BASSVIDEOEncoderType, ByVal parentWnd As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Same signature as BASS_Video_Capture_ConfigDevice, but a different entry point, so the
        ''' two are not interchangeable even though the arguments match.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Capture_ConfigDevicePin", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Capture_ConfigDevicePin(ByVal hCapture As Integer, ByVal encoderType As BASSVIDEOEncoderType, ByVal parentWnd As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' The callback is invoked by native code. The delegate must stay referenced for as long as
        ''' the native side may call it, because the marshaller does not keep it alive.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Capture_EnumDevice", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Capture_EnumDevice(ByVal deviceType As BASSVIDEOEncoderType, ByVal proc As FILTERENCODERPROC, ByVal user As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Returns an Integer handle. The flag and callback arguments follow the same pattern as
        ''' the stream-create functions.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Capture_Start", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Capture_Start(ByVal hCapture As Integer, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' videoNum selects which of the stream's video windows is closed; the same index appears
        ''' on GetVideoWindow, SetColor, Repaint and the window functions.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_CloseWindow", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_CloseWindow(ByVal handle As Integer, ByVal videoNum As Integer)
        End Sub

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_ConfigEncoderFilter", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_ConfigEncoderFilter(ByVal handle As Integer, ByVal encoderType As BASSVIDEOEncoderType, ByVal parentWnd As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' The filter is chosen by name as a string, unlike BASS_Video_ShowFilterPropertyPage,
        ''' which takes a filter pointer.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_ConfigFilter", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_ConfigFilter(ByVal encoderType As BASSVIDEOEncoderType, <[In]()> ByVal filterName As String, ByVal parentWnd As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' The filter is identified by Guid, which marshals by value as its 16-byte layout. The
        ''' result is a raw native pointer that this class does not free.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_CreateEncoder", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_CreateEncoder(ByVal filterGuid As Guid) As IntPtr
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_EnableCaptions", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_EnableCaptions(ByVal handle As Integer, ByVal enableCaptions As Boolean) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_EnableSubtitle", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_EnableSubtitle(ByVal handle As Integer, ByVal enableSubtitles As Boolean) As Boolean
        End Function

        ''' <summary>
        ''' Both counts come back through ByRef parameters. The Boolean result tells whether they
        ''' were filled.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetAngleCount", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_GetAngleCount(ByVal handle As Integer, ByRef maxAngles As Integer, ByRef currentAngle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' langCount and currentLang are outputs. The index that BASS_Video_DVD_SetAudioLanguage
        ''' takes refers to the same numbering.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetAudioLanguageCount", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_GetAudioLanguageCount(ByVal handle As Integer, ByRef langCount As Integer, ByRef currentLang As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetAudioLanguage", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_DVD_GetAudioLanguagePtr(ByVal handle As Integer, ByVal langIdx As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' Chapter count for the given title. The title number comes from the range reported by
        ''' BASS_Video_DVD_GetTitleCount.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetChapterCount", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_GetChapterCount(ByVal handle As Integer, ByVal title As Integer) As Integer
        End Function

        ''' <summary>
        ''' All three values are outputs. The Boolean is marshalled by default as a 4-byte Win32
        ''' BOOL.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetSubtileCount", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_GetSubtileCount(ByVal handle As Integer, ByRef maxSubtitles As Integer, ByRef currentSubtitle As Integer, <[In](), Out()> ByRef isSubtitleShown As Boolean) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetSubtileName", CharSet:=CharSet.Auto)> _
        Private Shared Function BASS_Video_DVD_GetSubtileNamePtr(ByVal handle As Integer, ByVal subtitleIdx As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' Returns the count as the function result rather than through a ByRef parameter, unlike
        ''' the angle and language counters.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_GetTitleCount", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_GetTitleCount(ByVal handle As Integer) As Integer
        End Function

        ''' <summary>
        ''' Pass the lParam of the window's mouse message through unchanged; the native side
        ''' receives it as a pointer-sized value.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_MouseClick", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_MouseClick(ByVal handle As Integer, ByVal lParam As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Same lParam convention as BASS_Video_DVD_MouseClick, but for pointer movement over DVD
        ''' menus.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_MouseMove", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_MouseMove(ByVal handle As Integer, ByVal lParam As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Starts playback at a title and chapter, with time as a Double offset.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_Play", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_Play(ByVal handle As Integer, ByVal title As Integer, ByVal chapter As Integer, ByVal time As Double) As Boolean
        End Function

        ''' <summary>
        ''' numChapters sets how many chapters play, starting at the given title and chapter, before
        ''' playback stops.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_PlayChapterAndStop", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_PlayChapterAndStop(ByVal handle As Integer, ByVal title As Integer, ByVal chapter As Integer, ByVal numChapters As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_PlayNextChapter", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_PlayNextChapter(ByVal handle As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_RePlayChapter", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_RePlayChapter(ByVal handle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Both file and name are strings marshalled by CharSet.Auto. Unlike the file-open
        ''' functions, no wrapper adds BASS_UNICODE here.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_RestoreBookMarks", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_RestoreBookMarks(ByVal handle As Integer, <[In]()> ByVal file As String, <[In]()> ByVal name As String) As Boolean
        End Function

        ''' <summary>
        ''' Counterpart of BASS_Video_DVD_RestoreBookMarks, using the same file and name pair.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_SaveBookMarks", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_SaveBookMarks(ByVal handle As Integer, <[In]()> ByVal file As String, <[In]()> ByVal name As String) As Boolean
        End Function

        ''' <summary>
        ''' The level is a BASSVIDEOParentalLevel enum value, passed as its underlying integer.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_SelectParentalLevel", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_SelectParentalLevel(ByVal handle As Integer, ByVal level As BASSVIDEOParentalLevel) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_SetAudioLanguage", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_SetAudioLanguage(ByVal handle As Integer, ByVal langIdx As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_SetCurrentAngle", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_SetCurrentAngle(ByVal handle As Integer, ByVal currentAngle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' rate is a Double, whereas the tempo and pitch functions take integers.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_SetPlayRate", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_SetPlayRate(ByVal handle As Integer, ByVal rate As Double) As Boolean
        End Function

        ''' <summary>
        ''' subtitleIdx uses the same numbering as the count reported by
        ''' BASS_Video_DVD_GetSubtileCount. The spelling "Subtile" matches the native entry point
        ''' name.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_SetSubtile", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_SetSubtile(ByVal handle As Integer, ByVal subtitleIdx As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_ShowMenu", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_ShowMenu(ByVal handle As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_ShowTitle", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_ShowTitle(ByVal handle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Public and called directly, so bassFlags reach the native side exactly as given:
        ''' BASS_UNICODE is not added here, unlike BASS_Video_StreamCreateFile.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_DVD_StreamCreate", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_DVD_StreamCreate(<[In]()> ByVal file As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Raw-pointer form of the encoder call. The caller supplies an unmanaged settings block,
        ''' or IntPtr.Zero, and keeps ownership of it.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Encoder_Create", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_EncoderVideo(ByVal handle As Integer, <[In]()> ByVal file As String, ByVal outputType As BASSVIDEOOutputType, ByVal encoderSetting As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Same entry point as the IntPtr overload, but the settings object is marshalled In only,
        ''' so native changes to it are not copied back.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Encoder_Create", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_EncoderVideo(ByVal handle As Integer, <[In]()> ByVal file As String, ByVal outputType As BASSVIDEOOutputType, <[In]()> ByVal encoderSetting As BASS_VIDEO_ASFCONFIG) As Integer
        End Function

        ''' <summary>
        ''' Enumeration is driven by native callbacks to proc, with user passed through to each
        ''' call.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_EnumEncoder", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_EnumEncoder(ByVal encoderType As BASSVIDEOEncoderType, ByVal proc As FILTERENCODERPROC, ByVal user As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Enumerates filters of an open handle, unlike BASS_Video_EnumEncoder, which enumerates by
        ''' encoder type.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_EnumFilter", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_EnumFilter(ByVal handle As Integer, ByVal proc As FILTERPROC, ByVal user As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Returns the add-on's error code as a BASSVIDEOError enum value; it takes no handle.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_ErrorGetCode", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_ErrorGetCode() As BASSVIDEOError
        End Function

        ''' <summary>
        ''' Both counts are returned through ByRef parameters. The Boolean result tells whether they
        ''' are valid.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Encoder_GetWMSettingCount", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_EncoderGetWMSettingCount(ByVal encoderType As BASSVIDEOEncoderType, ByRef codecCount As Integer, ByRef formatCount As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_FrameStep", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_FrameStep(ByVal handle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Takes no handle, so it acts on the add-on as a whole rather than on one stream.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Free", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_Free()
        End Sub

        ''' <summary>
        ''' Maximum, minimum and default come back as Singles through ByRef parameters.
        ''' BASS_Video_SetColor takes the same colorSetting, videoNum and flags arguments.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetColorRange", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetColorRange(ByVal handle As Integer, ByVal colorSetting As BASSVIDEOColor, ByVal videoNum As Integer, ByVal flags As Integer, ByRef cMax As Single, ByRef cMin As Single, ByRef cDef As Single) As Boolean
        End Function

        ''' <summary>
        ''' Reads an option value as an Integer; BASS_Video_SetConfig writes the same options.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetConfig", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetConfig(ByVal [option] As BASSVIDEOConfig) As Integer
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetCurrentBuffering", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetCurrentBuffering(ByVal handle As Integer) As Integer
        End Function

        ''' <summary>
        ''' Waits up to timeout for an event. The code and two parameters come back through In/Out
        ''' ByRef arguments, so their old values are also sent in.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetEvent", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetEvent(ByVal handle As Integer, <[In](), Out()> ByRef eventCode As BASSVIDEOEvent, <[In](), Out()> ByRef param1 As Integer, <[In](), Out()> ByRef param2 As Integer, ByVal timeout As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Private-style native form filling the object passed in. The public single-argument
        ''' overload wraps it and returns Nothing on failure.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetFrameInfo", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetFrameInfo(ByVal handle As Integer, <[In](), Out()> ByVal info As BASS_VIDEO_FRAMEINFO) As Boolean
        End Function

        ''' <summary>
        ''' Returns a raw native pointer; this class neither releases nor wraps it.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetGraph", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetGraph(ByVal handle As Integer) As IntPtr
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetInfo", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetInfo(ByVal handle As Integer, <[In](), Out()> ByVal info As BASS_VIDEO_INFO) As Boolean
        End Function

        ''' <summary>
        ''' Length and position are Doubles. BASS_Video_SetPosition and BASS_Video_SetEndPosition
        ''' take positions in the same Double form.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetLength", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetLength(ByVal handle As Integer) As Double
        End Function

        ''' <summary>
        ''' Pitch and tempo each have an enable flag and an Integer value, with matching Get and Set
        ''' functions.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetPitchEnable", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetPitchEnable(ByVal handle As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetPitchValue", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetPitchValue(ByVal handle As Integer) As Integer
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetPosition", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetPosition(ByVal handle As Integer) As Double
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetTempoEnable", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetTempoEnable(ByVal handle As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetTempoValue", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetTempoValue(ByVal handle As Integer) As Integer
        End Function

        ''' <summary>
        ''' Returns the version packed into one Integer, one byte per field with the major field in
        ''' the top byte, as the BASS_Video_GetVersion(fieldcount) overload unpacks it.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetVersion", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetVersion() As Integer
        End Function

        ''' <summary>
        ''' Note the order: height comes before width in this signature, so swapped arguments
        ''' compile without error.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetVideoInfo", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_GetVideoInfo(ByVal handle As Integer, <[In](), Out()> ByRef height As Integer, <[In](), Out()> ByRef width As Integer)
        End Sub

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_GetVideoWindow", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_GetVideoWindow(ByVal handle As Integer, ByVal videoNum As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' filter is a native pointer and flags is a BASSVIDEOFlag, as in
        ''' BASS_Video_ShowFilterPropertyPage.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_HasFilterPropertyPage", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_HasFilterPropertyPage(ByVal handle As Integer, ByVal filter As IntPtr, ByVal flags As BASSVIDEOFlag) As Boolean
        End Function

        ''' <summary>
        ''' Returns False if the native initialisation fails.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Init", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Init() As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Pause", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Pause(ByVal handle As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Play", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Play(ByVal handle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' The one-argument form binds to ReAddVideo and the two-argument form to ReAddVideo2; VB
        ''' chooses between them by argument count.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_ReAddVideo", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_ReAddVideo(ByVal handle As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_ReAddVideo2", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_ReAddVideo(ByVal handle As Integer, ByVal indexLeft As Integer) As Boolean
        End Function

        ''' <summary>
        ''' hText is an Integer, the same type the BASS_Video_AddText overloads return.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_RemoveText", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_RemoveText(ByVal handle As Integer, ByVal hText As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Takes both a window handle and a device-context handle, plus the videoNum index used by
        ''' the other per-window calls.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Repaint", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_Repaint(ByVal handle As Integer, ByVal windowHandle As IntPtr, ByVal hDC As IntPtr, ByVal videoNum As Integer)
        End Sub

        ''' <summary>
        ''' Returns an Integer, not a Boolean. mixer is passed as a plain Integer handle.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetChannel", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetChannel(ByVal handle As Integer, ByVal mixer As Integer) As Integer
        End Function

        ''' <summary>
        ''' colorValue is a Single. BASS_Video_GetColorRange reports the minimum, maximum and
        ''' default values for the same colorSetting.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetColor", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetColor(ByVal handle As Integer, ByVal colorSetting As BASSVIDEOColor, ByVal colorValue As Single, ByVal videoNum As Integer, ByVal flags As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetConfig", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_SetConfig(ByVal [option] As BASSVIDEOConfig, ByVal newvalue As Integer)
        End Sub

        ''' <summary>
        ''' The draw callback is stored by the native side for later frames, so the caller must keep
        ''' the VIDEODRAWPROC delegate referenced while drawing is active.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Set_Draw_CallBack", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetDrawCallback(ByVal handle As Integer, ByVal proc As VIDEODRAWPROC, ByVal user As IntPtr) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetEndPosition", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetEndPosition(ByVal handle As Integer, ByVal pos As Double) As Boolean
        End Function

        ''' <summary>
        ''' hwnd, msg and data are passed through so the native side can post msg to that window.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetEventNotify", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetEventNotify(ByVal handle As Integer, ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal data As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetPitchEnable", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetPitchEnable(ByVal handle As Integer, ByVal enable As Boolean) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetPitchValue", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetPitchValue(ByVal handle As Integer, ByVal pitch As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetPosition", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetPosition(ByVal handle As Integer, ByVal pos As Double) As Boolean
        End Function

        ''' <summary>
        ''' custom is a Double used with the ratio setting; the Integer result is returned
        ''' unchanged.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetRatio", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetRatio(ByVal handle As Integer, ByVal ratio As BASSVIDEORatio, ByVal custom As Double, ByVal videoNum As Integer) As Integer
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetTempoEnable", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetTempoEnable(ByVal handle As Integer, ByVal enable As Boolean) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetTempoValue", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetTempoValue(ByVal handle As Integer, ByVal tempo As Integer) As Boolean
        End Function

        ''' <summary>
        ''' videoRect is passed by reference, as in BASS_Video_AddVideo, so the native side may
        ''' update the caller's Rectangle.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetVideoWindow", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_SetVideoWindow(ByVal handle As Integer, ByVal videoWindowHandle As IntPtr, <[In](), Out()> ByRef videoRect As Rectangle, ByVal videoNum As Integer)
        End Sub

        ''' <summary>
        ''' Volume is an Integer, not the Single that BASS channel attributes commonly use.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_SetVolume", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_SetVolume(ByVal handle As Integer, ByVal vol As Integer) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_ShowFilterPropertyPage", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_ShowFilterPropertyPage(ByVal handle As Integer, ByVal filter As IntPtr, ByVal parentWnd As IntPtr, ByVal flags As BASSVIDEOFlag) As Boolean
        End Function

        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_Stop", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_Stop(ByVal handle As Integer) As Boolean
        End Function

        ''' <summary>
        ''' BASS_FILEPROCS holds callback delegates; the caller must keep that object alive as long
        ''' as the stream reads through it.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_StreamCreateFileUser", CharSet:=CharSet.Auto)> _
        Public Shared Function BASS_Video_StreamCreateFileUser(ByVal procs As BASS_FILEPROCS, ByVal mediatype As BASSVIDEOType, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' A Sub, so failure is not reported through a return value.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_StreamFree", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_StreamFree(ByVal handle As Integer)
        End Sub

        ''' <summary>
        ''' Forwards raw window message values together with videoNum.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_WindowMove", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_WindowMove(ByVal handle As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer, ByVal videoNum As Integer)
        End Sub

        ''' <summary>
        ''' Same ByRef Rectangle convention as BASS_Video_SetVideoWindow.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_WindowResize", CharSet:=CharSet.Auto)> _
        Public Shared Sub BASS_Video_WindowResize(ByVal handle As Integer, <[In](), Out()> ByRef videoRect As Rectangle, ByVal videoNum As Integer)
        End Sub

        ''' <summary>
        ''' length is a 64-bit Long. Nothing here copies or pins the block at memory, so the caller
        ''' must keep it valid for as long as the native side reads it.
        ''' </summary>
        <DllImport("BassVideo.dll", EntryPoint:="BassVideo_StreamCreateFileMem", CharSet:=CharSet.Auto)> _
        Public Shared Function BassVideo_StreamCreateFileMemory(ByVal memory As IntPtr, ByVal length As Long, ByVal mediatype As BASSVIDEOType, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' Public wrapper that keeps the caller's flags and adds BASS_UNICODE so they match the
        ''' UTF-16 string marshalled by the private import.
        ''' </summary>
        Public Shared Function BASS_Video_AddFile(ByVal handle As Integer, ByVal file As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
            ' A bitwise Or rather than assignment, so a caller who already set BASS_UNICODE gets
            ' the same value and other bits survive.
            bassFlags = bassFlags Or BASSFlag.BASS_UNICODE
            Return BASS_Video_AddFileUnicode(handle, file, flags, bassFlags, proc, user)
        End Function

        ''' <summary>
        ''' Converts the managed Color and FontStyle into the native integer form. The colour
        ''' becomes a packed ARGB value and the style becomes decimal digits.
        ''' </summary>
        Public Shared Function BASS_Video_AddText(ByVal handle As Integer, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontName As String, ByVal fontHeight As Integer, ByVal fontWidth As Integer, ByVal fontColor As Color, ByVal fontStyle As FontStyle) As Integer
            ' Each style sets its own decimal digit: Italic is thousands, Bold hundreds, Underline
            ' tens, Strikeout units. For example, Bold Or Underline gives 100 + 10 = 110, and
            ' Italic Or Strikeout gives 1001.
            Dim styleCode As Integer = 0
            ' Each flag is tested separately with And, so combined styles add up. Regular is zero,
            ' so it leaves styleCode at 0.
            If (fontStyle And FontStyle.Italic) <> 0 Then
                styleCode += 1000
            End If
            If (fontStyle And FontStyle.Bold) <> 0 Then
                styleCode += 100
            End If
            If (fontStyle And FontStyle.Underline) <> 0 Then
                styleCode += 10
            End If
            If (fontStyle And FontStyle.Strikeout) <> 0 Then
                styleCode += 1
            End If
            ' ToArgb packs alpha into the top byte and then red, green and blue; for example,
            ' opaque red becomes &HFFFF0000.
            Return BASS_Video_AddText(handle, text, x, y, fontName, fontHeight, fontWidth, fontColor.ToArgb(), styleCode)
        End Function

        ''' <summary>
        ''' Convenience overload taking a System.Drawing.Font. It routes to the HFONT import, not
        ''' the name-and-size one.
        ''' </summary>
        Public Shared Function BASS_Video_AddText(ByVal handle As Integer, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal font As Font, ByVal fontColor As Color) As Integer
            ' ToHfont creates a GDI font handle from the managed Font, and that handle is what the
            ' native overload receives.
            Return BASS_Video_AddText(handle, text, x, y, font.ToHfont(), fontColor.ToArgb())
        End Function

        ''' <summary>
        ''' Device-pointer overload. It always passes False for isFilterName, so the native side
        ''' treats both arguments as pointers.
        ''' </summary>
        Public Shared Function BASS_Video_Capture_StreamCreate(ByVal videoDevice As IntPtr, ByVal audioDevice As IntPtr) As Integer
            Return BASS_Video_Capture_StreamCreatePtr(videoDevice, audioDevice, False)
        End Function

        ''' <summary>
        ''' Name overload. It always passes True for isFilterName, so the native side reads both
        ''' arguments as names; both overloads share one native entry point.
        ''' </summary>
        Public Shared Function BASS_Video_Capture_StreamCreate(ByVal videoDeviceName As String, ByVal audioDeviceName As String) As Integer
            Return BASS_Video_Capture_StreamCreateAnsi(videoDeviceName, audioDeviceName, True)
        End Function

        ''' <summary>
        ''' Passes exactly BASS_UNICODE as the flags, matching the UTF-16 marshalling of both path
        ''' strings.
        ''' </summary>
        Public Shared Function BASS_Video_CaptureBitmap(ByVal sourceFile As String, ByVal captureTime As Double, ByVal outputFile As String) As Boolean
            Return BASS_Video_CaptureBitmapUnicode(sourceFile, captureTime, outputFile, BASSFlag.BASS_UNICODE)
        End Function

        Public Shared Function BASS_Video_DVD_GetAudioLanguage(ByVal handle As Integer, ByVal langIdx As Integer) As String
            Dim languagePtr As IntPtr = BASS_Video_DVD_GetAudioLanguagePtr(handle, langIdx)
            If languagePtr = IntPtr.Zero Then
                Return Nothing
            End If
            Return Marshal.PtrToStringUni(languagePtr)
        End Function

        Public Shared Function BASS_Video_DVD_GetSubtileName(ByVal handle As Integer, ByVal subtitleIdx As Integer) As String
            Dim namePtr As IntPtr = BASS_Video_DVD_GetSubtileNamePtr(handle, subtitleIdx)
            If namePtr = IntPtr.Zero Then
                Return Nothing
            End If
            Return Marshal.PtrToStringUni(namePtr)
        End Function

        ''' <summary>
        ''' Same Or-in pattern as the file wrappers: caller flags are kept and BASS_UNICODE is added
        ''' for the UTF-16 file string.
        ''' </summary>
        Public Shared Function BASS_Video_EncoderAudio(ByVal file As String, ByVal bassFlags As BASSFlag, ByVal videoProc As VIDEOPROC, ByVal audioProc As AUDIOENCODEPROC, ByVal user As IntPtr) As Integer
            bassFlags = bassFlags Or BASSFlag.BASS_UNICODE
            Return BASS_Video_EncoderAudioUnicode(file, bassFlags, videoProc, audioProc, user)
        End Function

        ''' <summary>
        ''' String form of the WM setting query: format is fixed at -1, and the returned pointer is
        ''' read as a null-terminated UTF-16 string.
        ''' </summary>
        Public Shared Function BASS_Video_EncoderGetWMSetting(ByVal encoderType As BASSVIDEOEncoderType, ByVal codec As Integer) As String
            Dim settingPtr As IntPtr = IntPtr.Zero
            ' OrElse short-circuits, so a False result returns Nothing without looking at the
            ' pointer. A True result with a zero pointer also returns Nothing instead of reading
            ' address zero.
            If Not BASS_Video_EncoderGetWMSetting(encoderType, codec, -1, settingPtr) OrElse settingPtr = IntPtr.Zero Then
                Return Nothing
            End If
            ' PtrToStringUni copies the text into a managed string; the native buffer itself is
            ' not released here.
            Return Marshal.PtrToStringUni(settingPtr)
        End Function

        ''' <summary>
        ''' Structure form of the query for a concrete format index. It uses the same failure checks
        ''' as the string overload.
        ''' </summary>
        Public Shared Function BASS_Video_EncoderGetWMSetting(ByVal encoderType As BASSVIDEOEncoderType, ByVal codec As Integer, ByVal format As Integer) As BASS_VIDEO_WMAUDIOFORMAT
            Dim settingPtr As IntPtr = IntPtr.Zero
            If Not BASS_Video_EncoderGetWMSetting(encoderType, codec, format, settingPtr) OrElse settingPtr = IntPtr.Zero Then
                Return Nothing
            End If
            ' PtrToStructure copies the native data into a new BASS_VIDEO_WMAUDIOFORMAT using that
            ' type's marshalling layout.
            Return CType(Marshal.PtrToStructure(settingPtr, GetType(BASS_VIDEO_WMAUDIOFORMAT)), BASS_VIDEO_WMAUDIOFORMAT)
        End Function

        ''' <summary>
        ''' Allocates the info object, lets the native call fill it, and hands it back only when the
        ''' call reports success.
        ''' </summary>
        Public Shared Function BASS_Video_GetFrameInfo(ByVal handle As Integer) As BASS_VIDEO_FRAMEINFO
            Dim info As New BASS_VIDEO_FRAMEINFO()
            If BASS_Video_GetFrameInfo(handle, info) Then
                Return info
            End If
            ' On failure the partly filled object is discarded and Nothing is returned, so callers
            ' must check for Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Same fill-then-check pattern as BASS_Video_GetFrameInfo, for BASS_VIDEO_INFO.
        ''' </summary>
        Public Shared Function BASS_Video_GetInfo(ByVal handle As Integer) As BASS_VIDEO_INFO
            Dim info As New BASS_VIDEO_INFO()
            If BASS_Video_GetInfo(handle, info) Then
                Return info
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Turns the packed Integer from BASS_Video_GetVersion into a Version with 1 to 4 fields,
        ''' taking fields from the high byte downwards.
        ''' </summary>
        Public Shared Function BASS_Video_GetVersion(ByVal fieldcount As Integer) As Version
            ' fieldcount is clamped into the range 1 to 4, so 0 or negative behaves as 1 and 7
            ' behaves as 4.
            If fieldcount < 1 Then
                fieldcount = 1
            End If
            If fieldcount > 4 Then
                fieldcount = 4
            End If
            Dim versionValue As Integer = BASS_Video_GetVersion()
            Dim result As New Version(2, 4)
            Select Case fieldcount
                Case 1
                    ' With one field, the minor number is set to 0 because Version needs at least
                    ' two components; &H01020304 therefore gives 1.0.
                    result = New Version((versionValue >> 24) And 255, 0)
                Case 2
                    result = New Version((versionValue >> 24) And 255, (versionValue >> 16) And 255)
                Case 3
                    result = New Version((versionValue >> 24) And 255, (versionValue >> 16) And 255, (versionValue >> 8) And 255)
                Case 4
                    result = New Version((versionValue >> 24) And 255, (versionValue >> 16) And 255, (versionValue >> 8) And 255, versionValue And 255)
            End Select
            Return result
        End Function

        ''' <summary>
        ''' Supplies BASS_UNICODE as the only flag, matching the UTF-16 fileName string.
        ''' </summary>
        Public Shared Function BASS_Video_SaveGraphFile(ByVal handle As Integer, ByVal fileName As String) As Boolean
            Return BASS_Video_SaveGraphFileUnicode(handle, fileName, BASSFlag.BASS_UNICODE)
        End Function

        ''' <summary>
        ''' Keeps the caller's BASS flags and adds BASS_UNICODE so the native side reads file as
        ''' UTF-16.
        ''' </summary>
        Public Shared Function BASS_Video_StreamCreateFile(ByVal file As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
            bassFlags = bassFlags Or BASSFlag.BASS_UNICODE
            Return BASS_Video_StreamCreateFileUnicode(file, flags, bassFlags, proc, user)
        End Function

        ''' <summary>
        ''' Same Or-in pattern as StreamCreateFile, applied to the URL string.
        ''' </summary>
        Public Shared Function BASS_Video_StreamCreateURL(ByVal url As String, ByVal flags As BASSVIDEOFlag, ByVal bassFlags As BASSFlag, ByVal proc As VIDEOPROC, ByVal user As IntPtr) As Integer
            bassFlags = bassFlags Or BASSFlag.BASS_UNICODE
            Return BASS_Video_StreamCreateURLUnicode(url, flags, bassFlags, proc, user)
        End Function

        ''' <summary>
        ''' Passes the handle held in _myModuleHandle to UtilsAddOn.FreeLib and returns its result.
        ''' </summary>
        Public Shared Function FreeMe() As Boolean
            Return UtilsAddOn.FreeLib(_myModuleHandle)
        End Function

        ''' <summary>
        ''' Loads by bare file name. LoadMe(path) is the overload to use when the library is not on
        ''' the default search path.
        ''' </summary>
        Public Shared Function LoadMe() As Boolean
            Return UtilsAddOn.LoadLib(_myModuleName, _myModuleHandle)
        End Function

        ''' <summary>
        ''' Path.Combine appends the file name from _myModuleName to the given folder. The same
        ''' shared handle field is passed as in the other LoadMe.
        ''' </summary>
        Public Shared Function LoadMe(ByVal path As String) As Boolean
            Return UtilsAddOn.LoadLib(System.IO.Path.Combine(path, _myModuleName), _myModuleHandle)
        End Function

	End Class

End Namespace
