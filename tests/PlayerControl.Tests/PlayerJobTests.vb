Imports System.Linq
Imports System.IO
Imports Xunit

''' <summary>
''' One test a job, driving the Player on a form as a host does, with the DirectShow stand-in beneath.
''' </summary>
Public Class PlayerJobTests

    <Fact>
    Public Sub LoadShowsDurationAudioPanelOrNoPreview()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' Seek-bar values are in 100 ns units, 10,000,000 a second (PlayToEnd's 36,000,000 is
            ' 3.6 s), and this clip's length shows as four whole seconds.
            Assert.Equal("00:00:04", h.Player.lblTotDuration.Text)
            Assert.True(h.Player.btnPlay_Pause.Enabled)
            ' Loading alone raises only FileLoadedInPlayer; no start, pause or stop event comes
            ' with it.
            Assert.Equal({"Loaded"}, h.Events)

            ' The same Player loads a second file; sound hides the video panel and puts an image
            ' in the audio panel instead.
            h.Load("tone.wav")
            Assert.Equal("00:00:01", h.Player.lblTotDuration.Text)
            Assert.False(h.Player.pnlPlayerBase.Visible)
            Assert.NotNull(h.Player.pnlAudio.BackgroundImage)

            ' A file that does not load as media leaves a no-preview label, with play and seeking
            ' both disabled.
            h.Load("notmedia.avi")
            Assert.Equal("No preview available", h.Player.lblFileName.Text)
            Assert.False(h.Player.btnPlay_Pause.Enabled)
            Assert.False(h.Player.tbrPlayer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PlayPauseAndStop()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' PerformClick raises PlayerStarted before returning, so the last event can be read
            ' without pumping.
            h.Player.btnPlay_Pause.PerformClick()
            Assert.Equal("Started", h.Events.Last())
            ' 1.3 s of play is shown as 00:00:01 because the time label drops fractions of a
            ' second.
            PlayerHarness.Pump(1300)
            Assert.Equal("00:00:01", h.Player.lblDuration.Text)

            h.Player.btnPlay_Pause.PerformClick()
            Assert.Equal("Paused", h.Events.Last())
            PlayerHarness.Pump(150)
            ' The value is read after 150 ms so that any position update still queued at the pause
            ' has landed; 400 ms later it must be unchanged.
            Dim paused As Double = h.Player.tbrPlayer.Value
            PlayerHarness.Pump(400)
            Assert.Equal(paused, h.Player.tbrPlayer.Value)

            ' Stop rewinds to the start and disables itself.
            h.Player.btnStop.PerformClick()
            Assert.Equal("Stopped", h.Events.Last())
            Assert.Equal("00:00:00", h.Player.lblDuration.Text)
            Assert.False(h.Player.btnStop.Enabled)
        End Using

        ' A DSPlayer used on its own plays a file loaded while another one plays.
        Using form As New Form()
            form.Show()
            Dim positions As New List(Of Long)
            ' DSPlayer is driven directly here, without the Player, and the assertions expect 0
            ' from each LoadFile and Play call.
            Dim player As New DSPlayer(form.Handle, form.Handle) With {.FilePath = PlayerHarness.Media("clip.avi")}
            AddHandler player.CurrentPosition, Sub(position) positions.Add(position)
            Assert.Equal(0, player.LoadFile())
            player.Play()
            ' The second file is loaded while the first one is still playing.
            player.FilePath = PlayerHarness.Media("tone.wav")
            Assert.Equal(0, player.LoadFile())
            Assert.Equal(0, player.Play())
            ' Positions are cleared after the second Play, so only reports made for the new file
            ' count towards NotEmpty.
            positions.Clear()
            PlayerHarness.Pump(300)
            Assert.NotEmpty(positions)
            ' The DSPlayer is not in a Using block, so it is disposed here, before its form.
            player.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SeekBarMovesThePosition()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' 25,000,000 is 2.5 s; setting Value raises ValueChanged just as a drag does, and the
            ' label truncates to 2 s.
            h.Player.tbrPlayer.Value = 25000000
            PlayerHarness.Pump(100)
            Assert.Equal("00:00:02", h.Player.lblDuration.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FastForwardAndRewindAtTheSpeedChosenInThePopup()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            h.Player.btnPlaybackSettings.PerformClick()
            ' Field looks the popup up as a non-public instance property, which is how a
            ' WithEvents variable is reached by reflection.
            Dim popup As PlaybackSpeedCtrl = PlayerHarness.Field(Of PlaybackSpeedCtrl)(h.Player, "_playbackSpeedCtrl")
            ' Slider position 2 is the 3x speed, as the label check below shows.
            popup.TrackBar1.Value = 2
            popup.btnClose.PerformClick()
            Assert.Equal("Play Speed: 3x", h.Player.lblPlaybackSpeedText.Text)
            ' Reload reads the stored settings back, so the check shows the speed was saved and
            ' not only held in memory.
            Global.PlayerControl.My.MySettings.Default.Reload()
            Assert.Equal(3, Global.PlayerControl.My.MySettings.Default.PlayBackSpeed)

            h.Player.btnFastFwd.PerformClick()
            PlayerHarness.Pump(200)
            ' Over twice real time: more than 0.4 s of video in 0.2 s, and not yet at the end.
            Assert.InRange(h.Player.tbrPlayer.Value, 4000000.0, 39000000.0)

            ' Rewinding at 3x from below 3.9 s reaches the start within 1.3 s, inside the 1.5 s
            ' pumped, and then the player stops.
            h.Player.btnFastRwd.PerformClick()
            PlayerHarness.Pump(1500)
            Assert.Equal("Stopped", h.Events.Last())
            Assert.Equal("00:00:00", h.Player.lblDuration.Text)
        End Using

        ' Sound alone, and video whose stream header gives no frame time, fast forward too.
        Dim noFrameTime As String = Path.Combine(Path.GetTempPath(), "noframetime.avi")
        ' The change is made to a copy in the temp folder, so the shared media file stays as it
        ' is.
        Dim bytes As Byte() = File.ReadAllBytes(PlayerHarness.Media("clip.avi"))
        Array.Clear(bytes, Text.Encoding.ASCII.GetString(bytes).IndexOf("strh") + 32, 4)
        File.WriteAllBytes(noFrameTime, bytes)
        For Each name As String In {"tone.wav", noFrameTime}
            Using h As New PlayerHarness()
                h.Load(name)
                h.Player.btnFastFwd.PerformClick()
                ' The inner DSPlayer is reached in two reflection steps, and its state is read at
                ' once, before any pumping.
                Dim functionality As Object = PlayerHarness.Field(Of Object)(h.Player, "functionality")
                Assert.Equal(DSPlayer.PlayerState.FAST_FORWARD, PlayerHarness.Field(Of DSPlayer)(functionality, "_dsPlayerObj").CurrentPlayerState)
                ' The one-second tone ends within its first half second; the other clip has no length.
                PlayerHarness.Pump(750)
                ' Contains is used because other events may follow the stop.
                Assert.Contains("Stopped", h.Events)
            End Using
        Next
        ' The temp copy is removed once both files have been tried.
        File.Delete(noFrameTime)
    End Sub

    <Fact>
    Public Sub StepByFramesAndBySecondsWithTheStepSettingsPopup()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' Ten frames at 10 fps.
            h.Player.tsbtnStepForwardByFrame.PerformClick()
            ' The harness set 10 frames a step, by frames, so one click moves 1 s.
            PlayerHarness.Pump(250)
            Assert.Equal("00:00:01", h.Player.lblDuration.Text)

            ' The popup is filled as a user would: the seconds option, 2 typed into its edit box,
            ' then OK, which saves the settings.
            h.Player.btnStepSettings.PerformClick()
            Dim popup As StepSettingsCtrl = PlayerHarness.Field(Of StepSettingsCtrl)(h.Player, "_StepSettingsCtrl")
            popup.rbtnSeconds.Checked = True
            PlayerHarness.Type(popup.nudSeconds, "2")
            popup.btnOk.PerformClick()
            Global.PlayerControl.My.MySettings.Default.Reload()
            Assert.False(Global.PlayerControl.My.MySettings.Default.StepByFrames)
            Assert.Equal(2, Global.PlayerControl.My.MySettings.Default.NoOfStepSeconds)

            ' By seconds now: 1 s forward 2 gives 3 s, and back 2 gives 1 s again.
            h.Player.tsbtnStepForwardByFrame.PerformClick()
            PlayerHarness.Pump(250)
            Assert.Equal("00:00:03", h.Player.lblDuration.Text)
            h.Player.tsBtnStepBackwardByFrame.PerformClick()
            PlayerHarness.Pump(250)
            Assert.Equal("00:00:01", h.Player.lblDuration.Text)

            ' The Player Settings dialog: 20 frames a step, by frames, applies at once.
            PlayerHarness.WhenDialogOpens(Of SeekSettings)(
                Sub(dialog)
                    dialog.rbtnSeekFrames.Checked = True
                    PlayerHarness.Type(dialog.nudSeekFrames, "20")
                    dialog.btnOK.PerformClick()
                End Sub)
            ' ShowSeekDialog is modal and blocks here, so the answer was registered beforehand and
            ' runs from the dialog's own message loop.
            h.Player.ShowSeekDialog()
            h.Player.tsbtnStepForwardByFrame.PerformClick()
            PlayerHarness.Pump(250)
            ' 20 frames at 10 fps is 2 s, taking the position from 1 s to 3 s.
            Assert.Equal("00:00:03", h.Player.lblDuration.Text)
        End Using

        ' In frames mode the dialog keeps its starting value of 15 through OK and labels the unit
        ' in frames.
        Using dialog As New CustomFramesDlg(CustomFramesDlg.DialogModes.FramesMode, 15)
            ' The answer is registered before ShowDialog for the same reason: ShowDialog does not
            ' return until the dialog closes.
            PlayerHarness.WhenDialogOpens(Of CustomFramesDlg)(Sub(d) d.OK_Button.PerformClick())
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Equal(15, dialog.Value)
            Assert.Equal("frame(s)", dialog.lblText.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SnapshotWritesTheCurrentFrame()
        Using h As New PlayerHarness()
            Dim taken As Tuple(Of String, String, Date) = Nothing
            ' The handler keeps the snapshot's temp path, the source file and the date passed with
            ' it.
            AddHandler h.Player.SnapshotTaken, Sub(temp, source, fileDate) taken = Tuple.Create(temp, source, fileDate)
            h.Load("clip.avi")
            h.Player.btnPlay_Pause.PerformClick()
            PlayerHarness.Pump(1300)
            ' Taking a snapshot during play pauses the player first.
            h.Player.btnTakeSnapshot.PerformClick()

            Assert.Equal("Paused", h.Events.Last())
            Assert.Equal(PlayerHarness.Media("clip.avi"), taken.Item2)
            ' The expected date is the source file's creation time plus 1 s, the whole seconds
            ' reached after 1.3 s of play.
            Assert.Equal(File.GetCreationTime(taken.Item2).AddSeconds(1), taken.Item3)
            Assert.StartsWith(SMPGlobals.GetTempFolderName(), taken.Item1)
            Using snapshot As New Bitmap(taken.Item1)
                ' 32 x 24 is the clip's own frame size; the 50 percent zoom test halves it to 16 x
                ' 12.
                Assert.Equal(New Size(32, 24), snapshot.Size)
            End Using
            ' The snapshot file is deleted before the harness is disposed.
            File.Delete(taken.Item1)
        End Using
    End Sub

    <Fact>
    Public Sub ZoomSizesTheVideoWindow()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            Dim panel As Size = h.Player.pnlPlayerBase.ClientSize
            h.Player.SetZoom(Player.ZoomIndex.FiftyPercent)
            ' The zoom is applied later through the message loop, so the bounds are read only
            ' after pumping.
            PlayerHarness.Pump(700)
            ' 16 x 12 less 4 px margins on each side, centred.
            Assert.Equal(New Rectangle((h.Player.Width - 16 + 4) \ 2, (h.Player.Height - h.Player.plnlBottom.Height - 12 + 4) \ 2, 8, 4), h.VideoWindow().Bounds)

            ' Fit-to-window uses the whole height above the bottom panel and a 4:3 width, the
            ' clip's 32 x 24 ratio, then removes 8 px from each dimension.
            h.Player.SetZoom(Player.ZoomIndex.FitToWindow)
            PlayerHarness.Pump(700)
            Dim height As Integer = h.Player.Height - h.Player.plnlBottom.Height
            Assert.Equal(New Size(CInt(height * 4 / 3) - 8, height - 8), h.VideoWindow().Size)
        End Using
    End Sub

    <Fact>
    Public Sub FullScreenOnAndOff()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            Dim normal As Rectangle = h.VideoWindow().Bounds
            Dim window As Control = h.VideoWindow()
            ' Full screen moves the same window control onto another form and sizes it to the
            ' primary screen.
            h.Player.SetPlayerEcreenMode(True)
            PlayerHarness.Pump(100)
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, window.Size)
            Assert.NotSame(h.Form, window.FindForm())

            ' Leaving full screen puts the window back in the video panel with exactly its former
            ' bounds.
            h.Player.SetPlayerEcreenMode(False)
            PlayerHarness.Pump(100)
            Assert.Same(h.Player.pnlPlayerBase, window.Parent)
            Assert.Equal(normal, window.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub EndOfStreamAsksForTheNextFileOnlyWithContinuousPlayback()
        Using h As New PlayerHarness(continuous:=True)
            h.Load("clip.avi")
            ' Playing from 3.6 s of the 4 s clip for 1.2 s gives time for the end and the events
            ' that follow it.
            h.PlayToEnd()
            Assert.Equal(1, h.Events.FindAll(Function(e) e = "Next True").Count)
            ' Stopped is still the last event apart from the advance request.
            Assert.Equal("Stopped", h.Events.Last(Function(e) e <> "Next True"))
        End Using

        Using h As New PlayerHarness(continuous:=False)
            h.Load("clip.avi")
            ' Without continuous playback the end only stops; LoadNextTrack is never raised.
            h.PlayToEnd()
            Assert.Equal("Stopped", h.Events.Last())
            Assert.DoesNotContain("Next True", h.Events)
        End Using

        Using h As New PlayerHarness(continuous:=True)
            h.Load("photo.png", "Photo")
            ' A photo advances on its interval timer: not within 2.5 s, but within 3.5 s.
            PlayerHarness.Pump(2500)
            Assert.DoesNotContain("Next True", h.Events)
            PlayerHarness.Pump(1000)
            Assert.Equal(1, h.Events.FindAll(Function(e) e = "Next True").Count)
        End Using

        ' A photo does not advance once another file is loaded or continuous playback is off.
        Using h As New PlayerHarness(continuous:=True)
            ' A 300 ms interval means each 600 ms pump would span two ticks if the timer were
            ' still running.
            h.Player.tmrPhotoInterval.Interval = 300
            h.Load("photo.png", "Photo")
            ' Loading a clip after the photo must keep the photo's timer from advancing.
            h.Load("clip.avi")
            PlayerHarness.Pump(600)
            h.Load("photo.png", "Photo")
            ' The button turns continuous playback off while the photo is loaded.
            h.Player.btnContinuousFilePlayback.PerformClick()
            PlayerHarness.Pump(600)
            Assert.DoesNotContain("Next True", h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub NextAndPreviousButtonsRaiseTheirEvents()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' The first argument enables Next and the second enables Previous, as the later check
            ' with False, True shows.
            h.Player.UpdateNextPreviousButtons(True, True)
            h.Player.btnLoadNextFile.PerformClick()
            h.Player.btnLoadPreviousFile.PerformClick()
            ' A click raises LoadNextTrack with False, which tells it apart from the True raised
            ' at the end of a stream.
            Assert.Equal({"Loaded", "Next False", "Previous"}, h.Events)

            h.Player.UpdateNextPreviousButtons(False, True)
            Assert.False(h.Player.btnLoadNextFile.Enabled)
            Assert.True(h.Player.btnLoadPreviousFile.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ClearAndRename()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' Only the name changes; the new name keeps the loaded file's folder.
            h.Player.RenameLoadedFileName("renamed.avi")
            Assert.Equal(PlayerHarness.Media("renamed.avi"), h.Player.FileName)

            ' Clearing returns the Player to its empty state, with a prompt label and play,
            ' seeking and the video panel all off.
            h.Player.ClearVideo_Control()
            Assert.Equal("Please select a file to preview", h.Player.lblFileName.Text)
            Assert.False(h.Player.btnPlay_Pause.Enabled)
            Assert.False(h.Player.tbrPlayer.Enabled)
            Assert.False(h.Player.pnlPlayerBase.Visible)
        End Using
    End Sub
End Class
