' The rules of Form1.SoundGenerator that the tone jobs rest on. Both parts' test projects
' compile this file against their own Form1.
Public Class SoundGeneratorTests

    ''' <summary>
    ''' A one-Short structure, which Append(Of T) accepts and writes as two little-endian bytes.
    ''' </summary>
    Public Structure Sample
        Public Value As Short
    End Structure

    ''' <summary>
    ''' The same single field in a class, which Append must refuse with ArgumentException.
    ''' </summary>
    Public Class Unlaid
        Public Value As Short
    End Class

    Private Shared Function Field(ByVal wave As MemoryStream, ByVal offset As Integer) As Integer
        ' MemoryStream.ToArray copies the whole stream whatever its position, so the field is read
        ' from everything written so far.
        Return BitConverter.ToInt32(wave.ToArray(), offset)
    End Function

    <Fact>
    Public Sub HeaderHoldsTheSettings()
        Dim wave As New MemoryStream
        ' Building the generator alone writes the 44-byte header, with a data size of 0.
        Dim generator As New Form1.SoundGenerator(wave, New Form1.RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        Dim header() As Byte = wave.ToArray()
        Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(header, 0, 4))
        Assert.Equal("WAVEfmt ", Text.Encoding.ASCII.GetString(header, 8, 8))
        ' The derived fields follow from the settings: byte rate 44100·1·16/8 = 88200 and block
        ' align 1·16/8 = 2.
        Assert.Equal("data", Text.Encoding.ASCII.GetString(header, 36, 4))
        ' The RIFF size counts the 36 header bytes after it.
        Assert.Equal({36, 16, 1, 1, 44100, 88200, 2, 16, 0},
                     {Field(wave, 4), Field(wave, 16), BitConverter.ToInt16(header, 20), BitConverter.ToInt16(header, 22), Field(wave, 24),
                      Field(wave, 28), BitConverter.ToInt16(header, 32), BitConverter.ToInt16(header, 34), Field(wave, 40)})
    End Sub

    <Fact>
    Public Sub SizeFieldsCountEveryAppend()
        Dim wave As New MemoryStream
        Dim generator As New Form1.SoundGenerator(wave, New Form1.RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        ' New Short(999) is 1000 zero samples, so two appends of 1000 16-bit samples give 4000
        ' data bytes, a RIFF size of 4036 and 4044 bytes in all.
        generator.Append(New Short(999) {})
        generator.Append(Enumerable.Repeat(CShort(7), 1000).ToArray())
        Assert.Equal({4036, 4000, 4044}, {Field(wave, 4), Field(wave, 40), CInt(wave.Length)})
        ' The second append starts right after the first, at byte 44 + 1000·2.
        Assert.Equal(7, BitConverter.ToInt16(wave.ToArray(), 44 + 2000))
    End Sub

    <Fact>
    Public Sub EightBitSinesFollowEachOther()
        Dim wave As New MemoryStream
        Dim generator As New Form1.SoundGenerator(wave, New Form1.RiffWaveFmtChunkSettings(1, 1, 8000, 8))
        ' At 8 bits and 8000 Hz, half a second is 4000 one-byte samples.
        generator.AppendSine(100, CSByte(100), TimeSpan.FromSeconds(0.5))
        generator.AppendSine(200, CSByte(100), TimeSpan.FromSeconds(0.5))
        ' The 200 Hz sine starts again from phase zero at byte 4000, rather than carrying on the
        ' first sine's phase.
        Dim bytes() As Byte = wave.ToArray()
        Assert.Equal({8036, 8000, 8044}, {Field(wave, 4), Field(wave, 40), bytes.Length})
        ' 80 samples a period at 100 Hz, then 40 at 200 Hz, around the zero line 128.
        Assert.Equal({128, 228, 28, 128, 228, 28}, {bytes(44), bytes(44 + 20), bytes(44 + 60), bytes(44 + 4000), bytes(44 + 4010), bytes(44 + 4030)})
    End Sub

    <Fact>
    Public Sub SixteenBitSineHoldsWholePeriods()
        Dim wave As New MemoryStream
        Dim generator As New Form1.SoundGenerator(wave, New Form1.RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        ' 44100/82 ≈ 537.8 samples gives a period of 538; 88200/538 ≈ 163.9 gives 164 periods, and
        ' 164·538·2 = 176464 bytes.
        generator.AppendSine(82, Short.MaxValue, TimeSpan.FromSeconds(2))
        ' 164 periods of 538 samples.
        Assert.Equal({176464 + 36, 176464, 176464 + 44}, {Field(wave, 4), Field(wave, 40), CInt(wave.Length)})
        Dim bytes() As Byte = wave.ToArray()
        ' The first period's 1076 bytes equal those of the last period, which starts at 1076·163,
        ' so no period is cut short.
        Assert.Equal(bytes.Skip(44).Take(1076), bytes.Skip(44 + 1076 * 163))
        ' The first period's peak must be at least 32700, so the amplitude reaches close to
        ' Short.MaxValue.
        Assert.InRange(Enumerable.Range(0, 538).Max(Function(i) BitConverter.ToInt16(bytes, 44 + 2 * i)), 32700S, Short.MaxValue)
    End Sub

    <Fact>
    Public Sub WidthThatDoesNotMatchTheBitsThrows()
        ' The sample type must match the bit width: SByte for 8, Short for 16 and Integer for 32;
        ' any other type throws FormatException.
        Dim eight As New Form1.SoundGenerator(New MemoryStream, New Form1.RiffWaveFmtChunkSettings(1, 1, 8000, 8))
        Dim sixteen As New Form1.SoundGenerator(New MemoryStream, New Form1.RiffWaveFmtChunkSettings(1, 1, 8000, 16))
        Dim wave As New MemoryStream
        Dim thirtyTwo As New Form1.SoundGenerator(wave, New Form1.RiffWaveFmtChunkSettings(1, 1, 8000, 32))
        Assert.Throws(Of FormatException)(Sub() sixteen.Append(New Integer(9) {}))
        Assert.Throws(Of FormatException)(Sub() sixteen.AppendSine(100, 100I, TimeSpan.FromSeconds(1)))
        ' Two Integers take 4 bytes each, so −2 is found at 44 + 4 = 48.
        thirtyTwo.Append({1, -2})
        ' 0.01 s at 8000 Hz is 80 samples, one period of 100 Hz; with the two values that gives (2
        ' + 80)·4 = 328 data bytes.
        thirtyTwo.AppendSine(100, 100I, TimeSpan.FromSeconds(0.01))
        ' Four bytes a sample: two values, then one period of 80 samples.
        Assert.Equal({-2, 328}, {BitConverter.ToInt32(wave.ToArray(), 48), Field(wave, 40)})
        Assert.Throws(Of FormatException)(Sub() sixteen.Append(New Byte(9) {}))
        Assert.Throws(Of FormatException)(Sub() eight.Append(New Short(9) {}))
        Assert.Throws(Of FormatException)(Sub() eight.Append(New Integer(9) {}))
        ' A Sample structure is 2 bytes, so an 8-bit generator refuses it just as it refuses
        ' Short.
        Assert.Throws(Of FormatException)(Sub() eight.Append(New Sample(9) {}))
        Assert.Throws(Of FormatException)(Sub() sixteen.AppendSine(100, CSByte(100), TimeSpan.FromSeconds(1)))
        Assert.Throws(Of FormatException)(Sub() eight.AppendSine(100, 100S, TimeSpan.FromSeconds(1)))
        Assert.Throws(Of FormatException)(Sub() eight.AppendSine(100, 100I, TimeSpan.FromSeconds(1)))
    End Sub

    <Fact>
    Public Sub AppendOfTTakesAStructureAndRefusesAClassWithoutLayout()
        Dim wave As New MemoryStream
        Dim generator As New Form1.SoundGenerator(wave, New Form1.RiffWaveFmtChunkSettings(1, 1, 8000, 16))
        ' The structures are written as their bytes: 1 as 01 00, −2 as FE FF and 3 as 03 00.
        generator.Append({New Sample With {.Value = 1}, New Sample With {.Value = -2}, New Sample With {.Value = 3}})
        Assert.Equal(New Byte() {1, 0, 254, 255, 3, 0}, wave.ToArray().Skip(44))
        Assert.Equal(6, Field(wave, 40))
        ' A class instance gives ArgumentException here, not the FormatException that a width
        ' mismatch gives.
        Assert.Throws(Of ArgumentException)(Sub() generator.Append({New Unlaid}))
    End Sub

End Class
