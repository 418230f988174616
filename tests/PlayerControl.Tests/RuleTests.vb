Imports System.Linq
Imports System.Reflection
Imports Xunit

''' <summary>
''' The rules the jobs rest on: time formatting, video window sizes, step clamping, the settings
''' popups' and dialog's validation, the numeric box's filtering, the speed slider and the
''' end-of-stream guard.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub FileDurationIsHoursMinutesSecondsTruncated()
        ' Zero handles are enough, since only the duration arithmetic is used.
        Dim functionality As New PlayerFunctionalities(IntPtr.Zero, IntPtr.Zero)
        ' 37,230,000,000 units of 100 ns is 3,723 s, which is 1 h 2 min 3 s.
        functionality.GetFileDuration(37230000000)
        Assert.Equal("01:02:03", functionality.TotalDuration)
        ' 599,999,999 is just under 60 s and is truncated to 59 rather than rounded up.
        functionality.GetFileDuration(599999999)
        Assert.Equal("00:00:59", functionality.TotalDuration)
    End Sub

    <Fact>
    Public Sub VideoWindowFitsWideAndPortraitAndKeepsMarginsWhenTheParentIsSmaller()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            h.Player.SetBaseWindowSize(400, 300)
            ' 400 x 300 matches the clip's 4:3, so the window fills the parent less 4 px on each
            ' side.
            Assert.Equal(New Rectangle(4, 4, 392, 292), h.VideoWindow().Bounds)

            h.Load("portrait.png")
            h.Player.SetBaseWindowSize(450, 500)
            ' 48 x 64 fitted to the height: 375 x 500, centred, less the margins.
            Assert.Equal(New Rectangle(40, 4, 367, 492), h.VideoWindow().Bounds)

            h.Load("clip.avi")
            ' At 100 percent the window keeps the clip's 32 x 24 size.
            h.Player.SetZoom(Player.ZoomIndex.HundredPercent)
            PlayerHarness.Pump(700)
            ' A parent smaller than the video does not shrink or off-centre it: it stays at the 4
            ' px margin, 32 x 24 less 8 in each dimension.
            h.Player.SetBaseWindowSize(20, 10)
            Assert.Equal(New Rectangle(4, 4, 24, 16), h.VideoWindow().Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub StepsAreClampedAtTheStartAndTheEnd()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            ' Stepping back at the start stays at zero and disables backward stepping and rewind,
            ' while forward stays enabled.
            h.Player.tsBtnStepBackwardByFrame.PerformClick()
            PlayerHarness.Pump(250)
            Assert.Equal("00:00:00", h.Player.lblDuration.Text)
            Assert.False(h.Player.tsBtnStepBackwardByFrame.Enabled)
            Assert.False(h.Player.btnFastRwd.Enabled)
            Assert.True(h.Player.tsbtnStepForwardByFrame.Enabled)

            ' Five seconds from the start of a four-second clip stops at its end.
            PlayerHarness.Field(Of PlayerFunctionalities)(h.Player, "functionality").SetSeekSettings(10, 5, False)
            ' This step is 5 s by seconds; from 0 in a 4 s clip it stops at 4 s, and the forward
            ' controls are disabled.
            h.Player.tsbtnStepForwardByFrame.PerformClick()
            PlayerHarness.Pump(250)
            Assert.Equal("00:00:04", h.Player.lblDuration.Text)
            Assert.False(h.Player.tsbtnStepForwardByFrame.Enabled)
            Assert.False(h.Player.btnFastFwd.Enabled)
            Assert.True(h.Player.tsBtnStepBackwardByFrame.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SeekSettingsReplacesBlankNonNumericAndZeroEntries()
        Using dialog As New SeekSettings(10, 5, True)
            ' Show, not ShowDialog, so that OK returns at once and DialogResult can be read.
            dialog.Show()
            PlayerHarness.Type(dialog.nudSeekFrames, "")
            PlayerHarness.Type(dialog.nudSeekSeconds, "abc")
            dialog.btnOK.PerformClick()
            ' The test expects a blank frames entry to come back as 5 and non-numeric seconds as
            ' 1.
            Assert.Equal({5, 1}, {dialog.SeekInFrames, dialog.SeekInSeconds})
            Assert.Equal(DialogResult.OK, dialog.DialogResult)

            ' Zero in both boxes becomes 1, and choosing seconds clears SeekByFrame.
            PlayerHarness.Type(dialog.nudSeekFrames, "0")
            PlayerHarness.Type(dialog.nudSeekSeconds, "0")
            dialog.rbtnSeekSeconds.Checked = True
            dialog.btnOK.PerformClick()
            Assert.Equal({1, 1}, {dialog.SeekInFrames, dialog.SeekInSeconds})
            Assert.False(dialog.SeekByFrame)

            ' Restore Defaults brings back 10 frames, 5 seconds and stepping by frames.
            dialog.btnRestoreDefaults.PerformClick()
            dialog.btnOK.PerformClick()
            Assert.Equal({10, 5}, {dialog.SeekInFrames, dialog.SeekInSeconds})
            Assert.True(dialog.SeekByFrame)
        End Using
    End Sub

    <Fact>
    Public Sub StepSettingsPopupReplacesBlankNonNumericAndZeroEntries()
        Using form As New Form(), popup As New StepSettingsCtrl()
            form.Controls.Add(popup)
            form.Show()
            ' The popup is given its starting values only after it is on a shown form.
            popup.InitializeStepSettings(10, 5, True)
            PlayerHarness.Type(popup.nudFrames, "")
            PlayerHarness.Type(popup.nudSeconds, "abc")
            popup.btnOk.PerformClick()
            ' The popup applies the same replacements as the dialog: blank frames gives 5 and
            ' non-numeric seconds gives 1.
            Assert.Equal({5, 1}, {popup.SeekInFrames, popup.SeekInSeconds})

            PlayerHarness.Type(popup.nudFrames, "0")
            ' Zero frames becomes 1 as well.
            popup.btnOk.PerformClick()
            Assert.Equal(1, popup.SeekInFrames)
        End Using
    End Sub

    <Fact>
    Public Sub NumericBoxRefusesWhatIsNoNumberOrPassesMaximumAndRaisesLowEntries()
        Using form As New Form(), box As New DSNumericUpDown With {.Minimum = 1, .Maximum = 100}
            form.Controls.Add(box)
            form.Show()
            Dim textBox As TextBox = PlayerHarness.Field(Of TextBox)(box, "_textBox")
            ' The helper sends a key to the inner edit box through Control.OnKeyPress and returns
            ' True when the box accepts the key, that is, leaves it unhandled.
            Dim typed = Function(key As Char) As Boolean
                            Dim e As New KeyPressEventArgs(key)
                            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(textBox, {e})
                            Return Not e.Handled
                        End Function
            box.Text = "15"
            ' The caret is after "15": a letter is refused, and "0" would make 150, which is above
            ' Maximum 100.
            textBox.SelectionStart = 2
            Assert.False(typed("a"c))
            Assert.False(typed("0"c))
            ' With "1" selected, typing "9" replaces it to give 95, which is within range.
            textBox.SelectionStart = 0
            textBox.SelectionLength = 1
            Assert.True(typed("9"c))
            Assert.True(typed(ControlChars.Back))

            ' Pasting non-numeric text with Ctrl+V has its key press suppressed.
            Clipboard.SetText("abc")
            Dim paste As New KeyEventArgs(Keys.Control Or Keys.V)
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(textBox, {paste})
            Assert.True(paste.SuppressKeyPress)

            Dim lostFocus As MethodInfo = GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' On losing focus, both an empty box and 0 are raised to Minimum, 1.
            textBox.Text = ""
            lostFocus.Invoke(textBox, {EventArgs.Empty})
            Assert.Equal("1", textBox.Text)
            textBox.Text = "0"
            lostFocus.Invoke(textBox, {EventArgs.Empty})
            Assert.Equal("1", textBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PlaybackSpeedMapsToTheSliderAndBack()
        Using popup As New PlaybackSpeedCtrl()
            Dim raised As New List(Of PlaybackSpeedCtrl.PlaybackSpeeds)
            AddHandler popup.PlaybackSpeedChanged, Sub(speed) raised.Add(speed)
            popup.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.X4)
            popup.SetPlaybackSpeed(PlaybackSpeedCtrl.PlaybackSpeeds.NormalSpeed)
            ' The cast value 9 raises no event and leaves the slider where Normal put it.
            popup.SetPlaybackSpeed(CType(9, PlaybackSpeedCtrl.PlaybackSpeeds))
            Assert.Equal(0, popup.TrackBar1.Value)
            Assert.Equal({PlaybackSpeedCtrl.PlaybackSpeeds.X4, PlaybackSpeedCtrl.PlaybackSpeeds.NormalSpeed}, raised.ToArray())
            ' The bold label marks the current speed; the 4x label loses its bold when Normal is
            ' chosen.
            Assert.True(popup.lblNormal.Font.Bold)
            Assert.False(popup.lbl4X.Font.Bold)
        End Using
    End Sub

    <Fact>
    Public Sub SecondEndOfStreamOfOneFileDoesNotAdvanceAgain()
        Using h As New PlayerHarness(continuous:=True)
            h.Load("clip.avi")
            ' Ends of stream of the one loaded file alternate: the first raises
            ' LoadNextTrack(True), the second does not, and the third raises it again.
            h.PlayToEnd()
            h.PlayToEnd()
            Assert.Equal(1, h.Events.FindAll(Function(e) e = "Next True").Count)
            h.PlayToEnd()
            Assert.Equal(2, h.Events.FindAll(Function(e) e = "Next True").Count)
        End Using
    End Sub
End Class
