' A 175x80 user control showing one picture box on a FaderBackgroundPanel, scaled to fit its
' client area. It also holds the shared FitScale and Scaled helpers and the FaderBackgroundPanel
' class, which AmpsFadePresets uses too. At run time the constructor creates the children, and
' every scale, resize or layout pass calls LayoutChildren. LayoutChildren sets the panel's
' ImageScale and bounds and the picture box bounds. When modFader.FaderBoxScale differs from the
' new scale, it stores the new scale and calls modFader.ApplyFaderLayout on the picture box. The
' panel draws its Image from its top-left corner, resized by ImageScale.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors

Namespace AMPS4
''' <summary>
''' Fade preview widget hosting the fade picture box on a scaled background.
''' </summary>
Public Class AmpsFadePreview
    Inherits UserControl

    'dimensions in the original gui for not resized form
    Private Const BASE_WIDTH As Integer = 175
    Private Const BASE_HEIGHT As Integer = 80
    ''' <summary>
    ''' Picture rectangle inside the frame, in the same unscaled coordinates as the frame size.
    ''' </summary>
    Private Const PIC_X As Integer = 13
    Private Const PIC_Y As Integer = 11
    Private Const PIC_W As Integer = 150
    Private Const PIC_H As Integer = 60

    Private _bgPanel As FaderBackgroundPanel
    Private _picFade As UltraPictureBox

    <Browsable(False)>
    Public ReadOnly Property PicFade As UltraPictureBox
        Get
            Return _picFade
        End Get
    End Property

    Public Sub New()
        DoubleBuffered = True
        BackgroundImage = Nothing
        BackColor = Color.SteelBlue
        Size = New Size(BASE_WIDTH, BASE_HEIGHT)
        AutoScaleMode = AutoScaleMode.None
        ' In the designer no children are created, so _bgPanel stays Nothing and the null checks
        ' below take the base-control path.
        If LicenseManager.UsageMode <> LicenseUsageMode.Designtime Then
            InitializeChildControls()
        End If
    End Sub

    Private Sub InitializeChildControls()
        SuspendLayout()
        _bgPanel = New FaderBackgroundPanel With {
            .Name = "bgPanel"
            }

        ' ScaleImage.Never stops the picture box from stretching its image to the new bounds.
        _picFade = New UltraPictureBox With {
            .Name = "picFade",
            .BackColor = Color.Black,
            .BackColorInternal = Color.Black,
            .BorderShadowColor = Color.Empty,
            .BorderStyle = CType(9, Infragistics.Win.UIElementBorderStyle),
            .ScaleImage = Infragistics.Win.ScaleImage.Never,
            .TabIndex = 0
        }

        _bgPanel.Controls.Add(_picFade)
        Controls.Add(_bgPanel)
        ' Initial layout, because the Size set in the constructor came before the panel existed.
        LayoutChildren()
        ResumeLayout(False)
    End Sub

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
    ''' Same redirection as in the preset strip: after construction the image lives only on the
    ''' panel.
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
    ''' Paints the background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        Using solidBrush As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(solidBrush, ClientRectangle)
        End Using
    End Sub

    Private Sub LayoutChildren()
        If _bgPanel Is Nothing Then Return
        'scale factor 
        Dim sf As Single = FitScale(ClientSize)
        ' With sf = 1.2 the frame is 210x96 and the picture is at (CInt(15.6), CInt(13.2)) = (16,
        ' 13), size 180x72.
        Dim frameSize As New Size(Scaled(BASE_WIDTH, sf), Scaled(BASE_HEIGHT, sf))
        Dim picBounds As New Rectangle(Scaled(PIC_X, sf), Scaled(PIC_Y, sf), Scaled(PIC_W, sf), Scaled(PIC_H, sf))
        'centered location
        Dim frameLocation As New Point(Math.Max(0, ClientSize.Width - frameSize.Width) \ 2, 0)
        'skip if the layout is unchanged
        If _bgPanel.Size = frameSize AndAlso _bgPanel.Location = frameLocation AndAlso _picFade.Bounds = picBounds AndAlso _bgPanel.ImageScale = sf Then Return

        'layout
        SuspendLayout()
        ' Suspended on both levels so the bounds changes below cause no intermediate layout;
        ' ResumeLayout(False) does not force one afterwards.
        _bgPanel.SuspendLayout()
        _bgPanel.ImageScale = sf
        _bgPanel.Bounds = New Rectangle(frameLocation, frameSize)
        _picFade.Bounds = picBounds
        _bgPanel.ResumeLayout(False)
        ResumeLayout(False)
        _bgPanel.Invalidate()
        ' FaderBoxScale is shared module state; ApplyFaderLayout and the repaint run only when it
        ' changes, not on every move.
        If modFader.FaderBoxScale <> sf Then
            modFader.FaderBoxScale = sf
            modFader.ApplyFaderLayout(_picFade)
            _picFade.Invalidate()
        End If
    End Sub

    'Shared with the rest of the widget
    Friend Shared Function FitScale(client As Size) As Single
        ' Starts from modFader.FaderDpiScale() and only lowers it to fit; a zero-width or
        ' zero-height client keeps the DPI value, e.g. DPI 1.5 with a 175x80 client gives min(1.5,
        ' 1, 1) = 1.
        Dim sf As Single = modFader.FaderDpiScale()
        If client.Width > 0 AndAlso client.Height > 0 Then
            sf = Math.Min(sf, Math.Min(client.Width / CSng(BASE_WIDTH), client.Height / CSng(BASE_HEIGHT)))
        End If

        ' Lower limit: a 50x40 client would give 50/175 ≈ 0.29, but 0.5 is returned.
        Return Math.Max(0.5F, sf)
    End Function

    ''' <summary>
    ''' CInt rounds half to even, so Scaled(13, 1.5) = 20 while Scaled(11, 1.5) = CInt(16.5) = 16.
    ''' </summary>
    Friend Shared Function Scaled(value As Integer, sf As Single) As Integer
        Return CInt(value * sf)
    End Function
End Class

'Panel that draws image on it's background
Friend Class FaderBackgroundPanel
    Inherits Panel

    Private _image As Image
    ''' <summary>
    ''' Starts at 1 so the panel draws without resampling until a host sets a scale.
    ''' </summary>
    Private _imageScale As Single = 1.0F

    Public Sub New()
        DoubleBuffered = True
        ' Transparent so the host's own BackColor fill shows wherever the image does not cover.
        BackColor = Color.Transparent
        Margin = New Padding(0)
        Padding = New Padding(0)
    End Sub

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            ' Repaints on every assignment, even of the same image.
            _image = value
            Invalidate()
        End Set
    End Property

    Public Property ImageScale As Single
        Get
            Return _imageScale
        End Get
        Set(value As Single)
            ' Exact Single comparison; only a real change repaints.
            If value <> _imageScale Then
                _imageScale = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Paints the background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        If _image Is Nothing Then Return
        ' The image is not stretched to the panel; it is drawn at its own pixel size times the
        ' scale, so a 175x80 image exactly fills a frame sized from the same base and scale.
        Dim imageBounds As New Rectangle(0, 0, AmpsFadePreview.Scaled(_image.Width, _imageScale), AmpsFadePreview.Scaled(_image.Height, _imageScale))
        If _imageScale = 1.0F Then
            e.Graphics.DrawImage(_image, imageBounds)
            Return
        End If

        ' Saved so the shared Graphics is handed back unchanged to later painting.
        Dim interpolationMode As Drawing2D.InterpolationMode = e.Graphics.InterpolationMode
        Dim pixelOffsetMode As Drawing2D.PixelOffsetMode = e.Graphics.PixelOffsetMode
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half

        Using imageAttributes As New Imaging.ImageAttributes()
            ' TileFlipXY mirrors the edge pixels for resampling so the bicubic filter does not
            ' fade the image borders.
            imageAttributes.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
            e.Graphics.DrawImage(_image, imageBounds, 0, 0, _image.Width, _image.Height, GraphicsUnit.Pixel, imageAttributes)
        End Using

        'reset settings
        e.Graphics.InterpolationMode = interpolationMode
        e.Graphics.PixelOffsetMode = pixelOffsetMode
    End Sub
End Class
End Namespace
