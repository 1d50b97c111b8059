// Lyrics: the Lyrics Helper (Tools > Lyrics Helper, shown to a VMM licence only, so its handler is
// called as the click would), a track's notes from the details panel, and the timed lyrics (LRC) that the VMM signal carries, behind the
// licence check.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using AMPS4;
using Xunit;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Drives the lyrics and notes features through the real main window. Each test rebuilds a
    /// one-song library with Library, starts frmMain through MainWindow.Start, calls a private
    /// handler by reflection as a click would, and stops the window in finally so the next test
    /// starts from a closed window. Dialogs are answered by a 50 ms WinForms timer that waits until
    /// the dialog appears in Application.OpenForms, then fills it and closes or saves it, because
    /// the handler call returns only after the dialog has gone. Results are read back by reloading
    /// the song with Song.MakeNew, and the VMM test reads the XML signal file the window writes.
    /// </summary>
    public class LyricsTests
    {
        /// <summary>
        /// One song per title: NewSong gets the title with spaces turned into underscores ("Erev
        /// Ba" gives "Erev_Ba") while the Title field keeps the spaces; the flush before returning
        /// gets the songs written before the window that starts next reads them.
        /// </summary>
        private static Song[] Library(params string[] titles)
        {
            Tracks.Reset();
            Song[] songs = titles.Select(t =>
            {
                Song s = AmpsDb.NewSong(t.Replace(' ', '_'));
                s.SetField(FieldKeyValue.Title, t);
                return s;
            }).ToArray();
            BackgroundWriter.Flush();
            return songs;
        }

        [Fact]
        public void TheHelperKeepsATracksLyricsInTheVmmFolderAndItsNotes()
        {
            Song song = Library("Erev Ba")[0];
            const string Target = @"C:\AMPS\vmm\lyrics\General\Erev Ba.txt";
            // Removed so the helper starts with no lyrics file of this title in the VMM folder
            // from an earlier run.
            File.Delete(Target);
            frmMain f = MainWindow.Start();
            try
            {
                // The handler at the call below does not return until the dialog closes, so the
                // dialog is filled from a timer tick that runs inside its message loop; ticks
                // before the dialog opens do nothing, and the first tick that finds it stops the
                // timer so it is filled once.
                var timer = new System.Windows.Forms.Timer { Interval = 50 };
                timer.Tick += (s, e) =>
                {
                    frmLyricsWiz dlg = Application.OpenForms.OfType<frmLyricsWiz>().FirstOrDefault();
                    if (dlg == null)
                        return;
                    timer.Stop();
                    dlg.rTextLyrics1.Text = "Erev ba, erev ba";
                    dlg.rTextNotes1.Text = "Slow start";
                    dlg.Close();
                };
                timer.Start();
                MainWindow.Call(f, "mnuToolsLyrics_Click", f.mnuToolsLyrics, EventArgs.Empty);
                timer.Dispose();

                // Reloaded rather than reusing song, so the assertions see what the dialog stored
                // and not the object in memory.
                Song saved = Song.MakeNew(song.ID);
                // The Lyrics field holds the path of the text file under the VMM lyrics folder's
                // General type, named after the title.
                Assert.Equal(Target, saved.GetField(FieldKeyValue.Lyrics));
                Assert.Equal("Erev ba, erev ba", saved.GetExtendedField("#17"));
                Assert.Equal("Slow start", saved.GetExtendedField("#16"));
                // Null and empty both pass, as the Hebrew side was left untouched.
                Assert.Equal("", saved.GetField(FieldKeyValue.LyricsHEB) ?? "");
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void TheNotesButtonOpensTheTracksNotesAndSavesWhatIsTyped()
        {
            Song song = Library("Erev Ba")[0];
            frmMain f = MainWindow.Start();
            try
            {
                // The grid's current row picks the track the notes button acts on.
                f.iGridLibrary.SetCurRow(f.library.FindGridRowByID(song.ID).Index);
                var timer = new System.Windows.Forms.Timer { Interval = 50 };
                timer.Tick += (s, e) =>
                {
                    frmNotes dlg = Application.OpenForms.OfType<frmNotes>().FirstOrDefault();
                    if (dlg == null)
                        return;
                    timer.Stop();
                    dlg.RichText.Text = "Slow start, then faster";
                    dlg.btnSave.PerformClick();
                };
                timer.Start();
                MainWindow.Call(f, "btNotes_Click", f.btNotes, EventArgs.Empty);
                timer.Dispose();

                // The save goes through the background writer; without the flush the reload could
                // still read the old notes.
                BackgroundWriter.Flush();
                Assert.Equal("Slow start, then faster", Song.MakeNew(song.ID).GetExtendedField("#16"));
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void WithoutTheBrowserRuntimeTheLyricsPaneShowsThePlayingTracksLyrics()
        {
            Song song = Library("Erev Ba")[0];
            Directory.CreateDirectory(@"C:\Music");
            // A minimal RTF document; the pane is expected to show its plain text, not the markup.
            File.WriteAllText(@"C:\Music\erev.rtf", @"{\rtf1\ansi Erev ba, erev ba\par}");
            song.SetField(Field.GetByKeyValue("#17"), @"C:\Music\erev.rtf");
            BackgroundWriter.Flush();
            frmMain f = MainWindow.Start();
            try
            {
                // The live panes are a Pro licence's (PrepareProductType), which the tests begin behind.
                modCommon.bProPanels = true;
                var pane = (LyricsWebPane)MainWindow.Get(f, "livePane");
                // Waits for the web pane to report that it failed, which is the case this test
                // covers; the text-box path is checked only after that.
                MainWindow.Until(() => pane.Failed);
                // Deck 1's playing track is set to the reloaded song before the refresh; finally
                // puts null back so later tests see nothing playing.
                Publics.SongPlaying[1].mSong = Song.MakeNew(song.ID);
                f.RefreshLyricsAndNotes();
                // The RTF file in the text box in place of the browser's page.
                MainWindow.Until(() => f.rTextLiveLyrics.Text.Contains("Erev ba, erev ba"));
            }
            finally
            {
                // bProPanels is static, so it is reset here or it would carry into the next test's
                // window.
                modCommon.bProPanels = false;
                Publics.SongPlaying[1].mSong = null;
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void TheVmmSignalCarriesTheTimedLyricsOfTheFieldAndOfTheLyricsFolder()
        {
            Song[] songs = Library("Erev Ba");
            Song song = songs[0];
            // The Hebrew title names the Hebrew lyrics file looked up below.
            song.SetField(FieldKeyValue.TitleHEB, "ערב בא");
            Directory.CreateDirectory(@"C:\Music");
            File.WriteAllText(@"C:\Music\erev.lrc", "[00:01.00]Erev ba\r\n[00:05.00]Erev ba again\r\n");
            song.SetField(Field.GetByKeyValue("#17"), @"C:\Music\erev.lrc");
            // The Hebrew side has no field: the file the lyrics folder keeps under its title and
            // type.
            string hebrewFolder = @"C:\AMPS\vmm\" + modCommon.fTranslate.lblLyricsRootHeb.Text + @"\כללי\";
            Directory.CreateDirectory(hebrewFolder);
            File.WriteAllText(hebrewFolder + "ערב בא.lrc", "[00:02.00]ערב בא\r\n");
            BackgroundWriter.Flush();
            // UseVMM is saved before Start so the window starts with VMM output on; finally saves
            // it off again.
            AppState.iniAMPS4.SaveSetting("Options", "UseVMM", "1");
            frmMain f = MainWindow.Start();
            try
            {
                MainWindow.Call(f, "SetVMMSignal");
                f.WriteVMMSignal(Song.MakeNew(song.ID));
                var doc = new XmlDocument();
                // The signal file's name has a varying middle part, so the first match is loaded;
                // while none exists the null name makes Load throw, and a file still being written
                // fails to parse, both counting as not ready.
                MainWindow.Until(() =>
                {
                    string xml = Directory.GetFiles(@"C:\AMPS\vmmplay", "playing.*.xml").FirstOrDefault();
                    try { doc.Load(xml); return true; }
                    catch (Exception) { return false; }
                });
                // Two Lrc elements, English first: the English one carries the field's file text,
                // the Hebrew one names the folder's file in its File attribute.
                XmlNodeList lrc = doc.SelectNodes("Song/Lrc");
                Assert.Equal(2, lrc.Count);
                Assert.Equal("ENG", lrc[0].Attributes["Language"].Value);
                Assert.Contains("[00:05.00]Erev ba again", lrc[0].InnerText);
                Assert.Equal("HEB", lrc[1].Attributes["Language"].Value);
                Assert.EndsWith("ערב בא.lrc", lrc[1].Attributes["File"].Value);
            }
            finally
            {
                AppState.iniAMPS4.SaveSetting("Options", "UseVMM", "0");
                MainWindow.Stop(f);
            }
        }
    }
}
