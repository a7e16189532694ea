' The jobs of 001's Form1, through its controls as a user reaches them.
Public Class FormTests

    ''' <summary>
    ''' Slide sets the bar's Value and then raises OnScroll, so each box text shows what Form1's
    ''' Scroll handler writes, not what a value setter writes.
    ''' </summary>
    <Fact>
    Public Sub SlidersWriteTheirBoxes()
        Dim form As New Form1
        For Each n In {2, 3, 4, 5}
            Slide(Find(Of TrackBar)(form, "TrackBar" & n), n)
            Assert.Equal(n & " Sec.", Find(Of TextBox)(form, "TextBox" & n).Text)
        Next
        ' These three sliders write three different formats: milliseconds with a unit, a bare
        ' number, and seconds with "sec." joined without a space.
        Slide(Find(Of TrackBar)(form, "selectDuration"), 250)
        Slide(Find(Of TrackBar)(form, "frequenzTrackbar"), 40)
        Slide(Find(Of TrackBar)(form, "SelectTime"), 2)
        Assert.Equal({"250 ms", "40", "2sec."}, {Find(Of TextBox)(form, "txtDuration").Text, Find(Of TextBox)(form, "txtInt").Text, Find(Of TextBox)(form, "txtTotalTime").Text})
    End Sub

    <Fact>
    Public Sub FixedToneButtonsPlayTheirPitchForTheSliderSeconds()
        Dim form As New Form1
        ' A period is a whole number of samples: 44100 / 538 for 82 Hz, 44100 / 220 for 200 Hz.
        For Each tone In {New With {.Button = "Button1", .Slider = "TrackBar2", .Hertz = 5.0},
                          New With {.Button = "Button2", .Slider = "TrackBar3", .Hertz = 44100 / 538},
                          New With {.Button = "Button3", .Slider = "TrackBar4", .Hertz = 100.0},
                          New With {.Button = "Button4", .Slider = "TrackBar5", .Hertz = 44100 / 220}}
            ' Device is called on each pass, so alsa-out.wav is deleted and each recording holds
            ' only this button's tone.
            Dim output As String = Device()
            Slide(Find(Of TrackBar)(form, tone.Slider), 2)
            ' Raise calls the protected OnClick by reflection, so Form1's Click handler runs as it
            ' would for a user's click.
            Raise(Find(Of Button)(form, tone.Button), "OnClick")
            ' Recorded checks every 300 ms, up to 50 times, until the file is longer than its
            ' 44-byte header and has not grown since the last check.
            Dim sound As Recording = Recorded(output)
            Assert.Equal({1, 44100, 16}, {sound.Channels, sound.Rate, sound.Bits})
            ' These frequencies are exact to within 0.01, as 44100/538 is 81.97 Hz and 44100/220
            ' is 200.45 Hz.
            Assert.Equal(tone.Hertz, Pitch(sound, 0, sound.Samples.Length), 0.01)
            ' The device holds back up to half a second of the 2 s.
            Assert.InRange(sound.Samples.Length, 44100, 88200)
        Next
    End Sub

    <Fact>
    Public Sub LoopButtonStartsTenTones()
        Dim form As New Form1
        Dim output As String = Device()
        ' Printed splits the console text at line breaks and drops empty entries, so exactly ten
        ' "Schleife" lines must come from one click.
        Assert.Equal(Enumerable.Repeat("Schleife", 10), Printed(Sub() Raise(Find(Of Button)(form, "Button8"), "OnClick")))
        Dim sound As Recording = Recorded(output)
        Assert.Equal(1, sound.Channels)
        Assert.Equal(44100 / 538, Pitch(sound, 0, sound.Samples.Length), 0.01)
    End Sub

    <Fact>
    Public Sub SoundfontLoopPlaysTheKeyUntilTheTotalTime()
        Dim form As New Form1
        ' The file is deleted first, so the file read afterwards can only have been written by
        ' this click's driver.
        File.Delete("fluidsynth.wav")
        Slide(Find(Of TrackBar)(form, "frequenzTrackbar"), 40)
        Slide(Find(Of TrackBar)(form, "selectDuration"), 250)
        Slide(Find(Of TrackBar)(form, "SelectTime"), 2)
        ' The total time of 2 s split into notes of 250 ms gives 2000 / 250 = 8 counter lines.
        Assert.Equal(Enumerable.Range(1, 8).Select(Function(n) "ToneCounter=" & n), Printed(Sub() Raise(Find(Of Button)(form, "Button7"), "OnClick")))
        ' The file driver writes in real time, so this wait lets the last note reach the file
        ' before it is read.
        Threading.Thread.Sleep(500)
        ' Eight notes of 250 ms at key 40, E2.
        Dim sound As Recording = Read(File.ReadAllBytes("fluidsynth.wav"))
        Dim heard() As Integer = Audible(sound, 1000)
        ' The span from the first loud sample to the last, divided by the rate, must be the 2 s
        ' total within 0.1 s.
        Assert.Equal(2.0, (heard(1) - heard(0)) / sound.Rate, 0.1)
        Assert.Equal(82.4, Pitch(sound, heard(0), heard(1) - heard(0)), 2.0)
    End Sub

    <Fact>
    Public Sub SoundfontLoopWithoutTheFontSaysSoAndPlaysNothing()
        Dim form As New Form1
        File.Delete("fluidsynth.wav")
        ' The Finally block moves the font back even when an assertion fails, so later tests still
        ' find it.
        File.Move("sounds/gorts.sf2", "gorts.sf2.away")
        Try
            Dim message As String = Nothing
            ' MessageOf closes the box from a timer and returns its text; the empty console output
            ' means no ToneCounter line was printed.
            Assert.Empty(Printed(Sub() message = MessageOf(Sub() Raise(Find(Of Button)(form, "Button7"), "OnClick"))))
            Assert.Equal("error - can not load soundfont", message)
        Finally
            File.Move("gorts.sf2.away", "sounds/gorts.sf2")
        End Try
        Threading.Thread.Sleep(500)
        ' fluidsynth.wav must still exist, so the driver was created even though the font failed;
        ' threshold 100 must find no loud sample.
        Assert.Empty(Audible(Read(File.ReadAllBytes("fluidsynth.wav")), 100))
    End Sub

    <Fact>
    Public Sub HiddenSoundfontTestPlaysKeys60To64()
        Dim form As New Form1
        File.Delete("fluidsynth.wav")
        Raise(Find(Of Button)(form, "Button5"), "OnClick")
        Threading.Thread.Sleep(500)
        ' Keys 60 to 64 for a second each, the last for two.
        Dim sound As Recording = Read(File.ReadAllBytes("fluidsynth.wav"))
        Dim heard() As Integer = Audible(sound, 300)
        ' The loud span is 6 s: five keys of 1 s each, with the last one held for another second.
        Assert.Equal(6.0, (heard(1) - heard(0)) / sound.Rate, 0.1)
        For key = 60 To 64
            ' Each key is measured over the middle half of its own second, from a quarter second
            ' in; key 60 expects 440·2^(−9/12) ≈ 261.6 Hz.
            Assert.Equal(440 * 2 ^ ((key - 69) / 12), Pitch(sound, heard(0) + (key - 60) * sound.Rate + sound.Rate \ 4, sound.Rate \ 2), 1.0)
        Next
    End Sub

End Class
