/*
 * Lists each visible track of the main library grid and, on Scan, reads the eight tag values from
 * the database and from the track's audio file and classifies the pair as a TagStatus, shown as a
 * colour and a text. Each row keeps its Song in Tag and its status in the Result cell's AuxValue.
 * ShowCounts and FixFiles read that AuxValue back, so they only see rows that have been scanned.
 * The copy and erase buttons run a static action on each selected row through ForSelected;
 * RefreshTrack then rescans the row and redraws the matching library row, and ShowCurrent
 * refreshes the counts and the two tag panes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// File Tag Scanner: compares the song tags kept in the database (the ID3 fields) with the tags
    /// in the files of the library's current view. Each file is marked: no tags on either side,
    /// in sync, tags on one side only, or different. The tags of the chosen tracks are copied from
    /// the files to the database or the other way, or erased; Fix Files copies the file tags of
    /// every track that is out of sync into the database.
    /// </summary>
    public sealed class frmTagScan : Form
    {
        /// <summary>The tags compared: the tag's name as ID3Tag reads it, its database field and its ID3v2 frame.</summary>
        static readonly (string Tag, FieldKeyValue Field, ID3V2FRAMES Frame)[] Tags =
        {
            ("Title", FieldKeyValue.ID3Title, ID3V2FRAMES.ID3F_TIT2), ("Artist", FieldKeyValue.ID3Artist, ID3V2FRAMES.ID3F_TPE1),
            ("Album", FieldKeyValue.ID3Album, ID3V2FRAMES.ID3F_TALB), ("Year", FieldKeyValue.ID3Year, ID3V2FRAMES.ID3F_TYER),
            ("Genre", FieldKeyValue.ID3Genre, ID3V2FRAMES.ID3F_TCON), ("Track", FieldKeyValue.ID3Track, ID3V2FRAMES.ID3F_TRCK),
            ("BPM", FieldKeyValue.ID3BPM, ID3V2FRAMES.ID3F_TBPM), ("Comments", FieldKeyValue.ID3Comment, ID3V2FRAMES.ID3F_COMM)
        };

        /// <summary>
        /// The order of the members matters: ScanRow and ShowCounts use (int)status as an index
        /// into StatusColors and into a five-slot count array, so NoData=0 through Error=4 must
        /// stay aligned with both.
        /// </summary>
        public enum TagStatus { NoData, InSync, OneSide, Different, Error }

        /// <summary>
        /// One colour per TagStatus value, in enum order: gray for no tags, green for in sync,
        /// khaki for one side, and coral for both Different and Error.
        /// </summary>
        static readonly Color[] StatusColors = { Color.LightGray, Color.LightGreen, Color.Khaki, Color.LightCoral, Color.LightCoral };

        readonly iGrid _grid = new iGrid();
        readonly TextBox _txtDatabase = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, BackColor = Color.White };
        readonly TextBox _txtFile = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, BackColor = Color.White };
        readonly ToolStrip _tools = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
        readonly ToolStripStatusLabel _sbText = new ToolStripStatusLabel { Spring = true, TextAlign = ContentAlignment.MiddleLeft };
        readonly ToolStripProgressBar _sbProgress = new ToolStripProgressBar { Visible = false };

        /// <summary>A label of the hidden translation form in Hebrew, else the English text.</summary>
        static string L(Label hebrew, string english)
        {
            // Returns the English text whenever the language is not HEB or the translation form
            // has no such label, so a null label never reaches .Text.
            return AppState.sDisplayLanguage == "HEB" && hebrew != null ? hebrew.Text : english;
        }

        public frmTagScan()
        {
            // The translation form supplies every caption below, read through L so each falls back
            // to English.
            frmTranslation h = modCommon.fTranslate;
            Text = L(h.lblFileTagScanner, "File Tag Scanner");
            Font = new Font("Segoe UI", 9.75f);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            ClientSize = new Size(960, 560);

            // Each handler is bound here once; the four copy and erase buttons differ only in the
            // static action they hand to ForSelected.
            _tools.Items.Add(L(h.lblScan, "Scan"), null, (s, e) => Scan());
            _tools.Items.Add(new ToolStripSeparator());
            _tools.Items.Add(L(h.lblCopyFileToDatabase, "File tags to database"), null, (s, e) => ForSelected(CopyFileToDatabase));
            _tools.Items.Add(L(h.lblCopyDatabaseToFile, "Database tags to file"), null, (s, e) => ForSelected(CopyDatabaseToFile));
            _tools.Items.Add(L(h.lblEraseDatabaseTag, "Erase database tags"), null, (s, e) => ForSelected(EraseDatabaseTags));
            _tools.Items.Add(L(h.lblEraseFileTag, "Erase file tags"), null, (s, e) => ForSelected(EraseFileTags));
            _tools.Items.Add(new ToolStripSeparator());
            _tools.Items.Add(L(h.lblBatchFix, "Fix Files"), null, (s, e) => FixFiles());
            foreach (ToolStripItem item in _tools.Items)
                item.DisplayStyle = ToolStripItemDisplayStyle.Text;
            // Only the Scan button is given a Name; the other items are left unnamed.
            _tools.Items[0].Name = "btScan";

            var status = new StatusStrip();
            status.Items.Add(_sbText);
            status.Items.Add(_sbProgress);

            // Bottom panel for the current row: database tags in the left column and file tags in
            // the right, with captions in an auto-sized first row and the text boxes filling the
            // rest.
            var data = new TableLayoutPanel { Dock = DockStyle.Bottom, Height = 170, ColumnCount = 2, RowCount = 2 };
            data.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
            data.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
            data.RowStyles.Add(new RowStyle(SizeType.AutoSize));
            data.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            data.Controls.Add(new Label { Text = L(h.lblDatabaseTagData, "Song tags in the database"), AutoSize = true }, 0, 0);
            data.Controls.Add(new Label { Text = L(h.lblFileTagData, "Song tags in the file"), AutoSize = true }, 1, 0);
            data.Controls.Add(_txtDatabase, 0, 1);
            data.Controls.Add(_txtFile, 1, 1);

            // The grid is added first with Dock Fill; WinForms docks controls in reverse z-order,
            // so the panel, toolbar and status strip added after it take their edges first and the
            // grid fills what is left.
            _grid.Dock = DockStyle.Fill;
            Controls.Add(_grid);
            Controls.Add(data);
            Controls.Add(_tools);
            Controls.Add(status);
            // Moving the current row refreshes the counts and both tag panes.
            _grid.CurRowChanged += (s, e) => ShowCurrent();
            Load += frmTagScan_Load;
        }

        private void frmTagScan_Load(object sender, EventArgs e)
        {
            // Whole-row selection with MultiExtended lets the user pick several tracks;
            // ForSelected acts on whichever rows are selected at the time of the click.
            _grid.RowMode = true;
            _grid.ReadOnly = true;
            _grid.SelectionMode = iGSelectionMode.MultiExtended;
            _grid.Cols.Add("Status", "").Width = 18;
            _grid.Cols.Add("File", "File").Width = 320;
            _grid.Cols.Add("Result", "").Width = 220;
            _grid.Cols.Add("Folder", "Folder").Width = 300;
            // Takes the library grid as it is shown now: hidden (filtered) rows and rows without a
            // Song are skipped, and each kept Song goes into the row's Tag for every later step.
            foreach (iGRow xrow in Publics.fMain.iGridLibrary.Rows)
            {
                var song = xrow.Cells["SongObj"].Value as Song;
                if (!xrow.Visible || song == null)
                    continue;
                iGRow row = _grid.Rows.Add();
                row.Tag = song;
                // The shown name is FileName, a dot, then FileExtension, e.g. "Song" and "mp3"
                // give "Song.mp3".
                row.Cells["File"].Value = Convert.ToString(song.GetField(FieldKeyValue.FileName)) + "." + Convert.ToString(song.GetField(FieldKeyValue.FileExtension));
                row.Cells["Folder"].Value = Convert.ToString(song.GetField(FieldKeyValue.FilePath));
            }
            // No row has a status before Scan, so ShowCounts leaves this text in place until then.
            _sbText.Text = _grid.Rows.Count + " " + L(modCommon.fTranslate.lblTracksToProcess, "files to process. Click Scan to start.");
        }

        /// <summary>The song's tags as the database holds them.</summary>
        public static Dictionary<string, string> DatabaseTags(Song s)
        {
            // Each tag name maps to its database value, with DBNull turned into "" and the result
            // trimmed, so Compare and the panes can test Length without null checks.
            return Tags.ToDictionary(t => t.Tag, t => Convert.ToString(s.GetField(t.Field) is DBNull ? "" : s.GetField(t.Field)).Trim());
        }

        /// <summary>The file's tags, null when the file cannot be read.</summary>
        public static Dictionary<string, string> FileTags(Song s)
        {
            // An exception while reading and a tag that is not Analyzed both give null; Compare
            // turns null into Error and ShowCurrent into the unreadable text.
            try
            {
                var tag = new ID3Tag(Convert.ToString(s.GetField(FieldKeyValue.FullPath)));
                // A null item becomes "". File values are not trimmed here as database values are,
                // so with the ordinal compare "Title " against "Title" counts as Different.
                return tag.Analyzed ? Tags.ToDictionary(t => t.Tag, t => tag.Items[t.Tag] ?? "") : null;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// A null file side is Error. Otherwise NoData and OneSide depend only on whether each side
        /// has any non-empty value, and when both sides have data, every tag must match ordinally,
        /// case included, for InSync.
        /// </summary>
        public static TagStatus Compare(Dictionary<string, string> database, Dictionary<string, string> file)
        {
            if (file == null)
                return TagStatus.Error;
            bool inDatabase = database.Values.Any(v => v.Length > 0), inFile = file.Values.Any(v => v.Length > 0);
            if (!inDatabase && !inFile)
                return TagStatus.NoData;
            if (!inDatabase || !inFile)
                return TagStatus.OneSide;
            // Example: database Title "A" against file Title "a" gives Different, even if all
            // seven other tags match.
            return Tags.All(t => string.Equals(database[t.Tag], file[t.Tag], StringComparison.Ordinal)) ? TagStatus.InSync : TagStatus.Different;
        }

        /// <summary>
        /// Colours the Status cell, stores the status as the Result cell's AuxValue for ShowCounts
        /// and FixFiles, and writes the matching text.
        /// </summary>
        private void ScanRow(iGRow row)
        {
            var song = (Song)row.Tag;
            TagStatus status = Compare(DatabaseTags(song), FileTags(song));
            frmTranslation h = modCommon.fTranslate;
            row.Cells["Status"].BackColor = StatusColors[(int)status];
            row.Cells["Result"].AuxValue = status;
            // For OneSide the empty side is found by reading the database again: if it has any
            // value, the file is the side without tags.
            row.Cells["Result"].Value = status == TagStatus.NoData ? L(h.lblTagNoData, "No tags")
                : status == TagStatus.InSync ? L(h.lblTagSyncOK, "Tags in sync")
                : status == TagStatus.Error ? L(h.lblTagSyncError, "The file cannot be read")
                : status == TagStatus.Different ? "Tags differ"
                : DatabaseTags(song).Values.Any(v => v.Length > 0) ? L(h.lblNoFileTag, "No tags in the file") : L(h.lblNoDataTag, "No tags in the database");
        }

        /// <summary>
        /// Scans on the UI thread. DoEvents keeps the window painting and the bar moving, but it
        /// also lets the user close the form mid-scan, so IsDisposed is checked after every row
        /// before any control is touched again.
        /// </summary>
        private void Scan()
        {
            // Math.Max keeps Maximum at least 1, so an empty grid still gives a valid range.
            _sbProgress.Maximum = Math.Max(1, _grid.Rows.Count);
            _sbProgress.Value = 0;
            _sbProgress.Visible = true;
            foreach (iGRow row in _grid.Rows)
            {
                ScanRow(row);
                // Index + 1 is the number of rows done, reaching Maximum on the last row.
                _sbProgress.Value = row.Index + 1;
                Application.DoEvents();
                if (IsDisposed)
                    return;
            }
            _sbProgress.Visible = false;
            ShowCurrent();
        }

        /// <summary>
        /// Tallies statuses into five slots indexed by enum value; unscanned rows hold no TagStatus
        /// and are not counted, and with no counted row the status text is left unchanged.
        /// </summary>
        private void ShowCounts()
        {
            int[] counts = new int[5];
            foreach (iGRow row in _grid.Rows)
            {
                if (row.Cells["Result"].AuxValue is TagStatus status)
                    counts[(int)status]++;
            }
            if (counts.Sum() == 0)
                return;
            // The message order differs from the enum: slot 1 InSync, 2 OneSide, 3 Different, 0
            // NoData, 4 Error.
            _sbText.Text = string.Format("{0} in sync, {1} one side only, {2} different, {3} without tags, {4} unreadable",
                counts[1], counts[2], counts[3], counts[0], counts[4]);
        }

        /// <summary>
        /// The panes read both sides afresh from the database and the file rather than using the
        /// stored status, so they show the tags as they are now.
        /// </summary>
        private void ShowCurrent()
        {
            ShowCounts();
            var song = _grid.CurRow?.Tag as Song;
            if (song == null)
                return;
            // Empty values are dropped and the rest listed as "Name: value" lines; a Song with
            // only Title and Year set gives two lines, and a null dictionary shows the unreadable
            // message.
            Func<Dictionary<string, string>, string> text = d => d == null ? L(modCommon.fTranslate.lblTagSyncError, "The file cannot be read")
                : string.Join("\r\n", d.Where(kv => kv.Value.Length > 0).Select(kv => kv.Key + ": " + kv.Value));
            _txtDatabase.Text = text(DatabaseTags(song));
            _txtFile.Text = text(FileTags(song));
        }

        /// <summary>
        /// The selection is copied to a list first. Each action's exception is logged so the
        /// remaining rows still run, and each row is rescanned whether or not its action failed.
        /// </summary>
        private void ForSelected(Action<Song> action)
        {
            foreach (iGRow row in _grid.SelectedRows.Cast<iGRow>().ToList())
            {
                try
                {
                    action((Song)row.Tag);
                }
                catch (Exception ex)
                {
                    AppState.Log(ex, AppState.LogLevels.Error);
                }
                RefreshTrack(row);
            }
            ShowCurrent();
        }

        /// <summary>The row scanned again and the track's row of the library shown again.</summary>
        private void RefreshTrack(iGRow row)
        {
            // Rescans first so this grid shows the new status; then, if the library grid still has
            // a row with this track's ID, AddSongToGrid refills that row from the Song.
            ScanRow(row);
            var song = (Song)row.Tag;
            iGRow libraryRow = Publics.fMain.library.FindGridRowByID(song.ID);
            if (libraryRow != null)
                Publics.fMain.AddSongToGrid(song, libraryRow);
        }

        public static void CopyFileToDatabase(Song s)
        {
            // ID3Tag reads the file's tags and ApplyToSong puts them on the Song; any exception is
            // left to the caller.
            new ID3Tag(Convert.ToString(s.GetField(FieldKeyValue.FullPath))).ApplyToSong(s, false);
        }

        public static void EraseDatabaseTags(Song s)
        {
            // Blanks all eight database tag fields, including the comment, which the file writers
            // leave alone.
            foreach (var t in Tags)
                s.SetField(t.Field, "");
        }

        /// <summary>The database tags written into the file's ID3v2 tag (an empty one removes the frame), the comment aside.</summary>
        public static void CopyDatabaseToFile(Song s)
        {
            // Database values are read once; the lambda then looks each tag up by name.
            Dictionary<string, string> database = DatabaseTags(s);
            WriteFileTags(s, t => database[t]);
        }

        public static void EraseFileTags(Song s)
        {
            // An empty value for every tag makes WriteFileTags delete each non-comment frame and
            // set none.
            WriteFileTags(s, t => "");
        }

        /// <summary>
        /// Refuses a file that the player hook reports as loaded, then analyzes, rewrites and saves
        /// under the shared lock. Each failure is thrown as an IOException carrying AudioGenie's
        /// last error text, which ForSelected logs.
        /// </summary>
        private static void WriteFileTags(Song s, Func<string, string> valueOf)
        {
            string path = Convert.ToString(s.GetField(FieldKeyValue.FullPath));
            if (LibraryHooks.IsFileLoadedInPlayer != null && LibraryHooks.IsFileLoadedInPlayer(path))
                throw new IOException("The file is in use (loaded in a player): " + path);
            // The AudioGenie4 calls after AUDIOAnalyzeFile take no path and work on the analyzed
            // file, so analyze, edit and save must stay one block under the shared lock, where no
            // other holder of the lock can switch files in between.
            lock (AudioTranscoder.AudioGenieLock)
            {
                if (AudioGenie4.AUDIOAnalyzeFile(path) <= 0)
                    throw new IOException(AudioGenie4.AUDIOGetLastErrorText());
                // The comment frames also hold the track's dance keys and song ID: they are left.
                foreach (var t in Tags.Where(t => t.Frame != ID3V2FRAMES.ID3F_COMM))
                {
                    // Deleting every frame of the kind before setting one leaves at most one
                    // frame; an empty value leaves the frame out entirely.
                    AudioGenie4.ID3V2DeleteAllFrames(t.Frame);
                    if (valueOf(t.Tag).Length > 0)
                        AudioGenie4.ID3V2SetTextFrame(t.Frame, valueOf(t.Tag));
                }
                // Save reports failure as 0, whereas analyze reports it as 0 or less.
                if (AudioGenie4.ID3V2SaveChanges() == 0)
                    throw new IOException(AudioGenie4.AUDIOGetLastErrorText());
            }
        }

        /// <summary>Fix Files: every track whose file has tags that the database lacks or holds otherwise.</summary>
        private void FixFiles()
        {
            // Picks scanned rows whose file holds data the database should take: every Different
            // row, and OneSide rows only when the file side has values, which is checked by
            // reading the file again. Unscanned rows have no AuxValue and are never picked.
            var rows = _grid.Rows.Cast<iGRow>().Where(r => r.Cells["Result"].AuxValue is TagStatus st
                && (st == TagStatus.Different || st == TagStatus.OneSide && FileTags((Song)r.Tag).Values.Any(v => v.Length > 0))).ToList();
            // Does nothing when no row qualifies or the user does not press OK; the prompt leads
            // with the count, e.g. "12 Copy the file tags to the database?".
            if (rows.Count == 0 || Interaction.MsgBox(rows.Count + " " + L(modCommon.fTranslate.lblCopyFileToDatabase, "Copy the file tags to the database") + "?",
                MsgBoxStyle.OkCancel, Text) != MsgBoxResult.Ok)
                return;
            foreach (iGRow row in rows)
            {
                // Each row is rescanned right after its copy, so the grid and the library row show
                // the status that results.
                CopyFileToDatabase((Song)row.Tag);
                RefreshTrack(row);
            }
            ShowCurrent();
        }
    }
}
