<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTTSSettings
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.lblVoiceSelection = New System.Windows.Forms.Label()
        Me.cboVoices = New System.Windows.Forms.ComboBox()
        Me.lblRate = New System.Windows.Forms.Label()
        Me.tbPlaybackRate = New System.Windows.Forms.TrackBar()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.chkAutomaticBookmarks = New System.Windows.Forms.CheckBox()
        Me.chkAutomaticSubtitles = New System.Windows.Forms.CheckBox()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.tbText = New System.Windows.Forms.RichTextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkAddBeep = New System.Windows.Forms.CheckBox()
        Me.chkTTSSilence = New System.Windows.Forms.CheckBox()
        Me.tbSilenceRatio = New System.Windows.Forms.TrackBar()
        Me.lblRateSlower = New System.Windows.Forms.Label()
        Me.lblRateFaster = New System.Windows.Forms.Label()
        Me.PanelRateTBDefault = New System.Windows.Forms.Panel()
        Me.lblRateDefault = New System.Windows.Forms.Label()
        Me.PanelSilenceTBDefault = New System.Windows.Forms.Panel()
        Me.lblSilenceMax = New System.Windows.Forms.Label()
        Me.lblSilenceMin = New System.Windows.Forms.Label()
        Me.lblSilenceDefault = New System.Windows.Forms.Label()
        CType(Me.tbPlaybackRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.tbSilenceRatio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.AutoSize = True
        Me.btnOpen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpen.Location = New System.Drawing.Point(20, 20)
        Me.btnOpen.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(125, 34)
        Me.btnOpen.TabIndex = 1
        Me.btnOpen.Text = "btnOpenFile"
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.AutoSize = True
        Me.btnPaste.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPaste.BackColor = System.Drawing.SystemColors.Control
        Me.btnPaste.Location = New System.Drawing.Point(142, 20)
        Me.btnPaste.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(92, 34)
        Me.btnPaste.TabIndex = 2
        Me.btnPaste.Text = "btnPaste"
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'btnPlay
        '
        Me.btnPlay.BackColor = System.Drawing.SystemColors.Control
        Me.btnPlay.Location = New System.Drawing.Point(854, 18)
        Me.btnPlay.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(148, 34)
        Me.btnPlay.TabIndex = 3
        Me.btnPlay.Text = "btnPlay"
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'lblVoiceSelection
        '
        Me.lblVoiceSelection.AutoSize = True
        Me.lblVoiceSelection.Location = New System.Drawing.Point(18, 369)
        Me.lblVoiceSelection.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVoiceSelection.Name = "lblVoiceSelection"
        Me.lblVoiceSelection.Size = New System.Drawing.Size(78, 24)
        Me.lblVoiceSelection.TabIndex = 4
        Me.lblVoiceSelection.Text = "lblVoice"
        '
        'cboVoices
        '
        Me.cboVoices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVoices.FormattingEnabled = True
        Me.cboVoices.Location = New System.Drawing.Point(18, 393)
        Me.cboVoices.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cboVoices.Name = "cboVoices"
        Me.cboVoices.Size = New System.Drawing.Size(384, 32)
        Me.cboVoices.TabIndex = 5
        '
        'lblRate
        '
        Me.lblRate.AutoSize = True
        Me.lblRate.Location = New System.Drawing.Point(15, 450)
        Me.lblRate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(67, 24)
        Me.lblRate.TabIndex = 6
        Me.lblRate.Text = "lblRate"
        '
        'tbPlaybackRate
        '
        Me.tbPlaybackRate.Location = New System.Drawing.Point(142, 480)
        Me.tbPlaybackRate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbPlaybackRate.Minimum = -10
        Me.tbPlaybackRate.Name = "tbPlaybackRate"
        Me.tbPlaybackRate.Size = New System.Drawing.Size(420, 69)
        Me.tbPlaybackRate.TabIndex = 7
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnNext.Location = New System.Drawing.Point(890, 687)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(112, 34)
        Me.btnNext.TabIndex = 8
        Me.btnNext.Text = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'chkAutomaticBookmarks
        '
        Me.chkAutomaticBookmarks.AutoSize = True
        Me.chkAutomaticBookmarks.Location = New System.Drawing.Point(22, 552)
        Me.chkAutomaticBookmarks.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAutomaticBookmarks.Name = "chkAutomaticBookmarks"
        Me.chkAutomaticBookmarks.Size = New System.Drawing.Size(242, 28)
        Me.chkAutomaticBookmarks.TabIndex = 9
        Me.chkAutomaticBookmarks.Text = "chkAutomaticBookmarks"
        Me.chkAutomaticBookmarks.UseVisualStyleBackColor = True
        '
        'chkAutomaticSubtitles
        '
        Me.chkAutomaticSubtitles.AutoSize = True
        Me.chkAutomaticSubtitles.Location = New System.Drawing.Point(22, 586)
        Me.chkAutomaticSubtitles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAutomaticSubtitles.Name = "chkAutomaticSubtitles"
        Me.chkAutomaticSubtitles.Size = New System.Drawing.Size(219, 28)
        Me.chkAutomaticSubtitles.TabIndex = 10
        Me.chkAutomaticSubtitles.Text = "chkAutomaticSubtitles"
        Me.chkAutomaticSubtitles.UseVisualStyleBackColor = True
        '
        'btnAdvanced
        '
        Me.btnAdvanced.AutoSize = True
        Me.btnAdvanced.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.btnAdvanced.Location = New System.Drawing.Point(429, 390)
        Me.btnAdvanced.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(132, 34)
        Me.btnAdvanced.TabIndex = 11
        Me.btnAdvanced.Text = "btnAdvanced"
        Me.btnAdvanced.UseVisualStyleBackColor = False
        '
        'tbText
        '
        Me.tbText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbText.ContextMenuStrip = Me.ContextMenuStrip1
        Me.tbText.Location = New System.Drawing.Point(20, 64)
        Me.tbText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbText.Name = "tbText"
        Me.tbText.Size = New System.Drawing.Size(980, 294)
        Me.tbText.TabIndex = 12
        Me.tbText.Text = "rtbText"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(287, 36)
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(286, 32)
        Me.PasteToolStripMenuItem.Text = "Paste text from Clipboard"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Location = New System.Drawing.Point(768, 687)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(112, 34)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'chkAddBeep
        '
        Me.chkAddBeep.AutoSize = True
        Me.chkAddBeep.Location = New System.Drawing.Point(22, 621)
        Me.chkAddBeep.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAddBeep.Name = "chkAddBeep"
        Me.chkAddBeep.Size = New System.Drawing.Size(146, 28)
        Me.chkAddBeep.TabIndex = 14
        Me.chkAddBeep.Text = "chkAddBeep"
        Me.chkAddBeep.UseVisualStyleBackColor = True
        '
        'chkTTSSilence
        '
        Me.chkTTSSilence.AutoSize = True
        Me.chkTTSSilence.Location = New System.Drawing.Point(20, 656)
        Me.chkTTSSilence.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkTTSSilence.Name = "chkTTSSilence"
        Me.chkTTSSilence.Size = New System.Drawing.Size(164, 28)
        Me.chkTTSSilence.TabIndex = 15
        Me.chkTTSSilence.Text = "chkAddSilence"
        Me.chkTTSSilence.UseVisualStyleBackColor = True
        '
        'tbSilenceRatio
        '
        Me.tbSilenceRatio.LargeChange = 10
        Me.tbSilenceRatio.Location = New System.Drawing.Point(142, 696)
        Me.tbSilenceRatio.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.tbSilenceRatio.Maximum = 500
        Me.tbSilenceRatio.Minimum = 100
        Me.tbSilenceRatio.Name = "tbSilenceRatio"
        Me.tbSilenceRatio.Size = New System.Drawing.Size(424, 69)
        Me.tbSilenceRatio.TabIndex = 16
        Me.tbSilenceRatio.TickFrequency = 20
        Me.tbSilenceRatio.Value = 150
        '
        'lblRateSlower
        '
        Me.lblRateSlower.AutoSize = True
        Me.lblRateSlower.Location = New System.Drawing.Point(52, 484)
        Me.lblRateSlower.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRateSlower.Name = "lblRateSlower"
        Me.lblRateSlower.Size = New System.Drawing.Size(125, 24)
        Me.lblRateSlower.TabIndex = 17
        Me.lblRateSlower.Text = "lblRateSlower"
        '
        'lblRateFaster
        '
        Me.lblRateFaster.AutoSize = True
        Me.lblRateFaster.Location = New System.Drawing.Point(576, 484)
        Me.lblRateFaster.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRateFaster.Name = "lblRateFaster"
        Me.lblRateFaster.Size = New System.Drawing.Size(119, 24)
        Me.lblRateFaster.TabIndex = 18
        Me.lblRateFaster.Text = "lblRateFaster"
        '
        'PanelRateTBDefault
        '
        Me.PanelRateTBDefault.BackColor = System.Drawing.SystemColors.HotTrack
        Me.PanelRateTBDefault.Enabled = False
        Me.PanelRateTBDefault.Location = New System.Drawing.Point(332, 484)
        Me.PanelRateTBDefault.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanelRateTBDefault.Name = "PanelRateTBDefault"
        Me.PanelRateTBDefault.Size = New System.Drawing.Size(2, 38)
        Me.PanelRateTBDefault.TabIndex = 19
        '
        'lblRateDefault
        '
        Me.lblRateDefault.AutoSize = True
        Me.lblRateDefault.Location = New System.Drawing.Point(309, 456)
        Me.lblRateDefault.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRateDefault.Name = "lblRateDefault"
        Me.lblRateDefault.Size = New System.Drawing.Size(124, 24)
        Me.lblRateDefault.TabIndex = 20
        Me.lblRateDefault.Text = "lblRateDefault"
        '
        'PanelSilenceTBDefault
        '
        Me.PanelSilenceTBDefault.BackColor = System.Drawing.SystemColors.HotTrack
        Me.PanelSilenceTBDefault.Enabled = False
        Me.PanelSilenceTBDefault.Location = New System.Drawing.Point(314, 702)
        Me.PanelSilenceTBDefault.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PanelSilenceTBDefault.Name = "PanelSilenceTBDefault"
        Me.PanelSilenceTBDefault.Size = New System.Drawing.Size(2, 38)
        Me.PanelSilenceTBDefault.TabIndex = 21
        '
        'lblSilenceMax
        '
        Me.lblSilenceMax.AutoSize = True
        Me.lblSilenceMax.Location = New System.Drawing.Point(576, 702)
        Me.lblSilenceMax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSilenceMax.Name = "lblSilenceMax"
        Me.lblSilenceMax.Size = New System.Drawing.Size(128, 24)
        Me.lblSilenceMax.TabIndex = 22
        Me.lblSilenceMax.Text = "lblSilenceMax"
        '
        'lblSilenceMin
        '
        Me.lblSilenceMin.AutoSize = True
        Me.lblSilenceMin.Location = New System.Drawing.Point(57, 702)
        Me.lblSilenceMin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSilenceMin.Name = "lblSilenceMin"
        Me.lblSilenceMin.Size = New System.Drawing.Size(123, 24)
        Me.lblSilenceMin.TabIndex = 23
        Me.lblSilenceMin.Text = "lblSilenceMin"
        '
        'lblSilenceDefault
        '
        Me.lblSilenceDefault.AutoSize = True
        Me.lblSilenceDefault.Location = New System.Drawing.Point(320, 678)
        Me.lblSilenceDefault.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSilenceDefault.Name = "lblSilenceDefault"
        Me.lblSilenceDefault.Size = New System.Drawing.Size(149, 24)
        Me.lblSilenceDefault.TabIndex = 24
        Me.lblSilenceDefault.Text = "lblSilenceDefault"
        '
        'frmTTSSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1026, 807)
        Me.Controls.Add(Me.lblSilenceDefault)
        Me.Controls.Add(Me.lblSilenceMin)
        Me.Controls.Add(Me.lblSilenceMax)
        Me.Controls.Add(Me.PanelSilenceTBDefault)
        Me.Controls.Add(Me.lblRateDefault)
        Me.Controls.Add(Me.PanelRateTBDefault)
        Me.Controls.Add(Me.lblRateFaster)
        Me.Controls.Add(Me.lblRateSlower)
        Me.Controls.Add(Me.tbText)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.chkAddBeep)
        Me.Controls.Add(Me.chkTTSSilence)
        Me.Controls.Add(Me.cboVoices)
        Me.Controls.Add(Me.chkAutomaticSubtitles)
        Me.Controls.Add(Me.lblVoiceSelection)
        Me.Controls.Add(Me.tbSilenceRatio)
        Me.Controls.Add(Me.chkAutomaticBookmarks)
        Me.Controls.Add(Me.btnPaste)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.lblRate)
        Me.Controls.Add(Me.tbPlaybackRate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.Name = "frmTTSSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmTTSSettings"
        CType(Me.tbPlaybackRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.tbSilenceRatio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents lblVoiceSelection As System.Windows.Forms.Label
    Friend WithEvents cboVoices As System.Windows.Forms.ComboBox
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents tbPlaybackRate As System.Windows.Forms.TrackBar
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents chkAutomaticBookmarks As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutomaticSubtitles As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents tbText As System.Windows.Forms.RichTextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkAddBeep As System.Windows.Forms.CheckBox
    Friend WithEvents chkTTSSilence As System.Windows.Forms.CheckBox
    Friend WithEvents tbSilenceRatio As System.Windows.Forms.TrackBar
    Friend WithEvents lblRateSlower As Label
    Friend WithEvents lblRateFaster As Label
    Friend WithEvents PanelRateTBDefault As Panel
    Friend WithEvents lblRateDefault As Label
    Friend WithEvents PanelSilenceTBDefault As Panel
    Friend WithEvents lblSilenceMax As Label
    Friend WithEvents lblSilenceMin As Label
    Friend WithEvents lblSilenceDefault As Label
End Class
