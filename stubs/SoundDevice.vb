' Stand-in for the sound device, as there is no sound card: what it plays goes in order into one
' 16-bit mono WAV file, and each part takes its playing time unless the stop event is set.
Imports System.IO
Imports System.Threading

Namespace Pridelio.Speech

    Friend Class SoundDevice
        Implements IDisposable

        Private ReadOnly wav As FileStream
        Private ReadOnly stopRequest As WaitHandle
        Private sampleRate As Integer = 22050

        Public Sub New(ByVal path As String, ByVal stopRequest As WaitHandle)
            wav = New FileStream(path, FileMode.Create)
            wav.Write(New Byte(43) {}, 0, 44)
            Me.stopRequest = stopRequest
        End Sub

        Public Sub Play(ByVal pcm As Byte(), ByVal sampleRate As Integer)
            Me.sampleRate = sampleRate
            wav.Write(pcm, 0, pcm.Length)
            stopRequest.WaitOne(CInt(pcm.Length * 500L \ sampleRate))
        End Sub

        ''' <summary>Writes the header, now that the length is known, and closes the file.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dim dataLength As Integer = CInt(wav.Length) - 44
            wav.Position = 0
            Using header As New BinaryWriter(wav)
                header.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
                header.Write(36 + dataLength)
                header.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
                header.Write(16)
                header.Write(CShort(1))
                header.Write(CShort(1))
                header.Write(sampleRate)
                header.Write(sampleRate * 2)
                header.Write(CShort(2))
                header.Write(CShort(16))
                header.Write(Text.Encoding.ASCII.GetBytes("data"))
                header.Write(dataLength)
            End Using
        End Sub

    End Class

End Namespace
