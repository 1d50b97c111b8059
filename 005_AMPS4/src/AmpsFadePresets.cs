/*
 * Lays the six preset boxes over the fader background artwork and scales both as one unit to the
 * largest size that fits the client area. Construction builds a FaderBackgroundPanel with the
 * boxes as its children, unless the control is in the designer. Resize, layout and scaling events
 * all call LayoutChildren, which computes a fit scale through AmpsFadePreview.FitScale and
 * re-places the panel and boxes only when something changed. A background image set on this
 * control is passed to the panel, which paints it at that scale. The scale in use is also written
 * to the shared FaderScale.FaderPresetScale.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace AMPS4
{
    /// <summary>
    /// Preset overlay for the fader panel: six preset boxes (three across,
    /// two down) laid over the fader background artwork, which is drawn by
    /// a wrapper panel. Artwork and boxes are scaled together to fit.
    /// </summary>
    public class AmpsFadePresets : UserControl
    {
        /// <summary>
        /// Must equal the 175x80 base that AmpsFadePreview.FitScale divides by, or the computed
        /// scale would not fit this artwork.
        /// </summary>
        private const int BASE_WIDTH = 175;
        private const int BASE_HEIGHT = 80;

        //preset box size at base scale
        private const int BTN_W = 45;
        private const int BTN_H = 18;

        //x coordinates of the left edge of the three button columns
        private const int COL1_X = 12;
        /// <summary>
        /// Columns start 54 and 53 pixels apart, so with 45-wide boxes the gaps are 9 and 8 pixels,
        /// and the right edge (119+45=164) leaves 11 pixels of the 175 base width.
        /// </summary>
        private const int COL2_X = 66;
        private const int COL3_X = 119;

        //y coordinates of the top edge of the two button rows
        private const int ROW1_Y = 16;
        /// <summary>
        /// Row one spans y 16 to 34 and row two spans y 52 to 70, within the 80 pixel base height.
        /// </summary>
        private const int ROW2_Y = 52;

        // Wrapper panel holding the background artwork with the preset
        // boxes layered over it
        private FaderBackgroundPanel _bgPanel;
        /// <summary>
        /// These stay null in the designer because InitializeChildControls is skipped there;
        /// LayoutChildren tests only _bgPanel for that case.
        /// </summary>
        private UltraPictureBox _picFade1;
        private UltraPictureBox _picFade2;
        private UltraPictureBox _picFade3;
        private UltraPictureBox _picFade4;
        private UltraPictureBox _picFade5;
        private UltraPictureBox _picFade6;

        /// <summary>
        /// Read-only and hidden from the property grid; the host takes the boxes from here to wire
        /// up their behavior.
        /// </summary>
        [Browsable(false)]
        public UltraPictureBox PicFade1
        {
            get { return _picFade1; }
        }

        [Browsable(false)]
        public UltraPictureBox PicFade2
        {
            get { return _picFade2; }
        }

        [Browsable(false)]
        public UltraPictureBox PicFade3
        {
            get { return _picFade3; }
        }

        [Browsable(false)]
        public UltraPictureBox PicFade4
        {
            get { return _picFade4; }
        }

        [Browsable(false)]
        public UltraPictureBox PicFade5
        {
            get { return _picFade5; }
        }

        [Browsable(false)]
        public UltraPictureBox PicFade6
        {
            get { return _picFade6; }
        }

        public AmpsFadePresets()
        {
            DoubleBuffered = true;
            BackgroundImage = null;
            BackColor = Color.SteelBlue;
            Size = new Size(BASE_WIDTH, BASE_HEIGHT);
            AutoScaleMode = AutoScaleMode.None;
            // In the designer no child controls are made, so only the SteelBlue base surface is
            // shown.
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
            _bgPanel.Name = "bgPanel";

            _picFade1 = CreatePresetButton("picFade1", 1);
            // Only the first box draws its border shadow; the other five keep the silver shadow
            // colour without drawing it.
            _picFade1.DrawBorderShadow = true;
            _picFade2 = CreatePresetButton("picFade2", 2);
            _picFade3 = CreatePresetButton("picFade3", 3);
            _picFade4 = CreatePresetButton("picFade4", 4);
            _picFade5 = CreatePresetButton("picFade5", 5);
            _picFade6 = CreatePresetButton("picFade6", 6);

            // The boxes are children of the panel, so their bounds are relative to the panel and
            // they are clipped to the artwork area.
            _bgPanel.Controls.AddRange(new Control[] { _picFade1, _picFade2, _picFade3, _picFade4, _picFade5, _picFade6 });
            Controls.Add(_bgPanel);

            LayoutChildren();
            ResumeLayout(false);
        }

        private UltraPictureBox CreatePresetButton(string sName, int index)
        {
            UltraPictureBox pic = new UltraPictureBox();
            pic.Name = sName;
            pic.BackColor = Color.Black;
            pic.BackColorInternal = Color.Black;
            // Black boxes with a silver border shadow
            pic.BorderShadowColor = Color.Silver;
            pic.BorderShadowDepth = (byte)2;
            pic.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            pic.TabIndex = index;
            return pic;
        }

        /// <summary>
        /// Scaling by a parent changes the client size, so the boxes are re-fitted afterwards.
        /// </summary>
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

        /// <summary>
        /// Layout, resize and scaling can each fire for one change; the no-change check in
        /// LayoutChildren keeps the extra calls cheap.
        /// </summary>
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            LayoutChildren();
        }

        public override Image BackgroundImage
        {
            // The base constructor's null assignment runs before _bgPanel exists, so it lands on
            // the base property.
            get { return _bgPanel != null ? _bgPanel.Image : base.BackgroundImage; }
            set
            {
                if (_bgPanel != null)
                {
                    _bgPanel.Image = value;
                    // Clearing the base image stops the UserControl from painting a second,
                    // unscaled copy.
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
            // base is not called, so only BackColor is filled here; the artwork is painted by the
            // panel.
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

            // Example: client 350x160 with a DPI scale of 2 gives min(2, 350/175, 160/80) = 2, so
            // boxes become 90x36 and the second column starts at x 132.
            float sf = AmpsFadePreview.FitScale(ClientSize);
            Size rootSize = new Size(S(BASE_WIDTH, sf), S(BASE_HEIGHT, sf));
            // Centred by integer division: client width 200 at scale 1 gives (200-175)/2 = 12; a
            // narrower client clamps to 0.
            Point rootLocation = new Point(Math.Max(0, (ClientSize.Width - rootSize.Width) / 2), 0);

            Size btnSize = new Size(S(BTN_W, sf), S(BTN_H, sf));
            // Preset boxes at their base positions, scaled
            Rectangle[] presets = new Rectangle[]
            {
                new Rectangle(new Point(S(COL1_X, sf), S(ROW1_Y, sf)), btnSize),
                new Rectangle(new Point(S(COL2_X, sf), S(ROW1_Y, sf)), btnSize),
                new Rectangle(new Point(S(COL3_X, sf), S(ROW1_Y, sf)), btnSize),
                new Rectangle(new Point(S(COL1_X, sf), S(ROW2_Y, sf)), btnSize),
                new Rectangle(new Point(S(COL2_X, sf), S(ROW2_Y, sf)), btnSize),
                new Rectangle(new Point(S(COL3_X, sf), S(ROW2_Y, sf)), btnSize)
            };

            Control[] btns = new Control[] { _picFade1, _picFade2, _picFade3, _picFade4, _picFade5, _picFade6 };

            // Skip work when the fit scale and geometry are unchanged so
            // page-card switching does not relayout or repaint
            bool changed = _bgPanel.Size != rootSize || _bgPanel.Location != rootLocation ||
                           _bgPanel.ImageScale != sf;
            for (int loop = 0; loop < btns.Length; loop++)
            {
                if (btns[loop].Bounds != presets[loop])
                {
                    changed = true;
                }
            }

            if (!changed)
            {
                return;
            }

            SuspendLayout();
            _bgPanel.SuspendLayout();

            _bgPanel.ImageScale = sf;
            _bgPanel.Bounds = new Rectangle(rootLocation, rootSize);
            for (int loop = 0; loop < btns.Length; loop++)
            {
                btns[loop].Bounds = presets[loop];
            }

            _bgPanel.ResumeLayout(false);
            ResumeLayout(false);

            // Repaints even when ImageScale was set to an equal value, because that setter only
            // invalidates on a change.
            _bgPanel.Invalidate();

            //record the shared preset scale and repaint the boxes when it changes
            if (FaderScale.FaderPresetScale != sf)
            {
                FaderScale.FaderPresetScale = sf;
                foreach (Control ctlBtn in btns)
                {
                    ctlBtn.Invalidate();
                }
            }
        }

        private static int S(int value, float sf)
        {
            // Rounds value times scale to the nearest pixel, e.g. 45 at 1.5 gives 67.5, rounded to
            // 68 by banker's rounding to even.
            return AmpsFadePreview.Scaled(value, sf);
        }
    }
}
