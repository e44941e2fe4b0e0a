' Stand-in for the Pridelio.Speech library's player: espeak-ng speaks each sentence, and the
' SoundDevice stand-in plays it.
Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace Pridelio.Speech

    Public Class TextToSpeech

        Public Delegate Sub SpeechProgressHandler(ByVal args As SpeechProgressEventArgs)
        Public Delegate Sub SpeechCompletedHandler(ByVal args As SpeechCompletedEventArgs)

        Public Class SpeechProgressEventArgs
        End Class

        Public Class SpeechCompletedEventArgs
        End Class

        Public Voice As Voice
        Public bBeep As Boolean
        Public bSilence As Boolean
        ''' <summary>Silence after a sentence in percent of its spoken length.</summary>
        Public iSilenceRatio As Integer = 150

        Private ReadOnly stopRequest As New ManualResetEvent(False)

        ''' <summary>
        ''' Returns at once. A background thread speaks the text sentence by sentence, calling
        ''' progress before each, and calls completed once when done or stopped.
        ''' </summary>
        Public Sub PlayTextAsync(ByVal text As String, ByVal progress As SpeechProgressHandler, ByVal completed As SpeechCompletedHandler)
            Dim player As New Thread(Sub() Play(text, progress, completed))
            player.IsBackground = True
            player.Start()
        End Sub

        ''' <summary>Ends the speaking before the next part plays out.</summary>
        Public Sub StopAsyncPlayText()
            stopRequest.Set()
        End Sub

        Private Sub Play(ByVal text As String, ByVal progress As SpeechProgressHandler, ByVal completed As SpeechCompletedHandler)
            Using device As New SoundDevice(Path.Combine(Path.GetTempPath(), "TextToSpeech.wav"), stopRequest)
                For Each sentence As String In Regex.Split(text, "(?<=[.!?])\s+").Where(Function(part) part.Trim() <> "")
                    If stopRequest.WaitOne(0) Then Exit For
                    progress(New SpeechProgressEventArgs())
                    Dim wav As Byte() = Speak(sentence)
                    Dim sampleRate As Integer = BitConverter.ToInt32(wav, 24)
                    Dim speech As Byte() = wav.Skip(44).ToArray()
                    device.Play(speech, sampleRate)
                    If bBeep Then device.Play(Beep(sampleRate), sampleRate)
                    If bSilence Then device.Play(New Byte((speech.Length * iSilenceRatio \ 200) * 2 - 1) {}, sampleRate)
                Next
            End Using
            completed(New SpeechCompletedEventArgs())
        End Sub

        ''' <summary>
        ''' espeak-ng's WAV of the sentence, 16-bit mono behind a 44-byte header. Rate 0 is espeak-ng's
        ''' default of 175 words a minute; each step of 10 halves or doubles it.
        ''' </summary>
        Private Function Speak(ByVal sentence As String) As Byte()
            Dim wordsPerMinute As Integer = CInt(175 * Math.Pow(2, Voice.Rate / 10.0))
            Dim start As New ProcessStartInfo("espeak-ng", "-b 1 --stdin --stdout -v " & Voice.Id & " -s " & wordsPerMinute) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
            Using espeak As Process = Process.Start(start), wav As New MemoryStream()
                Dim input As Byte() = Text.Encoding.UTF8.GetBytes(sentence)
                espeak.StandardInput.BaseStream.Write(input, 0, input.Length)
                espeak.StandardInput.Close()
                espeak.StandardOutput.BaseStream.CopyTo(wav)
                espeak.WaitForExit()
                Return wav.ToArray()
            End Using
        End Function

        ''' <summary>A fifth of a second of 880 Hz at a quarter of full volume.</summary>
        Private Shared Function Beep(ByVal sampleRate As Integer) As Byte()
            Dim samples As Integer = sampleRate \ 5
            Dim pcm(samples * 2 - 1) As Byte
            For i As Integer = 0 To samples - 1
                Dim sample As Short = CShort(8192 * Math.Sin(2 * Math.PI * 880 * i / sampleRate))
                BitConverter.GetBytes(sample).CopyTo(pcm, i * 2)
            Next
            Return pcm
        End Function

    End Class

End Namespace
