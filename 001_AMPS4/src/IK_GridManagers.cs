// IK_GridManagers.cs
// External grid shortlist/display manager classes for nested TenTec.Windows.iGridLib classes

using System;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    // *************************************************************************
    // CLASS
    // Library Display Grid manager class
    // *************************************************************************
    public class IK_LibraryManager
    {
        private iGrid m_grid = null;
        private iGrid m_PlaylistGrid = null;

        // solid brush for foreground color of grid. Efficient to create
        // once instead of at every PaintCell event
        private SolidBrush m_brushGridForeColorNormal = null;
        private SolidBrush m_brushGridForeColorSelected = null;

        // Library Grid manager constructor
        public IK_LibraryManager(iGrid LibraryGrid, iGrid DefaultPlaylistGrid)
        {
            m_grid = LibraryGrid;
            m_PlaylistGrid = DefaultPlaylistGrid;

            // solid brushes for grid foreground text colors
            m_brushGridForeColorNormal = new SolidBrush(m_grid.ForeColor);
            m_brushGridForeColorSelected = new SolidBrush(m_grid.SelCellsForeColor);

            // set up event handlers
            m_grid.DoubleClick += EventSub_DoubleClick;
            m_grid.KeyDown += EventSub_KeyDown;
            m_grid.CustomDrawCellForeground += EventSub_CustomDrawCellForeground;

            // setup owner-drawn colored column titles for this grid
            IK_GridManagersHelper.SetupOwnerDrawForColoredTitles(m_grid);
        }

        private void EventSub_CustomDrawCellForeground(object sender, iGCustomDrawCellEventArgs e)
        {
            IK_GridManagersHelper.DrawColoredTitleForeground(m_grid, e);
        }

        /// <summary>
        /// Copies the library's current row into the playlist grid. With pbPriorityAdd the song
        /// goes in just after the locked item, e.g. locked item at row 3 gives insert index 4; with
        /// no lock it goes to row 0. -1 asks MoveGridItem for its non-priority placement.
        /// </summary>
        private void pCopyCurItemToPlaylist(bool pbPriorityAdd)
        {
            int liLocked = -1;
            if (pbPriorityAdd)
            {
                // The playlist grid's Tag must hold an IK_GridInfo; any other Tag makes the cast
                // null and this line throws.
                if ((m_PlaylistGrid.Tag as IK_GridInfo).isLocked)
                {
                    liLocked = (m_PlaylistGrid.Tag as IK_GridInfo).ItemLocked + 1;
                }
                else
                {
                    liLocked = 0;
                }
            }
            else
            {
                liLocked = -1;
            }

            // The insert index is worked out first, but nothing is touched when no row is current.
            if (m_grid.CurRow == null) return;

            // A row whose song has been removed is dropped from this grid and nothing reaches the
            // playlist.
            if (IK_GridManagersHelper.RowSongRemoved(m_grid.CurRow))
            {
                m_grid.Rows.RemoveAt(m_grid.CurRow.Index);
                return ;
            }

            // move item from shortlist to default playlist grid
            IK_GridManagersHelper.MoveGridItem(m_grid, m_grid.CurRow, m_PlaylistGrid, true, liLocked);

            // recalculate playlist running end and start times
            IK_GridManagersHelper.RecalcStartTime(m_PlaylistGrid);

            // ProcessStops needs a ref argument; the length it returns is not used here.
            int liSongLen = 0;
            IK_GridManagersHelper.ProcessStops(m_PlaylistGrid, ref liSongLen);

            IK_GridManagersHelper.RenumberPlayList(m_PlaylistGrid);
            return;
        }

        private void EventSub_DoubleClick(object sender, EventArgs e)
        {
            if (modCommon.bHeaderClick)
                return;

            // if user is mapping a command, forget about moving that particular item
            if (modCommon.bUtilityMode == true)
                return;

            // Shift held during the double-click makes it a priority insert, the same as
            // Shift+Return.
            pCopyCurItemToPlaylist((Control.ModifierKeys & Keys.Shift) == Keys.Shift);
        }

        private void EventSub_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Only plain Return and Shift+Return act; Return with Ctrl or Alt is ignored.
                switch (e.Modifiers)
                {
                    case Keys.None:
                        pCopyCurItemToPlaylist(false);
                        break;

                    case Keys.Shift:
                        pCopyCurItemToPlaylist(true);
                        break;
                }
            }
        }
    }

    // *************************************************************************
    // CLASS
    // Default Play List manager class
    // *************************************************************************
    public class IK_PlayListManager
    {
        private iGrid m_grid = null;
        private DateTime mLastKeyDownTime = DateTime.MinValue;

        // Default Play List Grid manager constructor
        public IK_PlayListManager(iGrid PlayListGrid)
        {
            m_grid = PlayListGrid;

            // set up event handlers
            m_grid.CustomDrawCellBackground += EventSub_CustomDrawCellBackground;
            m_grid.KeyDown += EventSub_KeyDown;
            m_grid.CustomDrawCellForeground += EventSub_CustomDrawCellForeground;
            m_grid.CellDynamicFormatting += EventSub_CellDynamicFormatting;
            m_grid.CellMouseDown += EventSub_CellMouseDown;
            m_grid.SelectionChanged += EventSub_SelectionChanged;

            // setup owner-drawn colored column titles for this grid
            IK_GridManagersHelper.SetupOwnerDrawForColoredTitles(m_grid);

        }

        /// <summary>
        /// Selected cells would normally be painted in the selection fore color, which would hide
        /// the red of the locked row. Red is kept by checking the cell's own color first, then the
        /// cell style, then the row style, and only falling through while the nearer level is
        /// empty.
        /// </summary>
        private void EventSub_CellDynamicFormatting(object sender, iGCellDynamicFormattingEventArgs e)
        {
            if (e.RowSelected || e.Selected)
            {
                Color oCellColor = m_grid.Cells[e.RowIndex, e.ColIndex].ForeColor;
                Color oRowColor = Color.Empty;
                if (m_grid.Rows[e.RowIndex].CellStyle != null)
                    oRowColor = m_grid.Rows[e.RowIndex].CellStyle.ForeColor;
                Color oEffCellColor = Color.Empty;
                if (m_grid.Cells[e.RowIndex, e.ColIndex].Style != null)
                    oEffCellColor = m_grid.Cells[e.RowIndex, e.ColIndex].Style.ForeColor;

                // Colors are compared with ToArgb because Color equality also compares the name,
                // so a red made from ARGB values would not equal Color.Red.
                if ((oCellColor != Color.Empty &&
                        oCellColor.ToArgb() == Color.Red.ToArgb()) ||

                    ((oCellColor == Color.Empty &&
                        oEffCellColor != Color.Empty &&
                        oEffCellColor.ToArgb() == Color.Red.ToArgb()) ||

                        (oCellColor == Color.Empty && 
                        oEffCellColor == Color.Empty && 
                        oRowColor != Color.Empty &&
                        oRowColor.ToArgb() == Color.Red.ToArgb())))
                {
                    e.ForeColor = Color.Red;
                }
                
            }
        }

        private void EventSub_CustomDrawCellForeground(object sender, iGCustomDrawCellEventArgs e)
        {
            IK_GridManagersHelper.DrawColoredTitleForeground(m_grid, e);
        }

        /// <summary>
        /// Fills a 2-pixel strip along the top edge of every cell with the shared stop-line brush;
        /// the rest of the cell background is left alone.
        /// </summary>
        private void EventSub_CustomDrawCellBackground(object sender, iGCustomDrawCellEventArgs e)
        {
            // draw this item row's cell with song end line green
            Rectangle ctlRect = e.Bounds;
            ctlRect.Height = 2;
            e.Graphics.FillRectangle(IK_GridManagersHelper.m_brushStopLine, ctlRect);
        }

        private void EventSub_KeyDown(object sender, KeyEventArgs e)
        {
            // Stored so that SelectionChanged can tell arrow-key moves from mouse selection.
            mLastKeyDownTime = DateTime.Now;

            switch (e.KeyCode)
            {
                // Delete removes every selected row, then reruns stop processing on this same grid
                // so the stop lines follow the remaining rows.
                case Keys.Delete:
                    // remove all selected items, ask about each withdrawn one
                    IK_GridManagersHelper.DelSelItems(m_grid);

                    // recalculate playlist running end and start times
                    int liSongLen = 0;
                    IK_GridManagersHelper.ProcessStops(m_grid, ref liSongLen);
                    break;

                // Escape collapses the selection to the current row and hands focus back to the
                // main grid.
                case Keys.Escape:
                    m_grid.PerformAction(iGActions.SelectOnlyThisRow);
                    Publics.fMain.FocusGrid();
                    break;
            }
        }

        /// <summary>
        /// Index of the locked row, kept in the grid's IK_GridInfo; -1 means no lock.
        /// </summary>
        public int ItemLocked
        {
            get
            {
                return (m_grid.Tag as IK_GridInfo).ItemLocked;
            }

            set
            {
                // reset effect of previous lock if any
                IK_GridInfo oInfo = (m_grid.Tag as IK_GridInfo);
                // Both sides are always evaluated with &, and the range check keeps a stale index
                // from a shrunken grid from throwing.
                if (oInfo.ItemLocked > -1 & oInfo.ItemLocked < m_grid.Rows.Count)
                {
                    // Sets the previous locked row back to black before the new one turns red, so
                    // only one row ever shows red.
                    m_grid.Rows[oInfo.ItemLocked].CellStyle.ForeColor = Color.Black;
                }

                // this will never restore the playlist lock to the bottom row, so if the user
                // manages to do it except via the mouse, it will just be removed completely. Hard to
                // know what the user wants anyway, so I'm letting them get away with that for now
                if (value >= m_grid.Rows.Count)
                {
                    // An index past the last row clears the lock instead of throwing, e.g. 10 on a
                    // 10-row grid becomes -1.
                    value = -1;
                }

                oInfo.ItemLocked = value;

                // Invalidate makes the grid repaint so the color change shows at once.
                m_grid.Invalidate();

                // set the effect for the new lock
                if (value > -1)
                {
                    m_grid.Rows[value].CellStyle.ForeColor = Color.Red;
                    // The grid scrolls to the new lock only when bSnapVisibility is set.
                    if (modCommon.bSnapVisibility)
                    {
                        m_grid.Rows[value].EnsureVisible();
                    }
                }
            }
        }

        private void EventSub_CellMouseDown(object sender, iGCellMouseDownEventArgs e)
        {
            if (((sender as iGrid).Tag as IK_GridInfo).DragMode == IK_GridInfo.DragModes.Simple)
            {
                m_grid.PressedMouseMoveMode = iGPressedMouseMoveMode.None;
            }
            else
            {
                if (m_grid.Rows[e.RowIndex].Selected)
                {
                    m_grid.PressedMouseMoveMode = iGPressedMouseMoveMode.None;
                }
                else
                {
                    m_grid.PressedMouseMoveMode = iGPressedMouseMoveMode.None;
                }
            }
            // A plain click shows the clicked song; clicks with Shift or Ctrl only extend the
            // selection and show nothing.
            if (e.RowIndex >= 0 && (Control.ModifierKeys & (Keys.Shift | Keys.Control)) == 0)
            {
                // Any error while reading the row is swallowed so a click on a row still being
                // filled cannot break mouse handling.
                try
                {
                    // make sure this isn't some anomoly from accessing not-yet-existing object
                    // as user scrolls down the playlist
                    if (m_grid.Cells[e.RowIndex, "SongObj"].Value != null)
                    {
                        PlayListSong oSong = m_grid.Cells[e.RowIndex, "SongObj"].Value as PlayListSong;
                        if (oSong != null)
                        {
                            if (oSong.SongObj != null)
                            {
                                Publics.fMain.DoDisplaySong(oSong.SongObj);
                            }
                        }
                    }
                }
                catch { }
            }
            // Lets iGrid carry on with its normal selection handling after this handler.
            e.DoDefault = true;
        }

        private void EventSub_SelectionChanged(object sender, EventArgs e)
        {
            // make sure this row's song is loaded and ready to play
            // Jan 16, 2012 added keyboard warrior check

            bool lbKeyDown = (DateTime.Now - mLastKeyDownTime).TotalMilliseconds < 500;

            // don't switch to the last row with arrow key; wait for mouse down event
            if (!modCommon.bKeyboardWarrior & lbKeyDown)
            { 
                // When moving by keys with one row or none selected and a song already on display,
                // the display is left as it is and the next mouse click updates it. Multi-row
                // selections, keyboard warrior mode and the first display always go through.
                if (m_grid.SelectedRows.Count <= 1)
                {
                    if (Publics.fMain.LastDisplaySong != null)
                        return;
                }

            }

            Publics.fMain.DoGridRowDisplay(m_grid);
            return;
        }
    }

    // *************************************************************************
    // CLASS
    // Request List manager class
    // *************************************************************************
    public class IK_RequestListManager
    {
        private iGrid m_grid = null;
        private iGrid m_PlaylistGrid = null;
        private DateTime mLastKeyDownTime = DateTime.MinValue;

        // Request List Grid manager constructor
        public IK_RequestListManager(iGrid PlayListGrid, iGrid DefaultPlaylistGrid)
        {
            m_grid = PlayListGrid;
            m_PlaylistGrid = DefaultPlaylistGrid;

            // set up event handlers
            m_grid.CustomDrawCellBackground += EventSub_CustomDrawCellBackground;
            m_grid.KeyDown += EventSub_KeyDown;
            m_grid.CustomDrawCellForeground += EventSub_CustomDrawCellForeground;
            m_grid.CellDynamicFormatting += EventSub_CellDynamicFormatting;
            m_grid.CellMouseDown += EventSub_CellMouseDown;
            m_grid.DoubleClick += EventSub_DoubleClick;

            m_grid.SelectionChanged += EventSub_SelectionChanged;

            // setup owner-drawn colored column titles for this grid
            IK_GridManagersHelper.SetupOwnerDrawForColoredTitles(m_grid);
        }

        private void EventSub_CellDynamicFormatting(object sender, iGCellDynamicFormattingEventArgs e)
        {
            if (e.RowSelected || e.Selected)
            {
                Color oCellColor = m_grid.Cells[e.RowIndex, e.ColIndex].ForeColor;
                Color oRowColor = Color.Empty;
                if (m_grid.Rows[e.RowIndex].CellStyle != null)
                    oRowColor = m_grid.Rows[e.RowIndex].CellStyle.ForeColor;
                Color oEffCellColor = Color.Empty;
                if (m_grid.Cells[e.RowIndex, e.ColIndex].Style != null)
                    oEffCellColor = m_grid.Cells[e.RowIndex, e.ColIndex].Style.ForeColor;

                if ((oCellColor != Color.Empty &&
                        oCellColor.ToArgb() == Color.Red.ToArgb()) ||

                    ((oCellColor == Color.Empty &&
                        oEffCellColor != Color.Empty &&
                        oEffCellColor.ToArgb() == Color.Red.ToArgb()) ||

                        (oCellColor == Color.Empty &&
                        oEffCellColor == Color.Empty &&
                        oRowColor != Color.Empty &&
                        oRowColor.ToArgb() == Color.Red.ToArgb())))
                {
                    e.ForeColor = Color.Red;
                }
            }
        }

        private void EventSub_CustomDrawCellForeground(object sender, iGCustomDrawCellEventArgs e)
        {
            IK_GridManagersHelper.DrawColoredTitleForeground(m_grid, e);
        }

        private void EventSub_CustomDrawCellBackground(object sender, iGCustomDrawCellEventArgs e)
        {
            // draw this item row's cell with song end line green
            Rectangle ctlRect = e.Bounds;
            ctlRect.Height = 2;
            e.Graphics.FillRectangle(IK_GridManagersHelper.m_brushStopLine, ctlRect);
        }

        private void EventSub_KeyDown(object sender, KeyEventArgs e)
        {
            // Stored so that SelectionChanged can tell arrow-key moves from mouse selection.
            mLastKeyDownTime = DateTime.Now;

            switch (e.KeyCode)
            {
                // Delete removes every selected row, then reruns stop processing on this same
                // grid.
                case Keys.Delete:
                    // remove all selected items, ask about each withdrawn one
                    IK_GridManagersHelper.DelSelItems(m_grid);

                    // recalculate playlist running end and start times
                    int liSongLen = 0; ;
                    IK_GridManagersHelper.ProcessStops(m_grid, ref liSongLen);
                    break;

                case Keys.Escape:
                    
                    m_grid.PerformAction(iGActions.SelectOnlyThisRow);
                    Publics.fMain.FocusGrid();
                    break;
            }
        }

        public int ItemLocked
        {
            get
            {
                return (m_grid.Tag as IK_GridInfo).ItemLocked;
            }

            set
            {
                // reset effect of previous lock if any
                IK_GridInfo oInfo = (m_grid.Tag as IK_GridInfo);
                // Clears the red of the previous lock only when its index is still a valid row.
                if (oInfo.ItemLocked > -1 & oInfo.ItemLocked < m_grid.Rows.Count)
                {
                    m_grid.Rows[oInfo.ItemLocked].CellStyle.ForeColor = Color.Black;
                }

                // No range clamp is applied here, so a value must be -1 or a valid row index or
                // the Rows lookup below throws.
                oInfo.ItemLocked = value;

                m_grid.Invalidate();

                // set the effect for the new lock
                if (value > -1)
                {
                    m_grid.Rows[value].CellStyle.ForeColor = Color.Red;
                    // The request list always scrolls to the new lock, whatever bSnapVisibility is
                    // set to.
                    m_grid.Rows[value].EnsureVisible();
                }
            }
        }

        private void EventSub_CellMouseDown(object sender, iGCellMouseDownEventArgs e)
        {
            // With drag mode on, pressing an unselected row starts a row move; a press on a
            // selected row keeps the selection instead.
            if (((sender as iGrid).Tag as IK_GridInfo).DragMode == IK_GridInfo.DragModes.Simple)
            {
                m_grid.PressedMouseMoveMode = iGPressedMouseMoveMode.None;
            }
            else
            {
                if (m_grid.Rows[e.RowIndex].Selected)
                {
                    m_grid.PressedMouseMoveMode = iGPressedMouseMoveMode.None;
                }
                else
                {
                    m_grid.PressedMouseMoveMode = iGPressedMouseMoveMode.RowMove;
                }
            }
            // A plain click shows the clicked song; errors from rows still being filled are
            // swallowed.
            if (e.RowIndex >= 0 && (Control.ModifierKeys & (Keys.Shift | Keys.Control)) == 0)
            {
                try
                {
                    // make sure this isn't some anomoly from accessing not-yet-existing object
                    // as user scrolls down the playlist
                    if (m_grid.Cells[e.RowIndex, "SongObj"].Value != null)
                    {
                        PlayListSong oSong = m_grid.Cells[e.RowIndex, "SongObj"].Value as PlayListSong;
                        if (oSong != null)
                        {
                            if (oSong.SongObj != null)
                            {
                                Publics.fMain.DoDisplaySong(oSong.SongObj);
                            }
                        }
                    }
                }
                catch { }
            }
        }

        private void EventSub_SelectionChanged(object sender, EventArgs e)
        {
            // make sure this row's song is loaded and ready to play
            // Jan 16, 2012 added keyboard warrior check

            bool lbKeyDown = (DateTime.Now - mLastKeyDownTime).TotalMilliseconds < 500;

            // don't switch to the last row with arrow key; wait for mouse down event
            if (!modCommon.bKeyboardWarrior & lbKeyDown)
            {
                // While navigating by keys, a single selection does not replace a song already on
                // display.
                if (m_grid.SelectedRows.Count <= 1)
                {
                    if (Publics.fMain.LastDisplaySong != null)
                        return;
                }

            }

            Publics.fMain.DoGridRowDisplay(m_grid);
            return;
        }

        /// <summary>
        /// Same placement rule as in the library: the locked index + 1, row 0 when unlocked, or -1
        /// for a normal add.
        /// </summary>
        private void pCopyCurItemToPlaylist(bool pbPriorityAdd)
        {
            int liLocked = -1;
            if (pbPriorityAdd)
            {
                if ((m_PlaylistGrid.Tag as IK_GridInfo).isLocked)
                {
                    liLocked = (m_PlaylistGrid.Tag as IK_GridInfo).ItemLocked + 1;
                }
                else
                {
                    liLocked = 0;
                }
            }
            else
            {
                liLocked = -1;
            }

            // move item from shortlist to default playlist grid
            IK_GridManagersHelper.MoveGridItem(m_grid, m_grid.CurRow, m_PlaylistGrid, false, liLocked);

            // recalculate playlist running end and start times
            IK_GridManagersHelper.RecalcStartTime(m_PlaylistGrid);

            int liSongLen = 0;
            IK_GridManagersHelper.ProcessStops(m_PlaylistGrid, ref liSongLen);

            IK_GridManagersHelper.RenumberPlayList(m_PlaylistGrid);
            return;
        }

        private void EventSub_DoubleClick(object sender, EventArgs e)
        {
            if (modCommon.bHeaderClick)
                return;

            // if user is mapping a command, forget about moving that particular item
            if (modCommon.bUtilityMode == true)
                return;

            // Shift held during the double-click makes it a priority insert.
            pCopyCurItemToPlaylist((Control.ModifierKeys & Keys.Shift) == Keys.Shift);
            return;
        }
    }

    // *************************************************************************
    // CLASS
    // Play History manager class
    // *************************************************************************
    public class IK_PlayHistManager
    {
        private iGrid m_grid = null;
        private iGrid m_PlaylistGrid = null;

        // Play History Grid manager constructor
        public IK_PlayHistManager(iGrid PlayHistGrid, iGrid DefaultPlaylistGrid)
        {
            m_grid = PlayHistGrid;
            m_PlaylistGrid = DefaultPlaylistGrid;

            // set up event handlers
            m_grid.DoubleClick += EventSub_DoubleClick;
            m_grid.KeyDown += EventSub_KeyDown;
            m_grid.CustomDrawCellForeground += EventSub_CustomDrawCellForeground;

            // setup owner-drawn colored column titles for this grid
            IK_GridManagersHelper.SetupOwnerDrawForColoredTitles(m_grid);
        }

        private void EventSub_CustomDrawCellForeground(object sender, iGCustomDrawCellEventArgs e)
        {
            IK_GridManagersHelper.DrawColoredTitleForeground(m_grid, e);
        }

        /// <summary>
        /// Same placement rule as in the library: the locked index + 1, row 0 when unlocked, or -1
        /// for a normal add.
        /// </summary>
        private void pCopyCurItemToPlaylist(bool pbPriorityAdd)
        {
            int liLocked = -1;
            if (pbPriorityAdd)
            {
                if ((m_PlaylistGrid.Tag as IK_GridInfo).isLocked)
                {
                    liLocked = (m_PlaylistGrid.Tag as IK_GridInfo).ItemLocked + 1;
                }
                else
                {
                    liLocked = 0;
                }
            }
            else
            {
                liLocked = -1;
            }

            if (m_grid.CurRow == null) return;

            // A history row whose song is gone is removed here instead of being copied.
            if (IK_GridManagersHelper.RowSongRemoved(m_grid.CurRow))
            {
                m_grid.Rows.RemoveAt(m_grid.CurRow.Index);
                return;
            }

            // move item from shortlist to default playlist grid
            IK_GridManagersHelper.MoveGridItem(m_grid, m_grid.CurRow, m_PlaylistGrid, true, liLocked);

            // recalculate playlist running end and start times
            IK_GridManagersHelper.RecalcStartTime(m_PlaylistGrid);

            int liSongLen = 0;
            IK_GridManagersHelper.ProcessStops(m_PlaylistGrid, ref liSongLen);

            IK_GridManagersHelper.RenumberPlayList(m_PlaylistGrid);
            return;
        }

        private void EventSub_DoubleClick(object sender, EventArgs e)
        {
            if (modCommon.bHeaderClick)
                return;

            // if user is mapping a command, forget about moving that particular item
            if (modCommon.bUtilityMode == true)
                return;

            pCopyCurItemToPlaylist((Control.ModifierKeys & Keys.Shift) == Keys.Shift);
        }

        /// <summary>
        /// Play history handles only Escape; Return and Delete do nothing here.
        /// </summary>
        private void EventSub_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Escape:
                    m_grid.PerformAction(iGActions.SelectOnlyThisRow);
                    Publics.fMain.FocusGrid();
                    break;
            }
        }
    }
}
