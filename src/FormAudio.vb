' Records, plays back, edits and exports one dictated sound through the AudioSoundRecorder
' component, and lets a dictation microphone or foot control (through SpMikeCtrl) and two
' system-wide hotkeys drive the same actions as the toolbar. Load registers the hotkeys, probes
' for devices, sets up the recorder, the level bar and the waveform view, and in OPEN mode loads
' fileName. The long component operations (export, finalization, edits and waveform analysis)
' disable the form through ProcessingStarted and re-enable it through ProcessingEnd. A finished
' recording or edit turns on TimerReload, which re-analyzes the waveform, and the end of that
' analysis resets the visible range through timerDisplayWaveform. The flags isRecording,
' fileUpdated, fileExported and closeOnStopRecord link buttons, device events and closing: closing
' after changes asks to save, saving exports fileName, and a successful export closes the form and
' reports to ucMain.
Imports AudioSoundRecorder
Imports SpMikeCtrl
Imports System.IO


Public Class FormAudio

    'Hotkeys
    '
    ' The constants we'll use to identify our modifier key options

    Private Const NoModKey As Integer = &H0
    ''' <summary>
    ''' Bit flags for the fsModifiers argument of RegisterHotKey. They combine with Or, so
    ''' MOD_CONTROL Or MOD_SHIFT gives &amp;H6. hotkey_Load passes only MOD_CONTROL.
    ''' </summary>
    Private Const MOD_ALT As Integer = &H1
    Private Const MOD_CONTROL As Integer = &H2
    Private Const MOD_SHIFT As Integer = &H4
    Private Const MOD_WIN As Integer = &H8

    ' The ID of the hotkey that we want to register.  Can be any number
    ' as long as it doesn't conflict with another registered hotkey
    Private hotkeyID As Integer

    ' The ID of the hotkey that we want to register.  Can be any number
    ' as long as it doesn't conflict with another registered hotkey
    Private hotkeyIDRwd As Integer

    ' The constant Windows message for hot keys
    Private Const WM_HOTKEY As Integer = &H312

    ' Declare the Win32 API RegisterHotKey function
    Private Declare Function RegisterHotKey Lib "user32" (ByVal handle As System.IntPtr, ByVal ID As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean

    ' Declare the Win32 API UnregisterHotKey function
    Private Declare Function UnregisterHotKey Lib "user32" (ByVal handle As System.IntPtr, ByVal ID As Integer) As Boolean


    ''' <summary>
    ''' Playback and recording states passed to SetLed, which maps each one to a display or LED
    ''' state on the microphone. idle clears the display and is sent only while the form closes.
    ''' </summary>
    Enum SoundRecStatus
        idle
        Playing
        Paused
        Stopped
        Recording
        Rewind
        Forward
    End Enum

    ''' <summary>
    ''' Set in Load to whether GetNumberDevices found any device. It gates creating the lasting
    ''' device control, every SetLed call and the device teardown in FormClosing.
    ''' </summary>
    Public UsePhilips As Boolean

    ''' <summary>
    ''' In OPEN mode, the file that Init loads. It is also the target of every export through
    ''' SaveFromFile, whether that comes from the save button, the closing dialog or the end of a
    ''' recording.
    ''' </summary>
    Public fileName As String
    Public formTitle As String

    'Modos de execução: Recordingn Record from Pre-treated file ControlOfARecording
    Public mode As ucSmartAudio.eMode

    Public ucMain As ucSmartAudio

    ''' <summary>
    ''' fileUpdated turns on once a recording has started or a cut or delete was requested, and it
    ''' never turns off. FormClosing asks to save only while it is on. fileExported is set by a
    ''' successful export so that the close which follows reports success and skips the question.
    ''' </summary>
    Dim fileUpdated As Boolean = False
    Dim fileExported As Boolean = False

    ''' <summary>
    ''' Set when the user picks Yes in the closing dialog while recording. RecordingFinalizationDone
    ''' then starts the export that the dialog could not run yet.
    ''' </summary>
    Dim closeOnStopRecord As Boolean = False

    Public compactMode As Boolean = False

    ''' <summary>
    ''' True only after StartFromInputDevice has succeeded, and cleared by the RecordingStopped
    ''' event rather than by StopAudio. It decides whether Pause and StopAudio act on the recorder
    ''' or on the recorded sound, and it blocks fast rewind and fast forward.
    ''' </summary>
    Dim isRecording As Boolean = False

    ''' <summary>
    ''' Captured in Load before any resizing. BtnShowMode compares the current height with
    ''' defaultHeight to tell full mode from compact mode, and restores it and defaultVUTop when
    ''' going back to full mode.
    ''' </summary>
    Dim defaultHeight As Integer
    Dim defaultVUTop As Integer
    Dim defaultPicTop As Integer

    ' Last playback position.
    Dim playbackPosition As Integer
    ' Current behaviour at restart or rejection of a recording.
    Public m_nBehaviourOnRestartOrPaste As AudioSoundRecorder.enumRecordingModes
    ' Current device index in member DeviceArray.
    Public m_nCurrDeviceIndex As Short
    ' Current channel number for above device.
    Public m_nCurrChannelIndex As Short
    ''' <summary>
    ''' Window handles returned by GraphicBarsManager for the level bars. VUMeterValueChange feeds
    ''' them peak values, BtnShowMode moves the left one and DestroyVuMeter removes it.
    ''' </summary>
    Private m_hWndVuMeterLeft As IntPtr
    Private m_hWndVuMeterRight As IntPtr

    Private WithEvents menuToolsOverwriteSound As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Declared WithEvents so that SPMEventButton is attached to whichever instance is assigned.
    ''' GetNumberDevices uses a short-lived instance and releases it, and Load then creates the one
    ''' kept for the life of the form.
    ''' </summary>
    Private WithEvents oSpMikeCtrl As SpMikeCtrl.SpeechMikeControl
    ''' <summary>
    ''' Last target position computed by FastRewind or FastForward, in the same units as GetDuration
    ''' and the selection bounds.
    ''' </summary>
    Private nPosition As Integer
    ''' <summary>
    ''' Running count of device button events. It numbers the lines that SPMEventButton adds to
    ''' ucMain.ListBox1.
    ''' </summary>
    Private iPos As Integer = 0

    ''' <summary>
    ''' Instance IDs found by GetDeviceIdPhilips. A value of 0 means no device of that kind was
    ''' found, and SetLed does nothing while DeviceIdSM is 0.
    ''' </summary>
    Private DeviceIdSM As Integer
    Private DeviceIdFC As Integer

    ''' <summary>
    ''' Colour used by every SetLed call: green when the form opened an existing file (OPEN mode)
    ''' and red otherwise.
    ''' </summary>
    Private LEDColor As spmLEDColor

    Private m_byteBuffer() As Byte = Nothing

    ''' <summary>
    ''' Target of addLog. Entries are appended across runs, so the file keeps growing.
    ''' </summary>
    Private fileNameLog As String = "c:\smart\SmartAudio.log"

    'log 
    Private Sub addLog(ByVal Method As String, ByVal Comment As String)
        ' Each entry is the current time, the method name padded to 30 characters and the comment,
        ' separated by " | ". Opening with append True creates a missing file, but its folder must
        ' already exist.
        Dim logString As String = DateTime.Now.ToString & " | " & Method.PadRight(30) & " | " & Comment
        Dim objWriter As New System.IO.StreamWriter(fileNameLog, True)

        ' Write a line of text.
        objWriter.WriteLine(logString)

        ' Close the file.
        objWriter.Close()

    End Sub

    ''' <summary>
    ''' Setup order matters here. The hotkeys need the form's window handle, the devices must be
    ''' probed before the LED is set, and Init runs last so that a loaded file is shown with the
    ''' waveform settings made above.
    ''' </summary>
    Private Sub FormAudio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Marks the start of each session in the log with the mode the form was opened in.
        addLog("FormAudio_Load", " === " & mode.ToString & " === ")

        ' Register the hotkeys
        hotkey_Load()

        UsePhilips = False

        ' GetNumberDevices returns 0 whenever the device control throws, so any failure there
        ' leaves the device path off for the whole session.
        UsePhilips = GetNumberDevices() > 0

        DeviceIdSM = 0
        DeviceIdFC = 0

        ' The probing instance was already released, so a new one is created and kept until
        ' FormClosing deactivates it.
        If UsePhilips Then
            'set initial state
            oSpMikeCtrl = New SpeechMikeControlClass
            'Initialize and Activate Control
            oSpMikeCtrl.Initialize(False)
            oSpMikeCtrl.Activate()
            ' The rewind timer only runs between a rewind button-down event and the matching
            ' button-up event (FastRewindStart and FastRewindStop).
            TmFastRewind.Enabled = False

            'Verifica o número do device
            GetDeviceIdPhilips(DeviceIdSM, DeviceIdFC)

            ' The LED colour tells the user whether this session edits an opened file (green) or
            ' makes a new recording (red).
            If mode = ucSmartAudio.eMode.OPEN Then
                LEDColor = spmLEDColor.spmLED_GREEN
            Else
                LEDColor = spmLEDColor.spmLED_RED
            End If

            'Inicia o Led
            SetLed(SoundRecStatus.Stopped)
        End If

        ' Any exception from here on skips the rest of setup and is only logged, so the form stays
        ' open without a recorder, level bar or waveform view.
        Try

            Me.Text = formTitle
            defaultHeight = Me.Height
            defaultVUTop = labelVuMeterLeft.Top
            defaultPicTop = Picture1.Top

            m_nCurrDeviceIndex = 0
            m_nCurrChannelIndex = -1
            ' The recorder is opened on input device 0 with the channel index stored in
            ' m_nCurrChannelIndex.
            audioSoundRecorder1.InitRecorder(m_nCurrDeviceIndex, m_nCurrChannelIndex)

            audioSoundRecorder1.EncodeFormatForRecording = enumEncodingFormats.ENC_FORMAT_MP3

            ' The recording mode menu item checked in the designer sets the starting behaviour. If
            ' none is checked, m_nBehaviourOnRestartOrPaste keeps its default value until the user
            ' picks a mode.
            If miContinuar.Checked Then
                m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESUME
            ElseIf miIniciar.Checked Then
                m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESTART
            ElseIf miInserir.Checked Then
                m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_INSERT
            ElseIf miSobrescrever.Checked Then
                m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_OVERWRITE
            End If

            ' The component's own VU meter is created with no owner window. The level the user
            ' sees is the graphic bar that CreateVuMeter builds over labelVuMeterLeft.
            audioSoundRecorder1.DisplayVUMeter.Create(IntPtr.Zero)

            ' The label only supplies the position and size; the bar is a separate window drawn
            ' over it on the form.
            m_hWndVuMeterLeft = CreateVuMeter(labelVuMeterLeft)
            ' The waveform is drawn straight onto the form's window at Picture1's bounds, so
            ' moving or resizing Picture1 in the designer moves the waveform.
            audioSoundRecorder1.DisplayWaveformAnalyzer.Create(Me.Handle, Picture1.Left, Picture1.Top, Picture1.Width, Picture1.Height)

            ' Settings are read, changed and written back, so every field not set below keeps the
            ' component's current value.
            Dim tWaveformAnalyzerSettings As New AudioSoundRecorder.WAVEFORM_ANALYZER_SETTINGS
            audioSoundRecorder1.DisplayWaveformAnalyzer.GetGraphicalSettings(tWaveformAnalyzerSettings)
            'Garantia que não aparece nada do Lado direito
            tWaveformAnalyzerSettings.bRulerAmplitudeVisibleLeft = False
            tWaveformAnalyzerSettings.bRulerAmplitudeVisibleRight = False
            tWaveformAnalyzerSettings.bScrollbarVisibleBottom = False
            tWaveformAnalyzerSettings.bRulerTimeVisibleBottom = False
            tWaveformAnalyzerSettings.bAppearance3d = False
            ' Stereo material is drawn as one mixed trace, which matches the single level bar.
            tWaveformAnalyzerSettings.nStereoVisualizationMode = AudioSoundRecorder.enumWaveformStereoModes.WAVEFORM_STEREOZOOM_MIXED

            audioSoundRecorder1.DisplayWaveformAnalyzer.SetGraphicalSettings(tWaveformAnalyzerSettings)
            Init()

            addLog("FormAudio_Load", "FormAudio_Load: Ok")

        Catch ex As Exception
            addLog("FormAudio_Load", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every device the control reports. A microphone product ID stores its InstanceID in the
    ''' first argument and a foot control in the second; when several devices of one kind are
    ''' present the last one wins, and when none is found the argument keeps the value passed in, 0
    ''' from Load.
    ''' </summary>
    Private Sub GetDeviceIdPhilips(ByRef iDeviceIdSM As Integer, ByRef iDeviceIdFC As Integer)

        Dim DevInfo As CSpmDeviceInfo
        Dim i As Integer

        For i = 0 To oSpMikeCtrl.NumberOfDevices() - 1
            DevInfo = oSpMikeCtrl.DeviceInfo(i)

            Select Case DevInfo.ProductID

                'Verifica o device do SpeechControl
                Case ProductID.spmPRODUCTID_SpeechMike_Air_LFH3500, ProductID.spmPRODUCTID_SpeechMike_Pro_DictationMode, _
                    ProductID.spmPRODUCTID_SpeechMike_Premium_LFH3200, ProductID.spmPRODUCTID_SpeechMike_Premium_LFH3300, _
                    ProductID.spmPRODUCTID_SpeechMike_LFH3100, ProductID.spmPRODUCTID_SpeechMike_LFH3110, ProductID.spmPRODUCTID_SpeechMike_LFH3210
                    iDeviceIdSM = DevInfo.InstanceID
                    addLog("GetDeviceIdPhilips", "Usando o SpeechMike")

                Case ProductID.spmPRODUCTID_FootControl_LFH9300, ProductID.spmPRODUCTID_FootControl_USB
                    iDeviceIdFC = DevInfo.InstanceID
                    addLog("GetDeviceIdPhilips", "Usando o FootControl")

            End Select
        Next


    End Sub

    ''' <summary>
    ''' Counts the devices of every type with a temporary control, then shuts it down and releases
    ''' it. A foot control alone therefore still turns UsePhilips on while DeviceIdSM stays 0. Any
    ''' exception yields 0.
    ''' </summary>
    Private Function GetNumberDevices() As Integer
        Dim i As Integer
        Try
            oSpMikeCtrl = New SpeechMikeControlClass
            'Initialize Control
            oSpMikeCtrl.Initialize(False)
            'Activate Control
            oSpMikeCtrl.Activate()
            'get the total number of devices, the type of devices does not matter
            'look at the enumeration spmControlDeviceType to get the list of device of one type
            i = oSpMikeCtrl.NumberOfDevices()

            'Deactivate Control
            oSpMikeCtrl.Deactivate()
            'Deinitialize Control 
            oSpMikeCtrl.Deinitialize()
            'release instance explicitly
            oSpMikeCtrl = Nothing
            addLog("GetNumberDevices", "GetNumberDevices: Ok")
        Catch ex As Exception
            i = 0
            addLog("GetNumberDevices", ex.Message)

        End Try
        Return i
    End Function

    ''' <summary>
    ''' Creates a bar window at the label's bounds in form coordinates, with a range of 0 to 32767,
    ''' automatic fall-off, smoothing and horizontal layout. If an exception is thrown the function
    ''' returns IntPtr.Zero, the default value of its result.
    ''' </summary>
    Private Function CreateVuMeter(ByVal ctrlPosition As Label) As IntPtr
        Dim hWndVuMeter As IntPtr
        Dim tGraphicBarSettings As AudioSoundRecorder.GRAPHIC_BAR_SETTINGS
        Try

            hWndVuMeter = audioSoundRecorder1.GraphicBarsManager.Create(Me.Handle, _
                                                                      ctrlPosition.Left, _
                                                                      ctrlPosition.Top, _
                                                                      ctrlPosition.Width, _
                                                                      ctrlPosition.Height)

            audioSoundRecorder1.GraphicBarsManager.SetRange(hWndVuMeter, 0, 32767)
            tGraphicBarSettings = New AudioSoundRecorder.GRAPHIC_BAR_SETTINGS
            audioSoundRecorder1.GraphicBarsManager.GetGraphicalSettings(hWndVuMeter, tGraphicBarSettings)
            tGraphicBarSettings.bAutomaticDrop = True
            tGraphicBarSettings.bSmoothing = True
            tGraphicBarSettings.nOrientation = enumGraphicBarOrientations.GRAPHICBAR_HORIZONTAL
            audioSoundRecorder1.GraphicBarsManager.SetGraphicalSettings(hWndVuMeter, tGraphicBarSettings)
            ' Assigning the function name sets the return value; this line is reached only when
            ' every call above succeeded.
            CreateVuMeter = hWndVuMeter


        Catch ex As Exception
            addLog("CreateVuMeter", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Removes only the left bar; exceptions are logged.
    ''' </summary>
    Private Sub DestroyVuMeter()
        Try
            audioSoundRecorder1.GraphicBarsManager.Destroy(m_hWndVuMeterLeft)

        Catch ex As Exception
            addLog("DestroyVuMeter", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Export is asynchronous, so the form stays disabled until SoundExportDone re-enables it.
    ''' </summary>
    Private Sub audioSoundRecorder1_SoundExportStarted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.SoundExportStarted
        ProcessingStarted()
    End Sub

    Private Sub audioSoundRecorder1_SoundExportDone(ByVal sender As System.Object, ByVal e As AudioSoundRecorder.SoundExportDoneEventArgs) Handles audioSoundRecorder1.SoundExportDone
        ' The export's end re-enables the window that SoundExportStarted disabled.
        ProcessingEnd()
        ' A non-zero result code is shown and the form stays open with fileExported still False,
        ' so closing it asks about saving again.
        If e.nResult <> 0 Then
            MessageBox.Show("Export failed with the following error code: " & e.nResult.ToString())
        Else
            ' fileExported must be set before Close, because FormClosing checks it to report
            ' success and close without asking.
            fileExported = True
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fired repeatedly while recording. The label shows only the elapsed recording time here,
    ''' whereas GetFormattedTime shows "position / duration" after recording.
    ''' </summary>
    Private Sub audioSoundRecorder1_RecordingDuration(ByVal sender As System.Object, ByVal e As AudioSoundRecorder.RecordingDurationEventArgs) Handles audioSoundRecorder1.RecordingDuration

        ' Update current position display.
        LabelDuration.Text = audioSoundRecorder1.GetFormattedTime(e.nDuration, False, False).Trim()

        ' Force immediate repaint of time position label.
        ToolBarMain.Refresh()

    End Sub

    ''' <summary>
    ''' Finalization after a recording stops is asynchronous; the form is re-enabled either by the
    ''' waveform analysis that follows or by the failure branch in RecordingFinalizationDone.
    ''' </summary>
    Private Sub audioSoundRecorder1_RecordingFinalizationStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.RecordingFinalizationStarted
        ProcessingStarted()
    End Sub

    Private Sub audioSoundRecorder1_RecordingFinalizationDone(ByVal sender As Object, ByVal e As AudioSoundRecorder.RecordingFinalizationDoneEventArgs) Handles audioSoundRecorder1.RecordingFinalizationDone
        If e.nResult = 0 Then
            ' The waveform reloads only when finalization succeeded; its analysis re-enables the
            ' window. On failure nothing is analyzed, so the window is re-enabled here.
            TimerReload.Enabled = True
        Else
            ProcessingEnd()
        End If
        ' Re-enables recording whatever the result of finalization.
        BtnRec.Enabled = True
        ' Continues a close held back in FormClosing: the export it starts closes the form through
        ' SoundExportDone once it succeeds.
        If closeOnStopRecord Then SaveFromFile(fileName)
    End Sub

    ''' <summary>
    ''' While recording, playback, rewind and the mode menu are disabled so the recording mode
    ''' cannot change mid-take; RecordingStopped turns the menu back on.
    ''' </summary>
    Private Sub audioSoundRecorder1_RecordingStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.RecordingStarted
        BtnRec.Enabled = True
        BtnRewind.Enabled = False
        BtnRewindStep.Enabled = False
        BtnPlay.Enabled = False
        TimerPlay.Enabled = False
        LabelDuration.Text = "00:00"
        LabelDuration.TextAlign = ContentAlignment.MiddleRight

        miContinuar.Enabled = False
        miIniciar.Enabled = False
        miSobrescrever.Enabled = False
        miInserir.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs for user stops and failed recordings alike, and is where isRecording returns to False.
    ''' </summary>
    Private Sub audioSoundRecorder1_RecordingStopped(ByVal sender As Object, ByVal e As AudioSoundRecorder.RecordingStoppedEventArgs) Handles audioSoundRecorder1.RecordingStopped


        If Not e.bResult Then
            MessageBox.Show("Recording failed with LastError " & audioSoundRecorder1.LastError.ToString())
            ' On failure the waveform is still reloaded, so the view shows whatever sound is left.
            TimerReload.Enabled = True
        End If

        BtnRec.Enabled = True
        isRecording = False
        BtnPause.Checked = False

        miContinuar.Enabled = True
        miIniciar.Enabled = True
        miSobrescrever.Enabled = True
        miInserir.Enabled = True
        ' TimerPlay keeps the position label up to date once recording has ended.
        TimerPlay.Enabled = True

    End Sub

    Private Sub audioSoundRecorder1_SoundEditStarted(ByVal sender As Object, ByVal e As AudioSoundRecorder.SoundEditStartedEventArgs) Handles audioSoundRecorder1.SoundEditStarted
        ProcessingStarted()
    End Sub

    ''' <summary>
    ''' The window is re-enabled whatever the result, but the waveform is reloaded only when the cut
    ''' or delete succeeded.
    ''' </summary>
    Private Sub audioSoundRecorder1_SoundEditDone(ByVal sender As Object, ByVal e As AudioSoundRecorder.SoundEditDoneEventArgs) Handles audioSoundRecorder1.SoundEditDone
        ProcessingEnd()
        If e.bResult Then TimerReload.Enabled = True

    End Sub


    ''' <summary>
    ''' Playback reached its end: recording is allowed again and the pause button is cleared.
    ''' </summary>
    Private Sub audioSoundRecorder1_SoundPlaybackDone(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.SoundPlaybackDone
        BtnRec.Enabled = True
        BtnPause.Checked = False
        LabelDuration.Text = GetFormattedTime()


    End Sub

    ''' <summary>
    ''' Recording stays disabled while playing, and TimerPlay refreshes the position label until
    ''' playback stops.
    ''' </summary>
    Private Sub audioSoundRecorder1_SoundPlaybackPlaying(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.SoundPlaybackPlaying
        BtnRec.Enabled = False
        LabelDuration.Text = GetFormattedTime()
        TimerPlay.Enabled = True
    End Sub

    Private Sub audioSoundRecorder1_SoundPlaybackStopped(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.SoundPlaybackStopped
        BtnRec.Enabled = True
        BtnPause.Checked = False
        TimerPlay.Enabled = False

    End Sub

    ''' <summary>
    ''' Waveform analysis can take time on long sounds, so the form is disabled for its duration.
    ''' </summary>
    Private Sub audioSoundRecorder1_WaveAnalysisStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.WaveAnalysisStart
        ProcessingStarted()

    End Sub

    Private Sub audioSoundRecorder1_WaveAnalysisStop(ByVal sender As Object, ByVal e As AudioSoundRecorder.WaveAnalysisStopEventArgs) Handles audioSoundRecorder1.WaveAnalysisStop
        ' The visible range is reset on the next timer tick, after this event returns.
        timerDisplayWaveform.Enabled = True
        ProcessingEnd()

        ' Play and rewind become available only after a sound has been analyzed, whether it was
        ' loaded, recorded or edited.
        BtnPlay.Enabled = True
        BtnRewind.Enabled = True
        BtnRewindStep.Enabled = True
    End Sub


    ''' <summary>
    ''' Configures the recording encoding of the given recorder and its ACM encoder in standard
    ''' mode, with codec and codec format index 0.
    ''' </summary>
    Private Sub SetEncodeFormats(ByVal asr As AudioSoundRecorder.AudioSoundRecorder)

        asr.EncodeFormats.ForRecording = CType(7, AudioSoundRecorder.enumEncodingFormats)

        asr.EncodeFormats.ACM.EncodeMode = AudioSoundRecorder.enumAcmEncodeModes.ACM_ENCODE_MODE_STANDARD
        asr.EncodeFormats.ACM.CodecIndex = 0
        asr.EncodeFormats.ACM.CodecFormatIndex = 0


    End Sub

    ''' <summary>
    ''' One-shot handler: it disables its own timer first, so each TimerReload.Enabled = True
    ''' request leads to exactly one reload.
    ''' </summary>
    Private Sub TimerReload_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerReload.Tick
        Try
            Dim nSoundDuration As Integer
            Dim nWaveAnalyzerResolution As AudioSoundRecorder.enumAnalyzerResolutions
            Dim tWaveformAnalyzerSettings As AudioSoundRecorder.WAVEFORM_ANALYZER_SETTINGS
            TimerReload.Enabled = False

            ' We call the Duration property to know whether there is a sound.
            nSoundDuration = audioSoundRecorder1.RecordedSound.GetDuration()
            ' An empty sound is freed and the label is reset; no analysis runs in that case.
            If nSoundDuration = 0 Then
                audioSoundRecorder1.RecordedSound.FreeMemory()
                LabelDuration.Text = "00:00/00:00"
                LabelDuration.TextAlign = ContentAlignment.MiddleRight
            Else


                LabelDuration.Text = GetFormattedTime()


                ' We set the resolution of the displayed waveform according to the duration.
                If nSoundDuration <= 5000 Then
                    nWaveAnalyzerResolution = enumAnalyzerResolutions.RESOLUTION_PER_SAMPLE
                ElseIf nSoundDuration > 5000 AndAlso nSoundDuration <= 10000 Then
                    nWaveAnalyzerResolution = enumAnalyzerResolutions.RESOLUTION_PER_CROSSING_ZEROS
                ElseIf nSoundDuration > 10000 AndAlso nSoundDuration <= 300000 Then
                    nWaveAnalyzerResolution = enumAnalyzerResolutions.RESOLUTION_PER_4096_SAMPLES
                Else
                    nWaveAnalyzerResolution = enumAnalyzerResolutions.RESOLUTION_PER_65536_SAMPLES
                End If

                tWaveformAnalyzerSettings = New AudioSoundRecorder.WAVEFORM_ANALYZER_SETTINGS
                audioSoundRecorder1.DisplayWaveformAnalyzer.GetGraphicalSettings(tWaveformAnalyzerSettings)

                tWaveformAnalyzerSettings.nResolution = nWaveAnalyzerResolution
                audioSoundRecorder1.DisplayWaveformAnalyzer.SetGraphicalSettings(tWaveformAnalyzerSettings)
                ' Analysis raises WaveAnalysisStart and WaveAnalysisStop, which disable the form
                ' and then re-enable it.
                audioSoundRecorder1.DisplayWaveformAnalyzer.AnalyzeFullSound()

            End If

        Catch ex As Exception
            addLog("TimerReload_Tick", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One-shot handler started by WaveAnalysisStop. It sets the display range from position 0 with
    ''' an end of -1, once analysis has finished. Its exceptions are logged under the
    ''' TimerReload_Tick name.
    ''' </summary>
    Private Sub timerDisplayWaveform_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerDisplayWaveform.Tick
        Try
            timerDisplayWaveform.Enabled = False
            audioSoundRecorder1.DisplayWaveformAnalyzer.SetDisplayRange(0, -1)
        Catch ex As Exception
            addLog("TimerReload_Tick", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Runs at the rate of level updates, so exceptions here are logged as often as the event
    ''' fires.
    ''' </summary>
    Private Sub audioSoundRecorder1_VUMeterValueChange(ByVal sender As System.Object, ByVal e As AudioSoundRecorder.VUMeterValueChangeEventArgs) Handles audioSoundRecorder1.VUMeterValueChange
        Try
            audioSoundRecorder1.GraphicBarsManager.SetValue(m_hWndVuMeterLeft, e.nPeakLeft)


            ' Do the same for right bar if we are in stereo.
            audioSoundRecorder1.GraphicBarsManager.SetValue(m_hWndVuMeterRight, e.nPeakRight)

        Catch ex As Exception
            addLog("VUMeterValueChange", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Only OPEN mode loads a file; every other mode starts with an empty sound.
    ''' </summary>
    Private Sub Init()
        If mode = ucSmartAudio.eMode.OPEN Then
            LoadFromFile(fileName)
        End If
    End Sub

    ''' <summary>
    ''' Requests an asynchronous export of the whole sound to ls_FileName. It returns True when the
    ''' request is accepted; the actual outcome arrives in SoundExportDone, which closes the form on
    ''' success. If an exception is thrown the function returns False, the default value of its
    ''' result.
    ''' </summary>
    Private Function SaveFromFile(ByVal ls_FileName As String) As Boolean
        Try

            Dim nPosition As Integer
            Dim nLength As Integer
            Dim nMonoStereoMode As Integer
            Dim nResampleFrequency As Integer
            Dim nEncodeResolution As Integer

            ' We take the whole sound (the Length parameter = -1 means "all the sound"):
            nPosition = 0
            nLength = -1

            ' The export is resampled to 11025 Hz, mono and 16-bit.
            nResampleFrequency = 11025

            nMonoStereoMode = 1

            nEncodeResolution = 16


            ' Now we set the encoding format for exporting.
            audioSoundRecorder1.EncodeFormats.ForExporting = CType(2, enumEncodingFormats)


            audioSoundRecorder1.EncodeFormats.MP3.EncodeMode = CType(1, enumMp3EncodeModes)
            audioSoundRecorder1.EncodeFormats.MP3.CBR = 16384
            ' We ask the component to perform the export:
            hotkey_UnLoad()
            Return (enumErrorCodes.NO_ERROR = audioSoundRecorder1.RecordedSound.RequestExportToFile(nResampleFrequency, nMonoStereoMode, nEncodeResolution, nPosition, nLength, ls_FileName))
        Catch ex As Exception
            addLog("SaveFromFile", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Frees any previous sound and loads ls_FileName in RESTART mode, so the file replaces the
    ''' sound instead of being appended to it. A non-zero return from StartFromFile is reported to
    ''' the user; exceptions are only logged.
    ''' </summary>
    Private Sub LoadFromFile(ByVal ls_FileName As String)
        Try
            audioSoundRecorder1.RecordedSound.FreeMemory()
            LabelDuration.Text = "00:00/00:00"

            audioSoundRecorder1.SetRecordingMode(AudioSoundRecorder.enumRecordingModes.REC_MODE_RESTART)

            If audioSoundRecorder1.StartFromFile("", ls_FileName) <> 0 Then
                MessageBox.Show("Não foi possível carregar o arquivo " & ls_FileName)
            End If
        Catch ex As Exception
            addLog("LoadFromFile", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reports to ucMain whether the export request was accepted, then closes the form; the close
    ''' still passes through FormClosing.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Salva o arquivo para o disco
        ucMain.e_onSaveStatus(SaveFromFile(fileName))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tells ucMain that nothing was saved, then closes the form through FormClosing.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ucMain.e_onSaveStatus(False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shuts down the device control first, then decides whether to report success, ask about
    ''' saving or report no save. iStep records how far each Try got, so a logged exception shows
    ''' the step that threw.
    ''' </summary>
    Private Sub FormAudio_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim iStep As Integer = 0
        addLog("FormClosing", "UsePhilips: " & UsePhilips.ToString)
        Try
            If UsePhilips Then
                iStep = 1
                SetLed(SoundRecStatus.idle)
                addLog("FormClosing", "SetLed: OK")
                iStep = 2
                oSpMikeCtrl.Deactivate()
                addLog("FormClosing", "oSpMikeCtrl.Deactivate(): OK")
                iStep = 3
                oSpMikeCtrl.Deinitialize()
                addLog("FormClosing", "oSpMikeCtrl.Deinitialize(): OK")

            End If
        Catch ex As Exception
            addLog("FormClosing", iStep.ToString & ": UsePhilips " & UsePhilips.ToString & ": " & ex.Message)
        End Try

        Try
            iStep = 4
            addLog("FormClosing", "fileExported")
            ' A finished export closes straight away and reports success.
            If fileExported Then
                iStep = 5
                ucMain.e_onSaveStatus(True)
                Exit Sub
            End If

            If fileUpdated Then

                iStep = 6
                ' The recording is paused so that it does not keep running while the dialog is
                ' open.
                If isRecording Then
                    iStep = 7
                    audioSoundRecorder1.Pause()
                End If

                iStep = 8
                ' The default button is Cancel, so pressing Enter keeps the form open.
                Select Case MessageBox.Show("Deseja salvar a gravação realizada?", "Atenção", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button3)

                    ' Yes never closes directly. When recording, stopping leads to finalization,
                    ' then the export through closeOnStopRecord, then Close from SoundExportDone.
                    ' Otherwise the export starts now. The close is cancelled either way and
                    ' happens again once the export succeeds.
                    Case DialogResult.Yes
                        If isRecording Then
                            closeOnStopRecord = True
                            iStep = 9
                            audioSoundRecorder1.Stop()
                        Else
                            iStep = 10
                            SaveFromFile(fileName)
                        End If
                        e.Cancel = True

                    Case DialogResult.Cancel
                        e.Cancel = True

                    ' With No the form closes without saving and without calling e_onSaveStatus.
                    Case DialogResult.No
                        e.Cancel = False

                End Select
                ' A close that is held back keeps the microphone, which was shut down above: it
                ' starts again as in Load.
                If e.Cancel And UsePhilips Then
                    oSpMikeCtrl.Initialize(False)
                    oSpMikeCtrl.Activate()
                End If
            Else
                ' Nothing changed, so ucMain is told that nothing was saved and the close goes
                ' ahead.
                iStep = 11
                ucMain.e_onSaveStatus(False)
            End If
        Catch ex As Exception
            addLog("FormClosing", iStep & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the whole form and adds a wait suffix to the title; ProcessingEnd undoes both.
    ''' Refresh repaints at once, because the component's work may hold up normal painting.
    ''' </summary>
    Private Sub ProcessingStarted()
        Me.Text = formTitle & ". Aguarde..."
        Me.Enabled = False
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Restores the title and input that ProcessingStarted took away.
    ''' </summary>
    Private Sub ProcessingEnd()
        Me.Text = formTitle
        Me.Enabled = True
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Polls the waveform selection and enables Cut only when it has a width. A selection from 1000
    ''' to 1000 is just a cursor, so Cut stays disabled.
    ''' </summary>
    Private Sub TimerMenuEnabler_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMenuEnabler.Tick

        Dim bSelectionIsActive As Boolean = False
        Dim nSelectionStart As Integer = 0
        Dim nSelectionEnd As Integer = 0

        Try
            audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(bSelectionIsActive, nSelectionStart, nSelectionEnd)

            BtnCut.Enabled = Not (nSelectionStart = nSelectionEnd)
        Catch ex As Exception
            addLog("TimerMenuEnabler_Tick", ex.Message)
        End Try
    End Sub

    Private Sub audioSoundRecorder1_RecordingPaused(ByVal sender As Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.RecordingPaused

        BtnPause.Checked = True
    End Sub

    Private Sub audioSoundRecorder1_RecordingResumed(ByVal sender As Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.RecordingResumed

        BtnPause.Checked = False
    End Sub

    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        StopAudio()
    End Sub

    ''' <summary>
    ''' Clearing the selection matters: Play starts from a non-zero selection start, so without this
    ''' it would keep playing from the old cursor instead of from 0.
    ''' </summary>
    Private Sub BtnRewind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRewind.Click

        Try
            audioSoundRecorder1.DisplayWaveformAnalyzer.SetSelection(False, 0, 0)
            audioSoundRecorder1.RecordedSound.SeekPlayPosition(0, enumScaleUnits.UNIT_MILLISECONDS)
        Catch ex As Exception
            addLog("BtnRewind_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No. The delete is asynchronous: SoundEditStarted disables the
    ''' form, and SoundEditDone re-enables it and reloads the waveform.
    ''' </summary>
    Private Sub BtnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCut.Click

        If MessageBox.Show("Deseja realmente excluir o trecho selecionado?", "Atenção", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Dim bSelectionIsActive As Boolean = False
            Dim nSelectionStart As Integer = 0
            Dim nSelectionEnd As Integer = 0

            audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(bSelectionIsActive, nSelectionStart, nSelectionEnd)

            ' With no active selection, the answer Yes does nothing.
            If Not bSelectionIsActive Then
                Exit Sub
            End If

            ' We remove the selected part :
            audioSoundRecorder1.RecordedSound.RequestDeleteRange(nSelectionStart, nSelectionEnd)

            fileUpdated = True

            ' Do  not forget to remove the selection at the end:
            audioSoundRecorder1.DisplayWaveformAnalyzer.SetSelection(False, 0, 0)

        End If

    End Sub

    ''' <summary>
    ''' Ignored while disabled or already recording. With an existing sound, the selected mode
    ''' decides where new audio goes; insert, mix and overwrite start at the selection start, or at
    ''' 0 when nothing is selected. An empty sound always records in RESTART mode.
    ''' </summary>
    Private Sub BtnRec_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRec.ButtonClick

        If Not BtnRec.Enabled Or isRecording Then
            Exit Sub
        End If

        Try
            If audioSoundRecorder1.RecordedSound.GetDuration() > 0 Then
                Dim bSelectionIsActive As Boolean = False
                Dim nSelectionStart As Integer = 0
                Dim nSelectionEnd As Integer = 0

                audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(bSelectionIsActive, nSelectionStart, nSelectionEnd)

                Select Case m_nBehaviourOnRestartOrPaste
                    Case enumRecordingModes.REC_MODE_RESTART
                        audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_RESTART)

                    Case enumRecordingModes.REC_MODE_RESUME
                        audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_RESUME)

                    Case enumRecordingModes.REC_MODE_INSERT
                        audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_INSERT)

                        'To Paste after tthe selection end
                        If bSelectionIsActive Then
                            audioSoundRecorder1.SetInsertPos(nSelectionStart)
                        Else
                            audioSoundRecorder1.SetInsertPos(0)
                        End If

                    Case enumRecordingModes.REC_MODE_MIX
                        audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_MIX)
                        If bSelectionIsActive Then
                            audioSoundRecorder1.SetMixingPos(nSelectionStart)
                        Else
                            audioSoundRecorder1.SetMixingPos(0)
                        End If

                    Case enumRecordingModes.REC_MODE_OVERWRITE
                        audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_OVERWRITE)
                        If bSelectionIsActive Then
                            audioSoundRecorder1.SetOverwritePos(nSelectionStart)
                        Else
                            audioSoundRecorder1.SetOverwritePos(0)
                        End If
                End Select

            Else

                audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_RESTART)
            End If

            ' Output devices are turned off for the recording so nothing plays through them; Play
            ' turns them back on.
            For i As Integer = 0 To audioSoundRecorder1.GetOutputDevicesCount() - 1
                audioSoundRecorder1.EnableOutputDevice(i, False)
            Next

            ' The LED changes before the start call, so it shows recording even if the start then
            ' fails.
            SetLed(SoundRecStatus.Recording)
            ' A failed start leaves the form not recording. fileUpdated turns on with a started
            ' recording and stays on, and it decides whether closing asks to save.
            isRecording = (enumErrorCodes.NO_ERROR = audioSoundRecorder1.StartFromInputDevice(""))
            fileUpdated = fileUpdated Or isRecording

        Catch ex As Exception
            addLog("BtnRec_ButtonClick", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Public, so code outside the form can start playback with the same Play guards.
    ''' </summary>
    Public Sub BtnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPlay.Click
        Play()
    End Sub

    ''' <summary>
    ''' Each of the four mode menu handlers stores its mode and leaves only its own item checked, so
    ''' the menu and m_nBehaviourOnRestartOrPaste stay in step.
    ''' </summary>
    Private Sub ContinuarDoFinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miContinuar.Click
        m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESUME
        miContinuar.Checked = True
        miIniciar.Checked = False
        miInserir.Checked = False
        miSobrescrever.Checked = False

    End Sub

    Private Sub IniciarUmaNovaGravaçãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miIniciar.Click

        m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESTART
        miIniciar.Checked = True
        miContinuar.Checked = False
        miInserir.Checked = False
        miSobrescrever.Checked = False

    End Sub


    Private Sub InserirAPartirDaSeleçãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miInserir.Click
        m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_INSERT
        miInserir.Checked = True
        miContinuar.Checked = False
        miIniciar.Checked = False
        miSobrescrever.Checked = False

    End Sub

    Private Sub SobrescreverAPartirDaSeleçãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSobrescrever.Click
        m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_OVERWRITE
        miSobrescrever.Checked = True
        miContinuar.Checked = False
        miIniciar.Checked = False
        miInserir.Checked = False

    End Sub

    ''' <summary>
    ''' Toggles between a 70-pixel compact form and the height captured at load. Compact mode hides
    ''' the waveform and moves the level bar to the top; full mode puts the bar back at
    ''' defaultVUTop. The icon and tooltip always name the mode the next click switches to.
    ''' </summary>
    Private Sub BtnShowMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnShowMode.Click

        If Me.Height = defaultHeight Then
            Me.Height = 70
            BtnShowMode.Image = My.Resources.down_16
            audioSoundRecorder1.DisplayWaveformAnalyzer.Show(False)
            audioSoundRecorder1.GraphicBarsManager.Move(m_hWndVuMeterLeft, 0, 0, labelVuMeterLeft.Width, labelVuMeterLeft.Height)


            BtnShowMode.ToolTipText = "Modo Completo"
        Else
            BtnShowMode.Image = My.Resources.up_16
            Me.Height = defaultHeight
            audioSoundRecorder1.DisplayWaveformAnalyzer.Show(True)
            audioSoundRecorder1.GraphicBarsManager.Move(m_hWndVuMeterLeft, 0, defaultVUTop, labelVuMeterLeft.Width, labelVuMeterLeft.Height)


            BtnShowMode.ToolTipText = "Modo Compacto"
        End If


    End Sub


    ''' <summary>
    ''' Refreshes the position label while playback or paused playback is running.
    ''' </summary>
    Private Sub TimerPlay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlay.Tick

        LabelDuration.Text = GetFormattedTime()

    End Sub

    ''' <summary>
    ''' A press in the waveform moves the playback position to the pressed point in milliseconds.
    ''' </summary>
    Private Sub audioSoundRecorder1_WaveAnalyzerMouseAction(ByVal sender As System.Object, ByVal e As AudioSoundRecorder.WaveAnalyzerMouseActionEventArgs) Handles audioSoundRecorder1.WaveAnalyzerMouseAction

        Try
            audioSoundRecorder1.RecordedSound.SeekPlayPosition(e.nPressPosInMs, enumScaleUnits.UNIT_MILLISECONDS)

            LabelDuration.Text = GetFormattedTime()
        Catch ex As Exception
            addLog("WaveAnalyzerMouseAction", ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' While recording it returns "00:00". Otherwise it returns "position / duration", for example
    ''' "00:12 / 01:30", or the position alone when the duration string is empty.
    ''' </summary>
    Private Function GetFormattedTime() As String
        Dim ls_Position As String
        Dim ls_Duration As String
        If Not isRecording Then
            ls_Position = audioSoundRecorder1.RecordedSound.GetFormattedPlaybackPosition(False, False).Trim()
            ls_Duration = audioSoundRecorder1.RecordedSound.GetFormattedDuration(False, False).Trim()

            GetFormattedTime = ls_Position

            If ls_Duration <> "" Then GetFormattedTime &= " / " & ls_Duration

        Else
            GetFormattedTime = "00:00"
        End If
    End Function

    ''' <summary>
    ''' Because this handler reacts to any change of Checked, the code that sets BtnPause.Checked
    ''' (Play, PlaybackPause, Record and the recorder events) also runs Pause whenever the value
    ''' actually changes.
    ''' </summary>
    Private Sub BtnPause_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPause.CheckedChanged

        Pause()
    End Sub

    ''' <summary>
    ''' When the form is activated by a click on the toolbar, the item under the cursor is clicked
    ''' as well, so a single click both focuses the window and presses the button.
    ''' </summary>
    Private Sub FormAudio_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Dim ptMouse As Point = PointToClient(Cursor.Position)
        Dim Cont As Integer
        If (ToolBarMain.Bounds.Contains(ptMouse)) Then
            ptMouse = ToolBarMain.PointToClient(Cursor.Position)

            'Primeiro filtra se o mouse esta no ToolStrip
            For Cont = 0 To ToolBarMain.Items.Count - 1
                If ToolBarMain.Items(Cont).Bounds.Contains(ptMouse) Then
                    ToolBarMain.Items(Cont).PerformClick()

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' IDs 0 and 1 are registered system-wide against this window. If another program already holds
    ''' a combination, registration fails, the user is told, and the ID is set to -1 so that
    ''' hotkey_UnLoad skips it.
    ''' </summary>
    Private Sub hotkey_Load()

        ' Assign the ID of the hotkey we want to register
        hotkeyID = 0
        hotkeyIDRwd = 1

        ' Register Ctrl+Space as the hotkey combination, using the 
        ' hotkeyID as the hotkey's ID
        If Not RegisterHotKey(Me.Handle, hotkeyID, MOD_CONTROL, &H20) Then
            MessageBox.Show("Unable to register the requested hotkey.", _
                            "Error Registering Hotkey")
            ' Set the hotkeyID to the special value -1 to indicate that the
            ' hotkey was not successfully registered
            hotkeyID = -1
        End If

        ' Register Ctrl+Q as the hotkey combination, using the 
        ' hotkeyIDRwd as the hotkey's ID
        If Not RegisterHotKey(Me.Handle, hotkeyIDRwd, MOD_CONTROL, &H51) Then
            MessageBox.Show("Q Unable to register the requested hotkey.", _
                            "Error Registering Hotkey")
            ' Set the hotkeyIDRwd to the special value -1 to indicate that the
            ' hotkey was not successfully registered
            hotkeyIDRwd = -1
        End If

    End Sub

    ''' <summary>
    ''' Releases only the hotkeys that hotkey_Load registered; an ID of -1 marks one that was never
    ''' registered.
    ''' </summary>
    Private Sub hotkey_UnLoad()

        If hotkeyID >= 0 Then
            UnregisterHotKey(Me.Handle, hotkeyID)
        End If
        If hotkeyIDRwd >= 0 Then
            UnregisterHotKey(Me.Handle, hotkeyIDRwd)
        End If

    End Sub

    ''' <summary>
    ''' For WM_HOTKEY, WParam carries the ID given at registration. Ctrl+Space toggles play and
    ''' pause, and Ctrl+Q steps back as the rewind-step button does. Every message, including
    ''' hotkeys, is still passed on to the base WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_HOTKEY Then
            If m.WParam.ToInt32() = hotkeyID Then
                ' Note that we should *not* check the modifier key information
                ' in the LParam variable.

                ' Respond, toggling playback and pause
                PlaybackPause()
            ElseIf m.WParam.ToInt32() = hotkeyIDRwd Then
                BtnRewindStep_Click(Nothing, EventArgs.Empty)
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' When the player is stopped it presses Play, which does nothing while Play is disabled.
    ''' Otherwise it flips BtnPause, and the CheckedChanged handler then pauses or resumes the
    ''' recording or the playback, whichever is active.
    ''' </summary>
    Public Sub PlaybackPause()

        Try
            If audioSoundRecorder1.Status = enumRecorderStates.PLAYER_IS_STOPPED Then
                BtnPlay.PerformClick()
            Else
                BtnPause.Checked = Not (BtnPause.Checked)
            End If
        Catch ex As Exception
            addLog("PlaybackPause", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Plays an active selection as a range. An inactive selection whose start is above 0 is a
    ''' cursor, so playback runs from there to the end (-1); a cursor at 1500 plays from 1500
    ''' onward. With neither, playback uses the component's current position.
    ''' </summary>
    Private Sub Play()
        If Not BtnPlay.Enabled Then
            Exit Sub
        End If

        Try
            Dim bSelectionIsActive As Boolean = False
            Dim nSelectionStart As Integer = 0
            Dim nSelectionEnd As Integer = 0

            ' Re-enables the outputs that BtnRec_ButtonClick turned off for recording.
            For i As Integer = 0 To audioSoundRecorder1.GetOutputDevicesCount() - 1
                audioSoundRecorder1.EnableOutputDevice(i, True)
            Next

            'Starts play
            audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(bSelectionIsActive, nSelectionStart, nSelectionEnd)

            If bSelectionIsActive Then
                ' If there is an active selection we play only this part.
                audioSoundRecorder1.RecordedSound.PlayRange(nSelectionStart, nSelectionEnd)

            Else
                ' Else we play from current position to the end.
                If nSelectionStart > 0 Then
                    audioSoundRecorder1.RecordedSound.PlayRange(nSelectionStart, -1)
                Else
                    audioSoundRecorder1.RecordedSound.Play()

                End If
            End If
            SetLed(SoundRecStatus.Playing)
            ' Clearing the button runs Pause through CheckedChanged only if it was checked, and
            ' that resumes the playback just started.
            BtnPause.Checked = False

        Catch ex As Exception
            addLog("Play", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads BtnPause.Checked as the wanted state: checked pauses and unchecked resumes. It acts on
    ''' the recorder while recording and on the recorded sound otherwise. The tooltip names the
    ''' action of the next click.
    ''' </summary>
    Private Sub Pause()
        If Not BtnPause.Enabled Then
            Exit Sub
        End If

        Try
            If isRecording Then
                ' Pause or Resume the recording..
                If BtnPause.Checked Then
                    SetLed(SoundRecStatus.Paused)
                    audioSoundRecorder1.Pause()
                    BtnPause.ToolTipText = "Continuar"
                Else
                    SetLed(SoundRecStatus.Recording)
                    audioSoundRecorder1.Resume()
                    BtnPause.ToolTipText = "Pause"
                End If
            Else
                If BtnPause.Checked Then
                    SetLed(SoundRecStatus.Paused)
                    audioSoundRecorder1.RecordedSound.Pause()
                    BtnPause.ToolTipText = "Continuar"
                Else
                    SetLed(SoundRecStatus.Playing)
                    audioSoundRecorder1.RecordedSound.Resume()
                    BtnPause.ToolTipText = "Pause"

                End If
            End If
        Catch ex As Exception
            addLog("Pause", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves back by secs seconds, or by 250 when secs is 0. secs is used only while playing or
    ''' paused: from a position of 10000, FastRewind(3) seeks to 7000.
    ''' </summary>
    Private Sub FastRewind(Optional ByVal secs As Integer = 0)
        Try

            ' When the player is stopped there is no play position to seek, so the cursor is kept
            ' as a zero-width selection and moved instead. It reads back as not active, so a start
            ' above 0 counts as the cursor, as in Play. With neither it starts from the end of the
            ' sound, so holding rewind walks back from the end.
            If audioSoundRecorder1.Status = enumRecorderStates.PLAYER_IS_STOPPED Then
                ' Move the selection whiile the speechMike is pressed
                Dim bSelectionIsActive As Boolean = False
                Dim nSelectionStart As Integer = 0
                Dim nSelectionEnd As Integer = 0
                audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(bSelectionIsActive, nSelectionStart, nSelectionEnd)
                ' Get the current position or the selection position
                If bSelectionIsActive Or nSelectionStart > 0 Then
                    nPosition = nSelectionStart
                Else
                    nPosition = audioSoundRecorder1.RecordedSound.GetDuration()
                End If
                ' For example, a cursor at 2000 moves to 1750; with no cursor in a sound of
                ' duration 60000, the first step lands at 59750.
                nPosition = nPosition - 250
                audioSoundRecorder1.DisplayWaveformAnalyzer.SetSelection(True, nPosition, nPosition)

            Else
                nPosition = audioSoundRecorder1.RecordedSound.GetPlaybackPosition
                If secs > 0 Then
                    nPosition = nPosition - (secs * 1000)
                Else
                    nPosition = nPosition - 250 'Less 0,25 s
                End If

                audioSoundRecorder1.RecordedSound.SeekPlayPosition(nPosition, enumScaleUnits.UNIT_MILLISECONDS)

            End If

        Catch ex As Exception
            addLog("FastRewind", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Does nothing while recording. Running playback is paused and the timer tag records "play" so
    ''' that FastRewindStop can resume it. One step runs at once, then the timer repeats it until
    ''' the button is released.
    ''' </summary>
    Private Sub FastRewindStart()
        Try
            If isRecording Then
                Exit Sub
            End If

            If audioSoundRecorder1.Status = enumRecorderStates.PLAYER_IS_PLAYING Then
                PlaybackPause()
                TmFastRewind.Tag = "play"
            Else
                TmFastRewind.Tag = ""
            End If

            SetLed(SoundRecStatus.Rewind)

            FastRewind()

            'Precisa dar o ajuste apenas aqui para não ficar pulando entre play e pause
            TmFastRewind.Enabled = True
        Catch ex As Exception
            addLog("FastRewindStart", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Same sequence as FastRewindStart, moving forward through TmFastFoward and recording the
    ''' "play" tag for FastForwardStop.
    ''' </summary>
    Private Sub FastForwardStart()
        Try
            If isRecording Then
                Exit Sub
            End If

            If audioSoundRecorder1.Status = enumRecorderStates.PLAYER_IS_PLAYING Then
                PlaybackPause()
                TmFastFoward.Tag = "play"
            Else
                TmFastFoward.Tag = ""
            End If

            SetLed(SoundRecStatus.Forward)

            FastForward()

            'Precisa dar o ajuste apenas aqui para não ficar pulando entre play e pause
            TmFastFoward.Enabled = True
        Catch ex As Exception
            addLog("FastForwardStart", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Stops the repeat and resumes playback only if FastForwardStart had paused it, clearing the
    ''' tag so the next press starts over.
    ''' </summary>
    Private Sub FastForwardStop()
        Try
            TmFastFoward.Enabled = False
            If TmFastFoward.Tag = "play" Then
                PlaybackPause()
                TmFastFoward.Tag = ""
            End If
        Catch ex As Exception
            addLog("FastForwardStop", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the repeat and resumes playback only if FastRewindStart had paused it, clearing the
    ''' tag.
    ''' </summary>
    Private Sub FastRewindStop()
        Try
            TmFastRewind.Enabled = False
            If TmFastRewind.Tag = "play" Then
                PlaybackPause()
                TmFastRewind.Tag = ""
            End If
        Catch ex As Exception
            addLog("FastRewindStop", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Moves forward 250 per call: a cursor at 1000 becomes 1250, and a playing position of 5000
    ''' seeks to 5250.
    ''' </summary>
    Private Sub FastForward()
        Try
            If audioSoundRecorder1.Status = enumRecorderStates.PLAYER_IS_STOPPED Then
                ' Move the selection while the speechMike is pressed
                Dim bSelectionIsActive As Boolean = False
                Dim nSelectionStart As Integer = 0
                Dim nSelectionEnd As Integer = 0
                audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(bSelectionIsActive, nSelectionStart, nSelectionEnd)
                ' Get the current position or the selection position
                If bSelectionIsActive Or nSelectionStart > 0 Then
                    nPosition = nSelectionStart
                Else
                    nPosition = audioSoundRecorder1.RecordedSound.GetDuration()
                End If
                ' Mirrors FastRewind: with neither a selection nor a cursor it starts at the end of
                ' the sound, and moves 250 ms per 50 ms tick.
                nPosition = nPosition + 250 ' Plus 0,25 s
                audioSoundRecorder1.DisplayWaveformAnalyzer.SetSelection(True, nPosition, nPosition)
            Else
                nPosition = audioSoundRecorder1.RecordedSound.GetPlaybackPosition
                nPosition = nPosition + 250 ' Plus 0,25 s
                audioSoundRecorder1.RecordedSound.SeekPlayPosition(nPosition, enumScaleUnits.UNIT_MILLISECONDS)
            End If
        Catch ex As Exception
            addLog("FastForward", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Ignored while Stop is disabled. While recording it stops the recorder, which goes on to
    ''' RecordingStopped and finalization; otherwise it stops playback. isRecording is still True
    ''' until RecordingStopped, so the label may read "00:00" at this point.
    ''' </summary>
    Private Sub StopAudio()
        If Not BtnStop.Enabled Then
            Exit Sub
        End If


        Try

            SetLed(SoundRecStatus.Stopped)


            If isRecording Then
                audioSoundRecorder1.Stop()

            Else
                audioSoundRecorder1.RecordedSound.Stop()

            End If
            LabelDuration.Text = GetFormattedTime()
        Catch ex As Exception
            addLog("StopAudio", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Acts as a record or pause toggle: when a recording is running or Rec is disabled it flips
    ''' BtnPause, otherwise it starts recording through the BtnRec handler.
    ''' </summary>
    Private Sub Record()
        Try
            If Not BtnRec.Enabled Or isRecording Then
                BtnPause.Checked = Not (BtnPause.Checked)
            Else
                BtnRec_ButtonClick(Nothing, EventArgs.Empty)
            End If
        Catch ex As Exception
            addLog("Record", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Every device event is first logged to ucMain.ListBox1 with a running number and the enum
    ''' name minus its first three characters, so "spmEVENT_X" appears as "EVENT_X".
    ''' </summary>
    Public Sub oSpMikeCtrl_SPMEventButton(ByVal lDeviceID As Integer, ByVal EventId As spmControlDeviceEvent) Handles oSpMikeCtrl.SPMEventButton

        iPos = iPos + 1
        ucMain.ListBox1.Items.Add(iPos.ToString & " -- " & Microsoft.VisualBasic.Right(EventId.ToString, Len(EventId.ToString) - 3))


        Select Case EventId
            ' The open mode menu is closed before toggling play and pause.
            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_BUTTON_DOWN, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_BUTTON_UP, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_MIDDLE_BUTTON

                If BtnRec.DropDown.Visible Then
                    BtnRec.HideDropDown()
                End If
                PlaybackPause()

            ' Button-down starts a repeating rewind or fast forward and button-up stops it, so the
            ' user scans for as long as the button is held.
            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_BUTTON_DOWN
                Me.FastRewindStart()

            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_BUTTON_UP
                Me.FastRewindStop()

            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_FF_BUTTON_DOWN
                Me.FastForwardStart()

            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_FF_BUTTON_UP
                Me.FastForwardStop()

            ' Stops a running recording; otherwise Record starts one, or flips pause when Rec is
            ' disabled.
            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_NEW_RECORD_BUTTON
                If BtnRec.DropDown.Visible Then
                    BtnRec.HideDropDown()
                End If
                If isRecording Then
                    StopAudio()
                Else
                    Record()
                End If

            ' Stops playback or recording; the mode menu is closed only when the player reports
            ' stopped.
            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_MIDDLE_BUTTON
                'Stop
                If audioSoundRecorder1.Status = enumRecorderStates.PLAYER_IS_STOPPED Then
                    If BtnRec.DropDown.Visible Then
                        BtnRec.HideDropDown()
                    End If
                End If
                StopAudio()



            ' A long press steps the mode back one place (Sobrescrever to Inserir, Inserir to
            ' Iniciar, Iniciar to Continuar) and stays on Continuar. The menu is shown so the user
            ' sees the new choice.
            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_NEW_RECORD_LONG_BUTTON

                If miIniciar.Checked Then
                    miIniciar.Checked = False
                    miContinuar.Checked = True
                    m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESUME
                ElseIf miInserir.Checked Then
                    miInserir.Checked = False
                    miIniciar.Checked = True
                    m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESTART
                ElseIf miSobrescrever.Checked Then
                    miInserir.Checked = True
                    miSobrescrever.Checked = False
                    m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_INSERT
                End If

                If Not BtnRec.DropDown.Visible Then
                    BtnRec.ShowDropDown()
                End If


            ' A long press steps the mode forward one place (Continuar to Iniciar, Iniciar to
            ' Inserir, Inserir to Sobrescrever) and stays on Sobrescrever; the menu is then shown.
            Case spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_LONG_BUTTON

                If miContinuar.Checked Then
                    miIniciar.Checked = True
                    miContinuar.Checked = False
                    m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_RESTART
                ElseIf miIniciar.Checked Then
                    miInserir.Checked = True
                    miIniciar.Checked = False
                    m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_INSERT
                ElseIf miInserir.Checked Then
                    miSobrescrever.Checked = True
                    miInserir.Checked = False
                    m_nBehaviourOnRestartOrPaste = enumRecordingModes.REC_MODE_OVERWRITE
                End If

                If Not BtnRec.DropDown.Visible Then
                    BtnRec.ShowDropDown()
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Each tick repeats one 250 step of FastRewind while the button is held.
    ''' </summary>
    Private Sub TmFastRewind_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmFastRewind.Tick
        FastRewind()
    End Sub

    ''' <summary>
    ''' Each tick repeats one 250 step of FastForward while the button is held.
    ''' </summary>
    Private Sub TmFastFoward_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmFastFoward.Tick
        FastForward()
    End Sub

    ''' <summary>
    ''' Does nothing without a device or without a microphone instance ID. The display state is
    ''' reset to 0 before each change, then LED 1 is set in LEDColor: quick flash when stopped or
    ''' paused, slow flash when playing or recording, and normal flash while scanning. idle leaves
    ''' only the reset state.
    ''' </summary>
    Private Sub SetLed(ByVal eSoundRecStatus As SoundRecStatus)

        If Not UsePhilips Or DeviceIdSM = 0 Then Exit Sub

        Try


            oSpMikeCtrl.DisplayState(DeviceIdSM, CType(0, spmDisplayState))

            Select Case eSoundRecStatus

                Case SoundRecStatus.idle
                    oSpMikeCtrl.DisplayState(DeviceIdSM, CType(0, spmDisplayState))

                Case SoundRecStatus.Stopped, SoundRecStatus.Paused

                    oSpMikeCtrl.SetLED(DeviceIdSM, 1, LEDColor, spmLEDState.spmLED_STATE_QUICKFLASH)

                Case SoundRecStatus.Playing, SoundRecStatus.Recording
                    oSpMikeCtrl.SetLED(DeviceIdSM, 1, LEDColor, spmLEDState.spmLED_STATE_FLASHSLOW)

                Case SoundRecStatus.Rewind, SoundRecStatus.Forward
                    oSpMikeCtrl.SetLED(DeviceIdSM, 1, LEDColor, spmLEDState.spmLED_STATE_FLASH)


            End Select

        Catch ex As Exception
            addLog("SetLed", ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Pausing is handled in BtnPause_CheckedChanged, so the click itself has nothing to do.
    ''' </summary>
    Private Sub BtnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPause.Click

    End Sub

    ''' <summary>
    ''' Also reached through the Ctrl+Q hotkey. While playing or paused it jumps back 3 seconds;
    ''' when stopped FastRewind ignores secs, so the cursor moves back only 250.
    ''' </summary>
    Private Sub BtnRewindStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRewindStep.Click
        Me.FastRewind(3)

    End Sub

    ''' <summary>
    ''' Shows a message box whenever the component reports a mouse click.
    ''' </summary>
    Private Sub audioSoundRecorder1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles audioSoundRecorder1.MouseClick
        MsgBox("evento mouseclick")
    End Sub

    ''' <summary>
    ''' Shows a message box whenever the component reports a click.
    ''' </summary>
    Private Sub audioSoundRecorder1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles audioSoundRecorder1.Click
        MsgBox("evento click")
    End Sub

    ''' <summary>
    ''' Applies the current mode with insert and overwrite positions fixed at 5000, seeks to 5000
    ''' and starts recording. It updates isRecording and fileUpdated the same way BtnRec_ButtonClick
    ''' does.
    ''' </summary>
    Private Sub Gravar()
        Select Case m_nBehaviourOnRestartOrPaste
            Case enumRecordingModes.REC_MODE_RESTART
                audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_RESTART)

            Case enumRecordingModes.REC_MODE_RESUME
                audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_RESUME)

            Case enumRecordingModes.REC_MODE_INSERT
                audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_INSERT)
                audioSoundRecorder1.SetInsertPos(5000)

            Case enumRecordingModes.REC_MODE_MIX
                audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_MIX)

            Case enumRecordingModes.REC_MODE_OVERWRITE
                audioSoundRecorder1.SetRecordingMode(enumRecordingModes.REC_MODE_OVERWRITE)
                audioSoundRecorder1.SetOverwritePos(5000)
        End Select

        audioSoundRecorder1.RecordedSound.SeekPlayPosition(5000, enumScaleUnits.UNIT_MILLISECONDS)

        isRecording = (enumErrorCodes.NO_ERROR = audioSoundRecorder1.StartFromInputDevice(""))
        fileUpdated = fileUpdated Or isRecording
    End Sub

    ''' <summary>
    ''' After confirmation (default No), deletes the range currently shown in the waveform, marks
    ''' the file as deleted for ucMain and as changed for FormClosing, and clears the selection. The
    ''' delete runs asynchronously through the edit events.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        If MessageBox.Show("Deseja realmente excluir o áudio gravado?", "Atenção", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Dim nStart As Integer = 0
            Dim nEnd As Integer = 0
            'Carrega o controle para o Display sem necessidade de guardar a seleção.

            audioSoundRecorder1.DisplayWaveformAnalyzer.GetDisplayRange(nStart, nEnd)

            ' We remove all the file :
            audioSoundRecorder1.RecordedSound.RequestDeleteRange(nStart, nEnd)

            ucMain.FileDeleted = True

            fileUpdated = True

            ' Do  not forget to remove the selection at the end:
            audioSoundRecorder1.DisplayWaveformAnalyzer.SetSelection(False, 0, 0)

        End If
    End Sub
End Class
