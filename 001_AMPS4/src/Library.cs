using System;
using System.Collections.Generic;
using System.Data.OleDb;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The library behind the main window's library grid: it loads every song (from the fast-load
	/// cache when that is usable, otherwise from the database with the library query) into the
	/// rows that PrepareLibraryReloadSongs added, one song a row through the form's AddSongToGrid,
	/// and finds songs and rows again. The rows' SongObj cells are the library: a song added to
	/// the grid later is found like a loaded one.
	/// Loading is true until the last row is filled (the form's load timer waits for it).
	/// </summary>
	public class Library
	{
		private readonly Action<Song, iGRow> addSongToGrid;
		private readonly Dictionary<int, iGRow> rowIndex = new Dictionary<int, iGRow>();
		private volatile bool cancel;

		/// <summary>The library is being (re)built: the grid's songs are not all there yet.</summary>
		public bool Loading;

		/// <summary>The last load stopped on an error, so the grid lacks songs.</summary>
		public bool LoadFailed;

		public Library(Action<Song, iGRow> addSongToGrid)
		{
			this.addSongToGrid = addSongToGrid;
		}

		private static iGrid Grid
		{
			get { return Publics.fMain.iGridLibrary; }
		}

		public int GetAllCount()
		{
			return Conversions.ToInteger(PooledConnection.ExecuteScaler("select count(*) from Songs"));
		}

		/// <summary>Loads every song into the grid's rows; true when they come from the fast-load cache.</summary>
		public bool GetAll2Cached()
		{
			Loading = true;
			LoadFailed = false;
			cancel = false;
			rowIndex.Clear();
			List<Song> songs = modCommon.bDisableFastLoadCache ? null : LibraryCache.Load();
			bool fromCache = songs != null;
			if (!fromCache)
			{
				try
				{
					songs = ReadAll();
				}
				catch (Exception ex)
				{
					AppState.Log("Library load failed: " + ex, AppState.LogLevels.Critical);
				}
			}
			Fill(songs);
			return fromCache;
		}

		/// <summary>Every song of the library query, in ID order, with its user fields.</summary>
		private List<Song> ReadAll()
		{
			var songs = new List<Song>();
			PooledConnection conn = PooledConnection.MakeNew();
			PooledConnection fieldConn = PooledConnection.MakeNew();
			try
			{
				OleDbDataReader songReader = conn.GetReader(SongSql.SongSQLA + SongSql.SongSQLB + " order by Songs.ID");
				LibraryCache.RememberColumns(songReader);
				// The user fields of all songs in song order, read in step with the songs (Song's
				// field reader: name, data, song ID, key).
				OleDbDataReader fieldReader = fieldConn.GetReader("select Fields.Name, FieldData.Data, FieldData.SongID, Fields.Key from Fields, FieldData where FieldData.FieldID=Fields.ID order by FieldData.SongID");
				bool haveFields = fieldReader.Read();
				while (!cancel && songReader.Read())
				{
					songs.Add(new Song(songReader, haveFields ? fieldReader : null));
				}
				Song.FieldReader = null;
				songReader.Close();
				if (!fieldReader.IsClosed)
					fieldReader.Close();
			}
			finally
			{
				fieldConn.Release();
				conn.Release();
			}
			return songs;
		}

		/// <summary>One song a row, rows added or removed to match.</summary>
		private void Fill(List<Song> songs)
		{
			try
			{
				if (songs == null)
				{
					LoadFailed = true;
					return;
				}
				iGrid grid = Grid;
				grid.BeginUpdate();
				try
				{
					while (grid.Rows.Count > songs.Count)
						grid.Rows.RemoveAt(grid.Rows.Count - 1);
					if (grid.Rows.Count < songs.Count)
						grid.Rows.AddRange(songs.Count - grid.Rows.Count);
					for (int i = 0; i < songs.Count && !cancel; i++)
					{
						addSongToGrid(songs[i], grid.Rows[i]);
						rowIndex[songs[i].ID] = grid.Rows[i];
					}
				}
				finally
				{
					grid.EndUpdate();
				}
			}
			catch (Exception ex)
			{
				LoadFailed = true;
				AppState.Log("Library load failed: " + ex, AppState.LogLevels.Critical);
			}
			finally
			{
				Loading = false;
			}
		}

		/// <summary>Stops a load under way (at shutdown); the grid keeps the rows filled so far.</summary>
		public void Cancel()
		{
			cancel = true;
		}

		private static Song SongOf(iGRow row)
		{
			return row.Cells.Count > 0 ? row.Cells["SongObj"].Value as Song : null;
		}

		/// <summary>The grid row holding the song with this ID; null when it has none.</summary>
		public iGRow FindGridRowByID(int id)
		{
			iGRow row;
			if (rowIndex.TryGetValue(id, out row) && row.Grid == Grid && row.Index >= 0 && row.Index < Grid.Rows.Count
				&& Grid.Rows[row.Index] == row && SongOf(row) != null && SongOf(row).ID == id)
				return row;
			// The row moved, went or came later: the index is built again from the grid.
			rowIndex.Clear();
			row = null;
			foreach (iGRow r in Grid.Rows)
			{
				Song s = SongOf(r);
				if (s == null)
					continue;
				rowIndex[s.ID] = r;
				if (s.ID == id)
					row = r;
			}
			return row;
		}

		public Song FindSongByID(int id)
		{
			iGRow row = FindGridRowByID(id);
			return row == null ? null : SongOf(row);
		}

		/// <summary>The first song whose field (a key such as "#5") reads as the value; null when none does.</summary>
		public Song FindSongByKey(string key, string value, bool ignoreCase = false)
		{
			StringComparison comparison = ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal;
			foreach (iGRow row in Grid.Rows)
			{
				Song s = SongOf(row);
				if (s != null && string.Equals(Convert.ToString(s.GetField(key)), value, comparison))
					return s;
			}
			return null;
		}

		public Song FindSongByKeyCaseIgnore(string key, string value)
		{
			return FindSongByKey(key, value, true);
		}

		public void ForEachSong(Action<Song> action)
		{
			foreach (iGRow row in Grid.Rows)
			{
				Song s = SongOf(row);
				if (s != null)
					action(s);
			}
		}

		/// <summary>Each distinct value that the function gives for a song (null left out), with its count.</summary>
		public SortedList<string, int> ForEachSongList(Func<Song, string> valueOf)
		{
			var list = new SortedList<string, int>();
			ForEachSong(s =>
			{
				string v = valueOf(s);
				if (v == null)
					return;
				int n;
				list.TryGetValue(v, out n);
				list[v] = n + 1;
			});
			return list;
		}

		/// <summary>Colours the rows on screen again: the red marks follow the clock.</summary>
		public void FillVisible()
		{
			iGrid grid = Grid;
			if (Loading || grid.Rows.Count == 0)
				return;
			int first = Math.Max(0, grid.VScrollBar.Value);
			int count = Math.Max(1, grid.Height / Math.Max(1, grid.DefaultRow.Height)) + 1;
			int shown = 0;
			for (int i = first; i < grid.Rows.Count && shown < count; i++)
			{
				iGRow row = grid.Rows[i];
				if (!row.Visible)
					continue;
				shown++;
				Song s = SongOf(row);
				if (s != null)
					Publics.fMain.ColorizeRow(row, s);
			}
		}
	}
}
