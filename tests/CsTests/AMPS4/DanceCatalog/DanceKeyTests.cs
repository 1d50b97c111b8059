// The dance catalog's jobs in the main window (Tools > Dance Key Matching Tool and Dance Catalog
// Batch Update), behind the licence check. The catalog is the one the tool keeps from its last
// download (C:\AMPS\xml\israelidance\remote, fresh for an hour), written here from a few records.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    public class DanceKeyTests
    {
        private static CatalogRecord Dance(int key, string en, string he, string chorEn, string chorHe, bool alt = false)
        {
            return new CatalogRecord { DbKey = key, VersionKey = key, EnName = en, HeName = he, EnChoreographer = chorEn, HeChoreographer = chorHe, EnType = "Circle", HeType = "מעגל", Year = "1990", IsAlt = alt };
        }

        /// <summary>A library with the choreographer fields of a dance library, the songs named, and the catalog as the tool last downloaded it.</summary>
        private static Song[] Library(params string[] titles)
        {
            Tracks.Reset();
            Field.MakeNew("Choreographer", "ENG");
            Field.MakeNew("יוצר", "HEB");
            Song[] songs = titles.Select(t =>
            {
                Song s = AmpsDb.NewSong(t.Split('|')[0].Replace(' ', '_'));
                s.SetField(FieldKeyValue.Title, t.Split('|')[0]);
                if (t.Contains("|"))
                    s.SetField("Choreographer", t.Split('|')[1]);
                return s;
            }).ToArray();
            BackgroundWriter.Flush();

            JsonlCatalogService.WriteToFile(new JsonlCatalogService("en").CacheFilePath, new List<CatalogRecord>
            {
                Dance(101, "Erev Ba", "ערב בא", "Dana Levi", "דנה לוי"),
                Dance(102, "Hora Medura", "הורה מדורה", "Avi Cohen", "אבי כהן"),
                Dance(102, "Hora Madura", "הורה מדורה", "Avi Cohen", "אבי כהן", true),
                Dance(106, "Shalom", "שלום", "Noa Peretz", "נועה פרץ"),
                Dance(107, "Shalom", "שלום", "Dana Levi", "דנה לוי"),
            });
            Directory.CreateDirectory(@"C:\AMPS\xml\fenrano\remote");
            File.WriteAllLines(@"C:\AMPS\xml\fenrano\remote\enArtists.jsonl", new[]
            {
                "{\"_type\":\"header\",\"RowCount\":1,\"LastModified\":\"2026-01-01T00:00:00.000Z\",\"Version\":\"2.0\"}",
                "{\"Id\":1,\"EnName\":\"Dana Levi\",\"HeName\":\"דנה לוי\",\"AltNames\":[\"Dana Levy\"]}",
            });
            return songs;
        }

        /// <summary>The library's fields as they were: without the dance library's, and the year the saves add.</summary>
        private static void DropDanceFields()
        {
            foreach (string name in new[] { "@Choreographer", "@יוצר", "@Year" })
                Field.GetByKeyValue(name)?.Delete();
        }

        /// <summary>
        /// Clicks the menu item and, in the dialog it opens, waits for the tracks and the catalog,
        /// does what drive does, and closes it.
        /// </summary>
        private static void WithDanceKeyTool(frmMain f, ToolStripMenuItem item, Action<frmDanceKey> drive)
        {
            Exception failure = null;
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                frmDanceKey dlg = Application.OpenForms.OfType<frmDanceKey>().FirstOrDefault();
                if (dlg == null || !dlg.cmdMatchNames.Enabled)
                    return;
                timer.Stop();
                try { drive(dlg); }
                catch (Exception ex) { failure = ex; }
                dlg.Close();
            };
            timer.Start();
            item.PerformClick();
            timer.Dispose();
            if (failure != null)
                ExceptionDispatchInfo.Capture(failure).Throw();
            // The saves reach the database through the background writer.
            BackgroundWriter.Flush();
        }

        private static void Click(Control c)
        {
            typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { EventArgs.Empty });
        }

        private static Control Find(Control parent, Func<Control, bool> which)
        {
            foreach (Control c in parent.Controls)
            {
                if (which(c))
                    return c;
                Control inner = Find(c, which);
                if (inner != null)
                    return inner;
            }
            return null;
        }

        private static iGRow Track(frmDanceKey dlg, string title)
        {
            return dlg.iGridTracks.Rows.Cast<iGRow>().Single(r => r.Cells["Title"].Text == title);
        }

        [Fact]
        public void AMatchOfTheSelectedSongAppliedSetsItsDanceKey()
        {
            Song[] songs = Library("Erev Ba|Dana Levi", "Hora Medura");
            frmMain f = MainWindow.Start();
            try
            {
                iGRow row = f.library.FindGridRowByID(songs[0].ID);
                row.Selected = true;
                f.iGridLibrary.SetCurRow(row.Index);
                WithDanceKeyTool(f, f.mnuToolsDanceKeys, dlg =>
                {
                    Assert.Equal(1, dlg.iGridTracks.Rows.Count);
                    // The current track is matched when shown: one dance, applied from its card.
                    Click(Find(dlg.pnlReviewControls, c => c.Text == "Apply"));
                });
                Song saved = Song.MakeNew(songs[0].ID);
                Assert.Equal(101, saved.ID_DK);
                Assert.Equal(101, saved.ID_VK);
                Assert.Equal("ערב בא", saved.GetField(FieldKeyValue.TitleHEB));
                Assert.Equal(0L, Song.MakeNew(songs[1].ID).ID_DK);
            }
            finally
            {
                MainWindow.Stop(f);
                DropDanceFields();
            }
        }

        [Fact]
        public void AFieldTickedInTheUpdatesOfTheChosenSpellingIsSaved()
        {
            // The Hebrew title is both spellings of one dance: its card comes with the updates to tick.
            Song[] songs = Library("הורה מדורה");
            frmMain f = MainWindow.Start();
            try
            {
                WithDanceKeyTool(f, f.mnuToolsDanceKeyBulk, dlg =>
                {
                    dlg.chkUpdateSource.Checked = true;
                    dlg.cmdMatchNames.PerformClick();
                    dlg.iGridTracks.SetCurRow(Track(dlg, "הורה מדורה").Index);
                    Click(Find(dlg.pnlReviewControls, c => c is FluentButton && c.Text == "Refresh"));
                    ((CheckBox)Find(dlg.pnlReviewControls, c => c is CheckBox && (string)c.Tag == "EnName")).Checked = true;
                    Click(Find(dlg.pnlReviewControls, c => c is FluentButton && c.Text == "Save && Next"));
                });
                Song saved = Song.MakeNew(songs[0].ID);
                Assert.Equal(102, saved.ID_DK);
                Assert.Equal("Hora Medura", saved.GetField(FieldKeyValue.Title));
            }
            finally
            {
                MainWindow.Stop(f);
                DropDanceFields();
            }
        }

        [Fact]
        public void TheBatchSavesTheSureMatchesAndTheReviewedOneAndKeepsTheSourceTitle()
        {
            Song[] songs = Library("Hora Madura", "Shalom", "Shalom|Dana Levy", "Unknown Song");
            frmMain f = MainWindow.Start();
            try
            {
                WithDanceKeyTool(f, f.mnuToolsDanceKeyBulk, dlg =>
                {
                    Assert.Equal(4, dlg.iGridTracks.Rows.Count);
                    dlg.cmdMatchNames.PerformClick();
                    // Shalom without a choreographer is two dances: it waits for the review.
                    dlg.cmdSaveAll.PerformClick();
                    Assert.Equal(0L, Song.MakeNew(songs[1].ID).ID_DK);

                    iGRow shalom = dlg.iGridTracks.Rows.Cast<iGRow>().Single(r => r.Cells["Title"].Text == "Shalom" && r.Cells["Choreographer"].Text == "");
                    dlg.iGridTracks.SetCurRow(shalom.Index);
                    Click(Find(dlg.pnlReviewControls, c => c.Text == "Dana Levi").Parent);
                    Click(Find(dlg.pnlReviewControls, c => c is FluentButton && c.Text == "Save && Next"));
                });
                // The catalog's English spelling is not written over the track's own (no "Update
                // source titles"); the Hebrew title is, and the key marks the spelling as custom.
                Song hora = Song.MakeNew(songs[0].ID);
                Assert.Equal(102, hora.ID_DK);
                Assert.Equal("Hora Madura", hora.GetField(FieldKeyValue.Title));
                Assert.Equal("הורה מדורה", hora.GetField(FieldKeyValue.TitleHEB));
                Assert.Equal(107, Song.MakeNew(songs[1].ID).ID_DK);
                // The artists' list knows "Dana Levy" as Dana Levi: one dance, saved in the batch.
                Assert.Equal(107, Song.MakeNew(songs[2].ID).ID_DK);
                Assert.Equal(0L, Song.MakeNew(songs[3].ID).ID_DK);
            }
            finally
            {
                MainWindow.Stop(f);
                DropDanceFields();
            }
        }
    }
}
