''' <summary>The control's surface for its host: registration, colours, events, and the window it opens.</summary>
Module ControlTests

    ' Registers then unregisters the control as regasm does, through its own COM functions.
    <Test> Sub RegisteringMarksTheClassAsAControlAndUnregisteringTakesItAway()
        ' Only non-public static methods are searched, and Single in the two lookups below throws
        ' unless exactly one of them carries the COM register attribute (or the unregister
        ' attribute), so a second or missing function also fails the test.
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim methods As MethodInfo() = GetType(ucSmartAudio).GetMethods(flags)
        ' The expected class key lives under HKEY_CLASSES_ROOT\CLSID and has the upper-cased
        ' ClassId in braces; the subkeys in added are appended to it.
        Dim classKey As String = "CLSID\{" & ucSmartAudio.ClassId.ToUpperInvariant() & "}\"
        Dim added As String() = {"Control", "MiscStatus", "TypeLib", "Version"}

        ' The function is static, so it is invoked with Nothing as target and given the Type as
        ' its one argument.
        methods.Single(Function(m) m.IsDefined(GetType(ComRegisterFunctionAttribute), False)).Invoke(Nothing, {GetType(ucSmartAudio)})
        For Each name As String In added
            Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(classKey & name)
                Check(key IsNot Nothing, name & " registered")
            End Using
        Next
        Dim version As Version = GetType(ucSmartAudio).Assembly.GetName().Version
        Equal(version.Major & "." & version.Minor, CStr(Registry.ClassesRoot.OpenSubKey(classKey & "Version").GetValue("")), "Version")

        methods.Single(Function(m) m.IsDefined(GetType(ComUnregisterFunctionAttribute), False)).Invoke(Nothing, {GetType(ucSmartAudio)})
        For Each name As String In added
            ' OpenSubKey gives Nothing for a key that is absent, so each subkey added at
            ' registration must be gone after unregistering.
            Check(Registry.ClassesRoot.OpenSubKey(classKey & name) Is Nothing, name & " gone")
        Next
    End Sub

    <Test> Sub BackgroundColorComesBackAsTheSameOleColour()
        Dim control As New ucSmartAudio()
        control.BackgroundColor = &HFF8040
        ' An OLE colour is laid out as 0x00BBGGRR, so &HFF8040 is red &H40, green &H80 and blue
        ' &HFF. ToArgb is compared because Color equality also compares names.
        Equal(&HFF8040, control.BackgroundColor, "OLE colour")
        Equal(Color.FromArgb(&H40, &H80, &HFF).ToArgb(), control.BackColor.ToArgb(), "BackColor")
    End Sub

    <Test> Sub TheWindowOpenedAfterLoadIsTitledWithTheVersion()
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.SAVE, TestFile("title.mp3"))
        ' The expected title is a literal string, not built from the assembly version as the
        ' registration test does.
        Equal("Gravação de Som (v3.12)", window.Text, "title")
    End Sub

    <Test> Sub ShowRecButtonSetBeforeLoadHidesTheRecordButton()
        ' The property is set in the initializer, before NewControl adds the control to the host
        ' and shows it.
        Dim control As ucSmartAudio = NewControl(New ucSmartAudio() With {.ShowRecButton = False})
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.SAVE, TestFile("norec.mp3"))
        Check(Not window.BtnRec.Visible, "the record button is hidden")
    End Sub

    <Test> Sub ModoGravacaoPicksTheWindowsRecordingMode()
        Dim control As ucSmartAudio = NewControl()
        ' Value 3 must select REC_MODE_INSERT, whose enum value is 2, so the property is not a
        ' plain cast to enumRecordingModes.
        control.ModoGravacao = 3
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.SAVE, TestFile("mode.mp3"))
        Check(window.miInserir.Checked AndAlso Not window.miContinuar.Checked, "only Inserir checked")
        Equal(enumRecordingModes.REC_MODE_INSERT, window.m_nBehaviourOnRestartOrPaste, "mode")
    End Sub

    <Test> Sub OpenCompactStartsInTheCompactViewAndOpenFullDoesNot()
        Dim control As ucSmartAudio = NewControl()
        Dim file As String = MakeMp3(3)

        ' Both windows open the same cached tone3.mp3. The full window is closed before the
        ' compact one opens, so OpenWindow's Last() picks the new one.
        Dim full As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, file, False)
        Dim fullHeight As Integer = full.Height
        Check(fullHeight > 70, "the full window is higher than 70 px")
        Check(Waveform(full).Visible, "the full window shows the waveform")
        CloseWindow(full)

        Dim compact As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, file, True)
        Equal(70, compact.Height, "compact height")
        Check(Not Waveform(compact).Visible, "the compact window hides the waveform")
    End Sub

    ' The waveform analyzer stands at Picture1's rectangle.
    Private Function Waveform(ByVal window As FormAudio) As Control
        ' Single throws unless exactly one other control has Picture1's bounds.
        Return window.Controls.Cast(Of Control)().Single(Function(c) c IsNot window.Picture1 AndAlso c.Bounds = window.Picture1.Bounds)
    End Function

    <Test> Sub PlaybackPauseOnTheControlPlaysThenPauses()
        Dim control As ucSmartAudio = NewControl()
        Dim window As FormAudio = OpenWindow(control, ucSmartAudio.eMode.OPEN, MakeMp3(3))
        control.PlaybackPause()
        ' The 100 ms pump is far short of the 3000 ms sound, so playback cannot have reached its
        ' end by the check.
        Pump(100)
        Equal(AudioSoundRecorder.enumRecorderStates.PLAYER_IS_PLAYING, window.audioSoundRecorder1.Status, "after the first call")
        control.PlaybackPause()
        Equal(AudioSoundRecorder.enumRecorderStates.PLAYER_IS_PAUSED, window.audioSoundRecorder1.Status, "after the second call")
    End Sub

    <Test> Sub ClicksOnTheControlReachTheHost()
        Const WM_LBUTTONDOWN As Integer = &H201, WM_LBUTTONUP As Integer = &H202, WM_LBUTTONDBLCLK As Integer = &H203
        Dim control As ucSmartAudio = NewControl()
        Dim clicks, doubleClicks As Integer
        AddHandler control.Click, Sub() clicks += 1
        AddHandler control.DblClick, Sub() doubleClicks += 1
        ' lParam holds x in its low word and y in its high word: 5 Or 327680 = 327685, the point
        ' (5, 5). The wParam of 1 marks the left button as down.
        Dim point As New IntPtr(5 Or (5 << 16))

        For Each msg As Integer In {WM_LBUTTONDOWN, WM_LBUTTONUP}
            ' OnMessage is called directly, not through the message queue, so the handlers have
            ' already run when the counts are checked.
            control.WindowTarget.OnMessage(Message.Create(control.Handle, msg, New IntPtr(1), point))
        Next
        Equal(1, clicks, "Click")
        ' A double click arrives as WM_LBUTTONDBLCLK then WM_LBUTTONUP, in place of the second
        ' down and up pair.
        For Each msg As Integer In {WM_LBUTTONDBLCLK, WM_LBUTTONUP}
            control.WindowTarget.OnMessage(Message.Create(control.Handle, msg, New IntPtr(1), point))
        Next
        Equal(1, doubleClicks, "DblClick")
    End Sub

End Module
