' Part of the stand-in for the audio component (see AudioSoundRecorder.vb): the recorded sound's
' playback, editing and export. The speaker is a device: playback moves the position in real time
' and makes no sound.

Namespace AudioSoundRecorder

    Public Class RecordedSoundObject

        Private ReadOnly m_owner As AudioSoundRecorder
        Friend m_nState As enumRecorderStates = enumRecorderStates.PLAYER_IS_STOPPED
        ' Position while stopped; while playing or paused, the range's start plus the clock.
        Private m_nPosition As Integer
        Private m_nPlayFrom As Integer
        Private m_nPlayTo As Integer
        Private ReadOnly m_clock As New Stopwatch

        Friend Sub New(ByVal owner As AudioSoundRecorder)
            m_owner = owner
        End Sub

        Public Function GetDuration() As Integer
            Return CInt(CLng(m_owner.m_samples.Count) * 1000 \ m_owner.m_nRate)
        End Function

        Public Sub FreeMemory()
            [Stop]()
            m_owner.m_samples.Clear()
            m_nPosition = 0
        End Sub

        Public Function GetPlaybackPosition() As Integer
            If m_nState = enumRecorderStates.PLAYER_IS_STOPPED Then Return m_nPosition
            Return CInt(Math.Min(m_nPlayFrom + m_clock.ElapsedMilliseconds, m_nPlayTo))
        End Function

        Public Function GetFormattedPlaybackPosition(ByVal bShowHours As Boolean, ByVal bShowMilliseconds As Boolean) As String
            Return m_owner.GetFormattedTime(GetPlaybackPosition(), bShowHours, bShowMilliseconds)
        End Function

        Public Function GetFormattedDuration(ByVal bShowHours As Boolean, ByVal bShowMilliseconds As Boolean) As String
            Return m_owner.GetFormattedTime(GetDuration(), bShowHours, bShowMilliseconds)
        End Function

        ''' <summary>Plays from the current position to the end.</summary>
        Public Function Play() As enumErrorCodes
            Return PlayRange(GetPlaybackPosition(), -1)
        End Function

        ''' <summary>Plays from nStart to nEnd in ms; -1 plays to the end.</summary>
        Public Function PlayRange(ByVal nStart As Integer, ByVal nEnd As Integer) As enumErrorCodes
            If m_owner.Status = enumRecorderStates.RECORDER_IS_RECORDING Then Return m_owner.Fail(enumErrorCodes.ERR_RECORDER_BUSY)
            m_nPlayTo = If(nEnd < 0, GetDuration(), Math.Min(nEnd, GetDuration()))
            m_nPlayFrom = Math.Max(0, Math.Min(nStart, m_nPlayTo))
            m_clock.Restart()
            m_nState = enumRecorderStates.PLAYER_IS_PLAYING
            m_owner.RaisePlayback(m_nState, False)
            Return enumErrorCodes.NO_ERROR
        End Function

        Public Sub Pause()
            If m_nState <> enumRecorderStates.PLAYER_IS_PLAYING Then Exit Sub
            m_clock.Stop()
            m_nState = enumRecorderStates.PLAYER_IS_PAUSED
        End Sub

        Public Sub [Resume]()
            If m_nState <> enumRecorderStates.PLAYER_IS_PAUSED Then Exit Sub
            m_clock.Start()
            m_nState = enumRecorderStates.PLAYER_IS_PLAYING
        End Sub

        ''' <summary>Stops playback; the position goes back to the start.</summary>
        Public Sub [Stop]()
            If m_nState = enumRecorderStates.PLAYER_IS_STOPPED Then Exit Sub
            EndPlayback(False)
        End Sub

        Public Sub SeekPlayPosition(ByVal nPosition As Integer, ByVal nUnit As enumScaleUnits)
            nPosition = Math.Max(0, Math.Min(nPosition, GetDuration()))
            If m_nState = enumRecorderStates.PLAYER_IS_STOPPED Then
                m_nPosition = nPosition
            Else
                m_nPlayFrom = nPosition
                m_nPlayTo = GetDuration()
                If m_clock.IsRunning Then m_clock.Restart() Else m_clock.Reset()
            End If
        End Sub

        ' Called by the component's timer: playback that has reached its end is done.
        Friend Sub CheckEnd()
            If m_nState = enumRecorderStates.PLAYER_IS_PLAYING AndAlso GetPlaybackPosition() >= m_nPlayTo Then EndPlayback(True)
        End Sub

        Private Sub EndPlayback(ByVal bDone As Boolean)
            m_clock.Reset()
            m_nState = enumRecorderStates.PLAYER_IS_STOPPED
            m_nPosition = 0
            m_owner.RaisePlayback(m_nState, bDone)
        End Sub

        ''' <summary>Takes the range from nStart to nEnd in ms out of the sound.</summary>
        Public Function RequestDeleteRange(ByVal nStart As Integer, ByVal nEnd As Integer) As enumErrorCodes
            [Stop]()
            Dim nFirst As Integer = m_owner.MsToSample(nStart)
            Dim nLast As Integer = m_owner.MsToSample(nEnd)
            If nLast > nFirst Then m_owner.m_samples.RemoveRange(nFirst, nLast - nFirst)
            m_nPosition = Math.Min(m_nPosition, GetDuration())
            m_owner.RaiseEdit(nLast > nFirst)
            Return enumErrorCodes.NO_ERROR
        End Function

        ''' <summary>
        ''' Writes nLength ms from nPosition (-1 = to the end) to sFile, resampled to nFrequency with
        ''' nMonoStereo channels, in the export format; only MP3 is written, at EncodeFormats.MP3.CBR
        ''' bits per second. The result comes in SoundExportDone.
        ''' </summary>
        Public Function RequestExportToFile(ByVal nFrequency As Integer, ByVal nMonoStereo As Integer, ByVal nBits As Integer, ByVal nPosition As Integer, ByVal nLength As Integer, ByVal sFile As String) As enumErrorCodes
            Dim nResult As enumErrorCodes = enumErrorCodes.NO_ERROR
            If m_owner.EncodeFormats.ForExporting <> enumEncodingFormats.ENC_FORMAT_MP3 Then
                nResult = enumErrorCodes.ERR_UNSUPPORTED_FORMAT
            Else
                Dim nFirst As Integer = m_owner.MsToSample(nPosition)
                Dim nLast As Integer = If(nLength < 0, m_owner.m_samples.Count, m_owner.MsToSample(nPosition + nLength))
                Dim samples As Short() = m_owner.m_samples.GetRange(nFirst, Math.Max(0, nLast - nFirst)).ToArray()
                Try
                    If Not Mp3Codec.Encode(sFile, samples, m_owner.m_nRate, nFrequency, nMonoStereo, m_owner.EncodeFormats.MP3.CBR \ 1000) Then nResult = enumErrorCodes.ERR_EXPORT_FAILED
                Catch ex As IO.IOException
                    nResult = enumErrorCodes.ERR_EXPORT_FAILED
                Catch ex As UnauthorizedAccessException
                    nResult = enumErrorCodes.ERR_EXPORT_FAILED
                End Try
            End If
            If nResult <> enumErrorCodes.NO_ERROR Then m_owner.Fail(nResult)
            m_owner.RaiseExport(nResult)
            Return enumErrorCodes.NO_ERROR
        End Function

    End Class

End Namespace
