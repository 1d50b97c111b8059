/*
 * Scans the files listed in the track grid for ID3 tags, shows the selected track's catalog match
 * in the review panels, filters the grid by tag status or review state, and loads the online dance
 * catalog and artist list, then reconciles stored dance keys against them. The track grid rows are
 * the shared state; cell values such as IdDk, New_IdDk and TagStatus, and the status icon in
 * column 0, are read by one method after another wrote them. LoadCatalogJsonl must run before
 * IsOrphanedKey can report anything, because it builds the key sets that IsOrphanedKey checks.
 * DoLoadDictionary clears orphaned keys before it marks orphaned rows, so a row cleared on request
 * is not then tinted.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.VisualBasic.CompilerServices;


namespace AMPS4
{
    public partial class frmDanceKey : System.Windows.Forms.Form
    {

        /// <summary>
        /// Reads the tag of each grid row's file and writes the tag type, audio format and tag
        /// fields into the row. It sets TagStatus to "3" when a tag is found and "1" when none is
        /// found or the file cannot be read. The iLiveCount, iCountNone and iCountYellow counters
        /// are reset here and updated per row. The scan stops after the row on which the shared
        /// cancel flag becomes set.
        /// </summary>
        private void DoScan()
        {
            iLiveCount = 0;
            iCountNone = 0;
            iCountYellow = 0;

            int iCurrent = 0;
            int iCount = iGridTracks.Rows.Count;
            sbProgress.Visible = true;
            ShowStatus(false);
            // Reset before the loop so a cancel left over from an earlier scan does not stop this
            // one after its first row.
            modCommon.bScanCancel = false;

            // Show a non-modal progress popup while scanning
            var frmReview = new frmNotify4();
            // The popup is mirrored for the Hebrew interface; its caption differs only in case.
            if (AppState.sDisplayLanguage == "HEB")
            {
                frmReview.RightToLeft = RightToLeft.Yes;
                frmReview.Text = "SCANNING...";
            }
            else
            {
                frmReview.Text = "Scanning...";
            }
            frmReview.Show(this);
            // The stopwatch throttles progress-bar and status updates, together with the message
            // pumping, to at most one every 50 ms.
            var sw = System.Diagnostics.Stopwatch.StartNew();

            // While this flag is set, iGridTracks_ColHdrClick refuses sort clicks, so the rows
            // cannot be reordered under the loop.
            _scanRunning = true;
            try
            {
                foreach (iGRow row in iGridTracks.Rows)
                {
                    iCurrent += 1;
                    // Integer percent of rows handled, for example row 3 of 8 gives 37.5, which
                    // Math.Round takes to the even value 38.
                    var iCurDone = (decimal)(int)Math.Round((double)iCurrent / iCount * 100);

                    var fn = row.Cells["Fullpath"].Text;
                    ID3Tag oTag;
                    try
                    {
                        oTag = new ID3Tag(fn);
                    }
                    catch (Exception ex)
                    {
                        // An unreadable file is logged and recorded as "Error" with TagStatus "1",
                        // so the no-tag filter lists it, but it gets status image 1 rather than
                        // the 3 used for a file that has no tag.
                        AppState.Log("Dance Key: couldn't read the tag of " + fn + ": " + ex.Message, AppState.LogLevels.Exception);
                        row.Cells["Tag"].Value = "Error";
                        row.Cells["Scanned"].Value = 0;
                        row.Cells["TagStatus"].Value = "1";
                        row.Cells["Status"].ImageIndex = 1;
                        iCountNone += 1;
                        if (modCommon.bScanCancel)
                            break;
                        continue;
                    }

                    bool bFound = oTag.Found;

                    // Grid
                    if (bFound)
                    {
                        iLiveCount += 1;
                        // Set the tag field
                        var sType = "";
                        // A v2 tag wins over v1 when both are present; a found tag with neither
                        // flag set leaves the Tag cell empty.
                        if (oTag.m_id3v2)
                        {
                            sType = "id3v" + oTag.m_id3v2ver;
                        }
                        else if (oTag.m_id3v1)
                        {
                            sType = "id3v" + oTag.m_id3v1ver;
                        }

                        row.Cells["Tag"].Value = sType;
                    }
                    else
                    {
                        row.Cells["Tag"].Value = "None";
                    }

                    // The format is written whether or not a tag was found; the FO* tag fields
                    // below are filled only for found tags.
                    row.Cells["Format"].Value = modAudioGenieAMPS.AudioFormatToText(oTag.TypeID);
                    if (bFound)
                    {
                        row.Cells["FOTitle"].Value = oTag.Items["Title"];
                        row.Cells["FOArtist"].Value = oTag.Items["Artist"];
                        row.Cells["FOAlbum"].Value = oTag.Items["Album"];
                        row.Cells["FOTrack"].Value = oTag.Items["Track"];
                        row.Cells["FOYear"].Value = oTag.Items["Year"];
                        row.Cells["FOGenre"].Value = oTag.Items["Genre"];
                        row.Cells["FOComments"].Value = oTag.Items["Comments"];
                    }
                    row.Cells["Scanned"].Value = 0;

                    var sTagStatus = "";
                    if (bFound)
                    {
                        // These TagStatus codes are what DoQuery compares against the filter mode:
                        // "3" tag found, "1" none; DoRowSetSync later uses "5".
                        sTagStatus = "3";
                        iCountYellow += 1;
                        row.Cells["Status"].ImageIndex = 1;
                    }
                    else
                    {
                        sTagStatus = "1";
                        iCountNone += 1;
                        row.Cells["Status"].ImageIndex = 3;
                    }

                    row.Cells["TagStatus"].Value = sTagStatus;

                    // DoEvents lets the window repaint and handle clicks, including any that set
                    // the cancel flag checked just below.
                    if (sw.ElapsedMilliseconds > 50)
                    {
                        this.sbProgress.Value = (int)Math.Round(iCurDone);
                        // Statusbar
                        this.sbText.Text = iCurrent.ToString() + " of " + iGridTracks.Rows.Count.ToString();
                        System.Windows.Forms.Application.DoEvents();
                        sw.Restart();
                    }
                    if (modCommon.bScanCancel)
                        break;
                }
            }
            finally
            {
                // Runs even if a row throws outside the per-file catch, so the flag and the popup
                // are never left behind.
                _scanRunning = false;
                frmReview.Hide();
                frmReview.Dispose();
            }

            // A cancelled scan closes the whole form and skips the summary and column sizing.
            if (modCommon.bScanCancel)
            {
                Close();
                return;
            }
            this.sbText.Text = ""; // Clear
            // The summary uses iTrackCount and the found-tag count, not the number of rows
            // actually visited.
            this.sbText.Text = iTrackCount.ToString() + " files scanned.";
            this.sbText.Text += "  " + iLiveCount.ToString() + " file tags found.";
            FixColumns();

            sbProgress.Visible = false;
        }

        /// <summary>
        /// Autosizes the tag columns and the local title columns once the scan has filled them,
        /// each capped by SizeColumn.
        /// </summary>
        private void FixColumns()
        {
            var grd = this.iGridTracks;
            SizeColumn(grd.Cols["Tag"]);
            SizeColumn(grd.Cols["FOTitle"]);
            SizeColumn(grd.Cols["FOArtist"]);
            SizeColumn(grd.Cols["FOAlbum"]);
            SizeColumn(grd.Cols["FOYear"]);
            SizeColumn(grd.Cols["FOGenre"]);
            // Other columns
            SizeColumn(grd.Cols["Filename"]);
            SizeColumn(grd.Cols["Title"]);
            SizeColumn(grd.Cols["TitleHEB"]);
        }

        /// <summary>
        /// Fits the column to its content but caps it at 200 pixels; for example, a content width
        /// of 340 becomes 200, while 150 is kept.
        /// </summary>
        private void SizeColumn(iGCol IGCol)
        {
            IGCol.AutoWidth();
            if (IGCol.Width > 200)
            {
                IGCol.Width = 200;
            }
        }

        private void btnClose_Click(System.Object sender, System.EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Setting DoDefault to false cancels the sort. Pending multi-match candidates also block
        /// sorting, because they are looked up by row.Index and a sort reorders the rows.
        /// </summary>
        private void iGridTracks_ColHdrClick(object sender, TenTec.Windows.iGridLib.iGColHdrClickEventArgs e)
        {
            // don't let the user switch sorts while a scan or match op is running
            if (_matching || _scanRunning || (_multiMatchCandidates != null && _multiMatchCandidates.Count > 0))
                e.DoDefault = false;
        }

        /// <summary>
        /// Each change of the current row re-renders the review panels for the new row.
        /// </summary>
        private void iGridTracks_CurRowChanged(System.Object sender, System.EventArgs e)
        {
            DoRowDisplay();
        }

        /// <summary>
        /// Appends a gray label line and a white value to the rich text box, with a blank line
        /// between fields. Empty or null values add nothing.
        /// </summary>
        private void AppendDataField(RichTextBox rtb, string label, string value, bool alignRight)
        {
            if (string.IsNullOrEmpty(value))
                return;

            // Separate from the previous field
            if (rtb.TextLength > 0)
                rtb.AppendText("\r\n\r\n");

            // Append label in light gray (RTL-aware alignment preserved)
            rtb.SelectionStart = rtb.TextLength;
            // Putting a zero-length selection at the end makes the alignment and colour set next
            // apply to the text appended after it.
            rtb.SelectionLength = 0;
            rtb.SelectionAlignment = alignRight ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            rtb.SelectionColor = Color.LightGray;
            rtb.AppendText(label + "\r\n");

            // Append value in white
            rtb.SelectionStart = rtb.TextLength;
            rtb.SelectionLength = 0;
            rtb.SelectionAlignment = alignRight ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            rtb.SelectionColor = Color.White;
            rtb.AppendText(value);
        }

        /// <summary>
        /// Clears the review area and disables the review buttons when no visible row is selected.
        /// The null checks cover controls that may not exist yet.
        /// </summary>
        private void RenderBlankState()
        {
            // Right column state
            if (_pnlRightState != null) ClearRightState();
            // Local file path
            if (lblLocalFile != null) lblLocalFile.Text = "";
            // Review grids
            if (iGridReviewEn != null) iGridReviewEn.Rows.Clear();
            if (iGridReviewHe != null) iGridReviewHe.Rows.Clear();
            // Review buttons act on the selected track; they are re-enabled
            // by the next valid row selection.
            cmdReviewSkip.Enabled = false;
            cmdReviewLookup.Enabled = false;
            cmdReviewIgnore.Enabled = false;
            cmdReviewSave.Enabled = false;
            // Not a dance row flag
            cmdReviewNotDance.Visible = false;
        }

        /// <summary>
        /// Shows the current row's catalog match. The proposed keys New_IdDk and New_IdVk are
        /// preferred and the row's stored IdDk and IdVk are the fallback. It may run
        /// MatchSingleTrack first, then looks up catalog records, sets the key label and fills the
        /// review grid. A dance key of "-1" means the track is marked as not a dance, and no
        /// catalog lookup is done.
        /// </summary>
        public void DoRowDisplay()
        {
            iGRow row = iGridTracks.CurRow;
            if (row == null || !row.Visible)
            {
                // Nothing selected (or the selection is hidden by the current view filter):
                // render the blank review state. Without this the previously selected
                // row's data stays frozen in the review grids.
                RenderBlankState();
                return;
            }

            // Enable action buttons now that a track is selected.
            cmdReviewSkip.Enabled = true;
            cmdReviewLookup.Enabled = true;
            cmdReviewIgnore.Enabled = true;

            var path = row.Cells["Fullpath"].Text;
            var folder = Path.GetDirectoryName(path);
            var filename = Path.GetFileName(path);
            // The leading left-to-right mark keeps the path reading left to right when the
            // interface is right to left.
            lblLocalFile.Text = "\u200E" + folder + "\\" + filename;

            var dk = (row.Cells["New_IdDk"].Value)?.ToString();
            var vk = (row.Cells["New_IdVk"].Value)?.ToString();

            var userDk = (row.Cells["IdDk"].Value)?.ToString();
            // Orphans are DK!=0 keys no longer in catalog
            bool isOrphan = IsOrphanedKey(userDk, (row.Cells["IdVk"].Value)?.ToString());

            // Auto match if needed
            if (string.IsNullOrEmpty(dk) || dk == "0")
            {
                // An automatic match is tried only when there is no proposed key and the stored
                // key is missing, zero or no longer in the catalog. It is also skipped when the
                // row already has multi-match candidates or was tagged "Skipped", so those rows
                // are not matched again each time they are selected.
                if (string.IsNullOrEmpty(userDk) || userDk == "0" || isOrphan)
                {
                    if (_multiMatchCandidates == null || !_multiMatchCandidates.ContainsKey(row.Index))
                    {
                        if ((row.Tag as string) != "Skipped")
                        {
                            // Will update the row
                            int local = 0, remote = 0;
                            // MatchSingleTrack writes its result into the row's New_* cells, which
                            // are read again just below; the local and remote counters are not
                            // used here.
                            MatchSingleTrack(row, ref local, ref remote);

                            // Re-fetch updated record Dks
                            dk = (row.Cells["New_IdDk"].Value)?.ToString();
                            vk = (row.Cells["New_IdVk"].Value)?.ToString();
                        }
                    }
                }
            }

            // With no proposed key, the stored keys are shown instead.
            if (string.IsNullOrEmpty(dk)) dk = (row.Cells["IdDk"].Value)?.ToString();
            if (string.IsNullOrEmpty(vk)) vk = (row.Cells["IdVk"].Value)?.ToString();

            var trackNameEn = row.Cells["Title"].Text;

            // Retrieve record
            CatalogRecord recDk = null;
            CatalogRecord recVk = null;

            // A key that fails to parse stays 0, so an empty key looks up DbKey 0.
            if (_catalogRecords != null && dk != "-1")
            {
                int intDk = 0;
                int.TryParse(dk, out intDk);

                int intVk = 0;
                int.TryParse(vk, out intVk);

                // Fetch DK record (main record for fallback)
                recDk = _catalogRecords.FirstOrDefault(c => c.DbKey == intDk && !c.IsAlt && !c.IsTypo);
                if (recDk == null) recDk = _catalogRecords.FirstOrDefault(c => c.DbKey == intDk);

                // Fetch VK record
                recVk = _catalogRecords.FirstOrDefault(c => c.DbKey == intVk && !c.IsAlt && !c.IsTypo);
                if (recVk == null) recVk = _catalogRecords.FirstOrDefault(c => c.DbKey == intVk);

                // If the version key matches nothing, the dance key's record stands in, so recVk
                // is null only when both lookups fail.
                if (recVk == null)
                {
                    recVk = recDk;
                }
            }

            // Variables to hold active display properties
            string actChor = "", actType = "", actChorHe = "", actTypeHe = "", actTitle = "", actTitleHe = "", actYear = "";

            // Titles come from the version record alone. Choreographer, type and year fall back to
            // the dance record when the version record's value is empty, and end up null if recDk
            // is null too.
            if (recVk != null && dk != "-1")
            {
                // Fetch active names/types primarily from VK track, fallback to DK track
                actTitle = recVk.EnName;
                actTitleHe = recVk.HeName;
                actChor = !string.IsNullOrEmpty(recVk.EnChoreographer) ? recVk.EnChoreographer : recDk?.EnChoreographer;
                actType = !string.IsNullOrEmpty(recVk.EnType) ? recVk.EnType : recDk?.EnType;
                actChorHe = !string.IsNullOrEmpty(recVk.HeChoreographer) ? recVk.HeChoreographer : recDk?.HeChoreographer;
                actTypeHe = !string.IsNullOrEmpty(recVk.HeType) ? recVk.HeType : recDk?.HeType;
                actYear = !string.IsNullOrEmpty(recVk.Year) ? recVk.Year : recDk?.Year;

                lblRemoteKeys.Text = $"Dance Key: {dk}  |  Version Key: {vk}";
            }
            else if (dk == "-1")
            {
                // The label is shown in Hebrew or English to match the interface language.
                lblRemoteKeys.Text = AppState.sDisplayLanguage == "HEB" ? "לא ריקוד" : "Not a dance";
            }
            else if (IsOrphanedKey(dk, vk))
            {
                // This label uses the resolved keys, which may be the proposed ones rather than
                // the stored ones checked above.
                lblRemoteKeys.Text = $"⚠ Orphaned Key (DK: {dk}) — not found in current catalog";
            }
            else
            {
                lblRemoteKeys.Text = "";
            }

            // Helper action to add a property row to a grid
            Action<iGrid, string, string> addProp = delegate(iGrid grd, string prop, string val)
            {
                var irow = grd.Rows.Add();
                irow.Cells[0].Value = prop;
                irow.Cells[1].Value = val;
            };

            // Populate the right column state
            RenderRightColumnState();

            // Populate review section
            PopulateReviewGrid(row, actTitle, actChor, actType, actTitleHe, actChorHe, actTypeHe, actYear);
        }

        /// <summary>
        /// Opens the catalog lookup for the current row, seeded with the title in the loaded
        /// catalog's source language. When a record with a positive version key is chosen, it opens
        /// the field selector with the row's current values as the "before" side. It then stores
        /// the keys, writes the chosen fields, saves the row and re-renders it. Any failure is
        /// logged and shown to the user, and the dialogs are closed.
        /// </summary>
        private void cmdLookupDict_Click(System.Object sender, System.EventArgs e)
        {
            var row = iGridTracks.CurRow;
            if (row == null) return;

            string localNameEn = row.Cells["Title"].Text;
            string localNameHe = row.Cells["TitleHEB"].Text;

            // An English-to-Hebrew catalog is searched by the English title, a Hebrew-to-English
            // catalog by the Hebrew title.
            string searchQuery = _isEn2HeLoaded ? localNameEn : localNameHe;

            using (var frmLookup = new frmCatalogLookup(_catalogRecords, _isEn2HeLoaded))
            {
                frmLookup.SetSearchTerms(searchQuery, "");
                if (frmLookup.ShowDialog(this) == DialogResult.OK)
                {
                    var selected = frmLookup.SelectedRecord;
                    // Records without a positive version key cannot be applied, so choosing one
                    // does nothing.
                    if (selected != null && selected.VersionKey > 0)
                    {
                        try
                        {
                            // Gather Before values from local library song properties and grid cells
                            string yearHe = "";
                            // The Hebrew year comes only from the library song's field; if no
                            // library song is found it stays empty.
                            FindLibraryRow(row, out var song);
                            
                            if (song != null)
                            {
                                yearHe = song.GetField("@שנה")?.ToString();
                            }

                            var before = new frmDictionaryFieldSelect.BeforeValues
                            {
                                TitleEn = row.Cells["Title"].Value?.ToString(),
                                TitleHe = row.Cells["TitleHEB"].Value?.ToString(),
                                ChorEn = row.Cells["Choreographer"].Value?.ToString(),
                                ChorHe = row.Cells["Yotzer"].Value?.ToString(),
                                TypeEn = row.Cells["Type"].Value?.ToString(),
                                TypeHe = row.Cells["TypeHEB"].Value?.ToString(),
                                Year = row.Cells["FOYear"].Value?.ToString(),
                                YearHe = yearHe
                            };

                            using (var frmSelect = new frmDictionaryFieldSelect(selected, before))
                            {
                                if (frmSelect.ShowDialog(this) == DialogResult.OK)
                                {
                                    // 1. Always explicitly store selected dictionary record keys
                                    row.Cells["New_IdDk"].Value = selected.DbKey;
                                    row.Cells["New_IdVk"].Value = selected.VersionKey;

                                    // 2. Write 'After' values to the user-displayed columns in the grid
                                    if (frmSelect.ApplyTitleEn) row.Cells["New_Title"].Value = selected.EnName;
                                    if (frmSelect.ApplyTitleHe) row.Cells["New_TitleHEB"].Value = selected.HeName;
                                    if (frmSelect.ApplyChorEn) row.Cells["New_Choreographer"].Value = selected.EnChoreographer;
                                    if (frmSelect.ApplyChorHe) row.Cells["New_Yotzer"].Value = selected.HeChoreographer;
                                    if (frmSelect.ApplyTypeEn)
                                    {
                                        string validType = selected.EnType;
                                        // A type name that SongType does not recognise is stored
                                        // as "?" instead of the catalog text.
                                        if (SongType.GetSongTypeByName(validType) == null) validType = "?";
                                        row.Cells["New_Type"].Value = validType;
                                    }
                                    if (frmSelect.ApplyTypeHe)
                                    {
                                        string validTypeHe = selected.HeType;
                                        if (SongType.GetSongTypeByName(validTypeHe) == null) validTypeHe = "?";
                                        row.Cells["New_TypeHEB"].Value = validTypeHe;
                                    }
                                    // Both year checkboxes share one New_Year cell;
                                    // SaveRowToDatabase receives the two flags separately to
                                    // decide which year fields it writes.
                                    if (frmSelect.ApplyYear || frmSelect.ApplyYearHe) row.Cells["New_Year"].Value = selected.Year;

                                    // 3. Commit via SaveRowToDatabase
                                    SaveRowToDatabase(row, true, frmSelect.ApplyYear, frmSelect.ApplyYearHe);

                                    DoRowDisplay();
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            AppState.Log(ex, AppState.LogLevels.Exception);
                            MessageBox.Show("The lookup could not be applied: " + ex.Message, "Lookup", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Marks the current row as having no tag (status "1", image 3) and clears the status text.
        /// </summary>
        private void DoRowClearCache()
        {
            iGRow row = iGridTracks.CurRow;
            if (row != null)
            {
                row.Cells["Status"].ImageIndex = 3;
                row.Cells["TagStatus"].Value = "1";
            }
            sbText.Text = "";
        }

        /// <summary>
        /// Marks the current row with TagStatus "5" and status image 0.
        /// </summary>
        private void DoRowSetSync()
        {
            iGRow row = iGridTracks.CurRow;
            if (row != null)
            {
                row.Cells["Status"].ImageIndex = 0;
                row.Cells["TagStatus"].Value = "5";
            }
        }

        private void DoClearRow()
        {
            sbText.Text = "";
            txtFileTitle.Text = "";
        }

        /// <summary>
        /// Shows every row for mode 0; otherwise shows only rows whose TagStatus equals the mode,
        /// for example mode 3 shows rows whose tag was found in the scan. iCountVisible counts the
        /// rows left visible.
        /// </summary>
        private void DoQuery(int DisplayMode)
        {
            var bQuery = false;
            iCountVisible = 0;
            foreach (iGRow row in iGridTracks.Rows)
            {
                switch (DisplayMode)
                {
                    case 0: // All
                        bQuery = true;
                        break;
                    default:
                        if (Conversions.ToInteger(row.Cells["TagStatus"].Value) == DisplayMode)
                        {
                            bQuery = true;
                        }
                        else
                        {
                            bQuery = false;
                        }
                        break;
                }
                if (bQuery)
                {
                    iCountVisible += 1;
                }
                row.Visible = bQuery;
            }
        }

        /// <summary>
        /// The radio button's Tag carries the filter mode. After filtering, the grid moves to its
        /// first row and re-renders it, and the display is cleared when nothing is visible.
        /// </summary>
        private void FilterClick(System.Object sender, System.EventArgs e)
        {
            DoClearRow();
            var rb = (RadioButton)sender;
            DoQuery(Conversions.ToInteger(rb.Tag));
            iGridTracks.PerformAction(TenTec.Windows.iGridLib.iGActions.MoveFirst);
            DoRowDisplay();
            if (iCountVisible == 0)
            {
                DoClearRow();
            }

            iGridTracks.Focus();
        }

        /// <summary>
        /// After filtering, the selection moves to the first visible row; -1 makes the search start
        /// before row 0.
        /// </summary>
        private void cbView_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            ApplyViewFilter();
            // Move to first visible entry after filtering (move forward beyond -1)
            MoveToNextVisibleRow(-1);
        }

        /// <summary>
        /// Shows or hides each row by the view combo: 0 all, 1 ready, 2 under review, 3 not ready.
        /// Any other index leaves visibility unchanged. A row is ready when it has a stored dance
        /// key, or a proposed one while its status icon is not 2, or when it has multi-match
        /// candidates. Rows under review therefore appear in both the READY and REVIEW views.
        /// </summary>
        public void ApplyViewFilter()
        {
            if (iGridTracks == null || iGridTracks.Rows.Count == 0) return;

            int viewIdx = cbView.SelectedIndex;

            iGridTracks.BeginUpdate();
            foreach (iGRow row in iGridTracks.Rows)
            {
                // Determine track classification
                bool ready = false;
                bool review = false;

                string userDk = (row.Cells["IdDk"].Value)?.ToString();
                string autoDk = (row.Cells["New_IdDk"].Value)?.ToString();

                // Review: has multi-match candidates
                if (_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index))
                {
                    review = true;
                }

                // Ready: local tag key exists, OR has an auto-matched DK that is not pending, OR is under review
                bool hasDkLocal = !string.IsNullOrEmpty(userDk) && userDk != "0";
                bool hasDkAuto = !string.IsNullOrEmpty(autoDk) && autoDk != "0";
                bool isPendingStatus = (row.Cells[0].ImageIndex == 2);

                // For example, a stored key of "0" with a proposed key of "125" counts as ready
                // with status icon 1 but not with icon 2, so the latter row shows only in the
                // SKIPPED view.
                if ((hasDkLocal || (hasDkAuto && !isPendingStatus)) || review)
                {
                    ready = true;
                }

                if (viewIdx == 0) // All
                {
                    row.Visible = true;
                }
                else if (viewIdx == 1) // READY
                {
                    row.Visible = ready;
                }
                else if (viewIdx == 2) // REVIEW
                {
                    row.Visible = review;
                }
                else if (viewIdx == 3) // SKIPPED
                {
                    row.Visible = !ready;
                }
            }
            iGridTracks.EndUpdate();

            // If currently selected track was hidden, reset focus and refresh display
            if (iGridTracks.CurRow != null && !iGridTracks.CurRow.Visible)
            {
                iGridTracks.PerformAction(TenTec.Windows.iGridLib.iGActions.MoveFirst);
                DoRowDisplay();
            }
        }

        private void lblDictionaryName_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            DoLoadDictionary(true);
        }

        /// <summary>
        /// Chooses a catalog language, loads the catalog and artist list, then reconciles the
        /// stored keys and enables Match Names. A forced load asks for the language, the first load
        /// follows the interface language, and a reload keeps the language already loaded.
        /// Cancelling the prompt, or a load failure, returns before any reconciliation and before
        /// Match Names is enabled.
        /// </summary>
        private void DoLoadDictionary(bool forcePrompt = false)
        {
            // Determine language: initial = based on UI language; ad-hoc = toggle from last loaded
            string lang;
            if (forcePrompt)
            {
                // Ad-hoc — show the language selection popup
                using (var frmSelect = new frmCatalogSelector())
                {
                    if (frmSelect.ShowDialog() != DialogResult.OK || string.IsNullOrEmpty(frmSelect.SelectedLang))
                        return;
                    lang = frmSelect.SelectedLang;
                }
            }
            else if (string.IsNullOrEmpty(_lastCatalogUrl))
            {
                // First-time — initial mount: default by interface language
                lang = AppState.sDisplayLanguage == "HEB" ? "he" : "en";
            }
            else
            {
                // Reload — preserve the loaded catalog language
                lang = _lastCatalogUrl.EndsWith("en2he") ? "en" : "he";
            }

            // Track language and source link for display
            _lastCatalogUrl = "https://israelidance.com/api/" + (lang == "en" ? "en2he" : "he2en");
            _isEn2HeLoaded = (lang == "en");
            lblDictionarySource.Text = "israelidance.com";
            lblDictionaryName.Text = _isEn2HeLoaded ? "English" : "עברית";

            sbText.Text = "Checking catalog cache...";
            Application.DoEvents();

            // The form is disabled because the progress callbacks pump messages with DoEvents,
            // which would otherwise let the user act during the load.
            Enabled = false;
            Cursor = Cursors.WaitCursor;

            string status = "";
            var bSuccess = false;
            try
            {
                status = LoadCatalogJsonl(lang);
                LoadArtistsJsonl(lang);
                bSuccess = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error loading catalog: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                sbText.Text = "Error loading catalog.";
            }
            finally
            {
                Enabled = true;
                Cursor = Cursors.Default;
            }
            if (!bSuccess) return;

            // Only reconcile against a catalog that holds records
            bool hasRecords = _catalogRecords != null && _catalogRecords.Count > 0;
            // Clearing runs before marking, so rows whose keys the user agrees to clear are not
            // then tinted as orphaned.
            var cleared = hasRecords ? ClearOrphanedKeys() : 0;
            var orphaned = hasRecords ? MarkOrphanedRows() : 0;
            sbText.Text = status
                + (cleared > 0 ? $" - {cleared} orphaned dance key(s) cleared, to match again." : "")
                + (orphaned > 0 ? $" - {orphaned} track(s) have orphaned dance keys." : "");
            // Counts, filter and display are refreshed only when stored keys actually changed.
            if (cleared > 0)
            {
                UpdateReviewProgress();
                ApplyViewFilter();
                DoRowDisplay();
            }
            cmdMatchNames.Enabled = true;
            HighlightButton(cmdMatchNames);
        }

        /// <summary>
        /// Finds rows whose stored keys are not in the catalog and, after three guards, resets
        /// their keys to zero in the library, the file tag and this grid. It returns how many rows
        /// were cleared, and returns 0 when offline, when too many are missing, or when the user
        /// declines.
        /// </summary>
        private int ClearOrphanedKeys()
        {
            // Gather the orphaned rows first so the guards see the full count.
            var orphans = new List<iGRow>();
            foreach (iGRow row in iGridTracks.Rows)
            {
                if (IsOrphanedKey((row.Cells["IdDk"].Value)?.ToString(), (row.Cells["IdVk"].Value)?.ToString()))
                    orphans.Add(row);
            }
            if (orphans.Count == 0) return 0;

            // Safeguard: an offline cached copy cannot confirm anything about the library's keys.
            if (_catalogOffline)
            {
                MessageBox.Show($"{orphans.Count} tracks have a dance key that is not in the offline copy of the catalog." +
                                "\r\nThey are left as they are until the catalog can be downloaded.",
                                "Catalog Offline", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return 0;
            }

            // Safeguard: if a large share of the keyed library is missing from the
            // catalog, the catalog itself is incomplete - don't wipe working keys.
            int keyedTotal = 0;
            foreach (iGRow row in iGridTracks.Rows)
            {
                if (int.TryParse((row.Cells["IdDk"].Value)?.ToString(), out var dk) && dk > 0) keyedTotal += 1;
            }
            // Integer division is used. For example, 25 orphans among 100 keyed tracks exceeds
            // both 10 and 20, so nothing is cleared, while 15 of 100 goes on to the question. 10
            // or fewer orphans never trip this guard.
            if (orphans.Count > 10 && orphans.Count > keyedTotal / 5)
            {
                AppState.Log($"Dance Key: {orphans.Count} of {keyedTotal} keyed tracks not in the catalog " +
                    $"({_catalogRecords?.Count ?? 0} records); orphaned keys not cleared", AppState.LogLevels.Exception);
                MessageBox.Show($"{orphans.Count} of {keyedTotal} tracks have a dance key that is not in the catalog." +
                                "\r\nThat is too many to be right: the catalog may be incomplete. No dance keys were cleared.",
                                "Missing Dance Keys", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return 0;
            }

            if (MessageBox.Show($"{orphans.Count} tracks have a dance key that is no longer in the catalog." +
                                "\r\nClear their dance key and version key so Match Names matches them again?",
                                "Missing Dance Keys", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                return 0;
            }

            var cleared = 0;
            Cursor = Cursors.WaitCursor;
            iGridTracks.BeginUpdate();
            try
            {
                foreach (iGRow row in orphans)
                {
                    try
                    {
                        // A row with no matching library song is skipped and not counted.
                        iGRow libraryRow = FindLibraryRow(row, out Song song);
                        if (libraryRow == null) continue;

                        song.ID_DK = 0;
                        song.ID_VK = 0;
                        song.ID_Custom = 0;
                        // The zeroed keys are written to the file tag, and the main window's
                        // library row is refreshed before this grid's cells are reset.
                        ID3Tag.WriteDanceKey(song);
                        Publics.fMain.AddSongToGrid(song, libraryRow);

                        row.Cells["IdDk"].Value = "0";
                        row.Cells["IdVk"].Value = "0";
                        row.Cells["IdCustom"].Value = "0";
                        row.Cells["New_IdDk"].Value = "";
                        row.Cells["New_IdVk"].Value = "";
                        // Reset status style
                        row.Cells[0].ImageIndex = -1;
                        for (int c = 0; c <= iGridTracks.Cols.Count - 1; c++)
                        {
                            if (row.Cells[c].BackColor == Color.MistyRose)
                                row.Cells[c].BackColor = Color.Empty;
                        }
                        cleared += 1;
                    }
                    catch (Exception ex)
                    {
                        // A failure on one row is logged and that row is left uncounted; the loop
                        // goes on with the rest.
                        AppState.Log(ex, AppState.LogLevels.Exception);
                    }
                }
            }
            finally
            {
                iGridTracks.EndUpdate();
                Cursor = Cursors.Default;
            }
            return cleared;
        }

        /// <summary>
        /// Opens the catalog site in the default browser only while the label shows the catalog
        /// source name.
        /// </summary>
        private void lblDictionarySource_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (lblDictionarySource.Text == "israelidance.com")
            {
                System.Diagnostics.Process.Start("https://israelidance.com");
            }
        }

        /// <summary>
        /// Loads the catalog through the JSONL service, reporting progress in the status bar. It
        /// rebuilds the dance-key set and the "dance/version" pair set used by IsOrphanedKey, and
        /// returns the service's status text.
        /// </summary>
        private string LoadCatalogJsonl(string lang)
        {
            var svc = new JsonlCatalogService(lang);
            var result = svc.Load(forceIncrementalSync: false, onProgress: msg =>
            {
                sbText.Text = msg;
                Application.DoEvents();
            });
            _catalogRecords = result.Records;
            // A status containing "Offline" means a cached copy was used, which makes
            // ClearOrphanedKeys refuse to clear anything.
            _catalogOffline = result.Status != null && result.Status.Contains("Offline");
            _validDanceKeys = new HashSet<int>();
            _validKeyPairs = new HashSet<string>();
            foreach (var r in _catalogRecords)
            {
                _validDanceKeys.Add(r.DbKey);
                // Pairs are stored as text, for example DbKey 125 with VersionKey 3 becomes
                // "125/3".
                _validKeyPairs.Add(r.DbKey + "/" + r.VersionKey);
            }
            return result.Status;
        }

        // Fetches the artists catalog and builds the artist list.
        private void LoadArtistsJsonl(string lang)
        {
            // The artist list is rebuilt on every load, replacing any list from an earlier
            // language.
            var svc = new JsonlArtistService(lang);
            var result = svc.Load(onProgress: msg =>
            {
                sbText.Text = msg;
                Application.DoEvents();
            });
            _artistRecords = new List<ArtistItem>();
            foreach (var r in result.Records)
            {
                _artistRecords.Add(new ArtistItem { Id = r.Id, EnName = r.EnName, HeName = r.HeName, AltNames = r.AltNames });
            }
        }

        /// <summary>
        /// Decides whether a stored key pair is missing from the loaded catalog. It returns false
        /// when no catalog keys are loaded or when the dance key is not a positive number. A
        /// version key of 0 or unparsable text checks the dance key alone; otherwise the exact pair
        /// must exist. For example, "125" with "3" is orphaned when "125/3" is absent, even if 125
        /// itself exists.
        /// </summary>
        private bool IsOrphanedKey(string dkStr, string vkStr)
        {
            if (_validDanceKeys == null || _validKeyPairs == null || _validDanceKeys.Count == 0) return false;

            int dk = 0;
            if (!int.TryParse(dkStr, out dk) || dk <= 0) return false;

            int vk = 0;
            int.TryParse(vkStr, out vk);

            if (vk == 0)
            {
                return !_validDanceKeys.Contains(dk);
            }
            else
            {
                return !_validKeyPairs.Contains(dk + "/" + vk);
            }
        }

        /// <summary>
        /// Tints every cell of each orphaned row MistyRose and sets its status icon to 1, returning
        /// how many rows were marked. Rows that are not orphaned keep whatever tint they already
        /// had.
        /// </summary>
        private int MarkOrphanedRows()
        {
            if (_validDanceKeys == null || iGridTracks.Rows.Count == 0) return 0;
            int count = 0;
            iGridTracks.BeginUpdate();
            foreach (iGRow row in iGridTracks.Rows)
            {
                if (IsOrphanedKey((row.Cells["IdDk"].Value)?.ToString(), (row.Cells["IdVk"].Value)?.ToString()))
                {
                    for (int c = 0; c <= iGridTracks.Cols.Count - 1; c++)
                    {
                        row.Cells[c].BackColor = Color.MistyRose;
                    }
                    row.Cells[0].ImageIndex = 1; // Yellow status
                    count += 1;
                }
            }
            iGridTracks.EndUpdate();
            return count;
        }

        /// <summary>
        /// Shows the loaded catalog records in a review dialog, laid out right to left when the
        /// Hebrew-to-English catalog is loaded. The wait cursor is reset before the modal dialog
        /// opens. Nothing happens before a catalog with records is loaded.
        /// </summary>
        private void lblDictionaryTotal_Click(object sender, EventArgs e)
        {
            if (_catalogRecords != null && _catalogRecords.Count > 0)
            {
                Cursor = Cursors.WaitCursor;
                using (var dlg = new frmDictionaryReview(
                    _isEn2HeLoaded ? "Israelidance.com - English to Hebrew Tracks" : "Israelidance.com - Hebrew to English Tracks",
                    _catalogRecords,
                    isRightToLeft: !_isEn2HeLoaded))
                {
                    Cursor = Cursors.Default;
                    dlg.ShowDialog(this);
                }
            }
        }

        /// <summary>
        /// Does the same for the artist list built by LoadArtistsJsonl.
        /// </summary>
        private void lblArtistsTotal_Click(object sender, EventArgs e)
        {
            if (_artistRecords != null && _artistRecords.Count > 0)
            {
                Cursor = Cursors.WaitCursor;
                using (var dlg = new frmDictionaryReview(
                    _isEn2HeLoaded ? "Israelidance.com - English to Hebrew Artists" : "Israelidance.com - Hebrew to English Artists",
                    _artistRecords,
                    isRightToLeft: !_isEn2HeLoaded))
                {
                    Cursor = Cursors.Default;
                    dlg.ShowDialog(this);
                }
            }
        }
    }
}
