Imports System.Runtime.InteropServices

' Stand-in for the two members of the BASS audio library's .NET wrapper that BassVideo.vb uses.
' No registry serves that wrapper, so these are written from the BASS documentation.

<Flags>
Public Enum BASSFlag As Integer
    ''' <summary>
    ''' File names and URLs are UTF-16 strings.
    ''' </summary>
    BASS_UNICODE = &H80000000
End Enum

''' <summary>
''' Called when the stream is closed.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.StdCall)>
Public Delegate Sub FILECLOSEPROC(ByVal user As IntPtr)
''' <summary>
''' Gives the file's length in bytes, or 0 when it is not known.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.StdCall)>
Public Delegate Function FILELENPROC(ByVal user As IntPtr) As Long
''' <summary>
''' Reads up to length bytes into buffer and gives the number read; 0 at the end of the file.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.StdCall)>
Public Delegate Function FILEREADPROC(ByVal buffer As IntPtr, ByVal length As Integer, ByVal user As IntPtr) As Integer
''' <summary>
''' Moves to offset bytes from the start of the file; False when it cannot.
''' </summary>
<UnmanagedFunctionPointer(CallingConvention.StdCall)>
Public Delegate Function FILESEEKPROC(ByVal offset As Long, ByVal user As IntPtr) As Boolean

''' <summary>
''' The callbacks that a user-file stream reads its data through. The caller keeps this object
''' referenced for as long as the stream uses it.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public NotInheritable Class BASS_FILEPROCS
    Public close As FILECLOSEPROC
    Public length As FILELENPROC
    Public read As FILEREADPROC
    Public seek As FILESEEKPROC

    Public Sub New(ByVal closeCallback As FILECLOSEPROC, ByVal lengthCallback As FILELENPROC, ByVal readCallback As FILEREADPROC, ByVal seekCallback As FILESEEKPROC)
        close = closeCallback
        length = lengthCallback
        read = readCallback
        seek = seekCallback
    End Sub
End Class
