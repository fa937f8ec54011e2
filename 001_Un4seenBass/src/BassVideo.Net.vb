Imports System.Runtime.InteropServices

''' <summary>
''' Skips the runtime's security stack walk on each call into kernel32 through this class. The
''' class only loads and frees native modules by handle.
''' </summary>
<System.Security.SuppressUnmanagedCodeSecurity()>
Public Class UtilsAddOn

    ' kernel32 - general functions for dynamic loading
    <DllImport("kernel32.dll", EntryPoint:="LoadLibrary", CharSet:=CharSet.Auto)>
    Public Shared Function LIBLoadLibrary(<[In]()> ByVal fileName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Returns True when kernel32 reports success. The handle is passed as-is, so it must be a
    ''' value that LIBLoadLibrary returned.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="FreeLibrary", CharSet:=CharSet.Auto)>
    Public Shared Function LIBFreeLibrary(hModule As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' A zero handle means nothing is loaded, so it returns True without calling kernel32. The
    ''' ByRef handle is left unchanged. A caller that wants LoadLib to load again must set its
    ''' variable back to 0 itself, because LoadLib skips loading while the handle is nonzero.
    ''' </summary>
    Friend Shared Function FreeLib(ByRef handle As IntPtr) As Boolean
        If handle = IntPtr.Zero Then Return True
        Return UtilsAddOn.LIBFreeLibrary(handle)
    End Function

    ''' <summary>
    ''' Loads the module only when the handle is 0, so repeated calls reuse one module. Example:
    ''' the first call with handle 0 stores LoadLibrary's result and returns True if that result
    ''' is nonzero. A later call with that nonzero handle returns True without loading again. A
    ''' failed load leaves the handle at 0 and returns False.
    ''' </summary>
    Friend Shared Function LoadLib(moduleName As String, ByRef handle As IntPtr) As Boolean
        If handle = IntPtr.Zero Then handle = UtilsAddOn.LIBLoadLibrary(moduleName)
        Return (handle <> IntPtr.Zero)
    End Function

End Class

Namespace AddOn.Video

    ''' <summary>
    ''' Error codes as Integers: -1 for unknown, 0 for success, and positive values for specific
    ''' failures.
    ''' </summary>
    Public Enum BASSVIDEOError As Integer

        BASSVIDEO_ERROR_UNKNOW = -1
        BASSVIDEO_ERROR_SUCCESS = 0
        BASSVIDEO_ERROR_INVALID_HANDLE = 1
        BASSVIDEO_ERROR_INVALID_COLOR_MODE = 2
        BASSVIDEO_ERROR_NULL_CALLBACK = 3
        BASSVIDEO_ERROR_DOESNT_HAVE_PROPERTY_PAGE = 4
        BASSVIDEO_ERROR_NULL_FILTER = 5
    End Enum


    ''' <summary>
    ''' Members are numbered in order from 0, so EncoderType_Video is 0 and Device_Audio_Capture is
    ''' 4. Reordering them changes the numbers passed to native code.
    ''' </summary>
    Public Enum BASSVIDEOEncoderType As Integer
        EncoderType_Video
        EncoderType_Audio
        EncoderType_WMASF
        Device_Video_Capture
        Device_Audio_Capture
    End Enum

    ''' <summary>
    ''' The renderer setting is &amp;H100 (256). The next member takes the next number, so
    ''' BassVideo_Config_WMASF_READER is 257.
    ''' </summary>
    Public Enum BASSVIDEOConfig As Integer
        BassVideo_Config_Renderer = &H100
        BassVideo_Config_WMASF_READER
    End Enum


    ''' <summary>
    ''' Colour properties are numbered from 1 to 4, with no member at 0.
    ''' </summary>
    Public Enum BASSVIDEOColor As Integer
        COLOR_Brightness = 1
        COLOR_Contrast = 2
        COLOR_Hue = 3
        COLOR_Saturation = 4
    End Enum


    ''' <summary>
    ''' Members are bit values combined with Or. BASSVIDEO_DEFAULT is 0, so it adds no bits.
    ''' Example: BASSVIDEO_AUTO_PAINT Or BASSVIDEO_AUTO_RESIZE gives 6. No member uses bit value 1.
    ''' </summary>
    <Flags>
    Public Enum BASSVIDEOFlag As Integer
        BASSVIDEO_DEFAULT
        ' BASSVIDEO_AUTO_PAINT - The video will auto paint on window WM_PAINT message
        BASSVIDEO_AUTO_PAINT = 2
        ' BASSVIDEO_AUTO_RESIZE - The video will auto resize depend on window size
        BASSVIDEO_AUTO_RESIZE = 4
        ' BASSVIDEO_AUTO_MOVE - The video will auto move depend on window position
        BASSVIDEO_AUTO_MOVE = 8
        ' BASSVIDEO_FILTERNAME - Encoder callback proc's third params is filtername instead of CLSID
        BASSVIDEO_FILTERNAME = 16
        ''' <summary>
        ''' These take the next free bits, 32 and 64, so they can be combined with the flags above
        ''' without overlap.
        ''' </summary>
        BASSVIDEO_UNICODE = 32
        BASSVIDEO_VIDEOEFFECT = 64
        ''' <summary>
        ''' &amp;H80 is 128, one bit above BASSVIDEO_VIDEOEFFECT.
        ''' </summary>
        BASSVIDEO_DISABLE_VIDEO = &H80
    End Enum

    ''' <summary>
    ''' &amp;H80000000 does not fit a positive Integer, so DVD_Level_Disabled is Integer.MinValue,
    ''' the only negative member. The other levels are small positive numbers with gaps at 2 and 5.
    ''' </summary>
    Public Enum BASSVIDEOParentalLevel As Integer
        DVD_Level_Disabled = &H80000000
        DVD_Level_G = 1
        DVD_Level_PG = 3
        DVD_Level_PG13 = 4
        DVD_Level_R = 6
        DVD_Level_NC17 = 7
    End Enum


    ''' <summary>
    ''' Setting identifiers are numbered in order from 0 to 3.
    ''' </summary>
    Public Enum BASSVIDEOWMSetting As Integer
        WM_PROFILE
        WM_DONT_COMPRESS
        WM_MULTI_PASS
        WM_AUTOINDEX
    End Enum

    ''' <summary>
    ''' Profiles are numbered by position from 0, from WMP_V80_255VideoPDA at 0 to
    ''' WMP_V80_BESTVBRVideo at 26. Adding a member in the middle shifts every later value.
    ''' </summary>
    Public Enum BASSVIDEOWMProfile As Integer
        WMP_V80_255VideoPDA
        WMP_V80_150VideoPDA
        WMP_V80_28856VideoMBR
        WMP_V80_100768VideoMBR
        WMP_V80_288100VideoMBR
        WMP_V80_288Video
        WMP_V80_56Video
        WMP_V80_100Video
        WMP_V80_256Video
        WMP_V80_384Video
        WMP_V80_768Video
        WMP_V80_700NTSCVideo
        WMP_V80_1400NTSCVideo
        WMP_V80_384PALVideo
        WMP_V80_700PALVideo
        WMP_V80_288MonoAudio
        WMP_V80_288StereoAudio
        WMP_V80_32StereoAudio
        WMP_V80_48StereoAudio
        WMP_V80_64StereoAudio
        WMP_V80_96StereoAudio
        WMP_V80_128StereoAudio
        WMP_V80_288VideoOnly
        WMP_V80_56VideoOnly
        WMP_V80_FAIRVBRVideo
        WMP_V80_HIGHVBRVideo
        WMP_V80_BESTVBRVideo
    End Enum


    ''' <summary>
    ''' Numbered in order from 0, so BassVideo_Default is 0 and BassVideo_Use_Thread_Streaming is 6.
    ''' </summary>
    Public Enum BASSVIDEOOption As Integer
        BassVideo_Default
        BassVideo_VMR9
        BassVideo_VMR9_Windowless
        BassVideo_EVR
        BassVideo_Overlay
        BassVideo_NoVideo
        BassVideo_Use_Thread_Streaming
    End Enum


    ''' <summary>
    ''' Starts at 1 and counts up, so BassVideo_Buffering is 2 and BassVideo_WM_Mouse_Move is 10.
    ''' These are the action values a VIDEOPROC receives.
    ''' </summary>
    Public Enum BASSVIDEOAction As Integer
        BassVideo_OpenDone = 1
        BassVideo_Buffering
        BassVideo_FoundVideo
        BassVideo_EndStream
        BassVideo_DShow_Event
        BassVideo_WM_Move
        BassVideo_WM_Size
        BassVideo_WM_Paint
        BassVideo_WM_Mouse_Click
        BassVideo_WM_Mouse_Move
    End Enum

    ''' <summary>
    ''' Video_AVI is 0 and Video_WMV is 1.
    ''' </summary>
    Public Enum BASSVIDEOOutputType As Integer
        Video_AVI
        Video_WMV
    End Enum


    ''' <summary>
    ''' Numbered in order from R43 at 0 to RCustom at 4.
    ''' </summary>
    Public Enum BASSVIDEORatio As Integer
        R43
        R169
        RSource
        RFree
        RCustom
    End Enum

    ''' <summary>
    ''' Marked as flags, but only BASSVIDEO_MEDIA_AVI sets a bit (2). A test against
    ''' BASSVIDEO_MEDIA_UNKNOWN (0) with And is always zero.
    ''' </summary>
    <Flags>
    Public Enum BASSVIDEOType As Integer
        BASSVIDEO_MEDIA_UNKNOWN = 0
        BASSVIDEO_MEDIA_AVI = 2
    End Enum

    ''' <summary>
    ''' Numbered in order from VIDEOTYPE_UNKNOW at 0. For example, VIDEOTYPE_RGB24 is 6 and
    ''' VIDEOTYPE_RGB32 is 7, so the order must match the numbers the native side uses.
    ''' </summary>
    Public Enum BASSVIDEOFormat As Integer
        VIDEOTYPE_UNKNOW
        VIDEOTYPE_RGB1
        VIDEOTYPE_RGB4
        VIDEOTYPE_RGB8
        VIDEOTYPE_RGB555
        VIDEOTYPE_RGB565
        VIDEOTYPE_RGB24
        VIDEOTYPE_RGB32
        VIDEOTYPE_ARGB1555
        VIDEOTYPE_ARGB32
        VIDEOTYPE_ARGB4444
        VIDEOTYPE_A2R10G10B10
        VIDEOTYPE_A2B10G10R10
        VIDEOTYPE_AYUV
        VIDEOTYPE_YUY2
        VIDEOTYPE_UYVY
        VIDEOTYPE_IMC1
        VIDEOTYPE_IMC3
        VIDEOTYPE_IMC2
        VIDEOTYPE_IMC4
        VIDEOTYPE_YV12
        VIDEOTYPE_NV12
        VIDEOTYPE_Y411
        VIDEOTYPE_Y41P
        VIDEOTYPE_Y211
        VIDEOTYPE_YVYU
        VIDEOTYPE_YVU9
        VIDEOTYPE_IF09
        VIDEOTYPE_AnalogVideo_NTSC_M
        VIDEOTYPE_AnalogVideo_PAL_B
        VIDEOTYPE_AnalogVideo_PAL_D
        VIDEOTYPE_AnalogVideo_PAL_G
        VIDEOTYPE_AnalogVideo_PAL_H
        VIDEOTYPE_AnalogVideo_PAL_I
        VIDEOTYPE_AnalogVideo_PAL_M
        VIDEOTYPE_AnalogVideo_PAL_N
        VIDEOTYPE_AnalogVideo_SECAM_B
        VIDEOTYPE_AnalogVideo_SECAM_D
        VIDEOTYPE_AnalogVideo_SECAM_G
        VIDEOTYPE_AnalogVideo_SECAM_H
        VIDEOTYPE_AnalogVideo_SECAM_K
        VIDEOTYPE_AnalogVideo_SECAM_K1
        VIDEOTYPE_AnalogVideo_SECAM_L
        VIDEOTYPE_AI44
        VIDEOTYPE_IA44
        VIDEOTYPE_dvsl
        VIDEOTYPE_dvsd
        VIDEOTYPE_dvhd
        VIDEOTYPE_dv25
        VIDEOTYPE_dv50
        VIDEOTYPE_dvh1
        VIDEOTYPE_DVCS
        VIDEOTYPE_RGB32_D3D_DX7_RT
        VIDEOTYPE_RGB16_D3D_DX7_RT
        VIDEOTYPE_ARGB32_D3D_DX7_RT
        VIDEOTYPE_ARGB4444_D3D_DX7_RT
        VIDEOTYPE_ARGB1555_D3D_DX7_RT
        VIDEOTYPE_RGB32_D3D_DX9_RT
        VIDEOTYPE_RGB16_D3D_DX9_RT
        VIDEOTYPE_ARGB32_D3D_DX9_RT
        VIDEOTYPE_ARGB4444_D3D_DX9_RT
        VIDEOTYPE_ARGB1555_D3D_DX9_RT
        VIDEOTYPE_CFCC
        VIDEOTYPE_CLJR
        VIDEOTYPE_CPLA
        VIDEOTYPE_CLPL
        VIDEOTYPE_IJPG
        VIDEOTYPE_MDVF
        VIDEOTYPE_MJPG
        VIDEOTYPE_MPEG1Packet
        VIDEOTYPE_MPEG1Payload
        VIDEOTYPE_Overlay
        VIDEOTYPE_Plum
        VIDEOTYPE_QTJpeg
        VIDEOTYPE_QTMovie
        VIDEOTYPE_QTRle
        VIDEOTYPE_QTRpza
        VIDEOTYPE_QTSmc
        VIDEOTYPE_TVMJ
        VIDEOTYPE_VPVBI
        VIDEOTYPE_VPVideo
        VIDEOTYPE_WAKE
    End Enum


    ''' <summary>
    ''' Some numbers are shared: EC_COMPLETE and VMR_RENDER_DEVICE_OVERLAY are both 1, EC_USERABORT
    ''' and VMR_RENDER_DEVICE_VIDMEM are both 2, and EC_TIME and VMR_RENDER_DEVICE_SYSMEM are both
    ''' 4. ToString or a Select Case on such a value cannot tell these names apart.
    ''' </summary>
    Public Enum BASSVIDEOEvent As Integer
        EC_OK = &H0
        EC_COMPLETE = &H1
        VMR_RENDER_DEVICE_OVERLAY = &H1
        EC_USERABORT = &H2
        VMR_RENDER_DEVICE_VIDMEM = &H2
        EC_ERRORABORT = &H3
        EC_TIME = &H4
        VMR_RENDER_DEVICE_SYSMEM = &H4
        EC_REPAINT = &H5
        EC_STREAM_ERROR_STOPPED = &H6
        EC_STREAM_ERROR_STILLPLAYING = &H7
        EC_ERROR_STILLPLAYING = &H8
        EC_PALETTE_CHANGED = &H9
        EC_VIDEO_SIZE_CHANGED = &HA
        EC_QUALITY_CHANGE = &HB
        EC_SHUTTING_DOWN = &HC
        EC_CLOCK_CHANGED = &HD
        EC_PAUSED = &HE
        EC_OPENING_FILE = &H10
        EC_BUFFERING_DATA = &H11
        EC_FULLSCREEN_LOST = &H12
        EC_ACTIVATE = &H13
        EC_NEED_RESTART = &H14
        EC_WINDOW_DESTROYED = &H15
        EC_DISPLAY_CHANGED = &H16
        EC_STARVATION = &H17
        EC_OLE_EVENT = &H18
        EC_NOTIFY_WINDOW = &H19
        EC_STREAM_CONTROL_STOPPED = &H1A
        EC_STREAM_CONTROL_STARTED = &H1B
        EC_END_OF_SEGMENT = &H1C
        EC_SEGMENT_STARTED = &H1D
        EC_LENGTH_CHANGED = &H1E
        EC_DEVICE_LOST = &H1F
        EC_STEP_COMPLETE = &H24
        EC_SKIP_FRAMES = &H25
        EC_TIMECODE_AVAILABLE = &H30
        EC_EXTDEVICE_MODE_CHANGE = &H31
        EC_STATE_CHANGE = &H32
        EC_GRAPH_CHANGED = &H50
        EC_CLOCK_UNSET = &H51
        EC_VMR_RENDERDEVICE_SET = &H53
        EC_VMR_SURFACE_FLIPPED = &H54
        EC_VMR_RECONNECTION_FAILED = &H55
        EC_PREPROCESS_COMPLETE = &H56
        EC_CODECAPI_EVENT = &H57
    End Enum

    ''' <summary>
    ''' A video frame's size and pixel format, filled by BASS_Video_GetFrameInfo.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public NotInheritable Class BASS_VIDEO_FRAMEINFO
        Public width As Integer
        Public height As Integer
        Public format As BASSVIDEOFormat
    End Class

    ''' <summary>
    ''' A stream's video size and media type, filled by BASS_Video_GetInfo.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public NotInheritable Class BASS_VIDEO_INFO
        Public width As Integer
        Public height As Integer
        Public mediaType As BASSVIDEOType
    End Class

    ''' <summary>
    ''' The four BASSVIDEOWMSetting settings of a Windows Media (ASF) encoder, in their order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public NotInheritable Class BASS_VIDEO_ASFCONFIG
        Public profile As BASSVIDEOWMProfile
        Public dontCompress As Boolean
        Public multiPass As Boolean
        Public autoIndex As Boolean
    End Class

    ''' <summary>
    ''' One audio format of a Windows Media codec, as BASS_Video_EncoderGetWMSetting reads it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public NotInheritable Class BASS_VIDEO_WMAUDIOFORMAT
        Public bitrate As Integer
        Public sampleRate As Integer
        Public channels As Integer
    End Class

    ''' <summary>
    ''' A delegate instance passed to the native library must stay referenced from managed code
    ''' while the library may still call it. Otherwise the garbage collector can collect it and the
    ''' native call fails.
    ''' </summary>
    Public Delegate Sub AUDIOENCODEPROC(ByVal handle As Integer, ByVal length As Integer, ByVal user As IntPtr)
    ''' <summary>
    ''' The action is a BASSVIDEOAction value. param1 and param2 are plain Integers handed over
    ''' unchanged with each action.
    ''' </summary>
    Public Delegate Sub VIDEOPROC(ByVal handle As Integer, ByVal action As BASSVIDEOAction, param1 As Integer, param2 As Integer, ByVal user As IntPtr)
    ''' <summary>
    ''' Receives the stream handle and a native device-context pointer, plus the user pointer.
    ''' </summary>
    Public Delegate Sub VIDEODRAWPROC(ByVal handle As Integer, ByVal dc As IntPtr, ByVal user As IntPtr)
    ''' <summary>
    ''' The filter, its name and its GUID all arrive as raw pointers, so the callback must read them
    ''' with Marshal.
    ''' </summary>
    Public Delegate Function FILTERENCODERPROC(ByVal filter As IntPtr, ByVal filterName As IntPtr, ByVal filterGuid As IntPtr, ByVal user As IntPtr) As Boolean
    ''' <summary>
    ''' The parameter order differs from FILTERENCODERPROC: here the handle comes first and the name
    ''' comes before the filter pointer. Swapping the two signatures would misread the pointers.
    ''' </summary>
    Public Delegate Function FILTERPROC(ByVal handle As Integer, ByVal filterName As IntPtr, ByVal filter As IntPtr, ByVal user As IntPtr) As Boolean

End Namespace
