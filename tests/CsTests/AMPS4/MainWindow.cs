// AMPS4's main window built as its start builds it, behind the licence check. The start ends at the
// checks of AppMain.OnStartup and frmMain_Load (registration file, library database, SmartScreen zone,
// engine security and licence), which stay in force; this begins behind them: it opens the settings
// as OnStartup does after its checks, creates frmMain as OnCreateMainForm does, takes frmMain_Load off
// the form and runs its steps in order in its place as the form is shown, leaving the SmartScreen and
// licence checks out.
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;
using AMPS4;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Rebuilds frmMain's start for tests. Start opens the settings and the library, creates the
    /// form, swaps the form's own Load and FormClosing handlers out, runs Load in their place as
    /// the form is shown, then pumps messages until startup, the live pane and the data worker have
    /// settled. Load repeats frmMain_Load's steps in order, largely through Call, Get and Set
    /// because the members are private, and saves the LibraryHooks delegates in hooks before
    /// pointing them at this window. Stop ends the window's timers, waits out the data worker,
    /// disposes the form and puts the saved hooks back, so every Start needs a Stop, which the
    /// tests keep with try/finally. Until is the shared wait: it pumps messages until a condition
    /// holds or a time limit passes, then asserts the condition.
    /// </summary>
    internal static class MainWindow
    {
        /// <summary>The window; <paramref name="pro"/>: as a pro licence starts it for the first time (no saved layout).</summary>
        public static frmMain Start(bool pro = false)
        {
            // AppMain.OnStartup after its two checks (the library is the tests' one, see AmpsDb).
            AmpsDb.Open();
            AppState.iniMiniFx = new HeadStart.XMLINI(@"C:\AMPS\xml\SettingsMiniFx.xml");
            AppState.iniABCS = new HeadStart.XMLINI(@"C:\AMPS_47\ABCS.xml");
            modCommon.PrepareLiveDataFolder();
            AppState.iniAMPS4.SaveSetting("General", "Start", Conversions.ToString(DateTime.Now));
            // Option falls back to the default for a missing or empty value, so an unset splash
            // setting turns the splash on and an unset multi-language setting leaves it off.
            AppState.bUseSplashScreen = Conversions.ToBoolean(Option("Options", "Splash", "1"));
            AppState.bComplexLanguage = Conversions.ToBoolean(Option("Options", "MultiLanguage", "0"));
            // The display language is fixed to English; Load checks the English menu item to
            // match.
            AppState.sDisplayLanguage = "ENG";
            // Translations are read from heb-txt.csv in the executable's folder.
            modTranslation.LoadTranslations(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "heb-txt.csv"));

            // OnCreateMainForm
            var f = new frmMain();
            // The designer wires frmMain_Load to Load; a delegate built for the same method on the
            // same instance compares equal to it, so -= removes it and only the lambda below loads
            // the form.
            f.Load -= (EventHandler)Delegate.CreateDelegate(typeof(EventHandler), f, "frmMain_Load");
            // Closing the window shuts the program down (DoShutDown ends the process).
            f.FormClosing -= (FormClosingEventHandler)Delegate.CreateDelegate(typeof(FormClosingEventHandler), f, "frmMain_FormClosing");
            // frmMain_Load runs as the form is first shown; a failure in it fails the start (not Mono's dialog).
            Exception failed = null;
            // Show raises Load on this thread before it returns, so a failure in Load is kept in
            // failed and rethrown right after Show with its original stack trace, failing the test
            // at Start.
            f.Load += (s, e) =>
            {
                try { Load(f, pro); }
                catch (Exception x) { failed = x; }
            };
            f.Show();
            if (failed != null)
                ExceptionDispatchInfo.Capture(failed).Throw();
            // The window shows at the end of the first filter pass; the library's rows are counted once its load
            // completes (LoadComplete, on the load timer), whose filter pass follows.
            Until(() => (bool)Get(f, "bStartupComplete") && (bool)Get(f, "_liveReady") && !(bool)Get(f, "bWorkerBusy"), 30000);
            return f;
        }

        /// <summary>frmMain_Load behind the licence check.</summary>
        private static void Load(frmMain f, bool pro)
        {
            // Temp files made while cloning tags are handed to AudioTranscoder's tracking, and
            // released with false as the second argument.
            Mp3TagClone.TempCreated = AudioTranscoder.TrackTemp;
            Mp3TagClone.TempFinished = p => AudioTranscoder.UntrackTemp(p, false);
            Call(f, "DoValidateConfig");
            Call(f, "PurgeOldLogs");
            f.WindowState = Conversions.ToBoolean(Option("Options", "MaxWindow", "1")) ? FormWindowState.Maximized : FormWindowState.Normal;
            // The saved zoom is clamped to 25..200 percent: "300" gives 200, "10" gives 25, and
            // text that Val cannot read gives 0 and so 25.
            Set(f, "LiveZoomLevel", Math.Max(25, Math.Min(200, (int)Math.Round(Conversion.Val(Option("Options", "LiveZoomLevel", "100"))))));
            var zoom = new ContextMenuStrip();
            Set(f, "cmsLiveZoom", zoom);
            LyricsWebPane.DataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AMPS4");
            // The pane is built on the form's LiveBrowser control with the name "live", stored
            // into livePane, then zoomed and initialised with the zoom menu made above.
            var livePane = (LyricsWebPane)Activator.CreateInstance(typeof(LyricsWebPane), Get(f, "LiveBrowser"), "live");
            Set(f, "livePane", livePane);
            // Zoom is a fraction of the percent: LiveZoomLevel 150 gives 1.5.
            livePane.Zoom = (int)Get(f, "LiveZoomLevel") / 100.0;
            livePane.Initialize(zoom, Color.White);
            // The form stays transparent and hidden while loading; it is made visible at the end
            // of Load only if startup has already completed.
            f.Opacity = 0;
            f.Visible = false;
            Set(f, "RawClockImage", f.pnlClockFace.BackgroundImage);
            // In each cloud image, pixels that are not fully transparent and have blue above 120
            // and red below 110 are cleared: a pixel with R 40, B 200 is cleared, one with R 150,
            // B 200 kept; a control whose background is not a Bitmap is skipped by the bmp != null
            // test.
            foreach (Control cloud in new Control[] { f.picCloudPublish, f.picCloudSubscribe, f.picCloudPublishHot, f.picCloudSubscribeHot })
            {
                var bmp = cloud.BackgroundImage as Bitmap;
                for (int y = 0; bmp != null && y < bmp.Height; y++)
                    for (int x = 0; x < bmp.Width; x++)
                    {
                        Color col = bmp.GetPixel(x, y);
                        if (col.A > 0 && col.B > 120 && col.R < 110)
                            bmp.SetPixel(x, y, Color.Transparent);
                    }
            }
            // The scale factor is the system DPI over 96, so 144 gives 1.5; if the call throws,
            // scaling stays at 1.0.
            try { Publics.scaleFactor = Convert.ToDouble(Call(f, "GetDpiForSystem")) / 96; }
            catch (Exception) { Publics.scaleFactor = 1.0; }
            Call(f, "RedirectPlayerControls");
            Call(f, "RedirectFaderControls");
            Call(f, "ApplyResolutionScaling");
            // The support menu item is hidden when the local support index page is absent.
            if (!File.Exists(@"C:\ProgramData\Contoso Media\AMPS\support\index.htm"))
                f.mnuHelpSupport.Visible = false;
            Call(f, "SetupLiveGrid");
            if (AppState.bUseSplashScreen)
                modCommon.fSplash.Show();
            Publics.fMain = f;
            // The current hook values are saved, in GetFields order, before any is replaced, so
            // Stop can restore them index by index; the lambdas below capture this start's form
            // and library.
            hooks = Array.ConvertAll(typeof(LibraryHooks).GetFields(), h => h.GetValue(null));
            Library library = f.library;
            LibraryHooks.FindSongByID = id => library.FindSongByID(id);
            LibraryHooks.ForEachSong = action => library.ForEachSong(s => action(s));
            LibraryHooks.ForEachSongList = valueOf => library.ForEachSongList(s => valueOf(s));
            LibraryHooks.LibraryInstanceOf = s => f.LibraryInstanceOf(s);
            LibraryHooks.ColorizeRow = s => f.ColorizeRow(s);
            LibraryHooks.GetFileLength = file => SongPlayObject.GetFileLength(file);
            LibraryHooks.ChoreographerKey = hebrew => (string)Call(f, "ChoreographerKey", hebrew);
            // A value is written only when the song has a library grid row and the grid has a
            // column of that key; otherwise nothing happens.
            LibraryHooks.SetLibraryCell = (id, key, value) =>
            {
                iGRow row = library.FindGridRowByID(id);
                if (row != null && f.iGridLibrary.Cols.KeyExists(key))
                    row.Cells[key].Value = value;
            };
            // A path counts as loaded when any non-null deck's full or opened path matches it,
            // ignoring case.
            LibraryHooks.IsFileLoadedInPlayer = path => Array.Exists(Publics.SongPlaying, sf => sf != null &&
                (string.Equals(sf.FullPath, path, StringComparison.OrdinalIgnoreCase) || string.Equals(sf.OpenedPath, path, StringComparison.OrdinalIgnoreCase)));
            LibraryHooks.ShowMessage = (text, style, title) => frmFancyMsgBox.ShowMsg(text, style, title);
            LibraryHooks.TranslateText = (form, control) => modTranslation.GetText(form, control);
            // The migration is found by name in the AMPS4.Migrate assembly and run from the last
            // start's version to this one; the new version is saved only after it returns, so a
            // throwing migration leaves the old version stored.
            Type.GetType("AMPS4.ModMigrate, AMPS4.Migrate").GetMethod("Migrate", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
                .Invoke(null, new object[] { Setting.Get("LastStartVersion", null), Application.ProductVersion });
            Setting.Set("LastStartVersion", Application.ProductVersion);
            Call(f, "ApplyBlueTheme");
            f.cmdTrash1.AllowDrop = f.cmdTrash2.AllowDrop = f.cmdTrashR.AllowDrop = true;
            f.mnuLangEng.Checked = true;
            f.mnuLangHeb.Checked = false;
            Call(f, "DoFixupToolbar");
            Call(f, "DoFixupLowProfile");
            // The data worker's events reach the form's private handlers by name through Call;
            // cancellation is enabled before any run.
            var bgwData = (System.ComponentModel.BackgroundWorker)Get(f, "bgwData");
            bgwData.WorkerSupportsCancellation = true;
            bgwData.DoWork += (s, e) => Call(f, "bgwData_DoWork", s, e);
            bgwData.RunWorkerCompleted += (s, e) => Call(f, "bgwData_RunWorkerCompleted", s, e);
            Set(f, "dtAncient", DateTime.Now.AddYears(-10));
            modTasks.CheckPaths();
            Call(f, "FontRuler");
            Call(f, "FontFixer");
            // The engine exists before bEngineReady is set and before the audio form is created.
            AudioEngine.ABAX2 = AudioEngine.Create();
            Publics.bEngineReady = true;
            modCommon.fAudio = new frmAudio();

            // behind the licence check (SongPlayObject.Valid)
            Call(f, "PrepareProductType");
            // A pro start forces the pro panels with panel mode 0 and an empty layout, as on a
            // first pro run with nothing saved.
            if (pro)
            {
                // PrepareProductType for a pro licence, with no PanelMode or PanelLayout saved yet.
                modCommon.bProPanels = true;
                Set(f, "iPanelMode", 0);
                Set(f, "sPanelLayout", "");
            }
            f.ApplyVoiceIntroFlag();
            // Exactly one of the two window menus shows, chosen by bProPanels.
            f.mnuWin.Visible = !modCommon.bProPanels;
            f.mnuWinPro.Visible = modCommon.bProPanels;
            // Slot 0 is the preview player; slots 1 and 2 are the decks from Deck, whose tick and
            // done callbacks call PlayList1Tick/PlayList1Done or PlayList2Tick/PlayList2Done on
            // the form.
            Publics.SongPlaying[0] = new SongPlayObject(() => Call(f, "PreviewTick"), () => Call(f, "PreviewDone"));
            Publics.SongPlaying[1] = Deck(f, 1, "PlayList1", f.iGridPlayList1, "");
            Publics.SongPlaying[2] = Deck(f, 2, "PlayList2", f.iGridPlayList2, "2");
            Call(f, "DoFixGenieTrick");
            Call(f, "PrepareMiniFx");
            // The dock layout as it stands now is saved into a stream the form keeps in
            // memoryStream.
            var layout = new MemoryStream();
            Set(f, "memoryStream", layout);
            f.DockManager.SaveAsBinary(layout);
            f.lblLiveLyricsTitle.ForeColor = f.lblLiveNotes.ForeColor = f.lblTrackName.ForeColor;
            f.lblLiveLyricsTitle.BackColor = f.lblLiveNotes.BackColor = f.lblTrackName.BackColor;
            modSkins.CacheDefaultSkin();
            f.SuspendLayout();
            modSkins.ApplySkinToPlayer(Option("Options", "Skin", ""));
            f.ResumeLayout(true);
            f.mnuWinHistory1.Checked = true;
            // Display mode 1 is stored before DoSetDisplayMode runs with it, and is read back
            // later for PublishPanels.
            Set(f, "myDisplayMode", 1);
            Call(f, "DoSetDisplayMode", 1, true);
            Set(f, "iTabLevel", 0);
            Set(f, "iSub1TabLevel", 0);
            Set(f, "iSub2TabLevel", 0);
            Set(f, "sQueryLast", "");
            f.cmbFind.SelectedIndex = 0;
            Set(f, "bFindMode", true);
            Call(f, "PrepareDateRules");
            Call(f, "BoxesPrepare");
            Call(f, "PreparePlayerGraphics");
            Call(f, "PrepareNotepad");
            Call(f, "PickStartGroup");
            Call(f, "PrepareGroups");
            // The date list is passed by ref, so it is read into a local and written back in case
            // the call replaces it.
            iGrid dateList = (iGrid)Get(f, "iGridDateList");
            modCalendar.PrepareCalendarList(ref dateList);
            Set(f, "iGridDateList", dateList);
            Set(f, "bFastKeys", Conversions.ToBoolean(Option("Options", "FastKeys", "0")));
            f.mnuCmdFastKeys.Checked = (bool)Get(f, "bFastKeys");
            foreach (iGrid grid in new[] { f.iGridPlayList1, f.iGridHistoryList1, f.iGridPlayList2, f.iGridHistoryList2, f.iGridHistoryAll, f.iGridRequestList1 })
                f.PreparePlayList(grid);
            f.iGridRequestList1.Cols["Starttime"].Visible = false;
            f.iGridRequestList1.AutoResizeCols = true;
            f.iGridHistoryAll.AutoResizeCols = true;
            Call(f, "DoRestartWorldLayout");
            Call(f, "PrepareDragAndDrop1");
            Call(f, "PrepareContextMenus");
            FaderScale.ApplyFaderLayout(f.picFade);
            Call(f, "FillCalendar");
            f.lblTime.Text = "";
            f.tmrClock.Interval = 1000;
            f.tmrClock.Enabled = true;
            f.PlayListContainer1.Panel2Collapsed = !Conversions.ToBoolean(Option("Options", "ShowHistory1", "1"));
            f.PlayListContainer2.Panel2Collapsed = !Conversions.ToBoolean(Option("Options", "ShowHistory2", "1"));
            Call(f, "DoLoadLastSettings");
            Call(f, "DoRestartWorldData");
            Set(f, "bStartupLoadArmed", true);
            f.LockPlayer1Mode(PlayModeEnum.AutoPlay);
            Call(f, "LockPlayer2Mode", PlayModeEnum.AutoPlay);
            // Default fills deck 1's list and Default2 deck 2's; each then has its stops
            // processed, with newId starting at 0, and its start times recalculated.
            foreach (var list in new[] { Tuple.Create("Default", f.iGridPlayList1), Tuple.Create("Default2", f.iGridPlayList2) })
            {
                f.FillPlayList(list.Item1, list.Item2);
                int newId = 0;
                IK_GridManagersHelper.ProcessStops(list.Item2, ref newId);
                IK_GridManagersHelper.RecalcStartTime(list.Item2);
            }
            modCommon.bAutoLoadRequestListsPerGroup = Conversions.ToBoolean(Option("Options", "AutoLoadRequestListsPerGroup", "0"));
            // With per-group request lists off, the request list is filled from Default3 now and
            // _groupRequestsLoadedFor is set to -2.
            if (!modCommon.bAutoLoadRequestListsPerGroup)
            {
                f.FillPlayList("Default3", f.iGridRequestList1);
                Set(f, "_groupRequestsLoadedFor", -2);
            }
            foreach (iGrid grid in new[] { f.iGridPlayList1, f.iGridHistoryList1, f.iGridPlayList2, f.iGridHistoryList2, f.iGridHistoryAll, f.iGridRequestList1 })
                grid.FrozenArea.ColCount = 2;
            Call(f, "DoViewFilter");
            Set(f, "bFLDNQ", false);
            // A negative panel mode has the standard layout patched before the panels are
            // published.
            if ((int)Get(f, "iPanelMode") < 0)
                Call(f, "PatchStandardLayout");
            Call(f, "PublishPanels", Get(f, "myDisplayMode"), true);
            if ((bool)Get(f, "bProDrag"))
                Call(f, "PanelsLock");
            Call(f, "DoPrepareFonts");
            // ProcessFont1 is posted, so it runs from the message loop after Load has returned.
            f.BeginInvoke((Action)(() => Call(f, "ProcessFont1")));
            Call(f, "ForceFirstRow");
            Call(f, "FocusGrid");
            Call(f, "ToolTipsUtility");
            Call(f, "ToolTipsPlayer");
            Call(f, "LoadLibraryInfoTipSettings");
            modTasks.PrepareID3Tags();
            Call(f, "MatrixLoad");
            if (modCommon.bProPanels)
                modCommon.DoLoadDJLogo(f.pbDJLogo, Option("Display", "myLogoPath", ""));
            ((Form)Get(f, "fWatcher")).CreateControl();
            Call(f, "SetWatcher");
            Call(f, "RefreshFooter1Display");
            Call(f, "RefreshFooter2Display");
            f.tmrRequests.Interval = 100;
            f.tmrRequests.Enabled = true;
            // The VMM line and both VMM Tools items show only when sProduct contains "vmm" in any
            // letter case.
            bool vmm = ((string)Get(f, "sProduct")).ToLower().Contains("vmm");
            f.VMMline.Visible = vmm;
            if (!vmm)
                f.mnuToolsVMM.Visible = f.mnuToolsLyrics.Visible = false;
            // If startup completed before this point, showing the window is posted; otherwise it
            // shows at the end of the first filter pass.
            Set(f, "bStartupLoadDone", true);
            if ((bool)Get(f, "bStartupComplete"))
                f.BeginInvoke((Action)(() => f.Visible = true));
        }

        /// <summary>A setting as modReg reads it: the default for a missing or empty value.</summary>
        private static string Option(string section, string key, string def)
        {
            // A stored empty value also yields the default: MaxWindow saved as "" reads as "1", so
            // the window opens maximized.
            string value = AppState.iniAMPS4.GetSetting(section, key, def);
            return string.IsNullOrEmpty(value) ? def : value;
        }

        /// <summary>
        /// Button fields are found by name with the suffix ("" for deck 1 gives btnPlay, "2" gives
        /// btnPlay2); the other controls are picked by n == 1, so any n other than 1 gets deck 2's
        /// controls.
        /// </summary>
        private static SongPlayObject Deck(frmMain f, int n, string list, iGrid grid, string suffix)
        {
            var deck = new SongPlayObject(() => Call(f, list + "Tick"), () => Call(f, list + "Done"));
            deck.grid = grid;
            deck.pauseButton = (Infragistics.Win.Misc.UltraButton)Get(f, "btnPause" + suffix);
            deck.playButton = (Infragistics.Win.Misc.UltraButton)Get(f, "btnPlay" + suffix);
            deck.playProgressBar = n == 1 ? f.PlayProgressBar1 : f.PlayProgressBar2;
            deck.trackLabel = n == 1 ? f.lblTrackName : f.lblTrackName2;
            deck.volSlider = n == 1 ? f.slVolSlider : f.slVolSlider2;
            deck.pitchSlider = n == 1 ? f.slPitchSlider : f.slPitchSlider2;
            deck.speedSlider = n == 1 ? f.slSpeedSlider : f.slSpeedSlider2;
            return deck;
        }

        /// <summary>The model's hooks before the window set its own: the other tests' library has no window.</summary>
        private static object[] hooks;

        /// <summary>
        /// The order matters: players are killed and the timers disposed before waiting on the data
        /// worker, the form is disposed after that, and the hooks are restored last.
        /// </summary>
        public static void Stop(frmMain f)
        {
            SongPlayObject.Kill();
            // The window's timers (the load timer's filter pass among them) end with it, as a designer's Dispose ends
            // them; the program's window lives until the process ends and has no Dispose of its own.
            ((System.ComponentModel.IContainer)Get(f, "components")).Dispose();
            // A library load still running completes on this window, not on the next test's.
            var bgwData = (System.ComponentModel.BackgroundWorker)Get(f, "bgwData");
            Until(() => !bgwData.IsBusy);
            // As the program's shutdown does: a window's LiveAgent listener ends with it.
            Call(f, "StopLiveAgentListener");
            f.Dispose();
            FieldInfo[] fields = typeof(LibraryHooks).GetFields();
            // Each hook goes back to the value saved at the same index in Load; this relies on
            // both GetFields calls listing the fields in the same order.
            for (int i = 0; i < fields.Length; i++)
                fields[i].SetValue(null, hooks[i]);
            Publics.fMain = null;
            // A new splash form replaces the one Load may have shown, for the next start to use.
            modCommon.fSplash = new frmSplash();
        }

        /// <summary>Pumps the window's messages until done (the load timer, the filter pass and the engine's events run
        /// through them); the limit is generous, as a loaded machine is slow to get to them.</summary>
        public static void Until(Func<bool> done, int ms = 60000)
        {
            // Each round pumps messages and sleeps 20 ms; done is checked once more after the
            // loop, so a condition met on the last pump passes and a timeout fails through
            // Assert.True rather than an exception of its own.
            var clock = Stopwatch.StartNew();
            while (!done() && clock.ElapsedMilliseconds < ms)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
            Assert.True(done());
        }

        /// <summary>
        /// Public and non-public instance members, so private handlers and fields can be reached.
        /// </summary>
        private const BindingFlags Members = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        public static object Call(object o, string method, params object[] args)
        {
            try
            {
                // The first method with this name and argument count is invoked; overloads with
                // the same count are not told apart by type, and with no match
                // MissingMethodException is thrown.
                foreach (MethodInfo m in o.GetType().GetMethods(Members))
                {
                    if (m.Name == method && m.GetParameters().Length == args.Length)
                        return m.Invoke(o, args);
                }
                throw new MissingMethodException(o.GetType().Name, method);
            }
            catch (TargetInvocationException e)
            {
                // Rethrows the handler's own exception with its stack instead of the reflection
                // wrapper; the throw below is never reached and only keeps the catch block from
                // falling through.
                ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }

        public static object Get(object o, string name)
        {
            // A field of the name is tried before a property; a name that is neither leaves
            // GetProperty returning null, and the GetValue call then throws
            // NullReferenceException.
            FieldInfo field = o.GetType().GetField(name, Members);
            return field != null ? field.GetValue(o) : o.GetType().GetProperty(name, Members).GetValue(o);
        }

        public static void Set(object o, string name, object value)
        {
            // Same lookup as Get: a field first, else a property, and a name that is neither
            // throws on the null property.
            FieldInfo field = o.GetType().GetField(name, Members);
            if (field != null)
                field.SetValue(o, value);
            else
                o.GetType().GetProperty(name, Members).SetValue(o, value);
        }
    }
}
