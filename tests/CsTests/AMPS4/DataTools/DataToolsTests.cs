// AMPS4's data tools, reports and wizards, each run from its menu handler in the main window as
// MainWindow starts it (behind the licence check), with the dialogs answered as a user would.
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AMPS4;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;
using Xunit;
using static CsTests.AMPS4Tests.MainWindow;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Each test builds its own small library, starts the main window, and then works one tool's
    /// windows, either through Run's timer steps or by calling a handler directly. Afterwards it
    /// checks the database, the window's Song objects or its grids, and it stops the window in
    /// finally even when an assertion fails.
    /// </summary>
    public class DataToolsTests
    {
        /// <summary>A fresh library of songs with these titles (files in C:\Music\ for those not marked "gone:").</summary>
        private static Song[] Library(params string[] titles)
        {
            // The tests share one library and the program's globals: a first start on an empty library.
            Tracks.Reset();
            // Every Categories row is deleted, so no category made by an earlier test carries
            // over.
            PooledConnection.ExecuteUpdate("delete from Categories");
            Setting.Set("LastStartVersion", "");
            Directory.CreateDirectory(@"C:\Music");
            var songs = new List<Song>();
            foreach (string t in titles)
            {
                // Files are named by position (dt0, dt1 and so on), so songs[i] always has the
                // file dt{i}.mp3 whatever its title.
                string name = "dt" + songs.Count;
                // The file is deleted first so that a "gone:" song cannot find a file that an
                // earlier test left under the same name.
                File.Delete(@"C:\Music\" + name + ".mp3");
                if (!t.StartsWith("gone:"))
                    File.WriteAllBytes(@"C:\Music\" + name + ".mp3", new byte[64]);
                Song s = AmpsDb.NewSong(name);
                // The "gone:" marker only decides whether there is a file; it is stripped from the
                // title, so "gone:Debka" is titled "Debka".
                s.SetField(FieldKeyValue.Title, t.Replace("gone:", ""));
                songs.Add(s);
            }
            BackgroundWriter.Flush();
            return songs.ToArray();
        }

        /// <summary>
        /// Adds a History row straight to the database. The date goes as an OleDbType.Date
        /// parameter, while the song ID and group are written into the SQL text. Group defaults to
        /// 1; the history cleanup test puts one play in group 2 to show that it is kept.
        /// </summary>
        private static void Played(Song s, DateTime at, int group = 1)
        {
            PooledConnection.ExecuteUpdate("insert into History (SongID, [At], GroupID) values (" + s.ID + ", ?, " + group + ")", at, OleDbType.Date);
        }

        /// <summary>
        /// Looks the song up by ID in the running window's library, so assertions read fields
        /// through that library rather than through the array that Library returned.
        /// </summary>
        private static Song InLibrary(frmMain f, Song s) => f.library.FindSongByID(s.ID);

        /// <summary>Clicks a menu handler's item; each step works the window on top once it shows, in turn. Steps still left
        /// after 20 s fail the test, their windows closed so that the handler returns.</summary>
        private static void Run(frmMain f, string handler, params Func<Form, bool>[] steps)
        {
            // Only the head of the queue is tried on a tick, and it is dropped when it returns
            // true. A step that returns false, such as one waiting for a button to be enabled, is
            // tried again 50 ms later, and later steps wait behind it.
            var left = new Queue<Func<Form, bool>>(steps);
            var clock = System.Diagnostics.Stopwatch.StartNew();
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // The top window is the last visible form in Application.OpenForms other than the
                // main window; with none open, the tick does nothing.
                Form top = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Visible && x != f);
                // Past 20 s, each tick closes one top window instead of running a step, so modal
                // dialogs unwind and the click below can return and let the test fail.
                if (clock.ElapsedMilliseconds > 20000 && top != null)
                    top.Close();
                else if (left.Count > 0 && top != null && left.Peek()(top))
                    left.Dequeue();
            };
            // The timer starts before the click because a handler that shows a modal dialog does
            // not return until the dialog closes. The modal message loop still raises the ticks,
            // and that is how the steps reach the dialogs.
            timer.Start();
            try
            {
                // A click on the handler's menu item (a disabled item does nothing).
                ((ToolStripMenuItem)Get(f, handler.Replace("_Click", ""))).PerformClick();
                // A handler may return with steps still queued, for example after showing a window
                // that does not block, so the test waits here for the rest, up to 20 s.
                Until(() => left.Count == 0, 20000);
            }
            finally
            {
                // Disposing the timer stops its ticks, so these steps cannot act on windows that a
                // later test opens.
                timer.Dispose();
            }
        }

        /// <summary>A step on a window of type T that is done when act says so.</summary>
        private static Func<Form, bool> On<T>(Func<T, bool> act) where T : Form => w => w is T t && act(t);

        /// <summary>Clicks the button of that text after the step returns (a click that opens a dialog must not block the step).</summary>
        private static bool Press(Control root, string text)
        {
            // First throws when no button carries that text. Press always returns true, so it goes
            // last in a step such as x.Enabled && Press(x, ...), which clicks only once the checks
            // before it hold.
            Button b = Buttons(root).First(x => x.Text == text);
            root.BeginInvoke((Action)b.PerformClick);
            return true;
        }

        /// <summary>
        /// Searches depth-first through nested containers, so buttons inside panels are found too;
        /// matches come in control-collection order and First takes the earliest.
        /// </summary>
        private static IEnumerable<Button> Buttons(Control c) =>
            c.Controls.Cast<Control>().SelectMany(x => x is Button b ? new[] { b } : Buttons(x));

        [Fact]
        public void ValidateFindsTheSongWhoseFileIsGone()
        {
            // Only the second song has no file on disk, so validation should mark it alone:
            // MissingFile "1" for it and 0 for the other two.
            Song[] s = Library("Hora", "gone:Debka", "Waltz");
            frmMain f = Start();
            try
            {
                Run(f, "mnuToolsValidate_Click", On<frmDataValidate>(d => Press(d, "OK")));
                Until(() => !f.library.Loading);
                Assert.Equal("1", Convert.ToString(InLibrary(f, s[1]).GetField(FieldKeyValue.MissingFile)));
                Assert.All(new[] { s[0], s[2] }, x => Assert.Equal(0, Conversions.ToInteger(InLibrary(f, x).GetField(FieldKeyValue.MissingFile))));
                // The newest frmNotify2 is taken as the validation report; joining cells 1 and 2
                // of each row must give exactly one row, "Debka File not found".
                frmNotify2 report = Application.OpenForms.OfType<frmNotify2>().Last();
                Assert.Equal(new[] { "Debka File not found" }, report.iGridEvents.Rows.Select(r => r.Cells[1].Value + " " + r.Cells[2].Value).ToArray());
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void TheParamsWizardResetsTheVolumesItFinds()
        {
            Song[] s = Library("Hora", "Debka", "Waltz");
            // Hora at -10 and Waltz at 15 are the two songs the volume page should find; Debka
            // keeps its default.
            s[0].SetField(FieldKeyValue.Volume, "-10");
            s[2].SetField(FieldKeyValue.Volume, "15");
            BackgroundWriter.Flush();
            frmMain f = Start();
            try
            {
                // The reset is pressed only once the button is enabled and the status grid shows
                // both changed songs. The test then waits for the bulk task and the library reload
                // before checking that all three volumes read 0.
                Run(f, "mnuToolsParams_Click",
                    On<frmParamsWizard>(w => Press(w, "Volume adjustments")),
                    On<frmParamsWizVolume>(p => p.cmdResetVolumes.Enabled && p.iGridStatus.Rows.Count == 2 && Press(p, "Reset all to 100%")));
                Until(() => !modTasks.BulkTaskBusy && !f.library.Loading);
                Assert.All(s, x => Assert.Equal(0, Conversions.ToInteger(InLibrary(f, x).GetField(FieldKeyValue.Volume))));
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void TheTitleCleanupWizardCleansTheTitlesThatNeedIt()
        {
            // Expected results: "01 - hora_medura" loses its leading number and its underscore,
            // becoming "hora medura"; "Debka   Gilboa " has its spaces collapsed and trimmed;
            // "Mayim Mayim" is left unchanged.
            Song[] s = Library("01 - hora_medura", "Debka   Gilboa ", "Mayim Mayim");
            frmMain f = Start();
            try
            {
                // Apply is pressed once the preview has enabled it, and the confirmation gets Yes.
                // Close waits for Apply to be disabled again, which the test takes as the changes
                // having been written.
                Run(f, "mnuToolsTTC_Click",
                    On<frmTTCWizard>(w => Press(w, "Preview")),
                    On<frmTTCWizard>(w => w.cmdApply.Enabled && Press(w, "Apply")),
                    On<frmFancyMsgBox>(b => Press(b, "Yes")),
                    On<frmTTCWizard>(w => !w.cmdApply.Enabled && Press(w, "Close")));
                Until(() => !f.library.Loading);
                Assert.Equal(new[] { "hora medura", "Debka Gilboa", "Mayim Mayim" }, s.Select(x => InLibrary(f, x).GetField(FieldKeyValue.Title)).ToArray());
                // The library grid's "#1" cell must show the new title as well, not only the Song
                // object.
                Assert.Equal("Debka Gilboa", f.library.FindGridRowByID(s[1].ID).Cells["#1"].Value);
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void TheHistoryCleanupRemovesTheCurrentGroupsPlaysBeforeTheDate()
        {
            Song[] s = Library("Hora", "Debka");
            // Worked case: group 1 has plays 3 days and 1 day before the cut and one 2 days after
            // it, and group 2 has one 2 days before. The wizard should count 2 plays, remove them,
            // and leave the group 2 play and the later one.
            DateTime cut = DateTime.Today.AddYears(-1);
            Played(s[0], cut.AddDays(-3));
            Played(s[1], cut.AddDays(-1));
            Played(s[1], cut.AddDays(-2), 2);
            Played(s[0], cut.AddDays(2));
            frmMain f = Start();
            try
            {
                Run(f, "mnuToolsPHC_Click",
                    On<frmDateWiz>(w => w.lblCount.Text.StartsWith("2 plays") && Press(w, "Remove")),
                    On<frmFancyMsgBox>(b => Press(b, "Yes")),
                    On<frmDateWiz>(w => w.lblCount.Text.StartsWith("0 plays") && Press(w, "Close")));
                // History over two years around the cut must hold exactly the two surviving plays,
                // in this order.
                Assert.Equal(new[] { cut.AddDays(-2), cut.AddDays(2) },
                    PlayListSong.GetHistory(cut.AddYears(-1), cut.AddYears(1)).Cast<PlayListSong>().Select(p => p.Played).ToArray());
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void TheDataTransformCopiesIntoTheEmptyFieldsOnly()
        {
            // Only Debka has an ID3 title, so the preview should list the two songs whose target
            // is empty, and Apply should copy Title into those two only.
            Song[] s = Library("Hora", "Debka", "Waltz");
            s[1].SetField(FieldKeyValue.ID3Title, "Kept");
            BackgroundWriter.Flush();
            frmMain f = Start();
            try
            {
                Run(f, "mnuToolsDTW_Click",
                    On<frmDTWizard>(w =>
                    {
                        // Items are chosen by their text; FindIndex gives -1 when nothing matches,
                        // which leaves the box with no selection.
                        w.cmbTarget.SelectedIndex = w.cmbTarget.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "id3_Title");
                        w.cmbSource.SelectedIndex = w.cmbSource.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "Title");
                        return Press(w, "Preview");
                    }),
                    On<frmDTWizard>(w => w.iGridPreview.Rows.Count == 2 && Press(w, "Apply")),
                    On<frmFancyMsgBox>(b => Press(b, "Yes")),
                    On<frmDTWizard>(w => !w.cmdApply.Enabled && Press(w, "Close")));
                Until(() => !f.library.Loading);
                Assert.Equal(new[] { "Hora", "Kept", "Waltz" }, s.Select(x => InLibrary(f, x).GetField(FieldKeyValue.ID3Title)).ToArray());
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void TheHistoryReportListsThePlaysInItsRangeAndCopiesThem()
        {
            // Plays 30, 3 and 1 day ago. With the range starting 5 days back, the preview must
            // list Debka and then Hora, leaving out the 30-day-old play.
            Song[] s = Library("Hora", "Debka");
            Played(s[0], DateTime.Now.AddDays(-30));
            Played(s[1], DateTime.Now.AddDays(-3));
            Played(s[0], DateTime.Now.AddDays(-1));
            frmMain f = Start();
            try
            {
                // Called directly instead of through Run, because the handler returns with the
                // report still open.
                Call(f, "mnuToolsPlayHistory_Click", f, EventArgs.Empty);
                frmPlayHistoryReport report = Application.OpenForms.OfType<frmPlayHistoryReport>().Single();
                Until(() => report.Visible);
                report.dtBegin = DateTime.Now.AddDays(-5);
                ((ToolStripButton)Get(report, "btnPreview")).PerformClick();
                var grid = (iGrid)Get(report, "iGridHistory");
                Assert.Equal(new[] { "Debka", "Hora" }, grid.Rows.Select(r => r.Cells["Title"].Value).ToArray());
                // Copying shows a modal box. This timer sets DialogResult to OK on every modal
                // form every 50 ms, which closes the box so that PerformClick can return.
                var answer = new Timer { Interval = 50 };
                answer.Tick += (o, e) => Application.OpenForms.Cast<Form>().Where(x => x.Modal).ToList().ForEach(x => x.DialogResult = DialogResult.OK);
                answer.Start();
                ((ToolStripButton)Get(report, "btnClipboard")).PerformClick();
                answer.Dispose();
                Assert.Equal(2, Clipboard.GetText().Split('\n').Count(l => l.Contains("Debka") || l.Contains("Hora")));
                report.Close();
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void DataOptionsHideAFieldFromTheLibrary()
        {
            Library("Hora");
            frmMain f = Start();
            try
            {
                // The library's "#13" column starts visible; the test treats it as the Volume
                // field's column and hides it below.
                Assert.True(f.iGridLibrary.Cols["#13"].Visible);
                Run(f, "mnuToolsOptions_Click",
                    On<frmToolsOptions>(o =>
                    {
                        iGrid fields = o.iGridUDF;
                        iGRow volume = fields.Rows.First(r => ((Field)r.Tag).Key == FieldKeyValue.Volume);
                        fields.SetCurCell(volume.Index, fields.Cols["LibraryHide"].Index);
                        // F2 on the Volume row's LibraryHide cell goes through the grid's
                        // OnKeyDown, called by name. The step closes the form only once bUDFDirty
                        // shows that the field list changed.
                        Call(fields, "OnKeyDown", new KeyEventArgs(Keys.F2));
                        return o.bUDFDirty && Press(o, "Close");
                    }));
                Until(() => !f.library.Loading);
                Assert.Equal(true, Field.GetByKeyValue("#13").GetColumn("LibraryHide"));
                Assert.False(f.iGridLibrary.Cols["#13"].Visible);
            }
            finally
            {
                // LibraryHide is set back to false even on failure, since the setting stays in the
                // shared database for the tests that follow.
                Field.GetByKeyValue("#13").SetColumn("LibraryHide", false);
                Stop(f);
            }
        }

        [Fact]
        public void TheAnalysisCountsEachTracksPlaysAndFreesItsMenuWhenClosed()
        {
            Song[] s = Library("Hora", "Debka", "Waltz");
            // Worked counts: Hora's plays 400 days and 2 days ago give 2 plays, 1 under Month and
            // 1 under Year; Debka's play 60 days ago gives 1, 0, 1. Waltz has no plays and gets no
            // row.
            Played(s[0], DateTime.Now.AddDays(-400));
            Played(s[0], DateTime.Now.AddDays(-2));
            Played(s[1], DateTime.Now.AddDays(-60));
            frmMain f = Start();
            try
            {
                Call(f, "mnuToolsAnalytics_Click", f, EventArgs.Empty);
                frmAnalyticsNew a = Application.OpenForms.OfType<frmAnalyticsNew>().Single();
                // The menu item stays disabled while the analysis window is open; closing the
                // window re-enables it and clears bAnalysisBusy.
                Assert.False(f.mnuToolsAnalytics.Enabled);
                Assert.Equal(new[] { "Debka 1 0 1", "Hora 2 1 1" },
                    a.iGridAnalytics.Rows.Select(r => r.Cells["Title"].Value + " " + r.Cells["Plays"].Value + " " + r.Cells["Month"].Value + " " + r.Cells["Year"].Value).OrderBy(x => x).ToArray());
                a.Close();
                Assert.True(f.mnuToolsAnalytics.Enabled && !modCommon.bAnalysisBusy);
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void TheVmmTitleEditorSuggestsTheEmptyNamesAndTheCatalogLeavesOutTheHiddenTracks()
        {
            // Only Debka has a display name. Suggesting empty names should give "Hora" from "Hora
            // - Mix (2)" and "Waltz" from Waltz, and keep "Debka Gilboa".
            Song[] s = Library("Hora - Mix (2)", "Debka", "Waltz");
            s[1].SetField(FieldKeyValue.vmm_Display, "Debka Gilboa");
            BackgroundWriter.Flush();
            frmMain f = Start();
            try
            {
                Run(f, "mnuToolsVMMTitles_Click",
                    On<frmVMMTitles>(w => w.iGridTitles.Rows.Count == 3 && Press(w, "Suggest empty names")),
                    On<frmVMMTitles>(w => w.iGridTitles.Rows.Any(r => Equals(r.Cells["#38"].Value, "Hora")) && Press(w, "Close")));
                Assert.Equal(new[] { "Hora", "Debka Gilboa", "Waltz" }, s.Select(x => InLibrary(f, x).GetField(FieldKeyValue.vmm_Display)).ToArray());
                // A display name of "-" should keep Waltz out of the catalog, which lists the
                // other two by their titles rather than their display names.
                InLibrary(f, s[2]).SetField(FieldKeyValue.vmm_Display, "-");
                Run(f, "mnuToolsVMMCatalog_Click",
                    On<frmVMMCatalog>(c => c.bReady && c.iGridCatalog.Rows.Select(r => (string)r.Cells["Title"].Value).OrderBy(x => x).SequenceEqual(new[] { "Debka", "Hora - Mix (2)" }) && Press(c, "Close")));
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void RefreshReloadsTheLibraryFromTheDatabase()
        {
            Library("Hora");
            frmMain f = Start();
            try
            {
                // A track another program put in the library database.
                PooledConnection.ExecuteUpdates("insert into Songs (ID, FilePath, FileName, FileExt, TypeID) values (99, 'C:\\Music\\', 'dt9', 'mp3', 1)",
                    "insert into FieldData (FieldID, SongID, Data) values (1, 99, 'Added')");
                // The rows were written behind the window's back, so its grid still shows one
                // track until Refresh reloads it.
                Assert.Equal(1, f.iGridLibrary.Rows.Count);
                Call(f, "mnuToolsRefresh_Click", f, EventArgs.Empty);
                Until(() => !f.library.Loading && f.iGridLibrary.Rows.Count == 2);
            }
            finally
            {
                Stop(f);
            }
        }

        [Fact]
        public void PrintPreviewsTheChosenList()
        {
            Library("Hora", "Debka");
            frmMain f = Start();
            try
            {
                // Preview is pressed once the form reports the library grid as chosen. The preview
                // window is matched by its caption and closed once its first control holds one
                // child, and then the print form is closed.
                Run(f, "mnuFilePrint_Click",
                    On<frmPrint>(p => { p.rbLibrary.Checked = true; return p.Chosen == f.iGridLibrary && Press(p, "Preview"); }),
                    w => w.Text == "Print preview" && w.Controls[0].Controls.Count == 1 && Close(w),
                    On<frmPrint>(p => Press(p, "Close")));
            }
            finally
            {
                Stop(f);
            }
        }

        private static bool Close(Form w)
        {
            // Closed through BeginInvoke for the same reason that Press clicks that way: the step
            // returns first.
            w.BeginInvoke((Action)w.Close);
            return true;
        }
    }
}
