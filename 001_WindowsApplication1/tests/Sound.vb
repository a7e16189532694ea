Imports System.Reflection

' Helpers of both parts' tests: a user's action on a control, and what the sound device
' stand-in (stubs/asound.conf) or FluidSynth's file driver wrote.
Public Module Sound

    Public Structure Recording
        Public Channels As Integer
        Public Rate As Integer
        Public Bits As Integer
        ' The first channel's 16-bit samples.
        Public Samples() As Short
    End Structure

    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Calls the control's OnScroll or OnClick, which raises the event that Form1 handles.
    Public Sub Raise(ByVal control As Control, ByVal onEvent As String)
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(control, {EventArgs.Empty})
    End Sub

    Public Sub Slide(ByVal bar As TrackBar, ByVal value As Integer)
        bar.Value = value
        Raise(bar, "OnScroll")
    End Sub

    ' What the action writes on the console, a line each.
    Public Function Printed(ByVal action As Action) As String()
        Dim console As New StringWriter
        Dim standard As TextWriter = System.Console.Out
        System.Console.SetOut(console)
        Try
            action()
        Finally
            System.Console.SetOut(standard)
        End Try
        Return console.ToString().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' Runs the action, closing the message box that it shows; gives the box's text.
    Public Function MessageOf(ByVal action As Action) As String
        Dim message As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    message = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                    box.Close()
                Next
            End Sub
        timer.Start()
        action()
        timer.Stop()
        Return message
    End Function

    ' Points ALSA's default device at the stand-in and clears what it wrote before.
    Public Function Device() As String
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Path.GetFullPath("asound.conf"))
        File.Delete("alsa-out.wav")
        Return Path.GetFullPath("alsa-out.wav")
    End Function

    ' Waits until the file has stopped growing, then reads its format and first channel.
    Public Function Recorded(ByVal output As String) As Recording
        Dim size As Long = -1
        For tries = 1 To 50
            Threading.Thread.Sleep(300)
            Dim now As Long = If(File.Exists(output), New FileInfo(output).Length, -1)
            If now > 44 AndAlso now = size Then Exit For
            size = now
        Next
        Return Read(File.ReadAllBytes(output))
    End Function

    Public Function Read(ByVal bytes() As Byte) As Recording
        Dim result As New Recording
        Dim chunks As String = Text.Encoding.ASCII.GetString(bytes)
        Dim fmt As Integer = chunks.IndexOf("fmt ") + 8
        Dim data As Integer = chunks.IndexOf("data") + 8
        result.Channels = BitConverter.ToInt16(bytes, fmt + 2)
        result.Rate = BitConverter.ToInt32(bytes, fmt + 4)
        result.Bits = BitConverter.ToInt16(bytes, fmt + 14)
        Dim frame As Integer = result.Channels * 2
        ReDim result.Samples((bytes.Length - data) \ frame - 1)
        For i = 0 To result.Samples.Length - 1
            result.Samples(i) = BitConverter.ToInt16(bytes, data + i * frame)
        Next
        Return result
    End Function

    ' The pitch from the rising zero crossings between first and count samples.
    Public Function Pitch(ByVal sound As Recording, ByVal first As Integer, ByVal count As Integer) As Double
        Dim rises As New List(Of Integer)
        For i = Math.Max(first, 1) To Math.Min(first + count, sound.Samples.Length) - 1
            If sound.Samples(i - 1) < 0 AndAlso sound.Samples(i) >= 0 Then rises.Add(i)
        Next
        Return (rises.Count - 1) * sound.Rate / (rises(rises.Count - 1) - rises(0))
    End Function

    ' The first and the last sample louder than the threshold.
    Public Function Audible(ByVal sound As Recording, ByVal threshold As Integer) As Integer()
        Dim loud As Predicate(Of Short) = Function(sample) Math.Abs(CInt(sample)) > threshold
        Dim first As Integer = Array.FindIndex(sound.Samples, loud)
        Return If(first < 0, {}, {first, Array.FindLastIndex(sound.Samples, loud)})
    End Function

End Module
