using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Globalization;
using System.Linq;

namespace AMPS4
{
	//Merges one track's play history, group settings and missing fields
	//into another track, its duplicate's keeper.
	public static class TrackMerge
	{
		private class GroupPlays
		{
			public int GroupID;
			public int Plays;
			public object LastPlayed;
			public object LastMarked;
			public object Pitch;
			public object Speed;
			public object BPM;
			public object Show;
		}

		//Fields never copied from the duplicate: identity, file, length and
		//placement fields belong to the file that is physically there.
		private static readonly HashSet<FieldKeyValue> SkipKeys = new HashSet<FieldKeyValue>
		{
			FieldKeyValue.ID, FieldKeyValue.FilePath, FieldKeyValue.FileName,
			FieldKeyValue.FileNameHeb, FieldKeyValue.ParentFileName,
			FieldKeyValue.FolderName, FieldKeyValue.FolderNameHeb,
			FieldKeyValue.SongLength, FieldKeyValue.SongLengthExtra,
			FieldKeyValue.MixLevel, FieldKeyValue.AddedOn, FieldKeyValue.ModifiedOn,
			FieldKeyValue.ID_DK, FieldKeyValue.ID_VK, FieldKeyValue.ID_Custom,
			FieldKeyValue.DancebookSongID, FieldKeyValue.RecordingID, FieldKeyValue.InfoID,
			FieldKeyValue.NoPerform,
			FieldKeyValue.Publisher5,
			FieldKeyValue.StartPosition, FieldKeyValue.EndPosition, FieldKeyValue.PlayWith
		};

		//Merges dup's history, playlist memberships, group plays, settings
		//and missing fields into keep; dup itself is not deleted here.
		//Returns how many keeper fields were filled from the duplicate.
		public static int MergeInto(Song keep, Song dup)
		{
			if (keep == null || dup == null || keep.ID == dup.ID) return 0;
			// Reads below must see writes still queued, or counts and dates would be merged from
			// stale rows.
			BackgroundWriter.Flush(); //pending writes land before the reads below
			int k = keep.ID;
			int d = dup.ID;

			//History and playlist memberships repoint to the keeper.
			var steps = new List<PooledConnection.DbStep>();
			steps.Add(new PooledConnection.DbStep("update History set SongID=" + k + " where SongID=" + d));
			steps.Add(new PooledConnection.DbStep("update PlayListSongs set SongID=" + k + " where SongID=" + d));

			//Per-group plays/last played. A group only the duplicate is in
			//moves over to the keeper.
			var kGroups = ReadGroups(k);
			foreach (var dg in ReadGroups(d))
			{
				var kg = kGroups.FirstOrDefault(x => x.GroupID == dg.GroupID);
				// A group only the duplicate is in is repointed rather than copied, so its plays
				// and settings move intact.
				if (kg == null)
				{
					steps.Add(new PooledConnection.DbStep("update SongGroup set SongID=" + k + " where SongID=" + d + " and GroupID=" + dg.GroupID));
				}
				else
				{
					// Plays add up and dates take the later; a missing date on both sides writes
					// Null.
					steps.Add(new PooledConnection.DbStep(
						"update SongGroup set TotalPlays=" + (kg.Plays + dg.Plays)
						+ ", LastPlayed=" + SqlDate(Later(kg.LastPlayed, dg.LastPlayed))
						+ ", LastMarked=" + SqlDate(Later(kg.LastMarked, dg.LastMarked))
						+ " where SongID=" + k + " and GroupID=" + dg.GroupID));
					//settings fields: fill only where the keep's group has none
					if (IsUnset(kg.Pitch) && !IsUnset(dg.Pitch)) steps.Add(SetGroupColumn(k, dg.GroupID, "PitchAdjustment", dg.Pitch));
					if (IsUnset(kg.Speed) && !IsUnset(dg.Speed)) steps.Add(SetGroupColumn(k, dg.GroupID, "SpeedAdjustment", dg.Speed));
					if (IsUnset(kg.BPM) && !IsUnset(dg.BPM)) steps.Add(SetGroupColumn(k, dg.GroupID, "BPM", dg.BPM));
					// Show is only ever turned on, never off.
					if (!IsTrue(kg.Show) && IsTrue(dg.Show)) steps.Add(SetGroupColumn(k, dg.GroupID, "Show", true));
				}
			}

			//Song-level last played / loudness.
			object kLast = ReadSongColumn(k, "SongLastPlayed");
			object dLast = ReadSongColumn(d, "SongLastPlayed");
			// Writes only when at least one side has a date; otherwise the keeper's value stays
			// untouched.
			if (Later(kLast, dLast) != null)
				steps.Add(new PooledConnection.DbStep("update Songs set SongLastPlayed=" + SqlDate(Later(kLast, dLast)) + " where ID=" + k));
			object dVol = ReadSongColumn(d, "VolumeAdjustment");
			object kVol = ReadSongColumn(k, "VolumeAdjustment");
			if (IsUnset(kVol) && !IsUnset(dVol))
				steps.Add(new PooledConnection.DbStep("update Songs set VolumeAdjustment=? where ID=" + k, dVol, DbTypeOf(dVol)));

			//the duplicate's plays and last played are cleared
			steps.Add(new PooledConnection.DbStep("update SongGroup set TotalPlays=0, LastPlayed=Null where SongID=" + d));
			steps.Add(new PooledConnection.DbStep("update Songs set SongLastPlayed=Null where ID=" + d));
			// All statements are queued first and run together; the reloads below depend on them
			// having run.
			PooledConnection.ExecuteUpdates(steps);

			//reload the merged state into both songs
			Song keepFresh = Song.MakeNew(k);
			if (keepFresh != null) keep.CopyMergedStateFrom(keepFresh);
			Song dupFresh = Song.MakeNew(d);
			if (dupFresh != null) dup.CopyMergedStateFrom(dupFresh);

			//Attribute fills, through the model
			int filled = 0;
			SongType defType = SongType.GetDefault();
			foreach (Field f in Field.GetAll(false))
			{
				// Key 0 marks a field without a fixed key; such fields are never skipped by key.
				if (f.Key != 0 && SkipKeys.Contains(f.Key)) continue;
				if (f.DataSource == DataSource.PlayList) continue; //derived
				string dv = TextOf(dup.GetExtendedField(f));
				if (string.IsNullOrEmpty(dv)) continue;
				string kv = TextOf(keep.GetExtendedField(f));
				//the default song type counts as no category: it neither
				//blocks a fill on the keeper nor is copied from the duplicate
				if (f.Key == FieldKeyValue.SongTypeID && defType != null && kv == (defType.Name ?? "").Trim()) kv = "";
				if (!string.IsNullOrEmpty(kv)) continue;
				if (f.Key == FieldKeyValue.SongTypeID && defType != null && dv == (defType.Name ?? "").Trim()) continue;
				// A field that fails to set is logged and skipped; the other fills go on.
				try { keep.SetField(f, dv); filled++; } catch (Exception ex) { AppState.Log(ex, AppState.LogLevels.Error); }
			}

			//The keys and the song id travel over when the keeper has none,
			//and are written to the keeper's file.
			bool wroteKeys = false, wroteId = false;
			// DK, VK and the custom id travel together, and only when the keeper has neither DK
			// nor VK, so a partly keyed keeper is never mixed with the duplicate's keys.
			if (keep.ID_DK == 0 && keep.ID_VK == 0 && (dup.ID_DK != 0 || dup.ID_VK != 0))
			{
				keep.ID_DK = dup.ID_DK; keep.ID_VK = dup.ID_VK; keep.ID_Custom = dup.ID_Custom;
				wroteKeys = true; filled++;
			}
			if (string.IsNullOrEmpty(ID3Tag.SongIdOf(keep)) && !string.IsNullOrEmpty(ID3Tag.SongIdOf(dup)))
			{
				keep.DancebookSongID = dup.DancebookSongID; wroteId = true; filled++;
			}
			if (wroteKeys || wroteId)
				try { ID3Tag.WriteFileIds(keep, wroteKeys, wroteId); } catch (Exception ex) { AppState.Log(ex, AppState.LogLevels.Error); }
			return filled;
		}

		private static List<GroupPlays> ReadGroups(int songId)
		{
			var list = new List<GroupPlays>();
			PooledConnection conn = PooledConnection.MakeNew();
			try
			{
				OleDbDataReader r = conn.GetReader("select GroupID, TotalPlays, LastPlayed, LastMarked, PitchAdjustment, SpeedAdjustment, BPM, Show from SongGroup where SongID=" + songId);
				while (r.Read())
					list.Add(new GroupPlays { GroupID = Convert.ToInt32(r.GetValue(0)),
						Plays = r.GetValue(1) is DBNull ? 0 : Convert.ToInt32(r.GetValue(1)),
						LastPlayed = r.GetValue(2), LastMarked = r.GetValue(3),
						Pitch = r.GetValue(4), Speed = r.GetValue(5), BPM = r.GetValue(6), Show = r.GetValue(7) });
			}
			finally { conn.Release(); }
			return list;
		}

		private static object ReadSongColumn(int songId, string column)
		{
			PooledConnection conn = PooledConnection.MakeNew();
			try
			{
				OleDbDataReader r = conn.GetReader("select " + column + " from Songs where ID=" + songId);
				if (r.Read()) return r.GetValue(0);
				return null;
			}
			finally { conn.Release(); }
		}

		//Empty or numeric zero counts as unset.
		private static bool IsUnset(object o)
		{
			string s = TextOf(o);
			if (string.IsNullOrEmpty(s)) return true;
			double d;
			// Any number equal to zero in invariant culture counts as unset, so "0", "0.0" and a
			// numeric 0 all allow a fill.
			return double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out d) && d == 0;
		}

		private static bool IsTrue(object o)
		{
			if (o == null || o is DBNull) return false;
			if (o is bool) return (bool)o;
			// A non-boolean value is true only when its text is "1" or "True" in any case.
			return TextOf(o) == "1" || string.Equals(TextOf(o), "True", StringComparison.OrdinalIgnoreCase);
		}

		private static OleDbType DbTypeOf(object o)
		{
			if (o is bool) return OleDbType.Boolean;
			if (o is int || o is short || o is byte) return OleDbType.Integer;
			if (o is double || o is float) return OleDbType.Double;
			if (o is decimal) return OleDbType.Decimal;
			if (o is DateTime) return OleDbType.Date;
			// Anything not matched above is sent as wide text.
			return OleDbType.VarWChar;
		}

		//Settings column on SongGroup, as a typed parameter: an untyped
		//parameter arrives as text and the database then refuses the boolean column.
		private static PooledConnection.DbStep SetGroupColumn(int songId, int groupId, string column, object value)
		{
			return new PooledConnection.DbStep("update SongGroup set " + column + "=? where SongID=" + songId + " and GroupID=" + groupId, value, DbTypeOf(value));
		}

		private static string TextOf(object o)
		{
			if (o == null || o is DBNull) return "";
			return o.ToString().Trim();
		}

		//Date literal for the embedded statements.
		private static string SqlDate(object o)
		{
			// A value that is not a DateTime becomes Null rather than a literal.
			if (o == null || o is DBNull || !(o is DateTime)) return "Null";
			return "#" + ((DateTime)o).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "#";
		}

		private static object Later(object a, object b)
		{
			bool aOk = a != null && !(a is DBNull) && a is DateTime;
			bool bOk = b != null && !(b is DBNull) && b is DateTime;
			if (!aOk && !bOk) return null;
			if (!aOk) return b;
			if (!bOk) return a;
			// On equal dates the first argument is kept.
			return ((DateTime)a) >= ((DateTime)b) ? a : b;
		}
	}
}
