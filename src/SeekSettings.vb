' A dialog lets the user pick a seek step in frames or in seconds, and choose whether files play
' continuously. The constructor fills both numeric boxes and checks the chosen mode. On OK, the
' inputs are corrected, copied into private fields that the read-only properties expose, and the
' dialog returns DialogResult.OK. The continuous-play flag is written straight to My.Settings and
' saved, while the seek values go only to the caller through the properties.
Imports System.ComponentModel

Public Class SeekSettings
    ''' <summary>
    ''' These keep the constructor arguments until btnOK_Click overwrites them, so after Cancel the
    ''' properties return the original values.
    ''' </summary>
    Private _seekFrames As Integer
    Private _seekSeconds As Integer
    Private _seekByFrame As Boolean

    Public Sub New(ByVal intervalInFrames As Integer, ByVal intervalInSeconds As Integer, ByVal framesIntervalChecked As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _seekFrames = intervalInFrames
        _seekSeconds = intervalInSeconds
        _seekByFrame = framesIntervalChecked

        'set initial value of nud
        nudSeekFrames.Text = CStr(intervalInFrames)
        nudSeekSeconds.Text = CStr(intervalInSeconds)

        'check which control has to be selected and its nud has to be enabled.
        If framesIntervalChecked Then
            ' Setting Checked raises CheckedChanged when the state changes, which enables this
            ' radio's box and disables the other one.
            rbtnSeekFrames.Checked = True
            nudSeekFrames.Select()
        Else
            rbtnSeekSeconds.Checked = True
            nudSeekSeconds.Select()
        End If

        'set my settings
        My.Settings.Reload()
        cbxPlayFilesContinously.Checked = My.Settings.PlayContinousTracks

    End Sub

    Public ReadOnly Property SeekInFrames() As Integer
        Get
            Return _seekFrames
        End Get
    End Property

    Public ReadOnly Property SeekInSeconds() As Integer
        Get
            Return _seekSeconds
        End Get
    End Property


    Public ReadOnly Property SeekByFrame() As Boolean
        Get
            Return _seekByFrame
        End Get
    End Property


    Private Sub rbtnSeekFrames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSeekFrames.CheckedChanged

        ' The Else branch runs when rbtnSeekFrames loses its check, so this one handler keeps
        ' exactly one box enabled in both directions.
        If rbtnSeekFrames.Checked = True Then
            nudSeekFrames.Enabled = True
            nudSeekSeconds.Enabled = False
        Else
            nudSeekFrames.Enabled = False
            nudSeekSeconds.Enabled = True
        End If

    End Sub

    Private Sub btnRestoreDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreDefaults.Click

        ' Defaults are 10 frames, 5 seconds, frame mode and continuous play off. Nothing is stored
        ' until OK is pressed.
        nudSeekFrames.Text = CStr(10)
        nudSeekSeconds.Text = CStr(5)
        rbtnSeekFrames.Checked = True
        cbxPlayFilesContinously.Checked = False

    End Sub

    Private Sub nudSeekFrames_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)


        ' Marking the event handled drops any key that is neither a digit nor Backspace.
        If Not Char.IsNumber(e.KeyChar) And Not e.KeyChar = ControlChars.Back Then
            e.Handled = True
            Exit Sub
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'set setting
        My.Settings.PlayContinousTracks = cbxPlayFilesContinously.Checked
        ' The setting is saved before the seek inputs are validated.
        My.Settings.Save()


        ' ValidateInput rewrites bad text first so the CInt calls below can parse it. For example,
        ' blank frames become "5" and "0" seconds becomes "1".
        If ValidateInput() Then
            _seekFrames = CInt(nudSeekFrames.Text.Trim)
            _seekSeconds = CInt(nudSeekSeconds.Text.Trim)

            If rbtnSeekFrames.Checked = True Then
                _seekByFrame = True
            Else
                _seekByFrame = False
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' The fields are left untouched, so the caller still reads the values passed to the
        ' constructor.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub nudSeekFrames_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Any non-numeric text, such as "1a", is cleared.
        If IsNumeric(nudSeekFrames.Text) = False Then
            nudSeekFrames.Text = String.Empty
        End If

    End Sub

    Private Sub nudSeekSeconds_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


        If IsNumeric(nudSeekSeconds.Text) = False Then
            nudSeekSeconds.Text = String.Empty
        End If


    End Sub

    Private Sub nudSeekFrames_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' Non-numeric frames fall back to 5, and zero is raised to 1.
        If IsNumeric(nudSeekFrames.Text) = False Then
            nudSeekFrames.Text = CStr(5)
        ElseIf IsNumeric(nudSeekFrames.Text) = True Then
            If CInt(nudSeekFrames.Text) = 0 Then
                nudSeekFrames.Text = CStr(1)
            End If
        End If

    End Sub

    Private Sub nudSeekSeconds_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)


        ' Unlike frames, non-numeric seconds fall back to 1.
        If IsNumeric(nudSeekSeconds.Text) = False Then
            nudSeekSeconds.Text = CStr(1)
        ElseIf IsNumeric(nudSeekSeconds.Text) = True Then
            If CInt(nudSeekSeconds.Text) = 0 Then
                nudSeekSeconds.Text = CStr(1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fixes each box in place and returns True on every path, so OK always closes after
    ''' correction.
    ''' </summary>
    Private Function ValidateInput() As Boolean


        ' Trimmed whitespace such as "  " has length 0, so the box becomes "5".
        If nudSeekFrames.Text.Trim.Length = 0 Or IsNumeric(nudSeekFrames.Text.Trim) = False Then
            nudSeekFrames.Text = CStr(5)
        ElseIf IsNumeric(nudSeekFrames.Text.Trim) = True Then
            If CInt(nudSeekFrames.Text) = 0 Then
                nudSeekFrames.Text = CStr(1)
            End If
        End If


        If nudSeekSeconds.Text.Trim.Length = 0 Or IsNumeric(nudSeekSeconds.Text.Trim) = False Then
            nudSeekSeconds.Text = CStr(1)
        ElseIf IsNumeric(nudSeekSeconds.Text) = True Then
            If CInt(nudSeekSeconds.Text) = 0 Then
                nudSeekSeconds.Text = CStr(1)
            End If
        End If


        Return True


    End Function

End Class
