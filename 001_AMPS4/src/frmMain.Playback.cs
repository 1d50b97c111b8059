using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The main window's players and playlists: the preview deck, the Commands menu (deck 1), the
	/// playlist commands of the File menu and the toolbar (load, save, clear, save the play
	/// history; lists stored in the library or as .m3u files) and the calendar's mouse.
	/// </summary>
	public partial class frmMain
	{
		// ---- Preview deck (deck 0, in the preview window) ------------------------------------

		/// <summary>Plays the library's current track in the preview window; a second press on the same track stops it.</summary>
		private void cmdPreviewPlay_Click(object sender, EventArgs e)
		{
			Song s = iGridLibrary.CurRow == null ? null : iGridLibrary.CurRow.Cells["SongObj"].Value as Song;
			SongPlayObject preview = Publics.SongPlaying[0];
			if (preview.State == SongPlayState.Playing && s != null && ReferenceEquals(preview.mSong, s))
				modCommon.fAudio.DoHidePreview();
			else
				PreviewSong(s);
			FocusGrid();
		}

		/// <summary>With auto preview on, the track the cursor moves to plays in the preview window.</summary>
		private void DoAutoPreview()
		{
			Song s = iGridLibrary.CurRow == null ? null : iGridLibrary.CurRow.Cells["SongObj"].Value as Song;
			if (s != null && !ReferenceEquals(Publics.SongPlaying[0].mSong, s))
				PreviewSong(s);
		}

		private void PreviewSong(Song s)
		{
			if (s == null)
				return;
			SongPlayObject preview = Publics.SongPlaying[0];
			if (preview.State == SongPlayState.Playing || preview.State == SongPlayState.Paused)
				preview.StopPlay();
			preview.ReadyOnSong(s);
			modCommon.fAudio.Text = preview.Title;
			modCommon.fAudio.ShowDeck();
			if (!modCommon.fAudio.Visible)
				modCommon.fAudio.Show(this);
			preview.Play(0);
			iGridLibrary.Focus();
		}

		// ---- Commands menu: deck 1 --------------------------------------------------------------

		/// <summary>Space with Fast Keys, and Commands > Play/Pause: pauses deck 1 while it plays, else plays or resumes it.</summary>
		private void DoPlayPause()
		{
			if (Publics.SongPlaying[1].State == SongPlayState.Playing)
				DoPauseBtn(1);
			else
				DoPlaySong(1);
		}

		private void mnuCmdAuto_Click(object sender, EventArgs e)
		{
			LockPlayer1Mode(PlayModeEnum.AutoPlay);
		}

		private void mnuCmdPlay_Click(object sender, EventArgs e)
		{
			btnPlay_Click(sender, e);
		}

		private void mnuCmdBack_Click(object sender, EventArgs e)
		{
			DoBackBtn(1);
		}

		private void mnuCmdStop_Click(object sender, EventArgs e)
		{
			DoStopBtn(1);
		}

		private void mnuCmdPause_Click(object sender, EventArgs e)
		{
			DoPauseBtn(1);
		}

		private void mnuCmdNext_Click(object sender, EventArgs e)
		{
			DoNextBtn(1);
		}

		private void mnuCmdPlayPause_Click(object sender, EventArgs e)
		{
			DoPlayPause();
		}

		// ---- Playlists --------------------------------------------------------------------------

		private void mnuFileLoadList_Click(object sender, EventArgs e)
		{
			DoPromptLoadList(1);
			FocusGrid();
		}

		private void mnuFileSaveList_Click(object sender, EventArgs e)
		{
			DoPromptSaveList(1);
			FocusGrid();
		}

		private void mnuFileSaveHistory_Click(object sender, EventArgs e)
		{
			DoPromptSaveList(0);
			FocusGrid();
		}

		private void mnuFileClearList_Click(object sender, EventArgs e)
		{
			using (var prompt = new frmPlayLists(frmPlayLists.Mode.Clear, 1))
			{
				if (prompt.ShowDialog(this) == DialogResult.OK)
				{
					foreach (int id in prompt.ListID == frmPlayLists.AllLists ? new[] { 1, 2, 3 } : new[] { prompt.ListID })
						DoClearList(ListGrid(id));
				}
			}
			FocusGrid();
		}

		/// <summary>The grid of a list number: 1 and 2 the decks' playlists, 3 the request list, 0 the play history.</summary>
		internal iGrid ListGrid(int id)
		{
			switch (id)
			{
				case 1: return iGridPlayList1;
				case 2: return iGridPlayList2;
				case 3: return iGridRequestList1;
				default: return iGridHistoryAll;
			}
		}

		/// <summary>Asks for a stored playlist or an .m3u file and adds its tracks to the end of a list (1, 2 or 3).</summary>
		private void DoPromptLoadList(int MyPlayListID)
		{
			if (library.Loading)
				return;
			using (var prompt = new frmPlayLists(frmPlayLists.Mode.Load, MyPlayListID))
			{
				if (prompt.ShowDialog(this) != DialogResult.OK)
					return;
				iGrid grid = ListGrid(prompt.ListID);
				if (!prompt.FromFile)
				{
					PlayList pl = PlayList.FindByName(prompt.ListName);
					if (pl != null)
						LoadPlayList(pl, grid);
					return;
				}
				using (var dialog = new OpenFileDialog { Filter = "m3u Playlist (*.m3u;*.m3u8)|*.m3u;*.m3u8|All files (*.*)|*.*" })
				{
					if (dialog.ShowDialog(this) != DialogResult.OK)
						return;
					int missing = LoadM3u(dialog.FileName, grid);
					if (missing > 0)
						frmFancyMsgBox.ShowMsg(missing + " track(s) of the playlist are not in the library.", MsgBoxStyle.Information, "Load Playlist", this);
				}
			}
		}

		/// <summary>Asks for a name (or an .m3u file) and stores a list (1, 2, 3, or 0 for the play history) under it.</summary>
		private void DoPromptSaveList(int MyPlayListID)
		{
			if (library.Loading)
				return;
			using (var prompt = new frmPlayLists(frmPlayLists.Mode.Save, MyPlayListID))
			{
				if (prompt.ShowDialog(this) != DialogResult.OK)
					return;
				iGrid grid = ListGrid(prompt.ListID);
				if (!prompt.FromFile)
				{
					SavePlayList(grid, prompt.ListName);
					return;
				}
				using (var dialog = new SaveFileDialog { Filter = "m3u Playlist (*.m3u)|*.m3u", DefaultExt = "m3u" })
				{
					if (dialog.ShowDialog(this) == DialogResult.OK)
						SaveM3u(grid, dialog.FileName);
				}
			}
		}

		/// <summary>The songs of a list in the order they play (the play history shows the latest first).</summary>
		private List<Song> ListSongs(iGrid grid, List<PlayListSong> entries = null)
		{
			var songs = new List<Song>();
			foreach (iGRow row in grid.Rows)
			{
				var pls = row.Cells["SongObj"].Value as PlayListSong;
				if (pls == null || pls.SongObj == null)
					continue;
				songs.Add(pls.SongObj);
				entries?.Add(pls);
			}
			if (grid == iGridHistoryAll)
			{
				songs.Reverse();
				entries?.Reverse();
			}
			return songs;
		}

		/// <summary>
		/// Stores a list in the library under a name, replacing a list of that name. Playlist
		/// entries keep their settings and stops; the play history stores its songs in the order played.
		/// </summary>
		internal void SavePlayList(iGrid grid, string name)
		{
			var entries = new List<PlayListSong>();
			List<Song> songs = ListSongs(grid, entries);
			PlayList pl = PlayList.MakeNew(name);
			for (int i = 0; i < songs.Count; i++)
			{
				if (grid == iGridHistoryAll)
					PlayListSong.MakeNew(pl, songs[i]);
				else
					entries[i].Clone(pl);
			}
		}

		/// <summary>Adds a stored playlist's songs, with their stops, to the end of a list.</summary>
		internal void LoadPlayList(PlayList pl, iGrid grid)
		{
			var info = (IK_GridInfo)grid.Tag;
			grid.BeginUpdate();
			try
			{
				foreach (PlayListSong pls in pl.GetSongs())
				{
					if (pls.SongObj == null)
						continue;
					info.FillRow(grid.Rows.Add(), pls, info, true);
					if (Conversions.ToBoolean(pls.GetColumn("StopAfterPlaying")))
						info.FillRow(grid.Rows.Add(), null, info, true);
				}
			}
			finally
			{
				grid.EndUpdate();
			}
			AfterListChange(grid);
		}

		/// <summary>Empties a list but for the track a deck plays from it.</summary>
		internal void DoClearList(iGrid grid)
		{
			IK_GridManagersHelper.ClearList(grid);
			AfterListChange(grid);
		}

		/// <summary>Start times, stops, the order kept in the library, and the deck's next track follow the list.</summary>
		private void AfterListChange(iGrid grid)
		{
			IK_GridManagersHelper.RecalcStartTime(grid);
			int dst = 0;
			IK_GridManagersHelper.ProcessStops(grid, ref dst);
			IK_GridManagersHelper.RenumberPlayList(grid);
		}

		/// <summary>Writes a list as an extended .m3u file: each track's length and title, then its file.</summary>
		internal void SaveM3u(iGrid grid, string file)
		{
			var text = new StringBuilder("#EXTM3U\r\n");
			foreach (Song s in ListSongs(grid))
			{
				var entry = new M3uPlaylist.Entry();
				FillPlaylistMetadata(entry, s);
				string title = string.IsNullOrEmpty(entry.Artist) ? entry.Title : entry.Artist + " - " + entry.Title;
				text.Append("#EXTINF:" + Conversions.ToString(s.GetField(FieldKeyValue.Length)) + "," + title + "\r\n");
				text.Append(Conversions.ToString(s.GetField(FieldKeyValue.FullPath)) + "\r\n");
			}
			File.WriteAllText(file, text.ToString(), new UTF8Encoding(false));
		}

		/// <summary>Adds the tracks of an .m3u file that the library holds to the end of a list; gives the number it lacks.</summary>
		internal int LoadM3u(string file, iGrid grid)
		{
			var info = (IK_GridInfo)grid.Tag;
			int missing = 0;
			string title = "";
			grid.BeginUpdate();
			try
			{
				foreach (string raw in File.ReadAllLines(file))
				{
					string line = raw.Trim();
					if (line.StartsWith("#EXTINF:", StringComparison.OrdinalIgnoreCase))
						title = line.Substring(line.IndexOf(',') + 1).Trim();
					if (line.Length == 0 || line.StartsWith("#"))
						continue;
					var entry = new M3uPlaylist.Entry { Raw = line, Path = line, Title = title };
					// A relative path is relative to the playlist's folder.
					if (!line.Contains(":") && !line.StartsWith("\\") && !line.StartsWith("/"))
						entry.Path = Path.Combine(Path.GetDirectoryName(file), line);
					title = "";
					string rule = "";
					Song s = MatchPlaylistEntry(entry, ref rule);
					if (s == null)
						missing++;
					else
						info.FillRow(grid.Rows.Add(), s, info, true);
				}
			}
			finally
			{
				grid.EndUpdate();
			}
			AfterListChange(grid);
			return missing;
		}

		// ---- Calendar -----------------------------------------------------------------------------

		/// <summary>The history map opens where the calendar was clicked (a click shows it, DoShowHistory).</summary>
		private void igridCalendar_MouseDown(object sender, MouseEventArgs e)
		{
			myWindowPos = igridCalendar.PointToScreen(e.Location);
		}

		private void igridCalendar_DoubleClick(object sender, EventArgs e)
		{
			FocusGrid();
		}
	}
}
