/*
 * Handles library-grid housekeeping on the main form. It builds the lower filter tabs, keeps the
 * library grid sized to its panel, removes or deletes tracks, switches between player and
 * track-manager modes, and applies stored font and row-color settings. Each removal path checks
 * for a loaded deck, clears the song from both playlists and the request list, calls Song.Delete,
 * removes the grid row and adjusts iVisibleRows. It then refreshes status, the search collection
 * and the filter. RemoveTrackEntry skips confirmation and refresh, so a batch caller can confirm
 * once and call AfterTracksRemoved at the end. Files go to the recycle bin, and only when no
 * remaining library song shares the same full path.
 */
using AMPS4;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4;

public partial class frmMain : Form
{
	/// <summary>
	/// Rebuilds the lower tab strip from the keys returned by library.ForEachSongList. Existing tab
	/// objects are reused and leftovers are hidden rather than removed. When bDisplay is false it
	/// only resets to the first tab and hides the panel.
	/// </summary>
	private void PublishBtmTabs(bool bDisplay)
	{
		if (!bDisplay)
		{
			uTabsBtm.SelectedTab = uTabsBtm.Tabs[0];
			panelLowerTabs.Visible = false;
			return;
		}
		// The selected top tab's Tag becomes sTypeKey; level 0 has no type, so the key is empty.
		if (iTabLevel > 0)
		{
			sTypeKey = RuntimeHelpers.GetObjectValue(uTabsTop.Tabs[iTabLevel].Tag).ToString();
		}
		else
		{
			sTypeKey = "";
		}
		uTabsBtm.SuspendLayout();
		// Tab 0 is always the "All" tab, using the Hebrew label when the display language is HEB.
		// It is created on the first call and relabeled on later calls.
		int tabIndex = 0;
		if (uTabsBtm.Tabs.Count > tabIndex)
		{
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
			{
				uTabsBtm.Tabs[tabIndex].Text = modCommon.fTranslate.lblHakol.Text;
			}
			else
			{
				uTabsBtm.Tabs[tabIndex].Text = "All";
			}
		}
		else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
		{
			uTabsBtm.Tabs.Add().Text = modCommon.fTranslate.lblHakol.Text;
		}
		else
		{
			uTabsBtm.Tabs.Add().Text = "All";
		}

		tabIndex++;
		DebugLog debugLog = new DebugLog();
		SortedList<string, int> sortedList = library.ForEachSongList(btmTabValue);
		debugLog.Tick(sortedList.Count.ToString() + " Bottom tabs list built, Stopwatch = ");
		string lastKey = "";
		// Each key is compared, lowercased, only with the previous key. Adjacent keys that differ
		// only in case therefore share one tab: "Rock" followed by "rock" yields a single tab
		// labelled "Rock", the first one seen. Whether case variants end up adjacent depends on
		// the list's ordering.
		foreach (string key in sortedList.Keys)
		{
			if (Operators.CompareString(key.ToLower(), lastKey, TextCompare: false) != 0)
			{
				if (uTabsBtm.Tabs.Count > tabIndex)
				{
					uTabsBtm.Tabs[tabIndex].Text = key;
					// A reused tab may have been hidden by an earlier call that had fewer keys, so
					// it is made visible again.
					uTabsBtm.Tabs[tabIndex].Visible = true;
				}
				else
				{
					uTabsBtm.Tabs.Add().Text = key;
				}

				tabIndex++;
				lastKey = key.ToLower();
			}
		}
		debugLog.Tick(tabIndex.ToString() + " Bottom tabs valued, Stopwatch = ");
		// Tabs past the last used index stay allocated but hidden. For example, 12 tabs left from
		// a previous call with 5 used now leaves tabs 5 to 11 invisible.
		while (tabIndex < uTabsBtm.Tabs.Count)
		{
			uTabsBtm.Tabs[tabIndex].Visible = false;

			tabIndex++;
		}
		uTabsBtm.ResumeLayout();
		UpdateTabWidths(uTabsBtm);
		// The top strip's height minus its page area is its header height, so the bottom strip
		// matches the top strip's tab row; the panel adds 4 pixels.
		uTabsBtm.Height = checked(uTabsTop.Height - uTabsTop.TabPageSize.Height);
		panelLowerTabs.Height = checked(uTabsBtm.Height + 4);
		panelLowerTabs.Visible = true;
		debugLog.Tick("Bottom tabs, Stopwatch = ");
	}

	private void ResizeLibrary()
	{
		try
		{
			// Fills the rest of pnlLibraryData below the grid panel's top. The height is assigned
			// only when it differs, so no extra layout pass is raised; exceptions are logged, not
			// rethrown.
			int gridHeight = checked(pnlLibraryData.Height - panelLibraryGrid.Top);
			if (panelLibraryGrid.Height != gridHeight)
			{
				panelLibraryGrid.Height = gridHeight;
			}
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			AppState.Log(ex, AppState.LogLevels.Normal);
			ProjectData.ClearProjectError();
		}
	}

	private void panelLibraryGrid_Layout(object sender, LayoutEventArgs e)
	{
		// Only size changes are acted on. The new size is recorded before the guard check, so a
		// layout raised by ResizeLibrary's own height change is remembered and ignored rather than
		// recursing.
		if (panelLibraryGrid.Size == _lastSize_panelLibraryGrid)
		{
			return;
		}

		_lastSize_panelLibraryGrid = panelLibraryGrid.Size;
		if (_bInLayoutGuard)
		{
			return;
		}

		_bInLayoutGuard = true;
		try
		{
			ResizeLibrary();
		}
		finally
		{
			_bInLayoutGuard = false;
		}
	}

	/// <summary>
	/// Remove any playlist or request-list rows that reference a song being
	/// removed, so nothing keeps pointing at a stale file. Call before any delete.
	/// </summary>
	private void RemoveSongFromPlayList(Song s)
	{
		if (s == null)
		{
			return;
		}

		iGrid[] lists = new iGrid[3]
		{
			iGridPlayList1,
			iGridPlayList2,
			iGridRequestList1
		};
		// Each grid gets its own try, so a failure in one list still lets the other two be
		// cleaned.
		foreach (iGrid grid in lists)
		{
			try
			{
				RemoveSongFromGrid(grid, s.ID);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				AppState.Log(ex, AppState.LogLevels.Normal);
				ProjectData.ClearProjectError();
			}
		}
	}

	/// <summary>
	/// Re-point list/deck rows that reference <paramref name="from"/> to the renamed song
	/// <paramref name="to"/>, matching by existing song ID (PlayListSong.SongObj holds the
	/// stale pre-rename instance, and iGridViews are denormalized copies, so both the row
	/// identity and its cached song fields must be updated).
	/// </summary>
	internal void RepointListEntries(Song from, Song to)
	{
		// Nothing is done when either song is missing or both already carry the same ID.
		if (from == null || to == null || from.ID == to.ID)
		{
			return;
		}

		iGrid[] lists = new iGrid[3]
		{
			iGridPlayList1,
			iGridPlayList2,
			iGridRequestList1
		};
		foreach (iGrid iGridToUse in lists)
		{
			try
			{
				if (iGridToUse == null || iGridToUse.Rows.Count == 0 || !iGridToUse.Cols.KeyExists("SongObj"))
				{
					continue;
				}

				foreach (iGRow row in iGridToUse.Rows)
				{
					// Rows are matched by ID, not by reference, because each row still holds the
					// pre-rename instance.
					if (row.Cells["SongObj"].Value is PlayListSong playListSong && playListSong.SongObj != null && playListSong.SongObj.ID == from.ID)
					{
						playListSong.SongObj = to;
						playListSong.CacheColumn("SongID", to.ID);
						// Onlist shifts by one per matching row, so a song listed twice in a
						// playlist and once in the request list moves by three.
						from.Onlist = checked(from.Onlist - 1);
						to.Onlist = checked(to.Onlist + 1);
						if (iGridToUse.Cols.KeyExists("Name"))
						{
							row.Cells["Name"].Value = RuntimeHelpers.GetObjectValue(to.GetField(FieldKeyValue.Title));
						}

						if (iGridToUse.Cols.KeyExists("Name2"))
						{
							object field = to.GetField(FieldKeyValue.Artist);
							// A null or DBNull artist becomes an empty string; otherwise trailing
							// spaces are trimmed.
							row.Cells["Name2"].Value = ((field == null || field is DBNull) ? "" : field.ToString().TrimEnd());
						}

						if (iGridToUse.Cols.KeyExists("Length"))
						{
							row.Cells["Length"].Value = RuntimeHelpers.GetObjectValue(to.GetField(FieldKeyValue.Duration));
						}
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				AppState.Log(ex, AppState.LogLevels.Normal);
				ProjectData.ClearProjectError();
			}
		}
		// Colorizing runs once after all three grids, not once per row.
		ColorizeRow(to);
	}

	/// <summary>
	/// Removes every row in one grid whose PlayListSong points at songId, by selecting those rows
	/// and passing them to the shared delete helper.
	/// </summary>
	private void RemoveSongFromGrid(iGrid grid, int songId)
	{
		if (grid == null || grid.Rows.Count == 0 || !grid.Cols.KeyExists("SongObj"))
		{
			return;
		}
		bool anySelected = false;
		// Any existing selection is cleared first, so DelSelItems deletes only the matching rows;
		// the earlier selection is not restored.
		grid.PerformAction(iGActions.DeselectAllRows);
		foreach (iGRow row in grid.Rows)
		{
			if (row.Cells["SongObj"].Value is PlayListSong playListSong && playListSong.SongObj != null && playListSong.SongObj.ID == songId)
			{
				row.Selected = true;
				anySelected = true;
			}
		}
		if (anySelected)
		{
			IK_GridManagersHelper.DelSelItems(grid);
			int countOut = 0;
			// After the deletion, stops and start times are recomputed for the remaining rows; the
			// stop count returned is not used here.
			IK_GridManagersHelper.ProcessStops(grid, ref countOut);
			IK_GridManagersHelper.RecalcStartTime(grid);
		}
	}

	/// <summary>
	/// Rows hidden by the filter can stay selected, so only visible ones are counted and prompts
	/// act on what the user can see.
	/// </summary>
	private int CountVisibleSelectedRows(iGrid mygrid)
	{
		int count = 0;
		foreach (iGRow selectedRow in mygrid.SelectedRows)
		{
			if (selectedRow.Visible)
			{
				count = checked(count + 1);
			}
		}

		return count;
	}

	/// <summary>
	/// Returns whether to proceed: true without asking when the matching prompt setting is off, and
	/// false when the dialog result isn't OK.
	/// </summary>
	private bool ConfirmDeleteRows(int count, string firstTitle, bool PurgeFile, IWin32Window owner)
	{
		bool prompt = true;
		if (PurgeFile)
		{
			// Delete and remove keep separate prompt settings, and both default to "1", meaning
			// prompt.
			prompt = Conversions.ToBoolean(modReg.ReadSetting("Options", "DeletePrompt", "1"));
		}
		else if (!PurgeFile)
		{
			prompt = Conversions.ToBoolean(modReg.ReadSetting("Options", "RemovePrompt", "1"));
		}

		if (prompt)
		{
			frmConfirm1 frmConfirm = new frmConfirm1();
			// Localized text comes from the frmMain section, falling back to the English string
			// when no translation is returned.
			Func<string, string, string> translate = (string key, string sEnglish) => modTranslation.GetText("frmMain", key) ?? sEnglish;
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
			{
				frmConfirm.RightToLeft = RightToLeft.Yes;
			}
			if (PurgeFile)
			{
				// More than one row gets plural wording with the count; a single row names its
				// title on a second line.
				if (count > 1)
				{
					frmConfirm.Text = translate("msgDeleteTracksTitle", "Remove and Delete Tracks");
					frmConfirm.lblInfo.Text = string.Format(translate("msgDeleteTracks", "Delete {0} tracks from the hard drive?"), count);
				}
				else
				{
					frmConfirm.Text = translate("msgDeleteTrackTitle", "Remove and Delete Track");
					frmConfirm.lblInfo.Text = translate("msgDeleteTrack", "Delete track from the hard drive?") + "\r\n" + firstTitle;
				}
			}
			else if (!PurgeFile)
			{
				if (count > 1)
				{
					frmConfirm.Text = translate("msgRemoveTracksTitle", "Remove Tracks");
					frmConfirm.lblInfo.Text = string.Format(translate("msgRemoveTracks", "Remove {0} tracks from the library?"), count);
				}
				else
				{
					frmConfirm.Text = translate("msgRemoveTrackTitle", "Remove Track");
					frmConfirm.lblInfo.Text = translate("msgRemoveTrack", "Remove track from the media library?") + "\r\n" + firstTitle;
				}
			}

			frmConfirm.ShowDialog(owner);
			if (frmConfirm.DialogResult != DialogResult.OK)
			{
				frmConfirm.Dispose();
				return false;
			}

			// Ticking the hide box writes "0" only for the prompt kind just confirmed, so later
			// calls of that kind skip the dialog.
			if (frmConfirm.chkHideDialog.Checked)
			{
				if (PurgeFile)
				{
					modReg.WriteSetting("Options", "DeletePrompt", "0");
				}
				else if (!PurgeFile)
				{
					modReg.WriteSetting("Options", "RemovePrompt", "0");
				}
			}
			frmConfirm.Dispose();
		}
		return true;
	}

	/// <summary>
	/// Removes the visible selected library rows after a single confirmation, optionally sending
	/// each file to the recycle bin. Afterwards it moves focus to the nearest visible row and
	/// refreshes search state.
	/// </summary>
	private void DoDeleteRows(bool PurgeFile)
	{
		int selectedCount = CountVisibleSelectedRows(iGridLibrary);
		if (selectedCount > 0)
		{
			// The first visible selected row supplies the title for the single-track prompt and
			// the index where focus is restored.
			int firstVisibleIndex = iGridLibrary.SelectedRows[0].Index;
			foreach (iGRow selectedRow in iGridLibrary.SelectedRows)
			{
				if (selectedRow.Visible)
				{
					firstVisibleIndex = selectedRow.Index;
					break;
				}
			}

			if (!ConfirmDeleteRows(selectedCount, iGridLibrary.Cells[firstVisibleIndex, KEY_Title].Text, PurgeFile, this))
			{
				return;
			}

			List<string> loadedOnDeck = new List<string>();
			// The selection is walked from the end, so removing a row doesn't shift rows still
			// waiting to be processed.
			for (int i = checked(iGridLibrary.SelectedRows.Count - 1); i >= 0; i = checked(i - 1))
			{
				iGRow row = iGridLibrary.SelectedRows[i];
				if (row.Visible)
				{
					Song song = (Song)row.Cells["SongObj"].Value;
					string filePath = Conversions.ToString(song.GetField("#" + ((int)FieldKeyValue.FullPath).ToString()));
					// Files loaded in a player are skipped and collected for one message at the
					// end, instead of interrupting the loop.
					if (LibraryHooks.IsFileLoadedInPlayer != null && LibraryHooks.IsFileLoadedInPlayer(filePath))
					{
						loadedOnDeck.Add(Path.GetFileName(filePath));
						continue;
					}
					// Playlist entries go first, then the song, then its grid row.
					RemoveSongFromPlayList(song);
					song.Delete();
					iGridLibrary.Rows.RemoveAt(row.Index);
					iVisibleRows = checked(iVisibleRows - 1);
					if (PurgeFile)
					{
						// This song is already deleted, so any match here is another track using
						// the same file path, and the file is kept.
						if (library.FindSongByKeyCaseIgnore("#" + ((int)FieldKeyValue.FullPath).ToString(), filePath) == null)
						{
							if (File.Exists(filePath))
							{
								try
								{
									// In the platform's separators (the library keeps "\"), as the file system's path checks need.
									Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(filePath.Replace('\\', Path.DirectorySeparatorChar), Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin);
								}
								catch (Exception ex)
								{
									ProjectData.SetProjectError(ex);
									AppState.Log(ex, AppState.LogLevels.Normal);
									// A failed file delete is logged and shown, and the loop moves
									// on; the library entry is already gone by then.
									frmFancyMsgBox.ShowMsg(ex.Message, MsgBoxStyle.OkOnly, "File Error");
									ProjectData.ClearProjectError();
								}
							}
							else
							{
								frmFancyMsgBox.ShowMsg(filePath + "\r\nFile not found", MsgBoxStyle.OkOnly, "Could not delete file");
							}
						}
						else
						{
							frmFancyMsgBox.ShowMsg(filePath + "\r\nFile used by another track", MsgBoxStyle.OkOnly, "Could not delete file");
						}
					}
				}
			}
			// Rows after firstVisibleIndex have shifted up, so that index now holds the first row
			// that followed the removed block.
			FocusOnNearestRow(firstVisibleIndex);
			if (iGridLibrary.CurRow != null)
			{
				iGridLibrary.CurRow.Selected = true;
				iGridLibrary.CurRow.EnsureVisible();
			}
			if (loadedOnDeck.Count > 0)
			{
				frmFancyMsgBox.ShowMsg("Not removed while loaded on a deck:\r\n" + string.Join("\r\n", loadedOnDeck), MsgBoxStyle.Exclamation, "AMPS");
			}
		}
		// Status, search collection and filter are refreshed even when nothing visible was
		// selected.
		RefreshStatus();
		PrepareSearchCollection();
		sQueryLast = "***";
		DoFilterRequest(force: false);
	}

	/// <summary>
	/// Why a song may not be removed/deleted: a bulk task is running, or its file
	/// is loaded on a player deck.
	/// Returns "" when the song is eligible.
	/// </summary>
	internal string RemoveRefusal(Song s)
	{
		// The bulk-task check comes first, so while a task runs every song is refused, whatever
		// its file.
		if (modTasks.BulkTaskBusy)
		{
			return "Not removed: a bulk task is running.";
		}
		// A song with no path can't be found on a deck, so it passes that check.
		string filePath = s.GetField("#" + ((int)FieldKeyValue.FullPath).ToString())?.ToString() ?? "";
		if (filePath != "" && LibraryHooks.IsFileLoadedInPlayer != null && LibraryHooks.IsFileLoadedInPlayer(filePath))
		{
			return "Not removed while loaded on a deck: " + Path.GetFileName(filePath);
		}
		return "";
	}

	/// <summary>
	/// Remove one track from the library (no file delete): confirm, guard,
	/// drop it from playlists, remove its grid row and refresh the UI.
	/// </summary>
	internal bool RemoveTrackFromLibrary(Song s, IWin32Window owner)
	{
		// Nothing is removed while the library is loading, or when the song has no library grid
		// row.
		if (s == null || library.Loading)
		{
			return false;
		}
		iGRow row = library.FindGridRowByID(s.ID);
		if (row == null)
		{
			return false;
		}
		string refusal = RemoveRefusal(s);
		if (refusal != "")
		{
			frmFancyMsgBox.ShowMsg(refusal, MsgBoxStyle.Exclamation, "AMPS");
			return false;
		}
		if (!ConfirmDeleteRows(1, row.Cells[KEY_Title].Text, false, owner))
		{
			return false;
		}
		// Checked again after the modal confirm, because a deck may have loaded the file or a bulk
		// task may have started while the dialog was open.
		refusal = RemoveRefusal(s);
		if (refusal != "")
		{
			frmFancyMsgBox.ShowMsg(refusal, MsgBoxStyle.Exclamation, "AMPS");
			return false;
		}
		// The row is looked up again for the same reason, since it may have been removed in the
		// meantime.
		row = library.FindGridRowByID(s.ID);
		if (row == null)
		{
			return false;
		}
		RemoveSongFromPlayList(s);
		s.Delete();
		// iVisibleRows counts only shown rows, so removing a filtered-out row leaves it unchanged.
		if (row.Visible)
		{
			iVisibleRows = checked(iVisibleRows - 1);
		}
		iGridLibrary.Rows.RemoveAt(row.Index);
		RefreshStatus();
		PrepareSearchCollection();
		sQueryLast = "***";
		DoFilterRequest(force: false);
		return true;
	}

	/// <summary>
	/// One removal for Remove/PurgeFile tasks (bulk or single): delete the
	/// song from the library, drop it from playlists and grid, optionally
	/// delete its file. No confirmation or per-track UI refresh — the caller
	/// confirms per batch and refreshes once at the end. Returns an error
	/// message, or "" on success.
	/// </summary>
	internal string RemoveTrackEntry(Song s, bool deleteFile)
	{
		if (s == null || library.Loading)
		{
			// A null song or a loading library returns "", which a caller reads as success.
			return "";
		}
		string refusal = RemoveRefusal(s);
		if (refusal != "")
		{
			return refusal;
		}
		// The path is read before the song is deleted and is used for the file step afterwards.
		string filePath = s.GetField("#" + ((int)FieldKeyValue.FullPath).ToString())?.ToString() ?? "";
		iGRow row = library.FindGridRowByID(s.ID);
		// The song is removed from the library even when it has no grid row.
		RemoveSongFromPlayList(s);
		s.Delete();
		if (row != null)
		{
			if (row.Visible)
			{
				iVisibleRows = checked(iVisibleRows - 1);
			}
			iGridLibrary.Rows.RemoveAt(row.Index);
		}
		// Without deleteFile, or without a path, the removal is already complete.
		if (!deleteFile || string.IsNullOrEmpty(filePath))
		{
			return "";
		}
		// As in DoDeleteRows, this song is already deleted, so a match is another track using the
		// same file.
		if (library.FindSongByKeyCaseIgnore("#" + ((int)FieldKeyValue.FullPath).ToString(), filePath) != null)
		{
			return filePath + ": used by another track, not deleted";
		}
		if (!File.Exists(filePath))
		{
			return filePath + ": file not found";
		}
		try
		{
			Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(filePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			AppState.Log(ex, AppState.LogLevels.Normal);
			// Failures are returned as "path: reason" strings for the caller to report, not shown
			// here.
			string result = filePath + ": " + ex.Message;
			ProjectData.ClearProjectError();
			return result;
		}
		return "";
	}

	/// <summary>
	/// Refresh the status bar and search collection after a batch of
	/// removals (RemoveTrackEntry calls don't refresh per track).
	/// </summary>
	internal void AfterTracksRemoved()
	{
		RefreshStatus();
		PrepareSearchCollection();
		sQueryLast = "***";
		DoFilterRequest(force: false);
	}

	/// <summary>
	/// Moves CurRow to the first visible row at or after the given index, or else the nearest
	/// visible row before it, or clears it. For example, with 8 rows left and row = 8 after a tail
	/// removal, the forward loop finds nothing and the backward search starts at 7.
	/// </summary>
	private void FocusOnNearestRow(int row)
	{
		int index = row;
		while (index < iGridLibrary.Rows.Count)
		{
			if (iGridLibrary.Rows[index].Visible)
			{
				iGridLibrary.CurRow = iGridLibrary.Rows[index];
				return;
			}

			index = checked(index + 1);
		}
		// Min keeps the backward starting point inside the grid when rows were removed from the
		// end.
		index = Math.Min(row, checked(iGridLibrary.Rows.Count - 1));
		while (index >= 0)
		{
			if (iGridLibrary.Rows[index].Visible)
			{
				iGridLibrary.CurRow = iGridLibrary.Rows[index];
				return;
			}

			index = checked(index - 1);
		}
		iGridLibrary.CurRow = null;
	}

	private void mnuEditDelete_Click(object sender, EventArgs e)
	{
		// Ignored while loading or during a bulk task, and acts only in utility mode. It removes
		// tracks from the library without deleting their files.
		if (library.Loading || modTasks.BulkTaskBusy)
		{
			return;
		}
		if (!modCommon.bUtilityMode)
		{
			return;
		}

		DoDeleteRows(PurgeFile: false);
	}

	/// <summary>
	/// Switches the app into Player mode.
	/// </summary>
	private void DoSetModePlayer()
	{
		// Logs the elapsed milliseconds for panel loading and for the display-mode change
		// separately, then the total.
		Stopwatch stopwatch = Stopwatch.StartNew();
		long phaseStart = 0L;
		Application.UseWaitCursor = true;
		Cursor.Current = Cursors.WaitCursor;
		// Update repaints the form so the wait cursor shows before the blocking work starts.
		Update();
		myDisplayMode = 1;
		PanelsLoad();
		AppState.Log("TRANSITION TM->Player PanelsLoad=" + checked(stopwatch.ElapsedMilliseconds - phaseStart).ToString() + "ms", AppState.LogLevels.Timing);
		phaseStart = stopwatch.ElapsedMilliseconds;
		DoSetDisplayMode(myDisplayMode, false);
		AppState.Log("TRANSITION TM->Player DoSetDisplayMode=" + checked(stopwatch.ElapsedMilliseconds - phaseStart).ToString() + "ms", AppState.LogLevels.Timing);
		Application.UseWaitCursor = false;
		Cursor.Current = Cursors.Default;
		stopwatch.Stop();
		AppState.Log("TRANSITION TrackManager->Player duration=" + stopwatch.ElapsedMilliseconds.ToString() + "ms", AppState.LogLevels.Timing);
	}

	private void DoSetModeUtility()
	{
		Stopwatch stopwatch = Stopwatch.StartNew();
		Application.UseWaitCursor = true;
		Cursor.Current = Cursors.WaitCursor;
		Update();
		// The current dock layout is saved into memoryStreamPro before player mode is left.
		memoryStreamPro = new MemoryStream();
		DockManager.SaveAsBinary(memoryStreamPro);
		myDisplayMode = 0;
		DoSetDisplayMode(myDisplayMode, false);
		// DoRowDisplay is queued with BeginInvoke, so it runs after this handler returns and the
		// mode switch is finished.
		BeginInvoke((System.Action)delegate
		{
			DoRowDisplay();
		});
		Application.UseWaitCursor = false;
		Cursor.Current = Cursors.Default;
		stopwatch.Stop();
		AppState.Log("TRANSITION Player->TrackManager duration=" + stopwatch.ElapsedMilliseconds.ToString() + "ms", AppState.LogLevels.Timing);
	}

	private void mnuPlayer_Click(object sender, EventArgs e)
	{
		DoSetModePlayer();
	}

	private void mnuUtility_Click(object sender, EventArgs e)
	{
		DoSetModeUtility();
	}

	/// <summary>
	/// Applies the six stored font settings, then the row colors. Custom colors from settings take
	/// priority; otherwise even and odd colors are read from the skin's library background images.
	/// </summary>
	private void DoPrepareFonts()
	{
		ProcessFont1();
		ProcessFont2();
		ProcessFont3();
		ProcessFont4();
		ProcessFont5();
		ProcessFont6();
		ApplyFxFonts();
		if (AMPS4.Properties.Settings.Default.bCustomRowColor)
		{
			b2ColorRows = true;
			iGridLibrary.BackColorOddRows = AMPS4.Properties.Settings.Default.RowColor1;
			iGridLibrary.BackColorEvenRows = AMPS4.Properties.Settings.Default.RowColor2;
			return;
		}

		// Without a stored skin name, the base skins folder is used.
		string skinFolder = @"C:\AMPS\custom\4800\skins\";
		string skinName = modReg.ReadSetting("Options", "Skin", "");
		if (skinName.Length > 0)
		{
			skinFolder = @"C:\AMPS\custom\4800\skins\" + skinName;
		}
		Color evenColor = modTasks.DoGetColorFromFile(skinFolder + "\\libraryeven_back.png");
		Color oddColor = modTasks.DoGetColorFromFile(skinFolder + "\\libraryodd_back.png");
		b2ColorRows = true;
		iGridLibrary.BackColorOddRows = oddColor;
		iGridLibrary.BackColorEvenRows = evenColor;
	}

	/// <summary>
	/// Font 1 is shared by the library, both playlists and all three history grids. A font that
	/// can't be created falls back to the default config font at 9 points regular.
	/// </summary>
	private void ProcessFont1()
	{
		string fontName = modReg.ReadSetting("Fonts", "Font1Name", modTasks.GetDefaultConfigFont());
		int fontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font1Size", "9"));
		bool bold = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font1Bold", "False"));
		FontStyle style = FontStyle.Regular;
		if (bold)
		{
			style = FontStyle.Bold;
		}
		Font font;
		try
		{
			font = new Font(fontName, fontSize, style);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
			font = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
		}
		// FixGridFont runs after every grid's font assignment.
		iGridLibrary.Font = font;
		modTasks.FixGridFont(iGridLibrary);
		iGridPlayList1.Font = font;
		modTasks.FixGridFont(iGridPlayList1);
		iGridHistoryList1.Font = font;
		modTasks.FixGridFont(iGridHistoryList1);
		iGridPlayList2.Font = font;
		modTasks.FixGridFont(iGridPlayList2);
		iGridHistoryList2.Font = font;
		modTasks.FixGridFont(iGridHistoryList2);
		iGridHistoryAll.Font = font;
		modTasks.FixGridFont(iGridHistoryAll);
	}

	private void ProcessFont2()
	{
		string fontName = modReg.ReadSetting("Fonts", "Font2Name", modTasks.GetDefaultConfigFont());
		int fontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font2Size", "9"));
		FontStyle style = FontStyle.Regular;
		Font font;
		try
		{
			font = new Font(fontName, fontSize, style);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
			font = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
		}
		uTabsTop.Font = font;
		uTabsBtm.Font = font;
		// After the new font, tab widths are recomputed; the top panel is then set to the header
		// height minus 3, and the bottom strip to the header height.
		UpdateTabWidths(uTabsTop);
		UpdateTabWidths(uTabsBtm);
		panelTabsTop.Height = checked(uTabsTop.Height - uTabsTop.TabPageSize.Height - 3);
		uTabsBtm.Height = checked(uTabsTop.Height - uTabsTop.TabPageSize.Height);
	}

	private void ProcessFont3()
	{
		string fontName = modReg.ReadSetting("Fonts", "Font3Name", modTasks.GetDefaultConfigFont());
		int fontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font3Size", "8"));
		bool bold = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font3Bold", "False"));
		FontStyle style = FontStyle.Regular;
		if (bold)
		{
			style = FontStyle.Bold;
		}
		Font font;
		try
		{
			font = new Font(fontName, fontSize, style);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
			font = new Font(modTasks.GetDefaultConfigFont(), 8f, FontStyle.Regular);
		}
		SetCategoryFonts(font);
		// CatStyle is read as a number, rounded to an int, and turned into button styles.
		SetCategoryStyles(modSkins.StyleButtons(checked((int)Math.Round(Conversion.Val(modReg.ReadSetting("Display", "CatStyle", "1"))))));
		// MatrixResize runs only once the library grid exists and is at least 20 pixels wide.
		if (iGridLibrary != null && iGridLibrary.Width >= 20)
		{
			MatrixResize();
		}
	}

	private void ProcessFont4()
	{
		string fontName = modReg.ReadSetting("Fonts", "Font4Name", modTasks.GetDefaultConfigFont());
		int fontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font4Size", "9"));
		bool bold = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font4Bold", "False"));
		FontStyle style = FontStyle.Regular;
		if (bold)
		{
			style = FontStyle.Bold;
		}
		Font font;
		try
		{
			font = new Font(fontName, fontSize, style);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
			font = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
		}
		// Font 4 covers the fields grid and the request list.
		IGridFields.Font = font;
		iGridRequestList1.Font = font;
		modTasks.FixGridFont(iGridRequestList1);
	}

	private void ProcessFont5()
	{
		string fontName = modReg.ReadSetting("Fonts", "Font5Name", modTasks.GetDefaultConfigFont());
		int fontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font5Size", "9"));
		FontStyle style = FontStyle.Regular;
		Font font;
		try
		{
			font = new Font(fontName, fontSize, style);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
			font = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
		}
		ugBox1.Font = font;
		ugBox2.Font = font;
		ugBox3.Font = font;
	}

	/// <summary>
	/// Font 6 is for lblTime, defaulting to 18 points bold; its fallback stays bold as well.
	/// </summary>
	private void ProcessFont6()
	{
		string fontName = modReg.ReadSetting("Fonts", "Font6Name", modTasks.GetDefaultConfigFont());
		int fontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font6Size", "18"));
		bool bold = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font6Bold", "True"));
		FontStyle style = FontStyle.Regular;
		if (bold)
		{
			style = FontStyle.Bold;
		}
		Font font;
		try
		{
			font = new Font(fontName, fontSize, style);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
			font = new Font(modTasks.GetDefaultConfigFont(), 18f, FontStyle.Bold);
		}
		lblTime.Font = font;
	}

	private void iGridLive_RequestEdit(object sender, iGRequestEditEventArgs e)
	{
		// Every edit request on this grid is cancelled, so it can't be edited in place.
		e.DoDefault = false;
	}

	/// <summary>
	/// Outside utility mode only column "#9" can be edited, and only while bShowLock is off. In
	/// utility mode, an edit started by typing a character is cancelled. Other edits proceed, and
	/// fields with AutoComplete (other than IsAmpsUrl) get a simple drop-down of the field's
	/// AutoCompleteList.
	/// </summary>
	private void iGridLibrary_RequestEdit(object sender, iGRequestEditEventArgs e)
	{
		if (!modCommon.bUtilityMode)
		{
			if (e.ColIndex == iGridLibrary.Cols["#9"].Index)
			{
				if (modCommon.bShowLock)
				{
					e.DoDefault = false;
					return;
				}

				e.DoDefault = true;
			}
			else
			{
				e.DoDefault = false;
			}
			return;
		}
		// KeyChar 0 means the edit wasn't triggered by a typed character.
		if (e.KeyChar == 0)
		{
			e.DoDefault = true;
		}
		else
		{
			e.DoDefault = false;
			return;
		}
		Field field = Field.GetByKeyValue(iGridLibrary.Cols[e.ColIndex].Key);
		if (field != null && Conversions.ToBoolean(field.GetColumn("AutoComplete")) & (field.Key != FieldKeyValue.IsAmpsUrl))
		{
			// Layout and updates are suspended while the column's cell style is switched to the
			// drop-down.
			iGridLibrary.BeginUpdate();
			iGridLibrary.SuspendLayout();
			iGridLibrary.Cols[e.ColIndex].CellStyle.DropDownControl = field.AutoCompleteList;
			iGridLibrary.Cols[e.ColIndex].CellStyle.TypeFlags = iGCellTypeFlags.SimpleDropDown;
			iGridLibrary.ResumeLayout();
			iGridLibrary.EndUpdate();
		}
	}

	private void btnBack_Click(object sender, EventArgs e)
	{
		DoBackBtn(1);
	}

	private void btnBack2_Click(object sender, EventArgs e)
	{
		DoBackBtn(2);
	}

	/// <summary>
	/// Restarts the deck's current song when it is playing or paused; otherwise it steps back as a
	/// manual skip. In that branch the state is neither Playing nor Paused, so DoNext's second
	/// argument is false.
	/// </summary>
	public void DoBackBtn(int index)
	{
		FocusGrid();
		if (Publics.SongPlaying[index].State == SongPlayState.Playing || Publics.SongPlaying[index].State == SongPlayState.Paused)
		{
			DoRePlay(index);
		}
		else
		{
			DoNext(index, Publics.SongPlaying[index].State == SongPlayState.Playing, AdvanceEnum.Back, ManualSkip: true);
		}
	}

	private void btnPlay_Click(object sender, EventArgs e)
	{
		FocusGrid();
		DoPlaySong(1);
	}

	private void btnPlay2_Click(object sender, EventArgs e)
	{
		FocusGrid();
		DoPlaySong(2);
	}
}
