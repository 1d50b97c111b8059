/*
 * Fills a checkable grid with one row per distinct existing file from the visible library rows,
 * and shows the saved transcode choice with a drop-down for each of its format's options, saving
 * every change at once. Convert runs ConvertOne on each checked row in turn, awaiting ffmpeg work
 * on a worker thread while this form is disabled and a progress form shows batch and per-file
 * progress. ConvertOne's return value (null skipped, "" converted, other text a problem) is
 * counted and written into the row. On success the temporary output is moved beside the source,
 * every track on the old file is relinked to it, and the original may be recycled.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// Transcode Audio Files: converts the checked tracks of the library's current view to one
    /// format. The format is picked on frmTranscodeFormat, the run shows on frmTranscodeProgress and
    /// its counts on frmTranscodeResults. Each converted file replaces the track's file (every track
    /// on that file is relinked); the original is kept or recycled as chosen.
    /// </summary>
    public sealed class frmTranscodeBatch : Form
    {
        /// <summary>
        /// Loaded once per form; ShowFormat, PickFormat and ConvertOne all read and change this one
        /// object.
        /// </summary>
        readonly AudioTranscoder.TranscodeChoice _choice = AudioTranscoder.TranscodeChoice.Load();
        readonly iGrid _grid = new iGrid();
        readonly Label _lblFormat = new Label { AutoSize = true, Font = new Font("Segoe UI Semibold", 11f) };
        readonly FlowLayoutPanel _options = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true, Padding = new Padding(8, 0, 8, 4) };
        readonly RadioButton _rbKeep = new RadioButton { AutoSize = true, Checked = true };
        readonly RadioButton _rbRecycle = new RadioButton { AutoSize = true };
        readonly Label _lblCount = new Label { AutoSize = true };
        readonly FluentButton _btnConvert = new FluentButton { Variant = FluentButtonVariant.Accent, Size = new Size(120, 32) };
        readonly FluentButton _btnClose = new FluentButton { Variant = FluentButtonVariant.Subtle, Size = new Size(120, 32), DialogResult = DialogResult.Cancel };
        /// <summary>
        /// Created anew for each Convert run and cancelled by the progress form's cancel request.
        /// </summary>
        CancellationTokenSource _cancel;

        /// <summary>
        /// Translated text for this form, or the English when the lookup is null or empty.
        /// </summary>
        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmTranscodeBatch", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        public frmTranscodeBatch()
        {
            Text = T("Me", "Transcode Audio Files");
            Font = new Font("Segoe UI", 9.75f);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            ClientSize = new Size(760, 520);

            var top = new Panel { Dock = DockStyle.Top, Height = 44, Padding = new Padding(8) };
            var btnFormat = new FluentButton { Text = T("btnFormat", "Change format..."), Size = new Size(140, 30), Dock = DockStyle.Right };
            btnFormat.Click += (s, e) => PickFormat();
            _lblFormat.Location = new Point(8, 12);
            top.Controls.Add(_lblFormat);
            top.Controls.Add(btnFormat);

            var bottom = new Panel { Dock = DockStyle.Bottom, Height = 76, Padding = new Padding(8) };
            _rbKeep.Text = T("rbKeep", "Keep the original files");
            _rbRecycle.Text = T("rbRecycle", "Move the original files to the Recycle Bin");
            _rbKeep.Location = new Point(8, 6);
            _rbRecycle.Location = new Point(8, 30);
            _lblCount.Location = new Point(8, 54);
            _btnConvert.Text = T("btnConvert", "Convert");
            _btnClose.Text = T("btnClose", "Close");
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Right, Width = 270, FlowDirection = FlowDirection.RightToLeft, Padding = new Padding(0, 28, 0, 0) };
            buttons.Controls.Add(_btnClose);
            buttons.Controls.Add(_btnConvert);
            // The handler awaits the run, so the UI thread stays free while files convert.
            _btnConvert.Click += async (s, e) => await ConvertChecked();
            bottom.Controls.AddRange(new Control[] { _rbKeep, _rbRecycle, _lblCount, buttons });

            _grid.Dock = DockStyle.Fill;
            Controls.Add(_grid);
            // With this order bottom, top and then the options row dock before the grid fills the
            // rest, so the format bar sits above the options.
            Controls.Add(_options);
            Controls.Add(top);
            Controls.Add(bottom);
            CancelButton = _btnClose;
            Load += frmTranscodeBatch_Load;
        }

        private void frmTranscodeBatch_Load(object sender, EventArgs e)
        {
            _grid.RowMode = true;
            _grid.Cols.Add("Check", "").CellStyle.Type = iGCellType.Check;
            _grid.Cols["Check"].Width = 22;
            _grid.Cols.Add("File", T("colFile", "File")).Width = 300;
            _grid.Cols.Add("Type", T("colType", "Type")).Width = 60;
            _grid.Cols.Add("Folder", T("colFolder", "Folder")).Width = 200;
            _grid.Cols.Add("Result", T("colResult", "Result")).Width = 260;
            // Hidden column holding the Song, which the convert loop reads back.
            _grid.Cols.Add("SongObj", "").Visible = false;
            // The tracks of the library's current view whose file is there, one row a file.
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (iGRow xrow in Publics.fMain.iGridLibrary.Rows)
            {
                var song = xrow.Cells["SongObj"].Value as Song;
                if (!xrow.Visible || song == null)
                    continue;
                string path = Convert.ToString(song.GetField(FieldKeyValue.FullPath));
                // Skips tracks with no path, a missing file, or a path already listed (compared
                // ignoring case), so two tracks on one file give one row; ConvertOne later relinks
                // both.
                if (string.IsNullOrEmpty(path) || !File.Exists(path) || !seen.Add(path))
                    continue;
                iGRow row = _grid.Rows.Add();
                row.Cells["Check"].Value = true;
                row.Cells["SongObj"].Value = song;
                ShowFile(row, song);
            }
            // {0} is the row count, e.g. "42 files".
            _lblCount.Text = string.Format(T("lblCount", "{0} files"), _grid.Rows.Count);
            ShowFormat();
            if (TranscodeRtl.Hebrew)
                RightToLeft = RightToLeft.Yes;
        }

        /// <summary>The track's file name, type and folder as the library keeps them.</summary>
        internal static void ShowFile(iGRow row, Song song)
        {
            string ext = Convert.ToString(song.GetField(FieldKeyValue.FileExtension));
            row.Cells["File"].Value = Convert.ToString(song.GetField(FieldKeyValue.FileName)) + "." + ext;
            row.Cells["Type"].Value = ext.ToUpperInvariant();
            row.Cells["Folder"].Value = Convert.ToString(song.GetField(FieldKeyValue.FilePath));
        }

        /// <summary>The chosen format's name and one drop-down for each of its options.</summary>
        private void ShowFormat()
        {
            // The options row is rebuilt from scratch because the options belong to the current
            // format.
            _lblFormat.Text = T("lblFormat", "Convert to:") + " " + _choice.Summary;
            _options.Controls.Clear();
            foreach (TranscodeOption option in _choice.Def.Options)
            {
                var caption = new Label { Text = option.CaptionText, AutoSize = true, Margin = new Padding(0, 6, 4, 0) };
                var combo = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 150, Margin = new Padding(0, 2, 16, 0) };
                foreach (string value in option.Values)
                    combo.Items.Add(option.DisplayText(value));
                // Selects the saved value; a value not in the list gives IndexOf -1, and Math.Max
                // falls back to the first entry.
                combo.SelectedIndex = Math.Max(0, Array.IndexOf(option.Values, _choice.Get(option.Key)));
                combo.SelectedIndexChanged += (s, e) =>
                {
                    // option and combo are fresh per loop pass, so each handler writes its own
                    // option; the change is saved at once and the summary redrawn.
                    _choice.Set(option.Key, option.Values[combo.SelectedIndex]);
                    _choice.Save();
                    _lblFormat.Text = T("lblFormat", "Convert to:") + " " + _choice.Summary;
                };
                _options.Controls.Add(caption);
                _options.Controls.Add(combo);
            }
        }

        private void PickFormat()
        {
            // The dialog opens on the current format; only OK changes and saves it, after which
            // the options row is rebuilt for the new format.
            using (var dlg = new frmTranscodeFormat(_choice.Format))
            {
                if (dlg.ShowDialog(this) != DialogResult.OK)
                    return;
                _choice.Format = dlg.SelectedKey;
                _choice.Save();
            }
            ShowFormat();
        }

        private async Task ConvertChecked()
        {
            // Stops before any change when ffmpeg is not at the located path.
            string ffmpeg = FfmpegLocator.LocateFfmpeg();
            if (!File.Exists(ffmpeg))
            {
                frmFancyMsgBox.ShowMsg(T("msgNoFfmpeg", "ffmpeg.exe was not found in the AMPS folder."), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, Text, null);
                return;
            }
            // true.Equals treats a null or non-bool cell value as unchecked.
            List<iGRow> rows = _grid.Rows.Cast<iGRow>().Where(r => true.Equals(r.Cells["Check"].Value)).ToList();
            if (rows.Count == 0)
                return;
            int converted = 0, skipped = 0, failed = 0;
            var progressForm = new frmTranscodeProgress();
            _cancel = new CancellationTokenSource();
            progressForm.CancelRequested += (s, e) => _cancel.Cancel();
            // The finally block re-enables this form and runs the progress form's Finish even if a
            // conversion throws.
            Enabled = false;
            progressForm.Show(this);
            try
            {
                // Cancellation is checked before each file; the file under way ends through the
                // token passed to ConvertOne.
                for (int i = 0; i < rows.Count && !_cancel.IsCancellationRequested; i++)
                {
                    var song = (Song)rows[i].Cells["SongObj"].Value;
                    string source = Convert.ToString(song.GetField(FieldKeyValue.FullPath));
                    progressForm.SetBatch(i, rows.Count, Convert.ToString(rows[i].Cells["File"].Value));
                    // Progress<double> captures the UI context when it is created, so the callback
                    // runs on the UI thread; a fraction of 0.375 becomes 38 percent, and reports
                    // are dropped once the progress form is gone.
                    var progress = new Progress<double>(f => { if (!progressForm.IsDisposed) progressForm.SetFile((int)Math.Round(f * 100)); });
                    string problem = await ConvertOne(ffmpeg, song, source, progress, _cancel.Token);
                    // A failure is counted and logged only if the run was not cancelled; a
                    // cancelled file's "cancelled" text still shows in its row.
                    if (problem == null)
                        skipped++;
                    else if (problem.Length == 0)
                        converted++;
                    else if (!_cancel.IsCancellationRequested)
                    {
                        failed++;
                        AppState.Log("Transcode: " + source + ": " + problem, AppState.LogLevels.Warning);
                    }
                    rows[i].Cells["Result"].Value = problem == null ? T("msgSkipped", "Skipped: already in this format, or the new name is taken")
                        : problem.Length == 0 ? T("msgConverted", "Converted") : problem;
                    // The row is unchecked whatever the outcome, so a second Convert skips it, and
                    // its name and type are redrawn from the Song, which relinking may have
                    // changed.
                    rows[i].Cells["Check"].Value = false;
                    ShowFile(rows[i], (Song)rows[i].Cells["SongObj"].Value);
                }
            }
            finally
            {
                progressForm.Finish();
                Enabled = true;
            }
            // Shown after the finally, so the counts are final; the cancelled flag tells the
            // results form that the run stopped early.
            using (var results = new frmTranscodeResults(rows.Count, converted, skipped, failed, _cancel.IsCancellationRequested))
                results.ShowDialog(this);
        }

        /// <summary>
        /// Converts one track's file: null when it is skipped (already in the format, or the
        /// target name is taken), "" when done, else the problem.
        /// </summary>
        private async Task<string> ConvertOne(string ffmpeg, Song song, string source, IProgress<double> progress, CancellationToken token)
        {
            // Same folder and base name with the chosen extension, e.g. Music\a.wav with ".mp3"
            // gives Music\a.mp3.
            string target = Path.Combine(Path.GetDirectoryName(source), Path.GetFileNameWithoutExtension(source) + _choice.Ext);
            // Skipped when the source already has that extension (any case) or the target name
            // exists, so no file is overwritten.
            if (string.Equals(Path.GetExtension(source), _choice.Ext, StringComparison.OrdinalIgnoreCase) || File.Exists(target))
                return null;
            // ffmpeg writes to a temporary path, and only a finished result is moved onto the
            // target name.
            string tmp = AudioTranscoder.TempPathFor(source, _choice.Ext);
            long seconds = Math.Max(0, SongPlayObject.GetFileLength(source));
            // Choice values are read into locals on the UI thread before the work moves to a
            // worker.
            string codecArgs = _choice.CodecArgs;
            bool keepArt = _choice.KeepsArt;
            AudioTranscoder.TranscodeResult result;
            try
            {
                // Runs on a thread-pool thread; a thrown exception deletes the temporary file and
                // returns its message as the problem.
                result = await Task.Run(() => AudioTranscoder.TranscodeToFile(ffmpeg, source, tmp, codecArgs, keepArt, seconds, progress, token));
            }
            catch (Exception ex)
            {
                AudioTranscoder.TryDelete(tmp);
                return ex.Message;
            }
            if (!result.Ok)
                return result.Cancelled ? "cancelled" : result.ErrorText;
            try
            {
                File.Move(tmp, target);
                // Relinks every track found on the source file, or just this one when none is
                // found, each once, to the target without asking.
                foreach (Song s in AudioTranscoder.SongsOnFile(source).DefaultIfEmpty(song).Distinct())
                    modTasks.RelinkSongFile(s, Publics.fMain.library.FindGridRowByID(s.ID), target, confirm: false);
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
                return ex.Message;
            }
            // Reached only after the move and relinks succeed.
            AudioRemote.StreamRetargeted(source, target);
            if (_rbRecycle.Checked)
            {
                string reason = "";
                // Only a Failed removal is reported; its text is not empty, so the loop counts the
                // file as failed even though the new file is already in place.
                if (AudioTranscoder.RemoveOriginal(source, ref reason) == AudioTranscoder.OriginalRemoval.Failed)
                    return T("msgOriginalKept", "Converted, but the original was kept:") + " " + reason;
            }
            return "";
        }
    }
}
