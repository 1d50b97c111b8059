// Stand-in for TenTec's iGrid control (TenTec.Windows.iGridLib.iGrid), which cannot be had: a
// painted WinForms grid with the members the suite's code calls. It draws its header, rows and
// cells with the styles resolved cell > row > column, raises the custom-draw and formatting events
// while drawing, keeps the current row and the selection, sorts and groups rows, and edits cells in
// a text box or a drop-down list, raising the mouse, key and edit events from real input.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TenTec.Windows.iGridLib
{
    public class iGrid : Control, ISupportInitialize
    {
        readonly VScrollBar vsb = new VScrollBar { Visible = false };
        readonly HScrollBar hsb = new HScrollBar { Visible = false };
        readonly ToolTip tip = new ToolTip();
        List<iGCol> vcols = new List<iGCol>();    // visible columns in display order
        List<iGRow> vrows = new List<iGRow>();    // visible rows in order
        Rectangle area;                            // the cells area, in client coordinates
        bool dirty = true, inLayout;
        int update;
        iGRow cur, anchor;
        iGCol curCol;
        TextBox editor;
        Control dropDown;
        IiGDropDownControl dropDownList;
        iGCell editCell;
        iGCell hot;
        iGCol hotHdr, sizing, pressHdr;
        int sizeX0, sizeW0;
        Point press;
        iGRow pressRow;
        iGCol pressCol;
        bool dragging, sizeCursor;
        internal Filtering.iGAutoFilterManager filter;

        public iGrid()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer |
                     ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor, true);
            Cols = new iGColCollection(this);
            Rows = new iGRowCollection(this);
            Cells = new iGCellCollection(this);
            SortObject = new iGSortObject(this);
            GroupObject = new iGSortObject(this);
            LayoutObject = new iGLayout(this);
            GroupBox = new iGGroupBox(this);
            VScrollBar = new iGScrollBar(vsb);
            HScrollBar = new iGScrollBar(hsb);
            Controls.Add(vsb);
            Controls.Add(hsb);
            vsb.ValueChanged += (s, e) => { EndEditing(true); Invalidate(); VScrollBarValueChanged?.Invoke(this, EventArgs.Empty); };
            hsb.ValueChanged += (s, e) => { EndEditing(true); Invalidate(); };
            BackColor = SystemColors.Window;
            ForeColor = SystemColors.WindowText;
        }

        #region Properties
        public iGColCollection Cols { get; }
        public iGRowCollection Rows { get; }
        public iGCellCollection Cells { get; }
        public iGSelectedRowsCollection SelectedRows => new iGSelectedRowsCollection(this);
        public iGSortObject SortObject { get; }
        public iGSortObject GroupObject { get; }
        public iGLayout LayoutObject { get; }
        public iGGroupBox GroupBox { get; }
        public iGColPattern DefaultCol { get; } = new iGColPattern();
        public iGRowPattern DefaultRow { get; } = new iGRowPattern();
        public iGRowPattern DefaultAutoGroupRow { get; } = new iGRowPattern();
        /// <summary>The pattern of the row text cells, drawn under a row's normal cells.</summary>
        public iGColPattern RowTextCol { get; } = new iGColPattern();
        public iGCol TreeCol { get; set; }
        public iGPenStyle TreeLines { get; } = new iGPenStyle();
        public iGHeader Header { get; } = new iGHeader();
        public iGRowHeader RowHeader { get; } = new iGRowHeader();
        public iGGridLines GridLines { get; } = new iGGridLines();
        public iGFrozenArea FrozenArea { get; } = new iGFrozenArea();
        public iGScrollBar VScrollBar { get; }
        public iGScrollBar HScrollBar { get; }
        public iGScrollBarSettings ScrollBarSettings { get; } = new iGScrollBarSettings();
        public ImageList ImageList { get; set; }
        public bool ReadOnly { get; set; }
        public bool RowMode { get; set; }
        public iGSelectionMode SelectionMode { get; set; } = iGSelectionMode.One;
        bool autoResize;
        public bool AutoResizeCols { get => autoResize; set { autoResize = value; Changed(true); } }
        public bool FocusRect { get; set; } = true;
        public bool ProcessTab { get; set; }
        public bool SilentValidation { get; set; }
        public iGRenderStyle RenderStyle { get; set; }
        public iGRowResizeMode RowResizeMode { get; set; }
        public iGPressedMouseMoveMode PressedMouseMoveMode { get; set; } = iGPressedMouseMoveMode.MarqueeSelection;
        iGBorderStyle border = iGBorderStyle.Standard;
        public new iGBorderStyle BorderStyle { get => border; set { border = value; Changed(true); } }
        public Color BorderColor { get; set; } = SystemColors.ControlDark;
        public int BorderWidth { get; set; } = 1;
        public Color BackColorEvenRows { get; set; }
        public Color BackColorOddRows { get; set; }
        public Color CellCtrlForeColor { get; set; }
        public Color SelCellsBackColor { get; set; }
        public Color SelCellsBackColorNoFocus { get; set; }
        public Color SelCellsForeColor { get; set; }
        public Color SelCellsForeColorNoFocus { get; set; }
        public Color SelRowsBackColor { get; set; }
        public Color SelRowsBackColorNoFocus { get; set; }
        public Color SelRowsForeColor { get; set; }
        public Color SelRowsForeColorNoFocus { get; set; }

        public iGRow CurRow
        {
            get => cur;
            set { if (value == null) { cur = null; Invalidate(); } else SetCurrent(value, curCol, true); }
        }
        public Rectangle CellsAreaBounds { get { EnsureLayout(); return area; } }
        #endregion

        #region Events
        public event iGAfterCommitEditEventHandler AfterCommitEdit;
        public event iGBeforeCommitEditEventHandler BeforeCommitEdit;
        public event iGCancelEditEventHandler CancelEdit;
        public event iGRequestEditEventHandler RequestEdit;
        public event EventHandler AfterContentsGrouped;
        public event EventHandler AfterContentsSorted;
        public event EventHandler BeforeContentsSorted;
        public event iGCellClickEventHandler CellClick;
        public event iGCellDoubleClickEventHandler CellDoubleClick;
        /// <summary>Raised for no cell: no cell of the suite asks for contents at drawing time.</summary>
        public event iGCellDynamicContentsEventHandler CellDynamicContents;
        public event iGCellDynamicFormattingEventHandler CellDynamicFormatting;
        /// <summary>Raised for no cell: no cell of the suite has an ellipsis button.</summary>
        public event iGEllipsisButtonClickEventHandler CellEllipsisButtonClick;
        public event iGCellMouseDownEventHandler CellMouseDown;
        public event iGCellMouseUpEventHandler CellMouseUp;
        public event iGCellMouseMoveEventHandler CellMouseMove;
        public event iGCellMouseEnterLeaveEventHandler CellMouseEnter;
        public event iGCellMouseEnterLeaveEventHandler CellMouseLeave;
        public event iGColHdrClickEventHandler ColHdrClick;
        public event iGColHdrMouseDownEventHandler ColHdrMouseDown;
        public event iGColHdrMouseUpEventHandler ColHdrMouseUp;
        public event iGColHdrMouseEnterLeaveEventHandler ColHdrMouseEnter;
        public event iGColHdrMouseEnterLeaveEventHandler ColHdrMouseLeave;
        public event iGCurRowChangedEventHandler CurRowChanged;
        public event iGCustomDrawCellEventHandler CustomDrawCellBackground;
        public event iGCustomDrawCellEventHandler CustomDrawCellForeground;
        public event iGRequestCellToolTipTextEventHandler RequestCellToolTipText;
        public event EventHandler SelectionChanged;
        public event iGStartDragCellEventHandler StartDragCell;
        public event EventHandler VScrollBarValueChanged;
        internal void OnSelectionChanged(EventArgs e) => SelectionChanged?.Invoke(this, e);
        #endregion

        #region Updates and layout
        public void BeginInit() => update++;
        public void EndInit() => EndUpdate();
        public void BeginUpdate() => update++;
        public void EndUpdate() { if (update > 0) update--; Changed(true); }

        internal void Changed(bool layout)
        {
            if (layout) dirty = true;
            if (update == 0) Invalidate();
        }

        protected override void OnResize(EventArgs e) { dirty = true; base.OnResize(e); }
        protected override void OnFontChanged(EventArgs e) { dirty = true; base.OnFontChanged(e); }

        int BorderSize => border == iGBorderStyle.None ? 0 : border == iGBorderStyle.Double ? 2 * Math.Max(1, BorderWidth) : Math.Max(1, BorderWidth);

        void EnsureLayout()
        {
            if (!dirty || inLayout) return;
            inLayout = true;
            try
            {
                dirty = false;
                // Painting reads the rows' indexes, which an insert above them has left stale.
                Rows.Reindex();
                vcols = Cols.order.Where(c => c.Visible).ToList();
                vrows = Rows.list.Where(r => r.Visible).ToList();
                int y = 0;
                foreach (var r in vrows) { r.y = y; y += r.Height; }
                int b = BorderSize, top = b + GroupBox.Height + (Header.Visible ? Header.Height : 0);
                int left = b + (RowHeader.Visible ? RowHeader.Width : 0);
                int w = ClientSize.Width - b - left, h = ClientSize.Height - b - top;
                int sum = vcols.Sum(c => c.Width);
                bool needV = y > h && VScrollBar.Visibility != iGScrollBarVisibility.Hide;
                if (needV) w -= vsb.Width;
                bool needH = !autoResize && sum > w && HScrollBar.Visibility != iGScrollBarVisibility.Hide;
                if (needH) { h -= hsb.Height; if (!needV && y > h && VScrollBar.Visibility != iGScrollBarVisibility.Hide) { needV = true; w -= vsb.Width; } }
                int x = 0;
                foreach (var c in vcols)
                {
                    c.x = x;
                    c.w = autoResize && sum > 0 ? (int)((long)c.Width * Math.Max(w, 0) / sum) : c.Width;
                    x += c.w;
                }
                area = new Rectangle(left, top, Math.Max(w, 0), Math.Max(h, 0));
                vsb.Bounds = new Rectangle(ClientSize.Width - b - vsb.Width, b, vsb.Width, ClientSize.Height - 2 * b - (needH ? hsb.Height : 0));
                hsb.Bounds = new Rectangle(b, ClientSize.Height - b - hsb.Height, ClientSize.Width - 2 * b - (needV ? vsb.Width : 0), hsb.Height);
                SetBar(vsb, needV, y, area.Height, Math.Max(1, DefaultRow.Height));
                SetBar(hsb, needH, x, area.Width, 16);
            }
            finally { inLayout = false; }
        }

        static void SetBar(ScrollBar bar, bool show, int content, int page, int small)
        {
            if (show)
            {
                bar.Maximum = Math.Max(0, content - 1);
                bar.LargeChange = Math.Max(1, page);
                bar.SmallChange = small;
                bar.Value = Math.Max(0, Math.Min(bar.Value, content - page));
            }
            else bar.Value = 0;
            bar.Visible = show;
        }

        int ScrollY => vsb.Visible ? vsb.Value : 0;
        int ScrollX => hsb.Visible ? hsb.Value : 0;
        bool Rtl => RightToLeft == RightToLeft.Yes;

        /// <summary>Left edge and width of a column in client coordinates (mirrored right to left).</summary>
        Rectangle ColSpan(iGCol c)
        {
            int frozen = Math.Min(FrozenArea.ColCount, vcols.Count);
            int x = area.Left + c.x - (vcols.IndexOf(c) < frozen ? 0 : ScrollX);
            if (Rtl) x = area.Left + area.Right - x - c.w;
            return new Rectangle(x, 0, c.w, 0);
        }

        Rectangle HeaderRect(iGCol c)
        {
            var s = ColSpan(c);
            return new Rectangle(s.X, area.Top - Header.Height, s.Width, Header.Height);
        }

        internal int RowClientY(iGRow r) { EnsureLayout(); return area.Top + r.y - ScrollY; }

        int NormalHeight(iGRow r) => r.Type != iGRowType.Normal ? 0 : r.NormalCellHeight < 0 ? r.Height : Math.Min(r.NormalCellHeight, r.Height);

        Rectangle CellRect(iGRow r, iGCol c)
        {
            int y = RowClientY(r), nh = NormalHeight(r);
            if (c == null) return new Rectangle(area.Left, y + nh, area.Width, r.Height - nh);
            var s = ColSpan(c);
            return new Rectangle(s.X, y, s.Width, nh);
        }

        internal Rectangle CellBounds(iGCell cell) => CellRect(cell.row, cell.col);

        internal iGRow RowAtY(int y)
        {
            EnsureLayout();
            if (y < area.Top || y >= area.Bottom) return null;
            int cy = y - area.Top + ScrollY, lo = 0, hi = vrows.Count - 1;
            while (lo <= hi)
            {
                int m = (lo + hi) / 2;
                var r = vrows[m];
                if (cy < r.y) hi = m - 1; else if (cy >= r.y + r.Height) lo = m + 1; else return r;
            }
            return null;
        }

        iGCol ColAtX(int x) => vcols.FirstOrDefault(c => { var s = ColSpan(c); return x >= s.Left && x < s.Right; });

        /// <summary>The column whose right edge (left edge right to left) lies within 3 pixels of x.</summary>
        iGCol SizingColAt(Point p)
        {
            if (!Header.Visible || p.Y < area.Top - Header.Height || p.Y >= area.Top) return null;
            return vcols.LastOrDefault(c => { var s = ColSpan(c); return Math.Abs((Rtl ? s.Left : s.Right) - p.X) <= 3 && c.AllowSizing; });
        }

        /// <summary>The cell under a point: the row text cell has no column; null outside the cells.</summary>
        iGCell CellAt(Point p, out iGRow row, out iGCol col)
        {
            col = null;
            row = p.X >= area.Left && p.X < area.Right ? RowAtY(p.Y) : null;
            if (row == null) return null;
            if (p.Y - row.Y >= NormalHeight(row)) return RowTextCol.Visible ? row.RowTextCell : null;
            col = ColAtX(p.X);
            if (col == null) row = null;
            return col == null ? null : row.Cell(col);
        }

        iGCol HeaderAt(Point p) => Header.Visible && p.Y >= area.Top - Header.Height && p.Y < area.Top && p.X >= area.Left && p.X < area.Right ? ColAtX(p.X) : null;

        bool InGroupBox(Point p) => GroupBox.Visible && p.Y >= BorderSize && p.Y < BorderSize + GroupBox.Height;

        internal void EnsureVisible(iGRow r)
        {
            EnsureLayout();
            if (!r.Visible || !vsb.Visible) return;
            int sy = ScrollY;
            if (r.y < sy) vsb.Value = r.y;
            else if (r.y + r.Height > sy + area.Height) vsb.Value = Math.Min(vsb.Maximum - vsb.LargeChange + 1, r.y + r.Height - area.Height);
        }

        public int GetPreferredRowHeight(bool includeCells, bool includeRowText) =>
            Math.Max(Font.Height + 4, ImageList != null ? ImageList.ImageSize.Height + 2 : 0);
        #endregion

        #region Styles and cell contents
        /// <summary>The first setting found on the cell's own style, its row's style, then its column's.</summary>
        T Eff<T>(iGRow row, iGCol col, iGCell cell, Func<iGCellStyle, object> get, T otherwise)
        {
            foreach (var s in new[] { cell?.OwnStyle, row.CellStyle, col != null ? col.CellStyle : RowTextCol.CellStyle })
            {
                var v = s == null ? null : get(s);
                if (v == null || v is Color c && c.IsEmpty || v is iGBool b && b == iGBool.NotSet ||
                    v is iGContentAlignment a && a == iGContentAlignment.NotSet) continue;
                return (T)v;
            }
            return otherwise;
        }

        T Eff<T>(iGCell c, Func<iGCellStyle, object> get, T otherwise) => Eff(c.row, c.col, c, get, otherwise);

        internal Font EffFont(iGCell c) => Font;

        internal string CellText(iGCell c)
        {
            var v = c.value;
            if (v == null || v is DBNull) return "";
            var dd = Eff<IiGDropDownControl>(c, s => s.DropDownControl, null);
            if (dd != null)
            {
                var item = dd.GetItemByValue(v, true);
                if (item is iGDropDownListItem li) return li.Text ?? "";
            }
            var fmt = Eff<string>(c, s => s.FormatString, null);
            var prov = Eff<IFormatProvider>(c, s => s.FormatProvider, null);
            return fmt != null ? string.Format(prov, fmt, v) : Convert.ToString(v, prov);
        }

        internal Image CellImage(iGCell c)
        {
            var list = c.ImageList ?? Eff(c, s => s.ImageList, ImageList);
            return list != null && c.ImageIndex >= 0 && c.ImageIndex < list.Images.Count ? list.Images[c.ImageIndex] : null;
        }

        static bool IsChecked(object v) =>
            v is bool b ? b : v is string s ? s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) :
            v is IConvertible && !(v is DBNull) && Convert.ToDouble(v) != 0;

        static StringFormat Format(iGContentAlignment a, iGStringFormatFlags f, bool rtl)
        {
            var sf = new StringFormat { Trimming = StringTrimming.EllipsisCharacter };
            string n = a.ToString();
            sf.LineAlignment = n.StartsWith("Top") ? StringAlignment.Near : StringAlignment.Center;
            sf.Alignment = n.EndsWith("Center") ? StringAlignment.Center : n.EndsWith("Right") ^ rtl ? StringAlignment.Far : StringAlignment.Near;
            if ((f & iGStringFormatFlags.NoWrap) != 0 || (f & iGStringFormatFlags.NoClip) == 0) sf.FormatFlags |= StringFormatFlags.NoWrap;
            if ((f & iGStringFormatFlags.NoClip) != 0) sf.FormatFlags |= StringFormatFlags.NoClip;
            if ((f & iGStringFormatFlags.DirectionRightToLeft) != 0) sf.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
            return sf;
        }

        static Rectangle Place(Rectangle r, Size s, iGContentAlignment a)
        {
            string n = a.ToString();
            int x = n.EndsWith("Center") ? r.X + (r.Width - s.Width) / 2 : n.EndsWith("Right") ? r.Right - s.Width - 2 : r.X + 2;
            int y = n.StartsWith("Top") ? r.Y + 1 : r.Y + (r.Height - s.Height) / 2;
            return new Rectangle(x, y, s.Width, s.Height);
        }
        #endregion

        #region Painting
        protected override void OnPaint(PaintEventArgs e)
        {
            EnsureLayout();
            var g = e.Graphics;
            int b = BorderSize;
            if (GroupBox.Visible) PaintGroupBox(g, new Rectangle(b, b, ClientSize.Width - 2 * b, GroupBox.Height));
            g.SetClip(area);
            int sy = ScrollY, i = 0, n = vrows.Count;
            for (int lo = 0, hi = n - 1; lo <= hi;) { int m = (lo + hi) / 2; if (vrows[m].y + vrows[m].Height <= sy) lo = i = m + 1; else hi = m - 1; }
            var odd = BackColorOddRows.IsEmpty ? BackColor : BackColorOddRows;
            var even = BackColorEvenRows.IsEmpty ? BackColor : BackColorEvenRows;
            for (; i < n && area.Top + vrows[i].y - sy < area.Bottom; i++)
                PaintRow(g, vrows[i], i % 2 == 0 ? odd : even);
            g.ResetClip();
            if (Header.Visible) PaintHeader(g);
            if (RowHeader.Visible)
            {
                var rh = new Rectangle(b, area.Top, RowHeader.Width, area.Height);
                g.FillRectangle(SystemBrushes.Control, rh);
                if (cur != null && cur.Visible && cur.Y + cur.Height > area.Top && cur.Y < area.Bottom)
                    ControlPaint.DrawMenuGlyph(g, new Rectangle(rh.X, cur.Y, rh.Width, Math.Min(cur.Height, 16)), MenuGlyph.Arrow);
            }
            if (b > 0)
                using (var pen = new Pen(BorderColor, b))
                    g.DrawRectangle(pen, b / 2f, b / 2f, ClientSize.Width - b, ClientSize.Height - b);
            base.OnPaint(e);
        }

        /// <summary>The visible columns, the frozen ones last so that scrolled columns pass under them.</summary>
        IEnumerable<iGCol> PaintOrder
        {
            get { int f = Math.Min(FrozenArea.ColCount, vcols.Count); return vcols.Skip(f).Concat(vcols.Take(f)); }
        }

        void PaintRow(Graphics g, iGRow r, Color back)
        {
            int nh = NormalHeight(r);
            if (nh > 0)
                foreach (var c in PaintOrder)
                {
                    var cell = c.index < r.cells.Count ? r.cells[c.index] : null;
                    PaintCell(g, r, c, cell, CellRect(r, c), back);
                }
            if (nh < r.Height && RowTextCol.Visible) PaintCell(g, r, null, r.rowText, CellRect(r, null), back);
            if (FocusRect && Focused && r == cur)
            {
                int w = Math.Min(area.Width, vcols.Sum(c => c.w));
                var fr = RowMode || curCol == null || !curCol.Visible ? new Rectangle(Rtl ? area.Right - w : area.Left, r.Y, w, r.Height) : CellRect(r, curCol);
                ControlPaint.DrawFocusRectangle(g, fr);
            }
        }

        void PaintCell(Graphics g, iGRow r, iGCol c, iGCell cell, Rectangle rc, Color rowBack)
        {
            int ri = r.index, ci = c?.index ?? -1;
            bool rowSel = r.Selected && RowMode, sel = RowMode ? rowSel && (c == null || c.IncludeInSelect) : r == cur && c == curCol;
            var back = Eff(r, c, cell, s => s.BackColor, rowBack);
            var fore = Eff(r, c, cell, s => s.ForeColor, ForeColor);
            var font = Font;
            if (sel)
            {
                Color sb = RowMode ? (Focused ? SelRowsBackColor : SelRowsBackColorNoFocus) : (Focused ? SelCellsBackColor : SelCellsBackColorNoFocus);
                Color sf = RowMode ? (Focused ? SelRowsForeColor : SelRowsForeColorNoFocus) : (Focused ? SelCellsForeColor : SelCellsForeColorNoFocus);
                back = sb.IsEmpty ? (Focused ? SystemColors.Highlight : SystemColors.ControlLight) : sb;
                fore = sf.IsEmpty ? (Focused ? SystemColors.HighlightText : SystemColors.ControlText) : sf;
            }
            if (CellDynamicFormatting != null)
            {
                var f = new iGCellDynamicFormattingEventArgs(ri, ci, rowSel, sel) { BackColor = back, ForeColor = fore, Font = font };
                CellDynamicFormatting(this, f);
                back = f.BackColor; fore = f.ForeColor; font = f.Font ?? font;
            }
            using (var br = new SolidBrush(back)) g.FillRectangle(br, rc);
            var draw = Eff(r, c, cell, s => s.customDraw, iGCustomDrawFlags.None);
            if ((draw & iGCustomDrawFlags.Background) != 0)
                CustomDrawCellBackground?.Invoke(this, new iGCustomDrawCellEventArgs(ri, ci, g, rc, rowSel));
            if ((draw & iGCustomDrawFlags.Foreground) != 0)
                CustomDrawCellForeground?.Invoke(this, new iGCustomDrawCellEventArgs(ri, ci, g, rc, rowSel));
            else if (cell != null)
            {
                var type = Eff(r, c, cell, s => s.type, iGCellType.Text);
                var imgAlign = Eff(r, c, cell, s => s.ImageAlign, iGContentAlignment.MiddleLeft);
                if (type == iGCellType.Check || type == iGCellType.Bool)
                {
                    var box = Place(rc, new Size(13, 13), imgAlign == iGContentAlignment.MiddleLeft ? iGContentAlignment.MiddleCenter : imgAlign);
                    ControlPaint.DrawCheckBox(g, box, (IsChecked(cell.value) ? ButtonState.Checked : ButtonState.Normal) | ButtonState.Flat);
                }
                else
                {
                    var text = rc;
                    var img = CellImage(cell);
                    if (img != null)
                    {
                        var ir = Place(rc, img.Size, Rtl && imgAlign == iGContentAlignment.MiddleLeft ? iGContentAlignment.MiddleRight : imgAlign);
                        g.DrawImage(img, ir);
                        if (ir.X < rc.X + rc.Width / 2) text = Rectangle.FromLTRB(ir.Right, rc.Top, rc.Right, rc.Bottom);
                        else text = Rectangle.FromLTRB(rc.Left, rc.Top, ir.Left, rc.Bottom);
                    }
                    if ((Eff(r, c, cell, s => s.flags, iGCellFlags.None) & iGCellFlags.ImageOnly) == 0)
                        using (var sf = Format(Eff(r, c, cell, s => s.TextAlign, iGContentAlignment.MiddleLeft), Eff(r, c, cell, s => s.textFormatFlags, iGStringFormatFlags.None), Rtl))
                        using (var br = new SolidBrush(fore))
                            g.DrawString(cell.Text, font, br, Rectangle.Inflate(text, -2, 0), sf);
                }
            }
            var mode = GridLines.Mode;
            if (mode != iGGridLinesMode.None && GridLines.Horizontal.Visible)
                using (var pen = new Pen(GridLines.Horizontal.Color)) g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1);
            if (mode == iGGridLinesMode.Grid && c != null && GridLines.Vertical.Visible)
                using (var pen = new Pen(GridLines.Vertical.Color)) g.DrawLine(pen, Rtl ? rc.Left : rc.Right - 1, rc.Top, Rtl ? rc.Left : rc.Right - 1, rc.Bottom - 1);
        }

        void PaintHeader(Graphics g)
        {
            var strip = new Rectangle(area.Left, area.Top - Header.Height, area.Width, Header.Height);
            var back = Header.BackColor.IsEmpty ? SystemColors.Control : Header.BackColor;
            using (var br = new SolidBrush(back)) g.FillRectangle(br, BorderSize, strip.Top, ClientSize.Width - 2 * BorderSize, strip.Height);
            g.SetClip(strip);
            foreach (var c in PaintOrder)
            {
                var rc = HeaderRect(c);
                var st = c.ColHdrStyle;
                if (c == hotHdr && (st.Flags & iGColHdrFlags.Hot) != 0) g.FillRectangle(SystemBrushes.ControlLight, rc);
                int edge = Rtl ? rc.Left : rc.Right - 1;
                using (var pen = new Pen(Header.VGridLinesStyle.Color)) g.DrawLine(pen, edge, rc.Top + 2, edge, rc.Bottom - 3);
                if ((st.Flags & iGColHdrFlags.DrawNothing) != 0) continue;
                var text = Rectangle.Inflate(rc, -3, 0);
                var list = st.ImageList ?? ImageList;
                if (list != null && c.ImageIndex >= 0 && c.ImageIndex < list.Images.Count)
                {
                    var img = list.Images[c.ImageIndex];
                    var ir = Place(rc, img.Size, st.ImageAlign == iGContentAlignment.NotSet ? iGContentAlignment.MiddleLeft : st.ImageAlign);
                    g.DrawImage(img, ir);
                    text = Rectangle.FromLTRB(ir.Right + 2, rc.Top, rc.Right - 3, rc.Bottom);
                }
                int si = c.SortIndex, right = rc.Right - (filter != null ? 15 : 0);
                if (si >= 0 && st.SortInfoVisible != iGBool.False)
                {
                    int x = right - 12, y = rc.Top + rc.Height / 2;
                    var pts = SortObject[si].SortOrder == iGSortOrder.Ascending
                        ? new[] { new Point(x, y + 2), new Point(x + 8, y + 2), new Point(x + 4, y - 3) }
                        : new[] { new Point(x, y - 2), new Point(x + 8, y - 2), new Point(x + 4, y + 3) };
                    g.FillPolygon(SystemBrushes.ControlDark, pts);
                    text.Width -= 12;
                }
                if (filter != null)
                {
                    ControlPaint.DrawComboButton(g, new Rectangle(rc.Right - 15, rc.Top + (rc.Height - 14) / 2, 13, 14), filter.Filtered(c) ? ButtonState.Checked : ButtonState.Flat);
                    text.Width -= 15;
                }
                var fore = !st.ForeColor.IsEmpty ? st.ForeColor : !Header.ForeColor.IsEmpty ? Header.ForeColor : SystemColors.ControlText;
                using (var sf = Format(st.TextAlign == iGContentAlignment.NotSet ? iGContentAlignment.MiddleLeft : st.TextAlign, st.TextFormatFlags, Rtl))
                using (var br = new SolidBrush(fore))
                    g.DrawString(c.Text ?? "", Font, br, text, sf);
            }
            g.ResetClip();
            using (var pen = new Pen(Header.HGridLinesStyle.Color)) g.DrawLine(pen, strip.Left, strip.Bottom - 1, strip.Right, strip.Bottom - 1);
        }

        void PaintGroupBox(Graphics g, Rectangle rc)
        {
            g.FillRectangle(SystemBrushes.ControlDark, rc);
            if (GroupObject.Count == 0)
            {
                g.DrawString("Drag a column header here to group by that column", Font, SystemBrushes.ControlLightLight, rc.X + 6, rc.Y + 8);
                return;
            }
            int x = rc.X + 6;
            foreach (var it in GroupObject.items)
            {
                var box = GroupItemRect(it, ref x, g, rc);
                g.FillRectangle(SystemBrushes.Control, box);
                g.DrawRectangle(SystemPens.ControlDarkDark, box);
                g.DrawString(it.col.Text ?? it.col.Key, Font, SystemBrushes.ControlText, box.X + 4, box.Y + 3);
            }
        }

        Rectangle GroupItemRect(iGSortItem it, ref int x, Graphics g, Rectangle rc)
        {
            int w = (int)g.MeasureString(it.col.Text ?? it.col.Key ?? "", Font).Width + 10;
            var box = new Rectangle(x, rc.Y + 6, w, rc.Height - 12);
            x += w + 8;
            return box;
        }
        #endregion

        #region Current row and selection
        /// <summary>Makes a row current; with only set, it becomes the one selected row, else select changes the
        /// selection; CurRowChanged follows the new selection.</summary>
        void SetCurrent(iGRow row, iGCol col, bool only, Action select = null)
        {
            if (row == null || row.grid != this) return;
            EndEditing(true);
            var old = cur;
            cur = row;
            curCol = col ?? (curCol != null && curCol.grid == this && Cols.list.Contains(curCol) ? curCol : vcols.FirstOrDefault() ?? Cols.order.FirstOrDefault());
            if (only) SelectOnly(row);
            select?.Invoke();
            EnsureVisible(row);
            Invalidate();
            if (old != row) CurRowChanged?.Invoke(this, EventArgs.Empty);
        }

        void SelectOnly(params iGRow[] rows)
        {
            var keep = new HashSet<iGRow>(rows.Where(r => r != null));
            bool changed = false;
            foreach (var r in Rows.list)
            {
                bool s = keep.Contains(r) && r.Visible;
                if (r.Selected != s) { changed = true; r.SetSelected(s); }
            }
            Invalidate();
            if (changed) OnSelectionChanged(EventArgs.Empty);
        }

        void SelectRange(iGRow from, iGRow to)
        {
            if (from == null || !from.Visible) { SelectOnly(to); return; }
            int a = vrows.IndexOf(from), b = vrows.IndexOf(to);
            SelectOnly(vrows.GetRange(Math.Min(a, b), Math.Abs(a - b) + 1).ToArray());
        }

        public void SetCurRow(int rowIndex) => CurRow = rowIndex < 0 ? null : Rows[rowIndex];
        public void SetCurCell(int rowIndex, int colIndex) => SetCurrent(Rows[rowIndex], Cols[colIndex], true);

        iGRow Step(int by)
        {
            EnsureLayout();
            if (vrows.Count == 0) return null;
            int i = cur != null && cur.Visible ? vrows.IndexOf(cur) + by : by > 0 ? 0 : vrows.Count - 1;
            return vrows[Math.Max(0, Math.Min(vrows.Count - 1, i))];
        }

        int PageRows => Math.Max(1, area.Height / Math.Max(1, DefaultRow.Height) - 1);

        public void PerformAction(iGActions action)
        {
            EnsureLayout();
            switch (action)
            {
                case iGActions.GoFirstRow:
                case iGActions.GoToFirstRow:
                case iGActions.MoveFirst: SetCurrent(vrows.FirstOrDefault(), null, true); break;
                case iGActions.GoLastRow: SetCurrent(vrows.LastOrDefault(), null, true); break;
                case iGActions.GoNextRow: SetCurrent(Step(1), null, true); break;
                case iGActions.GoPrevRow: SetCurrent(Step(-1), null, true); break;
                case iGActions.GoNextPage: SetCurrent(Step(PageRows), null, true); break;
                case iGActions.GoPrevPage: SetCurrent(Step(-PageRows), null, true); break;
                case iGActions.SelectAllRows:
                case iGActions.KeyCtrlA: if (SelectionMode != iGSelectionMode.One) SelectOnly(vrows.ToArray()); break;
                case iGActions.DeselectAllRows:
                case iGActions.ClearSelection:
                case iGActions.KeyCtrlX: SelectOnly(); break;
                case iGActions.SelectOnlyThisRow: SelectOnly(cur); break;
                case iGActions.SelectFirstCol: curCol = vcols.FirstOrDefault(); Invalidate(); break;
                case iGActions.CancelEdit:
                case iGActions.Cancel:
                case iGActions.Reset: EndEditing(false); break;
                case iGActions.AdjustRowHeights:
                    int h = GetPreferredRowHeight(true, true);
                    foreach (var r in Rows.list) if (r.Type == iGRowType.Normal) r.Height = Math.Max(h, DefaultRow.Height);
                    break;
                case iGActions.ResizeColsToFit: foreach (var c in vcols) c.AutoWidth(); break;
            }
        }

        internal void RowsRemoved(List<iGRow> removed, int index)
        {
            var gone = new HashSet<iGRow>(removed);
            if (anchor != null && gone.Contains(anchor)) anchor = null;
            if (hot != null && gone.Contains(hot.row)) hot = null;
            if (pressRow != null && gone.Contains(pressRow)) pressRow = null;
            Changed(true);
            if (cur != null && gone.Contains(cur))
            {
                cur = null;
                var next = Rows.list.Skip(index).FirstOrDefault(r => r.Visible) ?? Rows.list.LastOrDefault(r => r.Visible);
                if (next != null && Rows.Count > 0) SetCurrent(next, curCol, false);
            }
            if (removed.Any(r => r.Selected)) OnSelectionChanged(EventArgs.Empty);
        }
        #endregion

        #region Sorting, grouping, data
        int Compare(iGRow a, iGRow b, IEnumerable<iGSortItem> items)
        {
            foreach (var it in items)
            {
                var ca = a.cells.Count > it.col.index ? a.cells[it.col.index] : null;
                var cb = b.cells.Count > it.col.index ? b.cells[it.col.index] : null;
                var type = it.type ?? it.col.SortType;
                int d;
                if (type == iGSortType.ByText || type == iGSortType.Alphabetic)
                    d = string.Compare(ca?.Text ?? "", cb?.Text ?? "", type == iGSortType.Alphabetic ? StringComparison.CurrentCultureIgnoreCase : StringComparison.CurrentCulture);
                else
                {
                    object va = ca?.value is DBNull ? null : ca?.value, vb = cb?.value is DBNull ? null : cb?.value;
                    if (va == null || vb == null) d = (va == null ? 0 : 1) - (vb == null ? 0 : 1);
                    else if (va.GetType() == vb.GetType() && va is IComparable cmp) d = cmp.CompareTo(vb);
                    else if (va is IConvertible && vb is IConvertible && !(va is string) && !(vb is string)) d = Convert.ToDouble(va).CompareTo(Convert.ToDouble(vb));
                    else d = string.Compare(ca.Text, cb.Text, StringComparison.CurrentCultureIgnoreCase);
                }
                if (d != 0) return it.SortOrder == iGSortOrder.Descending ? -d : d;
            }
            return 0;
        }

        /// <summary>Sorts the rows by the columns of SortObject (within the groups, when grouped), keeping equal rows in order.</summary>
        public void Sort()
        {
            EndEditing(true);
            BeforeContentsSorted?.Invoke(this, EventArgs.Empty);
            if (GroupObject.Count > 0) Group();
            else if (SortObject.Count > 0)
            {
                var items = SortObject.items.ToList();
                Rows.Replace(Rows.list.OrderBy(r => r, Comparer<iGRow>.Create((x, y) => Compare(x, y, items))).ToList());
            }
            AfterContentsSorted?.Invoke(this, EventArgs.Empty);
            if (cur != null) EnsureVisible(cur);
        }

        /// <summary>Rebuilds the group rows: one per level for each new value of the GroupObject columns.</summary>
        public void Group()
        {
            EndEditing(true);
            var data = Rows.list.Where(r => r.Type == iGRowType.Normal).ToList();
            var keys = GroupObject.items.ToList();
            foreach (var r in Rows.list.Where(r => r.Type != iGRowType.Normal)) r.grid = null;
            var all = keys.Concat(SortObject.items).ToList();
            if (all.Count > 0) data = data.OrderBy(r => r, Comparer<iGRow>.Create((x, y) => Compare(x, y, all))).ToList();
            var list = new List<iGRow>();
            iGRow prev = null;
            foreach (var r in data)
            {
                for (int level = 0; level < keys.Count; level++)
                    if (prev == null || Compare(prev, r, keys.Take(level + 1)) != 0)
                    {
                        var g = new iGRow(this, iGRowType.AutoGroupRow) { Level = level };
                        g.RowTextCell.value = r.cells.Count > keys[level].col.index ? r.cells[keys[level].col.index]?.Text : "";
                        list.Add(g);
                        prev = null;
                    }
                r.Level = keys.Count;
                list.Add(r);
                prev = r;
            }
            if (anchor != null && anchor.Type != iGRowType.Normal) anchor = null;
            if (cur != null && cur.Type != iGRowType.Normal) cur = null;
            Rows.Replace(list);
            AfterContentsGrouped?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Fills the rows from a query: one row a record, each field into the column keyed by its name (added when missing and autoCols is set).</summary>
        public void FillWithData(IDbCommand command, bool autoCols)
        {
            BeginUpdate();
            try
            {
                Rows.Clear();
                using (var rd = command.ExecuteReader())
                {
                    var cols = new iGCol[rd.FieldCount];
                    for (int i = 0; i < cols.Length; i++)
                        cols[i] = Cols.Find(rd.GetName(i)) ?? (autoCols ? Cols.Add(rd.GetName(i), rd.GetName(i)) : null);
                    while (rd.Read())
                    {
                        var row = Rows.Add();
                        for (int i = 0; i < cols.Length; i++)
                            if (cols[i] != null) row.Cell(cols[i]).value = rd.IsDBNull(i) ? null : rd.GetValue(i);
                    }
                }
            }
            finally { EndUpdate(); }
        }
        #endregion

        #region Editing
        bool Editable(iGRow r, iGCol c, iGCell cell) =>
            !ReadOnly && c != null && r.Type == iGRowType.Normal && Eff(r, c, cell, s => s.ReadOnly, iGBool.False) != iGBool.True &&
            (Eff(r, c, cell, s => s.typeFlags, iGCellTypeFlags.None) & iGCellTypeFlags.ReadOnly) == 0;

        /// <summary>Asks RequestEdit, then toggles a check cell, opens the drop-down list, or opens a text box on the cell.</summary>
        void BeginEdit(iGRow r, iGCol c, char key)
        {
            if (r == null || c == null) return;
            var cell = r.Cell(c);
            if (!Editable(r, c, cell)) return;
            EndEditing(true);
            var req = new iGRequestEditEventArgs(r.Index, c.index, key);
            RequestEdit?.Invoke(this, req);
            if (!req.DoDefault || r.grid != this) return;
            var type = Eff(cell, s => s.type, iGCellType.Text);
            if (type == iGCellType.Check || type == iGCellType.Bool)
            {
                var v = cell.value;
                object nv = v is bool b ? !b : v == null || v is string ? !IsChecked(v) : Convert.ChangeType(IsChecked(v) ? 0 : 1, v.GetType());
                Commit(cell, Convert.ToString(nv), nv, true);
                return;
            }
            EnsureVisible(r);
            var rc = CellRect(r, c);
            var dd = Eff<IiGDropDownControl>(cell, s => s.DropDownControl, null);
            var flags = Eff(cell, s => s.typeFlags, iGCellTypeFlags.None);
            editCell = cell;
            if (dd != null && (flags & (iGCellTypeFlags.NoTextEdit | iGCellTypeFlags.DropDownList)) != 0)
            {
                ShowDropDown(cell, dd, rc);
                return;
            }
            if ((flags & iGCellTypeFlags.NoTextEdit) != 0) { editCell = null; return; }
            var align = Eff(cell, s => s.TextAlign, iGContentAlignment.MiddleLeft).ToString();
            editor = new TextBox
            {
                BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, Font = Font, RightToLeft = RightToLeft,
                Bounds = new Rectangle(rc.X, rc.Y + Math.Max(0, (rc.Height - Font.Height - 6) / 2), rc.Width, Font.Height + 6),
                Text = key >= ' ' ? key.ToString() : cell.Text,
                TextAlign = align.EndsWith("Center") ? HorizontalAlignment.Center : align.EndsWith("Right") ? HorizontalAlignment.Right : HorizontalAlignment.Left
            };
            if (dd is iGDropDownList list)
            {
                editor.AutoCompleteCustomSource.AddRange(list.Items.list.Select(i => i.Text).ToArray());
                editor.AutoCompleteSource = AutoCompleteSource.CustomSource;
                editor.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
            }
            editor.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Escape) { e.Handled = e.SuppressKeyPress = true; EndEditing(e.KeyCode == Keys.Enter); }
                else if (e.KeyCode == Keys.Up || e.KeyCode == Keys.Down) { e.Handled = true; EndEditing(true); SetCurrent(Step(e.KeyCode == Keys.Up ? -1 : 1), null, true); }
            };
            editor.LostFocus += (s, e) => { if (s == editor) EndEditing(true); };
            Controls.Add(editor);
            editor.Focus();
            if (key >= ' ') editor.SelectionStart = editor.Text.Length; else editor.SelectAll();
        }

        /// <summary>Shows the cell's drop-down control under the cell (above it when there is no room below).</summary>
        void ShowDropDown(iGCell cell, IiGDropDownControl dd, Rectangle rc)
        {
            dd.SelectedItem = dd.GetItemByValue(cell.value, true);
            dd.OnShowing();
            var ctl = dd.GetDropDownControl(this, Font, typeof(IiGDropDownControl));
            int w = Math.Max(rc.Width, dd.Width), h = Math.Max(dd.Height, Font.Height + 4);
            ctl.Bounds = new Rectangle(Math.Max(0, Math.Min(rc.X, ClientSize.Width - w)), rc.Bottom + h <= ClientSize.Height ? rc.Bottom : Math.Max(0, rc.Top - h), w, h);
            ctl.KeyDown += (s, e) => { if (e.KeyCode == Keys.Escape) CloseDropDown(false); };
            ctl.LostFocus += (s, e) => { if (s == dropDown) CloseDropDown(dd.CommitOnHide); };
            dropDown = ctl;
            dropDownList = dd;
            Controls.Add(ctl);
            ctl.BringToFront();
            ctl.Focus();
            dd.OnShow();
        }

        /// <summary>Closes the drop-down list as chosen (called by iGDropDownList when an item is picked).</summary>
        internal void DropDownPicked() => CloseDropDown(true);

        void CloseDropDown(bool commit)
        {
            var ctl = dropDown;
            var dd = dropDownList;
            var cell = editCell;
            if (ctl == null) return;
            dropDown = null;
            editCell = null;
            Controls.Remove(ctl);
            dd.OnHide();
            Focus();
            if (cell == null || cell.row.grid != this) return;
            var item = dd.SelectedItem;
            if (commit) Commit(cell, (item as iGDropDownListItem)?.Text ?? dd.Text, item == null ? null : dd.GetItemValue(item), true);
            else CancelEdit?.Invoke(this, new iGCancelEditEventArgs(cell.RowIndex, cell.ColIndex));
        }

        /// <summary>Ends an open edit, keeping the typed text (commit) or dropping it.</summary>
        internal void EndEditing(bool commit)
        {
            if (dropDown != null) { CloseDropDown(false); return; }
            if (editCell == null) return;
            var cell = editCell;
            editCell = null;
            var ed = editor;
            editor = null;
            if (ed == null) return;
            string text = ed.Text;
            bool hadFocus = ed.Focused;
            Controls.Remove(ed);
            ed.Dispose();
            if (hadFocus) Focus();
            if (cell.row.grid != this) return;
            if (!commit) { CancelEdit?.Invoke(this, new iGCancelEditEventArgs(cell.RowIndex, cell.ColIndex)); return; }
            Commit(cell, text, null, false);
        }

        /// <summary>BeforeCommitEdit may cancel; else the text becomes the value (the list item's value, or the text in the cell's value type).</summary>
        void Commit(iGCell cell, string text, object value, bool haveValue)
        {
            int ri = cell.RowIndex, ci = cell.ColIndex;
            var before = new iGBeforeCommitEditEventArgs(ri, ci, text);
            BeforeCommitEdit?.Invoke(this, before);
            if (before.Result == iGEditResult.Cancel) { CancelEdit?.Invoke(this, new iGCancelEditEventArgs(ri, ci)); return; }
            if (!haveValue)
            {
                var dd = Eff<IiGDropDownControl>(cell, s => s.DropDownControl, null);
                var item = dd?.GetItemByText(text);
                var type = cell.ValueType ?? (cell.value is string || cell.value is DBNull ? null : cell.value?.GetType());
                try
                {
                    value = item != null ? dd.GetItemValue(item) : type == null ? text :
                        text == "" && !type.IsValueType ? null : Convert.ChangeType(text, type);
                }
                catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException)
                {
                    if (!SilentValidation) MessageBox.Show(this, "\"" + text + "\" is not a valid " + type.Name + " value.", Text);
                    CancelEdit?.Invoke(this, new iGCancelEditEventArgs(ri, ci));
                    return;
                }
            }
            cell.Value = value;
            AfterCommitEdit?.Invoke(this, new iGAfterCommitEditEventArgs(ri, ci));
        }
        #endregion

        #region Input
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right:
                case Keys.PageUp: case Keys.PageDown: case Keys.Home: case Keys.End: return true;
                case Keys.Tab: return ProcessTab;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            EnsureLayout();
            iGRow to = null;
            switch (e.KeyCode)
            {
                case Keys.Up: to = Step(-1); break;
                case Keys.Down: to = Step(1); break;
                case Keys.PageUp: to = Step(-PageRows); break;
                case Keys.PageDown: to = Step(PageRows); break;
                case Keys.Home: to = e.Control || RowMode ? vrows.FirstOrDefault() : null; break;
                case Keys.End: to = e.Control || RowMode ? vrows.LastOrDefault() : null; break;
                case Keys.Left:
                case Keys.Right:
                case Keys.Tab:
                    if (RowMode && e.KeyCode != Keys.Tab || cur == null || vcols.Count == 0) return;
                    int i = vcols.IndexOf(curCol) + ((e.KeyCode == Keys.Left) ^ Rtl || e.KeyCode == Keys.Tab && e.Shift ? -1 : 1);
                    curCol = vcols[Math.Max(0, Math.Min(vcols.Count - 1, i))];
                    Invalidate();
                    e.Handled = true;
                    return;
                case Keys.F2: BeginEdit(cur, curCol, '\0'); e.Handled = true; return;
                case Keys.A:
                    if (e.Control) { PerformAction(iGActions.SelectAllRows); e.Handled = true; }
                    return;
                default: return;
            }
            e.Handled = true;
            if (to == null) return;
            if (e.Shift && SelectionMode == iGSelectionMode.MultiExtended) SetCurrent(to, null, false, () => SelectRange(anchor, to));
            else { SetCurrent(to, null, true); anchor = to; }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || cur == null || e.KeyChar < ' ' || (ModifierKeys & (Keys.Control | Keys.Alt)) != 0) return;
            e.Handled = true;
            BeginEdit(cur, curCol, e.KeyChar);
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (vsb.Visible) VScrollBar.Value = vsb.Value - e.Delta / 120 * 3 * vsb.SmallChange;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!Focused) Focus();
            EndEditing(true);
            EnsureLayout();
            press = e.Location;
            dragging = false;
            if ((sizing = e.Button == MouseButtons.Left ? SizingColAt(e.Location) : null) != null)
            {
                sizeX0 = e.X; sizeW0 = sizing.w;
                return;
            }
            if (InGroupBox(e.Location))
            {
                int x = BorderSize + 6;
                using (var g = CreateGraphics())
                    foreach (var it in GroupObject.items.ToList())
                        if (GroupItemRect(it, ref x, g, new Rectangle(0, BorderSize, Width, GroupBox.Height)).Contains(e.Location))
                        { GroupObject.items.Remove(it); Group(); Invalidate(); }
                return;
            }
            var hc = HeaderAt(e.Location);
            if (hc != null)
            {
                var a = new iGColHdrMouseDownEventArgs(hc.index, HeaderRect(hc), e.Button);
                ColHdrMouseDown?.Invoke(this, a);
                pressHdr = a.DoDefault ? hc : null;
                return;
            }
            var cell = CellAt(e.Location, out var row, out var col);
            if (row == null) return;
            var down = new iGCellMouseDownEventArgs(row.Index, col?.index ?? -1, CellRect(row, col), e.Button);
            CellMouseDown?.Invoke(this, down);
            if (!down.DoDefault || row.grid != this) return;
            pressRow = row; pressCol = col;
            if (e.Button == MouseButtons.Right && row.Selected) { SetCurrent(row, col, false); return; }
            if (e.Button != MouseButtons.Left && e.Button != MouseButtons.Right) return;
            bool ctrl = (ModifierKeys & Keys.Control) != 0, shift = (ModifierKeys & Keys.Shift) != 0;
            if (SelectionMode == iGSelectionMode.MultiSimple || SelectionMode == iGSelectionMode.MultiExtended && ctrl)
            {
                SetCurrent(row, col, false, () => { row.SetSelected(!row.Selected); OnSelectionChanged(EventArgs.Empty); });
                anchor = row;
            }
            else if (SelectionMode == iGSelectionMode.MultiExtended && shift) SetCurrent(row, col, false, () => SelectRange(anchor, row));
            else { SetCurrent(row, col, true); anchor = row; }
            if (e.Button != MouseButtons.Left || col == null || e.Clicks > 1) return;
            var type = Eff(cell, s => s.type, iGCellType.Text);
            if (type == iGCellType.Check || type == iGCellType.Bool || Eff(cell, s => s.SingleClickEdit, iGBool.False) == iGBool.True)
                BeginEdit(row, col, '\0');
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            EnsureLayout();
            if (sizing != null)
            {
                int w = sizeW0 + (Rtl ? sizeX0 - e.X : e.X - sizeX0);
                sizing.Width = sizing.w > 0 && sizing.w != sizing.Width ? w * sizing.Width / sizing.w : w;
                return;
            }
            bool onEdge = e.Button == MouseButtons.None && SizingColAt(e.Location) != null;
            if (onEdge != sizeCursor) { sizeCursor = onEdge; Cursor = onEdge ? Cursors.VSplit : Cursors.Default; }
            var hc = HeaderAt(e.Location);
            if (hc != hotHdr)
            {
                if (hotHdr != null && hotHdr.grid == this && Cols.list.Contains(hotHdr)) ColHdrMouseLeave?.Invoke(this, new iGColHdrMouseEnterLeaveEventArgs(hotHdr.index, HeaderRect(hotHdr)));
                hotHdr = hc;
                if (hc != null) ColHdrMouseEnter?.Invoke(this, new iGColHdrMouseEnterLeaveEventArgs(hc.index, HeaderRect(hc)));
                Invalidate(new Rectangle(0, area.Top - Header.Height, Width, Header.Height));
            }
            var cell = CellAt(e.Location, out var row, out var col);
            if (cell != hot) SetHot(cell);
            if (cell != null) CellMouseMove?.Invoke(this, new iGCellMouseMoveEventArgs(cell.RowIndex, cell.ColIndex, e.Location));
            if (e.Button != MouseButtons.Left || pressRow == null) return;
            var ds = SystemInformation.DragSize;
            if (!dragging && (Math.Abs(e.X - press.X) > ds.Width || Math.Abs(e.Y - press.Y) > ds.Height))
            {
                dragging = true;
                if (PressedMouseMoveMode != iGPressedMouseMoveMode.RowMove)
                {
                    StartDragCell?.Invoke(this, new iGStartDragCellEventArgs(pressRow.Index, pressCol?.index ?? -1));
                    if ((MouseButtons & MouseButtons.Left) == 0) { pressRow = null; return; }
                }
            }
            if (dragging && row != null && PressedMouseMoveMode == iGPressedMouseMoveMode.MarqueeSelection && SelectionMode == iGSelectionMode.MultiExtended)
                SetCurrent(row, col, false, () => SelectRange(pressRow, row));
        }

        void SetHot(iGCell cell)
        {
            if (hot != null && hot.row.grid == this)
                CellMouseLeave?.Invoke(this, new iGCellMouseEnterLeaveEventArgs(hot.RowIndex, hot.ColIndex, CellBounds(hot)));
            hot = cell;
            string text = null;
            if (cell != null)
            {
                CellMouseEnter?.Invoke(this, new iGCellMouseEnterLeaveEventArgs(cell.RowIndex, cell.ColIndex, CellBounds(cell)));
                var t = new iGRequestCellToolTipTextEventArgs(cell.RowIndex, cell.ColIndex, "");
                RequestCellToolTipText?.Invoke(this, t);
                text = t.Text;
            }
            if (string.IsNullOrEmpty(text)) tip.Hide(this); else tip.SetToolTip(this, text);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            if (hot != null) SetHot(null);
            if (hotHdr != null && hotHdr.grid == this && Cols.list.Contains(hotHdr))
                ColHdrMouseLeave?.Invoke(this, new iGColHdrMouseEnterLeaveEventArgs(hotHdr.index, HeaderRect(hotHdr)));
            hotHdr = null;
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (sizing != null) { sizing = null; return; }
            var hdr = pressHdr;
            var prow = pressRow;
            var pcol = pressCol;
            bool moved = dragging;
            pressHdr = null; pressRow = null; dragging = false;
            var hc = HeaderAt(e.Location);
            if (hdr != null)
            {
                if (InGroupBox(e.Location) && hdr.AllowGrouping && hdr.SortIndex < 0 && !GroupObject.items.Any(i => i.col == hdr))
                {
                    GroupObject.Add(hdr, iGSortOrder.Ascending, null);
                    Group();
                    return;
                }
                if (hc != hdr) return;
                ColHdrMouseUp?.Invoke(this, new iGColHdrMouseUpEventArgs(hdr.index, HeaderRect(hdr), e.Button));
                if (e.Button != MouseButtons.Left || !Header.AllowPress) return;
                var click = new iGColHdrClickEventArgs(hdr.index, HeaderRect(hdr), e.Button, ModifierKeys);
                ColHdrClick?.Invoke(this, click);
                if (click.DoDefault && hdr.SortType != iGSortType.None && Cols.list.Contains(hdr)) SortBy(hdr, (ModifierKeys & Keys.Shift) != 0);
                return;
            }
            var cell = CellAt(e.Location, out var row, out var col);
            if (row == null) return;
            CellMouseUp?.Invoke(this, new iGCellMouseUpEventArgs(row.Index, col?.index ?? -1, CellRect(row, col), e.Button));
            if (moved && prow != null && prow != row && PressedMouseMoveMode == iGPressedMouseMoveMode.RowMove && prow.grid == this)
            {
                var list = Rows.list.ToList();
                list.Remove(prow);
                list.Insert(list.IndexOf(row) + (row.Index > prow.Index ? 1 : 0), prow);
                Rows.Replace(list);
                SetCurrent(prow, pcol, true);
            }
            else if (!moved && row == prow && col == pcol && e.Button == MouseButtons.Left)
                CellClick?.Invoke(this, new iGCellClickEventArgs(row.Index, col?.index ?? -1));
        }

        /// <summary>A header click: sorts by the column, or flips its order; with Shift the column is added to the sort.</summary>
        void SortBy(iGCol col, bool add)
        {
            int si = col.SortIndex;
            if (si < 0)
            {
                if (!add) SortObject.Clear();
                SortObject.Add(col, iGSortOrder.Ascending, null);
            }
            else
            {
                var it = SortObject[si];
                it.SortOrder = it.SortOrder == iGSortOrder.Ascending ? iGSortOrder.Descending : iGSortOrder.Ascending;
                if (!add) { SortObject.Clear(); SortObject.items.Add(it); }
            }
            Sort();
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var cell = CellAt(e.Location, out var row, out var col);
            if (row == null) return;
            CellDoubleClick?.Invoke(this, new iGCellDoubleClickEventArgs(row.Index, col?.index ?? -1));
            var type = cell == null ? iGCellType.Text : Eff(cell, s => s.type, iGCellType.Text);
            if (e.Button == MouseButtons.Left && row.grid == this && type != iGCellType.Check && type != iGCellType.Bool)
                BeginEdit(row, col, '\0');
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) tip.Dispose();
            base.Dispose(disposing);
        }
        #endregion
    }
}
