using System;
using System.Collections.Generic;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
	/// <summary>
	/// A music file's tags as the library uses them, through AudioGenie: what the file holds
	/// (ID3v1, ID3v2, APE; title, artist, album, track, year, genre, comments), taking them into a
	/// song, and writing the song's IDs into the file: its dance key (DK_VK) and its Dancebook
	/// song ID, kept in ID3v2 comments described "DanceKey" and "SongID" (iTunes items of the
	/// same names in an MP4). A file that a player has open is written at shutdown instead.
	/// </summary>
	public class ID3Tag
	{
		public const string DanceKeyComment = "DanceKey";
		public const string SongIdComment = "SongID";

		/// <summary>A write of a song's IDs into its file.</summary>
		public class FileIdWrite
		{
			public string Path;
			public string DanceKey;
			public string SongId;
			public bool WriteKeys;
			public bool WriteSongId;

			public FileIdWrite(Song s, bool writeKeys, bool writeSongId)
			{
				Path = Conversions.ToString(s.GetField(FieldKeyValue.FullPath));
				DanceKey = FormatDanceKey(s.ID_DK, s.ID_VK);
				SongId = SongIdOf(s);
				WriteKeys = writeKeys;
				WriteSongId = writeSongId;
			}
		}

		private static readonly List<FileIdWrite> pending = new List<FileIdWrite>();

		/// <summary>The audio format's code (modAudioGenieAMPS.AudioFormatToText), -1 when the file cannot be read.</summary>
		public int TypeID;
		/// <summary>The audio was read: the format is known (and its length, when asked for).</summary>
		public bool Analyzed;
		public bool Found;
		public bool m_id3v1;
		public bool m_id3v2;
		/// <summary>The tags' versions as "id3v" + version names them: "1", "2.3", "2.4".</summary>
		public string m_id3v1ver = "";
		public string m_id3v2ver = "";
		/// <summary>The length in seconds, when the audio was analysed.</summary>
		public int Length;
		/// <summary>Title, Artist, Album, Track, Year, Genre and Comments ("" when the file has none).</summary>
		public readonly Dictionary<string, string> Items = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

		public ID3Tag(string path) : this(path, false)
		{
		}

		/// <summary>Reads the file's tags; analyzeAudio also takes its length.</summary>
		public ID3Tag(string path, bool analyzeAudio)
		{
			lock (AudioTranscoder.AudioGenieLock)
			{
				TypeID = AudioGenie4.AUDIOAnalyzeFile(path);
				if (TypeID < 0)
					throw new IOException(AudioGenie4.AUDIOGetLastErrorText());
				Analyzed = TypeID > 0;
				if (analyzeAudio && Analyzed)
					Length = (int)Math.Round(AudioGenie4.AUDIOGetDurationMillis() / 1000.0);
				m_id3v2 = AudioGenie4.ID3V2Exists();
				m_id3v1 = AudioGenie4.ID3V1Exists();
				bool ape = AudioGenie4.APEExists();
				string v2 = m_id3v2 ? AudioGenie4.ID3V2GetVersion() : "";
				m_id3v2ver = v2.Length >= 3 ? v2.Substring(0, 3) : v2;
				m_id3v1ver = m_id3v1 ? "1" : "";
				Found = m_id3v1 || m_id3v2 || ape;
				// ID3v2 is read first, then ID3v1, then APE: the first that has a value wins.
				Items["Title"] = First(AudioGenie4.ID3V2Title, AudioGenie4.ID3V1Title, AudioGenie4.APETitle);
				Items["Artist"] = First(AudioGenie4.ID3V2Artist, AudioGenie4.ID3V1Artist, AudioGenie4.APEArtist);
				Items["Album"] = First(AudioGenie4.ID3V2Album, AudioGenie4.ID3V1Album, AudioGenie4.APEAlbum);
				Items["Year"] = First(AudioGenie4.ID3V2Year, AudioGenie4.ID3V1Year, AudioGenie4.APEYear);
				Items["Track"] = m_id3v2 ? AudioGenie4.ID3V2GetTextFrame(ID3V2FRAMES.ID3F_TRCK) : "";
				Items["Genre"] = m_id3v2 ? AudioGenie4.ID3V2GetTextFrame(ID3V2FRAMES.ID3F_TCON) : "";
				Items["BPM"] = m_id3v2 ? AudioGenie4.ID3V2GetTextFrame(ID3V2FRAMES.ID3F_TBPM) : "";
				Items["Comments"] = "";
				short comments = m_id3v2 ? AudioGenie4.ID3V2GetFrameCount(ID3V2FRAMES.ID3F_COMM) : (short)0;
				for (short i = 1; i <= comments; i++)
				{
					if (AudioGenie4.ID3V2GetCommentDescription(i).Length == 0)
					{
						Items["Comments"] = AudioGenie4.ID3V2GetComment(i);
						break;
					}
				}
			}
		}

		private static string First(params string[] values)
		{
			foreach (string v in values)
			{
				if (!string.IsNullOrWhiteSpace(v))
					return v.Trim();
			}
			return "";
		}

		/// <summary>
		/// Takes the tags into the song: its ID3 fields always; with tag import on (Preferences,
		/// ID3 tags) the title of a new song; with special routing each tag into the field that
		/// ID3Adv_&lt;tag&gt; names; the type from the genre or the comment when so set; the length.
		/// </summary>
		public void ApplyToSong(Song s, bool bNew)
		{
			SetIfAny(s, FieldKeyValue.ID3Title, Items["Title"]);
			SetIfAny(s, FieldKeyValue.ID3Artist, Items["Artist"]);
			SetIfAny(s, FieldKeyValue.ID3Genre, Items["Genre"]);
			SetIfAny(s, FieldKeyValue.ID3Year, Items["Year"]);
			SetIfAny(s, FieldKeyValue.ID3Comment, Items["Comments"]);
			SetIfAny(s, FieldKeyValue.ID3Album, Items["Album"]);
			SetIfAny(s, FieldKeyValue.ID3Track, Items["Track"]);
			SetIfAny(s, FieldKeyValue.ID3BPM, Items["BPM"]);
			if (AppState.bID3Capture && bNew && Items["Title"].Length > 0)
				s.SetField(FieldKeyValue.Title, Items["Title"]);
			if (AppState.bID3Advanced)
			{
				foreach (string tag in new[] { "Title", "Genre", "Year", "Artist", "Album", "Comments" })
				{
					string field = Setting.Get("ID3Adv_" + tag, "");
					string value = Items[tag];
					if (!string.IsNullOrEmpty(field) && value.Length > 0 && Field.GetByKeyValue(field) != null)
						s.SetField(Field.GetByKeyValue(field), value);
				}
			}
			if (AppState.bID3GetType)
			{
				SongType type = SongType.GetSongTypeByName(AppState.sID3GetTypeValue == "Genre" ? Items["Genre"] : Items["Comments"]);
				if (type != null)
					s.SetFieldInt(FieldKeyValue.TypeID, Conversions.ToInteger(type.GetColumn("ID")));
			}
			if (Length > 0)
				s.SetFieldInt(FieldKeyValue.Length, Length);
		}

		private static void SetIfAny(Song s, FieldKeyValue key, string value)
		{
			if (!string.IsNullOrEmpty(value))
				s.SetField(key, value);
		}

		/// <summary>The dance key as the file holds it: "DK_VK", "" without both keys.</summary>
		public static string FormatDanceKey(long dk, long vk)
		{
			return dk > 0 && vk > 0 ? dk + "_" + vk : "";
		}

		/// <summary>The song's Dancebook song ID as the file holds it, "" without one.</summary>
		public static string SongIdOf(Song s)
		{
			return (s.DancebookSongID ?? "").Trim();
		}

		public static void WriteDanceKey(Song s)
		{
			WriteFileIds(s, true, false);
		}

		public static void WriteSongId(Song s)
		{
			WriteFileIds(s, false, true);
		}

		/// <summary>
		/// Writes the keys the user confirmed in the catalog: always the IDs, and with "update
		/// file from catalog selections" the song's title (in the side's language) too.
		/// </summary>
		public static void ApplyConfirmedDanceKey(Song s, bool hebrew)
		{
			WriteFileIds(s, true, !string.IsNullOrEmpty(SongIdOf(s)));
			if (!AppState.bCatalogUpdatesFile)
				return;
			string path = Conversions.ToString(s.GetField(FieldKeyValue.FullPath));
			if (!IsWritableNow(path))
				return;
			lock (AudioTranscoder.AudioGenieLock)
			{
				if (AudioGenie4.AUDIOAnalyzeFile(path) != 1)
					return;
				string title = Conversions.ToString(s.GetField(hebrew ? FieldKeyValue.TitleHEB : FieldKeyValue.Title));
				if (title.Length > 0)
					AudioGenie4.ID3V2SetTextFrame(ID3V2FRAMES.ID3F_TIT2, title);
				AudioGenie4.ID3V2SaveChanges();
			}
		}

		/// <summary>Writes the song's dance key and/or song ID into its file, or holds the write back while a player has the file.</summary>
		public static void WriteFileIds(Song s, bool writeKeys, bool writeSongId)
		{
			if (!writeKeys && !writeSongId)
				return;
			var w = new FileIdWrite(s, writeKeys, writeSongId);
			if (!WriteFileIds(w) && File.Exists(w.Path) && !IsWritableNow(w.Path))
			{
				lock (pending)
					pending.Add(w);
			}
		}

		/// <summary>True when the file was written; false when it is missing, open in a player, or the write failed.</summary>
		public static bool WriteFileIds(FileIdWrite w)
		{
			return File.Exists(w.Path) && IsWritableNow(w.Path) && Write(w);
		}

		private static bool Write(FileIdWrite w)
		{
			try
			{
				lock (AudioTranscoder.AudioGenieLock)
				{
					int format = AudioGenie4.AUDIOAnalyzeFile(w.Path);
					if (format == 9)
					{
						if (w.WriteKeys)
							AudioGenie4.MP4SetiTuneFrame(DanceKeyComment, w.DanceKey);
						if (w.WriteSongId)
							AudioGenie4.MP4SetiTuneFrame(SongIdComment, w.SongId);
						return AudioGenie4.MP4SaveChanges();
					}
					if (format != 1)
						return false;
					// The comments are written again together: the main one, the others kept, ours replaced.
					string mainLanguage = "eng", mainComment = "";
					var others = new List<ID3Comment>();
					short count = AudioGenie4.ID3V2GetFrameCount(ID3V2FRAMES.ID3F_COMM);
					for (short i = 1; i <= count; i++)
					{
						var c = new ID3Comment(AudioGenie4.ID3V2GetCommentLanguage(i), AudioGenie4.ID3V2GetCommentDescription(i), AudioGenie4.ID3V2GetComment(i));
						if (c.Description.Length == 0)
						{
							mainLanguage = c.Language;
							mainComment = c.Comment;
						}
						else if (!(w.WriteKeys && c.Description == DanceKeyComment) && !(w.WriteSongId && c.Description == SongIdComment))
							others.Add(c);
					}
					if (w.WriteKeys && w.DanceKey.Length > 0)
						others.Add(new ID3Comment("eng", DanceKeyComment, w.DanceKey));
					if (w.WriteSongId && w.SongId.Length > 0)
						others.Add(new ID3Comment("eng", SongIdComment, w.SongId));
					return modAudioGenieAMPS.WriteID3v2Comments(mainLanguage, mainComment, others) && AudioGenie4.ID3V2SaveChanges() != 0;
				}
			}
			catch (Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
				return false;
			}
		}

		private static bool IsWritableNow(string path)
		{
			return LibraryHooks.IsFileLoadedInPlayer == null || !LibraryHooks.IsFileLoadedInPlayer(path);
		}

		/// <summary>At shutdown, after the players let go of their files: the writes held back.</summary>
		public static void WritePendingAtShutdown()
		{
			List<FileIdWrite> writes;
			lock (pending)
			{
				writes = new List<FileIdWrite>(pending);
				pending.Clear();
			}
			foreach (FileIdWrite w in writes)
			{
				if (!File.Exists(w.Path) || !Write(w))
					AppState.Log("Tag write held back at shutdown failed: " + w.Path, AppState.LogLevels.Warning);
			}
		}
	}
}
