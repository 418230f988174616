Imports Xunit

Public Class PlayerJobTests

    <Fact>
    Public Sub LoadShowsDurationOrAudioPanelOrNoPreview()
        Using h As New PlayerHarness()
            h.Load("clip.avi")
            Assert.Equal("00:00:04", h.Text("lblTotDuration"))
            Assert.True(h.Button("btnPlay_Pause").Enabled)
            Assert.Contains("Loaded", h.Events)
        End Using
    End Sub
End Class
