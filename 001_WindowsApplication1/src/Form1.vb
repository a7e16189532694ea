Imports System.IO
Imports System.Runtime.InteropServices
Imports FluidSynthWrapper
Imports System.Media
Public Class Form1
    ''' <summary>
    ''' These are the fields of a RIFF wave format chunk. BytesPerSecond and BlockAlign are computed
    ''' on each read, so they follow any change to channels, rate or bits.
    ''' </summary>
    Public Structure RiffWaveFmtChunkSettings
        ''' <summary>
        ''' The format tag.
        ''' </summary>
        Public FormatTag As Short

        ''' <summary>
        ''' The number of channels.
        ''' </summary>
        Public NumberChanels As Short

        ''' <summary>
        ''' The sample rate in Hertz.
        ''' </summary>
        Public SampleRate As Integer

        ''' <summary>
        ''' The bits that encode each sample.
        ''' </summary>
        Public BitsPerSample As Short

        ''' <summary>
        ''' The average number of bytes per second the data should be read.
        ''' </summary>
        Public ReadOnly Property BytesPerSecond() As Integer
            Get
                ' The product is taken before the integer division, for example 44100 * 1 * 16 \ 8
                ' = 88200. The product has to fit in an Integer.
                Return (SampleRate * NumberChanels * BitsPerSample) \ 8
            End Get
        End Property

        ''' <summary>
        ''' The block alignment of the data.
        ''' </summary>
        Public ReadOnly Property BlockAlign() As Short
            Get
                ' For 1 channel of 16 bits this gives 1 * 16 \ 8 = 2 bytes per sample frame.
                Return (NumberChanels * BitsPerSample) \ 8
            End Get
        End Property

        ''' <summary>
        ''' Creates and initializes a new <see cref="RiffWaveFmtChunkSettings" /> struct.
        ''' </summary>
        ''' <param name="formatTag">
        ''' The format tag.
        ''' </param>
        ''' <param name="numberChanels">
        ''' The number of channels.
        ''' </param>
        ''' <param name="sampleRate">
        ''' The sample rate in Hertz.
        ''' </param>
        ''' <param name="bitsPerSample">
        ''' The bits that encode each sample.
        ''' </param>
        ''' <remarks>
        ''' The parameters are accessible by the properties with the same name (case differences apply).
        ''' </remarks>
        Public Sub New(ByVal formatTag As Short, ByVal numberChanels As Short, ByVal sampleRate As Integer, ByVal bitsPerSample As Short)
            Me.FormatTag = formatTag
            Me.NumberChanels = numberChanels
            Me.SampleRate = sampleRate
            Me.BitsPerSample = bitsPerSample
        End Sub

    End Structure
    ''' <summary>
    ''' Writes the header to the stream when constructed, then appends sample data, rewriting the
    ''' two size fields before each write. BitsPerSample decides which overloads accept data; the
    ''' others throw FormatException.
    ''' </summary>
    Public Class SoundGenerator
        Private strmStream As Stream
        Private rwfcsChunkSettings As RiffWaveFmtChunkSettings
        Private bwWriter As BinaryWriter
        Private lngLengthOffset As Long
        Private lngDataLengthOffset As Long
        Private intCurrentLength As Integer

        ''' <summary>
        ''' Gets the current RIFF wave format chunk settings of the current instance.
        ''' </summary>
        Public ReadOnly Property ChunkSettings() As RiffWaveFmtChunkSettings
            Get
                Return Me.rwfcsChunkSettings
            End Get
        End Property

        ''' <summary>
        ''' Creates and initializes a new <see cref="SoundGenerator" /> instance.
        ''' </summary>
        ''' <param name="destination">
        ''' The <b>System.IO.Stream</b> to place the waveform as a resource.
        ''' </param>
        ''' <param name="bufferSettings">
        ''' The RIFF wave format chunk settings of the generated sound.
        ''' </param>
        ''' <remarks>
        ''' The parameters are accessible by the properties ChunkSettings, which works with both parameters here.
        ''' </remarks>
        Public Sub New(ByVal destination As Stream, ByVal bufferSettings As RiffWaveFmtChunkSettings)

            Me.strmStream = destination
            Me.rwfcsChunkSettings = bufferSettings

            ' The header is written at once, starting at the stream's current position. The
            ' destination must therefore be writable and seekable, because every append seeks back
            ' to the two size fields recorded here.
            bwWriter = New BinaryWriter(destination)

            bwWriter.Write(&H46464952) ' "RIFF"
            ' This position is remembered so that each append can overwrite the size field in
            ' place. BinaryWriter writes each Int32 as four little-endian bytes.
            lngLengthOffset = destination.Position
            bwWriter.Write(36)

            bwWriter.Write(&H45564157) ' "WAVE"
            bwWriter.Write(&H20746D66) ' "fmt "
            bwWriter.Write(16)

            bwWriter.Write(bufferSettings.FormatTag)
            bwWriter.Write(bufferSettings.NumberChanels)
            bwWriter.Write(bufferSettings.SampleRate)
            bwWriter.Write(bufferSettings.BytesPerSecond)
            bwWriter.Write(bufferSettings.BlockAlign)
            bwWriter.Write(bufferSettings.BitsPerSample)

            bwWriter.Write(&H61746164) ' "data"
            ' This second size field counts the sample bytes alone. It stays 0 until the first
            ' append.
            lngDataLengthOffset = destination.Position
            bwWriter.Write(0)

        End Sub

        ''' <summary>
        ''' Adds new elongations to the current waveform array.
        ''' </summary>
        ''' <param name="elongations">
        ''' The new elongations to add to the current array.
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub Append(ByVal elongations() As Byte)
            Dim lngOldPosition As Long
            Dim bytConvertedElongations() As Byte

            'Check whether all required parameters apply to this function
            If Me.rwfcsChunkSettings.BitsPerSample <> 8 Then
                ' Only 8-bit samples are accepted here, and a mismatch throws before the stream is
                ' touched.
                Throw New FormatException("The current sound generator does not support elongations of the type System.Byte.")
            Else

                ' The order matters: save the position, rewrite both size fields, seek back, then
                ' write the samples. Without the seek back, the samples would overwrite the
                ' header.
                lngOldPosition = Me.strmStream.Position
                ReDim bytConvertedElongations(Buffer.ByteLength(elongations) - 1)
                ' BlockCopy copies the raw bytes in the machine's byte order.
                Buffer.BlockCopy(elongations, 0, bytConvertedElongations, 0, bytConvertedElongations.Length)

                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length)

                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)
                Me.bwWriter.Write(bytConvertedElongations)
                Me.intCurrentLength += bytConvertedElongations.Length

            End If

        End Sub

        ''' <summary>
        ''' Adds new elongations to the current waveform array.
        ''' </summary>
        ''' <param name="elongations">
        ''' The new elongations to add to the current array.
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub Append(ByVal elongations() As Int16)
            Dim lngOldPosition As Long
            Dim bytConvertedElongations() As Byte

            If Me.rwfcsChunkSettings.BitsPerSample <> 16 Then
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int16.")
            Else

                lngOldPosition = Me.strmStream.Position
                ReDim bytConvertedElongations(Buffer.ByteLength(elongations) - 1)
                ' The Int16 values are copied byte for byte, so each sample takes two bytes in
                ' machine order.
                Buffer.BlockCopy(elongations, 0, bytConvertedElongations, 0, bytConvertedElongations.Length)

                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length)

                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)
                Me.bwWriter.Write(bytConvertedElongations)
                Me.intCurrentLength += bytConvertedElongations.Length

            End If

        End Sub

        ''' <summary>
        ''' Adds new elongations to the current waveform array.
        ''' </summary>
        ''' <param name="elongations">
        ''' The new elongations to add to the current array.
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub Append(ByVal elongations() As Int32)
            Dim lngOldPosition As Long
            Dim bytConvertedElongations() As Byte

            If Me.rwfcsChunkSettings.BitsPerSample <> 32 Then
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int32.")
            Else

                lngOldPosition = Me.strmStream.Position
                ReDim bytConvertedElongations(Buffer.ByteLength(elongations) - 1)
                Buffer.BlockCopy(elongations, 0, bytConvertedElongations, 0, bytConvertedElongations.Length)

                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length)

                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)
                Me.bwWriter.Write(bytConvertedElongations)
                Me.intCurrentLength += bytConvertedElongations.Length

            End If

        End Sub

        ''' <summary>
        ''' Adds new elongations to the current waveform array.
        ''' </summary>
        ''' <param name="elongations">
        ''' The new elongations to add to the current array.
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub Append(Of T)(ByVal elongations() As T)
            Dim tybElements As Type
            Dim intSize As Integer
            Dim lngOldPosition As Long
            Dim bytConvertedElongations() As Byte
            Dim intC As Integer
            Dim satCustomAttributes() As StructLayoutAttribute
            Dim gchElongations As GCHandle
            tybElements = GetType(T)
            intSize = Marshal.SizeOf(tybElements)
            satCustomAttributes = tybElements.GetCustomAttributes(GetType(StructLayoutAttribute), False)

            ' This accepts any value type, or a type whose StructLayout is given explicitly and is
            ' not Auto.
            If Not (tybElements.IsValueType OrElse ((satCustomAttributes.Length = 1) AndAlso (satCustomAttributes(0).Value <> LayoutKind.Auto))) Then
                Throw New ArgumentException("T is not a value type or its System.Runtime.InteropServices.StructLayoutAttribute is not specified in a " & _
                                            "correct way. System.Runtime.InteropServices.StructLayoutAttribute.Value mustnot be System.Runtime.Inter" & _
                                            "opServices.LayoutKind.Auto.")
            ElseIf Me.rwfcsChunkSettings.BitsPerSample = (intSize * 8) Then
                ' This point is reached only when the marshalled element size matches the sample
                ' width, for example a 2-byte structure for 16 bits per sample.
                lngOldPosition = Me.strmStream.Position
                ReDim bytConvertedElongations(intSize * elongations.Length - 1)
                ' The array is pinned, so the collector cannot move it while its elements are read.
                gchElongations = GCHandle.Alloc(elongations, GCHandleType.Pinned)

                For intC = 0 To elongations.Length - 1
                    ' Each element lands at offset intSize * intC, so element 3 of a 2-byte type
                    ' fills bytes 6 and 7.
                    Marshal.Copy( _
                        Marshal.UnsafeAddrOfPinnedArrayElement(elongations, intC), bytConvertedElongations, intSize * intC, intSize)
                Next
                gchElongations.Free()

                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + bytConvertedElongations.Length)

                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)
                Me.bwWriter.Write(bytConvertedElongations)
                Me.intCurrentLength += bytConvertedElongations.Length

            Else
                Throw New FormatException(String.Format("The current sound generator does not support elongations of the type {0}.", tybElements.FullName))
            End If
        End Sub

        ''' <summary>
        ''' Appends an integral number of periods of a sine wave.
        ''' </summary>
        ''' <param name="frequency">
        ''' The frequency of the sine wave in Hertz.
        ''' </param>
        ''' <param name="amplitude">
        ''' The amplitude of the sine wave.
        ''' </param>
        ''' <param name="duration">
        ''' The duration of the sine wave.
        ''' <remarks>
        ''' The actual durarion of the wave can differ by some milliseconds by the difference to an integral number of periods.
        ''' </remarks>
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub AppendSine(ByVal frequency As Double, ByVal amplitude As SByte, ByVal duration As TimeSpan)
            Dim dblTotalPeriods As Double
            Dim bytOnePeriod() As Byte
            Dim lngOldPosition As Long
            Dim intFinalBufferLength As Integer
            Dim lngCycle As Long
            Dim lngBufferCounter As Long
            Dim bytElongation() As Byte

            If Me.rwfcsChunkSettings.BitsPerSample <> 8 Then
                Throw New FormatException("The current sound generator does not support elongations of the type System.SByte.")
            Else
                ' One period is Round(SampleRate / frequency) samples. At 44100 Hz and 82 Hz that
                ' is Round(537.8) = 538, so the tone actually plays at 44100 / 538 ≈ 81.97 Hz. A
                ' frequency of 0 makes the division infinite, and CLng then throws
                ' OverflowException.
                bytElongation = Array.CreateInstance(GetType(Byte), CLng(Math.Round(Me.rwfcsChunkSettings.SampleRate / frequency)))
                dblTotalPeriods = duration.TotalSeconds * frequency

                For lngCycle = 0 To bytElongation.Length - 1
                    ' The signed value is shifted by &H80 into the unsigned byte range. With
                    ' amplitude 127 the peak is 255, the trough is 1 and the zero line is 128.
                    bytElongation.SetValue(CByte(&H80I + CSByte(Math.Round(amplitude * Math.Sin((2 * lngCycle * Math.PI * frequency) / Me.rwfcsChunkSettings.SampleRate)))), lngCycle)
                Next

                ReDim bytOnePeriod(Buffer.ByteLength(bytElongation) - 1)
                Buffer.BlockCopy(bytElongation, 0, bytOnePeriod, 0, bytOnePeriod.Length)
                lngOldPosition = Me.strmStream.Position
                ' This is the byte count for the whole tone. One period of 538 Int16 samples is
                ' 1076 bytes, so 1 s at 82 Hz gives 1076 * 82 = 88232.
                intFinalBufferLength = CInt(Math.Round(bytOnePeriod.Length * dblTotalPeriods))
                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + intFinalBufferLength + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + intFinalBufferLength)
                Me.intCurrentLength += intFinalBufferLength
                ' The samples go where the data left off, after those already appended.
                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)

                ' Whole periods go out first, then a rounded share of one period for the fraction.
                ' For example, 0.5 s at 5 Hz is 2.5 periods: two full buffers of 17640 bytes, then
                ' Round(17640 * 0.5) = 8820 bytes.
                For lngBufferCounter = 1 To CLng(Math.Floor(dblTotalPeriods))
                    Me.bwWriter.Write(bytOnePeriod)
                Next

                Me.bwWriter.Write(bytOnePeriod, 0, CInt(Math.Round(bytOnePeriod.Length * (dblTotalPeriods Mod 1))))
            End If
        End Sub

        ''' <summary>
        ''' Appends an integral number of periods of a sine wave.
        ''' </summary>
        ''' <param name="frequency">
        ''' The frequency of the sine wave in Hertz.
        ''' </param>
        ''' <param name="amplitude">
        ''' The amplitude of the sine wave.
        ''' </param>
        ''' <param name="duration">
        ''' The duration of the sine wave.
        ''' <remarks>
        ''' The actual durarion of the wave can differ by some milliseconds by the difference to an integral number of periods.
        ''' </remarks>
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub AppendSine(ByVal frequency As Double, ByVal amplitude As Int16, ByVal duration As TimeSpan)
            Dim dblTotalPeriods As Double
            Dim bytOnePeriod() As Byte
            Dim lngOldPosition As Long
            Dim intFinalBufferLength As Integer
            Dim lngCycle As Long
            Dim lngBufferCounter As Long
            Dim shoElongation() As Short

            If Me.rwfcsChunkSettings.BitsPerSample <> 16 Then
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int16.")
            Else
                shoElongation = Array.CreateInstance(GetType(Int16), CLng(Math.Round(Me.rwfcsChunkSettings.SampleRate / frequency)))
                dblTotalPeriods = duration.TotalSeconds * frequency

                For lngCycle = 0 To shoElongation.Length - 1
                    ' With amplitude Short.MaxValue the values stay within -32767..32767, so
                    ' CShort cannot overflow.
                    shoElongation.SetValue(CShort(Math.Round(amplitude * Math.Sin((2 * lngCycle * Math.PI * frequency) / Me.rwfcsChunkSettings.SampleRate))), lngCycle)
                Next

                ReDim bytOnePeriod(Buffer.ByteLength(shoElongation) - 1)
                Buffer.BlockCopy(shoElongation, 0, bytOnePeriod, 0, bytOnePeriod.Length)
                lngOldPosition = Me.strmStream.Position
                intFinalBufferLength = CInt(Math.Round(bytOnePeriod.Length * dblTotalPeriods))
                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + intFinalBufferLength + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + intFinalBufferLength)
                Me.intCurrentLength += intFinalBufferLength
                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)

                For lngBufferCounter = 1 To CLng(Math.Floor(dblTotalPeriods))
                    Me.bwWriter.Write(bytOnePeriod)
                Next

                Me.bwWriter.Write(bytOnePeriod, 0, CInt(Math.Round(bytOnePeriod.Length * (dblTotalPeriods Mod 1))))
            End If

        End Sub

        ''' <summary>
        ''' Appends an integral number of periods of a sine wave.
        ''' </summary>
        ''' <param name="frequency">
        ''' The frequency of the sine wave in Hertz.
        ''' </param>
        ''' <param name="amplitude">
        ''' The amplitude of the sine wave.
        ''' </param>
        ''' <param name="duration">
        ''' The duration of the sine wave.
        ''' <remarks>
        ''' The actual durarion of the wave can differ by some milliseconds by the difference to an integral number of periods.
        ''' </remarks>
        ''' </param>
        ''' <exception cref="System.FormatException">
        ''' In case the current instance cause crashes by non-corresponding elongations.
        ''' </exception>
        Public Sub AppendSine(ByVal frequency As Double, ByVal amplitude As Int32, ByVal duration As TimeSpan)
            Dim dblTotalPeriods As Double
            Dim bytOnePeriod() As Byte
            Dim lngOldPosition As Long
            Dim intFinalBufferLength As Integer
            Dim lngCycle As Long
            Dim lngBufferCounter As Long
            Dim intElongation() As Int32

            If Me.rwfcsChunkSettings.BitsPerSample <> 32 Then
                Throw New FormatException("The current sound generator does not support elongations of the type System.Int32.")
            Else
                intElongation = Array.CreateInstance(GetType(Int32), CLng(Math.Round(Me.rwfcsChunkSettings.SampleRate / frequency)))
                dblTotalPeriods = duration.TotalSeconds * frequency

                For lngCycle = 0 To intElongation.Length - 1
                    intElongation.SetValue(CInt(Math.Round(amplitude * Math.Sin((2 * lngCycle * Math.PI * frequency) / Me.rwfcsChunkSettings.SampleRate))), lngCycle)
                Next

                ReDim bytOnePeriod(Buffer.ByteLength(intElongation) - 1)
                Buffer.BlockCopy(intElongation, 0, bytOnePeriod, 0, bytOnePeriod.Length)
                lngOldPosition = Me.strmStream.Position
                intFinalBufferLength = CInt(Math.Round(bytOnePeriod.Length * dblTotalPeriods))
                Me.strmStream.Seek(Me.lngLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + intFinalBufferLength + 36)
                Me.strmStream.Seek(Me.lngDataLengthOffset, SeekOrigin.Begin)
                Me.bwWriter.Write(Me.intCurrentLength + intFinalBufferLength)
                Me.intCurrentLength += intFinalBufferLength
                Me.strmStream.Seek(lngOldPosition, SeekOrigin.Begin)

                For lngBufferCounter = 1 To CLng(Math.Floor(dblTotalPeriods))
                    Me.bwWriter.Write(bytOnePeriod)
                Next

                Me.bwWriter.Write(bytOnePeriod, 0, CInt(Math.Round(bytOnePeriod.Length * (dblTotalPeriods Mod 1))))
            End If

        End Sub

    End Class
    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub TrackBar2_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar2.Scroll
        ' TrackBar2 to TrackBar5 run from 1 up to the default maximum of 10 seconds.
        TextBox2.Text = TrackBar2.Value & " Sec."
    End Sub

    Private Sub TrackBar3_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar3.Scroll
        TextBox3.Text = TrackBar3.Value & " Sec."
    End Sub

    Private Sub TrackBar4_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar4.Scroll
        TextBox4.Text = TrackBar4.Value & " Sec."
    End Sub

    Private Sub TrackBar5_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar5.Scroll
        TextBox5.Text = TrackBar5.Value & " Sec."
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Dim msBuffer As MemoryStream
        Dim sgGenerator As SoundGenerator
        Dim spPlayer As SoundPlayer
        Dim Tone As Integer


        msBuffer = New MemoryStream
        ' The settings are format tag 1, 1 channel, 44100 Hz and 16 bits, which gives 88200
        ' bytes per second and a block align of 2.
        sgGenerator = New SoundGenerator(msBuffer, New RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        spPlayer = New SoundPlayer


        Tone = 5

        ' TrackBar2 runs from 1 to 10, so the tone lasts 1 to 10 seconds. At 5 Hz one period is
        ' 8820 samples, and 1 s is 88200 bytes.
        sgGenerator.AppendSine(Tone, Short.MaxValue, TimeSpan.FromMilliseconds(TrackBar2.Value * 1000))

        ' The generator leaves the position after the last sample, so the stream is rewound before
        ' the player gets it.
        msBuffer.Seek(0, SeekOrigin.Begin)

        spPlayer.Stream = msBuffer
        ' Play returns at once while the sound plays.
        spPlayer.Play()


    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        Dim msBuffer As MemoryStream
        Dim sgGenerator As SoundGenerator
        Dim spPlayer As SoundPlayer


        Dim Tone As Integer
        msBuffer = New MemoryStream
        sgGenerator = New SoundGenerator(msBuffer, New RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        spPlayer = New SoundPlayer


        Tone = 82

        sgGenerator.AppendSine(Tone, Short.MaxValue, TimeSpan.FromMilliseconds(TrackBar3.Value * 1000))

        msBuffer.Seek(0, SeekOrigin.Begin)

        spPlayer.Stream = msBuffer
        spPlayer.Play()

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click


        Dim msBuffer As MemoryStream
        Dim sgGenerator As SoundGenerator
        Dim spPlayer As SoundPlayer

        Dim Tone As Integer
        msBuffer = New MemoryStream
        sgGenerator = New SoundGenerator(msBuffer, New RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        spPlayer = New SoundPlayer


        Tone = 100

        sgGenerator.AppendSine(Tone, Short.MaxValue, TimeSpan.FromMilliseconds(TrackBar4.Value * 1000))

        msBuffer.Seek(0, SeekOrigin.Begin)

        spPlayer.Stream = msBuffer
        spPlayer.Play()


    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click

        Dim msBuffer As MemoryStream
        Dim sgGenerator As SoundGenerator
        Dim spPlayer As SoundPlayer


        Dim Tone As Integer
        msBuffer = New MemoryStream
        sgGenerator = New SoundGenerator(msBuffer, New RiffWaveFmtChunkSettings(1, 1, 44100, 16))
        spPlayer = New SoundPlayer


        Tone = 200

        sgGenerator.AppendSine(Tone, Short.MaxValue, TimeSpan.FromMilliseconds(TrackBar5.Value * 1000))

        msBuffer.Seek(0, SeekOrigin.Begin)

        spPlayer.Stream = msBuffer
        spPlayer.Play()

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' Sound through soundfont!!

        Dim settings As New FluidSynthWrapper.Settings()
        settings.AudioDriver = "dsound"
        settings.SynthAudioChannels = 16
        settings.SynthSampleRate = 44100.0
        Dim soundFontPath As String

        Dim synthesizer As New FluidSynthWrapper.Synthesizer(settings)
        Dim audioDriver = New FluidSynthWrapper.AudioDriver(settings, synthesizer)

        soundFontPath = "sounds\BassFing.sf2"

        ' The relative path is resolved against the process's current directory. If the file fails
        ' the check, only a message box is shown.
        If FluidSynthWrapper.Synthesizer.IsSoundFont(soundFontPath) Then
            synthesizer.SFontLoad(soundFontPath)


            ' Set the sound font for channel zero.
            synthesizer.ProgChange(0, 0)

            settings.SynthGain = 0.2
            ' Keys 60 to 64 play at velocity 127 for one second each, the last for two. This
            ' blocks the UI thread for six seconds. Button5 is hidden on the form.
            synthesizer.NoteOn(0, 60, 127)
            Threading.Thread.Sleep(1000)
            synthesizer.NoteOff(0, 60)

            settings.SynthGain = 0.2
            synthesizer.NoteOn(0, 61, 127)
            Threading.Thread.Sleep(1000)
            synthesizer.NoteOff(0, 61)

            synthesizer.NoteOn(0, 62, 127)
            Threading.Thread.Sleep(1000)
            synthesizer.NoteOff(0, 62)

            synthesizer.NoteOn(0, 63, 127)
            Threading.Thread.Sleep(1000)
            synthesizer.NoteOff(0, 63)

            synthesizer.NoteOn(0, 64, 127)
            Threading.Thread.Sleep(2000)
            synthesizer.NoteOff(0, 64)
        Else
            MsgBox("error - can not load")
        End If

    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click

        Dim settings As New FluidSynthWrapper.Settings()
        settings.AudioDriver = "dsound"
        settings.SynthAudioChannels = 16
        settings.SynthSampleRate = 44100.0
        Dim soundFontPath As String

        Dim synthesizer As New FluidSynthWrapper.Synthesizer(settings)
        Dim audioDriver = New FluidSynthWrapper.AudioDriver(settings, synthesizer)

        soundFontPath = "sounds\gorts.sf2"

        If FluidSynthWrapper.Synthesizer.IsSoundFont(soundFontPath) Then
            synthesizer.SFontLoad(soundFontPath)
            ' Set the sound font for channel zero.
            synthesizer.ProgChange(0, 0)

            Dim cnt As Double = 1
            Dim temp_Tone As Integer
            Dim temp_Duration As Integer
            Dim temp_TotalTime As Integer

            ' The trackbar value (20 to 60) is passed to NoteOn as the key number.
            temp_Tone = frequenzTrackbar.Value
            temp_Duration = selectDuration.Value
            temp_TotalTime = SelectTime.Value

            ' The body always runs at least once. It stops when cnt passes Round(1000 /
            ' temp_Duration * temp_TotalTime); with 250 ms notes and 2 s total the target is 8,
            ' so eight notes play. selectDuration has a minimum of 10, so the division never
            ' sees 0.
            Do
                settings.SynthGain = 5.0
                synthesizer.NoteOn(0, temp_Tone, 100)
                ' Sleep blocks the UI thread for each note, so the form does not respond for the
                ' whole play time.
                Threading.Thread.Sleep(temp_Duration)
                synthesizer.NoteOff(0, temp_Tone)
                System.Console.WriteLine("ToneCounter=" & cnt)
                cnt = cnt + 1
            Loop Until cnt > Math.Round((1000 / temp_Duration) * (temp_TotalTime), 0)
        Else
            MsgBox("error - can not load soundfont")
        End If

    End Sub

    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        'Schleife-Thread
        Dim i As Integer
        i = 0
        ' Ten passes with a 200 ms pause each keep the UI thread busy for at least 2 s. Every pass
        ' builds its own stream, generator and player.
        Do
            Dim msBuffer As MemoryStream
            Dim sgGenerator As SoundGenerator
            Dim spPlayer As SoundPlayer


            Dim Tone As Integer
            msBuffer = New MemoryStream
            sgGenerator = New SoundGenerator(msBuffer, New RiffWaveFmtChunkSettings(1, 1, 44100, 16))
            spPlayer = New SoundPlayer


            Tone = 82

            sgGenerator.AppendSine(Tone, Short.MaxValue, TimeSpan.FromMilliseconds(TrackBar4.Value * 1000))

            msBuffer.Seek(0, SeekOrigin.Begin)

            spPlayer.Stream = msBuffer
            spPlayer.Play()
            Console.WriteLine("Schleife")
            i = i + 1
            Threading.Thread.Sleep(200)
        Loop Until i = 10

    End Sub

    Private Sub GroupBox1_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub SelectTime_Scroll(sender As System.Object, e As System.EventArgs) Handles SelectTime.Scroll
        txtTotalTime.Text = SelectTime.Value & "sec."
    End Sub


    Private Sub frequenzTrackbar_Scroll(sender As System.Object, e As System.EventArgs) Handles frequenzTrackbar.Scroll
        txtInt.Text = frequenzTrackbar.Value
    End Sub

    Private Sub selectDuration_Scroll(sender As System.Object, e As System.EventArgs) Handles selectDuration.Scroll
        txtDuration.Text = selectDuration.Value & " ms"
    End Sub
End Class
