// AMPS4's AudioBox.Live, VMM signal and Mini FX behind the licence check (MainWindow). LiveAgent
// is another program: two tests run its stand-in (one starts it, the window's start starts it in the
// other), the others speak its side of the message slot (MmfChannel) and write its event files themselves.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Tests AMPS4's live features by starting the main window and driving it as a user or
    /// LiveAgent would. Each test puts tracks, files under the fixed C: paths and the modCommon
    /// live statics in place, starts the window, acts, waits with MainWindow.Until, and restores
    /// the statics, often the saved settings too, in a finally block before stopping the window.
    /// The statics and the saved settings are shared by every test in the process, and so are the
    /// folders under the constants. A test therefore deletes the folder it checks before it runs
    /// and saves live as off once it is done. Where a start must restore a session,
    /// frmLive.SaveSettings runs before Start, and Live is then reset so that only the saved copy
    /// carries the state over.
    /// </summary>
    public class LiveTests
    {
        /// <summary>
        /// The session number every test works in; Events and History end in it, and Relay ends in
        /// it plus "-7", the magic Live gives any non-zero session (Live(654321, …) leads to the
        /// folder 654321-7).
        /// </summary>
        private const int Session = 654321;
        private const string Events = @"C:\ProgramData\Audio Box\LiveAgent\Events\654321";
        private const string History = @"C:\AMPS\live\session\654321";
        private const string Relay = @"C:\ProgramData\Audio Box\LiveAgent\Relay\654321-7";

        /// <summary>
        /// Puts the live statics straight into a known state. Session 0 gets magic 0 and any other
        /// session gets 7. On-air, publisher and broadcast are always cleared, so a test that needs
        /// them sets them after this call. A call with (0, false) is the reset that every finally
        /// block uses.
        /// </summary>
        private static void Live(int session, bool subscriber)
        {
            modCommon.PrepareLiveDataFolder();
            modCommon.liveSession = session;
            modCommon.liveMagic = session == 0 ? 0 : 7;
            modCommon.bLiveSubscriber = subscriber;
            modCommon.bLiveOnAir = modCommon.bLivePublisher = modCommon.bLiveBroadcast = false;
        }

        /// <summary>The start's window once the library is in (the live session is restored then).</summary>
        private static frmMain Start()
        {
            // MainWindow.Start alone can return before the live session is restored, so this waits
            // on the private _liveReady flag before a test reads the live grid.
            frmMain f = MainWindow.Start();
            MainWindow.Until(() => (bool)MainWindow.Get(f, "_liveReady"));
            return f;
        }

        private static string[] LiveNames(frmMain f)
        {
            // The "name" cell of each row in iGridLive, in grid order, is what the tests compare
            // against.
            return ((iGrid)MainWindow.Get(f, "iGridLive")).Rows.Cast<iGRow>().Select(r => Convert.ToString(r.Cells["name"].Value)).ToArray();
        }

        [Fact]
        public void AnEventFromLiveAgentBecomesALiveRowAndAHistoryLine()
        {
            // The one track on the list does not share the event's name, so the event still
            // becomes a live row even though it matches nothing in the library.
            Tracks.Reset();
            Tracks.Add("Hora Medura", 30);
            // The history folder is removed so that the day's file holds only this test's line;
            // Single at the end depends on that.
            if (Directory.Exists(History))
                Directory.Delete(History, true);
            Directory.CreateDirectory(Events);
            // The event file goes in the session's Events folder before the start, under the name
            // ("ev1") that the message at the send names.
            File.WriteAllText(Path.Combine(Events, "ev1.json"),
                "{\"name\":\"Mayim Mayim\",\"type\":\"Circle\",\"trackingId\":\"remote-ev1\",\"idMachine\":\"machineB\",\"Now\":\"" + DateTime.Now.ToString("s") + "\"}");
            frmMain f = Start();
            // The channel is opened under LiveAgent's name for its side of the slot, so the test
            // writes the message the window would otherwise get from LiveAgent.
            var agent = new MmfChannel("LiveAgent_To_AMPS4_MMF");
            try
            {
                // The statics come first, then the switch and the connect, since the switch reads
                // the session in modCommon.
                Live(Session, true);
                f.SwitchLiveSession(Session);
                f.ConnectToLiveAgent();
                // The send must succeed within 2000 ms; the window then reads ev1.json from the
                // Events folder.
                Assert.True(agent.SendMessage("Event: ev1", 2000));
                MainWindow.Until(() => LiveNames(f).Length == 1);
                Assert.Equal(new[] { "Mayim Mayim" }, LiveNames(f));
                // History is written as one .jsonl file per day under the session's folder, named
                // by the date in year-month-day form.
                string day = Path.Combine(History, DateTime.Now.ToString("yyyy-MM-dd") + ".jsonl");
                Assert.Contains("remote-ev1", File.ReadAllLines(day).Single());
            }
            finally
            {
                // The channel is disposed before the statics are reset and the window is stopped.
                agent.Dispose();
                Live(0, false);
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void ARemotePlayOfAKnownTypeShowsUnderItsTypesTabAlsoWhenTheSessionIsReadAgain()
        {
            Tracks.Reset();
            if (Directory.Exists(History))
                Directory.Delete(History, true);
            frmMain f = Start();
            // The live grid's tabs are looked up by field name so that a tab can be picked as a
            // user would.
            var tabs = (Infragistics.Win.UltraWinTabControl.UltraTabStripControl)MainWindow.Get(f, "uTabsLive");
            // Selects the single tab titled "General" (Single throws if there are none or several)
            // and reads the rows it then shows.
            Func<string[]> underGeneral = () =>
            {
                tabs.Tabs.Cast<Infragistics.Win.UltraWinTabControl.UltraTab>().Single(t => t.Text == "General").Selected = true;
                return LiveNames(f);
            };
            try
            {
                Live(Session, true);
                f.SwitchLiveSession(Session);
                // The private match step is called with a General-type payload and its tracking
                // id, as if a remote play had just arrived.
                MainWindow.Call(f, "LiveHistoryMatch", "{\"name\":\"Mayim Mayim\",\"type\":\"General\",\"trackingId\":\"remote-ev2\",\"idMachine\":\"machineB\"}", "remote-ev2");
                Assert.Equal(new[] { "Mayim Mayim" }, underGeneral());
                // Switching to the same session again reads it back from its saved history, and
                // the row must still show under General.
                f.SwitchLiveSession(Session);
                Assert.Equal(new[] { "Mayim Mayim" }, underGeneral());
            }
            finally
            {
                Live(0, false);
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void SwitchingLiveOnConnectsLiveAgentAtOnceAndPublishesTheFirstPlay()
        {
            Tracks.Reset();
            Tracks.OnList("Default", Tracks.Add("Hora Medura", 30));
            // The relay folder is removed so that exactly one file there can only come from this
            // play.
            if (Directory.Exists(Relay))
                Directory.Delete(Relay, true);
            // Live is saved as off so the start does not switch it on; the sessions file then
            // offers one session (654321, magic 7), which combo index 0 picks below.
            Live(0, false);
            frmLive.SaveSettings();
            File.WriteAllText(modCommon.sLiveSessionsFile, "[{\"Session\":" + Session + ",\"Magic\":7}]");
            frmMain f = Start();
            Process agent = null;
            try
            {
                // The menu creates the live window, and the test reaches it through the window's
                // singleton field.
                MainWindow.Call(f, "mnuAudioBoxLive_Click", null, EventArgs.Empty);
                var live = (frmLive)MainWindow.Get(f, "fLiveSingleton");
                // Live is off and no LiveAgent runs while the session is chosen and publishing ticked.
                ((ComboBox)MainWindow.Get(live, "_cmbSession")).SelectedIndex = 0;
                ((CheckBox)MainWindow.Get(live, "_chkPublisher")).Checked = true;
                // Live is switched on while the window's first message to the agent waits unread in its slot.
                // In a new temp folder the slot's file comes with that send (off the window's thread).
                string path = Path.Combine(Path.GetTempPath(), "AMPS4_To_LiveAgent_MMF.mmf");
                // The wait needs the slot file to hold at least 4 bytes, so ReadInt32 cannot run
                // past the end, and its first Int32 to be non-zero, which is how the pending
                // message is detected. FileShare.ReadWrite lets the window keep its own handle on
                // the file open.
                MainWindow.Until(() =>
                {
                    if (!File.Exists(path) || new FileInfo(path).Length < 4)
                        return false;
                    using (var slot = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        return new BinaryReader(slot).ReadInt32() != 0;
                });
                // Live on starts LiveAgent\LiveAgent.exe from the program's folder, which is the test
                // runner's here: the test starts the stand-in in its place, as a start under way.
                MainWindow.Set(f, "_startingLiveAgent", true);
                // Power is switched on only after the message is waiting, so the connect happens
                // with a message already unread.
                live.TogglePower.Checked = true;
                agent = Process.Start(Path.Combine(StartTests.Bin, "LiveAgent", "LiveAgent.exe"));
                MainWindow.Until(() => f.LiveAgentAwake, 30000);
                MainWindow.Call(f, "mnuCmdPlay_Click", null, EventArgs.Empty);
                // Publishing is shown by exactly one file in the relay folder, with up to 30 s to
                // appear.
                MainWindow.Until(() => Directory.Exists(Relay) && Directory.GetFiles(Relay).Length == 1, 30000);
            }
            finally
            {
                if (agent != null && !agent.HasExited)
                    agent.Kill();
                Live(0, false);
                frmLive.SaveSettings();
                MainWindow.Stop(f);
            }
        }

        /// <summary>Mono's command line, whose first item names the program (Application.StartupPath is its folder).</summary>
        [DllImport("__Internal")]
        private static extern int mono_runtime_set_main_args(int argc, string[] argv);

        [Fact]
        public void APlayAtOnceAfterAStartWithLiveOnIsPublished()
        {
            Tracks.Reset();
            Tracks.OnList("Default", Tracks.Add("Hora Medura", 30));
            if (Directory.Exists(Relay))
                Directory.Delete(Relay, true);
            // The last run exited with Live on, publishing in the session.
            Live(Session, false);
            modCommon.bLiveOnAir = modCommon.bLivePublisher = true;
            frmLive.SaveSettings();
            // The statics are reset after saving, so that only the start's reading of the saved
            // settings can switch live back on.
            Live(0, false);
            // The start starts LiveAgent\LiveAgent.exe from the program's folder: the suite's bin/, not the runner's.
            string[] args = Environment.GetCommandLineArgs();
            // A one-item command line naming AMPS4.exe in the suite's bin makes that folder the
            // program's folder for the start.
            mono_runtime_set_main_args(1, new[] { Path.Combine(StartTests.Bin, "AMPS4.exe") });
            // f stays null if Start throws, which the finally block checks.
            frmMain f = null;
            try
            {
                f = Start();
                MainWindow.Call(f, "mnuCmdPlay_Click", null, EventArgs.Empty);
                MainWindow.Until(() => Directory.Exists(Relay) && Directory.GetFiles(Relay).Length == 1, 30000);
            }
            finally
            {
                // The command line is restored first so no later start sees the faked program
                // path.
                mono_runtime_set_main_args(args.Length, args);
                // Live switched off: the window tells the LiveAgent it started to shut down.
                Live(0, false);
                frmLive.SaveSettings();
                if (f != null)
                {
                    // The config is sent only when a window exists, now with live off.
                    f.SendConfigToLiveAgent();
                    MainWindow.Stop(f);
                }
            }
        }

        [Fact]
        public void TheSavedSessionsHistoryIsBackAtTheStartAndGoesWithASwitch()
        {
            Tracks.Reset();
            if (Directory.Exists(History))
                Directory.Delete(History, true);
            // The store is written outside any window, so the history is already on disk before
            // the start.
            var store = new LiveHistoryStore();
            store.SetSession(Session);
            store.AppendEvent(new LiveSongItem { Source = LiveSongSource.Remote, TimeAdded = DateTime.Now, TrackingId = "t1",
                Payload = "{\"name\":\"Zemer Atik\",\"trackingId\":\"t1\",\"idMachine\":\"machineB\"}", MatchRule = "Missed Match - No match found" });
            // The session is saved as a subscriber's, then the statics are cleared; the assert on
            // liveSession then shows that the start read it back.
            Live(Session, true);
            frmLive.SaveSettings();
            Live(0, false);
            frmMain f = Start();
            try
            {
                Assert.Equal(Session, modCommon.liveSession);
                Assert.Equal(new[] { "Zemer Atik" }, LiveNames(f));
                // Session 0 shows no rows, and switching back to 654321 reloads the saved entry.
                f.SwitchLiveSession(0);
                Assert.Empty(LiveNames(f));
                f.SwitchLiveSession(Session);
                Assert.Equal(new[] { "Zemer Atik" }, LiveNames(f));
                // A session with no saved history shows none.
                f.SwitchLiveSession(Session + 1);
                Assert.Empty(LiveNames(f));
            }
            finally
            {
                Live(0, false);
                frmLive.SaveSettings();
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void TheMachinesNamesAreBackAtTheStartAndANamesFileThatCouldNotBeReadIsNotWrittenOver()
        {
            // The aliases file sits next to the session folders, not inside History, and is
            // deleted in the finally block.
            const string names = @"C:\AMPS\live\session\machine_names.json";
            Tracks.Reset();
            if (Directory.Exists(History))
                Directory.Delete(History, true);
            var store = new LiveHistoryStore();
            store.SetSession(Session);
            store.AppendEvent(new LiveSongItem { Source = LiveSongSource.IptReceived, TimeAdded = DateTime.Now, TrackingId = "t1",
                Payload = "{\"name\":\"Zemer Atik\",\"trackingId\":\"t1\",\"idMachine\":\"machineB-0001\"}" });
            // One alias is written for the machine id in the stored event's payload.
            File.WriteAllText(names, "{\n  \"machineB-0001\": \"Front desk\"\n}\n");
            Live(Session, true);
            frmLive.SaveSettings();
            // As in a new process, where the names have not been read yet.
            typeof(LiveMachineAliases).GetField("_loaded", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, false);
            frmMain f;
            // The file is held open with FileShare.None for the whole start, so the start cannot
            // read it.
            using (new FileStream(names, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
                f = Start();
            try
            {
                // By now the stream is closed. Setting another machine's alias must leave "Front
                // desk" in the file, not a map with only the new name in it.
                LiveMachineAliases.SetAlias("machineC-0002", "Stage");
                Assert.Contains("Front desk", File.ReadAllText(names));
            }
            finally
            {
                MainWindow.Stop(f);
            }
            // A second start reads the file while it is not locked.
            f = Start();
            try
            {
                using (var sync = new frmLiveSync())
                {
                    // The sync window is fed the window's store, and its first row's Machine cell
                    // shows the alias, not the raw id.
                    sync.SetStore(f.LiveStore);
                    sync.Show(f);
                    Assert.Equal("Front desk", ((iGrid)MainWindow.Get(sync, "iGridSync")).Rows[0].Cells["Machine"].Value);
                }
                // Changing the alias of the existing id rewrites that entry in the file.
                LiveMachineAliases.SetAlias("machineB-0001", "Stage");
                Assert.Contains("\"machineB-0001\": \"Stage\"", File.ReadAllText(names));
            }
            finally
            {
                File.Delete(names);
                Live(0, false);
                frmLive.SaveSettings();
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void LiveSettingsKeepASessionOnlyWithItsNumberAfterTheDash()
        {
            // With magic 0 the saved session is not kept: loading gives session 0, while the
            // subscriber flag still comes back true.
            Live(Session, true);
            modCommon.liveMagic = 0;
            frmLive.SaveSettings();
            Live(0, false);
            frmLive.LoadSettings();
            Assert.Equal(0, modCommon.liveSession);
            Assert.True(modCommon.bLiveSubscriber);

            // Live gives magic 7 here. In memory the test then sets session 0 and subscriber true,
            // so every assert below can only pass from the loaded values.
            Live(Session, false);
            frmLive.SaveSettings();
            Live(0, true);
            frmLive.LoadSettings();
            Assert.Equal(Session, modCommon.liveSession);
            Assert.Equal(7, modCommon.liveMagic);
            Assert.False(modCommon.bLiveSubscriber);
            // The saved settings are left as off for later tests.
            Live(0, false);
            frmLive.SaveSettings();
        }

        [Fact]
        public void PlayingASongWritesTheVmmSignal()
        {
            Tracks.Reset();
            Song hora = Tracks.Add("Hora Medura", 30);
            Tracks.OnList("Default", hora);
            // UseVMM is set before the start, which reads it.
            AppState.iniAMPS4.SaveSetting("Options", "UseVMM", "1");
            frmMain f = MainWindow.Start();
            try
            {
                // The deferred VMM timer of the start: the signal is on and its inbox emptied.
                MainWindow.Call(f, "tmrDeferredVMM_Tick", null, EventArgs.Empty);
                Assert.Empty(Directory.GetFiles(@"C:\AMPS\vmmplay"));
                MainWindow.Call(f, "mnuCmdPlay_Click", null, EventArgs.Empty);
                MainWindow.Until(() => Directory.GetFiles(@"C:\AMPS\vmmplay", "*.signal").Length == 1);
                string signal = Directory.GetFiles(@"C:\AMPS\vmmplay", "*.signal").Single();
                // The XML sits beside the signal under the same name: cutting the 7 characters of
                // ".signal" and adding ".xml" turns X.signal into X.xml.
                string xml = signal.Substring(0, signal.Length - ".signal".Length) + ".xml";
                Assert.Contains("<Title>Hora Medura</Title>", File.ReadAllText(xml));
            }
            finally
            {
                // UseVMM is put back to off for later starts.
                AppState.iniAMPS4.SaveSetting("Options", "UseVMM", "0");
                MainWindow.Stop(f);
            }
        }

        [Fact]
        public void OnAFirstProStartTheMiniFxPlayerOfTheWindowMenuShowsItsPadsWhenThePointerRestsOnItsTab()
        {
            // The start runs in a process of its own, on drives of its own: a start that waits for ever fails the test.
            if (Environment.GetEnvironmentVariable("AMPS4_TEST_PHASE") == null)
            {
                string drives = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
                try
                {
                    StartTests.Alone(typeof(LiveTests).FullName + "." + nameof(OnAFirstProStartTheMiniFxPlayerOfTheWindowMenuShowsItsPadsWhenThePointerRestsOnItsTab), "first pro start", drives);
                }
                finally
                {
                    Directory.Delete(drives, true);
                }
                return;
            }
            // One 5-second track named Applause is added, and Mini FX player 1 is pointed at a
            // file of that name.
            Tracks.Reset();
            Tracks.Add("Applause", 5);
            Directory.CreateDirectory(@"C:\AMPS\xml");
            var fx = new HeadStart.XMLINI(@"C:\AMPS\xml\SettingsMiniFx.xml");
            fx.SaveSetting("Player1", "FullPath", @"C:\Music\Applause.wav");
            // Commit is needed for the setting to reach the file that the start reads.
            fx.Commit();
            // No pro layout is saved yet: the start says so and resets the panels to the default
            // layout, which keeps Mini FX unpinned (shown, it waits behind its tab at the left edge).
            // Its boxes come while frmMain_Load runs, as the window is first shown.
            var boxes = new System.Collections.Generic.List<string>();
            // Runs on every idle. It answers the first visible message box by recording its text
            // (the first control of its first control) and clicking its accept button, so each box
            // that turns up is answered in turn.
            EventHandler answer = (s, e) =>
            {
                var box = Application.OpenForms.OfType<frmFancyMsgBox>().FirstOrDefault(b => b.Visible);
                if (box == null)
                    return;
                boxes.Add(box.Controls[0].Controls[0].Text);
                ((Button)box.AcceptButton).PerformClick();
            };
            // The real pointer (xdotool); with no window manager it acts on the window under it.
            Action<string> xdo = args => Assert.True(Process.Start(new ProcessStartInfo("xdotool", args) { UseShellExecute = false }).WaitForExit(20000));
            Application.Idle += answer;
            frmMain f = null;
            try
            {
                f = MainWindow.Start(pro: true);
                // The first box answered must be the one saying that no panel layout is defined.
                Assert.StartsWith("Panel layout not defined", boxes[0]);
                var pane = f.DockManager.ControlPanes[f.pnlMiniFx];
                // The pane starts closed with its menu item unchecked, and one click both shows it
                // and checks the item.
                Assert.True(pane.Closed);
                Assert.False(f.mnuWinProShowPlayerFx.Checked);
                f.mnuWinProShowPlayerFx.PerformClick();
                Assert.False(pane.Closed);
                Assert.True(f.mnuWinProShowPlayerFx.Checked);
                var pad = (global::MiniFxMediaObject.MiniFxMediaObject)f.pnlMiniFxCanvas.Controls[0];
                // The pads are not visible while the pane sits unpinned behind its tab.
                Assert.False(pad.Visible);
                // The pointer is first parked at 1279,1023, away from the window, so the move onto
                // the tab counts as a new hover.
                xdo("mousemove 1279 1023");
                // The pointer goes to the middle of the left unpinned tab area, 20 pixels from its
                // top, and the pane flies out.
                xdo("mousemove --window " + f._frmMainUnpinnedTabAreaLeft.Handle + " " + f._frmMainUnpinnedTabAreaLeft.Width / 2 + " 20");
                MainWindow.Until(() => pad.Visible);
                var play = (Infragistics.Win.Misc.UltraButton)MainWindow.Get(pad, "btnPlay");
                // The pointer goes to the centre of pad 0's play button and clicks it, just as the
                // real mouse would.
                xdo("mousemove --window " + play.Handle + " " + play.Width / 2 + " " + play.Height / 2);
                xdo("click 1");
                MainWindow.Until(() => modCommon.FxBoss.Tracks[0].PlayStatus == FXPlayState.isPlaying);
            }
            finally
            {
                // The handler is removed and the pro flag cleared before the pointer is parked and
                // the window stopped.
                Application.Idle -= answer;
                modCommon.bProPanels = false;
                // The pointer leaves the tab strip, so that no later window flies a pane out under it.
                xdo("mousemove 1279 1023");
                if (f != null)
                    MainWindow.Stop(f);
            }
        }

        [Fact]
        public void AMiniFxPadEditedThenPlays()
        {
            Tracks.Reset();
            Tracks.Add("Applause", 5);
            frmMain f = MainWindow.Start();
            // While the dialog is open, each idle fills its path, name and count and accepts it.
            EventHandler answer = (s, e) =>
            {
                var dlg = Application.OpenForms.OfType<frmCustMiniFx>().FirstOrDefault(d => d.Visible);
                if (dlg == null)
                    return;
                ((TextBox)MainWindow.Get(dlg, "_txtPath")).Text = @"C:\Music\Applause.wav";
                ((TextBox)MainWindow.Get(dlg, "_txtName")).Text = "Applause";
                ((NumericUpDown)MainWindow.Get(dlg, "_numCount")).Value = 4;
                MainWindow.Call(dlg, "Accept");
            };
            Application.Idle += answer;
            try
            {
                // Idle handlers answer the dialog that editing pad 0 opens, and the handler is
                // removed as soon as the edit returns. Removing it again in finally does nothing.
                MainWindow.Call(f, "DoEditFx", 0);
                Application.Idle -= answer;
                Assert.Equal(@"C:\Music\Applause.wav", modCommon.FxBoss.Tracks[0].FullPath);
                Assert.Equal("Applause", modCommon.FxBoss.Tracks[0].DisplayName);
                Assert.Equal(4, modCommon.iFXMiniPlayerCount);
                // A count of 4 gives four pads on the canvas, and iFXMiniPlayerCount holds the
                // same 4.
                Assert.Equal(4, f.pnlMiniFxCanvas.Controls.Count);

                var pad = (global::MiniFxMediaObject.MiniFxMediaObject)f.pnlMiniFxCanvas.Controls[0];
                // The play handler is called for pad 0, and track 0 must be playing when it
                // returns.
                MainWindow.Call(f, "MiniFx_ClickPlay", pad, EventArgs.Empty);
                Assert.Equal(FXPlayState.isPlaying, modCommon.FxBoss.Tracks[0].PlayStatus);
            }
            finally
            {
                Application.Idle -= answer;
                MainWindow.Stop(f);
            }
        }
    }
}
