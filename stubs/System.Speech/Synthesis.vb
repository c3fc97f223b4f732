' Stand-in for System.Speech.Synthesis (Windows only; Mono has no System.Speech).
' Speech is handed to Debian's espeak-ng: GetInstalledVoices lists the voices `espeak-ng --voices` prints
' (none when espeak-ng is absent), SelectVoice picks one of them by name, and SpeakSsmlAsync passes the
' SSML to espeak-ng (-m, markup) in the background, one prompt after another; with a voice selected, the
' SSML's xml:lang is left out, as espeak-ng would follow it over the voice. These machines have no sound
' device, so the speech is written to <temp folder>/System.Speech.<process id>.wav (espeak-ng -w).
' SpeakAsyncCancelAll drops the queued prompts and kills the running espeak-ng.

Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading.Tasks

Namespace System.Speech.Synthesis

    Public Class VoiceInfo
        Private ReadOnly _name As String
        Friend ReadOnly EspeakVoice As String   ' the voice file espeak-ng's -v takes, for example gmw/en-US

        Friend Sub New(name As String, espeakVoice As String)
            _name = name
            Me.EspeakVoice = espeakVoice
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
    End Class

    Public Class InstalledVoice
        Private ReadOnly _info As VoiceInfo

        Friend Sub New(info As VoiceInfo)
            _info = info
        End Sub

        Public ReadOnly Property VoiceInfo As VoiceInfo
            Get
                Return _info
            End Get
        End Property
    End Class

    ''' <summary>A queued or spoken SSML prompt.</summary>
    Public Class Prompt
        Friend ReadOnly Ssml As String
        Friend Sub New(ssml As String)
            Me.Ssml = ssml
        End Sub
    End Class

    Public NotInheritable Class SpeechSynthesizer
        Implements IDisposable

        Private Const Espeak As String = "espeak-ng"
        Private ReadOnly _gate As New Object()
        Private _queue As Task = Task.FromResult(0)  ' the last queued prompt; the next one runs after it
        Private _generation As Integer               ' raised by SpeakAsyncCancelAll: older prompts are dropped
        Private _running As Process
        Private _voice As String                     ' Nothing: espeak-ng's default voice

        Public Sub New()
        End Sub

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            Return New ReadOnlyCollection(Of InstalledVoice)(ReadVoices().Select(Function(v) New InstalledVoice(v)).ToList())
        End Function

        Public Sub SelectVoice(name As String)
            Dim found = ReadVoices().FirstOrDefault(Function(v) v.Name = name)
            If found Is Nothing Then
                Throw New ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.", "name")
            End If
            _voice = found.EspeakVoice
        End Sub

        Public Function SpeakSsmlAsync(textToSpeak As String) As Prompt
            If textToSpeak Is Nothing Then Throw New ArgumentNullException("textToSpeak")
            Dim p As New Prompt(textToSpeak)
            SyncLock _gate
                Dim generation = _generation
                Dim voice = _voice
                _queue = _queue.ContinueWith(Sub(t) Speak(p, voice, generation))
            End SyncLock
            Return p
        End Function

        Public Sub SpeakAsyncCancelAll()
            SyncLock _gate
                _generation += 1
                If _running IsNot Nothing Then
                    Try
                        _running.Kill()
                    Catch ex As Exception   ' it has just exited
                    End Try
                End If
            End SyncLock
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SpeakAsyncCancelAll()
        End Sub

        ''' <summary>The file the speech is written to (there is no sound device).</summary>
        Friend Shared ReadOnly Property WavePath As String
            Get
                Return Path.Combine(Path.GetTempPath(), "System.Speech." & Process.GetCurrentProcess().Id & ".wav")
            End Get
        End Property

        ' Runs on the queue: one espeak-ng at a time, skipped when cancelled since it was queued.
        Private Sub Speak(p As Prompt, voice As String, generation As Integer)
            Dim proc As Process = Nothing
            Dim args = "-m -b 1 --stdin -w """ & WavePath & """" & If(voice Is Nothing, "", " -v """ & voice & """")
            Try
                SyncLock _gate
                    If generation <> _generation Then Return
                    proc = Process.Start(New ProcessStartInfo(Espeak, args) With {
                        .UseShellExecute = False, .RedirectStandardInput = True, .CreateNoWindow = True})
                    _running = proc
                End SyncLock
                Dim ssml = If(voice Is Nothing, p.Ssml, Regex.Replace(p.Ssml, "\sxml:lang\s*=\s*(""[^""]*""|'[^']*')", ""))
                Dim bytes = New UTF8Encoding(False).GetBytes(ssml)
                proc.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
                proc.StandardInput.Close()
                proc.WaitForExit()
            Catch ex As Exception
                ' espeak-ng is absent or was killed while reading its input: the prompt is not spoken.
            Finally
                SyncLock _gate
                    _running = Nothing
                End SyncLock
                If proc IsNot Nothing Then proc.Dispose()
            End Try
        End Sub

        ' The voices `espeak-ng --voices` prints: Pty Language Age/Gender VoiceName File [Other Languages].
        Private Shared Function ReadVoices() As List(Of VoiceInfo)
            Dim voices As New List(Of VoiceInfo)
            Try
                Using proc = Process.Start(New ProcessStartInfo(Espeak, "--voices") With {
                        .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True})
                    Dim lines = proc.StandardOutput.ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    proc.WaitForExit()
                    For Each line In lines.Skip(1)
                        Dim fields = line.Split({" "c, ControlChars.Tab, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
                        If fields.Length >= 5 Then voices.Add(New VoiceInfo(fields(3), fields(4)))
                    Next
                End Using
            Catch ex As Exception
                ' espeak-ng is not installed: no voices.
            End Try
            Return voices
        End Function
    End Class

End Namespace
