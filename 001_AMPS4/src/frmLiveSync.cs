/*
 * Shows the live song history held by a LiveHistoryStore as a dialog with one tab per calendar day
 * and a read-only grid of that day's events. After SetStore supplies the store, the Load handler
 * sets up the tab strip and grid. BuildTabs then loads the history, groups it into _itemsByDate
 * under yyyy-MM-dd keys and creates the tabs, and PopulateGridForSelectedTab fills the grid from
 * the selected day's list. Each grid row keeps its LiveSongItem in Tag, and the right-click menus
 * read it to name the sending machine, remove one event, or remove a whole day through the store.
 * The status strip and tab captions are computed from the same dictionary.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTabs;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// Dialog whose tabs and grid are rebuilt from the store's history on load and after a
    /// whole-day removal; per-day state lives in _itemsByDate, keyed by the same string as each
    /// tab's key.
    /// </summary>
    [DesignerGenerated()]
    public class frmLiveSync : Form
    {

        // ── Injected dependency ──
        private LiveHistoryStore _store;

        /// <summary>
        /// Inject the store instance from the main form.
        /// Must be called before ShowDialog.
        /// </summary>
        public void SetStore(LiveHistoryStore store)
        {
            // Load reads this field. Without a store the dialog shows only an empty Today tab and
            // "Session: ---", and both remove commands return early.
            _store = store;
        }

        // ── Session data ──
        private Dictionary<string, List<LiveSongItem>> _itemsByDate = new Dictionary<string, List<LiveSongItem>>();
        /// <summary>
        /// Holds at most six keys: today's key first, then the most recent other days in descending
        /// order. These are exactly the keys that get tabs.
        /// </summary>
        private List<string> _sortedDates = new List<string>();  // descending, max 6
        /// <summary>
        /// Sum of events across the shown tabs only, so days beyond the six-tab cap are not
        /// counted; single-event removals decrement it in place.
        /// </summary>
        private int _totalEvents = 0;
        /// <summary>
        /// Stays false until Load finishes, so SelectedTabChanged raised while the first tabs are
        /// added and selected does not repopulate the grid before BuildTabs does it itself.
        /// </summary>
        private bool _ready = false;

        // ── Context menu ──
        private ContextMenuStrip mnuGrid;
        /// <summary>
        /// The grid menu holds the name/rename item and single-event removal; the tab strip has its
        /// own menu for removing a whole day.
        /// </summary>
        private ToolStripMenuItem mnuNameMachine;
        private ToolStripMenuItem mnuRemoveEvent;
        private ContextMenuStrip mnuTabStrip;
        private ToolStripMenuItem mnuRemoveDate;
        /// <summary>
        /// Machine id, grid item and tab key are captured at right-click time and read by the menu
        /// Click handlers, which receive no row or tab of their own.
        /// </summary>
        private string _contextMachineId = "";
        private LiveSongItem _contextItem;
        private string _contextTabKey = "";

        // ── Designer controls ──
        private IContainer components;
        internal StatusStrip StatusStrip1;
        internal ToolStripStatusLabel lblDateInfo;
        internal ToolStripStatusLabel lblTotalInfo;
        internal Panel pnlInfo;
        internal Label lblSessionInfo;
        internal UltraTabStripControl uTabsSync;
        internal iGrid iGridSync;

        // ══════════════════════════════════════════════════════════════
        // CONSTRUCTOR
        // ══════════════════════════════════════════════════════════════

        public frmLiveSync()
        {
            // Context menu
            mnuGrid = new ContextMenuStrip();
            // Menu items are created and their Click handlers wired here, but they are added to
            // their menus only in ConfigureContextMenu during Load.
            mnuNameMachine = new ToolStripMenuItem("Name this machine");
            mnuRemoveEvent = new ToolStripMenuItem("Remove this event");
            mnuTabStrip = new ContextMenuStrip();
            mnuRemoveDate = new ToolStripMenuItem("Remove all events for this date");
            mnuNameMachine.Click += mnuNameMachine_Click;
            mnuRemoveEvent.Click += mnuRemoveEvent_Click;
            mnuRemoveDate.Click += mnuRemoveDate_Click;

            // ApplyRTL must follow InitializeComponent because it sets a property on iGridSync,
            // which is created there.
            InitializeComponent();
            ApplyRTL();
        }

        // ══════════════════════════════════════════════════════════════
        // FORM LOAD
        // ══════════════════════════════════════════════════════════════

        private void frmLiveSync_Load(object sender, EventArgs e)
        {
            // Order matters: the columns added by ConfigureGrid must exist before BuildTabs fills
            // rows by column key, and _ready is set last so tab-change events only take effect
            // once setup is complete.
            modTranslation.ApplyTranslation(this);
            ApplyFontTheme();
            ConfigureTabStrip();
            ConfigureGrid();
            ConfigureContextMenu();
            BuildTabs();
            UpdateSessionInfo();
            _ready = true;
        }

        // ══════════════════════════════════════════════════════════════
        // RTL
        // ══════════════════════════════════════════════════════════════

        private void ApplyRTL()
        {
            // Only the exact code HEB switches the form and grid to right-to-left; any other
            // value, including an empty one, gives left-to-right.
            if (AppState.sDisplayLanguage == "HEB")
            {
                this.RightToLeft = RightToLeft.Yes;
                iGridSync.RightToLeft = RightToLeft.Yes;
            }
            else
            {
                this.RightToLeft = RightToLeft.No;
                iGridSync.RightToLeft = RightToLeft.No;
            }
        }

        // ══════════════════════════════════════════════════════════════
        // TAB CONFIGURATION
        // ══════════════════════════════════════════════════════════════

        private void ConfigureTabStrip()
        {
            // OS themes are turned off so the strip is drawn with the chosen view style and the
            // appearances set below.
            uTabsSync.UseOsThemes = DefaultableBoolean.False;
            uTabsSync.ViewStyle = ViewStyle.Office2003;
            uTabsSync.UseHotTracking = DefaultableBoolean.True;
            uTabsSync.MinTabWidth = 40;

            // Separate appearances for normal tabs, the selected tab and the header area give a
            // dark strip with the current tab highlighted.
            var appBase = new Infragistics.Win.Appearance();
            appBase.BackColor = Color.FromArgb(50, 50, 50);
            appBase.ForeColor = Color.FromArgb(180, 180, 180);
            uTabsSync.Appearance = appBase;

            var appSelected = new Infragistics.Win.Appearance();
            appSelected.BackColor = Color.FromArgb(70, 130, 180);
            appSelected.ForeColor = Color.White;
            uTabsSync.SelectedTabAppearance = appSelected;

            var appTabsArea = new Infragistics.Win.Appearance();
            appTabsArea.BackColor = Color.FromArgb(30, 30, 30);
            uTabsSync.TabHeaderAreaAppearance = appTabsArea;
        }

        // ══════════════════════════════════════════════════════════════
        // FONT THEME
        // ══════════════════════════════════════════════════════════════

        private void ApplyFontTheme()
        {
            string fontName = "Segoe UI";
            // Sets only the form's font; the grid and session label keep the 9-point font assigned
            // to them in InitializeComponent.
            this.Font = new Font(fontName, 9.75f);
        }

        // ══════════════════════════════════════════════════════════════
        // BUILD TABS
        // ══════════════════════════════════════════════════════════════

        private void BuildTabs()
        {
            // Everything derived from history is reset first, so calling this again after a
            // whole-day removal rebuilds tabs, counts and grid from the store's current data.
            uTabsSync.Tabs.Clear();
            _itemsByDate.Clear();
            _sortedDates.Clear();
            _totalEvents = 0;

            // Load history from store
            List<LiveSongItem> historyList = null;
            if (_store != null)
            {
                historyList = _store.LoadHistory();
            }
            // A store that returns null is treated the same as empty history.
            if (historyList == null)
            {
                historyList = new List<LiveSongItem>();
            }

            // Group by date
            foreach (var item in historyList)
            {
                // Invariant yyyy-MM-dd keys sort as plain strings in date order, which lets the
                // reversed string sort below order days newest first.
                string dateKey = item.TimeAdded.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                if (!_itemsByDate.ContainsKey(dateKey))
                {
                    _itemsByDate[dateKey] = new List<LiveSongItem>();
                }
                _itemsByDate[dateKey].Add(item);
            }

            // Sort dates descending, cap at 6
            string todayKey = DateTime.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);

            // Ensure today is always represented
            if (!_itemsByDate.ContainsKey(todayKey))
            {
                // An empty list is added for today when it has no events, so a Today tab with a
                // count of (0) is always present.
                _itemsByDate[todayKey] = new List<LiveSongItem>();
            }

            var dates = new List<string>(_itemsByDate.Keys);
            // Comparing b to a reverses the normal ascending string order.
            dates.Sort(new Comparison<string>((a, b) => b.CompareTo(a)));  // descending

            // Move today to front if present
            if (dates.Contains(todayKey))
            {
                dates.Remove(todayKey);
            }
            // Today is forced to index 0 whatever else is present. Example: events today plus on
            // seven earlier days give eight keys; today goes first, and the cap keeps today and
            // the five most recent earlier days, dropping the two oldest.
            dates.Insert(0, todayKey);

            // Cap at 6
            if (dates.Count > 6)
            {
                dates = dates.GetRange(0, 6);
            }

            _sortedDates = dates;

            // Count total events
            foreach (var dk in _sortedDates)
            {
                // Every key in _sortedDates came from _itemsByDate, so the indexer cannot miss
                // here.
                _totalEvents += _itemsByDate[dk].Count;
            }

            // Create tabs
            foreach (var dk in _sortedDates)
            {
                string tabLabel = FormatTabLabel(dk);
                int eventCount = _itemsByDate[dk].Count;
                // The tab key is the date key, which PopulateGridForSelectedTab, UpdateStatusBar
                // and the tab menu use to look up items; the caption shows the friendly label and
                // the count at build time.
                uTabsSync.Tabs.Add(dk, tabLabel + " (" + eventCount.ToString() + ")");
            }

            // Select today's tab
            if (uTabsSync.Tabs.Exists(todayKey))
            {
                // Today's key is always among the tabs, so this selects the first tab.
                uTabsSync.SelectedTab = uTabsSync.Tabs[todayKey];
            }

            // Filled explicitly because the selection-change handler is ignored during the first
            // load while _ready is false.
            PopulateGridForSelectedTab();
        }

        /// <summary>
        /// Returns Today or Yesterday relative to the system date, otherwise a short weekday plus
        /// month/day in the current culture; a key that does not parse is returned unchanged.
        /// </summary>
        private string FormatTabLabel(string dateKey)
        {
            DateTime dt;
            if (DateTime.TryParseExact(dateKey, "yyyy-MM-dd", CultureInfo.InvariantCulture,
                                       DateTimeStyles.None, out dt))
            {
                if (dt.Date == DateTime.Today)
                {
                    return "Today";
                }
                if (dt.Date == DateTime.Today.AddDays(-1))
                {
                    return "Yesterday";
                }
                return dt.ToString("ddd M/d");
            }
            return dateKey;
        }

        // ══════════════════════════════════════════════════════════════
        // GRID CONFIGURATION
        // ══════════════════════════════════════════════════════════════

        private void ConfigureGrid()
        {
            // Headers use the Hebrew text when the display language is HEB, but the column keys
            // stay English, and those keys are what the rest of the form uses to address cells.
            bool isHeb = AppState.sDisplayLanguage == "HEB";

            // BeginUpdate/EndUpdate in try/finally avoids repainting per column and ensures
            // updating resumes even if adding a column throws.
            iGridSync.BeginUpdate();
            try
            {
                iGridSync.BackColor = Color.FromArgb(30, 30, 30);
                iGridSync.ForeColor = Color.FromArgb(224, 224, 224);
                iGridSync.GridLines.Mode = TenTec.Windows.iGridLib.iGGridLinesMode.Horizontal;
                // Rows are selected whole and cells cannot be edited; several rows can be selected
                // at once.
                iGridSync.ReadOnly = true;
                iGridSync.RowMode = true;
                iGridSync.SelectionMode = TenTec.Windows.iGridLib.iGSelectionMode.MultiSimple;

                var col = iGridSync.Cols.Add("Time", isHeb ? "זמן" : "Time");
                col.Width = 70;
                col.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter;

                iGridSync.Cols.Add("Source", isHeb ? "מקור" : "Source").Width = 80;
                iGridSync.Cols.Add("Name", isHeb ? "שם" : "Name").Width = 200;
                iGridSync.Cols.Add("Maker", isHeb ? "יוצר" : "Maker").Width = 140;
                iGridSync.Cols.Add("Type", isHeb ? "סוג" : "Type").Width = 90;
                iGridSync.Cols.Add("Match", isHeb ? "התאמה" : "Match").Width = 160;
                iGridSync.Cols.Add("Machine", isHeb ? "מחשב" : "Machine").Width = 100;
            }
            finally
            {
                iGridSync.EndUpdate();
            }
        }

        /// <summary>
        /// Clears and refills the grid from the selected tab's list, taking each value from the
        /// song object first and the JSON payload second. It is rerun after renames and removals so
        /// edits show at once.
        /// </summary>
        private void PopulateGridForSelectedTab()
        {
            if (uTabsSync.SelectedTab == null) return;

            string dateKey = uTabsSync.SelectedTab.Key;

            List<LiveSongItem> items;
            // A tab key missing from the dictionary gives an empty grid instead of an exception.
            if (!_itemsByDate.TryGetValue(dateKey, out items))
            {
                items = new List<LiveSongItem>();
            }

            iGridSync.BeginUpdate();
            try
            {
                iGridSync.Rows.Clear();

                foreach (var item in items)
                {
                    var row = iGridSync.Rows.Add();

                    // Time
                    row.Cells["Time"].Value = item.TimeAdded.ToString("HH:mm:ss");

                    // Source
                    string srcLabel;
                    // Any unrecognised source is shown as "?".
                    switch (item.Source)
                    {
                        case LiveSongSource.Local:         srcLabel = "Local";  break;
                        case LiveSongSource.IptCandidate:  srcLabel = "Sent";   break;
                        case LiveSongSource.IptConfirmed:  srcLabel = "Sent ✓"; break;
                        case LiveSongSource.IptReceived:    srcLabel = "Received"; break;
                        default:                            srcLabel = "?"; break;
                    }
                    row.Cells["Source"].Value = srcLabel;

                    // Song details
                    string name = "";
                    string maker = "";
                    string type = "";
                    string machineId = "";

                    bool isHeb = AppState.sDisplayLanguage == "HEB";

                    if (item.SongObj != null)
                    {
                        var song = item.SongObj;
                        object o;

                        // A null or DBNull value is treated as missing, leaving the string empty
                        // so the payload fallback below can fill it.
                        o = song.GetField(isHeb ? FieldKeyValue.NameHebrew : FieldKeyValue.Name);
                        if (o != null && !o.GetType().Name.Equals("DBNull"))
                            name = o.ToString();

                        // The maker field is looked up by a key value that depends on the
                        // language; if no field exists for that key, maker stays empty and may
                        // come from the payload.
                        var fMaker = Field.GetByKeyValue(isHeb ? "144" : "108");
                        if (fMaker != null)
                        {
                            o = song.GetField(fMaker);
                            if (o != null && !o.GetType().Name.Equals("DBNull"))
                                maker = o.ToString();
                        }

                        // The type field holds a numeric song-type id; a value that does not parse
                        // as int, or an id with no SongType, leaves type empty.
                        o = song.GetField(FieldKeyValue.TypeName);
                        if (o != null && !o.GetType().Name.Equals("DBNull"))
                        {
                            int stId = 0;
                            if (int.TryParse(o.ToString(), out stId))
                            {
                                var st = SongType.GetSongTypeByID(stId);
                                if (st != null)
                                {
                                    if (isHeb)
                                    {
                                        o = st.GetColumn("AltLangName");
                                        if (o != null && !o.GetType().Name.Equals("DBNull"))
                                            type = o.ToString();
                                    }
                                    // In Hebrew mode AltLangName is preferred, and when it is
                                    // null, DBNull or empty the type's Name is used; other
                                    // languages use Name directly.
                                    if (string.IsNullOrEmpty(type))
                                        type = st.Name;
                                }
                            }
                        }
                    }

                    // Fallback: extract from payload JSON
                    if (string.IsNullOrEmpty(name) && !string.IsNullOrEmpty(item.Payload))
                    {
                        // Payload lookups run only for values still empty after the song object;
                        // name and type each try a language-specific key and then a second key.
                        name = modMain.ExtractJsonString(item.Payload, isHeb ? "nameHebrew" : "name");
                        if (string.IsNullOrEmpty(name))
                            name = modMain.ExtractJsonString(item.Payload, isHeb ? "×©×  ×¢×‘×¨×™" : "Title");
                    }
                    if (string.IsNullOrEmpty(maker) && !string.IsNullOrEmpty(item.Payload))
                    {
                        maker = modMain.ExtractJsonString(item.Payload, isHeb ? "makerHebrew" : "maker");
                    }
                    if (string.IsNullOrEmpty(type) && !string.IsNullOrEmpty(item.Payload))
                    {
                        type = modMain.ExtractJsonString(item.Payload, isHeb ? "typeHebrew" : "type");
                        if (string.IsNullOrEmpty(type))
                            type = modMain.ExtractJsonString(item.Payload, "typeName");
                    }

                    // Machine from payload
                    if (!string.IsNullOrEmpty(item.Payload))
                    {
                        // The machine id is read from any payload, but only received events
                        // display it.
                        machineId = modMain.ExtractJsonString(item.Payload, "idMachine");
                    }
                    string machineDisplay;
                    // Received events show the sender through LiveMachineAliases, so a machine
                    // named from the context menu appears by that name; every other source shows
                    // localhost.
                    if (item.Source == LiveSongSource.IptReceived)
                    {
                        machineDisplay = LiveMachineAliases.GetDisplayName(machineId);
                    }
                    else
                    {
                        machineDisplay = "localhost";
                    }

                    row.Cells["Name"].Value = name;
                    row.Cells["Maker"].Value = maker;
                    row.Cells["Type"].Value = type;
                    // A null match rule is shown as a blank cell.
                    row.Cells["Match"].Value = item.MatchRule ?? "";
                    row.Cells["Machine"].Value = machineDisplay;

                    // Row color coding by source
                    Color rowClr = Color.Empty;
                    // Received, confirmed and candidate events each get their own text colour
                    // across all cells; Local and any other source stay Color.Empty and keep the
                    // grid's default.
                    switch (item.Source)
                    {
                        case LiveSongSource.IptReceived:
                            rowClr = Color.FromArgb(100, 200, 255);
                            break;
                        case LiveSongSource.IptConfirmed:
                            rowClr = Color.FromArgb(120, 220, 120);
                            break;
                        case LiveSongSource.IptCandidate:
                            rowClr = Color.FromArgb(255, 200, 100);
                            break;
                    }
                    if (rowClr != Color.Empty)
                    {
                        for (int c = 0; c <= row.Cells.Count - 1; c++)
                        {
                            row.Cells[c].ForeColor = rowClr;
                        }
                    }

                    // Tag
                    row.Tag = item;
                }
            }
            finally
            {
                iGridSync.EndUpdate();
            }

            // The status bar is refreshed after every repopulation so its count matches the rows
            // just shown.
            UpdateStatusBar();
        }

        // ══════════════════════════════════════════════════════════════
        // TAB SWITCHING
        // ══════════════════════════════════════════════════════════════

        private void uTabsSync_SelectedTabChanged(object sender, SelectedTabChangedEventArgs e)
        {
            // Focus moves to the grid only when the new day has rows.
            if (!_ready) return;
            PopulateGridForSelectedTab();
            if (iGridSync.Rows.Count > 0)
            {
                iGridSync.Focus();
            }
        }

        // ══════════════════════════════════════════════════════════════
        // STATUS BAR INFO
        // ══════════════════════════════════════════════════════════════

        private void UpdateSessionInfo()
        {
            // A missing store or a SessionId of zero or below shows placeholder dashes.
            if (_store != null && _store.SessionId > 0)
            {
                lblSessionInfo.Text = "Session: " + _store.SessionId.ToString();
            }
            else
            {
                lblSessionInfo.Text = "Session: ---";
            }
        }

        /// <summary>
        /// The left label shows the selected day as a long weekday and month/day with its current
        /// count from the dictionary; the right label shows the running total.
        /// </summary>
        private void UpdateStatusBar()
        {
            if (uTabsSync.SelectedTab != null)
            {
                string dk = uTabsSync.SelectedTab.Key;
                int count = 0;
                if (_itemsByDate.ContainsKey(dk))
                {
                    count = _itemsByDate[dk].Count;
                }
                DateTime dt;
                string dateDisplay = dk;
                if (DateTime.TryParseExact(dk, "yyyy-MM-dd", CultureInfo.InvariantCulture,
                                           DateTimeStyles.None, out dt))
                {
                    dateDisplay = dt.ToString("dddd, MMMM d");
                }
                lblDateInfo.Text = dateDisplay + " — " + count.ToString() + " event(s)";
            }
            else
            {
                lblDateInfo.Text = "";
            }

            // _totalEvents covers only the days that have tabs.
            lblTotalInfo.Text = "Total: " + _totalEvents.ToString() + " event(s) in session history";
        }

        // ══════════════════════════════════════════════════════════════
        // CONTEXT MENU
        // ══════════════════════════════════════════════════════════════

        private void ConfigureContextMenu()
        {
            // A separator splits machine naming from event removal; the tab strip menu carries
            // only the whole-day removal.
            mnuGrid.Items.Add(mnuNameMachine);
            mnuGrid.Items.Add(new ToolStripSeparator());
            mnuGrid.Items.Add(mnuRemoveEvent);

            mnuTabStrip.Items.Add(mnuRemoveDate);
        }

        private void iGridSync_CellMouseDown(object sender, iGCellMouseDownEventArgs e)
        {
            // Only right-clicks with both indexes at zero or above open the menu.
            if (e.Button == MouseButtons.Right && e.RowIndex >= 0 && e.ColIndex >= 0)
            {
                var item = iGridSync.Rows[e.RowIndex].Tag as LiveSongItem;
                if (item != null)
                {
                    // Context state is reset on each right-click so a previous row's machine id
                    // cannot carry over into this menu.
                    _contextItem = item;
                    _contextMachineId = "";
                    mnuNameMachine.Visible = false;

                    // Show "Name this machine" only for received events on the Machine column
                    if (item.Source == LiveSongSource.IptReceived
                        && iGridSync.Cols[e.ColIndex].Key == "Machine")
                    {
                        // The naming item is shown only for received events clicked in the Machine
                        // column whose payload has a non-empty idMachine; its text includes the
                        // existing alias when there is one.
                        if (!string.IsNullOrEmpty(item.Payload))
                        {
                            string mId = modMain.ExtractJsonString(item.Payload, "idMachine");
                            if (!string.IsNullOrEmpty(mId))
                            {
                                _contextMachineId = mId;
                                string existing = LiveMachineAliases.GetAlias(_contextMachineId);
                                if (string.IsNullOrEmpty(existing))
                                {
                                    mnuNameMachine.Text = "Name this machine";
                                }
                                else
                                {
                                    mnuNameMachine.Text = "Rename this machine (\"" + existing + "\")";
                                }
                                mnuNameMachine.Visible = true;
                            }
                        }
                    }

                    // The menu opens at the cursor position converted to grid coordinates.
                    mnuGrid.Show(iGridSync, iGridSync.PointToClient(Cursor.Position));
                }
            }
        }

        private void mnuNameMachine_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(_contextMachineId)) return;

            string currentAlias = LiveMachineAliases.GetAlias(_contextMachineId);
            string displayMachineId = _contextMachineId;
            // Long ids are shortened for the prompt. Example: a 36-character id shows its first 8
            // characters followed by "...", while ids of 8 or fewer characters appear whole.
            if (displayMachineId.Length > 8)
            {
                displayMachineId = displayMachineId.Substring(0, 8) + "...";
            }

            // The current alias is pre-filled. Interaction.InputBox returns an empty string on
            // Cancel, so Cancel and a blank or whitespace-only entry both leave the alias
            // unchanged.
            string input = Microsoft.VisualBasic.Interaction.InputBox(
                "Enter a friendly name for machine:\r\n" + displayMachineId,
                "Name this machine",
                currentAlias);

            if (input != null)
            {
                input = input.Trim();
                if (input.Length > 0)
                {
                    LiveMachineAliases.SetAlias(_contextMachineId, input);
                    // Repopulating shows the new name on every row from that machine.
                    PopulateGridForSelectedTab();
                }
            }
        }

        private void mnuRemoveEvent_Click(object sender, EventArgs e)
        {
            // Needs both a right-clicked item and a store. After a Yes, the item is removed from
            // its in-memory list by reference, the total is decremented, and the store is told to
            // remove it.
            if (_contextItem == null || _store == null) return;

            var result = MessageBox.Show(
                "Are you sure you want to remove this event from live history?",
                "Remove Event",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question);

            if (result == DialogResult.Yes)
            {
                // Remove from local dictionary
                string dk = _contextItem.TimeAdded.ToString("yyyy-MM-dd",
                                                            CultureInfo.InvariantCulture);
                // The key is recomputed from TimeAdded the same way BuildTabs created it, so the
                // item is found in the list of the tab it was shown on.
                if (_itemsByDate.ContainsKey(dk))
                {
                    _itemsByDate[dk].Remove(_contextItem);
                    _totalEvents -= 1;
                    _store.RemoveEvent(_contextItem);
                    PopulateGridForSelectedTab();
                    UpdateStatusBar();
                }
            }
        }

        private void uTabsSync_MouseDown(object sender, MouseEventArgs e)
        {
            // A right-click selects the tab under the cursor first, which raises
            // SelectedTabChanged and refills the grid for that day before the menu appears.
            if (e.Button == MouseButtons.Right && uTabsSync.SelectedTab != null)
            {
                UltraTab tabUnder = uTabsSync.TabFromPoint(e.Location);
                // Clicks in the tab area that are not on a tab show no menu.
                if (tabUnder == null) return;

                if (tabUnder != uTabsSync.SelectedTab)
                {
                    uTabsSync.SelectedTab = tabUnder;
                }

                _contextTabKey = tabUnder.Key;
                int eventCount = 0;
                if (_itemsByDate.ContainsKey(_contextTabKey))
                {
                    eventCount = _itemsByDate[_contextTabKey].Count;
                }
                string label = FormatTabLabel(_contextTabKey);
                mnuRemoveDate.Text = "Remove " + eventCount.ToString() + " event(s) for " + label;

                mnuTabStrip.Show(uTabsSync, e.Location);
            }
        }

        private void mnuRemoveDate_Click(object sender, EventArgs e)
        {
            // The count is read again at click time for the confirmation text.
            if (string.IsNullOrEmpty(_contextTabKey) || _store == null) return;

            int eventCount = 0;
            if (_itemsByDate.ContainsKey(_contextTabKey))
            {
                eventCount = _itemsByDate[_contextTabKey].Count;
            }

            var result = MessageBox.Show(
                "Are you sure you want to remove all " + eventCount.ToString() +
                " event(s) for this date from live history?",
                "Remove Date History",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Warning);

            if (result == DialogResult.Yes)
            {
                // Afterwards the whole view is rebuilt from the store, so tabs, captions and
                // totals reflect what it now holds; Today's tab comes back empty even if today was
                // the day removed.
                _store.RemoveDate(_contextTabKey);
                // Rebuild tabs from fresh data
                BuildTabs();
            }
        }

        // ══════════════════════════════════════════════════════════════
        // DESIGNER
        // ══════════════════════════════════════════════════════════════

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // components is disposed only on explicit disposal; base.Dispose sits in finally so it
            // runs even if that throws.
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Creates and lays out the controls and attaches the tab-change, tab mouse-down, cell
        /// mouse-down and Load handlers. The Fill-docked grid is added before the panel, tab strip
        /// and status strip, so it takes only the space they leave.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new ComponentResourceManager(typeof(frmLiveSync));
            StatusStrip1 = new StatusStrip();
            lblDateInfo = new ToolStripStatusLabel();
            lblTotalInfo = new ToolStripStatusLabel();
            pnlInfo = new Panel();
            lblSessionInfo = new Label();
            uTabsSync = new UltraTabStripControl();
            uTabsSync.SelectedTabChanged += uTabsSync_SelectedTabChanged;
            uTabsSync.MouseDown += uTabsSync_MouseDown;
            iGridSync = new iGrid();
            iGridSync.CellMouseDown += iGridSync_CellMouseDown;
            StatusStrip1.SuspendLayout();
            pnlInfo.SuspendLayout();
            ((ISupportInitialize)uTabsSync).BeginInit();
            ((ISupportInitialize)iGridSync).BeginInit();
            this.SuspendLayout();
            //
            // StatusStrip1
            //
            StatusStrip1.BackColor = Color.FromArgb(30, 30, 30);
            StatusStrip1.Items.AddRange(new ToolStripItem[] { lblDateInfo, lblTotalInfo });
            StatusStrip1.Location = new Point(0, 528);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Size = new Size(784, 22);
            StatusStrip1.TabIndex = 0;
            //
            // lblDateInfo
            //
            lblDateInfo.ForeColor = Color.FromArgb(200, 200, 200);
            lblDateInfo.Name = "lblDateInfo";
            lblDateInfo.Size = new Size(39, 17);
            lblDateInfo.Text = "";
            //
            // lblTotalInfo
            //
            lblTotalInfo.ForeColor = Color.FromArgb(200, 200, 200);
            lblTotalInfo.Name = "lblTotalInfo";
            lblTotalInfo.Size = new Size(0, 17);
            lblTotalInfo.Spring = true;
            lblTotalInfo.TextAlign = ContentAlignment.MiddleRight;
            //
            // pnlInfo
            //
            pnlInfo.BackColor = Color.FromArgb(30, 30, 30);
            pnlInfo.Controls.Add(lblSessionInfo);
            pnlInfo.Dock = DockStyle.Top;
            pnlInfo.Location = new Point(0, 0);
            pnlInfo.Name = "pnlInfo";
            pnlInfo.Padding = new Padding(12, 6, 12, 6);
            pnlInfo.Size = new Size(784, 28);
            pnlInfo.TabIndex = 1;
            //
            // lblSessionInfo
            //
            lblSessionInfo.AutoSize = true;
            lblSessionInfo.Dock = DockStyle.Left;
            lblSessionInfo.Font = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            lblSessionInfo.ForeColor = Color.FromArgb(180, 180, 180);
            lblSessionInfo.Location = new Point(12, 6);
            lblSessionInfo.Name = "lblSessionInfo";
            lblSessionInfo.Size = new Size(100, 15);
            lblSessionInfo.TabIndex = 0;
            lblSessionInfo.Text = "Session: ---";
            //
            // uTabsSync
            //
            uTabsSync.Dock = DockStyle.Top;
            uTabsSync.Location = new Point(0, 52);
            uTabsSync.Name = "uTabsSync";
            uTabsSync.Size = new Size(784, 24);
            uTabsSync.TabIndex = 2;
            uTabsSync.TabLayoutStyle = TabLayoutStyle.SingleRowSizeToFit;
            //
            // iGridSync
            //
            iGridSync.BorderStyle = iGBorderStyle.None;
            iGridSync.DefaultRow.Height = 22;
            iGridSync.DefaultRow.NormalCellHeight = 22;
            iGridSync.Dock = DockStyle.Fill;
            iGridSync.Font = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            iGridSync.Header.Height = 20;
            iGridSync.Location = new Point(0, 76);
            iGridSync.Name = "iGridSync";
            iGridSync.RowHeader.Visible = false;
            iGridSync.Size = new Size(784, 452);
            iGridSync.TabIndex = 3;
            //
            // frmLiveSync
            //
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.RightToLeftLayout = true;
            this.BackColor = Color.FromArgb(45, 45, 45);
            this.ClientSize = new Size(784, 550);
            this.Controls.Add(iGridSync);
            this.Controls.Add(uTabsSync);
            this.Controls.Add(pnlInfo);
            this.Controls.Add(StatusStrip1);
            this.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.ForeColor = Color.White;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MinimumSize = new Size(600, 400);
            this.Name = "frmLiveSync";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "AlteNor.Live Sync Tool";
            StatusStrip1.ResumeLayout(false);
            StatusStrip1.PerformLayout();
            pnlInfo.ResumeLayout(false);
            pnlInfo.PerformLayout();
            ((ISupportInitialize)uTabsSync).EndInit();
            ((ISupportInitialize)iGridSync).EndInit();
            this.Load += frmLiveSync_Load;
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
