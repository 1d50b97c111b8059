// AMPS4's decks behind the licence check (MainWindow), on the audio engine stand-in.
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    public class PlayerTests
    {
        private static void Menu(frmMain f, string handler)
        {
            MainWindow.Call(f, handler, null, EventArgs.Empty);
        }

        [Fact]
        public void PlayReachesPlayDoneAndAdvancesToTheNext()
        {
            Tracks.Reset();
            Song hora = Tracks.Add("Hora Medura", 2);
            Song mayim = Tracks.Add("Mayim Mayim", 30);
            Tracks.OnList("Default", hora, mayim);
            frmMain f = MainWindow.Start();
            try
            {
                SongPlayObject deck = Publics.SongPlaying[1];
                Menu(f, "mnuCmdPlay_Click");
                Assert.Equal(SongPlayState.Playing, deck.State);
                Assert.Equal(hora.ID, deck.mSong.ID);

                // Auto play: at its end the song goes to the deck's history and the next one plays.
                MainWindow.Until(() => deck.mSong != null && deck.mSong.ID == mayim.ID && deck.State == SongPlayState.Playing);
                Assert.Equal(new[] { "Hora Medura" }, Tracks.Titles(f.iGridHistoryList1));
                Assert.Equal(new[] { "Mayim Mayim" }, Tracks.Titles(f.iGridPlayList1));
                BackgroundWriter.Flush();
                Assert.Equal(1, PooledConnection.ExecuteInteger("select count(*) from History where SongID=" + hora.ID));

                // Commands > Play/Pause pauses and resumes; Stop stops.
                Menu(f, "mnuCmdPlayPause_Click");
                Assert.Equal(SongPlayState.Paused, deck.State);
                Menu(f, "mnuCmdPlayPause_Click");
                Assert.Equal(SongPlayState.Playing, deck.State);
                Menu(f, "mnuCmdStop_Click");
                Assert.NotEqual(SongPlayState.Playing, deck.State);
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void PreviewPlaysTheLibrarysTrackAndASecondPressStopsIt()
        {
            Tracks.Reset();
            Song zemer = Tracks.Add("Zemer Atik", 30);
            frmMain f = MainWindow.Start();
            try
            {
                f.iGridLibrary.SetCurRow(0);
                Menu(f, "cmdPreviewPlay_Click");
                SongPlayObject preview = Publics.SongPlaying[0];
                Assert.Equal(SongPlayState.Playing, preview.State);
                Assert.Equal(zemer.ID, preview.mSong.ID);
                Assert.True(modCommon.fAudio.Visible);
                Assert.Equal("Zemer Atik", modCommon.fAudio.Text);
                Menu(f, "cmdPreviewPlay_Click");
                Assert.NotEqual(SongPlayState.Playing, preview.State);
                Assert.False(modCommon.fAudio.Visible);
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void AutoPreviewPlaysTheRowMovedToButNotWhenShiftSelectsASecondRow()
        {
            Tracks.Reset();
            Tracks.Add("Debka Gilboa", 30);
            Tracks.Add("Hora Medura", 30);
            frmMain f = MainWindow.Start();
            try
            {
                f.btnTrackMngr.PerformClick();
                f.chkAutoPreview.Checked = true;
                iGrid grid = f.iGridLibrary;
                grid.SetCurRow(0);
                SongPlayObject preview = Publics.SongPlaying[0];
                Key(grid, Keys.Down);
                Song second = (Song)grid.Rows[1].Cells["SongObj"].Value;
                Assert.Same(second, preview.mSong);
                Key(grid, Keys.Up | Keys.Shift);
                Assert.Equal(2, grid.SelectedRows.Count);
                Assert.Same(second, preview.mSong);
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        private static void Key(Control c, Keys key)
        {
            typeof(Control).GetMethod("OnKeyDown", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { new KeyEventArgs(key) });
        }

        /// <summary>
        /// The fader's curves (box units, 12 a second) give the decks' fades, and a deck hands over
        /// to the next song when its time left reaches the overlap: only in auto play, and only when
        /// a song (not a stop, not the end of a list that does not loop) follows.
        /// </summary>
        [Fact]
        public void CrossfadeStartsTheNextSongAtTheOverlapWhenASongFollows()
        {
            Tracks.Reset();
            Song a = Tracks.Add("Debka Gilboa", 8);
            Song b = Tracks.Add("Tzadik Katamar", 30);
            Tracks.OnList("Default", a, b);
            frmMain f = MainWindow.Start();
            try
            {
                // The next song starts 3 s before the end (RedB - BlueA = 36 units); the playing one
                // fades out over 2 s after 1 s, the next one fades in over 1 s.
                MainWindow.Set(f, "iFadeRedA", 60);
                MainWindow.Set(f, "iFadeRedB", 84);
                MainWindow.Set(f, "iFadeBlueA", 48);
                MainWindow.Set(f, "iFadeBlueB", 60);
                MainWindow.Call(f, "CalcFader");
                SongPlayObject deck = Publics.SongPlaying[1];
                Assert.Equal(new[] { 3, 2000, 1000, 1000 }, new[] { deck.FadeOverlap, deck.FadeOutDuration, deck.FadeInDuration, deck.FadeDelayStart });

                Assert.True((bool)MainWindow.Call(f, "NextSongWillStart", 1));
                f.iGridPlayList1.Rows[0].Selected = true;
                IK_GridManagersHelper.AddStopToPlaylist(f.iGridPlayList1);
                Assert.Equal(new[] { "Debka Gilboa", "STOP", "Tzadik Katamar" }, Tracks.Titles(f.iGridPlayList1));
                MainWindow.Call(f, "DoPlaySong", 1);
                Assert.False((bool)MainWindow.Call(f, "NextSongWillStart", 1));
                f.iGridPlayList1.PerformAction(iGActions.ClearSelection);
                f.iGridPlayList1.Rows[1].Selected = true;
                MainWindow.Call(f, "DoTrashPlaylist", f.iGridPlayList1);
                Assert.True((bool)MainWindow.Call(f, "NextSongWillStart", 1));

                // Handed over at 3 s left, well before the first song's own end.
                var clock = System.Diagnostics.Stopwatch.StartNew();
                MainWindow.Until(() => deck.mSong.ID == b.ID && deck.State == SongPlayState.Playing);
                Assert.InRange(clock.ElapsedMilliseconds, 3500, 7000);
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }
    }
}
