/*
 * Lists the visible library rows when the window loads, each checked and holding its Song in the
 * row's Tag. Preview checks the base folder, saves it as the Options/BulkTargetPath setting and
 * fills each usable row's Target cell through TargetPath and FillPattern, which put the song's
 * tags into the folder and file patterns. Commit is enabled only then, and any edit of the base
 * folder or a pattern disables it again. Commit copies or moves the file of each row whose Target
 * is not empty and, on a move, relinks the songs that use that file. A row that succeeds is
 * cleared and unchecked, while a failure writes its message beside the target.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// Bulk File Operations: copies or moves the files of the checked tracks of the library's
    /// current view into a folder tree under a base folder, named from their tags (the ID3 fields
    /// the library keeps) by a folder pattern and a file pattern; Preview shows each target path,
    /// Commit does the work, and a moved file's tracks are relinked to it.
    /// </summary>
    public sealed class frmBulkFile : Form
    {
        readonly iGrid _grid = new iGrid();
        readonly TextBox _txtBasePath = new TextBox { Width = 330 };
        readonly ComboBox _cmbFolder = new ComboBox { Width = 230 };
        readonly ComboBox _cmbFile = new ComboBox { Width = 230 };
        readonly RadioButton _rbCopy = new RadioButton { AutoSize = true, Checked = true };
        readonly RadioButton _rbMove = new RadioButton { AutoSize = true };
        readonly Label _lblCount = new Label { AutoSize = true };
        readonly FluentButton _btnCommit = new FluentButton { Variant = FluentButtonVariant.Accent, Size = new Size(110, 30), Enabled = false };

        /// <summary>
        /// Gives the translated text for the key under this form's name, or the English given when
        /// the translation is null or empty.
        /// </summary>
        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmBulkFile", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        public frmBulkFile()
        {
            Text = T("Me", "Bulk File Operations");
            Font = new Font("Segoe UI", 9.75f);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            ClientSize = new Size(900, 560);

            var top = new TableLayoutPanel { Dock = DockStyle.Top, Height = 112, ColumnCount = 4, Padding = new Padding(6) };
            var btnBrowse = new FluentButton { Text = "...", Size = new Size(36, 26) };
            var btnPreview = new FluentButton { Text = T("btPreview", "Preview"), Size = new Size(110, 30) };
            var btnClose = new FluentButton { Text = T("btnClose", "Close"), Variant = FluentButtonVariant.Subtle, Size = new Size(110, 30), DialogResult = DialogResult.Cancel };
            _btnCommit.Text = T("btSave", "Commit");
            _rbCopy.Text = T("rbCopy", "Copy the files");
            _rbMove.Text = T("rbMove", "Move the files (the tracks follow them)");
            _cmbFolder.Items.AddRange(new object[] { @"%id3artist%\%id3album%", "%id3artist%", "%id3album%", "%id3year%", "" });
            _cmbFile.Items.AddRange(new object[] { "%id3title%", "%id3track:00% %id3title%", "%id3artist% - %id3title%" });
            _cmbFolder.SelectedIndex = 0;
            _cmbFile.SelectedIndex = 1;
            top.Controls.Add(new Label { Text = T("lblBasePath", "Base folder:"), AutoSize = true }, 0, 0);
            top.Controls.Add(_txtBasePath, 1, 0);
            top.Controls.Add(btnBrowse, 2, 0);
            top.Controls.Add(_rbCopy, 3, 0);
            top.Controls.Add(new Label { Text = T("lblFolder", "Folders:"), AutoSize = true }, 0, 1);
            top.Controls.Add(_cmbFolder, 1, 1);
            top.Controls.Add(_rbMove, 3, 1);
            top.Controls.Add(new Label { Text = T("lblFile", "File names:"), AutoSize = true }, 0, 2);
            top.Controls.Add(_cmbFile, 1, 2);
            // Right-to-left flow puts the first control at the right edge, so Close sits
            // rightmost, followed leftwards by Commit, Preview and the count.
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 42, FlowDirection = FlowDirection.RightToLeft };
            buttons.Controls.AddRange(new Control[] { btnClose, _btnCommit, btnPreview, _lblCount });
            _grid.Dock = DockStyle.Fill;
            // The filling grid is added before the docked panels: WinForms docks from the last
            // control added back to the first, so the panels take their strips before the grid
            // fills the rest.
            Controls.Add(_grid);
            Controls.Add(top);
            Controls.Add(buttons);
            CancelButton = btnClose;

            btnBrowse.Click += (s, e) => Browse();
            btnPreview.Click += (s, e) => RefreshTargets();
            _btnCommit.Click += (s, e) => Commit();
            // A changed pattern or folder makes the targets shown stale.
            EventHandler stale = (s, e) => _btnCommit.Enabled = false;
            _txtBasePath.TextChanged += stale;
            _cmbFolder.TextChanged += stale;
            _cmbFile.TextChanged += stale;
            Load += frmBulkFile_Load;
        }

        private void frmBulkFile_Load(object sender, EventArgs e)
        {
            _txtBasePath.Text = modReg.ReadSetting("Options", "BulkTargetPath", @"C:\My Music");
            _grid.RowMode = true;
            _grid.Cols.Add("Check", "").CellStyle.Type = iGCellType.Check;
            _grid.Cols["Check"].Width = 22;
            _grid.Cols.Add("Title", T("colTitle", "File")).Width = 220;
            _grid.Cols.Add("Path", T("colPath", "Source Path")).Width = 300;
            _grid.Cols.Add("Target", T("colTarget", "Target Path")).Width = 340;
            // Only rows left visible in the library that carry a Song are listed, each checked to
            // start with; the Song rides in the row's Tag for Preview and Commit.
            foreach (iGRow xrow in Publics.fMain.iGridLibrary.Rows)
            {
                var song = xrow.Cells["SongObj"].Value as Song;
                if (!xrow.Visible || song == null)
                    continue;
                iGRow row = _grid.Rows.Add();
                row.Tag = song;
                row.Cells["Check"].Value = true;
                row.Cells["Title"].Value = Convert.ToString(song.GetField(FieldKeyValue.FileName)) + "." + Convert.ToString(song.GetField(FieldKeyValue.FileExtension));
                row.Cells["Path"].Value = Convert.ToString(song.GetField(FieldKeyValue.FullPath));
            }
            _lblCount.Text = _grid.Rows.Count + " " + T("lblTracks", "tracks");
        }

        private void Browse()
        {
            using (var dlg = new FolderBrowserDialog { SelectedPath = _txtBasePath.Text })
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                    _txtBasePath.Text = dlg.SelectedPath;
            }
        }

        private static string Tag(Song s, FieldKeyValue key, string missing)
        {
            // Reads a tag as trimmed text, treating DBNull as empty; an empty value or a lone "?"
            // gives the missing text instead.
            string value = Convert.ToString(s.GetField(key) is DBNull ? "" : s.GetField(key)).Trim();
            return value.Length == 0 || value == "?" ? missing : value;
        }

        /// <summary>The pattern with the song's tags in place of its tokens; any other %...% text stays as it is.</summary>
        public static string FillPattern(string pattern, Song s)
        {
            // Val reads only the leading number, so a track tag of "7/12" gives 7 and
            // "%id3track:00%" becomes "07"; an absent track gives 0, written "00". The year is
            // read the same way into four digits, "0000" when absent, and the title falls back to
            // the file name.
            int track = (int)Conversion.Val(Tag(s, FieldKeyValue.ID3Track, "0"));
            return pattern
                .Replace("%id3title%", modTasks.SafeFileName(Tag(s, FieldKeyValue.ID3Title, Convert.ToString(s.GetField(FieldKeyValue.FileName)))))
                .Replace("%id3artist%", modTasks.SafeFileName(Tag(s, FieldKeyValue.ID3Artist, "unknown artist")))
                .Replace("%id3album%", modTasks.SafeFileName(Tag(s, FieldKeyValue.ID3Album, "unknown album")))
                .Replace("%id3year%", ((int)Conversion.Val(Tag(s, FieldKeyValue.ID3Year, "0"))).ToString("0000"))
                .Replace("%id3track:00%", track.ToString("00"))
                .Replace("%id3track:000%", track.ToString("000"))
                .Replace("%id3track%", Tag(s, FieldKeyValue.ID3Track, ""));
        }

        /// <summary>The target of a track's file: base folder, folders, name, the file's own extension.</summary>
        public static string TargetPath(string basePath, string folderPattern, string filePattern, Song s)
        {
            // Backslashes are trimmed from the filled folder, so an empty folder pattern adds no
            // level. With base "C:\My Music\", folders "%id3artist%\%id3album%" for artist A and
            // album B, file name "%id3track:00% %id3title%" for track 7 and title Intro, and
            // extension mp3, the target is "C:\My Music\A\B\07 Intro.mp3".
            string folder = FillPattern(folderPattern, s).Trim('\\');
            return basePath.TrimEnd('\\') + "\\" + (folder.Length > 0 ? folder + "\\" : "")
                + FillPattern(filePattern, s) + "." + Convert.ToString(s.GetField(FieldKeyValue.FileExtension));
        }

        private void RefreshTargets()
        {
            // A blank or absent base folder stops Preview before anything is saved or filled, and
            // Commit stays as it was.
            if (_txtBasePath.Text.Trim().Length == 0 || !Directory.Exists(_txtBasePath.Text))
            {
                frmFancyMsgBox.ShowMsg(T("msgBase", "Please select a valid base folder."), MsgBoxStyle.OkOnly, Text, null);
                return;
            }
            // The folder is saved as the next default only once it passes the check.
            modReg.WriteSetting("Options", "BulkTargetPath", _txtBasePath.Text);
            foreach (iGRow row in _grid.Rows)
            {
                var song = (Song)row.Tag;
                string source = Convert.ToString(row.Cells["Path"].Value);
                string target = TargetPath(_txtBasePath.Text.Trim(), _cmbFolder.Text, _cmbFile.Text, song);
                // A missing file, or one already where it belongs, is left out.
                bool use = true.Equals(row.Cells["Check"].Value) && File.Exists(source) && !string.Equals(source, target, StringComparison.OrdinalIgnoreCase);
                // A row left out gets an empty Target, which is how Commit knows to skip it:
                // unchecked, a source file that is missing, or a source already at its target,
                // compared without regard to case.
                row.Cells["Target"].Value = use ? target : "";
            }
            // Commit is enabled only here, once each row's Target matches the current base folder
            // and patterns.
            _btnCommit.Enabled = true;
        }

        private void Commit()
        {
            // Only rows with a Target are taken. After a failure a row's Target holds the error
            // text, but Commit is disabled at the end, so a new Preview must rebuild the targets
            // first.
            var rows = _grid.Rows.Cast<iGRow>().Where(r => Convert.ToString(r.Cells["Target"].Value).Length > 0).ToList();
            string what = _rbMove.Checked ? T("msgMove", "Move {0} files?") : T("msgCopy", "Copy {0} files?");
            if (rows.Count == 0 || frmFancyMsgBox.ShowMsg(string.Format(what, rows.Count), MsgBoxStyle.OkCancel, Text, null) != MsgBoxResult.Ok)
                return;
            int done = 0;
            foreach (iGRow row in rows)
            {
                var song = (Song)row.Tag;
                string source = Convert.ToString(row.Cells["Path"].Value);
                string target = Convert.ToString(row.Cells["Target"].Value);
                try
                {
                    // An existing target is never overwritten. The throw sends the row to the
                    // catch below, which logs it and shows the message beside the target while the
                    // loop goes on to the next row.
                    if (File.Exists(target))
                        throw new IOException(T("msgExists", "The target file is already there."));
                    // Creates the whole chain of folders under the base folder; folders already
                    // there are left as they are.
                    Directory.CreateDirectory(target.Substring(0, target.LastIndexOf('\\')));
                    if (_rbMove.Checked)
                    {
                        // A file loaded in a player is not moved; the check is skipped when no
                        // hook is set.
                        if (LibraryHooks.IsFileLoadedInPlayer != null && LibraryHooks.IsFileLoadedInPlayer(source))
                            throw new IOException(T("msgInUse", "The file is in use (loaded in a player)."));
                        File.Move(source, target);
                        // Relinks each song that SongsOnFile gives for the old path, or the row's
                        // own song when it gives none, to the new path without asking.
                        foreach (Song s in AudioTranscoder.SongsOnFile(source).DefaultIfEmpty(song).Distinct())
                            modTasks.RelinkSongFile(s, Publics.fMain.library.FindGridRowByID(s.ID), target, confirm: false);
                        // The Path cell follows the file, so a later Preview starts from where the
                        // file now is.
                        row.Cells["Path"].Value = target;
                    }
                    else
                    {
                        File.Copy(source, target);
                    }
                    // A row that is done is cleared and unchecked, so neither a repeated Commit
                    // nor the next Preview acts on it again.
                    row.Cells["Target"].Value = "";
                    row.Cells["Check"].Value = false;
                    done++;
                }
                catch (Exception ex)
                {
                    AppState.Log(ex, AppState.LogLevels.Warning);
                    row.Cells["Target"].Value = target + "  (" + ex.Message + ")";
                }
            }
            _btnCommit.Enabled = false;
            frmFancyMsgBox.ShowMsg(string.Format(T("msgDone", "{0} of {1} files done."), done, rows.Count), MsgBoxStyle.OkOnly, Text, null);
        }
    }
}
