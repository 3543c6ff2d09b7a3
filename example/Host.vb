''' <summary>
''' The host's part, and no more: a window holding a ucSmartAudio that, once the control has
''' loaded, calls Open(FILE, compact) or Save(FILE) as its command line says, and writes each
''' onSaveStatus it receives to standard output.
''' Usage: SmartAudioHost.exe open FILE [compact] | save FILE
''' </summary>
Module Host

    Sub Main(ByVal args As String())
        If args.Length < 2 OrElse Not {"open", "save"}.Contains(args(0)) Then
            Console.Error.WriteLine("usage: SmartAudioHost.exe open FILE [compact] | save FILE")
            Environment.Exit(2)
        End If

        Dim window As New Form With {.Text = "SmartAudio host"}
        Dim smartAudio As New InteropSmartAudio.ucSmartAudio()
        AddHandler smartAudio.onSaveStatus, Sub(saveFile As Boolean) Console.WriteLine("onSaveStatus " & saveFile)
        AddHandler smartAudio.Load,
            Sub(sender As Object, e As EventArgs)
                If args(0) = "open" Then
                    smartAudio.Open(args(1), args.Length > 2 AndAlso args(2) = "compact")
                Else
                    smartAudio.Save(args(1))
                End If
            End Sub
        window.Controls.Add(smartAudio)
        Application.Run(window)
    End Sub

End Module
