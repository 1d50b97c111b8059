/*
 * Represents one entry of a playlist. An entry is either a PlayListSongs row read into a by-name
 * column collection, or an in-memory pairing of a Song with a play time built from the History
 * table. Rows are created with zOrder one past the list's current maximum. SetColumn writes each
 * change to the database and mirrors it into the loaded columns. The Song object is looked up on
 * first use through LibraryHooks and can be set directly when the caller already has it.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data.OleDb;
using System.Linq;

namespace AMPS4
{
    public class PlayListSong
    {
        /// <summary>
        /// Null until SongObj is read or set; Clone and MakeNew fill it so callers need no second
        /// lookup.
        /// </summary>
        private Song _song = null;
        /// <summary>
        /// Set only by the history constructor; other entries keep the default DateTime.
        /// </summary>
        private DateTime _Played;
        private Microsoft.VisualBasic.Collection cols = new Microsoft.VisualBasic.Collection();


        private PlayListSong(System.Data.OleDb.OleDbDataReader myReader)
        {
            for (int i = 0, loopTo = myReader.FieldCount - 1; i <= loopTo; i++)
                cols.Add(myReader.GetValue(i), myReader.GetName(i));
        }

        /// <summary>
        /// Reads the list's rows afresh on each call, without caching and without keys, in zOrder
        /// order.
        /// </summary>
        public static Microsoft.VisualBasic.Collection GetAll(int PlayListID)
        {
            var ret = new Microsoft.VisualBasic.Collection();

            var conn = PooledConnection.MakeNew();
            try
            {
                var myReader = conn.GetReader("select * from PlayListSongs where PlayListID=" + PlayListID.ToString() + " Order by zorder");

                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        var pls = new PlayListSong(myReader);
                        ret.Add(pls);
                    }
                }
                return ret;
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }
        }

        private static PlayListSong GetOne(string sql)
        {
            var conn = PooledConnection.MakeNew();
            try
            {
                var myReader = conn.GetReader(sql);

                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        return new PlayListSong(myReader);
                    }
                }

                return null;
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }
        }

        /// <summary>
        /// Unlike PlayList.GetColumn, database nulls come back as DBNull values rather than null.
        /// Entries built from a Song have no columns, so every name gives null for them.
        /// </summary>
        public object GetColumn(string name)
        {
            if (cols.Contains(name))
                return cols[name];
            else
                return null;
        }

        public void SetColumn(string name, string Value)
        {
            PooledConnection.ExecuteUpdate("update PlayListSongs set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.VarWChar);
            // Mirrors the written value locally so later GetColumn calls see it without rereading
            // the row.
            CacheColumn(name, Value);
        }

        public void SetColumn(string name, bool Value)
        {
            PooledConnection.ExecuteUpdate("update PlayListSongs set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.Boolean);
            CacheColumn(name, Value);
        }

        public void SetColumn(string name, int Value)
        {
            PooledConnection.ExecuteUpdate("update PlayListSongs set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.Integer);
            CacheColumn(name, Value);
        }

        /// <summary>
        /// A key in this collection cannot be overwritten, so any existing entry is removed before
        /// the new value is added under the same name.
        /// </summary>
        public void CacheColumn(string name, object Value)
        {
            if (cols.Contains(name))
                cols.Remove(name);
            cols.Add(Value, name);
        }

        public Song SongObj
        {
            get
            {
                // The first read looks the song up by SongID. A null result leaves the field null,
                // so each later read repeats the lookup.
                if (_song is null)
                {
                    _song = LibraryHooks.FindSongByID(Conversions.ToInteger(GetColumn("SongID")));
                }
                return _song;
            }

            set
            {
                _song = value;
            }
        }

        public PlayListSong Clone(PlayList newPL)
        {
            // An entry with no ID, or whose row no longer exists, cannot be copied with SQL, so a
            // fresh row is made from its Song instead.
            if (GetColumn("ID") is null || PooledConnection.ExecuteInteger("select count(ID) from PlayListSongs where ID=" + Convert.ToString(GetColumn("ID"))) == 0)
            {
                return PlayListSong.MakeNew(newPL, SongObj);
            }

            int start = PooledConnection.ExecuteInteger("select max(zorder)+1 from PlayListSongs where PlayListID=" + Convert.ToString(newPL.GetColumn("ID")));

            string sql = "INSERT INTO playlistsongs ( SongID, PlayListID, PitchAdjustment, SpeedAdjustment, StartPoint, EndPoint, zOrder, Stopafterplaying )";
            // Copies this row's settings into newPL at position start, one past newPL's highest
            // zOrder; the new row is then read back by its identity.
            sql += "SELECT [SongID], " + Convert.ToString(newPL.GetColumn("ID")) + " AS PlayListID, [PitchAdjustment], [SpeedAdjustment], [StartPoint], [EndPoint], " + start.ToString() + ", [StopAfterPlaying] ";
            sql += " FROM PlayListSongs WHERE ID=" + Convert.ToString(GetColumn("ID"));

            var newid = PooledConnection.ExecuteInsertReturningIdentity(sql, null);
            var pls = GetOne("select * from PlayListSongs where ID=" + newid.ToString());
            // Shares this entry's Song object with the copy so no new lookup is needed.
            pls.SongObj = this.SongObj;
            return pls;
        }

        /// <summary>
        /// Adds the song at the end of the list with StartPoint 0 and EndPoint taken from the
        /// song's "#6" field; the new row is read back by the identity the insert returns.
        /// </summary>
        public static PlayListSong MakeNew(PlayList Pl, Song s)
        {
            int start = PooledConnection.ExecuteInteger("select max(zorder)+1 from PlayListSongs where PlayListID=" + Convert.ToString(Pl.GetColumn("ID")));

            string sql = "insert into PlayListSongs (SongID, PlayListID, StartPoint, EndPoint, zOrder) ";
            sql += " values (";
            sql += s.ID.ToString() + ",";
            sql += Convert.ToString(Pl.GetColumn("ID")) + ",0,";
            sql += Convert.ToString(s.GetField("#6")) + ",";
            sql += start.ToString();
            sql += ")";
            int n = PooledConnection.ExecuteInsertReturningIdentity(sql, null);
            PlayListSong pls = GetOne("select * from PlayListSongs where ID=" + n.ToString());
            pls.SongObj = s;
            return pls;
        }

        public PlayListSong(Song s)
        {
            _song = s;
        }

        public PlayListSong(Song s, DateTime Played)
        {
            _song = s;
            _Played = Played;
        }

        public DateTime Played
        {
            get
            {
                return _Played;
            }
        }

        /// <summary>
        /// Both bounds are inclusive and are written in invariant culture inside # delimiters, and
        /// a GroupID of 0 returns every group. Each row becomes an entry pairing the found Song
        /// with its play time, in time order.
        /// </summary>
        public static Microsoft.VisualBasic.Collection GetHistory(DateTime _From, DateTime _To, int GroupID = 0)
        {
            var ret = new Microsoft.VisualBasic.Collection();

            var conn = PooledConnection.MakeNew();
            try
            {
                string sql = "select [At], SongID ";
                sql += " from  History ";
                sql += "  where [At] >= #" + _From.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "# and [At] <= #" + _To.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "# ";
                if (GroupID != 0)
                {
                    sql += " and History.groupID=" + GroupID.ToString();
                }
                sql += " order by [At]";

                var myReader = conn.GetReader(sql);

                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        // Columns are read by position: 0 is At and 1 is SongID, matching the
                        // select list.
                        var pls = new PlayListSong(LibraryHooks.FindSongByID(myReader.GetInt32(1)), myReader.GetDateTime(0));
                        ret.Add(pls);
                    }
                }
                return ret;
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }
        }

        /// <summary>
        /// Returns the latest History time for the song, or default(DateTime) when it has none. A
        /// groupId of 0 or more also accepts rows with no group or with group 0, and the default of
        /// -1 applies no group filter.
        /// </summary>
        public static DateTime GetLastPlayed(Song s, int groupId = -1)
        {
            var conn = PooledConnection.MakeNew();
            DateTime ret = default;
            try
            {
                string sql = "select TOP 1 [At] from  History ";
                sql += " WHERE songID = " + s.ID.ToString();
                if (groupId >= 0)
                    sql += " AND (GroupID = " + groupId.ToString() + " OR GroupID Is Null OR GroupID = 0)";
                sql += " order by [At] DESC";
                var myReader = conn.GetReader(sql);
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        ret = myReader.GetDateTime(0);
                    }
                }
                return ret;
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }
        }
    }
}
