' Hosts a Windows Forms preview control for video, audio and photo files and drives playback
' through a PlayerFunctionalities instance, which InitialSettings creates from this control's
' window handle and the player panel's handle. A host sets FileName and FileType and then calls
' LoadFile, and LoadFile_Control passes the path to the helper and sets the toolbar from the
' result. The helper reports back through events (opened, started, paused, stopped, end of stream,
' frame progress, trackbar position), which this control shows in its buttons, trackbar and time
' labels and raises again as its own events. WM_GRAPHNOTIFY messages reach the helper through
' WndProc. Moving to the next or previous file is left to the host: the control only raises
' LoadNextTrack or LoadPreviousTrack, and it raises LoadNextTrack by itself when continuous
' playback, kept in My.Settings, is on. Zoom changes wait on a 500 ms timer before they are
' applied.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports DirectShowLib
Imports System.Globalization
Imports SMPGlobals
Public Class Player

    ''' <summary>
    ''' Raised only from TimerForZoom_Tick, after the delayed zoom has been applied, not at the
    ''' moment the combo selection changes.
    ''' </summary>
    Public Event PlayerCombo_ZoomValueChanged()

    ''' <summary>
    ''' Raised by each Enable* property setter every time it is assigned, even when the value does
    ''' not change, so a host can keep its own toolbar in step. The previous/next file setters and
    ''' UpdateNextPreviousButtons do not raise it.
    ''' </summary>
    Public Event ButtonEnabled(ByVal buttonName As PlayerButtonName, ByVal currentValue As Boolean)
    Public Event FileLoadedInPlayer()
    Public Event PlayerStarted(ByVal fileName As String)
    Public Event PlayerStopped(ByVal fileName As String)
    Public Event PlayerPaused(ByVal fileName As String)

    ''' <summary>
    ''' The argument is True for automatic advances (end of stream or the photo timer with
    ''' continuous playback on) and False when the Next button is clicked.
    ''' </summary>
    Public Event LoadNextTrack(ByVal playNextFile As Boolean)
    Public Event LoadPreviousTrack()
    Public Event OnValidateNextPrevButtons()

    ''' <summary>
    ''' Carries the temporary snapshot path, the source file path and the source file's creation
    ''' time plus the playback position shown when the snapshot was taken.
    ''' </summary>
    Public Event SnapshotTaken(ByVal tempFileName As String, ByVal srcFileName As String, ByVal defaultFileDate As Date)
#Region "Varialbles"

    ''' <summary>
    ''' WM_APP is &amp;H8000, so this id lies in the range Windows reserves for application-defined
    ''' messages. WndProc sends messages with this id to functionality instead of the base window
    ''' procedure.
    ''' </summary>
    Protected Const WM_GRAPHNOTIFY As Integer = &H8001

    ''' <summary>
    ''' Reusable point: set to (0,0) to reset pnlPlayerBase.AutoScrollPosition, and also used to
    ''' place lblScroll in SetScrollBarPosition and Player_Resize.
    ''' </summary>
    Private lblscrollPos As Point
    Private panStartPoint As Point
    Private panUpdatedPoint As Point
    ''' <summary>
    ''' Created in InitialSettings, which runs in the constructor. Most members call it without a
    ''' null check, so it must exist before they run. Its events are handled in the Control Events
    ''' region.
    ''' </summary>
    Private WithEvents functionality As PlayerFunctionalities
    ''' <summary>
    ''' Nothing until cboZoom_SelectedIndexChanged first runs; each selection change after that
    ''' disposes it and replaces it with a new one-shot 500 ms timer.
    ''' </summary>
    Private tmrZoomChanged As Timer
    Private trkBarVal, perCent As Double
    ''' <summary>
    ''' Path passed to the last LoadFile_Control call, set even when that load fails. LoadFile
    ''' compares it with FileName to decide whether to reload. Play, snapshot and the started,
    ''' paused and stopped events all use this path, not FileName.
    ''' </summary>
    Private fileNameToLoad As String

    ''' <summary>
    ''' Mirrors the last playing, paused or stopped notification from functionality;
    ''' EndOfStreamDetected also sets it to STOPPED without calling UpdateUI.
    ''' </summary>
    Private _currentState As PlayerSate
    Private _fileName As String
    Private _fileType As String
    ''' <summary>
    ''' Created by the field initializer so the constructor can wrap it in
    ''' _playbackSpeedPopupWindow; its PlaybackSpeedChanged event applies and saves the speed.
    ''' </summary>
    Private WithEvents _playbackSpeedCtrl As New PlaybackSpeedCtrl
    Private _playbackSpeedPopupWindow As CustomPopupControls.CustomPopupControls.PopupWindowContainer
    Private WithEvents _StepSettingsCtrl As New StepSettingsCtrl
    Private _stepSettingsPopupWindow As CustomPopupControls.CustomPopupControls.PopupWindowContainer
    ''' <summary>
    ''' Path of the file whose end of stream last raised an automatic LoadNextTrack.
    ''' EndOfStreamDetected uses it to skip a repeated end report for the same file.
    ''' </summary>
    Private _oldFileName As String
#End Region

#Region "Constants"
    ''' <summary>
    ''' Initial and reset text for both time labels; TakeSnapshot parses lblDuration in this same
    ''' hh:mm:ss form.
    ''' </summary>
    Private Const ZEROSTRING As String = "00:00:00"
    Private Const LOADFILEMESSAGE As String = "Please select a file to preview"
    Private Const NOPREVEIWMESSAGE As String = "No preview available"
#End Region

#Region "Enum"
    ''' <summary>
    ''' Values 0 to 3 are used as cboZoom indexes; SetZoom assigns the enum straight to
    ''' SelectedIndex. Index 0 (fit to window) is the case that resets the scroll marker to (0,0).
    ''' </summary>
    Public Enum ZoomIndex
        FitToWindow
        FiftyPercent
        SeventyFivePercent
        HundredPercent
    End Enum
    ''' <summary>
    ''' This control's own playback state; it is a different enum from
    ''' PlayerFunctionalities.CurrentPlayerState.
    ''' </summary>
    Enum PlayerSate
        PLAYING
        PAUSED
        STOPPED
    End Enum

    ''' <summary>
    ''' Identifies the button in a ButtonEnabled event; the values 0 to 9 are fixed by the Byte base
    ''' type.
    ''' </summary>
    Public Enum PlayerButtonName As Byte
        PlayPauseButton = 0
        StopButton = 1
        FastForwardButton = 2
        FastRewindButton = 3
        FullScreenButton = 4
        VolumnButton = 5
        Zoom = 6
        NextFrame = 7
        PreviousFrame = 8
        TakeSnapshot = 9
    End Enum
#End Region

    ''' <summary>
    ''' InitializeComponent must create the child controls before InitialSettings sets their values
    ''' and creates functionality. Layout is suspended while that happens. The popups are built
    ''' last, around controls that already exist from the field initializers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.SuspendLayout()
        InitialSettings()
        Me.ResumeLayout()
        _playbackSpeedPopupWindow = New CustomPopupControls.CustomPopupControls.PopupWindowContainer(_playbackSpeedCtrl)
        _stepSettingsPopupWindow = New CustomPopupControls.CustomPopupControls.PopupWindowContainer(_StepSettingsCtrl)
    End Sub

#Region "Properties"
    Private Delegate Sub del_Test(ByVal value As Boolean)
    ''' <summary>
    ''' Calls Reload before every read, so it returns the stored value and drops any unsaved change
    ''' in memory. PlayContinuousTracks saves at once, which keeps writes and reads in step.
    ''' </summary>
    Public ReadOnly Property IsPlayContinousTracks() As Boolean
        Get
            My.Settings.Reload()
            Return My.Settings.PlayContinousTracks
        End Get
    End Property
    ''' <summary>
    ''' Saves immediately so the next IsPlayContinousTracks read, which reloads, sees the new value.
    ''' </summary>
    Private Sub PlayContinuousTracks(ByVal value As Boolean)
        My.Settings.PlayContinousTracks = value
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Setting it also updates functionality.LoadedFileName but does not load anything; call
    ''' LoadFile afterwards. ClearFileInfo and RenameLoadedFileName also assign it.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal value As String)
            _fileName = value
            functionality.LoadedFileName = _fileName
        End Set
    End Property

    ''' <summary>
    ''' Compared case-insensitively with "Photo" in LoadFile and Player_PlayPauseFile; any other
    ''' value is treated as playable media.
    ''' </summary>
    Public Property FileType() As String
        Get
            Return _fileType
        End Get
        Set(ByVal value As String)
            _fileType = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most Enable* setters, this one and EnableBtnLoadNextFile raise no ButtonEnabled event
    ''' and leave the button image alone.
    ''' </summary>
    Public Property EnableBtnLoadPrevFile() As Boolean
        Get
            Return btnLoadPreviousFile.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnLoadPreviousFile.Enabled = value
        End Set
    End Property

    Public Property EnableBtnLoadNextFile() As Boolean
        Get
            Return btnLoadNextFile.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnLoadNextFile.Enabled = value
        End Set
    End Property

    Public Property EnableBtnPlay_Pause() As Boolean
        Get
            Return btnPlay_Pause.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnPlay_Pause.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.PlayPauseButton, value)
        End Set
    End Property

    ''' <summary>
    ''' On disable the setter restores the image MouseLeave would set, so a hover image does not
    ''' remain on a disabled button; the seek and frame-step setters below do the same with their
    ''' own images.
    ''' </summary>
    Public Property EnableBtnStop() As Boolean
        Get
            Return btnStop.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnStop.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.StopButton, value)
            If Not btnStop.Enabled Then
                btnStop.Image = My.Resources.stop_playback
            End If
        End Set
    End Property

    Public Property EnableBtnFastForward() As Boolean
        Get
            Return btnFastFwd.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnFastFwd.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.FastForwardButton, value)
            If Not btnFastFwd.Enabled Then
                btnFastFwd.Image = My.Resources.forward
            End If
        End Set
    End Property

    Public Property EnableBtnFastRewind() As Boolean
        Get
            Return btnFastRwd.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnFastRwd.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.FastRewindButton, value)
            If Not btnFastRwd.Enabled Then
                btnFastRwd.Image = My.Resources.rewind
            End If
        End Set
    End Property

    Public Property EnableBtnShowFullScreen() As Boolean
        Get
            Return btnFullScr.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnFullScr.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.FullScreenButton, value)
        End Set
    End Property

    Public Property EnableBtnTakeSnapshot() As Boolean
        Get
            Return btnTakeSnapshot.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnTakeSnapshot.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.TakeSnapshot, value)
        End Set
    End Property

    Public Property EnableBtnNextFrame() As Boolean
        Get
            Return tsbtnStepForwardByFrame.Enabled
        End Get
        Set(ByVal value As Boolean)
            tsbtnStepForwardByFrame.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.NextFrame, value)
            If Not tsbtnStepForwardByFrame.Enabled Then
                tsbtnStepForwardByFrame.Image = My.Resources.step_forward
            End If
        End Set
    End Property

    Public Property EnableBtnPrevFrame() As Boolean
        Get
            Return tsBtnStepBackwardByFrame.Enabled
        End Get
        Set(ByVal value As Boolean)
            tsBtnStepBackwardByFrame.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.PreviousFrame, value)
            If Not tsBtnStepBackwardByFrame.Enabled Then
                tsBtnStepBackwardByFrame.Image = My.Resources.step_backward
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it is Object; the assigned value is converted to Boolean when
    ''' given to Enabled. It sets the same button as EnableBtnLoadNextFile but also restores the
    ''' normal image on disable, and raises no ButtonEnabled event.
    ''' </summary>
    Public Property EnableNextTrackButton()
        Get
            Return btnLoadNextFile.Enabled
        End Get
        Set(ByVal value)
            btnLoadNextFile.Enabled = value
            If Not btnLoadNextFile.Enabled Then
                btnLoadNextFile.Image = My.Resources.up_button
            End If
        End Set
    End Property

    Public Property EnablePrevTrackButton()
        Get
            Return btnLoadPreviousFile.Enabled
        End Get
        Set(ByVal value)
            btnLoadPreviousFile.Enabled = value
            If Not btnLoadPreviousFile.Enabled Then
                btnLoadPreviousFile.Image = My.Resources.down_button
            End If
        End Set
    End Property

    Public Property EnableBtnVolumn() As Boolean
        Get
            Return btnVol.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnVol.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.VolumnButton, value)
        End Set
    End Property

    Public Property EnableComboBoxZoom() As Boolean
        Get
            Return cboZoom.Enabled
        End Get
        Set(ByVal value As Boolean)
            cboZoom.Enabled = value
            RaiseEvent ButtonEnabled(PlayerButtonName.Zoom, value)
        End Set
    End Property

    ''' <summary>
    ''' Write-only: the value goes straight to functionality.DisplayInFullScreen and no state is
    ''' kept here.
    ''' </summary>
    Public WriteOnly Property ShowInFullScreen() As Boolean
        Set(ByVal value As Boolean)
            functionality.DisplayInFullScreen = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' With False (from Player_Load) the Checked state is first loaded from settings. With True
    ''' (from the button click) the button's current Checked state is kept. Either way, the tooltip
    ''' names what the next click will do ("Off" text while on), the image follows the state, and
    ''' the state is saved back.
    ''' </summary>
    Private Sub InitContinousPlaybackSettings(ByVal onlyToggleTooltipText As Boolean)
        If onlyToggleTooltipText = False Then
            btnContinuousFilePlayback.Checked = IsPlayContinousTracks
        End If
        If btnContinuousFilePlayback.Checked = True Then
            btnContinuousFilePlayback.ToolTipText = My.Resources.str_ContinuousPlaybackOff
            btnContinuousFilePlayback.Image = My.Resources.continious_playback_selected
            PlayContinuousTracks(True)
        Else
            btnContinuousFilePlayback.ToolTipText = My.Resources.str_ContinuousPlaybackOn
            btnContinuousFilePlayback.Image = My.Resources.continious_playback
            PlayContinuousTracks(False)
        End If
    End Sub

    ''' <summary>
    ''' Null-guarded because cboZoom_SelectedIndexChanged calls it, and InitialSettings sets
    ''' cboZoom.SelectedIndex before it creates functionality.
    ''' </summary>
    Public Sub RefreshPlayer()
        If Not IsNothing(functionality) Then
            functionality.RefreshPlayer()
        End If
    End Sub


    ''' <summary>
    ''' Reloads when FileName differs from the last loaded path, compared case-insensitively with
    ''' invariant culture. When the paths match, the file is still cleared and reloaded unless
    ''' FileType is "Photo". Example: loading "clip.avi" again as "Video" reloads it; loading
    ''' "pic.jpg" again as "Photo" does nothing.
    ''' </summary>
    Public Sub LoadFile()

        If String.Compare(fileNameToLoad, FileName, True, CultureInfo.InvariantCulture) <> 0 Then
            ClearVideo_Control()
            LoadFile_Control(FileName, FileType)
        ElseIf String.Compare(FileType, "Photo", True, CultureInfo.InvariantCulture) <> 0 Then
            ClearVideo_Control()
            LoadFile_Control(FileName, FileType)
        End If
    End Sub

    ''' <summary>
    ''' Controls are disabled before functionality exists; the Enable* setters do not touch it, so
    ''' that order is allowed. Saved step and speed settings are then applied to the new helper, and
    ''' the full-screen button is hidden when IsRunningOnWindows7 returns True.
    ''' </summary>
    Public Sub InitialSettings()
        tbrPlayer.Value = 0
        cboZoom.SelectedIndex = 0

        'disable controls
        DisableAllControls()

        ' Reading Me.Handle creates this control's window handle if it does not exist yet; that
        ' handle's WndProc forwards WM_GRAPHNOTIFY messages to the helper.
        functionality = New PlayerFunctionalities(Me.Handle, pnlPlayerBase.Handle)
        My.Settings.Reload()
        functionality.SetSeekSettings(My.Settings.NoOfStepFrames, My.Settings.NoOfStepSeconds, My.Settings.StepByFrames)
        functionality.PlaybackSpeedMode = My.Settings.PlayBackSpeed
        ' Shows the stored integer speed, so a stored 2 gives "Play Speed: 2x";
        ' _playbackSpeedCtrl_PlaybackSpeedChanged keeps the same format.
        lblPlaybackSpeedText.Text = "Play Speed: " & My.Settings.PlayBackSpeed & "x"
        ' BaseWindowSize takes height first and then width, plus the current zoom index, which is
        ' 0 at this point.
        functionality.BaseWindowSize(Me.pnlPlayerBase.Height, pnlPlayerBase.Width, cboZoom.SelectedIndex)
        If IsRunningOnWindows7() = True Then
            btnFullScr.Visible = False
        End If
    End Sub

    Private runningOnWindows7 As Boolean
    ''' <summary>
    ''' True only when the OS major version is at least 6 and the minor version is at least 1. For
    ''' example, 6.1 gives True and 6.0 gives False. The field is set only on the True path.
    ''' </summary>
    Private Function IsRunningOnWindows7() As Boolean
        If System.Environment.OSVersion.Version.Major >= 6 Then
            If System.Environment.OSVersion.Version.Minor >= 1 Then
                runningOnWindows7 = True
                Return runningOnWindows7
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Centers lblFileName horizontally and keeps its Y. AutoSize is switched on first so Width is
    ''' the text's width. Example: a control 400 wide and a label 100 wide give x = 200 - 50 = 150.
    ''' A label wider than the control goes to (0,0), which also moves it to the top.
    ''' </summary>
    Private Sub SetFileNameLocation()
        Dim xCord As Integer
        Dim yCord As Integer
        yCord = lblFileName.Bounds.Y
        lblFileName.AutoSize = True
        xCord = CInt((lblFileName.Width) / 2)
        xCord = CInt(Width / 2 - xCord)
        Dim newLoc As New Point(xCord, yCord)
        If Me.Width < lblFileName.Width Then
            lblFileName.Location = New Point(0, 0)
        Else
            lblFileName.Location = newLoc
        End If

    End Sub

    Public Sub DisposePreviewControl()
        functionality.DisposePreviewControl()
    End Sub

    ''' <summary>
    ''' Shows a wait cursor, records the path, cancels pending timers, resets zoom and scrolling,
    ''' and asks functionality to load. Buttons are then set by success or failure, and a photo
    ''' overrides them again. Exceptions are logged with the stack trace and file name and are not
    ''' rethrown; the Finally block always restores the cursor.
    ''' </summary>
    Public Sub LoadFile_Control(ByVal fileName As String, ByVal fileType As String)
        Try
            Dim isImage As Boolean = False
            ' isImage is True only for the "Photo" type, compared case-insensitively. That
            ' path disables playback controls. With continuous playback on, it also starts
            ' tmrPhotoInterval, whose 3000 ms interval keeps each photo on screen for three
            ' seconds before the next file is requested.
            If String.Compare(fileType, "Photo", True, CultureInfo.InvariantCulture) = 0 Then
                isImage = True
            Else
                isImage = False
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Recorded before the load attempt, so a failed load still makes this path the one
            ' LoadFile compares against next time.
            fileNameToLoad = fileName
            ' This cancels a pending delayed zoom and a previous photo's advance before loading.
            ' If the zoom index was not already 0, the next line raises SelectedIndexChanged,
            ' which starts a new 500 ms timer for Fit to Window.
            tmrZoomChanged.Enabled = False
            tmrPhotoInterval.Stop()
            cboZoom.SelectedIndex = 0
            ' The scroll position goes back to the origin before the new file is shown, so the new
            ' file does not open at the old file's offset.
            lblscrollPos.X = 0
            lblscrollPos.Y = 0
            pnlPlayerBase.AutoScrollPosition = lblscrollPos

            ' The zoom index passed here is the one just set above, so a new file always loads at
            ' fit to window.
            functionality.LoadFileInPlayer(fileName, cboZoom.SelectedIndex, isImage)
            If (functionality.IsFileLoadedInPlayer) Then
                If cboZoom.SelectedIndex <> 0 Then
                    SetScrollBarPosition(True)
                Else
                    SetScrollBarPosition(False)
                End If
                lblFileName.Text = fileName
                SetFileNameLocation()

                ' A freshly loaded file sits at its start: backward seeking is off and forward
                ' seeking is on until state events change it.
                EnableBtnFastRewind = False
                EnableBtnFastForward = True
                EnableBtnNextFrame = True
                EnableBtnPrevFrame = False
            Else
                ' Failed load: the scroll marker returns to the origin, the label shows the
                ' no-preview text, and every control is disabled.
                SetScrollBarPosition(False)
                lblFileName.Text = NOPREVEIWMESSAGE
                EnableBtnFastRewind = False
                EnableBtnFastForward = False
                EnableBtnNextFrame = False
                EnableBtnPrevFrame = False
                SetFileNameLocation()
                DisableAllControls()
            End If

            ' Runs after the success or failure branch and overrides it for photos.
            ' DisableAllVideoControls leaves the zoom combo enabled, so photos can still be
            ' zoomed.
            If isImage Then

                EnableBtnPlay_Pause = False
                DisableAllVideoControls()
                If IsPlayContinousTracks Then
                    tmrPhotoInterval.Start()
                End If
                EnableBtnFastRewind = False
                EnableBtnFastForward = False
                EnableBtnNextFrame = False
                EnableBtnPrevFrame = False
            End If
        Catch ex As Exception
            WriteInLog("Error Occured in Player.LoadFile() " & ex.StackTrace & "FileName=" & fileName, LogFileType.Errors)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing for photos. Otherwise the last loaded path is passed to ResumeFile, and whether
    ''' that plays or pauses is decided inside the helper; this control updates its buttons when the
    ''' PlayingStarted or PlayingPaused event arrives. The saved speed mode is applied again after
    ''' each call.
    ''' </summary>
    Public Sub Player_PlayPauseFile(Optional ByVal playFromStarting As Boolean = False)
        If String.Compare(FileType, "Photo", True, CultureInfo.InvariantCulture) = 0 Then Exit Sub
        functionality.ResumeFile(fileNameToLoad, playFromStarting)
        functionality.UpdatePlaybackSpeed()

        ' All four seek buttons are switched on whenever the helper reports a loaded file,
        ' whatever the position.
        If (functionality.IsFileLoadedInPlayer) Then
            EnableBtnFastRewind = True
            EnableBtnFastForward = True
            EnableBtnNextFrame = True
            EnableBtnPrevFrame = True
        End If

    End Sub

    Public Sub ShowSeekDialog()
        functionality.ShowSeekDialog()
    End Sub

    ''' <summary>
    ''' Order matters: the message is shown and centered, playback is stopped, controls are reset,
    ''' the video panel is hidden with no audio image, and only then does the helper clear the
    ''' video.
    ''' </summary>
    Public Sub ClearVideo_Control()
        lblFileName.Text = LOADFILEMESSAGE
        SetFileNameLocation()
        functionality.StopFile()
        DisableAllControls()
        SetVideoPanelVisibility(False, False)
        functionality.ClearVideo()
    End Sub

    ''' <summary>
    ''' Full screen and zoom are enabled exactly when the panel is visible. Example:
    ''' SetVideoPanelVisible(False, True) from the helper hides the video panel, shows the audio
    ''' image and disables zoom and full screen.
    ''' </summary>
    Private Sub SetVideoPanelVisibility(ByVal val As Boolean, Optional ByVal canShowAudioImage As Boolean = True)
        pnlPlayerBase.Visible = val
        If val = True Then
            EnableBtnShowFullScreen = True
            EnableComboBoxZoom = True
        Else
            EnableBtnShowFullScreen = False
            EnableComboBoxZoom = False
        End If
        If canShowAudioImage Then
            pnlAudio.BackgroundImage = My.Resources.audio_128
        Else
            pnlAudio.BackgroundImage = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every button change goes through the Enable* setters, so the host receives one ButtonEnabled
    ''' event per button. The trackbar and both time labels are reset to zero and disabled. The
    ''' full-screen button and the file navigation buttons are not changed here.
    ''' </summary>
    Private Sub DisableAllControls()
        EnableBtnPlay_Pause = False
        EnableBtnStop = False
        EnableBtnFastRewind = False
        EnableBtnFastForward = False
        EnableBtnNextFrame = False
        EnableBtnPrevFrame = False
        EnableBtnTakeSnapshot = False
        EnableBtnVolumn = False
        tbrPlayer.Value = 0
        tbrPlayer.Enabled = False
        lblDuration.Text = ZEROSTRING
        lblTotDuration.Text = ZEROSTRING
        lblDuration.Enabled = False
        lblSeparator.Enabled = False
        lblTotDuration.Enabled = False
        EnableComboBoxZoom = False
        '10/28/2013 - Bug # 18001
        'Controls should be enabled when user plays video or audio files and photo file
        'If user tries to play word, excel etc... these controls should be disabled.
        'This code of disbale volume control and comboxzoom is written at multiple places. It should be only used when user tries to play word.
    End Sub

    ''' <summary>
    ''' Same resets as DisableAllControls except the zoom combo, which is enabled; LoadFile_Control
    ''' uses it for photos.
    ''' </summary>
    Private Sub DisableAllVideoControls()
        EnableBtnPlay_Pause = False
        EnableBtnStop = False
        EnableBtnFastRewind = False
        EnableBtnFastForward = False
        EnableBtnNextFrame = False
        EnableBtnPrevFrame = False
        EnableBtnTakeSnapshot = False
        EnableBtnVolumn = False
        tbrPlayer.Value = 0
        tbrPlayer.Enabled = False
        lblDuration.Text = ZEROSTRING
        lblTotDuration.Text = ZEROSTRING
        lblDuration.Enabled = False
        lblSeparator.Enabled = False
        lblTotDuration.Enabled = False
        EnableComboBoxZoom = True
    End Sub
    ''' <summary>
    ''' The trackbar's range becomes 0 to the helper's total frame count, so its Value is a frame
    ''' number. Minimum and Maximum are set before Value, so 0 is always inside the range.
    ''' </summary>
    Private Sub SettingsOnPlayerOpened(ByVal totalFileDuration As String, ByVal totalframes As Long)
        lblTotDuration.Text = totalFileDuration
        lblDuration.Text = ZEROSTRING
        tbrPlayer.Enabled = True
        tbrPlayer.Minimum = 0
        tbrPlayer.Maximum = totalframes
        tbrPlayer.Value = 0
        SetControlStatesOnOpen()
    End Sub

    ''' <summary>
    ''' After opening, only Play is enabled among the transport buttons; stop and seeking wait for
    ''' PlayingStarted. The frame-step buttons keep whatever LoadFile_Control gave them. The direct
    ''' cboZoom.Enabled line sets the same control again without raising a second ButtonEnabled
    ''' event.
    ''' </summary>
    Private Sub SetControlStatesOnOpen()
        EnableBtnPlay_Pause = True
        btnPlay_Pause.Image = My.Resources.play
        EnableBtnStop = False
        EnableBtnFastRewind = False
        EnableBtnFastForward = False
        EnableComboBoxZoom = True
        EnableBtnVolumn = True
        tbrPlayer.Enabled = True
        lblDuration.Enabled = True
        lblSeparator.Enabled = True
        lblTotDuration.Enabled = True
        cboZoom.Enabled = True
    End Sub

    ''' <summary>
    ''' The trackbar goes to its maximum and the elapsed time is set to the total, so the display
    ''' shows the end before the helper is stopped. The button layout matches the stopped state in
    ''' UpdateUI, apart from leaving the trackbar at the end.
    ''' </summary>
    Private Sub SettingsForEndofStream()
        EnableBtnPlay_Pause = True
        btnPlay_Pause.Image = My.Resources.play
        EnableBtnStop = False
        EnableBtnFastRewind = False
        EnableBtnFastForward = True
        EnableBtnNextFrame = True
        EnableBtnPrevFrame = False
        tbrPlayer.Value = tbrPlayer.Maximum
        lblDuration.Text = lblTotDuration.Text
        functionality.StopFile()
    End Sub
    Public Sub ShowVolumnDialog()
        functionality.ShowVolumeDialog()
    End Sub

    Public Sub DisplayFullScreen()
        functionality.DisplayFullScreen(True)
    End Sub
#End Region

#Region "playback functions"
    ''' <summary>
    ''' Works through the combo, so the zoom itself is applied 500 ms later by TimerForZoom_Tick.
    ''' </summary>
    Public Sub SetZoom(ByVal index As ZoomIndex)
        cboZoom.SelectedIndex = index
    End Sub

    Public Sub FastForwardFile()
        functionality.FastFwrdFile()
    End Sub

    ''' <summary>
    ''' The elapsed label reads zero until the helper's FrameProgress event writes the real
    ''' position.
    ''' </summary>
    Public Sub FastRewindFile()
        lblDuration.Text = ZEROSTRING
        functionality.RewindFile()
    End Sub

    ''' <summary>
    ''' Stops the helper, clears its fast-forward state and shows normal speed in the speed popup;
    ''' button updates come from the PlayingStopped event.
    ''' </summary>
    Public Sub StopPlayer()
        functionality.StopFile()
        functionality.ResetFwdState()
        _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.NormalSpeed)
    End Sub

    Public Function IsPlayerRunning() As Boolean
        Return functionality.IsPlayerRunning()
    End Function
#End Region

#Region "Private Methods "
    ''' <summary>
    ''' Sets Enabled directly, so no ButtonEnabled event is raised and no image is reset; errors are
    ''' logged, not rethrown.
    ''' </summary>
    Public Sub UpdateNextPreviousButtons(ByVal nextTrackAvailable As Boolean, ByVal previousTracAvailable As Boolean)
        Try
            btnLoadNextFile.Enabled = nextTrackAvailable
            btnLoadPreviousFile.Enabled = previousTracAvailable
        Catch Ex As Exception
            WriteInLog("Error Occured in Player.UpdateNextPreviousButtons() " & Ex.StackTrace, LogFileType.Errors)
        End Try
    End Sub
    Public Sub SetPlayerEcreenMode(ByVal IsToSetFullScreen As Boolean)
        functionality.DisplayFullScreen(IsToSetFullScreen)
    End Sub
    ''' <summary>
    ''' With True, lblScroll is placed at the file's far corner: x is the file width and y is the
    ''' file height minus the label's height. Example: 1920 by 1080 with a 10 pixel label gives
    ''' (1920, 1070). With False it goes to (0,0).
    ''' </summary>
    Private Sub SetScrollBarPosition(ByVal fileLoaded As Boolean)
        If fileLoaded Then
            lblscrollPos.X = functionality.FileWidth
            lblscrollPos.Y = functionality.FileHeight - lblScroll.Height
        Else
            lblscrollPos.X = 0
            lblscrollPos.Y = 0
        End If
        lblScroll.Location = lblscrollPos
    End Sub

    ''' <summary>
    ''' Buttons follow the reported state, and each case ends by raising the matching host event
    ''' with the last loaded path. PLAYING and PAUSED leave the seek and frame-step buttons
    ''' unchanged. STOPPED puts them in the at-start layout and resets the trackbar and elapsed
    ''' time.
    ''' </summary>
    Private Sub UpdateUI(ByVal playerStateObj As PlayerSate)
        Select Case playerStateObj
            Case PlayerSate.PLAYING
                EnableBtnPlay_Pause = True
                btnPlay_Pause.Image = My.Resources.pause
                ' The hover handlers read this text: "Play" selects the play images and any other
                ' text selects the pause images, so the text must change together with the image.
                btnPlay_Pause.Text = "Pause"
                EnableBtnStop = True
                EnableBtnTakeSnapshot = True
                RaiseEvent PlayerStarted(fileNameToLoad)
            Case PlayerSate.PAUSED
                btnPlay_Pause.Text = "Play"
                EnableBtnPlay_Pause = True
                btnPlay_Pause.Image = My.Resources.play
                EnableBtnStop = True
                EnableBtnTakeSnapshot = True
                RaiseEvent PlayerPaused(fileNameToLoad)
            Case PlayerSate.STOPPED
                btnPlay_Pause.Text = "Play"
                EnableBtnPlay_Pause = True
                btnPlay_Pause.Image = My.Resources.play
                EnableBtnStop = False
                EnableBtnFastRewind = False
                EnableBtnFastForward = True
                EnableBtnNextFrame = True
                EnableBtnPrevFrame = False
                EnableBtnTakeSnapshot = False
                ' Refresh repaints the trackbar at once at zero instead of waiting for the next
                ' paint.
                tbrPlayer.Value = 0
                tbrPlayer.Refresh()
                lblDuration.Text = ZEROSTRING
                RaiseEvent PlayerStopped(fileNameToLoad)
        End Select

    End Sub
#End Region

#Region "Control Events"

    Private Sub functionality_OnValidateNextPrevButtons() Handles functionality.OnValidateNextPrevButtons
        RaiseEvent OnValidateNextPrevButtons()
    End Sub

    ''' <summary>
    ''' The previous-frame and rewind buttons are always switched together, as are next-frame and
    ''' fast forward in the handler below.
    ''' </summary>
    Private Sub functionality_ToggleStatePrevFrameButton(ByVal enable As Boolean) Handles functionality.ToggleStatePrevFrameButton
        EnableBtnPrevFrame = enable
        EnableBtnFastRewind = enable
    End Sub

    Private Sub functionality_ToggleStateNextFrameButton(ByVal enable As Boolean) Handles functionality.ToggleStateNextFrameButton
        EnableBtnNextFrame = enable
        EnableBtnFastForward = enable
    End Sub

    Private Sub functionality_PreviewAvailable(ByVal status As Boolean) Handles functionality.PreviewAvailable
        EnableBtnShowFullScreen = status
    End Sub

    Private Sub tsbtnStepSettings_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowSeekDialog()
    End Sub

    Private Sub btnTakeSnapshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTakeSnapshot.Click
        TakeSnapshot()
    End Sub

    Private Sub btnPlay_Pause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlay_Pause.Click
        Player_PlayPauseFile()
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        StopPlayer()
    End Sub

    Private Sub btnVol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVol.Click
        ShowVolumnDialog()
    End Sub

    ''' <summary>
    ''' Refreshes after switching so the video is redrawn at the new size.
    ''' </summary>
    Private Sub btnFullScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScr.Click
        DisplayFullScreen()
        RefreshPlayer()
    End Sub

    ''' <summary>
    ''' Keeps the directory of the current FileName and swaps in the new name, for example
    ''' "C:\clips\a.avi" plus "b.avi" gives "C:\clips\b.avi". Nothing is renamed on disk.
    ''' fileNameToLoad follows, so later events, snapshots and LoadFile comparisons use the new
    ''' path.
    ''' </summary>
    Public Sub RenameLoadedFileName(ByVal newFileName As String)
        Dim path As String = IO.Path.GetDirectoryName(FileName)
        FileName = IO.Path.Combine(path, newFileName)
        fileNameToLoad = FileName
    End Sub

    ''' <summary>
    ''' Debounces zoom: each change disposes any pending timer and starts a new 500 ms one, so quick
    ''' changes apply only the last selection, 500 ms after it was made. The player is refreshed at
    ''' once.
    ''' </summary>
    Private Sub cboZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged
        Try
            If Not tmrZoomChanged Is Nothing Then
                tmrZoomChanged.Enabled = False
                ' The old timer is disposed so its Tick cannot fire later for an outdated
                ' selection.
                tmrZoomChanged.Dispose()
                tmrZoomChanged = Nothing
            End If
            tmrZoomChanged = New Timer
            tmrZoomChanged.Interval = 500
            AddHandler tmrZoomChanged.Tick, AddressOf TimerForZoom_Tick
            tmrZoomChanged.Start()
            RefreshPlayer()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            WriteInLog("Error Occured in Player.cboZoom_SelectedIndexChanged() " & ex.StackTrace, LogFileType.Errors)
        End Try
    End Sub

    ''' <summary>
    ''' A one-shot timer: it disables itself first. It then uses whatever index is selected at tick
    ''' time, resets scrolling, applies the zoom, places the scroll marker (origin for fit to
    ''' window, otherwise the file's far corner) and tells the host.
    ''' </summary>
    Private Sub TimerForZoom_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        tmrZoomChanged.Enabled = False

        lblscrollPos.X = 0
        lblscrollPos.Y = 0
        pnlPlayerBase.AutoScrollPosition = lblscrollPos
        functionality.ChangeZoomValue(cboZoom.SelectedIndex)
        If cboZoom.SelectedIndex = 0 Then

            SetScrollBarPosition(False)
        Else

            SetScrollBarPosition(True)
        End If
        RaiseEvent PlayerCombo_ZoomValueChanged()
    End Sub

    ''' <summary>
    ''' Any key that reaches this control while it has focus leaves full screen.
    ''' </summary>
    Private Sub Player_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        functionality.DisplayFullScreen(False)
    End Sub

    ''' <summary>
    ''' Reads the stored continuous playback setting into the button once the control loads.
    ''' </summary>
    Private Sub Player_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitContinousPlaybackSettings(False)
    End Sub

    ''' <summary>
    ''' Resize can fire while InitializeComponent runs, before InitialSettings creates
    ''' functionality, hence the null check. The current zoom is applied again immediately, without
    ''' the 500 ms delay. Only fit to window moves the scroll marker back to the origin; at other
    ''' zoom levels it stays where it was. Errors are shown and logged.
    ''' </summary>
    Private Sub Player_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try

            tbrPlayer.Refresh()
            tbrPlayer.ShowThumbPosOnResize()
            SetFileNameLocation()
            If Not functionality Is Nothing Then
                SetBaseWindowSize()
                lblscrollPos.X = 0
                lblscrollPos.Y = 0
                pnlPlayerBase.AutoScrollPosition = lblscrollPos
                functionality.ChangeZoomValue(cboZoom.SelectedIndex)
                If cboZoom.SelectedIndex = 0 Then
                    lblscrollPos.X = 0
                    lblscrollPos.Y = 0
                    lblScroll.Location = lblscrollPos
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            WriteInLog("Error Occured in Player.Player_Resize() " & ex.StackTrace, LogFileType.Errors)
        End Try
    End Sub
    ''' <summary>
    ''' Parameters arrive as width and then height, but BaseWindowSize takes height first, so the
    ''' order is swapped here.
    ''' </summary>
    Public Sub SetBaseWindowSize(ByVal parentWidowWidth As Integer, ByVal parentWindowHeight As Integer)
        functionality.BaseWindowSize(parentWindowHeight, parentWidowWidth, cboZoom.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Uses the control's height minus the bottom panel, so the video area leaves out the toolbar.
    ''' Example: a control 600 high with an 80-high bottom panel gives 520.
    ''' </summary>
    Private Sub SetBaseWindowSize()
        functionality.BaseWindowSize(Me.Height - plnlBottom.Height, Me.Width, cboZoom.SelectedIndex)
    End Sub

    ''' <summary>
    ''' The trackbar value is a frame number in the range set by SettingsOnPlayerOpened, and it is
    ''' passed to the helper on every change.
    ''' </summary>
    Private Sub tbrPlayer_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbrPlayer.ValueChanged
        functionality.TbrValueChanged(tbrPlayer.Value)
    End Sub

    Private Sub tbrPlayer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbrPlayer.KeyUp
        trkBarVal = tbrPlayer.Value
        ' Five percent of the trackbar range; for example a maximum of 2000 frames gives 100.
        perCent = tbrPlayer.Maximum * 0.05
    End Sub

    Private Sub functionality_EndOfStream(ByVal e As System.EventArgs)
        SettingsForEndofStream()
    End Sub

    ''' <summary>
    ''' The trackbar and buttons are set up before FileLoadedInPlayer is raised, so a host handling
    ''' that event sees the opened state.
    ''' </summary>
    Private Sub functionality_PlayerIsOpened(ByVal totalFileDuration As String, ByVal totalframes As Long) Handles functionality.PlayerIsOpened
        SettingsOnPlayerOpened(totalFileDuration, totalframes)
        RaiseEvent FileLoadedInPlayer()
    End Sub

    Private Sub functionality_FrameProgress(ByVal duration As String) Handles functionality.FrameProgress
        lblDuration.Text = duration
    End Sub

    ''' <summary>
    ''' Frame numbers outside Minimum to Maximum are ignored, so Value is only given numbers in
    ''' range. Example: with Maximum 1000, a report of frame 1005 leaves the trackbar unchanged.
    ''' </summary>
    Private Sub functionality_UpdateTbrPosition(ByVal frameNo As Long, ByVal totalFrames As Long) Handles functionality.UpdateTbrPosition
        If frameNo >= tbrPlayer.Minimum And frameNo <= tbrPlayer.Maximum Then
            tbrPlayer.Value = frameNo
        End If
    End Sub

    Private Sub functionality_SetVideoPanelVisible(ByVal canShowVideo As Boolean, ByVal canShowAudImg As Boolean) Handles functionality.SetVideoPanelVisible
        SetVideoPanelVisibility(canShowVideo, canShowAudImg)
    End Sub

    ''' <summary>
    ''' The control does not choose the file; the host answers LoadPreviousTrack and LoadNextTrack,
    ''' usually by setting FileName and calling LoadFile.
    ''' </summary>
    Private Sub btnLoadPreviousFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPreviousFile.Click
        RaiseEvent LoadPreviousTrack()
    End Sub

    Private Sub btnLoadNextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadNextFile.Click
        RaiseEvent LoadNextTrack(False)
    End Sub

    ''' <summary>
    ''' When the helper reports NONE, Player_PlayPauseFile runs first and the frame step follows it;
    ''' the backward step below works the same way.
    ''' </summary>
    Private Sub tsbtnStepForwardByFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnStepForwardByFrame.Click
        If functionality.CurrentState = PlayerFunctionalities.CurrentPlayerState.NONE Then
            Player_PlayPauseFile()
        End If
        functionality.NextFrame()
    End Sub
    Private Sub tsBtnStepBackwardByFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnStepBackwardByFrame.Click
        If functionality.CurrentState = PlayerFunctionalities.CurrentPlayerState.NONE Then
            Player_PlayPauseFile()
        End If
        functionality.PreviousFrame()
    End Sub

    Private Sub functionality_PlayingStopped() Handles functionality.PlayingStopped
        _currentState = PlayerSate.STOPPED
        UpdateUI(_currentState)
    End Sub

    Private Sub functionality_PlayingStarted() Handles functionality.PlayingStarted
        _currentState = PlayerSate.PLAYING
        UpdateUI(_currentState)
    End Sub
    Private Sub functionality_PlayingPaused() Handles functionality.PlayingPaused
        _currentState = PlayerSate.PAUSED
        UpdateUI(_currentState)
    End Sub

    ''' <summary>
    ''' The end-of-stream layout is applied and the state becomes STOPPED without UpdateUI, so
    ''' PlayerStopped is not raised here. An end report for the file that last triggered an advance
    ''' only clears _oldFileName. Example: "a.avi" ends with continuous playback on, so
    ''' LoadNextTrack(True) is raised and "a.avi" is stored. A second report for "a.avi" with no
    ''' other advance in between is skipped and clears the stored name.
    ''' </summary>
    Private Sub functionality_EndOfStreamDetected(ByVal fileName As String) Handles functionality.EndOfStreamDetected
        SettingsForEndofStream()
        _currentState = PlayerSate.STOPPED

        If String.Compare(_oldFileName, fileName, True, CultureInfo.InvariantCulture) = 0 Then
            _oldFileName = String.Empty
        Else
            If IsPlayContinousTracks Then
                RaiseEvent LoadNextTrack(True)
                _oldFileName = fileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Messages with id WM_GRAPHNOTIFY go only to functionality.ProcessWindowEvents and are not
    ''' passed on to the base window procedure. Every other message takes the normal path.
    ''' Exceptions from either branch are caught and logged here.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            If m.Msg = WM_GRAPHNOTIFY Then
                functionality.ProcessWindowEvents(m)
            Else
                MyBase.WndProc(m)
            End If
        Catch ex As Exception
            WriteInLog("Error Occured in Player.WndProc() " & ex.StackTrace, LogFileType.Errors)
        End Try
    End Sub

    ''' <summary>
    ''' Pauses if the state reads as playing and does not resume afterwards. The snapshot time is
    ''' read from lblDuration, the image is written to a random file in the temp folder, and the
    ''' host receives the path. A FileNotFoundException from any step shows the not-found message;
    ''' other exceptions are logged and shown.
    ''' </summary>
    Private Sub TakeSnapshot()
        Try
            Dim playerState As PlayerSate
            playerState = functionality.CurrentState
            If playerState = PlayerSate.PLAYING Then
                functionality.PauseFile()
            End If

            ' lblDuration must hold "hh:mm:ss", the ZEROSTRING form; for example "00:01:30"
            ' becomes 1 minute 30 seconds. Text in any other form throws and lands in the last Catch
            ' below.
            Dim str As String = lblDuration.Text
            Dim parts As String() = str.Split(New [Char]() {":"c})
            Dim lastFrameTime As New TimeSpan(Int32.Parse(parts(0)), Int32.Parse(parts(1)), Int32.Parse(parts(2)))
            ' The creation time of the source file plus the displayed position: a position of
            ' 00:01:30 gives a date 90 seconds after the file's creation time.
            Dim defaultFileDate As Date = IO.File.GetCreationTime(fileNameToLoad)
            defaultFileDate = defaultFileDate.Add(lastFrameTime)

            ' GetRandomFileName returns a random name with no extension. The folder is created if
            ' it is missing, and any file already at that path is deleted before the helper writes
            ' the snapshot.
            Dim SnapshotFileName As String = IO.Path.Combine(GetTempFolderName, IO.Path.GetRandomFileName())
            Dim folderPath As String = GetTempFolderName
            If Not IO.Directory.Exists(folderPath) Then
                IO.Directory.CreateDirectory(folderPath)
            End If
            If IO.File.Exists(SnapshotFileName) Then
                IO.File.Delete(SnapshotFileName)
            End If
            functionality.TakeSnapshot(SnapshotFileName)
            RaiseEvent SnapshotTaken(SnapshotFileName, fileNameToLoad, defaultFileDate)
        Catch ex As IO.FileNotFoundException
            MessageBox.Show("File is not present at this location." + vbNewLine + "It may have been moved, renamed or deleted.", "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Catch ex As Exception
            WriteInLog("Error Occured in Player.TakeSnapshot() " & ex.StackTrace, LogFileType.Errors)
            MessageBox.Show(ex.Message, "Snapshot", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing FileName also clears functionality.LoadedFileName. With fileNameToLoad empty, the
    ''' next LoadFile with a non-empty name always reloads.
    ''' </summary>
    Public Sub ClearFileInfo()
        fileNameToLoad = [String].Empty
        FileName = [String].Empty
        FileType = [String].Empty
    End Sub

    Private Sub btnPlaybackSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlaybackSettings.Click
        ' The popup is set to the helper's current mode before it is shown. The cast assumes the
        ' two speed enums share numeric values.
        _playbackSpeedCtrl.SetPlaybackSpeed(CType(functionality.PlaybackSpeedMode, PlaybackSpeedCtrl.PlaybackSpeeds))
        ' The button's location in toolstrip coordinates is converted to screen coordinates.
        ' Subtracting the popup's height puts the popup's bottom edge at the button's top.
        Dim toolStripPoint As Point = toolStrpButtons.PointToScreen(New Point(btnPlaybackSettings.Bounds.Location.X, btnPlaybackSettings.Bounds.Location.Y))
        _playbackSpeedPopupWindow.Show(toolStripPoint.X, toolStripPoint.Y - _playbackSpeedCtrl.Height)
    End Sub

    ''' <summary>
    ''' The popup's choice is mapped to the helper's mode and applied at once. The integer value is
    ''' saved and shown on the label; InitialSettings later assigns the saved number directly to
    ''' PlaybackSpeedMode, so it must be a valid mode value.
    ''' </summary>
    Private Sub _playbackSpeedCtrl_PlaybackSpeedChanged(ByVal playbackSpeed As PlaybackSpeedCtrl.PlaybackSpeeds) Handles _playbackSpeedCtrl.PlaybackSpeedChanged
        Select Case playbackSpeed
            Case PlaybackSpeedCtrl.PlaybackSpeeds.NormalSpeed
                functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.Normal
                functionality.UpdatePlaybackSpeed()
            Case PlaybackSpeedCtrl.PlaybackSpeeds.X2
                functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X2
                functionality.UpdatePlaybackSpeed()
            Case PlaybackSpeedCtrl.PlaybackSpeeds.X3
                functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X3
                functionality.UpdatePlaybackSpeed()
            Case PlaybackSpeedCtrl.PlaybackSpeeds.X4
                functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X4
                functionality.UpdatePlaybackSpeed()
        End Select
        My.Settings.PlayBackSpeed = CInt(playbackSpeed)
        My.Settings.Save()
        lblPlaybackSpeedText.Text = "Play Speed: " & CInt(playbackSpeed) & "x"
    End Sub

    ''' <summary>
    ''' True keeps the button's current Checked state instead of reloading it, and that state is
    ''' then saved.
    ''' </summary>
    Private Sub btnContinuousFilePlayback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuousFilePlayback.Click
        InitContinousPlaybackSettings(True)
    End Sub


    ''' <summary>
    ''' Sets normal speed in the menu, popup and helper, then calls FastRewindFile, which also
    ''' zeroes the elapsed label.
    ''' </summary>
    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click

        NormalToolStripMenuItem.Checked = True
        _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.NormalSpeed)
        functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.Normal
        FastRewindFile()
    End Sub

    Private Sub Normal2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Normal2ToolStripMenuItem.Click
        _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.NormalSpeed)
        functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.Normal
        functionality.UpdatePlaybackSpeed()
    End Sub

    Private Sub Fast2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fast2ToolStripMenuItem.Click
        _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.X2)
        functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X2
        functionality.UpdatePlaybackSpeed()
    End Sub

    Private Sub Fast3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fast3ToolStripMenuItem.Click
        _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.X3)
        functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X3
        functionality.UpdatePlaybackSpeed()
    End Sub

    Private Sub Fast4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fast4ToolStripMenuItem.Click
        _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.X4)
        functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X4
        functionality.UpdatePlaybackSpeed()
    End Sub

    ''' <summary>
    ''' Starts playback first when the helper reports NONE. A Normal speed is raised to X2 in the
    ''' helper, the menu and the popup before rewinding, and higher speeds are kept, so rewinding at
    ''' X3 stays at X3. The fast-forward handler below follows the same rules.
    ''' </summary>
    Private Sub btnFastRwd_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastRwd.Click
        If functionality.CurrentState = PlayerFunctionalities.CurrentPlayerState.NONE Then
            Player_PlayPauseFile()
        End If
        If functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.Normal Then
            functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X2
            Fast2ToolStripMenuItem.Checked = True
            _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.X2)
        End If
        FastRewindFile()
    End Sub

    Private Sub btnFastFwd_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastFwd.Click
        If functionality.CurrentState = PlayerFunctionalities.CurrentPlayerState.NONE Then
            Player_PlayPauseFile()
        End If
        If functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.Normal Then
            functionality.PlaybackSpeedMode = PlayerFunctionalities.PlaybackSpeedModes.X2
            Fast2ToolStripMenuItem.Checked = True
            _playbackSpeedCtrl.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.X2)
        End If
        FastForwardFile()
    End Sub

    Private Sub tmrPhotoInterval_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPhotoInterval.Tick
        ' Stopped first so each photo advances at most once; LoadFile_Control starts the timer
        ' again for the next photo.
        tmrPhotoInterval.Stop()
        ' True marks an automatic advance; the Next button raises False. Turning continuous
        ' playback off before the tick cancels the advance.
        If IsPlayContinousTracks Then RaiseEvent LoadNextTrack(True)
    End Sub
    ''' <summary>
    ''' The step popup is filled from the helper's current frame, second and mode values before it
    ''' opens above the button.
    ''' </summary>
    Private Sub btnStepSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStepSettings.Click
        Dim toolStripPoint As Point = toolStrpButtons.PointToScreen(New Point(btnStepSettings.Bounds.Location.X, btnStepSettings.Bounds.Location.Y))
        _StepSettingsCtrl.InitializeStepSettings(functionality.NoOfFrames, functionality.NoOfSeconds, functionality.SeekByFrames)
        _stepSettingsPopupWindow.Show(toolStripPoint.X, toolStripPoint.Y - _StepSettingsCtrl.Height)
    End Sub

    ''' <summary>
    ''' Saved settings are read back by InitialSettings when a Player is built, and the same values
    ''' go to the helper at once, so the change applies without a restart.
    ''' </summary>
    Private Sub _StepSettingsCtrl_SaveStepSettings() Handles _StepSettingsCtrl.SaveStepSettings
        My.Settings.NoOfStepFrames = _StepSettingsCtrl.SeekInFrames
        My.Settings.NoOfStepSeconds = _StepSettingsCtrl.SeekInSeconds
        My.Settings.StepByFrames = _StepSettingsCtrl.SeekByFrame
        My.Settings.Save()
        functionality.SetSeekSettings(_StepSettingsCtrl.SeekInFrames, _StepSettingsCtrl.SeekInSeconds, _StepSettingsCtrl.SeekByFrame)
    End Sub


#End Region

#Region "Roll over/out events"

    ''' <summary>
    ''' The play/pause hover handlers pick images from the button text: "Play" in any case selects
    ''' the play images and any other text the pause images. Enter, hover and mouse-down show the
    ''' hover image; leave restores the normal one.
    ''' </summary>
    Private Sub btnPlay_Pause_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay_Pause.MouseEnter
        If String.Compare(btnPlay_Pause.Text, "Play", True, CultureInfo.InvariantCulture) = 0 Then
            btnPlay_Pause.Image = My.Resources.play_hover
        Else
            btnPlay_Pause.Image = My.Resources.pause_hover
        End If
    End Sub

    Private Sub btnPlay_Pause_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay_Pause.MouseHover
        If String.Compare(btnPlay_Pause.Text, "Play", True, CultureInfo.InvariantCulture) = 0 Then
            btnPlay_Pause.Image = My.Resources.play_hover
        Else
            btnPlay_Pause.Image = My.Resources.pause_hover
        End If
    End Sub

    Private Sub btnPlay_Pause_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay_Pause.MouseLeave
        If String.Compare(btnPlay_Pause.Text, "Play", True, CultureInfo.InvariantCulture) = 0 Then
            btnPlay_Pause.Image = My.Resources.play
        Else
            btnPlay_Pause.Image = My.Resources.pause
        End If
    End Sub

    Private Sub btnPlay_Pause_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPlay_Pause.MouseDown
        If String.Compare(btnPlay_Pause.Text, "Play", True, CultureInfo.InvariantCulture) = 0 Then
            btnPlay_Pause.Image = My.Resources.play_hover
        Else
            btnPlay_Pause.Image = My.Resources.pause_hover
        End If
    End Sub

    ''' <summary>
    ''' MouseLeave restores stop_playback, the same image EnableBtnStop sets when disabling the
    ''' button.
    ''' </summary>
    Private Sub btnStop_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseEnter
        btnStop.Image = My.Resources.stop_hover
    End Sub

    Private Sub btnStop_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseHover
        btnStop.Image = My.Resources.stop_hover
    End Sub

    Private Sub btnStop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseLeave
        btnStop.Image = My.Resources.stop_playback
    End Sub


    Private Sub btnLoadPreviousFile_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPreviousFile.MouseEnter
        btnLoadPreviousFile.Image = My.Resources.down_button_hover
    End Sub

    Private Sub btnLoadPreviousFile_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPreviousFile.MouseHover
        btnLoadPreviousFile.Image = My.Resources.down_button_hover
    End Sub


    Private Sub btnLoadPreviousFile_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPreviousFile.MouseLeave
        btnLoadPreviousFile.Image = My.Resources.down_button
    End Sub

    Private Sub btnLoadNextFile_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadNextFile.MouseEnter
        btnLoadNextFile.Image = My.Resources.up_button_hover

    End Sub

    Private Sub btnLoadNextFile_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadNextFile.MouseHover
        btnLoadNextFile.Image = My.Resources.up_button_hover
    End Sub


    Private Sub btnLoadNextFile_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadNextFile.MouseLeave
        btnLoadNextFile.Image = My.Resources.up_button
    End Sub

    Private Sub btnFastRwd_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastRwd.MouseEnter
        btnFastRwd.Image = My.Resources.rewind_hover
    End Sub

    Private Sub btnFastRwd_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastRwd.MouseHover
        btnFastRwd.Image = My.Resources.rewind_hover
    End Sub


    Private Sub btnFastRwd_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastRwd.MouseLeave
        btnFastRwd.Image = My.Resources.rewind
    End Sub
    Private Sub btnFastFwd_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastFwd.MouseEnter
        btnFastFwd.Image = My.Resources.forward_hover
    End Sub

    Private Sub btnFastFwd_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastFwd.MouseHover
        btnFastFwd.Image = My.Resources.forward_hover
    End Sub

    Private Sub btnFastFwd_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFastFwd.MouseLeave
        btnFastFwd.Image = My.Resources.forward
    End Sub
    Private Sub tsBtnStepBackwardByFrame_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnStepBackwardByFrame.MouseEnter
        tsBtnStepBackwardByFrame.Image = My.Resources.step_backward_hover
    End Sub

    Private Sub tsBtnStepBackwardByFrame_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnStepBackwardByFrame.MouseHover
        tsBtnStepBackwardByFrame.Image = My.Resources.step_backward_hover
    End Sub

    Private Sub tsBtnStepBackwardByFrame_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnStepBackwardByFrame.MouseLeave
        tsBtnStepBackwardByFrame.Image = My.Resources.step_backward
    End Sub

    ''' <summary>
    ''' The hover image is used only while the button is unchecked, so the selected image set by
    ''' InitContinousPlaybackSettings stays while continuous playback is on.
    ''' </summary>
    Private Sub btnContinuousFilePlayback_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuousFilePlayback.MouseEnter
        If btnContinuousFilePlayback.Checked = False Then
            btnContinuousFilePlayback.Image = My.Resources.continious_playback_hover
        End If
    End Sub

    Private Sub btnContinuousFilePlayback_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuousFilePlayback.MouseHover
        If btnContinuousFilePlayback.Checked = False Then
            btnContinuousFilePlayback.Image = My.Resources.continious_playback_hover
        End If
    End Sub

    Private Sub btnContinuousFilePlayback_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinuousFilePlayback.MouseLeave
        If btnContinuousFilePlayback.Checked = False Then
            btnContinuousFilePlayback.Image = My.Resources.continious_playback
        End If
    End Sub

    Private Sub btnTakeSnapshot_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTakeSnapshot.MouseEnter
        btnTakeSnapshot.Image = My.Resources.camera_hover
    End Sub

    Private Sub btnTakeSnapshot_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTakeSnapshot.MouseHover
        btnTakeSnapshot.Image = My.Resources.camera_hover
    End Sub

    ''' <summary>
    ''' Restores the resting camera image after the hover image from MouseEnter or MouseHover.
    ''' </summary>
    Private Sub btnTakeSnapshot_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTakeSnapshot.MouseLeave
        btnTakeSnapshot.Image = My.Resources.Camera
    End Sub

    Private Sub tsbtnStepForwardByFrame_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnStepForwardByFrame.MouseEnter
        tsbtnStepForwardByFrame.Image = My.Resources.step_forward_hover
    End Sub

    Private Sub tsbtnStepForwardByFrame_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnStepForwardByFrame.MouseHover
        tsbtnStepForwardByFrame.Image = My.Resources.step_forward_hover
    End Sub

    Private Sub tsbtnStepForwardByFrame_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnStepForwardByFrame.MouseLeave
        tsbtnStepForwardByFrame.Image = My.Resources.step_forward
    End Sub

    Private Sub btnFullScr_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScr.MouseEnter
        btnFullScr.Image = My.Resources.fullscreen_hover
    End Sub

    Private Sub btnFullScr_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScr.MouseHover
        btnFullScr.Image = My.Resources.fullscreen_hover
    End Sub

    Private Sub btnFullScr_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullScr.MouseLeave
        ' Restores the resting full-screen image; the button is hidden when IsRunningOnWindows7
        ' returns True.
        btnFullScr.Image = My.Resources.fullscreen_new
    End Sub

#End Region

End Class
