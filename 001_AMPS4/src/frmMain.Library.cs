using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The library side of the main window that no file of the part holds: the search box, the
	/// column menu and tips, the field grid's edits, versions and more info, adding files to the
	/// library, and the row colours and caches kept in step with a song's changes.
	/// </summary>
	public partial class frmMain
	{
		// ---- Search box ------------------------------------------------------------------------

		/// <summary>Every change of the search text (typed here or in the grid) filters the library.</summary>
		private void txtSearch_TextChanged(object sender, EventArgs e)
		{
			DoFilterRequest();
		}

		/// <summary>Escape clears the search as it does in the grid (twice: the sort and filter too); Enter and Down go to the results.</summary>
		private void txtSearch_KeyDown(object sender, KeyEventArgs e)
		{
			switch (e.KeyCode)
			{
				case Keys.Escape:
					e.Handled = true;
					e.SuppressKeyPress = true;
					ClearSearch2();
					break;
				case Keys.Return:
				case Keys.Down:
					e.Handled = true;
					e.SuppressKeyPress = true;
					FocusGrid();
					break;
			}
		}

		/// <summary>The search button runs the search on the box's text now.</summary>
		private void btSearch_Click(object sender, EventArgs e)
		{
			FocusGrid();
			DoFilterRequest(true);
		}

		/// <summary>Find mode (bFindMode: anywhere in the column, or at its start) changed: the same text is searched again.</summary>
		private void DoSetFindMode()
		{
			sQueryLast = "*";
			DoFilterRequest();
		}

		// ---- Library column headers ------------------------------------------------------------

		/// <summary>A header tells what its column holds: its field's mouse-over text, or its name where the header shows only an icon.</summary>
		private void iGridLibrary_ColHdrMouseEnter(object sender, iGColHdrMouseEnterLeaveEventArgs e)
		{
			iGCol col = iGridLibrary.Cols[e.ColIndex];
			Field f = col.Key == null ? null : Field.GetByKeyValue(col.Key);
			if (f == null)
				return;
			string tip = Conversions.ToString(f.GetColumn("MouseOverText"));
			if (string.IsNullOrEmpty(tip) && col.ColHdrStyle.ImageList != null)
				tip = f.Name;
			if (!string.IsNullOrEmpty(tip))
				ToolTips.Show(tip, iGridLibrary, e.Bounds.Left, e.Bounds.Bottom + 2, 4000);
		}

		private void iGridLibrary_ColHdrMouseLeave(object sender, iGColHdrMouseEnterLeaveEventArgs e)
		{
			ToolTips.Hide(iGridLibrary);
		}

		/// <summary>
		/// The library's right-click menu on a column header: the fields that the menu offers
		/// (Field.IncludeInMenu), each checked while its column shows; a click shows or hides the
		/// column and keeps it so (LibraryHide).
		/// </summary>
		private void PrepareRMenu()
		{
			RClickLibrary = new ContextMenu();
			if (AppState.sDisplayLanguage == "HEB")
				RClickLibrary.RightToLeft = RightToLeft.Yes;
			foreach (Field f in Field.GetLibraryFields(false))
			{
				if (!iGridLibrary.Cols.KeyExists(f.KeyValue) || !f.IncludeInMenu || Conversions.ToInteger(f.GetColumn("AlwaysHidden")) > 0)
					continue;
				iGCol col = iGridLibrary.Cols[f.KeyValue];
				string text = Conversions.ToString(col.Text);
				var item = new MenuItem(string.IsNullOrEmpty(text) ? f.Name : text) { Checked = col.Visible };
				item.Click += (s, e) =>
				{
					col.Visible = !col.Visible;
					f.SetColumn("LibraryHide", !col.Visible);
					PrepareSearchCombo();
				};
				RClickLibrary.MenuItems.Add(item);
			}
		}

		// ---- Field grid ------------------------------------------------------------------------

		/// <summary>
		/// The field grid edits as the library grid does: in player mode only the Show mark (not
		/// while it is locked); in the Track Manager any field that is not read-only, with the
		/// values the library holds to choose from where the field completes them.
		/// </summary>
		private void IGridFields_RequestEdit(object sender, iGRequestEditEventArgs e)
		{
			iGRow row = IGridFields.Rows[e.RowIndex];
			if (!modCommon.bUtilityMode)
			{
				e.DoDefault = row.Key == "#9" && !modCommon.bShowLock;
				return;
			}
			var f = row.Cells["Obj"].Value as Field;
			if (f != null && Conversions.ToBoolean(f.GetColumn("AutoComplete")) && f.Key != FieldKeyValue.IsAmpsUrl && row.Cells["Value"].DropDownControl == null)
			{
				row.Cells["Value"].DropDownControl = f.AutoCompleteList;
				row.Cells["Value"].TypeFlags = iGCellTypeFlags.SimpleDropDown;
			}
		}

		// ---- Versions and more info ------------------------------------------------------------

		private void btVersionGroup_Click(object sender, EventArgs e)
		{
			FocusGrid();
			modTasks.DoShowVersions();
		}

		private void btnMoreInfo_Click(object sender, EventArgs e)
		{
			FocusGrid();
			modTasks.DoShowMoreInfo();
		}

		/// <summary>
		/// A song was played (or marked): with Display/MarkAssociatedVersions on, its other versions
		/// in the library (the same version key, else the same dance key, as frmVersionInfo groups
		/// them) are marked as played too.
		/// </summary>
		public void MarkAssociatedVersions(Song s)
		{
			if (s == null || !Conversions.ToBoolean(modReg.ReadSetting("Display", "MarkAssociatedVersions", "False")))
				return;
			long vk = s.ID_VK;
			long dk = s.ID_DK;
			if (vk <= 0 && dk <= 0)
				return;
			foreach (iGRow row in iGridLibrary.Rows)
			{
				var v = row.Cells["SongObj"].Value as Song;
				if (v == null || v.ID == s.ID || !(vk > 0 ? v.ID_VK == vk : v.ID_DK == dk))
					continue;
				v.IsAssociatedMark = true;
				ColorizeRow(row, v);
			}
		}

		/// <summary>The mark colours or rules changed (Preferences): every grid's rows are coloured again.</summary>
		public void RefreshAllGridColors()
		{
			if (library == null || library.Loading)
				return;
			foreach (iGRow row in iGridLibrary.Rows)
			{
				var s = row.Cells["SongObj"].Value as Song;
				if (s != null && !s.IsAssociatedMark && (s.Color == CellColor.Red || s.Color == CellColor.Purple))
					MarkAssociatedVersions(s);
			}
			foreach (iGrid grid in new[] { iGridLibrary, iGridPlayList1, iGridPlayList2, iGridRequestList1, iGridHistoryAll, iGridHistoryList1, iGridHistoryList2 })
			{
				foreach (iGRow row in grid.Rows)
					ColorizeRow(row);
			}
		}

		/// <summary>A song was validated (its file found or missing, its length): its library row shows it again.</summary>
		public void RefreshValidatedSong(Song s)
		{
			iGRow row = s == null ? null : library.FindGridRowByID(s.ID);
			if (row == null)
				return;
			AddSongToGrid(s, row);
			if (iGridLibrary.CurRow == row)
			{
				LastDisplaySong = null;
				DoRowDisplay();
			}
		}

		/// <summary>A song's file moved: the path and file-name indexes find it at its new place.</summary>
		public void SyncFileLocation(Song s)
		{
			iGRow row = library.Loading ? null : library.FindGridRowByID(s.ID);
			int index = row == null ? -1 : row.Index;
			foreach (string key in dictFullPaths.Where(p => p.Value.Song.ID == s.ID).Select(p => p.Key).ToList())
				dictFullPaths.Remove(key);
			string fullPath = Convert.ToString(s.GetField(FieldKeyValue.FullPath)).Trim();
			if (fullPath.Length > 0)
				dictFullPaths[fullPath] = new LibraryCacheEntry(s, index);
			foreach (List<LibraryCacheEntry> bucket in dictFileNames.Values)
				bucket.RemoveAll(entry => entry.Song.ID == s.ID);
			AddToFileNameCache(s, index);
		}

		// ---- Adding files (Add Tracks, Music Scan) ---------------------------------------------

		/// <summary>
		/// Adds a music file to the library as a new song with its tags, as a dropped file is added;
		/// null when the library holds the file already (the same full path) or it is no music file.
		/// </summary>
		internal Song AddFileToLibrary(string path)
		{
			if (!AudioFiles.IsAudioFile(path) || AudioFiles.IsWorkTempName(path) || library.FindSongByKeyCaseIgnore("#" + ((int)FieldKeyValue.FullPath).ToString(), path) != null)
				return null;
			Song s = Song.MakeNew(path);
			if (s == null)
				return null;
			try
			{
				new ID3Tag(path, true).ApplyToSong(s, true);
			}
			catch (Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Warning);
			}
			AddSongToGrid(s);
			return s;
		}
	}
}
