// AMPS4's playlists behind the licence check (MainWindow): stored in the library and as .m3u files.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Each test resets the tracks, starts the main window and stops it in finally, so a failed
    /// assert still closes the window before the next test starts.
    /// </summary>
    public class PlayListTests
    {
        [Fact]
        public void PlaylistSavedAndLoadedKeepsItsOrderAndStops()
        {
            Tracks.Reset();
            Song a = Tracks.Add("Zemer Atik", 30), b = Tracks.Add("Hava Nagila", 30), c = Tracks.Add("Erev Shel Shoshanim", 30);
            // The Default list takes the songs in the order given: c, a, b.
            Tracks.OnList("Default", c, a, b);
            frmMain f = MainWindow.Start();
            try
            {
                iGrid list = f.iGridPlayList1;
                list.Rows[1].Selected = true;
                // With row 1 (Zemer Atik) selected, the stop goes in after it at index 2, ahead of
                // Hava Nagila.
                MainWindow.Call(f, "cmdAddStop1_Click", null, EventArgs.Empty);
                string[] shown = { "Erev Shel Shoshanim", "Zemer Atik", "STOP", "Hava Nagila" };
                Assert.Equal(shown, Tracks.Titles(list));

                // Saving as Friday, clearing and loading again must bring back the same four rows,
                // STOP included.
                f.SavePlayList(list, "Friday");
                f.DoClearList(list);
                Assert.Empty(Tracks.Titles(list));
                f.LoadPlayList(PlayList.FindByName("Friday"), list);
                Assert.Equal(shown, Tracks.Titles(list));
                // The deck's own list holds the loaded songs in the same order.
                Assert.Equal(new[] { c.ID, a.ID, b.ID }, PlayList.FindByName("Default").GetSongs().Cast<PlayListSong>().Select(p => p.SongObj.ID).ToArray());

                // An .m3u file keeps the order; a line the library lacks is counted.
                f.SaveM3u(list, @"C:\Music\friday.m3u");
                // An entry for a file that has no library track is added to the saved file.
                File.AppendAllText(@"C:\Music\friday.m3u", "#EXTINF:10,Unknown\r\nC:\\Music\\Unknown.mp3\r\n");
                f.DoClearList(list);
                // LoadM3u returns 1 for the unknown entry; the STOP row does not come back from
                // the .m3u, so three titles remain.
                Assert.Equal(1, f.LoadM3u(@"C:\Music\friday.m3u", list));
                Assert.Equal(new[] { "Erev Shel Shoshanim", "Zemer Atik", "Hava Nagila" }, Tracks.Titles(list));
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void FilesDroppedOnAPlaylistKeepTheirOrder()
        {
            Tracks.Reset();
            Song a = Tracks.Add("Zemer Atik", 30), b = Tracks.Add("Hava Nagila", 30);
            Tracks.Add("Mayim Mayim", 30);
            Tracks.Add("Hora Medura", 30);
            Tracks.OnList("Default", a, b);
            // The metadata level was chosen before (else the drop asks for it first).
            AppState.iniAMPS4.SaveSetting("Options", "MetadataLevel", "1");
            frmMain f = MainWindow.Start();
            try
            {
                iGrid list = f.iGridPlayList1;
                // Two files dragged from the file manager onto the upper half of the second row.
                var files = new DataObject(DataFormats.FileDrop, new[] { @"C:\Music\Mayim Mayim.wav", @"C:\Music\Hora Medura.wav" });
                // The point is 2 pixels below row 1's top edge, inside its upper half, so the
                // files go in before Hava Nagila and keep their dropped order.
                System.Drawing.Point at = list.PointToScreen(new System.Drawing.Point(20, list.Rows[1].Bounds.Y + 2));
                var drag = new DragEventArgs(files, 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy);
                // OnDragOver and OnDragDrop are protected members of Control, so they are raised
                // through reflection with the same event arguments, drag over first.
                foreach (string raise in new[] { "OnDragOver", "OnDragDrop" })
                    typeof(Control).GetMethod(raise, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(list, new object[] { drag });
                Assert.Equal(new[] { "Zemer Atik", "Mayim Mayim", "Hora Medura", "Hava Nagila" }, Tracks.Titles(list));
            }
            finally
            {
                // The setting is emptied again even when the assert fails.
                AppState.iniAMPS4.SaveSetting("Options", "MetadataLevel", "");
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void DeleteRemovesOnlyTheSongsPickedWithThePointer()
        {
            Tracks.Reset();
            Song[] songs = { Tracks.Add("Zemer Atik", 30), Tracks.Add("Hava Nagila", 30), Tracks.Add("Mayim Mayim", 30), Tracks.Add("Hora Medura", 30), Tracks.Add("Erev Shel Shoshanim", 30) };
            Tracks.OnList("Default", songs);
            frmMain f = MainWindow.Start();
            try
            {
                iGrid list = f.iGridPlayList1;
                // The real pointer and keys (xdotool) on a row of the list.
                Action<int, string> press = (row, keys) =>
                {
                    System.Drawing.Rectangle b = list.Rows[row].Bounds;
                    // The pointer moves to 20 pixels in and half the row's height down, relative
                    // to the grid's window handle, and then the given click and key actions run.
                    var xdo = new System.Diagnostics.ProcessStartInfo("xdotool", "mousemove --window " + list.Handle + " " + (b.X + 20) + " " + (b.Y + b.Height / 2) + " " + keys) { UseShellExecute = false };
                    using (var run = System.Diagnostics.Process.Start(xdo))
                        MainWindow.Until(() => run.HasExited, 20000);
                };
                // Clicking row 1 and pressing Delete removes Hava Nagila, leaving four rows.
                press(1, "click 1 key Delete");
                MainWindow.Until(() => list.Rows.Count < 5, 5000);
                Assert.Equal(new[] { "Zemer Atik", "Mayim Mayim", "Hora Medura", "Erev Shel Shoshanim" }, Tracks.Titles(list));
                press(0, "click 1");
                // Now Zemer Atik (row 0) and Hora Medura (row 2) are selected with click and
                // ctrl-click.
                press(2, "keydown ctrl click 1 keyup ctrl");
                MainWindow.Until(() => list.SelectedRows.Count == 2, 5000);
                // One Delete over row 2 removes both selected rows, not only the row under the
                // pointer.
                press(2, "key Delete");
                MainWindow.Until(() => list.Rows.Count < 4, 5000);
                Assert.Equal(new[] { "Mayim Mayim", "Erev Shel Shoshanim" }, Tracks.Titles(list));
                // The deck's own list lost the same songs.
                Assert.Equal(new[] { songs[2].ID, songs[4].ID }, PlayList.FindByName("Default").GetSongs().Cast<PlayListSong>().Select(p => p.SongObj.ID).ToArray());
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void PlayHistoryIsSavedInTheOrderPlayed()
        {
            Tracks.Reset();
            Song a = Tracks.Add("Mayim Mayim", 30), b = Tracks.Add("Tzadik Katamar", 30);
            frmMain f = MainWindow.Start();
            try
            {
                // The history shows the latest play first.
                IK_GridManagersHelper.AddSong(f.iGridHistoryAll, new PlayListSong(a), false);
                IK_GridManagersHelper.AddSong(f.iGridHistoryAll, new PlayListSong(b), false);
                Assert.Equal(new[] { "Tzadik Katamar", "Mayim Mayim" }, Tracks.Titles(f.iGridHistoryAll));
                // The history grid shows the latest play first, yet the saved list Tonight holds
                // the songs in play order, a then b.
                f.SavePlayList(f.ListGrid(0), "Tonight");
                Assert.Equal(new[] { a.ID, b.ID }, PlayList.FindByName("Tonight").GetSongs().Cast<PlayListSong>().Select(p => p.SongObj.ID).ToArray());
                // Default2 and group-3-requests count as the program's own lists; Tonight does
                // not.
                Assert.True(frmPlayLists.IsOwnList("Default2") && frmPlayLists.IsOwnList("group-3-requests") && !frmPlayLists.IsOwnList("Tonight"));
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void PlayedTrackDraggedFromTheHistoryJoinsThePlaylist()
        {
            Tracks.Reset();
            Song a = Tracks.Add("Mayim Mayim", 30);
            frmMain f = MainWindow.Start();
            try
            {
                // A track played from the library is in the history with no playlist row; the drop copies it.
                IK_GridManagersHelper.AddSong(f.iGridHistoryAll, new PlayListSong(a), false);
                // Moving history row 0 to index 0 of the playlist puts the song both in the grid
                // and in the Default list.
                IK_GridManagersHelper.MoveGridItem(f.iGridHistoryAll, f.iGridHistoryAll.Rows[0], f.iGridPlayList1, true, 0);
                Assert.Equal(new[] { "Mayim Mayim" }, Tracks.Titles(f.iGridPlayList1));
                Assert.Equal(new[] { a.ID }, PlayList.FindByName("Default").GetSongs().Cast<PlayListSong>().Select(p => p.SongObj.ID).ToArray());
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void NextWithAStopAtTheTopMovesTheStopToTheHistory()
        {
            Tracks.Reset();
            Tracks.OnList("Default", Tracks.Add("Hora Medura", 30), Tracks.Add("Mayim Mayim", 30));
            frmMain f = MainWindow.Start();
            try
            {
                iGrid list = f.iGridPlayList1;
                list.Rows[0].Selected = true;
                MainWindow.Call(f, "cmdAddStop1_Click", null, EventArgs.Empty);
                // The stop dragged to the top of the list.
                IK_GridManagersHelper.MoveGridItem(list, list.Rows[1], list, false, 0);
                Assert.Equal(new[] { "STOP", "Hora Medura", "Mayim Mayim" }, Tracks.Titles(list));
                // Next with a stop at the top takes the stop off the list and puts it in the
                // deck's history.
                MainWindow.Call(f, "mnuCmdNext_Click", null, EventArgs.Empty);
                Assert.Equal(new[] { "Hora Medura", "Mayim Mayim" }, Tracks.Titles(list));
                Assert.Equal(new[] { "STOP" }, Tracks.Titles(f.iGridHistoryList1));
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void RandomAddTakesOnlyUnmarkedTracksOfTheLibrary()
        {
            Tracks.Reset();
            Song played = Tracks.Add("Hora Medura", 30), listed = Tracks.Add("Mayim Mayim", 30);
            Tracks.Add("Zemer Atik", 30);
            Tracks.Add("Hava Nagila", 30);
            // One track counts as played now and another is already on the list, so two of the
            // four tracks are left to choose from.
            played.SetLastPlayed(DateTime.Now);
            Tracks.OnList("Default", listed);
            frmMain f = MainWindow.Start();
            using (var random = new frmRandomAdd())
            {
                try
                {
                    random.numCount.Value = 5;
                    // Five are asked for with a seeded Random, but only the two unmarked, unlisted
                    // tracks are added.
                    Assert.Equal(2, random.AddTracks(new Random(1)));
                    // The titles are sorted first, because the random order of the added tracks is
                    // not asserted.
                    Assert.Equal(new[] { "Hava Nagila", "Mayim Mayim", "Zemer Atik" }, Tracks.Titles(f.iGridPlayList1).OrderBy(t => t).ToArray());
                }
                finally
                {
                    MainWindow.Stop(f);
                }
            }
        }
    }
}
