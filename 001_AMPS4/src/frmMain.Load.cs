/*
 * Runs the main window's startup from settings validation to a ready player. First it stops if the
 * executable still carries a download zone mark. It then builds the live lyrics pane, scaling and
 * the static hooks that route outside calls back into this form, and loads the audio engine. After
 * that come the two players, grids, skin, layout, registry options, database and playlists, in
 * that order, behind an optional splash screen. DoLoadLastSettings is called partway through the
 * load, once the grids have their columns. It copies registry values into shared module fields and
 * sets column widths. A startup exception is written to a log file and ends the process with code
 * 1, unless the database stage had already finished.
 */
using System;
using System.IO;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Logging;
using Microsoft.VisualBasic.FileIO;
using Microsoft.VisualBasic.MyServices;
using Microsoft.Win32;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        #region BOOT

        /// <summary>
        /// Every step runs inside one try block. Any exception jumps to the catch below, which
        /// decides whether to keep running or exit. The finally block then always records that the
        /// load has finished.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            // The temp-file hooks are set before anything else, so temp files made by tag copies
            // are tracked and untracked by AudioTranscoder from the first call.
            Mp3TagClone.TempCreated = AudioTranscoder.TrackTemp;
            Mp3TagClone.TempFinished = (p) => AudioTranscoder.UntrackTemp(p, false);
            try
            {
                // Validation runs before Upgrade. Resetting UpgradeRequired and saving at once
                // means the previous version's settings are copied forward only on the first start
                // after an update.
                DoValidateConfig();
                if (AMPS4.Properties.Settings.Default.UpgradeRequired)
                {
                    AMPS4.Properties.Settings.Default.Upgrade();
                    AMPS4.Properties.Settings.Default.UpgradeRequired = false;
                    AMPS4.Properties.Settings.Default.Save();
                }

                // Appending ":Zone.Identifier" addresses the NTFS alternate data stream that
                // Windows attaches to downloaded files. GetFileAttributesW returns 0xFFFFFFFF
                // (INVALID_FILE_ATTRIBUTES) when that stream does not exist, so any other value
                // means the mark is present.
                var zonePath = Application.ExecutablePath + ":Zone.Identifier";
                if (modCommon.GetFileAttributesW(zonePath) != 0xFFFFFFFFu)
                {
                    string msg = "Windows SmartScreen has sandboxed AMPS4. The application must be unblocked to run correctly. Would you like AMPS4 to unblock itself?";
                    if (frmFancyMsgBox.ShowMsg(msg, MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Application Sandboxed") == MsgBoxResult.Yes)
                    {
                        // Every branch here ends the process with Environment.Exit, so the rest of
                        // Load never runs while the mark exists. On success, Application.Restart
                        // starts a fresh instance first.
                        if (modCommon.DeleteFileW(zonePath))
                        {
                            frmFancyMsgBox.ShowMsg("Successfully unblocked! AMPS4 will now restart to apply the changes.", MsgBoxStyle.Information, "Restart Required");
                            Application.Restart();
                            Environment.Exit(0);
                        }
                        else
                        {
                            frmFancyMsgBox.ShowMsg("Could not unblock automatically. The file properties will now be shown. Please check the 'Unblock' box at the bottom and click OK, then restart AMPS4.", MsgBoxStyle.Information, "Manual Unblock Required");
                            // When the stream cannot be deleted, the shell's file properties
                            // dialog is opened for the executable before this instance exits.
                            shell32.DisplayFileProperties(Application.ExecutablePath);
                            Environment.Exit(0);
                        }
                    }
                    else
                    {
                        Environment.Exit(0);
                    }
                    return;
                }

                PurgeOldLogs();

                // Conversions.ToBoolean accepts numeric strings, so the default "1" gives true and
                // maximizes the window, while "0" gives a normal window.
                if (Conversions.ToBoolean(modReg.ReadSetting("Options", "MaxWindow", "1")))
                {
                    this.WindowState = FormWindowState.Maximized;
                }
                else
                {
                    this.WindowState = FormWindowState.Normal;
                }


                // Val reads only the leading numeric part, and text with no number gives 0. The
                // result is clamped to 25..200. For example, "300" becomes 200, "abc" becomes 0
                // and then 25, and "87.5" rounds to 88.
                LiveZoomLevel = (int)Math.Round(Conversion.Val(modReg.ReadSetting("Options", "LiveZoomLevel", "100")));
                if (LiveZoomLevel < 25)
                    LiveZoomLevel = 25;
                if (LiveZoomLevel > 200)
                    LiveZoomLevel = 200;

                // One handler, LiveZoomMenu_Click, serves every item. Items are told apart only by
                // Tag: the presets and Reset carry an int percentage (Reset is 100), and Custom
                // carries the string "Custom".
                cmsLiveZoom = new System.Windows.Forms.ContextMenuStrip();
                var zoomRoot = new System.Windows.Forms.ToolStripMenuItem("Set Zoom Level");

                foreach (int preset in new int[] { 25, 50, 75, 100, 150, 200 })
                {
                    var item = new System.Windows.Forms.ToolStripMenuItem(preset + "%");
                    item.Tag = preset;
                    item.Click += LiveZoomMenu_Click;
                    zoomRoot.DropDownItems.Add(item);
                }

                var customItem = new System.Windows.Forms.ToolStripMenuItem("Custom...");
                customItem.Tag = "Custom";
                customItem.Click += LiveZoomMenu_Click;
                zoomRoot.DropDownItems.Add(customItem);

                cmsLiveZoom.Items.Add(zoomRoot);

                var resetItem = new System.Windows.Forms.ToolStripMenuItem("Reset Zoom");
                resetItem.Tag = 100;
                resetItem.Click += LiveZoomMenu_Click;
                cmsLiveZoom.Items.Add(resetItem);

                // The static DataFolder and Logger are set before the pane is constructed. Pane
                // warnings go to the application log.
                LyricsWebPane.DataFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AMPS4");
                LyricsWebPane.Logger = (sMessage) => AppState.Log(sMessage, AppState.LogLevels.Warning);
                livePane = new LyricsWebPane(LiveBrowser, "live");
                // When the pane swaps its view, LiveBrowser is reassigned so this form keeps
                // pointing at the current control.
                livePane.ViewReplaced += (s, do_) => LiveBrowser = livePane.View;
                // Zoom is a fraction, so a level of 150 becomes 1.5. Dividing by 100.0 keeps the
                // fraction, where integer division would turn 150 into 1.
                livePane.Zoom = LiveZoomLevel / 100.0;
                livePane.Initialize(cmsLiveZoom, System.Drawing.Color.White);


                // The form stays invisible and fully transparent while it is being built.
                // RawClockImage keeps the clock face image before any skin or drawing changes it.
                Opacity = 0;
                Visible = false;
                RawClockImage = pnlClockFace.BackgroundImage;

                // Make the blue pixels of the cloud image buttons transparent
                try
                {
                    // A pixel becomes transparent when it is not already transparent, its blue is
                    // above 120 and its red is below 110. For example, (R 40, B 200) is cleared,
                    // while (R 150, B 200) stays. The images are edited in place. A cast or pixel
                    // error stops the pass silently, and any images not yet processed are left
                    // unchanged.
                    Action<Image> makeTransparent = (Image img) =>
                    {
                        if (img == null) return;
                        var bmp = (Bitmap)img;
                        for (int y = 0; y <= bmp.Height - 1; y += 1)
                        {
                            for (int x = 0; x <= bmp.Width - 1; x += 1)
                            {
                                var col = bmp.GetPixel(x, y);
                                if (col.A > 0 && col.B > 120 && col.R < 110)
                                {
                                    bmp.SetPixel(x, y, Color.Transparent);
                                }
                            }
                        }
                    };
                    makeTransparent(picCloudPublish.BackgroundImage);
                    makeTransparent(picCloudSubscribe.BackgroundImage);
                    makeTransparent(picCloudPublishHot.BackgroundImage);
                    makeTransparent(picCloudSubscribeHot.BackgroundImage);
                }
                catch (Exception)
                {
                }

                try
                {
                    // Dividing the system DPI by the 96 DPI baseline gives the scale, so 144 DPI
                    // gives 1.5. If the call throws, the scale stays at 1.0. It is set ahead of
                    // the control redirection and resolution scaling calls.
                    Publics.scaleFactor = Convert.ToDouble(GetDpiForSystem()) / 96;
                }
                catch (Exception)
                {
                    Publics.scaleFactor = 1.0;
                }

                RedirectPlayerControls();
                RedirectFaderControls();
                ApplyResolutionScaling();

                try
                {
                    var cPath = System.Reflection.Assembly.GetExecutingAssembly().Location;
                    // The window icon comes from the executing assembly. If extraction fails, the
                    // existing icon is kept.
                    this.Icon = System.Drawing.Icon.ExtractAssociatedIcon(cPath);
                }
                catch
                {
                }

                // The support menu item is shown only when the local help page exists.
                if (!System.IO.File.Exists(@"C:\ProgramData\Contoso Media\AMPS\support\index.htm"))
                    mnuHelpSupport.Visible = false;

                SetupLiveGrid();
                
                // The splash appears only when enabled. SplashStatus calls below update its text
                // as each stage starts.
                if (AppState.bUseSplashScreen)
                    modCommon.fSplash.Show();
                var debugLog = new DebugLog();
                SplashStatus("Initializing...");

                Publics.fMain = this;
                
                // LibraryHooks lets code outside this form reach the library and grids through
                // delegates, so these must be assigned before anything uses them. ForEachSong does
                // nothing while library is null.
                LibraryHooks.FindSongByID = (id) => library.FindSongByID(id);
                LibraryHooks.ForEachSong = (action) => { if (library != null) library.ForEachSong(s => action(s)); };
                LibraryHooks.ForEachSongList = (valueOf) => library.ForEachSongList(s => valueOf(s));
                LibraryHooks.LibraryInstanceOf = (s) => LibraryInstanceOf(s);
                LibraryHooks.ColorizeRow = (s) => ColorizeRow(s);
                LibraryHooks.GetFileLength = (file) => SongPlayObject.GetFileLength(file);
                LibraryHooks.ChoreographerKey = (hebrew) => ChoreographerKey(hebrew);
                // A lookup that throws counts as no row. A value is written only when both the row
                // and the column key exist, and any other case is ignored without error.
                LibraryHooks.SetLibraryCell = (id, key, value) =>
                {
                    iGRow row = null;
                    try { row = library.FindGridRowByID(id); } catch { }
                    if (row != null && iGridLibrary.Cols.KeyExists(key))
                    {
                        row.Cells[key].Value = value;
                    }
                };
                // Every player slot is scanned. Null slots are skipped, which matters before the
                // slots are filled further down. A path matches when it equals either FullPath or
                // OpenedPath, ignoring case.
                LibraryHooks.IsFileLoadedInPlayer = (path) =>
                {
                    foreach (var sf in Publics.SongPlaying)
                    {
                        if (sf != null)
                        {
                            if (string.Equals(sf.FullPath, path, StringComparison.OrdinalIgnoreCase) ||
                                string.Equals(sf.OpenedPath, path, StringComparison.OrdinalIgnoreCase))
                            {
                                return true;
                            }
                        }
                    }
                    return false;
                };
                LibraryHooks.ShowMessage = (text, style, title) => frmFancyMsgBox.ShowMsg(text, style, title);
                LibraryHooks.TranslateText = (formName, controlName) => modTranslation.GetText(formName, controlName);

                AppState.Log("Starting ... Version " + Application.ProductVersion.ToString(), AppState.LogLevels.Info);
                // Migrate receives the version stored at the last start, or null if none was
                // stored. Storing the current version afterwards makes this version the previous
                // one on the next start.
                ModMigrate.Migrate(Setting.Get("LastStartVersion", null), Application.ProductVersion);
                Setting.Set("LastStartVersion", Application.ProductVersion.ToString());
                ApplyBlueTheme();

                cmdTrash1.AllowDrop = true;
                cmdTrash2.AllowDrop = true;
                cmdTrashR.AllowDrop = true;
                mnuLangEng.Checked = true;
                mnuLangHeb.Checked = false;

                SplashStatus("Preparing interface...");
                DoFixupToolbar();
                DoFixupLowProfile();
                
                bgwData.WorkerSupportsCancellation = true;
                bgwData.DoWork += bgwData_DoWork;
                bgwData.RunWorkerCompleted += bgwData_RunWorkerCompleted;

                
                // dtAncient is set to ten years before the current time.
                dtAncient = Microsoft.VisualBasic.DateAndTime.DateAdd(DateInterval.Year, -10, DateTime.Now);

                modTasks.CheckPaths();
                

                FontRuler();
                FontFixer();
                debugLog.Tick("Starting ABX ");
                SplashStatus("Loading audio engine...");

                AppState.Log("Preparing ABX COM Object (Smart App Control state " + modCommon.GetSmartAppControlState() + ")", AppState.LogLevels.Debug);
                var engineAppControl = false;
                var prevErrMode = 0u;
                // SEM_FAILCRITICALERRORS suppresses Windows critical-error dialogs on this thread
                // while the engine is created. The finally block restores the previous mode only
                // if the change succeeded.
                var errModeChanged = modCommon.SetThreadErrorMode(modCommon.SEM_FAILCRITICALERRORS, ref prevErrMode);
                try
                {
                    try
                    {
                        AudioEngine.ABAX2 = AudioEngine.Create();
                        Publics.bEngineReady = true;
                    }
                    catch (Exception ex)
                    {
                        Publics.bEngineReady = false;
                        // The failure is checked against an App Control block, so the message
                        // below can tell that case apart from missing files.
                        engineAppControl = modCommon.IsAppControlBlock(ex);
                        AppState.Log("ABX.DLL failed to load: " + ex.Message, AppState.LogLevels.Critical);
                    }
                }
                finally
                {
                    if (errModeChanged)
                    {
                        uint unusedErrMode = 0u;
                        modCommon.SetThreadErrorMode(prevErrMode, ref unusedErrMode);
                    }
                }
                // Without an engine the program cannot continue. The splash is hidden so the
                // message box is not covered, and Environment.Exit ends the process from inside
                // Load.
                if (!Publics.bEngineReady)
                {
                    if (modCommon.fSplash != null && modCommon.fSplash.Visible) { modCommon.fSplash.Hide(); }
                    if (engineAppControl)
                    {
                        MessageBox.Show("Error: Windows Smart App Control has blocked this application.\r\n\r\nYou can run AMPS by opening Windows Security > App & browser control > Smart App Control settings, and setting it to Off.", "AMPS blocked by Windows", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else
                    {
                        MessageBox.Show("Missing critical files, reinstall the software to fix", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    Application.Exit();
                    Environment.Exit(0);
                }
                // A non-empty FallbackReason means the chosen engine was replaced for this
                // session. The splash is hidden while the warning shows, and shown again only if
                // it still exists.
                if (!string.IsNullOrEmpty(AudioEngine.FallbackReason))
                {
                    bool splashOn = modCommon.fSplash != null && modCommon.fSplash.Visible;
                    if (splashOn) { modCommon.fSplash.Hide(); }
                    MessageBox.Show("The ABX5 audio engine chosen in Preferences could not be loaded:\r\n"
                                    + AudioEngine.FallbackReason + "\r\n\r\nAMPS is using ABX for this session.",
                                    "Audio engine", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    if (splashOn && !modCommon.fSplash.IsDisposed) { modCommon.fSplash.Show(); }
                }

                // The audio form is created once here and published through modCommon for other
                // code.
                var fAudio = new frmAudio();
                modCommon.fAudio = fAudio;

                // Any non-null result from Valid runs LaunchSoftReg and then DoShutDown.
                if (SongPlayObject.Valid() != null)
                {
                    debugLog.Tick("Starting WELRIVEL");
                    LaunchSoftReg();
                    DoShutDown();
                }

                debugLog.Tick("Prepare Product Type ");
                SplashStatus("Configuring product...");
                // PrepareProductType runs before bProPanels is read, so the pro or standard Window
                // menu shown here follows the product type. Only one of the two menus is visible
                // at a time.
                PrepareProductType();
                ApplyVoiceIntroFlag();
                if (modCommon.bProPanels)
                {
                    mnuWin.Visible = false;
                    mnuWinPro.Visible = true;
                }
                else
                {
                    mnuWin.Visible = true;
                    mnuWinPro.Visible = false;
                }


                // Slot 0 is the preview player and gets only its tick and done callbacks. Slots 1
                // and 2 are the two main players, and each is bound to its own grid, buttons,
                // progress bar, label and sliders. The index decides which controls a player
                // drives.
                Publics.SongPlaying[0] = new SongPlayObject(PreviewTick, PreviewDone);
                Publics.SongPlaying[1] = new SongPlayObject(PlayList1Tick, PlayList1Done);
                
                Publics.SongPlaying[1].grid = iGridPlayList1;
                Publics.SongPlaying[1].pauseButton = btnPause;
                Publics.SongPlaying[1].playProgressBar = PlayProgressBar1;
                Publics.SongPlaying[1].playButton = btnPlay;
                Publics.SongPlaying[1].trackLabel = lblTrackName;
                Publics.SongPlaying[1].volSlider = slVolSlider;
                Publics.SongPlaying[1].pitchSlider = slPitchSlider;
                Publics.SongPlaying[1].speedSlider = slSpeedSlider;

                Publics.SongPlaying[2] = new SongPlayObject(PlayList2Tick, PlayList2Done);
                Publics.SongPlaying[2].grid = iGridPlayList2;
                Publics.SongPlaying[2].pauseButton = btnPause2;
                Publics.SongPlaying[2].playProgressBar = PlayProgressBar2;
                Publics.SongPlaying[2].playButton = btnPlay2;
                Publics.SongPlaying[2].trackLabel = lblTrackName2;
                Publics.SongPlaying[2].volSlider = slVolSlider2;
                Publics.SongPlaying[2].pitchSlider = slPitchSlider2;
                Publics.SongPlaying[2].speedSlider = slSpeedSlider2;
                debugLog.Tick("Completed Song Play Object Inits ");


                // DoFixGenieTrick runs on the thread pool and is not awaited, so it overlaps the
                // rest of the load.
                _ = System.Threading.Tasks.Task.Run(() => DoFixGenieTrick());
                debugLog.Tick("Deferred load of AudioGenie");

                PrepareMiniFx();
                // Save current dock layout
                memoryStream = new System.IO.MemoryStream();
                // The layout is captured here, before the skin, display mode and panel publishing
                // below change it.
                DockManager.SaveAsBinary((System.IO.Stream)memoryStream);

                // The live lyrics labels take the colors of the first track label.
                lblLiveLyricsTitle.ForeColor = lblTrackName.ForeColor;
                lblLiveLyricsTitle.BackColor = lblTrackName.BackColor;
                lblLiveNotes.ForeColor = lblTrackName.ForeColor;
                lblLiveNotes.BackColor = lblTrackName.BackColor;

                // The default skin is cached before the saved skin is applied, and layout is
                // suspended so the skin change lays out once. An empty skin setting is passed as
                // an empty string.
                modSkins.CacheDefaultSkin();
                SplashStatus("Applying skin...");
                this.SuspendLayout();
                modSkins.ApplySkinToPlayer(modReg.ReadSetting("Options", "Skin", ""));
                this.ResumeLayout(true);

                mnuWinHistory1.Checked = true;

                // Display mode 1 is applied first. The tab levels, the last query and the find
                // selection are reset to their starting values.
                myDisplayMode = 1;
                DoSetDisplayMode(myDisplayMode, true);
                debugLog.Tick("Prepare controls ");
                iTabLevel = 0;
                iSub1TabLevel = 0;
                iSub2TabLevel = 0;
                sQueryLast = "";
                cmbFind.SelectedIndex = 0;
                bFindMode = true;

                PrepareDateRules();
                BoxesPrepare();

                debugLog.Tick("Prepare Grids ");
                SplashStatus("Preparing player...");
                PreparePlayerGraphics();
                PrepareNotepad();
                PickStartGroup();
                PrepareGroups();
                // The grid goes through a local because PrepareCalendarList takes it by ref.
                // Assigning it back keeps the field in step with whatever the call leaves in the
                // variable.
                var dateList = iGridDateList;
                modCalendar.PrepareCalendarList(ref dateList);
                iGridDateList = dateList;
                bFastKeys = Conversions.ToBoolean(modReg.ReadSetting("Options", "FastKeys", "0"));

                mnuCmdFastKeys.Checked = bFastKeys;
                // Each container's layout is suspended while its play and history grids are
                // prepared, so each one lays out once.
                PlayListContainer1.SuspendLayout();
                PreparePlayList(iGridPlayList1);
                PreparePlayList(iGridHistoryList1);
                PlayListContainer1.ResumeLayout();
                PlayListContainer2.SuspendLayout();
                PreparePlayList(iGridPlayList2);
                PreparePlayList(iGridHistoryList2);
                PlayListContainer2.ResumeLayout();
                pnlHistory0.SuspendLayout();
                PreparePlayList(iGridHistoryAll);
                pnlHistory0.ResumeLayout();
                pnlRequests.SuspendLayout();
                PreparePlayList(iGridRequestList1);
                // The request list hides its Starttime column. It and the all-history grid size
                // their columns automatically.
                iGridRequestList1.Cols["Starttime"].Visible = false;
                iGridRequestList1.AutoResizeCols = true;
                iGridHistoryAll.AutoResizeCols = true;
                pnlRequests.ResumeLayout();
                SplashStatus("Preparing layout...");
                DoRestartWorldLayout();

                PrepareDragAndDrop1();
                PrepareContextMenus();
                FaderScale.ApplyFaderLayout(picFade);
                FillCalendar();


                lblTime.Text = "";
                // The clock timer ticks every 1000 ms. The time label starts empty until the first
                // tick.
                tmrClock.Interval = 1000;
                tmrClock.Enabled = true;

                // Both history panes are shown unless their setting is "0", and the matching
                // Window menu checks follow the panel state.
                if (Conversions.ToBoolean(modReg.ReadSetting("Options", "ShowHistory1", "1")) == true)
                {
                    PlayListContainer1.Panel2Collapsed = false;
                    mnuWinHistory1.Checked = true;
                    mnuWinProHistory1.Checked = true;
                }
                else
                {
                    PlayListContainer1.Panel2Collapsed = true;
                    mnuWinHistory1.Checked = false;
                    mnuWinProHistory1.Checked = false;
                }

                if (Conversions.ToBoolean(modReg.ReadSetting("Options", "ShowHistory2", "1")) == true)
                {
                    PlayListContainer2.Panel2Collapsed = false;
                    mnuWinProHistory2.Checked = true;
                }
                else
                {
                    PlayListContainer2.Panel2Collapsed = true;
                    mnuWinProHistory2.Checked = false;
                }

                // Saved settings are read before the database loads. bStartupLoadArmed is set only
                // after DoRestartWorldData returns, and from then on the catch block shows a
                // message and lets the program keep running instead of exiting.
                DoLoadLastSettings();
                SplashStatus("Loading database...");
                DoRestartWorldData();
                bStartupLoadArmed = true;
                debugLog.Tick("Database loaded ");

                debugLog.Tick("Load Playlists ");
                // Both players are locked to AutoPlay before their lists are filled.
                LockPlayer1Mode(PlayModeEnum.AutoPlay);
                LockPlayer2Mode(PlayModeEnum.AutoPlay);
                FillPlayList("Default", iGridPlayList1);
                {
                    var withBlock = iGridPlayList1;
                    int NewID = default;
                    // After each list fills, ProcessStops runs and its NewID output is discarded.
                    // RecalcStartTime then recomputes the start times.
                    IK_GridManagersHelper.ProcessStops(iGridPlayList1, ref NewID);
                    IK_GridManagersHelper.RecalcStartTime(withBlock);
                }

                FillPlayList("Default2", iGridPlayList2);
                {
                    var withBlock = iGridPlayList2;
                    int NewID = default;
                    IK_GridManagersHelper.ProcessStops(iGridPlayList2, ref NewID);
                    IK_GridManagersHelper.RecalcStartTime(withBlock);
                }

                // The request list is filled from "Default3" once at startup only when per-group
                // loading is off. In that case the group marker is set to -2.
                modCommon.bAutoLoadRequestListsPerGroup = Conversions.ToBoolean(modReg.ReadSetting("Options", "AutoLoadRequestListsPerGroup", "0"));
                if (!modCommon.bAutoLoadRequestListsPerGroup)
                {
                    FillPlayList("Default3", iGridRequestList1);
                    _groupRequestsLoadedFor = -2;
                }

                // The first two columns of all six list grids stay frozen while scrolling
                // sideways.
                iGridPlayList1.FrozenArea.ColCount = 2;
                iGridHistoryList1.FrozenArea.ColCount = 2;
                iGridPlayList2.FrozenArea.ColCount = 2;
                iGridHistoryList2.FrozenArea.ColCount = 2;
                iGridHistoryAll.FrozenArea.ColCount = 2;
                iGridRequestList1.FrozenArea.ColCount = 2;

                debugLog.Tick("Initialize View filter ");
                DoViewFilter();
                bFLDNQ = false;
                // A negative panel mode patches the standard layout before panels are published
                // for the current display mode.
                if (iPanelMode < 0)
                    PatchStandardLayout();
                PublishPanels(myDisplayMode, true);

                if (bProDrag)
                    PanelsLock();
                DoPrepareFonts();
                // ProcessFont1 is queued with BeginInvoke, so it runs from the message loop after
                // Load returns.
                this.BeginInvoke(new Action(() => ProcessFont1()));
                ForceFirstRow();
                FocusGrid();

                debugLog.Tick("Hide Splash ");

                debugLog.Tick("Prepare Tool Tips ");
                ToolTipsUtility();
                ToolTipsPlayer();
                LoadLibraryInfoTipSettings();
                debugLog.Tick("Prepare Id3s ");
                modTasks.PrepareID3Tags();
                debugLog.Tick("load catageories ");
                SplashStatus("Loading categories...");
                MatrixLoad();
                {
                    debugLog.Tick("Prepare Playlists ");

                    if (modCommon.bProPanels == true)
                    {
                        string myLogoPath = modReg.ReadSetting("Display", "myLogoPath", "");
                        modCommon.DoLoadDJLogo(pbDJLogo, myLogoPath);
                    }

                    // Creating the control forces its handle to exist before SetWatcher runs.
                    fWatcher.CreateControl();
                    
                    SetWatcher();
                    DebugLog.Print("frmMain.Load completed ");
                    SplashStatus("Finalizing...");

                    RefreshFooter1Display();
                    RefreshFooter2Display();
                    // The request timer starts at a 100 ms interval.
                    tmrRequests.Interval = 100;
                    tmrRequests.Enabled = true;
                    // The product string is lower-cased before the "vmm" check. Products without
                    // it hide the VMM line and the VMM and lyrics menus.
                    if (sProduct.ToLower().Contains("vmm"))
                    {
                        VMMline.Visible = true;
                    }
                    else
                    {
                        VMMline.Visible = false;
                        mnuToolsVMM.Visible = false;
                        mnuToolsLyrics.Visible = false;
                    }

                }
            }
            catch (Exception ex)
            {
                // Each recovery step is wrapped in its own try, so a failed log write cannot hide
                // the original exception. The log file path is fixed.
                var debugLog = new DebugLog();
                DebugLog.Print("FATAL STARTUP EXCEPTION: " + ex.ToString());
                try
                {
                    System.IO.Directory.CreateDirectory(@"C:\AMPS\LOG");
                    System.IO.File.WriteAllText(@"C:\AMPS\LOG\fatal_amps_error.txt", "FATAL STARTUP EXCEPTION:\r\n" + ex.ToString());
                }
                catch { }
                try { AppState.Log("STARTUP EXCEPTION: " + ex.ToString(), AppState.LogLevels.Critical); } catch { }

                // Once the database has loaded, the error is only shown and the return keeps the
                // application running.
                if (bStartupLoadArmed)
                {
                    MessageBox.Show("FATAL STARTUP EXCEPTION:\r\n" + ex.ToString(), AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                // Before that stage, the splash is disposed so the message is not hidden behind
                // it. The process then exits with code 1.
                try
                {
                    if (modCommon.fSplash != null)
                    {
                        modCommon.fSplash.Hide();
                        modCommon.fSplash.Dispose();
                        modCommon.fSplash = null;
                    }
                }
                catch { }

                MessageBox.Show("AMPS could not start and will close.\r\n\r\nThe details are saved in C:\\AMPS\\LOG\\fatal_amps_error.txt\r\n\r\nFATAL STARTUP EXCEPTION:\r\n" + ex.ToString(),
                AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                Environment.Exit(1);
            }
            finally
            {
                // bStartupLoadDone is set whether Load succeeded or failed. Showing the form goes
                // through BeginInvoke, so the form becomes visible only after Load returns.
                bStartupLoadDone = true;
                // A first filter pass that ended within the Load (a box runs the messages) left the form
                // to be shown after it.
                if (bStartupComplete)
                    this.BeginInvoke(new Action(() => Visible = true));
            }
        }
        
        /// <summary>
        /// Copies registry options into shared module fields and fields of this form, loads the
        /// fader presets and the playlist ini, and sets column widths. Load calls it after the
        /// PreparePlayList calls, so the grids already have their named columns when widths are
        /// assigned.
        /// </summary>
        private void DoLoadLastSettings()
        {
            modCommon.iReportOffset = Conversions.ToInteger(modReg.ReadSetting("Options", "ReportOffset", "0"));
            modCommon.bPitchSnap = Conversions.ToBoolean(modReg.ReadSetting("Options", "PitchSnap", "0"));
            modCommon.bSnapVisibility = Conversions.ToBoolean(modReg.ReadSetting("Options", "SnapVisibility", "1"));
            AppState.iUseSsDSP = Conversions.ToInteger(modReg.ReadSetting("Options", "UseSsDSP", "0"));
            modCommon.bDisableFastLoadCache = Conversions.ToBoolean(modReg.ReadSetting("Options", "DisableFastLoadCache", "0"));
            modCommon.bShowTelemetry = Conversions.ToBoolean(modReg.ReadSetting("Options", "ShowTelemetry", "0"));
            modCommon.bAutoscrollEnqueue = Conversions.ToBoolean(modReg.ReadSetting("Options", "AutoscrollEnqueue", "0"));
            AppState.bAutoMarkShowOnPlay = Conversions.ToBoolean(modReg.ReadSetting("Options", "AutoMarkShowOnPlay", "0"));
            modCommon.bShowLock = Conversions.ToBoolean(modReg.ReadSetting("Options", "ShowLock", "0"));
            // ShowLock forces the search-show box to checked and disables it. When ShowLock is
            // off, the box is only re-enabled and keeps its previous checked state.
            if (modCommon.bShowLock)
            {
                chkSearchShow.Enabled = false;
                chkSearchShow.Checked = true;
            }
            else
            {
                chkSearchShow.Enabled = true;
            }
            modCommon.bKeyboardWarrior = Conversions.ToBoolean(modReg.ReadSetting("Options", "KeyboardWarrior", "0"));
            modFader.LoadFaderPresets();
            SetTooltipsFaderPresets();

            try
            {
                // Each fader value defaults to 75. If any conversion fails, all four are reset to
                // 75, including ones that parsed. The fader is then redrawn and recalculated from
                // these values.
                iFadeRedA = Conversions.ToInteger(modReg.ReadSetting("Startup", "RedA", "75"));
                iFadeRedB = Conversions.ToInteger(modReg.ReadSetting("Startup", "RedB", "75"));
                iFadeBlueA = Conversions.ToInteger(modReg.ReadSetting("Startup", "BlueA", "75"));
                iFadeBlueB = Conversions.ToInteger(modReg.ReadSetting("Startup", "BlueB", "75"));
            }
            catch (Exception)
            {
                iFadeRedA = 75;
                iFadeRedB = 75;
                iFadeBlueA = 75;
                iFadeBlueB = 75;
            }
            picFade.Refresh();
            CalcFader();
            
            bool isCheckEnabled = Conversions.ToBoolean(modReg.ReadSetting("Options", "AutoLoadSettings", "0"));
            bAutoLoadSettings = isCheckEnabled;

            try
            {
                // Each time mode accepts 0 or 1. A stored value above 1, such as 2, becomes 0, and
                // an unreadable value also becomes 0.
                modCommon.iTimeMode1 = Conversions.ToInteger(modReg.ReadSetting("Startup", "TimeMode1", "0"));
                if (modCommon.iTimeMode1 > 1) { modCommon.iTimeMode1 = 0; }
            }
            catch (Exception)
            {
                modCommon.iTimeMode1 = 0;
            }
            try
            {
                modCommon.iTimeMode2 = Conversions.ToInteger(modReg.ReadSetting("Startup", "TimeMode2", "0"));
                if (modCommon.iTimeMode2 > 1) { modCommon.iTimeMode2 = 0; }
            }
            catch (Exception)
            {
                modCommon.iTimeMode2 = 0;
            }

            // A failed playlist ini load is logged as critical and the remaining settings still
            // load.
            try { modCommon.objPlaylistIni.Load(); } catch (Exception e) { AppState.Log(e, AppState.LogLevels.Critical); };

            {
                var withBlock = iGridPlayList1;
                
                // Widths are read per grid section, with defaults of 240 for names and 70 for
                // time. The "Time" key sets the StartTime column.
                withBlock.Cols["Name"].Width = modMain.ReadColumnSize("List1", "Name", 240);
                withBlock.Cols["Name2"].Width = modMain.ReadColumnSize("List1", "Name2", 240);
                withBlock.Cols["StartTime"].Width = modMain.ReadColumnSize("List1", "Time", 70);
            }

            {
                var withBlock = iGridHistoryList1;
                
                withBlock.Cols["Name"].Width = modMain.ReadColumnSize("History1", "Name", 240);
                withBlock.Cols["Name2"].Width = modMain.ReadColumnSize("History1", "Name2", 240);
                withBlock.Cols["StartTime"].Width = modMain.ReadColumnSize("History1", "Time", 70);
            }

            {
                var withBlock = iGridPlayList2;
                
                withBlock.Cols["Name"].Width = modMain.ReadColumnSize("List2", "Name", 240);
                withBlock.Cols["Name2"].Width = modMain.ReadColumnSize("List2", "Name2", 240);
                withBlock.Cols["StartTime"].Width = modMain.ReadColumnSize("List2", "Time", 70);
            }

            {
                var withBlock = iGridHistoryList2;
                
                withBlock.Cols["Name"].Width = modMain.ReadColumnSize("History2", "Name", 240);
                withBlock.Cols["Name2"].Width = modMain.ReadColumnSize("History2", "Name2", 240);
                withBlock.Cols["StartTime"].Width = modMain.ReadColumnSize("History2", "Time", 70);
            }

            {
                var withBlock = iGridHistoryAll;
                
                // The all-history grid has only its two name widths restored here.
                withBlock.Cols["Name"].Width = modMain.ReadColumnSize("History3", "Name", 240);
                withBlock.Cols["Name2"].Width = modMain.ReadColumnSize("History3", "Name2", 240);
            }

            {
                var withBlock = iGridLive;
                
                // The live grid's column keys are lowercase ("name", "nameHebrew"), and their
                // defaults are narrower than the playlists' (150 and 80).
                withBlock.Cols["name"].Width = modMain.ReadColumnSize("Live", "Name", 150);
                withBlock.Cols["nameHebrew"].Width = modMain.ReadColumnSize("Live", "NameHebrew", 150);
                withBlock.Cols["Type"].Width = modMain.ReadColumnSize("Live", "Type", 80);
                withBlock.Cols["TypeHebrew"].Width = modMain.ReadColumnSize("Live", "TypeHebrew", 80);
            }

            // Speed slider modes are updated last, after all the options above have been read.
            UpdateSpeedSliderModes();
        }
        #endregion
    }
}
