/*
 * Shows a delayed pop-up of track details when the pointer rests on a title cell of the library or
 * playlist grids, or when the library's current row moves by arrow, page, Home or End keys. It
 * also fills the field, file and play-history panels from the selected rows. A cell-enter handler
 * hides any current tip and queues the row; the hover timer's tick checks that the row still holds
 * the same object and that the cursor is still over the grid before building the text. While a tip
 * is shown, the same song's rows in both playlists and the request list get a background tint,
 * recorded by cell object and removed when the tip hides. The pending-tip snapshot, the shown-tip
 * row trackers and LastDisplaySong are shared across these handlers, and the language menus clear
 * LastDisplaySong so the panels refill.
 */
using System;
using TenTec.Windows.iGridLib;
using Infragistics.Win.UltraWinTabControl;
using System.IO;
using System.Collections.Generic;
using System.Threading;
using Infragistics.Win.UltraWinDock;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using Microsoft.Web.WebView2.WinForms;
namespace AMPS4
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Returns one line per fact: the song's positions in each list grid, its last local play
        /// time, each remote play event, and the associated-version mark. Hebrew or English wording
        /// is chosen by isHeb. The grids are checked in the order Playlist 1, Playlist 2, Request
        /// List, so lines follow that order, and a grid without the song adds nothing.
        /// </summary>
        private List<string> TrackInfoDetails(Song song, bool isHeb)
        {
            var details = new List<string>();
            Action<iGrid, string, string> addListInfo = (grid, listEng, listHeb) =>
            {
                // Positions come from FindSongPositionsInGrid and are already 1-based, so a song
                // on rows 0 and 4 yields "1,5".
                List<int> positions = FindSongPositionsInGrid(grid, song);
                if (positions.Count == 0)
                {
                    return;
                }

                string posText = string.Join(",", positions);
                if (isHeb)
                {
                    // Only the Hebrew text switches between a singular and a plural word by count;
                    // the English line keeps "position" for any count.
                    details.Add("השיר נמצא ב" + listHeb + (positions.Count == 1 ? " במיקום " : " במיקומים ") + posText);
                }
                else
                {
                    details.Add("This track is on " + listEng + " at position " + posText);
                }
            };

            addListInfo(iGridPlayList1, "Playlist 1", "רשימת השמעה 1");
            addListInfo(iGridPlayList2, "Playlist 2", "רשימת השמעה 2");
            addListInfo(iGridRequestList1, "the Request List", "רשימת הבקשות");

            object lastObj = song.GetField(FieldKeyValue.LastPlayed);
            // The field can be null or a database null; the type-name check rejects DBNull before
            // the conversion.
            if (lastObj != null && !lastObj.GetType().Name.Equals("DBNull"))
            {
                DateTime lastPlayed = Conversions.ToDate(lastObj);
                // A DateTime.MinValue result is treated as never played and adds no line.
                if (lastPlayed > DateTime.MinValue)
                {
                    if (isHeb)
                    {
                        var hebrewCulture = new System.Globalization.CultureInfo("he-IL");
                        // A play on today's date shows only the time; any other day adds the
                        // weekday, day and month, with no year.
                        if (lastPlayed.Date == DateTime.Today)
                        {
                            details.Add("השיר הושמע היום בשעה " + lastPlayed.ToString("HH:mm", hebrewCulture));
                        }
                        else
                        {
                            details.Add("השיר הושמע ב" + lastPlayed.ToString("dddd d בMMMM", hebrewCulture) + " בשעה " + lastPlayed.ToString("HH:mm", hebrewCulture));
                        }
                    }
                    else if (lastPlayed.Date == DateTime.Today)
                    {
                        details.Add("This track was last played today at " + lastPlayed.ToString("h:mm tt"));
                    }
                    else
                    {
                        details.Add("This track was last played on " + lastPlayed.ToString("dddd MMMM d") + " at " + lastPlayed.ToString("h:mm tt"));
                    }
                }
            }

            if (song.RemotePlayEvents.Count > 0)
            {
                foreach (RemotePlayEvent evt in song.RemotePlayEvents)
                {
                    // The machine suffix is left out when the ID is empty or the literal "Remote",
                    // so a generic remote event reads without parentheses.
                    string machine = "";
                    if (!string.IsNullOrEmpty(evt.MachineId) && evt.MachineId != "Remote")
                    {
                        machine = " (" + evt.MachineId + ")";
                    }
                    if (isHeb)
                    {
                        // Remote times are formatted with the current culture, unlike the local
                        // last-played time above, which uses he-IL in Hebrew mode.
                        details.Add("השיר הושמע במערכת מרוחקת" + machine + " בשעה " + evt.ReceivedAt.ToString("HH:mm"));
                    }
                    else
                    {
                        details.Add("This track was played on a remote system" + machine + " at " + evt.ReceivedAt.ToString("h:mm tt"));
                    }
                }
            }

            if (song.IsAssociatedMark)
            {
                if (isHeb)
                {
                    details.Add("השיר מסומן מכיוון שגרסה קשורה הושמעה.");
                }
                else
                {
                    details.Add("This track is marked because an associated version was played.");
                }
            }

            return details;
        }

        /// <summary>
        /// Reads three tip switches from the Options registry section, defaulting the library hover
        /// and keyboard tips to on and the playlist hover tip to off. If any one of them is off,
        /// the tip and any pending hover are dismissed at once, even when the disabled kind is not
        /// the one showing.
        /// </summary>
        private void LoadLibraryInfoTipSettings()
        {
            _libraryInfoTipHover = Conversions.ToBoolean(modReg.ReadSetting("Options", "PopupHover", "1"));
            _libraryInfoTipKeyboard = Conversions.ToBoolean(modReg.ReadSetting("Options", "PopupKeyboard", "1"));
            _playlistInfoTipHover = Conversions.ToBoolean(modReg.ReadSetting("Options", "PopupHoverPlaylist", "0"));
            if (!_libraryInfoTipHover || !_libraryInfoTipKeyboard || !_playlistInfoTipHover)
            {
                HideLibraryInfoTip();
            }
        }

        /// <summary>
        /// Builds and shows the tip for a playlist or request-list row. The SongObj cell may hold a
        /// Song, or a PlayListSong whose SongObj is used. No tip appears when the grid lacks that
        /// column, the row yields no song or both titles are empty. Any exception is swallowed, and
        /// in that case no tip appears.
        /// </summary>
        private void ShowPlaylistInfoTip(iGrid grid, int rowIndex)
        {
            try
            {
                if (!grid.Cols.KeyExists("SongObj"))
                {
                    return;
                }
                object cellObj = grid.Rows[rowIndex].Cells["SongObj"].Value;
                Song song = cellObj as Song;
                PlayListSong soLi = cellObj as PlayListSong;
                if (song == null & soLi != null)
                {
                    song = soLi.SongObj;
                }
                if (song == null)
                {
                    return;
                }
                bool isHeb = AppState.HebrewData;
                // Hebrew data prefers Title2 and falls back to Title; English data does the
                // reverse.
                string title = Convert.ToString(song.GetField(isHeb ? FieldKeyValue.Title2 : FieldKeyValue.Title));
                if (string.IsNullOrEmpty(title))
                {
                    title = Convert.ToString(song.GetField(isHeb ? FieldKeyValue.Title : FieldKeyValue.Title2));
                }
                if (string.IsNullOrEmpty(title))
                {
                    return;
                }
                string subtitle = "";
                // In hybrid language mode the subtitle is the title field of the other language.
                if (AppState.bHybridLanguage)
                {
                    subtitle = Convert.ToString(song.GetField(isHeb ? FieldKeyValue.Title : FieldKeyValue.Title2));
                }
                var metaParts = new List<string>();
                string artist = SongArtist(song, isHeb);
                if (!string.IsNullOrEmpty(artist))
                {
                    metaParts.Add(artist);
                }
                string type = Convert.ToString(song.GetField(isHeb ? FieldKeyValue.TypeName_HEB : FieldKeyValue.TypeName));
                // A type of "?" is skipped, as is an empty one.
                if (!string.IsNullOrEmpty(type) && type != "?")
                {
                    metaParts.Add(type);
                }
                long playTimeTicks = 0;
                // PlayTime is parsed as a whole tick count; unparsable or zero values add no
                // duration.
                if (Int64.TryParse(Convert.ToString(song.GetField(FieldKeyValue.PlayTime)), out playTimeTicks))
                {
                    if (playTimeTicks > 0)
                    {
                        metaParts.Add(DisplayFormat.PlayTimeFormat(playTimeTicks));
                    }
                }
                var lines = new List<string>();
                if (metaParts.Count > 0)
                {
                    // Artist, type and duration share the first line, so three parts become "A  ·
                    // B  ·  C".
                    lines.Add(string.Join("  ·  ", metaParts));
                }
                lines.AddRange(TrackInfoDetails(song, isHeb));
                // The popup is created on first use and again if it has been disposed; the library
                // tip uses the same instance.
                if (_libraryInfoPopup == null || _libraryInfoPopup.IsDisposed)
                {
                    _libraryInfoPopup = new TrackInfoPopup();
                }
                // The shown grid and row are recorded so the cell-enter handler can skip
                // re-queueing the same row and the leave handler knows a playlist tip is up.
                _playlistInfoTipGrid = grid;
                _playlistInfoTipRow = rowIndex;
                Point mousePos = Cursor.Position;
                HighlightTrackInLists(song);
                // The tip is placed 16 pixels right of and below the cursor, and its lines are
                // joined with CRLF.
                _libraryInfoPopup.ShowTip(title, subtitle, string.Join("\r\n", lines), new Point(mousePos.X + 16, mousePos.Y + 16), isHeb, this);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Queues a tip only for the Name and Name2 columns, only when playlist hover tips are on,
        /// and only for a data cell, since negative row or column indices are rejected first.
        /// Entering any other column hides the tip.
        /// </summary>
        private void PlaylistGrids_CellMouseEnter(object sender, iGCellMouseEnterLeaveEventArgs e)
        {
            iGrid grid = (iGrid)sender;
            if (!_playlistInfoTipHover || e.RowIndex < 0 || e.ColIndex < 0)
            {
                return;
            }
            string ck = grid.Cols[e.ColIndex].Key;
            if (ck == "Name" | ck == "Name2")
            {
                if (grid != _playlistInfoTipGrid | e.RowIndex != _playlistInfoTipRow)
                {
                    // Hide runs before queueing because it cancels the pending timer state;
                    // queueing first would wipe the snapshot just taken.
                    HideLibraryInfoTip();
                    QueueInfoTip(grid, e.RowIndex, e.ColIndex);
                }
            }
            else
            {
                HideLibraryInfoTip();
            }
        }

        /// <summary>
        /// Hides only when a playlist tip is currently shown. A queued tip that has not appeared
        /// yet is not cancelled here; the timer tick drops it if the cursor has left the grid.
        /// </summary>
        private void PlaylistGrids_CellMouseLeave(object sender, iGCellMouseEnterLeaveEventArgs e)
        {
            if (!(_playlistInfoTipGrid is null))
            {
                HideLibraryInfoTip();
            }
        }

        /// <summary>
        /// Records the grid, cell and the row's SongObj value, then restarts the one-shot hover
        /// timer, so only the latest cell entered within INFO_TIP_HOVER_MS produces a tip. The
        /// timer is created on first use and added to the form's components container.
        /// </summary>
        private void QueueInfoTip(iGrid grid, int rowIndex, int colIndex)
        {
            if (_infoTipHoverTimer == null)
            {
                _infoTipHoverTimer = new System.Windows.Forms.Timer(components);
                _infoTipHoverTimer.Interval = INFO_TIP_HOVER_MS;
                _infoTipHoverTimer.Tick += InfoTipHoverTimer_Tick;
            }
            // Stopping before Start resets the delay, so moving quickly across several cells keeps
            // postponing the tip.
            _infoTipHoverTimer.Stop();
            _infoTipPendingGrid = grid;
            _infoTipPendingRow = rowIndex;
            _infoTipPendingCol = colIndex;
            _infoTipPendingObj = InfoTipRowObject(grid, rowIndex);
            _infoTipHoverTimer.Start();
        }

        /// <summary>
        /// Stops the timer and clears the snapshot, so a later tick finds no grid and does nothing.
        /// </summary>
        private void CancelPendingInfoTip()
        {
            if (_infoTipHoverTimer != null)
            {
                _infoTipHoverTimer.Stop();
            }
            _infoTipPendingGrid = null;
            _infoTipPendingRow = -1;
            _infoTipPendingCol = -1;
            _infoTipPendingObj = null;
        }

        /// <summary>
        /// Returns a row's SongObj value, or null when the grid, the index or the column is
        /// missing. It serves as the identity check between queueing and the tick.
        /// </summary>
        private static object InfoTipRowObject(iGrid grid, int rowIndex)
        {
            if (grid == null || rowIndex < 0 || rowIndex >= grid.Rows.Count || !grid.Cols.KeyExists("SongObj"))
            {
                return null;
            }
            return grid.Rows[rowIndex].Cells["SongObj"].Value;
        }

        private void InfoTipHoverTimer_Tick(object sender, EventArgs e)
        {
            // The snapshot is copied to locals and its grid and object fields are cleared before
            // any check, so one queued request shows at most once.
            _infoTipHoverTimer.Stop();
            iGrid grid = _infoTipPendingGrid;
            int rowIndex = _infoTipPendingRow;
            int colIndex = _infoTipPendingCol;
            object pendingObj = _infoTipPendingObj;
            _infoTipPendingGrid = null;
            _infoTipPendingObj = null;
            try
            {
                if (grid == null || grid.IsDisposed || rowIndex < 0 || rowIndex >= grid.Rows.Count || !grid.Visible)
                {
                    return;
                }
                // The row must still hold the very same object, compared by reference; if the grid
                // was reloaded or re-sorted meanwhile, the tip is dropped rather than shown for a
                // different track.
                if (pendingObj == null || InfoTipRowObject(grid, rowIndex) != pendingObj)
                {
                    return;
                }
                // The cursor must still be inside the grid's client area and the application must
                // have an active form, so no tip appears after the pointer left or the window lost
                // focus.
                if (!grid.ClientRectangle.Contains(grid.PointToClient(Cursor.Position)) || ActiveForm == null)
                {
                    return;
                }
                // The library grid has its own tip builder; both playlists and the request list
                // share ShowPlaylistInfoTip.
                if (grid == iGridLibrary)
                {
                    ShowLibraryInfoTip(rowIndex, colIndex, false);
                }
                else
                {
                    ShowPlaylistInfoTip(grid, rowIndex);
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
            }
        }

        // Dismiss the tip on every grid's mouse wheel and when the form is deactivated;
        // track keyboard navigation in the library grid.
        private void WireInfoTipEvents()
        {
            // Null entries in the grid array are skipped when wiring the wheel handler.
            foreach (iGrid grid in new iGrid[] { iGridLibrary, iGridPlayList1, iGridPlayList2, iGridRequestList1 })
            {
                if (grid != null)
                {
                    var capturedGrid = grid;
                    capturedGrid.MouseWheel += (s, e) => HideLibraryInfoTip();
                }
            }
            // PreviewKeyDown sets the flag for Up, Down, Page Up, Page Down, Home and End, and
            // clears it for any other key. KeyUp clears it too, and iGridLibrary_CurRowChanged
            // reads and resets it, so only a row change made while a navigation key is down counts
            // as keyboard navigation.
            iGridLibrary.PreviewKeyDown += (s, e) =>
            {
                _libraryKeyNav = e.KeyCode == Keys.Up || e.KeyCode == Keys.Down
                    || e.KeyCode == Keys.Prior || e.KeyCode == Keys.Next
                    || e.KeyCode == Keys.Home || e.KeyCode == Keys.End;
            };
            iGridLibrary.KeyUp += (s, e) => { _libraryKeyNav = false; };
            Deactivate += (s, e) => HideLibraryInfoTip();
        }

        /// <summary>
        /// Cancels any pending hover first, then hides the popup and resets the library row index
        /// and the playlist grid and row, so the next enter on the same row queues again. It also
        /// removes the track tint; errors are swallowed.
        /// </summary>
        private void HideLibraryInfoTip()
        {
            CancelPendingInfoTip();
            try
            {
                if (_libraryInfoPopup != null && !_libraryInfoPopup.IsDisposed)
                {
                    _libraryInfoPopup.HideTip();
                }
                _libraryInfoTipRowIndex = -1;
                _playlistInfoTipGrid = null;
                _playlistInfoTipRow = -1;
                ClearTrackHighlight();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Returns the 1-based position of every row whose song ID matches, so a song queued twice
        /// gives two entries. A null grid or song, an empty grid or a grid without a SongObj column
        /// gives an empty list.
        /// </summary>
        private List<int> FindSongPositionsInGrid(iGrid grid, Song song)
        {
            var positions = new List<int>();
            if (grid == null || song == null || grid.Rows.Count == 0)
            {
                return positions;
            }
            if (!grid.Cols.KeyExists("SongObj"))
            {
                return positions;
            }
            foreach (iGRow row in grid.Rows)
            {
                if (RowSongID(row) == song.ID)
                {
                    positions.Add(row.Index + 1);
                }
            }
            return positions;
        }

        /// <summary>
        /// For the play-button column it repaints the cell, records it as the hot row and detaches
        /// the context menu. Separately, the two title columns queue a library tip when hover tips
        /// are on, unless that row's tip is already the one shown; every other column hides the
        /// tip.
        /// </summary>
        private void iGridLibrary_CellMouseEnter(object sender, iGCellMouseEnterLeaveEventArgs e)
        {
            if (iGridLibrary.Cols[e.ColIndex].Key == "#" + ((int)FieldKeyValue.PlayButton).ToString())
            {
                iGridLibrary.Invalidate(e.Bounds);
                fHotRow = e.RowIndex;
                iGridLibrary.ContextMenuStrip = null;
            }
            string colKey = iGridLibrary.Cols[e.ColIndex].Key;
            // Because | binds tighter than &&, this reads as hover enabled and either title
            // column; the ?? "" guards keep a null key from matching.
            if (_libraryInfoTipHover && (colKey ?? "") == "#" + ((int)FieldKeyValue.Title).ToString() | (colKey ?? "") == "#" + ((int)FieldKeyValue.Title2).ToString())
            {
                if (e.RowIndex != _libraryInfoTipRowIndex)
                {
                    HideLibraryInfoTip();
                    QueueInfoTip(iGridLibrary, e.RowIndex, e.ColIndex);
                }
            }
            else
            {
                HideLibraryInfoTip();
            }
        }

        /// <summary>
        /// Draws the text of the title, name and start-time columns itself and returns at once for
        /// any other column. The alternate-title columns Title2, Name2 and TitleHEB are drawn
        /// right-to-left, and null or empty text draws nothing.
        /// </summary>
        internal void iGridLibrary_CustomDrawCellForeground(object sender, iGCustomDrawCellEventArgs e)
        {
            var grid = (iGrid)sender;
            var col = grid.Cols[e.ColIndex];
            if ((col.Key ?? "") != "#" + ((int)FieldKeyValue.Title2).ToString() && col.Key != "Name2" && (col.Key ?? "") != "#" + ((int)FieldKeyValue.Title).ToString() && col.Key != "Name" && col.Key != "StartTime" && col.Key != "Title" && col.Key != "TitleHEB")
            {
                return;
            }
            {
                var withBlock = e;
                object itxt = grid.Cells[withBlock.RowIndex, withBlock.ColIndex].Value;
                if (itxt == null)
                {
                    return;
                }
                string txt = itxt.ToString();
                if (string.IsNullOrEmpty(txt))
                {
                    return;
                }
                var fs = new StringFormat();
                try
                {
                    bool isRtl = (col.Key ?? "") == "#" + ((int)FieldKeyValue.Title2).ToString() || col.Key == "Name2" || col.Key == "TitleHEB";
                    bool isAlignable = (col.Key ?? "") == "#" + ((int)FieldKeyValue.Title).ToString() || col.Key == "Name"
                                       || col.Key == "Title";
                    // The literal STOP marker is centred whatever the column's direction.
                    if (txt == "STOP")
                    {
                        fs.Alignment = StringAlignment.Center;
                    }
                    else if (isRtl)
                    {
                        fs.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                        fs.Alignment = StringAlignment.Near; // logical start = RTL start = right side
                    }
                    else
                    {
                        fs.Alignment = StringAlignment.Near; // logical start = LTR start = left side
                    }
                    fs.LineAlignment = StringAlignment.Center;
                    fs.Trimming = StringTrimming.EllipsisCharacter;
                    // NoWrap with ellipsis trimming keeps each value on one line and cuts long
                    // titles with an ellipsis inside the cell bounds.
                    fs.FormatFlags |= StringFormatFlags.NoWrap;

                    // The text colour is taken from the cell, then the row style, then the column
                    // style, then the grid, skipping each Color.Empty.
                    var textColor = grid.Cells[withBlock.RowIndex, withBlock.ColIndex].ForeColor;
                    if (textColor == Color.Empty && grid.Rows[withBlock.RowIndex].CellStyle != null)
                        textColor = grid.Rows[withBlock.RowIndex].CellStyle.ForeColor;
                    if (textColor == Color.Empty && col.CellStyle != null)
                        textColor = col.CellStyle.ForeColor;
                    if (textColor == Color.Empty)
                        textColor = grid.ForeColor;

                    // On a selected row the grid's selection foreground wins when set. Otherwise a
                    // focused grid uses the system highlight text colour, except when the text is
                    // one of the three mark colours, which keep their colour on the selection.
                    if (withBlock.RowSelected)
                    {
                        var selRowsFg = grid.Focused ? grid.SelRowsForeColor : grid.SelRowsForeColorNoFocus;
                        if (selRowsFg != Color.Empty)
                        {
                            textColor = selRowsFg;
                        }
                        else if (grid.Focused && textColor != Publics.cMarkRed && textColor != Publics.cMarkBlue && textColor != Publics.cMarkPurple)
                        {
                            textColor = SystemColors.HighlightText;
                        }
                    }
                    else
                    {
                        // Unselected cells with their own back colour, such as rows tinted by
                        // SetRowBackground, are filled with it before the text is drawn.
                        Color cellBack = grid.Cells[withBlock.RowIndex, withBlock.ColIndex].BackColor;
                        if (cellBack != Color.Empty)
                        {
                            using (var fill = new SolidBrush(cellBack))
                            {
                                withBlock.Graphics.FillRectangle(fill, withBlock.Bounds);
                            }
                        }
                    }

                    using (var textBrush = new SolidBrush(textColor))
                    {
                        withBlock.Graphics.DrawString(txt, grid.Font, textBrush, withBlock.Bounds, fs);
                    }
                }
                finally
                {
                    // The StringFormat is disposed in finally even if drawing throws.
                    if (fs != null)
                        fs.Dispose();
                }
            }
        }

        private void iGridLibrary_CellDynamicContents(object sender, iGCellDynamicContentsEventArgs e)
        {
        }

        /// <summary>
        /// Refreshes the field panels for the new row, then optionally scrolls the lists to the
        /// same song and previews it. Auto-preview runs only in utility mode and not while more
        /// than one visible row is selected.
        /// </summary>
        private void iGridLibrary_CurRowChanged(object sender, EventArgs e)
        {
            DoRowDisplay();
            if (modCommon.bAutoscrollEnqueue)
            {
                DoAutoscrollEnqueue();
            }
            if (bAutoPreview)
            {
                // not active in tabbed mode  9/1/2025
                if (!modCommon.bUtilityMode)
                {
                    return;
                }

                if ((CountVisibleSelectedRows(iGridLibrary) > 1)) // and not on a multiselect
                {
                    return;
                } // engage autopreview 
                DoAutoPreview();
            }
            // Show the tip only when the row was changed by keyboard navigation.
            bool wasKeyNav = _libraryKeyNav; _libraryKeyNav = false;
            // The flag was read and cleared on the line above, so a later mouse-driven row change
            // is not taken as navigation. The keyboard tip is shown at once, without the hover
            // delay, and only when the row differs from the one already tipped.
            if (_libraryInfoTipKeyboard & wasKeyNav && iGridLibrary.CurRow is not null)
            {
                int rowIndex = iGridLibrary.CurRow.Index;
                if (rowIndex != _libraryInfoTipRowIndex)
                {
                    HideLibraryInfoTip();
                    ShowLibraryInfoTip(rowIndex, 0, true);
                }
            }
        }

        private void iGridLibrary_SelectionChanged(object sender, EventArgs e)
        {
            // Selection changes refill the field panels and the status tallies; current-row
            // changes take the separate iGridLibrary_CurRowChanged path.
            DoRowDisplay();
            RefreshStatus(); // selection row tallies
        }

        /// <summary>
        /// Find the selected song in the Play Lists and bring it into view (autoscroll)
        /// Checks Request list, Playlist 2, Playlist 1 (descending priority)
        /// </summary>
        private void DoAutoscrollEnqueue()
        {
            try
            {
                // Get the current library row's song ID
                iGRow curRow = iGridLibrary.CurRow;
                if (curRow == null)
                {
                    return;
                }

                // The song ID is read from the library's ID column, whose key is "#" followed by
                // the numeric field key.
                object songIDObj = curRow.Cells["#" + ((int)FieldKeyValue.ID).ToString()].Value;
                if (songIDObj == null)
                {
                    return;
                }

                int songID = Conversions.ToInteger(songIDObj);

                // Search for the song in the playlist grids
                // Order: Request List first, then Playlist 2, then Playlist 1
                HighlightSongInPlaylist(iGridRequestList1, songID);
                // Each grid is scrolled independently, so a match in the request list does not
                // stop the playlists from scrolling too.
                HighlightSongInPlaylist(iGridPlayList2, songID);
                HighlightSongInPlaylist(iGridPlayList1, songID);

                // Restore focus to the library so keyboard navigation still works.
                iGridLibrary.Focus();
            }
            catch (Exception)
            {
                // Silent failure - don't disrupt normal operation
            }
        }

        /// <summary>
        /// Search for a song in a playlist grid and bring its row into view
        /// Does not change selection or focus, just ensures the row is visible
        /// </summary>
        private void HighlightSongInPlaylist(iGrid grid, int songID)
        {
            if (grid == null || grid.Rows.Count == 0)
            {
                return;
            }
            foreach (iGRow row in grid.Rows)
            {
                // Hidden rows are skipped, and only the first visible match is scrolled to; later
                // duplicates are left alone.
                if (!row.Visible)
                {
                    continue;
                }
                if (RowSongID(row) == songID)
                {
                    row.EnsureVisible();
                    return;
                }
            }
        }

        /// <summary>
        /// Reads a row's song ID from its SongObj cell. A PlayListSong supplies its SongID column,
        /// with null or DBNull giving 0; a Song gives its ID; anything else gives 0. The row's grid
        /// must have a SongObj column.
        /// </summary>
        private static int RowSongID(iGRow row)
        {
            object cell = row.Cells["SongObj"].Value;
            if (cell is PlayListSong)
            {
                object raw = ((PlayListSong)cell).GetColumn("SongID");
                return raw is not null && !(raw is System.DBNull) ? Conversions.ToInteger(raw) : 0;
            }
            return cell is Song ? ((Song)cell).ID : 0;
        }

        /// <summary>
        /// Tints every row of the two playlists and the request list that holds the given song,
        /// after clearing the previous tint. Each tinted row is recorded as its grid plus its
        /// SongObj cell object, so ClearTrackHighlight can find the row again by reference even if
        /// rows have moved.
        /// </summary>
        private void HighlightTrackInLists(Song song)
        {
            ClearTrackHighlight();
            if (song == null)
            {
                return;
            }
            iGrid[] grids = { iGridPlayList1, iGridPlayList2, iGridRequestList1 };
            foreach (iGrid grid in grids)
            {
                if (grid == null || grid.Rows.Count == 0 || !grid.Cols.KeyExists("SongObj"))
                {
                    continue;
                }
                // Indices are collected first and tinted in a second pass inside BeginUpdate and
                // EndUpdate, so each grid repaints once.
                var matches = new List<int>();
                foreach (iGRow row in grid.Rows)
                {
                    if (RowSongID(row) == song.ID)
                    {
                        matches.Add(row.Index);
                    }
                }
                if (matches.Count == 0)
                {
                    continue;
                }
                try
                {
                    grid.BeginUpdate();
                    foreach (int match in matches)
                    {
                        iGRow row = grid.Rows[match];
                        SetRowBackground(grid, row, InfoHighlightColor);
                        _infoHighlightRows.Add(Tuple.Create(grid, row.Cells["SongObj"].Value));
                    }
                }
                finally
                {
                    grid.EndUpdate();
                }
            }
        }

        /// <summary>
        /// Returns at once when nothing is recorded. For each grid it gathers the recorded objects,
        /// scans all rows and restores Color.Empty on any row whose SongObj is the same reference;
        /// rows removed since the tint are simply not found. The record list is emptied afterwards.
        /// </summary>
        private void ClearTrackHighlight()
        {
            if (_infoHighlightRows.Count == 0)
            {
                return;
            }
            iGrid[] grids = { iGridPlayList1, iGridPlayList2, iGridRequestList1 };
            foreach (iGrid grid in grids)
            {
                if (grid == null)
                {
                    continue;
                }
                var keys = new List<object>();
                foreach (var pair in _infoHighlightRows)
                {
                    if (pair.Item1 == grid)
                    {
                        keys.Add(pair.Item2);
                    }
                }
                if (keys.Count == 0)
                {
                    continue;
                }
                try
                {
                    grid.BeginUpdate();
                    foreach (iGRow row in grid.Rows)
                    {
                        object songObj = row.Cells["SongObj"].Value;
                        foreach (object key in keys)
                        {
                            if (ReferenceEquals(key, songObj))
                            {
                                SetRowBackground(grid, row, Color.Empty);
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    grid.EndUpdate();
                }
            }
            _infoHighlightRows.Clear();
        }

        /// <summary>
        /// Sets the back colour of every cell in the row except the column keyed "Color", which
        /// keeps its own colour; Color.Empty restores the default.
        /// </summary>
        private static void SetRowBackground(iGrid grid, iGRow row, Color back)
        {
            int colIndex;
            for (colIndex = 0; colIndex <= grid.Cols.Count - 1; colIndex++)
            {
                if (grid.Cols[colIndex].Key == "Color")
                {
                    continue;
                }
                row.Cells[colIndex].BackColor = back;
            }
        }

        /// <summary>
        /// With more than one visible selected row, the field grid shows only the values common to
        /// all of them. Otherwise it shows the single selected row, or the current row when the
        /// selection count is not exactly one. The cell may hold a PlayListSong, whose SongObj is
        /// used, or a Song.
        /// </summary>
        public void DoGridRowDisplay(iGrid grid)
        {
            if (CountVisibleSelectedRows(grid) > 1)
            {
                var dl = new DebugLog();
                bool isFirst = true;
                foreach (iGRow row in grid.SelectedRows)
                {
                    {
                        if (row.Visible)
                        {
                            Song song = null;
                            {
                                var songObjCell = row.Cells["SongObj"];
                                if (songObjCell != null)
                                {
                                    var cellobject = songObjCell.Value;
                                    if (cellobject != null)
                                    {
                                        if (cellobject is PlayListSong)
                                        {
                                            song = ((PlayListSong)cellobject).SongObj;
                                        }
                                        else if (cellobject is Song)
                                        {
                                            song = (Song)cellobject;
                                        }
                                    }
                                }
                            }
                            // The first visible row is filled normally and each later one blanks
                            // the values that differ. FillFields returns true once no non-empty
                            // common value remains, or for a null song, and the loop stops because
                            // further rows cannot restore anything.
                            if (FillFields(song, !isFirst))
                            {
                                break;
                            }
                            isFirst = false;
                        }
                    }
                }
                // The single-song panels are blanked and LastDisplaySong is cleared, so returning
                // to a single selection always redraws, even for the same song.
                FillFieldsSingle(null, true);
                LastDisplaySong = null;
                dl.Tick("Multi Select Fill properties Grid, Count = " + grid.SelectedRows.Count.ToString());
            }

            else
            {
                iGRow row = null;
                if (grid.SelectedRows.Count == 1)
                    row = grid.SelectedRows[0];
                else
                    row = grid.CurRow;
                // A null current row or a negative index clears the display.
                if (row is null || row.Index < 0)
                    DoDisplaySong(null);
                else
                {
                    Song song = null;
                    try
                    {
                        var songObjCell = row.Cells["SongObj"];
                        if (songObjCell != null)
                        {
                            var cellobject = songObjCell.Value;
                            if (cellobject != null)
                            {
                                if (cellobject is PlayListSong)
                                {
                                    song = ((PlayListSong)cellobject).SongObj;
                                }
                                else if (cellobject is Song)
                                {
                                    song = (Song)cellobject;
                                }
                            }
                        }
                    }

                    catch
                    {
                    }
                    // If reading the cell fails, song stays null and the display is cleared.
                    DoDisplaySong(song);
                }
            }
        }
        public void DoRowDisplay()
        {
            DoGridRowDisplay(iGridLibrary);
        }
        /// <summary>
        /// Refills the panels only when the song changes: two nulls in a row, or a song equal to
        /// the last one, do nothing. Callers force a refresh by setting LastDisplaySong to null
        /// first.
        /// </summary>
        public void DoDisplaySong(Song s)
        {

            if (LastDisplaySong is null & s is null)
            {
            }
            else if (LastDisplaySong is not null && LastDisplaySong.Equals(s))
            {
            }
            else
            {
                LastDisplaySong = s;
                var dl = new DebugLog();
                FillFields(s, false);
                FillFieldsSingle(s, false);
                if (s != null)
                {
                    dl.Tick("DoRowDisplay of " + s.Title);
                }
            }
        }
        /// <summary>
        /// For a multi-selection or no song, it blanks the file path, the calendar title, the date
        /// list and the calendar. Otherwise it writes the title, blanks the calendar and lets the
        /// song call ProcessHistory once per history date before reading its history string and
        /// full path.
        /// </summary>
        private void FillFieldsSingle(Song s, bool MultiSelect)
        {
            if (MultiSelect | s is null)
            {
                txtFileInfo.Text = "";
                txtCalendarInfo.Text = "";
                iGridDateList.Rows.Clear();
                BlankCalendar();
                return;
            }

            txtCalendarInfo.Text = s.Title;
            BlankCalendar();
            s.ProcessHistory(ProcessHistory);
            sSelectedHistoryString = s.HistoryString;
            txtFileInfo.Text = Conversions.ToString(s.GetField(FieldKeyValue.FullPath));
        }

        /// <summary>
        /// Adds the date and short time to the date list, then passes GridHistory the number of
        /// whole days between the play and modCommon.dtToday. With a report offset, plays before
        /// that hour count toward the previous day: with iReportOffset 4, a play at 02:30 is
        /// shifted back one day, so its age is one day larger than its calendar date gives.
        /// </summary>
        private void ProcessHistory(DateTime d)
        {
            iGridDateList.Rows.Add().Cells[0].Value = d.ToString("d") + " " + d.ToString("t");
            DateTime zero = d;
            if (modCommon.iReportOffset > 0)
            {
                if (zero.Hour < modCommon.iReportOffset)
                {
                    zero = zero.AddDays(-1d);
                }
            }

            TimeSpan age = (modCommon.dtToday - zero);
            GridHistory(age.Days, d);

        }

        /// <summary>
        /// Writes each visible field row's display value for song s into the Value column. When
        /// MultiSelect is false it overwrites each value and returns false once any visible row was
        /// written. When it is true it compares with the value already there: a differing value is
        /// blanked and an equal non-empty one sets the result to false. A true result means nothing
        /// shared remains, and a null song also returns true.
        /// </summary>
        private bool FillFields(Song s, bool MultiSelect)
        {
            bool retval = true;
            if (s is not null)
            {
                foreach (iGRow row in IGridFields.Rows)
                {
                    if (row.Visible)
                    {
                        Field field = (Field)row.Cells["Obj"].Value;
                        object display;
                        // The Hebrew type row is recognised by its row key and resolved through
                        // the song's type ID, preferring the type's AltLangName and falling back
                        // to its Name; a missing or DBNull ID, or an unknown type, shows empty.
                        if ((row.Key ?? "") == "#" + ((int)FieldKeyValue.TypeName_HEB).ToString())
                        {
                            object tidObj = s.GetField("#" + ((int)FieldKeyValue.TypeID).ToString());
                            if (tidObj is not null && !tidObj.GetType().Name.Equals("DBNull"))
                            {
                                SongType t = SongType.GetSongTypeByID((int)Conversions.ToInteger(tidObj));
                                if (t is not null)
                                {
                                    string alt = ((object)t.GetColumn("AltLangName")).ToString();
                                    if (string.IsNullOrWhiteSpace(alt)) alt = ((object)t.GetColumn("Name")).ToString();
                                    display = alt;
                                }
                                else
                                    display = "";
                            }
                            else
                                display = "";
                        }
                        else if ((int)field.Key == (int)FieldKeyValue.TypeName)
                        {
                            // The English type row uses the type's Name through the same ID
                            // lookup.
                            object tidObj = s.GetField("#" + ((int)FieldKeyValue.TypeID).ToString());
                            if (tidObj is not null && !tidObj.GetType().Name.Equals("DBNull"))
                            {
                                SongType t = SongType.GetSongTypeByID((int)Conversions.ToInteger(tidObj));
                                if (t is not null)
                                    display = ((object)t.GetColumn("Name")).ToString();
                                else
                                    display = "";
                            }
                            else
                                display = "";
                        }
                        else
                        {
                            // Every other field uses the song's own display formatting for that
                            // field.
                            display = s.GetFieldDisplayValue(field);
                        }

                        if (!MultiSelect)
                        {
                            row.Cells["Value"].Value = display;
                            retval = false;
                        }
                        else if (!((object)row.Cells["Value"].Value).Equals(display))
                        {
                            row.Cells["Value"].Value = "";
                        }
                        else if (!display.Equals(""))
                        {
                            retval = false;
                        }
                    }
                }
            }
            return retval;
        }


        /// <summary>
        /// Switches the display language to English and reapplies it while the window is minimised,
        /// then restores the window to maximised if it was maximised before and to normal
        /// otherwise. Footers, lyrics and notes are refreshed, and LastDisplaySong is cleared so
        /// DoRowDisplay refills the field panels in the new language.
        /// </summary>
        private void mnuLangEng_Click(object sender, EventArgs e)
        {
            bool bMax = false;
            AppState.sDisplayLanguage = "ENG";
            if (this.WindowState == FormWindowState.Maximized)
                bMax = true;
            this.WindowState = FormWindowState.Minimized;
            SetLanguage(AppState.sDisplayLanguage);
            if (bMax)
                this.WindowState = FormWindowState.Maximized;
            else
                this.WindowState = FormWindowState.Normal;
            RefreshFooter1Display();
            RefreshFooter2Display();
            RefreshLyricsAndNotes();
            LastDisplaySong = null;
            DoRowDisplay();
        }

        /// <summary>
        /// Same steps as the English handler, with the Hebrew setting.
        /// </summary>
        private void mnuLangHeb_Click(object sender, EventArgs e)
        {
            bool bMax = false;
            AppState.sDisplayLanguage = "HEB";
            if (this.WindowState == FormWindowState.Maximized)
                bMax = true;
            this.WindowState = FormWindowState.Minimized;
            SetLanguage(AppState.sDisplayLanguage);
            if (bMax)
                this.WindowState = FormWindowState.Maximized;
            else
                this.WindowState = FormWindowState.Normal;
            RefreshFooter1Display();
            RefreshFooter2Display();
            RefreshLyricsAndNotes();
            LastDisplaySong = null;
            DoRowDisplay();
        }
        /// <summary>
        /// Toggles hybrid mode, stores the new state as the hybrid choice, reapplies the current
        /// language and clears LastDisplaySong so the field panels refill.
        /// </summary>
        private void mnuLangHybrid_Click(object sender, EventArgs e)
        {
            if (AppState.bHybridLanguage)
            {
                AppState.bHybridLanguage = false;
            }
            else
            {
                AppState.bHybridLanguage = true;
            }
            AppState.bHybridChoice = AppState.bHybridLanguage;
            SetLanguage(AppState.sDisplayLanguage);
            LastDisplaySong = null;
            DoRowDisplay();
        }

        private void IGridFields_RequestCellToolTipText(object sender, iGRequestCellToolTipTextEventArgs e)
        {
            // In hybrid mode the first column's tooltip shows the cell's AuxValue.
            if (e.ColIndex == 0 & AppState.bHybridLanguage)
            {
                e.Text = Conversions.ToString(IGridFields.Cells[e.RowIndex, e.ColIndex].AuxValue);
            }
        }
        private void mnuViewColumns_Click(object sender, EventArgs e)
        {
            DoVisibleColumns();
        }
                /// <summary>
                /// Reloads the word dictionary from a file the user picks; cancelling the dialog
                /// does nothing, and failures are logged rather than shown.
                /// </summary>
                private void ReloadDictionaryToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                var ofd = new OpenFileDialog();
                if ((ofd.ShowDialog() == DialogResult.OK))
                    Word.ReloadDictionary(ofd.FileName, true);
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
            }
        }
        /// <summary>
        /// Returns the song's value for the currently chosen sub-tab field. It returns null when a
        /// tab level is active and the song's type ID differs from sTypeKey, when that check
        /// throws, or when the song is null. The field key comes from SubTabKeys, looked up by the
        /// combo's selected index as a string, so index 2 uses SubTabKeys["2"]. A null or blank
        /// field value becomes "-".
        /// </summary>
        private string btmTabValue(Song s)
        {
            if (iTabLevel > 0)
            {
                try
                {
                    if ((Conversions.ToString(s.GetField("#" + ((int)FieldKeyValue.TypeID).ToString())) ?? "") != (sTypeKey ?? ""))
                        return null;
                }
                catch (Exception)
                {
                    return null;
                }
            }
            if (s is null)
            {
                return null;
            }
            string key = Conversions.ToString(SubTabKeys[cmbSubTab.SelectedIndex.ToString()]);
            object val = s.GetField(key);
            if (val is null)
            {
                return "-";
            }
            string rs = val.ToString();
            if (string.IsNullOrWhiteSpace(rs))
            {
                rs = "-";
            }
            return rs;
        }
    }
}
