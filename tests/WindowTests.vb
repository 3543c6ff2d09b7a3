''' <summary>The recording window's jobs: open, save, play, record by mode, cut and delete.</summary>
Module WindowTests

    ''' <summary>
    ''' The result is compared with values in milliseconds, for example about 3000 for MakeMp3(3).
    ''' </summary>
    Function Duration(ByVal window As FormAudio) As Integer
        Return window.audioSoundRecorder1.RecordedSound.GetDuration()
    End Function

    Function Position(ByVal window As FormAudio) As Integer
        Return window.audioSoundRecorder1.RecordedSound.GetPlaybackPosition()
    End Function

    ''' <summary>The selection as the user drags it on the waveform.</summary>
    Sub SelectRange(ByVal window As FormAudio, ByVal startMs As Integer, ByVal endMs As Integer)
        ' The first argument, True, marks the selection as active. The playback and cut tests rely
        ' on that flag.
        window.audioSoundRecorder1.DisplayWaveformAnalyzer.SetSelection(True, startMs, endMs)
    End Sub

    ''' <summary>Records from the record button for about that long; gives the length recorded.</summary>
    Function Record(ByVal window As FormAudio, ByVal milliseconds As Integer) As Integer
        Dim recorded As Integer
        ' recorded keeps the last nDuration raised by RecordingDuration. The handler stays
        ' attached until WaitIdle returns, so durations reported while the stop finishes still
        ' count.
        Dim onDuration As EventHandler(Of RecordingDurationEventArgs) = Sub(s, e) recorded = e.nDuration
        AddHandler window.audioSoundRecorder1.RecordingDuration, onDuration
        window.BtnRec.PerformButtonClick()
        Pump(milliseconds)
        window.BtnStop.PerformClick()
        WaitIdle(window)
        ' Removing the handler stops a later Record on the same window from also writing into this
        ' call's local.
        RemoveHandler window.audioSoundRecorder1.RecordingDuration, onDuration
        Check(recorded > 0, "something was recorded")
        Return recorded
    End Function

    <Test> Sub OpenLoadsTheMp3AndAMissingFileSaysSo()
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))
        ' The label shows elapsed time and total length as mm:ss with " / " between them.
        Equal("00:00 / 00:03", window.LabelDuration.Text, "duration label")
        Check(window.BtnPlay.Enabled, "play enabled")
        Near(3000, Duration(window), 5, "duration")
        CloseWindow(window)

        Dim missing As String = TestFile("missing.mp3")
        ' Answering returns the texts of the dialogs it answered. Exactly one message is expected
        ' for the missing file.
        Dim texts As List(Of String) = Answering(DialogResult.OK, Sub() control.Open(missing, False))
        Equal("Não foi possível carregar o arquivo " & missing, texts.Single(), "message")
        ' A window still opens after the failed load, and it is the last open FormAudio. Its label
        ' reads "00:00/00:00" without the spaces a loaded file shows.
        Equal("00:00/00:00", Application.OpenForms.OfType(Of FormAudio)().Last().LabelDuration.Text, "duration label")
    End Sub

    <Test> Sub SaveWritesTheRecordingAndTellsTheHost()
        Dim control As ucSmartAudio = NewControl()
        Dim statuses As New List(Of Boolean)
        AddHandler control.onSaveStatus, Sub(saved) statuses.Add(saved)
        Dim file As String = TestFile("saved.mp3")
        ' The file is deleted first so that the reopen below reads only this run's recording.
        If IO.File.Exists(file) Then IO.File.Delete(file)

        ' Nothing recorded: closing reports no save.
        OpenWindow(control, ucSmartAudio.eMode.SAVE, file).Close()
        ' statuses collects every onSaveStatus value in order. A close with nothing recorded
        ' raises it once with False.
        Equal("False", String.Join(",", statuses), "statuses")

        ' Recorded and stopped: Cancel keeps the window, Yes saves and closes it.
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.SAVE, file)
        Dim recorded As Integer = Record(window, 1500)
        Answering(DialogResult.Cancel, AddressOf window.Close)
        Check(window.Visible, "Cancel keeps the window open")
        Answering(DialogResult.Yes, AddressOf window.Close)
        Check(WaitFor(Function() window.IsDisposed), "the window closes")
        ' statuses spans both windows: False from the first close, then True from the Yes answer.
        Equal("False,True", String.Join(",", statuses), "statuses")
        Dim reopened As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, file)
        ' The length read back from the written file may differ from the reported one by up to 120
        ' ms, a wider tolerance than the 5 ms used for in-memory lengths.
        Near(recorded, Duration(reopened), 120, "length read back")
        CloseWindow(reopened)

        ' Closed while recording: Yes stops the recording, then saves it.
        IO.File.Delete(file)
        ' Clearing statuses means only this close's save is counted.
        statuses.Clear()
        window = OpenWindow(control, ucSmartAudio.eMode.SAVE, file)
        window.BtnRec.PerformButtonClick()
        Pump(1000)
        Answering(DialogResult.Yes, AddressOf window.Close)
        Check(WaitFor(Function() window.IsDisposed), "the window closes")
        Equal("True", String.Join(",", statuses), "statuses")
        Check(New FileInfo(file).Length > 0, "the recording is written")

        ' The microphone unplugged while recording, then at the next start: the window comes back
        ' usable, closing still asks to save, and recording works again once it is back.
        window = OpenWindow(control, ucSmartAudio.eMode.SAVE, file)
        window.BtnRec.PerformButtonClick()
        Pump(500)
        ' Setting this shared flag to False stands for the microphone being unplugged
        ' mid-recording. The next press of the record button then tries to start with no
        ' microphone.
        AudioSoundRecorder.AudioSoundRecorder.MicrophoneAttached = False
        WaitIdle(window)
        window.BtnRec.PerformButtonClick()
        ' Joining the texts with " | " would expose any second dialog, so exactly the save
        ' question must appear.
        Equal("Deseja salvar a gravação realizada?", String.Join(" | ", Answering(DialogResult.Cancel, AddressOf window.Close)), "what closing asks")
        ' The flag is restored before Record, because Record fails the test when nothing is
        ' recorded.
        AudioSoundRecorder.AudioSoundRecorder.MicrophoneAttached = True
        Record(window, 300)
    End Sub

    <Test> Sub SaveThatCannotWriteSaysSoAndKeepsTheWindow()
        Dim control As ucSmartAudio = NewControl()
        Dim statuses As New List(Of Boolean)
        AddHandler control.onSaveStatus, Sub(saved) statuses.Add(saved)
        ' The folder does not exist, so the export cannot write the file.
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.SAVE, TestFile("no-such-folder/x.mp3"))
        Record(window, 300)
        Dim texts As List(Of String) = Answering(DialogResult.Yes, AddressOf window.Close)
        ' Two texts are expected: the save question first, then the export's error message.
        Check(texts.Count = 2 AndAlso texts(1).StartsWith("Export failed with the following error code: "), "the export's failure is shown")
        Check(Not window.IsDisposed AndAlso window.Enabled, "the window stays open and usable")
        ' A failed save raises no onSaveStatus at all, not even False.
        Equal(0, statuses.Count, "statuses")
    End Sub

    <Test> Sub PlaybackPlaysPausesRewindsStepsBackAndStops()
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(5))
        Dim recorder As AudioSoundRecorder.AudioSoundRecorder = window.audioSoundRecorder1

        window.BtnPlay.PerformClick()
        Pump(300)
        Equal(enumRecorderStates.PLAYER_IS_PLAYING, recorder.Status, "after play")
        Check(Position(window) > 0, "the position moves")
        window.BtnPause.PerformClick()
        Equal(enumRecorderStates.PLAYER_IS_PAUSED, recorder.Status, "after pause")
        recorder.RecordedSound.SeekPlayPosition(4000, enumScaleUnits.UNIT_MILLISECONDS)
        window.BtnRewindStep.PerformClick()
        ' 4000 − 3000 = 1000 ms.
        Equal(1000, Position(window), "3 seconds back")
        window.BtnRewind.PerformClick()
        Equal(0, Position(window), "rewound")
        window.BtnStop.PerformClick()
        Pump(100)
        Equal(enumRecorderStates.PLAYER_IS_STOPPED, recorder.Status, "after stop")
        Check(Not window.BtnPause.Checked, "pause released")

        ' An active selection plays only that range.
        SelectRange(window, 1000, 1300)
        window.BtnPlay.PerformClick()
        ' The 300 ms range must finish and stop within 1000 ms, which playing the whole 5 s file
        ' could not do.
        Check(WaitFor(Function() recorder.Status = enumRecorderStates.PLAYER_IS_STOPPED, 1000), "the range is played to its end")
    End Sub

    <Test> Sub InsertAndOverwriteRecordAtTheSelection()
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))

        ' In insert mode the selection 1000–2000 is not replaced. The length becomes 3000 plus
        ' what was recorded, for example 3700 after 700 ms.
        window.miInserir.PerformClick()
        SelectRange(window, 1000, 2000)
        Dim inserted As Integer = Record(window, 700)
        Near(3000 + inserted, Duration(window), 5, "length after insert")

        ' Overwriting from near the end goes past it only by what runs over.
        Dim before As Integer = Duration(window)
        window.miSobrescrever.PerformClick()
        ' The recording starts 200 ms before the end. For example, with before = 3700 and 700 ms
        ' overwritten, 200 ms is overwritten, 500 ms runs past the end, and the length becomes
        ' 4200.
        SelectRange(window, before - 200, before)
        Dim overwritten As Integer = Record(window, 700)
        Near(before - 200 + overwritten, Duration(window), 5, "length after overwrite")
    End Sub

    <Test> Sub CutTakesOutTheSelectionAndDeleteTheWholeAudio()
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))

        SelectRange(window, 1000, 2000)
        ' The selection alone must enable the Cut button, which is polled through WaitFor.
        Check(WaitFor(Function() window.BtnCut.Enabled), "cut enabled by the selection")
        ' Cut asks for confirmation first. Removing the selected 1000 ms from 3000 leaves 2000 ms.
        Answering(DialogResult.Yes, AddressOf window.BtnCut.PerformClick)
        WaitIdle(window)
        Near(2000, Duration(window), 5, "length after the cut")

        ' Delete, confirmed with Yes, empties the sound to length 0 and sets the control's
        ' FileDeleted flag.
        Answering(DialogResult.Yes, AddressOf window.BtnDelete.PerformClick)
        WaitIdle(window)
        Equal(0, Duration(window), "length after delete")
        Check(control.FileDeleted, "FileDeleted")
    End Sub

End Module
