' Part of the stand-in for the audio component (see AudioSoundRecorder.vb): the enums, structures
' and event arguments that FormAudio uses.
Namespace AudioSoundRecorder

    Public Enum enumErrorCodes
        NO_ERROR = 0
        ERR_RECORDER_BUSY
        ERR_LOAD_FAILED
        ERR_UNSUPPORTED_FORMAT
        ERR_EXPORT_FAILED
        ERR_INPUT_DEVICE_NOT_FOUND
    End Enum

    Public Enum enumRecorderStates
        PLAYER_IS_STOPPED
        PLAYER_IS_PLAYING
        PLAYER_IS_PAUSED
        RECORDER_IS_RECORDING
    End Enum

    Public Enum enumRecordingModes
        REC_MODE_RESTART
        REC_MODE_RESUME
        REC_MODE_INSERT
        REC_MODE_OVERWRITE
        REC_MODE_MIX
    End Enum

    Public Enum enumEncodingFormats
        ENC_FORMAT_MP3 = 2
    End Enum

    Public Enum enumMp3EncodeModes
        MP3_ENCODE_PRESETS = 0
        MP3_ENCODE_CBR = 1
    End Enum

    Public Enum enumMp3EncodePresets
        MP3_ENCODE_PRESET_STANDARD
    End Enum

    Public Enum enumAacEncodeModes
        AAC_ENCODE_MODE_LC
    End Enum

    Public Enum enumOggEncodeModes
        OGG_ENCODE_MODE_2ND_PASS
    End Enum

    Public Enum enumWmaEncodeModes
        WMA_ENCODE_MODE_CBR
    End Enum

    Public Enum enumAcmEncodeModes
        ACM_ENCODE_MODE_STANDARD
    End Enum

    Public Enum enumScaleUnits
        UNIT_MILLISECONDS
    End Enum

    Public Enum enumAnalyzerResolutions
        RESOLUTION_PER_SAMPLE
        RESOLUTION_PER_CROSSING_ZEROS
        RESOLUTION_PER_4096_SAMPLES
        RESOLUTION_PER_65536_SAMPLES
    End Enum

    Public Enum enumGraphicBarOrientations
        GRAPHICBAR_HORIZONTAL
    End Enum

    Public Enum enumWaveformStereoModes
        WAVEFORM_STEREOZOOM_MIXED
    End Enum

    Public Structure WAVEFORM_ANALYZER_SETTINGS
        Public bRulerAmplitudeVisibleLeft As Boolean
        Public bRulerAmplitudeVisibleRight As Boolean
        Public bScrollbarVisibleBottom As Boolean
        Public bRulerTimeVisibleBottom As Boolean
        Public bAppearance3d As Boolean
        Public nStereoVisualizationMode As enumWaveformStereoModes
        Public nResolution As enumAnalyzerResolutions
    End Structure

    Public Structure GRAPHIC_BAR_SETTINGS
        Public bAutomaticDrop As Boolean
        Public bSmoothing As Boolean
        Public nOrientation As enumGraphicBarOrientations
    End Structure

    Public Class Mp3EncodeSettings
        Public Property EncodeMode As enumMp3EncodeModes
        ' Bits per second.
        Public Property CBR As Integer
    End Class

    Public Class AcmEncodeSettings
        Public Property EncodeMode As enumAcmEncodeModes
        Public Property CodecIndex As Integer
        Public Property CodecFormatIndex As Integer
    End Class

    Public Class EncodeFormatSettings
        Public Property ForRecording As enumEncodingFormats
        Public Property ForExporting As enumEncodingFormats
        Public ReadOnly Property MP3 As New Mp3EncodeSettings
        Public ReadOnly Property ACM As New AcmEncodeSettings
    End Class

    Public Class RecordingDurationEventArgs
        Inherits EventArgs
        Public ReadOnly nDuration As Integer
        Public Sub New(ByVal nDuration As Integer)
            Me.nDuration = nDuration
        End Sub
    End Class

    Public Class VUMeterValueChangeEventArgs
        Inherits EventArgs
        Public ReadOnly nPeakLeft As Short
        Public ReadOnly nPeakRight As Short
        Public Sub New(ByVal nPeakLeft As Short, ByVal nPeakRight As Short)
            Me.nPeakLeft = nPeakLeft
            Me.nPeakRight = nPeakRight
        End Sub
    End Class

    Public Class RecordingStoppedEventArgs
        Inherits EventArgs
        Public ReadOnly bResult As Boolean
        Public Sub New(ByVal bResult As Boolean)
            Me.bResult = bResult
        End Sub
    End Class

    Public Class RecordingFinalizationDoneEventArgs
        Inherits EventArgs
        Public ReadOnly nResult As enumErrorCodes
        Public Sub New(ByVal nResult As enumErrorCodes)
            Me.nResult = nResult
        End Sub
    End Class

    Public Class SoundExportDoneEventArgs
        Inherits EventArgs
        Public ReadOnly nResult As enumErrorCodes
        Public Sub New(ByVal nResult As enumErrorCodes)
            Me.nResult = nResult
        End Sub
    End Class

    Public Class SoundEditStartedEventArgs
        Inherits EventArgs
    End Class

    Public Class SoundEditDoneEventArgs
        Inherits EventArgs
        Public ReadOnly bResult As Boolean
        Public Sub New(ByVal bResult As Boolean)
            Me.bResult = bResult
        End Sub
    End Class

    Public Class WaveAnalysisStopEventArgs
        Inherits EventArgs
    End Class

    Public Class WaveAnalyzerMouseActionEventArgs
        Inherits EventArgs
        Public ReadOnly nPressPosInMs As Integer
        Public Sub New(ByVal nPressPosInMs As Integer)
            Me.nPressPosInMs = nPressPosInMs
        End Sub
    End Class

End Namespace
