' Draws a scrollable, zoomable waveform of precomputed peak data on a PictureBox, with a time
' ruler and a playback cursor, and turns mouse input into seeking, panning and zooming. The host
' calls Initialize first, then feeds playback time through UpdatePosition, and listens to
' SeekRequested for left clicks. All drawing happens in the Paint handler; every state change only
' updates the view fields and calls Render, which invalidates the control. The viewport is held as
' a start time plus a zoom factor, so visible seconds are BASE_SECONDS_PER_SCREEN divided by the
' zoom. The mouse handlers and the painting code share this state with the public methods.
Imports System.Drawing.Drawing2D

Public Class WaveformRenderer

    ' ── Events ──────────────────────────────────────────────────────────
    Public Event SeekRequested(ByVal sender As Object, ByVal positionMs As Double)

    ' ── Data ────────────────────────────────────────────────────────────
    Private _peaks()() As Single = Nothing
    Private _channelCount As Integer = 1
    Private _durationSeconds As Double
    Private _peaksPerSecond As Integer = 100

    ''' <summary>
    ''' WithEvents wires the mouse and resize handlers declared with Handles. Paint is attached
    ''' separately in Initialize so that Clear can detach it.
    ''' </summary>
    Private WithEvents _pictureBox As PictureBox

    ' ── View state ──────────────────────────────────────────────────────
    Private _viewStartSeconds As Double = 0        ' Zoom-dependent viewport start
    Private _zoomFactor As Double = 1.0             ' 1.0 = BASE_SECONDS_PER_SCREEN visible
    Private _currentPositionMs As Double = 0
    Private _isInitialized As Boolean = False

    ' ── Zoom constants ──────────────────────────────────────────────────
    Private Const ZOOM_MIN As Double = 0.1
    Private Const ZOOM_MAX As Double = 16.0               ' ~0.6 sec visible
    Private Const BASE_SECONDS_PER_SCREEN As Double = 10.0 ' At zoom 1.0

    ' ── Colours ─────────────────────────────────────────────────────────
    Private _colorBackground As Color = Color.FromArgb(255, 20, 22, 28)
    Private _colorWaveform As Color = Color.FromArgb(255, 80, 200, 120)
    Private _colorWaveformLow As Color = Color.FromArgb(255, 40, 100, 60)
    Private _colorCursor As Color = Color.FromArgb(255, 255, 70, 70)
    Private _colorCenterLine As Color = Color.FromArgb(50, 120, 120, 120)
    Private _colorTimeTick As Color = Color.FromArgb(120, 160, 160, 160)
    Private _colorChannelSeparator As Color = Color.FromArgb(80, 100, 100, 100)

    ' ── Drag state ──────────────────────────────────────────────────────
    Private _isDragging As Boolean = False
    Private _dragStartX As Integer = 0
    Private _dragStartViewSeconds As Double = 0

    ' ═══════════════════════════════════════════════════════════════════
    '  PUBLIC API
    ' ═══════════════════════════════════════════════════════════════════

    Public ReadOnly Property IsInitialized As Boolean
        Get
            Return _isInitialized
        End Get
    End Property

    ''' <summary>
    ''' The setter clamps the value to ZOOM_MIN..ZOOM_MAX. It then re-clamps the view start, because
    ''' a lower zoom shows more seconds and can push the view past the end.
    ''' </summary>
    Public Property ZoomFactor As Double
        Get
            Return _zoomFactor
        End Get
        Set(value As Double)
            _zoomFactor = Math.Max(ZOOM_MIN, Math.Min(ZOOM_MAX, value))
            ClampViewStart()
            Render()
        End Set
    End Property

    ''' <summary>
    ''' At zoom 1.0 this is 10 s, at 16 it is 0.625 s, and at 0.1 it is 100 s.
    ''' </summary>
    Private ReadOnly Property VisibleSeconds As Double
        Get
            Return BASE_SECONDS_PER_SCREEN / _zoomFactor
        End Get
    End Property

    ''' <summary>
    ''' Initialize with pre-computed peak data and the target PictureBox.
    ''' </summary>
    Public Sub Initialize(ByVal peaks()() As Single, ByVal channelCount As Integer,
                          ByVal durationSeconds As Double, ByVal peaksPerSecond As Integer,
                          ByVal target As PictureBox)
        _peaks = peaks
        _channelCount = channelCount
        _durationSeconds = durationSeconds
        _peaksPerSecond = peaksPerSecond
        _pictureBox = target

        _viewStartSeconds = 0
        _currentPositionMs = 0
        _isInitialized = True

        ' Set initial zoom so whole track fits on screen at BASE_SECONDS_PER_SCREEN per screen
        _zoomFactor = BASE_SECONDS_PER_SCREEN / Math.Max(1, _durationSeconds)
        If _zoomFactor < ZOOM_MIN Then _zoomFactor = ZOOM_MIN
        If _zoomFactor > ZOOM_MAX Then _zoomFactor = ZOOM_MAX

        ' Sets the non-public DoubleBuffered property through reflection so repeated Invalidate
        ' calls repaint without flicker.
        _pictureBox.GetType().GetProperty("DoubleBuffered",
            System.Reflection.BindingFlags.Instance Or
            System.Reflection.BindingFlags.NonPublic).SetValue(_pictureBox, True, Nothing)

        ' Removing the handler before adding it keeps a second Initialize call from attaching
        ' PictureBox_Paint twice.
        RemoveHandler _pictureBox.Paint, AddressOf PictureBox_Paint
        AddHandler _pictureBox.Paint, AddressOf PictureBox_Paint
        _pictureBox.Image = Nothing
        _pictureBox.Invalidate()
    End Sub

    ''' <summary>
    ''' Update playback position — auto-scroll keeps cursor visible.
    ''' </summary>
    Public Sub UpdatePosition(ByVal positionMs As Double)
        ' Calls before Initialize, or after Clear, only return. The position is not stored.
        If Not _isInitialized Then Return
        _currentPositionMs = positionMs

        ' Auto-scroll: when cursor reaches 85% of visible width, jump to 15%
        Dim cursorSec As Double = positionMs / 1000.0
        Dim visSec As Double = VisibleSeconds
        Dim relativePos As Double = cursorSec - _viewStartSeconds

        ' With 10 s visible and the view starting at 0, a cursor at 8.6 s gives 8.6 > 8.5, so the
        ' view jumps to start at 7.1 s. ClampViewStart can then pull it back near the end of the
        ' track.
        If relativePos > visSec * 0.85 Then
            _viewStartSeconds = cursorSec - visSec * 0.15
            ClampViewStart()
        ElseIf relativePos < 0 Then
            _viewStartSeconds = Math.Max(0, cursorSec - visSec * 0.15)
        End If

        Render()
    End Sub

    Public Sub Clear()
        ' Clearing the flag is what disables the mouse handlers, which stay wired through
        ' WithEvents. The Paint handler is removed, so the control shows only its own background
        ' after the Invalidate.
        _isInitialized = False
        _peaks = Nothing
        If _pictureBox IsNot Nothing Then
            RemoveHandler _pictureBox.Paint, AddressOf PictureBox_Paint
            _pictureBox.Image = Nothing
            _pictureBox.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Only schedules a repaint. Callers can invoke it freely, because several calls before the
    ''' next paint produce one PictureBox_Paint.
    ''' </summary>
    Public Sub Render()
        If Not _isInitialized OrElse _pictureBox Is Nothing Then Return
        _pictureBox.Invalidate()
    End Sub

    Public Sub ZoomToFit()
        If Not _isInitialized Then Return
        ' Uses the same fit calculation as Initialize, resets the view to the track start and
        ' repaints.
        _zoomFactor = BASE_SECONDS_PER_SCREEN / Math.Max(1, _durationSeconds)
        If _zoomFactor < ZOOM_MIN Then _zoomFactor = ZOOM_MIN
        _viewStartSeconds = 0
        Render()
    End Sub

    ' ═══════════════════════════════════════════════════════════════════
    '  VIEWPORT MATH
    ' ═══════════════════════════════════════════════════════════════════
    Private Function SecondsToX(ByVal sec As Double, ByVal width As Integer) As Integer
        ' Despite the variable name, this is seconds per pixel. With 10 s across 1000 px it is
        ' 0.01, so 5.5 s with a 5 s view start maps to x = 50.
        Dim pxPerSec As Double = VisibleSeconds / width
        Return CInt((sec - _viewStartSeconds) / pxPerSec)
    End Function

    ''' <summary>
    ''' This is the inverse of SecondsToX, using the same seconds-per-pixel value.
    ''' </summary>
    Private Function XToSeconds(ByVal x As Integer, ByVal width As Integer) As Double
        Dim pxPerSec As Double = VisibleSeconds / width
        Return _viewStartSeconds + x * pxPerSec
    End Function

    ''' <summary>Clamp view start so we don't show empty space past the end.</summary>
    Private Sub ClampViewStart()
        If _viewStartSeconds < 0 Then _viewStartSeconds = 0
        ' For a 40 s track with 10 s visible, the start may not pass 30 s. When the track is
        ' shorter than the screen, maxStart drops to 0 and the view stays pinned at the start.
        Dim maxStart As Double = _durationSeconds - VisibleSeconds
        If maxStart < 0 Then maxStart = 0
        If _viewStartSeconds > maxStart Then _viewStartSeconds = maxStart
    End Sub

    ' ═══════════════════════════════════════════════════════════════════
    '  PAINT
    ' ═══════════════════════════════════════════════════════════════════
    Private Sub PictureBox_Paint(sender As Object, e As PaintEventArgs)
        If Not _isInitialized OrElse _peaks Is Nothing Then Return

        Dim g As Graphics = e.Graphics
        Dim w As Integer = _pictureBox.ClientSize.Width
        Dim h As Integer = _pictureBox.ClientSize.Height
        ' A minimized or collapsed control has zero size, and the width is used as a divisor, so
        ' painting stops here.
        If w < 1 OrElse h < 1 Then Return

        g.SmoothingMode = SmoothingMode.HighSpeed
        g.Clear(_colorBackground)

        Dim visSec As Double = VisibleSeconds
        Dim pxPerSec As Double = visSec / w

        ' ── Draw time ruler / ticks ──────────────────────────────────
        Dim rulerH As Integer = 14
        DrawTimeTicks(g, w, h, visSec, pxPerSec)

        Dim drawTop As Integer = rulerH
        Dim drawHeight As Integer = h - rulerH

        ' ── Draw waveform ────────────────────────────────────────────
        If _channelCount >= 2 AndAlso _peaks.Length >= 2 Then
            ' For a 200 px tall control, drawHeight is 186 and halfH is 93. Channel 0 centres at y
            ' = 60, channel 1 at y = 153, and the dotted separator sits at y = 107.
            Dim halfH As Integer = drawHeight \ 2
            Dim ch0CenterY As Integer = drawTop + halfH \ 2
            Dim ch1CenterY As Integer = drawTop + halfH + halfH \ 2
            Dim sepY As Integer = drawTop + halfH

            Using pen As New Pen(_colorCenterLine, 1)
                g.DrawLine(pen, 0, ch0CenterY, w, ch0CenterY)
                g.DrawLine(pen, 0, ch1CenterY, w, ch1CenterY)
            End Using

            Using pen As New Pen(_colorChannelSeparator, 1)
                pen.DashStyle = DashStyle.Dot
                g.DrawLine(pen, 0, sepY, w, sepY)
            End Using

            ' A bar height of 45% of the lane leaves a margin, so a full-scale peak (1.0) reaches
            ' 42 px either side of a 93 px lane's centre.
            DrawChannelWaveform(g, w, _peaks(0), ch0CenterY, CInt((halfH * 0.45)), pxPerSec)
            DrawChannelWaveform(g, w, _peaks(1), ch1CenterY, CInt((halfH * 0.45)), pxPerSec)
        Else
            Dim centerY As Integer = drawTop + drawHeight \ 2
            Using pen As New Pen(_colorCenterLine, 1)
                g.DrawLine(pen, 0, centerY, w, centerY)
            End Using
            DrawChannelWaveform(g, w, _peaks(0), centerY, CInt((drawHeight * 0.45)), pxPerSec)
        End If

        ' ── Draw playhead ────────────────────────────────────────────
        Dim cursorSec As Double = _currentPositionMs / 1000.0
        ' The playhead is drawn last so it stays on top of the waveform. It spans the full height,
        ' including the ruler. It is skipped when the cursor lies outside the visible range.
        Dim cursorX As Integer = CInt((cursorSec - _viewStartSeconds) / pxPerSec)
        If cursorX >= 0 AndAlso cursorX < w Then
            Using pen As New Pen(_colorCursor, 2)
                g.DrawLine(pen, cursorX, 0, cursorX, h)
            End Using
        End If
    End Sub

    ' ═══════════════════════════════════════════════════════════════════
    '  WAVEFORM BAR DRAWING
    ' ═══════════════════════════════════════════════════════════════════
    Private Sub DrawChannelWaveform(ByVal g As Graphics, ByVal w As Integer,
                            ByVal channelPeaks() As Single, ByVal centerY As Integer,
                            ByVal maxBarHeight As Integer, ByVal secondsPerPixel As Double)
        If channelPeaks Is Nothing Then Return
        ' Draws one vertical bar per pixel column, mirrored around centerY. Each column takes the
        ' peak whose time slot contains the column's start time, so zoomed-out views sample rather
        ' than combine peaks.
        For px As Integer = 0 To w - 1
            Dim sec As Double = _viewStartSeconds + px * secondsPerPixel
            ' At 100 peaks per second, a column at 2.347 s reads index 234. Columns before the
            ' track start or past the last peak are left blank.
            Dim pIdx As Integer = CInt(Math.Floor(sec * _peaksPerSecond))
            If pIdx < 0 OrElse pIdx >= channelPeaks.Length Then Continue For

            Dim p As Single = channelPeaks(pIdx)
            Dim barH As Integer = CInt(p * maxBarHeight)
            If barH <= 0 Then Continue For

            ' Loud peaks are drawn brighter. Intensity is the peak times 1.8, capped at 1 and
            ' floored at 0.15. A peak of 0.3 gives 0.54, so red is 40 + 40 × 0.54 ≈ 62, partway
            ' from _colorWaveformLow towards _colorWaveform.
            Dim intensity As Single = Math.Max(0.15F, Math.Min(1.0F, CSng(p) * 1.8F))
            Dim r As Integer = CInt(_colorWaveformLow.R + (CInt(_colorWaveform.R - _colorWaveformLow.R) * intensity))
            Dim gr As Integer = CInt(_colorWaveformLow.G + (CInt(_colorWaveform.G - _colorWaveformLow.G) * intensity))
            Dim b As Integer = CInt(_colorWaveformLow.B + (CInt(_colorWaveform.B - _colorWaveformLow.B) * intensity))

            Using pen As New Pen(Color.FromArgb(220, r, gr, b), 1)
                g.DrawLine(pen, px, centerY - barH, px, centerY + barH)
            End Using
        Next
    End Sub

    ' ═══════════════════════════════════════════════════════════════════
    '  TIME TICK RULER
    ' ═══════════════════════════════════════════════════════════════════
    Private Sub DrawTimeTicks(ByVal g As Graphics, ByVal w As Integer,
                               ByVal h As Integer, ByVal visibleSec As Double,
                               ByVal secondsPerPixel As Double)
        ' Choose tick spacing based on visible duration
        Dim tickInterval As Double
        ' Larger visible spans get wider tick spacing so labels do not overlap. The default 10 s
        ' view gets 1 s ticks, and a 100 s view at minimum zoom gets 5 s ticks.
        If visibleSec < 5 Then
            tickInterval = 0.5
        ElseIf visibleSec < 30 Then
            tickInterval = 1.0
        ElseIf visibleSec < 120 Then
            tickInterval = 5.0
        ElseIf visibleSec < 600 Then
            tickInterval = 30.0
        Else
            tickInterval = 60.0
        End If

        ' Start from a tick-interval boundary
        Dim firstTick As Double = Math.Ceiling(_viewStartSeconds / tickInterval) * tickInterval

        Using pen As New Pen(_colorTimeTick, 1)
            Using font As New Font("Segoe UI", 7, FontStyle.Regular)
                Using brush As New SolidBrush(_colorTimeTick)
                    Dim t As Double = firstTick
                    While t < _viewStartSeconds + visibleSec
                        Dim x As Integer = SecondsToX(t, w)
                        If x >= 0 AndAlso x < w Then
                            ' Tick line
                            g.DrawLine(pen, x, 0, x, CInt(8))
                            g.DrawLine(pen, x, h - CInt(8), x, h)

                            ' Label
                            Dim minutes As Integer = CInt(Math.Floor(t / 60))
                            Dim secs As Double = t - minutes * 60
                            Dim label As String
                            ' Sub-second spacing shows tenths: 62.5 s becomes "1:02.5". Otherwise
                            ' whole seconds are shown, so 75 s becomes "1:15".
                            If tickInterval < 1 Then
                                label = String.Format("{0}:{1:00.0}", minutes, secs)
                            Else
                                label = String.Format("{0}:{1:00}", minutes, CInt(secs))
                            End If
                            g.DrawString(label, font, brush, CSng(x + 2), 1)
                        End If
                        t += tickInterval
                    End While
                End Using
            End Using
        End Using
    End Sub

    ' ═══════════════════════════════════════════════════════════════════
    '  MOUSE EVENTS — click seek, drag pan, wheel zoom
    ' ═══════════════════════════════════════════════════════════════════
    Private Sub PictureBox_MouseDown(sender As Object, e As MouseEventArgs) _
        Handles _pictureBox.MouseDown
        If Not _isInitialized Then Return
        ' Only the right button starts a pan. It records the start pixel and view start, so
        ' MouseMove can compute offsets from a fixed origin instead of accumulating deltas.
        If e.Button = MouseButtons.Left Then
            ' Left click is handled by MouseClick (seek)
        ElseIf e.Button = MouseButtons.Right Then
            ' Right-drag panning
            _isDragging = True
            _dragStartX = e.X
            _dragStartViewSeconds = _viewStartSeconds
            _pictureBox.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub PictureBox_MouseMove(sender As Object, e As MouseEventArgs) _
        Handles _pictureBox.MouseMove
        If Not _isInitialized Then Return
        Dim w As Integer = _pictureBox.ClientSize.Width
        If w < 1 Then Return

        If _isDragging Then
            Dim pxPerSec As Double = VisibleSeconds / w
            Dim dx As Integer = e.X - _dragStartX
            ' Moving the mouse right moves the view earlier. A 100 px drag at 0.01 s per pixel
            ' shifts the start back by 1 s before clamping.
            _viewStartSeconds = _dragStartViewSeconds - dx * pxPerSec
            ClampViewStart()
            Render()
        End If
    End Sub

    Private Sub PictureBox_MouseUp(sender As Object, e As MouseEventArgs) _
        Handles _pictureBox.MouseUp
        If _isDragging Then
            _isDragging = False
            _pictureBox.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub PictureBox_MouseClick(sender As Object, e As MouseEventArgs) _
        Handles _pictureBox.MouseClick
        ' Clicks are ignored while a pan is marked active, so a pan cannot also trigger a seek.
        If Not _isInitialized OrElse _isDragging Then Return
        If e.Button = MouseButtons.Left Then
            Dim w As Integer = _pictureBox.ClientSize.Width
            If w >= 1 Then
                Dim pxPerSec As Double = VisibleSeconds / w
                Dim seekMs As Double = (_viewStartSeconds + e.X * pxPerSec) * 1000.0
                ' A click left of time 0 or past the track end raises no event. Otherwise the
                ' cursor moves at once, without waiting for the host to call UpdatePosition.
                If seekMs < 0 OrElse seekMs > _durationSeconds * 1000.0 Then Return
                _currentPositionMs = seekMs
                Render()
                RaiseEvent SeekRequested(Me, seekMs)
            End If
        End If
    End Sub

    Private Sub PictureBox_MouseWheel(sender As Object, e As MouseEventArgs) _
            Handles _pictureBox.MouseWheel
        If Not _isInitialized Then Return
        Dim w As Integer = _pictureBox.ClientSize.Width
        If w < 1 Then Return

        Dim pxPerSec As Double = VisibleSeconds / w
        Dim mouseSec As Double = _viewStartSeconds + e.X * pxPerSec

        If e.Delta > 0 Then
            ' Each wheel notch multiplies or divides the zoom by 1.25, within ZOOM_MIN..ZOOM_MAX.
            _zoomFactor = Math.Min(ZOOM_MAX, _zoomFactor * 1.25)
        Else
            _zoomFactor = Math.Max(ZOOM_MIN, _zoomFactor / 1.25)
        End If

        ' Keep the position under the mouse fixed during zoom
        Dim newPxPerSec As Double = BASE_SECONDS_PER_SCREEN / _zoomFactor / w
        _viewStartSeconds = mouseSec - e.X * newPxPerSec
        ClampViewStart()
        Render()
    End Sub

    Private Sub PictureBox_Resize(sender As Object, e As EventArgs) _
        Handles _pictureBox.Resize
        ' Painting reads ClientSize each time, so a resize only needs a repaint; no cached size
        ' has to be updated.
        If _isInitialized Then Render()
    End Sub

End Class
