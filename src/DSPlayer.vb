' Plays one media file through a DirectShow filter graph and drives it from a WinForms host.
' LoadFile builds the graph from FilePath and probes the first video stream with a separate
' MediaDet. It then checks seekability and attaches the video window to the handles passed to New.
' Play, Pause and StopPlaying control the graph and keep _currentState, which most other methods
' read to decide what to do. Fast forward and rewind are timer-driven position steps rather than
' graph rates, and a second timer reports the position through CurrentPosition. The host must call
' ProcessEvents when WM_GRAPHNOTIFY reaches the parent window, and UnloadFile or Dispose to
' release the graph.
Option Explicit On

Imports DirectShowLib
Imports System.Runtime.InteropServices

''' <summary>
''' Holds no graph until LoadFile succeeds. After that, every DirectShow interface field is a cast
''' of the same FilterGraph object, and ReleaseCOMObjects releases and clears them together.
''' </summary>
Public Class DSPlayer
    Implements IDisposable

    ''' <summary>
    ''' Source for RenderFile and for every MediaDet probe. FilePath sets it, and it only takes
    ''' effect on the next LoadFile.
    ''' </summary>
    Private _filePath As String = String.Empty
    ''' <summary>
    ''' Last HRESULT seen. Several methods return it even when they made no call of their own, so
    ''' their result can then come from an earlier call.
    ''' </summary>
    Private _hResult As Integer = 0
    ''' <summary>
    ''' Drives fast forward and rewind. It is created in New, survives UnloadFile and is disposed
    ''' only by Dispose.
    ''' </summary>
    Private WithEvents _timerPlaybackVideo As Timer
    ''' <summary>
    ''' Video window rectangle in pixels within the owner window, applied by PreviewWindowSettings.
    ''' The defaults give 320 by 240.
    ''' </summary>
    Private _wndLeft As Integer = 0
    Private _wndTop As Integer = 0
    Private _wndWidth As Integer = 320
    Private _wndHeight As Integer = 240

    ''' <summary>
    ''' Window that becomes the owner of the video renderer's window in LoadFile.
    ''' </summary>
    Private _videoWndHandle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Receives WM_GRAPHNOTIFY from the graph and, through put_MessageDrain, the video window's
    ''' mouse and keyboard messages.
    ''' </summary>
    Private _parentWndHandle As IntPtr = IntPtr.Zero
    Private _currentState As PlayerState = PlayerState.NONE
    ''' <summary>
    ''' Total length in the graph's time units, 100 ns each; it is also passed to
    ''' LoadedFileDuration.
    ''' </summary>
    Private _fileDuration As Long = 0
    ''' <summary>
    ''' Seconds moved per fast-motion tick are this value divided by FrameRate: 2 / 25 = 0.08 s at
    ''' 25 fps.
    ''' </summary>
    Private _seekSpeed As Double = 2
    ''' <summary>
    ''' Position reporting timer. ReleaseCOMObjects disposes it, so Play creates a fresh one after
    ''' every load.
    ''' </summary>
    Private WithEvents _tmrNotifyCurrentPosition As Timer
    ''' <summary>
    ''' Cached position in 100-ns units, refreshed by the position timer and SeekFile. Frame and
    ''' time stepping start from this cached value, not from a fresh read.
    ''' </summary>
    Private _currentPosition As Long = 0
    ''' <summary>
    ''' End bound for stepping, SeekFile and snapshots, read from the graph in LoadFile.
    ''' </summary>
    Private _stopPosition As Long = 0
    ''' <summary>
    ''' LoadFile refuses a file unless both of these come back True.
    ''' </summary>
    Private _canSeekForward As Boolean = True
    Private _canSeekBackward As Boolean = True
    Private _isVideoPresent As Boolean = False
    ''' <summary>
    ''' Stepping mode flags. NextFrame and PreviousFrame test _seekByFrames first, so frames win
    ''' when both are set; with neither set the computed time stays 0.
    ''' </summary>
    Private _seekBySeconds As Boolean = False
    Private _noOfSecs As Long = 5
    Private _noOfFrames As Long = 10
    Private _seekByFrames As Boolean = True
    ''' <summary>
    ''' Set by the stepping methods to record the last direction and cleared by ReleaseCOMObjects.
    ''' </summary>
    Private _fastForwardClicked As Boolean = False
    Private _rewindIsClicked As Boolean = False
    ''' <summary>
    ''' Duration of one frame in 100-ns units, taken from the VIDEOINFOHEADER. It falls back to
    ''' 333333 when the header gives 0.
    ''' </summary>
    Private _avgTimePerFrame As Long
    Private _videoWidth As Integer = 0
    Private _videoHeight As Integer = 0
    ''' <summary>
    ''' Raw rate from MediaDet or derived from _avgTimePerFrame. Callers use FrameRate, which clamps
    ''' it.
    ''' </summary>
    Private _frameRate As Double
    ''' <summary>
    ''' Owns the graph. _dsMediaObj, _dsSeekObj, _dsEventsEx, _dsMediaPos and _dsVideoWin are casts
    ''' of this same object.
    ''' </summary>
    Private _dsGraphObj As IGraphBuilder = Nothing
    Private _dsMediaObj As IMediaControl = Nothing
    Private _dsSeekObj As IMediaSeeking = Nothing
    Private _dsEventsEx As IMediaEventEx = Nothing
    Private _dsMediaPos As IMediaPosition = Nothing
    Private _dsVideoWin As IVideoWindow = Nothing
    ''' <summary>
    ''' Short-lived detector, created and released inside CheckForVideoStream and TakeSnapshot.
    ''' </summary>
    Private _dsMediaDetObj As DirectShowLib.DES.IMediaDet = Nothing
    Private _dsExSeekObj As IAMExtendedSeeking = Nothing

    ''' <summary>
    ''' Window style applied to the renderer's window so it becomes a child of the owner.
    ''' </summary>
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_CLIPCHILDREN As Integer = &H2000000
    Private Const WS_CLIPSIBLING As Integer = &H4000000
    ''' <summary>
    ''' WM_APP + 1, posted to the parent window by the graph whenever events queue. The host
    ''' forwards it to ProcessEvents.
    ''' </summary>
    Private Const WM_GRAPHNOTIFY As Integer = &H8001
    ''' <summary>
    ''' Compared with the event code in ProcessEvents to tell a plain completion with zero
    ''' parameters apart.
    ''' </summary>
    Private Const EC_COMPLETE As Integer = &H1

    ''' <summary>
    ''' Remembers that fast forward was running when the stream completed, so the next Play resumes
    ''' fast forward. ResetFwdState clears it.
    ''' </summary>
    Private _fwdState As PlayerState = PlayerState.NONE
    ''' <summary>
    ''' Speed multiplier for the fast-motion tick interval. New sets it to 2.
    ''' </summary>
    Private _PlaybackSpeed As Integer


    ''' <summary>
    ''' Raised by LoadFile with the duration in 100-ns units.
    ''' </summary>
    Public Delegate Sub LoadedFileDurationEventHandler(ByVal totalDuration As Long)
    Public Event LoadedFileDuration As LoadedFileDurationEventHandler

    ''' <summary>
    ''' Tells the UI whether another forward step is possible. It is False only when a step or seek
    ''' lands on _stopPosition.
    ''' </summary>
    Public Delegate Sub ToggleStateNextFrameButtonEventHandler(ByVal enable As Boolean)
    Public Event ToggleStateNextFrameButton As ToggleStateNextFrameButtonEventHandler

    ''' <summary>
    ''' Tells the UI whether another backward step is possible. It is False only when a step or seek
    ''' lands on 0.
    ''' </summary>
    Public Delegate Sub ToggleStatePrevFrameButtonEventHandler(ByVal enable As Boolean)
    Public Event ToggleStatePrevFrameButton As ToggleStatePrevFrameButtonEventHandler

    ''' <summary>
    ''' Raised on each position timer tick and after SeekFile, with the position in 100-ns units.
    ''' </summary>
    Public Delegate Sub CurrentPositionEventHandler(ByVal currentPosition As Long)
    Public Event CurrentPosition As CurrentPositionEventHandler

    Public Delegate Sub FileSuccessfullyLoadedEventHandler()
    Public Event FileSuccessfullyLoaded As FileSuccessfullyLoadedEventHandler

    Public Delegate Sub PlayingFileEventHandler()
    Public Event PlayingFile As PlayingFileEventHandler

    Public Delegate Sub PlayingPausedEventHandler()
    Public Event PlayingPaused As PlayingPausedEventHandler

    Public Delegate Sub PlayingStoppedEventHandler()
    Public Event PlayingStopped As PlayingStoppedEventHandler


    Public Delegate Sub EndOfFileEventHandler(ByVal fileName As String)
    Public Event EndOfFile As EndOfFileEventHandler

    Public Delegate Sub ErrorInPlayingEventHandler()
    Public Event ErrorInPlaying As ErrorInPlayingEventHandler

    Public Delegate Sub DrawFirstFrameEventHandler(ByVal biMap As Bitmap)
    Public Event DrawFirstFrame As DrawFirstFrameEventHandler


    ''' <summary>
    ''' FAST_FORWARD and FAST_BACKWARD mean _timerPlaybackVideo is stepping the position; NONE means
    ''' nothing has played since construction.
    ''' </summary>
    Public Enum PlayerState
        PLAYING_FILE
        PAUSED
        PLAYING_STOPPED
        FAST_FORWARD
        FAST_BACKWARD
        NONE
    End Enum


    ''' <summary>
    ''' When video is shown and the graph is stopped or paused, StopWhenReady cues the graph at its
    ''' current position so the window repaints a still frame. GetState waits up to 1000 ms for a
    ''' state.
    ''' </summary>
    Public Sub RefreshPlayer()
        If _isVideoPresent And Not _dsMediaObj Is Nothing Then
            Dim fltState As FilterState
            _dsMediaObj.GetState(1000, fltState)
            If (fltState = FilterState.Stopped) Or (fltState = FilterState.Paused) Then
                If Not _dsMediaObj Is Nothing Then
                    _dsMediaObj.StopWhenReady()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Writes the frame at the graph's current position to fileName as a bitmap of the video's
    ''' native size, using a separate MediaDet opened on the same file. Needs a loaded file, since
    ''' the position comes from _dsGraphObj. A failure is thrown to the caller.
    ''' </summary>
    Public Sub TakeSnapshot(ByVal fileName As String)

        ' Points the seek and control fields back at the graph; after LoadFile they already refer
        ' to that same object.
        Me._dsMediaDetObj = New DirectShowLib.DES.MediaDet()
        Me._dsSeekObj = Me._dsGraphObj
        _dsMediaObj = Me._dsGraphObj

        Try
            Dim dblTime As Double
            Dim length As Double

            ' Set the input file
            _hResult = Me._dsMediaDetObj.put_Filename(_filePath)
            If _hResult < 0 Then
                Marshal.ThrowExceptionForHR(_hResult)
            End If

            ' Get the current time position
            _hResult = Me._dsSeekObj.GetPositions(_currentPosition, _stopPosition)
            If _hResult < 0 Then
                Marshal.ThrowExceptionForHR(_hResult)
            End If

            ' Compute the actual time
            dblTime = _currentPosition / _stopPosition
            _hResult = Me._dsMediaDetObj.get_StreamLength(length)
            If _hResult < 0 Then
                Marshal.ThrowExceptionForHR(_hResult)
            End If

            ' Capture the still from the current position
            _hResult = Me._dsMediaDetObj.WriteBitmapBits(length * dblTime, Me._videoWidth, Me._videoHeight, fileName)
            If _hResult < 0 Then
                Marshal.ThrowExceptionForHR(_hResult)
            End If

        Finally

            ' Releases the detector even when a step above threw, so a failed snapshot does not
            ' hold the file open.
            If Not Me._dsMediaDetObj Is Nothing Then
                Marshal.ReleaseComObject(Me._dsMediaDetObj)
            End If

        End Try
    End Sub


    ' close the opened file if any and release the COM objects
    Public Sub UnloadFile()
        ' Leaves _currentState and the fast-motion timer as they are. A later LoadFile rebuilds
        ' the graph.
        ReleaseCOMObjects()
    End Sub

    ''' <summary>
    ''' Pauses first, then moves _noOfFrames frames or _noOfSecs seconds past the cached position.
    ''' At 25 fps (400,000 units a frame) and 10 frames, the step is 4,000,000 units, i.e. 0.4 s.
    ''' </summary>
    Public Sub NextFrame()
        Pause()
        Dim newTime As Long = 0
        _fastForwardClicked = True
        _rewindIsClicked = False
        If Me._seekByFrames Then
            ' In frame mode a file without video is paused but not moved, since it has no frame
            ' time.
            If Not Me._isVideoPresent Then
                Return
            End If
            newTime = SeekForwardByFrame()
        ElseIf Me._seekBySeconds Then
            newTime = SeekForwardByTime()
        End If
        ' A step past the end is clamped to _stopPosition, and forward stepping is disabled.
        If newTime > _stopPosition Then
            _dsSeekObj.SetPositions(_stopPosition, AMSeekingSeekingFlags.AbsolutePositioning, _stopPosition, AMSeekingSeekingFlags.AbsolutePositioning)
            RaiseEvent ToggleStateNextFrameButton(False)
            RaiseEvent ToggleStatePrevFrameButton(True)
            Return
        End If


        _hResult = _dsSeekObj.SetPositions(newTime, AMSeekingSeekingFlags.AbsolutePositioning, _stopPosition, AMSeekingSeekingFlags.AbsolutePositioning)
        RaiseEvent ToggleStateNextFrameButton(True)
        RaiseEvent ToggleStatePrevFrameButton(True)

    End Sub

    ''' <summary>
    ''' Mirror of NextFrame. The target is clamped to 0, and backward stepping is disabled when it
    ''' lands there.
    ''' </summary>
    Public Sub PreviousFrame()
        Pause()
        Dim newTime As Long

        _rewindIsClicked = True

        _fastForwardClicked = False
        If Me._seekByFrames Then
            If Not Me._isVideoPresent Then
                Return
            End If
            newTime = SeekBackwardByFrame()
        ElseIf Me._seekBySeconds Then
            newTime = SeekBackwardByTime()
        End If

        ' This also catches the case where neither stepping mode is set, since newTime then stays
        ' at its default 0.
        If newTime <= 0 Then
            _hResult = _dsSeekObj.SetPositions(0, AMSeekingSeekingFlags.AbsolutePositioning, _stopPosition, AMSeekingSeekingFlags.AbsolutePositioning)
            RaiseEvent ToggleStateNextFrameButton(True)
            RaiseEvent ToggleStatePrevFrameButton(False)

        Else
            _hResult = _dsSeekObj.SetPositions(newTime, AMSeekingSeekingFlags.AbsolutePositioning, _stopPosition, AMSeekingSeekingFlags.AbsolutePositioning)
            RaiseEvent ToggleStateNextFrameButton(True)
            RaiseEvent ToggleStatePrevFrameButton(True)
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 on success, a negative HRESULT from the failing step, or -1 when the file cannot
    ''' seek both ways. An early return keeps the interfaces obtained so far; the next LoadFile,
    ''' UnloadFile or Dispose releases them.
    ''' </summary>
    Public Function LoadFile() As Integer

        ' Drops any previous graph and its position timer before building the new one.
        ReleaseCOMObjects()

        ' Get the interface for DirectShow's GraphBuilder
        _dsGraphObj = DirectCast(New FilterGraph(), IGraphBuilder)

        ' Have the graph builder construct the appropriate graph automatically

        _hResult = _dsGraphObj.RenderFile(_filePath, Nothing)

        If _hResult < 0 Then
            Return _hResult
        End If
        _dsMediaObj = DirectCast(_dsGraphObj, IMediaControl)
        _dsEventsEx = DirectCast(_dsGraphObj, IMediaEventEx)
        _dsSeekObj = DirectCast(_dsGraphObj, IMediaSeeking)
        _dsMediaPos = DirectCast(_dsGraphObj, IMediaPosition)
        _dsVideoWin = DirectCast(_dsGraphObj, IVideoWindow)

        ' Must run before the window setup below, because it sets _isVideoPresent, which gates
        ' that setup.
        _hResult = CheckForVideoStream()
        If _hResult < 0 Then
            Return _hResult
        End If

        ' Checking if we can seek the file
        _hResult = _dsMediaPos.CanSeekForward(_canSeekForward)
        If _hResult < 0 Then
            Return _hResult
        End If
        _hResult = _dsMediaPos.CanSeekBackward(_canSeekBackward)
        If _hResult < 0 Then
            Return _hResult
        End If

        ' -1 is this class's own refusal code, not a DirectShow HRESULT.
        If (Not _canSeekBackward) Or (Not _canSeekForward) Then
            Return -1
        End If

        ' Get the total duration of the file
        _hResult = _dsSeekObj.GetDuration(_fileDuration)
        If _hResult < 0 Then
            Return _hResult
        End If

        ' Get the current position and stop position
        _hResult = _dsSeekObj.GetPositions(_currentPosition, _stopPosition)
        If _hResult < 0 Then
            Return _hResult
        End If

        ' Starts at normal rate; fast motion never changes the graph rate.
        _hResult = _dsSeekObj.SetRate(1)
        If _hResult < 0 Then
            Return _hResult

        End If
        RaiseEvent LoadedFileDuration(_fileDuration)

        ' From here on the graph posts WM_GRAPHNOTIFY to the parent window whenever events are
        ' queued.
        _hResult = _dsEventsEx.SetNotifyWindow(_parentWndHandle, WM_GRAPHNOTIFY, IntPtr.Zero)
        If _hResult < 0 Then
            Return _hResult

        End If
        If _isVideoPresent Then
            ' Reparents the renderer's window into _videoWndHandle; WS_CHILD then keeps it inside
            ' that window.
            _hResult = _dsVideoWin.put_Owner(_videoWndHandle)
            If _hResult < 0 Then
                Return _hResult
            End If


            _hResult = _dsVideoWin.put_WindowStyle(WS_CHILD)
            If _hResult < 0 Then
                Return _hResult
            End If


            _hResult = _dsVideoWin.put_MessageDrain(_parentWndHandle)
            If _hResult < 0 Then
                Return _hResult
            End If


            ' Cues the graph and stops it, so the window shows the first frame before Play.
            _hResult = _dsMediaObj.StopWhenReady()
            If _hResult < 0 Then
                Return _hResult
            End If


            ' Applied after put_Owner, so the rectangle is taken relative to the owner's client
            ' area.
            _hResult = PreviewWindowSettings()
            If _hResult < 0 Then
                Return _hResult
            End If

        End If
        ' notify the client that the file is successfully loaded
        RaiseEvent FileSuccessfullyLoaded()
        Return 0

    End Function


    ''' <summary>
    ''' Applies the stored rectangle. It returns 0 without video, and the last HRESULT when the
    ''' window interface is missing.
    ''' </summary>
    Public Function PreviewWindowSettings() As Integer

        If Not _isVideoPresent Then
            Return 0
        End If

        If Not IsNothing(_dsVideoWin) Then

            ' Set the bounds of the preview window
            _hResult = _dsVideoWin.SetWindowPosition(_wndLeft, _wndTop, _wndWidth, _wndHeight)
            If _hResult < 0 Then
                Return _hResult
            End If
        End If
        Return _hResult

    End Function

    ''' <summary>
    ''' Stores and applies a new rectangle. Without video the values are dropped, unlike the
    ''' XLocation, YLocation, Width and Height setters, which always store.
    ''' </summary>
    Public Function PreviewWindowSettings(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)


        If Not _isVideoPresent Then
            Return 0
        End If
        _wndLeft = x
        _wndTop = y
        _wndWidth = width
        _wndHeight = height
        _hResult = PreviewWindowSettings()
        If _hResult < 0 Then
            Return _hResult


        End If

        Return _hResult
    End Function

    ''' <summary>
    ''' Shows the window, runs the graph, starts position reporting and sets PLAYING_FILE. When the
    ''' last completion happened during fast forward, it switches straight back into fast forward.
    ''' </summary>
    Public Function Play() As Integer

        ' Only a PAUSED or PLAYING player whose timer LoadFile has not released keeps its position
        ' timer. Every other gets a new one at 100 ms, i.e. ten CurrentPosition events a second; the
        ' old one is disposed, since in the fast modes it is still running.
        If _tmrNotifyCurrentPosition Is Nothing Or _currentState = PlayerState.NONE Or _currentState = PlayerState.PLAYING_STOPPED Or _currentState = PlayerState.FAST_BACKWARD Or _currentState = PlayerState.FAST_FORWARD Then
            If _tmrNotifyCurrentPosition IsNot Nothing Then _tmrNotifyCurrentPosition.Dispose()
            _tmrNotifyCurrentPosition = New Timer()
            _tmrNotifyCurrentPosition.Interval = 100
        End If


        If _isVideoPresent Then
            _hResult = _dsVideoWin.put_Visible(OABool.True)
            If _hResult < 0 Then
                Return _hResult
            End If
        End If

        ' Run the video
        _hResult = _dsMediaObj.Run()
        If _hResult < 0 Then
            Return _hResult
        End If

        ' Started only after Run succeeded, so a failed Run leaves no ticking timer.
        _tmrNotifyCurrentPosition.Start()
        _currentState = PlayerState.PLAYING_FILE
        RaiseEvent PlayingFile()

        If _fwdState = PlayerState.FAST_FORWARD Then
            FastForward()
        End If
        Return _hResult

    End Function

    ''' <summary>
    ''' Only an active state is stopped and reported. Any call still rewinds the graph to 0 with the
    ''' stop at _fileDuration when a seek interface exists.
    ''' </summary>
    Public Function StopPlaying() As Integer

        If _currentState = PlayerState.PLAYING_FILE Or _currentState = PlayerState.PAUSED Or _currentState = PlayerState.FAST_BACKWARD Or _currentState = PlayerState.FAST_FORWARD Then

            If Not IsNothing(_dsMediaObj) Then
                _hResult = _dsMediaObj.Stop()
            End If

            ' When there is no control interface, this tests the HRESULT left by an earlier call.
            If _hResult < 0 Then
                Return _hResult

            End If
            If Not _tmrNotifyCurrentPosition Is Nothing Then
                _tmrNotifyCurrentPosition.Stop()
            End If
            _currentPosition = 0
            _currentState = PlayerState.PLAYING_STOPPED
            ' After Stop, StopWhenReady cues a frame so the window keeps a still picture instead
            ' of going blank.
            If Not IsNothing(_dsMediaObj) Then
                _dsMediaObj.StopWhenReady()
            End If
            'notify client that video is stopped playing
            RaiseEvent PlayingStopped()

        End If
        If Not _dsSeekObj Is Nothing Then
            _dsSeekObj.SetPositions(0, AMSeekingSeekingFlags.AbsolutePositioning, _fileDuration, AMSeekingSeekingFlags.AbsolutePositioning)
        End If
        Return _hResult

    End Function

    Public Sub ResetFwdState()
        _fwdState = PlayerState.NONE
    End Sub

    ''' <summary>
    ''' Pauses only from playing or fast-motion states. The next fast-motion tick then sees PAUSED
    ''' and stops its timer. The position timer keeps running.
    ''' </summary>
    Public Function Pause() As Integer
        If _currentState = PlayerState.PLAYING_FILE Or _currentState = PlayerState.FAST_BACKWARD Or _currentState = PlayerState.FAST_FORWARD Then
            _hResult = _dsMediaObj.Pause()
            If _hResult < 0 Then
                Return _hResult
            End If
            _currentState = PlayerState.PAUSED
            'notify the client that file is paused
            RaiseEvent PlayingPaused()

        End If

        Return _hResult
    End Function

    ''' <summary>
    ''' Moves to position in 100-ns units while keeping the stop at _stopPosition. It returns the
    ''' failing HRESULT or that of the read-back.
    ''' </summary>
    Public Function SeekFile(ByVal position As Long) As Integer
        _hResult = _dsSeekObj.SetPositions(position, AMSeekingSeekingFlags.AbsolutePositioning, _stopPosition, AMSeekingSeekingFlags.AbsolutePositioning)
        If _hResult < 0 Then
            Return _hResult
        End If

        ' Only a paused player updates the stepping buttons: 0 disables backward, _stopPosition
        ' disables forward, anything else enables both.
        If _currentState = PlayerState.PAUSED Then
            If position = 0 Then

                RaiseEvent ToggleStateNextFrameButton(True)
                RaiseEvent ToggleStatePrevFrameButton(False)
            ElseIf position = _stopPosition Then
                RaiseEvent ToggleStateNextFrameButton(False)
                RaiseEvent ToggleStatePrevFrameButton(True)
            Else
                RaiseEvent ToggleStateNextFrameButton(True)
                RaiseEvent ToggleStatePrevFrameButton(True)
            End If
        End If

        ' When stopped or never played, cues the graph so the window shows the frame at the new
        ' position.
        If _currentState <> PlayerState.PAUSED And _currentState <> PlayerState.PLAYING_FILE And _currentState <> PlayerState.FAST_FORWARD And _currentState <> PlayerState.FAST_BACKWARD Then
            _dsMediaObj.StopWhenReady()
        End If

        ' Reads back the position the graph actually took, which is what CurrentPosition reports.
        _hResult = _dsSeekObj.GetCurrentPosition(_currentPosition)
        If _hResult < 0 Then
            Return _hResult
        End If
        RaiseEvent CurrentPosition(_currentPosition)
        Return _hResult

    End Function


    ''' <summary>
    ''' Leaves the graph in its current run or pause state. Each tick calls ForwardVideo to move the
    ''' position, which gives fast motion without changing the rate.
    ''' </summary>
    Public Function FastForward() As Integer
        _timerPlaybackVideo.Stop()


        ' Tick interval in ms is 1000 / (rounded fps × PlaybackSpeed). At 25 fps and speed 2 that
        ' is 1000 / 50 = 20 ms. Timer.Interval rejects values below 1, so the product must stay at
        ' or under 1000. FrameRate is at least 1, also for audio-only files.
        _timerPlaybackVideo.Interval = CInt(1000 / (CInt(FrameRate) * PlaybackSpeed))
        _timerPlaybackVideo.Start()
        _currentState = PlayerState.FAST_FORWARD
        RaiseEvent PlayingFile()
    End Function



    ''' <summary>
    ''' Same interval formula as FastForward; each tick calls BackwardVideo instead.
    ''' </summary>
    Public Function Rewind() As Integer
        _timerPlaybackVideo.Stop()

        _timerPlaybackVideo.Interval = CInt(1000 / (CInt(FrameRate) * PlaybackSpeed))

        _timerPlaybackVideo.Start()
        _currentState = PlayerState.FAST_BACKWARD
        RaiseEvent PlayingFile()
    End Function


    ''' <summary>
    ''' Opens its own MediaDet on the file and scans the output streams until the first whose format
    ''' block is a VIDEOINFOHEADER. From it, it records frame rate, frame time and size. A file
    ''' without such a stream is not an error: it returns the last HRESULT with _isVideoPresent
    ''' False.
    ''' </summary>
    Private Function CheckForVideoStream() As Integer
        Dim streams As Integer = 0

        Dim mediaTypeObj As AMMediaType = New AMMediaType()
        Dim vih As New VideoInfoHeader()
        _isVideoPresent = False
        _dsMediaDetObj = New DirectShowLib.DES.MediaDet()

        _hResult = _dsMediaDetObj.put_Filename(_filePath)
        If _hResult < 0 Then
            Return _hResult
        End If

        _hResult = _dsMediaDetObj.get_OutputStreams(streams)
        If _hResult < 0 Then
            Return _hResult

        End If
        ' Find the first video stream
        For i As Integer = 0 To streams - 1
            ' Frees the format block of the stream read before, which this one would overwrite.
            DsUtils.FreeAMMediaType(mediaTypeObj)
            _hResult = _dsMediaDetObj.put_CurrentStream(i)
            If _hResult < 0 Then
                Return _hResult

            End If


            _hResult = _dsMediaDetObj.get_StreamMediaType(mediaTypeObj)
            If _hResult < 0 Then
                Return _hResult
            End If


            If mediaTypeObj.formatType = FormatType.VideoInfo Then

                _frameRate = 0.0
                _hResult = _dsMediaDetObj.get_FrameRate(_frameRate)
                If _hResult < 0 Then
                    DsUtils.FreeAMMediaType(mediaTypeObj)
                    Return _hResult
                End If
                ' mark it as a video, so we set the _isVideoPresent to TRUE
                _isVideoPresent = True
                ' PtrToStructure copies the header from the unmanaged format block into vih.
                mediaTypeObj.formatSize = Marshal.SizeOf(vih)
                Marshal.PtrToStructure(mediaTypeObj.formatPtr, vih)


                ' Get the File Width and height

                _avgTimePerFrame = vih.AvgTimePerFrame
                _videoHeight = vih.BmiHeader.Height
                _videoWidth = vih.BmiHeader.Width
                ' 333333 units is one thirtieth of a second.
                If _avgTimePerFrame = 0 Then
                    _avgTimePerFrame = 333333

                End If
                ' For example, 400,000 units per frame gives 10,000,000 / 400,000 = 25 fps.
                If _frameRate = 0.0 Then
                    ' Frames per second from the frame time in 100-ns units, or its 30 fps fallback.
                    _frameRate = 10000000 / _avgTimePerFrame
                End If
                Exit For

            End If
        Next


        'free all the resources associated with mediaTypeObj object
        If mediaTypeObj IsNot Nothing Then

            ' Frees the format block of the last media type read.
            DsUtils.FreeAMMediaType(mediaTypeObj)

            mediaTypeObj = Nothing
        End If
        ' The detector is released on the normal path; the early returns above leave it for
        ' ReleaseCOMObjects.
        If _dsMediaDetObj IsNot Nothing Then
            Marshal.ReleaseComObject(_dsMediaDetObj)

            _dsMediaDetObj = Nothing
        End If
        Return _hResult

    End Function


    ''' <summary>
    ''' Switches the renderer's full-screen mode only when video exists. ProcessEvents turns it off
    ''' on completion or abort.
    ''' </summary>
    Public Function DisplayFullScreen(ByVal value As Boolean) As Integer

        If _isVideoPresent Then


            'set the video window fullscreen mode to true
            If value Then
                _hResult = _dsVideoWin.put_FullScreenMode(OABool.True)
            ElseIf Not value Then
                _dsVideoWin.put_FullScreenMode(OABool.False)

            End If
            If _hResult < 0 Then
                Return _hResult
            End If
        End If
        Return _hResult

    End Function

    ''' <summary>
    ''' 5 seconds becomes 50,000,000 units added to the cached position. The Try swallows an
    ''' overflow, and newTime then keeps the value from before the failing step.
    ''' </summary>
    Private Function SeekForwardByTime() As Long
        Dim newTime As Long = 0
        Try
            newTime = _noOfSecs * 10000000
            newTime += _currentPosition
        Catch ex As Exception
        End Try
        Return newTime
    End Function

    ''' <summary>
    ''' The frame count times the frame time, added to the cached position. For example, 10 ×
    ''' 333,333 = 3,333,330 units.
    ''' </summary>
    Private Function SeekForwardByFrame() As Long

        Return _avgTimePerFrame * _noOfFrames + _currentPosition
    End Function

    ''' <summary>
    ''' Can return a negative time; PreviousFrame clamps it to 0.
    ''' </summary>
    Private Function SeekBackwardByTime() As Long
        Dim stepTime As Long = 0
        Dim newTime As Long = 0
        stepTime = _noOfSecs * 10000000
        newTime = _currentPosition - stepTime
        Return newTime
    End Function

    Private Function SeekBackwardByFrame() As Long

        Return _currentPosition - _avgTimePerFrame * _noOfFrames
    End Function

    ''' <summary>
    ''' Any state other than the two fast modes stops the timer; this is how Pause, Play and
    ''' StopPlaying end fast motion.
    ''' </summary>
    Private Sub _timerPlaybackVideo_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timerPlaybackVideo.Tick
        If _currentState = PlayerState.FAST_FORWARD Then
            ForwardVideo()
        ElseIf _currentState = PlayerState.FAST_BACKWARD Then
            BackwardVideo()
        Else
            _timerPlaybackVideo.Stop()
        End If
    End Sub

    ''' <summary>
    ''' IMediaPosition works in seconds as Double. At 25 fps and speed 2 each 20 ms tick adds 0.08
    ''' s, so 50 ticks move 4 s per real second.
    ''' </summary>
    Private Sub ForwardVideo()

        Dim position As Double


        _dsMediaPos = _dsGraphObj
        _hResult = _dsMediaPos.get_CurrentPosition(position)
        Dim duration As Double

        _hResult = _dsMediaPos.get_Duration(duration)


        Dim newPosition As Double = position + (_seekSpeed / FrameRate)


        ' Reaching the end stops the timer but leaves the state at FAST_FORWARD.
        If newPosition >= duration Then
            _timerPlaybackVideo.Stop()
        End If
        ' Use Math.Min to ensure that the seek position is not more than the
        ' duration of the stream.
        _hResult = _dsMediaPos.put_CurrentPosition(Math.Min(duration, newPosition))
    End Sub

    ''' <summary>
    ''' Steps back by the same amount as ForwardVideo. Reaching 0 stops the timer and calls
    ''' StopPlaying, which rewinds the graph and sets PLAYING_STOPPED.
    ''' </summary>
    Private Sub BackwardVideo()
        Dim position As Double

        _dsMediaPos = _dsGraphObj
        _hResult = _dsMediaPos.get_CurrentPosition(position)


        Dim duration As Double
        _hResult = _dsMediaPos.get_Duration(duration)


        Dim newPosition As Double = position - (_seekSpeed / FrameRate)


        ' If the position is less than 0 set position as 0
        If newPosition < 0 Then

            newPosition = 0
        End If
        If newPosition <= 0 Then
            _timerPlaybackVideo.Stop()

            StopPlaying()
        End If
        ' Use Math.Min to ensure that the seek position is not more than the
        ' duration of the stream.

        _hResult = _dsMediaPos.put_CurrentPosition(Math.Min(duration, newPosition))
    End Sub

    ''' <summary>
    ''' Releases the graph and position timer through ReleaseCOMObjects, then stops and disposes the
    ''' fast-motion timer.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ReleaseCOMObjects()

        If _timerPlaybackVideo IsNot Nothing Then


            _timerPlaybackVideo.Stop()

            _timerPlaybackVideo.Dispose()

            _timerPlaybackVideo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each interface field is released and set to Nothing, so calling this twice is harmless. It
    ''' also disposes the position timer, while _currentState, _isVideoPresent and the video metrics
    ''' are left as they were.
    ''' </summary>
    Private Sub ReleaseCOMObjects()

        ' Release the COM objects
        If _dsGraphObj IsNot Nothing Then
            'release the graphobject obtained from FilterGraph
            Marshal.ReleaseComObject(_dsGraphObj)
            _dsGraphObj = Nothing
        End If
        If _dsMediaObj IsNot Nothing Then
            'releasing the media control
            Marshal.ReleaseComObject(_dsMediaObj)
            _dsMediaObj = Nothing
        End If
        If _dsSeekObj IsNot Nothing Then
            Marshal.ReleaseComObject(_dsSeekObj)
            _dsSeekObj = Nothing
        End If
        If _dsEventsEx IsNot Nothing Then
            'releasing media event interface
            Marshal.ReleaseComObject(_dsEventsEx)
            _dsEventsEx = Nothing
        End If
        If (_dsMediaPos IsNot Nothing) Then
            'releasing media position
            Marshal.ReleaseComObject(_dsMediaPos)
            _dsMediaPos = Nothing
        End If
        If _dsVideoWin IsNot Nothing Then
            'releasing the media video window interface
            Marshal.ReleaseComObject(_dsVideoWin)
            _dsVideoWin = Nothing
        End If
        If Not _dsMediaDetObj Is Nothing Then
            'releasing the media det object
            Marshal.ReleaseComObject(_dsMediaDetObj)
            _dsMediaDetObj = Nothing
        End If
        ' Disable the timers
        If _tmrNotifyCurrentPosition IsNot Nothing Then
            _tmrNotifyCurrentPosition.Stop()
            _tmrNotifyCurrentPosition.Dispose()

            _tmrNotifyCurrentPosition = Nothing
        End If
        _fastForwardClicked = False
        _rewindIsClicked = False

    End Sub

    ''' <summary>
    ''' Drains the graph's event queue without waiting; GetEvent returns 0 while an event is
    ''' available. Completion or abort leaves full screen, records whether fast forward was running
    ''' and raises EndOfFile.
    ''' </summary>
    Public Sub ProcessEvents()
        Dim pEventCode As EventCode
        Dim lParam1 As Integer
        Dim lParam2 As Integer
        If IsNothing(_dsEventsEx) Then
            Exit Sub
        End If

        ' Get the next event from the queue
        While _dsEventsEx.GetEvent(pEventCode, lParam1, lParam2, 0) = 0


            Select Case pEventCode

                Case EventCode.Complete, EventCode.ErrorAbort
                    DisplayFullScreen(False)
                    If CurrentPlayerState = PlayerState.FAST_FORWARD Then
                        _fwdState = PlayerState.FAST_FORWARD
                    Else
                        _fwdState = PlayerState.NONE
                    End If

                    RaiseEvent EndOfFile(_filePath)
            End Select

            ' A plain completion with both parameters zero ends the drain without FreeEventParams.
            ' Events queued behind it wait for the next call.
            If pEventCode <> EC_COMPLETE Or lParam1 <> 0 Or lParam2 <> 0 Then
                Try
                    'free any memory associated with the event
                    If (Not IsNothing(_dsEventsEx)) Then
                        _dsEventsEx.FreeEventParams(pEventCode, lParam1, lParam2)
                    End If
                Catch ex As Exception
                    ' A failure to free the parameters ends the drain.
                    Exit Sub
                End Try

                ' An EndOfFile handler may have unloaded the file, which sets _dsEventsEx to
                ' Nothing.
                If (IsNothing(_dsEventsEx)) Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End While

    End Sub

    Public ReadOnly Property CurrentPlayerState() As PlayerState
        Get
            Return _currentState
        End Get
    End Property

    ''' <summary>
    ''' Read only when FastForward or Rewind starts, so a change applies from their next call.
    ''' </summary>
    Public Property PlaybackSpeed() As Integer
        Get
            Return _PlaybackSpeed
        End Get
        Set(ByVal value As Integer)
            _PlaybackSpeed = value
        End Set
    End Property

    ''' <summary>
    ''' Never below 1, so the fast-motion tick and step stay finite without a video stream or with
    ''' fewer than one frame a second.
    ''' </summary>
    Private ReadOnly Property FrameRate() As Double
        Get

            ' Clamps to at least 1 fps.
            Return Math.Max(1, _frameRate)
        End Get
    End Property

    Public WriteOnly Property FilePath() As String
        Set(ByVal value As String)
            _filePath = value
        End Set
    End Property

    ''' <summary>
    ''' Stores only; PreviewWindowSettings applies the value.
    ''' </summary>
    Public WriteOnly Property XLocation() As Integer
        Set(ByVal value As Integer)
            _wndLeft = value
        End Set
    End Property

    Public WriteOnly Property YLocation() As Integer
        Set(ByVal value As Integer)
            _wndTop = value
        End Set
    End Property

    Public WriteOnly Property Width() As Integer
        Set(ByVal value As Integer)
            _wndWidth = value
        End Set
    End Property

    Public WriteOnly Property Height() As Integer
        Set(ByVal value As Integer)
            _wndHeight = value
        End Set
    End Property

    Public ReadOnly Property IsVideoPresent() As Boolean
        Get
            Return _isVideoPresent
        End Get
    End Property

    ''' <summary>
    ''' False in the fast modes even though the position is moving.
    ''' </summary>
    Public ReadOnly Property IsFilePlaying() As Boolean
        Get
            If _currentState = PlayerState.PLAYING_FILE Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsPlayingPaused() As Boolean
        Get
            If _currentState = PlayerState.PAUSED Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property NumberOfFrames() As Integer
        Get
            Return _noOfFrames
        End Get
        Set(ByVal value As Integer)
            _noOfFrames = value
        End Set
    End Property

    Public Property NumberOfSeconds() As Integer
        Get
            Return _noOfSecs
        End Get
        Set(ByVal value As Integer)
            _noOfSecs = value
        End Set
    End Property

    ''' <summary>
    ''' Both flags may be True; frame stepping then takes precedence.
    ''' </summary>
    Public Property SeekByTime() As Boolean
        Get
            Return _seekBySeconds
        End Get
        Set(ByVal value As Boolean)
            _seekBySeconds = value
        End Set
    End Property

    Public Property SeekByFrames() As Boolean
        Get
            Return _seekByFrames
        End Get
        Set(ByVal value As Boolean)
            _seekByFrames = value
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the loaded file has no video stream.
    ''' </summary>
    Public ReadOnly Property FileWidth() As Integer
        Get
            If _isVideoPresent Then
                Return _videoWidth
            End If
            Return 0
        End Get
    End Property

    Public ReadOnly Property FileHeight() As Integer
        Get
            If _isVideoPresent Then
                Return _videoHeight
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Ticks from Play until StopPlaying or ReleaseCOMObjects stop it, including while paused.
    ''' </summary>
    Private Sub _tmrNotifyCurrentPosition_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _tmrNotifyCurrentPosition.Tick
        _dsSeekObj.GetCurrentPosition(_currentPosition)
        RaiseEvent CurrentPosition(_currentPosition)
    End Sub

    ''' <summary>
    ''' Stores the parent window, which receives notifications, and the video owner window. No graph
    ''' exists until LoadFile.
    ''' </summary>
    Public Sub New(ByVal parentHandle As IntPtr, ByVal videoWindowHandle As IntPtr)

        PlaybackSpeed = 2

        _parentWndHandle = parentHandle
        _videoWndHandle = videoWindowHandle
        _timerPlaybackVideo = New System.Windows.Forms.Timer()

    End Sub

End Class
