// AMPS4's library jobs in the main window, behind the licence check as
// MainWindow starts it: search, field edits, scan, add and remove, categories, versions, language.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;
using static CsTests.AMPS4Tests.MainWindow;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Tests the library grid of the main window against a freshly emptied database. StartWith
    /// clears the tables, adds songs by title and starts the window. Each test then drives a menu,
    /// button, grid edit or dialog and checks the grid, the database or the disk. Shown waits for
    /// the window's filter worker before it reads visible rows, so search and category checks
    /// depend on it. Settings a test changes are put back in its finally block before Stop.
    /// </summary>
    public class LibraryTests
    {
        /// <summary>A library of these titles (each a song C:\Music\&lt;title&gt;.mp3), and the window on it.</summary>
        private static frmMain StartWith(params string[] titles)
        {
            // The display language is set to English and pending background writes are flushed, so
            // none of them lands after the tables are emptied.
            AmpsDb.Open();
            AppState.sDisplayLanguage = "ENG";
            BackgroundWriter.Flush();
            PooledConnection.ExecuteUpdates("delete from PlayListSongs", "delete from PlayLists", "delete from FieldData", "delete from SongGroup",
                "delete from History", "delete from Songs", "delete from Categories", "delete from MusicPaths");
            // The saved last start version is blanked before the window starts.
            Setting.Set("LastStartVersion", "");
            foreach (string title in titles)
                AmpsDb.NewSong(title).SetField(FieldKeyValue.Title, title);
            // The new songs are flushed so the start loads them from the database.
            BackgroundWriter.Flush();
            return Start();
        }

        private static Song SongTitled(frmMain f, string title)
        {
            // Throws unless exactly one grid row holds a song with this title.
            return f.iGridLibrary.Rows.Cast<iGRow>().Select(r => (Song)r.Cells["SongObj"].Value).Single(s => s.Title == title);
        }

        /// <summary>The titles the library shows once the filter pass has run.</summary>
        private static string[] Shown(frmMain f)
        {
            // Waits for the filter worker, then pumps messages so the grid's row visibility is up
            // to date. The titles are sorted, so asserts do not depend on grid order.
            Until(() => !(bool)Get(f, "bWorkerBusy"));
            Application.DoEvents();
            return f.iGridLibrary.Rows.Cast<iGRow>().Where(r => r.Visible).Select(r => ((Song)r.Cells["SongObj"].Value).Title).OrderBy(t => t).ToArray();
        }

        /// <summary>A click as the mouse gives it (OnClick), for controls that have no PerformClick.</summary>
        private static void Click(Control c)
        {
            // OnClick is protected, so it is called through reflection and messages are pumped
            // afterwards.
            typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { EventArgs.Empty });
            Application.DoEvents();
        }

        /// <summary>Types the text into a grid cell and presses Enter, as the user edits it.</summary>
        private static void TypeInto(iGrid grid, int row, string col, string text)
        {
            // The first character's key press opens the cell's editor, which must be the grid's
            // only TextBox. The whole text is set there and Enter commits it. text must not be
            // empty.
            grid.SetCurCell(row, grid.Cols[col].Index);
            typeof(Control).GetMethod("OnKeyPress", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(grid, new object[] { new KeyPressEventArgs(text[0]) });
            TextBox editor = grid.Controls.OfType<TextBox>().Single();
            editor.Text = text;
            typeof(Control).GetMethod("OnKeyDown", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(editor, new object[] { new KeyEventArgs(Keys.Enter) });
        }

        [Fact]
        public void SearchFindsTwoOfThreeSongsThenNone()
        {
            frmMain f = StartWith("Alpha Dance", "Beta Waltz", "Gamma Alpha");
            try
            {
                // "alpha" matches in any case and anywhere in the title, so Gamma Alpha is shown
                // as well.
                f.txtSearch.Text = "alpha";
                Assert.Equal(new[] { "Alpha Dance", "Gamma Alpha" }, Shown(f));
                // The second find mode keeps Alpha Dance but drops Gamma Alpha.
                f.cmbFind.SelectedIndex = 1;
                Assert.Equal(new[] { "Alpha Dance" }, Shown(f));
                f.txtSearch.Text = "alphaz";
                Assert.Empty(Shown(f));
                Assert.Equal("0 tracks displayed", f.lblStatus.Text);
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void AFieldEditInTheFieldGridPersistsForEachSelectedTrack()
        {
            frmMain f = StartWith("Alpha Dance", "Beta Waltz", "Gamma Alpha");
            try
            {
                // Utility mode is needed for the field grid, and rows 0 and 1 are selected before
                // the edit so it applies to both.
                Call(f, "DoSetModeUtility");
                Application.DoEvents();
                f.iGridLibrary.Rows[0].Selected = true;
                f.iGridLibrary.Rows[1].Selected = true;
                Application.DoEvents();
                // The value is typed into the Value cell of field #42's row.
                TypeInto(f.IGridFields, f.IGridFields.Rows["#42"].Index, "Value", "98");
                BackgroundWriter.Flush();
                // Each of the three songs is read again from the database by its ID, so the check
                // covers what was stored, not just the grid. The unselected third song stays
                // empty.
                var bpm = new[] { 0, 1, 2 }.Select(i => Convert.ToString(Song.MakeNew(((Song)f.iGridLibrary.Rows[i].Cells["SongObj"].Value).ID).GetField("#42"))).ToArray();
                Assert.Equal(new[] { "98", "98", "" }, bpm);
                Assert.Equal("98", f.iGridLibrary.Rows[1].Cells["#42"].Value);
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void AScanAddsTheMusicFilesOfAFolderOnce()
        {
            frmMain f = StartWith("Alpha Dance");
            try
            {
                Directory.CreateDirectory(@"C:\ScanTest\Folk");
                // The .txt file is not music, so one scan adds 3 songs (two at the top and one in
                // Folk), which with Alpha Dance makes 4 rows.
                foreach (string file in new[] { @"C:\ScanTest\One.mp3", @"C:\ScanTest\Two.wav", @"C:\ScanTest\notes.txt", @"C:\ScanTest\Folk\Three.mp3" })
                    File.WriteAllBytes(file, new byte[16]);
                MusicPath.MakeNew("ScanTest").SetColumn("Path", @"C:\ScanTest");
                using (var wiz = new frmScanWiz())
                {
                    wiz.Show();
                    Application.DoEvents();
                    wiz.btnScan.PerformClick();
                    // Four rows, and the file in the subfolder was found.
                    Assert.Equal(4, f.iGridLibrary.Rows.Count);
                    Assert.Equal(@"C:\ScanTest\Folk\Three.mp3", f.library.FindSongByKey("#3", @"C:\ScanTest\Folk").GetField(FieldKeyValue.FullPath));
                    // A second scan adds nothing and reports the 3 files as already present.
                    wiz.btnScan.PerformClick();
                    Assert.Equal(4, f.iGridLibrary.Rows.Count);
                    Assert.Equal("0 tracks added, 3 in the library already", wiz.lblStatus.Text);
                }
                BackgroundWriter.Flush();
                // After a flush the database also holds exactly 4 songs.
                Assert.Equal(4, PooledConnection.ExecuteInteger("select count(*) from Songs"));
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void AddedTracksAreSearchedAndAFileInTheLibraryIsNotAddedAgain()
        {
            frmMain f = StartWith("Alpha Dance");
            try
            {
                Directory.CreateDirectory(@"C:\AddTest");
                File.WriteAllBytes(@"C:\AddTest\Epsilon.mp3", new byte[16]);
                using (var add = new frmEntryAdd())
                {
                    // Alpha Dance's file is the path StartWith gave it, so only Epsilon is new and
                    // the grid grows from 1 row to 2.
                    add.lstFiles.Items.AddRange(new object[] { @"C:\AddTest\Epsilon.mp3", @"C:\Music\Alpha Dance.mp3" });
                    add.Show();
                    ((Button)add.AcceptButton).PerformClick();
                    Assert.True(add.bSuccess);
                }
                Assert.Equal(2, f.iGridLibrary.Rows.Count);
                f.txtSearch.Text = "eps";
                // The added track's title comes from its file name and can be searched.
                Assert.Equal(new[] { "Epsilon" }, Shown(f));
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void RemoveAndDeleteTakesTheTrackOutOfTheLibraryAndItsFileOffTheDisk()
        {
            // A real file is made for Beta Waltz, so the delete has something on disk to remove.
            Directory.CreateDirectory(@"C:\Music");
            File.WriteAllBytes(@"C:\Music\Beta Waltz.mp3", new byte[16]);
            frmMain f = StartWith("Alpha Dance", "Beta Waltz");
            try
            {
                // The prompt is turned off so the delete does not ask; it is turned back on in
                // finally.
                AppState.iniAMPS4.SaveSetting("Options", "DeletePrompt", "0");
                Call(f, "DoSetModeUtility");
                Song beta = SongTitled(f, "Beta Waltz");
                // All rows are deselected first, so only Beta Waltz's row is deleted.
                f.iGridLibrary.PerformAction(iGActions.DeselectAllRows);
                f.library.FindGridRowByID(beta.ID).Selected = true;
                f.mnuEditDelete2.PerformClick();
                Assert.False(File.Exists(@"C:\Music\Beta Waltz.mp3"));
                Assert.Equal(new[] { "Alpha Dance" }, Shown(f));
                BackgroundWriter.Flush();
                // Once flushed, the song can no longer be loaded by its ID.
                Assert.Null(Song.MakeNew(beta.ID));
            }
            finally
            {
                AppState.iniAMPS4.SaveSetting("Options", "DeletePrompt", "1");
                Stop(f);
            }
        }

        [Fact]
        public void CategoryButtonsShowTracksOfAllOrOfAnyCheckedCategory()
        {
            frmMain f = StartWith("Both", "Circle Only", "None");
            try
            {
                // Two categories are added, A on button 1 and B on button 2, and MatrixLoad
                // reloads the category buttons.
                PooledConnection.ExecuteUpdates("insert into Categories (Name, CharID, ButtonID) values ('Couples', 'A', 1)",
                    "insert into Categories (Name, CharID, ButtonID) values ('Circle', 'B', 2)");
                Call(f, "MatrixLoad");
                // Both gets categories A and B, Circle Only gets B, and None gets neither.
                SongTitled(f, "Both").SetField(FieldKeyValue.Categories, "AB");
                SongTitled(f, "Circle Only").SetField(FieldKeyValue.Categories, "B");
                f.chkSubCats.Checked = true;
                // With both buttons checked in the default AND mode, only a song with both
                // categories is shown.
                Click(f.chkCat01);
                Click(f.chkCat02);
                Assert.Equal(new[] { "Both" }, Shown(f));
                // In OR mode a song with either category is shown, so Circle Only appears too.
                Click(f.chkCatOr);
                Assert.Equal(new[] { "Both", "Circle Only" }, Shown(f));
                // Clear shows every song, puts the mode back to AND and unchecks the buttons.
                Click(f.chkCatClear);
                Assert.Equal(new[] { "Both", "Circle Only", "None" }, Shown(f));
                Assert.True(f.chkCatAnd.Checked);
                Assert.False(f.chkCat02.Checked);
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void VersionsOfAPlayedTrackAreListedAndMarked()
        {
            frmMain f = StartWith("Hora A", "Hora B", "Debka");
            try
            {
                // Marking is switched on, and turned off again in finally.
                AppState.iniAMPS4.SaveSetting("Display", "MarkAssociatedVersions", "True");
                Song a = SongTitled(f, "Hora A"), b = SongTitled(f, "Hora B"), debka = SongTitled(f, "Debka");
                // Hora A and Hora B share both ID_DK (100) and ID_VK (5), which puts them in one
                // version group; Debka shares neither.
                a.ID_DK = b.ID_DK = 100;
                a.ID_VK = b.ID_VK = 5;
                // Hora A is made the current row before the version button is pressed.
                f.iGridLibrary.SetCurCell(f.library.FindGridRowByID(a.ID).Index, 1);
                Application.DoEvents();
                Call(f, "btVersionGroup_Click", f.btVersionGroup, EventArgs.Empty);
                iGrid versions = (iGrid)Get(Publics.fVersionInfo, "iGridVersions");
                Assert.Equal(new[] { "Hora A", "Hora B" }, versions.Rows.Cast<iGRow>().Select(r => (string)r.Cells["Title"].Value).OrderBy(t => t).ToArray());
                // Marking from Hora A flags Hora B and colours it red, and leaves Debka alone.
                f.MarkAssociatedVersions(a);
                Assert.True(b.IsAssociatedMark);
                Assert.False(debka.IsAssociatedMark);
                Assert.Equal(CellColor.Red, b.Color);
            }
            finally
            {
                AppState.iniAMPS4.SaveSetting("Display", "MarkAssociatedVersions", "False");
                Publics.fVersionInfo?.Dispose();
                Stop(f);
            }
        }

        [Fact]
        public void MoreInfoShowsTheTracksFile()
        {
            frmMain f = StartWith("Alpha Dance");
            try
            {
                Application.DoEvents();
                // The file box shows the path StartWith gave the song.
                Assert.Equal(@"C:\Music\Alpha Dance.mp3", f.txtFileInfo.Text);
                Call(f, "btnMoreInfo_Click", f.btnMoreInfo, EventArgs.Empty);
                using (frmMoreInfo info = Application.OpenForms.OfType<frmMoreInfo>().Single())
                {
                    Assert.Equal("Alpha Dance", info.Text);
                    // The first detail row's second column holds the file's folder.
                    Assert.Equal(@"C:\Music", info.lvDetails.Items[0].SubItems[1].Text);
                }
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void InHebrewTheLibraryShowsAndSearchesTheHebrewTitles()
        {
            frmMain f = StartWith("Alpha Dance", "Beta Waltz");
            try
            {
                Song beta = SongTitled(f, "Beta Waltz");
                beta.SetField(FieldKeyValue.TitleHEB, "ואלס");
                // The row is refreshed so that the grid shows the new Hebrew title.
                f.AddSongToGrid(beta, f.library.FindGridRowByID(beta.ID));
                AppState.iniAMPS4.SaveSetting("Options", "MultiLanguage", "1");
                // Multi-language and complex language are on before the Hebrew menu is chosen;
                // then the Hebrew title column (#21) is shown and the English one (#1) hidden.
                AppState.bComplexLanguage = true;
                Call(f, "mnuLangHeb_Click", f.mnuLangHeb, EventArgs.Empty);
                Assert.True(f.iGridLibrary.Cols["#21"].Visible);
                Assert.False(f.iGridLibrary.Cols["#1"].Visible);
                // The first three letters of the Hebrew title find Beta Waltz, read here by its
                // hidden English title.
                f.txtSearch.Text = "ואל";
                Until(() => !(bool)Get(f, "bWorkerBusy"));
                Assert.Equal(new[] { "Beta Waltz" }, f.iGridLibrary.Rows.Cast<iGRow>().Where(r => r.Visible).Select(r => (string)r.Cells["#1"].Value));
            }
            finally
            {
                // Language, complex-language flag and multi-language setting go back to English
                // before the window stops.
                AppState.sDisplayLanguage = "ENG";
                AppState.bComplexLanguage = false;
                AppState.iniAMPS4.SaveSetting("Options", "MultiLanguage", "0");
                Stop(f);
            }
        }
    }
}
