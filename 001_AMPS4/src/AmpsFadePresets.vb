' A 175x80 user control holding six picture-box preset buttons in two rows of three on a
' background panel, all scaled together to fit the client area. At run time the constructor builds
' the panel and buttons, and every scale, resize or layout pass then goes through LayoutChildren.
' LayoutChildren gets one scale factor from AmpsFadePreview.FitScale and places the panel and each
' button from the base coordinate constants. A background image assigned to the control is moved
' onto the panel so it is drawn at the same scale as the buttons. The chosen scale is stored in
' modFader.FaderPresetScale, and the buttons are repainted only when that shared value changes.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors

Namespace AMPS4
''' <summary>
''' Fade preset strip containing 6 preset buttons on a scaled background.
''' </summary>
Public Class AmpsFadePresets
    Inherits UserControl

    ''' <summary>
    ''' Design size of the strip; every position and size below is in this unscaled space and is
    ''' multiplied by the scale factor in LayoutChildren.
    ''' </summary>
    Private Const BASE_WIDTH As Integer = 175
    Private Const BASE_HEIGHT As Integer = 80

    ''' <summary>
    ''' Button size and grid origins in base pixels; three column x values times two row y values
    ''' give the six slots, e.g. at scale 1.5 the third column starts at CInt(178.5) = 178.
    ''' </summary>
    Private Const BTN_W As Integer = 45
    Private Const BTN_H As Integer = 18
    Private Const COL1_X As Integer = 12
    Private Const COL2_X As Integer = 66
    Private Const COL3_X As Integer = 119
    Private Const ROW1_Y As Integer = 16
    Private Const ROW2_Y As Integer = 52

    Private _bgPanel As FaderBackgroundPanel
    Private _picFade1 As UltraPictureBox
    Private _picFade2 As UltraPictureBox
    Private _picFade3 As UltraPictureBox
    Private _picFade4 As UltraPictureBox
    Private _picFade5 As UltraPictureBox
    Private _picFade6 As UltraPictureBox

    'controls
    <Browsable(False)>
    Public ReadOnly Property PicFade1 As UltraPictureBox
        Get
            Return _picFade1
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property PicFade2 As UltraPictureBox
        Get
            Return _picFade2
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property PicFade3 As UltraPictureBox
        Get
            Return _picFade3
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property PicFade4 As UltraPictureBox
        Get
            Return _picFade4
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property PicFade5 As UltraPictureBox
        Get
            Return _picFade5
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property PicFade6 As UltraPictureBox
        Get
            Return _picFade6
        End Get
    End Property

    Public Sub New()
        DoubleBuffered = True
        BackgroundImage = Nothing
        BackColor = Color.SteelBlue
        Size = New Size(BASE_WIDTH, BASE_HEIGHT)
        AutoScaleMode = AutoScaleMode.None
        ' Children exist only at run time; in the designer _bgPanel stays Nothing, so
        ' LayoutChildren returns at once and BackgroundImage falls through to the base property.
        If LicenseManager.UsageMode <> LicenseUsageMode.Designtime Then
            InitializeChildControls()
        End If
    End Sub

    Private Sub InitializeChildControls()
        SuspendLayout()
        _bgPanel = New FaderBackgroundPanel With {
            .Name = "bgPanel"
            }

        ' Only the first button gets the drawn shadow; TabIndex follows creation order 1 to 6.
        _picFade1 = CreatePresetButton("picFade1", 1)
        _picFade1.DrawBorderShadow = True
        _picFade2 = CreatePresetButton("picFade2", 2)
        _picFade3 = CreatePresetButton("picFade3", 3)
        _picFade4 = CreatePresetButton("picFade4", 4)
        _picFade5 = CreatePresetButton("picFade5", 5)
        _picFade6 = CreatePresetButton("picFade6", 6)

        ' The buttons are children of the panel, so their bounds are relative to the panel's
        ' top-left corner, not to this control.
        _bgPanel.Controls.AddRange(New Control() {_picFade1, _picFade2, _picFade3, _picFade4, _picFade5, _picFade6})
        Controls.Add(_bgPanel)
        ' Needed here because Size was set in the constructor before the panel existed, when
        ' OnResize could not lay anything out.
        LayoutChildren()
        ResumeLayout(False)
    End Sub

    Private Function CreatePresetButton(sName As String, index As Integer) As UltraPictureBox
        Return New UltraPictureBox With {
            .Name = sName,
            .BackColor = Color.Black,
            .BackColorInternal = Color.Black,
            .BorderShadowColor = Color.Silver,
            .BorderShadowDepth = CByte(2),
            .BorderStyle = CType(8, Infragistics.Win.UIElementBorderStyle),
            .TabIndex = index
        }
    End Function

    ''' <summary>
    ''' These three overrides all route into LayoutChildren, which does nothing when the computed
    ''' bounds and scale already match.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        LayoutChildren()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        LayoutChildren()
    End Sub

    Protected Overrides Sub OnLayout(e As LayoutEventArgs)
        MyBase.OnLayout(e)
        LayoutChildren()
    End Sub

    ''' <summary>
    ''' Once the panel exists, the image is kept on the panel and the base image is cleared, so it
    ''' is only drawn scaled by the panel and never tiled by this control.
    ''' </summary>
    Public Overrides Property BackgroundImage As Image
        Get
            If _bgPanel IsNot Nothing Then
                Return _bgPanel.Image
            End If
            Return MyBase.BackgroundImage
        End Get
        Set(value As Image)
            If _bgPanel IsNot Nothing Then
                _bgPanel.Image = value
                MyBase.BackgroundImage = Nothing
            Else
                MyBase.BackgroundImage = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' paint the background with the drawn rectangle
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        ' Fills with BackColor only, without calling the base, so no base background image is
        ' painted here.
        Using solidBrush As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(solidBrush, ClientRectangle)
        End Using
    End Sub

    'gui stuff
    Private Sub LayoutChildren()
        If _bgPanel Is Nothing Then Return
        ' Worked case with a DPI scale of 1 and a 200x80 client: sf = min(1, min(200/175, 80/80))
        ' = 1, the frame is 175x80 and its x is (200 - 175) \ 2 = 12.
        Dim sf As Single = AmpsFadePreview.FitScale(ClientSize)
        Dim frameSize As New Size(S(BASE_WIDTH, sf), S(BASE_HEIGHT, sf))
        ' Centred horizontally and pinned to the top; Math.Max keeps x at 0 when the frame is
        ' wider than the client, which happens because FitScale never goes below 0.5.
        Dim frameLocation As New Point(Math.Max(0, ClientSize.Width - frameSize.Width) \ 2, 0)
        Dim buttonSize As New Size(S(BTN_W, sf), S(BTN_H, sf))

        Dim buttonBounds As Rectangle() = {
            New Rectangle(New Point(S(COL1_X, sf), S(ROW1_Y, sf)), buttonSize),
            New Rectangle(New Point(S(COL2_X, sf), S(ROW1_Y, sf)), buttonSize),
            New Rectangle(New Point(S(COL3_X, sf), S(ROW1_Y, sf)), buttonSize),
            New Rectangle(New Point(S(COL1_X, sf), S(ROW2_Y, sf)), buttonSize),
            New Rectangle(New Point(S(COL2_X, sf), S(ROW2_Y, sf)), buttonSize),
            New Rectangle(New Point(S(COL3_X, sf), S(ROW2_Y, sf)), buttonSize)
        }

        Dim presetButtons As Control() = {_picFade1, _picFade2, _picFade3, _picFade4, _picFade5, _picFade6}
        ' Any difference in the panel's bounds, its exact ImageScale or any single button's bounds
        ' forces a full relayout.
        Dim needsLayout As Boolean = _bgPanel.Size <> frameSize OrElse _bgPanel.Location <> frameLocation OrElse Not _bgPanel.ImageScale = sf
        For i As Integer = 0 To presetButtons.Length - 1
            If presetButtons(i).Bounds <> buttonBounds(i) Then
                needsLayout = True
            End If
        Next
        If Not needsLayout Then Return
        ' Both levels are suspended so setting the bounds causes no intermediate layout passes,
        ' and ResumeLayout(False) resumes without forcing one.
        SuspendLayout()
        _bgPanel.SuspendLayout()
        _bgPanel.ImageScale = sf
        _bgPanel.Bounds = New Rectangle(frameLocation, frameSize)
        For i As Integer = 0 To presetButtons.Length - 1
            presetButtons(i).Bounds = buttonBounds(i)
        Next
        _bgPanel.ResumeLayout(False)
        ResumeLayout(False)
        _bgPanel.Invalidate()
        ' FaderPresetScale is shared module state, so when another instance has already stored
        ' this same scale, these buttons are not invalidated here.
        If modFader.FaderPresetScale <> sf Then
            modFader.FaderPresetScale = sf
            For Each oButton In presetButtons
                oButton.Invalidate()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Short alias for AmpsFadePreview.Scaled, which rounds half to even, e.g. S(45, 1.25) =
    ''' CInt(56.25) = 56.
    ''' </summary>
    Private Shared Function S(value As Integer, sf As Single) As Integer
        Return AmpsFadePreview.Scaled(value, sf)
    End Function
End Class
End Namespace
