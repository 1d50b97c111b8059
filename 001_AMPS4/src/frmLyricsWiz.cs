/*
 * Lists the main library's visible tracks and shows the current track's lyrics and notes in two
 * languages in four text boxes, writing them back before the current row changes, on Save and on
 * closing. Fields shared by ShowSong and SaveSong: _song is the track shown, _paths holds its two
 * lyrics file paths, _loading stops the text boxes' change handlers while ShowSong fills them, and
 * _dirty records an edit since the last load or save. CurRowChanged calls SaveSong before
 * ShowSong, so edits go to the outgoing track before _song is replaced.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// The Lyrics Helper (VMM): the tracks the library shows; for the chosen one its lyrics and
    /// notes in English and Hebrew. The lyrics are the text of the file that the track's lyrics
    /// field names or, without one, of the file the VMM lyrics folder keeps for its type and title
    /// (modTasks.DoGetLyricsTarget). Saving writes the lyrics into that file and names it in the
    /// field, and the notes into the notes fields; moving to another track or closing saves what
    /// was changed.
    /// </summary>
    public partial class frmLyricsWiz : Form
    {
        /// <summary>
        /// Index 0 is English and 1 is Hebrew in these arrays, LyricsBoxes, NotesBoxes and _paths
        /// alike, so they must keep the same order.
        /// </summary>
        private static readonly FieldKeyValue[] LyricsKeys = { FieldKeyValue.Lyrics, FieldKeyValue.LyricsHEB };
        private static readonly FieldKeyValue[] NotesKeys = { FieldKeyValue.Notes, FieldKeyValue.NotesHEB };
        private static readonly string[] Languages = { "ENG", "HEB" };

        private Song _song;
        private readonly string[] _paths = new string[2];
        private bool _loading;
        private bool _dirty;

        public frmLyricsWiz()
        {
            InitializeComponent();
            foreach (RichTextBox box in new[] { rTextLyrics1, rTextNotes1, rTextLyrics2, rTextNotes2 })
                box.TextChanged += (s, e) => _dirty |= !_loading;
        }

        private RichTextBox[] LyricsBoxes => new[] { rTextLyrics1, rTextLyrics2 };
        private RichTextBox[] NotesBoxes => new[] { rTextNotes1, rTextNotes2 };

        private void frmLyricsWiz_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            // When both language panes show, the Hebrew pane takes half the width of the
            // right-hand area.
            if (pnlEnglish.Visible && pnlHebrew.Visible)
                pnlHebrew.Width = SplitContainer1.Panel2.ClientSize.Width / 2;
            iGridSongs.Cols.Add("Title", "Title").Width = 150;
            iGridSongs.Cols.Add("TitleHEB", "שם").Width = 120;
            // The main grid's current song is selected again here by matching ID; without a match
            // the first row (index 0) is used.
            Song current = Publics.fMain.iGridLibrary.CurRow?.Cells["SongObj"].Value as Song;
            int currentRow = 0;
            iGridSongs.BeginUpdate();
            foreach (iGRow lib in Publics.fMain.iGridLibrary.Rows)
            {
                // Rows hidden by the library filter, and rows holding no Song, are skipped.
                if (!lib.Visible || !(lib.Cells["SongObj"].Value is Song s))
                    continue;
                iGRow row = iGridSongs.Rows.Add();
                row.Tag = s;
                row.Cells["Title"].Value = TextOf(s.GetField(FieldKeyValue.Title));
                row.Cells["TitleHEB"].Value = TextOf(s.GetField(FieldKeyValue.TitleHEB));
                if (current != null && s.ID == current.ID)
                    currentRow = row.Index;
            }
            iGridSongs.EndUpdate();
            if (iGridSongs.Rows.Count > 0)
                iGridSongs.SetCurRow(currentRow);
        }

        private static string TextOf(object o)
        {
            // Null and DBNull both become an empty string.
            return o == null || o is DBNull ? "" : o.ToString();
        }

        private void iGridSongs_CurRowChanged(object sender, EventArgs e)
        {
            SaveSong();
            ShowSong(iGridSongs.CurRow?.Tag as Song);
        }

        private void ShowSong(Song s)
        {
            _loading = true;
            _song = s;
            for (int i = 0; i < 2; i++)
            {
                // A path in the lyrics field comes first; only an empty field asks
                // DoGetLyricsTarget for the default file. With no song, both paths stay empty.
                string path = s == null ? "" : TextOf(s.GetField(LyricsKeys[i]));
                if (s != null && path.Length == 0)
                    path = modTasks.DoGetLyricsTarget(s, Languages[i]);
                _paths[i] = path;
                LyricsBoxes[i].Text = File.Exists(path) ? LrcLyrics.ReadTextFile(path) : "";
                // The notes are read by a key made of "#" and the notes key's numeric value.
                NotesBoxes[i].Text = s == null ? "" : TextOf(s.GetExtendedField("#" + (int)NotesKeys[i]));
            }
            lblEnglish.Text = "Lyrics: " + _paths[0] + "\r\nNotes below";
            lblHebrew.Text = "מילים: " + _paths[1] + "\r\nהערות למטה";
            _loading = false;
            _dirty = false;
        }

        /// <summary>Writes the current track's lyrics and notes when they were changed.</summary>
        private void SaveSong()
        {
            if (_song == null || !_dirty)
                return;
            for (int i = 0; i < 2; i++)
            {
                string text = LyricsBoxes[i].Text;
                // The file is written when the box holds non-blank text or the file already
                // exists. Clearing an existing file's text writes it empty, and blank text with no
                // file writes nothing.
                if (text.Trim().Length > 0 || File.Exists(_paths[i]))
                {
                    // The folder is everything up to and including the last backslash, so
                    // "C:\L\a.txt" gives "C:\L\". A path with no backslash gives "" (-1 + 1 = 0).
                    modTasks.CheckMakePath(_paths[i].Substring(0, _paths[i].LastIndexOf('\\') + 1));
                    File.WriteAllText(_paths[i], text, Encoding.UTF8);
                    if (TextOf(_song.GetField(LyricsKeys[i])) != _paths[i])
                        _song.SetField(LyricsKeys[i], _paths[i]);
                }
                // Once any box was edited, both notes fields are written, changed or not.
                _song.SetField(NotesKeys[i], NotesBoxes[i].Text);
            }
            // The track's row in the main grid is redrawn only if that grid still holds it.
            iGRow row = Publics.fMain.library.FindGridRowByID(_song.ID);
            if (row != null)
                Publics.fMain.AddSongToGrid(_song, row);
            _dirty = false;
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            SaveSong();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmLyricsWiz_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing by any means saves, not only through btnClose.
            SaveSong();
        }
    }
}
