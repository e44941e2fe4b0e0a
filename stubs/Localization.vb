' Stand-in for the StudentLocalization library: a translation is a UTF-8 file <name>.<culture>.txt
' in the folder given to Init, one KEY=text line a string.
Imports System.IO

Namespace StudentLocalization

    Public Class Localization

        Private name As String
        Private folder As String
        Private cultureName As String
        Private ReadOnly strings As New Dictionary(Of String, String)

        Public Sub Init(ByVal name As String, ByVal folder As String)
            Me.name = name
            Me.folder = folder
        End Sub

        ''' <summary>
        ''' Setting it loads that culture's file; without one, every key gives its default text.
        ''' </summary>
        Public Property Culture As String
            Get
                Return cultureName
            End Get
            Set(value As String)
                cultureName = value
                strings.Clear()
                Dim file As String = Path.Combine(folder, name & "." & value & ".txt")
                If Not IO.File.Exists(file) Then Return
                For Each line As String In IO.File.ReadAllLines(file, Text.Encoding.UTF8)
                    Dim equals As Integer = line.IndexOf("="c)
                    If equals > 0 Then strings(line.Substring(0, equals)) = line.Substring(equals + 1)
                Next
            End Set
        End Property

        Public Function GetString(ByVal key As String, ByVal defaultText As String) As String
            Dim text As String = Nothing
            Return If(strings.TryGetValue(key, text), text, defaultText)
        End Function

    End Class

End Namespace
