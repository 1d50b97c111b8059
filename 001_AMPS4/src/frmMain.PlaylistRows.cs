/*
 * Builds the playlist, history and request-list grids: it sets up their columns, fills rows from
 * library songs, playlist entries or rows dragged from another grid, and registers the
 * drag-and-drop pairs between grids with their row-filling callbacks. Every row keeps its entry
 * object in the hidden "SongObj" cell, and each grid's IK_GridInfo, read from its Tag, holds the
 * PlayList it shows in GridObj. The fill methods read cells by the column keys that
 * PreparePlayList creates, so those keys must exist first. FillPlayList also expects Grid.Tag to
 * hold an IK_GridInfo, the same object PrepareDragAndDrop1 reads from the deck grids after
 * registering them.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4;

public partial class frmMain : Form
{

	/// <summary>
	/// Sets up one playlist-style grid with the column keys the fill methods below depend on. Two
	/// rows and two columns exist only while the preferred row height is measured, and both are
	/// cleared before the real columns are added.
	/// </summary>
	public void PreparePlayList(iGrid grid)
	{
		grid.RenderStyle = iGRenderStyle.Standard;
		grid.Rows.AddRange(2);
		grid.Cols.AddRange(2);
		grid.DefaultRow.Height = grid.GetPreferredRowHeight(true, true);
		grid.Rows.Clear();
		grid.Cols.Clear();
		grid.RowTextCol.Visible = false;
		grid.FocusRect = false;
		grid.ReadOnly = true;
		grid.RowMode = true;
		// The selection colour shown when the grid is unfocused is the focused selection colour at
		// alpha 128.
		grid.SelCellsBackColorNoFocus = Color.FromArgb(128, grid.SelCellsBackColor);
		// Hidden column that holds each row's entry object (a PlayListSong, or null for a stop
		// row); the fill, load and drag code reads it by this key.
		iGCol songObjCol = grid.Cols.Add("SongObj", "SongObj");
		songObjCol.Visible = false;
		songObjCol.IncludeInSelect = false;
		// A 5-pixel strip that cannot be sized or moved; FillPlayListRow and FillPlayHistRow paint
		// its BackColor from the song type's colour.
		iGCol colorCol = grid.Cols.Add();
		colorCol.Key = "Color";
		colorCol.Text = "";
		colorCol.AllowSizing = false;
		colorCol.AllowMoving = false;
		colorCol.SortType = iGSortType.None;
		colorCol.Width = 5;
		colorCol.IncludeInSelect = false;
		iGCol nameCol = grid.Cols.Add("Name", "Name");
		nameCol.CellStyle.ReadOnly = iGBool.True;
		nameCol.SortType = iGSortType.None;
		nameCol.ColHdrStyle.TextFormatFlags = iGStringFormatFlags.NoWrap;
		nameCol.ColHdrStyle.TextAlign = iGContentAlignment.MiddleLeft;
		nameCol.CellStyle.CustomDrawFlags = iGCustomDrawFlags.Foreground;
		iGCol name2Col = grid.Cols.Add("Name2", "Name2");
		name2Col.CellStyle.ReadOnly = iGBool.True;
		name2Col.SortType = iGSortType.None;
		name2Col.CellStyle = new iGCellStyle();
		name2Col.ColHdrStyle = new iGColHdrStyle();
		name2Col.ColHdrStyle.TextAlign = iGContentAlignment.MiddleRight;
		name2Col.ColHdrStyle.TextFormatFlags = iGStringFormatFlags.DirectionRightToLeft;
		name2Col.CellStyle.CustomDrawFlags = iGCustomDrawFlags.Foreground;
		iGCol lengthCol = grid.Cols.Add("Length", "Length");
		lengthCol.Visible = false;
		lengthCol.SortType = iGSortType.None;
		iGCol startTimeCol = grid.Cols.Add("StartTime", "Starts ");
		startTimeCol.SortType = iGSortType.None;
		startTimeCol.CellStyle = new iGCellStyle();
		startTimeCol.ColHdrStyle = new iGColHdrStyle();
		startTimeCol.CellStyle.CustomDrawFlags = iGCustomDrawFlags.Foreground;
		// Name and Name2 get the same width, since PreparePlayListHideCols shows only one of them.
		// Example: grid width 400 and StartTime width 80 gives 400 - 6 - 80 - 10 = 304.
		int length = grid.Width;
		length = checked(length - 6);
		length = checked(length - grid.Cols["StartTime"].Width);
		length = checked(length - 10);
		grid.Cols["Name"].Width = length;
		grid.Cols["Name2"].Width = length;
	}

	/// <summary>
	/// Maps a grid to the name of its saved PlayList and gets or creates that list. For the request
	/// list with per-group lists on and GroupID 7, the name is "group-7-requests". An unlisted grid
	/// uses "Default-" plus its Name, or "Default-list" when the grid is null.
	/// </summary>
	public PlayList DeckListFor(iGrid grid)
	{
		string text;
		if (grid == iGridPlayList1)
		{
			text = "Default";
		}
		else if (grid == iGridPlayList2)
		{
			text = "Default2";
		}
		else if (grid == iGridRequestList1)
		{
			text = (modCommon.bAutoLoadRequestListsPerGroup ? ("group-" + AppState.GroupID + "-requests") : "Default3");
		}
		else
		{
			string str;
			if (grid != null)
			{
				str = grid.Name;
			}
			else
			{
				str = "list";
			}
			text = "Default-" + str;
		}
		return PlayList.GetOrCreate(text);
	}

	/// <summary>
	/// On the first fill into a grid whose info has no PlayList yet, the deck's list from
	/// DeckListFor is attached. The song is then wrapped in a new PlayListSong of that list.
	/// </summary>
	public void FillPlayListRow(iGRow drow, Song s, IK_GridInfo dGridInfo)
	{
		if (dGridInfo.GridObj == null)
		{
			dGridInfo.SetGridObj(DeckListFor(dGridInfo.Grid));
		}
		PlayListSong pls = PlayListSong.MakeNew((PlayList)dGridInfo.GridObj, s);
		FillPlayListRow(drow, pls, s, dGridInfo);
	}

	/// <summary>
	/// Writes the row's cells, counts the song as listed, and shifts the playlist order of the rows
	/// below. The "Name" cell gets the Artist field, and "Name2" gets the Hebrew name with trailing
	/// spaces removed, or "" when it is null or DBNull, which is detected by type name.
	/// </summary>
	public void FillPlayListRow(iGRow drow, PlayListSong pls, Song s, IK_GridInfo dGridInfo)
	{
		drow.Cells["Name"].Value = s.GetField(FieldKeyValue.Artist);
		object hebrewName = s.GetField(FieldKeyValue.NameHebrew);
		if (hebrewName != null && !hebrewName.GetType().Name.Equals("DBNull"))
		{
			drow.Cells["Name2"].Value = hebrewName.ToString().TrimEnd();
		}
		else
		{
			drow.Cells["Name2"].Value = "";
		}
		drow.Cells["SongObj"].Value = pls;
		drow.Cells["Length"].Value = s.GetField(FieldKeyValue.Duration);
		iGCell colorCell = drow.Cells["Color"];
		colorCell.Value = "";
		// The colour strip uses the song type's "Color" column as a colour name; a missing type
		// id, unknown type or empty colour falls back to black.
		object typeId = s.GetField(FieldKeyValue.TypeID);
		if (typeId != null && !typeId.GetType().Name.Equals("DBNull"))
		{
			SongType songTypeByID = SongType.GetSongTypeByID(Conversions.ToInteger(typeId));
			if (songTypeByID != null && songTypeByID.GetColumn("Color") != null && Conversions.ToString(songTypeByID.GetColumn("Color")).Length > 0)
			{
				colorCell.BackColor = Color.FromName(Conversions.ToString(songTypeByID.GetColumn("Color")));
			}
			else
			{
				colorCell.BackColor = Color.Black;
			}
		}
		else
		{
			colorCell.BackColor = Color.Black;
		}
		// Onlist is raised once for each row filled with this song, and ColorizeRow is then called
		// for the song.
		s.Onlist = checked(s.Onlist + 1);
		ColorizeRow(s);
		// Every later row that has an entry gets its zOrder raised by one, with null or DBNull
		// read as 0, and the new entry takes the first later row's old zOrder. Example: rows below
		// with 3, 4, 5 become 4, 5, 6 and the new entry gets 3. Stop rows have no entry and are
		// skipped, and if no later row has an entry, firstOrder stays -1 and the new entry's
		// zOrder is left unchanged.
		int firstOrder = -1;
		int firstIndex = checked(drow.Index + 1);
		int lastIndex = checked(dGridInfo.Grid.Rows.Count - 1);
		for (int rowIndex = firstIndex; rowIndex <= lastIndex; rowIndex = checked(rowIndex + 1))
		{
			PlayListSong nextSong = (PlayListSong)dGridInfo.Grid.Cells[rowIndex, "SongObj"].Value;
			if (nextSong != null)
			{
				object column = nextSong.GetColumn("zOrder");
				int order = ((column == null || column.GetType().Name.Equals("DBNull")) ? 0 : Conversions.ToInteger(column));
				if (firstOrder == -1)
				{
					firstOrder = order;
				}
				nextSong.SetColumn("zOrder", checked(order + 1));
			}
		}
		if (firstOrder != -1)
		{
			pls.SetColumn("zOrder", firstOrder);
		}
		// The first fill into a PlayList-type grid locks groups; later fills see bGroupsLocked
		// already set.
		if (!bGroupsLocked && dGridInfo.GridType == IK_GridType.PlayList)
		{
			LockGroups(true);
		}
	}

	/// <summary>
	/// Throws when the entry's song can no longer be resolved. With clone true, the entry is copied
	/// into the destination grid's PlayList before filling; FillPlayList passes false because its
	/// entries were read from that same list.
	/// </summary>
	public void FillPlayListRow(iGRow drow, PlayListSong pls, IK_GridInfo dGridInfo, bool clone = true)
	{
		Song songObj = pls.SongObj;
		if (songObj == null)
		{
			throw new InvalidOperationException("The dragged entry's song is no longer in the library");
		}
		if (clone)
		{
			pls = pls.Clone((PlayList)dGridInfo.GridObj);
		}
		FillPlayListRow(drow, pls, songObj, dGridInfo);
	}

	/// <summary>
	/// Drag-and-drop fill callback for playlist and request grids, which dispatches on the runtime
	/// type name of the source. A null source is a stop marker: the row becomes a stop, and the
	/// entry in the row above, if any, is flagged StopAfterPlaying. Sources of any other type are
	/// ignored.
	/// </summary>
	public void FillPlayListRow(iGRow dRow, object sRow, IK_GridInfo dGridInfo, bool copy)
	{
		if (sRow == null)
		{
			IK_GridManagersHelper.pMakeRowAStop(dRow);
			if (dRow.Index > 0 && dGridInfo.Grid.Cells[checked(dRow.Index - 1), "SongObj"].Value is PlayListSong previousSong)
			{
				previousSong.SetColumn("StopAfterPlaying", true);
			}
		}
		else if (sRow.GetType().Name.Equals("Song"))
		{
			FillPlayListRow(dRow, (Song)sRow, dGridInfo);
		}
		else if (sRow.GetType().Name.Equals("PlayListSong"))
		{
			PlayListSong pls = (PlayListSong)sRow;
			FillPlayListRow(dRow, pls, dGridInfo);
		}
		else
		{
			// For a dragged grid row, the entry in its SongObj cell decides the branch: null
			// becomes a stop row as above, and a Song gets a new entry.
			if (!sRow.GetType().Name.Equals("iGRow"))
			{
				return;
			}
			if (((iGRow)sRow).Cells["SongObj"].Value == null)
			{
				IK_GridManagersHelper.pMakeRowAStop(dRow);
				if (dRow.Index > 0 && dGridInfo.Grid.Cells[checked(dRow.Index - 1), "SongObj"].Value is PlayListSong previousSong2)
				{
					previousSong2.SetColumn("StopAfterPlaying", true);
				}
			}
			else if (((iGRow)sRow).Cells["SongObj"].Value.GetType().Name.Equals("Song"))
			{
				FillPlayListRow(dRow, (Song)((iGRow)sRow).Cells["SongObj"].Value, dGridInfo);
			}
			else if (((iGRow)sRow).Cells["SongObj"].Value.GetType().Name.Equals("PlayListSong"))
			{
				// A PlayListSong taken from a dragged row is passed straight to the four-argument
				// overload, so the same entry object is reused rather than cloned, and its song is
				// not checked for null.
				PlayListSong pls2 = (PlayListSong)((iGRow)sRow).Cells["SongObj"].Value;
				FillPlayListRow(dRow, pls2, pls2.SongObj, dGridInfo);
			}
		}
	}

	/// <summary>
	/// Fills a history row in the same way as a playlist row, and also formats the entry's
	/// DateStarted into the StartTime cell. Unlike FillPlayListRow, it does not raise Onlist,
	/// renumber zOrder or lock groups.
	/// </summary>
	public void FillPlayHistRow(iGRow drow, PlayListSong pls, Song s)
	{
		drow.Cells["Name"].Value = s.GetField(FieldKeyValue.Artist);
		object hebrewName = s.GetField(FieldKeyValue.NameHebrew);
		if (hebrewName != null && !hebrewName.GetType().Name.Equals("DBNull"))
		{
			drow.Cells["Name2"].Value = hebrewName.ToString().TrimEnd();
		}
		else
		{
			drow.Cells["Name2"].Value = "";
		}
		drow.Cells["StartTime"].Value = modCommon.PlaylistDateFormat(s.GetField(FieldKeyValue.DateStarted));
		drow.Cells["SongObj"].Value = pls;
		iGCell colorCell = drow.Cells["Color"];
		colorCell.Value = "";
		object typeId = s.GetField(FieldKeyValue.TypeID);
		if (typeId != null && !typeId.GetType().Name.Equals("DBNull"))
		{
			SongType songTypeByID = SongType.GetSongTypeByID(Conversions.ToInteger(typeId));
			if (songTypeByID != null && songTypeByID.GetColumn("Color") != null && Conversions.ToString(songTypeByID.GetColumn("Color")).Length > 0)
			{
				colorCell.BackColor = Color.FromName(Conversions.ToString(songTypeByID.GetColumn("Color")));
			}
			else
			{
				colorCell.BackColor = Color.Black;
			}
		}
		else
		{
			colorCell.BackColor = Color.Black;
		}
	}

	public void FillPlayHistRow(iGRow dRow, object sRow, IK_GridInfo dGridInfo, bool copy)
	{
		// A null source means a stop marker, which goes to the history as a stop row.
		if (sRow == null)
		{
			IK_GridManagersHelper.pMakeRowAStop(dRow);
		}
		else if (sRow.GetType().Name.Equals("Song"))
		{
			Song song = (Song)sRow;
			if (dGridInfo.GridObj == null)
			{
				dGridInfo.SetGridObj(DeckListFor(dGridInfo.Grid));
			}
			FillPlayHistRow(dRow, PlayListSong.MakeNew((PlayList)dGridInfo.GridObj, song), song);
		}
		else if (sRow.GetType().Name.Equals("PlayListSong"))
		{
			PlayListSong playListSong = (PlayListSong)sRow;
			Song songObj = playListSong.SongObj;
			if (songObj == null)
			{
				throw new InvalidOperationException("The dragged entry's song is no longer in the library");
			}
			FillPlayHistRow(dRow, playListSong, songObj);
		}
		else
		{
			// Unlike the playlist callback, a dragged row with an empty SongObj cell is ignored
			// here instead of becoming a stop row.
			if (!sRow.GetType().Name.Equals("iGRow") || ((iGRow)sRow).Cells["SongObj"].Value == null)
			{
				return;
			}
			if (((iGRow)sRow).Cells["SongObj"].Value.GetType().Name.Equals("Song"))
			{
				Song song2 = (Song)((iGRow)sRow).Cells["SongObj"].Value;
				if (dGridInfo.GridObj == null)
				{
					dGridInfo.SetGridObj(DeckListFor(dGridInfo.Grid));
				}
				FillPlayHistRow(dRow, PlayListSong.MakeNew((PlayList)dGridInfo.GridObj, song2), song2);
			}
			else if (((iGRow)sRow).Cells["SongObj"].Value.GetType().Name.Equals("PlayListSong"))
			{
				PlayListSong playListSong2 = (PlayListSong)((iGRow)sRow).Cells["SongObj"].Value;
				Song songObj2 = playListSong2.SongObj;
				FillPlayHistRow(dRow, playListSong2, songObj2);
			}
		}
	}

	/// <summary>
	/// Library callback: a Song, or a dragged row whose SongObj cell holds a Song, is added through
	/// AddSongToGrid; any other source leaves the row untouched.
	/// </summary>
	public void FillLibraryRow(iGRow dRow, object sRow, IK_GridInfo dGridInfo, bool copy)
	{
		if (sRow.GetType().Name.Equals("Song"))
		{
			AddSongToGrid((Song)sRow, dRow);
		}
		else if (sRow.GetType().Name.Equals("iGRow") && ((iGRow)sRow).Cells["SongObj"].Value.GetType().Name.Equals("Song"))
		{
			AddSongToGrid((Song)((iGRow)sRow).Cells["SongObj"].Value, dRow);
		}
	}

	/// <summary>
	/// Creates a drag-drop manager bound to FocusGrid.
	/// </summary>
	private IK_DragDropManager initialGridDragDrop()
	{
		return new IK_DragDropManager(FocusGrid);
	}

	/// <summary>
	/// Registers each drag pair with the callback that fills destination rows: Library to deck 1
	/// playlist, each deck playlist to its history and back, the all-history grid onto itself, and
	/// the request list to deck 1 playlist. Because IK_GridInfo takes the grids by ref, each one is
	/// copied into locals and written back to its field after every call.
	/// </summary>
	private void PrepareDragAndDrop1()
	{
		iGrid sGrid = iGridLibrary;
		iGrid dGrid = iGridPlayList1;
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.Library, FillLibraryRow, ref sGrid, ref dGrid), true, true);
		iGridLibrary = sGrid;
		iGridPlayList1 = dGrid;
		sGrid = iGridPlayList1;
		dGrid = iGridHistoryList1;
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.PlayList, FillPlayListRow, ref sGrid, ref dGrid), true, true);
		iGridPlayList1 = sGrid;
		iGridHistoryList1 = dGrid;
		sGrid = iGridHistoryList1;
		dGrid = iGridPlayList1;
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.PlayHist, FillPlayHistRow, ref sGrid, ref dGrid), true, false);
		iGridHistoryList1 = sGrid;
		iGridPlayList1 = dGrid;
		sGrid = iGridPlayList2;
		dGrid = iGridHistoryList2;
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.PlayList, FillPlayListRow, ref sGrid, ref dGrid), true, true);
		iGridPlayList2 = sGrid;
		iGridHistoryList2 = dGrid;
		sGrid = iGridHistoryList2;
		dGrid = iGridPlayList2;
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.PlayHist, FillPlayHistRow, ref sGrid, ref dGrid), true, false);
		iGridHistoryList2 = sGrid;
		iGridPlayList2 = dGrid;
		dGrid = (sGrid = iGridHistoryAll);
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.PlayHist, FillPlayHistRow, ref sGrid, ref dGrid), true, false);
		iGridHistoryAll = sGrid;
		iGridHistoryAll = dGrid;
		sGrid = iGridRequestList1;
		dGrid = iGridPlayList1;
		GridDragDrop.Manage(new IK_GridInfo(IK_GridType.ReqList, FillPlayListRow, ref sGrid, ref dGrid), true, true);
		iGridRequestList1 = sGrid;
		iGridPlayList1 = dGrid;
		(iGridPlayList1.Tag as IK_GridInfo).songPlayObject = Publics.SongPlaying[1];
		(iGridPlayList2.Tag as IK_GridInfo).songPlayObject = Publics.SongPlaying[2];
	}

	/// <summary>
	/// Loads a saved list into a grid and attaches the list to the grid info. Entries whose song no
	/// longer resolves are skipped, and an entry flagged StopAfterPlaying is followed by a stop
	/// row.
	/// </summary>
	public void FillPlayList(string Name, iGrid Grid)
	{
		PlayList playList = PlayList.GetOrCreate(Name);
		(Grid.Tag as IK_GridInfo).GridObj = playList;
		// EndUpdate is in finally so that drawing resumes on the grid even if filling a row
		// throws.
		Grid.BeginUpdate();
		try
		{
			Microsoft.VisualBasic.Collection songs = playList.GetSongs();
			foreach (PlayListSong item in songs)
			{
				if (item.SongObj != null)
				{
					iGRow row = Grid.Rows.Add();
					Publics.fMain.FillPlayListRow(row, item, (IK_GridInfo)Grid.Tag, clone: false);
					if (Conversions.ToBoolean(item.GetColumn("StopAfterPlaying")))
					{
						IK_GridManagersHelper.AddStopToPlaylist(Grid);
					}
				}
			}
		}
		finally
		{
			Grid.EndUpdate();
		}
		// After loading, when this grid belongs to player 1 and that player is neither playing nor
		// paused, the first row is cued on it; player 2 is not checked here.
		if (Grid.Rows.Count > 0 && Grid == Publics.SongPlaying[1].grid && Publics.SongPlaying[1].State != SongPlayState.Playing && Publics.SongPlaying[1].State != SongPlayState.Paused)
		{
			Publics.SongPlaying[1].ReadyOnGridItem(Grid.Cells[0, "SongObj"].Value);
		}
	}

	/// <summary>
	/// Gives Name2 a fresh right-aligned, right-to-left style on each of the six grids that have
	/// that column. Then, when the data is Hebrew, Name is hidden and Name2 shown on every grid,
	/// and the reverse otherwise.
	/// </summary>
	private void PreparePlayListHideCols()
	{
		iGrid[] array = new iGrid[6] { iGridPlayList1, iGridHistoryList1, iGridPlayList2, iGridHistoryList2, iGridHistoryAll, iGridRequestList1 };
		foreach (iGrid grid in array)
		{
			if (!grid.Cols.KeyExists("Name2"))
			{
				continue;
			}
			iGCol name2Col = grid.Cols["Name2"];
			name2Col.CellStyle = new iGCellStyle();
			name2Col.ColHdrStyle = new iGColHdrStyle();
			name2Col.ColHdrStyle.TextAlign = iGContentAlignment.MiddleRight;
			name2Col.ColHdrStyle.TextFormatFlags = iGStringFormatFlags.DirectionRightToLeft;
			name2Col.CellStyle.CustomDrawFlags = iGCustomDrawFlags.Foreground;
		}
		if ((AppState.HebrewData ? "HEB" : "ENG") == "HEB")
		{
			iGridPlayList1.Cols["Name"].Visible = false;
			iGridPlayList1.Cols["Name2"].Visible = true;
			iGridHistoryList1.Cols["Name"].Visible = false;
			iGridHistoryList1.Cols["Name2"].Visible = true;
			iGridPlayList2.Cols["Name"].Visible = false;
			iGridPlayList2.Cols["Name2"].Visible = true;
			iGridHistoryList2.Cols["Name"].Visible = false;
			iGridHistoryList2.Cols["Name2"].Visible = true;
			iGridHistoryAll.Cols["Name"].Visible = false;
			iGridHistoryAll.Cols["Name2"].Visible = true;
			iGridRequestList1.Cols["Name"].Visible = false;
			iGridRequestList1.Cols["Name2"].Visible = true;
		}
		else
		{
			iGridPlayList1.Cols["Name"].Visible = true;
			iGridPlayList1.Cols["Name2"].Visible = false;
			iGridHistoryList1.Cols["Name"].Visible = true;
			iGridHistoryList1.Cols["Name2"].Visible = false;
			iGridPlayList2.Cols["Name"].Visible = true;
			iGridPlayList2.Cols["Name2"].Visible = false;
			iGridHistoryList2.Cols["Name"].Visible = true;
			iGridHistoryList2.Cols["Name2"].Visible = false;
			iGridHistoryAll.Cols["Name"].Visible = true;
			iGridHistoryAll.Cols["Name2"].Visible = false;
			iGridRequestList1.Cols["Name"].Visible = true;
			iGridRequestList1.Cols["Name2"].Visible = false;
		}
		// AutoResizeCols is turned on and straight back off for the two deck playlists, which
		// leaves both without automatic column resizing afterwards.
		iGridPlayList1.AutoResizeCols = true;
		iGridPlayList1.AutoResizeCols = false;
		iGridPlayList2.AutoResizeCols = true;
		iGridPlayList2.AutoResizeCols = false;
	}

	/// <summary>
	/// Shows the live grid's columns in the data language, aligned left, with the other language's
	/// columns aligned right. In Hebrew mode the extra columns follow HybridData; in the other mode
	/// they follow bHybridLanguage.
	/// </summary>
	private void PrepareLiveColLanguage()
	{
		if ((AppState.HebrewData ? "HEB" : "ENG") == "HEB")
		{
			iGridLive.Cols["nameHebrew"].Visible = true;
			iGridLive.Cols["name"].Visible = AppState.HybridData;
			iGridLive.Cols["TypeHebrew"].Visible = true;
			iGridLive.Cols["Type"].Visible = AppState.HybridData;
			iGridLive.Cols["name"].CellStyle.TextAlign = iGContentAlignment.MiddleRight;
			iGridLive.Cols["nameHebrew"].CellStyle.TextAlign = iGContentAlignment.MiddleLeft;
			iGridLive.Cols["Type"].CellStyle.TextAlign = iGContentAlignment.MiddleRight;
			iGridLive.Cols["TypeHebrew"].CellStyle.TextAlign = iGContentAlignment.MiddleLeft;
		}
		else
		{
			iGridLive.Cols["name"].Visible = true;
			iGridLive.Cols["nameHebrew"].Visible = AppState.bHybridLanguage;
			iGridLive.Cols["Type"].Visible = true;
			iGridLive.Cols["TypeHebrew"].Visible = AppState.bHybridLanguage;
			iGridLive.Cols["name"].CellStyle.TextAlign = iGContentAlignment.MiddleLeft;
			iGridLive.Cols["nameHebrew"].CellStyle.TextAlign = iGContentAlignment.MiddleRight;
			iGridLive.Cols["Type"].CellStyle.TextAlign = iGContentAlignment.MiddleLeft;
			iGridLive.Cols["TypeHebrew"].CellStyle.TextAlign = iGContentAlignment.MiddleRight;
		}
	}

	/// <summary>
	/// Sets the column headers from the translation form's labels when the display language is HEB,
	/// and fixed English text otherwise; a null language counts as empty and gets English. Name and
	/// Name2 get the same header, so it shows whichever column is visible.
	/// </summary>
	private void PrepareLibraryColLanguage()
	{
		if ((AppState.sDisplayLanguage ?? "") == "HEB")
		{
			iGridPlayList1.Cols["Name"].Text = modCommon.fTranslate.lblPlayList1.Text;
			iGridHistoryList1.Cols["Name"].Text = modCommon.fTranslate.lblPlayHistory1.Text;
			iGridPlayList2.Cols["Name"].Text = modCommon.fTranslate.lblPlaylist2.Text;
			iGridHistoryList2.Cols["Name"].Text = modCommon.fTranslate.lblPlayHistory2.Text;
			iGridHistoryAll.Cols["Name"].Text = modCommon.fTranslate.lblPlayHistory.Text;
			iGridRequestList1.Cols["Name"].Text = modCommon.fTranslate.lblRequestList.Text;
			iGridPlayList1.Cols["Name2"].Text = modCommon.fTranslate.lblPlayList1.Text;
			iGridHistoryList1.Cols["Name2"].Text = modCommon.fTranslate.lblPlayHistory1.Text;
			iGridPlayList2.Cols["Name2"].Text = modCommon.fTranslate.lblPlaylist2.Text;
			iGridHistoryList2.Cols["Name2"].Text = modCommon.fTranslate.lblPlayHistory2.Text;
			iGridHistoryAll.Cols["Name2"].Text = modCommon.fTranslate.lblPlayHistory.Text;
			iGridRequestList1.Cols["Name2"].Text = modCommon.fTranslate.lblRequestList.Text;
			iGridHistoryList1.Cols["Starttime"].Text = "Started";
			iGridHistoryList2.Cols["Starttime"].Text = "Started";
			iGridHistoryAll.Cols["Starttime"].Text = "Started";
		}
		else
		{
			iGridPlayList1.Cols["Name"].Text = "Player 1 playlist";
			iGridHistoryList1.Cols["Name"].Text = "Player 1 history";
			iGridPlayList2.Cols["Name"].Text = "Player 2 playlist";
			iGridHistoryList2.Cols["Name"].Text = "Player 2 history";
			iGridHistoryAll.Cols["Name"].Text = "Play History";
			iGridRequestList1.Cols["Name"].Text = "Request List";
			iGridPlayList1.Cols["Name2"].Text = "Player 1 playlist";
			iGridHistoryList1.Cols["Name2"].Text = "Player 1 history";
			iGridPlayList2.Cols["Name2"].Text = "Player 2 playlist";
			iGridHistoryList2.Cols["Name2"].Text = "Player 2 history";
			iGridHistoryAll.Cols["Name2"].Text = "Play History";
			iGridRequestList1.Cols["Name2"].Text = "Request List";
			iGridHistoryList1.Cols["Starttime"].Text = "Started";
			iGridHistoryList2.Cols["Starttime"].Text = "Started";
			iGridHistoryAll.Cols["Starttime"].Text = "Started";
		}
	}
}
