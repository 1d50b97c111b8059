using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace AMPS4
{
    //Draws the scaled background image inside its own bounds (clipped), like
    //a PictureBox would, so the parent UserControl can no longer auto-scale
    //its BackgroundImage out toward the edges on resize
    internal class FaderBackgroundPanel : Panel
    {
        private Image _image;
        /// <summary>
        /// Multiplier applied to the image's own pixel size when painting; 1 draws at native size.
        /// </summary>
        private float _imageScale = 1f;

        public FaderBackgroundPanel()
        {
            DoubleBuffered = true;
            BackColor = Color.Transparent;
            // Exact artwork fit: any margin/padding would shift or re-crop
            // the backdrop, so nothing is ever reserved inside the panel
            Margin = new Padding(0);
            Padding = new Padding(0);
        }

        public Image Image
        {
            get { return _image; }
            set
            {
                _image = value;
                Invalidate();
            }
        }

        public float ImageScale
        {
            get { return _imageScale; }
            set
            {
                if (value != _imageScale)
                {
                    _imageScale = value;
                    Invalidate();
                }
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);

            if (_image == null)
            {
                return;
            }

            // Drawn from the panel's top-left at the scaled size; anything past the panel bounds
            // is clipped away.
            Rectangle rectDest = new Rectangle(0, 0,
                AmpsFadePreview.Scaled(_image.Width, _imageScale),
                AmpsFadePreview.Scaled(_image.Height, _imageScale));

            // At 1:1 the image is drawn directly at its own size
            if (_imageScale == 1f)
            {
                // Native-size path skips changing interpolation and offset modes.
                e.Graphics.DrawImage(_image, rectDest);
                return;
            }

            // Other scales: stretch the source to the scaled size at high
            // quality, with mirrored edges so the borders do not fade
            InterpolationMode mode = e.Graphics.InterpolationMode;
            PixelOffsetMode offset = e.Graphics.PixelOffsetMode;
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
            e.Graphics.PixelOffsetMode = PixelOffsetMode.Half;
            using (ImageAttributes attr = new ImageAttributes())
            {
                // Flipped tiling supplies edge pixels from the image itself when interpolating,
                // instead of blending borders toward transparency.
                attr.SetWrapMode(WrapMode.TileFlipXY);
                e.Graphics.DrawImage(_image, rectDest,
                    0, 0, _image.Width, _image.Height, GraphicsUnit.Pixel, attr);
            }
            // Restores the caller's Graphics modes so later painting in the same pass is
            // unaffected.
            e.Graphics.InterpolationMode = mode;
            e.Graphics.PixelOffsetMode = offset;
        }
    }
    /// <summary>
    /// UserControl that shows the fader panel background artwork with a single
    /// fader picture box at the old fader panel coordinates, both scaled to fit.
    /// It has no events or behavior of its own; the host wires it up.
    /// </summary>
    public class AmpsFadePreview : UserControl
    {
        private const int BASE_WIDTH = 175;
        private const int BASE_HEIGHT = 80;

        // Fader box bounds in this UserControl's own coordinate space at
        // base scale
        private const int PIC_X = 13;
        private const int PIC_Y = 11;
        private const int PIC_W = 150;
        private const int PIC_H = 60;

        private FaderBackgroundPanel _bgPanel;
        private UltraPictureBox _picFade;
        private float _faderLayoutScale;

        [Browsable(false)]
        public UltraPictureBox PicFade
        {
            get { return _picFade; }
        }

        public AmpsFadePreview()
        {
            DoubleBuffered = true;
            BackgroundImage = null;
            BackColor = Color.SteelBlue;
            Size = new Size(BASE_WIDTH, BASE_HEIGHT);

            // Keep this UserControl at its fixed base layout; the child layout
            // is driven by LayoutChildren rather than normal WinForms auto-scaling.
            AutoScaleMode = AutoScaleMode.None;

            if (LicenseManager.UsageMode != LicenseUsageMode.Designtime)
            {
                InitializeChildControls();
            }
        }

        private void InitializeChildControls()
        {
            SuspendLayout();
            
            // Wrapper panel clips to the artwork area and paints the scaled
            // background image
            _bgPanel = new FaderBackgroundPanel();
            // Wrapper is created before the fader box so the box can be added as its child.
            _bgPanel.Name = "bgPanel";

            _picFade = new UltraPictureBox();
            _picFade.Name = "picFade";
            _picFade.BackColor = Color.Black;
            _picFade.BackColorInternal = Color.Black;
            _picFade.BorderShadowColor = Color.Empty;
            _picFade.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1;
            // The fader image is scaled only when it does not fit the box.
            _picFade.ScaleImage = Infragistics.Win.ScaleImage.OnlyWhenNeeded;
            _picFade.TabIndex = 0;

            _bgPanel.Controls.Add(_picFade);
            Controls.Add(_bgPanel);

            LayoutChildren();
            ResumeLayout(false);
        }

        protected override void ScaleControl(SizeF factor, BoundsSpecified specified)
        {
            base.ScaleControl(factor, specified);
            LayoutChildren();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutChildren();
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            LayoutChildren();
        }

        public override Image BackgroundImage
        {
            get { return _bgPanel != null ? _bgPanel.Image : base.BackgroundImage; }
            set
            {
                if (_bgPanel != null)
                {
                    _bgPanel.Image = value;
                    base.BackgroundImage = null;
                }
                else
                {
                    base.BackgroundImage = value;
                }
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            using (SolidBrush brush = new SolidBrush(BackColor))
            {
                e.Graphics.FillRectangle(brush, ClientRectangle);
            }
        }

        private void LayoutChildren()
        {
            if (_bgPanel == null)
            {
                return;
            }

            // Only the fit scale changes geometry; the client size itself matters only through it
            // and the centering.
            float sf = FitScale(ClientSize);
            // Wrapper clip size, background offset and fader box bounds,
            // scaled from the base layout
            Size rootSize = new Size(Scaled(BASE_WIDTH, sf), Scaled(BASE_HEIGHT, sf));
            Rectangle boxBounds = new Rectangle(Scaled(PIC_X, sf), Scaled(PIC_Y, sf), Scaled(PIC_W, sf), Scaled(PIC_H, sf));
            Point rootLocation =
                new Point(Math.Max(0, (ClientSize.Width - rootSize.Width) / 2), 0);

            // Skip all layout and repaint work when the fit scale and
            // geometry are unchanged (page-card switch or same-scale resize)
            if (_bgPanel.Size == rootSize && _bgPanel.Location == rootLocation &&
                _picFade.Bounds == boxBounds && _bgPanel.ImageScale == sf)
            {
                return;
            }

            SuspendLayout();
            _bgPanel.SuspendLayout();

            // The backdrop is drawn explicitly at the fit scale; the fader
            // box is a child control positioned from the same scale.
            _bgPanel.ImageScale = sf;
            _bgPanel.Bounds = new Rectangle(rootLocation, rootSize);
            _picFade.Bounds = boxBounds;

            _bgPanel.ResumeLayout(false);
            ResumeLayout(false);

            // Repaint explicitly as values can hold across a fit-scale
            // refresh and WinForms would otherwise skip the redraw
            _bgPanel.Invalidate();

            // Record the shared fader scale and re-apply the fader layout
            // to the box when it changes
            if (FaderScale.FaderBoxScale != sf || _faderLayoutScale != sf)
            {
                _faderLayoutScale = sf;
                // The shared box scale is written before the fader layout is re-applied to the
                // box.
                FaderScale.FaderBoxScale = sf;
                FaderScale.ApplyFaderLayout(_picFade);
                _picFade.Invalidate();
            }
        }

        //The largest scale that fits the artwork in the client area,
        //bounded by the DPI factor and never below half size
        internal static float FitScale(Size client)
        {
            // The DPI factor is the upper bound; a client larger than the artwork at that factor
            // does not enlarge it further.
            float sf = FaderScale.FaderDpiScale();
            // An empty or collapsed client keeps the DPI factor, so hidden controls do not drop to
            // the minimum.
            if (client.Width > 0 && client.Height > 0)
            {
                // Limited by the tighter axis to keep the aspect ratio; 350x120 gives min(2, 1.5)
                // = 1.5 when DPI allows.
                sf = Math.Min(sf, Math.Min(client.Width / (float)BASE_WIDTH,
                    client.Height / (float)BASE_HEIGHT));
            }

            // Never below half size, so very small clients overflow instead of shrinking further.
            return Math.Max(0.5f, sf);
        }

        internal static int Scaled(int value, float sf)
        {
            // Rounds to the nearest integer with ties to even; 45 * 1.5 = 67.5 gives 68, 13 * 2.5
            // = 32.5 gives 32.
            return (int)Math.Round(Math.Round(value * sf));
        }
    }
}
