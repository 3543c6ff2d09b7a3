' Part of the stand-in for the audio component (see AudioSoundRecorder.vb): MP3 is handed on to
' Debian's libmp3lame0, which encodes (lame_*) and decodes (hip_decode*).

Namespace AudioSoundRecorder

    Friend Module Mp3Codec

        Private Const LAME As String = "libmp3lame.so.0"
        Private Const MPEG_JOINT_STEREO As Integer = 1
        Private Const MPEG_MONO As Integer = 3
        ' Samples that the decoder itself puts before the sound.
        Private Const DECODER_DELAY As Integer = 529

        <StructLayout(LayoutKind.Sequential)>
        Private Structure Mp3Data
            Public header_parsed As Integer
            Public stereo As Integer
            Public samplerate As Integer
            Public bitrate As Integer
            Public mode As Integer
            Public mode_ext As Integer
            Public framesize As Integer
            Public nsamp As UIntPtr
            Public totalframes As Integer
            Public framenum As Integer
        End Structure

        <DllImport(LAME)> Private Function lame_init() As IntPtr
        End Function
        <DllImport(LAME)> Private Function lame_set_in_samplerate(ByVal gfp As IntPtr, ByVal value As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_set_out_samplerate(ByVal gfp As IntPtr, ByVal value As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_set_num_channels(ByVal gfp As IntPtr, ByVal value As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_set_mode(ByVal gfp As IntPtr, ByVal value As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_set_brate(ByVal gfp As IntPtr, ByVal value As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_init_params(ByVal gfp As IntPtr) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_encode_buffer(ByVal gfp As IntPtr, ByVal left As Short(), ByVal right As Short(), ByVal nSamples As Integer, ByVal mp3buf As Byte(), ByVal size As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_encode_flush(ByVal gfp As IntPtr, ByVal mp3buf As Byte(), ByVal size As Integer) As Integer
        End Function
        <DllImport(LAME)> Private Function lame_get_lametag_frame(ByVal gfp As IntPtr, ByVal buffer As Byte(), ByVal size As UIntPtr) As UIntPtr
        End Function
        <DllImport(LAME)> Private Function lame_close(ByVal gfp As IntPtr) As Integer
        End Function
        <DllImport(LAME)> Private Function hip_decode_init() As IntPtr
        End Function
        <DllImport(LAME)> Private Function hip_decode_exit(ByVal hip As IntPtr) As Integer
        End Function
        <DllImport(LAME)> Private Function hip_decode1_headersB(ByVal hip As IntPtr, ByVal mp3buf As Byte(), ByVal len As UIntPtr, ByVal pcmL As Short(), ByVal pcmR As Short(), ByRef info As Mp3Data, ByRef encDelay As Integer, ByRef encPadding As Integer) As Integer
        End Function

        ''' <summary>Writes mono samples at nInRate as an MP3 file of nOutRate, 1 or 2 channels, at nKbps.</summary>
        Public Function Encode(ByVal sFile As String, ByVal samples As Short(), ByVal nInRate As Integer, ByVal nOutRate As Integer, ByVal nChannels As Integer, ByVal nKbps As Integer) As Boolean
            Dim gfp As IntPtr = lame_init()
            If gfp = IntPtr.Zero Then Return False
            Try
                lame_set_in_samplerate(gfp, nInRate)
                lame_set_out_samplerate(gfp, nOutRate)
                lame_set_num_channels(gfp, nChannels)
                lame_set_mode(gfp, If(nChannels = 1, MPEG_MONO, MPEG_JOINT_STEREO))
                lame_set_brate(gfp, nKbps)
                If lame_init_params(gfp) < 0 Then Return False

                ' The size that lame asks for at the most: 1.25 bytes a sample and 7200 more.
                Dim buffer(samples.Length + samples.Length \ 4 + 7200) As Byte
                Dim n As Integer = lame_encode_buffer(gfp, samples, samples, samples.Length, buffer, buffer.Length)
                If n < 0 Then Return False
                Using output As FileStream = File.Create(sFile)
                    output.Write(buffer, 0, n)
                    n = lame_encode_flush(gfp, buffer, buffer.Length)
                    If n < 0 Then Return False
                    output.Write(buffer, 0, n)
                    ' The LAME tag, written over the first frame, tells decoders the encoder's delay
                    ' and padding, so that the sound reads back at its own length.
                    n = CInt(lame_get_lametag_frame(gfp, buffer, New UIntPtr(CUInt(buffer.Length))))
                    output.Seek(0, SeekOrigin.Begin)
                    output.Write(buffer, 0, n)
                End Using
                Return True
            Finally
                lame_close(gfp)
            End Try
        End Function

        ''' <summary>Reads an MP3 file as mono samples and their rate; False when it can't.</summary>
        Public Function Decode(ByVal sFile As String, ByRef samples As Short(), ByRef nRate As Integer) As Boolean
            If Not File.Exists(sFile) Then Return False
            Dim data As Byte() = File.ReadAllBytes(sFile)
            ' The decoder gives a frame only once bytes after it have come: zeros push the last through.
            Array.Resize(data, data.Length + 2048)
            Dim hip As IntPtr = hip_decode_init()
            Dim pcmL(4607) As Short, pcmR(4607) As Short
            Dim info As New Mp3Data
            Dim encDelay As Integer = -1, encPadding As Integer = -1
            Dim output As New List(Of Short)
            Try
                For offset As Integer = 0 To data.Length - 1 Step 1024
                    Dim chunk(Math.Min(1024, data.Length - offset) - 1) As Byte
                    Array.Copy(data, offset, chunk, 0, chunk.Length)
                    Dim n As Integer = hip_decode1_headersB(hip, chunk, New UIntPtr(CUInt(chunk.Length)), pcmL, pcmR, info, encDelay, encPadding)
                    ' Each call gives at most one frame: the frames already fed are drained first.
                    Do While n > 0
                        For i As Integer = 0 To n - 1
                            output.Add(If(info.stereo = 2, CShort((CInt(pcmL(i)) + pcmR(i)) \ 2), pcmL(i)))
                        Next
                        n = hip_decode1_headersB(hip, chunk, UIntPtr.Zero, pcmL, pcmR, info, encDelay, encPadding)
                    Loop
                    If n < 0 Then Return False
                Next
            Finally
                hip_decode_exit(hip)
            End Try
            If output.Count = 0 OrElse info.samplerate <= 0 Then Return False

            ' The decoder's delay is dropped, and with a LAME tag the encoder's delay and padding too,
            ' as lame --decode does.
            Dim nCount As Integer = output.Count
            Dim nSkip As Integer = Math.Min(Math.Max(encDelay, 0) + DECODER_DELAY, nCount)
            If encPadding >= DECODER_DELAY Then nCount = Math.Max(nSkip, nCount - (encPadding - DECODER_DELAY))
            samples = output.GetRange(nSkip, nCount - nSkip).ToArray()
            nRate = info.samplerate
            Return True
        End Function

    End Module

End Namespace
