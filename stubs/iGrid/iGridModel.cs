// Stand-in for TenTec's iGrid control library (TenTec.Windows.iGridLib), which cannot be had:
// the grid's contents — styles, column and row patterns, columns, rows, cells, the sort and group
// objects and their collections — with only the members that the suite's code calls. A style
// property left at its "not set" value (Color.Empty, NotSet, null) falls through from the cell to
// its row, then its column; the control (iGrid.cs) resolves and draws them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TenTec.Windows.iGridLib
{
    /// <summary>
    /// Columns and rows are held in lists owned by their collections. A column's Index is its place
    /// in Cols.list, while Order is its place in the separate order list, which the layout text and
    /// printing follow. A row makes each cell on first access, seeded with the column's
    /// DefaultCellValue. Row indexes are renumbered lazily, through a stale flag, after an insert
    /// anywhere but the end, a removal or a replacement; enumerating Rows walks a copy, so rows may
    /// be removed during the loop. Setters of texts, values, sizes, visibility and order call the
    /// grid's Changed, passing true for changes of size, visibility or order. Column keys are found
    /// through a cached map of the first column per key, dropped on every add or key change, with a
    /// case-insensitive scan as fallback. Layout text stores key, width, visibility, sort index and
    /// sort order for each column in display order; reading it back reorders and resizes the known
    /// columns, and re-sorts only when some column carries a sort index.
    /// </summary>
    public class iGStyleBase
    {
        Color fore, back;
        /// <summary>A cell's own style repaints the cell's grid when its colours change.</summary>
        internal Action changed;
        public Color ForeColor { get => fore; set { fore = value; changed?.Invoke(); } }
        public Color BackColor { get => back; set { back = value; changed?.Invoke(); } }
        public iGContentAlignment TextAlign { get; set; }
        public iGContentAlignment ImageAlign { get; set; }
        public ImageList ImageList { get; set; }
        public string FormatString { get; set; }
        public IFormatProvider FormatProvider { get; set; }
        internal iGStringFormatFlags? textFormatFlags;
        public iGStringFormatFlags TextFormatFlags { get => textFormatFlags ?? 0; set => textFormatFlags = value; }
        internal T Copy<T>() where T : iGStyleBase => (T)MemberwiseClone();
    }

    public class iGCellStyle : iGStyleBase
    {
        public iGCellStyle() { }
        public iGCellStyle(bool isDefault) { }
        public iGBool ReadOnly { get; set; }
        public iGBool SingleClickEdit { get; set; }
        public IiGDropDownControl DropDownControl { get; set; }
        internal iGCustomDrawFlags? customDraw;
        internal iGCellType? type;
        internal iGCellTypeFlags? typeFlags;
        internal iGCellFlags? flags;
        public iGCustomDrawFlags CustomDrawFlags { get => customDraw ?? 0; set => customDraw = value; }
        public iGCellType Type { get => type ?? iGCellType.Text; set => type = value; }
        public iGCellTypeFlags TypeFlags { get => typeFlags ?? 0; set => typeFlags = value; }
        public iGCellFlags Flags { get => flags ?? 0; set => flags = value; }
    }

    public class iGColHdrStyle : iGStyleBase
    {
        public iGColHdrStyle() { }
        public iGColHdrStyle(bool isDefault) { }
        public iGColHdrFlags Flags { get; set; }
        public iGBool SortInfoVisible { get; set; }
    }

    public class iGPenStyle
    {
        public iGPenStyle() { }
        public iGPenStyle(Color color, int width, System.Drawing.Drawing2D.DashStyle dashStyle) { Color = color; }
        public Color Color { get; set; } = Color.FromArgb(224, 224, 224);
        public bool Visible { get; set; } = true;
    }

    public class iGColPattern
    {
        public iGCellStyle CellStyle { get; set; } = new iGCellStyle();
        public iGColHdrStyle ColHdrStyle { get; set; } = new iGColHdrStyle();
        public bool AllowSizing { get; set; } = true;
        public bool Visible { get; set; } = true;
    }

    public class iGRowPattern
    {
        public int Height { get; set; } = 18;
        public int NormalCellHeight { get; set; } = -1;
    }

    public class iGHeader
    {
        internal iGHeader() { }
        public int Height { get; set; } = 20;
        public bool Visible { get; set; } = true;
        public bool AllowPress { get; set; } = true;
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public iGPenStyle HGridLinesStyle { get; set; } = new iGPenStyle(SystemColors.ControlDark, 1, 0);
        public iGPenStyle VGridLinesStyle { get; set; } = new iGPenStyle(SystemColors.ControlDark, 1, 0);
    }

    public class iGRowHeader
    {
        internal iGRowHeader() { }
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 12;
    }

    public class iGGridLines
    {
        internal iGGridLines() { }
        public iGGridLinesMode Mode { get; set; } = iGGridLinesMode.Grid;
        public iGPenStyle Horizontal { get; set; } = new iGPenStyle();
        internal readonly iGPenStyle Vertical = new iGPenStyle();
    }

    public class iGFrozenArea { internal iGFrozenArea() { } public int ColCount { get; set; } }
    public class iGScrollBarSettings { internal iGScrollBarSettings() { } public double Opacity { get; set; } = 1; }

    /// <summary>The strip above the header into which column headers are dragged to group rows.</summary>
    public class iGGroupBox
    {
        readonly iGrid grid;
        bool visible;
        internal iGGroupBox(iGrid g) { grid = g; }
        public int Height => visible ? 32 : 0;
        public bool Visible { get => visible; set { visible = value; grid.Changed(true); } }
    }

    public class iGScrollBar
    {
        internal readonly ScrollBar bar;
        internal iGScrollBar(ScrollBar b) { bar = b; }
        public int Value { get => bar.Value; set => bar.Value = Math.Max(bar.Minimum, Math.Min(value, Math.Max(bar.Minimum, bar.Maximum - bar.LargeChange + 1))); }
        public int Minimum => bar.Minimum;
        public int Maximum => bar.Maximum;
        public int SmallChange => bar.SmallChange;
        public int Height => bar.Height;
        public bool Visible => bar.Visible;
        public iGScrollBarVisibility Visibility { get; set; }
    }

    public class iGCol
    {
        internal iGrid grid;
        internal int index;
        string text;
        bool visible = true;
        int width = 100;
        internal int x, w;   // position and drawn width, set by the grid's layout
        internal iGCol(iGrid g) { grid = g; }
        string key;
        public string Key { get => key; set { key = value; grid.Cols.keys = null; } }
        public string Text { get => text; set { text = value; grid.Changed(false); } }
        public bool Visible { get => visible; set { visible = value; grid.Changed(true); } }
        public int Width
        {
            get => width;
            set { width = Math.Max(Math.Max(MinWidth, value), 0); if (MaxWidth > 0) width = Math.Min(width, MaxWidth); grid.Changed(true); }
        }
        public int MinWidth { get; set; }
        public int MaxWidth { get; set; }
        public int Index => index;
        public int Order
        {
            get => grid.Cols.order.IndexOf(this);
            set { var o = grid.Cols.order; o.Remove(this); o.Insert(Math.Max(0, Math.Min(value, o.Count)), this); grid.Changed(true); }
        }
        public iGCellStyle CellStyle { get; set; }
        public iGColHdrStyle ColHdrStyle { get; set; }
        public object DefaultCellValue { get; set; }
        public int ImageIndex { get; set; } = -1;
        public bool AllowSizing { get; set; } = true;
        public bool AllowMoving { get; set; } = true;
        public bool AllowGrouping { get; set; } = true;
        public bool ShowWhenGrouped { get; set; } = true;
        public bool IncludeInSelect { get; set; } = true;
        public iGSortType SortType { get; set; } = iGSortType.ByValue;
        public int SortIndex => grid.SortObject.items.FindIndex(s => s.col == this);

        /// <summary>Widens or narrows the column to its header text and the texts of its visible cells.</summary>
        public void AutoWidth()
        {
            using (var g = grid.CreateGraphics())
            {
                float max = g.MeasureString(Text ?? "", grid.Font).Width + (SortIndex >= 0 ? 14 : 0);
                foreach (var r in grid.Rows.list)
                    if (r.Visible && r.Type == iGRowType.Normal && index < r.cells.Count && r.cells[index] != null)
                    {
                        var c = r.cells[index];
                        max = Math.Max(max, g.MeasureString(c.Text, grid.EffFont(c)).Width + (grid.CellImage(c) != null ? 18 : 0));
                    }
                Width = (int)Math.Ceiling(max) + 8;
            }
        }
    }

    public class iGRow
    {
        internal iGrid grid;
        internal int index;
        internal readonly List<iGCell> cells = new List<iGCell>();
        internal iGCell rowText;
        internal int y;      // top in the scrolled contents, set by the grid's layout
        bool visible = true, selected;
        int height;
        internal iGRow(iGrid g, iGRowType type)
        {
            grid = g; Type = type;
            var p = type == iGRowType.Normal ? g.DefaultRow : g.DefaultAutoGroupRow;
            height = p.Height; NormalCellHeight = p.NormalCellHeight;
        }
        public iGrid Grid => grid;
        public int Index { get { grid?.Rows.Reindex(); return index; } }
        public iGRowType Type { get; internal set; }
        public int Level { get; set; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public iGCellStyle CellStyle { get; set; } = new iGCellStyle();
        public iGRowCellCollection Cells => new iGRowCellCollection(this);
        public iGCell RowTextCell => rowText ?? (rowText = new iGCell(this, null));
        public int Height { get => height; set { height = value; grid?.Changed(true); } }
        public int NormalCellHeight { get; set; }
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; if (!value) Selected = false; grid?.Changed(true); } }
        public bool Selected
        {
            get => selected;
            set { if (selected == value) return; SetSelected(value); grid?.OnSelectionChanged(EventArgs.Empty); }
        }
        internal void SetSelected(bool value) { selected = value; grid?.Changed(false); }
        public int Y => grid.RowClientY(this);
        public Rectangle Bounds => new Rectangle(grid.CellsAreaBounds.X, Y, grid.CellsAreaBounds.Width, height);
        public void EnsureVisible() => grid.EnsureVisible(this);
        internal iGCell Cell(iGCol col)
        {
            if (col == null) return RowTextCell;
            while (cells.Count <= col.index) cells.Add(null);
            return cells[col.index] ?? (cells[col.index] = new iGCell(this, col) { value = col.DefaultCellValue });
        }
    }

    public class iGCell
    {
        internal readonly iGRow row;
        internal readonly iGCol col;   // null for the row text cell
        internal object value;
        iGCellStyle style;
        internal iGCell(iGRow r, iGCol c) { row = r; col = c; }
        public object Value { get => value; set { this.value = value; row.grid?.Changed(false); } }
        public string Text => row.grid.CellText(this);
        public object AuxValue { get; set; }
        public Type ValueType { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int RowIndex => row.Index;
        internal int ColIndex => col?.index ?? -1;
        public string ColKey => col?.Key;
        /// <summary>The cell's own style; its settings win over the row's and the column's.</summary>
        public iGCellStyle Style => style ?? (style = new iGCellStyle { changed = () => row.grid?.Changed(false) });
        internal iGCellStyle OwnStyle => style;
        public Color BackColor { get => style?.BackColor ?? Color.Empty; set => Style.BackColor = value; }
        public Color ForeColor { get => style?.ForeColor ?? Color.Empty; set => Style.ForeColor = value; }
        public iGContentAlignment TextAlign { get => Style.TextAlign; set => Style.TextAlign = value; }
        public iGContentAlignment ImageAlign { get => Style.ImageAlign; set => Style.ImageAlign = value; }
        public ImageList ImageList { get => style?.ImageList; set => Style.ImageList = value; }
        public iGBool ReadOnly { get => Style.ReadOnly; set => Style.ReadOnly = value; }
        public iGCustomDrawFlags CustomDrawFlags { get => Style.CustomDrawFlags; set => Style.CustomDrawFlags = value; }
        public iGCellTypeFlags TypeFlags { get => Style.TypeFlags; set => Style.TypeFlags = value; }
        public iGCellFlags Flags { get => Style.Flags; set => Style.Flags = value; }
        public IiGDropDownControl DropDownControl { get => Style.DropDownControl; set => Style.DropDownControl = value; }
        public string FormatString { get => Style.FormatString; set => Style.FormatString = value; }
        public IFormatProvider FormatProvider { get => Style.FormatProvider; set => Style.FormatProvider = value; }
        public Font EffectiveFont => row.grid.EffFont(this);
        public Rectangle TextBounds => row.grid.CellBounds(this);
    }

    public class iGColCollection : IEnumerable<iGCol>
    {
        readonly iGrid grid;
        internal readonly List<iGCol> list = new List<iGCol>();
        internal readonly List<iGCol> order = new List<iGCol>();
        internal iGColCollection(iGrid g) { grid = g; }
        public int Count => list.Count;
        public iGCol this[int index] => list[index];
        public iGCol this[string key] => Find(key) ?? throw new ArgumentException("No column has the key " + key);
        internal Dictionary<string, iGCol> keys;   // first column of each key, rebuilt after a change
        internal iGCol Find(string key)
        {
            if (keys == null)
            {
                keys = new Dictionary<string, iGCol>();
                foreach (var c in list) if (c.Key != null && !keys.ContainsKey(c.Key)) keys[c.Key] = c;
            }
            return key != null && keys.TryGetValue(key, out var col) ? col : list.Find(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        }
        public bool KeyExists(string key) => Find(key) != null;
        public iGCol Add() => Add(null, null);
        public iGCol Add(string key) => Add(key, key);
        public iGCol Add(string key, string text)
        {
            var p = grid.DefaultCol;
            var c = new iGCol(grid)
            {
                index = list.Count, Key = key, CellStyle = p.CellStyle.Copy<iGCellStyle>(),
                ColHdrStyle = p.ColHdrStyle.Copy<iGColHdrStyle>(), AllowSizing = p.AllowSizing
            };
            c.Text = text;
            list.Add(c); order.Add(c);
            keys = null;
            grid.Changed(true);
            return c;
        }
        public void AddRange(int count) { for (int i = 0; i < count; i++) Add(); }
        public void Clear()
        {
            grid.EndEditing(false);
            list.Clear(); order.Clear(); keys = null;
            grid.SortObject.items.Clear(); grid.GroupObject.items.Clear();
            foreach (var r in grid.Rows.list) r.cells.Clear();
            grid.Changed(true);
        }
        public IEnumerator<iGCol> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public class iGRowCollection : IEnumerable<iGRow>
    {
        readonly iGrid grid;
        internal readonly List<iGRow> list = new List<iGRow>();
        bool stale;
        internal iGRowCollection(iGrid g) { grid = g; }
        internal void Reindex() { if (!stale) return; for (int i = 0; i < list.Count; i++) list[i].index = i; stale = false; }
        public int Count => list.Count;
        public iGRow this[int index] => list[index];
        public iGRow this[string key] => list.Find(r => r.Key == key) ?? throw new ArgumentException("No row has the key " + key);
        public bool KeyExists(string key) => list.Exists(r => r.Key == key);
        public iGRow Add() => Insert(list.Count);
        public void AddRange(int count) { for (int i = 0; i < count; i++) Insert(list.Count); }
        public iGRow Insert(int index) => Insert(index, iGRowType.Normal);
        internal iGRow Insert(int index, iGRowType type)
        {
            var r = new iGRow(grid, type);
            list.Insert(index, r);
            r.index = index; stale = index < list.Count - 1;
            grid.Changed(true);
            return r;
        }
        public void RemoveAt(int index) => RemoveRange(index, 1);
        public void RemoveRange(int index, int count)
        {
            if (count <= 0) return;
            var removed = list.GetRange(index, count);
            grid.EndEditing(false);
            list.RemoveRange(index, count);
            stale = true;
            foreach (var r in removed) r.grid = null;
            grid.RowsRemoved(removed, index);
        }
        public void Clear() { if (list.Count > 0) RemoveRange(0, list.Count); }
        /// <summary>The row drawn at client coordinate y, with its top and height; null between rows or outside them.</summary>
        public iGRow FromY(int y, out int rowY, out int height)
        {
            var r = grid.RowAtY(y);
            rowY = r?.Y ?? 0; height = r?.Height ?? 0;
            return r;
        }
        internal void Replace(List<iGRow> rows) { list.Clear(); list.AddRange(rows); stale = true; grid.Changed(true); }
        public IEnumerator<iGRow> GetEnumerator() => list.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class iGRowCellCollection
    {
        readonly iGRow row;
        internal iGRowCellCollection(iGRow r) { row = r; }
        public int Count => row.grid.Cols.Count;
        public iGCell this[int colIndex] => row.Cell(colIndex < 0 ? null : row.grid.Cols[colIndex]);
        public iGCell this[string colKey] => row.Cell(row.grid.Cols[colKey]);
    }

    public class iGCellCollection
    {
        readonly iGrid grid;
        internal iGCellCollection(iGrid g) { grid = g; }
        public iGCell this[int rowIndex, int colIndex] => grid.Rows[rowIndex].Cells[colIndex];
        public iGCell this[int rowIndex, string colKey] => grid.Rows[rowIndex].Cells[colKey];
        public iGCell this[string rowKey, string colKey] => grid.Rows[rowKey].Cells[colKey];
    }

    public class iGSelectedRowsCollection : IEnumerable<iGRow>
    {
        readonly List<iGRow> rows;
        internal iGSelectedRowsCollection(iGrid g) { rows = g.Rows.list.FindAll(r => r.Selected); }
        public int Count => rows.Count;
        public iGRow this[int index] => rows[index];
        public IEnumerator<iGRow> GetEnumerator() => rows.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => rows.GetEnumerator();
    }

    public class iGSortItem
    {
        internal iGCol col;
        public iGSortOrder SortOrder { get; set; }
        internal iGSortType? type;
    }

    /// <summary>The columns the rows are sorted (or grouped) by, first to last.</summary>
    public class iGSortObject
    {
        readonly iGrid grid;
        internal readonly List<iGSortItem> items = new List<iGSortItem>();
        internal iGSortObject(iGrid g) { grid = g; }
        public int Count => items.Count;
        public iGSortItem this[int index] => items[index];
        public void Clear() => items.Clear();
        public void Add(int colIndex) => Add(grid.Cols[colIndex], iGSortOrder.Ascending, null);
        public void Add(string colKey) => Add(grid.Cols[colKey], iGSortOrder.Ascending, null);
        public void Add(string colKey, iGSortOrder order, iGSortType type) => Add(grid.Cols[colKey], order, type);
        internal void Add(iGCol col, iGSortOrder order, iGSortType? type) => items.Add(new iGSortItem { col = col, SortOrder = order, type = type });
    }

    /// <summary>The grid's columns, widths, order and sort as text, to be saved and given back later.</summary>
    public class iGLayout
    {
        readonly iGrid grid;
        internal iGLayout(iGrid g) { grid = g; }
        public string Text
        {
            get => string.Join("|", grid.Cols.order.Select(c => $"{c.Key};{c.Width};{c.Visible};{c.SortIndex};" +
                (c.SortIndex >= 0 ? grid.SortObject[c.SortIndex].SortOrder : 0)));
            set
            {
                var parts = (value ?? "").Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries).Select(p => p.Split(';'))
                    .Where(p => p.Length == 5 && grid.Cols.KeyExists(p[0])).ToList();
                var sorts = new SortedDictionary<int, iGSortItem>();
                for (int i = 0; i < parts.Count; i++)
                {
                    var c = grid.Cols[parts[i][0]];
                    c.Order = i; c.Width = int.Parse(parts[i][1]); c.Visible = bool.Parse(parts[i][2]);
                    if (int.Parse(parts[i][3]) >= 0)
                        sorts[int.Parse(parts[i][3])] = new iGSortItem { col = c, SortOrder = (iGSortOrder)Enum.Parse(typeof(iGSortOrder), parts[i][4]) };
                }
                if (sorts.Count == 0) return;
                grid.SortObject.Clear(); grid.SortObject.items.AddRange(sorts.Values);
                grid.Sort();
            }
        }
    }
}
