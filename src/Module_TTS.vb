Option Explicit On

Imports System.Windows.Forms
Imports System.Speech.Synthesis

Module Module_TTS

    ''' <summary>
    ''' The one synthesizer that lists the voices and speaks.
    ''' </summary>
    Friend Synth As New SpeechSynthesizer

    Friend Sub ListInstalledVoiceNames(ByVal lv As ListView)
        lv.Items.Clear()
        For Each v As InstalledVoice In Synth.GetInstalledVoices()
            lv.Items.Add(v.VoiceInfo.Name)
        Next
    End Sub

    Friend Sub TTS_SetVoice(ByVal VoiceName As String)
        Synth.SelectVoice(VoiceName)
    End Sub

    ''' <summary>
    ''' -10 (slowest) to 10 (fastest).
    ''' </summary>
    Friend Sub TTS_SetSpeed(ByVal Speed As Integer)
        Synth.Rate = Speed
    End Sub

    ''' <summary>
    ''' 0 to 100.
    ''' </summary>
    Friend Sub TTS_SetVolume(ByVal Volume As Integer)
        Synth.Volume = Volume
    End Sub

    ''' <summary>
    ''' Returns at once; the text is spoken while the form goes on.
    ''' </summary>
    Friend Sub TTS_Speak(ByVal Text As String)
        Synth.SpeakAsync(Text)
    End Sub

    Friend Sub CloseAllSpeechObjects()
        Synth.SpeakAsyncCancelAll()
        Synth.Dispose()
    End Sub

End Module
