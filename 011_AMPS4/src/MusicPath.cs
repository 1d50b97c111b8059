/*
 * Loads rows of the MusicPaths table into objects that each hold one row's columns by column name,
 * and finds audio files under a row's Path folder. GetAll fills a static cache once, ordered by
 * zorder. GetByID and GetByName read that cache, while SetColumn, MakeNew and Delete write to the
 * database and set the cache to null so the next read reloads it. FindFileInPath turns a file name
 * into a wildcard pattern and hands it to SearchPath, which walks the folder tree depth first.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.IO;

namespace AMPS4
{
    public class MusicPath
    {

        /// <summary>
        /// Shared by every caller and filled only by GetAll; rows that have a Name are keyed by it
        /// so GetByName can look them up directly.
        /// </summary>
        static private Microsoft.VisualBasic.Collection cache = null;        // indexed by name
        /// <summary>
        /// Keyed by the column names the reader reports, so GetColumn must be called with the
        /// database's column names.
        /// </summary>
        private Microsoft.VisualBasic.Collection cols = new Microsoft.VisualBasic.Collection();


        private MusicPath(System.Data.OleDb.OleDbDataReader myReader)
        {
            for (int i = 0, loopTo = myReader.FieldCount - 1; i <= loopTo; i++)
                cols.Add(myReader.GetValue(i), myReader.GetName(i));
        }

        /// <summary>
        /// Returns the cached collection when one is present, so changes made outside this class's
        /// writers are not seen until one of those writers clears the cache.
        /// </summary>
        public static Microsoft.VisualBasic.Collection GetAll()
        {
            if (cache is object)
                return cache;

            var ret = new Microsoft.VisualBasic.Collection();
            var conn = PooledConnection.MakeNew();
            try
            {
                string sql = "select * from MusicPaths order by zorder";

                var myReader = conn.GetReader(sql);
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        var mp = new MusicPath(myReader);
                        string key = mp.GetColumn("Name");
                        // A row whose Name column is missing, or whose Name is already a key, is
                        // still added but without a key. GetByName therefore finds only the first
                        // row of a duplicated name, while GetByID and enumeration see every row.
                        if (key is null || ret.Contains(key))
                        {
                            ret.Add(mp);
                        }
                        else
                        {
                            ret.Add(mp, key);
                        }
                    }
                }

                cache = ret;
                return cache;
            }
            finally
            {
                if (conn is object)
                    conn.Release();
            }
        }


        public static MusicPath GetByID(int ID)
        {
            GetAll();
            // Linear scan that compares text forms, since GetColumn returns strings; for ID 7 it
            // matches the row whose ID column converts to "7".
            foreach (MusicPath p in cache)
            {
                if (string.Equals(p.GetColumn("ID"), ID.ToString()))
                    return p;
            }
            return null;
        }

        public static MusicPath GetByName(string Name)
        {
            GetAll();
            if (cache.Contains(Name))
                return (MusicPath)cache[Name];
            return null;
        }

        /// <summary>
        /// Returns the column as text, an empty string for a database null, and null when the row
        /// has no such column, so callers can tell a missing column from an empty value.
        /// </summary>
        public string GetColumn(string name)
        {
            if (cols.Contains(name))
            {
                if (cols[name].GetType().Name.Equals("DBNull"))
                    return "";
                return Conversions.ToString(cols[name]);
            }
            else
                return null;
        }

        public void SetColumn(string name, string Value)
        {
            if (name.Length > 50)
                name = name.Substring(0, 49);
            PooledConnection.ExecuteUpdate("update MusicPaths set " + name + "=? where ID=" + GetColumn("ID"), Value, System.Data.OleDb.OleDbType.VarWChar);
            cache = null;
        }

        public static MusicPath MakeNew(string name)
        {
            // The new row's identity is used below to find it after the cache reload; if no row
            // with that ID comes back, the lookup falls back to the name.
            int newID = PooledConnection.ExecuteInsertReturningIdentity("insert into MusicPaths ([name]) values (?)", (System.Data.OleDb.OleDbCommand cmd) => cmd.Parameters.Add("@p1", System.Data.OleDb.OleDbType.VarWChar).Value = name);
            cache = null;
            foreach (MusicPath mp in GetAll())
            {
                if (Conversions.ToInteger(mp.GetColumn("ID")) == newID)
                    return mp;
            }
            return GetByName(name);
        }

        public void Delete()
        {
            PooledConnection.ExecuteUpdate("Delete from musicpaths where id=" + GetColumn("ID"));
            cache = null;
        }

        /// <summary>
        /// With IgnoreExtension, "song.mp3" becomes the pattern "song.*" and ".mp3" is kept, so a
        /// match may have any audio extension or the original one. A name with no dot, or with its
        /// last dot at index 0 or 1, is searched as an exact pattern.
        /// </summary>
        public string FindFileInPath(string FileName, bool SearchSubDirectories = true, bool IgnoreExtension = true)
        {
            bool audioOnly = false;
            string orig = "";
            if (IgnoreExtension)
            {
                int dot = FileName.LastIndexOf(".");
                if (dot > 1)
                {
                    orig = FileName.Substring(dot);
                    FileName = FileName.Substring(0, dot + 1) + "*";
                    audioOnly = true;
                }
            }

            return SearchPath(new DirectoryInfo(GetColumn("Path")), FileName, SearchSubDirectories, audioOnly, orig);
        }

        /// <summary>
        /// Checks this folder's files before recursing, so a match near the top wins over deeper
        /// ones; within a folder the first qualifying file in the order GetFiles returns is taken.
        /// </summary>
        private string SearchPath(DirectoryInfo Folder, string FileName, bool SearchSubDirectories, bool AudioOnly = false, string OrigExt = "")
        {
            if (!Folder.Exists)
                return null;

            FileInfo[] coll;
            try
            {
                coll = Folder.GetFiles(FileName);
            }
            catch (Exception ex) when (ex is UnauthorizedAccessException || ex is IOException || ex is System.Security.SecurityException)
            {
                // A folder that cannot be listed counts as no match rather than an error, so a
                // recursive caller moves on to the next sibling.
                return null;
            }

            foreach (FileInfo FI in coll)
            {
                // Work temporary files are skipped even when they fit the pattern.
                if (AudioFiles.IsWorkTempName(FI.FullName))
                    continue;
                if (!AudioOnly || AudioFiles.IsAudioFile(FI.FullName) || string.Equals(FI.Extension, OrigExt, System.StringComparison.OrdinalIgnoreCase))
                    return FI.FullName;
            }

            if (SearchSubDirectories)
            {
                DirectoryInfo[] subs;
                try
                {
                    subs = Folder.GetDirectories();
                }
                catch (Exception ex) when (ex is UnauthorizedAccessException || ex is IOException || ex is System.Security.SecurityException)
                {
                    return null;
                }

                foreach (var d in subs)
                {
                    // Folders marked as reparse points are not entered, so the walk does not
                    // follow linked folders.
                    if ((d.Attributes & FileAttributes.ReparsePoint) == FileAttributes.ReparsePoint)
                        continue;
                    string result = SearchPath(d, FileName, SearchSubDirectories, AudioOnly, OrigExt);
                    if (result is object)
                        return result;
                }
            }
            return null;
        }
    }
}
