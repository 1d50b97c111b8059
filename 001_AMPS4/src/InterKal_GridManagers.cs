using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;

namespace AMPS4
{
    public class IK_GridInfo
    {

        public enum DragModes
        {
            Simple,
            Advanced
        }

        public delegate void FillRowDelegate(iGRow dRow, object sRow, IK_GridInfo dGridInfo, bool copy);

        public IK_GridType GridType;
        public FillRowDelegate FillRow;
        public iGrid Grid;
        public iGrid AssociatedGrid;

        // The appropriate GridManager is attached
        public object manager;

        /// <summary>
        /// Runtime only!!
        /// </summary>
        public int TotalTime;

        // only relevant for Playlist or RequestList grids, and only used during move/copy operations.
        public SongPlayObject songPlayObject;

        // Obj associated with the grid (rather than a row) - PlayList or Playhist
        public object GridObj;

        // PlayList specific - only applicable to IK_PlayListManager.
        // ItemLocked = -1 --> not locked
        // ItemLocked == 0 --> currently playing Song (relevant to Deck1 & Deck2 only - not in Studio). Note that ItemLocked == 0 also for new PL until track starts playing.
        // ItemLocked = 1 --> Song is Stopping/Ending (during 10 sec. countdown)
        // ItemLocked = 2 --> Song is next after the Stopping/Ending song
        public int ItemLocked = -1;                               
        /// <summary>
        /// Any ItemLocked of 0 or more counts as locked, including 0 on a new playlist before it
        /// plays.
        /// </summary>
        public bool isLocked { get { return ItemLocked > -1; } }


        public DragModes DragMode
        {
            get
            {
                // The drag mode is read from the global setting each time, so a change to the
                // setting takes effect without rebuilding the grid.
                if (modCommon.bUseMultiSelectDragDrop == true)
                    return DragModes.Advanced;
                else
                    return DragModes.Simple;
            }
        }

        public void SetGridObj(object _GridObj)
        {
            GridObj = _GridObj;
        }

        public PlayListModeEnum PlayListMode
        {
            get
            {
                
                // Play-list mode is one global value, so setting it through any grid changes it
                // for every grid.
                return modCommon.sPlayListMode;
            }
            set
            {
                
                modCommon.sPlayListMode = value;
            }
        }

        // Conctructor
        public IK_GridInfo(IK_GridType _GridType, FillRowDelegate _FillRow, ref iGrid _Grid, ref iGrid _AssociatedGrid)
        {
            GridType = _GridType;
            FillRow = _FillRow;
            Grid = _Grid;
            AssociatedGrid = _AssociatedGrid;

            // Attach appropriate manager.
            switch (GridType)
            {
                case IK_GridType.Library:
                    manager = new IK_LibraryManager(Grid, AssociatedGrid);
                    break;
                case IK_GridType.PlayList:
                    // Note: PlayList Grid can not be locked if empty
                    manager = new IK_PlayListManager(Grid);
                    break;
                case IK_GridType.PlayHist:
                    manager = new IK_PlayHistManager(Grid, AssociatedGrid);
                    break;
                case IK_GridType.ReqList:
                    manager = new IK_RequestListManager(Grid, AssociatedGrid);
                    break;
            }

            // Attach Info back to the grid
            Grid.Tag = this;
        }
    }

    /// <summary>
    /// Format time in IK-defined format.
    /// Only used in Library, Playlist and Requests - which have other formats used in other places.
    /// Used as fmt in: .ToString(MyProvider)() and almost equivalent to this:
    /// String.Format(MyProvider, "{0:mytime}", value). 
    /// </summary>
    public class IK_TimeFormatProvider : ICustomFormatter, IFormatProvider
    {
        public string Format(string fmt, object arg, IFormatProvider formatProvider)
        {
            // Check for shortcut.
            if (fmt == null)
            {
                return (arg == null) ? string.Empty : arg.ToString();
            }

            // "mytime" is matched after trimming and treats the value as a count of seconds; other
            // format strings fall through to the value's own formatting.
            if (fmt.Trim().Equals("mytime"))
            {
                return DisplayFormat.PlayTimeFormat((long)Conversions.ToInteger(arg));
            }

            // Provide default formatting for other formats.
            if (arg != null && typeof(IFormattable).IsAssignableFrom(arg.GetType()))
            {
                return ((IFormattable)arg).ToString(fmt, formatProvider);
            }
            else
            {
                return (arg == null) ? string.Empty : arg.ToString();
            }
        }

        // Returns an object that furnishes formatting services.
        public object GetFormat(Type formatType)
        {
            // Check whether requested object is the custom formatter.
            if (formatType != null && formatType == typeof(ICustomFormatter))
            {
                return this;
            }
            else
            {
                // Currently, no other object can provide culture-specific formatting.
                return null;
            }
        }
    }

    internal static class IK_GridManagersHelper
    {
        // Colored type headings /////////////////////////////////////////////////////////////////////////////
        public static void SetupOwnerDrawForColoredTitles(iGrid grid)
        {
            // Style for title column, so we could draw it in Ownder-Draw.
            foreach (iGCol col in grid.Cols)
            {
                // Column keys are compared in lower case, so the setup does not depend on letter
                // case.
                switch (col.Key.ToLower()) // Title
                {
                    case "name":
                    case "name2":
                    case "#1":
                    case "#21":
                        col.CellStyle.CustomDrawFlags = col.CellStyle.CustomDrawFlags | iGCustomDrawFlags.Foreground;
                        break;
                }
            }
        }

        public static void DrawColoredTitleForeground(iGrid grid, iGCustomDrawCellEventArgs e)
        {
            // Each title cell should be drawn if, according to colored categories, except Song Title
            // in Author mode, "Current Song", "Time" can not be colored.
            if (e.RowIndex == -1)
            {
                // Row index -1 is the header and is left to default drawing.
                return;
            }

            string key = grid.Cols[e.ColIndex].Key.ToLower();
            if (key == "type")
            {
                // The type value's leading number picks the brush; a value that does not parse
                // gives index 0.
                e.Graphics.FillRectangle(Palet.oTypeBrush[IK_GridManagersHelper.GetTypeIndex(grid.Cells[e.RowIndex, e.ColIndex].Value)], e.Bounds);
                return;
            }
            if (key == "name" || key == "name2" || key == "#title" || key == "#titleheb")
            {
                if (grid.Cells[e.RowIndex, e.ColIndex].BackColor == Color.Red)
                {
                    using (SolidBrush brush = new SolidBrush(Color.Red))
                    {
                        e.Graphics.FillRectangle(brush, e.Bounds);
                    }
                }
            }
        }

        // Movers, adders, removers, changers. Serious functionality //////////////////////////////////////////////////////////

        public static void MoveGridItem(iGrid pSourceGrid, iGRow pSourceRow, iGrid pDestGrid, bool pbCopyItem = false, int piInsertPos = -1)
        {
            if (pSourceRow == null)
                return;


            iGRow destNewRow = null;

            // Adds a new row and fills it with the source object, and copies the source object to the 
            // destination Object, or moves (ie removes) it from the source if not copied.

            pDestGrid.BeginUpdate();

            IK_GridInfo destGridInfo = pDestGrid.Tag as IK_GridInfo;
            IK_GridInfo sourceGridInfo = pSourceGrid.Tag as IK_GridInfo;

            object songObj = pSourceRow.Cells["SongObj"].Value;

            try
            {
                // Inserts only when the position lies inside the existing rows; a negative or
                // too-large position appends at the end.
                if (piInsertPos >= 0 && pDestGrid.Rows.Count > piInsertPos)
                {
                    // Warning! In general the dest grid will be PlayList. There is a special override
                    // for Request Lists. There may be other overrides as well - keep an eye on this!
                    // When inserting a playlist song in a place where there is a Stopper, the song always should be inserted before the Stopper.
                    
                    destNewRow = pDestGrid.Rows.Insert(piInsertPos);
                }
                else
                {
                    destNewRow = pDestGrid.Rows.Add();
                }

                destGridInfo.FillRow(destNewRow, songObj, destGridInfo, pbCopyItem);
            }
            catch (Exception ex)
            {
                // If anything goes wrong, we need to get out without changing anything.
                // Note that Catch ex When False does not work in VB.NET - so we have to remove potential partial progress using an Exception!
                try
                {
                    if (destNewRow != null && destNewRow.Index >= 0)
                    {
                        pDestGrid.Rows.RemoveAt(destNewRow.Index);
                    }
                }
                catch
                {
                    // can not change anything now in grid. if exception should probably be logged!
                }
                
                throw;
            }
            finally
            {
                pDestGrid.EndUpdate();
            }

            // Guaranteed that destRow is created, so can remove source row in move operation.
            if (pbCopyItem == false)
            {
                pSourceGrid.Rows.RemoveAt(pSourceRow.Index);

                if (songObj != null && songObj.GetType().Name.Equals("PlayListSong"))
                {
                    // correct Onlist info for this particular song.
                    if (sourceGridInfo.GridType == IK_GridType.PlayList | sourceGridInfo.GridType == IK_GridType.ReqList)
                    {
                        Song song = ((PlayListSong)songObj).SongObj;
                        song.Onlist -= 1;
                        Publics.fMain.ColorizeRow(((PlayListSong)songObj).SongObj);

                        // Remove song from sourcegrid's PlayList object (was removed from grid).
                        PlayList pList = sourceGridInfo.GridObj as PlayList;
                        if (pList != null)
                        {
                            PlayListSong pSong = songObj as PlayListSong;
                            try
                            {
                                pList.RemoveSong(pSong);
                            }
                            catch (Exception ex)
                            {
                                AppState.Log(ex);

                                object vRowId = null;
                                try { vRowId = pSong?.GetColumn("ID"); } catch { }
                                if (vRowId != null && !(vRowId is DBNull))
                                {
                                    string sql = "delete from playlistsongs where ID=" + Conversions.ToLong(vRowId).ToString();
                                    BackgroundWriter.Enqueue(() =>
                                    {
                                        using (var wtemp = new System.Data.OleDb.OleDbCommand(sql, BackgroundWriter.Connection))
                                        {
                                            wtemp.ExecuteNonQuery();
                                        }
                                    });
                                }
                            }
                        }
                    }
                }

            }
        }

        public static void DetachList(iGrid grid)
        {
            grid.BeginUpdate();

            try
            {

                // Detach one grids contents from playlist object
                foreach (iGRow row in grid.Rows)
                {
                    PlayListSong pSong = row.Cells["songObj"].Value as PlayListSong;
                    if (object.ReferenceEquals(pSong, null) == false && object.ReferenceEquals(pSong.SongObj, null) == false)
                    {
                        Song song = pSong.SongObj;
                        song.Onlist -= 1;
                        Publics.fMain.ColorizeRow(pSong.SongObj);
                    }
                }

                // Onlist was already decremented for each song above, so the PlayList object
                // itself is left alone and the list is unlocked.
                grid.Rows.Clear();
                var tag = grid.Tag as IK_GridInfo;
                if (tag != null) tag.ItemLocked = -1;
            }
            finally
            {
                grid.EndUpdate();
            }
        }

        public static void ClearList(iGrid grid)
        {
            // Clear everything in one list, but physically

            // First stuff affects everything in grid, so not only selected rows must be used!
            var origSelMode = grid.SelectionMode;
            // Multi-selection is switched on so Ctrl+A selects every row; the old mode comes back
            // even if deleting throws.
            grid.SelectionMode = iGSelectionMode.MultiExtended;

            try
            {
                // First task here: show all (so that SQL delete will be compatible with index number in grid
                grid.BeginUpdate();

                try
                {
                    // Hidden rows are shown first so that the select-all also covers them.
                    foreach (iGRow row in grid.Rows)
                    {
                        if (!row.Visible)
                            row.Visible = true;
                    }
                }
                finally
                {
                    grid.EndUpdate();
                }
                
                // Select everything
                grid.PerformAction(iGActions.KeyCtrlA);

                // Then delete
                DelSelItems(grid);
            }
            finally
            {
                grid.SelectionMode = origSelMode;
            }
        }

        public static void DelSelItems(iGrid pGrid)
        {
            // exit if no rows.
            if (pGrid.Rows.Count == 0)
                return;

            pGrid.BeginUpdate();

            try
            {

                int x = 0;
              
                // x only moves past rows that stay (the locked row); removing a row shrinks
                // SelectedRows, so the same position is read again on the next pass.
                while (pGrid.SelectedRows.Count > x)
                {
                    var rowIndex = pGrid.SelectedRows[x].Index;
                    
                    // The locked row is compared by index, and ItemLocked is shifted down below
                    // whenever a row above it goes, so it keeps pointing at the same song.
                    if (rowIndex == ((IK_GridInfo)pGrid.Tag).ItemLocked)
                    {
                        x += 1; // skip currently playing
                        continue;
                    }

                    var songObj = pGrid.SelectedRows[x].Cells["songObj"].Value as PlayListSong;
                    // A null song object marks a STOP row. Removing it clears StopAfterPlaying on
                    // the song just above it so that song no longer stops.
                    if (object.ReferenceEquals(songObj, null))
                    {
                        // remove stop will pull up StopAfterPlaying from previous row
                        if (rowIndex > 0)
                        {
                            songObj = pGrid.Cells[rowIndex - 1, "songObj"].Value as PlayListSong;
                            songObj?.SetColumn("StopAfterPlaying", false);
                        }
                    }
                    else
                    {
                        var pls = pGrid.Tag as IK_GridInfo;

                        var plsManager = pls.GridObj as PlayList;
                        plsManager?.RemoveSong(songObj);

                        Song song = songObj.SongObj;
                        song.Onlist -= 1;

                        Publics.fMain.ColorizeRow(songObj.SongObj);
                    }
                    
                    // remove from grid (Can delete Stop rows, which may affect start times).
                    pGrid.Rows.RemoveAt(rowIndex);

                    if (rowIndex < ((IK_GridInfo)pGrid.Tag).ItemLocked)
                        ((IK_GridInfo)pGrid.Tag).ItemLocked -= 1;
                }


                // Removing songs or STOP rows changes every later start time, so these are rebuilt
                // once after the loop.
                RecalcStartTime(pGrid);

            }
            finally
            {

                pGrid.EndUpdate();
            }
        }


        /// <summary>
        /// ClearPlaylist removes the records from the Grid *NOT* the PlayList object. If the ClearPlaylist
        /// is desired use the RemoveFirstSong() function.
        /// </summary>
        /// <param name="pPlaylistGrid"></param>
        public static void ClearPlaylist(iGrid pPlaylistGrid)
        {
            // return if no rows.
            if (pPlaylistGrid.Rows.Count == 0)
                return;

            // Remove everything EXCEPT the currently playing song!
            int idxStart= 0;
            
            // A locked list keeps its locked row (the current song), which becomes the first
            // row; everything else is removed.
            IK_GridInfo info = (IK_GridInfo)pPlaylistGrid.Tag;
            if (info.isLocked)
            {
                int locked = info.ItemLocked < pPlaylistGrid.Rows.Count ? info.ItemLocked : 0;
                pPlaylistGrid.Rows.RemoveRange(locked + 1, pPlaylistGrid.Rows.Count - locked - 1);
                if (locked > 0)
                {
                    pPlaylistGrid.Rows.RemoveRange(0, locked);
                    info.ItemLocked = 0;
                }
                return;
            }

            pPlaylistGrid.Rows.RemoveRange(idxStart, pPlaylistGrid.Rows.Count - idxStart);
        }

        public static void AddSong(iGrid pDestGrid, PlayListSong pls, bool AddAtEnd = false)
        {
            iGRow newRow = null;

            if (AddAtEnd == true)
            {
                newRow = pDestGrid.Rows.Add();
            }
            else
            {
                // Without AddAtEnd the song goes to the top. It is filled as a copy and stamped
                // with the current time, not a computed start time.
                newRow = pDestGrid.Rows.Insert(0);
            }

            var destGridInfo = pDestGrid.Tag as IK_GridInfo;
            destGridInfo.FillRow(newRow, pls, destGridInfo, true);
            newRow.Cells["StartTime"].Value = modCommon.PlaylistDateFormat(DateTime.Now);
        }

        internal static SolidBrush m_brushStopLine = new SolidBrush(Color.Red);

        public static void pMakeRowAStop(iGRow poRow)
        {
            // Sets the passed row to the togle that identifies the row as stop point.
            poRow.Cells["SongObj"].Value = null;
            poRow.Cells["Name"].Value = "STOP";
            poRow.Cells["Name"].ForeColor = Color.Red;
            poRow.Cells["Name"].TextAlign = iGContentAlignment.MiddleCenter;
            poRow.Cells["Name2"].Value = "STOP";
            poRow.Cells["Name2"].ForeColor = Color.Red;
            poRow.Cells["Name2"].TextAlign = iGContentAlignment.MiddleCenter;
            // A row height of 0 leaves only the custom-drawn row text showing, so a stop shows as
            // a thin red STOP line.
            poRow.NormalCellHeight = 0;
            poRow.RowTextCell.Value = "STOP";
            poRow.RowTextCell.CustomDrawFlags = iGCustomDrawFlags.Background;
            poRow.RowTextCell.ForeColor = Color.Red;
            poRow.RowTextCell.TextAlign = iGContentAlignment.MiddleCenter;
        }


        /// <summary>
        /// DoNext loads the next song to be played in the GUI/screen (not to be confused with loading the next song
        /// to be played in a player.)
        /// </summary>
        /// <param name="grid">Grid from which one should pull the next song.</param>
        /// <param name="playing">reference to state in mPlayer1 or mPlayer2.</param>
        /// <returns></returns>
        public static PlayListSong DoNext(iGrid grid, ref bool playing)
        {
            IK_GridInfo info = grid.Tag as IK_GridInfo;

            // Shuffle and any unknown mode return null and leave the grid unchanged.
            switch (info.PlayListMode)
            {
                case PlayListModeEnum.Destructive:
                    {
                        if (grid.Rows.Count == 0)
                        {
                            return null;
                        }

                        // The top row is read before the move, so a STOP at the top still goes to
                        // history but returns null.
                        PlayListSong song = grid.Cells[0, "SongObj"].Value as PlayListSong;

                        // cut the top song out and move it to history grid
                        IK_GridManagersHelper.MoveGridItem(grid, grid.Rows[0], info.AssociatedGrid, false, 0);

                        if (Object.ReferenceEquals(song, null))
                        {
                            return null;
                        }

                        // after move there may be nothing to play
                        if (grid.Rows.Count == 0)
                        {
                            // not sure this is needed but no harm
                            IK_GridManagersHelper.RecalcStartTime(grid);
                            return null;
                        }

                        // The new top row is read before ProcessStops, so it can be null when a
                        // STOP had reached the top; the branch below handles that.
                        song = grid.Cells[0, "SongObj"].Value as PlayListSong;

                        // remove any STOP rows at top
                        int __ = 0;
                        ProcessStops(grid, ref __);

                        // Update start times, etc.
                        IK_GridManagersHelper.RecalcStartTime(grid);

                        // maintain legacy behavior in case there is a STOP on the first row,
                        // move it to the playhist grid and set the next row as current
                        if (song is null && grid.Rows.Count > 0)
                        {
                            // playing is set to false just before the test below, so in this
                            // branch ItemLocked is always set to -1.
                            playing = false;

                            song = grid.Cells[0, "SongObj"].Value as PlayListSong;

                            if (song is null || !playing)
                            {
                                (info.manager as IK_PlayListManager).ItemLocked = -1;
                            }
                            else
                            {
                                (info.manager as IK_PlayListManager).ItemLocked = 0;
                            }

                            return song;
                        }
                        else if (grid.Rows.Count > 0)
                        {
                            // new song is at top of list
                            (info.manager as IK_PlayListManager).ItemLocked = 0;
                            return song;
                        }
                        else
                        {
                            // No song in Playlist - clear stop flag
                            (info.manager as IK_PlayListManager).ItemLocked = -1;
                            return null;
                        }

                    }
                case PlayListModeEnum.Sequential:
                    return DoNextSequential(grid, info, ref playing);
                case PlayListModeEnum.Looping:
                    return DoNextSequential(grid, info, ref playing);
                case PlayListModeEnum.Shuffle:
                    return null;
                default:
                    return null;
            }
        }


        /// <summary>
        /// True for an out-of-range index too, and for any row whose song cell does not hold a
        /// PlayListSong.
        /// </summary>
        private static bool IsStopRow(iGrid grid, int index)
        {
            // Stop toggle may have been removed
            return index >= 0 && index < grid.Rows.Count && grid.Cells[index, "SongObj"].Value is PlayListSong == false;
        }

        private static PlayListSong DoNextSequential(iGrid grid, IK_GridInfo GridInfo, ref bool playing)
        {
            IK_PlayListManager manager = GridInfo.manager as IK_PlayListManager;
            int iItemLocked = manager.ItemLocked;

            // Needs a valid locked index; with nothing locked there is no current song to step
            // from.
            if (grid.Rows.Count == 0 || iItemLocked < 0 || iItemLocked >= grid.Rows.Count)
                return null;

            // Sequential and Looping copy the played song to history at the top instead of moving
            // it, so the playlist keeps its rows and indexes.
            MoveGridItem(grid, grid.Rows[iItemLocked], GridInfo.AssociatedGrid, true, 0);

            int nextIdx = checked(iItemLocked + 1);
            // A STOP right after the current song ends playback (playing = false) and is stepped
            // over; only one STOP is skipped.
            if (IsStopRow(grid, nextIdx))
            {
                playing = false;
                nextIdx = checked(nextIdx + 1);
            }

            if (nextIdx >= grid.Rows.Count)
            {
                if (GridInfo.PlayListMode == PlayListModeEnum.Looping)
                {
                    // loop-around to start
                    nextIdx = 0;
                    if (IsStopRow(grid, nextIdx)) nextIdx = checked(nextIdx + 1);
                }
                // out of range now means great success, unless in looping mode...
                if (nextIdx >= grid.Rows.Count || GridInfo.PlayListMode != PlayListModeEnum.Looping)
                {
                    manager.ItemLocked = -1; // no current item locked
                    RecalcStartTime(grid);
                    return null;
                }
            }

            manager.ItemLocked = nextIdx;
            RecalcStartTime(grid);

            return grid.Cells[nextIdx, "SongObj"].Value as PlayListSong;
        }

        private static PlayListSong DoBackSequential(iGrid grid, IK_GridInfo GridInfo, ref bool playing)
        {
            IK_PlayListManager manager = GridInfo.manager as IK_PlayListManager;
            int iItemLocked = manager.ItemLocked;

            if (grid.Rows.Count == 0 || iItemLocked < 0 || iItemLocked >= grid.Rows.Count)
                return null;

            MoveGridItem(grid, grid.Rows[iItemLocked], GridInfo.AssociatedGrid, true, 0);

            // Mirrors DoNextSequential going upwards. Wrapping lands on the last row, and landing
            // back on the same locked row counts as nothing to go back to.
            int nextIdx = checked(iItemLocked - 1);
            if (IsStopRow(grid, nextIdx))
            {
                playing = false;
                nextIdx = checked(nextIdx - 1);
            }

            if (nextIdx < 0)
            {
                if (GridInfo.PlayListMode == PlayListModeEnum.Looping)
                {
                    // loop-around to end
                    nextIdx = checked(grid.Rows.Count - 1);
                    if (IsStopRow(grid, nextIdx)) nextIdx = checked(nextIdx - 1);
                }
                // out of range now means great success, unless in looping mode...
                if (nextIdx < 0 || nextIdx == iItemLocked || GridInfo.PlayListMode != PlayListModeEnum.Looping)
                {
                    manager.ItemLocked = -1; // no current item locked
                    return null;
                }
            }

            manager.ItemLocked = nextIdx;

            return grid.Cells[nextIdx, "SongObj"].Value as PlayListSong;
        }

        /// <summary>
        /// A song can be removed from the database while still being referenced by a PlayList entry.
        /// </summary>
        public static bool RowSongRemoved(iGRow row)
        {
            if (row == null) return false;
            PlayListSong pls = row.Cells["SongObj"].Value as PlayListSong;
            if (pls == null) return false;  // STOP row
            Song song = pls.SongObj;
            if (song == null) return true;
            try
            {
                return !song.ExistsInDatabase();
            }
            catch (Exception)
            {
                // A database error counts as "still present", so an outage does not empty the
                // history list.
                return false;  // DB unreachable - treat as not-removed rather than wiping the list
            }
        }

        /// <summary>
        /// DoBack - load the previous song to play in the GUI/screen.
        /// </summary>
        /// <param name="grid">The playlist grid on which to operate.</param>
        /// <returns></returns>
        public static PlayListSong DoBack(iGrid grid, ref bool playing)
        {
            IK_GridInfo info = grid.Tag as IK_GridInfo;

            switch (info.PlayListMode)
            {
                case PlayListModeEnum.Destructive:
                    {
                        ///  Play last played
                        ///  
                        (info.manager as IK_PlayListManager).ItemLocked = -1;

                        // Skip / remove history songs whose DB row is gone - pointless to restore.
                        while (info.AssociatedGrid.Rows.Count > 0 && RowSongRemoved(info.AssociatedGrid.Rows[0]))
                        {
                            info.AssociatedGrid.Rows.RemoveAt(0);
                        }

                        // Nothing in playhist - nothing to go back to.
                        if (info.AssociatedGrid.Rows.Count == 0)
                        {
                            return null;
                        }

                        // Move from playhist back to playlist if item exists
                        MoveGridItem(info.AssociatedGrid, info.AssociatedGrid.Rows[0], grid, false, 0);

                        if (grid.Rows.Count == 0)
                        {
                            return null;
                        }

                        PlayListSong song = grid.Cells[0, "SongObj"].Value as PlayListSong;

                        // The restored song carried a stop, so a STOP row is put back right after
                        // it. A restored STOP row has no song and is skipped here.
                        if (song != null && (bool)song.GetColumn("StopAfterPlaying"))
                        {
                            grid.PerformAction(iGActions.KeyCtrlX);
                            grid.Rows[0].Selected = true;
                            AddStopToPlaylist(grid);
                        }

                        int __ = 0;
                        ProcessStops(grid, ref __);

                        RenumberPlayList(grid);

                        // Make current song playable - needed if there was nothing in playhist.
                        (info.manager as IK_PlayListManager).ItemLocked = 0;
                        RecalcStartTime(grid);

                        return song;
                    }
                case PlayListModeEnum.Sequential:
                case PlayListModeEnum.Looping:
                    return DoBackSequential(grid, info, ref playing);
                case PlayListModeEnum.Shuffle:
                    return null;
                default:
                    return null;
            }
        }

        public static void AddStopToPlaylist(iGrid pPlaylistGrid)
        {
            if (pPlaylistGrid.Rows.Count == 0)
                return;

            pPlaylistGrid.BeginUpdate();

            iGRow addedRow;

            // With exactly one selected row, the STOP goes right after it. With none or several,
            // it goes after the last row, and that row's song is marked to stop.
            if (pPlaylistGrid.SelectedRows.Count == 1)
            {
                // stop goes directly after selected song
                int nextRowIdx = checked(pPlaylistGrid.SelectedRows[0].Index + 1);
                addedRow = pPlaylistGrid.Rows.Insert(nextRowIdx);
                IK_GridInfo manager = pPlaylistGrid.Tag as IK_GridInfo;
                // An insert at or above the locked row pushes it down one, so ItemLocked is moved
                // with it.
                if (manager != null && manager.GridType == IK_GridType.PlayList && nextRowIdx <= manager.ItemLocked)
                    manager.ItemLocked = checked(manager.ItemLocked + 1);

                // selected song should stop
                var pSong = pPlaylistGrid.SelectedRows[0].Cells["SongObj"].Value as PlayListSong;
                pSong?.SetColumn("StopAfterPlaying", true);
            }
            else
            {
                // unselected goes after last song
                if (pPlaylistGrid.Rows.Count > 0)
                {
                    var lastSong = pPlaylistGrid.Cells[pPlaylistGrid.Rows.Count - 1, "SongObj"].Value as PlayListSong;
                    lastSong?.SetColumn("StopAfterPlaying", true);
                }

                addedRow = pPlaylistGrid.Rows.Add();
            }

            pMakeRowAStop(addedRow);

            // Remove any duplicated stop rows just in case...
            int __ = 0;
            ProcessStops(pPlaylistGrid, ref __);

            pPlaylistGrid.EndUpdate();
        }

        public static bool IsStopRow(iGRow pRow)
        {
            return pRow.Cells["SongObj"].Value == null;

        }

        public static void RenumberPlayList(iGrid pGrid)
        {
            // Only persist rows whose z-order differs from their cached value.
            // Each dirty row goes to a local list; cache columns are updated only after
            // the batched UPDATEs have run.
            var sqls = new System.Collections.Generic.List<string>();
            var rowSongs = new System.Collections.Generic.List<PlayListSong>();
            var rowIndexes = new System.Collections.Generic.List<int>();

            foreach (iGRow gridRow in pGrid.Rows)
            {
                var plsRow = gridRow.Cells["SongObj"].Value as PlayListSong;
                if (plsRow == null) continue;

                // A missing or unparsable cached zOrder counts as -1, so that row is always
                // written.
                object cachedIdxObj = plsRow.GetColumn("zOrder");
                int cachedIdx = -1;
                if (cachedIdxObj != null && cachedIdxObj is not DBNull)
                    int.TryParse(cachedIdxObj.ToString(), out cachedIdx);

                // Cheap dirty check - skip rows whose row index already matches cache.
                if (cachedIdx == gridRow.Index) continue;

                // Dispatch by the cached "ID" column.
                object idObj = plsRow.GetColumn("ID");
                if (idObj is null || idObj is DBNull) continue;

                if (!int.TryParse(idObj.ToString(), out int idVal))
                    continue; // non-numeric cached id not expected, but be safe.

                // The ID was parsed as an int above, so only digits go into the SQL text.
                sqls.Add("update PlayListSongs set zOrder=" + gridRow.Index.ToString() + " where ID=" + idVal.ToString());
                rowSongs.Add(plsRow);
                rowIndexes.Add(gridRow.Index);
            }

            if (sqls.Count == 0) return;

            // Cached zOrder values change only after all updates have run, so a failed batch
            // leaves them stale and the rows are tried again next time.
            PooledConnection.ExecuteUpdates(sqls.ToArray());

            for (int i = 0; i < rowSongs.Count; i++)
                rowSongs[i].CacheColumn("zOrder", rowIndexes[i]);
        }

        public static void ProcessStops(iGrid pGrid, [Optional] [DefaultParameterValue(0)] ref int piDstIdx)
        {
            pGrid.BeginUpdate();

            var tag = pGrid.Tag as IK_GridInfo;

            // Remove consecutive stop rows, counting backwards.
            // Warning: This method only works as long as Stop rows do not go at the end of the grid...
            for (var liRowIdx = checked(pGrid.Rows.Count - 1); liRowIdx >= 1; liRowIdx = checked(liRowIdx - 1))
            {
                if (IsStopRow(pGrid.Rows[liRowIdx]) && IsStopRow(pGrid.Rows[checked(liRowIdx - 1)]))
                {
                    pGrid.Rows.RemoveAt(liRowIdx);

                    // Any caller index and ItemLocked that sat below the removed row move up by
                    // one so they still point at the same song.
                    if (piDstIdx > liRowIdx)
                        piDstIdx = checked(piDstIdx - 1);
                    if (tag != null && tag.ItemLocked > liRowIdx)
                        tag.ItemLocked = checked(tag.ItemLocked - 1);
                }
            }

            // Remove first row if it is a stop and song was moved to playhist, but stop row stayed in playlist.
            if (pGrid.Rows.Count > 0)
            {
                if (IsStopRow(pGrid.Rows[0]))
                {
                    pGrid.Rows.RemoveAt(0);

                    if (piDstIdx > 0)
                        piDstIdx = checked(piDstIdx - 1);
                    if (tag != null && tag.ItemLocked > 0)
                        tag.ItemLocked = checked(tag.ItemLocked - 1);
                }
            }

            pGrid.EndUpdate();

            DebugLog.Print("pgrid = " + pGrid.Name.ToString());
            // The grid name is what links a playlist grid to its deck; a grid with any other name
            // is never recued.
            if ((pGrid.Name.ToString() == "iGridPlayList1"))
            {
                RecueDeck(1, pGrid);
            }


            if ((pGrid.Name.ToString() == "iGridPlayList2"))
            {
                RecueDeck(2, pGrid);
            }


        }
        private static void RecueDeck(int deck, iGrid pGrid)
        {
            // Make sure deck is pointing to the next item in the PlayList

            if (pGrid.Rows.Count > 0 && !((IK_GridInfo)pGrid.Tag).isLocked)
            {

                PlayListSong song = pGrid.Cells[0, "SongObj"].Value as PlayListSong;
                // Skips the reload when the deck already holds this exact PlayListSong object, so
                // a playing or cued song is not reset.
                if (song != null && object.ReferenceEquals(Publics.SongPlaying[deck].Pls, song))

                {

                    return;
                }

                Publics.SongPlaying[deck].ReadyOnSong(song);

                // Now update the deck in case it's not already up to date.
                Publics.fMain.RefreshPlayer(deck, false);
            }
            else if (pGrid.Rows.Count == 0)
            {
                Publics.SongPlaying[deck].init();

                Publics.fMain.RefreshPlayer(deck, false);
            }

        }

        public static void RecalcStartTime(iGrid pGrid)
        {
            if (pGrid.Cols.KeyExists("StartTime") && ((IK_GridInfo)pGrid.Tag).GridType != IK_GridType.PlayHist)
            {

                // Recalculates Start time for playlist, and sets in grid!  
                // keeps going hours, not start over (needed to create a recurring program)
                int t = 0;
                int iCurrentlyPlayingInList = 0;
                if (pGrid.Rows.Count > 0)
                {
                    int liLengthIdx = pGrid.Cols["Length"].Index;

                    pGrid.BeginUpdate();

                    try
                    {

                        int idx = 0;

                        // Start times are counted from the locked row when ItemLocked is above
                        // zero, so rows above it keep their old StartTime text. ItemLocked of 0 or
                        // -1 both start at the top.
                        if (((IK_GridInfo)pGrid.Tag).ItemLocked > 0)
                        {
                            idx = ((IK_GridInfo)pGrid.Tag).ItemLocked;
                        }

                        for (int rowidx = idx, loopTo = pGrid.Rows.Count - 1; rowidx <= loopTo; rowidx++)
                        {
                            var oRow = pGrid.Rows[rowidx];

                            // STOP rows get an empty start time and add nothing to the total or
                            // the track count.
                            if (oRow.Cells["SongObj"].Value == null)
                            {
                                oRow.Cells["StartTime"].Value = "";
                                continue;
                            }

                            iCurrentlyPlayingInList += 1;

                            // Per deck, time mode 1 shows wall-clock times (now plus the running
                            // offset); any other mode shows the offset itself.
                            if (modCommon.iTimeMode1 == 1 & pGrid.Name == "iGridPlayList1" | modCommon.iTimeMode2 == 1 & pGrid.Name == "iGridPlayList2")
                            {
                                oRow.Cells["StartTime"].Value = DateTime.Now.AddSeconds(t).ToString("t");
                            }
                            else
                            {
                                oRow.Cells["StartTime"].Value = DisplayFormat.PlayTimeFormat(t);
                            }

                            var cellValue = oRow.Cells[liLengthIdx].Value;
                            if (cellValue != null && cellValue is not DBNull) // length col may not be populated
                            {
                                try
                                {
                                    // Lengths add up in seconds without wrapping at a day, so e.g.
                                    // lengths 200, 180, 240 give start times 0, 200 and 380. A bad
                                    // or overflowing length is skipped and t keeps its last value.
                                    t = checked(t + Conversions.ToInteger(cellValue));
                                }
                                catch (Exception ex) when (ex is InvalidCastException || ex is FormatException || ex is OverflowException)
                                {
                                    // Bad value in ItmLength - ignore and go to next song
                                }
                            }
                        }

                    }
                    finally
                    {

                        pGrid.EndUpdate();
                    }
                }

                ((IK_GridInfo)pGrid.Tag).TotalTime = t;
                if (pGrid.Name.ToString() == "iGridPlayList1")

                {
                    // The label counts only song rows from the first counted row on; STOP rows and
                    // rows above a positive ItemLocked are not included.
                    if (AppState.sDisplayLanguage == "HEB")
                    {
                        Publics.fMain.lblPlayList1TrackCount.Text = iCurrentlyPlayingInList.ToString() + " שירים";
                    }
                    else
                    {
                        Publics.fMain.lblPlayList1TrackCount.Text = iCurrentlyPlayingInList.ToString() + " Tracks";
                    }
                }

                if (pGrid.Name.ToString() == "iGridPlayList2")
                {
                    if (AppState.sDisplayLanguage == "HEB")
                    {
                        Publics.fMain.lblPlayList2TrackCount.Text = iCurrentlyPlayingInList.ToString() + " שירים";
                    }
                    else
                    {
                        Publics.fMain.lblPlayList2TrackCount.Text = iCurrentlyPlayingInList.ToString() + " Tracks";
                    }
                }
            }
        }

        /// <summary>
        /// TryParse needs the whole string to be a number, so a value like "38 XX" fails and gives
        /// 0; only a plain number such as "38" gives 38.
        /// </summary>
        public static int GetTypeIndex(object poType)
        {
            // From a whole type string like "38 XX", returns only the first number for color-coded use.
            int liOut;
            int.TryParse(Conversions.ToString(poType), out liOut);

            return liOut;
        }
    }
}
