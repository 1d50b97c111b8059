// AMPS4's start (AppMain.Main): its two checks, each of which starts a tool and ends the program, and,
// behind the licence check, the main window with its library (see MainWindow). tests/run preloads the
// Windows-paths stand-in, so C:\ is $WINDRIVES/c/.
using System;
using System.Data.OleDb;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    public class StartTests
    {
        /// <summary>The suite's bin/, where the programs are installed side by side (AMPS4 starts the others from its folder).</summary>
        internal static string Bin
        {
            get
            {
                string root = AppDomain.CurrentDomain.BaseDirectory;
                while (!File.Exists(Path.Combine(root, "Suite.slnx")))
                    root = Path.GetDirectoryName(root.TrimEnd('/'));
                return Path.Combine(root, "bin");
            }
        }

        /// <summary>Runs AMPS4.exe to its end and gives the IDs of the programs it started, by name.</summary>
        private static int[] RunUntilItStarts(string tool)
        {
            var before = Processes(tool);
            var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, "AMPS4.exe") + "\"") { UseShellExecute = false, RedirectStandardError = true };
            var errors = new System.Text.StringBuilder();
            using (Process p = Process.Start(psi))
            {
                // Read as it comes: the started tool inherits the stream and keeps it open.
                p.ErrorDataReceived += (s, e) => errors.AppendLine(e.Data);
                p.BeginErrorReadLine();
                Assert.True(p.WaitForExit(60000), "AMPS4 did not end");
                Assert.True(p.ExitCode == 0, errors.ToString());
            }
            for (int i = 0; i < 100; i++)
            {
                int[] started = Processes(tool).Except(before).ToArray();
                if (started.Length != 0)
                    return started;
                Thread.Sleep(100);
            }
            return new int[0];
        }

        /// <summary>The processes running the program from this suite's bin/ with this run's drives (Mono runs an
        /// .exe as "mono ... /path/name.exe"; other runs of the suite on the machine are left alone).</summary>
        private static int[] Processes(string exe)
        {
            string path = Path.Combine(Bin, exe);
            string windrives = Environment.GetEnvironmentVariable("WINDRIVES");
            string drives = windrives == null ? "" : "WINDRIVES=" + windrives + "\0";
            return Directory.GetDirectories("/proc").Select(d => Path.GetFileName(d)).Where(n => n.All(char.IsDigit))
                .Where(n =>
                {
                    try
                    {
                        return File.ReadAllText("/proc/" + n + "/cmdline").Contains(path)
                            && File.ReadAllText("/proc/" + n + "/environ").Contains(drives);
                    }
                    catch (Exception) { return false; }
                }).Select(int.Parse).ToArray();
        }

        private static void Kill(int[] pids)
        {
            foreach (int pid in pids)
                try { Process.GetProcessById(pid).Kill(); } catch (Exception) { }
        }

        [Fact]
        public void WithoutARegistrationTheStartRunsTheKeyProgramAndEnds()
        {
            File.Delete(@"C:\AMPS_47\Registration.txt");
            int[] welrivel = RunUntilItStarts("welrivel.exe");
            Assert.NotEmpty(welrivel);
            Kill(welrivel);
        }

        [Fact]
        public void WithoutTheLibraryDatabaseTheStartRunsTheDatabaseManagerAndEnds()
        {
            const string Settings = @"C:\AMPS\xml\SettingsLibrary.xml";
            byte[] settings = File.Exists(Settings) ? File.ReadAllBytes(Settings) : null;
            Directory.CreateDirectory(@"C:\AMPS_47");
            Directory.CreateDirectory(@"C:\AMPS\xml");
            File.WriteAllText(@"C:\AMPS_47\Registration.txt", "Name=Test\r\n");
            try
            {
                // The settings name a library that is not there.
                var library = new HeadStart.XMLINI(@"C:\AMPS\xml\SettingsLibrary.xml");
                library.SaveSetting("General", "Database", "NoSuchLibrary");
                library.Commit();
                int[] dbmngr = RunUntilItStarts("dbmngr.exe");
                Assert.NotEmpty(dbmngr);
                Kill(dbmngr);
            }
            finally
            {
                File.Delete(@"C:\AMPS_47\Registration.txt");
                if (settings == null)
                    File.Delete(Settings);
                else
                    File.WriteAllBytes(Settings, settings);
            }
        }

        [Fact]
        public void TheMainWindowShowsTheLibraryAndThePlaylists()
        {
            AmpsDb.Open();
            BackgroundWriter.Flush();
            // The tests share one library (AmpsDb): this one starts it with no songs, as a first start would (no
            // LastStartVersion, so no migration; set through Setting, whose cache other tests filled).
            PooledConnection.ExecuteUpdates("delete from PlayListSongs", "delete from FieldData", "delete from MemoData", "delete from SongGroup", "delete from History", "delete from Songs");
            Setting.Set("LastStartVersion", "");
            Song hora = AmpsDb.NewSong("hora");
            Song debka = AmpsDb.NewSong("debka");
            Song waltz = AmpsDb.NewSong("waltz");
            hora.SetField(FieldKeyValue.Title, "Hora Medura");
            debka.SetField(FieldKeyValue.Title, "Debka Gilboa");
            waltz.SetField(FieldKeyValue.Title, "Tsadik Katamar");
            PlayList first = PlayList.GetOrCreate("Default");
            PlayListSong.MakeNew(first, waltz);
            PlayListSong.MakeNew(first, hora);
            PlayListSong.MakeNew(PlayList.GetOrCreate("Default2"), debka);
            BackgroundWriter.Flush();

            frmMain f = MainWindow.Start();
            try
            {
                Assert.True(f.Visible);
                Assert.Equal(1.0, f.Opacity);
                iGrid library = f.iGridLibrary;
                Assert.Equal(3, library.Rows.Count);
                Assert.Equal(new[] { "Debka Gilboa", "Hora Medura", "Tsadik Katamar" },
                    library.Rows.Cast<iGRow>().Select(r => (string)r.Cells["#1"].Value).OrderBy(t => t).ToArray());
                Assert.Equal(new[] { waltz.ID, hora.ID }, SongIds(f.iGridPlayList1));
                Assert.Equal(new[] { debka.ID }, SongIds(f.iGridPlayList2));
                Assert.Equal("3 tracks displayed", f.lblStatus.Text);
            }
            finally
            {
                MainWindow.Stop(f);
            }
        }

        /// <summary>
        /// File > Exit after a session that wrote to the library (a play, a title edited in the library grid) saves the
        /// library's fast-load cache, and the next start reads the library from it; after a change that another program
        /// makes to the library once the cache is saved, the next start reads the database. Each start runs in a process of its
        /// own (File > Exit ends it): this test again, on drives of its own, in the runner's first application domain, so
        /// that the process ends as the program's does (Mono closes the open connections at its end).
        /// </summary>
        [Fact]
        public void AfterFileExitTheNextStartReadsTheLibraryFromTheCache()
        {
            string phase = Environment.GetEnvironmentVariable("AMPS4_TEST_PHASE");
            if (phase == "exit")
            {
                Tracks.Reset();
                Tracks.OnList("Default", Tracks.Add("Cached", 2));
                frmMain f = MainWindow.Start();
                SongPlayObject deck = Publics.SongPlaying[1];
                MainWindow.Call(f, "mnuCmdPlay_Click", null, EventArgs.Empty);
                MainWindow.Until(() => f.iGridHistoryList1.Rows.Count == 1 && deck.State != SongPlayState.Playing);
                MainWindow.Call(f, "DoSetModeUtility");
                f.iGridLibrary.SetCurCell(0, f.iGridLibrary.Cols["#1"].Index);
                MethodInfo keyDown = typeof(Control).GetMethod("OnKeyDown", BindingFlags.Instance | BindingFlags.NonPublic);
                keyDown.Invoke(f.iGridLibrary, new object[] { new KeyEventArgs(Keys.F2) });
                TextBox editor = f.iGridLibrary.Controls.OfType<TextBox>().Single();
                editor.Text = "Cached Edit";
                keyDown.Invoke(editor, new object[] { new KeyEventArgs(Keys.Enter) });
                // File > Exit, answered Yes.
                var answer = new System.Windows.Forms.Timer { Interval = 200 };
                answer.Tick += (o, e) => Application.OpenForms.OfType<frmExitPrompt>().ToList().ForEach(x => x.DialogResult = DialogResult.Yes);
                answer.Start();
                f.mnuFileExit.PerformClick();
            }
            else if (phase != null)
            {
                frmMain f = MainWindow.Start();
                // A load from the cache runs its follow-up at once; a read of the database waits 150 ms.
                Assert.Equal(phase == "cache" ? 1 : 150, f.tmrLoadDelay.Interval);
                Assert.Equal("Cached Edit", ((Song)f.iGridLibrary.Rows[0].Cells["SongObj"].Value).Title);
                MainWindow.Stop(f);
            }
            else
            {
                string drives = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
                try
                {
                    foreach (string step in new[] { "exit", "cache", "exit", "changed", "database" })
                    {
                        if (step == "changed")
                        {
                            using (var cn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path.Combine(drives, "d/AmpsTests/database/4/CsTests.mdb")))
                            {
                                cn.Open();
                                new OleDbCommand("delete from History", cn).ExecuteNonQuery();
                            }
                            continue;
                        }
                        Alone(typeof(StartTests).FullName + "." + nameof(AfterFileExitTheNextStartReadsTheLibraryFromTheCache), step, drives);
                        if (step == "exit")
                            Assert.True(File.Exists(Path.Combine(drives, "d/AmpsTests/xml/cache/CsTests.songs.clean")), "no clean cache");
                    }
                }
                finally
                {
                    Directory.Delete(drives, true);
                }
            }
        }

        /// <summary>
        /// Runs a test of this assembly in a runner process of its own, on these drives and with AMPS4_TEST_PHASE set to
        /// the phase, in the runner's first application domain (so that the process ends as the program's does); fails
        /// when the test fails or does not end (a window that waits for ever).
        /// </summary>
        internal static void Alone(string test, string phase, string drives)
        {
            var psi = new ProcessStartInfo("mono", string.Join(" ", new[] { Environment.GetCommandLineArgs()[0],
                typeof(StartTests).Assembly.Location, "-noshadow", "-appdomains", "denied", "-method", test }
                .Select(a => "\"" + a + "\""))) { UseShellExecute = false, RedirectStandardOutput = true };
            psi.EnvironmentVariables["WINDRIVES"] = drives;
            psi.EnvironmentVariables["AMPS4_TEST_PHASE"] = phase;
            var output = new System.Text.StringBuilder();
            using (Process p = Process.Start(psi))
            {
                p.OutputDataReceived += (s, e) => { lock (output) output.AppendLine(e.Data); };
                p.BeginOutputReadLine();
                bool ended = p.WaitForExit(120000);
                if (!ended)
                {
                    p.Kill();
                    p.WaitForExit(10000);
                }
                lock (output)
                    Assert.True(ended && p.ExitCode == 0, phase + (ended ? ": " : " did not end: ") + output);
            }
        }

        private static int[] SongIds(iGrid list)
        {
            return list.Rows.Cast<iGRow>().Select(r => ((PlayListSong)r.Cells["SongObj"].Value).SongObj.ID).ToArray();
        }
    }
}
