/*
 * Wraps rows of the PlayLists table, each holding its columns by name, and manages their songs in
 * PlayListSongs through SQL run by PooledConnection. GetAll caches all lists by Name in a static
 * collection. SetColumn, Modified, MakeNew, TakeSongsFrom and Delete clear that cache so the next
 * GetAll rereads it. FindByName, Exists and MakeNew query the database directly instead. Song
 * order within a list lives in the zOrder column, which Clone and AdjustZOrder shift by offsets.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Data.OleDb;

namespace AMPS4
{
    public class PlayList
    {

        /// <summary>
        /// Keyed by Name; only GetAll fills it.
        /// </summary>
        static private Microsoft.VisualBasic.Collection cache = null;

        private Microsoft.VisualBasic.Collection cols = new Microsoft.VisualBasic.Collection();

        private PlayList(System.Data.OleDb.OleDbDataReader myReader)
        {
            for (int i = 0, loopTo = myReader.FieldCount - 1; i <= loopTo; i++)
                cols.Add(myReader.GetValue(i), myReader.GetName(i));
        }

        /// <summary>
        /// Scans the cached lists and treats a null name on either side as empty, so it finds only
        /// lists that GetAll has loaded.
        /// </summary>
        public static PlayList GetByName(string Name)
        {
            foreach (PlayList pl in GetAll())
            {
                if ((Conversions.ToString(pl.GetColumn("Name")) ?? "") == (Name ?? ""))
                    return pl;
            }
            return null;
        }

        /// <summary>
        /// Looks the name up in the database, so a list created since the cache was filled is still
        /// found; when none exists, MakeNew inserts one.
        /// </summary>
        public static PlayList GetOrCreate(string Name)
        {
            var existing = PlayList.FindByName(Name);
            if (existing is null)
            {
                existing = PlayList.MakeNew(Name);

            }
            return existing;
        }

        public static Microsoft.VisualBasic.Collection GetAll()
        {
            if (cache is object)
                return cache;

            var ret = new Microsoft.VisualBasic.Collection();
            OleDbDataReader myReader = null;

            var conn = PooledConnection.MakeNew();
            try
            {
                myReader = conn.GetReader("select * from PlayLists order by Name ");

                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        var pl = new PlayList(myReader);
                        string key = Conversions.ToString(pl.GetColumn("Name"));
                        // Of several lists sharing a name, only the first in Name order is kept,
                        // so the others are absent from the cache and from GetByName.
                        if (!ret.Contains(key))
                            ret.Add(pl, key);
                    }
                }

                cache = ret;
                return cache;
            }
            catch (Exception ex)
            {
                // On failure the error is logged and the rows read so far are returned without
                // being cached, so the next call tries the database again.
                AppState.Log("Playlists could not be read: " + ex.Message, AppState.LogLevels.Severe);
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }

            return ret;
        }

        /// <summary>
        /// A missing column and a database null both come back as null.
        /// </summary>
        public object GetColumn(string name)
        {
            if (cols.Contains(name) && !cols[name].GetType().Name.Equals("DBNull"))
                return cols[name];
            else
                return null;
        }

        public Microsoft.VisualBasic.Collection GetSongs()
        {
            return PlayListSong.GetAll(Conversions.ToInteger(GetColumn("ID")));
        }

        public void SetColumn(string name, string Value)
        {
            // Writes the value as text, then clears the cache and stamps LastModified through
            // Modified.
            PooledConnection.ExecuteUpdate("update PlayLists set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.VarWChar);
            cache = null;
            Modified();
        }

        private void Modified()
        {
            // Stamps the local current time, so each write path that calls this marks the list as
            // changed.
            PooledConnection.ExecuteUpdate("update PlayLists set LastModified=? where ID=" + Convert.ToString(GetColumn("ID")), DateTime.Now, OleDbType.Date);
            cache = null;

        }

        public void RemoveSong(PlayListSong pls)
        {
            if (pls is object)
            {
                // Only the row is deleted; the remaining songs keep their zOrder values, leaving a
                // gap where this one was.
                PooledConnection.ExecuteUpdate("delete from  playlistsongs where ID=" + Convert.ToString(pls.GetColumn("ID")));
                Modified();
            }
        }

        /// <summary>
        /// An existing list of the same name is reused by emptying its songs instead of inserting a
        /// second row; otherwise a row is inserted with both timestamps set by the database's
        /// NOW(). The first row with that name is then read back, stamped as modified and returned,
        /// or null is returned when none is found.
        /// </summary>
        public static PlayList MakeNew(string Name = "Default")
        {
            // clear the existing one
            if (PlayList.Exists(Name))
            {
                PooledConnection.ExecuteUpdate("DELETE * FROM playlistsongs WHERE playlistid in ( select id from playlists where name =?)", Name, OleDbType.VarWChar);
            }
            else
            {
                PooledConnection.ExecuteUpdate("insert into PlayLists ([Name],ListAdded, LastModified) Values (?, NOW(), NOW())", Name, OleDbType.VarWChar);
            }
            cache = null;

            string Q = "Select * from playlists where name=?";


            var conn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = conn.GetReader(Q, Name, OleDbType.VarWChar);
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        var n = new PlayList(myReader);
                        n.Modified();
                        return n;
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

        public void Clone(PlayList FromPL, int firstZ = 0)
        {
            // New rows go after this list's last song. If its zOrders end at 4, start is 5, and
            // source songs at zOrder 2 and 3 copied with firstZ 2 land at 7 and 8, keeping their
            // relative spacing.
            int start = PooledConnection.ExecuteInteger("select max(zorder)+1 from PlayListSongs where PlayListID=" + Convert.ToString(GetColumn("ID")));

            string sql = "INSERT INTO playlistsongs ( SongID, PlayListID, PitchAdjustment, SpeedAdjustment, StartPoint, EndPoint, zOrder, Stopafterplaying )";
            sql += "SELECT [SongID], " + Convert.ToString(GetColumn("ID")) + " AS PlayListID, [PitchAdjustment], [SpeedAdjustment], [StartPoint], [EndPoint], [zOrder]+" + start.ToString() + ", [StopAfterPlaying] ";
            sql += " FROM PlayListSongs WHERE playlistID=" + Convert.ToString(FromPL.GetColumn("ID")) + " and zorder>=" + firstZ.ToString();

            PooledConnection.ExecuteUpdate(sql);
        }

        /// <summary>
        /// True when at least one row has the name, so duplicate names also count.
        /// </summary>
        public static bool Exists(string name)
        {
            string Q = "SELECT Count(*) FROM PlayLists WHERE Name=?";
            return 0 < PooledConnection.ExecuteInteger(Q, name, OleDbType.VarWChar);
        }

        /// <summary>
        /// Returns only the first matching row and ignores any others with the same name.
        /// </summary>
        public static PlayList FindByName(string name)
        {
            var q = "Select * from playlists where name=?";
            var conn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = conn.GetReader(q, name, OleDbType.VarWChar);
                if (myReader.HasRows && myReader.Read())
                {
                    return new PlayList(myReader);
                }
                else
                {
                    return null;
                }
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }
        }

        public void TakeSongsFrom(PlayList staging)
        {
            // Takes the highest song ID in this list before the move. Rows up to that ID are this
            // list's old songs and are deleted before the move, so moved rows with lower IDs are
            // kept.
            int n = PooledConnection.ExecuteInteger("select max(ID) from PlayListSongs where PlayListID=" + Convert.ToString(GetColumn("ID")));

            var cmds = new List<string>();
            // When n is 0 or less no purge is sent. For example, if this list's highest song ID is
            // 40, its rows with IDs up to 40 are removed before the staging list's rows are given
            // this list's ID.
            if (n > 0)
                cmds.Add("delete FROM PlayListSongs WHERE PlayListID=" + Convert.ToString(GetColumn("ID")) + " and ID<=" + n.ToString());
            cmds.Add("update PlayListSongs set PlayListID=" + Convert.ToString(GetColumn("ID")) + " WHERE PlayListID=" + Convert.ToString(staging.GetColumn("ID")));

            cmds.Add("delete FROM PlayLists WHERE ID=" + Convert.ToString(staging.GetColumn("ID")));
            // Purge, move and delete of the staging list are sent together through ExecuteUpdates.
            PooledConnection.ExecuteUpdates(cmds.ToArray());

            cache = null;
            Modified();
        }

        /// <summary>
        /// Songs are deleted before the list row, so no song rows are left pointing at the removed
        /// list ID.
        /// </summary>
        public void Delete()
        {
            string ID = Conversions.ToString(GetColumn("ID"));
            PooledConnection.ExecuteUpdate("delete FROM PlayListSongs WHERE PlayListID=" + ID);
            PooledConnection.ExecuteUpdate("delete FROM PlayLists WHERE ID=" + ID);
            cache = null;
        }


        /// <summary>
        /// Returns the first row of the query or null; the loop body returns on the first row it
        /// reads.
        /// </summary>
        private static PlayList GetOne(string sql)
        {
            var conn = PooledConnection.MakeNew();
            try
            {
                var myReader = conn.GetReader(sql);

                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        return new PlayList(myReader);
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
        /// Opens a slot before an insert: zOrders 0, 1, 2, 3 with StartingFrom 2 become 0, 1, 3, 4,
        /// which frees 2.
        /// </summary>
        public void AdjustZOrder(int StartingFrom)
        {
            PooledConnection.ExecuteUpdate("Update PlayListSongs set zOrder=zOrder+1 where zOrder>=" + StartingFrom.ToString() + " and PlayListID=" + Convert.ToString(GetColumn("ID")));
        }
    }
}
