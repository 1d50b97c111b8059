/*
 * Shows the catalog records that belong to the candidate versions and lets the user pick one,
 * reporting the outcome through DialogResult and the two key properties. Load sets the localized
 * texts, lays out the name, alternate-name and metadata labels, and restores the last window
 * position before BuildGrid fills the grid. BuildGrid keeps only records whose VersionKey appears
 * among the candidates, then sorts, indents and colours them. Each button closes the form with its
 * own DialogResult: OK with keys for a selection, Cancel for Back or Escape, No, Ignore and Abort.
 * The static _lastLocation is shared by every instance, so each dialog reopens where the previous
 * one closed.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Collections.Generic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmResolveGrid : Form
    {
        private readonly string _localName;
        private readonly string _localAltName;
        private readonly string _localMetadata;
        private readonly List<MatchCandidate> _candidates;
        private readonly List<CatalogRecord> _catalogRecords;

        /// <summary>
        /// Static, so it survives between dialogs: written on FormClosed and read on Load. Null
        /// until the first instance has closed.
        /// </summary>
        private static Point? _lastLocation = null;
        /// <summary>
        /// Set only when a record is chosen (double-click or Select) together with
        /// SelectedVersionKey. On any other result it keeps its default of 0 or whatever the caller
        /// assigned.
        /// </summary>
        public int SelectedDbKey { get; set; }
        public int SelectedVersionKey { get; set; }

        /// <summary>
        /// BuildGrid enumerates both candidates and catalogRecords, so neither may be null. Only
        /// the VersionKey of each candidate is used.
        /// </summary>
        public frmResolveGrid(string localName, string localAltName, string localMetadata, List<MatchCandidate> candidates, List<CatalogRecord> catalogRecords)
        {
            InitializeComponent();
            _localName = localName;
            _localAltName = localAltName;
            _localMetadata = localMetadata;
            _candidates = candidates;
            _catalogRecords = catalogRecords;

            // Any language value other than "HEB" is treated as left-to-right.
            bool isLTR = AppState.sDisplayLanguage != "HEB";
            RightToLeft = isLTR ? RightToLeft.No : RightToLeft.Yes;
            RightToLeftLayout = !isLTR;
        }

        private void frmResolveGrid_Load(object sender, EventArgs e)
        {
            bool isLTR = AppState.sDisplayLanguage != "HEB";
            Text = isLTR ? "Resolve Match - All Options" : "פתרון התנגשות - כל האפשרויות";
            lblTitle.Text = isLTR ? "Select Version/Alias" : "בחר גרסה/כינוי";
            btnSelect.Text = isLTR ? "Select" : "בחר";
            btnBack.Text = isLTR ? "Back" : "חזור";
            btnNotADance.Text = isLTR ? "Not a Dance" : "זה לא ריקוד";
            btnSkip.Text = isLTR ? "Skip" : "דלג";
            btnSearchCatalog.Text = isLTR ? "Search Catalog" : "חפש בקטלוג";
            
            // With the designer's 650-pixel client width this gives (650 - 40) / 2 = 305 pixels
            // for each of the two name labels.
            int halfWidth = (ClientSize.Width - 40) / 2;
            lblContextName.AutoSize = false;
            lblContextName.Width = halfWidth;
            lblContextName.RightToLeft = isLTR ? RightToLeft.No : RightToLeft.Yes;
            lblContextName.Text = _localName;

            // The alternate-name label sits to the right of the name in left-to-right mode (x = 20
            // + 305 = 325) and at x = 20 in Hebrew mode. Its RightToLeft is the opposite of the
            // name label's. It stays empty unless hybrid language mode is on.
            Label lblContextAlt = new Label()
            {
                AutoSize = false,
                Width = halfWidth,
                Location = new System.Drawing.Point(isLTR ? 20 + lblContextName.Width : 20, lblContextName.Top),
                RightToLeft = isLTR ? RightToLeft.Yes : RightToLeft.No,
                Font = new Font("Segoe UI", 11F, FontStyle.Regular),
                ForeColor = Color.FromArgb(80, 80, 80),
                Text = AppState.bHybridLanguage ? _localAltName : ""
            };
            // In Hebrew mode the name label moves to x = 325, so the two labels swap sides.
            if (!isLTR)
            {
                lblContextName.Location = new System.Drawing.Point(20 + lblContextAlt.Width, lblContextName.Top);
            }
            Controls.Add(lblContextAlt);

            lblContextChor.AutoSize = false;
            lblContextChor.Width = ClientSize.Width - 40;
            lblContextChor.RightToLeft = isLTR ? RightToLeft.No : RightToLeft.Yes;
            lblContextChor.Text = _localMetadata;
            
            // With no metadata the label is hidden rather than left blank.
            if (string.IsNullOrEmpty(_localMetadata))
            {
                lblContextChor.Visible = false;
            }

            btnSelect.Text = isLTR ? "Select" : "בחר";
            btnBack.Text = isLTR ? "Back" : "חזור";

            // StartPosition must be switched to Manual first, otherwise CenterParent would
            // override the restored Location.
            if (_lastLocation.HasValue)
            {
                StartPosition = FormStartPosition.Manual;
                Location = _lastLocation.Value;
            }

            // Escape now triggers Back, which closes the form with Cancel.
            CancelButton = btnBack;

            iGridOptions.RowMode = true;
            BuildGrid();
        }

        private void frmResolveGrid_FormClosed(object sender, FormClosedEventArgs e)
        {
            _lastLocation = Location;
        }

        private void BuildGrid()
        {
            // Both rows and columns are cleared, so every call rebuilds the grid from scratch
            // inside one BeginUpdate/EndUpdate batch.
            iGridOptions.BeginUpdate();
            iGridOptions.Rows.Clear();
            iGridOptions.Cols.Clear();

            bool isLTR = AppState.sDisplayLanguage != "HEB";
            bool isHybrid = AppState.bHybridLanguage;

            iGContentAlignment leftAlign = iGContentAlignment.MiddleLeft;
            // In hybrid mode separate English and Hebrew columns are shown. The pair in the
            // display language comes first: Hebrew columns lead when the language is "HEB".
            if (isHybrid)
            {
                if (!isLTR)
                {
                    var colHeName = iGridOptions.Cols.Add("HeName", "שם");
                    var colEnName = iGridOptions.Cols.Add("EnName", "Name");
                    var colHeChor = iGridOptions.Cols.Add("HeChoreographer", "יוצר");
                    var colEnChor = iGridOptions.Cols.Add("EnChoreographer", "Choreographer");

                    colHeName.Width = 140;
                    colHeName.CellStyle.TextAlign = leftAlign;
                    colEnName.Width = 140;
                    colEnName.CellStyle.TextAlign = leftAlign;
                    colHeChor.Width = 110;
                    colHeChor.CellStyle.TextAlign = leftAlign;
                    colEnChor.Width = 110;
                    colEnChor.CellStyle.TextAlign = leftAlign;
                }
                else
                {
                    var colEnName = iGridOptions.Cols.Add("EnName", "Name");
                    var colHeName = iGridOptions.Cols.Add("HeName", "שם");
                    var colEnChor = iGridOptions.Cols.Add("EnChoreographer", "Choreographer");
                    var colHeChor = iGridOptions.Cols.Add("HeChoreographer", "יוצר");

                    colEnName.Width = 140;
                    colEnName.CellStyle.TextAlign = leftAlign;
                    colHeName.Width = 140;
                    colHeName.CellStyle.TextAlign = leftAlign;
                    colEnChor.Width = 110;
                    colEnChor.CellStyle.TextAlign = leftAlign;
                    colHeChor.Width = 110;
                    colHeChor.CellStyle.TextAlign = leftAlign;
                }
            }
            else
            {
                // In non-hybrid mode single Name and Choreographer columns are filled through
                // GetDualLangText.
                var colName = iGridOptions.Cols.Add("Name", isLTR ? "Name" : "שם");
                colName.Width = 180;
                colName.CellStyle.TextAlign = leftAlign;

                var colChor = iGridOptions.Cols.Add("Choreographer", isLTR ? "Choreographer" : "יוצר");
                colChor.Width = 120;
                colChor.CellStyle.TextAlign = leftAlign;
            }

            var colYear = iGridOptions.Cols.Add("Year", isLTR ? "Year" : "שנה");
            colYear.Width = 50;
            colYear.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;

            var colType = iGridOptions.Cols.Add("Type", isLTR ? "Type" : "סוג");
            colType.Width = 70;
            colType.CellStyle.TextAlign = leftAlign;

            var colDbKey = iGridOptions.Cols.Add("DbKey", "DK");
            colDbKey.Width = 50;
            colDbKey.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;

            var colVk = iGridOptions.Cols.Add("VersionKey", "VK");
            colVk.Width = 50;
            colVk.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;

            // The HashSet collapses duplicate version keys. A record is kept only if its
            // VersionKey matches at least one candidate.
            var validVersionKeys = new HashSet<int>(_candidates.Select(c => c.VersionKey));
            var validRecords = _catalogRecords.Where(r => validVersionKeys.Contains(r.VersionKey)).ToList();

            // Sort order: VersionKey ascending, then the group header (DbKey equal to VersionKey)
            // first, then DbKey ascending, then plain before alt before typo. Example within
            // VersionKey 5: (DK 7, alt), (DK 5, plain), (DK 7, plain) become DK 5 plain, DK 7
            // plain, DK 7 alt.
            validRecords.Sort((a, b) =>
            {
                if (a.VersionKey != b.VersionKey) return a.VersionKey.CompareTo(b.VersionKey);
                
                bool aIsGroup = a.DbKey == a.VersionKey;
                bool bIsGroup = b.DbKey == b.VersionKey;
                if (aIsGroup && !bIsGroup) return -1;
                if (!aIsGroup && bIsGroup) return 1;
                
                if (a.DbKey != b.DbKey) return a.DbKey.CompareTo(b.DbKey);

                // IsAlt is tested before IsTypo, so a record flagged as both weighs 1, like an
                // alt.
                int aTypeWeight = a.IsAlt ? 1 : (a.IsTypo ? 2 : 0);
                int bTypeWeight = b.IsAlt ? 1 : (b.IsTypo ? 2 : 0);
                return aTypeWeight.CompareTo(bTypeWeight);
            });

            iGridOptions.TreeLines.Visible = false;

            foreach (var r in validRecords)
            {
                var row = iGridOptions.Rows.Add();
                // The record is kept in Tag so the double-click and Select handlers can read its
                // keys back.
                row.Tag = r;

                // Levels: a plain header is 0, an alt or typo header is 1, a plain child is 1, and
                // an alt or typo child is 2.
                int level = 0;
                if (r.DbKey == r.VersionKey) // Version/Group Header
                {
                    level = (!r.IsAlt && !r.IsTypo) ? 0 : 1;
                }
                else // Alias/Typo row (Child of the version)
                {
                    level = (!r.IsAlt && !r.IsTypo) ? 1 : 2; 
                }
                row.Level = level;

                if (isHybrid)
                {
                    row.Cells["EnName"].Value = r.EnName ?? "";
                    row.Cells["HeName"].Value = r.HeName ?? "";
                    row.Cells["EnChoreographer"].Value = r.EnChoreographer ?? "";
                    row.Cells["HeChoreographer"].Value = r.HeChoreographer ?? "";
                }
                else
                {
                    row.Cells["Name"].Value = GetDualLangText(r.EnName, r.HeName);
                    row.Cells["Choreographer"].Value = GetDualLangText(r.EnChoreographer, r.HeChoreographer);
                }

                row.Cells["Year"].Value = r.Year ?? "";
                row.Cells["Type"].Value = (isLTR ? r.EnType : r.HeType) ?? "";
                row.Cells["DbKey"].Value = r.DbKey;
                row.Cells["VersionKey"].Value = r.VersionKey;

                // Colour precedence: typo red, then alt dark green, then a non-header row blue,
                // otherwise black. The colour is applied to every column of the row.
                Color c = Color.Black;
                if (r.IsTypo) c = Color.Red;
                else if (r.IsAlt) c = Color.DarkGreen;
                else if (r.VersionKey != r.DbKey) c = Color.Blue;

                for (int i = 0; i < iGridOptions.Cols.Count; i++)
                {
                    row.Cells[i].ForeColor = c;
                }
            }

            iGridOptions.EndUpdate();
            iGridOptions.AutoResizeCols = true;
        }

        /// <summary>
        /// Both inputs are trimmed and null becomes empty. Without hybrid mode it returns the
        /// display-language text, falling back to the other language when that text is empty. In
        /// hybrid mode it combines both, display language first, e.g. en "Hora" and he "הורה" give
        /// "Hora (הורה)" when the language is not Hebrew. BuildGrid calls it only in non-hybrid
        /// mode.
        /// </summary>
        private string GetDualLangText(string enText, string heText)
        {
            string en = (enText ?? "").Trim();
            string he = (heText ?? "").Trim();
            
            if (!AppState.bHybridLanguage)
            {
                return AppState.sDisplayLanguage == "HEB" 
                    ? (string.IsNullOrEmpty(he) ? en : he) 
                    : (string.IsNullOrEmpty(en) ? he : en);
            }

            if (AppState.sDisplayLanguage != "HEB")
            {
                if (string.IsNullOrEmpty(he)) return en;
                if (string.IsNullOrEmpty(en)) return he;
                return $"{en} ({he})";
            }
            else
            {
                if (string.IsNullOrEmpty(en)) return he;
                if (string.IsNullOrEmpty(he)) return en;
                return $"{he} ({en})";
            }
        }

        private void iGridOptions_CellDoubleClick(object sender, iGCellDoubleClickEventArgs e)
        {
            // A negative row index, which is not a data row, is ignored.
            if (e.RowIndex < 0) return;
            var r = iGridOptions.Rows[e.RowIndex].Tag as CatalogRecord;
            if (r != null)
            {
                // Both keys are stored before the result is set, so the caller can read them once
                // the dialog returns OK.
                SelectedDbKey = r.DbKey;
                SelectedVersionKey = r.VersionKey;
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        private void btnSelect_Click(object sender, EventArgs e)
        {
            // With no current row, or a row without a CatalogRecord tag, the click does nothing
            // and the form stays open.
            if (iGridOptions.CurRow == null) return;
            var r = iGridOptions.CurRow.Tag as CatalogRecord;
            if (r != null)
            {
                SelectedDbKey = r.DbKey;
                SelectedVersionKey = r.VersionKey;
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // Cancel is also what Escape produces through CancelButton.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void btnNotADance_Click(object sender, EventArgs e)
        {
            // No is the result the caller receives for "Not a Dance".
            DialogResult = DialogResult.No;
            Close();
        }

        private void btnSkip_Click(object sender, EventArgs e)
        {
            // Ignore is the result for Skip. The key properties are left unchanged.
            DialogResult = DialogResult.Ignore;
            Close();
        }

        private void btnSearchCatalog_Click(object sender, EventArgs e)
        {
            // Abort is the result for Search Catalog.
            DialogResult = DialogResult.Abort;
            Close();
        }
    }
}
