/*
 * Lets users drag rows between iGrid lists and drop files from outside, and draws a bar marking
 * where the drop will land. Manage hooks a grid's drag events to this instance. A drag that starts
 * in a grid records the source grid, row and count, then sends the selected rows along with a
 * FileDrop list of their file names. DragOver works out the allowed effect and the insertion index
 * and keeps them in m_DstGrid, m_DstIndex and m_DragDropEffect; Paint draws from that state and
 * DragDrop acts on it. A drop either moves or copies rows through IK_GridManagersHelper, or adds
 * audio files to the library and the target grid; it then recalculates the grids, scrolls to the
 * dropped rows and calls the after-drop delegate.
 */
using System;
using System.Linq;
using System.Drawing;

using TenTec.Windows.iGridLib;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace AMPS4
{
    /// <summary>
    /// One instance holds a single source and destination, so it tracks one drag at a time across
    /// every grid it manages.
    /// </summary>
    public class IK_DragDropManager
    {
        /// <summary>
        /// Called with no arguments once a row drop or file drop has finished without error.
        /// </summary>
        public delegate void AfterDropDelegate();
        private AfterDropDelegate m_AfterDropSub;

        /// <summary>
        /// Insertion position in m_DstGrid. -1 means no target; a value equal to the row count
        /// means after the last row.
        /// </summary>
        private int m_DstIndex;
        private iGrid m_DstGrid;
        private int m_SrcIndex;
        /// <summary>
        /// Grid where the current internal drag began. It is set when a drag starts and cleared
        /// after a row drop is handled.
        /// </summary>
        internal iGrid m_SrcGrid;
        private IK_GridInfo m_SrcGridInfo;
        /// <summary>
        /// The effect DragOver chose (Move or Copy). The OS is always told Copy, so DragDrop reads
        /// this field to decide whether to remove the source rows.
        /// </summary>
        internal DragDropEffects m_DragDropEffect = DragDropEffects.All;


        /// <summary>
        /// The delegate is stored and invoked with no null check, so it must not be null.
        /// </summary>
        public IK_DragDropManager(AfterDropDelegate AfterDropSub)
        {
            m_AfterDropSub = AfterDropSub;
        }

        /// <summary>
        /// Call this once per grid: each call adds handlers again, and a second call would make
        /// every handler run twice. The grid's Tag must hold its IK_GridInfo, because the handlers
        /// cast Tag to that type.
        /// </summary>
        public void Manage(IK_GridInfo GridInfo, bool canDragFrom, bool canDropTo)
        {
            iGrid grid = GridInfo.Grid;

            if (canDragFrom)
            {
                grid.StartDragCell += grid_StartDragCell;
            }
            if (canDropTo)
            {
                grid.AllowDrop = true;
                grid.DragDrop += grid_DragDrop;
                grid.DragOver += grid_DragOver;
                grid.Paint += grid_Paint;
                grid.DragLeave += grid_DragLeave;
            }
            // Hooked whatever the flags are, since feedback events are raised on the grid that
            // started the drag.
            grid.GiveFeedback += grid_GiveFeedback;
        }

        /// <summary>
        /// Only visible rows count, matching the rows that are put in the file list and moved;
        /// selected rows hidden by a filter are ignored.
        /// </summary>
        private int CountVisibleSelectedRows(iGrid mygrid)
        {
            int retVal = 0;

            foreach (iGRow selectedRow in mygrid.SelectedRows)
            {
                if (selectedRow.Visible)
                {
                    retVal++;
                }
            }

            return retVal;
        }

        private int m_DragCount;
        /// <summary>
        /// Static cache of the badged cursor, shared by all instances. m_DragCursorCount of -1
        /// means no cursor has been built yet.
        /// </summary>
        private static Cursor m_DragCursor;
        /// <summary>
        /// The icon handle behind m_DragCursor, kept so it can be freed with DestroyIcon when the
        /// cursor is replaced.
        /// </summary>
        private static IntPtr m_DragCursorIcon = IntPtr.Zero;
        private static int m_DragCursorCount = -1;

        [DllImport("user32.dll")]
        private static extern bool DestroyIcon(IntPtr hIcon);

        /// <summary>
        /// Starts an internal drag. It records the source, then blocks in DoDragDrop until the drop
        /// or cancel has been handled.
        /// </summary>
        private void grid_StartDragCell(object sender, iGStartDragCellEventArgs e)
        {
            iGrid mygrid = sender as iGrid;
            IK_GridInfo gridInfo = mygrid.Tag as IK_GridInfo;

            // In Advanced mode on a playlist, pressing and moving makes a marquee selection, so no
            // drag is started.
            if (gridInfo.GridType == IK_GridType.PlayList && gridInfo.DragMode == IK_GridInfo.DragModes.Advanced && mygrid.PressedMouseMoveMode == iGPressedMouseMoveMode.MarqueeSelection)
            {
                return;
            }

            // Clears any indicator left over from an earlier drag before the new source is
            // recorded.
            ResetDst();
            m_SrcGrid = mygrid;
            m_SrcGridInfo = gridInfo;
            m_SrcIndex = e.RowIndex;

            // The count also drives GiveFeedback's cursor badge and the size of the file array.
            m_DragCount = CountVisibleSelectedRows(mygrid);
            // filesIndex counts down from the total while the loop walks the selection backwards,
            // so files end up in selection order. With 3 visible rows it fills slots 2, 1, 0.
            int filesIndex = m_DragCount;

            var dataObj = new DataObject();
            // Stored under the collection's type. DragOver and DragDrop check for this type to
            // tell an internal row drag from an external file drop.
            dataObj.SetData(mygrid.SelectedRows);

            string[] files = new string[m_DragCount];

            for (int i = mygrid.SelectedRows.Count - 1; i >= 0; i -= 1)
            {
                if (mygrid.SelectedRows[i].Visible)
                {
                    object songObj = mygrid.SelectedRows[i].Cells["SongObj"].Value;

                    // Playlist rows hold a PlayListSong wrapper, so it is unwrapped to its Song
                    // before the file name is read.
                    if (songObj != null && songObj.GetType().Name.Equals("PlayListSong"))
                    {
                        songObj = ((PlayListSong)songObj).SongObj;
                    }

                    filesIndex -= 1;

                    if (songObj == null)
                    {
                        // A row with no song still takes a slot, as an empty string, so the array
                        // has no null gaps.
                        files[filesIndex] = "";
                    }
                    else
                    {
                        files[filesIndex] = (string)((Song)songObj).GetField(FieldKeyValue.FileName);
                    }
                }
            }

            // autoConvert is true, so other programs that accept FileDrop can receive the dragged
            // songs as file paths.
            dataObj.SetData(DataFormats.FileDrop, true, files);
            // Only Copy is offered, which is why DragOver always reports Copy and keeps the real
            // intent in m_DragDropEffect.
            mygrid.DoDragDrop(dataObj, DragDropEffects.Copy);
        }

        /// <summary>
        /// Replaces the default drag cursor. One row gets the plain music icon; more rows get the
        /// same icon with the count drawn in its corner.
        /// </summary>
        private void grid_GiveFeedback(object sender, GiveFeedbackEventArgs e)
        {
            e.UseDefaultCursors = false;

            // A new Cursor is made from the resource icon on every feedback event while a single
            // row is dragged.
            if (m_DragCount < 2)
            {
                Cursor.Current = new Cursor(Properties.Resources.music_red.Handle);
                return;
            }

            // The cursor is rebuilt only when the count changes, so repeated feedback events
            // during one drag reuse the cached one.
            if (m_DragCursor != null && m_DragCursorCount == m_DragCount)
            {
                Cursor.Current = m_DragCursor;
                return;
            }

            string dragCountText = m_DragCount.ToString();
            SizeF textSize;
            Font textFont;

            if (SystemFonts.MessageBoxFont.Name == "Segoe UI")
            {
                textFont = new Font("Segoe UI", 7, FontStyle.Bold);
            }
            else
            {
                textFont = new Font(FontFamily.GenericSansSerif, 8, FontStyle.Bold);
            }

            // A 1×1 bitmap gives a Graphics object to measure the text with, without needing a
            // control.
            using (var measureBitmap = new Bitmap(1, 1))
            {
                using (var graphics = Graphics.FromImage(measureBitmap))
                {
                    textSize = graphics.MeasureString(dragCountText, textFont);
                }
            }

            var imgTemp = Bitmap.FromHicon(Properties.Resources.music_red.Handle);

            using (var graphics = Graphics.FromImage(imgTemp))
            {
                // The badge box is the measured text size plus one pixel of width, placed at the
                // icon's top-left corner.
                graphics.FillRectangle(Brushes.Wheat, 0, 0, textSize.Width + 1, textSize.Height);
                graphics.DrawRectangle(Pens.DarkGoldenrod, 0, 0, textSize.Width + 1, textSize.Height);
                graphics.DrawString(dragCountText, textFont, Brushes.Black, 1, 1);
            }

            // GetHicon creates an unmanaged icon handle, which is kept in m_DragCursorIcon until
            // the next rebuild destroys it.
            IntPtr hIcon = imgTemp.GetHicon();
            Cursor oldCursor = m_DragCursor;
            IntPtr oldIcon = m_DragCursorIcon;
            m_DragCursorIcon = hIcon;
            m_DragCursor = new Cursor(hIcon);
            m_DragCursorCount = m_DragCount;
            // The new cursor is made current before the old one is disposed, so Cursor.Current
            // never points at a disposed cursor.
            Cursor.Current = m_DragCursor;

            if (oldCursor != null)
            {
                oldCursor.Dispose();
            }

            if (oldIcon != IntPtr.Zero)
            {
                // A handle from GetHicon is not freed by disposing the bitmap or cursor, so it is
                // released here explicitly.
                DestroyIcon(oldIcon);
            }

            imgTemp.Dispose();
            textFont.Dispose();
        }





        /// <summary>
        /// Picks the effect for the grid under the pointer. Same grid: PlayList and ReqList allow
        /// Move, any other type gets None. Another grid: a PlayList or ReqList target gets Copy
        /// from Library or PlayHist and Move from PlayList or ReqList, while a Library target or
        /// any unlisted type gets None. External files: Copy into Library, PlayList or ReqList.
        /// </summary>
        private void grid_DragOver(object sender, DragEventArgs e)
        {
            bool calcIndex = true;
            DragDropEffects effect = DragDropEffects.None;
            iGrid mygrid = sender as iGrid;
            IK_GridInfo gridInfo = mygrid.Tag as IK_GridInfo;

            IK_GridType gridType;

            if ((m_SrcGrid != null) && (e.Data.GetDataPresent(typeof(iGSelectedRowsCollection))))
            {

                // Erases the previous bar before a new position is worked out; the bar is redrawn
                // only if the drop is accepted.
                ResetDst();

                if (mygrid == m_SrcGrid)
                {
                    gridType = gridInfo.GridType;
                    if ((gridType == IK_GridType.PlayList) || (gridType == IK_GridType.ReqList))
                    {
                        effect = DragDropEffects.Move;
                    }
                }
                else
                {
                    gridType = gridInfo.GridType;
                    switch (gridType)
                    {
                        case IK_GridType.PlayList:
                            {
                                gridType = ((IK_GridInfo)m_SrcGrid.Tag).GridType;
                                switch (gridType)
                                {
                                    case IK_GridType.Library:
                                    case IK_GridType.PlayHist:
                                        {
                                            effect = DragDropEffects.Copy;
                                            break;
                                        }

                                    case IK_GridType.PlayList:
                                    case IK_GridType.ReqList:
                                        {
                                            effect = DragDropEffects.Move;
                                            break;
                                        }
                                }
                                break;
                            }

                        case IK_GridType.ReqList:
                            {
                                gridType = ((IK_GridInfo)m_SrcGrid.Tag).GridType;
                                switch (gridType)
                                {
                                    case IK_GridType.Library:
                                    case IK_GridType.PlayHist:
                                        {
                                            effect = DragDropEffects.Copy;
                                            break;
                                        }

                                    case IK_GridType.PlayList:
                                    case IK_GridType.ReqList:
                                        {
                                            effect = DragDropEffects.Move;
                                            break;
                                        }
                                }
                                break;
                            }

                        case IK_GridType.Library:
                            {
                                effect = DragDropEffects.None;
                                break;
                            }
                    }
                }
            }
            else if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                ResetDst();
                gridType = gridInfo.GridType;
                switch (gridType)
                {
                    case IK_GridType.Library:
                        {
                            effect = DragDropEffects.Copy;
                            break;
                        }

                    case IK_GridType.PlayList:
                        {
                            effect = DragDropEffects.Copy;
                            break;
                        }

                    case IK_GridType.ReqList:
                        {
                            effect = DragDropEffects.Copy;
                            break;
                        }
                }
            }

            if (effect != DragDropEffects.None)
            {
                // DragEventArgs gives screen coordinates, so they are turned into grid client
                // coordinates before any hit testing.
                Point cp = new Point(e.X, e.Y);
                cp = mygrid.PointToClient(cp);

                // The scroll zones lie just below the header and just above the horizontal
                // scrollbar, when those are visible.
                int topY = 0;
                int bottomY = mygrid.ClientRectangle.Bottom;

                if (mygrid.Header.Visible)
                {
                    topY += mygrid.Header.Height;
                }
                if (mygrid.HScrollBar.Visible)
                {
                    bottomY -= mygrid.HScrollBar.Height;
                }

                int rowHalf = mygrid.DefaultRow.Height / 2;

                // Scrolls while the pointer is within half a row of an edge. With a 20 px row and
                // a 24 px header, y = 30 gives 30 − 24 = 6 < 10, so the grid scrolls up one
                // SmallChange.
                if (cp.Y - topY < rowHalf)
                {
                    if (mygrid.VScrollBar.Value > mygrid.VScrollBar.Minimum)
                    {
                        mygrid.VScrollBar.Value -= mygrid.VScrollBar.SmallChange;
                    }
                }
                else if (bottomY - cp.Y < rowHalf)
                {
                    if (mygrid.VScrollBar.Value < mygrid.VScrollBar.Maximum)
                    {
                        mygrid.VScrollBar.Value += mygrid.VScrollBar.SmallChange;
                    }
                }

                int ndx;

                if (calcIndex)
                {
                    ndx = GetDstIndexFromPoint(mygrid, cp.X, cp.Y);

                    // When a playlist is locked, index 0 is moved to 1 so nothing is dropped above
                    // the first row.
                    if ((gridInfo.GridType == IK_GridType.PlayList) && (gridInfo.isLocked) && (ndx == 0) & (mygrid.Rows.Count > 0))
                    {
                        ndx = 1;
                    }
                }
                else
                {
                    ndx = mygrid.Rows.Count;
                }

                // Accepts the index unless a single row would be dropped on itself in its own
                // grid. Dragging row 4 alone, an index of 4 or 5 leaves the order as it is and is
                // refused.
                if ((ndx >= 0) &&
                    ((m_SrcGrid != mygrid) ||
                    (m_SrcGrid.SelectedRows.Count > 1) ||
                    ((ndx != m_SrcIndex) && (ndx != m_SrcIndex + 1) || (m_SrcGrid == null))))
                {
                    m_DstGrid = mygrid;
                    m_DstIndex = ndx;
                    m_DragDropEffect = effect;
                    // Always Copy, the only effect DoDragDrop offered; the real Move or Copy is
                    // kept in m_DragDropEffect.
                    e.Effect = DragDropEffects.Copy;
                    // Invalidates the strip at the new position so grid_Paint draws the bar there.
                    InvalidateDst();
                }
                else
                {
                    e.Effect = DragDropEffects.None;
                }
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }





        /// <summary>
        /// Acts on the target that DragOver recorded. Rows from a managed grid are moved or copied;
        /// external file paths are added as songs.
        /// </summary>
        private void grid_DragDrop(object sender, DragEventArgs e)
        {
            // Needs a target from DragOver; if none is set, nothing happens.
            if ((m_SrcGrid != null) && (e.Data.GetDataPresent(typeof(iGSelectedRowsCollection))) && (m_DstIndex >= 0) && (m_DstGrid != null))
            {
                // Painting is suspended on both grids, or on one if source and target are the
                // same. isPerformEndUpdate records whether EndUpdate is still owed, so the catch
                // block resumes painting only once.
                m_DstGrid.BeginUpdate();
                if (m_DstGrid != m_SrcGrid)
                {
                    m_SrcGrid.BeginUpdate();
                }
                bool isPerformEndUpdate = true;

                try
                {
                    IK_GridInfo srcGridInfo = m_SrcGrid.Tag as IK_GridInfo;
                    IK_GridInfo dstGridInfo = m_DstGrid.Tag as IK_GridInfo;

                    // A playlist's locked row is deselected so that it is not moved out into a
                    // playlist or request list.
                    if ((srcGridInfo.GridType == IK_GridType.PlayList) &&
                        ((dstGridInfo.GridType == IK_GridType.PlayList) | (dstGridInfo.GridType == IK_GridType.ReqList)) &&
                        (srcGridInfo.isLocked) && (srcGridInfo.ItemLocked < m_SrcGrid.Rows.Count))
                    {
                        m_SrcGrid.Rows[srcGridInfo.ItemLocked].Selected = false;
                    }

                    int i;
                    int step;
                    int lastSelected;
                    int startIndex;
                    int endIndex;
                    int j;
                    int dstRowIndex;

                    lastSelected = m_SrcGrid.SelectedRows.Count - 1;
                    // Every visible selected row is passed to MoveGridItem with the same
                    // m_DstIndex. History rows are walked first to last, all other sources last to
                    // first.
                    if ((m_SrcGridInfo.GridType == IK_GridType.PlayHist))
                    {
                        startIndex = 0;
                        endIndex = lastSelected;
                        step = 1;
                    }
                    else
                    {
                        startIndex = lastSelected;
                        endIndex = 0;
                        step = -1;
                    }

                    j = endIndex;

                    for (i = startIndex; (step < 0 ? i >= j : i <= j); i += step)
                    {
                        if (m_SrcGrid.SelectedRows[i].Visible)
                        {
                            // Actually move the item
                            IK_GridManagersHelper.MoveGridItem(m_SrcGrid, m_SrcGrid.Rows[m_SrcGrid.SelectedRows[i].Index], m_DstGrid, true, m_DstIndex);

                            // Locked
                            if ((dstGridInfo.GridType == IK_GridType.PlayList) & m_DstIndex <= dstGridInfo.ItemLocked)
                            {
                                // A row inserted at or above the locked position pushes the locked
                                // row down, so its index is raised by one.
                                dstGridInfo.ItemLocked += 1;
                            }

                            // If same grid Select the row we just moved
                            if (m_SrcGrid == m_DstGrid)
                            {
                                // The header cell's AuxValue tags the new row so it can be found
                                // and selected again after the source rows are removed.
                                m_DstGrid.Rows[m_DstIndex].Cells[-1].AuxValue = "Select it!";
                            }
                        }
                    }

                    // Removal walks from the highest selection index down, so taking out one entry
                    // does not shift the ones still to be visited.
                    if (m_DragDropEffect == DragDropEffects.Move)
                    {
                        for (i = lastSelected; i >= 0; i -= 1)
                        {
                            // Remove the original row
                            if (m_SrcGrid.SelectedRows[i].Visible)
                            {
                                if ((((srcGridInfo.GridType == IK_GridType.PlayList) | (srcGridInfo.GridType == IK_GridType.ReqList))))
                                {
                                    // When the row has no song, the StopAfterPlaying flag of the
                                    // row above it is cleared. Otherwise the song is removed from
                                    // the source PlayList and its Onlist count is lowered.
                                    if ((m_SrcGrid.SelectedRows[i].Cells["SongObj"].Value == null))
                                    {
                                        if ((m_SrcGrid.SelectedRows[i].Index > 0))
                                        {
                                            PlayListSong tmpPLS = m_SrcGrid.Cells[m_SrcGrid.SelectedRows[i].Index - 1, "SongObj"].Value as PlayListSong;
                                            if (tmpPLS != null)
                                            {
                                                tmpPLS.SetColumn("StopAfterPlaying", false);
                                            }
                                        }
                                    }
                                    else
                                    {
                                        PlayListSong tmpPLS = m_SrcGrid.SelectedRows[i].Cells["SongObj"].Value as PlayListSong;
                                        PlayList tmpPL = srcGridInfo.GridObj as PlayList;
                                        if (tmpPL != null)
                                        {
                                            Song tmpSong = tmpPLS.SongObj;
                                            tmpSong.Onlist -= 1;
                                            tmpPL.RemoveSong(tmpPLS);
                                        }
                                    }
                                }
                                dstRowIndex = m_SrcGrid.SelectedRows[i].Index;
                                m_SrcGrid.Rows.RemoveAt(m_SrcGrid.SelectedRows[i].Index);
                                // Removing a row above the locked position moves the locked row
                                // up, so its index is lowered by one.
                                if ((srcGridInfo.GridType == IK_GridType.PlayList) & dstRowIndex < srcGridInfo.ItemLocked)
                                {
                                    srcGridInfo.ItemLocked -= 1;
                                }
                            }
                        }
                        if (m_SrcGrid == m_DstGrid)
                        {
                            // Now that we've removed it, locate and select it since it's the same grid
                            // If we selected it earlier, it would be removed right away.
                            foreach (iGRow row in m_DstGrid.Rows)
                            {
                                if ((string)row.Cells[-1].AuxValue == "Select it!")
                                {
                                    row.Selected = true;
                                    row.Cells[-1].AuxValue = null;
                                }
                            }
                        }
                    }
                    // Start times are recalculated in both grids. Playlist and request-list
                    // targets also have their stops processed and are renumbered; ProcessStops
                    // takes m_DstIndex by ref and may change it.
                    IK_GridManagersHelper.RecalcStartTime(m_DstGrid);
                    IK_GridManagersHelper.RecalcStartTime(m_SrcGrid);
                    if ((dstGridInfo.GridType == IK_GridType.PlayList) | (dstGridInfo.GridType == IK_GridType.ReqList))
                    {
                        IK_GridManagersHelper.ProcessStops(m_DstGrid, ref m_DstIndex);
                        IK_GridManagersHelper.RenumberPlayList(m_DstGrid);
                    }
                    // A playlist that lost rows to another grid has its stops processed from index
                    // 0.
                    if ((m_DstGrid != m_SrcGrid) && (m_SrcGridInfo.GridType == IK_GridType.PlayList))
                    {
                        dstRowIndex = 0;
                        IK_GridManagersHelper.ProcessStops(m_SrcGrid, ref dstRowIndex);
                    }
                    if (m_DstGrid != m_SrcGrid)
                    {
                        m_SrcGrid.PerformAction(iGActions.AdjustRowHeights);
                    }

                    m_DstGrid.EndUpdate();
                    if (m_DstGrid != m_SrcGrid)
                    {
                        m_SrcGrid.EndUpdate();
                    }
                    // Painting has resumed, so the catch block must not call EndUpdate again.
                    isPerformEndUpdate = false;

                    // When the index equals the row count it is moved back by the number of
                    // selected rows. With 10 rows and 3 selected, 10 − 2 − 1 = 7; ShowDroppedRow
                    // also clamps the result.
                    dstRowIndex = m_DstIndex;
                    if (dstRowIndex == m_DstGrid.Rows.Count)
                    {
                        dstRowIndex = dstRowIndex - lastSelected - 1;
                    }
                    ShowDroppedRow(m_DstGrid, dstRowIndex);

                    ResetDst();
                    // Clearing the source stops a later DragOver from treating leftover data as an
                    // internal drag.
                    m_SrcGrid = null;
                    m_AfterDropSub.Invoke();
                }
                catch (Exception ex)
                {
                    // On failure the error is logged at debug level, painting is resumed if still
                    // suspended and the drag state is cleared; the after-drop delegate is not
                    // called.
                    AppState.Log(ex, AppState.LogLevels.Debug);
                    if (isPerformEndUpdate)
                    {
                        m_DstGrid.EndUpdate();
                        if (m_DstGrid != m_SrcGrid)
                        {
                            m_SrcGrid.EndUpdate();
                        }
                    }
                    ResetDst();
                    m_SrcGrid = null;
                }

            }
            else if (e.Data.GetDataPresent(DataFormats.FileDrop) && m_DstGrid != null)
            {

                // Copied into locals because ResetDst clears the fields before the deferred path
                // runs addFiles.
                var dstGrid = m_DstGrid;
                var dstIndex = m_DstIndex;

                // THIS IS ADDING NEW SONGS TO GRID/ LIBRARY
                var myDstGridInfo = dstGrid.Tag as IK_GridInfo;

                string[] files = (string[])e.Data.GetData(DataFormats.FileDrop);

                // Files dropped while the library is loading or a bulk task is running are
                // ignored.
                if (Publics.fMain.library.Loading || (modTasks.BulkTaskBusy))
                {
                    ResetDst();
                    return;
                }

                // Adds the dropped files in order, skipping paths that are not audio files. It
                // runs straight away, or later on the UI thread when a metadata level must first
                // be chosen.
                var addFiles = new Action(() =>
                {
                    Publics.fMain.Cursor = Cursors.WaitCursor;
                    modTasks.FileDropBusy = true;
                    int retVal;
                    // After each insert this moves to just past the new row, so the files land one
                    // after another in drop order.
                    int insertIndex = dstIndex;

                    // Loop through each dragged file
                    try
                    {
                        foreach (string file in files)
                        {
                            if (AudioFiles.IsAudioFile(file))
                            {
                                // Finds an existing library song by its file-name field, ignoring
                                // case, so a file already in the library is reused instead of
                                // added twice.
                                Song tmpSong = Publics.fMain.library.FindSongByKeyCaseIgnore("#" + ((int)FieldKeyValue.FileName).ToString(), file);

                                if (tmpSong is null)
                                {
                                    // A new song has its tag read and is added to the library
                                    // grid. If that fails, the song is deleted unless a grid row
                                    // for its ID already exists.
                                    tmpSong = Song.MakeNew(file);
                                    if (tmpSong is not null)
                                    {
                                        try
                                        {
                                            var tmpTag = new ID3Tag(file, true);
                                            tmpTag.ApplyToSong(tmpSong, true);
                                            Publics.fMain.AddSongToGrid(tmpSong);
                                        }
                                        catch (Exception ex)
                                        {
                                            AppState.Log(ex, AppState.LogLevels.Debug);
                                            // Delete song if it isn't in the grid
                                            if (Publics.fMain.library.FindGridRowByID(tmpSong.ID) == null)
                                            {
                                                try
                                                {
                                                    tmpSong.Delete();
                                                }
                                                catch (Exception exDebug)
                                                {
                                                    AppState.Log(exDebug, AppState.LogLevels.Debug);
                                                    // Delete queue failed, swallow exception.
                                                }
                                                tmpSong = null;
                                            }
                                        }
                                    }
                                }
                                // A drop onto the library ends once the song is in the library;
                                // any other target also gets a row for the song.
                                if (myDstGridInfo.GridType != IK_GridType.Library && tmpSong is not null)
                                {
                                    iGRow newRow;
                                    // Add the song to the dest. grid
                                    bool wasLocked = false;
                                    // Inserts when the index falls inside the grid; an index of
                                    // -1, or one at or past the end, appends instead.
                                    if (insertIndex >= 0 && dstGrid.Rows.Count > insertIndex)
                                    {
                                        newRow = dstGrid.Rows.Insert(insertIndex);
                                        if (myDstGridInfo.GridType == IK_GridType.PlayList && insertIndex <= myDstGridInfo.ItemLocked)
                                        {
                                            myDstGridInfo.ItemLocked += 1;
                                            wasLocked = true;
                                        }
                                    }
                                    else
                                    {
                                        newRow = dstGrid.Rows.Add();
                                    }
                                    try
                                    {
                                        myDstGridInfo.FillRow(newRow, tmpSong, myDstGridInfo, false);
                                        insertIndex = newRow.Index + 1;
                                    }
                                    catch (Exception ex)
                                    {
                                        AppState.Log(ex, AppState.LogLevels.Debug);
                                        // Delete grid add if it has one
                                        try
                                        {
                                            // Removes the half-filled row and undoes the
                                            // locked-index shift made when it was inserted.
                                            dstGrid.Rows.RemoveAt(newRow.Index);
                                            if (wasLocked)
                                            {
                                                myDstGridInfo.ItemLocked -= 1;
                                            }
                                        }
                                        catch
                                        {
                                            // Delete queue failed, swallow exception.
                                        }
                                    }
                                }
                            }
                            // Lets the UI process messages between files; FileDropBusy stays set
                            // for the whole loop.
                            Application.DoEvents();
                        }
                    }
                    finally
                    {
                        // Clears the busy flag and restores the cursor even if the loop throws. In
                        // that case the exception passes on, and the recalculation below is
                        // skipped.
                        modTasks.FileDropBusy = false;
                        Publics.fMain.Cursor = Cursors.Default;
                    }
                    Publics.fMain.AfterDropCleanup();
                    Publics.fMain.Cursor = Cursors.Default;

                    IK_GridManagersHelper.RecalcStartTime(dstGrid);

                    if (myDstGridInfo.GridType == IK_GridType.PlayList || myDstGridInfo.GridType == IK_GridType.ReqList)
                    {
                        IK_GridManagersHelper.ProcessStops(dstGrid, ref dstIndex);
                        IK_GridManagersHelper.RenumberPlayList(dstGrid);
                    }

                    // Steps back from the end as in the row path. With 12 rows and 3 files, 12 − 3
                    // − 1 = 8. files.Length counts non-audio paths too, and ShowDroppedRow clamps
                    // the result.
                    retVal = dstIndex;
                    if (retVal == dstGrid.Rows.Count)
                    {
                        retVal = retVal - files.Length - 1;
                    }
                    ShowDroppedRow(dstGrid, retVal);

                    ResetDst();
                    m_AfterDropSub.Invoke();
                });

                // When the level is negative the indicator is cleared first, and addFiles runs
                // only if EnsureMetadataLevel returns true; otherwise the dropped files are
                // discarded.
                if (AppState.MetadataLevel < 0)
                {
                    // Defer the reader prompt until drag-drop returns to the UI thread
                    // to avoid re-entrancy into the OS drag operation.
                    ResetDst();
                    Publics.fMain.BeginInvoke(new Action(() =>
                    {
                        if (modTasks.EnsureMetadataLevel(Publics.fMain))
                        {
                            addFiles();
                        }
                    }));
                    return;
                }

                addFiles();
            }
        }

        /// <summary>
        /// Clamps the index into range, so -2 becomes 0 and 15 becomes 9 in a 10-row grid, then
        /// scrolls that row into view. An empty grid is left as it is.
        /// </summary>
        private static void ShowDroppedRow(iGrid grid, int index)
        {
            if (grid.Rows.Count == 0)
            {
                return;
            }

            index = Math.Max(0, Math.Min(index, grid.Rows.Count - 1));
            grid.Rows[index].EnsureVisible();
        }





        /// <summary>
        /// Leaving a grid erases its bar and clears the target, so a drop elsewhere does not use a
        /// stale position.
        /// </summary>
        private void grid_DragLeave(object sender, EventArgs e)
        {
            ResetDst();
        }

        /// <summary>
        /// The upper half of a row returns that row's index and the lower half returns the next
        /// one. A row at Y 40 with height 20 gives its own index for y = 45 and Index + 1 for y =
        /// 55. Empty space inside the cells area means the end of the list, and anywhere else
        /// (header, scrollbar) gives -1, which DragOver refuses.
        /// </summary>
        private int GetDstIndexFromPoint(iGrid grid, int x, int y)
        {
            int ry;
            int rh;
            iGRow myRow;
            myRow = grid.Rows.FromY(y, out ry, out rh);

            if (myRow is not null)
            {
                if (y < (ry) + (rh / 2.0d))
                {
                    return myRow.Index;
                }

                return myRow.Index + 1;
            }
            else if (grid.CellsAreaBounds.Contains(x, y)) // If row is null and we're within the grid, we must be at the end of the list (maybe also the beginning if the list is empty?)
            {
                return grid.Rows.Count;
            }

            return -1;
        }

        private void ResetDst()
        {
            // Invalidation comes first, while the fields still describe the bar that has to be
            // erased.
            InvalidateDst();
            m_DstIndex = -1;
            m_DstGrid = null;
        }

        /// <summary>
        /// Marks for repaint the same 3-pixel strip that grid_Paint draws, just above the target
        /// row's top edge or at the bottom of the last row.
        /// </summary>
        private void InvalidateDst()
        {
            if (m_DstIndex >= 0 && m_DstGrid is not null)
            {
                if (m_DstIndex < m_DstGrid.Rows.Count)
                {
                    m_DstGrid.Invalidate(new Rectangle(0, m_DstGrid.Rows[m_DstIndex].Y - 2, m_DstGrid.Width, 3));
                }
                else if (m_DstIndex > 0)
                {
                    // An index past the end is reset to the row count before the strip under the
                    // last row is invalidated.
                    m_DstIndex = m_DstGrid.Rows.Count;
                    m_DstGrid.Invalidate(new Rectangle(0, m_DstGrid.Rows[m_DstGrid.Rows.Count - 1].Y + m_DstGrid.Rows[m_DstGrid.Rows.Count - 1].Height - 2, m_DstGrid.Width, 3));
                }
                else
                {
                    // Index 0 with no rows: only a strip at the top of the cells area is
                    // invalidated.
                    m_DstGrid.Invalidate(new Rectangle(0, m_DstGrid.CellsAreaBounds.Y, m_DstGrid.Width, 1));
                }
            }
        }

        /// <summary>
        /// Draws the insertion bar on the grid holding the current target, using the same positions
        /// as InvalidateDst.
        /// </summary>
        private void grid_Paint(object sender, PaintEventArgs e)
        {
            if (m_DstIndex >= 0 && m_DstGrid == (iGrid)sender)
            {
                Rectangle clipRect = m_DstGrid.CellsAreaBounds;
                int i;

                if (m_DstIndex < m_DstGrid.Rows.Count)
                {
                    i = m_DstGrid.Rows[m_DstIndex].Y - 2;
                }
                else if (m_DstIndex > 0)
                {
                    // An index past the end is reset to the row count, so the bar sits under the
                    // last row.
                    m_DstIndex = m_DstGrid.Rows.Count;
                    i = m_DstGrid.Rows[m_DstIndex - 1].Y + m_DstGrid.Rows[m_DstIndex - 1].Height - 2;
                }
                else
                {
                    i = clipRect.Y - 2;
                }

                var oldClip = e.Graphics.Clip;
                // The clip is narrowed to the cells area so the bar never covers the header or
                // scrollbars, and the old clip is put back in finally.
                e.Graphics.SetClip(clipRect, System.Drawing.Drawing2D.CombineMode.Intersect);
                try
                {
                    e.Graphics.FillRectangle(Brushes.SandyBrown, new Rectangle(0, i, m_DstGrid.Width, 3));
                }
                finally
                {
                    e.Graphics.Clip = oldClip;
                }
            }
        }
    }
}
