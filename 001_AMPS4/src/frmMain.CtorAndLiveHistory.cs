/*
 * Keeps the newest-first list of played songs, merges a repeat of the newest entry, saves new or
 * changed entries through LiveStore and draws the list into the live grid. AddLiveSongHistory
 * decides between a new entry and a merge, adds a type tab through UpdateLiveTabs, writes to the
 * store and then calls UpdateLiveGrid. UpdateLiveGrid rebuilds every row from LiveSongHistory,
 * filtered by the selected type tab and the remote-only box, unless LiveGridBatch defers it until
 * EndLiveGridBatch. ConfirmLiveSongHistory marks one entry confirmed by tracking id. The
 * constructor also creates two timers, builds the designer controls and copies each one into its
 * member and sets its Name.
 */
using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Web.Script.Serialization;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Web.WebView2.WinForms;
using Switch;
using TenTec.Windows.iGridLib;
using VB = Microsoft.VisualBasic;

namespace AMPS4 {
    public partial class frmMain : System.Windows.Forms.Form {
        private bool bFLDNQ = true;
        public bool b2ColorRows = true;
        private System.ComponentModel.BackgroundWorker bgwData = new System.ComponentModel.BackgroundWorker();
        private frmSignalWatcher fWatcher = new frmSignalWatcher();
        private string sQueryLast = "";
        private string sQueryCurrent = "";
        private bool bFindMode = true;
        private bool bCatAny = true;
        private string strCatSearch = "";
        private int iActiveCatCols = 5;
        private int iNotepadMax = 1;
        private int iNotepadCur = 1;
        private System.Collections.ArrayList myNotepads = new System.Collections.ArrayList();
        public string sProduct = "";
        public string sProductUser = "";
        public int LiveZoomLevel = 100;
        /// <summary>
        /// Starts at -1, which is not a valid row index.
        /// </summary>
        private int _libraryInfoTipRowIndex = -1;
        private int _playlistInfoTipRow = -1;

        // #######################
        // ## Library info tips ##
        // #######################
        // ON: show song-info balloon while hovering a library row (mouse-over).
        private bool _libraryInfoTipHover = true;
        // ON: show song-info balloon when a library row gets keyboard focus or selection.
        private bool _libraryInfoTipKeyboard = true;

        /// <summary>
        /// The pending row and column both start at -1, which is not a valid grid index.
        /// </summary>
        private int _infoTipPendingRow = -1;
        private int _infoTipPendingCol = -1;

        private int iPanelMode = -1;
        private string sPanelLayout = "";
        private readonly object LivePipeLock = new object();
        /// <summary>
        /// Both channels are created by field initializers under fixed names, so they exist before
        /// the constructor body runs.
        /// </summary>
        public MmfChannel PlayerToAgent = new MmfChannel("AMPS4_To_LiveAgent_MMF");
        public MmfChannel AgentToPlayer = new MmfChannel("LiveAgent_To_AMPS4_MMF");
        /// <summary>
        /// ConcurrentQueue lets one thread enqueue while another dequeues without an extra lock.
        /// </summary>
        public ConcurrentQueue<string> LiveEventQueue = new ConcurrentQueue<string>();
        public ConcurrentQueue<string> LiveOutgoingQueue = new ConcurrentQueue<string>();

        // Key = normalized file path
        private Dictionary<string, LibraryCacheEntry> dictFullPaths =
            new Dictionary<string, LibraryCacheEntry>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Like dictFullPaths, this ignores case, so two keys that differ only in letter case refer
        /// to the same entry.
        /// </summary>
        private Dictionary<string, LibraryCacheEntry> dictDancebookSongIDs =
            new Dictionary<string, LibraryCacheEntry>(StringComparer.OrdinalIgnoreCase);
        private Dictionary<string, LibraryCacheEntry> dictDancebookKeys =
            new Dictionary<string, LibraryCacheEntry>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Each file name maps to a list, so several cache entries can share one name.
        /// </summary>
        private Dictionary<string, List<LibraryCacheEntry>> dictFileNames =
            new Dictionary<string, List<LibraryCacheEntry>>(StringComparer.OrdinalIgnoreCase);

        private readonly object _listenerLock = new object();
        private int myDisplayMode = 1;
        private int iFadeRedA = 75;
        private int iFadeRedB = 75;
        private int iFadeBlueA = 75;
        private int iFadeBlueB = 75;
        private string sCurrentGroupName = "";
        private string sSelectedHistoryString = "";
        private string sLiveLyrics = "";
        private int fHotRow = -1;
        private int fMenuRow = -1;
        private Collection SubTabKeys = new Collection();
        private Collection SearchKeys = new Collection();

        private double _activeZoomSf = 1.0;   // current scale factor applied to the Live UI
        private double _baseTargetSf = 1.0;
        private int _calendarScaledHeight = 145;

        // Grids that currently carry a selection tint on a specific row, keyed by grid + row.
        private readonly List<Tuple<iGrid, object>> _infoHighlightRows = new List<Tuple<iGrid, object>>();

        private int _groupRequestsLoadedFor = -1;
        private string _requestTabsSignature = "";

        /// <summary>
        /// Slot 0 is null, so the two decks are reached by index 1 and 2.
        /// </summary>
        private readonly VoiceDeck[] _voiceDecks = { null, new VoiceDeck(), new VoiceDeck() };

        private readonly Dictionary<string, int> _liveEventRetries = new Dictionary<string, int>();

        /// <summary>
        /// Index 0 is always the newest entry: AddLiveSongHistory inserts there and compares each
        /// new play only against it.
        /// </summary>
        public List<LiveSongItem> LiveSongHistory = new List<LiveSongItem>();
        public LiveHistoryStore LiveStore = new LiveHistoryStore();
        /// <summary>
        /// The set ignores case and keeps no order; the queue next to it can hold the order of the
        /// same keys.
        /// </summary>
        private readonly HashSet<string> _appliedRemotePlays = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        private readonly Queue<string> _appliedRemoteOrder = new Queue<string>();

        internal Image[] ModeIconSkinFaces = new Image[6];

        private DateTime _vmmPosChannelRetry = DateTime.MinValue;

        private int _vmmSongId = -1;
        private readonly int[] _vmmHeartbeat = new int[3];

        /// <summary>
        /// The timers are created disabled, with 150 ms and 3000 ms ticks, so neither fires until
        /// other code starts it.
        /// </summary>
        public frmMain() {
            library = initialLibrary();
            GridDragDrop = initialGridDragDrop();

            tmrPlayerFillCheck = new System.Windows.Forms.Timer { Interval = 150, Enabled = false };
            tmrPlayerFillCheck.Tick += tmrPlayerFillCheck_Tick;
            tmrDeferredVMM = new System.Windows.Forms.Timer { Interval = 3000, Enabled = false };
            tmrDeferredVMM.Tick += tmrDeferredVMM_Tick;

            // InitializeComponent creates the underscore-prefixed controls, so the copies and Name
            // settings below must come after it or they would read null.
            InitializeComponent();

            // Hook the designer-created controls up to their event-bound members.
            iGridHistoryAll = _iGridHistoryAll;
            iGridPlayList2 = _iGridPlayList2;
            iGridHistoryList2 = _iGridHistoryList2;
            iGridPlayList1 = _iGridPlayList1;
            iGridHistoryList1 = _iGridHistoryList1;
            IGridFields = _IGridFields;
            iGridRequestList1 = _iGridRequestList1;
            iGridLibrary = _iGridLibrary;
            picFade = _picFade;
            picFade6 = _picFade6;
            picFade5 = _picFade5;
            picFade4 = _picFade4;
            picFade3 = _picFade3;
            picFade2 = _picFade2;
            picFade1 = _picFade1;
            btnModeLoop2 = _btnModeLoop2;
            btnModePlay2 = _btnModePlay2;
            btnModeAuto2 = _btnModeAuto2;
            lblPitchBMinus2 = _lblPitchBMinus2;
            lblPitchBPlus2 = _lblPitchBPlus2;
            lblPitchBendZero2 = _lblPitchBendZero2;
            lblPitchBStatus2 = _lblPitchBStatus2;
            lblPitchTStatus2 = _lblPitchTStatus2;
            slPitchBend2 = _slPitchBend2;
            lblSpeedMinus2 = _lblSpeedMinus2;
            lblSpeedPlus2 = _lblSpeedPlus2;
            lblSpeedZero2 = _lblSpeedZero2;
            lblPitchMinus2 = _lblPitchMinus2;
            lblPitchPlus2 = _lblPitchPlus2;
            lblPitchZero2 = _lblPitchZero2;
            lblVolMinus2 = _lblVolMinus2;
            lblVolPlus2 = _lblVolPlus2;
            lblVolZero2 = _lblVolZero2;
            lblPitchStatus2 = _lblPitchStatus2;
            slPitchSlider2 = _slPitchSlider2;
            lblSpeedStatus2 = _lblSpeedStatus2;
            slSpeedSlider2 = _slSpeedSlider2;
            lblVolumeStatus2 = _lblVolumeStatus2;
            slVolSlider2 = _slVolSlider2;
            btnModeLoop = _btnModeLoop;
            btnModePlay = _btnModePlay;
            btnModeAuto = _btnModeAuto;
            lblPitchBMinus = _lblPitchBMinus;
            lblPitchBPlus = _lblPitchBPlus;
            lblPitchBendZero = _lblPitchBendZero;
            lblPitchBStatus = _lblPitchBStatus;
            lblPitchTStatus = _lblPitchTStatus;
            slPitchBend = _slPitchBend;
            lblSpeedMinus = _lblSpeedMinus;
            lblSpeedPlus = _lblSpeedPlus;
            lblSpeedZero = _lblSpeedZero;
            lblPitchMinus = _lblPitchMinus;
            lblPitchPlus = _lblPitchPlus;
            lblPitchZero = _lblPitchZero;
            lblVolMinus = _lblVolMinus;
            lblVolPlus = _lblVolPlus;
            lblVolZero = _lblVolZero;
            lblPitchStatus = _lblPitchStatus;
            slPitchSlider = _slPitchSlider;
            lblSpeedStatus = _lblSpeedStatus;
            slSpeedSlider = _slSpeedSlider;
            lblVolumeStatus = _lblVolumeStatus;
            slVolSlider = _slVolSlider;

            // Give every control the name of its member.
            _iGridHistoryAll.Name = "iGridHistoryAll";
            _iGridPlayList2.Name = "iGridPlayList2";
            _iGridHistoryList2.Name = "iGridHistoryList2";
            _iGridPlayList1.Name = "iGridPlayList1";
            _iGridHistoryList1.Name = "iGridHistoryList1";
            _IGridFields.Name = "IGridFields";
            _iGridRequestList1.Name = "iGridRequestList1";
            _iGridLibrary.Name = "iGridLibrary";
            _picFade.Name = "picFade";
            _picFade6.Name = "picFade6";
            _picFade5.Name = "picFade5";
            _picFade4.Name = "picFade4";
            _picFade3.Name = "picFade3";
            _picFade2.Name = "picFade2";
            _picFade1.Name = "picFade1";
            _btnModeLoop2.Name = "btnModeLoop2";
            _btnModePlay2.Name = "btnModePlay2";
            _btnModeAuto2.Name = "btnModeAuto2";
            _lblPitchBMinus2.Name = "lblPitchBMinus2";
            _lblPitchBPlus2.Name = "lblPitchBPlus2";
            _lblPitchBendZero2.Name = "lblPitchBendZero2";
            _lblPitchBStatus2.Name = "lblPitchBStatus2";
            _lblPitchTStatus2.Name = "lblPitchTStatus2";
            _slPitchBend2.Name = "slPitchBend2";
            _lblSpeedMinus2.Name = "lblSpeedMinus2";
            _lblSpeedPlus2.Name = "lblSpeedPlus2";
            _lblSpeedZero2.Name = "lblSpeedZero2";
            _lblPitchMinus2.Name = "lblPitchMinus2";
            _lblPitchPlus2.Name = "lblPitchPlus2";
            _lblPitchZero2.Name = "lblPitchZero2";
            _lblVolMinus2.Name = "lblVolMinus2";
            _lblVolPlus2.Name = "lblVolPlus2";
            _lblVolZero2.Name = "lblVolZero2";
            _lblPitchStatus2.Name = "lblPitchStatus2";
            _slPitchSlider2.Name = "slPitchSlider2";
            _lblSpeedStatus2.Name = "lblSpeedStatus2";
            _slSpeedSlider2.Name = "slSpeedSlider2";
            _lblVolumeStatus2.Name = "lblVolumeStatus2";
            _slVolSlider2.Name = "slVolSlider2";
            _btnModeLoop.Name = "btnModeLoop";
            _btnModePlay.Name = "btnModePlay";
            _btnModeAuto.Name = "btnModeAuto";
            _lblPitchBMinus.Name = "lblPitchBMinus";
            _lblPitchBPlus.Name = "lblPitchBPlus";
            _lblPitchBendZero.Name = "lblPitchBendZero";
            _lblPitchBStatus.Name = "lblPitchBStatus";
            _lblPitchTStatus.Name = "lblPitchTStatus";
            _slPitchBend.Name = "slPitchBend";
            _lblSpeedMinus.Name = "lblSpeedMinus";
            _lblSpeedPlus.Name = "lblSpeedPlus";
            _lblSpeedZero.Name = "lblSpeedZero";
            _lblPitchMinus.Name = "lblPitchMinus";
            _lblPitchPlus.Name = "lblPitchPlus";
            _lblPitchZero.Name = "lblPitchZero";
            _lblVolMinus.Name = "lblVolMinus";
            _lblVolPlus.Name = "lblVolPlus";
            _lblVolZero.Name = "lblVolZero";
            _lblPitchStatus.Name = "lblPitchStatus";
            _slPitchSlider.Name = "slPitchSlider";
            _lblSpeedStatus.Name = "lblSpeedStatus";
            _slSpeedSlider.Name = "slSpeedSlider";
            _lblVolumeStatus.Name = "lblVolumeStatus";
            _slVolSlider.Name = "slVolSlider";
        }

        /// <summary>
        /// Rebuilds the grid so the remote-only filter takes effect at once, then puts focus back
        /// on the grid.
        /// </summary>
        private void chkRemoteOnly_CheckedChanged(object sender, EventArgs e) {
            UpdateLiveGrid();
            FocusGrid();
        }

        /// <summary>
        /// The selected tab key is the type filter in UpdateLiveGrid, so a tab change rebuilds the
        /// rows.
        /// </summary>
        private void uTabsLive_SelectedTabChanged(object sender, SelectedTabChangedEventArgs e) {
            UpdateLiveGrid();
            FocusGrid();
        }

        // Text of a field value; null and DBNull give an empty string.
        private static string LiveValueText(object value) {
            if (value == null || value is DBNull) {
                return "";
            }
            return value.ToString();
        }

        // First non-empty JSON value among the given keys (the last lookup when all are empty).
        private static string LiveJsonValue(string payload, params string[] keys) {
            string value = "";
            foreach (string key in keys) {
                value = modMain.ExtractJsonString(payload, key);
                if (!string.IsNullOrEmpty(value)) {
                    break;
                }
            }
            return value;
        }

        // Song type by numeric id, else by name.
        private static SongType LiveSongTypeFor(string typeKey) {
            // Example: "12" is looked up by id 12, while "Tango" fails to parse and is looked up
            // by name. Either lookup can give null.
            int typeNumber;
            if (int.TryParse(typeKey, out typeNumber)) {
                return SongType.GetSongTypeByID(typeNumber);
            }
            return SongType.GetSongTypeByName(typeKey);
        }

        // Identity of a played song inside an event payload: song id, else dance/version keys.
        private string LivePlayIdentity(string payload) {
            if (string.IsNullOrEmpty(payload)) {
                return "";
            }
            string songId = LiveJsonValue(payload, "SongID", "songID");
            if (!string.IsNullOrEmpty(songId)) {
                return "S:" + songId;
            }
            string danceKey = LiveJsonValue(payload, "ID_DK", "id_dk");
            string versionKey = LiveJsonValue(payload, "ID_VK", "id_vk");
            if (!string.IsNullOrEmpty(danceKey)) {
                return "K:" + danceKey + "_" + versionKey;
            }
            return "";
        }

        /// <summary>
        /// Records one play. With no song and no payload it returns at once and changes nothing. A
        /// merged play overwrites the newest entry in place; any other play becomes a new entry at
        /// index 0. Every call ends with a grid rebuild.
        /// </summary>
        public void AddLiveSongHistory(Song s, LiveSongSource source, string payload = "", string trackingId = "", string matchRule = "") {
            if (s == null && string.IsNullOrEmpty(payload)) {
                return;
            }

            // The same song from the same origin within two minutes updates the newest entry.
            bool merge = false;
            LiveSongItem item = null;
            if (LiveSongHistory.Count > 0) {
                LiveSongItem latest = LiveSongHistory[0];

                // The title comes from the song's name field, or from the payload's "name" or
                // "Title" value when there is no song. It is compared only when neither side has
                // an identity.
                string title = s != null
                    ? LiveValueText(s.GetField(FieldKeyValue.Name))
                    : LiveJsonValue(payload, "name", "Title");
                string latestTitle = latest.SongObj != null
                    ? LiveValueText(latest.SongObj.GetField(FieldKeyValue.Name))
                    : LiveJsonValue(latest.Payload, "name", "Title");

                bool sameOrigin;
                // Two remote plays share an origin only when their "idMachine" values match, and a
                // missing value counts as "". Any two non-remote sources, such as Local and
                // Pending, count as one origin.
                if (source == LiveSongSource.Remote) {
                    sameOrigin = latest.Source == LiveSongSource.Remote
                        && (modMain.ExtractJsonString(payload ?? "", "idMachine") ?? "") == (modMain.ExtractJsonString(latest.Payload ?? "", "idMachine") ?? "");
                } else {
                    sameOrigin = latest.Source != LiveSongSource.Remote;
                }

                bool sameSong;
                // Known songs compare by ID. Otherwise payload identities decide, and if only one
                // side has one, the plays differ. Titles decide only when neither side has an
                // identity, and an empty title never matches.
                if (s != null && latest.SongObj != null) {
                    sameSong = s.ID == latest.SongObj.ID;
                } else {
                    string identity = LivePlayIdentity(payload);
                    string latestIdentity = LivePlayIdentity(latest.Payload);
                    if (!string.IsNullOrEmpty(identity) || !string.IsNullOrEmpty(latestIdentity)) {
                        sameSong = (identity ?? "") == (latestIdentity ?? "");
                    } else {
                        sameSong = (title ?? "") == (latestTitle ?? "") && !string.IsNullOrEmpty(title);
                    }
                }

                // By default "recent" uses the wall-clock time the newest entry was added. When
                // both payloads carry a parsable "Now", their absolute gap is used instead.
                // Example: 20:00:30 and 20:02:10 differ by about 1.67 minutes, so they count as
                // recent.
                bool recent = (DateTime.Now - latest.TimeAdded).TotalMinutes < 2.0;
                string playedAt = modMain.ExtractJsonString(payload ?? "", "Now");
                string latestPlayedAt = modMain.ExtractJsonString(latest.Payload ?? "", "Now");
                DateTime playedTime, latestPlayedTime;
                if (!string.IsNullOrEmpty(playedAt) && !string.IsNullOrEmpty(latestPlayedAt)
                    && DateTime.TryParse(playedAt, out playedTime) && DateTime.TryParse(latestPlayedAt, out latestPlayedTime)) {
                    recent = Math.Abs((playedTime - latestPlayedTime).TotalMinutes) < 2.0;
                }

                if (sameOrigin && sameSong && recent) {
                    merge = true;
                    item = latest;
                }
            }

            if (!merge) {
                item = new LiveSongItem();
                LiveSongHistory.Insert(0, item);
            }
            // The old tracking id and time are read before the fields are overwritten, because the
            // store needs them to find the saved record on a merge.
            string previousTrackingId = merge ? item.TrackingId : null;
            DateTime previousTime = item.TimeAdded;

            item.SongObj = s;
            item.Source = source;
            item.TimeAdded = DateTime.Now;
            item.TrackingId = trackingId;
            item.Payload = payload;
            // A merge keeps its earlier match rule unless a new one is passed.
            if (!string.IsNullOrEmpty(matchRule)) {
                item.MatchRule = matchRule;
            }
            // Only Pending and Confirmed get a status text; Local and Remote leave it empty.
            if (source == LiveSongSource.Pending) {
                item.Status = "Pending";
            } else if (source == LiveSongSource.Confirmed) {
                item.Status = "Confirmed";
            } else {
                item.Status = "";
            }

            // For a known song the type field may hold an id or a name; it is normalized to the
            // type's ID column. A payload's type name is normalized the same way when the type is
            // known, and otherwise serves as the tab key itself.
            string typeId = "";
            string typeName = "";
            if (s != null) {
                typeId = LiveValueText(s.GetField(FieldKeyValue.Type));
                SongType songType = LiveSongTypeFor(typeId);
                if (songType != null) {
                    typeName = songType.Name;
                    object idValue = songType.GetColumn("ID");
                    typeId = idValue.ToString();
                }
            } else {
                typeName = LiveJsonValue(payload, "type", "typeName", "typeId");
                typeId = typeName;
                SongType payloadType = LiveSongTypeFor(typeName);
                if (payloadType != null) {
                    typeName = payloadType.Name;
                    object payloadIdValue = payloadType.GetColumn("ID");
                    typeId = payloadIdValue.ToString();
                }
            }
            // A tab is added only when both a name and an id were found.
            if (!string.IsNullOrEmpty(typeName) && !string.IsNullOrEmpty(typeId)) {
                UpdateLiveTabs(typeId, typeName);
            }

            // A new entry is appended to the store. A merge is written back only when the merged
            // entry had a tracking id before; otherwise the change stays in memory.
            if (!merge) {
                LiveStore.AppendEvent(item);
            } else if (!string.IsNullOrEmpty(previousTrackingId)) {
                LiveStore.UpdateEvent(item, previousTrackingId, previousTime);
            }
            UpdateLiveGrid();
        }

        /// <summary>
        /// The tab key is the type id, so an existing key returns early and each type gets one tab.
        /// UpdateLiveGrid filters rows by comparing their normalized type id to this key.
        /// </summary>
        public void UpdateLiveTabs(string typeId, string typeName) {
            if (uTabsLive.Tabs.Exists(typeId)) {
                return;
            }
            UltraTab tab = uTabsLive.Tabs.Add(typeId, typeName);
            tab.Tag = typeId;

            SongType songType = LiveSongTypeFor(typeId);
            if (songType != null) {
                // Black is used when the type has no colour text; otherwise the text is taken as a
                // colour name.
                Color tabColor = Color.Black;
                object colorValue = songType.GetColumn("Color");
                if (colorValue != null && colorValue.ToString().Length > 0) {
                    tabColor = Color.FromName(colorValue.ToString());
                }
                // An 8x8 square filled with the type colour is used as the tab icon.
                Bitmap swatch = new Bitmap(8, 8);
                using (Graphics g = Graphics.FromImage(swatch))
                using (SolidBrush brush = new SolidBrush(tabColor)) {
                    g.FillRectangle(brush, 0, 0, 8, 8);
                }
                tab.Appearance.Image = swatch;
            }
            // Widths are recalculated after a tab is added.
            UpdateTabWidths(uTabsLive);
        }

        // Sets a live grid cell when the grid has that column.
        private void SetLiveCell(iGRow row, string colKey, object value) {
            // A column the grid does not have is skipped silently, so a layout without it does not
            // throw.
            if (iGridLive.Cols.KeyExists(colKey)) {
                row.Cells[colKey].Value = value;
            }
        }

        /// <summary>
        /// While LiveGridBatch is set, the call only marks the grid dirty, and EndLiveGridBatch
        /// redraws once later. Otherwise every row is cleared and rebuilt from LiveSongHistory in
        /// list order, so the newest play is at the top.
        /// </summary>
        public void UpdateLiveGrid() {
            if (LiveGridBatch) {
                _liveGridDirty = true;
                return;
            }
            // EndUpdate is in the finally block, so the grid leaves update mode even when building
            // a row throws.
            iGridLive.BeginUpdate();
            try {
                iGridLive.Rows.Clear();

                string tabFilter = "";
                UltraTab selectedTab = uTabsLive.SelectedTab;
                // The "UltraTabLiveAll" tab, or no selected tab, means no type filter.
                if (selectedTab != null && selectedTab.Key != "UltraTabLiveAll") {
                    tabFilter = selectedTab.Key;
                }

                // Either field lookup may give null, and the matching maker text then stays empty.
                Field makerField = Field.GetByKeyValue("108");
                Field makerHebrewField = Field.GetByKeyValue("144");

                foreach (LiveSongItem item in LiveSongHistory) {
                    Song song = item.SongObj;
                    string name = "";
                    string nameHebrew = "";
                    string typeId = "";
                    string typeName = "";
                    string typeHebrew = "";
                    object colorValue = null;
                    string maker = "";
                    string makerHebrew = "";

                    if (song != null) {
                        name = LiveValueText(song.GetField(FieldKeyValue.Name));
                        nameHebrew = LiveValueText(song.GetField(FieldKeyValue.AltLangName));
                        if (makerField != null) {
                            maker = LiveValueText(song.GetField(makerField));
                        }
                        if (makerHebrewField != null) {
                            makerHebrew = LiveValueText(song.GetField(makerHebrewField));
                        }
                        typeId = LiveValueText(song.GetField(FieldKeyValue.Type));
                        colorValue = song.GetField(FieldKeyValue.Color);
                        // A song with no colour field uses its type id as the colour value.
                        if (colorValue == null) {
                            colorValue = typeId;
                        }
                    } else {
                        name = LiveJsonValue(item.Payload, "name", "Title");
                        nameHebrew = LiveJsonValue(item.Payload, "nameHebrew", "×©×\u009D ×¢×‘×¨×™");
                        maker = modMain.ExtractJsonString(item.Payload, "maker");
                        makerHebrew = modMain.ExtractJsonString(item.Payload, "makerHebrew");
                        // This first lookup only sets the colour value. typeId is then replaced by
                        // the type name, which stays the tab key only for a type that is not known.
                        typeId = LiveJsonValue(item.Payload, "typeId", "type", "typeHebrew");
                        colorValue = typeId;

                        // The Hebrew type text falls back to the type name when the payload has
                        // none.
                        typeName = LiveJsonValue(item.Payload, "type", "typeName", "typeId");
                        typeId = typeName;
                        typeHebrew = modMain.ExtractJsonString(item.Payload, "typeHebrew");
                        if (string.IsNullOrEmpty(typeHebrew)) {
                            typeHebrew = typeName;
                        }
                    }

                    // For a known type, the name, the alternate-language name (falling back to the
                    // name) and the ID column replace what was read. For an unknown type from a
                    // payload, typeId stays the type name, which matches the tab key
                    // AddLiveSongHistory used for that type.
                    SongType songType = LiveSongTypeFor(typeId);
                    if (songType != null) {
                        typeName = songType.Name;
                        object altName = songType.GetColumn("AltLangName");
                        typeHebrew = altName != null && !(altName is DBNull) ? altName.ToString() : typeName;
                        object idValue = songType.GetColumn("ID");
                        typeId = idValue.ToString();
                    }
                    // Empty names are shown as "?" rather than blank.
                    if (string.IsNullOrEmpty(typeName)) {
                        typeName = "?";
                    }
                    if (string.IsNullOrEmpty(typeHebrew)) {
                        typeHebrew = "?";
                    }

                    // Pending and Confirmed plays count as local, so the remote-only box hides
                    // them along with Local ones.
                    bool local = item.Source == LiveSongSource.Local
                        || item.Source == LiveSongSource.Pending
                        || item.Source == LiveSongSource.Confirmed;
                    if (chkRemoteOnly.Checked && local) {
                        continue;
                    }
                    // Rows whose normalized type id differs from the selected tab key are left
                    // out.
                    if (!string.IsNullOrEmpty(tabFilter) && (typeId ?? "") != tabFilter) {
                        continue;
                    }

                    iGRow row = iGridLive.Rows.Add();
                    SetLiveCell(row, "Color", colorValue);
                    SetLiveCell(row, "name", name);
                    SetLiveCell(row, "nameHebrew", nameHebrew);
                    SetLiveCell(row, "maker", maker);
                    SetLiveCell(row, "makerHebrew", makerHebrew);
                    SetLiveCell(row, "typeName", typeName);
                    SetLiveCell(row, "Type", typeName);
                    SetLiveCell(row, "TypeHebrew", typeHebrew);
                    // A type colour given as a colour name also sets the back colour of the Color
                    // cell.
                    if (songType != null) {
                        object typeColor = songType.GetColumn("Color");
                        if (typeColor != null && !(typeColor is DBNull) && typeColor.ToString().Length > 0) {
                            Color backColor = Color.FromName(typeColor.ToString());
                            if (iGridLive.Cols.KeyExists("Color")) {
                                row.Cells["Color"].BackColor = backColor;
                            }
                        }
                    }
                    if (iGridLive.Cols.KeyExists("info")) {
                        // Image 1 marks a local play, and image 2 marks any other play.
                        row.Cells["info"].ImageIndex = local ? 1 : 2;
                    }
                    SetLiveCell(row, "rowID", item.TrackingId);
                    SetLiveCell(row, "JSON", item.Payload);
                    SetLiveCell(row, "status", item.Status);
                    // "t" is the short time pattern of the current culture, so no date is shown.
                    SetLiveCell(row, "Time", item.TimeAdded.ToString("t"));
                    SetLiveCell(row, "MatchRule", item.MatchRule);
                    // The row keeps its LiveSongItem so other code can reach the entry from a grid
                    // row.
                    row.Tag = item;
                }
            } catch (Exception ex) {
                AppState.Log("Error in UpdateLiveGrid: " + ex.ToString(), AppState.LogLevels.Error);
            } finally {
                iGridLive.EndUpdate();
            }
        }

        internal void EndLiveGridBatch() {
            // The flag is cleared before the redraw; otherwise UpdateLiveGrid would just mark the
            // grid dirty again.
            LiveGridBatch = false;
            if (_liveGridDirty) {
                _liveGridDirty = false;
                UpdateLiveGrid();
            }
        }

        /// <summary>
        /// Only the first match in list order is changed, which is the newest entry with that
        /// tracking id. Null and "" count as equal, and no match changes nothing. The store update
        /// passes null for the earlier id and time, and the grid is rebuilt once.
        /// </summary>
        public void ConfirmLiveSongHistory(string trackingId) {
            foreach (LiveSongItem item in LiveSongHistory) {
                if ((item.TrackingId ?? "") == (trackingId ?? "")) {
                    item.Status = "Confirmed";
                    item.Source = LiveSongSource.Confirmed;
                    LiveStore.UpdateEvent(item, null, null);
                    UpdateLiveGrid();
                    return;
                }
            }
        }
    }
}
