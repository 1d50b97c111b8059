/*
 * Matches live "song played" messages against the local song library, records them in the live
 * history and grid, and restores that history when a live session is switched or reloaded.
 * LiveHistoryMatch handles each incoming JSON payload: it drops repeats, tries four lookups in a
 * fixed order (key pair, SongID, full path, file name plus title), and then updates the library
 * grid on the UI thread. LoadPersistedLiveHistory and TryMatchPayloadToSong repeat the same lookup
 * order for stored payloads. SwitchLiveSession resets all of this shared state before loading
 * another session. The rest of the file renders the six play-mode icons and builds title, artist
 * and type-colour metadata for playlist entries.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using System.Media;
using Microsoft.VisualBasic.CompilerServices;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Infragistics.Win;
using System.Drawing.Imaging;
using System.Text.RegularExpressions;


namespace AMPS4
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Applies one remote play message. The lookups run in priority order and the first hit
        /// wins. The grid and song update runs synchronously on the UI thread, and every payload
        /// that passes the repeat checks ends up in the live history, including ones with no match.
        /// </summary>
        private void LiveHistoryMatch(string payload, string trackingId)
        {
            // A payload whose idMachine equals this instance's live key (ignoring case) is dropped
            // before any matching or history work is done.
            if (string.Equals(modMain.ExtractJsonString(payload, "idMachine"), modCommon.liveKey, StringComparison.OrdinalIgnoreCase))
                return;
            if (!string.IsNullOrEmpty(trackingId))
            {
                // Add reports false for a tracking id that is already recorded, so a repeated
                // message is ignored. A null or empty tracking id skips this check entirely and is
                // always applied.
                if (!_appliedRemotePlays.Add(trackingId))
                    return;
                // The queue keeps ids in arrival order so the set can be bounded. Once the count
                // passes AppliedRemoteLimit, the oldest id is evicted, and that id would be
                // accepted again if it came back. For example, with a limit of 3 the fourth id
                // evicts the first.
                _appliedRemoteOrder.Enqueue(trackingId);
                if (_appliedRemoteOrder.Count > AppliedRemoteLimit)
                    _appliedRemotePlays.Remove(_appliedRemoteOrder.Dequeue());
            }
            // isNoneMatch stays true until some lookup succeeds. Each later lookup checks it, so a
            // later rule never overrides an earlier hit.
            bool isExactMatch = false;
            bool isCalculatedMatch = false;
            bool isNoneMatch = true;
            Song matchedSong = null;
            string matchRule = "";
            try
            {
                // Each field is read under several alternative keys in turn, and the first
                // non-empty value is used.
                string fullPath = modMain.ExtractJsonString(payload, "FullPath");
                if (string.IsNullOrEmpty(fullPath))
                    fullPath = modMain.ExtractJsonString(payload, "fullpath");
                if (string.IsNullOrEmpty(fullPath))
                    fullPath = modMain.ExtractJsonString(payload, "filepath");
                string name = modMain.ExtractJsonString(payload, "name");
                if (string.IsNullOrEmpty(name))
                    name = modMain.ExtractJsonString(payload, "Title");
                string nameHebrew = modMain.ExtractJsonString(payload, "nameHebrew");
                if (string.IsNullOrEmpty(nameHebrew))
                    nameHebrew = modMain.ExtractJsonString(payload, "שם הריקוד");
                string fileName = modMain.ExtractJsonString(payload, "filename");
                if (string.IsNullOrEmpty(fileName))
                    fileName = modMain.ExtractJsonString(payload, "FileName");
                modMain.ExtractJsonString(payload, "album");
                modMain.ExtractJsonString(payload, "artist");
                string songID = modMain.ExtractJsonString(payload, "SongID");
                if (string.IsNullOrEmpty(songID))
                    songID = modMain.ExtractJsonString(payload, "songID");
                if (string.IsNullOrEmpty(songID))
                    songID = modMain.ExtractJsonString(payload, "songid");
                string idDk = modMain.ExtractJsonString(payload, "ID_DK");
                if (string.IsNullOrEmpty(idDk))
                    idDk = modMain.ExtractJsonString(payload, "id_dk");
                string idVk = modMain.ExtractJsonString(payload, "ID_VK");
                if (string.IsNullOrEmpty(idVk))
                    idVk = modMain.ExtractJsonString(payload, "id_vk");
                // The key-pair lookup runs only when both ids are present. The cache key is
                // "ID_DK_ID_VK", for example "12_34".
                if (!string.IsNullOrEmpty(idDk) && !string.IsNullOrEmpty(idVk))
                {
                    string dkVkKey = idDk + "_" + idVk;
                    matchedSong = this.CachedSong(dictDancebookKeys, dkVkKey);
                    if (matchedSong is null)
                    {
                        long idVkLong = 0L;
                        long idDkLong = 0L;
                        // If the straight key misses, the pair is retried swapped, but only when
                        // both ids parse as positive longs that differ. For example, "12"/"34"
                        // retries "34_12". Because the parsed values are used, leading zeros are
                        // dropped in the swapped key.
                        if (long.TryParse(idVk, out idVkLong) && long.TryParse(idDk, out idDkLong))
                        {
                            if (idVkLong > 0L && idDkLong > 0L && idVkLong != idDkLong)
                            {
                                string reversedDkVk = idVkLong.ToString() + "_" + idDkLong.ToString();
                                matchedSong = this.CachedSong(dictDancebookKeys, reversedDkVk);
                            }
                        }
                    }

                    if (matchedSong is object)
                    {
                        // do not return; proceed to the update block below
                        isExactMatch = true;
                        isNoneMatch = false;
                        matchRule = "Exact Match - IsraeliDance Key";
                    }
                }

                if (isNoneMatch && !string.IsNullOrEmpty(songID))
                {
                    if (this.CachedSong(dictDancebookSongIDs, songID) is object)
                    {
                        matchedSong = this.CachedSong(dictDancebookSongIDs, songID);
                        if (matchedSong is object)
                        {
                            // do not return
                            isExactMatch = true;
                            isNoneMatch = false;
                            matchRule = "Exact Match - SongID";
                        }
                    }
                }

                // The full-path lookup also requires the library to be loaded. A hit here sets
                // isCalculatedMatch, although the rule text says "Exact".
                if (isNoneMatch && library is object && !string.IsNullOrEmpty(fullPath))
                {
                    matchedSong = this.CachedSong(dictFullPaths, fullPath);
                    if (matchedSong is object)
                    {
                        // do not return
                        isCalculatedMatch = true;
                        isNoneMatch = false;
                        matchRule = "Exact Match - FullPath";
                    }
                }

                // The last resort needs a file name and at least one of the two titles.
                // FindSongByFileNameAndTitle decides the match from those values.
                if (isNoneMatch && !string.IsNullOrEmpty(fileName))
                {
                    if (!string.IsNullOrEmpty(name) || !string.IsNullOrEmpty(nameHebrew))
                    {
                        var foundByName = this.FindSongByFileNameAndTitle(fileName, name, nameHebrew);
                        if (foundByName is object)
                        {
                            // do not return
                            isCalculatedMatch = true;
                            isNoneMatch = false;
                            matchRule = "Calculated Match - FileName & Name";
                            matchedSong = foundByName;
                        }
                    }
                }
            }
            catch (Exception exOuter)
            {
            }

            // Any exception in the lookups is swallowed, and whatever was found before the
            // exception stands. With no hit, the payload is still recorded with a "Missed" rule.
            if (isNoneMatch)
                matchRule = "Missed Match - No match found";
            // Grid cells and Song objects are changed only inside this delegate. When the caller
            // is off the UI thread, Invoke blocks until the delegate has run.
            Action updateUi = () => {
                if ((isExactMatch || isCalculatedMatch) && matchedSong is object)
                {
                    // Last-played dates and remote-play marks change only when this instance is a
                    // live subscriber, over either channel. Without that, the history entry is
                    // still added below.
                    if (modCommon.bLiveSubscriber || modCommon.bLiveSubscriberLAN)
                    {
                        // The played time is the payload's "Now" value when it parses, and local
                        // time otherwise.
                        DateTime played = DateTime.Now;
                        string nowStr = modMain.ExtractJsonString(payload, "Now");
                        if (!string.IsNullOrEmpty(nowStr))
                        {
                            DateTime pd;
                            if (DateTime.TryParse(nowStr, out pd))
                                played = pd;
                        }
                        matchedSong.SetLastPlayed(played, true, true);
                        // SetLastPlayed has already run. The cell refreshes, the remote event and
                        // the version marks below happen only when the song has a row in the
                        // library grid.
                        var r = library.FindGridRowByID(matchedSong.ID);
                        if (r is object)
                        {
                            // Each column is refreshed only if the grid currently has that column
                            // key, so hidden or removed columns are skipped.
                            if (iGridLibrary.Cols.KeyExists("#7"))
                                Publics.SetDateCell(r.Cells["#7"], matchedSong);
                            if (iGridLibrary.Cols.KeyExists("#23"))
                                Publics.SetDateCell(r.Cells["#23"], matchedSong);
                            if (iGridLibrary.Cols.KeyExists("#30"))
                                r.Cells["#30"].Value = matchedSong.GetField((FieldKeyValue)30);

                            ColorizeRow(r);
                            string sourceMachine = modMain.ExtractJsonString(payload, "idMachine");
                            if (string.IsNullOrEmpty(sourceMachine))
                                sourceMachine = "Remote";
                            var playedAt = DateTime.Now;
                            string timeplayedStr = modMain.ExtractJsonString(payload, "Now");
                            DateTime outPlayedAt;
                            if (!string.IsNullOrEmpty(timeplayedStr) && DateTime.TryParse(timeplayedStr, out outPlayedAt))
                                playedAt = outPlayedAt;
                            // The event stores both the time the message arrived here and the play
                            // time the sender reported. RemotePlaySummary is then read back into
                            // the grid cell.
                            matchedSong.RemotePlayEvents.Add(new RemotePlayEvent
                            {
                                MachineId = sourceMachine,
                                ReceivedAt = DateTime.Now,
                                PlayedAt = playedAt
                            });
                            if (iGridLibrary.Cols.KeyExists("RemotePlay"))
                            {
                                r.Cells["RemotePlay"].Value = matchedSong.RemotePlaySummary;
                            }
                            MarkAssociatedVersions(matchedSong);
                        }
                    }
                }

                // matchedSong is null for a miss. The history entry then carries only the payload,
                // tracking id and "Missed" rule.
                AddLiveSongHistory(matchedSong, LiveSongSource.Remote, payload, trackingId, matchRule);
            };
            if (!InvokeRequired) updateUi();
            else Invoke(updateUi);

        }

        /// <summary>
        /// A right-click on the "info" column of the live grid opens a details window for that row.
        /// Other clicks and header cells (negative indexes) are ignored.
        /// </summary>
        private void iGridLive_CellMouseDown(object sender, iGCellMouseDownEventArgs e)
        {
            if (e.Button == MouseButtons.Right && e.RowIndex >= 0 && e.ColIndex >= 0)
            {
                try
                {
                    if (iGridLive.Cols[e.ColIndex].Key.ToString() == "info")
                    {
                        var frmInfo = new frmLiveTrackInfo();
                        var shown = false;
                        // A row tagged with a LiveSongItem loads the full item. Otherwise the raw
                        // JSON stored in the row's "JSON" cell is used, with the title and match
                        // rule read from whichever cells exist.
                        var itm = iGridLive.Rows[e.RowIndex].Tag as LiveSongItem;
                        if (itm is object)
                        {
                            frmInfo.LoadData(itm);
                            shown = true;
                        }
                        else
                        {
                            var r = iGridLive.Rows[e.RowIndex];
                            if (iGridLive.Cols.KeyExists("JSON") && r.Cells["JSON"].Value is object)
                            {
                                string payloadStr = r.Cells["JSON"].Value.ToString();
                                if (!string.IsNullOrEmpty(payloadStr))
                                {
                                    // The title falls back from "name" to "nameHebrew" to a fixed
                                    // placeholder.
                                    string tname = "Unknown Track";
                                    if (iGridLive.Cols.KeyExists("name") && r.Cells["name"].Value is object)
                                        tname = r.Cells["name"].Value.ToString();
                                    else if (iGridLive.Cols.KeyExists("nameHebrew") && r.Cells["nameHebrew"].Value is object)
                                        tname = r.Cells["nameHebrew"].Value.ToString();
                                    string mRule = "";
                                    if (iGridLive.Cols.KeyExists("MatchRule") && r.Cells["MatchRule"].Value is object)
                                        mRule = r.Cells["MatchRule"].Value.ToString();
                                    frmInfo.LoadJson(tname, payloadStr, mRule);
                                    shown = true;
                                }
                            }
                        }

                        // The window is shown without blocking and is owned by this form. If
                        // nothing was loaded into it, it is disposed instead of being left hidden.
                        if (shown)
                            frmInfo.Show(this);
                        else
                            frmInfo.Dispose();
                    }
                }
                catch (Exception ex)
                {
                }
            }
        }

        /// <summary>
        /// Rebuilds the live history from the store for the current session. An empty load leaves
        /// the in-memory history untouched and only refreshes the grid.
        /// </summary>
        public void LoadPersistedLiveHistory()
        {
            List<LiveSongItem> loaded = LiveStore.LoadHistory();
            if (loaded.Count == 0)
            {
                UpdateLiveGrid();
                return;
            }
            // The stored items replace the current history before matching, so the history keeps
            // items even when their payload no longer matches any song.
            LiveSongHistory.Clear();
            LiveSongHistory.AddRange(loaded);
            foreach (LiveSongItem itm in loaded)
            {
                if (!string.IsNullOrEmpty(itm.Payload))
                {
                    Song matchedSong = null;
                    string mRule = "";
                    // Stored payloads are rematched against the current library. Unlike a live
                    // message, this path sets no last-played date and does no repeat filtering.
                    TryMatchPayloadToSong(itm.Payload, ref matchedSong, ref mRule);
                    if (matchedSong is object)
                    {
                        itm.SongObj = matchedSong;
                        // A stored rule is kept unless it is empty or records a miss, so an item
                        // that now matches gets the new rule while earlier hits keep theirs.
                        if (string.IsNullOrEmpty(itm.MatchRule) || itm.MatchRule.StartsWith("Missed", StringComparison.OrdinalIgnoreCase))
                        {
                            itm.MatchRule = mRule;
                        }

                        // Only remote items regain play events. ReceivedAt uses the item's stored
                        // time, and PlayedAt uses the payload's "Now" value when it parses.
                        if (itm.Source == LiveSongSource.Remote)
                        {
                            string sourceMachine = modMain.ExtractJsonString(itm.Payload, "idMachine");
                            if (string.IsNullOrEmpty(sourceMachine))
                                sourceMachine = "Remote";
                            DateTime pt = itm.TimeAdded;
                            string timeplayedStr = modMain.ExtractJsonString(itm.Payload, "Now");
                            DateTime outpt;
                            if (!string.IsNullOrEmpty(timeplayedStr) && DateTime.TryParse(timeplayedStr, out outpt))
                                pt = outpt;
                            matchedSong.RemotePlayEvents.Add(new RemotePlayEvent
                            {
                                MachineId = sourceMachine,
                                ReceivedAt = itm.TimeAdded,
                                PlayedAt = pt
                            });
                        }
                    }

                    string tid = "";
                    string tname = "";
                    if (matchedSong is object)
                    {
                        // The song's type value may be numeric or a name; a DBNull value leaves it
                        // empty. A numeric value is looked up by ID and anything else by name. On
                        // success, tid is normalised to the type's ID column so tabs are keyed the
                        // same way for both forms.
                        var typeObj = matchedSong.GetField((FieldKeyValue)18);
                        if (typeObj is object && !typeObj.GetType().Name.Equals("DBNull"))
                            tid = typeObj.ToString();
                        SongType st = null;
                        int parsedInt = 0;
                        if (int.TryParse(tid, out parsedInt))
                        {
                            st = SongType.GetSongTypeByID(parsedInt);
                        }
                        else
                        {
                            st = SongType.GetSongTypeByName(tid);
                        }
                        if (st is object)
                        {
                            tname = st.Name;
                            tid = st.GetColumn("ID").ToString();
                        }
                    }
                    else
                    {
                        // For an unmatched payload, the type text comes from the first non-empty
                        // of "type", "typeName" and "typeId".
                        tname = modMain.ExtractJsonString(itm.Payload, "type");
                        if (string.IsNullOrEmpty(tname))
                            tname = modMain.ExtractJsonString(itm.Payload, "typeName");
                        if (string.IsNullOrEmpty(tname))
                            tname = modMain.ExtractJsonString(itm.Payload, "typeId");
                        tid = tname;
                        // A known type is keyed by its ID, as the live grid keys the payload's rows.
                        SongType pst = LiveSongTypeFor(tname);
                        if (pst is object)
                        {
                            tname = pst.Name;
                            tid = pst.GetColumn("ID").ToString();
                        }
                    }

                    // A live tab is created or updated only when both a type name and a key are
                    // known. Items with no payload never reach this step.
                    if (!string.IsNullOrEmpty(tname) && !string.IsNullOrEmpty(tid))
                    {
                        UpdateLiveTabs(tid, tname);
                    }
                }
            }

            // Grid rows are refreshed in a second pass, after every item's events have been added.
            // This way each row's RemotePlaySummary includes all events for its song, even when
            // one song appears in several items.
            foreach (LiveSongItem itm in loaded)
            {
                if (itm.Source == LiveSongSource.Remote && itm.SongObj is object)
                {
                    var gridRow = library.FindGridRowByID(itm.SongObj.ID);
                    if (gridRow is object)
                    {
                        if (iGridLibrary.Cols.KeyExists("RemotePlay"))
                        {
                            gridRow.Cells["RemotePlay"].Value = itm.SongObj.RemotePlaySummary;
                        }
                        ColorizeRow(gridRow);
                        MarkAssociatedVersions(itm.SongObj);
                    }
                }
            }

            UpdateLiveGrid();
        }

        /// <summary>
        /// Resolves a payload to a library song using the same order as LiveHistoryMatch, returning
        /// at the first hit. Both outputs are reset first, so a miss leaves them null and empty.
        /// </summary>
        private void TryMatchPayloadToSong(string payload, ref Song matchedSong, ref string matchRule)
        {
            matchedSong = null;
            matchRule = "";
            try
            {
                string idDk = modMain.ExtractJsonString(payload, "ID_DK");
                if (string.IsNullOrEmpty(idDk))
                    idDk = modMain.ExtractJsonString(payload, "id_dk");
                string idVk = modMain.ExtractJsonString(payload, "ID_VK");
                if (string.IsNullOrEmpty(idVk))
                    idVk = modMain.ExtractJsonString(payload, "id_vk");
                if (!string.IsNullOrEmpty(idDk) && !string.IsNullOrEmpty(idVk))
                {
                    string dkVkKey = idDk + "_" + idVk;
                    matchedSong = this.CachedSong(dictDancebookKeys, dkVkKey);
                    if (matchedSong is null)
                    {
                        long idVkL = 0L;
                        long idDkL = 0L;
                        if (long.TryParse(idVk, out idVkL) && long.TryParse(idDk, out idDkL))
                        {
                            if (idVkL > 0L && idDkL > 0L && idVkL != idDkL)
                            {
                                // The swapped key pair is tried under the same conditions as in
                                // LiveHistoryMatch: both ids positive and different.
                                matchedSong = this.CachedSong(dictDancebookKeys, idVkL.ToString() + "_" + idDkL.ToString());
                            }
                        }
                    }

                    if (matchedSong is object)
                    {
                        matchRule = "Exact Match - IsraeliDance Key";
                        return;
                    }
                }

                string songID = modMain.ExtractJsonString(payload, "SongID");
                if (string.IsNullOrEmpty(songID))
                    songID = modMain.ExtractJsonString(payload, "songID");
                if (string.IsNullOrEmpty(songID))
                    songID = modMain.ExtractJsonString(payload, "songid");
                if (!string.IsNullOrEmpty(songID))
                {
                    if (this.CachedSong(dictDancebookSongIDs, songID) is object)
                    {
                        matchedSong = this.CachedSong(dictDancebookSongIDs, songID);
                        if (matchedSong is object)
                        {
                            matchRule = "Exact Match - SongID";
                            return;
                        }
                    }
                }

                string fullPath = modMain.ExtractJsonString(payload, "FullPath");
                if (string.IsNullOrEmpty(fullPath))
                    fullPath = modMain.ExtractJsonString(payload, "fullpath");
                if (string.IsNullOrEmpty(fullPath))
                    fullPath = modMain.ExtractJsonString(payload, "filepath");
                if (library is object && !string.IsNullOrEmpty(fullPath))
                {
                    matchedSong = this.CachedSong(dictFullPaths, fullPath);
                    if (matchedSong is object)
                    {
                        matchRule = "Exact Match - FullPath";
                        return;
                    }
                }

                string fileName = modMain.ExtractJsonString(payload, "filename");
                if (string.IsNullOrEmpty(fileName))
                    fileName = modMain.ExtractJsonString(payload, "FileName");
                string name = modMain.ExtractJsonString(payload, "name");
                if (string.IsNullOrEmpty(name))
                    name = modMain.ExtractJsonString(payload, "Title");
                // Here the Hebrew title is read only from the "nameHebrew" key.
                string nameHebrew = modMain.ExtractJsonString(payload, "nameHebrew");
                if (!string.IsNullOrEmpty(fileName))
                {
                    if (!string.IsNullOrEmpty(name) || !string.IsNullOrEmpty(nameHebrew))
                    {
                        matchedSong = this.FindSongByFileNameAndTitle(fileName, name, nameHebrew);
                        if (matchedSong is object)
                        {
                            matchRule = "Calculated Match - FileName & Name";
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Switches to another live session. It clears the history, the repeat-tracking set and
        /// queue, and every song's remote events and marks. It removes all per-type live tabs, then
        /// loads the new session's stored history. A session id of zero or less leaves an empty
        /// grid.
        /// </summary>
        public void SwitchLiveSession(int sessionId)
        {
            LiveSongHistory.Clear();
            // Tracking ids are cleared so messages already applied in the old session can be
            // applied in the new one.
            _appliedRemotePlays.Clear();
            _appliedRemoteOrder.Clear();
            if (library is object)
            {
                foreach (iGRow r in iGridLibrary.Rows)
                {
                    // Rows with no cells or no SongObj value are skipped. Every other song loses
                    // its remote events and associated mark.
                    if (r.Cells.Count > 0 && r.Cells["SongObj"].Value is object)
                    {
                        var s = (Song)r.Cells["SongObj"].Value;
                        s.RemotePlayEvents.Clear();
                        s.IsAssociatedMark = false;
                        if (iGridLibrary.Cols.KeyExists("RemotePlay"))
                        {
                            r.Cells["RemotePlay"].Value = "";
                        }
                    }
                }
            }
            // Tab keys are collected first because removing tabs while enumerating the Tabs
            // collection would change it mid-loop. The "UltraTabLiveAll" tab is always kept.
            var existingTabs = new List<string>();
            foreach (UltraTab tb in uTabsLive.Tabs)
            {
                if (tb.Key != "UltraTabLiveAll")
                {
                    existingTabs.Add(tb.Key);
                }
            }
            foreach (var key in existingTabs)
            {
                var tb = uTabsLive.Tabs[key];
                // The tab image is detached before the tab is removed, then disposed, so the
                // removed tab no longer references a disposed image.
                var img = tb.Appearance.Image as Image;
                tb.Appearance.Image = null;
                uTabsLive.Tabs.Remove(tb);
                if (img is object)
                    img.Dispose();
            }

            // The store is pointed at the new session before its old files are purged and before
            // history is loaded from it.
            LiveStore.SetSession(sessionId);
            LiveStore.PurgeOldFiles();
            if (sessionId > 0)
            {
                LoadPersistedLiveHistory();
            }
            else
            {
                UpdateLiveGrid();
            }
        }

        private void player_ModeIconSizeChanged(object sender, EventArgs e)
        {
            // Icon-size changes are ignored until both SongPlaying slots 1 and 2 hold a song.
            if (Publics.SongPlaying[1] is null || Publics.SongPlaying[2] is null)
                return;
            RefreshSkinButtons();
        }

        /// <summary>
        /// Rebuilds the six play-mode images at the player's current icon size. The built-in set is
        /// read from resources only once and reused on later rebuilds.
        /// </summary>
        private void RebuildModeIcons()
        {
            int px = player1.ModeIconSize;
            if (_modeIconsBuiltIn is null)
                _modeIconsBuiltIn = LoadBuiltInModeIcons();
            var icons = new Image[6];
            for (int i = 0; i <= 5; i++)
            {
                icons[i] = RenderModeIcon(i, px);
            }

            // Colour depth and size are set before the list is cleared and refilled, so the added
            // images are stored at the new size.
            ImageListPlayMode.ColorDepth = ColorDepth.Depth32Bit;
            ImageListPlayMode.ImageSize = new Size(px, px);
            ImageListPlayMode.Images.Clear();
            for (int i = 0; i <= 5; i++)
            {
                ImageListPlayMode.Images.Add(icons[i]);
                // Each rendered bitmap is disposed right after it is added, so this method keeps
                // no reference to it.
                icons[i].Dispose();
            }
        }

        /// <summary>
        /// Reads up to six images from the form's resource ImageStream. Fewer stored images leave
        /// trailing nulls, and a load failure is logged and leaves the remaining slots null.
        /// </summary>
        private Image[] LoadBuiltInModeIcons()
        {
            var icons = new Image[6];
            try
            {
                var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
                using (var il = new ImageList())
                {
                    il.ImageStream = (ImageListStreamer)resources.GetObject("ImageListPlayMode.ImageStream");
                    for (int i = 0, loopTo = Math.Min(5, il.Images.Count - 1); i <= loopTo; i++)
                    {
                        icons[i] = il.Images[i];
                    }
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex);
            }

            return icons;
        }

        /// <summary>
        /// Renders one mode icon as a new transparent bitmap that the caller owns. A skin face is
        /// used first. A built-in image is drawn 1:1 at exactly 16 pixels or scaled down when
        /// smaller. Larger sizes, or a missing built-in image, fall back to a vector glyph.
        /// _modeIconsBuiltIn must already be loaded.
        /// </summary>
        private Bitmap RenderModeIcon(int index, int px)
        {
            var bmp = new Bitmap(px, px, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.Transparent);
                Image img = ModeIconSkinFaces[index];
                if (img is object)
                {
                    DrawModeIconImage(g, img, px);
                }
                else if (px == 16 && _modeIconsBuiltIn[index] is object)
                {
                    g.DrawImage(_modeIconsBuiltIn[index], 0, 0, 16, 16);
                }
                else if (px < 16 && _modeIconsBuiltIn[index] is object)
                {
                    DrawModeIconImage(g, _modeIconsBuiltIn[index], px);
                }
                else
                {
                    DrawModeGlyph(g, index, px);
                }
            }

            return bmp;
        }

        /// <summary>
        /// Fits the image inside a px-square with its aspect ratio kept, and centres it. For
        /// example, a 32x16 image at px 24 gives scale min(0.75, 1.5) = 0.75, size 24x12, drawn at
        /// (0, 6). The width and height are at least 1.
        /// </summary>
        private static void DrawModeIconImage(Graphics g, Image img, int px)
        {
            double scale = Math.Min(px / (double)img.Width, px / (double)img.Height);
            int w = Math.Max(1, (int)Math.Round(Math.Round(img.Width * scale)));
            int h = Math.Max(1, (int)Math.Round(Math.Round(img.Height * scale)));
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality;
            g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
            using (var wrap = new ImageAttributes())
            {
                // TileFlipXY mirrors edge pixels for the bicubic filter, which keeps a faint
                // border from being sampled in at the image edges.
                wrap.SetWrapMode(System.Drawing.Drawing2D.WrapMode.TileFlipXY);
                g.DrawImage(img, new Rectangle((px - w) / 2, (px - h) / 2, w, h), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, wrap);
            }
        }

        /// <summary>
        /// Draws the glyph in a 16-unit design space scaled to px. Odd indexes use the hot colour
        /// and even ones black. index / 2 selects the shape, so indexes 0-5 give three shapes in
        /// two colours each, and higher indexes draw nothing.
        /// </summary>
        private static void DrawModeGlyph(Graphics g, int index, int px)
        {
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality;
            g.ScaleTransform(px / 16f, px / 16f);
            Color fill = index % 2 == 1 ? ModeIconHotColor : Color.Black;
            using (var brush = new SolidBrush(fill))
            {
                switch (index / 2)
                {
                    case 0:
                        {
                            g.FillPolygon(brush, ArrowRight(2.5f, 13.5f, 8.0f, 3.0f, 4.5f));
                            break;
                        }

                    case 1:
                        {
                            g.FillPolygon(brush, ArrowRight(1.5f, 10.5f, 8.0f, 3.0f, 4.5f));
                            g.FillRectangle(brush, 11.75f, 3.5f, 2.5f, 9.0f);
                            break;
                        }

                    case 2:
                        {
                            g.FillPolygon(brush, ArrowRight(4.0f, 13.0f, 4.5f, 2.0f, 3.0f));
                            g.FillPolygon(brush, ArrowLeft(12.0f, 3.0f, 11.5f, 2.0f, 3.0f));
                            // The two chevron strokes are always black, whatever the fill colour.
                            using (var stroke = new Pen(Color.Black, 1.0f))
                            {
                                stroke.LineJoin = System.Drawing.Drawing2D.LineJoin.Round;
                                stroke.StartCap = System.Drawing.Drawing2D.LineCap.Round;
                                stroke.EndCap = System.Drawing.Drawing2D.LineCap.Round;
                                g.DrawLines(stroke, new PointF[] { new PointF(3.0f, 6.5f), new PointF(1.0f, 8.0f), new PointF(3.0f, 9.5f) });
                                g.DrawLines(stroke, new PointF[] { new PointF(13.0f, 6.5f), new PointF(15.0f, 8.0f), new PointF(13.0f, 9.5f) });
                            }
                            break;
                        }
                }
            }
        }

        /// <summary>
        /// Builds a seven-point arrow pointing right. The shaft runs from x0 to x2 = x1 - head, and
        /// the head spans y ± head to the tip at (x1, y). For example, (2.5, 13.5, 8, 3, 4.5) gives
        /// x2 = 9, a shaft from y 6.5 to 9.5, and a tip at (13.5, 8).
        /// </summary>
        private static PointF[] ArrowRight(float x0, float x1, float y, float shaft, float head)
        {
            float x2 = x1 - head;
            return new PointF[] { new PointF(x0, y - shaft / 2f), new PointF(x2, y - shaft / 2f), new PointF(x2, y - head), new PointF(x1, y), new PointF(x2, y + head), new PointF(x2, y + shaft / 2f), new PointF(x0, y + shaft / 2f) };
        }

        /// <summary>
        /// Mirror of ArrowRight: x2 = x1 + head, so the tip at x1 lies left of the shaft. For
        /// example, (12, 3, 11.5, 2, 3) gives x2 = 6 and a tip at (3, 11.5).
        /// </summary>
        private static PointF[] ArrowLeft(float x0, float x1, float y, float shaft, float head)
        {
            float x2 = x1 + head;
            return new PointF[] { new PointF(x0, y - shaft / 2f), new PointF(x2, y - shaft / 2f), new PointF(x2, y - head), new PointF(x1, y), new PointF(x2, y + head), new PointF(x2, y + shaft / 2f), new PointF(x0, y + shaft / 2f) };
        }

        /// <summary>
        /// Setting the keys to null marks them unresolved, so the next FindChoreographerKeys call
        /// rescans the fields.
        /// </summary>
        internal void ResetChoreographerKeys()
        {
            _chorKeyEng = null;
            _chorKeyHeb = null;
        }

        /// <summary>
        /// Resolves the English and Hebrew field keys once. They are set to empty before scanning,
        /// so a scan that fails or finds nothing is not repeated until ResetChoreographerKeys. The
        /// exact-name pass runs first, and the loose pass only fills a key that is still empty.
        /// Within a pass the first field found wins.
        /// </summary>
        private void FindChoreographerKeys()
        {
            if (_chorKeyEng != null)
                return;
            _chorKeyEng = "";
            _chorKeyHeb = "";
            try
            {
                foreach (bool exactOnly in new[] { true, false })
                {
                    foreach (Field f in Field.GetAll(false))
                    {
                        if (string.IsNullOrEmpty(_chorKeyEng) && IsChoreographerField(f, false, exactOnly))
                        {
                            _chorKeyEng = f.KeyValue;
                        }

                        if (string.IsNullOrEmpty(_chorKeyHeb) && IsChoreographerField(f, true, exactOnly))
                        {
                            _chorKeyHeb = f.KeyValue;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex);
            }
        }

        /// <summary>
        /// A Hebrew candidate must have language "HEB", and any other language, including blank,
        /// counts as English. Exact names always qualify. Substring and prefix rules apply only
        /// when exactOnly is false. Missing Name or Language columns are read as empty.
        /// </summary>
        internal static bool IsChoreographerField(Field f, bool hebrew, bool exactOnly = false)
        {
            if (f is null)
                return false;
            string fieldName = (f.GetColumn("Name") ?? "").ToString().Trim();
            string lang = (f.GetColumn("Language") ?? "").ToString().Trim().ToUpperInvariant();
            string n = fieldName.ToLowerInvariant();
            if (hebrew)
            {
                if (lang != "HEB")
                    return false;
                if (fieldName == "יוצר" || n == "yotzer" || n == "makerheb")
                    return true;
                return !exactOnly && (n.Contains("yotzer") || fieldName.Contains("יוצר") ||
                       n.Contains("choreographer (heb") || n.Contains("makerheb"));
            }
            else
            {
                if (lang == "HEB")
                    return false;
                if (n == "choreographer" || n == "maker")
                    return true;
                return !exactOnly && (n.Contains("choreographer (eng") || n == "choreographer name" ||
                       n.StartsWith("maker "));
            }
        }

        /// <summary>
        /// Returns an empty string when no matching field exists.
        /// </summary>
        internal string ChoreographerKey(bool hebrew)
        {
            FindChoreographerKeys();
            return hebrew ? _chorKeyHeb : _chorKeyEng;
        }

        /// <summary>
        /// Normalises a field value to trimmed text, with null and DBNull both giving "".
        /// </summary>
        private static string FieldText(object o)
        {
            if (o is null || o is DBNull)
                return "";
            return o.ToString().Trim();
        }

        /// <summary>
        /// Reads the choreographer in the requested language and falls back to the other language's
        /// field when that is empty. Any exception returns whatever was read before it.
        /// </summary>
        internal string SongArtist(Song s, bool hebrew)
        {
            if (s is null)
                return "";
            FindChoreographerKeys();
            string preferred = hebrew ? _chorKeyHeb : _chorKeyEng;
            string fallback = hebrew ? _chorKeyEng : _chorKeyHeb;
            string a = "";
            try
            {
                if (!string.IsNullOrEmpty(preferred))
                    a = FieldText(s.GetField(preferred));
                if (string.IsNullOrEmpty(a) && !string.IsNullOrEmpty(fallback))
                    a = FieldText(s.GetField(fallback));
            }
            catch
            {
            }

            return a;
        }

        /// <summary>
        /// A tag value from field 31 (after mojibake repair) wins and sets fromTag. Otherwise it
        /// falls back to "#21" or "#1", whichever suits the display language first, then the other.
        /// fromTag stays false for those.
        /// </summary>
        internal string SongTitleForPlaylist(Song s, ref bool fromTag)
        {
            fromTag = false;
            if (s is null)
                return "";
            string t = "";
            try
            {
                t = M3uPlaylist.RepairHebrewMojibake(FieldText(s.GetField((FieldKeyValue)31)));
                if (!string.IsNullOrEmpty(t))
                {
                    fromTag = true;
                    return t;
                }

                bool hebUi = AppState.sDisplayLanguage == "HEB";
                t = FieldText(s.GetField("#" + (hebUi ? 21 : 1)));
                if (string.IsNullOrEmpty(t))
                    t = FieldText(s.GetField("#" + (hebUi ? 1 : 21)));
            }
            catch
            {
            }

            return t;
        }

        /// <summary>
        /// Field 32 is used as a tag value when non-empty. Otherwise the choreographer in the
        /// display language is returned, with fromTag false.
        /// </summary>
        internal string SongArtistForPlaylist(Song s, ref bool fromTag)
        {
            fromTag = false;
            if (s is null)
                return "";
            string a = "";
            try
            {
                a = M3uPlaylist.RepairHebrewMojibake(FieldText(s.GetField((FieldKeyValue)32)));
            }
            catch
            {
            }

            if (!string.IsNullOrEmpty(a))
            {
                fromTag = true;
                return a;
            }

            return SongArtist(s, AppState.sDisplayLanguage == "HEB");
        }

        /// <summary>
        /// Looks up the song's type and returns the colour named in its Color column. A missing
        /// song, type or name, or any exception, gives Color.Empty. An unrecognised name yields a
        /// non-known colour from FromName.
        /// </summary>
        internal Color SongTypeColor(Song s)
        {
            if (s is null)
                return Color.Empty;
            try
            {
                SongType st = this.CachedGetSongType(s.GetField(KEY_TypeID));
                if (st is null)
                    return Color.Empty;
                string colorName = FieldText(st.GetColumn("Color"));
                if (string.IsNullOrEmpty(colorName))
                    return Color.Empty;
                return Color.FromName(colorName);
            }
            catch
            {
                return Color.Empty;
            }
        }

        /// <summary>
        /// Copies the song's title, artist and ids into a playlist entry. A blank title keeps the
        /// entry's existing title, while the artist is always overwritten, even with an empty
        /// string.
        /// </summary>
        internal void FillPlaylistMetadata(M3uPlaylist.Entry e, Song s)
        {
            if (e is null || s is null)
                return;
            try
            {
                bool titleTag = false;
                bool artistTag = false;
                string t = this.SongTitleForPlaylist(s, ref titleTag);
                string a = this.SongArtistForPlaylist(s, ref artistTag);
                if (!string.IsNullOrEmpty(t))
                    e.Title = t;
                e.Artist = a;
                // Language is recorded only when a non-empty value came from a display-language
                // fallback rather than a tag. For example, a tag title with a choreographer-field
                // artist still sets it.
                if ((!string.IsNullOrEmpty(t) && !titleTag) || (!string.IsNullOrEmpty(a) && !artistTag))
                {
                    e.Language = AppState.sDisplayLanguage == "HEB" ? "HEB" : "ENG";
                }

                e.SongID = FieldText(s.DancebookSongID);
                // The ids are copied only when positive, so zero or negative values leave the
                // entry's fields unchanged.
                if (s.ID_DK > 0)
                    e.IdDk = s.ID_DK;
                if (s.ID_VK > 0)
                    e.IdVk = s.ID_VK;
            }
            catch (Exception ex)
            {
                AppState.Log(ex);
            }
        }
    }

}
