/*
 * Fills a grid on Load with the visible MP3 tracks of the library, each row tagged with its Song.
 * Scan and Apply Gain both go through Run, which takes the rows one at a time and hands each file
 * to Process on a worker thread. Process measures the file (changing it first when gaining)
 * through one Mp3GainEngine kept for the form's life. It posts the measured values to the row with
 * BeginInvoke and returns a status text that Run writes. The _busy and _stop flags tie a run to
 * closing.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using AMPS4.MP3Gain;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// MP3 Gain Volume Scan: measures the loudness of the MP3 files of the library's current view
    /// (Mp3GainEngine, ReplayGain against 89 dB) and brings the chosen files to the target volume
    /// without re-encoding, in 1.5 dB steps that stop short of clipping.
    /// </summary>
    public sealed class frmVolumeScan : Form
    {
        readonly iGrid _grid = new iGrid();
        readonly NumericUpDown _numTarget = new NumericUpDown { Minimum = 75, Maximum = 100, DecimalPlaces = 1, Increment = 0.5m, Width = 70, Value = (decimal)Mp3GainEngine.DefaultTargetDb };
        readonly ToolStripStatusLabel _sbText = new ToolStripStatusLabel { Spring = true, TextAlign = ContentAlignment.MiddleLeft };
        readonly ToolStripProgressBar _sbProgress = new ToolStripProgressBar { Visible = false };
        readonly FluentButton _btnScan = new FluentButton { Variant = FluentButtonVariant.Accent, Size = new Size(110, 30) };
        readonly FluentButton _btnGain = new FluentButton { Size = new Size(150, 30), Enabled = false };
        readonly FluentButton _btnClose = new FluentButton { Variant = FluentButtonVariant.Subtle, Size = new Size(110, 30), DialogResult = DialogResult.Cancel };
        /// <summary>
        /// Created by the first Run and reused after that; disposed when the form closes.
        /// </summary>
        Mp3GainEngine _engine;
        /// <summary>
        /// _busy blocks a second run and blocks closing. _stop is set by a close request and
        /// checked by Run before each file.
        /// </summary>
        bool _busy, _stop;

        /// <summary>
        /// Looks up a translated text and falls back to the English text when the lookup gives an
        /// empty or null string.
        /// </summary>
        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmVolumeScan", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        public frmVolumeScan()
        {
            Text = T("Me", "MP3 Gain Volume Scan");
            Font = new Font("Segoe UI", 9.75f);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            ClientSize = new Size(820, 520);

            var top = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 42, Padding = new Padding(6) };
            // In Hebrew the Scan text comes from the label on the translation form, not from this
            // form's own texts.
            _btnScan.Text = AppState.sDisplayLanguage == "HEB" ? modCommon.fTranslate.lblScan.Text : T("btScan", "Scan");
            _btnGain.Text = T("btGain", "Apply Gain");
            _btnClose.Text = T("btnClose", "Close");
            top.Controls.Add(_btnScan);
            top.Controls.Add(new Label { Text = T("lblTarget", "Target volume (dB):"), AutoSize = true, Margin = new Padding(16, 8, 4, 0) });
            top.Controls.Add(_numTarget);
            top.Controls.Add(_btnGain);
            top.Controls.Add(_btnClose);
            var status = new StatusStrip();
            status.Items.Add(_sbText);
            status.Items.Add(_sbProgress);
            _grid.Dock = DockStyle.Fill;
            Controls.Add(_grid);
            Controls.Add(top);
            Controls.Add(status);
            CancelButton = _btnClose;
            // A click during a run does nothing, because Run returns at once while _busy is set.
            _btnScan.Click += async (s, e) => await Run(false);
            _btnGain.Click += async (s, e) => await Run(true);
            Load += frmVolumeScan_Load;
            // Closing during a run is refused and turned into a stop request. Run finishes its
            // current file, leaves the loop and then calls Close itself, which passes because
            // _busy is false by then.
            FormClosing += (s, e) =>
            {
                // A file being changed is finished first; the run stops after it.
                _stop = true;
                if (_busy)
                    e.Cancel = true;
            };
            FormClosed += (s, e) => _engine?.Dispose();
        }

        private void frmVolumeScan_Load(object sender, EventArgs e)
        {
            _grid.RowMode = true;
            _grid.ReadOnly = true;
            // Multi-row selection lets Apply Gain work on the chosen rows only.
            _grid.SelectionMode = iGSelectionMode.MultiExtended;
            _grid.Cols.Add("Filename", T("colFile", "File")).Width = 300;
            foreach (string key in new[] { "Volume", "Gain", "Peak" })
                _grid.Cols.Add(key, T("col" + key, key == "Volume" ? "Volume (dB)" : key == "Gain" ? "Gain (dB)" : "Peak")).Width = 90;
            _grid.Cols.Add("Status", T("colStatus", "Status")).Width = 220;
            // The MP3 files of the library's current view, as the trim tool takes them.
            foreach (iGRow xrow in Publics.fMain.iGridLibrary.Rows)
            {
                // Only visible rows with a Song whose extension is "mp3" are taken, in any letter
                // case.
                var song = xrow.Cells["SongObj"].Value as Song;
                if (!xrow.Visible || song == null || !string.Equals(Convert.ToString(song.GetField(FieldKeyValue.FileExtension)), "mp3", StringComparison.OrdinalIgnoreCase))
                    continue;
                iGRow row = _grid.Rows.Add();
                row.Tag = song;
                row.Cells["Filename"].Value = Convert.ToString(song.GetField(FieldKeyValue.FileName));
            }
            _sbText.Text = string.Format(T("msgCount", "{0} MP3 tracks. Click Scan to start."), _grid.Rows.Count);
        }

        /// <summary>Scans every file, or gains the selected files (all of them when none is selected).</summary>
        private async Task Run(bool gain)
        {
            if (_busy)
                return;
            // If the engine failed to start, it is still kept, and later runs test the same
            // Initialized value.
            if (_engine == null)
                _engine = new Mp3GainEngine();
            if (!_engine.Initialized)
            {
                frmFancyMsgBox.ShowMsg(T("msgNoEngine", "The MP3Gain engine could not be started:") + " " + _engine.GetLastErrorMessage(), MsgBoxStyle.Exclamation, Text, null);
                return;
            }
            // A scan always takes every row. A gain takes the selected rows, or every row when
            // none is selected. ToList fixes the set before the loop starts.
            var rows = (gain && _grid.SelectedRows.Count > 0 ? _grid.SelectedRows.Cast<iGRow>() : _grid.Rows.Cast<iGRow>()).ToList();
            double target = (double)_numTarget.Value;
            _busy = true;
            _stop = false;
            _btnScan.Enabled = _btnGain.Enabled = false;
            // With no rows the Maximum is 1 and the loop does not run.
            _sbProgress.Maximum = Math.Max(1, rows.Count);
            _sbProgress.Value = 0;
            _sbProgress.Visible = true;
            int done = 0;
            foreach (iGRow row in rows)
            {
                if (_stop)
                    break;
                var song = (Song)row.Tag;
                string path = Convert.ToString(song.GetField(FieldKeyValue.FullPath));
                _sbText.Text = Convert.ToString(row.Cells["Filename"].Value);
                // The await brings control back to the UI thread, so the Status cell and the
                // progress bar are set there. Files are done one after another, never in parallel.
                string status = await Task.Run(() => Process(song, path, gain, target, row));
                row.Cells["Status"].Value = status;
                _sbProgress.Value = ++done;
            }
            _sbProgress.Visible = false;
            _busy = false;
            _btnScan.Enabled = _btnGain.Enabled = true;
            // done counts the files handled, which is fewer than the rows when a close stopped the
            // run.
            _sbText.Text = string.Format(gain ? T("msgGained", "{0} files gained.") : T("msgScanned", "{0} files scanned."), done);
            if (_stop)
                Close();
        }

        /// <summary>One file: measured, or gained and measured again; the row shows the result.</summary>
        private string Process(Song song, string path, bool gain, double target, iGRow row)
        {
            // A missing file gets a status and never reaches the engine.
            if (!File.Exists(path))
                return T("msgMissing", "The file is not there");
            // Only a gain is refused for a file loaded in a player, and only when the hook is set.
            // A scan still reads the file.
            if (gain && LibraryHooks.IsFileLoadedInPlayer != null && LibraryHooks.IsFileLoadedInPlayer(path))
                return T("msgInUse", "The file is in use (loaded in a player)");
            try
            {
                string status = "";
                if (gain)
                {
                    // The dB still left after gaining. A difference within ±0.75 counts as
                    // reached; for example, 2.3 left gives "Gain applied, 2.3 dB short: …".
                    double remaining = _engine.ApplyTrackGain(path, target);
                    status = Math.Abs(remaining) <= 0.75 ? T("msgAtTarget", "Gain applied")
                        : string.Format(T("msgShort", "Gain applied, {0} dB short: any louder would clip"), remaining.ToString("0.0", CultureInfo.InvariantCulture));
                }
                // The file is measured again after a gain, so the row shows the new values.
                AnalysisResult result = _engine.AnalyzeFile(path);
                // Process runs off the UI thread, so the cells are set through BeginInvoke. The
                // status travels back separately, as the return value.
                BeginInvoke((Action)(() =>
                {
                    // Volume is shown against the default target, whatever target was chosen. For
                    // example, 89 with a track gain of +3.0 shows 86.0.
                    row.Cells["Volume"].Value = (Mp3GainEngine.DefaultTargetDb - result.TrackGain).ToString("0.0", CultureInfo.InvariantCulture);
                    // The sign is always written: +3.0, -2.5, or 0.0 for zero.
                    row.Cells["Gain"].Value = result.TrackGain.ToString("+0.0;-0.0;0.0", CultureInfo.InvariantCulture);
                    row.Cells["Peak"].Value = result.TrackPeak.ToString("0.000", CultureInfo.InvariantCulture);
                    // A peak of 1.0 or more is shown in red and reported as Clipping.
                    row.Cells["Peak"].ForeColor = result.TrackPeak >= 1.0 ? Color.Red : Color.Black;
                }));
                // The gain text wins first, then Clipping, then "Gained before" when the engine
                // reports undo data, and otherwise the status is empty.
                return status.Length > 0 ? status : result.TrackPeak >= 1.0 ? T("msgClipping", "Clipping") : result.HasUndo ? T("msgGainedBefore", "Gained before") : "";
            }
            catch (Exception ex)
            {
                // The error is logged and its message becomes the row's status. The run goes on
                // with the next file.
                AppState.Log(ex, AppState.LogLevels.Warning);
                return ex.Message;
            }
        }
    }
}
