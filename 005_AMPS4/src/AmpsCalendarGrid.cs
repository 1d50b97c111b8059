using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// Hosts a wrapped seven-column iGrid calendar. The iGrid is designed at
    /// 198x120 and is scaled with the width of this control, between 1x and
    /// 2x of that size, then centered horizontally.
    /// </summary>
    public class AmpsCalendarGrid : UserControl
    {
        /// <summary>
        /// Design size of the wrapped grid; the zoom scale is this control's width divided by
        /// BASE_WIDTH, so 297 gives 1.5x and 396 gives 2x.
        /// </summary>
        private const int BASE_WIDTH = 198;
        private const int BASE_HEIGHT = 120;
        private const int BASE_ROW_HEIGHT = 20;
        private const int ZOOM_150_WIDTH = 297;
        private const int ZOOM_200_WIDTH = 396;

        private Font _baseFont;
        private bool _isZooming;
        private TextBox _infoTextBox;

        public TextBox InfoTextBox
        {
            get { return _infoTextBox; }
            set
            {
                _infoTextBox = value;
                LayoutChildren();
            }
        }

        private iGrid WrappedGrid
        {
            get
            {
                // Only the first child is treated as the grid; any other control at index 0 makes
                // this null and layout does nothing.
                if (Controls.Count > 0 && Controls[0] is iGrid)
                {
                    return (iGrid)Controls[0];
                }
                return null;
            }
        }

        public AmpsCalendarGrid()
        {
            DoubleBuffered = true;
            Size = new Size(BASE_WIDTH, BASE_HEIGHT);
            BackColor = Color.Transparent;
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is iGrid)
            {
                iGrid grid = (iGrid)e.Control;
                // The grid's font at the moment it is added becomes the base that zoomed fonts
                // copy family, style and charset from.
                _baseFont = grid.Font;
                grid.FontChanged += OnGridFontChanged;
            }
        }

        protected override void OnControlRemoved(ControlEventArgs e)
        {
            base.OnControlRemoved(e);
            if (e.Control is iGrid)
            {
                ((iGrid)e.Control).FontChanged -= OnGridFontChanged;
            }
        }

        private void OnGridFontChanged(object sender, EventArgs e)
        {
            // A font set while zooming (via ApplyZoom) is the grid's own scaled font,
            // not a new base font, so don't capture it as the base here.
            if (_isZooming)
            {
                return;
            }

            iGrid grid = (iGrid)sender;
            _baseFont = grid.Font;
            _zoomFonts.Clear();
            LayoutChildren();
        }

        /// <summary>
        /// Every resize re-zooms and re-centers the grid, so width changes alone drive the grid
        /// size.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutChildren();
        }

        public void RefreshLayout()
        {
            LayoutChildren();
        }

        /// <summary>
        /// Zoomed fonts are cached by size and reused, so repeated resizes to the same scale never
        /// create a new Font.
        /// </summary>
        private readonly Dictionary<float, Font> _zoomFonts = new Dictionary<float, Font>();

        private void LayoutChildren()
        {
            iGrid grid = WrappedGrid;
            if (grid == null)
            {
                return;
            }

            // The zoom level follows the width of this control relative to the
            // 198 pixel design width, limited to between 1x and 2x; the grid is
            // then centered horizontally in the area it is given.
            double scale = this.Width / (double)BASE_WIDTH;
            if (scale > 2)
            {
                scale = 2;
            }
            else if (scale < 1)
            {
                scale = 1;
            }

            ApplyZoom(grid, scale);

            // Centering offset clamped to 0, so a grid wider than this control stays left-aligned
            // instead of moving off the left edge.
            int iLeft = Math.Max(0, (int)Math.Round((this.Width - grid.Width) / 2.0));
            int iTop = 0;

            grid.Location = new Point(iLeft, iTop);

            if (_infoTextBox != null)
            {
                _infoTextBox.Width = grid.Width;
                // The info box is a sibling in the parent's coordinates, so it is offset by this
                // control's Left to line up over the grid.
                _infoTextBox.Left = this.Left + iLeft;
            }
        }

        /// <summary>
        /// Re-sizes the child grid for the given zoom level: the font is scaled in
        /// half pixel steps, the row height follows the font and the column width
        /// splits the available width evenly into seven columns.
        /// </summary>
        private void ApplyZoom(iGrid grid, double scale)
        {
            // Re-entry guard: setting the grid font or this control's Height and Top below raises
            // events that call back into layout.
            if (_isZooming)
            {
                return;
            }

            _isZooming = true;
            try
            {
                float fBaseSize = 13;
                // Font size rounded to half pixels and at least 1; for example scale 1.5 gives 13
                // * 1.5 = 19.5, scale 1.23 gives 16 (15.99 rounded in half steps).
                float fSize = (float)Math.Max(1, Math.Round(fBaseSize * scale * 2) / 2.0);
                Font font;
                if (!_zoomFonts.TryGetValue(fSize, out font))
                {
                    if (_baseFont != null)
                    {
                        font = new Font(_baseFont.FontFamily, fSize, _baseFont.Style, GraphicsUnit.Pixel, _baseFont.GdiCharSet);
                    }
                    else
                    {
                        font = new Font("Segoe UI", fSize, FontStyle.Regular, GraphicsUnit.Pixel, 0);
                    }
                    _zoomFonts[fSize] = font;
                }

                grid.Font = font;
                if (_infoTextBox != null)
                {
                    _infoTextBox.Font = font;

                    // The control is moved to sit one pixel below the info box, which is why Top
                    // changes here as part of zooming.
                    int iGridTop = _infoTextBox.Bottom + 1;
                    if (this.Top != iGridTop)
                    {
                        this.Top = iGridTop;
                    }
                }

                // Row height is the grid's preferred height for the new font, less 2 pixels per
                // unit of scale, never below 1.
                int iRowHeight = Math.Max(1, grid.GetPreferredRowHeight(true, false) - (int)Math.Round(2 * scale));
                grid.BeginUpdate();

                grid.RowHeader.Visible = false;
                
                // Vertical and horizontal border allowances grow with the scale; at 1.5x they are
                // 6 and 3 pixels.
                int vRowCount = Math.Max(4, (int)Math.Round(4 * scale));
                int hBorder = Math.Max(2, (int)Math.Round(2 * scale));
                
                int areaWidth = this.Width - hBorder;

                // Columns share the width minus border equally, remainder dropped; width 300 at 2x
                // gives (300 - 4) / 7 = 42.
                int iColWidth = Math.Max(1, (int)Math.Round(Math.Floor(areaWidth / 7.0)));
                grid.Header.Height = iRowHeight;
                // Seven row heights cover the header plus six week rows.
                grid.Size = new Size(iColWidth * 7 + hBorder, iRowHeight * 7 + vRowCount);

                grid.DefaultAutoGroupRow.Height = iRowHeight;
                grid.DefaultRow.Height = iRowHeight;
                grid.DefaultRow.NormalCellHeight = iRowHeight;

                foreach (iGRow row in grid.Rows)
                {
                    row.Height = iRowHeight;
                }

                // Column widths are set only when the grid has exactly seven columns; other
                // layouts keep their own widths.
                if (grid.Cols.Count == 7)
                {
                    foreach (iGCol col in grid.Cols)
                    {
                        col.Width = iColWidth;
                    }
                }

                grid.EndUpdate();
                // This control's height follows the zoomed grid, so its height never drives the
                // scale.
                this.Height = grid.Height;
            }
            finally
            {
                _isZooming = false;
            }
        }
    }
}
