' A settings dialog for text-to-speech: the user picks a voice, speech rate, beep and silence
' options and the text to speak, can preview it, and the result goes back to the owner through two
' events. The constructor stores a settings object, Load copies it into the controls, and
' UpdateTTSSettings writes the controls back into that same object. Next then raises
' eSettingsChanged before eSpeechGenerationRequest. The preview is tracked by speechPlayer: Play
' starts it with most controls disabled, and textToSpeech_Completed, moved onto the UI thread,
' clears the player and re-enables them. The form opens collapsed, and the Advanced button toggles
' the extra height that shows the silence slider.
Imports System.Text
Imports System.IO
Imports Pridelio.Speech
Imports StudentLocalization

Public Class frmTTSSettings

#Region "Fields"

    ''' <summary>
    ''' Raised by Next with the text box contents, after eSettingsChanged has already reported the
    ''' updated settings.
    ''' </summary>
    Public Event eSpeechGenerationRequest(text As String)
    ''' <summary>
    ''' Passed by reference with the speechSettings field, so a handler that assigns the parameter
    ''' replaces the object this form holds.
    ''' </summary>
    Public Event eSettingsChanged(ByRef settings As TTSSetting)

    ''' <summary>
    ''' Not Nothing exactly while a preview is playing or stopping; Play, the completion callback
    ''' and FormClosing all decide what to do from this.
    ''' </summary>
    Private speechPlayer As Pridelio.Speech.TextToSpeech = Nothing
    ''' <summary>
    ''' The same object the caller passed in. UpdateTTSSettings changes it in place, so the caller
    ''' sees the edits even without handling eSettingsChanged.
    ''' </summary>
    Private speechSettings As Pridelio.Speech.TTSSetting = Nothing
    ''' <summary>
    ''' When False, the bookmark and subtitle boxes stay disabled and unchecked, so both settings
    ''' are saved as False.
    ''' </summary>
    Private mffOptionsEnabled As Boolean = False
    Private fileOpenPath As String = Nothing
    Dim LOCAL As New Localization

#End Region

#Region "Constructors"

    ''' <summary>
    ''' If settings is Nothing, a new TTSSetting is created and assigned back through the ByRef
    ''' parameter, so the caller and this form end up sharing one object.
    ''' </summary>
    Public Sub New(ByRef settings As Pridelio.Speech.TTSSetting, ByVal mffOptionsEnabled As Boolean, ByVal fileOpenPath As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.mffOptionsEnabled = mffOptionsEnabled
        Me.fileOpenPath = fileOpenPath
        If (Not settings Is Nothing) Then
            Me.speechSettings = settings
        Else
            settings = New Pridelio.Speech.TTSSetting
            Me.speechSettings = settings
        End If

    End Sub

    ''' <summary>
    ''' Runs only the designer setup, so speechSettings and fileOpenPath keep their defaults and the
    ''' silence and mff options are not set.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Event handlers"

    Private Sub frmTTSSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.BackColor = Color.FromArgb(35, 39, 43)
        lblRate.ForeColor = Color.FromArgb(204, 204, 204)
        lblVoiceSelection.ForeColor = lblRate.ForeColor
        chkAutomaticBookmarks.ForeColor = lblRate.ForeColor
        chkAutomaticSubtitles.ForeColor = lblRate.ForeColor
        chkAddBeep.ForeColor = lblRate.ForeColor
        chkTTSSilence.ForeColor = lblRate.ForeColor
        PanelRateTBDefault.BackColor = lblRate.ForeColor
        lblRateFaster.ForeColor = lblRate.ForeColor
        lblRateSlower.ForeColor = lblRate.ForeColor
        lblRateDefault.ForeColor = lblRate.ForeColor
        PanelRateTBDefault.Width = 2
        PanelSilenceTBDefault.BackColor = lblRate.ForeColor
        lblSilenceDefault.ForeColor = lblRate.ForeColor
        lblSilenceMax.ForeColor = lblRate.ForeColor
        lblSilenceMin.ForeColor = lblRate.ForeColor
        PanelSilenceTBDefault.Width = 2

        ' Starts collapsed: the form ends 45 logical units below the Advanced button, and Next and
        ' Cancel share its row. btnAdvanced_Click uses the same formula to tell the two states
        ' apart.
        Me.Height = btnAdvanced.Location.Y + btnAdvanced.Height + LogicalToDeviceUnits(45)
        btnNext.Location = New Point(btnNext.Location.X, btnAdvanced.Location.Y)
        btnCancel.Location = New Point(btnCancel.Location.X, btnAdvanced.Location.Y)

        ' Each voice becomes a row holding its display Name and its Id. The combo shows the name,
        ' and SelectedValue yields the Id used by Play and by UpdateTTSSettings.
        Dim table As DataTable = New DataTable()
        table.Columns.Add("Display")
        table.Columns.Add("Value")

        With speechPlayer

            Dim voiceProvider As DefaultVoiceProvider = New DefaultVoiceProvider()
            Dim voices As Voice() = voiceProvider.GetAvailableVoices()

            For Each availableVoice In voices
                table.Rows.Add(availableVoice.Name, availableVoice.Id)
            Next

            'adding data to the combo
            cboVoices.DataSource = table
            cboVoices.DisplayMember = "Display"
            cboVoices.ValueMember = "Value"

            ' The saved setting holds a voice Id, which is matched against the Value column.
            If (Not speechSettings.Voice Is Nothing) Then
                cboVoices.SelectedValue = speechSettings.Voice
            End If

            cboVoices.Visible = True
            ' TrackBar.Value throws ArgumentOutOfRangeException if the saved rate or silence
            ' factor lies outside the slider's Minimum and Maximum.
            tbPlaybackRate.Value = speechSettings.PlaybackRate
            tbSilenceRatio.Value = speechSettings.SilenceFactor

            'Beep and silence added for v3
            chkAddBeep.Enabled = True
            chkTTSSilence.Enabled = True
            chkAddBeep.Checked = speechSettings.Beep
            chkTTSSilence.Checked = speechSettings.Silence
            tbSilenceRatio.Enabled = chkTTSSilence.Checked

            ' The silence slider moves in steps of 5, and tbSilenceRatio_ValueChanged rounds any
            ' other value up to a multiple of this SmallChange.
            tbSilenceRatio.SmallChange = 5
            tbSilenceRatio.LargeChange = 20
            tbSilenceRatio.TickFrequency = 20

            ' The label is set again here because a ValueChanged raised by the assignment above
            ' always appends the percentage, even when silence is off.
            If chkTTSSilence.Checked Then
                chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence") & " (" & tbSilenceRatio.Value & "%)"
            Else
                chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence")
            End If

            ' When the options are disabled, the boxes are also unchecked rather than showing the
            ' saved values.
            If (mffOptionsEnabled) Then

                chkAutomaticBookmarks.Enabled = True
                chkAutomaticSubtitles.Enabled = True
                chkAutomaticBookmarks.Checked = speechSettings.Bookmarks
                chkAutomaticSubtitles.Checked = speechSettings.Subtitles

            Else

                chkAutomaticBookmarks.Enabled = False
                chkAutomaticSubtitles.Enabled = False
                chkAutomaticBookmarks.Checked = False
                chkAutomaticSubtitles.Checked = False

            End If

            tbText.Text = speechSettings.Text

        End With

    End Sub

    ''' <summary>
    ''' Mono's Windows Forms lacks Control.LogicalToDeviceUnits, so Load would throw
    ''' MissingMethodException there. This scales the same way, by the form's current DPI over 96.
    ''' </summary>
    Private Shadows Function LogicalToDeviceUnits(ByVal value As Integer) As Integer
        Return CInt(value * CurrentAutoScaleDimensions.Width / 96)
    End Function

    ''' <summary>
    ''' Lays out the sliders from current label widths: Slower sits 20 px right of the rate caption,
    ''' the slider 5 px after it, the rate marker and its centred Default label in the middle, and
    ''' Faster 5 px past the slider's right edge.
    ''' </summary>
    Private Sub setTrackbarControlHorizontalLocations()
        lblRateSlower.Location = New Point(lblRate.Left + 20, lblRateSlower.Top)
        tbPlaybackRate.Location = New Point(lblRateSlower.Left + lblRateSlower.Width + 5, tbPlaybackRate.Top)
        ' The rate marker sits 10/20 of the slider width from its left edge, at rate 0; a 420 px
        ' slider puts it 210 px in.
        PanelRateTBDefault.Location = New Point((tbPlaybackRate.Left + ((tbPlaybackRate.Width / 20.0) * 10.0)), tbPlaybackRate.Top)
        lblRateDefault.Location = New Point((PanelRateTBDefault.Left - (lblRateDefault.Width / 2)), PanelRateTBDefault.Top - lblRateDefault.Height)
        lblRateFaster.Location = New Point(tbPlaybackRate.Left + tbPlaybackRate.Width + 5, lblRateFaster.Top)

        ' The silence slider takes the rate slider's left edge and sits one slider height below
        ' the top of the silence checkbox. Min and Max go just outside the rate slider's edges.
        tbSilenceRatio.Location = New Point(tbPlaybackRate.Left, chkTTSSilence.Top + tbSilenceRatio.Height)
        lblSilenceMin.Location = New Point(tbPlaybackRate.Left - lblSilenceMin.Width - 5, tbSilenceRatio.Top)
        lblSilenceMax.Location = New Point(tbPlaybackRate.Right + 5, tbSilenceRatio.Top)
        ' The silence default marker sits 62/400 of the slider width in from its left edge: 62 px
        ' on a 400 px slider, and CInt(65.1) = 65 px on a 420 px slider.
        PanelSilenceTBDefault.Location = New Point((tbSilenceRatio.Left + CInt((tbSilenceRatio.Width / 400.0) * 62.0)), tbSilenceRatio.Top)
        lblSilenceDefault.Location = New Point(PanelSilenceTBDefault.Left - CInt(lblSilenceDefault.Width / 2), PanelSilenceTBDefault.Top - lblSilenceDefault.Height)
    End Sub

    ''' <summary>
    ''' Reloads the localization for the given culture, relabels every control, and then redoes the
    ''' slider layout, because that layout depends on label widths the new texts may change.
    ''' </summary>
    Public Sub CultureChanged(ByVal culture As String)

        LOCAL.Init("StudyLocalization", Application.StartupPath)
        LOCAL.Culture = culture

        'Change the ui text according to the culture.
        Me.Text = LOCAL.GetString("TTS_DIALOG_TITLE", "Text-to-speech settings")
        btnOpen.Text = LOCAL.GetString("TTS_OPEN_TEXT_FILE", "Open text file...")
        btnPaste.Text = LOCAL.GetString("TTS_PASTE_TEXT", "Paste text from Clipboard")
        btnNext.Text = LOCAL.GetString("TTS_NEXT", "Next")
        btnCancel.Text = LOCAL.GetString("mwCancelButtonText", "Cancel")
        btnPlay.Text = LOCAL.GetString("tooltipPlay", "Play")
        btnAdvanced.Text = LOCAL.GetString("TTS_SHOWHIDE_ADVANCED", "Show/Hide advanced settings")
        lblRate.Text = LOCAL.GetString("PREFS_SETTINGS_LBL_SPEECHRATE", "Speech rate")
        lblVoiceSelection.Text = LOCAL.GetString("PREFS_SETTINGS_LBL_VOICE", "Voice for speech")
        chkAutomaticBookmarks.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_CHK_BOOKMARKS", "Bookmarks for sentences") & " (" & LOCAL.GetString("PREFS_SETTINGS_TTS_STREAMING_DISABLE_REQUIRED", "This option requires Stream Tutor media files to be disabled") & ")"
        chkAutomaticSubtitles.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_CHK_SUBTITLES", "Subtitles for sentences ") & " (" & LOCAL.GetString("PREFS_SETTINGS_TTS_STREAMING_DISABLE_REQUIRED", "This option requires Stream Tutor media files to be disabled") & ")"

        ' Keeps Paste 5 px to the right of Open's right edge, whatever Open's width is now.
        btnPaste.Location = New Point(btnOpen.Location.X + btnOpen.Width + 5, btnPaste.Location.Y)

        PasteToolStripMenuItem.Text = LOCAL.GetString("TTS_PASTE_TEXT", "Paste text from Clipboard")

        chkAddBeep.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_BEEP", "Add beep after each sentence")
        If chkTTSSilence.Checked Then
            chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence") & " (" & tbSilenceRatio.Value & "%)"
        Else
            chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence")
        End If

        lblRateDefault.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_DEFAULT", "Default")
        lblRateFaster.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_FASTER", "Faster")
        lblRateSlower.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SLOWER", "Slower")

        lblSilenceDefault.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_DEFAULT", "Default")
        lblSilenceMax.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_MAX", "Max")
        lblSilenceMin.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_MIN", "Min")

        Me.setTrackbarControlHorizontalLocations()
    End Sub

    ''' <summary>
    ''' Settings are saved and reported first, then the text is handed on, and only then is the form
    ''' closed and disposed. Close also runs FormClosing.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click

        UpdateTTSSettings()
        RaiseEvent eSpeechGenerationRequest(tbText.Text)
        Me.Close()
        Me.Dispose(True)
    End Sub

    ''' <summary>
    ''' Nothing is written back, so speechSettings keeps the values it had when the dialog opened.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
        Me.Dispose(True)
    End Sub

    ''' <summary>
    ''' Toggles on the current height. If the form is taller than the collapsed size (for example
    ''' 390 + 34 + 45 = 469), it collapses. Otherwise it grows to the silence slider's bottom plus
    ''' one button height, and Next and Cancel move down to that slider's row.
    ''' </summary>
    Private Sub btnAdvanced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdvanced.Click
        If Me.Height > btnAdvanced.Location.Y + btnAdvanced.Height + LogicalToDeviceUnits(45) Then
            Me.Height = btnAdvanced.Location.Y + btnAdvanced.Height + LogicalToDeviceUnits(45)
            btnNext.Location = New Point(btnNext.Location.X, btnAdvanced.Location.Y)
            btnCancel.Location = New Point(btnCancel.Location.X, btnAdvanced.Location.Y)
        Else
            Me.Height = tbSilenceRatio.Location.Y + tbSilenceRatio.Height + btnNext.Height
            btnNext.Location = New Point(btnNext.Location.X, tbSilenceRatio.Top)
            btnCancel.Location = New Point(btnCancel.Location.X, tbSilenceRatio.Top)
        End If

    End Sub

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlay.Click

        ' A running preview makes this button act as Stop. The button stays disabled and the other
        ' controls stay disabled here; re-enabling them is left to textToSpeech_Completed.
        If (Not speechPlayer Is Nothing) Then

            btnPlay.Enabled = False
            btnPlay.Text = LOCAL.GetString("TTS_STOPPING_PLAYBACK", "Stopping...")
            speechPlayer.StopAsyncPlayText()
            speechPlayer = Nothing

        Else

            'Speech generation accepts UTF-8, no matter if Unicode is enabled or not.

            'turn off all controls during tts-playback
            Me.DisableControls()

            ' DisableControls also disabled Play, so it is re-enabled on its own to serve as the
            ' Stop button.
            btnPlay.Enabled = True
            btnPlay.Text = LOCAL.GetString("tooltipStop", "Stop")

            ' The voice list is fetched again, and the entry whose Id equals the combo's
            ' SelectedValue is chosen. If nothing matches and voices exist, the first voice is
            ' used.
            Dim voiceProvider As DefaultVoiceProvider = New DefaultVoiceProvider()
            Dim voices As Voice() = voiceProvider.GetAvailableVoices()
            Dim selectedVoice As Voice = Nothing

            For Each availableVoice In voices
                If availableVoice.Id.Equals(CStr(cboVoices.SelectedValue)) Then
                    selectedVoice = availableVoice
                    Exit For
                End If
            Next

            If ((voices.Length > 0) And selectedVoice Is Nothing) Then
                selectedVoice = voices(0)
            End If

            'Checking that there are voices available/selected
            If selectedVoice Is Nothing Or tbText.Text Is Nothing Or tbText.Text.Equals("") Then

                ' No voice or no text: nothing is played and the form goes back to its idle state.
                Me.EnableControls() 'No voices found -> let user try something else
                btnPlay.Text = LOCAL.GetString("tooltipPlay", "Play")

            Else

                ' The rate is set on the freshly fetched Voice object. The beep, silence and
                ' silence-ratio options are copied from the controls as they are now, not from
                ' speechSettings.
                speechPlayer = New Pridelio.Speech.TextToSpeech()

                'Adjusting speech rate and voice style.
                'Additionally try SSML to modify the speech. (SSML is stronger than API's.)
                selectedVoice.Rate = tbPlaybackRate.Value
                speechPlayer.Voice = selectedVoice
                speechPlayer.bBeep = chkAddBeep.Checked
                speechPlayer.bSilence = chkTTSSilence.Checked
                speechPlayer.iSilenceRatio = tbSilenceRatio.Value

                ' Playback runs asynchronously. The completion handler may be called on another
                ' thread, which is why textToSpeech_Completed marshals itself.
                speechPlayer.PlayTextAsync(Me.tbText.Text, New Pridelio.Speech.TextToSpeech.SpeechProgressHandler(AddressOf textToSpeech_Progress), _
                  New Pridelio.Speech.TextToSpeech.SpeechCompletedHandler(AddressOf textToSpeech_Completed))
            End If

        End If

    End Sub

    Private Sub textToSpeech_Progress(ByVal args As TextToSpeech.SpeechProgressEventArgs)
        'not used here
    End Sub

    ''' <summary>
    ''' Matches the signature of textToSpeech_Completed, so the method can queue itself onto the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub delegatetextToSpeech_Completed(ByVal args As TextToSpeech.SpeechCompletedEventArgs)
    Private Sub textToSpeech_Completed(ByVal args As TextToSpeech.SpeechCompletedEventArgs)

        'If this is true, the begininvoke will call the same function, but from the UI-thread.
        If Me.InvokeRequired Then
            ' BeginInvoke posts the same args to the UI thread and returns without waiting. The
            ' second call then finds InvokeRequired False and does the cleanup.
            Dim d As New delegatetextToSpeech_Completed(AddressOf textToSpeech_Completed)
            Me.BeginInvoke(d, New Object() {args})
            Exit Sub
        End If

        ' Clearing the player returns the Play button to start mode for the next click.
        speechPlayer = Nothing
        Me.EnableControls()

    End Sub

    Private Sub EnableControls()
        btnPlay.Text = LOCAL.GetString("tooltipPlay", "Play")
        btnPlay.Enabled = True
        btnNext.Enabled = True
        btnCancel.Enabled = True
        btnOpen.Enabled = True
        btnPaste.Enabled = True
        cboVoices.Enabled = True
        tbPlaybackRate.Enabled = True
        tbText.Enabled = True

        ' Bookmarks and subtitles come back only when the mff options are on. The silence slider
        ' comes back only when silence is checked, the same rule used in Load and in the checkbox
        ' handler.
        If (mffOptionsEnabled) Then
            'based on v3 changes
            chkAutomaticBookmarks.Enabled = True
            chkAutomaticSubtitles.Enabled = True
        End If

        'Beep and silence added for v3
        chkAddBeep.Enabled = True
        chkTTSSilence.Enabled = True
        tbSilenceRatio.Enabled = chkTTSSilence.Checked

    End Sub

    ''' <summary>
    ''' Disables every input, Play included. The caller turns Play back on as the Stop button.
    ''' </summary>
    Private Sub DisableControls()
        btnPlay.Enabled = False
        btnNext.Enabled = False
        btnCancel.Enabled = False
        btnOpen.Enabled = False
        btnPaste.Enabled = False
        cboVoices.Enabled = False
        tbPlaybackRate.Enabled = False
        tbText.Enabled = False
        chkAutomaticBookmarks.Enabled = False
        chkAutomaticSubtitles.Enabled = False
        chkAddBeep.Enabled = False
        chkTTSSilence.Enabled = False
        tbSilenceRatio.Enabled = False
    End Sub

    ''' <summary>
    ''' Stops a running preview so that closing the form by any route, including Next and Cancel,
    ''' does not leave speech playing.
    ''' </summary>
    Private Sub frmTTSSettings_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'When form is been closed, possible running tts-playback is been stopped. 
        If (Not speechPlayer Is Nothing) Then
            btnPlay.Enabled = False
            btnPlay.Text = LOCAL.GetString("TTS_STOPPING_PLAYBACK", "Stopping...")
            speechPlayer.StopAsyncPlayText()
            speechPlayer = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Copies every control into the shared speechSettings object, then reports it through
    ''' eSettingsChanged.
    ''' </summary>
    Private Sub UpdateTTSSettings()

        speechSettings.Bookmarks = chkAutomaticBookmarks.Checked
        speechSettings.Subtitles = chkAutomaticSubtitles.Checked

        'Beep and silence added for v3
        speechSettings.Beep = chkAddBeep.Checked
        speechSettings.Silence = chkTTSSilence.Checked
        speechSettings.SilenceFactor = tbSilenceRatio.Value

        speechSettings.Text = tbText.Text

        ' The voice is overwritten only when the combo has a selected value. Otherwise the
        ' previously saved voice Id is kept.
        If (Not cboVoices.SelectedValue Is Nothing And Not cboVoices.SelectedValue Is "") Then
            speechSettings.Voice = CStr(cboVoices.SelectedValue)
        End If

        speechSettings.PlaybackRate = tbPlaybackRate.Value
        RaiseEvent eSettingsChanged(speechSettings)
    End Sub

    ''' <summary>
    ''' Replaces the text box contents with a chosen file, without the overwrite prompt that Paste
    ''' shows. The dialog starts in fileOpenPath.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click

        Dim fd As OpenFileDialog = New OpenFileDialog()
        Dim sr As StreamReader

        ' The filter string is the display name, then a pipe, then a semicolon-separated list of
        ' patterns.
        fd.Filter = LOCAL.GetString("dlgTextFiles", "Text files") & "|*.txt;*.stxt"
        ' A selected shortcut is returned as its target, so the target's text is read.
        fd.DereferenceLinks = True
        fd.InitialDirectory = fileOpenPath
        fd.Title = LOCAL.GetString("TTS_SELECT_TEXT_FILE", "Select text file for speech")
        ' Several files can be selected, but only FileName, the first selection, is read below.
        fd.Multiselect = True

        If fd.ShowDialog() = DialogResult.OK Then

            ' Peek makes the reader look for a byte order mark. If CurrentEncoding is still this
            ' BOM-less UTF-8 instance, no mark was found and the file is reopened as UTF-8. A file
            ' with a UTF-8 or UTF-16 mark is read in the detected encoding.
            Dim UTF8 As UTF8Encoding = New UTF8Encoding(False)
            sr = New StreamReader(fd.FileName, UTF8)
            sr.Peek()

            If sr.CurrentEncoding.Equals(UTF8) Then
                sr.Close()
                sr = New StreamReader(fd.FileName, UTF8)
            Else
                Console.WriteLine("BOM detected")
            End If

            tbText.Text = sr.ReadToEnd()
            sr.Close()
            sr.Dispose()
            sr = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Accepts either plain or Unicode clipboard text, but always reads it as UnicodeText. An empty
    ''' box is filled directly; otherwise the user chooses between overwriting (Yes), inserting (No)
    ''' and doing nothing (Cancel).
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPaste.Click

        If (Clipboard.ContainsText(TextDataFormat.Text) Or Clipboard.ContainsText(TextDataFormat.UnicodeText)) Then

            If tbText.Text Is Nothing Or tbText.Text = "" Then

                'If current ui-box contains nothing, then paste it right there.
                tbText.Text = Clipboard.GetText(TextDataFormat.UnicodeText)

            Else

                'If tbText.Text is not empty, then throw message about possible override.
                Dim result As DialogResult = Windows.Forms.DialogResult.Cancel
                result = MessageBox.Show(LOCAL.GetString("TTS_TEXT_ALREADY_PRESENT", "There already is speech text present. By selecting Yes, the text is overwritten with the one on the clipboard, and by selecting No, the text is inserted to the current caret location.") & vbCrLf + LOCAL.GetString("TTS_WANT_TO_OVERRIDE", "Do you want to overwrite the text?"), LOCAL.GetString("MEDIASOURCE_TTS", "Text-to-speech"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                Select Case result
                    Case System.Windows.Forms.DialogResult.Yes

                        tbText.Text = Clipboard.GetText(TextDataFormat.UnicodeText)

                    Case System.Windows.Forms.DialogResult.No

                        ' The text is inserted at the selection start without removing any
                        ' selected text. The caret then goes to the end of the insertion: with the
                        ' caret at 5 and 3 characters pasted, it lands at 8.
                        Dim clipboardText As String = Clipboard.GetText(TextDataFormat.UnicodeText)
                        Dim carretLocation As Integer = tbText.SelectionStart

                        tbText.Text = tbText.Text.Insert(carretLocation, clipboardText)
                        tbText.SelectionStart = carretLocation + clipboardText.Length

                    Case Else
                        'Do nothing.

                End Select

            End If

        End If

    End Sub

#End Region

#Region "Menu strip"
    ''' <summary>
    ''' Reuses the Paste button's handler, so the menu item follows the same prompt and insert
    ''' rules.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        btnPaste_Click(sender, e)
    End Sub
#End Region

#Region "Silence settings"
    ''' <summary>
    ''' Rounds any value up to the next multiple of SmallChange, capped at Maximum. With SmallChange
    ''' 5, the value 23 becomes 23 + 5 - 3 = 25. Setting Value raises this handler again, and since
    ''' 25 Mod 5 is 0 that pass only updates the label.
    ''' </summary>
    Private Sub tbSilenceRatio_ValueChanged(sender As Object, e As EventArgs) Handles tbSilenceRatio.ValueChanged
        If tbSilenceRatio.Value Mod tbSilenceRatio.SmallChange = 0 Then
            'Do nothing.
        Else

            ' If rounding up would pass Maximum, the value is pinned to Maximum. With a Maximum of
            ' 98, the value 97 would round to 100 > 98, so it becomes 98.
            If tbSilenceRatio.Value + tbSilenceRatio.SmallChange - tbSilenceRatio.Value Mod tbSilenceRatio.SmallChange > tbSilenceRatio.Maximum Then
                tbSilenceRatio.Value = tbSilenceRatio.Maximum
            Else
                tbSilenceRatio.Value += tbSilenceRatio.SmallChange - tbSilenceRatio.Value Mod tbSilenceRatio.SmallChange
            End If

        End If

        ' Always appends the current percentage. Load and the checkbox handler drop it again when
        ' silence is off.
        chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence") & " (" & tbSilenceRatio.Value & "%)"
    End Sub

    ''' <summary>
    ''' The slider is usable only while silence is on, and the percentage appears in the checkbox
    ''' label only in that state.
    ''' </summary>
    Private Sub chkTTSSilence_CheckedChanged(sender As Object, e As EventArgs) Handles chkTTSSilence.CheckedChanged
        tbSilenceRatio.Enabled = chkTTSSilence.Checked
        If tbSilenceRatio.Enabled Then
            chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence") & " (" & tbSilenceRatio.Value & "%)"
        Else
            chkTTSSilence.Text = LOCAL.GetString("PREFS_SETTINGS_TTS_SILENCE", "Add silence after each sentence")
        End If

    End Sub
#End Region

End Class
