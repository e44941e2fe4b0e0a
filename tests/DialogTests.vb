' Drives the dialog as its caller and its user would: shows it, finds controls by name and clicks.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Pridelio.Speech
Imports TTSSettings
Imports Xunit

Public Class DialogTests

    ''' <summary>
    ''' Shows the dialog without blocking and pumps pending messages once, so its controls can be
    ''' read at once. Because settings is passed ByRef, a settings object that the constructor
    ''' assigns reaches the caller's variable. NextSavesTheControlsThenRequestsSpeechAndCloses
    ''' depends on this: it passes Nothing and later reads settings.Voice.
    ''' </summary>
    Private Shared Function Open(ByRef settings As TTSSetting, Optional ByVal mffOptionsEnabled As Boolean = True) As frmTTSSettings
        Dim dialog As New frmTTSSettings(settings, mffOptionsEnabled, Path.GetTempPath())
        dialog.CultureChanged("en")
        dialog.Show()
        Application.DoEvents()
        Return dialog
    End Function

    ''' <summary>
    ''' Searches every nested control and takes the first match by name. An unknown name gives an
    ''' empty array, so index 0 throws; a control of another type makes CType throw.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal dialog As Form, ByVal name As String) As T
        Return CType(dialog.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Runs the dialog's messages until the condition holds or the time is up.</summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        ' The condition is checked before any wait, so a condition that already holds returns True
        ' at once. Each round pumps the dialog's messages so its controls can change, then sleeps
        ' 10 ms. With a condition that never holds, the method is a delay that keeps the dialog
        ' responsive.
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If clock.Elapsed.TotalSeconds > seconds Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    <Fact>
    Public Sub OpensWithStoredSettings()
        Dim stored As New TTSSetting With {.Voice = "gmw/en", .PlaybackRate = 3, .SilenceFactor = 200, .Beep = True,
            .Silence = True, .Bookmarks = True, .Subtitles = True, .Text = "Stored text."}
        ' False turns the bookmark and subtitle options off, although the stored settings have
        ' them on.
        Dim dialog As frmTTSSettings = Open(stored, False)

        Dim voices As ComboBox = Find(Of ComboBox)(dialog, "cboVoices")
        Assert.True(voices.Items.Count > 1)
        ' The selected value is compared with a voice Id, so the list's values are Ids rather than
        ' names.
        Assert.Equal("gmw/en", voices.SelectedValue)
        Assert.Equal(3, Find(Of TrackBar)(dialog, "tbPlaybackRate").Value)
        Assert.Equal(200, Find(Of TrackBar)(dialog, "tbSilenceRatio").Value)
        Assert.True(Find(Of CheckBox)(dialog, "chkAddBeep").Checked)
        Assert.True(Find(Of CheckBox)(dialog, "chkTTSSilence").Checked)
        Assert.Equal("Stored text.", Find(Of RichTextBox)(dialog, "tbText").Text)
        ' With the options off, both boxes stay unchecked and disabled whatever was stored.
        For Each name As String In {"chkAutomaticBookmarks", "chkAutomaticSubtitles"}
            Assert.False(Find(Of CheckBox)(dialog, name).Checked)
            Assert.False(Find(Of CheckBox)(dialog, name).Enabled)
        Next
        dialog.Close()
    End Sub

    <Fact>
    Public Sub CultureChangedTakesTheCultureFileElseTheDefaultTexts()
        ' Each translation line is KEY=text in a file named <name>.<culture>.txt. Only TTS_NEXT is
        ' given here, so every other text must fall back to its English default.
        Dim translation As String = Path.Combine(Application.StartupPath, "StudyLocalization.xx.txt")
        File.WriteAllLines(translation, {"TTS_NEXT=Weiter"})
        Try
            Dim dialog As frmTTSSettings = Open(New TTSSetting())
            dialog.CultureChanged("xx")
            Assert.Equal("Weiter", Find(Of Button)(dialog, "btnNext").Text)
            Assert.Equal("Cancel", Find(Of Button)(dialog, "btnCancel").Text)
            Dim openButton As Button = Find(Of Button)(dialog, "btnOpen")
            Assert.Equal("Open text file...", openButton.Text)
            Assert.Equal("Speech rate", Find(Of Label)(dialog, "lblRate").Text)
            ' The Paste button follows the Open button's new width with a 5-pixel gap.
            Assert.Equal(openButton.Right + 5, Find(Of Button)(dialog, "btnPaste").Left)
            dialog.Close()
        Finally
            ' Deleting in Finally keeps the file from affecting later runs, even when an assertion
            ' fails.
            File.Delete(translation)
        End Try
    End Sub

    <Fact>
    Public Sub PasteFillsAnEmptyBoxFromButtonAndContextMenu()
        Dim dialog As frmTTSSettings = Open(New TTSSetting())
        Dim text As RichTextBox = Find(Of RichTextBox)(dialog, "tbText")
        Clipboard.SetText("From the clipboard.")

        Find(Of Button)(dialog, "btnPaste").PerformClick()
        Assert.Equal("From the clipboard.", text.Text)

        ' Emptying the box first shows that the first context menu item fills it again by itself.
        text.Text = ""
        text.ContextMenuStrip.Items(0).PerformClick()
        Assert.Equal("From the clipboard.", text.Text)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub OpenReadsATextFileWithoutAByteOrderMarkAsUtf8()
        Dim textFile As String = Path.Combine(Path.GetTempPath(), "Speech text.txt")
        ' UTF8Encoding(False) writes no byte order mark, so the ü and ß come back intact only if
        ' the file is read as UTF-8.
        File.WriteAllText(textFile, "1+1=2, C++ und Grüße.", New System.Text.UTF8Encoding(False))
        Dim dialog As frmTTSSettings = Open(New TTSSetting())
        ' Enters the path in the file dialog once it is up, and accepts it.
        Dim answer As New Windows.Forms.Timer With {.Interval = 500}
        ' The timer ticks from the message loop that the modal file dialog runs, so it fires while
        ' btnOpen's click is still blocked. Stopping it first keeps it to one answer, and the most
        ' recently opened form is taken to be the file dialog.
        AddHandler answer.Tick, Sub()
                                    answer.Stop()
                                    Dim fileDialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                    fileDialog.Controls.OfType(Of ComboBox)().First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = textFile
                                    fileDialog.AcceptButton.PerformClick()
                                End Sub
        answer.Start()

        ' PerformClick returns only after the file dialog closes, so the text can be checked at
        ' once.
        Find(Of Button)(dialog, "btnOpen").PerformClick()
        Assert.Equal("1+1=2, C++ und Grüße.", Find(Of RichTextBox)(dialog, "tbText").Text)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub PreviewPlaysToItsEndThenGivesTheControlsBack()
        Dim dialog As frmTTSSettings = Open(New TTSSetting With {.Text = "One sentence. And another.", .Silence = True})
        Dim play As Button = Find(Of Button)(dialog, "btnPlay")
        Dim nextButton As Button = Find(Of Button)(dialog, "btnNext")

        play.PerformClick()
        ' While playing, the button offers Stop and Next is disabled.
        Assert.Equal("Stop", play.Text)
        Assert.False(nextButton.Enabled)
        Assert.True(WaitFor(Function() nextButton.Enabled, 30))
        Assert.Equal("Play", play.Text)

        ' Silence is on at 150%, so the recording ends in more than a second of silence.
        Dim wav As Byte() = File.ReadAllBytes(Path.Combine(Path.GetTempPath(), "TextToSpeech.wav"))
        ' Offset 28 holds the byte rate, sample rate times 2 for 16-bit mono. At 22050 Hz this is
        ' 44100 bytes a second. A 1-second last sentence is 44100 bytes, and at 150% it is
        ' followed by (44100*150\200)*2 = 66150 zero bytes, which is 1.5 seconds.
        Dim oneSecond As Integer = BitConverter.ToInt32(wav, 28)
        ' Counts the zero bytes at the end of the data, after the 44-byte header.
        Assert.True(wav.Skip(44).Reverse().TakeWhile(Function(b) b = 0).Count() > oneSecond)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub StopEndsThePreviewEarly()
        ' Ten sentences are enough that a stop after one second still falls in the middle of
        ' playback.
        Dim longText As String = String.Join(" ", Enumerable.Repeat("This sentence takes a while to say.", 10))
        Dim dialog As frmTTSSettings = Open(New TTSSetting With {.Text = longText})
        Dim play As Button = Find(Of Button)(dialog, "btnPlay")
        Dim nextButton As Button = Find(Of Button)(dialog, "btnNext")

        play.PerformClick()
        WaitFor(Function() False, 1)
        play.PerformClick()
        ' Until playback reports it has ended, the button shows Stopping... and cannot be clicked.
        Assert.Equal("Stopping...", play.Text)
        Assert.False(play.Enabled)
        ' The stop event cuts short the part that is playing, and no later sentence starts. The 3
        ' seconds leave time for the sentence already being generated.
        Assert.True(WaitFor(Function() play.Enabled AndAlso nextButton.Enabled, 3))
        Assert.Equal("Play", play.Text)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub EmptyTextPlaysNothing()
        Dim dialog As frmTTSSettings = Open(New TTSSetting())
        Dim play As Button = Find(Of Button)(dialog, "btnPlay")

        play.PerformClick()
        ' Nothing starts, so the button is back to Play right after the click, with no wait.
        Assert.Equal("Play", play.Text)
        Assert.True(play.Enabled)
        Assert.True(Find(Of Button)(dialog, "btnNext").Enabled)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub SilenceCheckBoxEnablesTheSliderThatSnapsToFives()
        Dim dialog As frmTTSSettings = Open(New TTSSetting())
        Dim silence As CheckBox = Find(Of CheckBox)(dialog, "chkTTSSilence")
        Dim ratio As TrackBar = Find(Of TrackBar)(dialog, "tbSilenceRatio")
        ' The slider stays disabled until the silence box is checked; new settings start
        ' unchecked.
        Assert.False(ratio.Enabled)

        silence.Checked = True
        Assert.True(ratio.Enabled)
        Assert.EndsWith("(150%)", silence.Text)

        ' Values move up to the next multiple of five: 152 becomes 155, not the nearer 150.
        ratio.Value = 152
        Assert.Equal(155, ratio.Value)
        Assert.EndsWith("(155%)", silence.Text)
        ratio.Value = 498
        Assert.Equal(500, ratio.Value)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub AdvancedTogglesBetweenTheOpenedHeightAndTaller()
        Dim dialog As frmTTSSettings = Open(New TTSSetting())
        Dim advanced As Button = Find(Of Button)(dialog, "btnAdvanced")
        ' The first click makes the dialog taller, and the second restores exactly this height.
        Dim opened As Integer = dialog.Height

        advanced.PerformClick()
        Assert.True(dialog.Height > opened)
        advanced.PerformClick()
        Assert.Equal(opened, dialog.Height)
        dialog.Close()
    End Sub

    <Fact>
    Public Sub NextSavesTheControlsThenRequestsSpeechAndCloses()
        Dim settings As TTSSetting = Nothing
        ' The variable starts as Nothing and is filled through Open's ByRef parameter.
        Dim dialog As frmTTSSettings = Open(settings)
        Dim events As New List(Of String)
        AddHandler dialog.eSettingsChanged, Sub(ByRef changed As TTSSetting) events.Add("settings " & changed.Text)
        AddHandler dialog.eSpeechGenerationRequest, Sub(text) events.Add("speech " & text)

        Find(Of RichTextBox)(dialog, "tbText").Text = "Say this."
        Find(Of TrackBar)(dialog, "tbPlaybackRate").Value = -4
        Find(Of CheckBox)(dialog, "chkAddBeep").Checked = True
        Find(Of CheckBox)(dialog, "chkAutomaticSubtitles").Checked = True
        Find(Of ComboBox)(dialog, "cboVoices").SelectedValue = "gmw/en"
        Find(Of Button)(dialog, "btnNext").PerformClick()

        ' The settings event comes before the speech request, and both carry the text.
        Assert.Equal({"settings Say this.", "speech Say this."}, events)
        Assert.Equal("gmw/en", settings.Voice)
        Assert.Equal(-4, settings.PlaybackRate)
        Assert.True(settings.Beep)
        Assert.True(settings.Subtitles)
        Assert.False(settings.Bookmarks)
        ' Next closes the form; a form opened with Show is disposed when it closes.
        Assert.True(dialog.IsDisposed)
    End Sub

    <Fact>
    Public Sub CancelClosesWithoutEventOrChange()
        ' Cancel must leave this object unchanged and raise neither event.
        Dim settings As New TTSSetting With {.Text = "Kept."}
        Dim dialog As frmTTSSettings = Open(settings)
        Dim raised As Boolean = False
        AddHandler dialog.eSettingsChanged, Sub(ByRef changed As TTSSetting) raised = True
        AddHandler dialog.eSpeechGenerationRequest, Sub(text) raised = True

        Find(Of RichTextBox)(dialog, "tbText").Text = "Changed."
        Find(Of CheckBox)(dialog, "chkAddBeep").Checked = True
        Find(Of Button)(dialog, "btnCancel").PerformClick()

        Assert.False(raised)
        Assert.Equal("Kept.", settings.Text)
        Assert.False(settings.Beep)
        Assert.True(dialog.IsDisposed)
    End Sub

End Class
