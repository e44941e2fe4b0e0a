' Stand-in for the Pridelio.Speech library's settings and voices; the voices are espeak-ng's.
Imports System.Diagnostics

Namespace Pridelio.Speech

    Public Class TTSSetting
        ''' <summary>The Id of a voice.</summary>
        Public Property Voice As String
        ''' <summary>-10 (slowest) to 10 (fastest).</summary>
        Public Property PlaybackRate As Integer = 0
        ''' <summary>Silence after a sentence in percent of its spoken length, 100 to 500.</summary>
        Public Property SilenceFactor As Integer = 150
        Public Property Beep As Boolean
        Public Property Silence As Boolean
        Public Property Bookmarks As Boolean
        Public Property Subtitles As Boolean
        Public Property Text As String
    End Class

    Public Class Voice
        Public Property Name As String
        ''' <summary>The voice file that espeak-ng -v takes.</summary>
        Public Property Id As String
        ''' <summary>-10 (slowest) to 10 (fastest).</summary>
        Public Property Rate As Integer
    End Class

    Public Class DefaultVoiceProvider

        ''' <summary>
        ''' One voice a row of espeak-ng --voices (columns Pty, Language, Age/Gender, VoiceName, File,
        ''' Other Languages).
        ''' </summary>
        Public Function GetAvailableVoices() As Voice()
            Dim start As New ProcessStartInfo("espeak-ng", "--voices") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Dim rows As String()
            Using espeak As Process = Process.Start(start)
                rows = espeak.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                espeak.WaitForExit()
            End Using
            Dim voices As New List(Of Voice)
            For Each row As String In rows.Skip(1)
                Dim columns As String() = row.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                voices.Add(New Voice With {.Name = columns(3), .Id = columns(4)})
            Next
            Return voices.ToArray()
        End Function

    End Class

End Namespace
