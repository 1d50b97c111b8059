' A Windows Forms control that draws a horizontal slider and lets the left mouse button set an
' integer value by clicking or dragging. OnPaint maps Value to a pixel position, and
' UpdateValueFromMouse maps a pixel back to a value, using the same geometry: the usable track is
' Width minus ThumbSize, starting half a thumb from the left edge. Every value change goes through
' the Value setter, which clamps the value and raises ValueChanged. A dragging flag set on mouse
' down lets mouse moves keep updating the value until the left button is released.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Public Class ModernSlider
    Inherits Control

    ' Propriétés
    Private _minimum As Integer = 0
    Private _maximum As Integer = 100
    Private _value As Integer = 50
    Private _trackColor As Color = Color.FromArgb(204, 204, 204)
    Private _fillColor As Color = Color.FromArgb(33, 150, 243)
    Private _thumbColor As Color = Color.White
    Private _thumbBorderColor As Color = Color.FromArgb(204, 204, 204)
    Private _thumbSize As Integer = 16
    ''' <summary>
    ''' Set on left mouse down and cleared on left mouse up, so OnMouseMove changes Value only
    ''' between those two events.
    ''' </summary>
    Private _isDragging As Boolean = False

    ' Événements
    Public Event ValueChanged As EventHandler

    ' Constructeur
    Public Sub New()
        ' Double buffering keeps the frequent repaints during a drag from flickering.
        DoubleBuffered = True
        Size = New Size(200, 20)
        Cursor = Cursors.Hand
    End Sub

    ' Propriétés publiques
    <Category("Behavior")>
    Public Property Minimum As Integer
        Get
            Return _minimum
        End Get
        Set(value As Integer)
            _minimum = value
            ' Assigning through Value rather than the field applies clamping and raises
            ' ValueChanged; e.g. with Value 50, setting Minimum to 60 moves Value to 60 and fires
            ' the event.
            If _value < _minimum Then Me.Value = _minimum
            Invalidate()
        End Set
    End Property

    <Category("Behavior")>
    Public Property Maximum As Integer
        Get
            Return _maximum
        End Get
        Set(value As Integer)
            _maximum = value
            If _value > _maximum Then Me.Value = _maximum
            Invalidate()
        End Set
    End Property

    <Category("Behavior")>
    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            Dim oldValue = _value
            ' Minimum is checked before Maximum, so if Minimum exceeds Maximum the second check
            ' wins and Value ends at Maximum.
            If value < _minimum Then value = _minimum
            If value > _maximum Then value = _maximum
            _value = value
            ' The event and repaint happen only on a real change; assigning the current value, or
            ' a value clamped back to it, does nothing.
            If _value <> oldValue Then
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
                Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance")>
    Public Property TrackColor As Color
        Get
            Return _trackColor
        End Get
        Set(value As Color)
            _trackColor = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property FillColor As Color
        Get
            Return _fillColor
        End Get
        Set(value As Color)
            _fillColor = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property ThumbColor As Color
        Get
            Return _thumbColor
        End Get
        Set(value As Color)
            _thumbColor = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property ThumbBorderColor As Color
        Get
            Return _thumbBorderColor
        End Get
        Set(value As Color)
            _thumbBorderColor = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property ThumbSize As Integer
        Get
            Return _thumbSize
        End Get
        Set(value As Integer)
            _thumbSize = value
            Invalidate()
        End Set
    End Property

    ' Peinture
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        ' Dimensions
        Dim trackHeight As Integer = 4
        Dim trackY As Integer = (Height - trackHeight) \ 2
        ' With the default 200 by 20 size and 16-pixel thumb, availableWidth is 184 and the track
        ' runs from x=8 to x=192, so the thumb never crosses the edges.
        Dim availableWidth = Width - _thumbSize
        Dim thumbOffset As Integer = _thumbSize \ 2

        ' Dessiner la piste
        Using trackBrush As New SolidBrush(_trackColor)
            Dim trackRect As New Rectangle(thumbOffset, trackY, availableWidth, trackHeight)
            e.Graphics.FillRectangle(trackBrush, trackRect)
        End Using

        ' Calculer la position du pouce
        Dim valuePercent As Double = 0
        ' If the range is empty, the percentage stays 0 to avoid dividing by zero, and the thumb
        ' sits at the left end.
        If _maximum > _minimum Then
            valuePercent = CDbl(_value - _minimum) / (_maximum - _minimum)
        End If

        ' For Value 50 in 0..100, the fill is 0.5 × 184 = 92 pixels wide.
        Dim fillWidth As Integer = CInt(valuePercent * availableWidth)

        ' Dessiner le remplissage
        If fillWidth > 0 Then
            Using fillBrush As New SolidBrush(_fillColor)
                Dim fillRect As New Rectangle(thumbOffset, trackY, fillWidth, trackHeight)
                e.Graphics.FillRectangle(fillBrush, fillRect)
            End Using
        End If

        ' Dessiner le pouce
        Dim thumbX As Integer = thumbOffset + fillWidth - (_thumbSize \ 2)
        Dim thumbY As Integer = (Height - _thumbSize) \ 2
        Dim thumbRect As New Rectangle(thumbX, thumbY, _thumbSize, _thumbSize)

        ' Remplissage du pouce
        Using thumbBrush As New SolidBrush(_thumbColor)
            e.Graphics.FillEllipse(thumbBrush, thumbRect)
        End Using

        ' Bordure du pouce
        Using thumbPen As New Pen(_thumbBorderColor, 1)
            e.Graphics.DrawEllipse(thumbPen, thumbRect)
        End Using
    End Sub

    ' Gestion de la valeur par la souris
    Private Sub UpdateValueFromMouse(mouseX As Integer)
        Dim availableWidth = Width - _thumbSize
        Dim thumbOffset As Integer = _thumbSize \ 2

        ' Ajuster pour que la position 0 corresponde au centre du premier thumb
        Dim adjustedX As Integer = mouseX - thumbOffset

        ' Limiter dans la plage valide
        If adjustedX < 0 Then adjustedX = 0
        If adjustedX > availableWidth Then adjustedX = availableWidth

        ' Calculer la nouvelle valeur
        Dim percent As Double = 0
        ' This guards the case where Width equals ThumbSize, which would otherwise divide by zero.
        If availableWidth <> 0 Then percent = CDbl(adjustedX) / availableWidth
        ' CInt rounds to the nearest integer, and the Value setter then clamps the result and
        ' raises ValueChanged if it differs.
        Me.Value = _minimum + CInt(percent * (_maximum - _minimum))
    End Sub

    ' Événements souris
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Only the left button starts a drag and moves the thumb at once to the clicked point.
        If e.Button = MouseButtons.Left Then
            _isDragging = True
            UpdateValueFromMouse(e.X)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If _isDragging Then
            UpdateValueFromMouse(e.X)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button = MouseButtons.Left Then
            _isDragging = False
        End If
    End Sub
End Class
