using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmMp3Trim : Form
    {

        /// <summary>
        /// Number of rows copied from the library grid at load; the "files scanned" message after a
        /// scan also reports this value.
        /// </summary>
        private int iTrackCount;
        /// <summary>
        /// Rows visited by the current scan, reset at its start and raised once per row, including
        /// non-MP3 rows that are removed afterwards.
        /// </summary>
        private int iLiveCount;
        /// <summary>
        /// Per-status tallies shown in the status bar: None counts codes "0" and "1", Green "5",
        /// Yellow "4", Red "6". DoScan rebuilds them from zero, and AdjustStatusCount moves one row
        /// between buckets during a batch.
        /// </summary>
        private int iCountNone;
        private int iCountGreen;
        private int iCountYellow;
        private int iCountRed;
        /// <summary>
        /// Rows left visible by the last DoQuery; FilterClick uses it to decide whether the action
        /// buttons are enabled.
        /// </summary>
        private int iCountVisible;
        /// <summary>
        /// Stop request for the batch loop. The close button or FormClosing sets it from outside,
        /// and BatchTestRow's result overwrites it on each pass, returning true when the walk
        /// reaches its end.
        /// </summary>
        public bool bCancel;
        public bool bDirty;
        /// <summary>
        /// True only while the loop in btnBatchCommit_Click runs; it blocks sorting and filtering
        /// and turns a close into a cancel request.
        /// </summary>
        private bool bBatchProcessing;
        /// <summary>
        /// True while DoScan runs inside DoReScanAll. It is cleared in a finally block, so an
        /// exception cannot leave the grid frozen against sorting.
        /// </summary>
        private bool _scanRunning;
        /// <summary>
        /// Set by FormClosing when the user closes mid-scan, so DoScan closes the form itself once
        /// its loop has stopped.
        /// </summary>
        private bool _closeAfterScan;
        /// <summary>
        /// Win32 execution-state flags. Together they keep the system from sleeping while a batch
        /// runs, and ES_CONTINUOUS on its own clears that request again.
        /// </summary>
        private const uint ES_CONTINUOUS = 0x80000000u;
        private const uint ES_SYSTEM_REQUIRED = 0x1u;
        /// <summary>
        /// Set by FormClosing when the user closes mid-batch; once the batch loop has ended, the
        /// form closes instead of re-scanning.
        /// </summary>
        private bool _closeAfterBatch;
        /// <summary>
        /// Win32 call that sets the calling thread's execution state; it is used around the batch
        /// so the machine does not sleep in the middle of a trim.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Auto)]
        static extern uint SetThreadExecutionState(uint esFlags);


        // Path of the daily diagnostic log, shared by trim and scan events.
        private string _logPath => "C:\\AMPS\\LOG\\mp3trim-" + DateTime.Now.ToString("yyyyMMdd", CultureInfo.InvariantCulture) + ".log";

        // True = startup scan (Cancel closes the form); false = re-scan (Cancel just stops).
        private bool _closeOnCancel = true;

        public frmMp3Trim()
        {
            InitializeComponent();
            // Freeze the grid against sorting while scan/trim is running.
            iGridFiles.ColHdrClick += (s, e) =>
            {
                // Setting DoDefault to false suppresses iGrid's built-in header click action while
                // either loop runs, because both walk the rows by position; when neither flag is
                // set, the default action runs.
                if (bBatchProcessing || _scanRunning) e.DoDefault = false;
            };
        }

        /// <summary>
        /// Replaces the scan and exit captions with translated texts only when the display language
        /// is "HEB"; any other language keeps the designer captions.
        /// </summary>
        private void SetLanguage()
        {
            if (AppState.sDisplayLanguage == "HEB")
            {
                btScan.Text = modCommon.fTranslate.lblScan.Text;
                btnClose.Text = modCommon.fTranslate.lblExit.Text;
            }
        }

        private void btScan_Click(object sender, EventArgs e)
        {
            DoReScanAll();
        }

        /// <summary>
        /// Runs a full scan and then resets the view to show every row. Controls are locked and the
        /// All radio selected first. The IsDisposed check after DoScan covers the case where DoScan
        /// closed the form because of a cancel, so no further work is done on a closed form.
        /// </summary>
        private void DoReScanAll()
        {
            LockControls(true);
            // Setting Checked does not raise the Click event, so FilterClick does not run here;
            // DoQuery(0) after the scan makes every row visible again.
            rbAll.Checked = true;
            DoClearRow();
            panelTagData.Visible = true;
            iGridFiles.Visible = true;
            // Set before the try so FormClosing treats a close during the scan as a cancel
            // request; _closeAfterScan starts false for every new scan.
            _scanRunning = true;
            _closeAfterScan = false;
            try { DoScan(); }
            finally { _scanRunning = false; }
            if (IsDisposed || Disposing) return;
            // From here on a cancelled scan leaves the form open; only a cancel during the first
            // completed call of this method closes it.
            _closeOnCancel = false;
            DoClearRow();
            ShowStatus(true);
            panelTagData.Visible = true;
            iGridFiles.Visible = true;
            // Mode 0 shows every row, matching the All radio selected above.
            DoQuery(0);
            iGridFiles.PerformAction(iGActions.GoFirstRow);
            DoRowDisplay();
            LockControls(false);
            iGridFiles.Focus();
        }

        /// <summary>
        /// Prepares and fills the grid from the library but does not scan. Both action buttons are
        /// locked and only Scan is re-enabled, so the user must scan before a commit is possible.
        /// The status counters stay hidden until a scan has completed.
        /// </summary>
        private void frmTagScan_Load(object sender, EventArgs e)
        {
            this.sbProgress.Visible = false;
            this.LockControls(true);
            btScan.Enabled = true;
            this.ShowStatus(false);
            PrepareGridFiles();
            PopulateGridFiles();
            iTrackCount = iGridFiles.Rows.Count;
            sbText.Text = "Click SCAN to start";
            lblCount.Text = $@"{iTrackCount.ToString("#,##0")} tracks";
            AdjustToolStripForDpi();
        }

        /// <summary>
        /// Widens the form so every toolbar item fits at the current DPI. The needed client width
        /// is each item's width plus its horizontal margins, plus the strip padding and 20 pixels
        /// of slack; for example, items totalling 420 pixels with 4 pixels of padding need 444. The
        /// minimum form width adds the border difference (Width minus ClientSize.Width) to that
        /// value, so the window cannot be shrunk below it. The minimum height is left unchanged.
        /// </summary>
        private void AdjustToolStripForDpi()
        {
            int emptySpaceTableWidth = 0;

            // Calculate total width of ToolStrip items
            foreach (ToolStripItem item in ToolStrip1.Items)
            {
                emptySpaceTableWidth += item.Width + item.Margin.Horizontal;
            }

            // Add ToolStrip padding
            emptySpaceTableWidth += ToolStrip1.Padding.Horizontal + 20;

            int newClientWidthTable = emptySpaceTableWidth;

            // Resize the form if the client width is smaller than the ToolStrip's width
            if (this.ClientSize.Width < newClientWidthTable)
            {
                this.ClientSize = new Size(newClientWidthTable, this.ClientSize.Height);
            }

            // Set minimum width for the form based on ToolStrip width
            int newMinWidthTable = this.Width - this.ClientSize.Width + newClientWidthTable;
            this.MinimumSize = new Size(newMinWidthTable, this.MinimumSize.Height);

            // Ensure ToolStrip resizes items properly
            ToolStrip1.CanOverflow = true;
        }

        /// <summary>
        /// Shows or hides the four status counters and their spacer labels together; the progress
        /// bar and the text label are handled separately.
        /// </summary>
        private void ShowStatus(bool Show)
        {
            lblStatusNone.Visible = Show;
            lblStatusGreen.Visible = Show;
            lblStatusYellow.Visible = Show;
            lblStatusRed.Visible = Show;
            lblStatusSplit1.Visible = Show;
            lblStatusSplit2.Visible = Show;
            lblStatusSplit3.Visible = Show;
            lblStatusSplit4.Visible = Show;
        }

        /// <summary>
        /// Copies each visible library row whose extension ends in "mp3", compared in lower case,
        /// into this grid. The SongObj cell keeps a reference to the same song object as the
        /// library row, and BatchEatRow later matches that reference to find the library row after
        /// a trim.
        /// </summary>
        private void PopulateGridFiles()
        {
            // Populate the GridTracks with the files from the Mother Grid
            foreach (iGRow xrow in Publics.fMain.iGridLibrary.Rows)
            {
                if (xrow.Visible)
                {
                    // Library cells are keyed by "#" followed by the integer value of the
                    // FieldKeyValue member.
                    var extension = xrow.Cells["#" + ((int)FieldKeyValue.FileExtension).ToString()].Text.ToLower();
                    // 1. Preliminary Check: Ensure it's an MP3 file.
                    if (!extension.EndsWith("mp3"))
                    {
                        // Skip files that are not MP3.
                        continue;
                    }
                    iGRow newRow = iGridFiles.Rows.Add();
                    newRow.Cells[0].Value = "";
                    // New rows start with the grey icon. TagStatus is not set here, so a row has
                    // no status code until DoScan gives it one.
                    newRow.Cells[0].ImageIndex = 3;
                    newRow.Cells[1].Value = xrow.Cells["SongObj"].Value;
                    newRow.Cells["Fullpath"].Value = xrow.Cells["#" + (int)FieldKeyValue.FullPath].Value;
                    // Scanned is the batch visited flag; "0" means the current commit has not
                    // handled this row yet.
                    newRow.Cells["Scanned"].Value = "0";
                    newRow.Cells["Filename"].Value = xrow.Cells["#" + (int)FieldKeyValue.FileName].Value;
                    newRow.Cells["FileExt"].Value = xrow.Cells["#" + (int)FieldKeyValue.FileExtension].Value;
                }
            }
            // Apply a default sort by the song column
            iGrid grid1 = this.iGridFiles;
            grid1.SortObject.Clear();             // Clear previous sorting
            grid1.SortObject.Add(1);              // Sort by column 1
            grid1.Sort();                        // Perform the sorting
        }

        /// <summary>
        /// Builds the fifteen grid columns. Lookups elsewhere use the Key strings set here, so
        /// renaming a key breaks those lookups. Three temporary rows and columns are added, the
        /// preferred row height is measured while they exist, and they are cleared before the real
        /// columns are added.
        /// </summary>
        private void PrepareGridFiles()
        {
            this.iGridFiles.SuspendLayout();
            // initialize iGrid
            iGrid grid1 = iGridFiles;
            grid1.Cols.AddRange(3);
            grid1.Rows.AddRange(3);
            grid1.DefaultRow.Height = grid1.GetPreferredRowHeight(true, true);
            grid1.Rows.Clear();
            grid1.Cols.Clear();
            iGridFiles.Cols.AddRange(15);

            grid1.ReadOnly = true;
            // In row mode a whole row is the selection unit and several rows can be selected, but
            // the batch walks CurRow, not the selection.
            grid1.RowMode = true;
            grid1.SelectionMode = iGSelectionMode.MultiExtended;

            grid1.Cols[0].Text = "";             // column caption
            // The "Status" cell holds only the icon; the status code itself lives in the
            // "TagStatus" cell of column 8.
            grid1.Cols[0].Key = "Status";        // column key
            grid1.Cols[0].Width = 17;            // column width in pixels
            grid1.Cols[0].Visible = true;
            grid1.Cols[0].ColHdrStyle.Flags = iGColHdrFlags.Image;
            grid1.Cols[0].CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
            grid1.Cols[0].ImageIndex = 3;

            grid1.Cols[1].Text = "Song";         // column caption
            grid1.Cols[1].Key = "SongObj";       // column key
            grid1.Cols[1].Visible = false;       // Do not display this column

            grid1.Cols[2].Text = "Fullpath";     // column caption
            grid1.Cols[2].Key = "Fullpath";      // column key
            grid1.Cols[2].Width = 300;           // column width in pixels
            grid1.Cols[2].Visible = false;

            grid1.Cols[3].Text = "Scanned";      // column caption
            grid1.Cols[3].Key = "Scanned";       // column key
            // The default value matches the not-visited marker "0" that PopulateGridFiles also
            // writes.
            grid1.Cols[3].DefaultCellValue = "0";
            grid1.Cols[3].Visible = false;       // Do not display this column

            grid1.Cols[4].Text = "Filename";     // column caption
            grid1.Cols[4].Key = "Filename";      // column key
            grid1.Cols[4].Visible = true;        // Display this column

            grid1.Cols[5].Text = "FileExt";      // column caption
            grid1.Cols[5].Key = "FileExt";       // column key
            grid1.Cols[5].AutoWidth();           // Resize this column to fit
            grid1.Cols[5].Visible = false;

            grid1.Cols[6].Text = "Format";       // column caption
            grid1.Cols[6].Key = "Format";        // column key
            grid1.Cols[6].Width = 40;            // column width in pixels
            grid1.Cols[6].Visible = false;       // Do not display this column

            grid1.Cols[7].Text = "Tag";          // column caption
            grid1.Cols[7].Key = "Tag";           // column key
            grid1.Cols[7].Width = 40;            // column width in pixels
            grid1.Cols[7].Visible = false;       // Do not display this column

            grid1.Cols[8].Text = "Status";       // column caption
            // Holds the status code string: "0"/"1" not analyzed, "4" silence, "5" no silence, "6"
            // error. DoQuery compares it with the number in each filter radio's Tag.
            grid1.Cols[8].Key = "TagStatus";     // column key
            grid1.Cols[8].Visible = false;       // Do not display this column

            grid1.Cols[9].Text = "Bitrate";       // column caption
            grid1.Cols[9].Key = "TrackBitrate";     // column key
            grid1.Cols[9].Width = 80;            // column width in pixels
            grid1.Cols[9].Visible = true;       // Display this column

            grid1.Cols[10].Text = "Length";       // column caption
            grid1.Cols[10].Key = "TrackLength";     // column key
            grid1.Cols[10].Width = 80;            // column width in pixels
            grid1.Cols[10].Visible = true;       // Display this column

            // Silence Start and Silence End hold the lengths of the leading and trailing silence
            // as "X.XXs", not positions in the track; BatchEatRow strips the "s" and uses them as
            // cut amounts.
            grid1.Cols[11].Text = "Silence Start";       // column caption
            grid1.Cols[11].Key = "SilenceStart";     // column key
            grid1.Cols[11].Width = 80;            // column width in pixels
            grid1.Cols[11].Visible = true;       // Display this column

            grid1.Cols[12].Text = "Silence End";       // column caption
            grid1.Cols[12].Key = "SilenceEnd";     // column key
            grid1.Cols[12].Width = 80;            // column width in pixels
            grid1.Cols[12].Visible = true;       // Display this column

            grid1.Cols[13].Text = "Error";       // column caption
            grid1.Cols[13].Key = "TrackError";     // column key
            grid1.Cols[13].Width = 200;            // column width in pixels
            grid1.Cols[13].Visible = true;       // Display this column

            grid1.Cols[14].Text = "LastModDate";       // column caption
            grid1.Cols[14].Key = "LastModDate";     // column key
            // Write time of the file at its last analysis, as "yyyyMMddHHmmss"; DoScan reuses a
            // row's result only while this still matches the file.
            grid1.Cols[14].Visible = false;       // Do not display this column

            this.iGridFiles.ResumeLayout();
        }

        /// <summary>
        /// Result of one AnalyzeMp3Track call. Bitrate and Duration are text taken from ffmpeg's
        /// output, SilenceStart and SilenceEnd are silence lengths or empty, and HasSilence is set
        /// only when one of those silences lasts at least one second.
        /// </summary>
        public class FfmpegAudioAnalysis
        {
            public bool HasSilence;
            public bool IsError;
            public string Bitrate = "";
            public string Duration = "";
            public string SilenceStart = "";
            public string SilenceEnd = "";    // "" for none, or "X.XXs" seconds
            public string ErrorMessage = "";    // kept brief for Grid display
        }

        /// <summary>
        /// Runs ffmpeg's silencedetect filter over the whole file and parses its stderr. Every
        /// failure is reported through IsError and a short ErrorMessage rather than an exception,
        /// so callers can write the result straight into the grid. When no Duration/bitrate line
        /// matches, or the duration does not parse as a TimeSpan, the result has no error and no
        /// silence, and DoScan marks the row green.
        /// </summary>
        private FfmpegAudioAnalysis AnalyzeMp3Track(string filePath)
        {
            FfmpegAudioAnalysis analysis = new FfmpegAudioAnalysis();

            if (!File.Exists(filePath))
            {
                analysis.IsError = true;
                analysis.ErrorMessage = "Error opening file";
                return analysis;
            }

            string extension = Path.GetExtension(filePath).ToLower();
            // Compared after ToLower, so ".MP3" and ".Mp3" are accepted as well.
            if (extension != ".mp3")
            {
                analysis.IsError = true;
                analysis.ErrorMessage = "Not an MP3 file";
                return analysis;
            }

            try
            {
                // The located path is checked with File.Exists, so a path that points nowhere
                // becomes "Unable to load FFMPEG" instead of an exception from Process.Start.
                string ffmpegPath = FfmpegLocator.LocateFfmpeg();
                if (!File.Exists(ffmpegPath))
                {
                    analysis.IsError = true;
                    analysis.ErrorMessage = "Unable to load FFMPEG";
                    return analysis;
                }

                ProcessStartInfo startInfo = new ProcessStartInfo();
                startInfo.FileName = ffmpegPath;
                // Detector parameters go inside the filter argument as key=value
                // pairs separated by colons: -50 dB noise floor, 0.5 s minimum.
                startInfo.Arguments = $"-i \"{filePath}\" -af silencedetect=noise=-50dB:d=0.5 -f null -";
                startInfo.UseShellExecute = false;
                startInfo.CreateNoWindow = true;
                // Only stderr is redirected, because ffmpeg writes its input summary, progress and
                // silencedetect reports there; the audio itself goes to the null muxer.
                startInfo.RedirectStandardError = true;

                using (Process process = Process.Start(startInfo))
                {
                    // Drain stderr asynchronously while pumping the UI, and bound the
                    // wait, so a stalled ffmpeg cannot freeze the scan and its progress window.
                    Task<string> stderrTask = process.StandardError.ReadToEndAsync();
                    // The timeout scales with file size through AnalyzeTimeoutMs. On timeout the
                    // process is killed and whatever output was read is discarded.
                    if (!WaitPumping(process, AnalyzeTimeoutMs(filePath)))
                    {
                        try { process.Kill(); } catch { /* already exited */ }
                        analysis.IsError = true;
                        analysis.ErrorMessage = "FFMPEG timed out";
                        return analysis;
                    }
                    // The reader gets five more seconds after exit. If it still has not finished,
                    // the output counts as empty, which yields no duration match and no silence.
                    string output = stderrTask.Wait(5000) ? stderrTask.Result : "";

                    // Extract duration and bitrate
                    Regex durationBitrateRegex = new Regex(@"Duration:\s*([^,]+).*bitrate:\s*(\d+\s*kb/s)");
                    // Without RegexOptions.Singleline the dot stops at line ends, so Duration and
                    // bitrate must appear on one line, as in "Duration: 00:03:20.05, start: 0.025,
                    // bitrate: 320 kb/s". Group 1 is the duration text up to the first comma, and
                    // group 2 is the bitrate with its unit.
                    Match match = durationBitrateRegex.Match(output);

                    if (match.Success)
                    {
                        string durationStr = match.Groups[1].Value.Trim();
                        analysis.Duration = durationStr;
                        analysis.Bitrate = match.Groups[2].Value.Trim();

                        TimeSpan duration;
                        // Duration text such as "00:03:20.05" parses as a TimeSpan; anything else,
                        // such as "N/A", skips the length check and the silence parsing entirely.
                        if (TimeSpan.TryParse(durationStr, out duration))
                        {
                            // Prefer the actually decoded span over the header duration.
                            double decodedSeconds = LastDecodedSeconds(output);
                            if (decodedSeconds > 0)
                            {
                                duration = TimeSpan.FromSeconds(decodedSeconds);
                                // Example: a last progress line "time=00:03:19.98" gives 199.98
                                // seconds, shown as "00:03:19.98". This value then drives the
                                // short-track check, the trailing-silence test and, later, the
                                // trim end point.
                                analysis.Duration = duration.ToString(@"hh\:mm\:ss\.ff");
                            }

                            // Tracks under 10 seconds, measured by the decoded length when one is
                            // available, are marked as errors and are never searched for silence.
                            if (duration.TotalSeconds < 10)
                            {
                                analysis.IsError = true;
                                analysis.ErrorMessage = "Track under 10 seconds";
                                return analysis;
                            }

                            // Singleline with the lazy .*? pairs each silence_start with the next
                            // silence_end and its silence_duration, even when other lines lie
                            // between them. A silence_start with no following silence_end does not
                            // match at all.
                            Regex silenceRegex = new Regex(
                                @"silence_start:\s*([0-9\.]+).*?silence_end:\s*([0-9\.]+)\s*\|\s*silence_duration:\s*([0-9\.]+)",
                                RegexOptions.Singleline);
                            MatchCollection matches = silenceRegex.Matches(output);

                            foreach (Match silenceMatch in matches)
                            {
                                // The regex accepts only a dot as the decimal separator, so
                                // parsing with the invariant culture keeps locales that use a
                                // comma from misreading the values.
                                double silenceStart = double.Parse(silenceMatch.Groups[1].Value, CultureInfo.InvariantCulture);
                                double silenceEnd = double.Parse(silenceMatch.Groups[2].Value, CultureInfo.InvariantCulture);
                                double silenceDuration = double.Parse(silenceMatch.Groups[3].Value, CultureInfo.InvariantCulture);

                                // Leading silence is any interval that starts within the first 0.5
                                // s. Its length is recorded even when it is under one second, but
                                // only a length of 1 s or more flags the track. Example: start
                                // 0.00, end 1.80, duration 1.80 gives SilenceStart "1.80s" and
                                // sets HasSilence; a 0.60 s gap gives "0.60s" and leaves
                                // HasSilence as it was.
                                if (silenceStart <= 0.5)
                                {
                                    analysis.SilenceStart = silenceDuration.ToString("0.00", CultureInfo.InvariantCulture) + "s";
                                    if (silenceDuration >= 1)
                                    {
                                        analysis.HasSilence = true;
                                    }
                                }

                                // Trailing silence is an interval whose end lies within one second
                                // of the track length. Example: in a 200.00 s track, an interval
                                // ending at 199.60 with duration 4.10 gives SilenceEnd "4.10s",
                                // while one ending at 198.90 is 1.10 s away and is ignored.
                                if (Math.Abs(duration.TotalSeconds - silenceEnd) < 1.0)
                                {
                                    analysis.SilenceEnd = silenceDuration.ToString("0.00", CultureInfo.InvariantCulture) + "s";
                                    if (silenceDuration >= 1)
                                    {
                                        analysis.HasSilence = true;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                analysis.IsError = true;
                // Exception messages are cut to 60 characters so they fit the Error column.
                analysis.ErrorMessage = ex.Message.Length > 60 ? ex.Message.Substring(0, 60) : ex.Message;
            }

            return analysis;
        }

        /// <summary>
        /// Analyzes every row in the grid, hidden ones included, and writes the results, icon and
        /// status code into each one. A row whose file still has the write time stored in
        /// LastModDate, and which already holds code "4", "5" or "6", keeps its earlier result
        /// without running ffmpeg. The loop pumps messages after each row and stops when
        /// modCommon.bScanCancel is set. Rows whose path is not .mp3 are removed at the end, and a
        /// cancel either closes the form or leaves the partly scanned list in place.
        /// </summary>
        private void DoScan()
        {
            iLiveCount = 0;
            iCountNone = 0;
            iCountGreen = 0;
            iCountYellow = 0;
            iCountRed = 0;
            int Scans = 0;
            int Records = iGridFiles.Rows.Count;
            sbProgress.Visible = true;
            ShowStatus(false);
            // Reset before the loop, so a cancel left over from an earlier scan does not stop this
            // one at once.
            modCommon.bScanCancel = false;
            decimal percentComplete;
            string CurrentFile;
            string sStatusNew;
            // The notice window is shown modeless over this form for the length of the loop and is
            // disposed afterwards, whether the scan finishes or is cancelled.
            frmNotify4 oNotice = new frmNotify4();
            if (AppState.sDisplayLanguage == "HEB")
            {
                oNotice.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
                oNotice.Text = "SCANNING...";
            }
            else
            {
                oNotice.Text = "Scanning...";
            }
            oNotice.Show(this);
            // Files that are not MP3 have no track here to analyze, so they are
            // dropped from the list rather than shown once the loop is done.
            var nonMp3Paths = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (iGRow row in iGridFiles.Rows)
            {
                Scans++;
                // Rounded percentage of rows visited; for example, row 50 of 200 gives 25.
                percentComplete = (decimal)Math.Round((double)Scans / Records * 100);
                CurrentFile = row.Cells["Fullpath"].Text;
                iLiveCount++;
                bool fileExists = File.Exists(CurrentFile);
                // Checked against the path rather than the FileExt cell. Such rows get no status
                // and are removed after the loop.
                if (Path.GetExtension(CurrentFile).ToLower() != ".mp3")
                {
                    nonMp3Paths.Add(CurrentFile ?? "");
                    continue;
                }
                string currentLastModDate = "";
                if (fileExists)
                {
                    // A second-resolution stamp in the invariant culture, so the comparison with
                    // LastModDate below is an exact string match.
                    currentLastModDate = File.GetLastWriteTime(CurrentFile).ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture);
                }
                bool useCache = false;
                // The cache is used only when the file exists, its write time equals the stored
                // one and the row already has a scanned code. A code of "0", "1" or none forces a
                // fresh analysis, which is how a row is made to re-scan.
                if (fileExists && row.Cells["LastModDate"].Value != null)
                {
                    var storedLastModDate = row.Cells["LastModDate"].Value.ToString() ?? "";
                    if (storedLastModDate == (currentLastModDate ?? "") && row.Cells["TagStatus"].Value != null && row.Cells["TagStatus"].Value.ToString() != "0" && row.Cells["TagStatus"].Value.ToString() != "1")
                    {
                        useCache = true;
                    }
                }

                FfmpegAudioAnalysis analysis = null;
                bool hasSilence = false;
                bool isError = false;

                if (useCache)
                {
                    // The stored status icon is the authoritative cached result.
                    hasSilence = row.Cells["TagStatus"].Value.ToString() == "4";
                    isError = row.Cells["TagStatus"].Value.ToString() == "6";
                }
                else
                {
                    if (fileExists)
                    {
                        analysis = AnalyzeMp3Track(CurrentFile);
                        hasSilence = analysis.HasSilence;
                        isError = analysis.IsError;
                        // LastModDate is updated after every real analysis, including one that
                        // ended in error, so an unchanged file that failed keeps its error on the
                        // next scan without running ffmpeg.
                        row.Cells["LastModDate"].Value = currentLastModDate;
                    }
                    else
                    {
                        // For a missing file there is no analysis and LastModDate stays as it was,
                        // so the row is analyzed again if the file comes back.
                        isError = true;
                    }
                }

                // Cached rows keep whatever bitrate, length, silence and error text they already
                // show.
                if (!useCache)
                {
                    // The analysis is null here only when the file is missing, and that case falls
                    // through to the generic "Error opening file" text.
                    if (!isError && analysis != null)
                    {
                        row.Cells["TrackBitrate"].Value = analysis.Bitrate;
                        row.Cells["TrackLength"].Value = analysis.Duration;
                        row.Cells["SilenceStart"].Value = analysis.SilenceStart;
                        row.Cells["SilenceEnd"].Value = analysis.SilenceEnd;
                        row.Cells["TrackError"].Value = "";
                    }
                    else
                    {
                        row.Cells["TrackBitrate"].Value = "";
                        row.Cells["TrackLength"].Value = "";
                        row.Cells["SilenceStart"].Value = "";
                        row.Cells["SilenceEnd"].Value = "";
                        if (analysis != null && !string.IsNullOrEmpty(analysis.ErrorMessage))
                        {
                            row.Cells["TrackError"].Value = analysis.ErrorMessage;
                        }
                        else
                        {
                            row.Cells["TrackError"].Value = "Error opening file";
                        }
                    }
                }

                // Stored as the integer 0, whose text is "0", so BatchTestRow treats the row as
                // not yet visited in the next commit.
                row.Cells["Scanned"].Value = 0; // Reset the batch marker
                sStatusNew = "0";
                // Error takes precedence over silence: a row is red if the analysis failed, yellow
                // if it found qualifying silence and green otherwise, and the counters follow the
                // same choice.
                if (isError)
                {
                    sStatusNew = "6";
                    iCountRed++;
                    row.Cells["Status"].ImageIndex = 2;
                }
                else if (hasSilence)
                {
                    sStatusNew = "4";
                    iCountYellow++;
                    row.Cells["Status"].ImageIndex = 1;
                }
                else
                {
                    sStatusNew = "5";
                    iCountGreen++;
                    row.Cells["Status"].ImageIndex = 0;
                }
                row.Cells["TagStatus"].Value = sStatusNew;
                // Progress label throttled to every 25th file.
                if (Scans % 25 == 0)
                {
                    sbProgress.Value = (int)Math.Round(percentComplete);
                    // The left-to-right mark keeps the numbers in reading order in right-to-left
                    // layouts.
                    sbText.Text = "\u200E" + Scans.ToString("#,##0") + " of " + iGridFiles.Rows.Count.ToString("#,##0");
                }
                // Lets the notice window, the close button and FormClosing run between rows; a
                // close request reaches this loop as modCommon.bScanCancel.
                Application.DoEvents();
                if (modCommon.bScanCancel == true)
                {
                    break;
                }
            }
            // Drop the non-MP3 rows collected above.
            for (int rowIndex = iGridFiles.Rows.Count - 1; rowIndex >= 0 && nonMp3Paths.Count > 0; rowIndex--)
            {
                if (nonMp3Paths.Contains(iGridFiles.Rows[rowIndex].Cells["Fullpath"].Text ?? ""))
                {
                    iGridFiles.Rows.RemoveAt(rowIndex);
                }
            }
            oNotice.Hide();
            oNotice.Dispose();
            if (modCommon.bScanCancel == true)
            {
                // Close only when a *startup* scan is cancelled, or a close was requested.
                // When a re-scan is cancelled the form stays open and the rows that
                // were scanned before the cancel are kept.
                if (_closeOnCancel || _closeAfterScan) { Close(); return; }
                sbProgress.Visible = false;
                sbText.Text = "Scan cancelled.";
                return;
            }
            sbText.Text = "";
            // Reports iTrackCount, the row count taken at load, rather than a count made by this
            // loop.
            sbText.Text = iTrackCount.ToString("#,##0") + " files scanned.";
            FixColumns();                        // make columns smaller
            sbProgress.Visible = false;
            // The counters are written here but stay hidden until the caller runs
            // ShowStatus(true).
            lblStatusNone.Text = iCountNone.ToString("#,##0");
            lblStatusGreen.Text = iCountGreen.ToString("#,##0");
            lblStatusYellow.Text = iCountYellow.ToString("#,##0");
            lblStatusRed.Text = iCountRed.ToString("#,##0");
        }

        // Tallies the per-status icon counts from every row's stored state (no scanning) and
        // repaints the four status labels.
        private void RefreshStatusCounts()
        {
            iCountNone = 0;
            iCountGreen = 0;
            iCountYellow = 0;
            iCountRed = 0;
            foreach (iGRow row in iGridFiles.Rows)
            {
                // Codes other than the five known ones are not counted in any bucket.
                var state = row.Cells["TagStatus"].Value.ToString() ?? "";
                switch (state)
                {
                    case "0":
                    case "1":
                        iCountNone++;
                        break;
                    case "5":
                        iCountGreen++;
                        break;
                    case "4":
                        iCountYellow++;
                        break;
                    case "6":
                        iCountRed++;
                        break;
                }
            }
            UpdateStatusLabels();
        }

        /// <summary>
        /// Formats each counter with group separators; for example, 1234 shows as "1,234" under an
        /// English culture.
        /// </summary>
        private void UpdateStatusLabels()
        {
            lblStatusNone.Text = iCountNone.ToString("#,##0");
            lblStatusGreen.Text = iCountGreen.ToString("#,##0");
            lblStatusYellow.Text = iCountYellow.ToString("#,##0");
            lblStatusRed.Text = iCountRed.ToString("#,##0");
        }

        // Takes a row out of its old status bucket and puts it into the new one.
        private void AdjustStatusCount(string oldStatus, string newStatus)
        {
            // Identical codes, null and empty included, change nothing. Example: a row going from
            // "4" to "5" after a successful trim takes one from Yellow and adds one to Green, and
            // a decrement never goes below zero.
            if ((oldStatus ?? "") == (newStatus ?? "")) return;
            switch (oldStatus ?? "")
            {
                case "0":
                case "1":
                    iCountNone = Math.Max(0, iCountNone - 1);
                    break;
                case "5":
                    iCountGreen = Math.Max(0, iCountGreen - 1);
                    break;
                case "4":
                    iCountYellow = Math.Max(0, iCountYellow - 1);
                    break;
                case "6":
                    iCountRed = Math.Max(0, iCountRed - 1);
                    break;
            }
            switch (newStatus ?? "")
            {
                case "0":
                case "1":
                    iCountNone++;
                    break;
                case "5":
                    iCountGreen++;
                    break;
                case "4":
                    iCountYellow++;
                    break;
                case "6":
                    iCountRed++;
                    break;
            }
            UpdateStatusLabels();
        }

        /// <summary>
        /// Fits the visible data columns to their content after a scan, with each one capped at 200
        /// pixels by SizeColumn.
        /// </summary>
        private void FixColumns()
        {
            iGrid grid = iGridFiles;
            SizeColumn(grid.Cols["Filename"]);
            SizeColumn(grid.Cols["TrackBitrate"]);
            SizeColumn(grid.Cols["TrackLength"]);
            SizeColumn(grid.Cols["SilenceStart"]);
            SizeColumn(grid.Cols["SilenceEnd"]);
            SizeColumn(grid.Cols["TrackError"]);
        }

        /// <summary>
        /// Sizes a column to fit its content, with 200 pixels as the maximum width.
        /// </summary>
        /// <param name="IGCol">The column.</param>
        private void SizeColumn(iGCol IGCol)
        {
            IGCol.AutoWidth();
            if (IGCol.Width > 200) { IGCol.Width = 200; }
        }

        /// <summary>
        /// During a batch the button only requests a stop; the form stays open and the batch ends
        /// with a re-scan. Outside a batch Close goes through FormClosing, which turns a close
        /// during a scan into a cancel.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            if (bBatchProcessing) { bCancel = true; return; }
            Close();
        }

        /// <summary>
        /// Refuses the first close while work runs and records that a close was wanted; the running
        /// loop then calls Close again once it stops. During a scan, that second call passes
        /// because bScanCancel is already true by then.
        /// </summary>
        private void frmMp3Trim_FormClosing(object sender, FormClosingEventArgs e)
        {
            // A trim or scan is mid-flight: request a stop and close once it lands instead
            // of letting the dialog vanish with ffmpeg half-done.
            if (bBatchProcessing)
            {
                bCancel = true;
                _closeAfterBatch = true;
                e.Cancel = true;
                return;
            }
            if (_scanRunning && !modCommon.bScanCancel)
            {
                modCommon.bScanCancel = true;
                _closeAfterScan = true;
                e.Cancel = true;
            }
        }

        private void iGridFiles_CurRowChanged(object sender, EventArgs e)
        {
            DoRowDisplay();
        }

        /// <summary>
        /// Shows the current row's path in the status text, or clears the text when there is no
        /// current row.
        /// </summary>
        public void DoRowDisplay()
        {
            iGRow row = iGridFiles.CurRow;
            if ((row != null))
            {
                FillFields(row);
            }
            else
            {
                DoClearRow();
            }
        }

        /// <summary>
        /// Marks the current row as not analyzed ("1", grey), so the next scan analyzes it again
        /// instead of reusing its result; the counters are not adjusted.
        /// </summary>
        private void DoRowClearCache()
        {
            iGRow row = iGridFiles.CurRow;
            if ((row != null))
            {
                row.Cells["Status"].ImageIndex =  3;
                row.Cells["TagStatus"].Value = "1";
            }
            sbText.Text = "";
        }

        /// <summary>
        /// Marks the current row as clean ("5", green) without analyzing it. A commit then leaves
        /// the row alone, because only "4" rows are trimmed.
        /// </summary>
        private void DoRowSetSync()
        {
            iGRow row = iGridFiles.CurRow;
            if ((row != null))
            {
                row.Cells["Status"].ImageIndex = 0;
                row.Cells["TagStatus"].Value = "5";
            }
        }

        private void DoClearRow()
        {
            sbText.Text = "";
        }

        /// <summary>
        /// The cast throws if the SongObj cell holds something other than a Song or null; the path
        /// shown comes from the row's own cell.
        /// </summary>
        private void FillFields(iGRow r)
        {
            _ = (Song)r.Cells["SongObj"].Value;
            sbText.Text = r.Cells["FullPath"].Text;
        }

        /// <summary>
        /// Shows only rows whose TagStatus code equals DisplayMode, or every row for mode 0, and
        /// counts the visible ones in iCountVisible. Example: mode 4, the Silence Detected radio,
        /// leaves only yellow rows visible. Mode 1 matches rows marked "1", not those marked "0".
        /// </summary>
        private void DoQuery(int DisplayMode)
        {
            bool bDisplay = false;
            iCountVisible = 0;
            foreach (iGRow r in iGridFiles.Rows)
            {
                if (DisplayMode == 0)
                {
                    bDisplay = true;
                }
                else if (Conversions.ToInteger(r.Cells["TagStatus"].Value) == DisplayMode)
                {
                    bDisplay = true;
                }
                else
                {
                    bDisplay = false;
                }
                if (bDisplay == true)
                    iCountVisible++;
                r.Visible = bDisplay;
            }
        }

        /// <summary>
        /// Passing true disables both Scan and Commit, and passing false enables both; the Exit
        /// button is never touched.
        /// </summary>
        private void LockControls(bool enabled)
        {
            // Toggles the buttons that shouldn't be active while a scan or trim is running.
            btScan.Enabled = !enabled;
            btBatchCommit.Enabled = !enabled;
        }

        /// <summary>
        /// Applies the view whose code is stored in the clicked radio's Tag ("0" All, "1" No Data,
        /// "5" No Silence, "4" Silence Detected, "6" Error) and then sets the buttons. Clicks are
        /// ignored while a scan or batch runs, so the visible set cannot change under a loop.
        /// </summary>
        private void FilterClick(object sender, EventArgs e)
        {
            if (bBatchProcessing || _scanRunning) return;
            DoClearRow();
            RadioButton rb = (RadioButton)sender;
            // The Tag string converts to the number that DoQuery compares with each row's code,
            // for example "4" to 4.
            int iTag = Conversions.ToInteger(rb.Tag);
            DoQuery(iTag);
            iGridFiles.PerformAction(iGActions.GoFirstRow);
            DoRowDisplay();
            if (iCountVisible == 0)
            {
                DoClearRow();
            }

            // turn on all buttons if grid not empty
            if (iCountVisible > 0)
            {
                LockControls(false);
            }
            else
            {
                LockControls(true);
            }

            // grid is empty so disable buttons, except for scan and close
            if (rbNoTag.Checked == true)
            {
                // Applied after the count-based choice, so this view always ends with both buttons
                // disabled, even when rows are visible.
                LockControls(true);
            }

            // rbSyncOK always has track to unselect, so unlock all buttons
            if (rbSyncOK.Checked == true)
            {
                // Also overrides the count, so with this view both buttons always end enabled,
                // even when no row is visible.
                LockControls(false);
            }
            iGridFiles.Focus();
        }

        /// <summary>
        /// Decides whether the batch loop stops. It returns true when there is no current row or
        /// the current row already carries the "1" visited flag; otherwise it flags the row and
        /// returns false. A row is therefore handled at most once per commit, and landing on a
        /// flagged row ends the walk.
        /// </summary>
        private bool BatchTestRow()
        {
            iGRow row = iGridFiles.CurRow;
            if (row != null)
            {
                if (row.Cells["Scanned"].Text == "1")
                {
                    return true;
                }
                row.Cells["Scanned"].Value = "1"; // flag as was tested
                return false;
            }
            else
            {
                return true;
            }
        }

        // --- FFMPEG process watchdog and decoded-span measurement ---

        // Waits for the process to exit while pumping the UI, but gives up once
        // timeoutMs passes. A hung ffmpeg would otherwise freeze the scan with its
        // progress window open.
        private static bool WaitPumping(Process p, int timeoutMs)
        {
            var sw = Stopwatch.StartNew();
            // Polls in 50 ms steps, so a passed timeout is noticed within about one step. Between
            // steps the message queue runs, which lets close requests and the notice window be
            // handled.
            while (!p.WaitForExit(50))
            {
                if (sw.ElapsedMilliseconds > timeoutMs) return false;
                Application.DoEvents();
            }
            p.WaitForExit(); // flush the async stderr reader fully
            return true;
        }

        // Decoded seconds of the last progress line ffmpeg printed. Empty input returns 0.
        private static double LastDecodedSeconds(string ffmpegOutput)
        {
            // Matches every "time=HH:MM:SS.ss" field, and the last one is the furthest point
            // decoded. Example: "time=00:04:05.50" gives 0 * 3600 + 4 * 60 + 5.50 = 245.5 seconds.
            MatchCollection times = Regex.Matches(ffmpegOutput ?? "", @"time=\s*(\d+):(\d+):(\d+(?:\.\d+)?)");
            if (times.Count == 0) return 0;
            Match last = times[times.Count - 1];
            // int.Parse can overflow on very long digit runs. Any parse failure returns 0, which
            // callers treat as having no measurement.
            try
            {
                return int.Parse(last.Groups[1].Value, CultureInfo.InvariantCulture) * 3600d +
                       int.Parse(last.Groups[2].Value, CultureInfo.InvariantCulture) * 60d +
                       double.Parse(last.Groups[3].Value, CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                return 0;
            }
        }

        // Decodes the whole file with null output and returns the last timestamp
        // ffmpeg reaches, or 0 when the decode fails or times out.
        private static double MeasureDecodedSeconds(string ffmpegPath, string filePath)
        {
            try
            {
                ProcessStartInfo startInfo = new ProcessStartInfo();
                startInfo.FileName = ffmpegPath;
                // -nostdin keeps ffmpeg from reading console input, -vn drops video streams such
                // as cover art, and the null muxer discards the decoded audio so only the timing
                // reaches stderr.
                startInfo.Arguments = "-nostdin -hide_banner -i \"" + filePath + "\" -vn -f null -";
                startInfo.UseShellExecute = false;
                startInfo.CreateNoWindow = true;
                startInfo.RedirectStandardError = true;
                using (Process p = Process.Start(startInfo))
                {
                    Task<string> stderrTask = p.StandardError.ReadToEndAsync();
                    if (!WaitPumping(p, AnalyzeTimeoutMs(filePath)))
                    {
                        try { p.Kill(); } catch { /* already exited */ }
                        try { p.WaitForExit(5000); } catch { /* best effort */ }
                        return 0;
                    }
                    string output = stderrTask.Wait(5000) ? stderrTask.Result : "";
                    // A non-zero exit returns 0 even if some audio decoded, so BatchEatRow rejects
                    // the trimmed copy as too short.
                    return p.ExitCode == 0 ? LastDecodedSeconds(output) : 0;
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.LogError);
                return 0;
            }
        }

        // Whole-file decode cost scales with size: ~2s/MB plus 30s headroom,
        // capped so a pathological file cannot hold the app captive.
        private static int AnalyzeTimeoutMs(string filePath)
        {
            long length = 0;
            try { length = new FileInfo(filePath).Length; }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException ||
                                       e is ArgumentException || e is NotSupportedException) { /* treat as unknown size */ }
            // Example: a 5 MB file gets 30000 + 5 * 2000 = 40000 ms, and a file whose size cannot
            // be read gets the 30000 ms base. Math.Min keeps the value within int range before the
            // cast.
            double sizeMb = length / 1048576.0;
            return (int)Math.Min(int.MaxValue, 30000 + sizeMb * 2000);
        }

        /// <summary>
        /// Failures to delete are written to the daily log and swallowed, so a leftover temp file
        /// does not stop the batch.
        /// </summary>
        private void DeleteTrimTemp(string tmpFile, string sFullPath)
        {
            // Only discard the temp file once the original is known-good;
            // otherwise the temp copy is the only surviving image of the track.
            try
            {
                if (File.Exists(tmpFile) && File.Exists(sFullPath))
                    File.Delete(tmpFile);
            }
            catch (Exception delEx)
            {
                try { File.AppendAllText(_logPath, "[TRIM TEMP LEFT] " + Path.GetFileName(tmpFile) + " | " + delEx.Message + "\r\n"); } catch {}
            }
        }

        // A track's change stamp: size plus last-write time.
        private static string TrimFileStamp(string path)
        {
            // Example: a 5242880-byte file yields "5242880|" followed by its UTC write time in
            // ticks. Any error gives "", which does not equal a null row Tag, so a row without a
            // stamp is re-analyzed before trimming.
            try
            {
                FileInfo fi = new FileInfo(path);
                return fi.Length + "|" + fi.LastWriteTimeUtc.Ticks;
            }
            catch { return ""; }
        }

        /// <summary>
        /// Analyzes and, in mode 1, trims a row. <paramref name="row"/> is used when
        /// the caller holds the target rather than the grid's CurRow.
        /// </summary>
        private void BatchEatRow(int mode, iGRow row = null)
        {
            // Falls back to the grid's current row; when there is neither, nothing happens.
            iGRow IGRow = row ?? iGridFiles.CurRow;
            if ((IGRow != null))
            {
                // The as cast gives null for a missing or non-Song value, and a null song only
                // skips the library refresh after a trim.
                var song = IGRow.Cells["SongObj"].Value as Song;
                var sFullPath = IGRow.Cells["Fullpath"].Text;
                // In both modes a missing file is marked red with its own message before any
                // ffmpeg call is made.
                if (!File.Exists(sFullPath))
                {
                    IGRow.Cells["Status"].ImageIndex = 2;
                    IGRow.Cells["TagStatus"].Value = "6";
                    IGRow.Cells["TrackError"].Value = "File not found";
                    return;
                }
                if (mode == 0)
                {
                    try
                    {
                        // The stamp is taken before the analysis, so it describes the file the
                        // silence values came from; mode 1 compares it with the file on disk
                        // before cutting.
                        IGRow.Tag = TrimFileStamp(sFullPath);
                        FfmpegAudioAnalysis analysis = AnalyzeMp3Track(sFullPath);
                        IGRow.Cells["TrackBitrate"].Value = analysis.Bitrate;
                        IGRow.Cells["TrackLength"].Value = analysis.Duration;
                        IGRow.Cells["SilenceStart"].Value = analysis.SilenceStart;
                        IGRow.Cells["SilenceEnd"].Value = analysis.SilenceEnd;
                        IGRow.Cells["TrackError"].Value = analysis.IsError ? analysis.ErrorMessage : "";
                        if (analysis.IsError)
                        {
                            IGRow.Cells["Status"].ImageIndex = 2;
                            IGRow.Cells["TagStatus"].Value = "6";
                        }
                        else if (analysis.HasSilence)
                        {
                            IGRow.Cells["Status"].ImageIndex = 1;
                            IGRow.Cells["TagStatus"].Value = "4";
                        }
                        else
                        {
                            IGRow.Cells["Status"].ImageIndex = 0;
                            IGRow.Cells["TagStatus"].Value = "5";
                        }
                    }
                    catch (Exception)
                    {
                        // Clearing the stamp forces the next trim attempt on this row to
                        // re-analyze first.
                        IGRow.Tag = null;
                        IGRow.Cells["Status"].ImageIndex = 2;
                        IGRow.Cells["TagStatus"].Value = "6";
                    }
                }
                if (mode == 1)
                {
                    // Only rows marked "4" (silence found) are trimmed; any other code returns
                    // without touching the file.
                    if (IGRow.Cells["TagStatus"].Value == null || IGRow.Cells["TagStatus"].Value.ToString() != "4") return;

                    // The TagStatus icon is the cached state; the Tag stamp holds the last scanned file's
                    // size + modified time. Re-analyze first whenever the file on disk no longer matches
                    // that stamp, so trimming always runs off current silence data.
                    if (!string.Equals(IGRow.Tag as string, TrimFileStamp(sFullPath)))
                    {
                        // This recursive call runs mode 0 only, which refreshes the silence
                        // columns, the status and the stamp. If the fresh analysis no longer
                        // reports silence, the row is left as it now stands.
                        BatchEatRow(0, IGRow);
                        if (IGRow.Cells["TagStatus"].Value == null || IGRow.Cells["TagStatus"].Value.ToString() != "4") return;
                    }
                    string tmpFile = null;
                    try
                    {
                        // The cells hold lengths such as "1.80s". Removing the "s" leaves text
                        // that goes straight into the ffmpeg arguments, and an empty cell means no
                        // silence was recorded at that end.
                        string sSilenceStart = IGRow.Cells["SilenceStart"].Text.Replace("s", "");
                        string sSilenceEnd = IGRow.Cells["SilenceEnd"].Text.Replace("s", "");

                        bool hasStart = !string.IsNullOrEmpty(sSilenceStart);
                        bool hasEnd = !string.IsNullOrEmpty(sSilenceEnd);

                        // With nothing to cut at either end, the file is left alone and the row
                        // keeps its status.
                        if (!hasStart && !hasEnd)
                        {
                            return;
                        }

                        // TimeSpan.Parse throws on an empty or malformed length, which lands in
                        // the outer catch as "Error trimming".
                        TimeSpan duration = TimeSpan.Parse(IGRow.Cells["TrackLength"].Text);
                        string ffmpegPath = FfmpegLocator.LocateFfmpeg();

                        // Write to a temp file first - ffmpeg cannot safely write the
                        // same file it is reading from.
                        string tmpPath = Path.Combine(Path.GetDirectoryName(sFullPath),
                            Path.GetFileNameWithoutExtension(sFullPath) + ".transcoding-" +
                            Guid.NewGuid().ToString("N").Substring(0, 8) + ".mp3");
                        // The temp copy sits next to the original, named after it plus
                        // ".transcoding-", eight random hex digits and ".mp3", so each attempt
                        // gets a different name. Keeping the path in tmpFile lets the outer catch
                        // remove the copy if anything below throws.
                        tmpFile = tmpPath;
                        ProcessStartInfo startInfo = new ProcessStartInfo { FileName = ffmpegPath };
                        string arguments = "-i \"" + sFullPath + "\" ";

                        // -ss takes the leading silence length as the new start; for example,
                        // SilenceStart "1.20s" adds "-ss 1.20".
                        if (hasStart) arguments += "-ss " + sSilenceStart + " ";
                        if (hasEnd)
                        {
                            // -to is an end time, so the trailing silence length is subtracted
                            // from the track length. Example: a 240.00 s track with SilenceEnd
                            // "2.50s" adds "-to 237.50".
                            double endPoint = double.Parse(sSilenceEnd, CultureInfo.InvariantCulture);
                            double trimDuration = (duration.TotalSeconds - endPoint);
                            arguments += "-to " + trimDuration.ToString("0.00", CultureInfo.InvariantCulture) + " ";
                        }
                        // Take the first audio stream only and leave the source's ID3 behind
                        // (kept data is re-applied afterwards). Embedded JPEG cover art is an
                        // MJPEG video stream and would otherwise carry over as a phantom stream.
                        arguments += "-map 0:a:0 -map_metadata -1 -map_chapters -1 -c:a copy -id3v2_version 0 -write_id3v1 0 -y \"" + tmpPath + "\"";
                        // -c:a copy copies the audio stream without re-encoding, and -y lets
                        // ffmpeg overwrite the temp path.
                        startInfo.Arguments = arguments;

                        // Output is not redirected, so only the exit code and the later
                        // measurement judge the result of the cut.
                        startInfo.UseShellExecute = false;
                        startInfo.CreateNoWindow = true;

                        int ffmpegExit;
                        // The wait below allows 60 s plus 50 ms per second of track; for example,
                        // a 240 s track gets 60000 + 12000 = 72000 ms.
                        using (Process process = Process.Start(startInfo))
                        {
                            // Generous bound: a whole-file copy is normally quick,
                            // but scales with length for very long mixes.
                            if (!WaitPumping(process, checked((int)Math.Min(int.MaxValue,
                                60000 + Math.Max(0d, duration.TotalSeconds) * 50))))
                            {
                                try { process.Kill(); } catch { /* already exited */ }
                                try { process.WaitForExit(5000); } catch { /* best effort */ }
                                // On timeout the half-written temp copy is removed, the original
                                // stays as it was, and the row turns red.
                                DeleteTrimTemp(tmpPath, sFullPath);
                                IGRow.Cells["Status"].ImageIndex = 2;
                                IGRow.Cells["TagStatus"].Value = "6";
                                IGRow.Cells["TrackError"].Value = "FFMPEG timed out";
                                try { File.AppendAllText(_logPath, "[TRIM TIMEOUT] " + Path.GetFileName(sFullPath) + "\r\n"); } catch {}
                                return;
                            }
                            ffmpegExit = process.ExitCode;
                        }
                        // A copy is considered only if ffmpeg exited with 0 and the temp file
                        // exists; otherwise the else branch below deletes any temp file and marks
                        // the row red.
                        if (ffmpegExit == 0 && File.Exists(tmpPath))
                        {
                            // FFmpeg can exit 0 while writing a truncated file; only swap in the
                            // trimmed copy once its decoded span actually covers the kept region.
                            double keepStart = hasStart ? double.Parse(sSilenceStart, CultureInfo.InvariantCulture) : 0;
                            // Expected kept span: for a 240.00 s track with start 1.20 and end
                            // 2.50, keepEnd is 237.50 and expected is 236.30.
                            double keepEnd = hasEnd ? duration.TotalSeconds - double.Parse(sSilenceEnd, CultureInfo.InvariantCulture) : duration.TotalSeconds;
                            double expected = keepEnd - keepStart;
                            double decoded = MeasureDecodedSeconds(ffmpegPath, tmpPath);
                            // The tolerance is the larger of 1 s and 2% of the expected span.
                            // Example: an expected 236.30 s gives 4.726 s, so the copy must decode
                            // to at least 231.574 s. A span under 1 s or a failed measurement,
                            // which returns 0, is always rejected.
                            if (expected < 1 || decoded < 1 || decoded < expected - Math.Max(1, expected * 0.02))
                            {
                                DeleteTrimTemp(tmpPath, sFullPath);
                                IGRow.Cells["Status"].ImageIndex = 2;
                                IGRow.Cells["TagStatus"].Value = "6";
                                IGRow.Cells["TrackError"].Value = "Trimmed copy too short";
                                try { File.AppendAllText(_logPath, "[TRIM SHORT] " + Path.GetFileName(sFullPath) + " | kept " + decoded.ToString("0.0", CultureInfo.InvariantCulture) + " s of " + expected.ToString("0.0", CultureInfo.InvariantCulture) + " s\r\n"); } catch {}
                                return;
                            }
                            // The trimmed copy carries no tags of its own; build them from
                            // the still-intact source BEFORE the original is overwritten.
                            Mp3TagClone.CloneResult tags = Mp3TagClone.CloneTags(sFullPath, tmpPath);
                            // A failed tag copy rejects the trim before the original is replaced,
                            // so a track is not left shortened but untagged.
                            if (!tags.Ok)
                            {
                                DeleteTrimTemp(tmpPath, sFullPath);
                                IGRow.Cells["Status"].ImageIndex = 2;
                                IGRow.Cells["TagStatus"].Value = "6";
                                IGRow.Cells["TrackError"].Value = "Tags could not be copied";
                                try { File.AppendAllText(_logPath, "[TRIM TAGS] " + Path.GetFileName(sFullPath) + " | " + tags.Message + "\r\n"); } catch { /* best effort */ }
                                return;
                            }
                            // Swap in the trimmed copy, then refresh everything that
                            // knows about this file's length.
                            try { File.Replace(tmpPath, sFullPath, null, true); }
                            catch (IOException ioEx)
                            {
                                // An IOException, such as a sharing violation from another program
                                // holding the file, is reported as "File is in use"; any other
                                // failure is reported as "File replace failed".
                                DeleteTrimTemp(tmpPath, sFullPath);
                                IGRow.Cells["Status"].ImageIndex = 2;
                                IGRow.Cells["TagStatus"].Value = "6";
                                IGRow.Cells["TrackError"].Value = "File is in use";
                                try { File.AppendAllText(_logPath, "[TRIM LOCKED] " + Path.GetFileName(sFullPath) + " | " + ioEx.Message + "\r\n"); } catch {}
                                return;
                            }
                            catch (Exception ioEx)
                            {
                                DeleteTrimTemp(tmpPath, sFullPath);
                                IGRow.Cells["Status"].ImageIndex = 2;
                                IGRow.Cells["TagStatus"].Value = "6";
                                IGRow.Cells["TrackError"].Value = "File replace failed";
                                try { File.AppendAllText(_logPath, "[TRIM REPLACE ERROR] " + Path.GetFileName(sFullPath) + " | " + ioEx.Message + "\r\n"); } catch {}
                                return;
                            }
                            // After File.Replace the trimmed copy has taken the original's path
                            // and the temp name no longer exists, so this path needs no clean-up.
                            // The full argument string is logged for each successful trim.
                            try { File.AppendAllText(_logPath, "[TRIM OK] " + Path.GetFileName(sFullPath) + " | args=" + arguments + "\r\n"); } catch {}
                            // The file changed, so its cached analysis is stale.
                            BatchEatRow(0, IGRow);
                            // The mode-0 re-analysis just above refreshed TrackLength, the stamp
                            // and the status from the trimmed file, so the values used below
                            // describe the new file.
                            if (song != null)
                            {
                                // Length is stored in whole seconds, so round down.
                                if (TimeSpan.TryParse(IGRow.Cells["TrackLength"].Text, out TimeSpan newLength))
                                {
                                    // Example: a new length of "00:03:57.48" is 237.48 s and is
                                    // stored as "237".
                                    song.SetField(FieldKeyValue.Length,
                                        ((long)Math.Round(Math.Floor(newLength.TotalSeconds))).ToString());
                                }
                                // Refresh the main grid row holding this song.
                                iGRow mainGridRow = null;
                                // Finds the library row by object identity, because
                                // PopulateGridFiles copied the same song reference into this grid;
                                // a song no longer in the library grid is simply not redrawn.
                                foreach (iGRow r in Publics.fMain.iGridLibrary.Rows)
                                {
                                    if (ReferenceEquals(r.Cells["SongObj"].Value, song))
                                    {
                                        mainGridRow = r;
                                        break;
                                    }
                                }
                                if (mainGridRow != null)
                                    Publics.fMain.AddSongToGrid(song, mainGridRow);
                            }
                            try
                            {
                                // A failure here is logged and neither undoes the trim nor changes
                                // the row's status.
                                AudioTranscoder.RefreshLengthInLibrary(sFullPath);
                            }
                            catch (Exception lenEx)
                            {
                                AppState.Log(lenEx, AppState.LogLevels.LogError);
                            }
                        }
                        else
                        {
                            // A non-zero exit or a missing temp file: any temp copy is deleted
                            // directly and the exit code is logged.
                            if (File.Exists(tmpPath)) File.Delete(tmpPath);
                            IGRow.Cells["Status"].ImageIndex = 2;
                            IGRow.Cells["TagStatus"].Value = "6";
                            IGRow.Cells["TrackError"].Value = "FFmpeg Error";
                            try { File.AppendAllText(_logPath, "[TRIM FFMPEG ERROR] " + Path.GetFileName(sFullPath) + " | exit=" + ffmpegExit + "\r\n"); } catch {}
                        }
                    }
                    catch (Exception ex)
                    {
                        // Any exception on the trim path ends here, including parse errors on the
                        // cells; the temp copy is removed through DeleteTrimTemp, which deletes it
                        // only while the original still exists.
                        IGRow.Cells["Status"].ImageIndex = 2;
                        IGRow.Cells["TagStatus"].Value = "6";
                        IGRow.Cells["TrackError"].Value = "Error trimming";
                        try { File.AppendAllText(_logPath, "[TRIM EXCEPTION] " + Path.GetFileName(sFullPath) + " | " + ex.Message + "\r\n"); } catch {}
                        if (tmpFile != null) DeleteTrimTemp(tmpFile, sFullPath);
                    }
                }
            }
            else
            {
                return;
            }
        }

        /// <summary>
        /// Asks for confirmation, then processes each row it reaches from the top, trimming those
        /// marked "4". It keeps the system awake and, for each row, checks the visited flag,
        /// records the old code, runs BatchEatRow in trim mode, moves the counters and steps down,
        /// pumping messages in between. The loop ends when BatchTestRow reports the end or a
        /// revisited row, or when bCancel is set from outside. The finally block restores sleep,
        /// the flag and the buttons, and then the form either closes or re-scans every row.
        /// </summary>
        private void btnBatchCommit_Click(object sender, EventArgs e)
        {
            // Any answer other than OK leaves everything untouched.
            if (frmFancyMsgBox.ShowMsg("Trim silence from all selected tracks?", MsgBoxStyle.OkCancel, "Commit Tracks", null) != MsgBoxResult.Ok) return;
            iGridFiles.PerformAction(iGActions.GoFirstRow);
            bCancel = false;
            // Set before the loop so sorting and filtering are blocked and closing becomes a
            // cancel request while it runs.
            bBatchProcessing = true;
            LockControls(true);
            SetThreadExecutionState(ES_CONTINUOUS | ES_SYSTEM_REQUIRED);
            _closeAfterBatch = false;
            try
            {
                // The Eat step is handed its row explicitly; keep that row current
                // and walk down from the top one row at a time.
                int cursor = iGridFiles.CurRow == null ? -1 : iGridFiles.CurRow.Index;
                // cursor holds the index the loop is working on; -1 means there is no current row,
                // and BatchTestRow then ends the loop.
                while (!bCancel)
                {
                    // If pumping messages moved the current row away from cursor, it is set back
                    // before the test.
                    if (cursor >= 0 && (iGridFiles.CurRow == null || iGridFiles.CurRow.Index != cursor))
                        iGridFiles.SetCurRow(cursor);
                    bCancel = BatchTestRow();
                    if (!bCancel)
                    {
                        iGRow row = iGridFiles.CurRow;
                        // The codes before and after the trim feed AdjustStatusCount; a missing
                        // code counts as empty and matches no bucket.
                        var oldStatus = (row != null && row.Cells["TagStatus"].Value != null) ? row.Cells["TagStatus"].Value.ToString() : "";
                        BatchEatRow(1, row);
                        var newStatus = (row != null && row.Cells["TagStatus"].Value != null) ? row.Cells["TagStatus"].Value.ToString() : "";
                        AdjustStatusCount(oldStatus, newStatus);
                        // The processed row is made current again before GoNextRow, so the step is
                        // always taken from it.
                        if (row != null) iGridFiles.SetCurRow(row.Index);
                        iGridFiles.PerformAction(iGActions.GoNextRow);
                        cursor = iGridFiles.CurRow == null ? -1 : iGridFiles.CurRow.Index;
                    }
                    Application.DoEvents();
                }
            }
            finally
            {
                // ES_CONTINUOUS on its own clears the system-required request made before the
                // loop.
                SetThreadExecutionState(ES_CONTINUOUS);
                bBatchProcessing = false;
                LockControls(false);
            }
            // A close requested during the batch is carried out now that bBatchProcessing is
            // false. Otherwise every row is re-scanned, which also resets the Scanned flags and
            // rebuilds the counters.
            if (_closeAfterBatch) { Close(); return; }
            DoReScanAll();
        }

        /// <summary>
        /// Gives the form a gray background and a 9.75 pt Segoe UI font, and passes that font to
        /// ApplyThemeToControls for every control beneath it.
        /// </summary>
        private void ApplyGrayTheme()
        {
            this.BackColor = Color.FromArgb(169, 169, 169);
            this.ForeColor = Color.Black;
            Font systemFont = new Font("Segoe UI", 9.75f);
            this.Font = systemFont;
            ApplyThemeToControls(this.Controls, systemFont);
        }

        /// <summary>
        /// Walks the control tree depth first, setting the shared font on each control and colours
        /// by control type; controls of other types, such as the grid, only get the font. Buttons
        /// named btnOK or cmdOK get the blue accent, and all other buttons a flat light gray look.
        /// </summary>
        private void ApplyThemeToControls(Control.ControlCollection parentControls, Font baseFont)
        {
            foreach (Control ctrl in parentControls)
            {
                // A font assignment that throws is ignored, so one control cannot stop the walk.
                try { ctrl.Font = baseFont; } catch (Exception) {}
                if (ctrl is Panel)
                {
                    ctrl.BackColor = Color.FromArgb(239, 239, 239);
                    ctrl.ForeColor = Color.Black;
                }
                else if (ctrl is GroupBox)
                {
                    ctrl.ForeColor = Color.Black;
                    ctrl.BackColor = Color.Transparent;
                }
                else if (ctrl is Button btn)
                {
                    btn.FlatStyle = FlatStyle.Flat;
                    btn.UseVisualStyleBackColor = false;
                    btn.FlatAppearance.BorderSize = 0;
                    if (btn.Name == "btnOK" || btn.Name == "cmdOK")
                    {
                        btn.BackColor = Color.FromArgb(0, 120, 215);
                        btn.ForeColor = Color.White;
                    }
                    else
                    {
                        btn.BackColor = Color.FromArgb(223, 223, 223);
                        btn.ForeColor = Color.Black;
                    }
                }
                else if (ctrl is Label || ctrl is CheckBox || ctrl is RadioButton)
                {
                    ctrl.ForeColor = Color.Black;
                    ctrl.BackColor = Color.Transparent;
                }
                else if (ctrl is TextBox || ctrl is RichTextBox || ctrl is ComboBox)
                {
                    ctrl.BackColor = Color.White;
                    ctrl.ForeColor = Color.Black;
                }

                if (ctrl.HasChildren)
                {
                    ApplyThemeToControls(ctrl.Controls, baseFont);
                }
            }
        }
    }
}
