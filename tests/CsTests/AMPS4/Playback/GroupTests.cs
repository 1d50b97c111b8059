// AMPS4's groups and their marks behind the licence check (MainWindow).
using System;
using System.Linq;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    public class GroupTests
    {
        private static void SwitchTo(frmMain f, string group)
        {
            var item = f.mnuGroups.DropDownItems.Cast<ToolStripItem>().First(i => i.Text == group);
            MainWindow.Call(f, "mnuGroups_DropDownItemClicked", f.mnuGroups, new ToolStripItemClickedEventArgs(item));
            MainWindow.Until(() => !f.library.Loading && f.iGridLibrary.Enabled);
        }

        [Fact]
        public void GroupSwitchShowsThatGroupsValuesAndRequestList()
        {
            Tracks.Reset();
            Song hora = Tracks.Add("Hora Medura", 30), mayim = Tracks.Add("Mayim Mayim", 30);
            PooledConnection.ExecuteUpdates("insert into Groups (Name, Active, zOrder) values ('Seniors', 0, 2)",
                "insert into SongGroup (SongID, GroupID, SpeedAdjustment) select ID, 2, 5 from Songs where ID=" + hora.ID);
            Tracks.OnList("group-1-requests", mayim);
            AppState.iniAMPS4.SaveSetting("Options", "AutoLoadRequestListsPerGroup", "1");
            frmMain f = MainWindow.Start();
            try
            {
                // A second group is switched on (the start asks for the group when several are on).
                Group.GetByName("Seniors").SetColumn("Active", "1");
                MainWindow.Call(f, "PrepareGroups");
                MainWindow.Until(() => Tracks.Titles(f.iGridRequestList1).Length == 1);
                Func<string> speed = () => Convert.ToString(f.library.FindGridRowByID(hora.ID).Cells["#11"].Value);
                Assert.Equal("0", speed());

                SwitchTo(f, "Seniors");
                Assert.Equal(2, AppState.GroupID);
                Assert.Equal("+5", speed());
                Assert.Empty(Tracks.Titles(f.iGridRequestList1));

                SwitchTo(f, "Default");
                Assert.Equal("0", speed());
                Assert.Equal(new[] { "Mayim Mayim" }, Tracks.Titles(f.iGridRequestList1));
            }
            finally
            {
                AppState.iniAMPS4.SaveSetting("Options", "AutoLoadRequestListsPerGroup", "0");
                MainWindow.Stop(f);
                // One group again: a later start with two asks which to use (a modal window).
                Tracks.Reset();
            }
        }

        /// <summary>
        /// A song played in the last 24 hours is red (automatic clearing); Clear Red Marks clears
        /// them, later plays mark again, and with manual clearing the clear is kept for the next start.
        /// </summary>
        [Fact]
        public void RedMarksAreClearedAndPlaysShowOnTheCalendar()
        {
            Tracks.Reset();
            Song today = Tracks.Add("Hora Medura", 30), before = Tracks.Add("Zemer Atik", 30);
            today.SetLastPlayed(DateTime.Now.AddMinutes(-5), false, true);
            DateTime played = DateTime.Now.AddDays(-3);
            before.SetLastPlayed(played, false, true);
            BackgroundWriter.Flush();
            frmMain f = MainWindow.Start();
            try
            {
                Song shown = f.library.FindSongByID(today.ID);
                Assert.Equal(CellColor.Red, shown.Color);
                Assert.Equal(CellColor.Normal, f.library.FindSongByID(before.ID).Color);

                MainWindow.Call(f, "mnuFileRedClear_Click", null, EventArgs.Empty);
                Assert.Equal(CellColor.Normal, shown.Color);
                shown.SetLastPlayed(DateTime.Now.AddSeconds(1));
                Assert.Equal(CellColor.Red, shown.Color);

                long cleared = AppState.lRedMarkTicks;
                AppState.iniAMPS4.SaveSetting("Display", "RedMarks", "Manual");
                MainWindow.Call(f, "PrepareDateRules");
                Assert.InRange(AppState.lRedMarkTicks, cleared - TimeSpan.TicksPerMillisecond, cleared + TimeSpan.TicksPerMillisecond);

                // The track shown marks its play of three days ago on the calendar; the map lists it.
                f.iGridLibrary.SetCurRow(f.library.FindGridRowByID(before.ID).Index);
                modCalendar.CalSquare day = modCalendar.PlotDate((int)(modCommon.dtToday.Date - played.Date).TotalDays);
                iGrid calendar = (iGrid)MainWindow.Get(f, "igridCalendar");
                Assert.Equal(Publics.cMarkRed, calendar.Cells[day.Row, day.Col].Style.BackColor);
                Assert.Equal(played.ToString("g"), modCalendar.CalHistory[day.Col, day.Row]);
                Assert.Equal(new[] { played.ToString("g") }, frmHistory.Plays(before.HistoryString).Select(p => p.ToString("g")).ToArray());
            }
            finally
            {
                AppState.iniAMPS4.SaveSetting("Display", "RedMarks", "Auto");
                MainWindow.Stop(f);
            }
        }

        /// <summary>41 days back lies before the calendar's first day unless today is a Saturday.</summary>
        [Fact]
        public void APlayBeforeTheCalendarsFirstDayLeavesTheDayInitialsUnmarked()
        {
            Tracks.Reset();
            Song old = Tracks.Add("Zemer Atik", 30);
            old.SetLastPlayed(DateTime.Now.AddDays(-41), false, true);
            BackgroundWriter.Flush();
            frmMain f = MainWindow.Start();
            try
            {
                f.iGridLibrary.SetCurRow(f.library.FindGridRowByID(old.ID).Index);
                iGrid calendar = (iGrid)MainWindow.Get(f, "igridCalendar");
                Assert.DoesNotContain(Publics.cMarkRed, Enumerable.Range(0, 7).Select(c => calendar.Cells[0, c].Style.BackColor));
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }
    }
}
