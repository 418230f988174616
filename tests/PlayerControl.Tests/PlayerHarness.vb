Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

    ''' <summary>Runs the message loop for ms milliseconds, so timers and posted messages run.</summary>
    Public Shared Sub Pump(ByVal ms As Integer)
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While watch.ElapsedMilliseconds < ms
    End Sub

    Public Function Find(Of T As Control)(ByVal name As String) As T
        Return DirectCast(Player.Controls.Find(name, True)(0), T)
    End Function

    Public Function Button(ByVal name As String) As ToolStripItem
        Return Find(Of ToolStrip)("toolStrpButtons").Items(name)
    End Function

    Public Function Text(ByVal name As String) As String
        Return Find(Of Control)(name).Text
    End Function

    ''' <summary>The position label in seconds.</summary>
    Public Function Seconds() As Double
        Return TimeSpan.Parse(Text("lblDuration")).TotalSeconds
    End Function

    ''' <summary>The video window: the control the DirectShow stand-in placed in the video panel.</summary>
    Public Function VideoWindow() As Control
        For Each child As Control In Find(Of Panel)("pnlPlayerBase").Controls
            If TypeOf child IsNot Label Then Return child
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub
End Class
