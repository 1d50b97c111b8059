/*
 * Lists the library grid's visible tracks in a grid of its own and, for the chosen row, probes the
 * file with FileInspector on a pool thread, then shows its format, length and tags beside the
 * grid. Convert passes the last probed format text to frmFileWizardTranscode; after an OK the row
 * is redrawn and the file is read again. A counter (_shown) lets only the newest read update the
 * window.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// File Wizard: the files of the library's current view with what they really hold (codec,
    /// bitrate, sample rate, channels, read with ffprobe) and their tags; the file of the chosen
    /// track can be converted to another format (frmFileWizardTranscode), which relinks the track.
    /// </summary>
    public sealed class frmFileWizard : Form
    {
        readonly iGrid _grid = new iGrid();
        readonly TextBox _txtInfo = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Vertical, BackColor = Color.White };
        readonly FluentButton _btnConvert = new FluentButton { Variant = FluentButtonVariant.Accent, Size = new Size(130, 32), Enabled = false };
        readonly FluentButton _btnClose = new FluentButton { Variant = FluentButtonVariant.Subtle, Size = new Size(130, 32), DialogResult = DialogResult.Cancel };
        /// <summary>
        /// Format text of the last finished read of the current row; it is empty when that read
        /// failed, and Convert stays off in that case.
        /// </summary>
        string _format = "";
        /// <summary>
        /// Raised by each ShowCurrent call so that a slower, older read can tell it has been
        /// overtaken.
        /// </summary>
        int _shown;

        /// <summary>
        /// Translated text for the key, or the English text when the translation is missing or
        /// empty.
        /// </summary>
        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmFileWizard", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        /// <summary>A file's tags as lines of text: which tags it has, then each tag that holds a value.</summary>
        public static string FormatText(ID3Tag tag)
        {
            var lines = new List<string>();
            var kinds = new List<string>();
            if (tag.m_id3v2)
                kinds.Add("ID3v" + tag.m_id3v2ver);
            if (tag.m_id3v1)
                kinds.Add("ID3v1");
            lines.Add(T("lblTags", "Tags:") + " " + (kinds.Count > 0 ? string.Join(", ", kinds) : T("lblNoTags", "none")));
            // Tags with empty values are left out; each label is looked up as "tag" plus the key
            // and falls back to the key itself.
            foreach (KeyValuePair<string, string> item in tag.Items)
            {
                if (!string.IsNullOrEmpty(item.Value))
                    lines.Add(T("tag" + item.Key, item.Key) + ": " + item.Value);
            }
            return string.Join("\r\n", lines);
        }

        public frmFileWizard()
        {
            Text = T("Me", "File Wizard");
            Font = new Font("Segoe UI", 9.75f);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            ClientSize = new Size(860, 520);

            var side = new Panel { Dock = DockStyle.Right, Width = 320, Padding = new Padding(8) };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 44, FlowDirection = FlowDirection.RightToLeft };
            _btnConvert.Text = T("btnConvert", "Convert...");
            _btnClose.Text = T("btnClose", "Close");
            // In the right-to-left flow, Close, added first, sits at the right, with Convert to
            // its left.
            buttons.Controls.Add(_btnClose);
            buttons.Controls.Add(_btnConvert);
            side.Controls.Add(_txtInfo);
            side.Controls.Add(buttons);
            _grid.Dock = DockStyle.Fill;
            Controls.Add(_grid);
            // The side panel, added last, is docked first, so the grid fills whatever space the
            // right-hand panel leaves.
            Controls.Add(side);
            CancelButton = _btnClose;
            _btnConvert.Click += (s, e) => ConvertCurrent();
            _grid.CurRowChanged += (s, e) => ShowCurrent();
            Load += frmFileWizard_Load;
        }

        private void frmFileWizard_Load(object sender, EventArgs e)
        {
            _grid.RowMode = true;
            _grid.ReadOnly = true;
            _grid.Cols.Add("File", T("colFile", "File")).Width = 330;
            _grid.Cols.Add("Type", T("colType", "Type")).Width = 60;
            _grid.Cols.Add("Folder", T("colFolder", "Folder")).Width = 300;
            // Only rows visible in the main library grid (its current view) that hold a Song in
            // SongObj are taken.
            foreach (iGRow xrow in Publics.fMain.iGridLibrary.Rows)
            {
                var song = xrow.Cells["SongObj"].Value as Song;
                if (!xrow.Visible || song == null)
                    continue;
                iGRow row = _grid.Rows.Add();
                row.Tag = song;
                // The same call redraws a row after a conversion, so both places show a file the
                // same way.
                frmTranscodeBatch.ShowFile(row, song);
            }
            if (_grid.Rows.Count > 0)
                _grid.SetCurRow(0);
        }

        /// <summary>Reads the chosen file's format and tags off the window's thread and shows them.</summary>
        private async void ShowCurrent()
        {
            // Convert stays off until a read of this row succeeds.
            _btnConvert.Enabled = false;
            var song = _grid.CurRow?.Tag as Song;
            if (song == null)
                return;
            // This call's token; it is compared with _shown after the await.
            int shown = ++_shown;
            string path = Convert.ToString(song.GetField(FieldKeyValue.FullPath));
            _txtInfo.Text = path + "\r\n\r\n" + T("msgReading", "Reading the file...");
            string format = "", info;
            try
            {
                // Task.Run keeps ffprobe and the tag reading off the window's thread; format is
                // set inside the lambda and read after the await.
                info = await Task.Run(() =>
                {
                    FileInspector.OpenCheck check = FileInspector.CheckFile(path, CancellationToken.None);
                    // A failed check returns its message and leaves format empty, which keeps
                    // Convert off.
                    if (!check.Ok)
                        return check.Message;
                    // For example, MP3 at 320 kbps, 44100 Hz and 2 channels gives "MP3, 320 kbps,
                    // 44100 Hz, 2 ch"; a zero bitrate is left out, and one channel shows "mono".
                    format = check.CodecLong + (check.BitrateKbps > 0 ? ", " + check.BitrateKbps + " kbps" : "")
                        + ", " + check.SampleRate + " Hz, " + (check.Channels == 1 ? "mono" : check.Channels + " ch");
                    return T("lblFormat", "Format:") + " " + format + "\r\n" + T("lblLength", "Length:") + " "
                        + DisplayFormat.PlayTimeFormat((long)check.DurationSec) + "\r\n" + FormatText(new ID3Tag(path));
                });
            }
            catch (Exception ex)
            {
                // Any failure of the read is shown as text in the side panel in place of the
                // details.
                info = ex.Message;
            }
            // A later choice has taken over while this file was read.
            if (shown != _shown || IsDisposed)
                return;
            _format = format;
            _txtInfo.Text = path + "\r\n\r\n" + info;
            // Converting needs the probed format, so Convert is enabled only after a successful
            // read.
            _btnConvert.Enabled = format.Length > 0;
        }

        private void ConvertCurrent()
        {
            iGRow row = _grid.CurRow;
            var song = row?.Tag as Song;
            if (song == null)
                return;
            // The dialog is disposed when the using block ends, whichever way it was closed.
            using (var dlg = new frmFileWizardTranscode(song, _format))
            {
                if (AppState.sDisplayLanguage == "HEB")
                    dlg.RightToLeft = RightToLeft.Yes;
                // A cancelled dialog changes nothing, and the row is not reread.
                if (dlg.ShowDialog(this) != DialogResult.OK)
                    return;
            }
            // The dialog may have relinked the track to a new file, so the row is redrawn and the
            // file is probed again.
            frmTranscodeBatch.ShowFile(row, (Song)row.Tag);
            ShowCurrent();
        }
    }
}
