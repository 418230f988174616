' Stand-in for DirectShow (Windows' media framework) and its DirectShowLib wrapper: the types and
' interfaces that DSPlayer uses, and no more. Methods return HRESULTs: 0 on success, negative on
' failure. Times are in 100-ns units on IMediaSeeking and in seconds on IMediaPosition and IMediaDet.
Imports System.Runtime.InteropServices

Public Enum FilterState
    Stopped
    Paused
    Running
End Enum

''' <summary>
''' Only absolute positioning is defined; DirectShow's seeking flags also include NoPositioning (0),
''' relative positioning and others.
''' </summary>
Public Enum AMSeekingSeekingFlags
    AbsolutePositioning = 1
End Enum

Public Enum OABool
    [False] = 0
    [True] = -1
End Enum

Public Enum EventCode
    Complete = 1
    ErrorAbort = 3
End Enum

<ComImport, Guid("a931cb22-0569-4272-a3fe-1962517bf45b"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IGraphBuilder
    <PreserveSig> Function RenderFile(<MarshalAs(UnmanagedType.BStr)> ByVal file As String, <MarshalAs(UnmanagedType.BStr)> ByVal playList As String) As Integer
End Interface

''' <summary>
''' Declared here as IUnknown-based with only these methods; in DirectShowLib, IMediaControl,
''' IMediaPosition, IMediaEventEx and IVideoWindow are dual IDispatch interfaces with more methods.
''' </summary>
<ComImport, Guid("beb8a478-dec4-48f5-b144-32349beca7ee"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IMediaControl
    <PreserveSig> Function Run() As Integer
    <PreserveSig> Function Pause() As Integer
    <PreserveSig> Function [Stop]() As Integer
    <PreserveSig> Function StopWhenReady() As Integer
    <PreserveSig> Function GetState(ByVal msTimeout As Integer, <Out> ByRef state As FilterState) As Integer
End Interface

<ComImport, Guid("4664850e-677c-4a1d-b81c-7baeabd80eb4"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IMediaSeeking
    <PreserveSig> Function GetDuration(<Out> ByRef duration As Long) As Integer
    <PreserveSig> Function GetCurrentPosition(<Out> ByRef current As Long) As Integer
    <PreserveSig> Function GetPositions(<Out> ByRef current As Long, <Out> ByRef [stop] As Long) As Integer
    <PreserveSig> Function SetPositions(ByVal current As Long, ByVal currentFlags As AMSeekingSeekingFlags, ByVal [stop] As Long, ByVal stopFlags As AMSeekingSeekingFlags) As Integer
    <PreserveSig> Function SetRate(ByVal rate As Double) As Integer
End Interface

<ComImport, Guid("9239ed1b-e699-4de8-92bd-44d574ae4c4e"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IMediaPosition
    <PreserveSig> Function get_Duration(<Out> ByRef length As Double) As Integer
    <PreserveSig> Function put_CurrentPosition(ByVal time As Double) As Integer
    <PreserveSig> Function get_CurrentPosition(<Out> ByRef time As Double) As Integer
    <PreserveSig> Function CanSeekForward(<Out> ByRef canSeek As Boolean) As Integer
    <PreserveSig> Function CanSeekBackward(<Out> ByRef canSeek As Boolean) As Integer
End Interface

<ComImport, Guid("a4a4a392-5ad0-4d88-8769-152e7f4bbb71"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IMediaEventEx
    <PreserveSig> Function GetEvent(<Out> ByRef code As EventCode, <Out> ByRef param1 As Integer, <Out> ByRef param2 As Integer, ByVal msTimeout As Integer) As Integer
    <PreserveSig> Function FreeEventParams(ByVal code As EventCode, ByVal param1 As Integer, ByVal param2 As Integer) As Integer
    <PreserveSig> Function SetNotifyWindow(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal instanceData As IntPtr) As Integer
End Interface

<ComImport, Guid("4a52863f-8fc2-4829-b6a5-c472e2a4ac6f"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IVideoWindow
    <PreserveSig> Function put_WindowStyle(ByVal style As Integer) As Integer
    <PreserveSig> Function put_Visible(ByVal visible As OABool) As Integer
    <PreserveSig> Function put_Owner(ByVal owner As IntPtr) As Integer
    <PreserveSig> Function put_MessageDrain(ByVal drain As IntPtr) As Integer
    <PreserveSig> Function put_FullScreenMode(ByVal fullScreen As OABool) As Integer
    <PreserveSig> Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
End Interface

<ComImport, Guid("6475b064-a6e4-45dd-9f35-0b16a7492f55"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IAMExtendedSeeking
End Interface

''' <summary>
''' A stream's media type. formatPtr points to a block of formatSize bytes allocated with
''' AllocCoTaskMem: a VideoInfoHeader for FormatType.VideoInfo, nothing for sound.
''' </summary>
<ComVisible(True), StructLayout(LayoutKind.Sequential)>
Public Class AMMediaType
    Public formatType As Guid
    Public formatSize As Integer
    Public formatPtr As IntPtr
End Class

Public NotInheritable Class FormatType
    Public Shared ReadOnly VideoInfo As New Guid("83e3f4f4-d327-4154-bbf9-f03879304e09")
    Public Shared ReadOnly WaveEx As New Guid("7f0cc98f-5816-4d85-bb69-e17eee79c9b8")
End Class

<StructLayout(LayoutKind.Sequential)>
Public Structure BitmapInfoHeader
    Public Width As Integer
    Public Height As Integer
End Structure

<StructLayout(LayoutKind.Sequential)>
Public Class VideoInfoHeader
    Public AvgTimePerFrame As Long
    Public BmiHeader As BitmapInfoHeader
End Class

Public NotInheritable Class DsUtils
    ''' <summary>
    ''' Frees only the format block; DirectShowLib's version also releases the media type's pUnk, a
    ''' field this AMMediaType does not have.
    ''' </summary>
    Public Shared Sub FreeAMMediaType(ByVal mediaType As AMMediaType)
        If mediaType.formatPtr <> IntPtr.Zero Then Marshal.FreeCoTaskMem(mediaType.formatPtr)
        mediaType.formatPtr = IntPtr.Zero
        mediaType.formatSize = 0
    End Sub
End Class
