' The job of 002's Form1, through its slider as a user reaches it.
Public Class FormTests

    <Fact>
    Public Sub SliderWritesTheHertzAndPlaysTenSecondsOfThem()
        Dim form As New Form1
        Dim output As String = Device()
        Slide(Find(Of TrackBar)(form, "TrackBar1"), 3)
        Assert.Equal("300Hz", Find(Of TextBox)(form, "TextBox1").Text)
        Dim sound As Recording = Recorded(output)
        Assert.Equal({1, 44100, 16}, {sound.Channels, sound.Rate, sound.Bits})
        Assert.Equal(300, Pitch(sound, 0, sound.Samples.Length), 0.01)
        ' The device holds back up to half a second of the 10 s.
        Assert.InRange(sound.Samples.Length, 9 * 44100, 10 * 44100)
    End Sub

    <Fact>
    Public Sub SliderAtZeroPlaysNothing()
        Dim form As New Form1
        Dim output As String = Device()
        Slide(Find(Of TrackBar)(form, "TrackBar1"), 0)
        Assert.Equal("0Hz", Find(Of TextBox)(form, "TextBox1").Text)
        Threading.Thread.Sleep(1000)
        Assert.False(File.Exists(output))
    End Sub

End Class
