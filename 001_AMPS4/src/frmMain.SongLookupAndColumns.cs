/*
 * Builds and maintains lookup dictionaries over the Song objects held in the library grid's hidden
 * SongObj column, and sets up the library and other grids' columns, colors and selection look.
 * BuildFullPathCache rebuilds the full-path, song-ID and DK/VK key dictionaries plus the file-name
 * buckets from every grid row. AddToLookupCaches later adds single songs with row index -1, and
 * FindSongByFileNameAndTitle reads the file-name buckets back. PrepareLibraryCols recreates the
 * column set and clears the field caches, while PrepareLibraryVisuals, DoSetHighlight and
 * ColorizeRow apply registry-driven styling. PrepareSearchCollection and AfterDropCleanup reset
 * the per-row shown flags before filtering again.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4;

public partial class frmMain : Form
{
	/// <summary>
	/// Returns the first song in the file-name bucket whose own trimmed FileName matches, and whose
	/// Title equals name or whose TitleHebrew equals nameHebrew, ignoring case. Title is tested
	/// before TitleHebrew for each entry. Returns null when the file name is empty, both titles are
	/// empty, no bucket exists or nothing matches.
	/// </summary>
	internal Song? FindSongByFileNameAndTitle(string fileName, string? name, string? nameHebrew)
	{
		// Null inputs become "" and are trimmed, so whitespace-only arguments count as empty in
		// the checks below.
		fileName = (fileName ?? "").Trim();
		name = (name ?? "").Trim();
		nameHebrew = (nameHebrew ?? "").Trim();

		// O(1) lookup by FileName
		List<LibraryCacheEntry>? bucket = null;
		// A file name alone never matches: at least one non-empty title is required before the
		// bucket is even fetched.
		if (fileName.Length != 0 && (Operators.CompareString(name, "", false) != 0 || Operators.CompareString(nameHebrew, "", false) != 0) &&
		    dictFileNames.TryGetValue(fileName, out bucket))
		{
			// Enumerating a copy keeps the loop working even if the bucket list changes while
			// entries are being resolved.
			foreach (LibraryCacheEntry entry in bucket.ToArray())
			{
				Song? s = null;
				try
				{
					// A failing resolve is swallowed; s stays null and the entry is skipped.
					s = ResolveCacheEntry(entry);
				}
				catch
				{
				}
				// The resolved song's own FileName must still equal the key. Example: fileName "
				// a.mp3 ", name "", nameHebrew "X" gives a hit only for a song whose file name is
				// "A.MP3" and whose TitleHebrew trims to "x".
				if (s is not null
					&& string.Equals(Convert.ToString(s.GetField(FieldKeyValue.FileName))?.Trim(), fileName, StringComparison.OrdinalIgnoreCase))
				{
					if (Operators.CompareString(name, "", false) != 0
						&& string.Equals(Convert.ToString(s.GetField(FieldKeyValue.Title))?.Trim(), name, StringComparison.OrdinalIgnoreCase))
					{
						return s;
					}
					if (Operators.CompareString(nameHebrew, "", false) != 0
						&& string.Equals(Convert.ToString(s.GetField(FieldKeyValue.TitleHebrew))?.Trim(), nameHebrew, StringComparison.OrdinalIgnoreCase))
					{
						return s;
					}
				}
			}
		}


		return null;
	}

	/// <summary>
	/// Picks the key by which dictionary instance is passed: the trimmed FullPath, the
	/// DancebookSongID as is, or "DK_VK". Returns null for a missing or DBNull path, for any other
	/// dictionary, and when either ID is zero or negative.
	/// </summary>
	private string? CacheKeyOf(Dictionary<string, LibraryCacheEntry> dict, Song s)
	{
		if (ReferenceEquals(dict, dictFullPaths))
		{
			object fp = s.GetField(FieldKeyValue.FullPath);
			if (fp == null || fp is DBNull) return null;
			return fp.ToString()!.Trim();
		}
		if (ReferenceEquals(dict, dictDancebookSongIDs))
		{
			return s.DancebookSongID;
		}
		if (ReferenceEquals(dict, dictDancebookKeys))
		{
			// Example: ID_DK 12 and ID_VK 34 give "12_34"; ID_DK 12 and ID_VK 0 give null, so no
			// entry is made.
			if (s.ID_DK <= 0L || s.ID_VK <= 0L) return null;
			return s.ID_DK + "_" + s.ID_VK;
		}
		return null;
	}

	/// <summary>
	/// Adds one song to the three keyed dictionaries and the file-name cache with row index -1. An
	/// existing key is kept, with no newer-record check as in BuildFullPathCache. Null or empty
	/// keys are skipped, and any exception is logged as an error instead of being thrown.
	/// </summary>
	private void AddToLookupCaches(Song s)
	{
		// The cast to object makes this a plain reference check that bypasses any == operator
		// defined on Song.
		if ((object)s == null) return;
		try
		{
			// row index unknown for appended records
			foreach (var pair in new[] { dictFullPaths, dictDancebookSongIDs, dictDancebookKeys })
			{
				var key = CacheKeyOf(pair, s);
				if (!string.IsNullOrEmpty(key) && !pair.ContainsKey(key))
					pair.Add(key, new LibraryCacheEntry(s, -1));
			}
			AddToFileNameCache(s, -1);
		}
		catch (Exception ex)
		{
			AppState.Log(ex, AppState.LogLevels.Error);
		}
	}

	/// <summary>
	/// Clears all four dictionaries and rescans every grid row, storing each song with its row
	/// index. Rows with no cells or no SongObj value are skipped. On a repeated key, the record
	/// with the later DateTimeRecord wins; on a tie, or when dates are missing or unparseable, the
	/// row seen first stays.
	/// </summary>
	private void BuildFullPathCache()
	{
		dictFullPaths.Clear();
		dictDancebookSongIDs.Clear();
		dictDancebookKeys.Clear();
		dictFileNames.Clear();
		// The loop is checked against overflow, and the extra bound test below re-reads Rows.Count
		// on each pass.
		for (int i = 0; i < iGridLibrary.Rows.Count; i = checked(i + 1))
		{
			if (i >= iGridLibrary.Rows.Count)
				break;
			try
			{
				iGRow row = iGridLibrary.Rows[i];
				if (row.Cells.Count > 0 && (object)row.Cells["SongObj"].Value != null)
				{
					Song song = (Song)(object)row.Cells["SongObj"].Value;
					AddToFileNameCache(song, i);

					// FullPath (key 5)
					object fpVal = song.GetField(FieldKeyValue.FullPath);
					// The trimmed full path is the key; the first row seen for a path is added
					// directly.
					if (fpVal != null)
					{
						string fp = fpVal.ToString().Trim();
						if (!dictFullPaths.ContainsKey(fp))
						{
							dictFullPaths.Add(fp, new LibraryCacheEntry(song, i));
						}
						else
						{
							// Failed parses leave MinValue in place, because TryParse outputs
							// default(DateTime). Example: existing record 2020-01-01 and new
							// record 2021-05-05 replace the entry; a new record with no date stays
							// at MinValue and never replaces anything.
							Song existing = dictFullPaths[fp].Song;
							DateTime newDT = DateTime.MinValue;
							DateTime oldDT = DateTime.MinValue;
							object newDTObj = song.GetField(FieldKeyValue.DateTimeRecord);
							// DBNull values are excluded by type name so that database nulls are
							// not parsed.
							if (newDTObj != null && newDTObj.GetType().Name != "DBNull")
								DateTime.TryParse(newDTObj.ToString(), out newDT);
							object oldDTObj = existing.GetField(FieldKeyValue.DateTimeRecord);
							if (oldDTObj != null && oldDTObj.GetType().Name != "DBNull")
								DateTime.TryParse(oldDTObj.ToString(), out oldDT);
							if (newDT > oldDT)
								dictFullPaths[fp] = new LibraryCacheEntry(song, i);
						}
					}

					// DancebookSongID
					string dbid = song.DancebookSongID;
					// Null or empty IDs are not indexed.
					if (!string.IsNullOrEmpty(dbid))
					{
						if (!dictDancebookSongIDs.ContainsKey(dbid))
						{
							dictDancebookSongIDs.Add(dbid, new LibraryCacheEntry(song, i));
						}
						else
						{
							// Same newer-record rule as for full paths.
							Song existing = dictDancebookSongIDs[dbid].Song;
							DateTime newDT = DateTime.MinValue;
							DateTime oldDT = DateTime.MinValue;
							object newDTObj = song.GetField(FieldKeyValue.DateTimeRecord);
							if (newDTObj != null && newDTObj.GetType().Name != "DBNull")
								DateTime.TryParse(newDTObj.ToString(), out newDT);
							object oldDTObj = existing.GetField(FieldKeyValue.DateTimeRecord);
							if (oldDTObj != null && oldDTObj.GetType().Name != "DBNull")
								DateTime.TryParse(oldDTObj.ToString(), out oldDT);
							if (newDT > oldDT)
								dictDancebookSongIDs[dbid] = new LibraryCacheEntry(song, i);
						}
					}

					// DancebookKey (DKEY_VKEY), the newest record wins
					if (song.ID_DK > 0L && song.ID_VK > 0L)
					{
						// The key uses the same "DK_VK" form as CacheKeyOf, so the builder and
						// later additions agree on keys.
						string dbkey = song.ID_DK + "_" + song.ID_VK;
						if (!dictDancebookKeys.ContainsKey(dbkey))
						{
							dictDancebookKeys.Add(dbkey, new LibraryCacheEntry(song, i));
						}
						else
						{
							// Same newer-record rule as for full paths.
							Song existing = dictDancebookKeys[dbkey].Song;
							DateTime newDT = DateTime.MinValue;
							DateTime oldDT = DateTime.MinValue;
							object newDTObj = song.GetField(FieldKeyValue.DateTimeRecord);
							if (newDTObj != null && newDTObj.GetType().Name != "DBNull")
								DateTime.TryParse(newDTObj.ToString(), out newDT);
							object oldDTObj = existing.GetField(FieldKeyValue.DateTimeRecord);
							if (oldDTObj != null && oldDTObj.GetType().Name != "DBNull")
								DateTime.TryParse(oldDTObj.ToString(), out oldDT);
							if (newDT > oldDT)
								dictDancebookKeys[dbkey] = new LibraryCacheEntry(song, i);
						}
					}
				}
			}
			catch (Exception ex)
			{
				// A failing row is cleared and skipped, so one bad row does not stop the rebuild.
				// Its file-name entry may already be in place, because that is added first.
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}


	}

	/// <summary>
	/// The shown flags are resized to the current row count before sQueryLast is set to "***" and
	/// the filter is run again.
	/// </summary>
	public void AfterDropCleanup()
	{
		PrepareSearchCollection();
		sQueryLast = "***";
		DoFilterRequest(false);
	}

	/// <summary>
	/// Marks every row as shown and starts tmrRequests at 100 ms. bShown gets iTotalRows + 1 slots,
	/// indexes 0 to iTotalRows; for example, 250 rows give 251 true flags.
	/// </summary>
	private void PrepareSearchCollection()
	{
		iTotalRows = iGridLibrary.Rows.Count;
		iVisibleRows = iTotalRows;
		bShown = new bool[checked(iTotalRows + 1)];
		int lastIndex = iTotalRows;
		for (int i = 0; i <= lastIndex; i = checked(i + 1))
		{
			bShown[i] = true;
		}
		tmrRequests.Interval = 100;
		tmrRequests.Enabled = true;
	}

	/// <summary>
	/// Colors only when both title columns exist, and always colors both title cells the same way
	/// based on s.Color. Any color value not listed returns without touching the cells, so earlier
	/// colors stay.
	/// </summary>
	public void ColorizeRow(iGRow row, Song s)
	{
		// The non-short-circuit | still only compares references, so evaluating both sides is
		// harmless.
		if (((object)row == null) | ((object)s == null))
		{
			return;
		}
		if (row.Grid.Cols.KeyExists(KEY_Title) & row.Grid.Cols.KeyExists(KEY_TitleHEB))
		{
			iGCell titleCell = row.Cells[KEY_Title];
			iGCell titleHebrewCell = row.Cells[KEY_TitleHEB];
			switch (s.Color)
			{
				default:
					return;
				case CellColor.FavoritesList:
					titleCell.ForeColor = Color.White;
					titleCell.BackColor = Color.Red;
					titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					titleHebrewCell.ForeColor = Color.White;
					titleHebrewCell.BackColor = Color.Red;
					titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					return;
				case CellColor.CurrentSet:
					titleCell.ForeColor = Publics.cMarkBlue;
					titleCell.BackColor = Publics.cMarkHighlight;
					titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					titleHebrewCell.ForeColor = Publics.cMarkBlue;
					titleHebrewCell.BackColor = Publics.cMarkHighlight;
					titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					return;
				case CellColor.ToDoList:
					titleCell.ForeColor = Publics.cMarkPurple;
					titleCell.BackColor = Publics.cMarkHighlight;
					titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					titleHebrewCell.ForeColor = Publics.cMarkPurple;
					titleHebrewCell.BackColor = Publics.cMarkHighlight;
					titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					return;
				// In decay the text is red; the background is the grid default in two-color mode,
				// otherwise the library label's background.
				case CellColor.InDecay:
					if (b2ColorRows)
					{
						titleCell.ForeColor = Publics.cMarkRed;
						titleCell.BackColor = default(Color);
						titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
						titleHebrewCell.ForeColor = Publics.cMarkRed;
						titleHebrewCell.BackColor = default(Color);
						titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					}
					else
					{
						titleCell.ForeColor = Publics.cMarkRed;
						titleCell.BackColor = lblLibraryText.BackColor;
						titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
						titleHebrewCell.ForeColor = Publics.cMarkRed;
						titleHebrewCell.BackColor = lblLibraryText.BackColor;
						titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					}
					return;
				// Break, rather than return, sends this case to the reset block below.
				case CellColor.NonCommercialOK:
					break;
			}
			// Two-color mode resets to empty colors so the grid's own row colors show; otherwise
			// the cells copy the library label's colors.
			if (b2ColorRows)
			{
				titleCell.ForeColor = default(Color);
				titleCell.BackColor = default(Color);
				titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
				titleHebrewCell.ForeColor = default(Color);
				titleHebrewCell.BackColor = default(Color);
				titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
			}
			else
			{
				titleCell.ForeColor = lblLibraryText.ForeColor;
				titleCell.BackColor = lblLibraryText.BackColor;
				titleCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
				titleHebrewCell.ForeColor = lblLibraryText.ForeColor;
				titleHebrewCell.BackColor = lblLibraryText.BackColor;
				titleHebrewCell.CustomDrawFlags = iGCustomDrawFlags.Foreground;
			}
		}
	}

	/// <summary>
	/// Reads Options/Highlight, default "1", into the shared flag and applies it to each grid. Most
	/// grids go through a local and are written back afterwards; iGridDateList is passed by ref
	/// directly.
	/// </summary>
	private void DoSetHighlight()
	{
		modCommon.bUseAMPSHighlight = Conversions.ToBoolean(modReg.ReadSetting("Options", "Highlight", "1"));
		iGrid libraryGrid = iGridLibrary;
		DoApplyHighlight(ref libraryGrid, modCommon.bUseAMPSHighlight);
		iGridLibrary = libraryGrid;
		iGrid playList1Grid = iGridPlayList1;
		DoApplyHighlight(ref playList1Grid, modCommon.bUseAMPSHighlight);
		iGridPlayList1 = playList1Grid;
		iGrid playList2Grid = iGridPlayList2;
		DoApplyHighlight(ref playList2Grid, modCommon.bUseAMPSHighlight);
		iGridPlayList2 = playList2Grid;
		iGrid requestList1Grid = iGridRequestList1;
		DoApplyHighlight(ref requestList1Grid, modCommon.bUseAMPSHighlight);
		iGridRequestList1 = requestList1Grid;
		iGrid historyAllGrid = iGridHistoryAll;
		DoApplyHighlight(ref historyAllGrid, modCommon.bUseAMPSHighlight);
		iGridHistoryAll = historyAllGrid;
		iGrid historyList1Grid = iGridHistoryList1;
		DoApplyHighlight(ref historyList1Grid, modCommon.bUseAMPSHighlight);
		iGridHistoryList1 = historyList1Grid;
		iGrid historyList2Grid = iGridHistoryList2;
		DoApplyHighlight(ref historyList2Grid, modCommon.bUseAMPSHighlight);
		iGridHistoryList2 = historyList2Grid;
		DoApplyHighlight(ref iGridDateList, modCommon.bUseAMPSHighlight);
	}

	/// <summary>
	/// With CustomColor, the selected-row background is the system highlight at alpha 100, and at
	/// alpha 40 when the grid lacks focus. Otherwise the background is the plain highlight and the
	/// unfocused background is Empty. All selection fore colors are reset to Empty.
	/// </summary>
	internal void DoApplyHighlight(ref iGrid iGridTarget, bool CustomColor)
	{
		Color color = SystemColors.Highlight;
		Color selRowsBackColorNoFocus = Color.Empty;
		if (CustomColor)
		{
			color = Color.FromArgb(100, color.R, color.G, color.B);
			// The RGB values come from the already-faded color, but they are unchanged, so only
			// the alpha differs.
			selRowsBackColorNoFocus = Color.FromArgb(40, color.R, color.G, color.B);
		}
		iGridTarget.SelRowsBackColor = color;
		iGridTarget.SelRowsForeColor = Color.Empty;
		iGridTarget.SelRowsBackColorNoFocus = selRowsBackColorNoFocus;
		iGridTarget.SelRowsForeColorNoFocus = Color.Empty;
		iGridTarget.SelCellsForeColor = Color.Empty;
		iGridTarget.SelCellsForeColorNoFocus = Color.Empty;
	}

	/// <summary>
	/// The live grid takes the history grid's font and shows three frozen columns, single read-only
	/// selection and resizable columns.
	/// </summary>
	private void PrepareLiveVisuals()
	{
		iGridLive.Font = iGridHistoryAll.Font;
		modTasks.FixGridFont(iGridLive);
		iGridLive.FrozenArea.ColCount = 3;
		iGrid liveGrid = iGridLive;
		liveGrid.RenderStyle = iGRenderStyle.Office2007;
		liveGrid.SelectionMode = iGSelectionMode.One;
		liveGrid.ReadOnly = true;
		liveGrid.DefaultCol.AllowSizing = true;
	}

	/// <summary>
	/// Applies registry options inside one BeginUpdate/EndUpdate pair: button style from
	/// RaisedButtons, selection modes, play-list mode and FlagColors.
	/// </summary>
	private void PrepareLibraryVisuals()
	{
		iGridLibrary.BeginUpdate();
		iGridLibrary.RenderStyle = iGRenderStyle.Office2007;
		iGridLibrary.FrozenArea.ColCount = 2;
		DoSetHighlight();
		if (Conversions.ToBoolean(modReg.ReadSetting("Options", "RaisedButtons", "0")))
		{
			cmdTrash1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
			cmdAddStop1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
			cmdPlayMedia.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
			cmdTrash2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
			cmdAddStop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
		}
		else
		{
			cmdTrash1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			cmdAddStop1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			cmdPlayMedia.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			cmdTrash2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			cmdAddStop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
		}
		modCommon.bUseMultiSelect = true;
		if (modCommon.bUseMultiSelect)
		{
			iGridLibrary.SelectionMode = iGSelectionMode.MultiExtended;
			iGridPlayList1.SelectionMode = iGSelectionMode.MultiExtended;
			iGridPlayList2.SelectionMode = iGSelectionMode.MultiExtended;
			iGridHistoryList1.SelectionMode = iGSelectionMode.MultiExtended;
			iGridHistoryList2.SelectionMode = iGSelectionMode.MultiExtended;
			iGridHistoryAll.SelectionMode = iGSelectionMode.MultiExtended;
			iGridRequestList1.SelectionMode = iGSelectionMode.MultiExtended;
		}
		else
		{
			iGridLibrary.SelectionMode = iGSelectionMode.One;
			iGridPlayList1.SelectionMode = iGSelectionMode.One;
			iGridPlayList2.SelectionMode = iGSelectionMode.One;
			iGridHistoryList1.SelectionMode = iGSelectionMode.One;
			iGridHistoryList2.SelectionMode = iGSelectionMode.One;
			iGridHistoryAll.SelectionMode = iGSelectionMode.One;
			iGridRequestList1.SelectionMode = iGSelectionMode.One;
		}
		// The comparison is exact and case-sensitive; a value other than the four names leaves
		// sPlayListMode unchanged.
		string playListMode = modReg.ReadSetting("Options", "PlayListMode", "Destructive") ?? "";
		if (!(playListMode == "Destructive"))
		{
			if (!(playListMode == "Sequential"))
			{
				if (!(playListMode == "Looping"))
				{
					if (playListMode == "Shuffle")
					{
						modCommon.sPlayListMode = PlayListModeEnum.Shuffle;
					}
				}
				else
				{
					modCommon.sPlayListMode = PlayListModeEnum.Looping;
				}
			}
			else
			{
				modCommon.sPlayListMode = PlayListModeEnum.Sequential;
			}
		}
		else
		{
			modCommon.sPlayListMode = PlayListModeEnum.Destructive;
		}
		modCommon.bUseFlagBackColor = Conversions.ToBoolean(modReg.ReadSetting("Options", "FlagColors", "0"));
		iGridLibrary.EndUpdate();
	}

	/// <summary>
	/// Rebuilds every library column from scratch, so the fast-column flag and the field and
	/// song-type caches are reset first. It adds the hidden SongObj, IdDk and IdVk columns, then a
	/// fixed 5-pixel Color column, then one hidden column per library field. It finishes by making
	/// sure the #43 column exists.
	/// </summary>
	private void PrepareLibraryCols()
	{
		_fastColsBuilt = false;
		_fieldCache.Clear();
		_songTypeCache.Clear();
		this.iGridLibrary.BeginUpdate();
		this.iGridLibrary.SuspendLayout();

		// This local shadows the field but refers to the same grid, which is why some lines below
		// use this.iGridLibrary and others do not.
		iGrid iGridLibrary = this.iGridLibrary;
		// Temporary columns and rows exist while the preferred row height is measured, and then
		// everything is cleared.
		iGridLibrary.Cols.AddRange(2);
		iGridLibrary.Rows.AddRange(2);
		iGridLibrary.DefaultRow.Height = this.iGridLibrary.GetPreferredRowHeight(true, true);
		iGridLibrary.Rows.Clear();
		iGridLibrary.Cols.Clear();
		iGridLibrary.DefaultCol.CellStyle = new iGCellStyle();
		iGridLibrary.DefaultCol.ColHdrStyle = new iGColHdrStyle();

		// SongObj holds the Song objects that BuildFullPathCache and the lookups read; it is
		// hidden and excluded from selection.
		iGCol songObjCol = iGridLibrary.Cols.Add("SongObj", "SongObj");
		songObjCol.Visible = false;
		songObjCol.IncludeInSelect = false;

		iGCol idDkCol = iGridLibrary.Cols.Add("IdDk", "IdDk");
		idDkCol.Visible = false;
		idDkCol.IncludeInSelect = false;

		iGCol idVkCol = iGridLibrary.Cols.Add("IdVk", "IdVk");
		idVkCol.Visible = false;
		idVkCol.IncludeInSelect = false;

		iGCol colorCol = this.iGridLibrary.Cols.Add();
		colorCol.Key = "Color";
		colorCol.Text = "";
		colorCol.AllowSizing = false;
		colorCol.AllowMoving = false;
		colorCol.SortType = iGSortType.ByText;
		colorCol.Width = 5;
		colorCol.IncludeInSelect = false;

		// Each field column starts hidden; only the keys handled in the switch below are shown by
		// default.
		Collection libraryFields = Field.GetLibraryFields(false);
		foreach (Field libField in libraryFields)
		{
			iGCol fieldCol = this.iGridLibrary.Cols.Add();
			fieldCol.Key = libField.KeyValue;
			// In Hebrew display, AltLangName is used unless it is blank or the field's Language is
			// already HEB, in which case Name is used.
			if (libField.Key == FieldKeyValue.SongTypeHebrew)
			{
				fieldCol.Text = "סוג";
			}
			else if (AppState.sDisplayLanguage == "HEB")
			{
				string text = libField.GetColumn("AltLangName").ToString();
				if (string.IsNullOrWhiteSpace(text) | (libField.GetColumn("Language").ToString() == "HEB"))
				{
					text = libField.GetColumn("Name").ToString();
				}
				fieldCol.Text = text;
			}
			else
			{
				fieldCol.Text = libField.GetColumn("Name").ToString();
			}
			// A header that is exactly "TypeHebrew" is replaced by the Hebrew label.
			if (Operators.CompareString(Conversions.ToString(fieldCol.Text), "TypeHebrew", false) == 0)
			{
				fieldCol.Text = "סוג";
			}
			fieldCol.Visible = false;
			if (Operators.CompareString(Conversions.ToString(fieldCol.Text), "IMPORT_KEY", false) == 0)
			{
				fieldCol.SortType = iGSortType.ByValue;
			}

			// A LibraryWidth of zero or less keeps the grid's default width.
			int width = Conversions.ToInteger(libField.GetColumn("LibraryWidth"));
			if (width > 0)
			{
				fieldCol.Width = width;
			}

			// Any field with a positive ImageID becomes a fixed 19-pixel icon column that cannot
			// be sorted, resized or grouped.
			if (Conversions.ToInteger(libField.GetColumn("ImageID")) > 0)
			{
				fieldCol.ColHdrStyle.ImageList = ImageListLibrary;
				fieldCol.ImageIndex = Conversions.ToInteger(libField.GetColumn("ImageID"));
				fieldCol.AllowGrouping = false;
				fieldCol.AllowSizing = false;
				fieldCol.AllowMoving = true;
				fieldCol.Width = 19;
				fieldCol.SortType = iGSortType.None;
				fieldCol.ShowWhenGrouped = false;
				fieldCol.ColHdrStyle.ImageAlign = iGContentAlignment.MiddleCenter;
				fieldCol.ColHdrStyle.SortInfoVisible = iGBool.False;
				fieldCol.ColHdrStyle.Flags = iGColHdrFlags.Hot;
				fieldCol.CellStyle.ImageAlign = iGContentAlignment.TopCenter;
			}

			string key = fieldCol.Key;
			// The settings per key run after the generic ones, so they override them. #8 and #43
			// are made visible and use DelayReadCell cells unless the app is in utility mode.
			switch (key)
			{
				case "#1":
					fieldCol.ColHdrStyle.TextAlign = iGContentAlignment.MiddleLeft;
					fieldCol.ColHdrStyle.TextFormatFlags = iGStringFormatFlags.NoClip;
					fieldCol.CellStyle.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					break;
				case "#21":
					fieldCol.ColHdrStyle.TextAlign = iGContentAlignment.MiddleRight;
					fieldCol.ColHdrStyle.TextFormatFlags = iGStringFormatFlags.DirectionRightToLeft;
					fieldCol.CellStyle.CustomDrawFlags = iGCustomDrawFlags.Foreground;
					break;
				case "#14":
					fieldCol.DefaultCellValue = 0;
					break;
				case "#8":
					fieldCol.AllowMoving = true;
					fieldCol.Visible = true;
					if (modCommon.bUtilityMode)
					{
						fieldCol.CellStyle.TypeFlags = iGCellTypeFlags.Text;
					}
					else
					{
						fieldCol.CellStyle.TypeFlags = iGCellTypeFlags.DelayReadCell;
					}
					break;
				case "#43":
					fieldCol.AllowMoving = true;
					fieldCol.Visible = true;
					if (modCommon.bUtilityMode)
					{
						fieldCol.CellStyle.TypeFlags = iGCellTypeFlags.Text;
					}
					else
					{
						fieldCol.CellStyle.TypeFlags = iGCellTypeFlags.DelayReadCell;
					}
					break;
				case "#6":
					fieldCol.AllowMoving = true;
					fieldCol.SortType = iGSortType.ByValue;
					fieldCol.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter;
					fieldCol.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;
					break;
				case "#10":
					fieldCol.ColHdrStyle.ImageList = ImageListLibrary;
					fieldCol.ImageIndex = 3;
					fieldCol.AllowGrouping = false;
					fieldCol.AllowSizing = false;
					fieldCol.AllowMoving = true;
					fieldCol.IncludeInSelect = false;
					fieldCol.Width = 17;
					fieldCol.SortType = iGSortType.None;
					fieldCol.ShowWhenGrouped = false;
					fieldCol.ColHdrStyle.Flags = iGColHdrFlags.Hot;
					fieldCol.ColHdrStyle.ImageAlign = iGContentAlignment.MiddleCenter;
					fieldCol.ColHdrStyle.SortInfoVisible = iGBool.False;
					fieldCol.CellStyle.ImageAlign = iGContentAlignment.TopCenter;
					break;
				case "#37":
					fieldCol.ColHdrStyle.ImageList = ImageListLibrary;
					fieldCol.ImageIndex = 21;
					fieldCol.AllowGrouping = false;
					fieldCol.AllowSizing = true;
					fieldCol.AllowMoving = true;
					fieldCol.IncludeInSelect = false;
					fieldCol.Width = 22;
					fieldCol.SortType = iGSortType.None;
					fieldCol.ShowWhenGrouped = false;
					fieldCol.ColHdrStyle.Flags = iGColHdrFlags.Hot;
					fieldCol.ColHdrStyle.ImageAlign = iGContentAlignment.MiddleCenter;
					fieldCol.ColHdrStyle.SortInfoVisible = iGBool.False;
					fieldCol.CellStyle.ImageAlign = iGContentAlignment.TopCenter;
					break;
				case "#9":
					fieldCol.AllowMoving = true;
					fieldCol.SortType = iGSortType.ByValue;
					fieldCol.Width = 50;
					fieldCol.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter;
					fieldCol.CellStyle.Type = iGCellType.Note;
					fieldCol.CellStyle.SingleClickEdit = iGBool.True;
					fieldCol.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
					break;
				// Only keys #7, #29, #27, #23, #26 and #28 get Custom sorting; all other keys keep
				// the sort type already set.
				default:
					if ((Operators.CompareString(fieldCol.Key, "#7", false) != 0) & (Operators.CompareString(fieldCol.Key, "#29", false) != 0) & (Operators.CompareString(fieldCol.Key, "#27", false) != 0) & (Operators.CompareString(fieldCol.Key, "#23", false) != 0) & (Operators.CompareString(fieldCol.Key, "#26", false) != 0) & (Operators.CompareString(fieldCol.Key, "#28", false) != 0))
					{
						break;
					}
					fieldCol.SortType = iGSortType.Custom;
					break;
			}
		}
		// If no library field supplied #43, a hidden one is added with the width of #8 and placed
		// directly after it.
		if (!iGridLibrary.Cols.KeyExists("#43"))
		{
			iGCol typeCol = iGridLibrary.Cols.Add();
			typeCol.Key = "#43";
			typeCol.Text = "סוג";
			typeCol.Visible = false;
			typeCol.AllowMoving = true;
			if (modCommon.bUtilityMode)
			{
				typeCol.CellStyle.TypeFlags = iGCellTypeFlags.Text;
			}
			else
			{
				typeCol.CellStyle.TypeFlags = iGCellTypeFlags.DelayReadCell;
			}
			if (iGridLibrary.Cols.KeyExists("#8"))
			{
				typeCol.Width = iGridLibrary.Cols["#8"].Width;
				typeCol.Order = checked(iGridLibrary.Cols["#8"].Order + 1);
			}
		}

		iGridLibrary.FocusRect = false;
		// A final pass relabels any header that contains "TypeHebrew", ignoring case, including
		// ones the exact check above missed.
		foreach (iGCol col in iGridLibrary.Cols)
		{
			if ((col?.Text != null) && Conversions.ToString(col.Text).IndexOf("TypeHebrew", StringComparison.OrdinalIgnoreCase) >= 0)
			{
				col.Text = "סוג";
			}
		}

		// This closes the BeginUpdate and SuspendLayout calls made at the start of the method.
		iGridLibrary.ResumeLayout();
		iGridLibrary.EndUpdate();
	}
}
