// Stand-in for TenTec's iGrid control library (TenTec.Windows.iGridLib), which cannot be had: the
// drop-down list that cells edit through, the auto-filter manager (.Filtering) and the print
// manager (.Printing), with only the members that the suite's code calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;

namespace TenTec.Windows.iGridLib
{
    /// <summary>
    /// Cells edit through a drop-down list that keeps value/text items and hands the grid a
    /// ListBox. The ListBox is refilled from Items each time the grid asks for its drop-down
    /// control. A click, or Enter on a selected line, stores that item in SelectedItem and calls
    /// the grid's DropDownPicked. Text lookup first matches a whole text ignoring case, then a
    /// prefix when SearchAsType.MatchRule is StartsWith; value lookup tries Equals, then the two
    /// values' string forms. The auto-filter manager hooks header mouse-downs on the rightmost 16
    /// pixels of a header and shows a checked list of that column's distinct normal-row texts; on
    /// closing it keeps the ticked set, or drops it when every text is ticked, and hides each
    /// normal row that fails any set. The print manager spreads the visible columns over the page
    /// width in proportion to their widths and fills pages with rows; it uses a PrintPreviewDialog
    /// when the printer settings are valid, and otherwise draws 850 by 1100 bitmaps shown stacked
    /// in a form.
    /// </summary>
    public class iGDropDownListItem
    {
        public iGDropDownListItem(object value, string text) { Value = value; Text = text; }
        public object Value { get; }
        public string Text { get; }
        internal int imageIndex = -1;
    }

    public class iGDropDownListItemCollection : IEnumerable<iGDropDownListItem>
    {
        internal readonly List<iGDropDownListItem> list = new List<iGDropDownListItem>();
        public int Count => list.Count;
        public void Add(iGDropDownListItem item) => list.Add(item);
        public void Add(string text) => list.Add(new iGDropDownListItem(text, text));
        public void Add(object value, string text, int imageIndex) => list.Add(new iGDropDownListItem(value, text) { imageIndex = imageIndex });
        public IEnumerator<iGDropDownListItem> GetEnumerator() => list.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public class iGSearchAsType { internal iGSearchAsType() { } public iGMatchRule MatchRule { get; set; } }

    /// <summary>A list of value/text items; a cell that uses it shows the text of its value and edits by picking an item.</summary>
    public class iGDropDownList : IiGDropDownControl
    {
        ListBox box;
        iGrid grid;
        public iGDropDownListItemCollection Items { get; } = new iGDropDownListItemCollection();
        public ImageList ImageList { get; set; }
        public int MaxVisibleRowCount { get; set; } = 8;
        public iGSearchAsType SearchAsType { get; } = new iGSearchAsType();
        public object SelectedItem { get; set; }

        Control IiGDropDownControl.GetDropDownControl(iGrid grid, Font font, Type interfaceType)
        {
            this.grid = grid;
            if (box == null)
            {
                box = new ListBox { IntegralHeight = false, BorderStyle = BorderStyle.FixedSingle };
                box.MouseClick += (s, e) => Pick();
                box.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) Pick(); };
            }
            box.Font = font;
            box.Items.Clear();
            box.Items.AddRange(Items.list.Select(i => (object)i.Text).ToArray());
            box.SelectedIndex = Items.list.IndexOf(SelectedItem as iGDropDownListItem);
            return box;
        }

        void Pick()
        {
            if (box.SelectedIndex < 0) return;
            SelectedItem = Items.list[box.SelectedIndex];
            grid.DropDownPicked();
        }

        public object GetItemByText(string text) =>
            Items.list.Find(i => string.Equals(i.Text, text, StringComparison.CurrentCultureIgnoreCase)) ??
            (SearchAsType.MatchRule == iGMatchRule.StartsWith && !string.IsNullOrEmpty(text)
                ? Items.list.Find(i => i.Text != null && i.Text.StartsWith(text, StringComparison.CurrentCultureIgnoreCase)) : null);
        public object GetItemByValue(object value, bool firstByOrder) =>
            Items.list.Find(i => Equals(i.Value, value)) ?? Items.list.Find(i => value != null && Convert.ToString(i.Value) == Convert.ToString(value));
        public object GetItemValue(object item) => (item as iGDropDownListItem)?.Value;
        public int GetItemImageIndex(object item) => (item as iGDropDownListItem)?.imageIndex ?? -1;
        void IiGDropDownControl.OnShowing() { }
        void IiGDropDownControl.OnShow() { }
        void IiGDropDownControl.OnHide() { }
        void IiGDropDownControl.SetTextRenderingHint(System.Drawing.Text.TextRenderingHint hint) { }
        int IiGDropDownControl.Width => 0;
        int IiGDropDownControl.Height => (box?.ItemHeight ?? 16) * Math.Max(1, Math.Min(Items.Count, MaxVisibleRowCount)) + 4;
        bool IiGDropDownControl.Sizeable => false;
        bool IiGDropDownControl.CommitOnHide => false;
        bool IiGDropDownControl.AutoSubstitution => true;
        bool IiGDropDownControl.CloseButton => false;
        bool IiGDropDownControl.HideColHdrDropDown => false;
        string IiGDropDownControl.Text => (SelectedItem as iGDropDownListItem)?.Text;
    }
}

namespace TenTec.Windows.iGridLib.Filtering
{
    /// <summary>
    /// Puts a filter button in each column header of its grid; the button lists the column's texts, and
    /// only the rows whose texts are ticked in every filtered column stay visible.
    /// </summary>
    public class iGAutoFilterManager
    {
        iGrid grid;
        readonly Dictionary<iGCol, HashSet<string>> shown = new Dictionary<iGCol, HashSet<string>>();
        public event EventHandler FilterBoxClosed;

        public iGrid Grid
        {
            get => grid;
            set
            {
                if (grid != null) { grid.ColHdrMouseDown -= HeaderDown; grid.filter = null; grid.Invalidate(); }
                shown.Clear();
                grid = value;
                if (grid != null) { grid.ColHdrMouseDown += HeaderDown; grid.filter = this; grid.Invalidate(); }
            }
        }

        internal bool Filtered(iGCol col) => shown.ContainsKey(col);

        void HeaderDown(object sender, iGColHdrMouseDownEventArgs e)
        {
            var p = grid.PointToClient(Cursor.Position);
            if (e.Button != MouseButtons.Left || p.X < e.Bounds.Right - 16 || p.X >= e.Bounds.Right) return;
            e.DoDefault = false;
            var col = grid.Cols[e.ColIndex];
            var texts = grid.Rows.Where(r => r.Type == iGRowType.Normal).Select(r => r.Cells[col.Index].Text).Distinct().OrderBy(t => t).ToList();
            var list = new CheckedListBox { CheckOnClick = true, IntegralHeight = false, BorderStyle = BorderStyle.None };
            foreach (var t in texts) list.Items.Add(t, !shown.TryGetValue(col, out var set) || set.Contains(t));
            var host = new ToolStripControlHost(list) { AutoSize = false, Size = new Size(Math.Max(e.Bounds.Width, 160), Math.Min(300, texts.Count * 18 + 8)) };
            var box = new ToolStripDropDown();
            box.Items.Add(host);
            box.Closed += (s, a) =>
            {
                if (list.CheckedItems.Count == list.Items.Count) shown.Remove(col);
                else shown[col] = new HashSet<string>(list.CheckedItems.Cast<string>());
                Apply();
                FilterBoxClosed?.Invoke(this, EventArgs.Empty);
            };
            box.Show(grid, new Point(e.Bounds.Right - 16, e.Bounds.Bottom));
        }

        void Apply()
        {
            grid.BeginUpdate();
            foreach (var r in grid.Rows.Where(r => r.Type == iGRowType.Normal))
                r.Visible = shown.All(f => f.Value.Contains(r.Cells[f.Key.Index].Text));
            grid.EndUpdate();
        }
    }
}

namespace TenTec.Windows.iGridLib.Printing
{
    public class iGPrintSection { public string Text { get; set; } }
    public class iGPrintPageBand { public iGPrintSection MiddleSection { get; } = new iGPrintSection(); }

    /// <summary>Shows the grid's visible columns and rows as printed pages of a table, with a header and footer line on each page.</summary>
    public class iGPrintManager
    {
        public iGPrintPageBand PageHeader { get; } = new iGPrintPageBand();
        public iGPrintPageBand PageFooter { get; } = new iGPrintPageBand();
        public Color TreeLineColor { get; set; }

        public void PrintPreview(iGrid grid)
        {
            var cols = grid.Cols.order.Where(c => c.Visible).ToList();
            var rows = grid.Rows.Where(r => r.Visible).ToList();
            int next = 0;
            // Draws the next page's rows within the margins m; true while rows are left for another page.
            bool Page(Graphics g, Rectangle m)
            {
                var font = grid.Font;
                float lh = font.GetHeight(g) + 4, total = Math.Max(1, cols.Sum(c => c.Width)), y = m.Top;
                var center = new StringFormat { Alignment = StringAlignment.Center };
                g.DrawString(PageHeader.MiddleSection.Text ?? "", font, Brushes.Black, new RectangleF(m.Left, m.Top - 2 * lh, m.Width, lh), center);
                g.DrawString(PageFooter.MiddleSection.Text ?? "", font, Brushes.Black, new RectangleF(m.Left, m.Bottom + lh, m.Width, lh), center);
                void Line(Func<iGCol, string> text, Font f)
                {
                    float x = m.Left;
                    foreach (var c in cols)
                    {
                        float w = m.Width * c.Width / total;
                        g.DrawString(text(c), f, Brushes.Black, new RectangleF(x, y, w - 4, lh), new StringFormat(StringFormatFlags.NoWrap) { Trimming = StringTrimming.EllipsisCharacter });
                        x += w;
                    }
                    y += lh;
                    g.DrawLine(Pens.LightGray, m.Left, y - 2, m.Right, y - 2);
                }
                using (var bold = new Font(font, FontStyle.Bold)) Line(c => c.Text ?? "", bold);
                while (next < rows.Count && y + lh <= m.Bottom)
                {
                    var r = rows[next++];
                    if (r.Type == iGRowType.Normal) Line(c => r.Cells[c.Index].Text, font);
                    else Line(c => c == cols[0] ? r.RowTextCell.Text : "", font);
                }
                return next < rows.Count;
            }
            using (var doc = new PrintDocument())
            {
                if (doc.PrinterSettings.IsValid)
                {
                    doc.BeginPrint += (s, e) => next = 0;
                    doc.PrintPage += (s, e) => e.HasMorePages = Page(e.Graphics, e.MarginBounds);
                    using (var dlg = new PrintPreviewDialog { Document = doc, Width = 900, Height = 700 })
                        dlg.ShowDialog(grid.FindForm());
                    return;
                }
            }
            // Mono's preview needs an installed printer: without one the pages are drawn on letter-sized
            // images (one-inch margins, 100 to the inch), shown one under the other.
            var pages = new List<Bitmap>();
            bool more;
            do
            {
                var page = new Bitmap(850, 1100);
                using (var g = Graphics.FromImage(page))
                {
                    g.Clear(Color.White);
                    more = Page(g, new Rectangle(100, 100, 650, 900));
                }
                pages.Add(page);
            } while (more);
            using (var view = new Form { Text = "Print preview", Width = 900, Height = 700, StartPosition = FormStartPosition.CenterParent, KeyPreview = true })
            {
                view.KeyDown += (s, e) => { if (e.KeyCode == Keys.Escape) view.Close(); };
                var list = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = Color.Gray };
                foreach (var page in pages)
                    list.Controls.Add(new PictureBox { Image = page, SizeMode = PictureBoxSizeMode.AutoSize, Margin = new Padding(20) });
                view.Controls.Add(list);
                view.ShowDialog(grid.FindForm());
            }
            pages.ForEach(p => p.Dispose());
        }
    }
}
