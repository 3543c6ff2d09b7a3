<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAudio
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.labelVuMeterLeft = New System.Windows.Forms.Label
        Me.audioSoundRecorder1 = New AudioSoundRecorder.AudioSoundRecorder
        Me.TimerReload = New System.Windows.Forms.Timer(Me.components)
        Me.timerDisplayWaveform = New System.Windows.Forms.Timer(Me.components)
        Me.TESTEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TESTE1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerMenuEnabler = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolBarMain = New System.Windows.Forms.ToolStrip
        Me.LabelDuration = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TimerPlay = New System.Windows.Forms.Timer(Me.components)
        Me.TmFastRewind = New System.Windows.Forms.Timer(Me.components)
        Me.TmFastFoward = New System.Windows.Forms.Timer(Me.components)
        Me.BtnPlay = New System.Windows.Forms.ToolStripButton
        Me.BtnPause = New System.Windows.Forms.ToolStripButton
        Me.BtnStop = New System.Windows.Forms.ToolStripButton
        Me.BtnRewind = New System.Windows.Forms.ToolStripButton
        Me.BtnRewindStep = New System.Windows.Forms.ToolStripButton
        Me.BtnCut = New System.Windows.Forms.ToolStripButton
        Me.BtnRec = New System.Windows.Forms.ToolStripSplitButton
        Me.miContinuar = New System.Windows.Forms.ToolStripMenuItem
        Me.miIniciar = New System.Windows.Forms.ToolStripMenuItem
        Me.miInserir = New System.Windows.Forms.ToolStripMenuItem
        Me.miSobrescrever = New System.Windows.Forms.ToolStripMenuItem
        Me.BtnShowMode = New System.Windows.Forms.ToolStripButton
        Me.BtnDelete = New System.Windows.Forms.ToolStripButton
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolBarMain.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'labelVuMeterLeft
        '
        Me.labelVuMeterLeft.BackColor = System.Drawing.Color.Black
        Me.labelVuMeterLeft.Location = New System.Drawing.Point(0, 116)
        Me.labelVuMeterLeft.Name = "labelVuMeterLeft"
        Me.labelVuMeterLeft.Size = New System.Drawing.Size(432, 20)
        Me.labelVuMeterLeft.TabIndex = 24
        '
        'audioSoundRecorder1
        '
        Me.audioSoundRecorder1.EncodeAacCustomString = Nothing
        Me.audioSoundRecorder1.EncodeAacMode = AudioSoundRecorder.enumAacEncodeModes.AAC_ENCODE_MODE_LC
        Me.audioSoundRecorder1.EncodeAacQuality = 0.0!
        Me.audioSoundRecorder1.EncodeAacWrapInMP4 = False
        Me.audioSoundRecorder1.EncodeFormatForCdRipping = AudioSoundRecorder.enumEncodingFormats.ENC_FORMAT_MP3
        Me.audioSoundRecorder1.EncodeFormatForExporting = AudioSoundRecorder.enumEncodingFormats.ENC_FORMAT_MP3
        Me.audioSoundRecorder1.EncodeFormatForRecording = AudioSoundRecorder.enumEncodingFormats.ENC_FORMAT_MP3
        Me.audioSoundRecorder1.EncodeMp3ABR = 0
        Me.audioSoundRecorder1.EncodeMp3CBR = 0
        Me.audioSoundRecorder1.EncodeMp3CustomString = Nothing
        Me.audioSoundRecorder1.EncodeMp3Downmix = False
        Me.audioSoundRecorder1.EncodeMp3Mode = CType(0, AudioSoundRecorder.enumMp3EncodeModes)
        Me.audioSoundRecorder1.EncodeMp3Presets = AudioSoundRecorder.enumMp3EncodePresets.MP3_ENCODE_PRESET_STANDARD
        Me.audioSoundRecorder1.EncodeOggBitrate = -1
        Me.audioSoundRecorder1.EncodeOggCustomString = ""
        Me.audioSoundRecorder1.EncodeOggDownmix = False
        Me.audioSoundRecorder1.EncodeOggMode = AudioSoundRecorder.enumOggEncodeModes.OGG_ENCODE_MODE_2ND_PASS
        Me.audioSoundRecorder1.EncodeOggQuality = 3.0!
        Me.audioSoundRecorder1.EncodeOggResampleFreq = -1
        Me.audioSoundRecorder1.EncodeWmaCBR = -1
        Me.audioSoundRecorder1.EncodeWmaMode = AudioSoundRecorder.enumWmaEncodeModes.WMA_ENCODE_MODE_CBR
        Me.audioSoundRecorder1.EncodeWmaVBRQuality = 100
        Me.audioSoundRecorder1.Location = New System.Drawing.Point(24, 25)
        Me.audioSoundRecorder1.Name = "audioSoundRecorder1"
        Me.audioSoundRecorder1.SilenceThreshold = CType(0, Short)
        Me.audioSoundRecorder1.Size = New System.Drawing.Size(48, 48)
        Me.audioSoundRecorder1.TabIndex = 32
        '
        'TimerReload
        '
        '
        'timerDisplayWaveform
        '
        '
        'TESTEToolStripMenuItem
        '
        Me.TESTEToolStripMenuItem.Name = "TESTEToolStripMenuItem"
        Me.TESTEToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.TESTEToolStripMenuItem.Text = "TESTE"
        '
        'TESTE1ToolStripMenuItem
        '
        Me.TESTE1ToolStripMenuItem.Name = "TESTE1ToolStripMenuItem"
        Me.TESTE1ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.TESTE1ToolStripMenuItem.Text = "TESTE1"
        '
        'TimerMenuEnabler
        '
        Me.TimerMenuEnabler.Enabled = True
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolBarMain
        '
        Me.ToolBarMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBarMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnPlay, Me.BtnPause, Me.BtnStop, Me.BtnRewind, Me.BtnRewindStep, Me.ToolStripSeparator1, Me.BtnCut, Me.BtnRec, Me.BtnShowMode, Me.LabelDuration, Me.ToolStripSeparator2, Me.BtnDelete})
        Me.ToolBarMain.Location = New System.Drawing.Point(0, 138)
        Me.ToolBarMain.Name = "ToolBarMain"
        Me.ToolBarMain.Size = New System.Drawing.Size(432, 25)
        Me.ToolBarMain.TabIndex = 40
        Me.ToolBarMain.Text = "ToolStrip1"
        '
        'LabelDuration
        '
        Me.LabelDuration.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.LabelDuration.Name = "LabelDuration"
        Me.LabelDuration.Size = New System.Drawing.Size(34, 22)
        Me.LabelDuration.Text = "00:00"
        Me.LabelDuration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDuration.ToolTipText = "Tempo do Audio"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TimerPlay
        '
        '
        'TmFastRewind
        '
        Me.TmFastRewind.Interval = 50
        '
        'TmFastFoward
        '
        Me.TmFastFoward.Interval = 50
        '
        'BtnPlay
        '
        Me.BtnPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPlay.Image = My.Resources.Resources.play_16
        Me.BtnPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPlay.Name = "BtnPlay"
        Me.BtnPlay.Size = New System.Drawing.Size(23, 22)
        Me.BtnPlay.ToolTipText = "Play"
        '
        'BtnPause
        '
        Me.BtnPause.CheckOnClick = True
        Me.BtnPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPause.Image = My.Resources.Resources.pause_16
        Me.BtnPause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPause.Name = "BtnPause"
        Me.BtnPause.Size = New System.Drawing.Size(23, 22)
        Me.BtnPause.Text = "ToolStripButton4"
        Me.BtnPause.ToolTipText = "Pause"
        '
        'BtnStop
        '
        Me.BtnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnStop.Image = My.Resources.Resources.splay_16
        Me.BtnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(23, 22)
        Me.BtnStop.Text = "ToolStripButton5"
        Me.BtnStop.ToolTipText = "Stop"
        '
        'BtnRewind
        '
        Me.BtnRewind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnRewind.Image = My.Resources.Resources.skipb_16
        Me.BtnRewind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnRewind.Name = "BtnRewind"
        Me.BtnRewind.Size = New System.Drawing.Size(23, 22)
        Me.BtnRewind.Text = "ToolStripButton6"
        Me.BtnRewind.ToolTipText = "Voltar"
        '
        'BtnRewindStep
        '
        Me.BtnRewindStep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnRewindStep.Image = My.Resources.Resources.undo_16
        Me.BtnRewindStep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnRewindStep.Name = "BtnRewindStep"
        Me.BtnRewindStep.Size = New System.Drawing.Size(23, 22)
        Me.BtnRewindStep.Text = "ToolStripButton3"
        Me.BtnRewindStep.ToolTipText = "Voltar (3 segs)"
        '
        'BtnCut
        '
        Me.BtnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnCut.Image = My.Resources.Resources.cut_16
        Me.BtnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnCut.Name = "BtnCut"
        Me.BtnCut.Size = New System.Drawing.Size(23, 22)
        Me.BtnCut.Text = "ToolStripButton7"
        Me.BtnCut.ToolTipText = "Excluir Seleção"
        '
        'BtnRec
        '
        Me.BtnRec.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BtnRec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnRec.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miContinuar, Me.miIniciar, Me.miInserir, Me.miSobrescrever})
        Me.BtnRec.Image = My.Resources.Resources.stop_16
        Me.BtnRec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnRec.Name = "BtnRec"
        Me.BtnRec.Size = New System.Drawing.Size(32, 22)
        Me.BtnRec.Text = "Sobrescrever"
        Me.BtnRec.ToolTipText = "Gravar"
        '
        'miContinuar
        '
        Me.miContinuar.Checked = True
        Me.miContinuar.CheckOnClick = True
        Me.miContinuar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miContinuar.Name = "miContinuar"
        Me.miContinuar.Size = New System.Drawing.Size(239, 22)
        Me.miContinuar.Text = "Continuar do final"
        Me.miContinuar.ToolTipText = "Continuar"
        '
        'miIniciar
        '
        Me.miIniciar.CheckOnClick = True
        Me.miIniciar.Name = "miIniciar"
        Me.miIniciar.Size = New System.Drawing.Size(239, 22)
        Me.miIniciar.Text = "Iniciar uma nova gravação"
        Me.miIniciar.ToolTipText = "Iniciar"
        '
        'miInserir
        '
        Me.miInserir.CheckOnClick = True
        Me.miInserir.Name = "miInserir"
        Me.miInserir.Size = New System.Drawing.Size(239, 22)
        Me.miInserir.Text = "Inserir a partir da seleção"
        Me.miInserir.ToolTipText = "Inserir"
        '
        'miSobrescrever
        '
        Me.miSobrescrever.CheckOnClick = True
        Me.miSobrescrever.Name = "miSobrescrever"
        Me.miSobrescrever.Size = New System.Drawing.Size(239, 22)
        Me.miSobrescrever.Text = "Sobrescrever a partir da seleção"
        Me.miSobrescrever.ToolTipText = "Sobrescrever"
        '
        'BtnShowMode
        '
        Me.BtnShowMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnShowMode.Image = My.Resources.Resources.up_16
        Me.BtnShowMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnShowMode.Name = "BtnShowMode"
        Me.BtnShowMode.Size = New System.Drawing.Size(23, 22)
        Me.BtnShowMode.Text = "ToolStripButton3"
        Me.BtnShowMode.ToolTipText = "Modo Compacto"
        '
        'BtnDelete
        '
        Me.BtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnDelete.Image = My.Resources.Resources.delete_16
        Me.BtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(23, 22)
        Me.BtnDelete.Text = "ToolStripButton7"
        Me.BtnDelete.ToolTipText = "Excluir Áudio"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.Black
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(432, 115)
        Me.Picture1.TabIndex = 23
        Me.Picture1.TabStop = False
        Me.Picture1.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.play_32
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.pause_32
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripSplitButton1.Image = My.Resources.Resources.splay_32
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(48, 36)
        Me.ToolStripSplitButton1.Text = "ToolStripSplitButton1"
        '
        'FormAudio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 163)
        Me.Controls.Add(Me.ToolBarMain)
        Me.Controls.Add(Me.audioSoundRecorder1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.labelVuMeterLeft)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAudio"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Gravação de Som"
        Me.TopMost = True
        Me.ToolBarMain.ResumeLayout(False)
        Me.ToolBarMain.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents labelVuMeterLeft As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents TimerReload As System.Windows.Forms.Timer
    Private WithEvents timerDisplayWaveform As System.Windows.Forms.Timer
    Public WithEvents audioSoundRecorder1 As AudioSoundRecorder.AudioSoundRecorder
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TESTEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TESTE1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TimerMenuEnabler As System.Windows.Forms.Timer
    Friend WithEvents BtnPlay As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnPause As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnRewind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents miContinuar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miIniciar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miInserir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSobrescrever As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnShowMode As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBarMain As System.Windows.Forms.ToolStrip
    Friend WithEvents LabelDuration As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TimerPlay As System.Windows.Forms.Timer
    Public WithEvents BtnRec As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TmFastRewind As System.Windows.Forms.Timer
    Friend WithEvents TmFastFoward As System.Windows.Forms.Timer
    Friend WithEvents BtnRewindStep As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnDelete As System.Windows.Forms.ToolStripButton
End Class
