/*
 * Builds and applies the update editor that compares one database grid row with a dance-catalog
 * record, and sets up the two review grids that offer the same kind of update.
 * BuildInsertionEditor picks a CatalogRecord for the chosen MatchCandidate and fills a panel with
 * comparison rows, each ticked box tagged with a field name. It stores the record in the panel's
 * Tag, which is where ApplyInsertionEditor reads it back when copying ticked catalog values into
 * the row's New_* cells. ApplyCandidateToRowCells does the same record match with no UI and writes
 * every non-empty field. The review grids share the column keys Field, After and Update, which
 * HasGridUpdates and ApplyGridUpdates read before DoRowSetSync runs. All paths depend on shared
 * state: _catalogRecords, _isEn2HeLoaded, chkUpdateSource and the AppState language flags.
 */
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.Web.WebView2.Core;
using Microsoft.Web.WebView2.WinForms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using TalsaLio;

namespace AMPS4
{
    public partial class frmDanceKey : System.Windows.Forms.Form
    {
        /// <summary>
        /// Returns a panel whose height is set from the rows actually added, with the matched
        /// record (or null) in its Tag; when nothing matches, the panel holds only the heading
        /// label.
        /// </summary>
        private Panel BuildInsertionEditor(iGRow row, MatchCandidate candidate, int width)
        {
            // The height of 150 is provisional and is replaced at the end once y is known.
            var pnl = new Panel() { Width = width, Height = 150, BackColor = Color.FromArgb(250, 250, 250) };
            // Any display language other than "HEB" counts as English here and in the helpers
            // below.
            bool isEn = AppState.sDisplayLanguage != "HEB";

            // Label for additions
            var lbl = new Label()
            {
                Text = isEn ? "Updates:" : "עדכונים:",
                Font = CardFont(9, FontStyle.Bold),
                Location = new Point(10, 10),
                AutoSize = true,
                MaximumSize = new Size(width - 20, 0),
                RightToLeft = isEn ? RightToLeft.No : RightToLeft.Yes,
                TextAlign = isEn ? ContentAlignment.TopLeft : ContentAlignment.TopRight
            };
            pnl.Controls.Add(lbl);

            // Resolve matched catalog record
            CatalogRecord matchRec = null;
            // Matching runs in three tiers: an exact match on DbKey, VersionKey, IsAlt, IsTypo and
            // the name shown in the current language; then DbKey plus VersionKey; then VersionKey
            // alone. Null names compare as "". ApplyCandidateToRowCells repeats these tiers, so
            // both must change together.
            if (_catalogRecords != null)
            {
                foreach (var rec in _catalogRecords)
                {
                    if (rec.DbKey == candidate.DbKey && rec.VersionKey == candidate.VersionKey &&
                        rec.IsAlt == candidate.IsAlt && rec.IsTypo == candidate.IsTypo)
                    {
                        string recName = (isEn ? rec.EnName : rec.HeName) ?? "";
                        if (recName == (candidate.DisplayName ?? ""))
                        {
                            matchRec = rec;
                            break;
                        }
                    }
                }
                
                if (matchRec == null)
                    matchRec = _catalogRecords.FirstOrDefault(rec => rec.DbKey == candidate.DbKey && rec.VersionKey == candidate.VersionKey);
                if (matchRec == null)
                    matchRec = _catalogRecords.FirstOrDefault(rec => rec.VersionKey == candidate.VersionKey);
            }

            // y is the running top of the next comparison row: 10 top margin, plus the label's
            // wrapped height, plus 5. For example, a 15-pixel label gives y = 30, and three rows
            // later y = 120, making the panel 130 high.
            int y = 10 + lbl.GetPreferredSize(new Size(width - 20, 0)).Height + 5;
            // In hybrid mode both languages are shown; otherwise only the display language is
            // shown.
            bool showEn = isEn || AppState.bHybridLanguage;
            bool showHe = !isEn || AppState.bHybridLanguage;

            if (matchRec != null)
            {
                if (showEn)
                {
                    // Title (EN)
                    bool catalogEnLoaded = _isEn2HeLoaded;
                    string srcEn = row.Cells["Title"].Value?.ToString();
                    // When the English list is the loaded one and chkUpdateSource is unticked, the
                    // source title is passed as the catalog value, so the row shows no change.
                    string catEn = (catalogEnLoaded && !chkUpdateSource.Checked) ? srcEn : matchRec.EnName;
                    var chkT = CreateInsChk("Title", "EnName", srcEn, catEn);
                    // A returned box starts unticked and can only be ticked while chkUpdateSource
                    // is ticked; CreateInsChk returns a box only for name, type and choreographer
                    // rows that differ.
                    if (chkT != null && catalogEnLoaded) { chkT.Enabled = chkUpdateSource.Checked; chkT.Checked = false; }
                }

                if (showHe)
                {
                    // Title (HE)
                    bool catalogHeLoaded = !_isEn2HeLoaded;
                    string srcHe = row.Cells["TitleHEB"].Value?.ToString();
                    string catHe = (catalogHeLoaded && !chkUpdateSource.Checked) ? srcHe : matchRec.HeName;
                    var chkTh = CreateInsChk("שם הריקוד", "HeName", srcHe, catHe);
                    if (chkTh != null && catalogHeLoaded) { chkTh.Enabled = chkUpdateSource.Checked; chkTh.Checked = false; }
                }

                // ID_DK
                string idDk = row.Cells["IdDk"].Value?.ToString();
                // ID rows are compared as text and get a box only when they differ;
                // ApplyInsertionEditor has no case for these tags and writes the IDs from the
                // candidate regardless.
                CreateInsChk("ID_DK", "DbKey", idDk, matchRec.DbKey.ToString());
                // ID_VK
                string idVk = row.Cells["IdVk"].Value?.ToString();
                CreateInsChk("ID_VK", "New_IdVk", idVk, matchRec.VersionKey.ToString());

                if (showEn)
                {
                    // Choreographer
                    string srcC = row.Cells["Choreographer"].Value?.ToString();
                    CreateInsChk("Choreographer", "EnChoreographer", srcC, matchRec.EnChoreographer);
                    // Type
                    string srcT = row.Cells["Type"].Value?.ToString();
                    CreateInsChk("Type", "EnType", srcT, matchRec.EnType);
                }

                if (showHe)
                {
                    // Yotzer
                    string srcY = row.Cells["Yotzer"].Value?.ToString();
                    CreateInsChk("יוצר", "HeChoreographer", srcY, matchRec.HeChoreographer);
                    // Type
                    string srcTh = row.Cells["TypeHEB"].Value?.ToString();
                    CreateInsChk("סוג", "HeType", srcTh, matchRec.HeType);
                }

                // Year
                string srcYr = row.Cells["FOYear"].Value?.ToString();
                // Year is the only shared field whose label follows the display language.
                CreateInsChk(isEn ? "Year" : "שנה", "Year", srcYr, matchRec.Year);
            }

            pnl.Height = y + 10;
            // ApplyInsertionEditor reads this Tag to know which record to copy from.
            pnl.Tag = matchRec;
            return pnl;

            // ── inner function: row + checkbox factory
            CheckBox CreateInsChk(string label, string tag, string oldVal, string newVal)
            {
                // An empty catalog value, or the literal "none" in any case with surrounding
                // spaces, adds no row.
                if (string.IsNullOrEmpty(newVal)) return null;
                if (newVal.Trim().ToLower() == "none") return null;
                // A blank database value is only offered for filling when the loaded list is in
                // the other language from the display language.
                if (string.IsNullOrEmpty(oldVal))
                {
                    // missing in DB — check if it's one of the loaded lists
                    bool isEn = AppState.sDisplayLanguage != "HEB";
                    if (isEn && _isEn2HeLoaded) return null; // cannot fill blank from HE list
                    if (!isEn && !_isEn2HeLoaded) return null; // cannot fill blank from EN list
                }

                // Lays out one row across the panel width. For width 600: the row is 580 wide, the
                // old value sits at x 200 with width 80, the new value at x 290 with width 170,
                // and the box at x 564.
                void AddRow(string lbl, string l, string o, string n, bool diff)
                {
                    var r = new Panel() { Width = width - 20, Height = 28, Location = new Point(10, y) };
                    var lLbl = new Label() { Text = lbl, Font = CardFont(8, FontStyle.Bold), Location = new Point(80, 4), AutoSize = false, Width = 110, Height = 20, TextAlign = ContentAlignment.MiddleRight };
                    // A null database value is shown as "empty".
                    var lOld = new Label() { Text = o ?? "empty", Location = new Point(200, 4), AutoSize = false, Width = (width - 20) / 2 - 210, Height = 20, TextAlign = ContentAlignment.MiddleLeft, ForeColor = Color.Gray, AutoEllipsis = true };
                    // The new value is greyed when unchanged from an existing value and bold when
                    // it differs.
                    var lLine = new Label() { Text = "▶ " + (l ?? "?"), Location = new Point((width - 20) / 2, 4), AutoSize = false, Width = (width - 20) / 2 - 120, Height = 20, TextAlign = ContentAlignment.MiddleLeft, ForeColor = (!diff && o != null) ? Color.Gray : Color.Black, AutoEllipsis = true };
                    if (diff) { lLine.Font = CardFont(8, FontStyle.Bold); }
                    
                    r.Controls.Add(lLbl); r.Controls.Add(lOld); r.Controls.Add(lLine);
                    // Only a differing row gets a box added to its row panel, and
                    // ApplyInsertionEditor only looks for boxes inside those row panels.
                    if (diff)
                    {
                        var chk = new CheckBox() { Location = new Point(width - 36, 4), Size = new Size(20, 20), Checked = false, Tag = tag };
                        r.Controls.Add(chk);
                    }
                    else
                    {
                        var chk = new CheckBox() { Location = new Point(width - 36, 4), Size = new Size(20, 20), Checked = false, Tag = tag, Visible = false, Enabled = false };
                    }
                    pnl.Controls.Add(r);
                    // Each row takes 28 pixels plus a 2-pixel gap.
                    y = y + 28 + 2;
                }
                
                bool showEn = isEn || AppState.bHybridLanguage;
                bool showHe = !isEn || AppState.bHybridLanguage;
                
                // Fields of a language that is not shown are dropped even when the caller passes
                // them.
                if (!showEn && (tag == "EnName" || tag == "EnType" || tag == "EnChoreographer")) return null;
                if (!showHe && (tag == "HeName" || tag == "HeType" || tag == "HeChoreographer")) return null;

                // For language fields the before and after values depend on which list is loaded.
                // With _isEn2HeLoaded false, before is the database value, after is the catalog
                // value, and the row always counts as different. With it true, a field in the
                // loaded language shows before as empty, a field in the other language shows the
                // database value on both sides when chkUpdateSource is ticked, and the row only
                // counts as different while chkUpdateSource is ticked.
                if ((tag == "EnName" || tag == "HeName" || 
                     tag == "EnType" || tag == "HeType" || 
                     tag == "EnChoreographer" || tag == "HeChoreographer"))
                {
                    bool curIsEn = tag.StartsWith("En");
                    bool isSrcLang = (curIsEn == _isEn2HeLoaded);
                    string bVal = (_isEn2HeLoaded && isSrcLang) ? null : oldVal;
                    string aVal = (_isEn2HeLoaded && !isSrcLang && chkUpdateSource.Checked) ? oldVal : newVal;
                    bool isDiff = !_isEn2HeLoaded || chkUpdateSource.Checked;
                    AddRow(label, aVal, bVal, aVal, isDiff);
                    // Returns the box of the row just added, which is null when that row was added
                    // without one.
                    return pnl.Controls[pnl.Controls.Count - 1].Controls.OfType<CheckBox>().FirstOrDefault();
                }
                // Other fields differ by a case-insensitive compare, where null differs from any
                // text; no box is returned for them.
                AddRow(label, newVal, oldVal, newVal, string.Compare(oldVal, newVal, true) != 0);
                return null;
            }
        }
        /// <summary>
        /// Needs both the editor panel and a selected card whose Tag is a MatchCandidate. The new
        /// IDs are written even when no catalog record was matched.
        /// </summary>
        private void ApplyInsertionEditor(iGRow row)
        {
            if (_insertionEditor == null || _selectedCandidateCard == null) return;
            var candidate = _selectedCandidateCard.Tag as MatchCandidate;
            if (candidate == null) return;
            var matchRec = _insertionEditor.Tag as CatalogRecord;

            row.Cells["New_IdDk"].Value = candidate.DbKey.ToString();
            row.Cells["New_IdVk"].Value = candidate.VersionKey.ToString();

            if (matchRec != null)
            {
                // The checkboxes sit inside the per-row panels of the editor panel.
                foreach (var ctrl in _insertionEditor.Controls.OfType<Panel>().SelectMany(p => p.Controls.Cast<Control>()))
                {
                    if (ctrl is CheckBox chk && chk.Checked)
                    {
                        string t = chk.Tag?.ToString() ?? "";
                        switch (t)
                        {
                            case "EnName": row.Cells["New_Title"].Value = matchRec.EnName; break;
                            case "HeName": row.Cells["New_TitleHEB"].Value = matchRec.HeName; break;
                            case "EnChoreographer": row.Cells["New_Choreographer"].Value = matchRec.EnChoreographer; break;
                            case "HeChoreographer": row.Cells["New_Yotzer"].Value = matchRec.HeChoreographer; break;
                            // Either type tag writes both the English and Hebrew types; a name
                            // that SongType.GetSongTypeByName does not recognise is stored as "?".
                            case "EnType":
                            case "HeType":
                            {
                                string ti = matchRec.EnType;
                                if (SongType.GetSongTypeByName(ti) == null) ti = "?";
                                row.Cells["New_Type"].Value = ti;
                                
                                string th = matchRec.HeType;
                                if (SongType.GetSongTypeByName(th) == null) th = "?";
                                row.Cells["New_TypeHEB"].Value = th;
                                break;
                            }
                            case "Year": row.Cells["New_Year"].Value = matchRec.Year; break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Applies a candidate without the editor, using the same three-tier match. Unlike
        /// ApplyInsertionEditor, it writes nothing, not even the IDs, when no record matches.
        /// </summary>
        private void ApplyCandidateToRowCells(iGRow row, MatchCandidate candidate)
        {
            if (candidate == null || _catalogRecords == null) return;
            
            CatalogRecord matchRec = null;
            bool isEn = AppState.sDisplayLanguage != "HEB";
            
            foreach (var r in _catalogRecords)
            {
                if (r.DbKey == candidate.DbKey && r.VersionKey == candidate.VersionKey &&
                    r.IsAlt == candidate.IsAlt && r.IsTypo == candidate.IsTypo)
                {
                    string rName = (isEn ? r.EnName : r.HeName) ?? "";
                    if (rName == (candidate.DisplayName ?? ""))
                    {
                        matchRec = r;
                        break;
                    }
                }
            }
            
            if (matchRec == null)
                matchRec = _catalogRecords.FirstOrDefault(r => r.DbKey == candidate.DbKey && r.VersionKey == candidate.VersionKey);
            if (matchRec == null)
                matchRec = _catalogRecords.FirstOrDefault(r => r.VersionKey == candidate.VersionKey);
                
            // From here on, each field is written only when the catalog value is non-empty, so
            // existing New_* values are kept otherwise.
            if (matchRec == null) return;

            row.Cells["New_IdDk"].Value = candidate.DbKey.ToString();
            row.Cells["New_IdVk"].Value = candidate.VersionKey.ToString();
            
            if (!string.IsNullOrEmpty(matchRec.EnName)) 
            {
                // The English title is written unless English is the loaded list, in which case
                // chkUpdateSource must be ticked; the Hebrew title below follows the same rule in
                // mirror image.
                if (!_isEn2HeLoaded || chkUpdateSource.Checked)
                    row.Cells["New_Title"].Value = matchRec.EnName;
            }
            if (!string.IsNullOrEmpty(matchRec.HeName)) 
            {
                if (_isEn2HeLoaded || chkUpdateSource.Checked)
                    row.Cells["New_TitleHEB"].Value = matchRec.HeName;
            }
            
            // Choreographer: Update only if column has content
            if (!string.IsNullOrEmpty(matchRec.EnChoreographer)) 
                row.Cells["New_Choreographer"].Value = matchRec.EnChoreographer;
            if (!string.IsNullOrEmpty(matchRec.HeChoreographer)) 
                row.Cells["New_Yotzer"].Value = matchRec.HeChoreographer;
            
            // Type: Update only if column has content
            string tEn = matchRec.EnType;
            if (!string.IsNullOrEmpty(tEn))
            {
                // An unrecognised type name is stored as "?", as in ApplyInsertionEditor.
                if (SongType.GetSongTypeByName(tEn) == null) tEn = "?";
                row.Cells["New_Type"].Value = tEn;
            }
            
            string tHe = matchRec.HeType;
            if (!string.IsNullOrEmpty(tHe))
            {
                if (SongType.GetSongTypeByName(tHe) == null) tHe = "?";
                row.Cells["New_TypeHEB"].Value = tHe;
            }
            
            // Year: Update only if column has content
            if (!string.IsNullOrEmpty(matchRec.Year)) 
                row.Cells["New_Year"].Value = matchRec.Year;
        }

        /// <summary>
        /// In a mirrored right-to-left layout, the reported split position is reflected across the
        /// panel's right edge. For a panel at Left 100 with Width 300, the edge is 400, so SplitX
        /// 380 becomes 420; values below Left are raised to Left.
        /// </summary>
        private void SplitterCol_SplitterMoving(object sender, SplitterEventArgs e)
        {
            if (this.RightToLeft == System.Windows.Forms.RightToLeft.Yes && this.RightToLeftLayout)
                {
                    Control targetPanel = (sender == SplitterCol1) ? pnlColumn1 : pnlDictionary;
                    if (targetPanel != null)
                    {
                        int boundaryX = targetPanel.Left + targetPanel.Width;
                        int newSplit = 2 * boundaryX - e.SplitX;
                        if (newSplit < targetPanel.Left) newSplit = targetPanel.Left;
                        e.SplitX = newSplit;
                    }
                }
        }
        /// <summary>
        /// Splits the width, minus 20, 30/70 across the first two columns, with a floor of 50. For
        /// example, width 520 gives w 500, so the columns are 150 and 350.
        /// </summary>
        private void ResizeGridColumns(iGrid grd)
        {
            if (grd == null || grd.Cols.Count < 2) return;
            int w = grd.Width - 20;
            if (w < 50) w = 50;
            grd.Cols[0].Width = (int)Math.Round(w * 0.30);
            grd.Cols[1].Width = w - grd.Cols[0].Width;
        }

        // ── Grid helpers ──────────────────────────────────────────────────────

        private void InitializeReviewGrids()
        {
            // Rebuilds the dictionary panel from scratch: a header label, the English grid, then
            // the Hebrew grid docked at the right.
            pnlDictionary.Controls.Clear();

            lblLocalFile = new Label();
            lblLocalFile.Dock = DockStyle.Top;
            lblLocalFile.Height = 35;
            lblLocalFile.BackColor = Color.DimGray;
            lblLocalFile.ForeColor = Color.White;
            lblLocalFile.Padding = new Padding(5);
            pnlDictionary.Controls.Add(lblLocalFile);

            iGridReviewEn = new iGrid();
            iGridReviewEn.Dock = DockStyle.Fill;
            iGridReviewEn.RightToLeft = System.Windows.Forms.RightToLeft.No;
            iGridReviewEn.DefaultCol.CellStyle = IGrid1DefaultCellStyle;
            iGridReviewEn.DefaultCol.ColHdrStyle = IGrid1DefaultColHdrStyle;
            iGridReviewEn.RowHeader.Width = 18;
            InitReviewCols(iGridReviewEn);
            pnlDictionary.Controls.Add(iGridReviewEn);
            iGridReviewEn.BringToFront();

            iGridReviewHe = new iGrid();
            iGridReviewHe.Dock = DockStyle.Right;
            // The Hebrew grid starts at 55% of the panel; pnlDictionary_Resize keeps this ratio or
            // widens it.
            iGridReviewHe.Width = (int)Math.Round(pnlDictionary.Width * 0.55);
            iGridReviewHe.DefaultCol.CellStyle = IGrid1DefaultCellStyle;
            iGridReviewHe.DefaultCol.ColHdrStyle = IGrid1DefaultColHdrStyle;
            iGridReviewHe.RowHeader.Width = 18;
            InitReviewCols(iGridReviewHe);
            iGridReviewHe.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            pnlDictionary.Controls.Add(iGridReviewHe);
            iGridReviewHe.BringToFront();

            // Both grids share one pair of edit handlers, so those handlers must work out which
            // grid raised the event from the sender.
            iGridReviewEn.RequestEdit += new iGRequestEditEventHandler(iGridReviewEn_RequestEdit);
            iGridReviewHe.RequestEdit += new iGRequestEditEventHandler(iGridReviewEn_RequestEdit);
            iGridReviewEn.AfterCommitEdit += new iGAfterCommitEditEventHandler(iGridReviewEn_AfterCommitEdit);
            iGridReviewHe.AfterCommitEdit += new iGAfterCommitEditEventHandler(iGridReviewEn_AfterCommitEdit);

            pnlDictionary.Resize += new System.EventHandler(pnlDictionary_Resize);
        }

        /// <summary>
        /// In hybrid mode the Hebrew grid takes 55% of the panel (800 gives 440). In Hebrew-only
        /// mode it takes the full width. In English-only mode it is left untouched, because
        /// updateHe is false.
        /// </summary>
        private void pnlDictionary_Resize(object sender, EventArgs e)
        {
            bool isHeb = AppState.sDisplayLanguage == "HEB";
            bool isHybridMode = AppState.bHybridLanguage || !isHeb;
            bool updateHe = AppState.bHybridLanguage || isHeb;
            
            if (iGridReviewHe != null && updateHe)
            {
                if (isHybridMode)
                {
                    iGridReviewHe.Width = (int)Math.Round(pnlDictionary.Width * 0.55);
                }
                else
                {
                    iGridReviewHe.Width = pnlDictionary.Width;
                }
            }
        }

        /// <summary>
        /// Defines the columns by key; CheckGridForUpdates and ApplyGridUpdates rely on the keys
        /// Update, Field and After. Row height is copied from the main library grid.
        /// </summary>
        private void InitReviewCols(iGrid grd)
        {
            grd.Cols.Clear();
            grd.DefaultRow.Height = Publics.fMain.iGridLibrary.DefaultRow.Height;

            iGCol cField  = grd.Cols.Add("Field"); cField.Key  = "Field";  cField.Text  = ""; cField.Width = 70;
            iGCol cBefore = grd.Cols.Add("Before"); cBefore.Key = "Before"; cBefore.Text = "My Database"; cBefore.Width = 150;
            iGCol cCat    = grd.Cols.Add("Catalog"); cCat.Key = "Catalog"; cCat.Text = "Dance Catalog"; cCat.Width = 150;
            iGCol cAfter  = grd.Cols.Add("After");  cAfter.Key  = "After";  cAfter.Text  = "New Value";  cAfter.Width = 150;
            iGCol cUpd    = grd.Cols.Add("Update"); cUpd.Key   = "Update"; cUpd.Text   = "Update";    cUpd.CellStyle.Type   = iGCellType.Check;
            cUpd.CellStyle.SingleClickEdit = iGBool.True;  cUpd.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
            cUpd.CellStyle.TextAlign = iGContentAlignment.MiddleCenter; cUpd.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter;
            cUpd.Width = 50;
        }

        /// <summary>
        /// Only visible grids count. An Update cell counts as ticked when its text is "1", "True"
        /// or "Checked" in any case, or when its value is numeric and converts to 1.
        /// </summary>
        private bool CheckGridForUpdates(iGrid grd)
        {
            if (grd != null && grd.Visible)
            {
                foreach (iGRow r in grd.Rows)
                {
                    var c = r.Cells["Update"];
                    if (c.Value != null)
                    {
                        string val = c.Value.ToString();
                        if (val == "1" || string.Equals(val, "True", StringComparison.OrdinalIgnoreCase) || string.Equals(val, "Checked", StringComparison.OrdinalIgnoreCase))
                            return true;
                        // Also check numerically
                        if (Microsoft.VisualBasic.Information.IsNumeric(c.Value))
                        {
                            if (Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(c.Value) == 1) return true;
                        }
                    }
                }
            }
            return false;
        }

        private bool HasGridUpdates()
        {
            // Short-circuits, so the Hebrew grid is only scanned when the English grid has no
            // tick.
            return CheckGridForUpdates(iGridReviewEn) || CheckGridForUpdates(iGridReviewHe);
        }

        /// <summary>
        /// Copies the After value of every ticked review row into the matching New_* cell of the
        /// database row, then calls DoRowSetSync. The sync also runs when nothing is ticked, but
        /// not when the row is null.
        /// </summary>
        private void ApplyGridUpdates(iGRow row)
        {
            void applyChanges(iGrid grd)
            {
                if (grd == null || grd.Rows.Count == 0) return;
                foreach (iGRow r in grd.Rows)
                {
                    var cUpd = r.Cells["Update"];
                    bool isChecked = false;
                    if (cUpd.Value != null)
                    {
                        string val = cUpd.Value.ToString();
                        // Uses the same tick test as CheckGridForUpdates; the two must agree on
                        // what counts as ticked.
                        if (val == "1" || string.Equals(val, "True", StringComparison.OrdinalIgnoreCase) || string.Equals(val, "Checked", StringComparison.OrdinalIgnoreCase))
                            isChecked = true;
                        else if (Microsoft.VisualBasic.Information.IsNumeric(cUpd.Value) && Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(cUpd.Value) == 1)
                            isChecked = true;
                    }

                    if (isChecked)
                    {
                        // A ticked row must have a Field value, because it is converted to text
                        // without a null check.
                        string field = r.Cells["Field"].Value.ToString();
                        string after = r.Cells["After"].Value?.ToString();
                        // The first matching label wins. The choreographer and Yotzer labels come
                        // from _chor108Name and _yotzer144Name, with null treated as "", and
                        // labels that match nothing are ignored.
                        if      (field == "Title" || field == "English Title")     row.Cells["New_Title"].Value = after;
                        else if (field == "Title (Hebrew)" || field == "שם")        row.Cells["New_TitleHEB"].Value = after;
                        else if ((field ?? "") == (_chor108Name ?? ""))             row.Cells["New_Choreographer"].Value = after;
                        else if ((field ?? "") == (_yotzer144Name ?? ""))           row.Cells["New_Yotzer"].Value = after;
                        else if (field == "Type"          || field == "סוג")        row.Cells["New_Type"].Value = after;
                        else if (field == "IdDk")                                    row.Cells["New_IdDk"].Value = after;
                        else if (field == "IdVk")                                    row.Cells["New_IdVk"].Value = after;
                        else if (field == "Year"          || field == "שנה")        row.Cells["New_Year"].Value = after;
                    }
                }
            }

            if (row == null) return;
            // Only visible grids are applied, matching the visibility check in
            // CheckGridForUpdates.
            if (iGridReviewEn.Visible) applyChanges(iGridReviewEn);
            if (iGridReviewHe.Visible) applyChanges(iGridReviewHe);

            DoRowSetSync();
        }

        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes sure the base form is disposed even if disposing the
            // components throws.
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
    }
}
