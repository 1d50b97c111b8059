/*
 * Manages the VMM signal and several main-form handlers. SetVMMSignal decides whether the signal
 * is on, clears the vmmplay inbox when it turns on and replays any deck already playing.
 * WriteVMMSignal snapshots a song as XML on the UI thread and hands it to a worker that writes
 * playing.<stamp>.xml plus a .signal marker. The same call can also build the live JSON payload,
 * queue it and log it. The rest covers the dancebook and dance-key tag editors, live-grid tooltips
 * and payload view, tool menus, trash and add-stop buttons, and the category button matrix with
 * its dock pane.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using AMPS4;
using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using TenTec.Windows.iGridLib;
using Microsoft.Win32;

namespace AMPS4
{
    public partial class frmMain : Form
    {
        private void SetVMMSignal()
        {
            // The VMM signal (playing.*.xml/.txt + VMMSHOW.exe) drives the
            // external video channels. It is gated on the persistent UseVMM
            // option (default off); the Pro + C:\DjTrivia legacy shortcut
            // remains.
            bool bWasOn = bVMMSignal;
            // The persisted Options/UseVMM value is the user's own choice. It is kept apart from
            // bWanted because only that choice may launch VMMSHOW below.
            bool bWanted = Conversions.ToBoolean(modReg.ReadSetting("Options", "UseVMM", "0"));
            bool bUserWanted = bWanted;
            // In C#, | binds tighter than &&, so this reads as (product contains "pro" or "vmm")
            // and C:\DjTrivia exists. Either product word alone is not enough without that folder.
            if (sProduct.ToLower().Contains("pro") | sProduct.ToLower().Contains("vmm") && Directory.Exists("C:\\DjTrivia"))
            {
                bWanted = true;
            }
            // The /skipvmm check runs after the legacy shortcut, so it overrides both the option
            // and the shortcut. The ToLower comparison makes it case-insensitive, for example
            // /SkipVMM also matches.
            foreach (string sArg in Environment.GetCommandLineArgs())
            {
                if ((sArg.ToLower() ?? "") == "/skipvmm")
                {
                    // Session override for demo/testing, no need to change the
                    // persistent setting.
                    bWanted = false;
                    break;
                }
            }
            if (bWanted)
            {
                // VMMdi is only assigned on this path. Callers that read it, such as
                // VMMSignalThread, depend on bVMMSignal being true, and that is only set once
                // VMMdi exists.
                modTasks.CheckMakePath("c:\\AMPS\\vmmplay\\");
                VMMdi = new DirectoryInfo("C:\\AMPS\\vmmplay\\");
            }
            if (bWanted && VMMdi.Exists)
            {
                bVMMSignal = true;
                AppState.Log("VMM Signal is turned on", AppState.LogLevels.Info);
                // The scrub runs only on an off-to-on transition. Calling SetVMMSignal again while
                // the signal is already on keeps whatever files are already in the inbox.
                if (!bWasOn)
                {
                    // Scrub the VMM inbox for this session: files left behind by the
                    // previous session (or a crash) would otherwise be picked up
                    // by the VMM monitor.
                    try
                    {
                        // The outer catch covers listing the folder. The inner one lets a single
                        // locked file be logged while the rest are still deleted.
                        foreach (FileInfo fi in VMMdi.GetFiles())
                        {
                            try
                            {
                                fi.Delete();
                            }
                            catch (Exception ex2)
                            {
                                AppState.Log(ex2, AppState.LogLevels.Warn);
                            }
                        }
                    }
                    catch (Exception ex2)
                    {
                        AppState.Log(ex2, AppState.LogLevels.Warn);
                    }
                }
                // Three conditions must hold: the user chose the option (the shortcut alone
                // doesn't count), the viewer exe sits under the app's vmm4 folder, and no instance
                // is already running.
                if (bUserWanted && File.Exists(AppInfo.DirectoryPath + "\\vmm4\\VMMSHOW.exe") && !IsVmmShowRunning())
                {
                    // Only when the user turned the signal on in Options, not
                    // through the legacy shortcut.
                    if ((AppState.sDisplayLanguage ?? "") == "HEB")
                    {
                        try
                        {
                            Process.Start(AppInfo.DirectoryPath + "\\vmm4\\VMMSHOW.exe", "/lang=he");
                        }
                        catch (Exception ex2)
                        {
                            // VMMSHOW (fullscreen flipping viewer) optional
                        }
                    }
                    else
                    {
                        try
                        {
                            Process.Start(AppInfo.DirectoryPath + "\\vmm4\\VMMSHOW.exe");
                        }
                        catch (Exception ex2)
                        {
                            // VMMSHOW (fullscreen flipping viewer) optional
                        }
                    }
                }
                // This must come after the inbox scrub. Otherwise the signals written for decks
                // that are already playing would be deleted straight away.
                if (!bWasOn)
                {
                    // Pick up stops that were already playing before the signal was
                    // switched on: their current song was never announced to VMM.
                    SignalPlayingDecks();
                }
            }
            else
            {
                // Turning off only clears the flag and logs. No files are removed and a running
                // VMMSHOW is left alone.
                bVMMSignal = false;
                AppState.Log("VMM Signal is turned off", AppState.LogLevels.Info);
            }
        }

        /// <summary>
        /// Checks players 1 and 2 of Publics.SongPlaying and re-announces any whose song is loaded
        /// and playing or paused. Each deck has its own try, so a failure on deck 1 still lets deck
        /// 2 be signalled.
        /// </summary>
        private void SignalPlayingDecks()
        {
            for (int i = 1; i <= 2; i++)
            {
                try
                {
                    SongPlayObject p = Publics.SongPlaying[i];
                    if (p == null || p.mSong == null)
                    {
                        continue;
                    }
                    if (p.State != SongPlayState.Playing && p.State != SongPlayState.Paused)
                    {
                        continue;
                    }
                    AppState.Log("VMM signal: player " + i + " was already playing when the signal was switched on", AppState.LogLevels.Info);
                    // The song XML is written first. Then a playing deck gets a start signal,
                    // while a paused deck gets only a position signal (second argument false).
                    WriteVMMSignal(p.mSong);
                    if (p.State == SongPlayState.Playing)
                    {
                        SignalVMMStart(i);
                    }
                    else
                    {
                        SignalVMMPosition(i, false);
                    }
                }
                catch (Exception ex)
                {
                    AppState.Log(ex, AppState.LogLevels.Error);
                }
            }
        }

        /// <summary>
        /// Returns a millisecond timestamp that differs from the last one handed out, so that two
        /// signals written in the same millisecond don't share file names. If the clock still reads
        /// the same "-123" milliseconds as the previous stamp, it sleeps 1 ms and formats again
        /// until the text changes.
        /// </summary>
        private static string NextVMMStamp()
        {
            // The static lock keeps concurrent signal threads from reading and updating
            // _lastVMMStamp at the same moment.
            lock (VMMStampLock)
            {
                // The invariant culture keeps the digits and separators fixed whatever the UI
                // culture, so the file names look the same on every machine.
                string s = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff", System.Globalization.CultureInfo.InvariantCulture);
                while ((s ?? "") == (_lastVMMStamp ?? ""))
                {
                    Thread.Sleep(1);
                    s = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff", System.Globalization.CultureInfo.InvariantCulture);
                }
                _lastVMMStamp = s;
                return s;
            }
        }
        /// <summary>
        /// Runs on its own thread for each signal. All three names share one stamp:
        /// playing.&lt;stamp&gt;.txt, .xml and .signal. The .xml is saved in full before the .txt
        /// is moved to .signal, so the .signal name only appears once the .xml is complete.
        /// </summary>
        private void VMMSignalThread(XmlDocument doc, VmmLrcSource lrcSrc)
        {
            try
            {
                string vmmLrcStamp = NextVMMStamp();
                var fi = new FileInfo(VMMdi.FullName + "playing." + vmmLrcStamp + ".txt");
                string sSignalFilename = "playing." + vmmLrcStamp + ".signal";
                var fi2 = new FileInfo(VMMdi.FullName + "playing." + vmmLrcStamp + ".xml");
                // Leftovers with the same stamp are deleted first. That keeps File.Move from
                // failing on an existing .signal and avoids mixing the new data with old content.
                if (fi.Exists)
                {
                    fi.Delete();
                }
                string sPendingSignalPath = Path.Combine(VMMdi.FullName, sSignalFilename);
                if (File.Exists(sPendingSignalPath))
                {
                    File.Delete(sPendingSignalPath);
                }
                if (fi2.Exists)
                {
                    fi2.Delete();
                }
                // An empty placeholder is created now and moved to the .signal name only as the
                // final step.
                fi.Create().Close();
                if (lrcSrc != null)
                {
                    // Lyrics data is added to the XML document only when GetVmmLrcSource returned
                    // a source.
                    AddVmmLrc(doc, lrcSrc);
                }
                doc.Save(fi2.FullName);
                AppState.Log("VMM signal written: " + fi2.Name, AppState.LogLevels.Debug);
                fi2 = null;
                // The .txt becomes the .signal in the VMM inbox (a move within the folder: Mono's
                // FileSystem.RenameFile fails on a drive path).
                File.Move(fi.FullName, sPendingSignalPath);
                fi = null;
            }
            catch (Exception ex)
            {
                // Any I/O failure is logged at Error level and that signal is dropped. Nothing is
                // retried.
                AppState.Log(ex, AppState.LogLevels.Error);
            }
        }

        /// <summary>
        /// The ellipsis on the field row keyed "#" plus the numeric value of tagEnglishArtistValue
        /// opens the dancebook search and field picker. Every other field row's ellipsis opens
        /// EditDanceKey for the library grid's current song.
        /// </summary>
        private void IGridFields_CellEllipsisButtonClick(object sender, iGEllipsisButtonClickEventArgs e)
        {
            // Without a current library row there is no song to edit, so both branches are
            // skipped.
            if (iGridLibrary.CurRow is null)
            {
                return;
            }

            var s = (Song)iGridLibrary.CurRow.Cells["SongObj"].Value;
            if ((IGridFields.Rows[e.RowIndex].Key ?? "") == ("#" + ((int)FieldKeyValue.tagEnglishArtistValue).ToString()))
            {
                // DancebookAllowed is given this form as its argument, and when it returns false
                // nothing is opened.
                if (!modTasks.DancebookAllowed(this))
                {
                    return;
                }
                using (var dlg = new frmSearchDancebook())
                {
                    dlg.SetSearchTerms(Conversions.ToString(s.GetField(FieldKeyValue.tagEnglishSongTitleValue)), Conversions.ToString(s.GetField("@Choreographer")));
                    if (dlg.ShowDialog(this) == DialogResult.OK && dlg.SelectedRecord is not null)
                    {
                        // The song's current values are captured before anything changes, so the
                        // field picker can show them next to the selected dancebook record.
                        frmDancebookFieldSelect.BeforeValues before = new frmDancebookFieldSelect.BeforeValues();
                        before.SongID = s.DancebookSongID;
                        before.Title = s.GetField(FieldKeyValue.tagEnglishSongTitleValue)?.ToString();
                        before.TitleHe = s.GetField(FieldKeyValue.tagHebrewSongTitleValue)?.ToString();
                        before.Year = s.GetField("@Year")?.ToString();
                        before.Id3Title = s.GetField(FieldKeyValue.tagEnglishArtistValue)?.ToString();
                        before.Id3Artist = s.GetField(FieldKeyValue.tagHebrewArtistValue)?.ToString();
                        before.Id3Year = s.GetField(FieldKeyValue.tagSongYearValue)?.ToString();
                        using (var fieldSelect = new frmDancebookFieldSelect(dlg.SelectedRecord, before))
                        {
                            if (fieldSelect.ShowDialog(this) == DialogResult.OK)
                            {
                                // Only write the file when the SongId changed - otherwise
                                // every confirm re-saves the track for a no-op and
                                // bumps its file date for nothing.
                                if (fieldSelect.ApplySongID)
                                {
                                    // The SongId is compared before and after the assignment. The
                                    // tag is written and the cache updated only when it actually
                                    // changed, with beforeSongId passed so the old entry can be
                                    // replaced.
                                    string beforeSongId = ID3Tag.SongIdOf(s);
                                    s.DancebookSongID = dlg.SelectedRecord.id?.ToString();
                                    if ((ID3Tag.SongIdOf(s) ?? "") != (beforeSongId ?? ""))
                                    {
                                        ID3Tag.WriteSongId(s);
                                        UpdateSongIdCache(s, beforeSongId);
                                    }
                                }

                                if (fieldSelect.ApplyTitle)
                                {
                                    // Each Apply flag copies a single record value into the song.
                                    // Unchecked fields stay as they were. Title and Hebrew title
                                    // both take the record's name.
                                    s.SetField(FieldKeyValue.tagEnglishSongTitleValue, dlg.SelectedRecord.name);
                                }

                                if (fieldSelect.ApplyTitleHebrew)
                                {
                                    s.SetField(FieldKeyValue.tagHebrewSongTitleValue, dlg.SelectedRecord.name);
                                }

                                if (fieldSelect.ApplyYear)
                                {
                                    s.SetField("Year", dlg.SelectedRecord.year, "ENG");
                                }

                                if (fieldSelect.ApplyId3Title)
                                {
                                    s.SetField(FieldKeyValue.tagEnglishArtistValue, dlg.SelectedRecord.id3_title);
                                }

                                if (fieldSelect.ApplyId3Artist)
                                {
                                    s.SetField(FieldKeyValue.tagHebrewArtistValue, dlg.SelectedRecord.id3_artist);
                                }

                                if (fieldSelect.ApplyId3Year)
                                {
                                    s.SetField(FieldKeyValue.tagSongYearValue, dlg.SelectedRecord.id3_year);
                                }

                                // The song's grid row is refreshed only if it is present in the
                                // library grid. Clearing LastDisplaySong then makes DoRowDisplay
                                // redraw the detail view even for the same song.
                                var existingRowAfter = library.FindGridRowByID(s.ID);
                                if (existingRowAfter is not null)
                                {
                                    AddSongToGrid(s, existingRowAfter);
                                }

                                LastDisplaySong = null;
                                DoRowDisplay();
                            }
                        }
                    }
                }

                return;
            }

            // Reached for every field row except the dancebook row. The boolean result is not used
            // here.
            EditDanceKey(s, this);
        }

        // True when a dance database is open and one of the fields is a
        // choreographer field for the given language.
        internal static bool TitleHasDanceKey(bool hebrew)
        {
            // Returns false right away without a dance database, whatever fields exist.
            if (!AppState.bDanceDatabase) return false;
            // Returns on the first choreographer field that matches the language. With no matching
            // field it returns false.
            foreach (Field f in Field.GetAll(false))
            {
                if (IsChoreographerField(f, hebrew, false))
                {
                    return true;
                }
            }
            return false;
        }

        // Recomputes the dance database flag and the hybrid language mode.
        // Stale choreographer keys are cleared first.
        internal void ApplyDanceDatabaseFlag()
        {
            // Keys are reset before the flag is recomputed, so no choreographer key cached for the
            // previous library survives into the new state.
            ResetChoreographerKeys();
            AppState.bDanceDatabase = modTasks.IsDanceDatabase();
            // Hybrid mode needs both the user's choice and a dance database. The flag is written,
            // and the off message logged, only when the value actually changes.
            bool wantHybrid = AppState.bHybridChoice && AppState.bDanceDatabase;
            if (wantHybrid != AppState.bHybridLanguage)
            {
                AppState.bHybridLanguage = wantHybrid;
                if (!wantHybrid)
                {
                    AppState.Log("Hybrid language mode is off: this library isn't the israelidance database", AppState.LogLevels.Debug);
                }
            }
        }

        // Edit the dance key(s) and the dancebook SongId in the file's tags.
        internal bool EditDanceKey(Song s, IWin32Window owner)
        {
            // The key string and SongId are recorded before the dialog runs, so changes it makes
            // to the song can be detected afterwards.
            string beforeKey = ID3Tag.FormatDanceKey(s.ID_DK, s.ID_VK);
            string beforeSongId = ID3Tag.SongIdOf(s);
            DialogResult result;
            bool writeKeys, writeSongId;
            using (var dlg = new frmEditTrackInfo(s))
            {
                result = dlg.ShowDialog(owner);
                // The dialog's flags are read inside the using block, before it is disposed.
                writeKeys = dlg.FileKeysWritten;
                writeSongId = dlg.FileSongIdWritten;
            }
            if (result != DialogResult.OK)
            {
                return false;
            }
            // Keys are written if the dialog asked for it or the formatted key changed. SongId is
            // written if the dialog asked for it, if it changed, or if keys are being written and
            // the song has a non-empty SongId. For example, a key-only edit on a song with SongId
            // "42" rewrites both.
            ID3Tag.WriteFileIds(s,
                writeKeys || (ID3Tag.FormatDanceKey(s.ID_DK, s.ID_VK) ?? "") != (beforeKey ?? ""),
                writeSongId || (ID3Tag.SongIdOf(s) ?? "") != (beforeSongId ?? "") ||
                (writeKeys && !string.IsNullOrEmpty(ID3Tag.SongIdOf(s))));
            // The grid row and SongId cache are refreshed only when the song is in the library
            // grid. The detail view is redrawn either way.
            var existingRow = library.FindGridRowByID(s.ID);
            if (existingRow is not null)
            {
                AddSongToGrid(s, existingRow);
                UpdateSongIdCache(s, beforeSongId);
            }
            LastDisplaySong = null;
            DoRowDisplay();
            return true;
        }

        /// <summary>
        /// Has two independent outputs: the VMM file signal when bVMMSignal is on, and the live
        /// JSON broadcast when pushLiveJson is true and live on-air or broadcast mode is set.
        /// Either, both or neither may run.
        /// </summary>
        public void WriteVMMSignal(Song s, bool pushLiveJson = true)
        {
            // VMM signal first: only the external video channels drive off it,
            // not our own client JSON feed.
            if (bVMMSignal)
            {
                // Monotonic Stopwatch stamp, so the signals can be ordered.
                long stampTicks = Stopwatch.GetTimestamp();
                // The song's XML and lyrics source are built on the UI thread through Invoke. If
                // either call throws, doc may stay null and no file is written for this song.
                XmlDocument doc = null;
                VmmLrcSource lrcSrc = null;
                try
                {
                    if (InvokeRequired)
                    {
                        doc = (XmlDocument)Invoke(new Func<XmlDocument>(() => s.ToXMLDoc()));
                        lrcSrc = (VmmLrcSource)Invoke(new Func<VmmLrcSource>(() => GetVmmLrcSource(s)));
                    }
                    else
                    {
                        doc = s.ToXMLDoc();
                        lrcSrc = GetVmmLrcSource(s);
                    }
                }
                catch (Exception ex)
                {
                    AppState.Log(ex, AppState.LogLevels.Error);
                }
                if (doc != null)
                {
                    // The Stopwatch tick count taken on entry is stored on the root Song element.
                    // Because it comes from before the Invoke marshalling, it reflects when the
                    // signal was requested.
                    var songNode = doc.SelectSingleNode("Song") as XmlElement;
                    if (songNode != null)
                    {
                        songNode.SetAttribute("Stamp", stampTicks.ToString(System.Globalization.CultureInfo.InvariantCulture));
                    }
                    // Each signal starts its own thread, and VMMThread holds only the latest one.
                    // File names still differ because NextVMMStamp hands out a distinct stamp to
                    // each.
                    VMMThread = new Thread(new ThreadStart(() =>
                    {
                        VMMSignalThread(doc, lrcSrc);
                        return;
                    }));
                    VMMThread.Start();
                }
            }

            // One broadcast per song start, only while on air or broadcasting.
            if (pushLiveJson && (modCommon.bLiveOnAir || modCommon.bLiveBroadcast))
            {
                // A new tracking id (32 hex digits, format "N") is made for each broadcast, and
                // the same id goes into the payload and the history row.
                string trackingId = Guid.NewGuid().ToString("N");
                // One-line JSON (no newlines).
                string json = s.ToJson();
                // Every CR and LF is removed so the JSON fits on a single line.
                json = json.Replace("\r\n", "").Replace("\r", "").Replace("\n", "");
                // trackingId and the machine id ride in the JSON body.
                if (json.EndsWith("}"))
                {
                    // The fields are spliced in before the closing brace. For example {"a":1}
                    // becomes {"a":1,"trackingId":"…","idMachine":"…"}. JSON that doesn't end in
                    // "}" is sent without them.
                    json = json.Substring(0, json.Length - 1) + ",\"trackingId\":\"" + trackingId + "\",\"idMachine\":\"" + modCommon.liveKey + "\"}";
                }
                string payload = "JSON:" + json;
                // This formatting is only for the on-screen box: it breaks lines after every { and
                // comma. The queued payload stays on one line.
                string sShownPayload = payload.Replace("{", "{\r\n").Replace(",", ",\r\n");
                if (!InvokeRequired)
                {
                    txtLivePayload.Text = sShownPayload;
                }
                else
                {
                    Invoke(new Action(() =>
                    {
                        txtLivePayload.Text = sShownPayload;
                    }));
                }
                // Only a publisher (internet or LAN) queues and records the payload. Otherwise it
                // is only shown.
                if (modCommon.bLivePublisher || modCommon.bLivePublisherLAN)
                {
                    // Queue the payload; it is flushed right away when awake.
                    LiveOutgoingQueue.Enqueue(modCommon.liveSession + "|" + payload);
                    // Each queue entry is prefixed with the session and "|". When not awake the
                    // entry waits in the queue for a later flush.
                    if (bAwake)
                    {
                        FlushLiveOutgoingQueue();
                    }
                    if (!InvokeRequired)
                    {
                        AddLiveSongHistory(s, LiveSongSource.play, payload, trackingId, "");
                    }
                    else
                    {
                        Invoke(new Action(() =>
                        {
                            AddLiveSongHistory(s, LiveSongSource.play, payload, trackingId, "");
                        }));
                    }
                }
            }

        }

        /// <summary>
        /// Builds the live grid tooltips. Any exception leaves the text as it stands.
        /// </summary>
        private void iGridLive_RequestCellToolTipText(object sender, iGRequestCellToolTipTextEventArgs e)
        {
            try
            {
                if (e.RowIndex >= 0 && e.ColIndex >= 0)
                {
                    string sColKey = iGridLive.Cols[e.ColIndex].Key;
                    // The Time column shows the cell's AuxValue when present, not its display
                    // value.
                    if (sColKey == "Time")
                    {
                        if (iGridLive.Cells[e.RowIndex, e.ColIndex].AuxValue != null)
                        {
                            e.Text = iGridLive.Cells[e.RowIndex, e.ColIndex].AuxValue.ToString();
                        }
                    }
                    else if (sColKey == "name" || sColKey == "nameHebrew")
                    {
                        string sName = Convert.ToString(iGridLive.Cells[e.RowIndex, "name"].Value);
                        string sMaker = Convert.ToString(iGridLive.Cells[e.RowIndex, "maker"].Value);
                        string sNameHebrew = Convert.ToString(iGridLive.Cells[e.RowIndex, "nameHebrew"].Value);
                        string sMakerHebrew = Convert.ToString(iGridLive.Cells[e.RowIndex, "makerHebrew"].Value);
                        // Name and maker are joined as "name, maker", or the name alone when there
                        // is no maker. For example "Debka" with maker "Levi" gives "Debka, Levi".
                        string sEnglishLine = sName;
                        if (!string.IsNullOrEmpty(sMaker))
                        {
                            sEnglishLine = sEnglishLine + ", " + sMaker;
                        }
                        string sHebrewLine = sNameHebrew;
                        if (!string.IsNullOrEmpty(sMakerHebrew))
                        {
                            sHebrewLine = sHebrewLine + ", " + sMakerHebrew;
                        }
                        // The hovered column's language comes first and the other language follows
                        // after a blank line.
                        if (sColKey == "name")
                        {
                            e.Text = sEnglishLine + "\r\n\r\n" + sHebrewLine;
                        }
                        else
                        {
                            e.Text = sHebrewLine + "\r\n\r\n" + sEnglishLine;
                        }
                    }
                    // The match rule is added for any column, including Time, when the grid has a
                    // MatchRule column and the row's value is non-empty.
                    if (iGridLive.Cols.KeyExists("MatchRule") && iGridLive.Cells[e.RowIndex, "MatchRule"].Value != null)
                    {
                        string sRule = iGridLive.Cells[e.RowIndex, "MatchRule"].Value.ToString();
                        if (!string.IsNullOrEmpty(sRule))
                        {
                            if (string.IsNullOrEmpty(e.Text))
                            {
                                e.Text = "Match Rule: " + sRule;
                            }
                            else
                            {
                                e.Text = e.Text + "\r\n\r\nMatch Rule: " + sRule;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                // tooltip text is best-effort
            }
        }

        private void iGridLive_CurRowChanged(object sender, EventArgs e)
        {
            try
            {
                if (iGridLive.CurRow is null)
                {
                    return;
                }
                // The stored one-line JSON is indented for display by breaking after { and commas
                // and before }. A missing value or an error clears the box.
                string sJson = Convert.ToString(iGridLive.CurRow.Cells["JSON"].Value);
                if (!string.IsNullOrEmpty(sJson))
                {
                    txtLivePayload.Text = sJson.Replace("{", "{\r\n  ").Replace(",", ",\r\n  ").Replace("}", "\r\n}");
                }
                else
                {
                    txtLivePayload.Text = "";
                }
            }
            catch (Exception)
            {
                txtLivePayload.Text = "";
            }
        }

        private void mnuToolsTagScan_Click(object sender, EventArgs e)
        {
            // Returns without opening the scan while the library is loading. The dialog is
            // disposed by hand after its modal run.
            if (library.Loading)
            {
                return;
            }
            var dlg = new frmTagScan();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                dlg.RightToLeft = RightToLeft.Yes;
            }
            dlg.ShowDialog(this);
            dlg.Dispose();
        }

        private void mnuToolsFileWizard_Click(object sender, EventArgs e)
        {
            // The wizard can't run while the library is still loading or while
            // another bulk task is busy.
            if (library.Loading || modTasks.BulkTaskBusy)
            {
                return;
            }
            using (var dlg = new frmFileWizard())
            {
                // Under a HEB display language the dialog is laid out right to left before it is
                // shown.
                if ((AppState.sDisplayLanguage ?? "") == "HEB")
                {
                    dlg.RightToLeft = RightToLeft.Yes;
                }
                dlg.ShowDialog(this);
            }
        }
        private void uTabsBottom_SelectedTabChanged(object sender, SelectedTabChangedEventArgs e)
        {
            // Either guard flag stops the tab change from running DoSetNewTab.
            if (bFLDNQ)
            {
                return;
            }
            if (bProcessingTabs)
            {
                return;
            }
            DoSetNewTab(false);
        }

        private void chkSubCats_CheckedChanged(object sender, EventArgs e)
        {
            FocusGrid();
            // sQueryLast is set to "*" before DoFilterRequest runs, replacing the last query it
            // holds.
            bShowCats = chkSubCats.Checked;
            sQueryLast = "*";
            // With bFLDNQ set, the pane is published directly, without the BeginUpdate/EndUpdate
            // batching or the forced Refresh.
            if (bFLDNQ)
            {
                PublishCats();
            }
            else
            {
                // PublishCats shows/closes the category pane: batch the dock
                // layout reflow so the grid repaints just once.
                DockManager.BeginUpdate();
                try
                {
                    PublishCats();
                }
                finally
                {
                    // EndUpdate sits in finally so the dock manager is never left in update mode
                    // if PublishCats throws.
                    DockManager.EndUpdate();
                }
                if (Visible)
                {
                    // Flush the reflow now instead of queueing it behind the
                    // rest of this request's work.
                    Refresh();
                }
            }
            // Player fill is scheduled before the filter request runs, and both happen on either
            // path.
            SchedulePlayerFillCheck();
            DoFilterRequest(false);
        }

        private void mnuCmdFastKeys_Click(object sender, EventArgs e)
        {
            // Flips the menu check and mirrors the new state into bFastKeys.
            if (mnuCmdFastKeys.Checked)
            {
                mnuCmdFastKeys.Checked = false;
            }
            else
            {
                mnuCmdFastKeys.Checked = true;
            }
            bFastKeys = mnuCmdFastKeys.Checked;
        }

        private void DoPopulateSubTabs()
        {
            // Index 0 turns sub tabs off and any other index turns them on. Both paths select the
            // first bottom tab before PublishBtmTabs rebuilds them.
            if (cmbSubTab.SelectedIndex == 0)
            {
                bShowSubTabs = false;
                uTabsBtm.SelectedTab = uTabsBtm.Tabs[0];
                PublishBtmTabs(bShowSubTabs);
            }
            else
            {
                bShowSubTabs = true;
                uTabsBtm.SelectedTab = uTabsBtm.Tabs[0];
                PublishBtmTabs(bShowSubTabs);
            }
        }

        private void cmbSubTab_SelectedIndexChanged(object sender, EventArgs e)
        {
            DoSetNewTab(true);
        }

        private void cmdTrash1_Click(object sender, EventArgs e)
        {
            DoTrashPlaylist(iGridPlayList1);
        }

        private void cmdTrash2_Click(object sender, EventArgs e)
        {
            DoTrashPlaylist(iGridPlayList2);
        }

        private void cmdTrashR_Click(object sender, EventArgs e)
        {
            DoTrashPlaylist(iGridRequestList1);
        }

        private void cmdTrash_DragDrop(object sender, DragEventArgs e)
        {
            // The drop empties whichever grid the drag started from, taken from
            // GridDragDrop.m_SrcGrid.
            DoTrashPlaylist(GridDragDrop.m_SrcGrid);
        }

        private void cmdTrash_DragEnter(object sender, DragEventArgs e)
        {
            if (GridDragDrop.m_SrcGrid is not null)
            {
                // Only a drag of iGrid selected rows from a playlist or request grid is accepted.
                // The cursor shows Copy while the shared drag state records Move.
                if (e.Data.GetDataPresent(typeof(iGSelectedRowsCollection)))
                {
                    var srcGridInfo = ((Control)GridDragDrop.m_SrcGrid).Tag as IK_GridInfo;
                    if (srcGridInfo.GridType == IK_GridType.PlayList | srcGridInfo.GridType == IK_GridType.ReqList)
                    {
                        e.Effect = DragDropEffects.Copy;
                        GridDragDrop.m_DragDropEffect = DragDropEffects.Move;
                    }
                    else
                    {
                        e.Effect = DragDropEffects.None;
                    }
                }
            }
        }

        private void cmdAddStop1_Click(object sender, EventArgs e)
        {
            IK_GridManagersHelper.AddStopToPlaylist(iGridPlayList1);
        }

        private void cmdAddStop2_Click(object sender, EventArgs e)
        {
            IK_GridManagersHelper.AddStopToPlaylist(iGridPlayList2);
        }

        private void cmdPlayMedia_Click(object sender, EventArgs e)
        {
            modCommon.DoShowMediaWindow();
        }

        private void PublishCats()
        {
            // The categories pane can't be closed by the user while shown. Its caption appears
            // only when bProDrag is set.
            if (bShowCats)
            {
                DockManager.ControlPanes[pnlCategories].Settings.AllowClose = DefaultableBoolean.False;
                if (bProDrag)
                {
                    DockManager.ControlPanes[pnlCategories].Settings.ShowCaption = DefaultableBoolean.True;
                }
                else
                {
                    DockManager.ControlPanes[pnlCategories].Settings.ShowCaption = DefaultableBoolean.False;
                }
                DockManager.ControlPanes[pnlCategories].Show();
            }
            else
            {
                DockManager.ControlPanes[pnlCategories].Close();
            }
        }

        private void MatrixResize()
        {
            // The And/Or/Clear buttons are right-aligned in one column, stacked on three rows.
            var w = iGridLibrary.Width;
            chkCatAnd.Left = w - (chkCatAnd.Width + 2);
            chkCatOr.Left = chkCatAnd.Left;
            chkCatClear.Left = chkCatOr.Left;
            // Button width derives from the actual grid width.
            int nb = (int)Math.Round((double)(w - ((iActiveCatCols * 3) * 1) - chkCatAnd.Width) / iActiveCatCols);
            // Button height is 20 px scaled by DPI, but never less than the font height plus 4.
            // Row spacing is 2 px scaled, with a minimum of 2.
            int bh = Math.Max((int)Math.Round(Math.Round(20.0f * FaderScale.FaderDpiScale())), chkCat01.Font.Height + 4);
            int lr = Math.Max(2, (int)Math.Round(Math.Round(2.0f * FaderScale.FaderDpiScale())));
            // Top offsets of the three rows. At scale 1 with bh=20 and lr=2 they are 2, 24 and 46.
            int[] tp = new int[3];
            tp[0] = lr;
            tp[1] = tp[0] + bh + lr;
            tp[2] = tp[1] + bh + lr;
            chkCatAnd.Top = tp[0];
            chkCatOr.Top = tp[1];
            chkCatClear.Top = tp[2];
            chkCatAnd.Height = bh;
            chkCatOr.Height = bh;
            chkCatClear.Height = bh;
            // iActiveCatCols*3 buttons are laid out, e.g. 15 for 5 columns. With more columns, the
            // buttons from 16 (up to 24 from CreateExtraCategoryButtons) fill the added columns. A
            // missing button is skipped.
            for (int i = 1; i <= iActiveCatCols * 3; i++)
            {
                var b = GetCategoryButton(i);
                if (b is not null)
                {
                    int row, col;
                    // Buttons 1–15 fill a 5-column block row by row (button 7 is row 1, col 1).
                    // Buttons from 16 go top to bottom in columns 5 and up (button 17 is col 5,
                    // row 1).
                    if (i <= 15)
                    {
                        row = (int)Math.Floor((i - 1) / 5.0);
                        col = (i - 1) % 5;
                    }
                    else
                    {
                        col = 5 + (int)Math.Floor((i - 16) / 3.0);
                        row = (i - 16) % 3;
                    }
                    b.Width = nb;
                    b.Height = bh;
                    b.Left = col * (nb + 2) + 2;
                    b.Top = tp[row];
                }
            }
            // The panel height is the third row's top plus one button and one gap, e.g. 46+20+2 =
            // 68 at scale 1.
            int ph = tp[2] + bh + lr;
            // Mirror the matrix height onto the dock band, locked to exactly
            // the matrix height so the matrix hugs the grid.
            int wantH = ph;
            // Heights and pane limits are touched only when the height changes, which avoids
            // resizing the dock layout again on every call.
            bool resChanged = wantH != pnlCategories.Height;
            if (resChanged)
            {
                panelCats.Height = wantH;
                pnlCategories.Height = wantH;
                try
                {
                    if (DockManager is not null)
                    {
                        DockableControlPane cp = null;
                        try
                        {
                            cp = DockManager.ControlPanes[pnlCategories];
                        }
                        catch (Exception ex)
                        {
                            // pane not yet registered with the dock manager -
                            // fall through to the (no-pane) skip below
                        }
                        if (cp is not null)
                        {
                            // Width 0 = unconstrained so the dock band still
                            // fills horizontally; only the HEIGHT is pinned
                            // to the matrix's natural size.
                            cp.MinimumSize = new Size(0, wantH);
                            cp.MaximumSize = new Size(0, wantH);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // best-effort - dock-pane sizing isn't critical; the
                    // explicit Height assignment above already set the
                    // visible height for the current matrix
                }
            }
        }

        /// <summary>
        /// Moves focus to the grid, then has MatrixProcess read the button states.
        /// </summary>
        private void ClickCategory(object sender, EventArgs e)
        {
            // The check editor has turned itself on or off by the time its Click is raised.
            FocusGrid();
            MatrixProcess();
        }

        private UltraCheckEditor GetCategoryButton(int id)
        {
            // Ids are padded to two digits so the name suffix matches, e.g. 3 becomes "03" for
            // chkCat03. Returns null if no control name ends that way.
            string sID = (id).ToString();
            if (id < 10)
            {
                sID = "0" + sID;
            }
            foreach (UltraCheckEditor myControl in panelCats.Controls)
            {
                if (myControl.Name.EndsWith(sID))
                {
                    return myControl;
                }
            }
            return null;
        }

        private void CreateExtraCategoryButtons()
        {
            // The flag makes this run only once, so the nine buttons chkCat16–chkCat24 are never
            // added twice.
            if (bExtraCatsCreated)
            {
                return;
            }
            bExtraCatsCreated = true;
            for (int x = 16; x <= 24; x++)
            {
                Infragistics.Win.Appearance a = new();
                a.BackColor = Color.Silver;
                a.BackColor2 = Color.White;
                a.BackGradientAlignment = GradientAlignment.Element;
                Infragistics.Win.Appearance a2 = new();
                a2.BackColor = Color.LightBlue;
                a2.BorderColor = Color.Blue;
                Infragistics.Win.UltraWinEditors.UltraCheckEditor chk;
                chk = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
                chk.Appearance = a;
                chk.BackColorInternal = Color.Silver;
                chk.ButtonStyle = UIElementButtonStyle.FlatBorderless;
                chk.CheckedAppearance = a2;
                chk.Location = new Point(0, 0);
                chk.Margin = new Padding(4, 2, 4, 2);
                chk.Name = "chkCat" + x.ToString("00");
                // The size and location are placeholders. MatrixResize sets the real position and
                // size, and the button starts hidden.
                chk.Size = new Size(70, 20);
                chk.Style = EditCheckStyle.Button;
                chk.TabStop = false;
                chk.Text = "";
                chk.UseOsThemes = DefaultableBoolean.False;
                chk.Visible = false;
                panelCats.Controls.Add(chk);
                // Extra buttons share the ClickCategory handler, so they take part in the same
                // matrix processing as the designer buttons.
                chk.Click += ClickCategory;
            }
        }
    }
}
