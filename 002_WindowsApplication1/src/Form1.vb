''' <summary>
''' Plays a ten-second sine tone whose pitch follows TrackBar1. Each scroll multiplies the bar value
''' by 100 to get a frequency, builds a mono 16-bit 44100 Hz PCM WAVE file in a MemoryStream and
''' hands it to a SoundPlayer. SoundGenerator writes the RIFF header once in its constructor and
''' remembers where its two length fields sit. Every Append or AppendSine call rewrites both lengths
''' and then adds sample bytes after the previous ones. RiffWaveFmtChunkSettings carries the format
''' and derives block alignment and byte rate, and each overload accepts only the sample type whose
''' width matches BitsPerSample.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    '' 創造聲音&儲存到MemoryStream&讀取頻率範圍
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Dim Frequency As Integer = TrackBar1.Value * 100   '將TrackBar1的值*100 代表第一個調0，2個調100Hz
        TextBox1.Text = Frequency & "Hz"                    '偵測訊息

        ' The guard keeps the frequency positive before AppendSine divides the sample rate by it
        ' and multiplies the duration by it, so a bar value of 0 shows "0Hz" but plays nothing.
        If Frequency <= 0 Then Return

        ' A new stream, generator and player are built on every scroll, so each tone is a complete
        ' WAVE file of its own rather than an addition to an earlier one.
        Dim MemoryStream As New System.IO.MemoryStream()
        ' Format tag 1, 1 channel, 44100 samples per second, 16 bits per sample.
        Dim SoundGenerator As New SoundGenerator(MemoryStream, New RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        Dim Player As New Media.SoundPlayer

        ' Short.MaxValue is a Short, so the 16-bit overload is chosen, which matches the 16 bits
        ' per sample given above. At 100 Hz this writes 1000 periods of 441 samples each, which is
        ' 882000 data bytes.
        SoundGenerator.AppendSine(Frequency, Short.MaxValue, TimeSpan.FromMilliseconds(10 * 1000))

        ' The generator leaves the stream positioned after the last sample, so it is rewound for
        ' the player to read the file from the header onward.
        MemoryStream.Seek(0, IO.SeekOrigin.Begin)
        Player.Stream = MemoryStream
        ' SoundPlayer.Play returns without waiting for the ten seconds of sound to finish.
        Player.Play()
        '' SoundGenerator(創造出來的聲音)將被儲存於MemoryStream(記憶體快取串流) 
        ' TimeSpan 代表 時間週期
    End Sub

    Public Class SoundGenerator
        ''' <summary>
        ''' The destination must be seekable, because every append jumps back to the length fields
        ''' and then returns to the end of the data.
        ''' </summary>
        Private strmStream As IO.Stream ''建立一個暫存串流
        Private rwfcsChunkSettings As RiffWaveFmtChunkSettings
        Private bwWriter As IO.BinaryWriter ''資料 寫入串流

        ''' <summary>
        ''' Absolute stream positions of the two 4-byte length fields, recorded while the header is
        ''' written.
        ''' </summary>
        Private lngLengthOffset As Long
        Private lngDataLengthOffset As Long ''資料 長度
        ''' <summary>
        ''' Data bytes written so far. This count is the base for both length fields on the next
        ''' append.
        ''' </summary>
        Private intCurrentLength As Integer ''現在 長度

        ''' <summary>
        ''' The settings are a structure, so the caller receives a copy and cannot change the
        ''' generator's format.
        ''' </summary>
        Public ReadOnly Property ChunkSettings() As RiffWaveFmtChunkSettings
            Get
                Return rwfcsChunkSettings
            End Get
        End Property
        ''' <summary>
        ''' Writes a complete header with an empty data part. BinaryWriter writes each Integer as
        ''' four little-endian bytes and each Short as two, so the field types decide the header
        ''' layout.
        ''' </summary>
        Public Sub New(ByVal destination As IO.Stream, ByVal bufferSettings As RiffWaveFmtChunkSettings)
            strmStream = destination
            rwfcsChunkSettings = bufferSettings
            bwWriter = New IO.BinaryWriter(destination)

            bwWriter.Write(&H46464952) '" R I F F"
            lngLengthOffset = destination.Position
            ' This starting value is the same one Append computes as 0 + 0 + 36 when no data has
            ' been added yet.
            bwWriter.Write(&H24) '' total length -8
            bwWriter.Write(&H45564157) '' " W A V E "
            bwWriter.Write(&H20746D66) '' " f m t "
            bwWriter.Write(&H10) '' Length is 16 bytes
            ' FormatTag, NumberChanels, BlockAlign and BitsPerSample are Shorts and take 2 bytes
            ' each, while SampleRate and BytesPerSecond take 4.
            bwWriter.Write(bufferSettings.FormatTag)
            bwWriter.Write(bufferSettings.NumberChanels)
            bwWriter.Write(bufferSettings.SampleRate)
            bwWriter.Write(bufferSettings.BytesPerSecond)
            bwWriter.Write(bufferSettings.BlockAlign)
            bwWriter.Write(bufferSettings.BitsPerSample)
            ' This is the last 4-byte marker, and the data length written right after it is the
            ' field that lngDataLengthOffset points to.
            bwWriter.Write(&H61746164)
            lngDataLengthOffset = destination.Position
            bwWriter.Write(0) '' no data yet
        End Sub
        '' Append 外加 合併 共同添加1代表
        Public Sub Append(ByVal elongations() As Byte)
            ' Byte samples are accepted only when the format declares 8 bits; otherwise a
            ' FormatException is thrown before anything is written.
            If rwfcsChunkSettings.BitsPerSample = 8 Then

                Dim position As Long = strmStream.Position
                ' For a Byte array the byte length equals the element count. An empty array gives
                ' a zero-length buffer, so the lengths are rewritten unchanged and nothing is
                ' appended.
                Dim elongationsBytes(Buffer.ByteLength(elongations) - 1) As Byte
                Buffer.BlockCopy(elongations, 0, elongationsBytes, 0, elongationsBytes.Length) ''将指定数量的字节从指定源数组中的指定字节偏移量复制到指定目标数组中的指定字节偏移量。

                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                ' RIFF length = data bytes + 36. For example, 200 earlier bytes plus 100 new ones
                ' write 336 here and 300 at the data-length field.
                bwWriter.Write(intCurrentLength + elongationsBytes.Length + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length)
                ' The saved position is restored so the new samples land directly after the
                ' previous ones.
                strmStream.Seek(position, IO.SeekOrigin.Begin)
                bwWriter.Write(elongationsBytes)
                intCurrentLength += elongationsBytes.Length
            Else
                Throw New FormatException("The current sound generator does not support elongations of the type System.Byte.")
            End If
        End Sub


        ''' <summary>
        ''' Same steps as the Byte overload, except Buffer.ByteLength counts 2 bytes per Short, so
        ''' 100 samples add 200 data bytes.
        ''' </summary>
        Public Sub Append(ByVal elongations() As Short) '' short[]
            If rwfcsChunkSettings.BitsPerSample = 16 Then
                Dim position As Long = strmStream.Position
                Dim elongationsBytes(Buffer.ByteLength(elongations) - 1) As Byte
                Buffer.BlockCopy(elongations, 0, elongationsBytes, 0, elongationsBytes.Length)

                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length)
                strmStream.Seek(position, IO.SeekOrigin.Begin)
                bwWriter.Write(elongationsBytes)
                intCurrentLength += elongationsBytes.Length
            Else
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int16.")
            End If
        End Sub
        ''' <summary>
        ''' Same steps again for 32-bit samples, with 4 bytes per Integer.
        ''' </summary>
        Public Sub Append(ByVal elongations() As Integer) '' int[]
            If rwfcsChunkSettings.BitsPerSample = 32 Then
                Dim position As Long = strmStream.Position
                Dim elongationsBytes(Buffer.ByteLength(elongations) - 1) As Byte
                Buffer.BlockCopy(elongations, 0, elongationsBytes, 0, elongationsBytes.Length)

                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length)
                strmStream.Seek(position, IO.SeekOrigin.Begin)
                bwWriter.Write(elongationsBytes)
                intCurrentLength += elongationsBytes.Length
            Else
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int32.")
            End If
        End Sub
        ''' <summary>
        ''' Accepts samples of any structure type and converts each element to its unmanaged bytes,
        ''' then updates the lengths and writes the bytes like the fixed-type overloads.
        ''' </summary>
        Public Sub Append(Of T)(ByVal elongations() As T)
            Dim tType As Type = GetType(T)
            Dim tSize As Integer = Runtime.InteropServices.Marshal.SizeOf(tType)
            Dim slaAttributes() As System.Runtime.InteropServices.StructLayoutAttribute
            slaAttributes = tType.GetCustomAttributes(GetType(System.Runtime.InteropServices.StructLayoutAttribute), False)
            ' The exception is raised only for a reference type that lacks exactly one
            ' StructLayoutAttribute with a layout other than Auto; every value type passes this
            ' test.
            If tType.IsValueType = False AndAlso Not (slaAttributes.Length = 1 AndAlso slaAttributes(0).Value <> Runtime.InteropServices.LayoutKind.Auto) Then
                Throw New ArgumentException("T is not a value type or its System.Runtime.InteropServices.StructLayoutAttribute is not specified in a correct way. System.Runtime.InteropServices.StructLayoutAttribute.Value mustnot be System.Runtime.InteropServices.LayoutKind.Auto.")
            End If
            ' The unmanaged size decides whether the type fits. For example, a 2-byte structure is
            ' accepted only when BitsPerSample is 16.
            If rwfcsChunkSettings.BitsPerSample = (tSize * 8) Then
                Dim position As Long = strmStream.Position
                Dim elongationsBytes(tSize * elongations.Length - 1) As Byte
                ' Pinned, so the array cannot move while its elements are copied.
                Dim pinned As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(elongations, Runtime.InteropServices.GCHandleType.Pinned)
                For n = 0 To elongations.Length - 1
                    ' Element n is copied from its pinned address into the buffer at byte offset
                    ' tSize * n, so elements keep their order.
                    Runtime.InteropServices.Marshal.Copy(Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(elongations, n), elongationsBytes, tSize * n, tSize)
                Next
                pinned.Free()
                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + elongationsBytes.Length)
                strmStream.Seek(position, IO.SeekOrigin.Begin)
                bwWriter.Write(elongationsBytes)
                intCurrentLength += elongationsBytes.Length
            Else
                Throw New FormatException(String.Format("The current sound generator does not support elongations of the type {0}.", tType.FullName))
            End If
        End Sub

        ''插入一段正弦波
        Public Sub AppendSine(ByVal frequency As Double, ByVal amplitude As SByte, ByVal duration As TimeSpan)
            ' Builds one period of an unsigned 8-bit wave, then repeats it for duration ×
            ' frequency periods and appends a partial period for any fraction left over.
            If rwfcsChunkSettings.BitsPerSample = 8 Then
                ''Byte是表示0~255的整數數值型別。它設計用來儲存0~255之整數之類的小於等於255的整數值，用來儲存小的整數值更可節省記憶體。
                ' Samples in one stored period, rounded to a whole number: 44100 / 100 = 441,
                ' while 44100 / 1000 = 44.1 becomes 44.
                Dim lngSamplesPerWave As Long = rwfcsChunkSettings.SampleRate / frequency
                Dim bteWave() As Byte = Array.CreateInstance(GetType(Byte), {lngSamplesPerWave})
                Dim dblTotalPeriods As Double = (duration.TotalSeconds * frequency)
                For n As Long = 0 To bteWave.Length - 1
                    ' 8-bit samples are stored unsigned around the midpoint 128, so an amplitude
                    ' of 100 swings between 28 and 228.
                    bteWave.SetValue(CByte(128 + CSByte(amplitude * Math.Sin(2 * n * Math.PI * frequency / rwfcsChunkSettings.SampleRate))), n)
                Next

                Dim bteCopy() As Byte = Array.CreateInstance(GetType(Byte), Buffer.ByteLength(bteWave))
                Buffer.BlockCopy(bteWave, 0, bteCopy, 0, bteCopy.Length)

                Dim position As Long = strmStream.Position
                ' The total is computed before writing. For example, 0.01 s at 150 Hz gives 1.5
                ' periods of 294 bytes, so 441 bytes are expected.
                Dim intLength As Integer = bteCopy.Length * dblTotalPeriods
                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + intLength + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + intLength)
                ' The count is advanced before the samples are written, so the header already
                ' describes the full tone.
                intCurrentLength += intLength
                strmStream.Seek(position, IO.SeekOrigin.Begin)

                ' Whole periods come first. In the 1.5-period example this writes one 294-byte
                ' copy.
                For n As Long = 1 To Math.Floor(dblTotalPeriods)
                    bwWriter.Write(bteCopy)
                Next

                ' The fractional part of the period count selects the leading bytes of one more
                ' period, here 294 × 0.5 = 147, which completes the 441 bytes.
                bwWriter.Write(bteCopy, 0, CInt(bteCopy.Length * (dblTotalPeriods Mod 1)))
            Else
                Throw New FormatException("The current sound generator does not support elongations of the type System.SByte.")
            End If
        End Sub

        ''' <summary>
        ''' 16-bit counterpart of the 8-bit AppendSine, with signed samples centered on zero. The
        ''' form's call at 100 Hz stores 441 samples (882 bytes) and writes the RIFF length 882036.
        ''' </summary>
        Public Sub AppendSine(ByVal frequency As Double, ByVal amplitude As Short, ByVal duration As TimeSpan)
            If rwfcsChunkSettings.BitsPerSample = 16 Then
                Dim lngSamplesPerWave As Long = rwfcsChunkSettings.SampleRate / frequency
                Dim shoWave() As Short = Array.CreateInstance(GetType(Short), {lngSamplesPerWave})
                ' At 1000 Hz this gives 10000 periods of 44 stored samples, that is 88 bytes each,
                ' for 880000 data bytes.
                Dim dblTotalPeriods As Double = (duration.TotalSeconds * frequency)
                For n As Long = 0 To shoWave.Length - 1
                    shoWave.SetValue(CShort(amplitude * Math.Sin(2 * n * Math.PI * frequency / rwfcsChunkSettings.SampleRate)), n)
                Next

                Dim bteCopy() As Byte = Array.CreateInstance(GetType(Byte), Buffer.ByteLength(shoWave))
                Buffer.BlockCopy(shoWave, 0, bteCopy, 0, bteCopy.Length)

                Dim position As Long = strmStream.Position
                Dim intLength As Integer = bteCopy.Length * dblTotalPeriods
                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + intLength + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + intLength)
                intCurrentLength += intLength
                strmStream.Seek(position, IO.SeekOrigin.Begin)

                For n As Long = 1 To Math.Floor(dblTotalPeriods)
                    bwWriter.Write(bteCopy)
                Next

                bwWriter.Write(bteCopy, 0, CInt(bteCopy.Length * (dblTotalPeriods Mod 1)))
            Else
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int16.")
            End If
        End Sub
        ''' <summary>
        ''' 32-bit counterpart of the other AppendSine overloads, storing each sample as a 4-byte
        ''' Integer.
        ''' </summary>
        Public Sub AppendSine(ByVal frequency As Double, ByVal amplitude As Integer, ByVal duration As TimeSpan)
            If rwfcsChunkSettings.BitsPerSample = 32 Then
                Dim lngSamplesPerWave As Long = rwfcsChunkSettings.SampleRate / frequency
                Dim intWave() As Integer = Array.CreateInstance(GetType(Integer), {lngSamplesPerWave})
                Dim dblTotalPeriods As Double = (duration.TotalSeconds * frequency)
                For n As Long = 0 To intWave.Length - 1
                    intWave.SetValue(CInt(amplitude * Math.Sin(2 * n * Math.PI * frequency / rwfcsChunkSettings.SampleRate)), n)
                Next

                Dim bteCopy() As Byte = Array.CreateInstance(GetType(Byte), Buffer.ByteLength(intWave))
                Buffer.BlockCopy(intWave, 0, bteCopy, 0, bteCopy.Length)

                Dim position As Long = strmStream.Position
                Dim intLength As Integer = bteCopy.Length * dblTotalPeriods
                strmStream.Seek(lngLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + intLength + 36)
                strmStream.Seek(lngDataLengthOffset, IO.SeekOrigin.Begin)
                bwWriter.Write(intCurrentLength + intLength)
                intCurrentLength += intLength
                strmStream.Seek(position, IO.SeekOrigin.Begin)

                For n As Long = 1 To Math.Floor(dblTotalPeriods)
                    bwWriter.Write(bteCopy)
                Next

                bwWriter.Write(bteCopy, 0, CInt(bteCopy.Length * (dblTotalPeriods Mod 1)))
            Else
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int32.")
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Holds the format fields that the SoundGenerator constructor writes into the header.
    ''' BitsPerSample also decides which Append and AppendSine overloads the generator accepts.
    ''' </summary>
    Public Structure RiffWaveFmtChunkSettings
        Public FormatTag As Short  ''code
        Public NumberChanels As Short  ''通道
        Public SampleRate As Integer  ''採樣率
        Public BitsPerSample As Short  ''采样大小

        Public ReadOnly Property BlockAlign() As Short
            Get
                ' Bytes per sample frame: 1 channel * 16 bits \ 8 = 2.
                Return (NumberChanels * BitsPerSample) \ 8
            End Get
        End Property
        Public ReadOnly Property BytesPerSecond() As Integer
            Get
                ' Multiply before dividing: 44100 * 1 * 16 \ 8 = 88200 bytes per second.
                Return (SampleRate * NumberChanels * BitsPerSample) \ 8
            End Get
        End Property

        ''' <summary>
        ''' The arguments are in the order format tag, channels, sample rate, bits per sample, as
        ''' used by the form's call (1, 1, 44100, 16).
        ''' </summary>
        Public Sub New(ByVal formatTag As Short, ByVal numberChanels As Short, ByVal sampleRate As Integer, ByVal bitsPerSample As Short)
            Me.FormatTag = formatTag
            Me.NumberChanels = numberChanels
            Me.SampleRate = sampleRate
            Me.BitsPerSample = bitsPerSample
        End Sub
    End Structure

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
