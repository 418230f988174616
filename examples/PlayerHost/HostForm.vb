Imports System.IO
Imports PlayerControl

''' <summary>
''' An example host: a form with a Player on it, whose list is the media files named on the
''' command line. It loads the first, moves through the list when the Player asks, plays the next
''' file when the Player advances by itself, and prints each event the Player raises as one line on
''' standard output.
''' </summary>
Public Class HostForm
    Inherits Form

    Private Shared ReadOnly PictureExtensions As String() = {".png", ".jpg", ".jpeg", ".bmp", ".gif"}
    Private WithEvents _player As New Player With {.Dock = DockStyle.Fill}
    Private ReadOnly _files As String()
    Private _index As Integer

    Public Sub New(ByVal files As String())
        _files = files
        Text = "PlayerHost"
        ClientSize = New Size(640, 520)
        Controls.Add(_player)
    End Sub

    <STAThread>
    Public Shared Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.Run(New HostForm(Array.ConvertAll(args, AddressOf Path.GetFullPath)))
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        If _files.Length > 0 Then LoadTrack(0)
    End Sub

    Private Sub LoadTrack(ByVal index As Integer)
        _index = index
        _player.FileName = _files(index)
        _player.FileType = If(Array.IndexOf(PictureExtensions, Path.GetExtension(_files(index)).ToLowerInvariant()) >= 0, "Photo", "Video")
        _player.LoadFile()
        _player.UpdateNextPreviousButtons(index < _files.Length - 1, index > 0)
    End Sub

    Private Shared Sub Report(ByVal line As String)
        Console.WriteLine(line)
        Console.Out.Flush()
    End Sub

    Private Sub _player_FileLoadedInPlayer() Handles _player.FileLoadedInPlayer
        Report("FileLoadedInPlayer " & _files(_index))
    End Sub

    Private Sub _player_PlayerStarted(ByVal fileName As String) Handles _player.PlayerStarted
        Report("PlayerStarted " & fileName)
    End Sub

    Private Sub _player_PlayerPaused(ByVal fileName As String) Handles _player.PlayerPaused
        Report("PlayerPaused " & fileName)
    End Sub

    Private Sub _player_PlayerStopped(ByVal fileName As String) Handles _player.PlayerStopped
        Report("PlayerStopped " & fileName)
    End Sub

    Private Sub _player_SnapshotTaken(ByVal tempFileName As String, ByVal srcFileName As String, ByVal defaultFileDate As Date) Handles _player.SnapshotTaken
        Report("SnapshotTaken " & tempFileName & " " & srcFileName & " " & defaultFileDate.ToString("s"))
    End Sub

    Private Sub _player_LoadNextTrack(ByVal playNextFile As Boolean) Handles _player.LoadNextTrack
        Report("LoadNextTrack " & playNextFile)
        If _index >= _files.Length - 1 Then Exit Sub
        LoadTrack(_index + 1)
        If playNextFile Then _player.Player_PlayPauseFile()
    End Sub

    Private Sub _player_LoadPreviousTrack() Handles _player.LoadPreviousTrack
        Report("LoadPreviousTrack")
        If _index > 0 Then LoadTrack(_index - 1)
    End Sub
End Class
