using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The library's fast-load cache: at shutdown the songs of the library grid are saved with
	/// every value they were read with (&lt;RootPath&gt;xml\cache\&lt;library&gt;.songs), and the next
	/// start takes them from there instead of the database. The cache is used only while it is
	/// clean: a start marks it dirty (a crash leaves it so), a good shutdown marks it clean after
	/// saving; it is also passed over when the group or the library's column set differs, or when
	/// the database was changed after the snapshot.
	/// </summary>
	public static class LibraryCache
	{
		/// <summary>The songs table's columns and the group values, as the library query reads them.</summary>
		private static string[] columns;

		private static string CacheFile
		{
			get
			{
				string root = modReg.ReadSetting("General", "RootPath", @"C:\AMPS\");
				return root + @"xml\cache\" + AppState.iniLibrary.GetSetting("General/Database", "MyLibrary") + ".songs";
			}
		}

		private static string CleanFile
		{
			get { return CacheFile + ".clean"; }
		}

		private static string DatabaseFile
		{
			get
			{
				return modReg.ReadSetting("General", "RootPath", @"C:\AMPS\") + @"database\4\" + AppState.iniLibrary.GetSetting("General/Database", "MyLibrary") + ".mdb";
			}
		}

		public static void DeleteCache()
		{
			File.Delete(CleanFile);
			File.Delete(CacheFile);
		}

		public static void MarkDirty()
		{
			File.Delete(CleanFile);
		}

		public static void MarkClean()
		{
			// The folder ends at either separator: Mono's Path.GetDirectoryName does not split a "\" path.
			Directory.CreateDirectory(CleanFile.Substring(0, CleanFile.LastIndexOfAny(new[] { '\\', '/' })));
			File.WriteAllText(CleanFile, DateTime.Now.ToString("o"));
		}

		/// <summary>The library query's column names, taken from the reader that the library reads with.</summary>
		internal static void RememberColumns(System.Data.IDataRecord reader)
		{
			var names = new string[reader.FieldCount];
			for (int i = 0; i < names.Length; i++)
				names[i] = reader.GetName(i);
			columns = names;
		}

		/// <summary>
		/// Saves the grid's songs in row order; false (and no file) when a song does not have the
		/// library query's columns, so that the next start reads the database.
		/// </summary>
		public static bool SaveSnapshot(iGrid grid)
		{
			if (columns == null)
				return false;
			var userKeys = new List<string>();
			foreach (Field f in Field.GetAll())
				userKeys.Add(f.KeyValue);
			var songs = new List<object[]>();
			foreach (iGRow row in grid.Rows)
			{
				var s = row.Cells["SongObj"].Value as Song;
				if (s == null)
					continue;
				Collection fields = s.GetFieldsCollection();
				if (fields.Count != columns.Length)
					return false;
				var values = new object[columns.Length];
				// By name: an edit puts its field at the end of the song's collection.
				for (int i = 0; i < values.Length; i++)
					values[i] = fields[columns[i]];
				var user = new List<object>();
				Collection userFields = s.GetUserFieldsCollection();
				foreach (string key in userKeys)
				{
					if (userFields.Contains(key))
					{
						user.Add(key);
						user.Add(userFields[key]);
					}
				}
				songs.Add(new object[] { values, user.ToArray() });
			}
			Directory.CreateDirectory(CacheFile.Substring(0, CacheFile.LastIndexOfAny(new[] { '\\', '/' })));
			using (var stream = File.Create(CacheFile))
			{
				new BinaryFormatter().Serialize(stream, new object[] { AppState.GroupID, File.GetLastWriteTimeUtc(DatabaseFile).Ticks, columns, songs.ToArray() });
			}
			return true;
		}

		/// <summary>The saved songs, or null when there is no clean cache that fits this start.</summary>
		internal static List<Song> Load()
		{
			try
			{
				if (!File.Exists(CleanFile) || !File.Exists(CacheFile))
					return null;
				object[] saved;
				using (var stream = File.OpenRead(CacheFile))
					saved = (object[])new BinaryFormatter().Deserialize(stream);
				if ((int)saved[0] != AppState.GroupID || (long)saved[1] < File.GetLastWriteTimeUtc(DatabaseFile).Ticks)
					return null;
				var names = (string[])saved[2];
				var songs = new List<Song>();
				foreach (object[] song in (object[])saved[3])
				{
					var values = (object[])song[0];
					var fields = new Collection();
					for (int i = 0; i < names.Length; i++)
						fields.Add(values[i], names[i]);
					var user = (object[])song[1];
					var userFields = new Collection();
					for (int i = 0; i + 1 < user.Length; i += 2)
						userFields.Add(user[i + 1], (string)user[i]);
					songs.Add(new Song(fields, userFields, true));
				}
				columns = names;
				return songs;
			}
			catch (Exception ex)
			{
				// A cache that cannot be read is left for the database.
				AppState.Log(ex, AppState.LogLevels.Warning);
				return null;
			}
		}
	}
}
