/*
 * Holds one song as two in-memory collections and keeps them in step with the Songs, SongGroup,
 * FieldData, MemoData and History tables. The constructors fill the column collection from a
 * reader, a grid row or a cache. FillGroupFields adds the current group's SongGroup columns, and
 * FillUserFields adds the user-defined values. Reads go through the GetField overloads, which
 * branch on the Field's key. Writes go through the SetField overloads, which change the in-memory
 * value at once and queue the SQL on BackgroundWriter, so anything that reads the database
 * directly after a write must flush that queue first, as Delete and UpdateUserField do. The three
 * static members are shared by every instance, so the order in which songs are built matters when
 * a FieldReader is in use.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using AMPS4;

namespace AMPS4
{

    public class Song
    {
        /// <summary>
        /// Backing value for Onlist; its setter clamps negative input to 0, so Color only ever
        /// compares a non-negative count.
        /// </summary>
        private int _OnList;

        /// <summary>
        /// Color treats a song with this flag as recently played. The ID_DK and ID_VK setters reset
        /// it to false whenever either identifier changes.
        /// </summary>
        public bool IsAssociatedMark = false;

        //filereader
        public static OleDbDataReader FieldReader;
        //data grid view
        public static DataView GroupData;
        /// <summary>
        /// Static grid caches shared by all songs: GroupData is searched with Find(songId) by
        /// FillGroupFields, and FieldData with FindRows(songId) by FillUserFields. Both views must
        /// therefore be sorted on the song ID column. In a FieldData row, column 0 is the field
        /// name, column 1 the data and column 3 the field key.
        /// </summary>
        public static DataView FieldData;
        /// <summary>
        /// Column values keyed by column name, holding raw database values including DBNull. VB
        /// Collection keys ignore case, and Add throws on a key that already exists, which is why
        /// every writer below removes a key before adding it again.
        /// </summary>
        private Collection fields = new Collection();
        /// <summary>
        /// User field values keyed "@" plus the trimmed field name when the field's key is 0, or
        /// "#" plus the key number otherwise. When the source yields the same key twice, the first
        /// value is kept.
        /// </summary>
        private Collection userFields = new Collection();

        /// <summary>Distinct remote-play machines seen for this song, followed by the total event count,
        /// as "PC1, PC2 (4)". Empty when the song was never played from a remote device.</summary>
        public string RemotePlaySummary
        {
            get
            {
                // With no events the summary is empty; with exactly one event it is that event's
                // own ToString, not the "names (count)" form.
                if (RemotePlayEvents.Count == 0) { return ""; }
                if (RemotePlayEvents.Count == 1) { return RemotePlayEvents[0].ToString(); }
                // Machine ids are deduplicated without regard to case. For example, three events
                // from PC1, pc1 and PC2 give the two names PC1 and PC2 followed by "(3)", because
                // the count is of events and not of machines.
                var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                foreach (var rpe in RemotePlayEvents) { names.Add(rpe.MachineId); }
                return string.Join(", ", names) + " (" + RemotePlayEvents.Count.ToString() + ")";
            }
        }

        /// <summary>Each remote play event logged for this song.</summary>
        public readonly List<RemotePlayEvent> RemotePlayEvents = new List<RemotePlayEvent>();


        /// <summary>
        /// Builds a song from the reader's current row, which must already have been advanced with
        /// Read and must include an "ID" column. This path never calls FillGroupFields, so group
        /// columns are present only if the query itself returned them.
        /// </summary>
        public Song(OleDbDataReader myReader)
        {
            int i = 0;
            while (i <= myReader.FieldCount - 1)
            {
                // Each column is stored under the name the reader reports, so a query returning
                // two columns with the same name would make Add throw.
                fields.Add(myReader.GetValue(i), myReader.GetName(i), null, null);
                i = checked(i + 1);
            }
            // User fields come from the static FieldReader or FieldData when set, otherwise from a
            // query of their own.
            FillUserFields(Conversions.ToInteger(fields["ID"]));           
        }

        /// <summary>
        /// Builds a song from a grid row: the row's own columns first, then the current group's
        /// SongGroup columns, then the user fields.
        /// </summary>
        public Song(DataRowView datarow)
        {
            int i = 0;
            while (i <= checked(datarow.DataView.Table.Columns.Count - 1))
            {
                fields.Add(datarow[i], datarow.DataView.Table.Columns[i].ColumnName, null, null);
                i = checked(i + 1);
            }
            // Group columns are appended after the row's columns, so the row must not already hold
            // a column with a SongGroup column name, or Add would throw on the duplicate key.
            FillGroupFields(Conversions.ToInteger(fields["ID"]));
            FillUserFields(Conversions.ToInteger(fields["ID"]));
        }

        /// <summary>
        /// Adopts both collections as given, with no database access; they are shared rather than
        /// copied, so later updates through this song also change the caller's collections.
        /// </summary>
        public Song(Collection cachedFields, Collection cachedUserFields, bool fromCache)
        {
            fields = cachedFields;
            userFields = cachedUserFields;
        }

        /// <summary>
        /// Returns the live collection, not a copy; changes made by the caller are seen by every
        /// GetField call.
        /// </summary>
        public Collection GetFieldsCollection()
        {
            return fields;
        }

        /// <summary>
        /// Also the live collection, as with GetFieldsCollection.
        /// </summary>
        public Collection GetUserFieldsCollection()
        {
            return userFields;
        }

        private void FillGroupFields(int ID)
        {
            // Without the GroupData cache, the current group's row is read straight from
            // SongGroup. With the cache, the row is found by the song id instead.
            if (Song.GroupData == null)
            {
                // Each pooled connection is released in the finally block, even when the query
                // throws.
                PooledConnection pc = PooledConnection.MakeNew();
                try
                {
                    // Selects the play and tune columns for this song and AppState.GroupID. When
                    // no row exists, nothing is added, and MyItem later returns null for those
                    // names.
                    string SQL = "select SongGroup.PitchAdjustment, SongGroup.SpeedAdjustment, " +
                         "SongGroup.Show, SongGroup.LastPlayed,  SongGroup.LastMarked, " +
                         "SongGroup.TotalPlays, SongGroup.BPM" +
                         " from SongGroup " +
                         " where " + ID.ToString() + "=SongGroup.SongID " +
                         " AND SongGroup.GroupID=" + AppState.GroupID.ToString();
                    OleDbDataReader myreader = pc.GetReader(SQL);
                    if (myreader.HasRows)
                    {
                        // Appends every column of every returned row; a second row for the same
                        // song and group would repeat the column names and make Add throw.
                        while (myreader.Read())
                        {
                            int i = 0;
                            while (i <= myreader.FieldCount - 1)
                            {
                                fields.Add(myreader.GetValue(i), myreader.GetName(i), null, null);
                                i = checked(i + 1);
                            }
                        }
                    }
                }
                finally
                {
                    if (pc != null) { pc.Release(); }
                }
            }
            else
            {
                // Find returns the row index, or -1 when no row has this song id.
                int foundID = Song.GroupData.Find(ID);
                if (foundID >= 0)
                {
                    // Starts at column 1, so column 0 of the cached view is not copied into
                    // fields.
                    int i = 1;
                    while (i <= checked(Song.GroupData.Table.Columns.Count - 1))
                    {
                        fields.Add(Song.GroupData[foundID][i], Song.GroupData.Table.Columns[i].ColumnName, null, null);
                        i = checked(i + 1);
                    }
                }
                else
                { //this should not happen as long as songgroup cache is update on insert, delete, and update
                    // Adds a null value under each column name, so later lookups by those names
                    // find a key instead of throwing.
                    int i = 1;
                    while (i <= checked(Song.GroupData.Table.Columns.Count - 1))
                    {
                        fields.Add(null, Song.GroupData.Table.Columns[i].ColumnName, null, null);
                        i = checked(i + 1);
                    }
                }
            }

        }

        //if has field reader
        public Song(OleDbDataReader myReader, OleDbDataReader _FieldReader)
        {
            // Same copying as the single-reader constructor, but this one first replaces the
            // static FieldReader, which then stays in place for every song built after it.
            int i = 0;
            while (i <= myReader.FieldCount - 1)
            {
                fields.Add(myReader.GetValue(i), myReader.GetName(i), null, null);
                i = checked(i + 1);
            }
            // Because FieldReader is static, every later song built with FillUserFields continues
            // from wherever this reader stands. Songs must therefore be built in ascending ID
            // order while it is set.
            FieldReader = _FieldReader;
            FillUserFields(Conversions.ToInteger(fields["ID"]));
        }

        //when is user field reader
        public void FillUserFields(int ID)
        {
            // A closed reader is dropped, so the FieldData cache or a direct query is used
            // instead.
            if (FieldReader != null && FieldReader.IsClosed)
            {
                FieldReader = null;
            }
            if (FieldReader != null)
            {
                // Merge step over a reader sorted by song id in column 2, which must already be on
                // a row. Rows for lower ids are skipped; for example, a reader on song 5 asked for
                // song 7 reads past the rows for 5 and 6. If the reader already stands past this
                // id, nothing is added for this song.
                while (FieldReader.GetInt32(2) < ID)
                {
                    if (!FieldReader.Read())
                    {
                        // Running out of rows closes the reader and clears the static, so later
                        // songs fall back to FieldData or a query.
                        FieldReader.Close();
                        FieldReader = null;
                        return;
                    }
                }
                // Consumes every consecutive row for this id. Column 3 is the field key, column 0
                // the name and column 1 the data.
                while (FieldReader.GetInt32(2) == ID)
                {
                    // A key of 0 marks a field addressed by name; any other key is addressed by
                    // number. For example, name " Notes " with key 0 gives "@Notes", and key 12
                    // gives "#12".
                    string key = (FieldReader.GetInt32(3) == 0)
                     ? "@" + FieldReader.GetString(0).Trim()
                     : "#" + FieldReader.GetInt32(3);

                    if (!userFields.Contains(key))
                    {
                        userFields.Add(FieldReader.GetString(1), key, null, null);
                    }
                    // The reader is left on the first row of the next song, ready for that song's
                    // call.
                    if (!FieldReader.Read())
                    {
                        FieldReader.Close();
                        FieldReader = null;
                        return;
                    }
                }
            }
            else
                if (FieldData != null)
            { //song old data grid
                // FindRows returns every cached row whose sort key equals the id, and an empty
                // array when none match.
                DataRowView[] data = FieldData.FindRows(ID);
                foreach (DataRowView row in data)
                {
                    string key;
                    if (Conversions.ToInteger(row[3]) == 0)
                    {
                        key = "@" + row[0].ToString().Trim();
                    }
                    else
                    {
                        key = "#" + row[3].ToString();
                    }

                    if (!userFields.Contains(key))
                    {
                        userFields.Add(row[1], key, null, null);
                    }
                }
            }
            else
            {
                // Last resort: queries FieldData joined to Fields for this song alone, on a pooled
                // connection that the finally block releases.
                PooledConnection pc = PooledConnection.MakeNew();
                try
                {
                    // In this query the columns are name, data and key, so the key is at index 2
                    // here instead of index 3 as in the reader path.
                    OleDbDataReader myreader = pc.GetReader("select Fields.Name, FieldData.Data, Fields.Key from Fields, FieldData where FieldData.FieldID=Fields.ID and FieldData.SongID=" + ID.ToString());

                    if (myreader.HasRows)
                    {
                        while (myreader.Read())
                        {
                            string key = (myreader.GetInt32(2) == 0)
                            ? "@" + myreader.GetString(0).Trim()
                            : "#" + myreader.GetInt32(2);

                            if (!userFields.Contains(key))
                            {
                                userFields.Add(myreader.GetString(1), key, null, null);
                            }
                        }
                    }
                }
                finally
                {
                    if (pc != null) { pc.Release(); }
                }
            }
        }
        public string Title
        {
            get
            {
                // Hebrew display reads the field keyed #21; every other language reads #1.
                if ((AppState.sDisplayLanguage ?? "") == "HEB")
                {
                    return Conversions.ToString(GetField("#" + 21.ToString()));
                }
                return Conversions.ToString(GetField("#" + 1.ToString()));
            }
        }

        public string VMMTitle
        {
            get
            {
                // Returns "-" when either the #38 or the #39 field holds exactly "-". The
                // non-short-circuit "|" evaluates both lookups.
                if (Conversions.ToString(GetField("#" + 38.ToString())) == "-" | Conversions.ToString(GetField("#" + 39.ToString())) == "-")
                {
                    return "-";
                }
                if ((AppState.sDisplayLanguage ?? "") == "HEB")
                {
                    return Conversions.ToString(GetField("#" + 21.ToString()));
                }
                return Conversions.ToString(GetField("#" + 1.ToString()));
            }
        }

        /// <summary>
        /// The "Name" column stores "&lt;customId&gt;;&lt;dkId&gt;;&lt;vkId&gt;[;&lt;songId&gt;]". Split once here so each
        /// public accessor below stays a plain read/write of its own component.
        /// </summary>
        private void ParseNameField(ref int idCustom, ref long idDK, ref long idVK, ref string sID)
        {
            // Every output is reset before parsing, so missing parts read as 0 or "". For example,
            // "12;345;0;abc" gives 12, 345, 0 and "abc"; "7" gives 7, 0, 0 and ""; and a part that
            // does not parse, such as "x", gives 0.
            idCustom = 0;
            idDK = 0L;
            idVK = 0L;
            sID = "";
            // MyItem yields null instead of throwing when the song has no Name column.
            object raw = MyItem("Name");
            if (raw == null || (raw is DBNull))
            {
                return;
            }
            // The split has no limit, so a fifth part is ignored, and a ';' inside the song id
            // would shift it; the DancebookSongID setter strips ';' for that reason.
            string[] parts = raw.ToString().Split(';');
            if (parts.Length >= 1) { int.TryParse(parts[0], out idCustom); }
            if (parts.Length >= 2) { long.TryParse(parts[1], out idDK); }
            if (parts.Length >= 3) { long.TryParse(parts[2], out idVK); }
            if (parts.Length >= 4) { sID = parts[3]; }
        }

        private void BuildAndSaveNameField(int idCustom, long idDK, long idVK, string sID)
        {
            // Always writes all four parts. For example, (12, -1, 0, "") becomes "12;-1;0;", so a
            // value that held only one part grows to four on its first write.
            string joined = idCustom.ToString() + ";" + idDK.ToString() + ";" + idVK.ToString() + ";" + sID;
            // UpdateSong also replaces the in-memory Name at once, so the next ParseNameField call
            // sees this value before the queued UPDATE runs.
            UpdateSong("Name", joined, "", OleDbType.VarWChar);
        }

        public int ID_Custom
        {
            get
            {
                // Every read parses the Name column again; nothing is cached between calls.
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                return idCustom;
            }
            set
            {
                // Read-modify-write: the other three parts are parsed and written back unchanged,
                // and each set queues its own UPDATE.
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                BuildAndSaveNameField(value, idDK, idVK, sID);
            }
        }

        public long ID_DK
        {
            get
            {
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                return idDK;
            }
            set
            {
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                // Same read-modify-write as ID_Custom, with the DK part replaced.
                BuildAndSaveNameField(idCustom, value, idVK, sID);

                // A changed DK id drops any mark taken from an associated song, so Color
                // recomputes from this song's own play date.
                this.IsAssociatedMark = false;
            }
        }

        /// <summary>
        /// Clears the custom and VK ids and stores a DK id of <c>-1</c>, marking the song as checked with
        /// no match rather than leaving it at the unset default of <c>0</c>.
        /// </summary>
        public void MarkNotADance()
        {
            // Three separate sets queue three UPDATEs, each rewriting the whole Name column. The
            // final value is "0;-1;0;" followed by the unchanged song id, and IsAssociatedMark
            // ends up false.
            ID_Custom = 0;
            ID_DK = -1;
            ID_VK = 0;
        }

        public long ID_VK
        {
            get
            {
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                return idVK;
            }
            set
            {
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                // Same read-modify-write, with the VK part replaced.
                BuildAndSaveNameField(idCustom, idDK, value, sID);

                this.IsAssociatedMark = false;
            }
        }

        /// <summary>
        /// The song id stored as the fourth component of the "Name" column; when that is empty, falls back to
        /// the saved "@SongID" user field.
        /// </summary>
        public string DancebookSongID
        {
            get
            {
                int idCustom = 0; long idDK = 0L; long idVK = 0L; string sID = "";
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref sID);
                if (string.IsNullOrEmpty(sID))
                {
                    // GetField resolves "@SongID" through Field.GetByKeyValue and then the user
                    // fields, so the result is null when that field is not defined.
                    object fallback = GetField("@SongID");
                    if (fallback != null && !(fallback is DBNull))
                    {
                        sID = fallback.ToString();
                    }
                }
                return sID;
            }
            set
            {
                // For example, " ab;c " is stored as "abc", so the value can never split into an
                // extra Name part.
                value = (value ?? "").Replace(";", "").Trim(); // ';' separates the Name column's components

                int idCustom = 0; long idDK = 0L; long idVK = 0L; string unused = "";
                // Only the id part changes; the custom, DK and VK parts are written back as
                // parsed.
                ParseNameField(ref idCustom, ref idDK, ref idVK, ref unused);
                BuildAndSaveNameField(idCustom, idDK, idVK, value);

                // Keep the "@SongID" user field, when it exists, in step with the stored id.
                if (Field.GetByKeyValue("@SongID") != null)
                {
                    // SetField takes the "@" branch and so runs through UpdateUserField, which
                    // queues its own FieldData write.
                    SetField("@SongID", value);
                }
            }
        }

        public DateTime GetLastPlayed()
        {
            PooledConnection pc = PooledConnection.MakeNew();
            OleDbDataReader myReader;
            try
            {
                // Counts History rows across every group, since there is no GroupID filter. The
                // count of 0 is checked because max([At]) is NULL when no rows exist.
                myReader = pc.GetReader("select max([At]), count(*) from History where SongID=" + Convert.ToString(fields["ID"]));

                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        if (myReader.GetInt32(1) == 0)
                        {
                            // A default DateTime stands for "never played".
                            return new DateTime();
                        }
                        return myReader.GetDateTime(0);
                    }
                }
                // The read runs synchronously on a pooled connection without flushing
                // BackgroundWriter, so a History insert still queued by SetLastPlayed may not be
                // counted yet.
                return new DateTime();
            }
            finally
            {
                if (pc != null) { pc.Release(); }
            }
        }

        /// <summary>Copies only where this dance's files live (FilePath/FileName/FileExt) from
        /// <paramref name="other"/>.</summary>
        public void CopyFileFieldsFrom(Song other)
        {
            // Changes memory only and writes nothing to the database. A key missing on other
            // leaves this song's value as it was.
            if (other == null || object.ReferenceEquals(other, this)) { return; }
            string[] fileKeys = new[] { "FilePath", "FileName", "FileExt" };
            foreach (string key in fileKeys)
            {
                if (other.fields.Contains(key))
                {
                    // Removing the key first avoids the throw that Add gives on a duplicate key;
                    // the moved key ends up last in the collection.
                    if (this.fields.Contains(key)) { this.fields.Remove(key); }
                    this.fields.Add(other.fields[key], key, null, null);
                }
            }
        }

        /// <summary>Copies only play-tracking state — LastPlayed, TotalPlays, SongLastPlayed, Show,
        /// LastMarked — from <paramref name="other"/>.</summary>
        public void CopyPlayStateFrom(Song other)
        {
            if (other == null || object.ReferenceEquals(other, this)) { return; }
            // Play state only; the copy is in memory, with no database write for this song.
            string[] playStateKeys = new[] { "LastPlayed", "TotalPlays", "SongLastPlayed", "Show", "LastMarked" };
            foreach (string key in playStateKeys)
            {
                if (other.fields.Contains(key))
                {
                    if (this.fields.Contains(key)) { this.fields.Remove(key); }
                    this.fields.Add(other.fields[key], key, null, null);
                }
            }
        }

        /// <summary>Copies the play state <see cref="CopyPlayStateFrom"/> copies, plus tune state
        /// (PitchAdjustment, SpeedAdjustment, BPM, VolumeAdjustment), from <paramref name="other"/>.</summary>
        public void CopyMergedStateFrom(Song other)
        {
            if (other == null || object.ReferenceEquals(other, this)) { return; }
            // The play-state keys plus the four tune keys, copied in memory in the same way.
            string[] mergedKeys = new[] { "LastPlayed", "TotalPlays", "SongLastPlayed", "Show", "LastMarked", "PitchAdjustment", "SpeedAdjustment", "BPM", "VolumeAdjustment" };
            foreach (string key in mergedKeys)
            {
                if (other.fields.Contains(key))
                {
                    if (this.fields.Contains(key)) { this.fields.Remove(key); }
                    this.fields.Add(other.fields[key], key, null, null);
                }
            }
        }

        public void SetLastPlayed(DateTime SongStart, bool ManualSkip = false, bool NoEarlier = false)
        {
            try
            {
                // Queued on the background writer so the INSERT doesn't block the playback path.
                string historySql = "insert into History (SongID, [At], GroupID) values (" + fields["ID"].ToString() + ", ?, " + AppState.GroupID.ToString() + ")";
                // The History row gets SongStart only when NoEarlier is set; otherwise it gets the
                // time of this call.
                DateTime playedAt = NoEarlier ? SongStart : DateTime.Now;
                // The INSERT runs later, in queue order, on the writer's connection; the closure
                // captures the SQL text and the timestamp as they are now.
                BackgroundWriter.Enqueue(() =>
                {
                    using (OleDbCommand cmd = new OleDbCommand(historySql, BackgroundWriter.Connection))
                    {
                        cmd.Parameters.Add("@p1", OleDbType.Date).Value = playedAt;
                        cmd.ExecuteNonQuery();
                    }
                });
                // Finds the library's copy of this song through a hook. A result that is this same
                // object is treated as none, so its count is not read twice and it is not copied
                // onto itself.
                Song mir = LibraryHooks.LibraryInstanceOf.Invoke(this);
                if (object.ReferenceEquals(mir, this)) { mir = null; }
                // With NoEarlier, LastPlayed only moves forward. For example, a stored 20:00 and a
                // SongStart of 19:30 skips the write; an equal time also skips it, because
                // IsLaterDate uses >=. Without NoEarlier the value is always written.
                if (!(NoEarlier && IsLaterDate(GetField(FieldKeyValue.LastPlayed), SongStart)))
                {
                    UpdateSongGroup("LastPlayed", SongStart, "#" + 7.ToString(), OleDbType.Date);
                }
                //Start the increment from whichever count is higher, this song's or
                //the library instance's.
                int newTotal = PlayCountOf(this);
                if (mir != null)
                {
                    // For example, this song at 4 plays and its library copy at 6 gives 6, so 7 is
                    // written. Both copies then agree after CopyPlayStateFrom below.
                    newTotal = Math.Max(newTotal, PlayCountOf(mir));
                }
                UpdateSongGroup("TotalPlays", newTotal + 1, "#" + 30.ToString(), OleDbType.Integer);
                // The same forward-only rule, applied to the Songs column SongLastPlayed rather
                // than the per-group LastPlayed.
                if (!(NoEarlier && IsLaterDate(GetField(FieldKeyValue.SongLastPlayed), SongStart)))
                {
                    UpdateSong("SongLastPlayed", SongStart, "#" + 23.ToString(), OleDbType.Date);
                }

                // Manual skips never set the Show mark, even when auto-marking is on.
                if (AppState.bAutoMarkShowOnPlay && !ManualSkip)
                {
                    //mark for dance tonight when played
                    UpdateSongGroup("Show", true, "#" + 9.ToString(), OleDbType.Boolean);
                    UpdateSongGroup("LastMarked", DateTime.Now, "#" + 29.ToString(), OleDbType.Date);// LastMarked = now
                }
                if (mir != null)
                {
                    // The library copy is updated only in memory; its own database rows are not
                    // written here.
                    mir.CopyPlayStateFrom(this);
                }
                // Recolors this song's grid row after its play fields have changed.
                LibraryHooks.ColorizeRow.Invoke(this);
            }
            catch (Exception ex)
            {
                // Every failure is logged as severe and swallowed, so writes queued before the
                // failure still run and the caller is not told.
                AppState.Log((Exception)ex, AppState.LogLevels.Severe);
            }
        }

        /// <summary>True when the stored field value represents a later stamp than <paramref name="than"/>.</summary>
        private static bool IsLaterDate(object stored, DateTime than)
        {
            // A missing stored value counts as not later, so the caller's write goes ahead.
            if (stored == null || stored is DBNull) { return false; }
            if (stored is DateTime) { return Conversions.ToDate(stored) >= than; }
            DateTime parsed;
            // Non-DateTime values are parsed with the current culture; text that does not parse
            // counts as not later.
            return DateTime.TryParse(stored.ToString(), out parsed) && parsed >= than;
        }

        private static int PlayCountOf(Song s)
        {
            object v = s.GetField(FieldKeyValue.TotalPlays);
            // Missing, DBNull and unparsable counts read as 0. For example, "12" gives 12, while
            // "12.0" gives 0 because int.TryParse rejects the decimal point.
            if (v == null || v.GetType().Name.Equals("DBNull")) { return 0; }
            int i = 0;
            int.TryParse(v.ToString(), out i);
            return i;
        }

        public void SetField(string name, string Value, string Language = "ENG")
        {
            Field fld;
            // "@name" looks the field up directly, "#n" must already exist or the call does
            // nothing, and a bare name is looked up as "@" plus that name.
            if (name.StartsWith("@"))
            {
                fld = Field.GetByKeyValue(name);
            }
            else if (name.StartsWith("#"))
            {
                //only existing # fields can be set
                fld = Field.GetByKeyValue(name);
                if (fld == null)
                {
                    return;
                }
            }
            else
            {
                // For example, SetField("Comment", "x") looks up "@Comment".
                fld = Field.GetByKeyValue("@" + name);
            }
            if (fld == null)
            {
                // Before creating a field, an existing field with the same name is reused so the
                // same name never gets a second definition. Language is only used when a new field
                // is created.
                string fieldName = name.StartsWith("@") ? name.Substring(1) : name;
                // The name match is an ordinal, case-sensitive Equals, so "comment" does not reuse
                // a field named "Comment".
                foreach (Field pField in Field.GetAll(false))
                {
                    if (pField.Name.Equals(fieldName))
                    {
                        fld = pField;
                        break;
                    }
                }
                if (fld == null)
                {
                    // A new field is created under the name without its "@", using the given
                    // Language.
                    fld = Field.MakeNew(fieldName, Language);
                }
            }
            // The write itself goes through the Field overload, which picks the table and column
            // from the field's key.
            SetField(fld, Value);
        }

        // Values longer than the 255-character columns are cut; log which field and song lost text.
        private void LogTruncated(string name, string value)
        {
            try
            {
                // Logs the full uncut value. Any failure, including a song with no ID column, is
                // swallowed so the truncating write still goes ahead.
                AppState.Log("Song " + Convert.ToString(fields["ID"]) + ": " + name + " cut to 255 characters (was " + value.Length.ToString() + "): " + value, AppState.LogLevels.Severe);
            }
            catch
            {
            }
        }

        private void UpdateSong(string name, string value, string KeyValue)
        {
            // String values are written as VarWChar; the int overload below writes Integer.
            UpdateSong(name, value, KeyValue, OleDbType.VarWChar);
        }

        private void UpdateSong(string name, int value, string KeyValue)
        {
            UpdateSong(name, value, KeyValue, OleDbType.Integer);
        }

        private void UpdateSong(string name, object value, string KeyValue, OleDbType dbtype)
        {
            // Null is stored as an empty string, both in memory and in the database.
            if (value == null)
            {
                value = "";
            }
            // For example, a 300-character value is logged and cut to its first 255 characters
            // before it is stored.
            if (value is string && ((string)value).Length > 255)
            {
                LogTruncated(name, (string)value);
                value = ((string)value).Substring(0, 255);
            }
            // The in-memory value changes at once, ahead of the queued UPDATE, so GetField
            // reflects the write right away.
            if (fields.Contains(name))
            {
                fields.Remove(name);
            }
            fields.Add(value, name, null, null);
            // The column name is placed into the SQL text, so name must be a real Songs column.
            // SongChanged is set to the database's Now() while the in-memory SongChanged stays as
            // it was.
            string sqlText = "update songs set " + name + "=?,SongChanged=Now() where ID=" + fields["ID"].ToString();
            // Copies kept for the closure, which runs later on the writer's thread.
            object cbvalue = value;
            OleDbType cbtype = dbtype;
            BackgroundWriter.Enqueue(() =>
            {
                using (OleDbCommand cmd = new OleDbCommand(sqlText, BackgroundWriter.Connection))
                {
                    cmd.Parameters.Add("@p1", cbtype).Value = cbvalue;
                    cmd.ExecuteNonQuery();
                }
            });
        }

        private void UpdateSongGroup(string name, string value, string keyValue)
        {
            UpdateSongGroup(name, value, keyValue, OleDbType.VarWChar);
        }

        private void UpdateSongGroup(string name, int value, string keyValue)
        {
            UpdateSongGroup(name, value, keyValue, OleDbType.Integer);
        }

        /// <summary>
        /// Updates the in-memory value even when mGroupID is not AppState.GroupID, so writing
        /// another group through this overload still overwrites this object's copy.
        /// </summary>
        public void UpdateSongGroup(string name, object value, string keyValue, OleDbType dbtype, int mGroupID)
        {
            if (value == null)
            {
                value = "";
            }
            if (value is string && ((string)value).Length > 255)
            {
                LogTruncated(name, (string)value);
                value = ((string)value).Substring(0, 255);
            }
            if (fields.Contains(name))
            {
                fields.Remove(name);
            }
            fields.Add(value, name, null, null);
            // The song id and WHERE clause are fixed now, at enqueue time.
            string songId = fields["ID"].ToString();
            string where = " WHERE SongID=" + songId + " AND GroupID=" + mGroupID.ToString();
            string cbname = name;
            object cbvalue = value;
            OleDbType cbtype = dbtype;
            int gid = mGroupID;
            BackgroundWriter.Enqueue(() =>
            {
                // Existence check runs on the writer's own connection, ordered against this INSERT/UPDATE
                // by the queue.
                string sql;
                // Whether to insert or update is decided when the job runs, on the writer's
                // connection. For example, two queued writes for a song with no SongGroup row yet
                // give an INSERT followed by an UPDATE.
                using (OleDbCommand checkCmd = new OleDbCommand("Select count(*) from SongGroup" + where, BackgroundWriter.Connection))
                {
                    if (Conversions.ToInteger(checkCmd.ExecuteScalar()) == 0)
                    {
                        // The inserted row sets only this column and the two keys; every other
                        // SongGroup column takes its table default.
                        sql = "insert into SongGroup (" + cbname + ", SongID, GroupID) Values (?," + songId + "," + gid.ToString() + ")";
                    }
                    else
                    {
                        sql = "update songGroup set " + cbname + "=? " + where;
                    }
                }
                using (OleDbCommand cmd = new OleDbCommand(sql, BackgroundWriter.Connection))
                {
                    cmd.Parameters.Add("@p1", cbtype).Value = cbvalue;
                    cmd.ExecuteNonQuery();
                }
            });
        }

        private void UpdateSongGroup(string name, object value, string keyValue, OleDbType dbtype)
        {
            UpdateSongGroup(name, value, keyValue, dbtype, AppState.GroupID);
        }

        private string UpdateMemo(string MemoID, object data)
        {
            string SQL;
            // The count query runs only when MemoID is non-empty, because "||" stops at the first
            // true test.
            if (((MemoID == null) || (MemoID.Length == 0)) || (PooledConnection.ExecuteInteger("Select count(*) from MemoData where ID=" + MemoID) == 0))
            {
                // New memo rows carry this song's id, so Delete can remove them by SongID.
                SQL = "insert into memodata (data, SongID) values (?, " + ID.ToString() + ")";
                // A stale id whose row is gone is cleared, so the insert branch below is taken.
                MemoID = null;
            }
            else
            {
                SQL = "update MemoData set Data=? where id=" + MemoID;
            }
            if (string.IsNullOrEmpty(MemoID))
            {
                // Runs synchronously rather than through BackgroundWriter, so the new identity is
                // known before the caller stores it.
                MemoID = PooledConnection.ExecuteInsertReturningIdentity(SQL, (cmd) =>
                {
                    cmd.Parameters.Add("@p1", OleDbType.LongVarChar).Value = data;
                }).ToString();
            }
            else
            {
                // An existing memo keeps its id; only its text is replaced.
                PooledConnection.ExecuteUpdate(SQL, data, OleDbType.LongVarChar);
            }
            return MemoID;
        }

        private void UpdateUserField(string name, string value, Field f)
        {
            // Throws when the field is not in the field list from Field.GetAll(false).
            if (!Field.GetAll(false).Contains(f.KeyValue))
            {
                throw new Exception("Could not find Field " + name + " in field list");
            }
            else
            {
                // Both ids are read as text for the SQL strings below.
                string sFId = f.GetColumn("ID").ToString();
                string sSId = this.fields["ID"].ToString();

                //read the cached memo reference first and only fall back to a SELECT if it's empty
                if (f.DataSource == DataSource.MemoData)
                {
                    // For a memo field, the stored user value is the MemoData row id, not the text
                    // itself.
                    object memoRef = GetField(f);
                    if (memoRef == null || memoRef.ToString().Length == 0)
                    {
                        // flush queued writes so the read sees the latest memo reference
                        BackgroundWriter.Flush();
                        // Reads the reference saved in FieldData after the flush above, for a song
                        // whose in-memory value is empty.
                        object dbMemoRef = PooledConnection.ExecuteScaler("select Data from FieldData where FieldID=" + sFId + " and SongID=" + sSId);
                        if (dbMemoRef != null && !(dbMemoRef is DBNull))
                        {
                            memoRef = dbMemoRef.ToString();
                        }
                    }
                    // For example, new text with no reference inserts a memo row and replaces
                    // value with that row's id; the id, not the text, is then stored in the user
                    // field.
                    value = UpdateMemo((memoRef == null) ? null : memoRef.ToString(), value);
                }

                if (this.userFields.Contains(f.KeyValue))
                {
                    userFields.Remove(f.KeyValue);
                }

                // The in-memory copy is stored before the null and length handling below, so it
                // can hold null or more than 255 characters while the row gets the cut text.
                userFields.Add(value, f.KeyValue, null, null);

                if (value == null)
                {
                    value = "";
                }
                if (value.Length > 255)
                {
                    LogTruncated(name, value);
                    value = value.Substring(0, 255);
                }

                // Upsert: the queued job tries the UPDATE first and inserts only when no row was
                // affected.
                string updateSql = "update Fielddata set data=? where fieldID=" + sFId + " and songID=" + sSId;
                string insertSql = "insert into Fielddata (FieldID, SongID, Data) Values (" + sFId + "," + sSId + ",?)";
                string cbvalue = value;
                // Runs later on the writer's connection; the closure captures the prepared SQL and
                // value.
                BackgroundWriter.Enqueue(() =>
                {
                    int ret;
                    using (OleDbCommand cmd = new OleDbCommand(updateSql, BackgroundWriter.Connection))
                    {
                        cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = cbvalue;
                        ret = cmd.ExecuteNonQuery();
                    }
                    if (ret == 0)
                    {
                        using (OleDbCommand cmd = new OleDbCommand(insertSql, BackgroundWriter.Connection))
                        {
                            cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = cbvalue;
                            cmd.ExecuteNonQuery();
                        }
                    }
                });
            }
        }

        private static bool TryParseNumber(string text, out int number)
        {
            number = 0;
            // Blank text is rejected without parsing.
            if (string.IsNullOrWhiteSpace(text))
            {
                return false;
            }
            // Whole numbers parse with the invariant culture; for example, " 42 " gives 42.
            if (int.TryParse(text.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out number))
            {
                return true;
            }
            double d;
            // The fallback accepts decimals and exponents. For example, "3.6" gives 4, "1e3" gives
            // 1000, and "1e20" is rejected by the bound. "3,5" fails because Float does not allow
            // a comma.
            if (double.TryParse(text.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d) && !double.IsNaN(d) && Math.Abs(d) < int.MaxValue)
            {
                // Math.Round rounds halves to even, so "2.5" gives 2 and "3.5" gives 4.
                number = checked((int)Math.Round(d));
                return true;
            }
            return false;
        }

        public void SetField(FieldKeyValue key, string value)
        {
            // Built-in fields are addressed as "#" plus the enum number, for example "#21".
            Field fld = Field.GetByKeyValue("#" + ((int)key).ToString());
            if (fld == null)
            {
                // A missing built-in field is created under the enum name, given its key, and then
                // looked up again; if it still cannot be found, the write is dropped without
                // notice.
                fld = Field.MakeNew(key.ToString(), "ENG");
                fld.SetColumn("Key", (int)key);
                fld = Field.GetByKeyValue("#" + ((int)key).ToString());
                if (fld == null)
                {
                    return;
                }
            }
            SetField(fld, value);
        }

        public void SetFieldInt(FieldKeyValue key, int value)
        {
            Field fld;
            fld = Field.GetByKeyValue("#" + ((int)key).ToString());
            if (fld == null)
            {
                fld = Field.MakeNew(key.ToString(), "ENG");
                fld.SetColumn("Key", (int)key);
                fld = Field.GetByKeyValue("#" + ((int)key).ToString());
                if (fld == null)
                {
                    return;
                }
            }
            // The number travels as text and is parsed again by whichever branch of
            // SetField(Field, string) handles the key.
            SetField(fld, value.ToString());
        }

        public string CategoriesAsString
        {
            get
            {
                string catDesc;
                string cats = "";
                // An exact, case-sensitive compare against "HEB".
                bool isHebrew = AppState.sDisplayLanguage == "HEB";

                // Names follow the order of the Categories collection, which follows
                // Category.GetAll, not the order of the stored string.
                foreach (Category cat in Categories)
                {
                    // Prefer the Hebrew name when the UI is in Hebrew and one is set; otherwise fall back
                    // to the primary name so the category never disappears just because there's no translation.
                    catDesc = cat.GetColumn("Name").ToString();
                    if (isHebrew)
                    {
                        object altName = cat.GetColumn("AltLangName");
                        if (altName != null && !(altName.GetType().Name.Equals("DBNull")) && altName.ToString().Trim().Length > 0)
                        {
                            catDesc = altName.ToString().Trim();
                        }
                    }

                    // Joined with ", ", so two categories give "Waltz, Tango"-style text and none
                    // gives "".
                    if (cats.Length == 0)
                    {
                        cats = catDesc;
                    }
                    else
                    {
                        cats = cats + ", " + catDesc;
                    }
                }
                return cats;
            }
        }

        public Microsoft.VisualBasic.Collection Categories
        {
            get
            {
                // The stored value is a run of category CharIDs concatenated together.
                object value = this.GetField(FieldKeyValue.Categories);
                string catStr = Conversions.ToString(value);
                Microsoft.VisualBasic.Collection collection = new Microsoft.VisualBasic.Collection();
                if (catStr != null)
                {
                    foreach (Category cat in Category.GetAll())
                    {
                        string catIDs = Conversions.ToString(cat.GetColumn("CharID"));
                        // Membership is an ordinal substring test. For example, stored "ACF"
                        // includes the categories whose CharID is A, C or F; a multi-character
                        // CharID matches wherever its characters appear together.
                        if (catStr.IndexOf(catIDs,StringComparison.Ordinal) >= 0)
                        {
                            collection.Add(cat);
                        }
                    }
                }
                return collection;
            }
            set
            {
                // CharIDs are concatenated in the order the collection yields them and stored
                // through SetField, which writes the Songs Categories column.
                string catStr = "";
                foreach (Category cat in value)
                {
                    catStr = catStr + Conversions.ToString(cat.GetColumn("CharID"));
                }
                SetField(FieldKeyValue.Categories, catStr);
            }
        }

        public bool HasCategory(Collection Categories, bool isAnd = true)
        {
            // An empty filter matches every song, including one with no categories stored.
            if (Categories.Count == 0)
            {
                return true;
            }

            object value = this.GetField(FieldKeyValue.Categories);
            string catStr = Conversions.ToString(value);
            if (catStr == null)
            {
                return false;
            }


            bool fCategorySet = false;

            // With isAnd, the first missing category returns false; otherwise any single hit is
            // enough. For example, stored "AB" with filter {A, C} gives false with isAnd and true
            // without it.
            foreach (Category cat in Categories)
            {
                string catIDs = Conversions.ToString(cat.GetColumn("CharID"));
                if (catStr.IndexOf(catIDs) == -1)
                {
                    if (isAnd) return false;
                }
                else
                {
                    fCategorySet = true;
                }
            }
            return fCategorySet;
        }

        /// <summary>
        /// Each character of CategoryCharIDs is one category id, so this overload assumes
        /// single-character ids.
        /// </summary>
        public bool HasCategory(string CategoryCharIDs, bool isAnd = true)
        {
            if (CategoryCharIDs.Length == 0)
            {
                return true;
            }
            string catStr = Conversions.ToString(this.GetField(FieldKeyValue.Categories));
            if (catStr == null)
            {
                return false;
            }

            bool fCategorySet = false;
            if (isAnd)
            {
                // For example, "AC" against stored "ABC" gives true, while "AD" returns false at
                // D.
                for (int i = 0; i <= CategoryCharIDs.Length - 1; i++)
                {
                    if (catStr.IndexOf(CategoryCharIDs[i]) == -1)
                    {
                        return false;
                    }
                    else
                    {
                        fCategorySet = true;
                    }
                }
                return fCategorySet;

            }
            else
            {
                // The "any" mode is true when at least one of the given characters appears in the
                // stored string.
                return catStr.IndexOfAny(CategoryCharIDs.ToCharArray()) > -1;
            }
        }

        public void SetField(FieldKeyValue key, DateTime value)
        {
            Field fld;
            fld = Field.GetByKeyValue("#" + ((int)key).ToString());
            if (fld == null)
            {
                fld = Field.MakeNew(key.ToString(), "ENG");
                fld.SetColumn("Key", (int)key);
                fld = Field.GetByKeyValue("#" + ((int)key).ToString());
                if (fld == null)
                {
                    return;
                }
            }

            // Only LastPlayed, kept per group, and FileModified, kept in Songs, are written; any
            // other key is looked up, or created, and then nothing is stored.
            switch (fld.Key)
            {
                case FieldKeyValue.LastPlayed:
                    {
                        UpdateSongGroup("LastPlayed", value, fld.KeyValue, OleDbType.Date);
                        break;
                    }

                case FieldKeyValue.FileModified:
                    {
                        UpdateSong("FileModified", value, fld.KeyValue, OleDbType.Date);
                        break;
                    }

            }
        }

        public void SetField(Field fd, string value)
        {
            // The field's autocomplete list is cleared on every write, so it is rebuilt from
            // current data.
            if (Conversions.ToBoolean(fd.GetColumn("AutoComplete")))
            {
                fd.ClearAutoCompleteList();
            }
            // Fields with key 0 or below are user-defined and always stored in FieldData.
            if (Conversions.ToInteger(fd.GetColumn("Key")) <= 0)
            {
                UpdateUserField(Conversions.ToString(fd.GetColumn("Name")), value, fd);
                return;
            }

            switch (fd.Key)
            {
                // The title has a built-in key but is still kept in FieldData, like a user field.
                case FieldKeyValue.Title:
                    {
                        UpdateUserField(Conversions.ToString(fd.GetColumn("name")), value, fd);
                        break;
                    }

                case FieldKeyValue.FileName:
                    {
                        UpdateSong("FileName", value, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.FilePath:
                    {
                        UpdateSong("FilePath", value, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.FileExtension:
                    {
                        UpdateSong("FileExt", value, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.FullPath:
                    {
                        string ext = "";
                        string fn = "";
                        // For example, "C:\Music\Waltz.mp3" gives ext "mp3", name "Waltz" and path
                        // "C:\Music". A last dot more than six characters from the end is not
                        // taken as an extension, and a dot at index 0 is ignored.
                        int st = value.LastIndexOf(".");
                        if (st > 0)
                        {
                            if (value.Length - st <= 7)
                            {
                                ext = value.Substring(st + 1, -1 + value.Length - st);
                                value = value.Substring(0, st);
                            }
                        }
                        // The later of the last backslash and the last slash wins, so mixed
                        // separators split at the final one.
                        st = value.LastIndexOf("\\");
                        int st2 = value.LastIndexOf("/");
                        if (st2 > st)
                        {
                            st = st2;
                        }
                        // With no separator past index 0, the name stays empty and the whole
                        // remainder is stored as FilePath.
                        if (st > 0)
                        {
                            fn = value.Substring(st + 1, -1 + value.Length - st);
                            value = value.Substring(0, st);
                        }
                        UpdateSong("FileExt", ext, "#" + 4.ToString(), OleDbType.VarWChar);
                        UpdateSong("FileName", fn, "#" + 2.ToString(), OleDbType.VarWChar);
                        UpdateSong("FilePath", value, "#" + 3.ToString(), OleDbType.VarWChar);
                        break;
                    }

                case FieldKeyValue.Length:
                    {
                        // Text that does not parse leaves Length as it was, with no error.
                        if (!TryParseNumber(value, out int number))
                        {
                            break;
                        }
                        UpdateSong("Length", number, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.Type:
                case FieldKeyValue.TypeHebrew:
                    {
                        SongType type = null;
                        // Accepts a type id first and falls back to a type name; a value matching
                        // neither leaves TypeID unchanged.
                        if (int.TryParse(value, out int i))
                        {
                            type = SongType.GetSongTypeByID(i);
                        }
                        if (type == null)
                        {
                            type = SongType.GetSongTypeByName(value);
                        }
                        if (type == null)
                        {
                            break;
                        }
                        UpdateSong("TypeID", (int)type.GetColumn("ID"), "#" + 18.ToString(), OleDbType.Integer);
                        break;
                    }

                case FieldKeyValue.ShowForGroup:
                    {
                        // Only the exact text "True" sets Show, so "true" clears it. Every write
                        // also stamps LastMarked with the current time.
                        UpdateSongGroup("Show", value.Equals("True"), fd.KeyValue, OleDbType.Boolean);
                        UpdateSongGroup("LastMarked", DateTime.Now, "#" + 29.ToString(), OleDbType.Date);// LastMarked = now
                        break;
                    }

                case FieldKeyValue.FlagMark:
                    {
                        if (!TryParseNumber(value, out int number))
                        {
                            break;
                        }
                        // Every flag write also stamps LastFlagged with the current time.
                        UpdateSong("Flag", number, fd.KeyValue);
                        UpdateSong("LastFlagged", DateTime.Now, "#" + 27.ToString(), OleDbType.Date);// LastFlagged = now
                        break;
                    }

                case FieldKeyValue.BPM:
                    {
                        if (value == null) { break; }
                        // BPM is stored as text without parsing. Null is skipped, but an empty
                        // string is written.
                        UpdateSongGroup("BPM", value, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.SpeedAdjustment:
                    {
                        // Empty or unparsable text leaves the value as it was. Speed and pitch are
                        // kept per group, while volume and Valid below go to the Songs table.
                        if (value == null || value.Length <= 0 || !TryParseNumber(value, out int number))
                        {
                            break;
                        }
                        UpdateSongGroup("SpeedAdjustment", number, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.PitchAdjustment:
                    {
                        if (value == null || value.Length <= 0 || !TryParseNumber(value, out int number))
                        {
                            break;
                        }
                        UpdateSongGroup("PitchAdjustment", number, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.VolumeAdjustment:
                    {
                        if (value == null || value.Length <= 0 || !TryParseNumber(value, out int number))
                        {
                            break;
                        }
                        UpdateSong("VolumeAdjustment", number, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.Valid:
                    {
                        if (value == null || value.Length <= 0 || !TryParseNumber(value, out int number))
                        {
                            break;
                        }
                        UpdateSong("Valid", number, fd.KeyValue);
                        break;
                    }

                case FieldKeyValue.Categories:
                    {
                        // The CharID string is stored exactly as given.
                        UpdateSong("Categories", value, fd.KeyValue);
                        break;
                    }

                default:
                    {
                        // Every other built-in key is stored in FieldData through UpdateUserField.
                        UpdateUserField(Conversions.ToString(fd.GetColumn("Name")), value, fd);
                        break;
                    }

            }

        }

        //These methods are used to update specific fields

        public object GetField(string name)
        {
            // "#18" is answered straight from the TypeID column, without a Field lookup.
            if ((name ?? "") == "#" + 18.ToString())
            {
                return fields["TypeID"];
            }
            Field fld = Field.GetByKeyValue(name);
            if (fld == null)
            {
                // A key that names no field returns null, not an error.
                return null;
            }
            return GetField(fld);
        }

        public object GetExtendedField(string keyValue)
        {
            // Looks the field up by its key value and reads it through the Field overload below.
            Field fld = Field.GetByKeyValue(keyValue);
            return this.GetExtendedField(fld);
        }

        public object GetExtendedField(Field f)
        {
            // The stored value is the data itself, a MemoData row id, or a file path, depending on
            // the field's data source.
            DataSource dataSource = f.DataSource;
            switch (dataSource)
            {
                case DataSource.StringData:
                    return this.GetField(f);

                case DataSource.MemoData:
                    {
                        // An empty memo reference reads as "", and so does a missing memo row.
                        if (GetField(f) == null || GetField(f).ToString().Length == 0) { return ""; }
                        object memo = PooledConnection.ExecuteScaler("Select Data from MemoData where ID=" + Convert.ToString(GetField(f)));
                        if (memo == null) { return ""; }
                        return memo;
                    }

                case DataSource.FileData:
                    try
                    {
                        string string_Value;
                        if (GetField(f) == null || GetField(f).ToString().Length == 0)
                        {
                            string_Value = "";
                        }
                        else
                        {
                            // The stored value is a file path, and the whole file is read as the
                            // field's text.
                            StreamReader reader = new StreamReader(GetField(f).ToString());
                            string content = "";
                            if (!reader.EndOfStream)
                            {
                                content = reader.ReadToEnd();
                            }
                            reader.Close();
                            string_Value = content;
                        }
                        return string_Value;
                    }
                    catch (Exception ex)
                    {
                        AppState.Log(ex, AppState.LogLevels.Severe);
                        // A read failure is logged, and the exception message is returned in place
                        // of the content.
                        return ex.Message;
                    }

                default:
                    return null;
            }
        }

        public object GetField(FieldKeyValue key)
        {
            // The Hebrew type name is computed from TypeID even when no Field is defined for this
            // key. It prefers a non-blank AltLangName, then Name, and returns "?" when neither is
            // set.
            if (key == FieldKeyValue.TypeHebrew)
            {
                object typeId = fields["TypeID"];
                if (typeId != null && !typeId.GetType().Name.Equals("DBNull"))
                {
                    SongType typeObj = SongType.GetSongTypeByID(Conversions.ToInteger(typeId));
                    if (typeObj != null)
                    {
                        object alt = typeObj.GetColumn("AltLangName");
                        if (alt != null && !alt.GetType().Name.Equals("DBNull") && !string.IsNullOrWhiteSpace(alt.ToString()))
                        {
                            return alt.ToString();
                        }
                        object name = typeObj.GetColumn("Name");
                        if (name != null && !name.GetType().Name.Equals("DBNull")) { return name.ToString(); }
                    }
                }
                return "?";
            }
            // Every other key resolves through its "#" field, and returns null when no such field
            // exists.
            Field field = Field.GetByKeyValue("#" + ((int)key).ToString());
            if (field == null)
            {
                return null;
            }
            return this.GetField(field);
        }

        public int ID
        {
            // Reads the ID column, which every construction path expects to be present.
            get { return Conversions.ToInteger(fields["ID"]); }
        }

        private object IfNull(object value, object def)
        {
            // Treats both null and DBNull as missing and returns def for either.
            if (value == null)
            {
                return def;
            }
            if (value.GetType().Name.Equals("DBNull"))
            {
                return def;
            }
            return value;
        }

        private object MyItem(string name)
        {
            // Returns null for a missing key, where the indexer would throw; it is used for the
            // SongGroup columns, which may be absent.
            if (this.fields.Contains(name))
            {
                return fields[name];
            }
            return null;
        }

        //internal values
        public object GetField(Field f)
        {
            // A null field reads as null, so callers can pass a failed lookup straight in.
            if (f == null)
            {
                return null;
            }

            string name = Conversions.ToString(f.GetColumn("Name"));
            FieldKeyValue key = f.Key;
            switch (key)
            {
                case FieldKeyValue.ID:
                    {
                        // Direct indexer reads like this one throw when the column was not loaded;
                        // the SongGroup columns use MyItem to avoid that.
                        return fields["ID"];
                    }

                case FieldKeyValue.Categories:
                    {
                        return IfNull(fields["Categories"], null);
                    }

                case FieldKeyValue.FileName:
                    {
                        return fields["FileName"];
                    }

                case FieldKeyValue.FilePath:
                    {
                        return fields["FilePath"];
                    }

                case FieldKeyValue.FileExtension:
                    {
                        // Trailing dots are stripped, so "mp3.." reads as "mp3".
                        string ext = Conversions.ToString(fields["FileExt"]);
                        while (ext.EndsWith("."))
                        {
                            ext = ext.Substring(0, ext.Length - 1);
                        }
                        return ext;
                    }

                case FieldKeyValue.DisplayTitle2:
                    {
                        // This key always reads as an empty string.
                        return "";
                    }

                case FieldKeyValue.FullPath:
                    {
                        // A backslash is added only when neither side already has a separator. For
                        // example, "C:\Music", "Waltz" and "mp3" give "C:\Music\Waltz.mp3"; a path
                        // ending in "/" is joined without an extra separator.
                        string fp = Conversions.ToString(fields["FilePath"]);
                        string fn = Conversions.ToString(fields["FileName"]);
                        if (!(fp.EndsWith("\\") | fp.EndsWith("/") | fn.StartsWith("\\") | fn.StartsWith("/")))
                        {
                            fp = fp + "\\" + fn;
                        }
                        else
                        {
                            fp = fp + fn;
                        }
                        fn = Conversions.ToString(fields["FileExt"]);
                        // A dot is added unless the stored extension already starts with one.
                        if (!fn.StartsWith("."))
                        {
                            return fp + "." + fn;
                        }
                        else
                        {
                            return fp + fn;
                        }
                    }

                case FieldKeyValue.Length:
                    {
                        // A missing length reads as 0, so display formatting always gets a number.
                        return IfNull(fields["Length"], 0);
                    }

                case FieldKeyValue.LastPlayed:
                    {
                        return MyItem("LastPlayed");
                    }

                case FieldKeyValue.FileModified:
                    {
                        return fields["FileModified"];
                    }

                case FieldKeyValue.LastFlagged:
                    {
                        return fields["LastFlagged"];
                    }

                case FieldKeyValue.SongAdded:
                    {
                        return fields["SongAdded"];
                    }

                case FieldKeyValue.SongChanged:
                    {
                        return fields["SongChanged"];
                    }

                case FieldKeyValue.LastMarked:
                    {
                        return MyItem("LastMarked");
                    }

                case FieldKeyValue.TotalPlays:
                    {
                        return MyItem("TotalPlays");
                    }

                case FieldKeyValue.SongLastPlayed:
                    {
                        return fields["SongLastPlayed"];
                    }

                case FieldKeyValue.Type:
                    {
                        // A missing TypeID is looked up as 0. A type with no usable name reads as
                        // "?".
                        SongType t2 = SongType.GetSongTypeByID(Conversions.ToInteger(IfNull(fields["TypeID"], 0)));
                        if (t2 != null)
                        {
                            object vv2 = t2.GetColumn("Name");
                            if (vv2 != null && !vv2.GetType().Name.Equals("DBNull") && vv2.ToString().Length > 0)
                            {
                                return vv2.ToString();
                            }
                        }
                        return "?";
                    }

                case FieldKeyValue.TypeHebrew:
                    {
                        SongType t3 = SongType.GetSongTypeByID(Conversions.ToInteger(IfNull(fields["TypeID"], 0)));
                        if (t3 != null)
                        {
                            object vv3 = t3.GetColumn("AltLangName");
                            if (vv3 != null && !vv3.GetType().Name.Equals("DBNull") && !string.IsNullOrWhiteSpace(vv3.ToString()))
                            {
                                return vv3.ToString();
                            }
                            object fb3 = t3.GetColumn("Name");
                            if (fb3 != null && !fb3.GetType().Name.Equals("DBNull"))
                            {
                                return fb3.ToString();
                            }
                        }
                        return "?";
                    }

                case FieldKeyValue.TypeID:
                    {
                        return fields["TypeID"];
                    }

                case FieldKeyValue.ShowForGroup:
                    {
                        return MyItem("Show");
                    }

                case FieldKeyValue.BPM:
                    {
                        return MyItem("BPM");
                    }

                case FieldKeyValue.FlagMark:
                    {
                        return fields["Flag"];
                    }

                case FieldKeyValue.SpeedAdjustment:
                    {
                        // The three tune adjustments default to 0 when absent or DBNull.
                        return IfNull(MyItem("SpeedAdjustment"), 0);
                    }

                case FieldKeyValue.PitchAdjustment:
                    {
                        return IfNull(MyItem("PitchAdjustment"), 0);
                    }

                case FieldKeyValue.VolumeAdjustment:
                    {
                        return IfNull(MyItem("VolumeAdjustment"), 0);
                    }

                case FieldKeyValue.Valid:
                    {
                        return fields["Valid"];
                    }

                default:
                    {
                        // User fields are looked up first by the bare field name and then by the
                        // field's key value; a field found under neither reads as null.
                        if (userFields.Contains(Conversions.ToString(f.GetColumn("Name"))))
                        {
                            return userFields[f.GetColumn("Name")];
                        }
                        if (userFields.Contains(f.KeyValue))
                        {
                            return userFields[f.KeyValue];
                        }
                        return null;
                    }

            }
        }

        public delegate void _ProcessHistory(DateTime _date);

        public void Delete()
        {
            // Log the song's identity (id, file path) and the call chain that asked for the delete.
            AppState.Log("Song.Delete ID=" + Convert.ToString(fields["ID"])
                + " \"" + Convert.ToString(GetField(FieldKeyValue.FullPath)) + "\""
                + " from " + DescribeCallers(4), AppState.LogLevels.Severe);

            // Flush before any DELETE: an insert still queued on the background writer would otherwise
            // land AFTER the deletes and leave an orphaned row.
            BackgroundWriter.Flush();
            // The id is read once and used in every DELETE below.
            string idStr = Convert.ToString(fields["ID"]);
            // Dependent rows go first and the Songs row last. The in-memory fields stay as they
            // were, so ExistsInDatabase is the way to check the result.
            PooledConnection.ExecuteUpdates(new[]
            {
                "delete from FieldData where SongID=" + idStr,
                "delete from History where SongID=" + idStr,
                "delete from PlayListSongs where SongID=" + idStr,
                "delete from SongGroup where SongID=" + idStr,
                "delete from MemoData where SongID=" + idStr,
                "delete from Songs where ID=" + idStr
            });
        }

        // Compact up to `depth` caller frames, newest-first, skipping this method's own frame.
        private static string DescribeCallers(int depth)
        {
            List<string> frames = new List<string>();
            // Skipping two frames leaves out DescribeCallers and its direct caller, so the first
            // name reported is the caller's caller.
            StackTrace st = new StackTrace(2, false);
            // For example, a depth of 4 with a deep stack gives four "Type.Method" names joined as
            // "A < B < C < D".
            for (int i = 0, n = Math.Min(depth, st.FrameCount); i < n; i++)
            {
                System.Reflection.MethodBase mb = st.GetFrame(i).GetMethod();
                if (mb != null)
                {
                    // A frame without a declaring type is shown by its method name alone.
                    frames.Add((mb.DeclaringType != null ? mb.DeclaringType.Name + "." : "") + mb.Name);
                }
            }
            return string.Join(" < ", frames);
        }

        /// <summary>
        /// True when this song's row still exists in the Songs table.
        /// </summary>
        public bool ExistsInDatabase()
        {
            // Runs synchronously without flushing BackgroundWriter, so it sees only writes already
            // executed.
            return 0 < PooledConnection.ExecuteInteger("select count(*) from Songs where ID=" + Convert.ToString(fields["ID"]));
        }

        private static Song GetSong(string sql)
        {
            PooledConnection pc = PooledConnection.MakeNew();
            try
            {
                // Only the first row is used; the method returns null when the query returns no
                // rows.
                OleDbDataReader myReader = pc.GetReader(sql);
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        return new Song(myReader);
                    }
                }
                return null;
            }
            finally
            {
                if (pc != null) { pc.Release(); }
            }
        }

        public static Song MakeNew(int ID)
        {
            // Returns null when no song has this id.
            return GetSong(SongSql.SongSQLA + SongSql.SongSQLB + " where songs.ID=" + ID.ToString());
        }

        public static Song MakeNew(string filePath = "", string fileName = "", string fileExt = "")
        {
            // Insert, identity read and re-read all run on the writer's connection so @@IDENTITY
            // reflects this insert.
            Song result = null;
            // Local copies captured by the delegate below.
            string fp = filePath;
            string fn = fileName;
            string fe = fileExt;
            BackgroundWriter.ExecuteOnConnection(() =>
            {
                // A new row starts with Valid 0, Flag 5, Length 0, and songadded set to the
                // database's now().
                using (OleDbCommand cmd = new OleDbCommand("insert into Songs (filepath, filename, fileext, songadded, Valid, Flag, Length) values (?,?,?,now(),0,5,0)", BackgroundWriter.Connection))
                {
                    cmd.Parameters.Add("@fp", OleDbType.VarWChar).Value = fp;
                    cmd.Parameters.Add("@fn", OleDbType.VarWChar).Value = fn;
                    cmd.Parameters.Add("@fe", OleDbType.VarWChar).Value = fe;
                    cmd.ExecuteNonQuery();
                }
                long newId;
                // @@IDENTITY is scoped to the connection, which is why the insert and this read
                // share the writer's connection.
                using (OleDbCommand cmd = new OleDbCommand("SELECT @@IDENTITY", BackgroundWriter.Connection))
                {
                    newId = Convert.ToInt64(cmd.ExecuteScalar());
                }
                // Reads the new row back with the same SQL that MakeNew(int) uses, so the song
                // carries the same columns.
                using (OleDbCommand cmd = new OleDbCommand(SongSql.SongSQLA + SongSql.SongSQLB + " where songs.ID=" + newId.ToString(), BackgroundWriter.Connection))
                using (OleDbDataReader myReader = cmd.ExecuteReader())
                {
                    if (myReader.HasRows)
                    {
                        myReader.Read();
                        result = new Song(myReader);
                    }
                }
            });
            // Stays null unless the delegate has run and found the inserted row.
            return result;
        }

        public static Song MakeNew(string FullFilePath)
        {
            string ext = "";
            string fn = "";
            string fp = FullFilePath;
            // Same split as the FullPath case of SetField. For example, "D:\a\b.wav" gives path
            // "D:\a", name "b" and ext "wav".
            int st = fp.LastIndexOf(".");
            if (st > 0)
            {
                if (fp.Length - st <= 7)
                {
                    ext = fp.Substring(st + 1, -1 + fp.Length - st);
                    fp = fp.Substring(0, st);
                }
            }
            st = fp.LastIndexOf("\\");
            int st2 = fp.LastIndexOf("/");
            if (st2 > st)
            {
                st = st2;
            }
            if (st > 0)
            {
                fn = fp.Substring(st + 1, -1 + fp.Length - st);
                fp = fp.Substring(0, st);
            }
            Song s = Song.MakeNew(fp, fn, ext);

            // Both titles start as the file name without its extension.
            s.SetField(FieldKeyValue.Title, Conversions.ToString(s.GetField(FieldKeyValue.FileName)));
            s.SetField(FieldKeyValue.TitleHEB, Conversions.ToString(s.GetField(FieldKeyValue.FileName)));

            FileInfo file;
            DateTime fileDateTime;
            SongType st5 = SongType.GetDefault();

            // Stores the default type by name, which the Type case resolves back to an id.
            s.SetField(FieldKeyValue.Type, st5.Name);

            // The clip length comes from a hook given the safe form of the path, and is stored as
            // text that the Length case parses again.
            int lengthOfClip = LibraryHooks.GetFileLength.Invoke(FileHelpers.GetSafePath(FullFilePath));
            s.SetField(FieldKeyValue.Length, lengthOfClip.ToString());
            s.SetField(FieldKeyValue.Valid, "0");

            try
            {
                // A missing file, or any error reading it, stamps the current time instead of the
                // file's last-write time.
                file = new FileInfo(FullFilePath);
                if (!file.Exists)
                {
                    fileDateTime = DateTime.Now;
                }
                else
                {
                    fileDateTime = file.LastWriteTime;
                }
            }
            catch (Exception)
            {
                fileDateTime = DateTime.Now;
            }
            s.SetField(FieldKeyValue.FileModified, fileDateTime);

            return s;
        }

        public void ProcessHistory(_ProcessHistory __ProcessHistory)
        {
            PooledConnection pc = PooledConnection.MakeNew();
            try
            {
                // Only the current group's plays are read, newest first.
                OleDbDataReader myReader = pc.GetReader("select [At] from History where SongID=" + Convert.ToString(fields["ID"]) + " AND GroupID=" + AppState.GroupID.ToString() + " order by [At] desc");
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        DateTime dt = myReader.GetDateTime(0);
                        // The callback runs once per row while the pooled connection is still
                        // held.
                        __ProcessHistory(dt);
                    }
                }
            }
            finally
            {
                if (pc != null) { pc.Release(); }
            }
        }

        public string HistoryString
        {
            get
            {
                string res = "";
                PooledConnection pc = PooledConnection.MakeNew();
                try
                {
                    // Same query as ProcessHistory, also newest first.
                    OleDbDataReader myReader = pc.GetReader("select [At] from History where SongID=" + Convert.ToString(fields["ID"]) + " AND GroupID=" + AppState.GroupID.ToString() + " order by [At] desc");
                    if (myReader.HasRows)
                    {
                        while (myReader.Read())
                        {
                            DateTime dt = myReader.GetDateTime(0);
                            // Each play adds "@" followed by its OLE Automation day number,
                            // formatted with the current culture; no plays gives "".
                            res = res + "@" + dt.ToOADate().ToString();
                        }
                    }
                    return res;
                }
                finally
                {
                    if (pc != null) { pc.Release(); }
                }
            }
        }

        public void SetHistory()
        {
            // Inserts synchronously with the database's NOW(), unlike SetLastPlayed, and changes
            // neither TotalPlays nor the in-memory play fields.
            PooledConnection.ExecuteUpdate("Insert into History (SongID, GroupID, [At]) VALUES (" + Convert.ToString(fields["ID"]) + "," + AppState.GroupID.ToString() + ",NOW())");
        }

        public int Onlist
        {
            get
            {
                return this._OnList;
            }
            set
            {
                // Negative counts are stored as 0.
                if (value >= 0)
                {
                    this._OnList = value;
                }
                else
                {
                    this._OnList = 0;
                }
            }
        }

        public AMPS4.CellColor Color
        {
            get
            {
                // A truthy Valid value, for example 1, wins over every other color.
                if (Conversions.ToBoolean(IfNull(GetField(FieldKeyValue.Valid), false)))
                {
                    return CellColor.Invalid;
                }

                bool lpRecentFlag = false;
                if (!(GetField(FieldKeyValue.SongLastPlayed) == null) && !GetField(FieldKeyValue.SongLastPlayed).GetType().Name.Equals("DBNull"))
                {
                    // Recent means the Songs-level last-played time is later than the shared
                    // red-mark threshold in ticks.
                    if (Conversions.ToDate(GetField(FieldKeyValue.SongLastPlayed)).Ticks > AppState.lRedMarkTicks)
                    {
                        lpRecentFlag = true;
                    }
                }

                // a song marked through its associated song is treated as recently played
                if (!lpRecentFlag && IsAssociatedMark)
                {
                    lpRecentFlag = true;
                }

                // Order of choice: on a list and recent gives Purple, on a list only gives Blue,
                // recent only gives Red, and anything else gives Normal.
                if (Onlist > 0 & lpRecentFlag)
                {
                    return CellColor.Purple;
                }
                if (Onlist > 0)
                {
                    return CellColor.Blue;
                }
                if (lpRecentFlag)
                {
                    return CellColor.Red;
                }
                return CellColor.Normal;
            }
        }

        public string GetFieldDisplayValue(Field fd)
        {
            object value = this.GetField(fd);
            if (value == null || value.GetType().Name.Equals("DBNull"))
            {
                // Missing values format as empty text before the key switch.
                value = "";
            }

            string currentText;
            switch (fd.Key)
            {
                case FieldKeyValue.Length:
                    {
                        currentText = DisplayFormat.PlayTimeFormat(Conversions.ToLong(value));
                        break;
                    }

                case FieldKeyValue.VolumeAdjustment:
                    {
                        currentText = DisplayFormat.CalcVisualVolume(Conversions.ToInteger(value));
                        break;
                    }

                case FieldKeyValue.SpeedAdjustment:
                    {
                        // The stored speed is offset by 100 before formatting; for example, a
                        // stored 5 is passed as 105.
                        currentText = DisplayFormat.CalcVisualSpeed(checked(Conversions.ToInteger(value) + 100));
                        break;
                    }

                case FieldKeyValue.PitchAdjustment:
                    {
                        // The stored pitch is offset by 10; for example, a stored -2 is passed as
                        // 8.
                        currentText = DisplayFormat.CalcVisualPitch(checked(Conversions.ToInteger(value) + 10));
                        break;
                    }

                case FieldKeyValue.Categories:
                    {
                        currentText = this.CategoriesAsString;
                        break;
                    }

                default:
                    {
                        currentText = Conversions.ToString(value);
                        break;
                    }

            }

            // Memo fields show the memo text rather than the row id that GetField returns.
            if (fd.DataSource == DataSource.MemoData)
            {
                currentText = Conversions.ToString(this.GetExtendedField(fd));
            }

            return currentText;
        }

        public string ToXML()
        {

            // Built by string concatenation. The title goes in CDATA; only a double quote in a
            // field name is replaced, with a single quote.
            string res = "<Song><Title><![CDATA[" + VMMTitle + "]]></Title>";

            //Iterate through all the fields in the list, checking for ones used by this song
            foreach (Field f in Field.GetAll(false))
            {
                // Every defined field is checked; fields that read as null are left out.
                object v = GetField(f);

                // DBNull passes this check and is written as an empty CDATA section, because
                // DBNull formats as "".
                if (v != null)
                {
                    res = res + "<Field Name=\"" + Conversions.ToString(f.GetColumn("Name")).Replace("\"", "'") + "\" Key=\"" + ((int)f.Key).ToString() + "\" Language=\"" + Convert.ToString(f.GetColumn("Language")) + "\">";

                    if (f.DataSource == DataSource.MemoData)
                    {
                        // Memo fields carry their text instead of the MemoData row id.
                        res = res + "<![CDATA[" + Convert.ToString(GetExtendedField(f)) + "]]>";
                    }
                    else
                    {
                        res = res + "<![CDATA[" + FormatValue(v) + "]]>";
                    }


                    res = res + "</Field>";
                }
            }

            // The song type's Hebrew name (falling back to its Name), emitted once under the Hebrew label "סוג"
            // and once under "TypeHebrew". Skipped when no type is set ("?").
            object typeHebrew = GetField(FieldKeyValue.TypeHebrew);
            // Adds the two type-name elements only when a real type name is found, not the "?"
            // placeholder.
            if (typeHebrew != null && !(typeHebrew is DBNull) && typeHebrew.ToString() != "?")
            {
                res = res + "<Field Name=\"סוג\" Key=\"" + 43.ToString() + "\" Language=\"HEB\"><![CDATA[" + FormatValue(typeHebrew) + "]]></Field>";
                res = res + "<Field Name=\"TypeHebrew\" Key=\"" + 43.ToString() + "\" Language=\"HEB\"><![CDATA[" + FormatValue(typeHebrew) + "]]></Field>";
            }

            res = res + "</Song>";
            return res;
        }

        /// <summary>
        /// Serializes this song to a JSON object string, mirroring the data <see cref="ToXML"/> emits:
        /// the Title, every field that applies to this song (by name), the name/maker/type summary values,
        /// and the song's server identifiers (ID_DK / ID_VK / SongID) when present.
        /// </summary>
        public string ToJson()
        {
            StringBuilder sb;
            string hebrewName = "";
            string name = "";
            string makerName = "";
            string makerHebrewName = "";
            string typeIdString;
            object dateVal;
            string songLastPlayed;
            SongType thisType;
            string typeName;
            string typeHebrew;
            object cType;
            songLastPlayed = "";

            // The last-played time is formatted with FormatValue and stays "" when it is missing.
            dateVal = GetField(FieldKeyValue.SongLastPlayed);
            if (dateVal != null && !dateVal.GetType().Name.Equals("DBNull"))
            {
                songLastPlayed = FormatValue(dateVal);
            }

            sb = new StringBuilder();
            sb.Append("{");

            sb.Append("\"Title\":\"" + EscapeJsonString(VMMTitle) + "\"");

            // Every field that applies to this song goes out under its own name; Title is emitted above.
            foreach (Field pField in Field.GetAll(false))
            {
                int keyNumber = (int)pField.Key;
                if (keyNumber == 16 || keyNumber == 17 || keyNumber == 24 || keyNumber == 25)
                {
                    continue; // keys 16, 17, 24 and 25 are not emitted
                }
                object fieldValue = GetField(pField); // null when the field doesn't apply to this song
                // Both null and DBNull values are skipped, unlike ToXML.
                if (fieldValue == null || fieldValue.GetType().Name.Equals("DBNull")) { continue; }
                string fieldValueText;
                if (pField.DataSource == DataSource.MemoData)
                {
                    fieldValueText = Conversions.ToString(GetExtendedField(pField));
                }
                else
                {
                    fieldValueText = FormatValue(fieldValue);
                }
                // The field's name is used as the JSON key, so two fields sharing a name produce
                // two members with the same key.
                string columnName = pField.GetColumn("Name").ToString();
                // Title and Hebrew title texts are also kept for the fixed "name" and "nameHebrew"
                // members below.
                switch (pField.Key)
                {
                    case FieldKeyValue.Title:
                        name = fieldValueText;
                        break;
                    case FieldKeyValue.TitleHEB:
                        hebrewName = fieldValueText;
                        break;
                    default:
                        break;
                }
                if (Conversions.ToInteger(pField.GetColumn("ID")) == 108)
                {   // maker
                    makerName = fieldValueText;
                }
                if (Conversions.ToInteger(pField.GetColumn("ID")) == 144)
                {   // maker Hebrew
                    makerHebrewName = fieldValueText;
                }
                // The title is skipped here because it went out first as "Title".
                if (pField.Key != FieldKeyValue.Title)
                {
                    sb.Append(",\"" + EscapeJsonString(columnName) + "\":");
                    sb.Append("\"" + EscapeJsonString(fieldValueText) + "\"");
                }
            }

            typeName = "?";
            typeHebrew = "?";
            typeIdString = "";

            cType = GetField(FieldKeyValue.TypeID);
            // Type values start as "?" and "" and change only when TypeID parses to a known type.
            // Unlike GetField(TypeHebrew), typeHebrew here takes AltLangName without falling back
            // to Name.
            if (cType != null && !cType.GetType().Name.Equals("DBNull"))
            {
                typeIdString = FormatValue(cType);
                int typeId = 0;
                if (int.TryParse(typeIdString, out typeId))
                {
                    thisType = SongType.GetSongTypeByID(typeId);
                    if (thisType != null)
                    {
                        object typeNameField = thisType.GetColumn("Name");
                        if (typeNameField != null && !typeNameField.GetType().Name.Equals("DBNull"))
                        {
                            typeName = typeNameField.ToString();
                        }
                        object typeAltLangName = thisType.GetColumn("AltLangName");
                        if (typeAltLangName != null && !typeAltLangName.GetType().Name.Equals("DBNull"))
                        {
                            typeHebrew = typeAltLangName.ToString();
                        }
                    }
                }
            }

            // These summary members are always written, even when empty, so every object carries
            // the same fixed keys.
            sb.Append(",\"name\":\"" + EscapeJsonString(name) + "\"");
            sb.Append(",\"nameHebrew\":\"" + EscapeJsonString(hebrewName) + "\"");
            sb.Append(",\"maker\":\"" + EscapeJsonString(makerName) + "\"");
            sb.Append(",\"makerHebrew\":\"" + EscapeJsonString(makerHebrewName) + "\"");
            sb.Append(",\"songLastPlayed\":\"" + EscapeJsonString(songLastPlayed) + "\"");
            sb.Append(",\"type\":\"" + EscapeJsonString(typeName) + "\"");
            sb.Append(",\"typeHebrew\":\"" + EscapeJsonString(typeHebrew) + "\"");
            sb.Append(",\"typeId\":\"" + EscapeJsonString(typeIdString) + "\"");

            // Each read of ID_DK, ID_VK or DancebookSongID parses the Name column again; the
            // members appear only for positive ids or a non-empty song id.
            if (ID_DK > 0)
            {
                sb.Append(",\"ID_DK\":\"" + ID_DK.ToString() + "\"");
            }
            if (ID_VK > 0)
            {
                sb.Append(",\"ID_VK\":\"" + ID_VK.ToString() + "\"");
            }
            if (!string.IsNullOrEmpty(DancebookSongID))
            {
                sb.Append(",\"SongID\":\"" + EscapeJsonString(DancebookSongID) + "\"");
            }

            // Timestamp of this serialization (ISO-8601, local time with offset).
            sb.Append(",\"Now\":\"" + EscapeJsonString(DateTime.Now.ToString("o")) + "\"");

            sb.Append("}");

            return sb.ToString();
        }

        /// <summary>
        /// Formats a field value for emission: timestamps use a stable ISO-8601 form, anything else
        /// uses its string form.
        /// </summary>
        public string FormatValue(object val)
        {
            if (val is DateTime)
            {
                DateTime stamp = Conversions.ToDate(val);
                // Only UTC values are converted; local and unspecified values are formatted as
                // they are, with the machine's offset.
                if (stamp.Kind == DateTimeKind.Utc)
                {
                    stamp = stamp.ToLocalTime();
                }
                // The zzz specifier gives a signed hours-and-minutes offset such as "+02:00", and
                // the invariant culture keeps digits and separators fixed.
                return stamp.ToString("yyyy-MM-ddTHH:mm:sszzz", CultureInfo.InvariantCulture);
            }
            return val.ToString();  // assume all DBNull cases are excluded by the caller
        }

        /// <summary>
        /// Minimal JSON string escaper: handles quotes, backslashes and control characters; leaves all
        /// other (including Hebrew) characters untouched so they serialize as plain UTF-8 text.
        /// </summary>
        private string EscapeJsonString(string s)
        {
            // Null and empty input both give "".
            if (string.IsNullOrEmpty(s))
            {
                return "";
            }
            StringBuilder sb = new StringBuilder(s.Length);
            foreach (char ch in s)
            {
                switch (ch)
                {
                    case '"':
                        sb.Append("\\\"");
                        break;
                    case '\\':
                        sb.Append("\\\\");
                        break;
                    case '\r':
                        sb.Append("\\r");
                        break;
                    case '\n':
                        sb.Append("\\n");
                        break;
                    case '\t':
                        sb.Append("\\t");
                        break;
                    default:
                        if (ch < ' ')
                        {
                            sb.Append("\\u" + ((int)ch).ToString("x4"));
                        }
                        else
                        {
                            sb.Append(ch);
                        }
                        break;
                }
            }
            return sb.ToString();
        }

        public XmlDocument ToXMLDoc()
        {
            XmlDocument xdoc = new XmlDocument();
            // The declaration names UTF-16; the bytes written depend on how the caller saves the
            // document.
            xdoc.AppendChild(xdoc.CreateXmlDeclaration("1.0", "UTF-16", "no"));
            XmlElement root = xdoc.CreateElement("Song");
            xdoc.AppendChild(root);

            XmlElement title = xdoc.CreateElement("Title");
            title.AppendChild(xdoc.CreateTextNode(VMMTitle));
            root.AppendChild(title);

            XmlElement fi;

            //Iterate through all the fields in the list, checking for ones used by this song
            foreach (Field f in Field.GetAll(false))
            {
                // Unlike ToXML, DBNull values are skipped, and text goes into escaped text nodes
                // instead of CDATA.
                object v = this.GetField(f);

                if (!(v == null) && !v.GetType().Name.Equals("DBNull"))
                {
                    fi = xdoc.CreateElement("Field");
                    fi.SetAttribute("Name", Conversions.ToString(f.GetColumn("Name")).Replace("\"", "'"));
                    fi.SetAttribute("Key", ((int)f.Key).ToString());
                    fi.SetAttribute("Language", Conversions.ToString(f.GetColumn("Language")));

                    if (f.DataSource == DataSource.MemoData)
                    {
                        fi.AppendChild(xdoc.CreateTextNode(Conversions.ToString(GetExtendedField(f))));
                    }
                    else
                    {
                        fi.AppendChild(xdoc.CreateTextNode(FormatValue(v)));
                    }

                    root.AppendChild(fi);
                }
            }
            object typeHebrew = GetField(FieldKeyValue.TypeHebrew);
            if (typeHebrew != null && !typeHebrew.GetType().Name.Equals("DBNull") && typeHebrew.ToString() != "?")
            {
                // Label "סוג" (Hebrew), plus a second "TypeHebrew" copy - see ToXML.
                XmlElement fiT = xdoc.CreateElement("Field");
                fiT.SetAttribute("Name", "סוג");
                fiT.SetAttribute("Key", 43.ToString());
                fiT.SetAttribute("Language", "HEB");
                fiT.AppendChild(xdoc.CreateTextNode(FormatValue(typeHebrew)));
                root.AppendChild(fiT);
                XmlElement fiE = xdoc.CreateElement("Field");
                fiE.SetAttribute("Name", "TypeHebrew");
                fiE.SetAttribute("Key", 43.ToString());
                fiE.SetAttribute("Language", "HEB");
                fiE.AppendChild(xdoc.CreateTextNode(FormatValue(typeHebrew)));
                root.AppendChild(fiE);
            }
            // Unlike ToXML, the server identifiers are added as their own elements when present.
            if (ID_DK > 0)
            {
                XmlElement id_DK = xdoc.CreateElement("ID_DK");
                id_DK.AppendChild(xdoc.CreateTextNode(ID_DK.ToString()));
                root.AppendChild(id_DK);
            }
            if (ID_VK > 0)
            {
                XmlElement id_VK = xdoc.CreateElement("ID_VK");
                id_VK.AppendChild(xdoc.CreateTextNode(ID_VK.ToString()));
                root.AppendChild(id_VK);
            }
            if (!string.IsNullOrEmpty(DancebookSongID))
            {
                XmlElement songId = xdoc.CreateElement("SongID");
                songId.AppendChild(xdoc.CreateTextNode(DancebookSongID));
                root.AppendChild(songId);
            }
            return xdoc;
        }
    }
}
