/*
 * Drives the per-track review step of dance-key matching: it reads the English and Hebrew review
 * grids to decide which proposed field values apply, and limits which grid cells can be edited. It
 * also handles the Ignore, Skip, Lookup, Not-a-Dance and Save buttons for the current row of
 * iGridTracks, then rebuilds the right-hand state panel for that row. Every review action edits
 * the current row's cells and keeps _multiMatchCandidates in step, because that dictionary is
 * keyed by row index. Each action then calls MoveToNextVisibleRow. Shared flags _isEn2HeLoaded,
 * chkUpdateSource, _bulkSaving and _scanRunning steer what is editable, applied or allowed to
 * start.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmDanceKey : Form
    {
        /// <summary>
        /// Finds the first English-grid row whose Field matches case-insensitively and returns that
        /// row's Update checkbox. The Hebrew grid is consulted only if the English grid is hidden
        /// or has no matching row. Both grids are ignored while _bulkSaving is set. Example: for
        /// "Year" with only the Hebrew grid visible, a row labelled with the Hebrew word for year
        /// decides the result.
        /// </summary>
        private bool IsReviewFieldChecked(string fieldName)
        {
            if (iGridReviewEn.Visible && !_bulkSaving)
            {
                foreach (iGRow row in iGridReviewEn.Rows)
                {
                    if (string.Equals(row.Cells["Field"].Value?.ToString(), fieldName, System.StringComparison.OrdinalIgnoreCase))
                        return IsCheckboxChecked(row.Cells["Update"]);
                }
            }
            if (iGridReviewHe.Visible && !_bulkSaving)
            {
                foreach (iGRow row in iGridReviewHe.Rows)
                {
                    var fld = row.Cells["Field"].Value?.ToString();
                    if (string.Equals(fld, fieldName, System.StringComparison.OrdinalIgnoreCase))
                        return IsCheckboxChecked(row.Cells["Update"]);
                    // These aliases compare exactly (case-sensitive), unlike the case-insensitive
                    // match above, and they map the Hebrew grid's labels onto the canonical
                    // English field names.
                    if (fieldName == "Title" && fld == "English Title") return IsCheckboxChecked(row.Cells["Update"]);
                    if (fieldName == "Title (Hebrew)" && (fld == "שם הריקוד" || fld == "שם")) return IsCheckboxChecked(row.Cells["Update"]);
                    if (fieldName == "Type" && fld == "סוג") return IsCheckboxChecked(row.Cells["Update"]);
                    if (fieldName == "Year" && fld == "שנה") return IsCheckboxChecked(row.Cells["Update"]);
                }
            }
            // Fallback when no grid row decided: the English title follows chkUpdateSource when
            // _isEn2HeLoaded is set, and the Hebrew title follows it when it is not. The other
            // title and every other field default to true, so they are applied.
            if (string.Equals(fieldName, "Title", System.StringComparison.OrdinalIgnoreCase))
                return _isEn2HeLoaded ? chkUpdateSource.Checked : true;
            if (string.Equals(fieldName, "Title (Hebrew)", System.StringComparison.OrdinalIgnoreCase))
                return _isEn2HeLoaded ? true : chkUpdateSource.Checked;
            return true;
        }

        /// <summary>
        /// Null is unchecked. The strings "1", "True" and "Checked" (case-insensitive) count as
        /// checked. Any other value counts only if it is numeric and converts to the integer 1.
        /// Example: a decimal 1.0m gives "1.0", fails the string tests, then passes the numeric
        /// test.
        /// </summary>
        private bool IsCheckboxChecked(iGCell cell)
        {
            if (cell.Value == null) return false;
            string val = cell.Value.ToString();
            if (val == "1" || val.Equals("True", System.StringComparison.OrdinalIgnoreCase) || val.Equals("Checked", System.StringComparison.OrdinalIgnoreCase)) return true;
            if (Information.IsNumeric(cell.Value) && Conversions.ToInteger(cell.Value) == 1) return true;
            return false;
        }

        /// <summary>
        /// Scans only the English grid and returns the After text of the first row whose Field
        /// matches case-insensitively. It returns null for a missing or empty grid, no match, or a
        /// null cell, so callers cannot tell "no row" from "empty cell".
        /// </summary>
        private string GetReviewAfterValue(string fieldName)
        {
            if (iGridReviewEn == null || iGridReviewEn.Rows.Count == 0) return null;
            foreach (iGRow row in iGridReviewEn.Rows)
            {
                if (string.Equals(row.Cells["Field"].Value?.ToString(), fieldName, System.StringComparison.OrdinalIgnoreCase))
                    return row.Cells["After"].Value?.ToString();
            }
            return null;
        }

        /// <summary>
        /// Same lookup as GetReviewAfterValue but reads the Before column, so any change to field
        /// matching should be made in both.
        /// </summary>
        private string GetReviewBeforeValue(string fieldName)
        {
            if (iGridReviewEn == null || iGridReviewEn.Rows.Count == 0) return null;
            foreach (iGRow row in iGridReviewEn.Rows)
            {
                if (string.Equals(row.Cells["Field"].Value?.ToString(), fieldName, System.StringComparison.OrdinalIgnoreCase))
                    return row.Cells["Before"].Value?.ToString();
            }
            return null;
        }

        // Prevent editing of read-only columns in the "Apply Changes" grid
        private void iGridReviewEn_RequestEdit(object sender, iGRequestEditEventArgs e)
        {
            // Works on whichever grid raised the event, provided it has Field, Update and After
            // columns.
            var g = (iGrid)sender;
            // Only allow editing Update and After columns; all others are read-only clicks
            if (e.ColIndex != g.Cols["Update"].Index && e.ColIndex != g.Cols["After"].Index)
            {
                e.DoDefault = false;
                return;
            }

            if (e.ColIndex == g.Cols["Update"].Index || e.ColIndex == g.Cols["After"].Index)
            {
                string field = g.Cells[e.RowIndex, "Field"].Value?.ToString();
                // When chkUpdateSource is unchecked, the title rows of the loaded language are
                // locked. With _isEn2HeLoaded, these are the English title rows. Otherwise they
                // are the Hebrew title rows, matched by "Title (Hebrew)" or the Hebrew label. This
                // mirrors the title fallback in IsReviewFieldChecked.
                if (!chkUpdateSource.Checked)
                {
                    if (_isEn2HeLoaded)
                    {
                        if (field == "Title" || field == "English Title") e.DoDefault = false;
                    }
                    if (!_isEn2HeLoaded)
                    {
                        if (field == "Title (Hebrew)" || field == "שם הריקוד") e.DoDefault = false;
                    }
                }
            }
        }

        // When After is edited, ensure the Update checkbox is checked for that row.
        private void iGridReviewEn_AfterCommitEdit(object sender, iGAfterCommitEditEventArgs e)
        {
            var g = (iGrid)sender;
            var row = g.Rows[e.RowIndex];
            // Without a current track row there is nothing to apply, so an edit does not auto-tick
            // Update.
            if (_currentRow == null) return;

            // Editing After stores 1 in Update, which IsCheckboxChecked reads as checked, so the
            // edited value is applied. Editing Update itself is left as the user set it.
            if (e.ColIndex == g.Cols["After"].Index)
            {
                row.Cells["Update"].Value = 1;
            }
        }

        private void btScan_Click(object sender, EventArgs e)
        {
            // Clicks are ignored while a scan is running rather than queued.
            if (_scanRunning) return;
            DoLoadTracks();
        }

        /// <summary>
        /// Disables the dictionary, rescan, source-update and match controls before matching. The
        /// finally only restores the cursor, so those controls stay disabled here even if
        /// DoMatchNames throws.
        /// </summary>
        private void cmdMatchNames_Click(object sender, EventArgs e)
        {
            if (_scanRunning) return;
            try
            {
                this.Cursor = Cursors.WaitCursor;
                lblDictionaryName.Enabled = false;
                btRescan.Enabled          = false;
                chkUpdateSource.Enabled   = false;
                cmdMatchNames.Enabled     = false;
                DoMatchNames(false);
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Identical to cmdMatchNames_Click except that DoMatchNames receives true.
        /// </summary>
        private void btRescan_Click(object sender, EventArgs e)
        {
            if (_scanRunning) return;
            try
            {
                this.Cursor = Cursors.WaitCursor;
                lblDictionaryName.Enabled = false;
                btRescan.Enabled = false;
                chkUpdateSource.Enabled = false;
                cmdMatchNames.Enabled = false;

                DoMatchNames(true);
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Scans forward from currentRowIndex + 1 for the first visible row and makes it current,
        /// skipping hidden rows. Example: from 4 with row 5 hidden and row 6 visible, row 6 becomes
        /// current. If no visible row follows, DoRowDisplay is called for the row that is still
        /// current.
        /// </summary>
        private void MoveToNextVisibleRow(int currentRowIndex)
        {
            int nextIdx = currentRowIndex + 1;
            bool found = false;
            
            // Look forward from the current row
            for (; nextIdx < iGridTracks.Rows.Count; nextIdx++)
            {
                if (iGridTracks.Rows[nextIdx].Visible)
                {
                    iGridTracks.SetCurRow(nextIdx);
                    found = true;
                    break;
                }
            }
            
            // If we reached the end of the list and didn't find a visible row, redraw the current row
            if (!found)
            {
                DoRowDisplay();
            }
        }

        /// <summary>
        /// Drops the current row from the track grid; with only one row left the form closes
        /// instead.
        /// </summary>
        private void cmdReviewIgnore_Click(object sender, EventArgs e)
        {
            if (iGridTracks.Rows.Count == 1)
            {
                this.Close();
                return;
            }

            var row = iGridTracks.CurRow;
            if (row == null) return;
            int currentIdx = row.Index;

            if (_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(currentIdx))
            {
                _multiMatchCandidates.Remove(currentIdx);
            }

            if (_multiMatchCandidates != null)
            {
                // Candidate keys are row indices, so after removing a row every key above it must
                // shift down by one. Example: current 3 with keys {1, 3, 5} becomes {1, 4}.
                var newMulti = new Dictionary<int, List<MatchCandidate>>();
                foreach (var kvp in _multiMatchCandidates)
                {
                    if (kvp.Key > currentIdx) newMulti.Add(kvp.Key - 1, kvp.Value);
                    else if (kvp.Key < currentIdx) newMulti.Add(kvp.Key, kvp.Value);
                }
                _multiMatchCandidates = newMulti;
            }

            iGridTracks.Rows.RemoveAt(currentIdx);
            // Passing currentIdx - 1 makes the search start at currentIdx, which now holds the row
            // after the removed one. Removing row 0 passes -1 and starts at 0.
            MoveToNextVisibleRow(currentIdx - 1);
            UpdateReviewProgress();
        }

        private void cmdReviewSkip_Click(object sender, EventArgs e)
        {
            var row = iGridTracks.CurRow;
            if (row == null) return;

            // Mark the row as skipped: clear the New_ columns
            row.Tag = "Skipped";
            row.Cells["New_IdDk"].Value       = null;
            row.Cells["New_IdVk"].Value       = null;
            row.Cells["New_Title"].Value      = null;
            row.Cells["New_TitleHEB"].Value   = null;
            row.Cells["New_Choreographer"].Value = null;
            row.Cells["New_Yotzer"].Value     = null;
            row.Cells["New_Type"].Value       = null;
            row.Cells["New_Year"].Value       = null;

            if (_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index))
            {
                _multiMatchCandidates.Remove(row.Index);
            }

            MoveToNextVisibleRow(row.Index);
        }

        private void cmdReviewLookup_Click(object sender, EventArgs e)
        {
            var row = iGridTracks.CurRow;
            if (row == null) return;

            // A lookup needs the catalog records in memory; without them the user is told and
            // nothing changes.
            if (_catalogRecords == null || _catalogRecords.Count == 0)
            {
                MessageBox.Show("Please load catalog first.", "No Catalog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            using (var frm = new frmCatalogLookup(_catalogRecords, _isEn2HeLoaded))
            {
                // Seeds the search with the English title when _isEn2HeLoaded is set, otherwise
                // with the Hebrew title.
                frm.TrackTitle = _isEn2HeLoaded ? row.Cells["Title"].Text : row.Cells["TitleHEB"].Text;
                if (frm.ShowDialog(this) == DialogResult.OK && frm.SelectedRecord != null)
                {
                    CatalogRecord cat = frm.SelectedRecord;
                    List<MatchCandidate> matches = null;
                    // Reuses the row's candidate list or creates and registers one. Either way the
                    // row ends up with an entry, which RenderRightColumnState checks before the
                    // matched states.
                    if (_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index))
                    {
                        matches = _multiMatchCandidates[row.Index];
                    }
                    else
                    {
                        if (_multiMatchCandidates == null) _multiMatchCandidates = new Dictionary<int, List<MatchCandidate>>();
                        matches = new List<MatchCandidate>();
                        _multiMatchCandidates[row.Index] = matches;
                    }
                    
                    var existing = matches.FirstOrDefault(c => c.DbKey == cat.DbKey && c.VersionKey == cat.VersionKey);
                    if (existing != null) matches.Remove(existing);
                    
                    // Display fields are Hebrew only when the display language is "HEB"; every
                    // other setting, including "HYB", takes the English catalog fields.
                    var newCand = new MatchCandidate
                    {
                        DbKey = cat.DbKey, 
                        VersionKey = cat.VersionKey,
                        DisplayName = AppState.sDisplayLanguage == "HEB" ? cat.HeName : cat.EnName,
                        Type = AppState.sDisplayLanguage == "HEB" ? cat.HeType : cat.EnType,
                        Choreographer = AppState.sDisplayLanguage == "HEB" ? cat.HeChoreographer : cat.EnChoreographer,
                        Year = cat.Year
                    };
                    // Clear after the duplicate removal leaves the list holding only the chosen
                    // record.
                    matches.Clear();
                    matches.Add(newCand);
                    
                    row.Cells["New_IdDk"].Value = cat.DbKey.ToString();
                    row.Cells["New_IdVk"].Value = cat.VersionKey.ToString();
                    // Only image index 2 is switched to 3; rows showing any other icon keep it.
                    if (row.Cells[0].ImageIndex == 2) row.Cells[0].ImageIndex = 3;

                    DoRowDisplay();
                }
            }
        }

        private void cmdReviewNotDance_Click(object sender, EventArgs e)
        {
            var row = iGridTracks.CurRow;
            if (row == null) return;

            Song song;
            // The song comes back through the out parameter. When none is found, the library and
            // row cells are untouched, but the candidate removal and navigation below still run.
            FindLibraryRow(row, out song);

            if (song != null)
            {
                song.MarkNotADance();
                ID3Tag.WriteDanceKey(song);
                // Sets the row's keys to -1/0/0, which RenderRightColumnState reads as not-a-dance
                // when no new key is proposed.
                row.Cells["IdDk"].Value = "-1";
                row.Cells["IdVk"].Value = "0";
                row.Cells["IdCustom"].Value = "0";
                row.Cells["New_IdDk"].Value = "";
                row.Cells["New_IdVk"].Value = "";
                row.Cells[0].ImageIndex = 5;
                for (int i = 0; i < row.Grid.Cols.Count; i++) row.Cells[i].BackColor = System.Drawing.Color.Empty;
            }

            if (_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index))
            {
                _multiMatchCandidates.Remove(row.Index);
            }

            // Moves on before ApplyViewFilter runs, so the next row is chosen from the rows
            // visible before refiltering.
            MoveToNextVisibleRow(row.Index);
            UpdateReviewProgress();
            ApplyViewFilter();
        }

        private void cmdReviewSave_Click(object sender, EventArgs e)
        {
            var row = iGridTracks.CurRow;
            if (row == null) return;

            // Proposed metadata is blanked first so that ApplyGridUpdates alone decides which New_
            // fields carry values; fields it does not set stay empty.
            row.Cells["New_Title"].Value         = "";
            row.Cells["New_TitleHEB"].Value      = "";
            row.Cells["New_Choreographer"].Value = "";
            row.Cells["New_Yotzer"].Value        = "";
            row.Cells["New_Type"].Value          = "";
            row.Cells["New_TypeHEB"].Value       = "";
            row.Cells["New_Year"].Value          = "";

            // Pull metadata from grids after we clear old values
            ApplyGridUpdates(row);

            // Explicitly apply the candidate selection if a candidate card is selected
            if (_selectedCandidateCard != null)
            {
                var cand = _selectedCandidateCard.Tag as MatchCandidate;
                if (cand != null)
                {
                    row.Cells["New_IdDk"].Value = cand.DbKey.ToString();
                    row.Cells["New_IdVk"].Value = cand.VersionKey.ToString();
                }
            }

            ApplyInsertionEditor(row);
            // The row is tagged "Manual" only for the duration of the save; the finally clears the
            // tag on every path, including failed saves.
            row.Tag = "Manual";
            
            var newIdDk = row.Cells["New_IdDk"].Value?.ToString();
            try
            {
                // Any New_IdDk other than null, empty or "0" goes through this branch. With no
                // usable key nothing is saved, yet the review still advances.
                if (!string.IsNullOrEmpty(newIdDk) && newIdDk != "0")
                {
                    if (!SaveRowToDatabase(row, false, false, false))
                    {
                        sbText.Text = "Save failed for this row. Check debug output for details.";
                        // On failure the row stays current, so the user can correct it and save
                        // again.
                        return;
                    }
                    row.Cells[0].ImageIndex = 3;
                    for (int i = 0; i < row.Grid.Cols.Count; i++) row.Cells[i].BackColor = System.Drawing.Color.Empty;
                    if (_multiMatchCandidates.ContainsKey(row.Index)) _multiMatchCandidates.Remove(row.Index);
                }
                else if (newIdDk == "-1")
                {
                    if (!SaveRowToDatabase(row, false, false, false))
                    {
                        sbText.Text = "Save failed for this row. Check debug output for details.";
                        return;
                    }
                    row.Cells[0].ImageIndex = 5;
                    if (_multiMatchCandidates.ContainsKey(row.Index)) _multiMatchCandidates.Remove(row.Index);
                }
            }
            finally
            {
                row.Tag = null;
            }
            MoveToNextVisibleRow(row.Index);
            ApplyViewFilter();
        }

        // ─── Font cache ───────────────────────────────────────────────────────────
        private Font CardFont(float size, FontStyle style = FontStyle.Regular)
        {
            // The key combines invariant-culture size and numeric style. Example: 12f Bold gives
            // "12|1". Fonts are created once, cached in _cardFonts and shared by every card label,
            // so callers must not dispose them.
            string key = size.ToString(System.Globalization.CultureInfo.InvariantCulture) + "|" + ((int)style).ToString();
            Font f;
            if (!_cardFonts.TryGetValue(key, out f))
            {
                f = new Font("Segoe UI", size, style);
                _cardFonts[key] = f;
            }
            return f;
        }

        // ─── RIGHT COLUMN CONTROL HOST MANAGEMENTS ──────────────────────────────

        private void ClearRightState()
        {
            // Children are snapshotted before Clear because Controls.Clear only detaches controls;
            // they are disposed afterwards to release their handles.
            var children = _pnlRightState.Controls.Cast<Control>().ToArray();
            _pnlRightState.Controls.Clear();
            foreach (var c in children)
                c.Dispose();
        }

        private void RenderRightColumnState()
        {
            var row = iGridTracks.CurRow;
            if (row == null) return;

            // The panel is built once, filling pnlReviewControls with the navigation bar docked at
            // the bottom. Progress controls and the standalone Not-a-Dance button are hidden from
            // then on.
            if (_pnlRightState == null)
            {
                _pnlRightState = new Panel { Dock = DockStyle.Fill, BackColor = Color.White, AutoScroll = true };
                pnlReviewControls.Controls.Add(_pnlRightState);
                pnlReviewControls.Controls.SetChildIndex(pnlReviewNav, 0);
                pnlReviewNav.Dock = DockStyle.Bottom;
                pnlReviewNav.BringToFront();
                
                prgReview.Visible = false;
                lblReviewProgress.Visible = false;
                cmdReviewNotDance.Visible = false;
            }

            ClearRightState();
            _pnlRightState.Visible = true;
            _pnlRightState.BringToFront();

            // Save starts disabled and is enabled only for not-dance or matched states; the
            // conflict and plain unmatched states leave it off.
            cmdReviewSave.Enabled = false;

            string idDk = row.Cells["IdDk"].Value?.ToString();
            long idDkVal = 0; long.TryParse(idDk, out idDkVal);

            string idNew = row.Cells["New_IdDk"].Value?.ToString();
            long idNewVal = 0; long.TryParse(idNew, out idNewVal);

            // Not-dance means New_IdDk is "-1", or IdDk is "-1" with no proposed key (empty or
            // "0"). Example: IdDk "-1" with New_IdDk "57" is not not-dance and falls through to
            // the later checks.
            bool isNotDance = (idNew == "-1") || (idDk == "-1" && (string.IsNullOrEmpty(idNew) || idNew == "0"));
            bool isMulti = _multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index);
            // An existing key that IsOrphanedKey rejects is not shown as matched, so the proposed
            // New_IdDk is tried next.
            bool isOrphaned = IsOrphanedKey(idDk, row.Cells["IdVk"].Value?.ToString());

            // Order matters: not-dance wins over candidates, candidates over an existing key, and
            // the existing key over a proposed one. Example: a row with candidates and IdDk 12
            // shows the conflict state.
            if (isNotDance)
            {
                RenderUnmatchedState(row);
                cmdReviewSave.Enabled = true;
            }
            else if (isMulti)
            {
                RenderConflictState(row, _multiMatchCandidates[row.Index]);
            }
            else if (idDkVal > 0 && !isOrphaned)
            {
                RenderMatchedState(row, idDk, true);
                cmdReviewSave.Enabled = true;
            }
            else if (idNewVal > 0)
            {
                RenderMatchedState(row, idNew, false);
                cmdReviewSave.Enabled = true;
            }
            else
            {
                RenderUnmatchedState(row);
            }
        }

        // State A: Unmatched
        private void RenderUnmatchedState(iGRow row)
        {
            bool isNotDance = (row.Cells["IdDk"].Value?.ToString() == "-1") || (row.Cells["New_IdDk"].Value?.ToString() == "-1");
            
            string subtitleEn = isNotDance ? "This track is marked as NOT a dance." : "Not key matched to a dance.";
            string subtitleHe = isNotDance ? "רצועה זו מסומנת כלא ריקוד." : "לא נמצאה התאמה אוטומטית.";
            bool isHeb = AppState.sDisplayLanguage == "HEB";

            int curY = 20;

            string enTitle = row.Cells["Title"].Text;
            string heTitle = row.Cells["TitleHEB"].Text;

            // "HYB" shows both titles on one line: English at the left margin and Hebrew
            // right-aligned 20 pixels from the right edge.
            if (AppState.sDisplayLanguage == "HYB")
            {
                var lblEnTitle = new Label { Text = enTitle, Font = CardFont(12f, FontStyle.Bold), Location = new Point(20, curY), AutoSize = true };
                _pnlRightState.Controls.Add(lblEnTitle);
                
                var lblHeTitle = new Label { Text = heTitle, Font = CardFont(12f, FontStyle.Bold), AutoSize = true, RightToLeft = RightToLeft.Yes }; 
                _pnlRightState.Controls.Add(lblHeTitle);
                // PreferredWidth gives the label's natural width, so Left = panel width - text
                // width - 20 leaves a 20-pixel right margin.
                lblHeTitle.Left = _pnlRightState.Width - lblHeTitle.PreferredWidth - 20;
                lblHeTitle.Top = curY;
                lblHeTitle.Anchor = AnchorStyles.Top | AnchorStyles.Right;

                // The next block starts 10 pixels below whichever title is taller.
                curY = Math.Max(lblEnTitle.Bottom, lblHeTitle.Bottom) + 10;
            }
            else
            {
                // Falls back to the English title when Hebrew display is chosen but the Hebrew
                // title is empty.
                string disp = isHeb && !string.IsNullOrEmpty(heTitle) ? heTitle : enTitle;
                var lblTitle = new Label 
                { 
                    Text = disp, 
                    Font = CardFont(12f, FontStyle.Bold), 
                    Location = new Point(20, curY), 
                    AutoSize = true,
                    MaximumSize = new Size(_pnlRightState.ClientSize.Width - 40, 0),
                    RightToLeft = isHeb ? RightToLeft.Yes : RightToLeft.No,
                    TextAlign = isHeb ? System.Drawing.ContentAlignment.TopRight : System.Drawing.ContentAlignment.TopLeft
                };
                _pnlRightState.Controls.Add(lblTitle);
                if (isHeb) { lblTitle.Left = _pnlRightState.Width - lblTitle.PreferredWidth - 20; lblTitle.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                curY = lblTitle.Bottom + 10;
            }

            var lblSub = new Label
            {
                Text = isHeb ? subtitleHe : subtitleEn,
                Font = CardFont(11f, FontStyle.Regular),
                Location = new Point(20, curY),
                AutoSize = true,
                MaximumSize = new Size(_pnlRightState.ClientSize.Width - 40, 0),
                RightToLeft = isHeb ? RightToLeft.Yes : RightToLeft.No,
                ForeColor = Color.DimGray
            };
            if (isHeb) { lblSub.Left = _pnlRightState.Width - lblSub.PreferredWidth - 20; lblSub.Anchor = AnchorStyles.Top | AnchorStyles.Right; } else { lblSub.Anchor = AnchorStyles.Top | AnchorStyles.Left; }
            _pnlRightState.Controls.Add(lblSub);
            
            curY = lblSub.Bottom + 15;

            var anchor = isHeb ? (AnchorStyles.Top | AnchorStyles.Right) : (AnchorStyles.Top | AnchorStyles.Left);

            var btnLookup = CardButton(isHeb ? "חפש התאמה" : "Lookup Match", FluentButtonVariant.Primary, 160);
            btnLookup.Location = new Point(isHeb ? _pnlRightState.ClientSize.Width - btnLookup.Width - 20 : 20, curY);
            btnLookup.Anchor = anchor;
            // These handlers only read the current row, so the null sender and args are not used.
            btnLookup.Click += (s, e) => cmdReviewLookup_Click(null, null);

            var btnNotDance = CardButton(isHeb ? "לא ריקוד" : "Not a Dance", FluentButtonVariant.Secondary, 160);
            // Offsets the second button past the first plus a 10-pixel gap. Example: a 160-wide
            // Lookup button gives 190, measured from the left, or from the right in Hebrew layout.
            int btnNotDanceX = 20 + btnLookup.Width + 10;
            btnNotDance.Location = new Point(isHeb ? _pnlRightState.ClientSize.Width - btnNotDance.Width - btnNotDanceX : btnNotDanceX, curY);
            btnNotDance.Anchor = anchor;
            btnNotDance.Click += (s, e) => cmdReviewNotDance_Click(null, null);

            _pnlRightState.Controls.Add(btnLookup);
            // The Not-a-Dance button is omitted when the track is already marked not a dance.
            if (!isNotDance) _pnlRightState.Controls.Add(btnNotDance);
        }
    }
}
