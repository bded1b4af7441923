' Stand-in for System.Speech under Mono, speaking through espeak-ng.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks

Namespace Global.System.Speech.Synthesis

    ''' <summary>
    ''' Speaks through espeak-ng into WAV files (there is no sound device): each utterance becomes
    ''' yyyyMMdd-HHmmss-fff-counter.wav, with the spoken text beside it as .txt, in the folder named
    ''' by LAB_SPEECH_DIR (default: speech under the temp folder). Async speech is queued in order, and
    ''' each utterance lasts (State is Speaking) as long as its audio would play.
    ''' </summary>
    Public NotInheritable Class SpeechSynthesizer
        Implements IDisposable

        Private Shared Counter As Integer

        Private _queue As Task = Task.FromResult(0)
        Private _pending As Integer
        Private _rate As Integer

        Public ReadOnly Property Voice As VoiceInfo

        Public Property Rate As Integer
            Get
                Return _rate
            End Get
            Set(value As Integer)
                If value < -10 OrElse value > 10 Then Throw New ArgumentOutOfRangeException("value")
                _rate = value
            End Set
        End Property

        Public ReadOnly Property State As SynthesizerState
            Get
                Return If(_pending > 0, SynthesizerState.Speaking, SynthesizerState.Ready)
            End Get
        End Property

        ''' <summary>
        ''' The espeak-ng voices whose language code is a culture known here, e.g. "English (America)"
        ''' with en-US.
        ''' </summary>
        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            Dim voices As New List(Of InstalledVoice)
            ' Columns: Pty Language Age/Gender VoiceName File Other; the first line is the header.
            For Each line In RunEspeak("--voices", True).Split(ChrW(10)).Skip(1)
                Dim cols = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If cols.Length < 4 Then Continue For
                Try
                    voices.Add(New InstalledVoice(New VoiceInfo(cols(3).Replace("_"c, " "c), New CultureInfo(cols(1)), cols(1))))
                Catch ex As CultureNotFoundException
                End Try
            Next
            Return New ReadOnlyCollection(Of InstalledVoice)(voices)
        End Function

        Public Sub SelectVoice(name As String)
            Dim found = GetInstalledVoices().FirstOrDefault(Function(v) v.VoiceInfo.Name = name)
            If found Is Nothing Then Throw New ArgumentException("Cannot set voice. No matching voice is installed or the voice was disabled.")
            _Voice = found.VoiceInfo
        End Sub

        Public Sub Speak(textToSpeak As String)
            Queue(textToSpeak, False).Wait()
        End Sub

        Public Sub SpeakSsml(textToSpeak As String)
            Queue(textToSpeak, True).Wait()
        End Sub

        Public Function SpeakAsync(textToSpeak As String) As Prompt
            Queue(textToSpeak, False)
            Return New Prompt
        End Function

        Public Function SpeakSsmlAsync(textToSpeak As String) As Prompt
            Queue(textToSpeak, True)
            Return New Prompt
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' Runs the utterance after the ones queued before it; State is Speaking until all are done.
        ''' </summary>
        Private Function Queue(text As String, ssml As Boolean) As Task
            Interlocked.Increment(_pending)
            SyncLock Me
                _queue = _queue.ContinueWith(Sub(t)
                                                 Try
                                                     SpeakToFile(text, ssml)
                                                 Finally
                                                     Interlocked.Decrement(_pending)
                                                 End Try
                                             End Sub)
                Return _queue
            End SyncLock
        End Function

        Private Sub SpeakToFile(text As String, ssml As Boolean)
            Dim folder = Environment.GetEnvironmentVariable("LAB_SPEECH_DIR")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Path.GetTempPath(), "speech")
            Directory.CreateDirectory(folder)
            Dim baseName = Path.Combine(folder, Date.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & Interlocked.Increment(Counter).ToString("000000"))
            File.WriteAllText(baseName & ".txt", text)
            ' Rate -10..10 scales espeak-ng's 175 words per minute by 1/3..3, as SAPI does.
            Dim args = String.Format("-s {0} -w ""{1}.wav"" -f ""{1}.txt""", CInt(175 * 3 ^ (_rate / 10)), baseName)
            If Voice IsNot Nothing Then args = "-v " & Voice.Id & " " & args
            If ssml Then args = "-m " & args
            RunEspeak(args, False)
            ' Speech lasts as long as its audio: the WAV's data after its 44-byte header, at the byte rate at offset 28.
            Dim wav = File.ReadAllBytes(baseName & ".wav")
            Thread.Sleep(CInt((wav.Length - 44) * 1000L \ BitConverter.ToInt32(wav, 28)))
        End Sub

        Private Shared Function RunEspeak(args As String, readOutput As Boolean) As String
            Dim info As New ProcessStartInfo("espeak-ng", args) With {.UseShellExecute = False, .RedirectStandardOutput = readOutput}
            Using p = Process.Start(info)
                Dim output = If(readOutput, p.StandardOutput.ReadToEnd(), "")
                p.WaitForExit()
                Return output
            End Using
        End Function
    End Class

End Namespace
