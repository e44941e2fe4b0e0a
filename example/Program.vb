' Does a calling program's part: opens the dialog on new settings and prints what its events bring.
Imports System.Windows.Forms
Imports Pridelio.Speech
Imports TTSSettings

Module Program

    Sub Main(ByVal args As String())
        ' Starting from Nothing lets the dialog open on new settings. True leaves the bookmark and
        ' subtitle boxes usable; the tests expect False to disable them.
        Dim settings As TTSSetting = Nothing
        Dim dialog As New frmTTSSettings(settings, True, Environment.CurrentDirectory)
        ' The first command-line argument picks the culture, with "en" as the default.
        dialog.CultureChanged(If(args.Length > 0, args(0), "en"))
        AddHandler dialog.eSettingsChanged, AddressOf SettingsChanged
        AddHandler dialog.eSpeechGenerationRequest, Sub(text) Console.WriteLine("Text: " & text)
        dialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' The ByRef parameter matches the signature of the dialog's settings event.
    ''' </summary>
    Sub SettingsChanged(ByRef settings As TTSSetting)
        Console.WriteLine("Voice: {0}, PlaybackRate: {1}, SilenceFactor: {2}, Beep: {3}, Silence: {4}, Bookmarks: {5}, Subtitles: {6}, Text: {7}",
                          settings.Voice, settings.PlaybackRate, settings.SilenceFactor, settings.Beep, settings.Silence, settings.Bookmarks, settings.Subtitles, settings.Text)
    End Sub

End Module
