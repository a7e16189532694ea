' Stand-in for the FluidSynthWrapper library, which no registry serves: the members that
' Form1 calls, handed on to the real FluidSynth (libfluidsynth.so.3). Where FluidSynth has
' no audio driver of the requested name ("dsound" is Windows-only), AudioDriver stands in for
' the sound device with FluidSynth's "file" driver, which writes fluidsynth.wav in the working
' folder in real time. The driver is ended when the process exits, so its thread does not
' write on while the process is torn down.
Friend Module NativeMethods
    Friend Declare Function new_fluid_settings Lib "libfluidsynth.so.3" () As IntPtr
    Friend Declare Function fluid_settings_setstr Lib "libfluidsynth.so.3" (ByVal settings As IntPtr, ByVal name As String, ByVal value As String) As Integer
    Friend Declare Function fluid_settings_setint Lib "libfluidsynth.so.3" (ByVal settings As IntPtr, ByVal name As String, ByVal value As Integer) As Integer
    Friend Declare Function fluid_settings_setnum Lib "libfluidsynth.so.3" (ByVal settings As IntPtr, ByVal name As String, ByVal value As Double) As Integer
    Friend Declare Function new_fluid_synth Lib "libfluidsynth.so.3" (ByVal settings As IntPtr) As IntPtr
    Friend Declare Function new_fluid_audio_driver Lib "libfluidsynth.so.3" (ByVal settings As IntPtr, ByVal synth As IntPtr) As IntPtr
    Friend Declare Sub delete_fluid_audio_driver Lib "libfluidsynth.so.3" (ByVal driver As IntPtr)
    Friend Declare Function fluid_is_soundfont Lib "libfluidsynth.so.3" (ByVal filename As String) As Integer
    Friend Declare Function fluid_synth_sfload Lib "libfluidsynth.so.3" (ByVal synth As IntPtr, ByVal filename As String, ByVal resetPresets As Integer) As Integer
    Friend Declare Function fluid_synth_program_change Lib "libfluidsynth.so.3" (ByVal synth As IntPtr, ByVal chan As Integer, ByVal prog As Integer) As Integer
    Friend Declare Function fluid_synth_noteon Lib "libfluidsynth.so.3" (ByVal synth As IntPtr, ByVal chan As Integer, ByVal key As Integer, ByVal vel As Integer) As Integer
    Friend Declare Function fluid_synth_noteoff Lib "libfluidsynth.so.3" (ByVal synth As IntPtr, ByVal chan As Integer, ByVal key As Integer) As Integer

    ' Native code does not see Mono's path mapping, so "sounds\gorts.sf2" goes on as
    ' "sounds/gorts.sf2".
    Friend Function NativePath(ByVal path As String) As String
        Return path.Replace("\"c, "/"c)
    End Function
End Module

Public Class Settings
    Friend ReadOnly Handle As IntPtr = new_fluid_settings()

    Public WriteOnly Property AudioDriver() As String
        Set(ByVal value As String)
            fluid_settings_setstr(Handle, "audio.driver", value)
        End Set
    End Property

    Public WriteOnly Property SynthAudioChannels() As Integer
        Set(ByVal value As Integer)
            fluid_settings_setint(Handle, "synth.audio-channels", value)
        End Set
    End Property

    Public WriteOnly Property SynthSampleRate() As Double
        Set(ByVal value As Double)
            fluid_settings_setnum(Handle, "synth.sample-rate", value)
        End Set
    End Property

    ' A change after the synthesizer exists takes effect at once.
    Public WriteOnly Property SynthGain() As Double
        Set(ByVal value As Double)
            fluid_settings_setnum(Handle, "synth.gain", value)
        End Set
    End Property
End Class

Public Class Synthesizer
    Friend ReadOnly Handle As IntPtr

    Public Sub New(ByVal settings As Settings)
        Handle = new_fluid_synth(settings.Handle)
    End Sub

    Public Shared Function IsSoundFont(ByVal path As String) As Boolean
        Return fluid_is_soundfont(NativePath(path)) <> 0
    End Function

    ' Gives the font id, or -1 when the font does not load.
    Public Function SFontLoad(ByVal path As String) As Integer
        Return fluid_synth_sfload(Handle, NativePath(path), 1)
    End Function

    Public Sub ProgChange(ByVal chan As Integer, ByVal prog As Integer)
        fluid_synth_program_change(Handle, chan, prog)
    End Sub

    Public Sub NoteOn(ByVal chan As Integer, ByVal key As Integer, ByVal vel As Integer)
        fluid_synth_noteon(Handle, chan, key, vel)
    End Sub

    Public Sub NoteOff(ByVal chan As Integer, ByVal key As Integer)
        fluid_synth_noteoff(Handle, chan, key)
    End Sub
End Class

Public Class AudioDriver
    Public Sub New(ByVal settings As Settings, ByVal synthesizer As Synthesizer)
        Dim driver As IntPtr = new_fluid_audio_driver(settings.Handle, synthesizer.Handle)
        If driver = IntPtr.Zero Then
            fluid_settings_setstr(settings.Handle, "audio.driver", "file")
            driver = new_fluid_audio_driver(settings.Handle, synthesizer.Handle)
        End If
        If driver <> IntPtr.Zero Then
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() delete_fluid_audio_driver(driver)
        End If
    End Sub
End Class
