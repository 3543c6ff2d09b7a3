' Part of the stand-in for the audio component (see AudioSoundRecorder.vb): the renderers are
' plain stand-ins. The waveform analyzer is a plain panel that draws the sound's peaks and the
' selection; the bars manager draws plain level bars; the VU meter turns the level events on.

Namespace AudioSoundRecorder

    Public Class WaveformAnalyzer

        Private ReadOnly m_owner As AudioSoundRecorder
        Private WithEvents m_panel As Panel
        Private m_settings As WAVEFORM_ANALYZER_SETTINGS
        Private m_bSelActive As Boolean
        Private m_nSelStart, m_nSelEnd, m_nDragFrom As Integer
        Private m_nRangeStart As Integer = 0
        Private m_nRangeEnd As Integer = -1

        Friend Sub New(ByVal owner As AudioSoundRecorder)
            m_owner = owner
        End Sub

        ''' <summary>Puts the analyzer's panel at that rectangle in the window of hWnd.</summary>
        Public Function Create(ByVal hWndParent As IntPtr, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As enumErrorCodes
            m_panel = New Panel With {.BackColor = Color.Black, .Bounds = New Rectangle(nLeft, nTop, nWidth, nHeight)}
            Control.FromHandle(hWndParent).Controls.Add(m_panel)
            m_panel.BringToFront()
            Return enumErrorCodes.NO_ERROR
        End Function

        Public Sub Show(ByVal bShow As Boolean)
            m_panel.Visible = bShow
        End Sub

        Public Sub GetGraphicalSettings(ByRef settings As WAVEFORM_ANALYZER_SETTINGS)
            settings = m_settings
        End Sub

        ''' <summary>
        ''' The settings are only stored, and m_panel_Paint always draws lime peaks on black with a
        ''' dim grey selection, whereas the real analyzer draws with the colours and options given
        ''' here.
        ''' </summary>
        Public Sub SetGraphicalSettings(ByVal settings As WAVEFORM_ANALYZER_SETTINGS)
            m_settings = settings
        End Sub

        Public Sub AnalyzeFullSound()
            m_owner.RaiseWaveAnalysis(True)
            m_panel.Invalidate()
            m_owner.RaiseWaveAnalysis(False)
        End Sub

        ''' <summary>A zero-width selection (a cursor) reads back as not active, its start kept.</summary>
        Public Sub GetSelection(ByRef bActive As Boolean, ByRef nStart As Integer, ByRef nEnd As Integer)
            bActive = m_bSelActive AndAlso m_nSelStart <> m_nSelEnd
            nStart = m_nSelStart
            nEnd = m_nSelEnd
        End Sub

        Public Sub SetSelection(ByVal bActive As Boolean, ByVal nStart As Integer, ByVal nEnd As Integer)
            m_bSelActive = bActive
            m_nSelStart = nStart
            m_nSelEnd = nEnd
            m_panel.Invalidate()
        End Sub

        ''' <summary>The range shown; an end of -1 reads back as the end of the sound.</summary>
        Public Sub GetDisplayRange(ByRef nStart As Integer, ByRef nEnd As Integer)
            nStart = m_nRangeStart
            nEnd = If(m_nRangeEnd < 0, m_owner.RecordedSound.GetDuration(), m_nRangeEnd)
        End Sub

        Public Sub SetDisplayRange(ByVal nStart As Integer, ByVal nEnd As Integer)
            m_nRangeStart = nStart
            m_nRangeEnd = nEnd
            m_panel.Invalidate()
        End Sub

        Private Function XToMs(ByVal x As Integer) As Integer
            Dim nStart, nEnd As Integer
            GetDisplayRange(nStart, nEnd)
            Return nStart + CInt(CLng(Math.Max(0, Math.Min(x, m_panel.Width))) * (nEnd - nStart) \ Math.Max(1, m_panel.Width))
        End Function

        Private Function MsToX(ByVal nMs As Integer) As Integer
            Dim nStart, nEnd As Integer
            GetDisplayRange(nStart, nEnd)
            Return CInt(CLng(nMs - nStart) * m_panel.Width \ Math.Max(1, nEnd - nStart))
        End Function

        Private Sub m_panel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_panel.MouseDown
            m_nDragFrom = XToMs(e.X)
            SetSelection(True, m_nDragFrom, m_nDragFrom)
            m_owner.RaiseMouseAction(m_nDragFrom)
        End Sub

        Private Sub m_panel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_panel.MouseMove
            If e.Button <> MouseButtons.Left Then Exit Sub
            Dim nMs As Integer = XToMs(e.X)
            SetSelection(True, Math.Min(m_nDragFrom, nMs), Math.Max(m_nDragFrom, nMs))
        End Sub

        Private Sub m_panel_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles m_panel.Paint
            Dim samples As List(Of Short) = m_owner.m_samples
            Dim nMid As Integer = m_panel.Height \ 2
            Dim nSelLeft As Integer = MsToX(m_nSelStart)
            If m_bSelActive Then e.Graphics.FillRectangle(Brushes.DimGray, nSelLeft, 0, Math.Max(1, MsToX(m_nSelEnd) - nSelLeft), m_panel.Height)
            For x As Integer = 0 To m_panel.Width - 1
                Dim nFirst As Integer = m_owner.MsToSample(XToMs(x))
                Dim nLast As Integer = m_owner.MsToSample(XToMs(x + 1))
                Dim nPeak As Integer = 0
                For i As Integer = nFirst To nLast - 1
                    nPeak = Math.Max(nPeak, Math.Abs(CInt(samples(i))))
                Next
                Dim nHalf As Integer = nPeak * nMid \ 32768
                e.Graphics.DrawLine(Pens.Lime, x, nMid - nHalf, x, nMid + nHalf)
            Next
        End Sub

    End Class

    Public Class GraphicBars

        Private Class LevelBar
            Inherits Panel
            Public nMin As Integer, nMax As Integer = 1, nValue As Integer
            Public settings As GRAPHIC_BAR_SETTINGS

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                Dim nWidth As Integer = CInt(CLng(Math.Max(0, Math.Min(nValue, nMax) - nMin)) * Width \ Math.Max(1, nMax - nMin))
                e.Graphics.FillRectangle(Brushes.Lime, 0, 0, nWidth, Height)
            End Sub
        End Class

        Private ReadOnly m_bars As New Dictionary(Of IntPtr, LevelBar)

        ''' <summary>Makes a level bar at that rectangle in the window of hWnd, and gives its handle.</summary>
        Public Function Create(ByVal hWndParent As IntPtr, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
            Dim bar As New LevelBar With {.BackColor = Color.Black, .Bounds = New Rectangle(nLeft, nTop, nWidth, nHeight)}
            Control.FromHandle(hWndParent).Controls.Add(bar)
            bar.BringToFront()
            m_bars(bar.Handle) = bar
            Return bar.Handle
        End Function

        ' A handle that this manager did not make is ignored.
        Private Function Find(ByVal hWnd As IntPtr) As LevelBar
            Dim bar As LevelBar = Nothing
            m_bars.TryGetValue(hWnd, bar)
            Return bar
        End Function

        Public Sub SetRange(ByVal hWnd As IntPtr, ByVal nMin As Integer, ByVal nMax As Integer)
            Dim bar As LevelBar = Find(hWnd)
            If bar Is Nothing Then Exit Sub
            bar.nMin = nMin
            bar.nMax = nMax
            bar.Invalidate()
        End Sub

        Public Sub SetValue(ByVal hWnd As IntPtr, ByVal nValue As Integer)
            Dim bar As LevelBar = Find(hWnd)
            If bar Is Nothing Then Exit Sub
            bar.nValue = nValue
            bar.Invalidate()
        End Sub

        Public Sub GetGraphicalSettings(ByVal hWnd As IntPtr, ByRef settings As GRAPHIC_BAR_SETTINGS)
            Dim bar As LevelBar = Find(hWnd)
            If bar IsNot Nothing Then settings = bar.settings
        End Sub

        ''' <summary>
        ''' The stored settings are never read by LevelBar.OnPaint, which always fills lime on
        ''' black, whereas the real bars take their look from these settings.
        ''' </summary>
        Public Sub SetGraphicalSettings(ByVal hWnd As IntPtr, ByVal settings As GRAPHIC_BAR_SETTINGS)
            Dim bar As LevelBar = Find(hWnd)
            If bar IsNot Nothing Then bar.settings = settings
        End Sub

        Public Sub Move(ByVal hWnd As IntPtr, ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer)
            Dim bar As LevelBar = Find(hWnd)
            If bar IsNot Nothing Then bar.Bounds = New Rectangle(nLeft, nTop, nWidth, nHeight)
        End Sub

        Public Sub Destroy(ByVal hWnd As IntPtr)
            Dim bar As LevelBar = Find(hWnd)
            If bar Is Nothing Then Exit Sub
            m_bars.Remove(hWnd)
            bar.Dispose()
        End Sub

    End Class

    Public Class VUMeter

        Private ReadOnly m_owner As AudioSoundRecorder

        Friend Sub New(ByVal owner As AudioSoundRecorder)
            m_owner = owner
        End Sub

        ''' <summary>Turns the level events (VUMeterValueChange) on.</summary>
        Public Sub Create(ByVal hWndParent As IntPtr)
            ' hWndParent is ignored and no meter is drawn, whereas the real component shows a
            ' meter in that window. Here only the VUMeterValueChange events are switched on.
            m_owner.EnableLevels()
        End Sub

    End Class

End Namespace
