' Builds a fixed 310×120 player panel and scales all of it by a zoom level. The panel holds
' skinned volume, speed, pitch and pitch-bend sliders, three mode buttons, status and scale
' labels, and a row of voice-intro controls. At run time the constructor creates the children and
' calls ApplyZoom, which sizes the panel from the zoom percentage. Each size change then reaches
' LayoutChildren through OnResize, which places every child from the base constants, swaps in
' cached pixel fonts and disposes replaced ones, nudges slider values so they repaint, and samples
' the background image for slider back colours. Button and voice-row clicks are re-raised as panel
' events with the panel as sender, and the host pushes state back through SetVoiceIntros,
' SetIntroLitColors, MatchIntroToModeButtons and the voice properties.
Imports System.ComponentModel

Namespace AMPS4
Public Class AmpsPlayerPanel
    Inherits UserControl

    ' ─────────────────────────────────────────────────────────────────────────
    '  Layout geometry and font constants — base pixel positions at 310×120
    '  (scale factor 1.0). All per-child positions and sizes are derived from
    '  these and from the font-size constants below so the panel is fully
    '  described in one place and can be adjusted without searching the body.
    ' ─────────────────────────────────────────────────────────────────────────
    Private Const BASE_WIDTH As Integer = 310
    Private Const BASE_HEIGHT As Integer = 120
    ' Sliders
    Private Const SL_VOL_X As Integer = 7
    Private Const SL_VOL_Y As Integer = 12
    ''' <summary>
    ''' SL_V_W and SL_V_H size all three vertical sliders; SL_V_H (100) is also the volume slider's
    ''' starting value in InitializeChildControls.
    ''' </summary>
    Private Const SL_V_W As Integer = 25
    Private Const SL_V_H As Integer = 100
    Private Const SL_SPEED_X As Integer = 73
    Private Const SL_SPEED_Y As Integer = 12
    Private Const SL_PITCH_X As Integer = 139
    Private Const SL_PITCH_Y As Integer = 12
    Private Const SL_BEND_X As Integer = 215
    Private Const SL_BEND_Y As Integer = 87
    Private Const SL_BEND_W As Integer = 80
    Private Const SL_BEND_H As Integer = 24
    ' Mode buttons
    Private Const BTN_MODE_W As Integer = 21
    Private Const BTN_MODE_H As Integer = 21
    ''' <summary>
    ''' At base scale the three buttons sit 22 px apart (223, 245, 267) and are 21 px wide, leaving
    ''' a 1 px gap; LayoutVoiceControls reuses BTN_AUTO_X, BTN_PLAY_X and BTN_MODE_W so the voice
    ''' row lines up beneath them.
    ''' </summary>
    Private Const BTN_AUTO_X As Integer = 223
    Private Const BTN_AUTO_Y As Integer = 9
    Private Const BTN_PLAY_X As Integer = 245
    Private Const BTN_PLAY_Y As Integer = 9
    Private Const BTN_LOOP_X As Integer = 267
    Private Const BTN_LOOP_Y As Integer = 9
    ' Status labels
    Private Const LBL_VOLSTATUS_X As Integer = 37
    Private Const LBL_VOLSTATUS_Y As Integer = 14
    Private Const LBL_VOLSTATUS_W As Integer = 22
    Private Const LBL_VOLSTATUS_H As Integer = 13
    Private Const LBL_SPEEDSTATUS_X As Integer = 102
    Private Const LBL_SPEEDSTATUS_Y As Integer = 14
    Private Const LBL_SPEEDSTATUS_W As Integer = 22
    Private Const LBL_SPEEDSTATUS_H As Integer = 13
    Private Const LBL_PITCHSTATUS_X As Integer = 166
    Private Const LBL_PITCHSTATUS_Y As Integer = 14
    Private Const LBL_PITCHSTATUS_W As Integer = 30
    Private Const LBL_PITCHSTATUS_H As Integer = 13
    Private Const LBL_PITCHBSTATUS_X As Integer = 279
    Private Const LBL_PITCHBSTATUS_Y As Integer = 72
    Private Const LBL_PITCHBSTATUS_W As Integer = 30
    Private Const LBL_PITCHBSTATUS_H As Integer = 13
    Private Const LBL_PITCHTSTATUS_X As Integer = 198
    Private Const LBL_PITCHTSTATUS_Y As Integer = 71
    Private Const LBL_PITCHTSTATUS_W As Integer = 30
    Private Const LBL_PITCHTSTATUS_H As Integer = 13
    ' Adjustment labels
    Private Const LBL_VOLPLUS_X As Integer = 36
    Private Const LBL_VOLPLUS_Y As Integer = 35
    Private Const LBL_VOLMINUS_X As Integer = 36
    Private Const LBL_VOLMINUS_Y As Integer = 75
    Private Const LBL_VOLZERO_X As Integer = 37
    Private Const LBL_VOLZERO_Y As Integer = 55
    Private Const LBL_ADJ_W As Integer = 20
    Private Const LBL_ADJ_H As Integer = 13
    Private Const LBL_MINUS_W As Integer = 20
    Private Const LBL_SPEEDPLUS_X As Integer = 102
    Private Const LBL_SPEEDPLUS_Y As Integer = 35
    Private Const LBL_SPEEDMINUS_X As Integer = 102
    Private Const LBL_SPEEDMINUS_Y As Integer = 75
    Private Const LBL_SPEEDZERO_X As Integer = 103
    Private Const LBL_SPEEDZERO_Y As Integer = 55
    Private Const LBL_PITCHPLUS_X As Integer = 170
    Private Const LBL_PITCHPLUS_Y As Integer = 35
    Private Const LBL_PITCHMINUS_X As Integer = 170
    Private Const LBL_PITCHMINUS_Y As Integer = 75
    Private Const LBL_PITCHZERO_X As Integer = 171
    Private Const LBL_PITCHZERO_Y As Integer = 55
    ''' <summary>
    ''' The pitch-bend adjustment labels have their own 14×13 base sizes instead of the shared
    ''' LBL_ADJ_W × LBL_ADJ_H.
    ''' </summary>
    Private Const LBL_PITCHBPLUS_X As Integer = 264
    Private Const LBL_PITCHBPLUS_Y As Integer = 72
    Private Const LBL_PITCHBPLUS_W As Integer = 14
    Private Const LBL_PITCHBPLUS_H As Integer = 13
    Private Const LBL_PITCHBMINUS_X As Integer = 230
    Private Const LBL_PITCHBMINUS_Y As Integer = 73
    Private Const LBL_PITCHBMINUS_W As Integer = 14
    Private Const LBL_PITCHBMINUS_H As Integer = 13
    Private Const LBL_PITCHBENDZERO_X As Integer = 247
    Private Const LBL_PITCHBENDZERO_Y As Integer = 71
    Private Const LBL_PITCHBENDZERO_W As Integer = 14
    Private Const LBL_PITCHBENDZERO_H As Integer = 13
    ' Font sizes (pt) — multiply by (4/3) for pixel equivalent at 100 % zoom
    Private Const FONT_STATUS As Single = 6.75F
    Private Const FONT_ADJLABEL As Single = 6.75F
    Private Const FONT_MINUS As Single = 8.25F

    ' ─────────────────────────────────────────────────────────────────────────
    '  Child controls — programmatic components
    ' ─────────────────────────────────────────────────────────────────────────
    Private _slVolume As SharpLibrary.WinControls.VSkinnedSlider
    Private _slSpeed As SharpLibrary.WinControls.VSkinnedSlider
    Private _slPitch As SharpLibrary.WinControls.VSkinnedSlider
    Private _slPitchBend As SharpLibrary.WinControls.HSkinnedSlider
    Private _btnModeAuto As Infragistics.Win.Misc.UltraButton
    Private _btnModePlay As Infragistics.Win.Misc.UltraButton
    Private _btnModeLoop As Infragistics.Win.Misc.UltraButton

    ' Child controls — static labels (read-only text, repositioned and resized on every layout pass)
    Private _lblVolumeStatus As System.Windows.Forms.Label
    Private _lblSpeedStatus As System.Windows.Forms.Label
    Private _lblPitchStatus As System.Windows.Forms.Label
    Private _lblPitchBStatus As System.Windows.Forms.Label
    Private _lblPitchTStatus As System.Windows.Forms.Label
    Private _lblVolPlus As System.Windows.Forms.Label
    Private _lblVolMinus As System.Windows.Forms.Label
    Private _lblVolZero As System.Windows.Forms.Label
    Private _lblSpeedPlus As System.Windows.Forms.Label
    Private _lblSpeedMinus As System.Windows.Forms.Label
    Private _lblSpeedZero As System.Windows.Forms.Label
    Private _lblPitchPlus As System.Windows.Forms.Label
    Private _lblPitchMinus As System.Windows.Forms.Label
    Private _lblPitchZero As System.Windows.Forms.Label
    Private _lblPitchBPlus As System.Windows.Forms.Label
    Private _lblPitchBMinus As System.Windows.Forms.Label
    Private _lblPitchBendZero As System.Windows.Forms.Label

    ' ─────────────────────────────────────────────────────────────────────────
    '  Public events — forward button clicks to the host form
    ' ─────────────────────────────────────────────────────────────────────────
    Public Event ModeAutoClicked As EventHandler
    Public Event ModePlayClicked As EventHandler
    Public Event ModeLoopClicked As EventHandler

    ' ─────────────────────────────────────────────────────────────────────────
    '  Zoom
    ' ─────────────────────────────────────────────────────────────────────────
    Private _zoomLevel As AmpsZoom = AmpsZoom.None

    <Category("Behavior"), Description("Controls the zoom level of the player panel.")>
    Public Property ZoomLevel() As AmpsZoom
        Get
            Return _zoomLevel
        End Get
        Set(value As AmpsZoom)
            If _zoomLevel = value Then Return
            _zoomLevel = value
            ApplyZoom()
        End Set
    End Property

    ' ─────────────────────────────────────────────────────────────────────────
    '  Mode-icon size
    '  Derived from zoom: base 16×16 at 100 %, scaled by the zoom ratio.
    '  Updated on every layout pass; fires ModeIconSizeChanged when it changes.
    ' ─────────────────────────────────────────────────────────────────────────
    Private Const MODE_ICON_BASE As Integer = 16
    ''' <summary>
    ''' Starts at MODE_ICON_BASE, so a first layout at scale 1 (16 px) raises no
    ''' ModeIconSizeChanged, while a first layout at any other scale does.
    ''' </summary>
    Private _modeIconSize As Integer = MODE_ICON_BASE
    Public Event ModeIconSizeChanged As EventHandler

    ' Cached scaled fonts, replaced only when the target size changes
    Private _statusFont As Font
    ''' <summary>
    ''' Each cache belongs to this panel: LayoutChildren disposes a cached font once it has been
    ''' replaced, so labels should only ever hold the current cache value.
    ''' </summary>
    Private _adjFont As Font
    Private _minusFont As Font

    ' True while LayoutChildren nudges the slider values to force a redraw
    Private Shared _refreshingSliders As Boolean = False

    ''' <summary>
    ''' The flag is Shared, so a nudge in any panel shows through every panel's property; it lets
    ''' slider value-change handlers tell the transient values set in LayoutChildren apart from real
    ''' changes.
    ''' </summary>
    Public Shared ReadOnly Property RefreshingSliders() As Boolean
        Get
            Return _refreshingSliders
        End Get
    End Property

    ''' <summary>
    ''' Pixel edge of the mode-button images from the latest layout pass; read it from a
    ''' ModeIconSizeChanged handler to size matching icons.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property ModeIconSize() As Integer
        Get
            Return _modeIconSize
        End Get
    End Property

    ' ─────────────────────────────────────────────────────────────────────────
    '  Public child-control accessors
    ' ─────────────────────────────────────────────────────────────────────────
    <Browsable(False)>
    Public ReadOnly Property SlVolume() As SharpLibrary.WinControls.VSkinnedSlider
        Get
            ' These accessors hand out the live child controls and hide them from the property
            ' grid; they return Nothing in design mode because the children are never created
            ' there.
            Return _slVolume
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property SlSpeed() As SharpLibrary.WinControls.VSkinnedSlider
        Get
            Return _slSpeed
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property SlPitch() As SharpLibrary.WinControls.VSkinnedSlider
        Get
            Return _slPitch
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property SlPitchBend() As SharpLibrary.WinControls.HSkinnedSlider
        Get
            Return _slPitchBend
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property BtnModeAuto() As Infragistics.Win.Misc.UltraButton
        Get
            Return _btnModeAuto
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property BtnModePlay() As Infragistics.Win.Misc.UltraButton
        Get
            Return _btnModePlay
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property BtnModeLoop() As Infragistics.Win.Misc.UltraButton
        Get
            Return _btnModeLoop
        End Get
    End Property

    ' Public status and scale label accessors
    <Browsable(False)>
    Public ReadOnly Property LblVolumeStatus() As System.Windows.Forms.Label
        Get
            Return _lblVolumeStatus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblSpeedStatus() As System.Windows.Forms.Label
        Get
            Return _lblSpeedStatus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchStatus() As System.Windows.Forms.Label
        Get
            Return _lblPitchStatus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchBStatus() As System.Windows.Forms.Label
        Get
            Return _lblPitchBStatus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchTStatus() As System.Windows.Forms.Label
        Get
            Return _lblPitchTStatus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblVolPlus() As System.Windows.Forms.Label
        Get
            Return _lblVolPlus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblVolMinus() As System.Windows.Forms.Label
        Get
            Return _lblVolMinus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblVolZero() As System.Windows.Forms.Label
        Get
            Return _lblVolZero
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblSpeedPlus() As System.Windows.Forms.Label
        Get
            Return _lblSpeedPlus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblSpeedMinus() As System.Windows.Forms.Label
        Get
            Return _lblSpeedMinus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblSpeedZero() As System.Windows.Forms.Label
        Get
            Return _lblSpeedZero
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchPlus() As System.Windows.Forms.Label
        Get
            Return _lblPitchPlus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchMinus() As System.Windows.Forms.Label
        Get
            Return _lblPitchMinus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchZero() As System.Windows.Forms.Label
        Get
            Return _lblPitchZero
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchBPlus() As System.Windows.Forms.Label
        Get
            Return _lblPitchBPlus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchBMinus() As System.Windows.Forms.Label
        Get
            Return _lblPitchBMinus
        End Get
    End Property
    <Browsable(False)>
    Public ReadOnly Property LblPitchBendZero() As System.Windows.Forms.Label
        Get
            Return _lblPitchBendZero
        End Get
    End Property

    ' ─────────────────────────────────────────────────────────────────────────
    '  Constructor
    ' ─────────────────────────────────────────────────────────────────────────
    Public Sub New()
        ' Off-screen painting keeps the stretched background and transparent labels from
        ' flickering while a layout pass moves many children.
        DoubleBuffered = True
        BackgroundImageLayout = ImageLayout.Stretch
        ' Base size only; ApplyZoom replaces it once the children exist. The resize this causes
        ' reaches LayoutChildren, which returns at once because _slVolume is still Nothing.
        Size = New Size(BASE_WIDTH, BASE_HEIGHT)
        ' Disable WinForms auto-scaling entirely.  All children are positioned
        ' and sized manually in LayoutChildren.
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        ' Child controls are created only at run time, not inside the designer.
        If LicenseManager.UsageMode <> LicenseUsageMode.Designtime Then
            ' Children must exist before ApplyZoom, which returns early while _slVolume is
            ' Nothing; this first ApplyZoom sizes the panel for the default zoom and lays
            ' everything out.
            InitializeChildControls()
            ApplyZoom()
        End If
    End Sub

    ' ─────────────────────────────────────────────────────────────────────────
    '  Initialize child controls — programmatic components (sliders, buttons,
    '  labels).  Buttons come from CreateModeButton; positions, sizes and
    '  fonts are applied in LayoutChildren.
    ' ─────────────────────────────────────────────────────────────────────────
    Private Sub InitializeChildControls()
        ' Layout stays suspended while the 24 controls are added; ResumeLayout(False) at the end
        ' skips an immediate layout because the constructor calls ApplyZoom next.
        SuspendLayout()

        ' Sliders (positions and sizes set in LayoutChildren)
        _slVolume = New SharpLibrary.WinControls.VSkinnedSlider()
        _slVolume.Name = "slVolume"
        _slVolume.Maximum = 200
        ' Starts the volume slider at 100, half of its 200 maximum.
        _slVolume.Value = SL_V_H
        _slVolume.BackColor = Color.Black

        _slSpeed = New SharpLibrary.WinControls.VSkinnedSlider()
        _slSpeed.Name = "slSpeed"
        _slSpeed.Maximum = 20
        _slSpeed.Value = 10
        _slSpeed.BackColor = Color.Black

        _slPitch = New SharpLibrary.WinControls.VSkinnedSlider()
        _slPitch.Name = "slPitch"
        _slPitch.Maximum = 150
        _slPitch.Value = 75
        _slPitch.BackColor = Color.Black

        _slPitchBend = New SharpLibrary.WinControls.HSkinnedSlider()
        _slPitchBend.Name = "slPitchBend"
        _slPitchBend.Maximum = 150
        _slPitchBend.Value = 75
        _slPitchBend.BackColor = Color.Black

        ' Mode buttons (sizes set in LayoutChildren; images / colors set at creation)
        _btnModeAuto = CreateModeButton("btnModeAuto", "modeauto.png", "modeauto_hot.png")
        _btnModePlay = CreateModeButton("btnModePlay", "modeplay.png", "modeplay_hot.png")
        _btnModeLoop = CreateModeButton("btnModeLoop", "modeloop.png", "modeloop_hot.png")

        ' Wire mode button clicks to public panel events for host forms
        AddHandler _btnModeAuto.Click, Sub(s, e) RaiseEvent ModeAutoClicked(Me, e)
        AddHandler _btnModePlay.Click, Sub(s, e) RaiseEvent ModePlayClicked(Me, e)
        AddHandler _btnModeLoop.Click, Sub(s, e) RaiseEvent ModeLoopClicked(Me, e)

        ' Static labels for live status readouts — position / size / font set in LayoutChildren.
        ' Color, BackColor, and TextAlign are compile-time constants; set once here.
        Dim bmBlue As Color = Color.FromArgb(&HFF, &HFF, &H80)        ' #FFFF80
        ' These starting texts are placeholders that the panel itself never updates.
        _lblVolumeStatus = CreateStatusLabel("lblVolumeStatus", "0", bmBlue)
        _lblSpeedStatus = CreateStatusLabel("lblSpeedStatus", "0", bmBlue)
        _lblPitchStatus = CreateStatusLabel("lblPitchStatus", "+0.0", bmBlue)
        _lblPitchBStatus = CreateStatusLabel("lblPitchBStatus", "+0.0", bmBlue)
        _lblPitchTStatus = CreateStatusLabel("lblPitchTStatus", "+0.0", bmBlue)

        ' Static labels for +/− &Zero slider scale — position / size / font set in LayoutChildren
        Dim grayBlack As Color = Color.AliceBlue
        ' Minus labels get FONT_MINUS and the others FONT_ADJLABEL, the same split LayoutChildren
        ' keeps with sfMinus and sfAdj; the creation fonts made here are disposed on the first
        ' layout pass.
        _lblVolPlus = CreateAdjLabel("lblVolPlus", grayBlack, FONT_ADJLABEL)
        _lblVolMinus = CreateAdjLabel("lblVolMinus", grayBlack, FONT_MINUS)
        _lblVolZero = CreateAdjLabel("lblVolZero", grayBlack, FONT_ADJLABEL)
        _lblSpeedPlus = CreateAdjLabel("lblSpeedPlus", grayBlack, FONT_ADJLABEL)
        _lblSpeedMinus = CreateAdjLabel("lblSpeedMinus", grayBlack, FONT_MINUS)
        _lblSpeedZero = CreateAdjLabel("lblSpeedZero", grayBlack, FONT_ADJLABEL)
        _lblPitchPlus = CreateAdjLabel("lblPitchPlus", grayBlack, FONT_ADJLABEL)
        _lblPitchMinus = CreateAdjLabel("lblPitchMinus", grayBlack, FONT_MINUS)
        _lblPitchZero = CreateAdjLabel("lblPitchZero", grayBlack, FONT_ADJLABEL)
        _lblPitchBPlus = CreateAdjLabel("lblPitchBPlus", grayBlack, FONT_ADJLABEL)
        _lblPitchBMinus = CreateAdjLabel("lblPitchBMinus", grayBlack, FONT_MINUS)
        _lblPitchBendZero = CreateAdjLabel("lblPitchBendZero", grayBlack, FONT_ADJLABEL)

        ' All children are added in one batch under the suspended layout; in WinForms earlier
        ' entries in the collection sit in front of later ones in z-order.
        Controls.AddRange(New Control() {
            _slVolume, _slSpeed, _slPitch, _slPitchBend,
            _btnModeAuto, _btnModePlay, _btnModeLoop,
            _lblVolumeStatus, _lblSpeedStatus, _lblPitchStatus, _lblPitchBStatus, _lblPitchTStatus,
            _lblVolPlus, _lblVolMinus, _lblVolZero,
            _lblSpeedPlus, _lblSpeedMinus, _lblSpeedZero,
            _lblPitchPlus, _lblPitchMinus, _lblPitchZero,
            _lblPitchBPlus, _lblPitchBMinus, _lblPitchBendZero
            })

        ' The voice controls must be created here, before ApplyZoom, because LayoutVoiceControls
        ' uses them without a Nothing check.
        InitializeVoiceControls()

        ResumeLayout(False)
    End Sub

    ' ─────────────────────────────────────────────────────────────────────────
    '  Mode button factory — gradient button with a normal image and a
    '  pressed (hot) image.  The image size is applied during layout when
    '  the zoom level changes.
    ' ─────────────────────────────────────────────────────────────────────────
    Private Function CreateModeButton(sName As String, sImage As String, sHotImage As String) As Infragistics.Win.Misc.UltraButton
        ' Mode buttons never take focus or a tab stop, so clicking one leaves keyboard focus where
        ' it was.
        Dim btn As New Infragistics.Win.Misc.UltraButton() With {.Name = sName}
        btn.AcceptsFocus = False
        btn.ShowFocusRect = False
        btn.TabStop = False
        btn.ButtonStyle = CType(16, Infragistics.Win.UIElementButtonStyle)
        ' The normal appearance draws a vertical Silver-to-Gainsboro gradient across the whole
        ' element, with the image centred both ways.
        Dim modeAppearance As New Infragistics.Win.Appearance()
        modeAppearance.BackColor = Color.Silver
        modeAppearance.BackColor2 = Color.Gainsboro
        modeAppearance.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        modeAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        modeAppearance.Image = sImage
        modeAppearance.ImageHAlign = Infragistics.Win.HAlign.Center
        modeAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle
        btn.Appearance = modeAppearance
        Dim hotAppearance As New Infragistics.Win.Appearance()
        hotAppearance.Image = sHotImage
        btn.PressedAppearance = hotAppearance
        Return btn
    End Function

    ' Static status label — font / sizing set during LayoutChildren
    Private Function CreateStatusLabel(sName As String, sText As String,
                                       foreColor As Color) As Label
        ' The label is given a 6.75 pt font so it has a font before the first layout;
        ' LayoutChildren replaces it with a cached pixel-unit font and disposes this one.
        Dim lbl As New Label() With {
            .Name = sName,
            .Text = sText,
            .BackColor = Color.Transparent,
            .ForeColor = foreColor,
            .Font = New Font("Segoe UI", 6.75F, FontStyle.Regular, GraphicsUnit.Point),
            .TextAlign = ContentAlignment.MiddleCenter
        }
        Return lbl
    End Function

    ' Static +/− &Zero adjustment label — font / size set during LayoutChildren
    Private Function CreateAdjLabel(sName As String,
                                    foreColor As Color, fontSize As Single) As Label
        ' Text starts empty and the panel never sets it; fontSize picks the creation font, which
        ' the first layout pass replaces and disposes.
        Dim lbl As New Label() With {
            .Name = sName,
            .Text = "",
            .BackColor = Color.Transparent,
            .ForeColor = foreColor,
            .Font = New Font("Segoe UI", fontSize, FontStyle.Regular, GraphicsUnit.Point),
            .TextAlign = ContentAlignment.MiddleCenter
        }
        Return lbl
    End Function

    ' ─────────────────────────────────────────────────────────────────────────
    '  Zoom
    ' ─────────────────────────────────────────────────────────────────────────
    Public Sub ApplyZoom()
        ' Returns in design mode and whenever the children do not exist yet.
        If _slVolume Is Nothing Then Return
        ' The enum's numeric value is read as a percentage: a level of 150 gives 1.5 and a 465×180
        ' panel, and a level of 75 gives 0.75 and 232×90, because CInt rounds 232.5 to the even
        ' 232.
        Dim scaleFactor As Double = CInt(_zoomLevel) / 100.0
        Size = New Size(S(BASE_WIDTH, scaleFactor),
                        S(BASE_HEIGHT, scaleFactor))
        ' Setting Size above already lays out through OnResize when the size changes; this call
        ' covers a zoom change that leaves the size as it was, at the cost of a second pass
        ' otherwise.
        LayoutChildren()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Any resize, including one the host makes by docking or anchoring, rescales the children
        ' from the actual size, so the layout can stretch unevenly along the two axes.
        LayoutChildren()
    End Sub

    ' Returns the supplied Font if it already matches the target pixel size,
    ' otherwise assigns and returns a new font at that size.
    ' Used at zoom-time to avoid replacing an unchanged Font object.
    Private Shared Function ScaledFont(ByRef current As Font, sizePx As Single) As Font
        ' A new font is made only when the cached size differs by more than 0.01 px, which absorbs
        ' float noise from the 4/3 factor. Sizes are in pixels on both sides because this function
        ' makes every cached font. The replaced font is not disposed here; callers do that once no
        ' control holds it.
        If current Is Nothing OrElse Math.Abs(current.Size - sizePx) > 0.01F Then
            current = New Font("Segoe UI", sizePx, FontStyle.Regular, GraphicsUnit.Pixel)
        End If
        Return current
    End Function

    ' ─────────────────────────────────────────────────────────────────────────
    '  Layout children — scale all positions and sizes from the 310×120 base.
    ' ─────────────────────────────────────────────────────────────────────────
    Private Sub LayoutChildren()
        If _slVolume Is Nothing Then Return
        ' The factors come from the actual size, not the zoom, so a panel stretched to 620×120
        ' gives sfX 2 and sfY 1: x positions and widths double while y positions and heights stay.
        Dim sfX As Double = Me.Width / BASE_WIDTH
        Dim sfY As Double = Me.Height / BASE_HEIGHT
        SuspendLayout()

        ' ── Sliders ────────────────────────────────────────────────────────────
        _slVolume.Location = New Point(SX(SL_VOL_X, sfX), SY(SL_VOL_Y, sfY))
        _slVolume.Size = New Size(SX(SL_V_W, sfX), SY(SL_V_H, sfY))

        _slSpeed.Location = New Point(SX(SL_SPEED_X, sfX), SY(SL_SPEED_Y, sfY))
        _slSpeed.Size = New Size(SX(SL_V_W, sfX), SY(SL_V_H, sfY))

        _slPitch.Location = New Point(SX(SL_PITCH_X, sfX), SY(SL_PITCH_Y, sfY))
        _slPitch.Size = New Size(SX(SL_V_W, sfX), SY(SL_V_H, sfY))

        _slPitchBend.Location = New Point(SX(SL_BEND_X, sfX), SY(SL_BEND_Y, sfY))
        _slPitchBend.Size = New Size(SX(SL_BEND_W, sfX), SY(SL_BEND_H, sfY))

        ' ── Mode buttons ────────────────────────────────────────────────────────
        Dim btnSize As New Size(SX(BTN_MODE_W, sfX), SY(BTN_MODE_H, sfY))

        _btnModeAuto.Location = New Point(SX(BTN_AUTO_X, sfX), SY(BTN_AUTO_Y, sfY))
        _btnModeAuto.Size = btnSize
        _btnModePlay.Location = New Point(SX(BTN_PLAY_X, sfX), SY(BTN_PLAY_Y, sfY))
        _btnModePlay.Size = btnSize
        _btnModeLoop.Location = New Point(SX(BTN_LOOP_X, sfX), SY(BTN_LOOP_Y, sfY))
        _btnModeLoop.Size = btnSize

        ' ── Mode icon size ─────────────────────────────────────────────────────
        Dim iconPx As Integer = Math.Max(8, CInt(MODE_ICON_BASE * Math.Min(sfX, sfY)))
        Dim iconSz As New Size(iconPx, iconPx)
        _btnModeAuto.ImageSize = iconSz
        _btnModePlay.ImageSize = iconSz
        _btnModeLoop.ImageSize = iconSz
        ' The change is detected here, but the event is raised only at the end of the pass, after
        ' every child is in place.
        Dim modeSizeChanged As Boolean = (iconPx <> _modeIconSize)
        _modeIconSize = iconPx

        ' ── Status labels (text is set at creation; only position/size/font are set per zoom) ──
        Dim zoom As Double = Math.Min(sfX, sfY)
        Dim sPt As Single = 1.333333F  ' pt → CSS px at 96 dpi (4/3)
        ' Fonts that may be superseded in this pass; disposed once every label holds its new font.
        Dim oldFonts As New List(Of Font) From {_statusFont, _adjFont, _minusFont}
        ' _statusFont is Nothing only before the first pass, when each label still owns the font
        ' made by CreateStatusLabel or CreateAdjLabel; those seventeen fonts are queued for
        ' disposal too.
        If _statusFont Is Nothing Then
            ' First pass: the labels still hold the fonts given to them at creation.
            For Each lbl As Label In New Label() {
                _lblVolumeStatus, _lblSpeedStatus, _lblPitchStatus, _lblPitchBStatus, _lblPitchTStatus,
                _lblVolPlus, _lblVolMinus, _lblVolZero,
                _lblSpeedPlus, _lblSpeedMinus, _lblSpeedZero,
                _lblPitchPlus, _lblPitchMinus, _lblPitchZero,
                _lblPitchBPlus, _lblPitchBMinus, _lblPitchBendZero}
                oldFonts.Add(lbl.Font)
            Next
        End If
        ' At zoom 1 this asks for 6.75 × 1.333333 ≈ 9 px; at zoom 0.1 it would be about 0.9 px,
        ' and Math.Max lifts it to 1 px so the Font constructor gets a positive size.
        Dim sf As Font = ScaledFont(_statusFont, CSng(Math.Max(1.0, FONT_STATUS * sPt * zoom)))

        _lblVolumeStatus.Location = New Point(SX(LBL_VOLSTATUS_X, sfX), SY(LBL_VOLSTATUS_Y, sfY))
        _lblVolumeStatus.Size = New Size(SX(LBL_VOLSTATUS_W, sfX), SY(LBL_VOLSTATUS_H, sfY))
        _lblVolumeStatus.Font = sf

        _lblSpeedStatus.Location = New Point(SX(LBL_SPEEDSTATUS_X, sfX), SY(LBL_SPEEDSTATUS_Y, sfY))
        _lblSpeedStatus.Size = New Size(SX(LBL_SPEEDSTATUS_W, sfX), SY(LBL_SPEEDSTATUS_H, sfY))
        _lblSpeedStatus.Font = sf

        _lblPitchStatus.Location = New Point(SX(LBL_PITCHSTATUS_X, sfX), SY(LBL_PITCHSTATUS_Y, sfY))
        _lblPitchStatus.Size = New Size(SX(LBL_PITCHSTATUS_W, sfX), SY(LBL_PITCHSTATUS_H, sfY))
        _lblPitchStatus.Font = sf

        _lblPitchBStatus.Location = New Point(SX(LBL_PITCHBSTATUS_X, sfX), SY(LBL_PITCHBSTATUS_Y, sfY))
        _lblPitchBStatus.Size = New Size(SX(LBL_PITCHBSTATUS_W, sfX), SY(LBL_PITCHBSTATUS_H, sfY))
        _lblPitchBStatus.Font = sf

        _lblPitchTStatus.Location = New Point(SX(LBL_PITCHTSTATUS_X, sfX), SY(LBL_PITCHTSTATUS_Y, sfY))
        _lblPitchTStatus.Size = New Size(SX(LBL_PITCHTSTATUS_W, sfX), SY(LBL_PITCHTSTATUS_H, sfY))
        _lblPitchTStatus.Font = sf
        ' The adjustment font has the same size as the status font but its own cache, so each
        ' cache can be replaced and disposed on its own; at zoom 1 the minus font is 8.25 × 4/3 ≈
        ' 11 px.
        Dim sfAdj As Font = ScaledFont(_adjFont, CSng(Math.Max(1.0, FONT_ADJLABEL * sPt * zoom)))
        Dim sfMinus As Font = ScaledFont(_minusFont, CSng(Math.Max(1.0, FONT_MINUS * sPt * zoom)))

        ' Shared by the nine volume, speed and pitch adjustment labels; Size is a structure, so
        ' each assignment below takes a copy.
        Dim adjSz As New Size(SX(LBL_ADJ_W, sfX), SY(LBL_ADJ_H, sfY))
        _lblVolPlus.Location = New Point(SX(LBL_VOLPLUS_X, sfX), SY(LBL_VOLPLUS_Y, sfY))
        _lblVolPlus.Size = adjSz
        _lblVolPlus.Font = sfAdj

        _lblVolMinus.Location = New Point(SX(LBL_VOLMINUS_X, sfX), SY(LBL_VOLMINUS_Y, sfY))
        _lblVolMinus.Size = adjSz
        _lblVolMinus.Font = sfMinus

        _lblVolZero.Location = New Point(SX(LBL_VOLZERO_X, sfX), SY(LBL_VOLZERO_Y, sfY))
        _lblVolZero.Size = adjSz
        _lblVolZero.Font = sfAdj

        _lblSpeedPlus.Location = New Point(SX(LBL_SPEEDPLUS_X, sfX), SY(LBL_SPEEDPLUS_Y, sfY))
        _lblSpeedPlus.Size = adjSz
        _lblSpeedPlus.Font = sfAdj

        _lblSpeedMinus.Location = New Point(SX(LBL_SPEEDMINUS_X, sfX), SY(LBL_SPEEDMINUS_Y, sfY))
        _lblSpeedMinus.Size = adjSz
        _lblSpeedMinus.Font = sfMinus

        _lblSpeedZero.Location = New Point(SX(LBL_SPEEDZERO_X, sfX), SY(LBL_SPEEDZERO_Y, sfY))
        _lblSpeedZero.Size = adjSz
        _lblSpeedZero.Font = sfAdj

        _lblPitchPlus.Location = New Point(SX(LBL_PITCHPLUS_X, sfX), SY(LBL_PITCHPLUS_Y, sfY))
        _lblPitchPlus.Size = adjSz
        _lblPitchPlus.Font = sfAdj

        _lblPitchMinus.Location = New Point(SX(LBL_PITCHMINUS_X, sfX), SY(LBL_PITCHMINUS_Y, sfY))
        _lblPitchMinus.Size = adjSz
        _lblPitchMinus.Font = sfMinus

        _lblPitchZero.Location = New Point(SX(LBL_PITCHZERO_X, sfX), SY(LBL_PITCHZERO_Y, sfY))
        _lblPitchZero.Size = adjSz
        _lblPitchZero.Font = sfAdj

        _lblPitchBPlus.Location = New Point(SX(LBL_PITCHBPLUS_X, sfX), SY(LBL_PITCHBPLUS_Y, sfY))
        _lblPitchBPlus.Size = New Size(SX(LBL_PITCHBPLUS_W, sfX), SY(LBL_PITCHBPLUS_H, sfY))
        _lblPitchBPlus.Font = sfAdj

        _lblPitchBMinus.Location = New Point(SX(LBL_PITCHBMINUS_X, sfX), SY(LBL_PITCHBMINUS_Y, sfY))
        _lblPitchBMinus.Size = New Size(SX(LBL_PITCHBMINUS_W, sfX), SY(LBL_PITCHBMINUS_H, sfY))
        _lblPitchBMinus.Font = sfMinus

        _lblPitchBendZero.Location = New Point(SX(LBL_PITCHBENDZERO_X, sfX), SY(LBL_PITCHBENDZERO_Y, sfY))
        _lblPitchBendZero.Size = New Size(SX(LBL_PITCHBENDZERO_W, sfX), SY(LBL_PITCHBENDZERO_H, sfY))
        _lblPitchBendZero.Font = sfAdj

        ' Disposal waits until every label holds a new font, so no label is left with a disposed
        ' one. Any font still cached is skipped, so an unchanged font survives the pass.
        For Each oldFont As Font In oldFonts
            If oldFont IsNot Nothing AndAlso oldFont IsNot _statusFont AndAlso
               oldFont IsNot _adjFont AndAlso oldFont IsNot _minusFont Then
                oldFont.Dispose()
            End If
        Next

        ' The voice row uses the same scale factors and keeps its own font cache.
        LayoutVoiceControls(sfX, sfY)

        ' ── Nudge each slider value to force a redraw at the new size ─────────
        _refreshingSliders = True
        ' Each slider is set to a different value and straight back so it re-renders at its new
        ' size, with the shared flag up only for these assignments. A value of 75 goes 75 → 0 →
        ' 75, and a value of 0 goes 0 → 1 → 0, so the temporary value always differs.
        Try
            Dim tVol As Object = _slVolume.Value
            _slVolume.Value = If(tVol = 0, 1, 0)
            _slVolume.Value = tVol
            Dim tSpd As Object = _slSpeed.Value
            _slSpeed.Value = If(tSpd = 0, 1, 0)
            _slSpeed.Value = tSpd
            Dim tPit As Object = _slPitch.Value
            _slPitch.Value = If(tPit = 0, 1, 0)
            _slPitch.Value = tPit
            Dim tPitB As Object = _slPitchBend.Value
            _slPitchBend.Value = If(tPitB = 0, 1, 0)
            _slPitchBend.Value = tPitB
        Finally
            ' Resetting in Finally keeps a throwing assignment from leaving the flag up for every
            ' panel.
            _refreshingSliders = False
        End Try
        ' ResumeLayout(True) applies the pending layout now that every child has its bounds.
        ResumeLayout(True)

        ' Invalidate marks each slider dirty and Update paints it synchronously, so the sliders
        ' show their new size before this method returns.
        _slVolume.Invalidate()
        _slVolume.Update()
        _slSpeed.Invalidate()
        _slSpeed.Update()
        _slPitch.Invalidate()
        _slPitch.Update()
        _slPitchBend.Invalidate()
        _slPitchBend.Update()

        ' Sampling has to come after the move, because it reads the image at each slider's new
        ' centre.
        SyncSliderBackColors()

        ' Notify the host form if the mode icon size changed so it can resize
        ' its own mode icons to match.
        If modeSizeChanged Then RaiseEvent ModeIconSizeChanged(Me, EventArgs.Empty)
    End Sub

    ' ─────────────────────────────────────────────────────────────────────────
    '  Voice intros — the host plays a voiced intro (one of three voices) before
    '  a song. Below the mode buttons: the auto toggle, a lamp per voice that is
    '  lit when the loaded song has that voice's intro, and the settings button.
    ' ─────────────────────────────────────────────────────────────────────────
    Public Event VoiceAutoToggled As EventHandler
    Public Event VoiceSettingsClicked As EventHandler
    ''' <summary>
    ''' A CheckBox drawn as a button; its Checked state is the auto setting that VoiceAutoOn reads
    ''' and writes.
    ''' </summary>
    Private _chkVoiceAuto As CheckBox
    Private _btnVoiceSettings As Button
    ''' <summary>
    ''' _lblVoice and _voiceHas are parallel arrays indexed 0 to 2 for voices 1 to 3; the arrays are
    ''' fixed and only their elements change.
    ''' </summary>
    Private ReadOnly _lblVoice(2) As Label
    Private ReadOnly _voiceHas(2) As Boolean
    ''' <summary>
    ''' Lit colours are gold on black until SetIntroLitColors replaces them.
    ''' </summary>
    Private _introLitBack As Color = Color.Gold
    Private _introLitFore As Color = Color.Black
    ''' <summary>
    ''' Image the toggle wears while checked; Nothing means no image.
    ''' </summary>
    Private _introHighlight As Image

    Private Sub InitializeVoiceControls()
        ' Stretch makes a highlight image fill the whole toggle.
        _chkVoiceAuto = New CheckBox() With {.Name = "chkVoiceAuto", .Appearance = Appearance.Button, .Text = "A", .TextAlign = ContentAlignment.MiddleCenter, .FlatStyle = FlatStyle.Flat, .TabStop = False, .BackgroundImageLayout = ImageLayout.Stretch}
        ' CheckBox flips Checked before raising Click, so ShowVoiceAuto sees the new state and a
        ' VoiceAutoToggled handler can read VoiceAutoOn directly.
        AddHandler _chkVoiceAuto.Click, Sub(s, e)
                                            ShowVoiceAuto()
                                            RaiseEvent VoiceAutoToggled(Me, e)
                                        End Sub
        _btnVoiceSettings = New Button() With {.Name = "btnVoiceSettings", .Text = "...", .FlatStyle = FlatStyle.Flat, .TabStop = False}
        AddHandler _btnVoiceSettings.Click, Sub(s, e) RaiseEvent VoiceSettingsClicked(Me, e)
        For i As Integer = 0 To 2
            ' Lamp names and texts are one-based: index 0 becomes lblVoice1 showing 1.
            _lblVoice(i) = New Label() With {.Name = "lblVoice" & (i + 1), .Text = CStr(i + 1), .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle}
        Next
        Controls.AddRange(New Control() {_chkVoiceAuto, _lblVoice(0), _lblVoice(1), _lblVoice(2), _btnVoiceSettings})
        ' The row starts hidden with every lamp unlit, since each _voiceHas element starts False.
        VoiceIntrosVisible = False
        ShowVoiceLamps()
    End Sub

    ' One row at y 33 (base), below the mode buttons: toggle, three lamps, settings.
    Private Sub LayoutVoiceControls(sfX As Double, sfY As Double)
        ' At scale 1 the row is 16 px tall at y 33, just under the mode buttons, which run from y
        ' 9 to 30.
        Dim y As Integer = SY(33, sfY), h As Integer = SY(16, sfY)
        ' The toggle shares the Auto button's x and width; the three 14 px lamps start from the
        ' Play button's x at 245, 259 and 273, and the settings button spans 288 to 308, inside
        ' the 310 base width.
        _chkVoiceAuto.Bounds = New Rectangle(SX(BTN_AUTO_X, sfX), y, SX(BTN_MODE_W, sfX), h)
        For i As Integer = 0 To 2
            _lblVoice(i).Bounds = New Rectangle(SX(BTN_PLAY_X + 14 * i, sfX), y, SX(14, sfX), h)
        Next
        _btnVoiceSettings.Bounds = New Rectangle(SX(288, sfX), y, SX(20, sfX), h)
        ' The old cache is kept so it can be disposed after every voice control has switched
        ' fonts. ScaledFont updates _voiceFont through ByRef and returns the same object when the
        ' size is unchanged, and then nothing is disposed. The size formula is the status labels'
        ' one: 9 px at scale 1.
        Dim oldFont As Font = _voiceFont
        Dim f As Font = ScaledFont(_voiceFont, CSng(Math.Max(1.0, FONT_STATUS * 1.333333F * Math.Min(sfX, sfY))))
        _chkVoiceAuto.Font = f
        _btnVoiceSettings.Font = f
        For Each lbl As Label In _lblVoice
            lbl.Font = f
        Next
        If oldFont IsNot Nothing AndAlso oldFont IsNot f Then oldFont.Dispose()
    End Sub
    ''' <summary>
    ''' Cache owned by LayoutVoiceControls; Nothing until the first layout pass.
    ''' </summary>
    Private _voiceFont As Font

    ''' <summary>Voice intros play by themselves before each song.</summary>
    Public Property VoiceAutoOn As Boolean
        Get
            Return _chkVoiceAuto.Checked
        End Get
        Set(value As Boolean)
            ' Assigning Checked in code raises no Click on the toggle, so this setter only
            ' repaints the toggle and never raises VoiceAutoToggled; like the other voice members
            ' it needs the run-time child controls.
            _chkVoiceAuto.Checked = value
            ShowVoiceAuto()
        End Set
    End Property

    ''' <summary>The voice intro controls are shown (the licence and the option allow intros).</summary>
    Public Property VoiceIntrosVisible As Boolean
        Get
            ' Reads the toggle's own Visible, which WinForms reports as False while the panel or
            ' its form is not shown, even after True was set.
            Return _chkVoiceAuto.Visible
        End Get
        Set(value As Boolean)
            ' The toggle, the settings button and all three lamps are shown or hidden together.
            _chkVoiceAuto.Visible = value
            _btnVoiceSettings.Visible = value
            For Each lbl As Label In _lblVoice
                lbl.Visible = value
            Next
        End Set
    End Property

    ''' <summary>Lights the lamp of each voice that has an intro for the loaded song.</summary>
    Public Sub SetVoiceIntros(has1 As Boolean, has2 As Boolean, has3 As Boolean)
        ' The arguments map to indexes 0, 1 and 2, that is lamps 1, 2 and 3, and the lamps repaint
        ' at once.
        _voiceHas(0) = has1
        _voiceHas(1) = has2
        _voiceHas(2) = has3
        ShowVoiceLamps()
    End Sub

    ''' <summary>The colours of a lit lamp and of the auto toggle when on (the deck's title colours).</summary>
    Public Sub SetIntroLitColors(back As Color, fore As Color)
        ' Both the lamps and the toggle repaint in the new colours; unlit lamps and an unchecked
        ' toggle keep their fixed colours.
        _introLitBack = back
        _introLitFore = fore
        ShowVoiceLamps()
        ShowVoiceAuto()
    End Sub

    ''' <summary>The auto toggle, when on, wears the active mode button's highlight (Nothing for none).</summary>
    Public Sub MatchIntroToModeButtons(highlight As Image)
        ' Stored here and shown only while the toggle is checked; ShowVoiceAuto clears the
        ' background image when it is unchecked.
        _introHighlight = highlight
        ShowVoiceAuto()
    End Sub

    Private Sub ShowVoiceLamps()
        For i As Integer = 0 To 2
            ' Unlit lamps are transparent with gray text, so the panel background shows through
            ' them.
            _lblVoice(i).BackColor = If(_voiceHas(i), _introLitBack, Color.Transparent)
            _lblVoice(i).ForeColor = If(_voiceHas(i), _introLitFore, Color.Gray)
        Next
    End Sub

    Private Sub ShowVoiceAuto()
        ' Unchecked means silver with black text and no image; checked means the lit colours plus
        ' the highlight image.
        _chkVoiceAuto.BackColor = If(_chkVoiceAuto.Checked, _introLitBack, Color.Silver)
        _chkVoiceAuto.ForeColor = If(_chkVoiceAuto.Checked, _introLitFore, Color.Black)
        _chkVoiceAuto.BackgroundImage = If(_chkVoiceAuto.Checked, _introHighlight, Nothing)
    End Sub

    ' ─────────────────────────────────────────────────────────────────────────
    '  Background color sync — sample the background image at each slider's
    '  center so the sliders blend with the panel background.
    ' ─────────────────────────────────────────────────────────────────────────
    Private Sub SyncSliderBackColors()
        ' Without a background image, or before the children exist, the sliders keep their current
        ' back colours, which start as Black.
        If BackgroundImage Is Nothing OrElse _slVolume Is Nothing Then Return
        Dim bmp As Bitmap = TryCast(BackgroundImage, Bitmap)
        ' Only a Bitmap can be read pixel by pixel, so any other Image type leaves the colours
        ' unchanged.
        If bmp Is Nothing Then Return
        _slVolume.BackColor = SampleAt(bmp, _slVolume)
        _slSpeed.BackColor = SampleAt(bmp, _slSpeed)
        _slPitch.BackColor = SampleAt(bmp, _slPitch)
        _slPitchBend.BackColor = SampleAt(bmp, _slPitchBend)
    End Sub

    Private Function SampleAt(bmp As Bitmap, ctrl As Control) As Color
        Try
            ' The background is stretched over the panel, so panel coordinates map to bitmap
            ' pixels by these ratios. For a 620×240 bitmap on a 310×120 panel both are 2; the
            ' volume slider at (7, 12), sized 25×100, has its centre at (19, 62) and is sampled at
            ' (38, 124).
            Dim pctX As Double = bmp.Width / Me.Width
            Dim pctY As Double = bmp.Height / Me.Height
            Dim cx As Integer = CInt((ctrl.Left + ctrl.Width \ 2) * pctX)
            Dim cy As Integer = CInt((ctrl.Top + ctrl.Height \ 2) * pctY)
            ' Clamping keeps a centre that rounds past the right or bottom edge inside the bitmap.
            cx = Math.Max(0, Math.Min(cx, bmp.Width - 1))
            cy = Math.Max(0, Math.Min(cy, bmp.Height - 1))
            Return bmp.GetPixel(cx, cy)
        Catch
            ' Any failure falls back to Black; a zero-size panel, for one, makes the ratio
            ' infinite and the integer conversion overflow.
            Return Color.Black
        End Try
    End Function

    Protected Overrides Sub OnBackgroundImageChanged(e As EventArgs)
        MyBase.OnBackgroundImageChanged(e)
        ' A new background is sampled at once, without waiting for the next layout pass.
        SyncSliderBackColors()
    End Sub

    ' ─────────────────────────────────────────────────────────────────────────
    '  Coordinate / size helpers — scale a base value and round it to the
    '  nearest pixel (CInt rounds).
    ' ─────────────────────────────────────────────────────────────────────────
    Private Shared Function SX(baseValue As Integer, sfX As Double) As Integer
        ' CInt rounds halves to even: 73 × 1.5 = 109.5 gives 110, and 37 × 0.5 = 18.5 gives 18.
        Return CInt(baseValue * sfX)
    End Function

    ''' <summary>
    ''' Rounds exactly as SX does; keeping it separate pairs vertical values with sfY at every call.
    ''' </summary>
    Private Shared Function SY(baseValue As Integer, sfY As Double) As Integer
        Return CInt(baseValue * sfY)
    End Function

    ''' <summary>
    ''' ApplyZoom uses this with one zoom factor for both axes, before the actual size produces
    ''' separate sfX and sfY.
    ''' </summary>
    Private Shared Function S(baseValue As Integer, scaleFactor As Double) As Integer
        Return CInt(baseValue * scaleFactor)
    End Function

End Class
End Namespace
