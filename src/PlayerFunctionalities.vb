Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms

Friend Class PlayerFunctionalities

#Region " Member Variables"

    Public Enum ZoomValue
        FitToWindow = 0
        FiftyPer
        SeventyFivePer
        HundredPer
    End Enum
    'currentZoom stores the current zoom value
    Private currentZoom As Integer
    Public Enum PlaybackSpeedModes
        Normal = 1 'By Default, the playback speed is normal
        X2
        X3
        X4
    End Enum

    Private WithEvents _dsPlayerObj As DSPlayer

    Private totDur As String
    Private frameDur As String
    Private estimatedDuration As String
    Private _fileWidth, _fileHeight As Integer
    Private hr, _parentHeight, _parentWidth As Integer

    Private _currentState As CurrentPlayerState = CurrentPlayerState.NONE
    Private isFileloaded As Boolean
    Private _isPlaying As Boolean
    Private _isFullScreenMode As Boolean

    ''' <summary>
    ''' This is the window message the host forwards to ProcessWindowEvents.
    ''' </summary>
    Public Const GRAPH_NOTIFY As Integer = &H40D
    Private Const MarginSize As Integer = 4
#End Region

#Region "Member Enums"

    Public Enum CurrentPlayerState
        PLAYING
        PAUSED
        NONE
    End Enum

#End Region


#Region " Friend Properties "

    Public Property PlaybackSpeedMode As PlaybackSpeedModes = PlaybackSpeedModes.Normal

    Public ReadOnly Property SeekByFrames As Boolean
        Get
            Return _dsPlayerObj.SeekByFrames
        End Get
    End Property

#End Region
    Public ReadOnly Property NoOfFrames As Integer
        Get
            Return _dsPlayerObj.NumberOfFrames
        End Get
    End Property

    Public ReadOnly Property NoOfSeconds As Integer
        Get
            Return _dsPlayerObj.NumberOfSeconds
        End Get
    End Property


    Public Event FrameProgress(ByVal duration As String)
    ''' <summary>
    ''' totalFrames receives _fileDuration, which is in 100-nanosecond units, not a frame count.
    ''' </summary>
    Public Event PlayerIsOpened(ByVal totalFileDuration As String, ByVal totalFrames As Long) 'when a player is opened, this event is raised, as this time, the file's properties can be fetched.
    Public Event UpdateTbrPosition(ByVal frameNo As Long, ByVal totalFrames As Long) 'as soon as a frame is played, this message is received with the total number of frames that have been played.
    Public Event SetVideoPanelVisible(ByVal canShowVideo As Boolean, ByVal canShowAudImg As Boolean)
    Public Event PlayingStarted()
    Public Event PlayingPaused()
    Public Event PlayingStopped()
    Public Event EndOfStreamDetected(ByVal fileName As String)
    Public Event OnValidateNextPrevButtons()
    Public Event ToggleStatePrevFrameButton(ByVal enable As Boolean)
    Public Event ToggleStateNextFrameButton(ByVal enable As Boolean)
    Public Event PreviewAvailable(ByVal visible As Boolean)

#Region " Friend Properties "

    Private oldFileName As String = " "

    Public Property LoadedFileName() As String
        Get
            Return oldFileName
        End Get
        Set(ByVal val As String)
            ' This sets the path without loading the file and without changing isFileloaded.
            oldFileName = val
            _dsPlayerObj.FilePath = val
        End Set
    End Property
    Public Property TotalDuration() As String
        Get
            Return totDur
        End Get
        Set(ByVal val As String)
            totDur = val
        End Set
    End Property

    Public ReadOnly Property IsFileLoadedInPlayer As Boolean
        Get
            Return isFileloaded
        End Get
    End Property

    Public WriteOnly Property DisplayInFullScreen As Boolean
        Set(ByVal val As Boolean)
            _isFullScreenMode = val
        End Set
    End Property

    Public ReadOnly Property FileWidth() As Integer
        Get
            Return _fileWidth
        End Get
    End Property
    Public ReadOnly Property FileHeight() As Integer
        Get
            Return _fileHeight
        End Get
    End Property

    Private _fileDuration As Long = 0
    Public ReadOnly Property CurrentState As CurrentPlayerState
        Get
            Return _currentState
        End Get
    End Property

#End Region


    Public Sub New(ByVal parentHandle As System.IntPtr, ByVal videoWindowHandle As System.IntPtr)
        If _dsPlayerObj Is Nothing Then
            _dsPlayerObj = New DSPlayer(parentHandle, videoWindowHandle)
        End If

    End Sub

    Public Sub RefreshPlayer()
        If Not IsNothing(_dsPlayerObj) Then _dsPlayerObj.RefreshPlayer()
    End Sub

    Public Sub DisposePreviewControl()
        If Not _dsPlayerObj Is Nothing Then
            ' After this, the members that check for Nothing do nothing, and the others will
            ' throw.
            _dsPlayerObj.Dispose()
            _dsPlayerObj = Nothing
        End If
    End Sub
    'This event is fired for displaying dialog box through which Seek settings can be changed
    'settings like whether to seek the file by number of seconds or its number of frames
    'and the number of seconds/frames to be seeked.
    Public Sub ShowSeekDialog()
        Dim objSeekSetting As New SeekSettings(NoOfFrames, NoOfSeconds, SeekByFrames)
        objSeekSetting.ShowDialog()
        ' The dialog result is not checked, so its values are applied however the dialog is
        ' closed.
        SetSeekSettings(objSeekSetting.SeekInFrames, objSeekSetting.SeekInSeconds, objSeekSetting.SeekByFrame)
        objSeekSetting.Dispose()
    End Sub
    Public Sub SetSeekSettings(ByVal seekFrameInterval As Integer, ByVal seekSecondsInterval As Integer, ByVal seekByFrame As Boolean)
        ' Seeking by frames and seeking by time are kept mutually exclusive. Both interval
        ' values are stored either way.
        _dsPlayerObj.SeekByFrames = seekByFrame
        _dsPlayerObj.SeekByTime = Not seekByFrame
        _dsPlayerObj.NumberOfFrames = seekFrameInterval
        _dsPlayerObj.NumberOfSeconds = seekSecondsInterval
    End Sub
    'Go to the next frame in the file that is currently playing.
    Public Sub NextFrame()
        _dsPlayerObj.NextFrame()
    End Sub
    'Go to the previous frame in the file that is currently playing.
    Public Sub PreviousFrame()
        _dsPlayerObj.PreviousFrame()
    End Sub
    'Take a snapshot of the current frame
    Public Sub TakeSnapshot(ByVal photofileName As String)
        _dsPlayerObj.TakeSnapshot(photofileName)
    End Sub

    'resumes a file from a current position if it had been paused earlier,
    ' or plays the file from the beginning
    Public Sub ResumeFile(ByVal fileName As String, Optional ByVal playFromStarting As Boolean = False)
        Try
            'When started playing first time, or again from stopped state
            If _currentState = CurrentPlayerState.NONE Or _currentState = CurrentPlayerState.PAUSED Or playFromStarting Then
                'If the file is uploaded

                If isFileloaded Then
                    PlayFile()

                End If
            Else
                'If the player state is playing, then pause the file
                If Not isFileloaded Then
                    MessageBox.Show("Unable to load the file.", "Security Monitor Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If _currentState = CurrentPlayerState.PLAYING Then

                    PauseFile()

                End If
            End If

        Catch ex As Exception
            SMPGlobals.WriteInLog("Error Occured in PlayerFunctionalities.ResumeFile() " & ex.StackTrace, SMPGlobals.LogFileType.Errors)
        End Try
    End Sub
    'to play the file directly using user control
    Public Function PlayFile() As Integer
        Return _dsPlayerObj.Play()

    End Function
    'to pause a file
    Public Function PauseFile() As Integer
        If isFileloaded Then
            ' When no file is loaded, this returns 0.
            Return _dsPlayerObj.Pause()
        End If
    End Function
    'to stop a file
    Public Function StopFile() As Integer
        Try

            If isFileloaded Then
                'If File is loaded in the player then only stop it.
                If Not IsNothing(_dsPlayerObj) Then
                    ' When no file is loaded, this returns 0.
                    Return _dsPlayerObj.StopPlaying
                Else
                    RaiseEvent OnValidateNextPrevButtons()
                End If
            End If
        Catch ex As NullReferenceException
            'If the player object has been disposed, and
            'the user is clicking on the next playsample button
        End Try


    End Function
    Public Sub ResetFwdState()
        _dsPlayerObj.ResetFwdState()
    End Sub
    'Rewind a file
    Public Function RewindFile() As Integer
        ' The enum values are Normal = 1, X2 = 2, X3 = 3 and X4 = 4.
        Select Case PlaybackSpeedMode
            Case PlaybackSpeedModes.X2
                _dsPlayerObj.PlaybackSpeed = PlaybackSpeedModes.X2
                Return _dsPlayerObj.Rewind()
            Case PlaybackSpeedModes.X3
                _dsPlayerObj.PlaybackSpeed = PlaybackSpeedModes.X3
                Return _dsPlayerObj.Rewind()
            Case PlaybackSpeedModes.X4
                _dsPlayerObj.PlaybackSpeed = PlaybackSpeedModes.X4
                Return _dsPlayerObj.Rewind()
            Case PlaybackSpeedModes.Normal
                ' Normal speed leaves rewind mode by pausing, clearing the fast-forward state
                ' and playing again. This path returns 0.
                _dsPlayerObj.Pause()
                _dsPlayerObj.ResetFwdState()
                _dsPlayerObj.Play()
        End Select
    End Function

    'to fast forward the loaded file in the user control
    Public Function FastFwrdFile() As Integer
        Select Case PlaybackSpeedMode
            Case PlaybackSpeedModes.X2
                _dsPlayerObj.PlaybackSpeed = PlaybackSpeedModes.X2
                Return _dsPlayerObj.FastForward()
            Case PlaybackSpeedModes.X3
                _dsPlayerObj.PlaybackSpeed = PlaybackSpeedModes.X3
                Return _dsPlayerObj.FastForward()
            Case PlaybackSpeedModes.X4
                _dsPlayerObj.PlaybackSpeed = PlaybackSpeedModes.X4
                Return _dsPlayerObj.FastForward()

            ' Normal speed leaves fast-forward mode the same way as RewindFile does, and also
            ' returns 0.
            Case PlaybackSpeedModes.Normal
                _dsPlayerObj.Pause()
                _dsPlayerObj.ResetFwdState()
                _dsPlayerObj.Play()
        End Select
    End Function

    Public Sub UpdatePlaybackSpeed()
        ' This re-applies PlaybackSpeedMode in the current direction. Plain playback is sent
        ' forward, and any other state is ignored.
        Select Case _dsPlayerObj.CurrentPlayerState
            Case DSPlayer.PlayerState.FAST_BACKWARD
                RewindFile()
            Case DSPlayer.PlayerState.FAST_FORWARD
                FastFwrdFile()
            Case DSPlayer.PlayerState.PLAYING_FILE
                FastFwrdFile()
        End Select
    End Sub
    'to change the zoom value of the file according to the indx selected by the user
    Public Sub ChangeZoomValue(ByVal indx As Integer)
        Try
            ' In full screen the window size is left alone, so zoom changes are ignored until
            ' full screen is turned off.
            If _isFullScreenMode Then Exit Sub
            ' The indexes 0 to 3 follow the ZoomValue order: fit, 50%, 75% and 100%. Any other
            ' index sets no size but still refreshes.
            Select Case indx
                Case 0
                    SetVideoWindow(1)

                Case 1
                    SetVideoWindow(50)

                Case 2
                    SetVideoWindow(75)

                Case 3
                    SetVideoWindow(100)

            End Select
            RefreshPlayer()

        Catch ex As Exception

        End Try

    End Sub
    'to set the video window
    Private Sub SetVideoWindow(ByVal zoomBy As Integer)
        Try
            Dim Width, Height As Integer
            Dim fitToWindow As Boolean = False
            Dim isPortrait As Boolean = False
            If _dsPlayerObj Is Nothing Then Exit Sub
            'If The size of the file is zero, then no need to proceed ahead
            If (_dsPlayerObj.FileWidth = 0) Then
                Exit Sub
            End If
            'If ZoomBy is passed as 1, that means it is supposed to fit the file
            'playing within the player.
            If zoomBy = 1 Then
                ' Fit to window. With a 640x480 file in an 800-wide by 400-high parent,
                ' aspratio is 1.333, Width starts at 533 and Height at 400, which keeps the
                ' file's proportions inside the parent.
                Dim aspratio As Double = _dsPlayerObj.FileWidth / _dsPlayerObj.FileHeight
                Dim reverseAspRatio As Double = _dsPlayerObj.FileHeight / _dsPlayerObj.FileWidth
                Width = _parentHeight * aspratio
                Height = _parentHeight
                If Width > _parentWidth Then
                    Height = _parentWidth * reverseAspRatio
                    Width = _parentWidth

                End If
                If Height > _parentHeight Then
                    Width = _parentHeight * aspratio
                    Height = _parentHeight
                End If

            Else
                'if zoomBy holds any value other than 1, that is 50, 75 or 100
                Width = _dsPlayerObj.FileWidth * zoomBy / 100
                Height = _dsPlayerObj.FileHeight * zoomBy / 100

            End If
            _fileWidth = Width
            _fileHeight = Height
            'Additional number of pixels to be covered if not zoomby =1 
            '                         That is the file is not fit to window
            Dim topX, topY As Integer

            ' This centres the picture. For parent width 800 and Width 533, topX = (800 - 533
            ' + 4) / 2 = 135.5, which is rounded to 136 when stored in an Integer.
            If Width < _parentWidth Then
                topX = (_parentWidth - Width + MarginSize) / 2

            Else
                topX = MarginSize
            End If
            If Height < _parentHeight Then
                topY = (_parentHeight - Height + MarginSize) / 2
            Else
                topY = MarginSize
            End If
            ' This shrinks the picture by MarginSize on each side. In the example above, 533
            ' becomes 525.
            Width = Width - 2 * MarginSize
            Height = Height - (2 * MarginSize)


            _dsPlayerObj.PreviewWindowSettings(topX, topY, Width, Height)


        Catch ex As Exception


        End Try

    End Sub
    'to get the file duration in the form of hh:mm:ss format
    Public Sub GetFileDuration(ByVal fileDuration As Long)
        ' fileDuration is in 100-nanosecond units, so 10,000,000 make one second. For example,
        ' 37,230,000,000 gives 3723 s, which is hrs 1, mins trunc(62.05 - 60) = 2 and secs 3,
        ' formatted as "01:02:03". The result is written to TotalDuration.
        Dim duration As Double
        Dim hrs, mins, secs As Long
        duration = Math.Truncate(fileDuration / 10000000.0)
        hrs = Math.Truncate(duration / 3600)
        mins = Math.Truncate((duration / 60) - (hrs * 60))
        secs = duration Mod 60
        TotalDuration = String.Format("{0:00}:{1:00}:{2:00}", hrs, mins, secs)
    End Sub
    'to enable/disable the full screen mode
    Public Sub DisplayFullScreen(ByVal val As Boolean)
        ' The flag is set before the call, so it stays set even when ThrowExceptionForHR
        ' throws for a negative HRESULT.
        _isFullScreenMode = val
        hr = _dsPlayerObj.DisplayFullScreen(val)
        Marshal.ThrowExceptionForHR(hr)
    End Sub
    'opens the volume dialog
    Public Sub ShowVolumeDialog()
        Dim scriptPath As String = ""
        Try
            scriptPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
            Dim vistaVolumeDialogPath As String = scriptPath & "\sndvol32.exe"
            Dim xpVolumeDialogPath As String = scriptPath & "\sndvol.exe"
            ' sndvol32.exe in the System folder is tried first, then sndvol.exe.
            If System.IO.File.Exists(vistaVolumeDialogPath) Then
                Process.Start(vistaVolumeDialogPath)
            ElseIf System.IO.File.Exists(xpVolumeDialogPath) Then
                Process.Start(xpVolumeDialogPath)
            Else
                MessageBox.Show("Volume control API not found")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    'to enable the seek done on trackbar
    Public Sub TbrValueChanged(ByVal val As Double)
        Try
            ' Seek errors are discarded, so a failed seek leaves the position unchanged
            ' without notice.
            _dsPlayerObj.SeekFile(val)
        Catch ex As Exception

        End Try

    End Sub

    'to set the base window handle and chang the video window size as per the parent's zoom index
    Public Sub BaseWindowSize(ByVal height As Integer, ByVal width As Integer, ByVal zoomIndex As Integer)
        _parentHeight = height
        _parentWidth = width
        ' zoomIndex is the 0 to 3 index, which ChangeZoomValue maps to SetVideoWindow's percentage.
        ChangeZoomValue(zoomIndex)

    End Sub

    ''to clear the video control and dispose the file player object
    Public Sub ClearVideo()
        ' " " is a placeholder that any real path will differ from, so the next
        ' LoadFileInPlayer call reloads.
        oldFileName = " "
        isFileloaded = False
        If _dsPlayerObj IsNot Nothing Then
            hr = _dsPlayerObj.StopPlaying()
            _dsPlayerObj.UnloadFile()

        End If

    End Sub

    ''function to check if player is running
    Public Function IsPlayerRunning() As Boolean
        If _dsPlayerObj Is Nothing Then
            Return False
        End If
        ' If the player throws, this returns False.
        Try
            Return _dsPlayerObj.IsFilePlaying
        Catch ex As Exception

        End Try

    End Function

    ''loads a file in the player
    Public Sub LoadFileInPlayer(ByVal filePath As String, ByVal zoomIndex As Integer, ByVal isImage As Boolean)
        Dim hr As Integer = 0
        If _dsPlayerObj Is Nothing Then Return

        ' Any current playback is stopped before the graph is given a new file.
        If _dsPlayerObj.IsFilePlaying Or _dsPlayerObj.IsPlayingPaused Then
            'Stop the file if it is playing
            StopFile()
        End If

        ' The comparison is case-sensitive, so a path that differs only in letter case is
        ' loaded again.
        If (String.Compare(oldFileName, filePath, False) <> 0) Then
            'If the old file is not the same as the file to be played
            'then the file has not been loaded yet
            isFileloaded = False
            oldFileName = filePath
            currentZoom = 0 're-set the value to 0
            _dsPlayerObj.FilePath = filePath
            ChangeZoomValue(zoomIndex)
            ' The flag is cleared before loading so that the zoom call after a successful load
            ' is not skipped.
            _isFullScreenMode = False
            hr = _dsPlayerObj.LoadFile()
            ' A negative HRESULT means the load failed. ClearVideo resets oldFileName to " ",
            ' so a later call with the same path tries the load again.
            If hr < 0 Then

                RaiseEvent SetVideoPanelVisible(True, False)
                RaiseEvent PreviewAvailable(False)
                ClearVideo()
                _isFullScreenMode = False

                Exit Sub
            End If
            RaiseEvent PreviewAvailable(True)
            If _dsPlayerObj.IsVideoPresent Then


                If Not _isFullScreenMode Then
                    ChangeZoomValue(zoomIndex)
                End If

                RaiseEvent SetVideoPanelVisible(True, False)


            ElseIf Not _dsPlayerObj.IsVideoPresent Then

                RaiseEvent SetVideoPanelVisible(False, True)


            End If

            isFileloaded = True

        ElseIf (String.Compare(oldFileName, filePath, False) = 0) AndAlso isFileloaded Then
            'The same file is already loaded

        Else
            'In case the specified file cannot be opened, then both panels should be invisible 

            RaiseEvent SetVideoPanelVisible(False, False)

            isFileloaded = False
            Exit Sub

        End If

        ' Full screen is cleared here and set back by DisplayFullScreen(True), after playback
        ' has started.
        If _isFullScreenMode AndAlso Not isImage Then
            _isFullScreenMode = False

            PlayFile()
            DisplayFullScreen(True)
        Else
            ' Otherwise a freshly loaded file is left stopped rather than playing.
            StopFile()
        End If

    End Sub
    Public Sub ProcessWindowEvents(ByVal m As System.Windows.Forms.Message)

        ' The message itself is not read. Every call drains all pending graph events.
        _dsPlayerObj.ProcessEvents()

    End Sub
    Private Sub _dsPlayerObj_CurrentPosition(ByVal currentPosition As Long) Handles _dsPlayerObj.CurrentPosition
        RaiseEvent UpdateTbrPosition(currentPosition, _fileDuration)
        ' This reuses the duration formatter on the position for FrameProgress, then gives
        ' TotalDuration back the file length.
        Dim fileLength As String = totDur
        GetFileDuration(currentPosition)
        RaiseEvent FrameProgress(totDur)
        totDur = fileLength
    End Sub
    Private Sub _dsPlayerObj_EndOfFile(ByVal fileName As String) Handles _dsPlayerObj.EndOfFile
        RaiseEvent EndOfStreamDetected(fileName)
    End Sub
    Private Sub _dsPlayerObj_FileSuccessfullyLoaded() Handles _dsPlayerObj.FileSuccessfullyLoaded
        ' _fileDuration is only set by LoadedFileDuration. If that event has not fired before
        ' this one, PlayerIsOpened reports 0 or the previous file's length.
        GetFileDuration(_fileDuration)
        RaiseEvent PlayerIsOpened(totDur, _fileDuration)

    End Sub
    Private Sub _dsPlayerObj_LoadedFileDuration(ByVal totalDuration As Long) Handles _dsPlayerObj.LoadedFileDuration
        _fileDuration = totalDuration
    End Sub

    Private Sub _dsPlayerObj_PlayingFile() Handles _dsPlayerObj.PlayingFile
        _currentState = CurrentPlayerState.PLAYING
        RaiseEvent PlayingStarted()
    End Sub
    Private Sub _dsPlayerObj_PlayingPaused() Handles _dsPlayerObj.PlayingPaused
        _currentState = CurrentPlayerState.PAUSED
        RaiseEvent PlayingPaused()
    End Sub
    Private Sub _dsPlayerObj_PlayingStopped() Handles _dsPlayerObj.PlayingStopped
        _currentState = CurrentPlayerState.NONE
        RaiseEvent PlayingStopped()
    End Sub

    Private Sub _dsPlayerObj_ToggleStateNextFrameButton(ByVal enable As Boolean) Handles _dsPlayerObj.ToggleStateNextFrameButton
        RaiseEvent ToggleStateNextFrameButton(enable)
    End Sub
    Private Sub _dsPlayerObj_ToggleStatePrevFrameButton(ByVal enable As Boolean) Handles _dsPlayerObj.ToggleStatePrevFrameButton
        RaiseEvent ToggleStatePrevFrameButton(enable)
    End Sub
End Class
