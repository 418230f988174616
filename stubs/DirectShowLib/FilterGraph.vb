' Stand-in for DirectShow's filter graph manager. New FilterGraph() gives a COM object (so that
' Marshal.ReleaseComObject works on it) around a managed graph that keeps its state and position on
' a real clock, queues EC_COMPLETE at the stop position and posts the notify message, and shows its
' frames in a child window of the owner it is given.
Imports System.Diagnostics
Imports System.Runtime.InteropServices

<ComImport, Guid("90d96478-6325-4d37-a96d-e4404a2cda01")>
Public Class FilterGraphComObject
End Class

Public Class FilterGraph
    Inherits FilterGraphComObject

    Shared Sub New()
        ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Create)
    End Sub

    Private Shared Function Create(ByVal aggregator As IntPtr) As IntPtr
        GraphObject.ReleaseDeadGraphs()
        Return New GraphObject().Unknown
    End Function
End Class

<ComVisible(True), ClassInterface(ClassInterfaceType.None)>
Friend Class GraphObject
    Implements IGraphBuilder, IMediaControl, IMediaSeeking, IMediaPosition, IMediaEventEx, IVideoWindow

    Private Const E_ABORT As Integer = &H80004004
    Private Const E_UNEXPECTED As Integer = &H8000FFFF
    Private Const WM_KEYDOWN As Integer = &H100

    Private Shared ReadOnly Live As New List(Of GraphObject)

    ''' <summary>The graph's own reference on its COM identity, to see when all others are gone.</summary>
    Public ReadOnly Unknown As IntPtr
    Private _media As MediaFile
    Private _state As FilterState = FilterState.Stopped
    Private _position, _stopPosition As Long
    Private _rate As Double = 1
    Private ReadOnly _clock As New Stopwatch()
    ''' <summary>
    ''' Set by a seek while running: as when DirectShow flushes and restarts the stream, the
    ''' position reads as the target until the message loop runs again (the next tick).
    ''' </summary>
    Private _restarting As Boolean
    Private _completeQueued As Boolean
    Private ReadOnly _events As New Queue(Of EventCode)
    Private _notifyWindow, _notifyInstance, _drain As IntPtr
    Private _notifyMessage As Integer
    Private _window As VideoWindow
    Private _owner As Control
    ''' <summary>The place SetWindowPosition gives the window in its owner, kept in full screen too.</summary>
    Private _bounds As Rectangle
    Private _fullScreenForm As Form
    Private WithEvents _timer As New Timer With {.Interval = 20}

    Public Sub New()
        Unknown = Marshal.GetIUnknownForObject(Me)
        Marshal.AddRef(Unknown)
        Live.Add(Me)
        _timer.Start()
    End Sub

    ''' <summary>
    ''' A graph that only its own reference holds has been released by its user: like DirectShow's
    ''' final Release, that destroys its video window.
    ''' </summary>
    Public Shared Sub ReleaseDeadGraphs()
        For Each graph As GraphObject In Live.ToArray()
            Marshal.AddRef(graph.Unknown)
            If Marshal.Release(graph.Unknown) <= 1 Then
                Live.Remove(graph)
                graph._timer.Dispose()
                If graph._fullScreenForm IsNot Nothing Then graph._fullScreenForm.Dispose()
                If graph._window IsNot Nothing Then graph._window.Dispose()
                Marshal.Release(graph.Unknown)
            End If
        Next
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        ReleaseDeadGraphs()
        If _media Is Nothing OrElse Not Live.Contains(Me) Then Return
        _restarting = False
        If _state = FilterState.Running AndAlso Not _completeQueued AndAlso Position >= _stopPosition Then
            _completeQueued = True
            _events.Enqueue(EventCode.Complete)
            ' As with PostMessage on Windows, a window that is gone gets nothing.
            If Control.FromHandle(_notifyWindow) IsNot Nothing Then PostMessage(_notifyWindow, _notifyMessage, IntPtr.Zero, _notifyInstance)
        End If
        ShowFrame(False)
    End Sub

    ''' <summary>
    ''' Windows Forms under Mono posts a window message through its internal XplatUI class.
    ''' </summary>
    Friend Shared Sub PostMessage(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr)
        Dim xplatUI As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim post As Reflection.MethodInfo = Array.Find(xplatUI.GetMethods(Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic),
            Function(m) m.Name = "PostMessage" AndAlso m.GetParameters().Length = 4 AndAlso m.GetParameters()(1).ParameterType.IsEnum)
        post.Invoke(Nothing, New Object() {hwnd, [Enum].ToObject(post.GetParameters()(1).ParameterType, msg), wParam, lParam})
    End Sub

    ''' <summary>The position in 100-ns units, moving on the clock while the graph runs.</summary>
    Private Property Position As Long
        Get
            If _restarting Then Return _position
            Return Math.Min(_stopPosition, _position + CLng(_clock.Elapsed.Ticks * _rate))
        End Get
        Set(ByVal value As Long)
            _position = Math.Max(0, Math.Min(value, _media.Duration))
            _completeQueued = False
            If _clock.IsRunning Then _clock.Restart()
            _restarting = _clock.IsRunning
        End Set
    End Property

    Private Sub ShowFrame(ByVal always As Boolean)
        If _window IsNot Nothing AndAlso Not _window.IsDisposed Then _window.Show(_media, Position, always)
    End Sub

    Public Function RenderFile(ByVal file As String, ByVal playList As String) As Integer Implements IGraphBuilder.RenderFile
        Dim hr As Integer
        _media = MediaFile.Open(file, hr)
        If _media IsNot Nothing Then _stopPosition = _media.Duration
        Return hr
    End Function

    Public Function Run() As Integer Implements IMediaControl.Run
        If _media Is Nothing Then Return E_UNEXPECTED
        _state = FilterState.Running
        _clock.Restart()
        ShowFrame(True)
        Return 0
    End Function

    Public Function Pause() As Integer Implements IMediaControl.Pause
        Return Halt(FilterState.Paused)
    End Function

    Public Function [Stop]() As Integer Implements IMediaControl.Stop
        Return Halt(FilterState.Stopped)
    End Function

    Private Function Halt(ByVal state As FilterState) As Integer
        If _media Is Nothing Then Return E_UNEXPECTED
        _position = Position
        _clock.Reset()
        _restarting = False
        _state = state
        ShowFrame(True)
        Return 0
    End Function

    ''' <summary>
    ''' msTimeout is ignored and the state comes back at once with 0, since every change here takes
    ''' effect immediately; DirectShow's GetState can return VFW_S_STATE_INTERMEDIATE while a
    ''' transition is still under way.
    ''' </summary>
    Public Function StopWhenReady() As Integer Implements IMediaControl.StopWhenReady
        Return Halt(FilterState.Stopped)
    End Function

    Public Function GetState(ByVal msTimeout As Integer, ByRef state As FilterState) As Integer Implements IMediaControl.GetState
        state = _state
        Return 0
    End Function

    Public Function GetDuration(ByRef duration As Long) As Integer Implements IMediaSeeking.GetDuration
        If _media Is Nothing Then Return E_UNEXPECTED
        duration = _media.Duration
        Return 0
    End Function

    Public Function GetCurrentPosition(ByRef current As Long) As Integer Implements IMediaSeeking.GetCurrentPosition
        If _media Is Nothing Then Return E_UNEXPECTED
        current = Position
        Return 0
    End Function

    Public Function GetPositions(ByRef current As Long, ByRef [stop] As Long) As Integer Implements IMediaSeeking.GetPositions
        If _media Is Nothing Then Return E_UNEXPECTED
        current = Position
        [stop] = _stopPosition
        Return 0
    End Function

    ''' <summary>
    ''' Both flags are ignored and both values are taken as absolute times; in DirectShow, a flag of
    ''' NoPositioning leaves that position as it was.
    ''' </summary>
    Public Function SetPositions(ByVal current As Long, ByVal currentFlags As AMSeekingSeekingFlags, ByVal [stop] As Long, ByVal stopFlags As AMSeekingSeekingFlags) As Integer Implements IMediaSeeking.SetPositions
        If _media Is Nothing Then Return E_UNEXPECTED
        _stopPosition = Math.Max(0, Math.Min([stop], _media.Duration))
        Position = current
        ShowFrame(False)
        Return 0
    End Function

    ''' <summary>
    ''' Any rate is taken here, including zero or a negative rate, even with no file loaded;
    ''' DirectShow rejects a rate of zero with E_INVALIDARG.
    ''' </summary>
    Public Function SetRate(ByVal rate As Double) As Integer Implements IMediaSeeking.SetRate
        _position = Position
        If _clock.IsRunning Then _clock.Restart()
        _rate = rate
        Return 0
    End Function

    Public Function get_Duration(ByRef length As Double) As Integer Implements IMediaPosition.get_Duration
        Dim duration As Long
        Dim hr As Integer = GetDuration(duration)
        length = duration / 10000000.0
        Return hr
    End Function

    Public Function put_CurrentPosition(ByVal time As Double) As Integer Implements IMediaPosition.put_CurrentPosition
        Return SetPositions(CLng(time * 10000000.0), AMSeekingSeekingFlags.AbsolutePositioning, _stopPosition, AMSeekingSeekingFlags.AbsolutePositioning)
    End Function

    Public Function get_CurrentPosition(ByRef time As Double) As Integer Implements IMediaPosition.get_CurrentPosition
        Dim current As Long
        Dim hr As Integer = GetCurrentPosition(current)
        time = current / 10000000.0
        Return hr
    End Function

    Public Function CanSeekForward(ByRef canSeek As Boolean) As Integer Implements IMediaPosition.CanSeekForward
        canSeek = _media IsNot Nothing
        Return 0
    End Function

    Public Function CanSeekBackward(ByRef canSeek As Boolean) As Integer Implements IMediaPosition.CanSeekBackward
        canSeek = _media IsNot Nothing
        Return 0
    End Function

    ''' <summary>
    ''' msTimeout is ignored: an empty queue gives E_ABORT at once, whereas DirectShow waits up to
    ''' that many milliseconds for an event to arrive.
    ''' </summary>
    Public Function GetEvent(ByRef code As EventCode, ByRef param1 As Integer, ByRef param2 As Integer, ByVal msTimeout As Integer) As Integer Implements IMediaEventEx.GetEvent
        param1 = 0
        param2 = 0
        If _events.Count = 0 Then Return E_ABORT
        code = _events.Dequeue()
        Return 0
    End Function

    Public Function FreeEventParams(ByVal code As EventCode, ByVal param1 As Integer, ByVal param2 As Integer) As Integer Implements IMediaEventEx.FreeEventParams
        Return 0
    End Function

    Public Function SetNotifyWindow(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal instanceData As IntPtr) As Integer Implements IMediaEventEx.SetNotifyWindow
        _notifyWindow = hwnd
        _notifyMessage = msg
        _notifyInstance = instanceData
        Return 0
    End Function

    ''' <summary>
    ''' The style is ignored here; DirectShow applies it as the video window's Win32 style.
    ''' </summary>
    Public Function put_WindowStyle(ByVal style As Integer) As Integer Implements IVideoWindow.put_WindowStyle
        Return 0
    End Function

    Public Function put_Visible(ByVal visible As OABool) As Integer Implements IVideoWindow.put_Visible
        If _window Is Nothing Then Return E_UNEXPECTED
        _window.Visible = (visible <> OABool.False)
        Return 0
    End Function

    ''' <summary>
    ''' Only the handle of a Windows Forms control is accepted; a handle of 0, which clears the
    ''' owner in DirectShow, gives E_UNEXPECTED here.
    ''' </summary>
    Public Function put_Owner(ByVal owner As IntPtr) As Integer Implements IVideoWindow.put_Owner
        Dim parent As Control = Control.FromHandle(owner)
        If parent Is Nothing OrElse _media Is Nothing OrElse _media.Video Is Nothing Then Return E_UNEXPECTED
        _window = New VideoWindow()
        ' Only key-down messages reach the drain, sent as WM_KEYDOWN with the key code;
        ' DirectShow's renderer forwards both mouse and keyboard messages to it.
        AddHandler _window.KeyDown, Sub(s, e) If _drain <> IntPtr.Zero Then PostMessage(_drain, WM_KEYDOWN, New IntPtr(e.KeyValue), IntPtr.Zero)
        _owner = parent
        parent.Controls.Add(_window)
        _window.BringToFront()
        Return 0
    End Function

    Public Function put_MessageDrain(ByVal drain As IntPtr) As Integer Implements IVideoWindow.put_MessageDrain
        _drain = drain
        Return 0
    End Function

    ''' <summary>
    ''' True moves the video window onto a borderless form over the whole screen; False puts it
    ''' back in its owner at its old place.
    ''' </summary>
    Public Function put_FullScreenMode(ByVal fullScreen As OABool) As Integer Implements IVideoWindow.put_FullScreenMode
        If _window Is Nothing Then Return E_UNEXPECTED
        If fullScreen <> OABool.False AndAlso _fullScreenForm Is Nothing Then
            _fullScreenForm = New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds, .BackColor = Color.Black, .TopMost = True}
            _window.Parent = _fullScreenForm
            _window.Bounds = _fullScreenForm.ClientRectangle
            _fullScreenForm.Show()
            _window.Focus()
        ElseIf fullScreen = OABool.False AndAlso _fullScreenForm IsNot Nothing Then
            _window.Parent = _owner
            _window.Bounds = _bounds
            _window.BringToFront()
            _fullScreenForm.Dispose()
            _fullScreenForm = Nothing
        End If
        Return 0
    End Function

    Public Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer Implements IVideoWindow.SetWindowPosition
        If _window Is Nothing Then Return E_UNEXPECTED
        _bounds = New Rectangle(left, top, Math.Max(0, width), Math.Max(0, height))
        If _fullScreenForm Is Nothing Then _window.Bounds = _bounds
        Return 0
    End Function
End Class

''' <summary>
''' The video renderer's window: the frame at the graph's position, stretched to the window, black
''' where a frame cannot be decoded.
''' </summary>
Friend Class VideoWindow
    Inherits Control

    Private _frame As Bitmap
    Private _frameIndex As Integer = -1

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.Black
    End Sub

    Public Overloads Sub Show(ByVal media As MediaFile, ByVal position As Long, ByVal always As Boolean)
        Dim index As Integer = media.FrameIndex(position)
        If index = _frameIndex AndAlso Not always Then Return
        _frameIndex = index
        If _frame IsNot Nothing Then _frame.Dispose()
        _frame = media.FrameAt(position)
        If always Then Visible = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(Color.Black)
        If _frame IsNot Nothing Then e.Graphics.DrawImage(_frame, ClientRectangle)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso _frame IsNot Nothing Then _frame.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
