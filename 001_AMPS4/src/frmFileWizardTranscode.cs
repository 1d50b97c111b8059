/*
 * Converts one library track's audio file to another format with ffmpeg and relinks the track to
 * the result, and optionally the other tracks that share that file. Load reads the source path,
 * checks whether a WAV source holds MPEG audio, collects the other grid rows with the same path
 * and fills the format list. Choosing a format fills the quality list and works out the target
 * name beside the source. Convert runs the transcoder on a worker task into a temporary file,
 * moves that file to the target, then LinkToNewFile relinks the songs and removes the original
 * when asked. _running, _cancel and _closeWhenDone tie the Close button and form closing to the
 * running job, so a close during conversion becomes a cancel, and Finish then closes the form.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmFileWizardTranscode
    {
        /// <summary>
        /// One entry in the format list, which shows Name through ToString. Each Qualities pair
        /// holds display text and extra ffmpeg arguments that are appended to CodecArgs.
        /// DefaultQuality is the index selected in that list, so it must stay below
        /// Qualities.Count.
        /// </summary>
        private class TargetFormat
        {
            public string Name;
            public string Ext;               // ".mp3"
            public string CodecArgs;         // "-c:a libmp3lame"
            /// <summary>
            /// Passed to the transcoder as is; the WAV, OGG and Opus entries leave it false.
            /// </summary>
            public bool KeepsArt;
            public List<KeyValuePair<string, string>> Qualities = new List<KeyValuePair<string, string>>();   // text, added args
            public int DefaultQuality;
            public override string ToString()
            {
                return Name;
            }
        }

        /// <summary>
        /// Set in Load from the track's full path; the target name, the shared-file search and the
        /// removal of the original all derive from it.
        /// </summary>
        private string _sourcePath = "";

        private readonly Song _song;
        private readonly string _sourceFormat;

        public List<Song> RelinkedSongs { get; private set; } = new List<Song>();     // the songs now pointing at the new file

        private readonly List<Song> _otherLinked = new List<Song>();

        /// <summary>
        /// Stays null unless Load finds MPEG audio in a .wav source; IsQuick and the
        /// quick-conversion status read it.
        /// </summary>
        private WavMpegExtract.MpegInWav _mpeg;    // set when the source is a WAV that really holds MPEG audio
        /// <summary>
        /// True from SetRunning(true) until Finish; it blocks a second Convert and makes Close act
        /// as cancel.
        /// </summary>
        private bool _running = false;
        /// <summary>
        /// Set when the form is closed mid-conversion, so that Finish closes it once the job has
        /// stopped.
        /// </summary>
        private bool _closeWhenDone = false;
        /// <summary>
        /// A new source for each conversion; the Close button or closing the form cancels it.
        /// </summary>
        private CancellationTokenSource _cancel;

        /// <summary>
        /// Built-in targets; Load leaves out any entry whose Ext equals the source's extension.
        /// </summary>
        private static readonly List<TargetFormat> Formats = new List<TargetFormat>
        {
            new TargetFormat { Name = "MP3", Ext = ".mp3", CodecArgs = "-c:a libmp3lame", KeepsArt = true,
                DefaultQuality = 0,
                Qualities = new List<KeyValuePair<string, string>> {
                    Q("320 kbps", "-b:a 320k"), Q("256 kbps", "-b:a 256k"), Q("192 kbps", "-b:a 192k"),
                    Q("128 kbps", "-b:a 128k"), Q("VBR V0 (~245 kbps)", "-q:a 0") } },
            new TargetFormat { Name = "M4A (AAC)", Ext = ".m4a", CodecArgs = "-c:a aac", KeepsArt = true,
                DefaultQuality = 1,
                Qualities = new List<KeyValuePair<string, string>> {
                    Q("320 kbps", "-b:a 320k"), Q("256 kbps", "-b:a 256k"), Q("192 kbps", "-b:a 192k"),
                    Q("128 kbps", "-b:a 128k") } },
            new TargetFormat { Name = "FLAC", Ext = ".flac", CodecArgs = "-c:a flac", KeepsArt = true,
                DefaultQuality = 0,
                Qualities = new List<KeyValuePair<string, string>> {
                    Q("Lossless", "") } },
            new TargetFormat { Name = "WAV", Ext = ".wav", CodecArgs = "-c:a pcm_s16le",
                DefaultQuality = 0,
                Qualities = new List<KeyValuePair<string, string>> {
                    Q("16-bit PCM", "") } },
            new TargetFormat { Name = "OGG (Vorbis)", Ext = ".ogg", CodecArgs = "-c:a libvorbis",
                DefaultQuality = 1,
                Qualities = new List<KeyValuePair<string, string>> {
                    Q("Quality 8 (~256 kbps)", "-q:a 8"), Q("Quality 6 (~192 kbps)", "-q:a 6"),
                    Q("Quality 4 (~128 kbps)", "-q:a 4") } },
            new TargetFormat { Name = "Opus", Ext = ".opus", CodecArgs = "-c:a libopus",
                DefaultQuality = 2,
                Qualities = new List<KeyValuePair<string, string>> {
                    Q("192 kbps", "-b:a 192k"), Q("160 kbps", "-b:a 160k"), Q("128 kbps", "-b:a 128k"),
                    Q("96 kbps", "-b:a 96k") } }
        };

        private static KeyValuePair<string, string> Q(string text, string args)
        {
            return new KeyValuePair<string, string>(text, args);
        }

        /// <summary>
        /// sourceFormat is the format text shown for the source, unless Load finds MPEG audio
        /// inside a WAV.
        /// </summary>
        public frmFileWizardTranscode(Song s, string sourceFormat)
        {
            InitializeComponent();

            _song = s;
            _sourceFormat = sourceFormat;
        }

        /// <summary>
        /// Looks up a translated string for this form; a missing or empty translation falls back to
        /// the English text given.
        /// </summary>
        private static string T(string key, string english)
        {
            var text = modTranslation.GetText("frmFileWizardTranscode", key);
            if (!string.IsNullOrEmpty(text)) return text;
            return english;
        }

        /// <summary>
        /// Null and DBNull field values both become "", so callers can compare and parse strings
        /// without null checks.
        /// </summary>
        private static string FieldText(Song s, FieldKeyValue key)
        {
            var value = s.GetField(key);
            if (value == null || value is DBNull) return "";
            return value.ToString();
        }

        private void frmFileWizardTranscode_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);

            _sourcePath = FieldText(_song, FieldKeyValue.FullPath);
            lblSourceFile.Text = Path.GetFileName(_sourcePath);
            ToolTip1.SetToolTip(lblSourceFile, _sourcePath);

            // On a drive without a Recycle Bin the same radio button stands for deleting the
            // original; only its caption changes.
            if (!AudioTranscoder.HasRecycleBin(_sourcePath))
            {
                rbRecycleOriginal.Text = T("rbDeleteOriginal", "Delete it (this drive has no Recycle Bin)");
            }
            // Recycling takes all linked tracks along, so the box is forced on and locked;
            // rbRecycleOriginal_CheckedChanged keeps this rule afterwards.
            if (rbRecycleOriginal.Checked) chkAllLinked.Checked = true;
            chkAllLinked.Enabled = !rbRecycleOriginal.Checked;

            // the source row: name and the track's format and size
            string info = "";
            // A size that cannot be read leaves info empty, and the row then shows only the
            // format.
            try
            {
                info = FileSizeText(new FileInfo(_sourcePath).Length);
            }
            catch (IOException)
            {
                // missing or moved away - the status says so when they hit Convert
            }
            catch (UnauthorizedAccessException)
            {
            }

            string sourceFormat = _sourceFormat;
            // Only a .wav source is inspected; if it holds MPEG audio, the MPEG summary replaces
            // the shown format and _mpeg enables quick extraction to MP3.
            if (string.Equals(Path.GetExtension(_sourcePath), ".wav", StringComparison.OrdinalIgnoreCase))
            {
                var mpeg = WavMpegExtract.Inspect(_sourcePath);
                if (mpeg.IsMpeg)
                {
                    _mpeg = mpeg;
                    sourceFormat = string.Format(T("fmtMpegInWav", "{0} in WAV"), MpegSummary(mpeg));
                }
            }
            // Empty parts and "-" are dropped: format "MP3" with size "4.77 MB" shows "MP3  ·
            // 4.77 MB", and an unreadable size shows just "MP3".
            lblSourceInfo.Text = string.Join("  ·  ", new string[] { sourceFormat, info }.Where(x => !string.IsNullOrEmpty(x) && x != "-"));

            // the other tracks that share this file - relinkable in one go
            foreach (iGRow row in Publics.fMain.iGridLibrary.Rows)
            {
                // Every grid row other than this track whose path matches, ignoring case, is
                // collected. With none found the checkbox stays hidden, and LinkToNewFile then
                // ignores it.
                var other = row.Cells["SongObj"].Value as Song;
                if (other == null || object.ReferenceEquals(other, _song)) continue;
                if (string.Equals(FieldText(other, FieldKeyValue.FullPath), _sourcePath, StringComparison.OrdinalIgnoreCase)) _otherLinked.Add(other);
            }
            if (_otherLinked.Count > 0)
            {
                chkAllLinked.Text = string.Format(T("chkAllLinkedN", "Also link the other {0} tracks that use this file"), _otherLinked.Count);
                chkAllLinked.Visible = true;
            }

            // the default first: what Transcode Audio Files would have made of this file. Not in the list
            // when that is the format the file already is - there is nothing to change it to.
            var sourceExt = Path.GetExtension(_sourcePath);
            // The saved transcode setting becomes the first entry, with one quality that adds no
            // arguments, so its own CodecArgs alone decide the encoding.
            var choice = AudioTranscoder.TranscodeChoice.Load();
            if (!string.Equals(choice.Ext, sourceExt, StringComparison.OrdinalIgnoreCase))
            {
                cboFormat.Items.Add(new TargetFormat
                {
                    Name = string.Format(T("fmtDefault", "Default: {0}"), choice.Summary), Ext = choice.Ext, CodecArgs = choice.CodecArgs,
                    KeepsArt = choice.KeepsArt, DefaultQuality = 0,
                    Qualities = new List<KeyValuePair<string, string>> {
                        Q(T("qualityDefault", "As set in Transcode Audio Files"), "") }
                });
            }
            foreach (var f in Formats)
            {
                if (!string.Equals(f.Ext, sourceExt, StringComparison.OrdinalIgnoreCase)) cboFormat.Items.Add(f);
            }
            // Selecting index 0 raises cboFormat_SelectedIndexChanged, which fills the quality
            // list and the target name.
            if (cboFormat.Items.Count > 0) cboFormat.SelectedIndex = 0;
        }

        private static string MpegSummary(WavMpegExtract.MpegInWav m)
        {
            return "MPEG-" + m.Version + " Layer " + new string('I', m.Layer) + ", " + (m.Vbr ? "VBR" : m.Bitrate.ToString() + " kbps") +
                   ", " + m.SampleRate.ToString() + " Hz, " + (m.Channels == 1 ? "mono" : "stereo");
        }

        /// <summary>True when the source is a WAV that holds MPEG audio and the chosen format is MP3:
        /// the MPEG stream is taken out as it is, not decoded.</summary>
        private bool IsQuick()
        {
            var f = SelectedFormat();
            // The default entry also counts when its extension is .mp3.
            return _mpeg != null && f != null && string.Equals(f.Ext, ".mp3", StringComparison.OrdinalIgnoreCase);
        }

        private TargetFormat SelectedFormat()
        {
            return cboFormat.SelectedItem as TargetFormat;
        }

        /// <summary>
        /// The new file goes beside the source with the same base name: C:\Music\a.wav with MP3
        /// gives C:\Music\a.mp3. The source's own extension is never listed, so the target never
        /// equals the source path.
        /// </summary>
        private string TargetPath()
        {
            var f = SelectedFormat();
            if (f == null) return "";
            return Path.Combine(Path.GetDirectoryName(_sourcePath), Path.GetFileNameWithoutExtension(_sourcePath) + f.Ext);
        }

        private void cboFormat_SelectedIndexChanged(object sender, EventArgs e)
        {
            var f = SelectedFormat();
            cboQuality.Items.Clear();
            if (f == null) return;

            foreach (var q in f.Qualities) cboQuality.Items.Add(q.Key);
            cboQuality.SelectedIndex = f.DefaultQuality;
            // Quality is locked when there is only one choice or a quick extraction applies;
            // SetRunning repeats this same rule.
            cboQuality.Enabled = f.Qualities.Count > 1 && !IsQuick();

            UpdateTarget();
        }

        private void UpdateTarget()
        {
            var path = TargetPath();
            lblNewFile.Text = Path.GetFileName(path);
            ToolTip1.SetToolTip(lblNewFile, path);

            // An existing file with that name blocks Convert rather than being overwritten.
            // Otherwise the status shows the quick-conversion note, or clears an earlier message.
            if (!string.IsNullOrEmpty(path) && File.Exists(path))
            {
                SetStatus(T("msgTargetExists", "A file with this name is already in the folder."), true);
                btnConvert.Enabled = false;
            }
            else
            {
                SetStatus(IsQuick() ? string.Format(T("msgQuick", "Quick conversion: the MPEG audio in this WAV is taken out as it is ({0}), not re-encoded."), MpegSummary(_mpeg)) : "", false);
                btnConvert.Enabled = !string.IsNullOrEmpty(path);
            }
        }

        private void rbRecycleOriginal_CheckedChanged(object sender, EventArgs e)
        {
            if (rbRecycleOriginal.Checked) chkAllLinked.Checked = true;
            chkAllLinked.Enabled = !rbRecycleOriginal.Checked;
        }

        private void SetStatus(string text, bool isError)
        {
            lblStatus.Text = text;
            lblStatus.ForeColor = isError ? System.Drawing.Color.Firebrick : System.Drawing.SystemColors.ControlText;
        }

        /// <summary>
        /// The quality rule here must match cboFormat_SelectedIndexChanged, and the linked box
        /// stays locked while recycling is chosen.
        /// </summary>
        private void SetRunning(bool running)
        {
            _running = running;
            cboFormat.Enabled = !running;
            cboQuality.Enabled = !running && SelectedFormat() != null && SelectedFormat().Qualities.Count > 1 && !IsQuick();
            chkAllLinked.Enabled = !running && !rbRecycleOriginal.Checked;
            rbKeepOriginal.Enabled = !running;
            rbRecycleOriginal.Enabled = !running;
            btnConvert.Enabled = !running;
            // While running, the Close button acts as Cancel; btnClose_Click reads _running to
            // tell which.
            btnClose.Text = running ? T("btnCancel", "Cancel") : T("btnClose", "Close");
        }

        private async void btnConvert_Click(object sender, EventArgs e)
        {
            var f = SelectedFormat();
            // _running stops a second click from starting another job.
            if (f == null || _running) return;

            // The checks run in order: ffmpeg present, source still there, target still free. Each
            // failure returns before any state changes.
            var ffmpeg = FfmpegLocator.LocateFfmpeg();
            if (!File.Exists(ffmpeg))
            {
                SetStatus(T("msgNoFfmpeg", "ffmpeg.exe was not found in the AMPS folder."), true);
                return;
            }
            if (!File.Exists(_sourcePath))
            {
                SetStatus(T("msgSourceMissing", "The file is not there any more."), true);
                return;
            }

            var target = TargetPath();
            // The target may have appeared since the format was chosen; UpdateTarget reports it
            // and disables Convert.
            if (File.Exists(target))
            {
                UpdateTarget();
                return;
            }

            var tmp = AudioTranscoder.TempPathFor(_sourcePath, f.Ext);
            // Math.Max guards against an index of -1. A space joins the arguments only when the
            // quality adds some: MP3 at 192 kbps gives "-c:a libmp3lame -b:a 192k", and FLAC gives
            // "-c:a flac".
            var q = f.Qualities[Math.Max(0, cboQuality.SelectedIndex)];
            var codecArgs = f.CodecArgs + (string.IsNullOrEmpty(q.Value) ? "" : " " + q.Value);
            long seconds = 0;
            // A missing or unparsable duration stays 0, and the bar then switches to marquee
            // because no fraction of the length can be shown; the transcoder also receives this
            // value.
            long.TryParse(FieldText(_song, FieldKeyValue.Duration), out seconds);

            // The bar shows how far ffmpeg has got.
            pbProgress.Style = seconds > 0 ? ProgressBarStyle.Blocks : ProgressBarStyle.Marquee;
            pbProgress.Maximum = 1000;
            pbProgress.Value = 0;
            SetRunning(true);
            SetStatus(T("msgConverting", "Converting..."), false);

            _cancel = new CancellationTokenSource();
            var token = _cancel.Token;
            // Progress created on the UI thread posts its callback back to that thread. The
            // fraction is clamped to 0..1 and scaled to the 1000 maximum, so 0.4567 becomes 457.
            // The IsDisposed check drops reports that arrive after the form is gone.
            var progress = new Progress<double>(
                (double fraction) =>
                {
                    if (!this.IsDisposed) pbProgress.Value = (int)Math.Round(Math.Max(0, Math.Min(1, fraction)) * 1000);
                });

            AudioTranscoder.TranscodeResult result;
            try
            {
                // The transcoder writes the temp file on a worker task so the form stays
                // responsive. An exception is logged, the temp file is removed, and the exception
                // becomes a failed result with exit code -1.
                result = await Task.Run(
                    () => AudioTranscoder.TranscodeToFile(ffmpeg, _sourcePath, tmp, codecArgs, f.KeepsArt, seconds, progress, token));
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
                AudioTranscoder.TryDelete(tmp);
                result = new AudioTranscoder.TranscodeResult { ExitCode = -1, ErrorText = ex.Message };
            }

            // Cancel and failure both end through Finish with an error status; the target path has
            // not been written at this point.
            if (result.Cancelled)
            {
                Finish(T("msgCancelled", "Cancelled. Nothing was changed."), true);
                return;
            }
            if (!result.Ok)
            {
                Finish(T("msgFailed", "The conversion failed:") + " " + result.ErrorText, true);
                return;
            }

            try
            {
                // The target appears only after a successful conversion, moved in from the temp
                // file; a failed move removes the temp file.
                File.Move(tmp, target);
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                AudioTranscoder.TryDelete(tmp);
                Finish(T("msgFailed", "The conversion failed:") + " " + ex.Message, true);
                return;
            }

            pbProgress.Style = ProgressBarStyle.Blocks;
            pbProgress.Value = pbProgress.Maximum;

            try
            {
                // The transcoder's warning, when there is one, takes the place of its info in the
                // final message.
                LinkToNewFile(target, result.ArtDropped, string.IsNullOrEmpty(result.Warning) ? result.Info : result.Warning);
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
                // The new file is deleted only when no track was relinked before the failure,
                // since relinked tracks already point at it.
                if (RelinkedSongs.Count == 0) AudioTranscoder.TryDelete(target);
                Finish(string.Format(T("msgLinkFailed", "{0} was made, but linking the track to it failed: {1}"), Path.GetFileName(target), ex.Message), true);
            }
        }

        /// <summary>
        /// Relinks this track, plus the others sharing the file when the box is shown and checked.
        /// Tracks with no grid row, or whose relink fails, are skipped and stay on the original.
        /// Only successes land in RelinkedSongs, which decides the dialog result.
        /// </summary>
        private void LinkToNewFile(string target, bool artDropped, string tagNote)
        {
            var songs = new List<Song> { _song };
            if (chkAllLinked.Visible && chkAllLinked.Checked) songs.AddRange(_otherLinked);

            foreach (var s in songs)
            {
                var row = Publics.fMain.library.FindGridRowByID(s.ID);
                if (row == null) continue;
                // confirm is false: no prompt for each track.
                if (modTasks.RelinkSongFile(s, row, target, confirm: false)) RelinkedSongs.Add(s);
            }

            if (RelinkedSongs.Count == 0)
            {
                // nothing points at it, so it would only sit around
                AudioTranscoder.TryDelete(target);
                Finish(string.Format(T("msgNotLinkedDeleted", "{0} was made, but the track could not be linked to it, so it was deleted."), Path.GetFileName(target)), true);
                return;
            }

            var message = string.Format(T("msgDone", "Done: the track now uses {0}."), Path.GetFileName(target));
            if (artDropped) message += " " + T("msgArtDropped", "The album art could not be kept in this format.");
            if (!string.IsNullOrEmpty(tagNote)) message += " (" + tagNote + ")";

            if (rbRecycleOriginal.Checked)
            {
                // another track may still point at it - not one of the ones just relinked
                var stillInUse = false;
                // The scan runs after relinking, so only tracks whose path still matches count:
                // unchecked ones and any whose relink failed.
                foreach (iGRow row in Publics.fMain.iGridLibrary.Rows)
                {
                    var s = row.Cells["SongObj"].Value as Song;
                    if (s == null) continue;
                    if (string.Equals(FieldText(s, FieldKeyValue.FullPath), _sourcePath, StringComparison.OrdinalIgnoreCase))
                    {
                        stillInUse = true;
                        break;
                    }
                }

                if (stillInUse)
                {
                    message += " " + T("msgOriginalKept", "The original was kept: another track still uses it.");
                }
                else
                {
                    string reason = "";
                    // RemoveOriginal reports recycled, deleted or neither; in the last case it
                    // fills in the reason.
                    switch (AudioTranscoder.RemoveOriginal(_sourcePath, ref reason))
                    {
                        case AudioTranscoder.OriginalRemoval.Recycled:
                            message += " " + T("msgOriginalRecycled", "The original is in the Recycle Bin.");
                            break;
                        case AudioTranscoder.OriginalRemoval.Deleted:
                            message += " " + T("msgOriginalDeleted", "The original was deleted (this drive has no Recycle Bin).");
                            break;
                        default:
                            message += " " + T("msgOriginalNotRemoved", "The original could not be removed:") + " " + reason;
                            break;
                    }
                }
            }

            // Finish calls SetRunning(false), which re-enables Convert and the lists, so disabling
            // them again has to come after it.
            Finish(message, false);
            // An attached player has the old file open: stopped, and - while its source stays with them - back on the file they were playing.
            AudioRemote.StreamRetargeted(_sourcePath, target);
            // done here - do not convert the same track twice by mistake
            btnConvert.Enabled = false;
            cboFormat.Enabled = false;
            cboQuality.Enabled = false;
        }

        /// <summary>
        /// Every outcome ends here. The controls return to idle first, so _running is already false
        /// when Close is called and FormClosing lets the form close instead of cancelling again. An
        /// error resets the bar to empty.
        /// </summary>
        private void Finish(string message, bool isError)
        {
            SetRunning(false);
            if (isError)
            {
                pbProgress.Style = ProgressBarStyle.Blocks;
                pbProgress.Value = 0;
            }
            SetStatus(message, isError);
            if (_closeWhenDone) Close();
        }

        /// <summary>
        /// Below 1024 bytes the exact count is shown, below 1 MiB kilobytes with one decimal,
        /// otherwise megabytes with up to two: 500000 gives "488.3 KB" and 5000000 gives "4.77 MB".
        /// </summary>
        private static string FileSizeText(long bytes)
        {
            if (bytes < 1024) return bytes.ToString("N0") + " bytes";
            var mb = bytes / 1048576.0;
            if (mb < 1) return (bytes / 1024.0).ToString("0.0") + " KB";
            return mb.ToString("0.0#") + " MB";
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // While a job runs the button only requests cancellation; the form stays open until
            // the task returns and Finish reports the result.
            if (_running)
            {
                if (_cancel != null) _cancel.Cancel();
                return;
            }

            Close();
        }

        private void frmFileWizardTranscode_FormClosing(object sender, FormClosingEventArgs e)
        {
            // A close during conversion is put off: the close is cancelled, the job is told to
            // stop, and Finish closes the form once the job has stopped.
            if (_running)
            {
                e.Cancel = true;
                _closeWhenDone = true;
                if (_cancel != null) _cancel.Cancel();
            }
            else
            {
                // OK tells the caller that at least one track now uses the new file; RelinkedSongs
                // lists which ones.
                DialogResult = RelinkedSongs.Count > 0 ? System.Windows.Forms.DialogResult.OK : System.Windows.Forms.DialogResult.Cancel;
            }
        }
    }
}
