''' <summary>What the tests share: a host window, the message loop, dialogs, checks and test sounds.</summary>
Module Fixture

    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "smartaudio-tests")
    Private s_host As Form

    ''' <summary>A host window holding a ucSmartAudio (a new one, or the one given) that has loaded.</summary>
    Function NewControl(Optional ByVal control As ucSmartAudio = Nothing) As ucSmartAudio
        If control Is Nothing Then control = New ucSmartAudio()
        s_host = New Form()
        s_host.Controls.Add(control)
        s_host.Show()
        Pump(50)
        Return control
    End Function

    ''' <summary>Opens the window through the control and waits until what it loads is shown.</summary>
    Function OpenWindow(ByVal control As ucSmartAudio, ByVal mode As ucSmartAudio.eMode, ByVal file As String, Optional ByVal compact As Boolean = False) As FormAudio
        If mode = ucSmartAudio.eMode.OPEN Then control.Open(file, compact) Else control.Save(file)
        Dim window As FormAudio = Application.OpenForms.OfType(Of FormAudio)().Last()
        WaitIdle(window)
        Return window
    End Function

    ''' <summary>Waits until the window has taken in every event and is enabled again.</summary>
    Sub WaitIdle(ByVal window As FormAudio)
        Pump(400)
        Check(WaitFor(Function() window.Enabled), "the window is enabled again")
    End Sub

    Sub Pump(ByVal milliseconds As Integer)
        WaitFor(Function() False, milliseconds)
    End Sub

    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While clock.ElapsedMilliseconds < milliseconds
        Return False
    End Function

    ''' <summary>
    ''' Runs the action, answering each message box that it shows with the answer; gives the texts
    ''' of the boxes answered.
    ''' </summary>
    Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray()
                    texts.Add(MessageText(box))
                    box.DialogResult = answer
                Next
            End Sub
        answerer.Start()
        Try
            action()
            Pump(200)
        Finally
            answerer.Dispose()
        End Try
        Return texts
    End Function

    ' Mono's message box keeps its text in a field of its own.
    Private Function MessageText(ByVal box As Form) As String
        Dim field As Reflection.FieldInfo = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, box.Text, CStr(field.GetValue(box)))
    End Function

    ''' <summary>Closes the window; a save question is answered No.</summary>
    Sub CloseWindow(ByVal window As FormAudio)
        Answering(DialogResult.No, AddressOf window.Close)
    End Sub

    Sub TearDown()
        For Each window As FormAudio In Application.OpenForms.OfType(Of FormAudio)().ToArray()
            CloseWindow(window)
            window.Dispose()
        Next
        If s_host IsNot Nothing Then s_host.Dispose()
        s_host = Nothing
        SpeechMikeControlClass.DetachAll()
        AudioSoundRecorder.AudioSoundRecorder.MicrophoneAttached = True
    End Sub

    Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception("expected: " & what)
    End Sub

    Sub Equal(Of T)(ByVal expected As T, ByVal actual As T, ByVal what As String)
        If Not Equals(expected, actual) Then Throw New Exception(what & ": expected " & expected.ToString() & ", got " & actual.ToString())
    End Sub

    Sub Near(ByVal expected As Integer, ByVal actual As Integer, ByVal tolerance As Integer, ByVal what As String)
        If Math.Abs(expected - actual) > tolerance Then Throw New Exception(what & ": expected " & expected & " (±" & tolerance & "), got " & actual)
    End Sub

    ''' <summary>A file name in the tests' own folder.</summary>
    Function TestFile(ByVal name As String) As String
        Directory.CreateDirectory(Work)
        Return Path.Combine(Work, name)
    End Function

    ''' <summary>An MP3 of a tone that lasts that many seconds, made with sox and lame.</summary>
    Function MakeMp3(ByVal seconds As Integer) As String
        Dim mp3 As String = TestFile("tone" & seconds & ".mp3")
        If Not File.Exists(mp3) Then
            Run("sox", "-n -r 44100 -c 1 """ & mp3 & ".wav"" synth " & seconds & " sine 440 vol 0.5")
            Run("lame", "--quiet """ & mp3 & ".wav"" """ & mp3 & """")
        End If
        Return mp3
    End Function

    Private Sub Run(ByVal program As String, ByVal arguments As String)
        Using p As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
            p.WaitForExit()
            Equal(0, p.ExitCode, program & " exit code")
        End Using
    End Sub

End Module
