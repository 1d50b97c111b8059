// The Duplicate Finder (Tools > Duplicate Finder, clicked), behind the licence check.
using System;
using System.Data.OleDb;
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
    /// <summary>
    /// Each test makes its own tracks, starts the main window, drives the Duplicate Finder through
    /// ShowDuplicates' timer, and checks the database and grid afterwards.
    /// </summary>
    public class DuplicatesTests
    {
        /// <summary>
        /// Records one play per day going back from yesterday, so 2 plays fall 1 and 2 days ago.
        /// </summary>
        private static Song Track(string file, string title, int plays)
        {
            Song s = AmpsDb.NewSong(file);
            s.SetField(FieldKeyValue.Title, title);
            for (int i = 0; i < plays; i++)
                s.SetLastPlayed(DateTime.Now.AddDays(-1 - i), false, true);
            return s;
        }

        private static int Count(string sql)
        {
            // Queued writes are flushed first so that the query sees what the window and the test
            // wrote.
            BackgroundWriter.Flush();
            return PooledConnection.ExecuteInteger(sql);
        }

        /// <summary>
        /// Searches nested controls depth-first and returns the first control of type T with that
        /// text, or null.
        /// </summary>
        private static T Find<T>(Control parent, string text) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                if (c is T && c.Text == text)
                    return (T)c;
                T inner = Find<T>(c, text);
                if (inner != null)
                    return inner;
            }
            return null;
        }

        /// <summary>Clicks once the timer's tick is over: a tick that opens a modal window stops the timer until it closes.</summary>
        private static void Click(Button b)
        {
            b.BeginInvoke((Action)b.PerformClick);
        }

        /// <summary>Opens the Duplicate Finder from the menu and runs the step on a timer's ticks until it returns true; a
        /// step that throws closes the modal window and fails the test.</summary>
        private static void ShowDuplicates(frmMain f, Func<bool> step)
        {
            // A failure inside a tick is kept here and rethrown after PerformClick has returned;
            // ExceptionDispatchInfo keeps its original stack trace.
            Exception failure = null;
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    try
                    {
                        // The step runs on every tick until it returns true; returning false
                        // leaves the timer running to try again 50 ms later.
                        if (step())
                            timer.Stop();
                    }
                    catch (Exception ex)
                    {
                        failure = ex;
                        timer.Stop();
                        // Closing the top modal form lets the blocked PerformClick return, so the
                        // kept exception can be thrown.
                        Application.OpenForms.OfType<Form>().LastOrDefault(x => x.Modal)?.Close();
                    }
                };
                timer.Start();
                f.mnuToolsDuplicates.PerformClick();
            }
            if (failure != null)
                ExceptionDispatchInfo.Capture(failure).Throw();
        }


        [Fact]
        public void TwoDuplicatesMergeIntoOneThatKeepsTheirHistory()
        {
            Tracks.Reset();
            // Worked case: "hora" with 2 plays and "hora (1)" with 1 share a title and merge. The
            // merged track should then have 3 History rows and TotalPlays 3, and "hora (1)" should
            // be gone from Songs and the grid. "debka" keeps its single play.
            Song often = Track("hora", "Hora Medura", 2);
            Song once = Track("hora (1)", "Hora Medura", 1);
            Song other = Track("debka", "Debka Dalia", 1);
            BackgroundWriter.Flush();

            frmMain f = MainWindow.Start();
            int step = 0;
            bool confirmed = false, reported = false;
            try
            {
                // Removing tracks needs the Track Manager mode.
                MainWindow.Call(f, "DoSetModeUtility");
                ShowDuplicates(f, () =>
                {
                    frmFancyMsgBox box = Application.OpenForms.OfType<frmFancyMsgBox>().FirstOrDefault();
                    frmDuplicates dlg = Application.OpenForms.OfType<frmDuplicates>().FirstOrDefault();
                    if (box != null)
                    {
                        // A box clicked on an earlier tick can still be open while its queued
                        // click waits; the Tag marks it so it is not clicked twice.
                        if ("answered".Equals(box.Tag))
                            return false;
                        box.Tag = "answered";
                        // The confirmation, then the report; any other box is a refusal.
                        Button yes = Find<Button>(box, "Yes");
                        // Before confirmation, a box without Yes counts as a refusal and fails
                        // with its texts. After confirmation, a box without Yes is the report and
                        // gets OK.
                        if (yes == null && !confirmed)
                            throw new InvalidOperationException(string.Join(" ", box.Controls[0].Controls.Cast<Control>().Select(c => c.Text)));
                        confirmed = true;
                        reported = yes == null;
                        Click(yes ?? Find<Button>(box, "OK"));
                    }
                    else if (dlg == null)
                        return false;
                    else if (step == 0)
                    {
                        step = 1;
                        Click(Find<Button>(dlg, "Find Duplicates"));
                    }
                    else if (step == 1 && Find<Button>(dlg, "Apply to checked").Enabled)
                    {
                        // The two Hora Medura are the group of the current track; the one played
                        // more is the target, the other is merged into it and removed.
                        step = 2;
                        Click(Find<Button>(dlg, "Apply to checked"));
                    }
                    else if (reported)
                    {
                        dlg.Close();
                        return true;
                    }
                    return false;
                });
                Assert.Equal(0, Count("select count(*) from Songs where ID=" + once.ID));
                Assert.Equal(3, Count("select count(*) from History where SongID=" + often.ID));
                Assert.Equal(3, Count("select TotalPlays from SongGroup where SongID=" + often.ID));
                Assert.Equal(1, Count("select count(*) from History where SongID=" + other.ID));
                Assert.Null(f.library.FindGridRowByID(once.ID));
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void APairMarkedNotDuplicatesUnderAFilterKeepsTheSavedPairOfTheTracksItHides()
        {
            Tracks.Reset();
            Song hora = Track("hora", "Hora Medura", 1);
            Song horaCopy = Track("hora (1)", "Hora Medura", 1);
            Song debka = Track("debka", "Debka Dalia", 1);
            Song debkaCopy = Track("debka (1)", "Debka Dalia", 1);
            BackgroundWriter.Flush();
            // The list beside the library holds the two Debka Dalia from an earlier session.
            string notDup = new OleDbConnectionStringBuilder(PooledConnection.ConnectionString).DataSource + ".notdup";
            File.WriteAllText(notDup, debka.ID + "/" + debkaCopy.ID);

            frmMain f = MainWindow.Start();
            int step = 0;
            try
            {
                // The search shows only the Hora Medura; the Debka Dalia stay in the library.
                f.txtSearch.Text = "hora";
                // Waits until the search worker is idle and exactly the two Hora tracks are
                // visible.
                MainWindow.Until(() => !(bool)MainWindow.Get(f, "bWorkerBusy") && f.iGridLibrary.Rows.Cast<iGRow>().Count(r => r.Visible) == 2);
                ShowDuplicates(f, () =>
                {
                    frmDuplicates dlg = Application.OpenForms.OfType<frmDuplicates>().FirstOrDefault();
                    if (dlg == null)
                        return false;
                    if (step == 0)
                    {
                        step = 1;
                        Click(Find<Button>(dlg, "Find Duplicates"));
                    }
                    else if (step == 1 && Find<Button>(dlg, "Not duplicates").Enabled)
                    {
                        step = 2;
                        Click(Find<Button>(dlg, "Not duplicates"));
                    }
                    else if (step == 2)
                    {
                        dlg.Close();
                        return true;
                    }
                    return false;
                });
                // The file must hold both pairs in ordinal order: the new Hora pair, and the Debka
                // pair that is kept even though the filter hid those tracks.
                Assert.Equal(new[] { hora.ID + "/" + horaCopy.ID, debka.ID + "/" + debkaCopy.ID }.OrderBy(k => k, StringComparer.Ordinal),
                    File.ReadAllLines(notDup));
            }
            finally
            {
                // Removed so that later tests start without these pairs.
                File.Delete(notDup);
                MainWindow.Stop(f);
            }
        }
    }
}
