' Stand-in for the outside audio component AudioSoundRecorder, which can't be had here: a small
' working replacement with only the members that FormAudio uses. It does the real work on a sound
' held in memory (mono samples and their rate; positions and lengths in milliseconds), and hands MP3
' on to libmp3lame (Mp3Codec.vb). The microphone and the speaker are devices, so plain stand-ins:
' recording gives a tone in real time, and playback moves the position in real time with no sound.
' The renderers are plain panels (Displays.vb). Events come after the call that causes them has
' returned, posted to the UI thread through a timer that also paces recording and playback.

Namespace AudioSoundRecorder

    Public Class AudioSoundRecorder
        Inherits Control

        Private Const TONE_HZ As Double = 440
        Private Const TONE_AMPLITUDE As Double = 8000
        Private Const DEFAULT_RATE As Integer = 11025

        Public Event RecordingStarted As EventHandler
        Public Event RecordingDuration As EventHandler(Of RecordingDurationEventArgs)
        Public Event VUMeterValueChange As EventHandler(Of VUMeterValueChangeEventArgs)
        Public Event RecordingPaused As EventHandler
        Public Event RecordingResumed As EventHandler
        Public Event RecordingStopped As EventHandler(Of RecordingStoppedEventArgs)
        Public Event RecordingFinalizationStarted As EventHandler
        Public Event RecordingFinalizationDone As EventHandler(Of RecordingFinalizationDoneEventArgs)
        Public Event SoundPlaybackPlaying As EventHandler
        Public Event SoundPlaybackStopped As EventHandler
        Public Event SoundPlaybackDone As EventHandler
        Public Event SoundEditStarted As EventHandler(Of SoundEditStartedEventArgs)
        Public Event SoundEditDone As EventHandler(Of SoundEditDoneEventArgs)
        Public Event SoundExportStarted As EventHandler
        Public Event SoundExportDone As EventHandler(Of SoundExportDoneEventArgs)
        Public Event WaveAnalysisStart As EventHandler
        Public Event WaveAnalysisStop As EventHandler(Of WaveAnalysisStopEventArgs)
        Public Event WaveAnalyzerMouseAction As EventHandler(Of WaveAnalyzerMouseActionEventArgs)

        ' The sound.
        Friend m_samples As New List(Of Short)
        Friend m_nRate As Integer = DEFAULT_RATE

        Private ReadOnly m_posted As New Queue(Of Action)
        Private WithEvents m_timer As New Timer With {.Interval = 20}

        ' Recording: where and how the next samples go, and the real-time clock that paces them.
        Private m_nMode As enumRecordingModes = enumRecordingModes.REC_MODE_RESTART
        Private m_nInsertPos, m_nOverwritePos, m_nMixingPos As Integer
        Private m_bRecording As Boolean
        Private m_nWritePos As Integer
        Private m_nWriteMode As enumRecordingModes
        Private m_nRecorded As Long
        Private ReadOnly m_recClock As New Stopwatch
        Private m_bLevels As Boolean

        Public ReadOnly Property RecordedSound As RecordedSoundObject
        Public ReadOnly Property DisplayWaveformAnalyzer As WaveformAnalyzer
        Public ReadOnly Property GraphicBarsManager As New GraphicBars
        Public ReadOnly Property DisplayVUMeter As VUMeter
        Public ReadOnly Property EncodeFormats As New EncodeFormatSettings
        Public Property LastError As enumErrorCodes = enumErrorCodes.NO_ERROR

        Public Property EncodeAacCustomString As String
        Public Property EncodeAacMode As enumAacEncodeModes
        Public Property EncodeAacQuality As Single
        Public Property EncodeAacWrapInMP4 As Boolean
        Public Property EncodeFormatForCdRipping As enumEncodingFormats
        Public Property EncodeMp3ABR As Integer
        Public Property EncodeMp3CustomString As String
        Public Property EncodeMp3Downmix As Boolean
        Public Property EncodeMp3Presets As enumMp3EncodePresets
        Public Property EncodeOggBitrate As Integer
        Public Property EncodeOggCustomString As String
        Public Property EncodeOggDownmix As Boolean
        Public Property EncodeOggMode As enumOggEncodeModes
        Public Property EncodeOggQuality As Single
        Public Property EncodeOggResampleFreq As Integer
        Public Property EncodeWmaCBR As Integer
        Public Property EncodeWmaMode As enumWmaEncodeModes
        Public Property EncodeWmaVBRQuality As Integer
        Public Property SilenceThreshold As Short

        ' Test's call: unplugs the microphone stand-in (False) or plugs it back in. A recording
        ' can't start without it, and one that is going on when it is unplugged ends there: what
        ' was recorded stays, and the finalization reports the error.
        Public Shared Property MicrophoneAttached As Boolean = True

        Public Sub New()
            RecordedSound = New RecordedSoundObject(Me)
            DisplayWaveformAnalyzer = New WaveformAnalyzer(Me)
            DisplayVUMeter = New VUMeter(Me)
            m_timer.Start()
            ' The component itself shows nothing at run time.
            Visible = False
        End Sub

        Public Property EncodeFormatForRecording As enumEncodingFormats
            Get
                Return EncodeFormats.ForRecording
            End Get
            Set(ByVal value As enumEncodingFormats)
                EncodeFormats.ForRecording = value
            End Set
        End Property

        Public Property EncodeFormatForExporting As enumEncodingFormats
            Get
                Return EncodeFormats.ForExporting
            End Get
            Set(ByVal value As enumEncodingFormats)
                EncodeFormats.ForExporting = value
            End Set
        End Property

        Public Property EncodeMp3CBR As Integer
            Get
                Return EncodeFormats.MP3.CBR
            End Get
            Set(ByVal value As Integer)
                EncodeFormats.MP3.CBR = value
            End Set
        End Property

        Public Property EncodeMp3Mode As enumMp3EncodeModes
            Get
                Return EncodeFormats.MP3.EncodeMode
            End Get
            Set(ByVal value As enumMp3EncodeModes)
                EncodeFormats.MP3.EncodeMode = value
            End Set
        End Property

        Public ReadOnly Property Status As enumRecorderStates
            Get
                If m_bRecording Then Return enumRecorderStates.RECORDER_IS_RECORDING
                Return RecordedSound.m_nState
            End Get
        End Property

        ''' <summary>
        ''' Both indexes are ignored and NO_ERROR is returned every time, whereas the real component
        ''' opens the chosen input device and channel and reports when that fails.
        ''' </summary>
        Public Function InitRecorder(ByVal nDeviceIndex As Short, ByVal nChannelIndex As Short) As enumErrorCodes
            Return enumErrorCodes.NO_ERROR
        End Function

        ' One output device: the speaker stand-in, which makes no sound.
        Public Function GetOutputDevicesCount() As Integer
            ' The count is fixed at 1, whereas the real component counts the system's output
            ' devices.
            Return 1
        End Function

        ''' <summary>
        ''' Both arguments are ignored and nothing is enabled or disabled, whereas the real
        ''' component switches the chosen output device.
        ''' </summary>
        Public Function EnableOutputDevice(ByVal nIndex As Integer, ByVal bEnable As Boolean) As enumErrorCodes
            Return enumErrorCodes.NO_ERROR
        End Function

        Public Sub SetRecordingMode(ByVal nMode As enumRecordingModes)
            m_nMode = nMode
        End Sub

        Public Sub SetInsertPos(ByVal nPosInMs As Integer)
            m_nInsertPos = nPosInMs
        End Sub

        Public Sub SetOverwritePos(ByVal nPosInMs As Integer)
            m_nOverwritePos = nPosInMs
        End Sub

        Public Sub SetMixingPos(ByVal nPosInMs As Integer)
            m_nMixingPos = nPosInMs
        End Sub

        Public Function GetFormattedTime(ByVal nTimeInMs As Integer, ByVal bShowHours As Boolean, ByVal bShowMilliseconds As Boolean) As String
            Dim t As TimeSpan = TimeSpan.FromMilliseconds(Math.Max(nTimeInMs, 0))
            Dim sText As String = If(bShowHours, CInt(Math.Floor(t.TotalHours)).ToString("00") & ":" & t.Minutes.ToString("00"), CInt(Math.Floor(t.TotalMinutes)).ToString("00"))
            sText &= ":" & t.Seconds.ToString("00")
            If bShowMilliseconds Then sText &= "." & t.Milliseconds.ToString("000")
            Return sText
        End Function

        ''' <summary>Decodes an MP3 file into the sound, by the recording mode.</summary>
        Public Function StartFromFile(ByVal sDevice As String, ByVal sFile As String) As enumErrorCodes
            Dim decoded As Short() = Nothing
            Dim nFileRate As Integer
            If m_bRecording Then Return Fail(enumErrorCodes.ERR_RECORDER_BUSY)
            If Not Mp3Codec.Decode(sFile, decoded, nFileRate) Then Return Fail(enumErrorCodes.ERR_LOAD_FAILED)

            BeginWrite(nFileRate)
            Write(Resample(decoded, nFileRate, m_nRate))
            Post(Sub() RaiseEvent RecordingStarted(Me, EventArgs.Empty))
            PostLevels(decoded)
            PostRecordingEnd(enumErrorCodes.NO_ERROR)
            Return enumErrorCodes.NO_ERROR
        End Function

        ''' <summary>Starts recording from the microphone stand-in, by the recording mode.</summary>
        Public Function StartFromInputDevice(ByVal sDevice As String) As enumErrorCodes
            If m_bRecording Then Return Fail(enumErrorCodes.ERR_RECORDER_BUSY)
            If Not MicrophoneAttached Then Return Fail(enumErrorCodes.ERR_INPUT_DEVICE_NOT_FOUND)
            RecordedSound.Stop()
            BeginWrite(m_nRate)
            m_nRecorded = 0
            m_bRecording = True
            m_recClock.Restart()
            Post(Sub() RaiseEvent RecordingStarted(Me, EventArgs.Empty))
            Return enumErrorCodes.NO_ERROR
        End Function

        Public Sub Pause()
            If Not m_bRecording OrElse Not m_recClock.IsRunning Then Exit Sub
            RecordUntilNow()
            m_recClock.Stop()
            Post(Sub() RaiseEvent RecordingPaused(Me, EventArgs.Empty))
        End Sub

        Public Sub [Resume]()
            If Not m_bRecording OrElse m_recClock.IsRunning Then Exit Sub
            m_recClock.Start()
            Post(Sub() RaiseEvent RecordingResumed(Me, EventArgs.Empty))
        End Sub

        Public Sub [Stop]()
            If Not m_bRecording Then Exit Sub
            EndRecording(enumErrorCodes.NO_ERROR)
        End Sub

        ' Ends the recording, keeping what was recorded; the finalization reports nResult.
        Private Sub EndRecording(ByVal nResult As enumErrorCodes)
            RecordUntilNow()
            m_recClock.Stop()
            m_bRecording = False
            PostRecordingEnd(nResult)
        End Sub

        Friend Function MsToSample(ByVal nMs As Integer) As Integer
            Return CInt(Math.Max(0, Math.Min(CLng(nMs) * m_nRate \ 1000, m_samples.Count)))
        End Function

        Friend Function Fail(ByVal nError As enumErrorCodes) As enumErrorCodes
            LastError = nError
            Return nError
        End Function

        ''' <summary>Runs the action on the UI thread after the current call has returned.</summary>
        Friend Sub Post(ByVal action As Action)
            m_posted.Enqueue(action)
        End Sub

        ' Where the coming samples go: RESTART replaces the sound, RESUME appends, INSERT inserts at
        ' the insert position, OVERWRITE and MIX write over or mix into the sound from theirs.
        Private Sub BeginWrite(ByVal nRateIfEmpty As Integer)
            m_nWriteMode = m_nMode
            If m_nMode = enumRecordingModes.REC_MODE_RESTART Then m_samples.Clear()
            If m_samples.Count = 0 Then m_nRate = nRateIfEmpty
            Select Case m_nMode
                Case enumRecordingModes.REC_MODE_INSERT : m_nWritePos = MsToSample(m_nInsertPos)
                Case enumRecordingModes.REC_MODE_OVERWRITE : m_nWritePos = MsToSample(m_nOverwritePos)
                Case enumRecordingModes.REC_MODE_MIX : m_nWritePos = MsToSample(m_nMixingPos)
                Case Else : m_nWritePos = m_samples.Count
            End Select
        End Sub

        Private Sub Write(ByVal chunk As Short())
            If m_nWriteMode = enumRecordingModes.REC_MODE_OVERWRITE OrElse m_nWriteMode = enumRecordingModes.REC_MODE_MIX Then
                For Each sample As Short In chunk
                    If m_nWritePos >= m_samples.Count Then
                        m_samples.Add(sample)
                    ElseIf m_nWriteMode = enumRecordingModes.REC_MODE_MIX Then
                        m_samples(m_nWritePos) = CShort(Math.Max(-32768, Math.Min(32767, CInt(m_samples(m_nWritePos)) + sample)))
                    Else
                        m_samples(m_nWritePos) = sample
                    End If
                    m_nWritePos += 1
                Next
            Else
                m_samples.InsertRange(m_nWritePos, chunk)
                m_nWritePos += chunk.Length
            End If
        End Sub

        Private Shared Function Resample(ByVal samples As Short(), ByVal nFrom As Integer, ByVal nTo As Integer) As Short()
            If nFrom = nTo Then Return samples
            Dim result(CInt(CLng(samples.Length) * nTo \ nFrom) - 1) As Short
            For i As Integer = 0 To result.Length - 1
                result(i) = samples(CInt(Math.Min(CLng(i) * nFrom \ nTo, samples.Length - 1)))
            Next
            Return result
        End Function

        ' The microphone stand-in: the tone for the time that has passed since the last call.
        Private Sub RecordUntilNow()
            Dim nDue As Long = m_recClock.ElapsedMilliseconds * m_nRate \ 1000
            If nDue <= m_nRecorded Then Exit Sub
            Dim chunk(CInt(nDue - m_nRecorded) - 1) As Short
            For i As Integer = 0 To chunk.Length - 1
                chunk(i) = CShort(TONE_AMPLITUDE * Math.Sin(2 * Math.PI * TONE_HZ * (m_nRecorded + i) / m_nRate))
            Next
            m_nRecorded = nDue
            Write(chunk)
            PostLevels(chunk)
        End Sub

        Private Sub PostLevels(ByVal chunk As Short())
            Dim nDuration As Integer = CInt(If(m_bRecording, m_nRecorded, chunk.Length) * 1000 \ m_nRate)
            Dim nPeak As Short = 0
            For Each sample As Short In chunk
                nPeak = CShort(Math.Max(nPeak, Math.Min(32767, Math.Abs(CInt(sample)))))
            Next
            Post(Sub() RaiseEvent RecordingDuration(Me, New RecordingDurationEventArgs(nDuration)))
            If m_bLevels Then Post(Sub() RaiseEvent VUMeterValueChange(Me, New VUMeterValueChangeEventArgs(nPeak, nPeak)))
        End Sub

        Private Sub PostRecordingEnd(ByVal nResult As enumErrorCodes)
            Post(Sub() RaiseEvent RecordingStopped(Me, New RecordingStoppedEventArgs(True)))
            Post(Sub() RaiseEvent RecordingFinalizationStarted(Me, EventArgs.Empty))
            Post(Sub() RaiseEvent RecordingFinalizationDone(Me, New RecordingFinalizationDoneEventArgs(nResult)))
        End Sub

        Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
            If m_bRecording AndAlso m_recClock.IsRunning Then RecordUntilNow()
            If m_bRecording AndAlso Not MicrophoneAttached Then EndRecording(Fail(enumErrorCodes.ERR_INPUT_DEVICE_NOT_FOUND))
            RecordedSound.CheckEnd()
            ' What a handler posts, or a message box's loop meets, waits for the next tick.
            Dim due As Action() = m_posted.ToArray()
            m_posted.Clear()
            For Each action As Action In due
                action()
            Next
        End Sub

        Friend Sub RaiseWaveAnalysis(ByVal bStart As Boolean)
            If bStart Then
                Post(Sub() RaiseEvent WaveAnalysisStart(Me, EventArgs.Empty))
            Else
                Post(Sub() RaiseEvent WaveAnalysisStop(Me, New WaveAnalysisStopEventArgs))
            End If
        End Sub

        Friend Sub RaiseMouseAction(ByVal nPosInMs As Integer)
            RaiseEvent WaveAnalyzerMouseAction(Me, New WaveAnalyzerMouseActionEventArgs(nPosInMs))
        End Sub

        Friend Sub RaisePlayback(ByVal nState As enumRecorderStates, ByVal bDone As Boolean)
            If nState = enumRecorderStates.PLAYER_IS_PLAYING Then
                Post(Sub() RaiseEvent SoundPlaybackPlaying(Me, EventArgs.Empty))
            ElseIf bDone Then
                RaiseEvent SoundPlaybackDone(Me, EventArgs.Empty)
            Else
                Post(Sub() RaiseEvent SoundPlaybackStopped(Me, EventArgs.Empty))
            End If
        End Sub

        Friend Sub RaiseEdit(ByVal bResult As Boolean)
            Post(Sub() RaiseEvent SoundEditStarted(Me, New SoundEditStartedEventArgs))
            Post(Sub() RaiseEvent SoundEditDone(Me, New SoundEditDoneEventArgs(bResult)))
        End Sub

        Friend Sub RaiseExport(ByVal nResult As enumErrorCodes)
            Post(Sub() RaiseEvent SoundExportStarted(Me, EventArgs.Empty))
            Post(Sub() RaiseEvent SoundExportDone(Me, New SoundExportDoneEventArgs(nResult)))
        End Sub

        Friend Sub EnableLevels()
            m_bLevels = True
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
