using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// The Dance Key Matching Tool's start, its track list and its matching against the catalog:
    /// the library's tracks (the selected ones, or in the batch update all the library shows) are
    /// listed with their stored keys and file tags, matched by title (and choreographer) to the
    /// loaded catalog, reviewed one by one or saved together, each save writing the keys and the
    /// accepted catalog values to the library and the keys into the file.
    /// </summary>
    public partial class frmDanceKey : Form
    {
        private readonly bool _bulk;

        // Catalog state (DoLoadDictionary, LoadCatalogJsonl, LoadArtistsJsonl)
        private List<CatalogRecord> _catalogRecords;
        private List<ArtistItem> _artistRecords;
        private bool _isEn2HeLoaded = true;
        private bool _catalogOffline;
        private string _lastCatalogUrl;
        private HashSet<int> _validDanceKeys;
        private HashSet<string> _validKeyPairs;

        // Review state: candidates of the rows that matched more than one catalog entry, keyed by
        // row index; the right-hand panel and its cards.
        private Dictionary<int, List<MatchCandidate>> _multiMatchCandidates = new Dictionary<int, List<MatchCandidate>>();
        private Panel _pnlRightState;
        private Panel _insertionEditor;
        private Panel _selectedCandidateCard;
        private iGRow _currentRow;
        private readonly Dictionary<string, Font> _cardFonts = new Dictionary<string, Font>();
        private bool _scanRunning;
        private bool _matching;
        private bool _bulkSaving;

        // The library's choreographer fields' names, as the review grids label them.
        private string _chor108Name;
        private string _yotzer144Name;

        private int iTrackCount;
        private int iLiveCount;
        private int iCountNone;
        private int iCountYellow;
        private int iCountVisible;

        /// <param name="bulk">The batch update: every track the library shows, rather than the selected ones.</param>
        public frmDanceKey(bool bulk)
        {
            _bulk = bulk;
            InitializeComponent();
            if (bulk)
                Text = "Dance Catalog Batch Update";
        }

        private void frmDanceKey_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            _chor108Name = FieldName(Publics.fMain.ChoreographerKey(false), "Choreographer");
            _yotzer144Name = FieldName(Publics.fMain.ChoreographerKey(true), "יוצר");
            InitializeReviewGrids();
            SetupTracksGrid();
            cbView.SelectedIndex = 0;
            // The tracks and the catalog load once the window shows, with their progress.
            BeginInvoke(new Action(() =>
            {
                DoLoadTracks();
                DoLoadDictionary();
                // The current track matched now that the catalog is there.
                DoRowDisplay();
                UpdateReviewProgress();
            }));
        }

        private static string FieldName(string key, string fallback)
        {
            Field f = string.IsNullOrEmpty(key) ? null : Field.GetByKeyValue(key);
            return f == null ? fallback : f.Name;
        }

        private void SetupTracksGrid()
        {
            string[,] cols =
            {
                { "Status", "" }, { "Title", "Title" }, { "TitleHEB", "שם" }, { "Choreographer", _chor108Name }, { "Yotzer", _yotzer144Name },
                { "Type", "Type" }, { "TypeHEB", "סוג" }, { "IdDk", "DK" }, { "IdVk", "VK" }, { "New_IdDk", "New DK" }, { "New_IdVk", "New VK" },
                { "Tag", "Tag" }, { "Format", "Format" }, { "FOTitle", "File Title" }, { "FOArtist", "File Artist" }, { "FOAlbum", "File Album" },
                { "FOYear", "File Year" }, { "FOGenre", "File Genre" }, { "Filename", "File" },
                // kept for the code, not shown
                { "IdCustom", "" }, { "New_Title", "" }, { "New_TitleHEB", "" }, { "New_Choreographer", "" }, { "New_Yotzer", "" }, { "New_Type", "" },
                { "New_TypeHEB", "" }, { "New_Year", "" }, { "FOTrack", "" }, { "FOComments", "" }, { "Scanned", "" }, { "TagStatus", "" },
                { "Fullpath", "" }, { "SongID", "" }
            };
            iGridTracks.Cols.Clear();
            for (int i = 0; i < cols.GetLength(0); i++)
            {
                iGCol c = iGridTracks.Cols.Add(cols[i, 0], cols[i, 1]);
                c.Width = i == 0 ? 24 : 80;
                c.Visible = i < 19;
            }
        }

        /// <summary>
        /// Lists the tracks to match with their library values and stored keys, then reads their
        /// file tags (DoScan).
        /// </summary>
        private void DoLoadTracks()
        {
            string chorEng = Publics.fMain.ChoreographerKey(false);
            string chorHeb = Publics.fMain.ChoreographerKey(true);
            _multiMatchCandidates = new Dictionary<int, List<MatchCandidate>>();
            iGridTracks.BeginUpdate();
            try
            {
                iGridTracks.Rows.Clear();
                foreach (Song s in TracksToMatch())
                {
                    iGRowCellCollection cells = iGridTracks.Rows.Add().Cells;
                    cells["SongID"].Value = s.ID;
                    cells["Fullpath"].Value = TextOf(s.GetField(FieldKeyValue.FullPath));
                    cells["Filename"].Value = TextOf(s.GetField(FieldKeyValue.FileName));
                    cells["Title"].Value = TextOf(s.GetField(FieldKeyValue.Title));
                    cells["TitleHEB"].Value = TextOf(s.GetField(FieldKeyValue.TitleHEB));
                    cells["Choreographer"].Value = string.IsNullOrEmpty(chorEng) ? "" : TextOf(s.GetField(chorEng));
                    cells["Yotzer"].Value = string.IsNullOrEmpty(chorHeb) ? "" : TextOf(s.GetField(chorHeb));
                    cells["Type"].Value = TextOf(s.GetField(FieldKeyValue.Type));
                    cells["TypeHEB"].Value = TextOf(s.GetField(FieldKeyValue.TypeHebrew));
                    cells["IdDk"].Value = s.ID_DK.ToString();
                    cells["IdVk"].Value = s.ID_VK.ToString();
                    cells["IdCustom"].Value = s.ID_Custom.ToString();
                }
                iTrackCount = iGridTracks.Rows.Count;
            }
            finally
            {
                iGridTracks.EndUpdate();
            }
            if (iTrackCount == 0)
            {
                sbText.Text = "No tracks to match.";
                return;
            }
            DoScan();
            ShowStatus(true);
            UpdateReviewProgress();
            ApplyViewFilter();
            MoveToNextVisibleRow(-1);
        }

        /// <summary>The selected library tracks (the current one when none is), or in the batch update every track the library shows.</summary>
        private IEnumerable<Song> TracksToMatch()
        {
            iGrid lib = Publics.fMain.iGridLibrary;
            IEnumerable<iGRow> rows = _bulk ? lib.Rows.Cast<iGRow>().Where(r => r.Visible) : lib.SelectedRows.Cast<iGRow>();
            if (!_bulk && !rows.Any() && lib.CurRow != null)
                rows = new[] { lib.CurRow };
            foreach (iGRow r in rows)
            {
                if (r.Cells["SongObj"].Value is Song s)
                    yield return s;
            }
        }

        private static string TextOf(object o)
        {
            return o == null || o is DBNull ? "" : o.ToString().Trim();
        }

        /// <summary>The library row and song of a track row; null when the song has left the library.</summary>
        private iGRow FindLibraryRow(iGRow row, out Song song)
        {
            song = null;
            iGRow lib = Publics.fMain.library.FindGridRowByID(Conversions.ToInteger(row.Cells["SongID"].Value));
            if (lib != null)
                song = lib.Cells["SongObj"].Value as Song;
            return song == null ? null : lib;
        }

        /// <summary>The current track's key line is hidden while the scan rewrites the rows.</summary>
        private void ShowStatus(bool show)
        {
            lblRemoteKeys.Visible = show;
        }

        private Button CardButton(string text, FluentButtonVariant variant, int width)
        {
            return new FluentButton { Text = text, Variant = variant, Width = width, Height = 32, Font = CardFont(9f) };
        }

        /// <summary>Marks the button as the next step.</summary>
        private void HighlightButton(Button button)
        {
            if (button is FluentButton fluent)
                fluent.Variant = FluentButtonVariant.Primary;
            button.Focus();
        }

        /// <summary>Tracks keyed (or marked not a dance) so far, and those waiting for a choice.</summary>
        private void UpdateReviewProgress()
        {
            int total = iGridTracks.Rows.Count, keyed = 0, ready = 0;
            foreach (iGRow row in iGridTracks.Rows)
            {
                long.TryParse(row.Cells["IdDk"].Value?.ToString(), out long dk);
                if (dk > 0 || dk == -1)
                    keyed += 1;
                if (IsReadyToSave(row))
                    ready += 1;
            }
            int review = _multiMatchCandidates == null ? 0 : _multiMatchCandidates.Count;
            prgReview.Maximum = Math.Max(1, total);
            prgReview.Value = Math.Min(keyed, prgReview.Maximum);
            lblReviewProgress.Text = keyed + " of " + total + " tracks have a dance key" + (review > 0 ? ", " + review + " to review" : "");
            if (lblDictionaryTotal != null && _catalogRecords != null)
                lblDictionaryTotal.Text = _catalogRecords.Count + " dances";
            if (_artistRecords != null)
                lblArtistsTotal.Text = _artistRecords.Count + " artists";
            cmdSaveAll.Enabled = ready > 0;
        }

        /// <summary>A proposed key that needs no choice: an exact match, or one chosen in the review.</summary>
        private bool IsReadyToSave(iGRow row)
        {
            long.TryParse(row.Cells["New_IdDk"].Value?.ToString(), out long dk);
            return dk > 0 && row.Cells[0].ImageIndex == 3 && !(_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index));
        }

        /// <summary>
        /// Matches every track that has no dance key of its own (or an orphaned one) and no
        /// proposal yet; "Match Again" drops the proposals first. The controls that the click
        /// disabled come back at the end.
        /// </summary>
        private void DoMatchNames(bool rescan)
        {
            if (_catalogRecords == null || _catalogRecords.Count == 0)
            {
                EnableMatchControls();
                MessageBox.Show("Please load catalog first.", "No Catalog", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            int local = 0, remote = 0, done = 0;
            _matching = true;
            sbProgress.Visible = true;
            iGridTracks.BeginUpdate();
            try
            {
                foreach (iGRow row in iGridTracks.Rows)
                {
                    done += 1;
                    if (rescan)
                    {
                        row.Tag = null;
                        _multiMatchCandidates.Remove(row.Index);
                        foreach (string key in new[] { "New_IdDk", "New_IdVk", "New_Title", "New_TitleHEB", "New_Choreographer", "New_Yotzer", "New_Type", "New_TypeHEB", "New_Year" })
                            row.Cells[key].Value = null;
                    }
                    string userDk = row.Cells["IdDk"].Value?.ToString();
                    if (int.TryParse(userDk, out int dk) && (dk == -1 || (dk > 0 && !IsOrphanedKey(userDk, row.Cells["IdVk"].Value?.ToString()))))
                        local += 1;
                    else if (string.IsNullOrEmpty(row.Cells["New_IdDk"].Value?.ToString()) && !_multiMatchCandidates.ContainsKey(row.Index) && (row.Tag as string) != "Skipped")
                        MatchSingleTrack(row, ref local, ref remote);
                    sbProgress.Value = done * 100 / iGridTracks.Rows.Count;
                }
            }
            finally
            {
                iGridTracks.EndUpdate();
                _matching = false;
                sbProgress.Visible = false;
                EnableMatchControls();
            }
            sbText.Text = remote + " tracks matched in the catalog, " + _multiMatchCandidates.Count + " to review, " + local + " keyed already.";
            UpdateReviewProgress();
            ApplyViewFilter();
            MoveToNextVisibleRow(-1);
            if (cmdSaveAll.Enabled)
                HighlightButton(cmdSaveAll);
        }

        private void EnableMatchControls()
        {
            lblDictionaryName.Enabled = true;
            btRescan.Enabled = true;
            chkUpdateSource.Enabled = true;
            cmdMatchNames.Enabled = true;
        }

        /// <summary>
        /// Looks the track's title up in the loaded catalog (the title of the catalog's language;
        /// a " - Full"/" - Short" suffix aside): exact names first, then names without brackets
        /// and track numbers. The track's choreographer, through the artists' other spellings,
        /// narrows the entries when it names one. One entry is proposed at once (exact: ready;
        /// loose: pending); several go to the review; none leaves the track unmatched.
        /// Counts the match in remote.
        /// </summary>
        private void MatchSingleTrack(iGRow row, ref int local, ref int remote)
        {
            if (_catalogRecords == null || _catalogRecords.Count == 0)
                return;
            string title = _isEn2HeLoaded ? row.Cells["Title"].Text : row.Cells["TitleHEB"].Text;
            title = StripSuffix(title);
            string exactName = M3uPlaylist.NormalizeText(title);
            string looseName = M3uPlaylist.StripName(title);
            if (exactName.Length == 0)
            {
                row.Cells[0].ImageIndex = -1;
                return;
            }
            var exact = new List<CatalogRecord>();
            var loose = new List<CatalogRecord>();
            foreach (CatalogRecord rec in _catalogRecords)
            {
                if (M3uPlaylist.NormalizeText(rec.EnName) == exactName || M3uPlaylist.NormalizeText(rec.HeName) == exactName)
                    exact.Add(rec);
                else if (looseName.Length > 0 && (M3uPlaylist.StripName(rec.EnName) == looseName || M3uPlaylist.StripName(rec.HeName) == looseName))
                    loose.Add(rec);
            }
            List<CatalogRecord> found = exact.Count > 0 ? exact : loose;
            HashSet<string> chor = ChoreographerNames(row);
            if (chor.Count > 0)
            {
                var byChor = found.Where(r => chor.Contains(M3uPlaylist.NormalizeText(r.EnChoreographer)) || chor.Contains(M3uPlaylist.NormalizeText(r.HeChoreographer))).ToList();
                if (byChor.Count > 0)
                    found = byChor;
            }
            if (found.Count == 0)
            {
                row.Cells[0].ImageIndex = -1;
                return;
            }
            remote += 1;
            bool heb = AppState.sDisplayLanguage == "HEB";
            var candidates = found.Select(r => new MatchCandidate
            {
                DbKey = r.DbKey,
                VersionKey = r.VersionKey,
                DisplayName = heb ? r.HeName : r.EnName,
                IsAlt = r.IsAlt,
                IsTypo = r.IsTypo,
                Choreographer = heb ? r.HeChoreographer : r.EnChoreographer,
                Type = heb ? r.HeType : r.EnType,
                Year = r.Year
            }).ToList();
            if (candidates.Count == 1)
            {
                ApplyCandidateToRowCells(row, candidates[0]);
                row.Cells[0].ImageIndex = exact.Count > 0 ? 3 : 2;
            }
            else
            {
                _multiMatchCandidates[row.Index] = candidates;
                row.Cells[0].ImageIndex = 2;
            }
        }

        private static string StripSuffix(string title)
        {
            string trimmed = (title ?? "").Trim();
            foreach (TitleSuffix pair in _titleSuffixes)
            {
                foreach (string suffix in new[] { pair.EnSuffix, pair.HeSuffix })
                {
                    if (trimmed.Length <= suffix.Length || !trimmed.EndsWith(suffix, StringComparison.OrdinalIgnoreCase))
                        continue;
                    string rest = trimmed.Substring(0, trimmed.Length - suffix.Length).TrimEnd();
                    if (rest.Length > 0 && "-–—".IndexOf(rest[rest.Length - 1]) >= 0)
                        return rest.Substring(0, rest.Length - 1).TrimEnd();
                }
            }
            return trimmed;
        }

        /// <summary>The track's choreographer, with every spelling the artists' list gives that artist.</summary>
        private HashSet<string> ChoreographerNames(iGRow row)
        {
            var names = new HashSet<string>();
            foreach (string key in new[] { "Choreographer", "Yotzer" })
            {
                string n = M3uPlaylist.NormalizeText(row.Cells[key].Text);
                if (n.Length > 0)
                    names.Add(n);
            }
            if (names.Count == 0 || _artistRecords == null)
                return names;
            foreach (ArtistItem a in _artistRecords)
            {
                var spellings = new List<string> { a.EnName, a.HeName };
                if (a.AltNames != null)
                    spellings.AddRange(a.AltNames);
                var normal = spellings.Select(M3uPlaylist.NormalizeText).Where(n => n.Length > 0).ToList();
                if (normal.Any(names.Contains))
                    names.UnionWith(normal);
            }
            return names;
        }

        /// <summary>
        /// The current track in the review grids: a row a field, the library's value, the
        /// catalog's, the value to write (editable) and whether to write it, ticked where the
        /// catalog differs (the title in the catalog's own language only with "Update source").
        /// </summary>
        private void PopulateReviewGrid(iGRow row, string title, string chor, string type, string titleHe, string chorHe, string typeHe, string year)
        {
            _currentRow = row;
            txtFileTitle.Text = row.Cells["FOTitle"].Text;
            bool heb = AppState.sDisplayLanguage == "HEB";
            iGridReviewEn.Visible = !heb || AppState.bHybridLanguage;
            iGridReviewHe.Visible = heb || AppState.bHybridLanguage;
            string dk = row.Cells["New_IdDk"].Text, vk = row.Cells["New_IdVk"].Text;
            if (string.IsNullOrEmpty(dk))
            {
                dk = row.Cells["IdDk"].Text;
                vk = row.Cells["IdVk"].Text;
            }
            bool matched = !string.IsNullOrEmpty(title) || !string.IsNullOrEmpty(titleHe);
            foreach (iGrid grid in new[] { iGridReviewEn, iGridReviewHe })
            {
                grid.BeginUpdate();
                grid.Rows.Clear();
                if (matched)
                {
                    bool he = grid == iGridReviewHe;
                    AddReviewRow(grid, he ? "שם" : "Title", row.Cells[he ? "TitleHEB" : "Title"].Text, he ? titleHe : title, he != _isEn2HeLoaded);
                    AddReviewRow(grid, he ? "English Title" : "Title (Hebrew)", row.Cells[he ? "Title" : "TitleHEB"].Text, he ? title : titleHe, he == _isEn2HeLoaded);
                    AddReviewRow(grid, he ? _yotzer144Name : _chor108Name, row.Cells[he ? "Yotzer" : "Choreographer"].Text, he ? chorHe : chor, false);
                    AddReviewRow(grid, he ? _chor108Name : _yotzer144Name, row.Cells[he ? "Choreographer" : "Yotzer"].Text, he ? chor : chorHe, false);
                    AddReviewRow(grid, he ? "סוג" : "Type", row.Cells[he ? "TypeHEB" : "Type"].Text, he ? typeHe : type, false);
                    AddReviewRow(grid, he ? "שנה" : "Year", row.Cells["FOYear"].Text, year, false);
                    AddReviewRow(grid, "IdDk", row.Cells["IdDk"].Text, dk, false);
                    AddReviewRow(grid, "IdVk", row.Cells["IdVk"].Text, vk, false);
                }
                grid.EndUpdate();
            }
        }

        /// <param name="sourceTitle">The title in the catalog's language: ticked only with "Update source".</param>
        private void AddReviewRow(iGrid grid, string field, string before, string catalog, bool sourceTitle)
        {
            iGRow r = grid.Rows.Add();
            r.Cells["Field"].Value = field;
            r.Cells["Before"].Value = before;
            r.Cells["Catalog"].Value = catalog;
            r.Cells["After"].Value = catalog;
            bool differs = !string.IsNullOrEmpty(catalog) && !string.Equals((before ?? "").Trim(), catalog.Trim(), StringComparison.OrdinalIgnoreCase);
            r.Cells["Update"].Value = differs && (!sourceTitle || chkUpdateSource.Checked) ? 1 : 0;
        }

        /// <summary>
        /// Writes a track's proposed keys and values to its library song and the keys into its
        /// file. From the lookup every filled value is the user's choice; otherwise a value is
        /// written when its review row is ticked (in a bulk save, by the rules of
        /// IsReviewFieldChecked). "-1" marks the song as not a dance. False when the song has left
        /// the library or the write failed.
        /// </summary>
        private bool SaveRowToDatabase(iGRow row, bool fromLookup, bool applyYear, bool applyYearHe)
        {
            iGRow libraryRow = FindLibraryRow(row, out Song song);
            if (song == null)
            {
                AppState.Log("Dance Key: " + row.Cells["Fullpath"].Text + " is no longer in the library", AppState.LogLevels.Warning);
                return false;
            }
            string dkText = row.Cells["New_IdDk"].Value?.ToString();
            try
            {
                if (dkText == "-1")
                {
                    song.MarkNotADance();
                }
                else
                {
                    long.TryParse(dkText, out long dk);
                    long.TryParse(row.Cells["New_IdVk"].Value?.ToString(), out long vk);
                    if (dk <= 0)
                        return false;
                    Func<string, string, bool> take = (cell, field) => !string.IsNullOrEmpty(row.Cells[cell].Value?.ToString()) && (fromLookup || IsReviewFieldChecked(field));
                    string chorEng = Publics.fMain.ChoreographerKey(false), chorHeb = Publics.fMain.ChoreographerKey(true);
                    if (take("New_Title", "Title"))
                        song.SetField(FieldKeyValue.Title, row.Cells["New_Title"].Value.ToString());
                    if (take("New_TitleHEB", "Title (Hebrew)"))
                        song.SetField(FieldKeyValue.TitleHEB, row.Cells["New_TitleHEB"].Value.ToString());
                    if (!string.IsNullOrEmpty(chorEng) && take("New_Choreographer", _chor108Name))
                        song.SetField(Field.GetByKeyValue(chorEng), row.Cells["New_Choreographer"].Value.ToString());
                    if (!string.IsNullOrEmpty(chorHeb) && take("New_Yotzer", _yotzer144Name))
                        song.SetField(Field.GetByKeyValue(chorHeb), row.Cells["New_Yotzer"].Value.ToString());
                    if (take("New_Type", "Type"))
                        song.SetField(FieldKeyValue.SongType, row.Cells["New_Type"].Value.ToString());
                    if (take("New_TypeHEB", "Type"))
                        song.SetField(FieldKeyValue.SongTypeHebrew, row.Cells["New_TypeHEB"].Value.ToString());
                    string year = row.Cells["New_Year"].Value?.ToString();
                    if (!string.IsNullOrEmpty(year))
                    {
                        if (fromLookup ? applyYear : IsReviewFieldChecked("Year"))
                            song.SetField("Year", year, "ENG");
                        if (fromLookup && applyYearHe)
                            song.SetField("שנה", year, "HEB");
                    }
                    song.ID_DK = dk;
                    song.ID_VK = vk;
                    // A title in the catalog's language that is not the catalog's spelling is the
                    // track's own.
                    CatalogRecord rec = _catalogRecords?.FirstOrDefault(c => c.DbKey == dk && c.VersionKey == vk && !c.IsAlt && !c.IsTypo);
                    string own = TextOf(song.GetField(_isEn2HeLoaded ? FieldKeyValue.Title : FieldKeyValue.TitleHEB));
                    string catalogName = rec == null ? own : (_isEn2HeLoaded ? rec.EnName : rec.HeName) ?? "";
                    song.ID_Custom = string.Equals(own, catalogName.Trim(), StringComparison.OrdinalIgnoreCase) ? 0 : 1;
                }
                ID3Tag.ApplyConfirmedDanceKey(song, !_isEn2HeLoaded);
                Publics.fMain.AddSongToGrid(song, libraryRow);

                string chorEngKey = Publics.fMain.ChoreographerKey(false), chorHebKey = Publics.fMain.ChoreographerKey(true);
                row.Cells["IdDk"].Value = song.ID_DK.ToString();
                row.Cells["IdVk"].Value = song.ID_VK.ToString();
                row.Cells["IdCustom"].Value = song.ID_Custom.ToString();
                row.Cells["Title"].Value = TextOf(song.GetField(FieldKeyValue.Title));
                row.Cells["TitleHEB"].Value = TextOf(song.GetField(FieldKeyValue.TitleHEB));
                row.Cells["Choreographer"].Value = string.IsNullOrEmpty(chorEngKey) ? "" : TextOf(song.GetField(chorEngKey));
                row.Cells["Yotzer"].Value = string.IsNullOrEmpty(chorHebKey) ? "" : TextOf(song.GetField(chorHebKey));
                row.Cells["Type"].Value = TextOf(song.GetField(FieldKeyValue.Type));
                row.Cells["TypeHEB"].Value = TextOf(song.GetField(FieldKeyValue.TypeHebrew));
                foreach (string key in new[] { "New_IdDk", "New_IdVk", "New_Title", "New_TitleHEB", "New_Choreographer", "New_Yotzer", "New_Type", "New_TypeHEB", "New_Year" })
                    row.Cells[key].Value = null;
                return true;
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Exception);
                return false;
            }
        }

        /// <summary>Apply on a matched track: its proposal (or its stored key) with the ticked review values.</summary>
        private void cmdSaveChanges_Click(object sender, EventArgs e)
        {
            iGRow row = iGridTracks.CurRow;
            if (row == null)
                return;
            if (string.IsNullOrEmpty(row.Cells["New_IdDk"].Value?.ToString()))
            {
                row.Cells["New_IdDk"].Value = row.Cells["IdDk"].Value;
                row.Cells["New_IdVk"].Value = row.Cells["IdVk"].Value;
            }
            ApplyGridUpdates(row);
            if (!SaveRowToDatabase(row, false, false, false))
            {
                sbText.Text = "Save failed for this row. Check debug output for details.";
                return;
            }
            row.Cells[0].ImageIndex = 3;
            _multiMatchCandidates.Remove(row.Index);
            UpdateReviewProgress();
            MoveToNextVisibleRow(row.Index);
            ApplyViewFilter();
        }

        /// <summary>The batch save: every track whose proposal needs no choice, by the rules of IsReviewFieldChecked.</summary>
        private void cmdSaveAll_Click(object sender, EventArgs e)
        {
            int saved = 0, failed = 0;
            Cursor = Cursors.WaitCursor;
            _bulkSaving = true;
            try
            {
                foreach (iGRow row in iGridTracks.Rows)
                {
                    if (!IsReadyToSave(row))
                        continue;
                    if (SaveRowToDatabase(row, false, false, false))
                    {
                        saved += 1;
                        for (int c = 0; c < iGridTracks.Cols.Count; c++)
                            row.Cells[c].BackColor = Color.Empty;
                    }
                    else
                    {
                        failed += 1;
                    }
                }
            }
            finally
            {
                _bulkSaving = false;
                Cursor = Cursors.Default;
            }
            sbText.Text = saved + " tracks saved" + (failed > 0 ? ", " + failed + " failed" : "") + ".";
            UpdateReviewProgress();
            ApplyViewFilter();
            DoRowDisplay();
        }
    }
}
