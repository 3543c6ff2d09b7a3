''' <summary>The SpeechMike and foot control, and the two hotkeys, as FormAudio answers them.</summary>
Module SpeechMikeTests

    ''' <summary>
    ''' Led asks the test device for its LED by id and returns "none" when GetLED returns False,
    ''' which the foot control test expects; otherwise it joins the color and state enum names with
    ''' a space, for example "spmLED_RED spmLED_STATE_QUICKFLASH".
    ''' </summary>
    Private Function Led(ByVal deviceId As Integer) As String
        Dim color As spmLEDColor, state As spmLEDState
        If Not SpeechMikeControlClass.GetLED(deviceId, color, state) Then Return "none"
        Return color.ToString() & " " & state.ToString()
    End Function

    ''' <summary>
    ''' CheckedMode joins the Name of each checked item among the four mode menu items, in this
    ''' fixed order, with commas. A single checked mode gives one name such as "miInserir", and no
    ''' checked item gives an empty string.
    ''' </summary>
    Private Function CheckedMode(ByVal window As FormAudio) As String
        Return String.Join(",", {window.miContinuar, window.miIniciar, window.miInserir, window.miSobrescrever}.Where(Function(item) item.Checked).Select(Function(item) item.Name))
    End Function

    <Test> Sub SpeechMikeLightsTheLedAndItsRecordButtonStartsAndStops()
        Dim mike As Integer = SpeechMikeControlClass.AttachDevice(ProductID.spmPRODUCTID_SpeechMike_Premium_LFH3200)
        Dim control As ucSmartAudio = NewControl()

        ' The same device shows a red quick flash for a window opened in Save mode and a green
        ' quick flash for one opened in Open mode.
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.SAVE, TestFile("mike.mp3"))
        Equal("spmLED_RED spmLED_STATE_QUICKFLASH", Led(mike), "LED for Save")
        SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_NEW_RECORD_BUTTON)
        Pump(300)
        Equal(enumRecorderStates.RECORDER_IS_RECORDING, window.audioSoundRecorder1.Status, "after the first press")
        SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_NEW_RECORD_BUTTON)
        ' The second press is followed by WaitIdle instead of a fixed pause, so the stop has
        ' finished before the status and the recorded duration are read.
        WaitIdle(window)
        Equal(enumRecorderStates.PLAYER_IS_STOPPED, window.audioSoundRecorder1.Status, "after the second press")
        Check(WindowTests.Duration(window) > 0, "a sound was recorded")
        ' Cancel at the save question keeps the device working.
        Answering(DialogResult.Cancel, AddressOf window.Close)
        ' The Cancel answer leaves the window open, so this third press on the same device must
        ' start a new recording.
        SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_NEW_RECORD_BUTTON)
        Pump(300)
        Equal(enumRecorderStates.RECORDER_IS_RECORDING, window.audioSoundRecorder1.Status, "a press after Cancel")
        CloseWindow(window)

        OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))
        Equal("spmLED_GREEN spmLED_STATE_QUICKFLASH", Led(mike), "LED for Open")
    End Sub

    <Test> Sub LongPressesStepTheRecordingModeThroughTheMenu()
        Dim mike As Integer = SpeechMikeControlClass.AttachDevice(ProductID.spmPRODUCTID_SpeechMike_Air_LFH3500)
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))

        ' Four long rewind presses move the check to miIniciar, then miInserir, then
        ' miSobrescrever, and the fourth press leaves it on miSobrescrever. The step stops at the
        ' last item and does not wrap around.
        For Each expected As String In {"miIniciar", "miInserir", "miSobrescrever", "miSobrescrever"}
            SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_LONG_BUTTON)
            Equal(expected, CheckedMode(window), "after a long rewind press")
        Next
        ' The checked menu item and the window's recording-mode field must agree.
        Equal(enumRecordingModes.REC_MODE_OVERWRITE, window.m_nBehaviourOnRestartOrPaste, "mode")
        ' Long record presses step the other way, from miSobrescrever to miInserir to miIniciar.
        For Each expected As String In {"miInserir", "miIniciar"}
            SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_NEW_RECORD_LONG_BUTTON)
            Equal(expected, CheckedMode(window), "after a long record press")
        Next

        ' The next recording starts a new sound.
        Dim recorded As Integer = WindowTests.Record(window, 500)
        ' With miIniciar checked, the sound's length equals what was just recorded, within 5 ms,
        ' so none of the 3 s file remains.
        Near(recorded, WindowTests.Duration(window), 5, "length of the new sound")
    End Sub

    <Test> Sub HoldingRewindMovesTheCursorBackWhileStopped()
        Dim mike As Integer = SpeechMikeControlClass.AttachDevice(ProductID.spmPRODUCTID_SpeechMike_LFH3210)
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))
        ' Only cursor is checked. active and selectionEnd exist only to receive GetSelection's
        ' other outputs.
        Dim active As Boolean, cursor, selectionEnd As Integer

        SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_BUTTON_DOWN)
        Pump(300)
        SpeechMikeControlClass.PressButton(mike, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_REWIND_BUTTON_UP)
        window.audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(active, cursor, selectionEnd)
        ' The file is 3000 ms long. After the 300 ms hold the cursor must be above 0 and at most
        ' 3000 − 2 × 250 = 2500, which means at least two 250 ms steps back from the end.
        Check(cursor > 0 AndAlso cursor <= 3000 - 2 * 250, "the cursor walks back 250 ms a tick from the end, at " & cursor)
        ' Another 200 ms after the release must not move the cursor, so stepping ends at button
        ' up.
        Pump(200)
        Dim released As Integer
        window.audioSoundRecorder1.DisplayWaveformAnalyzer.GetSelection(active, released, selectionEnd)
        Equal(cursor, released, "the cursor after the release")
    End Sub

    <Test> Sub FootControlAloneDrivesPlaybackAndLeavesTheLedAlone()
        ' Only the foot control is attached here, with no SpeechMike.
        Dim foot As Integer = SpeechMikeControlClass.AttachDevice(ProductID.spmPRODUCTID_FootControl_USB)
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))

        ' The middle pedal starts playback. The LED check expects "none", meaning GetLED reported
        ' no LED for this device.
        SpeechMikeControlClass.PressButton(foot, spmControlDeviceEvent.spmEVENT_SPEECHMIKE_MIDDLE_BUTTON)
        Equal(enumRecorderStates.PLAYER_IS_PLAYING, window.audioSoundRecorder1.Status, "after a press")
        Equal("none", Led(foot), "LED")
    End Sub

    <Test> Sub HotkeysTogglePlayAndPauseAndStepBack()
        Const WM_HOTKEY As Integer = &H312
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(5))
        ' The hotkey lambda passes a WM_HOTKEY message straight to the window's message target,
        ' with the hotkey id in wParam. Id 0 stands for Ctrl+Space and id 1 for Ctrl+Q.
        Dim hotkey As Action(Of Integer) = Sub(id) window.WindowTarget.OnMessage(Message.Create(window.Handle, WM_HOTKEY, New IntPtr(id), IntPtr.Zero))

        hotkey(0)
        Equal(enumRecorderStates.PLAYER_IS_PLAYING, window.audioSoundRecorder1.Status, "after the first Ctrl+Space")
        hotkey(0)
        Equal(enumRecorderStates.PLAYER_IS_PAUSED, window.audioSoundRecorder1.Status, "after the second Ctrl+Space")
        ' After a seek to 4000 ms, hotkey 1 must land at 1000 ms, a 3000 ms step back, the same as
        ' BtnRewindStep.
        window.audioSoundRecorder1.RecordedSound.SeekPlayPosition(4000, enumScaleUnits.UNIT_MILLISECONDS)
        hotkey(1)
        Equal(1000, WindowTests.Position(window), "after Ctrl+Q")
    End Sub

End Module
