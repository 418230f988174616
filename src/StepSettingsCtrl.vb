''' <summary>
''' Lets the user pick a seek step measured either in frames or in seconds, and reports the choice
''' to a listener. A caller seeds it through InitializeStepSettings, which fills the fields behind
''' the read-only properties, the two boxes and the radio buttons; the radio handlers then keep only
''' the chosen box enabled. OK corrects the boxes with ValidateInput, copies them into the fields,
''' dismisses the popup and only then raises SaveStepSettings, so listeners read the new values
''' through the properties.
''' </summary>
<CLSCompliant(False)> _
Public Class StepSettingsCtrl : Inherits CustomPopupControls.CustomPopupControls.PopupWindowBase

    Public Event SaveStepSettings()

    Private _seekFrames As Integer
    Public ReadOnly Property SeekInFrames() As Integer
        Get
            Return _seekFrames
        End Get
    End Property

    Private _seekSeconds As Integer
    Public ReadOnly Property SeekInSeconds() As Integer
        Get
            Return _seekSeconds
        End Get
    End Property

    Private _seekByFrame As Boolean
    Public ReadOnly Property SeekByFrame() As Boolean
        Get
            Return _seekByFrame
        End Get
    End Property

    ''' <summary>
    ''' Corrects the boxes in place instead of rejecting them: empty or non-numeric text becomes 5
    ''' frames or 1 second, and text that CInt turns into zero becomes 1, so "0.4" rounds to 0 and
    ''' is replaced. It always returns True.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        'Validate the frames input
        If nudFrames.Text.Trim.Length = 0 Or Not IsNumeric(nudFrames.Text.Trim) Then
            nudFrames.Text = 5
        ElseIf IsNumeric(nudFrames.Text.Trim) AndAlso CInt(nudFrames.Text) = 0 Then
            nudFrames.Text = 1
        End If

        'Validate the seconds input
        If nudSeconds.Text.Trim.Length = 0 Or Not IsNumeric(nudSeconds.Text.Trim) Then
            nudSeconds.Text = 1
        ElseIf IsNumeric(nudSeconds.Text) AndAlso CInt(nudSeconds.Text) = 0 Then
            nudSeconds.Text = 1
        End If

        Return True
    End Function

    ''' <summary>
    ''' The fields are set before the boxes, so the properties hold the caller's values even if the
    ''' popup is closed without OK.
    ''' </summary>
    Public Sub InitializeStepSettings(ByVal intervalInFrames As Integer, ByVal intervalInSeconds As Integer, ByVal framesIntervalChecked As Boolean)
        _seekFrames = intervalInFrames
        _seekSeconds = intervalInSeconds
        _seekByFrame = framesIntervalChecked

        nudFrames.Text = intervalInFrames
        nudSeconds.Text = intervalInSeconds

        ' Setting Checked fires the matching CheckedChanged handler, which enables that box before
        ' Select gives it focus.
        If framesIntervalChecked Then
            rbtnFrames.Checked = True
            nudFrames.Select()
        Else
            rbtnSeconds.Checked = True
            nudSeconds.Select()
        End If
    End Sub

    ''' <summary>
    ''' Both branches are needed because this event also fires when the seconds button takes the
    ''' check away.
    ''' </summary>
    Private Sub rbtnFrames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnFrames.CheckedChanged
        If rbtnFrames.Checked Then
            nudFrames.Enabled = True
            nudSeconds.Enabled = False
        Else
            nudFrames.Enabled = False
            nudSeconds.Enabled = True
        End If
    End Sub

    Private Sub rbtnSeconds_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSeconds.CheckedChanged
        nudFrames.Enabled = False
        nudSeconds.Enabled = True
    End Sub

    Private Sub btnClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClose.MouseDown
        btnClose.BackgroundImage = My.Resources.TabPressed
    End Sub

    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        btnClose.BackgroundImage = My.Resources.TabHover
    End Sub

    Private Sub btnClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseHover
        btnClose.BackgroundImage = My.Resources.TabHover
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.BackgroundImage = My.Resources.TabNormal
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ValidateInput()
        _seekByFrame = rbtnFrames.Checked
        ' The entries are read as the boxes show them, once ValidateInput has checked them, as
        ' SeekSettings does: Mono's NumericUpDown can keep an older Value after its text is set.
        _seekFrames = CInt(nudFrames.Text)
        _seekSeconds = CInt(nudSeconds.Text)

        ' The popup is dismissed through the base class's Escape handling before the event is
        ' raised, the same route the close button uses.
        MyBase.ProcessDialogKey(Keys.Escape)

        RaiseEvent SaveStepSettings()
    End Sub

    ''' <summary>
    ''' Closing this way skips ValidateInput and the event, so the properties keep their last saved
    ''' or initial values.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        btnClose.BackgroundImage = My.Resources.TabPressed
        MyBase.ProcessDialogKey(Keys.Escape)
    End Sub
End Class
