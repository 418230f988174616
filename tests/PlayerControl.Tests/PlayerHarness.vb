Imports System.IO
Imports Xunit

''' <summary>
''' A Player on a shown form, as a host joins it, with the saved settings at their defaults.
''' </summary>
Public Class PlayerHarness
    Implements IDisposable

    Public ReadOnly Form As New Form With {.ClientSize = New Size(580, 478)}
    Public ReadOnly Player As Player
    Public ReadOnly Events As New List(Of String)

    Public Sub New(Optional ByVal continuous As Boolean = False, Optional ByVal speed As Integer = 1)
        Dim settings As Global.PlayerControl.My.MySettings = Global.PlayerControl.My.MySettings.Default
        settings.PlayContinousTracks = continuous
        settings.PlayBackSpeed = speed
        settings.NoOfStepFrames = 10
        settings.NoOfStepSeconds = 5
        settings.StepByFrames = True
        settings.Save()
        Player = New Player With {.Dock = DockStyle.Fill}
        AddHandler Player.FileLoadedInPlayer, Sub() Events.Add("Loaded")
        AddHandler Player.PlayerStarted, Sub(f) Events.Add("Started")
        AddHandler Player.PlayerPaused, Sub(f) Events.Add("Paused")
        AddHandler Player.PlayerStopped, Sub(f) Events.Add("Stopped")
        AddHandler Player.LoadNextTrack, Sub(auto) Events.Add("Next " & auto)
        AddHandler Player.LoadPreviousTrack, Sub() Events.Add("Previous")
        Form.Controls.Add(Player)
        Form.Show()
        Pump(50)
    End Sub

    Public Shared Function Media(ByVal name As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(PlayerHarness).Assembly.Location), "Media", name)
    End Function

    Public Sub Load(ByVal name As String, Optional ByVal fileType As String = "Video")
        Player.FileName = Media(name)
        Player.FileType = fileType
        Player.LoadFile()
        Pump(50)
    End Sub

    ''' <summary>Plays the loaded clip from 3.6 s until it has ended.</summary>
    Public Sub PlayToEnd()
        Player.tbrPlayer.Value = 36000000
        Player.btnPlay_Pause.PerformClick()
        Pump(1200)
    End Sub

    ''' <summary>Runs the message loop for ms milliseconds, so timers and posted messages run.</summary>
    Public Shared Sub Pump(ByVal ms As Integer)
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While watch.ElapsedMilliseconds < ms
    End Sub

    ''' <summary>The video window: the control the DirectShow stand-in placed in the video panel.</summary>
    Public Function VideoWindow() As Control
        For Each child As Control In Player.pnlPlayerBase.Controls
            If TypeOf child IsNot Label Then Return child
        Next
        Return Nothing
    End Function

    ''' <summary>A private WithEvents field of the first commit's code, for the parts no public member reaches.</summary>
    Public Shared Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return DirectCast(owner.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner), T)
    End Function

    ''' <summary>Answers the next modal dialog of type T that opens, from the dialog's own message loop.</summary>
    Public Shared Sub WhenDialogOpens(Of T As Form)(ByVal answer As Action(Of T))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If TypeOf open Is T AndAlso open.Visible Then
                                           timer.Dispose()
                                           answer(DirectCast(open, T))
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Puts text in a numeric box's edit box, as typing does.</summary>
    Public Shared Sub Type(ByVal box As DSNumericUpDown, ByVal text As String)
        Field(Of TextBox)(box, "_textBox").Text = text
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Player.DisposePreviewControl()
        Form.Dispose()
    End Sub
End Class
