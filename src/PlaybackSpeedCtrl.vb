''' <summary>
''' Popup window for choosing one of four playback speeds with a track bar; the choice is reported
''' through the PlaybackSpeedChanged event. SetPlaybackSpeed turns an enum value into a track bar
''' position from 0 to 3. Any change of position then runs the ValueChanged handler, which turns the
''' position back into a speed, bolds the matching label and raises the event. A speed set from code
''' is therefore reported the same way as a user drag. The close button swaps background images as
''' the mouse moves over it, and on click passes Escape to the base class's dialog-key handling.
''' </summary>
<System.CLSCompliant(False)> _
Public Class PlaybackSpeedCtrl
    Inherits CustomPopupControls.CustomPopupControls.PopupWindowBase

    ''' <summary>
    ''' Each member's value equals its speed multiplier, and its track bar position is that value
    ''' minus one: X3 = 3 maps to position 2.
    ''' </summary>
    Public Enum PlaybackSpeeds As Integer
        NormalSpeed = 1
        X2 = 2
        X3 = 3
        X4 = 4
    End Enum

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' A value that is none of the four members matches no case and leaves the track bar unchanged.
    ''' </summary>
    Public Sub SetPlaybackSpeed(ByVal playbackSpeed As PlaybackSpeeds)
        Select Case playbackSpeed
            Case PlaybackSpeeds.NormalSpeed
                TrackBar1.Value = 0
            Case PlaybackSpeeds.X2
                TrackBar1.Value = 1
            Case PlaybackSpeeds.X3
                TrackBar1.Value = 2
            Case PlaybackSpeeds.X4
                TrackBar1.Value = 3
        End Select
    End Sub

    ''' <summary>
    ''' Each case replaces all four label fonts so that only the label for the current position is
    ''' bold. This keeps the labels in step with the value that is returned.
    ''' </summary>
    Private Function GetPlaybackSpeed() As PlaybackSpeeds
        Select Case TrackBar1.Value
            Case 0
                Me.lblNormal.Font = New Font(Me.lblNormal.Font, FontStyle.Bold)
                Me.lbl2x.Font = New Font(Me.lbl2x.Font, FontStyle.Regular)
                Me.lbl3x.Font = New Font(Me.lbl3x.Font, FontStyle.Regular)
                Me.lbl4X.Font = New Font(Me.lbl4X.Font, FontStyle.Regular)
                Return PlaybackSpeeds.NormalSpeed
            Case 1
                Me.lblNormal.Font = New Font(Me.lblNormal.Font, FontStyle.Regular)
                Me.lbl2x.Font = New Font(Me.lbl2x.Font, FontStyle.Bold)
                Me.lbl3x.Font = New Font(Me.lbl3x.Font, FontStyle.Regular)
                Me.lbl4X.Font = New Font(Me.lbl4X.Font, FontStyle.Regular)
                Return PlaybackSpeeds.X2
            Case 2
                Me.lblNormal.Font = New Font(Me.lblNormal.Font, FontStyle.Regular)
                Me.lbl2x.Font = New Font(Me.lbl2x.Font, FontStyle.Regular)
                Me.lbl3x.Font = New Font(Me.lbl3x.Font, FontStyle.Bold)
                Me.lbl4X.Font = New Font(Me.lbl4X.Font, FontStyle.Regular)
                Return PlaybackSpeeds.X3
            Case 3
                Me.lblNormal.Font = New Font(Me.lblNormal.Font, FontStyle.Regular)
                Me.lbl2x.Font = New Font(Me.lbl2x.Font, FontStyle.Regular)
                Me.lbl3x.Font = New Font(Me.lbl3x.Font, FontStyle.Regular)
                Me.lbl4X.Font = New Font(Me.lbl4X.Font, FontStyle.Bold)
                Return PlaybackSpeeds.X4
        End Select
    End Function

    Public Event PlaybackSpeedChanged(ByVal playbackSpeed As PlaybackSpeeds)

    ''' <summary>
    ''' Runs for user drags and for SetPlaybackSpeed alike, because both change TrackBar1.Value.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        RaiseEvent PlaybackSpeedChanged(GetPlaybackSpeed)
    End Sub


    ' Show the X Button over the tab when hovering
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The pressed image is set before Escape is forwarded to the base class.
        btnClose.BackgroundImage = My.Resources.TabPressed
        MyBase.ProcessDialogKey(Windows.Forms.Keys.Escape)
    End Sub

    Private Sub btnClose_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        ' MouseEnter and MouseHover both show the hover image, and MouseLeave puts back the normal
        ' one.
        btnClose.BackgroundImage = My.Resources.TabHover
    End Sub

    Private Sub btnClose_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseHover
        btnClose.BackgroundImage = My.Resources.TabHover
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.BackgroundImage = My.Resources.TabNormal
    End Sub

End Class
