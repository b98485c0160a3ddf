' Stand-in for System.Speech, the Windows part that Mono does not have, holding only the members
' that TeldeDor's Module_TTS calls. The installed voices are those that Debian's espeak-ng lists,
' and speaking starts espeak-ng. As these machines have no sound card, each spoken text is also
' written as a line on standard output with its voice, rate and volume.
Imports System.Collections.ObjectModel

Namespace Global.System.Speech.Synthesis

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        ' espeak-ng's voice file, which its -v option takes; the names hold characters that it does not.
        Friend ReadOnly File As String

        Friend Sub New(ByVal Name As String, ByVal File As String)
            Me.Name = Name
            Me.File = File
        End Sub
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo

        Friend Sub New(ByVal Info As VoiceInfo)
            VoiceInfo = Info
        End Sub
    End Class

    Public Class SpeechSynthesizer
        Implements IDisposable

        ''' <summary>-10 to 10; 0 is espeak-ng's normal speed.</summary>
        Public Property Rate As Integer
        ''' <summary>0 to 100, espeak-ng's amplitude.</summary>
        Public Property Volume As Integer = 100
        Public ReadOnly Property Voice As VoiceInfo
        Private ReadOnly Voices As New List(Of InstalledVoice)
        Private ReadOnly Speaking As New List(Of Process)

        Public Sub New()
            Dim info As New ProcessStartInfo("espeak-ng", "--voices") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using p As Process = Process.Start(info)
                ' Columns: Pty, Language, Age/Gender, VoiceName, File, Other Languages; a header line first.
                For Each line As String In p.StandardOutput.ReadToEnd().Split(ChrW(10)).Skip(1)
                    Dim c() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If c.Length >= 5 Then Voices.Add(New InstalledVoice(New VoiceInfo(c(3), c(4))))
                Next
                p.WaitForExit()
            End Using
            If Voices.Count > 0 Then _Voice = Voices(0).VoiceInfo
        End Sub

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            Return Voices.AsReadOnly()
        End Function

        Public Sub SelectVoice(ByVal name As String)
            Dim v As InstalledVoice = Voices.Find(Function(i) i.VoiceInfo.Name = name)
            If v Is Nothing Then Throw New ArgumentException("No installed voice is named " & name, NameOf(name))
            _Voice = v.VoiceInfo
        End Sub

        Public Sub SpeakAsync(ByVal textToSpeak As String)
            Console.WriteLine("Speaking """ & textToSpeak & """ voice=" & Voice.Name & " rate=" & Rate & " volume=" & Volume)
            ' espeak-ng's normal speed is 175 words a minute; 10 steps of Rate double or halve it.
            Dim WordsPerMinute As Integer = CInt(175 * 2 ^ (Rate / 10))
            Speaking.RemoveAll(Function(p) p.HasExited)
            Speaking.Add(Process.Start(New ProcessStartInfo("espeak-ng",
                "-v " & Voice.File & " -s " & WordsPerMinute & " -a " & Volume & " """ & textToSpeak & """") With {.UseShellExecute = False}))
        End Sub

        Public Sub SpeakAsyncCancelAll()
            For Each p As Process In Speaking
                If Not p.HasExited Then p.Kill()
            Next
            Speaking.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SpeakAsyncCancelAll()
        End Sub
    End Class

End Namespace
