using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Data.OleDb;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web.Script.Serialization;

namespace AMPS4
{
    /// <summary>
    /// A dance group is one row of the Groups table; all groups are cached together in zOrder.
    /// </summary>
    public class Group
    {
        private Collection cols = new Collection();

        /// <summary>
        /// Cleared by every write so the next lookup reloads from the database.
        /// </summary>
        private static Collection cache;
        private Group(OleDbDataReader myReader)
        {
            // Populate the Collection with the field data using the reader's GetValue method.
            // This is called from GetAll when reading from the database.
            int index;
            index = 0;
            int loopTo = myReader.FieldCount - 1;
            for (index = 0; index <= loopTo; index++)
                cols.Add(myReader.GetValue(index), myReader.GetName(index));
        }
        public static Collection GetAll()
        {
            // Populates and returns the cache of all groups as a Collection of Group objects.
            // Purpose is reading and caching all groups for later retrieval without repeated database access.
            if (cache is not null)
                return cache;
            Collection c = new();
            var conn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = conn.GetReader("select * from Groups order by zOrder");
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        Group groups = new Group(myReader);
                        string groupName = groups.GetColumn("Name").ToString();

                        // add group to the collection using group name as a case insensitive key
                        if (c.Contains(groupName))
                        {
                            AppState.Log("Groups: duplicate group name (case-insensitive): " + groupName, AppState.LogLevels.Severe);
                            c.Add(groups);
                        }
                        else
                        {
                            c.Add(groups, groupName);
                        }
                    }
                }

                cache = c;
                return cache;
            }
            finally
            {
                if (conn is not null)
                    conn.Release();
            }
        }
        public static Group GetByID(int ID)
        {
            // Tries to find a Group object by unique ID in the cache.
            // Return Group object if found, otherwise returns null if not found.
            GetAll();
            foreach (Group c in cache)
            {
                // Equals compares boxed values, so it matches only when the stored ID is an Int32
                // equal to ID.
                if (c.GetColumn("ID").Equals(ID))
                    return c;
            }

            return null;
        }
        public static Group GetByName(string Name)
        {
            // Returns the Group object by its name (case-insensitive).
            // Purpose is direct group retrieval from the cache by name.
            GetAll();
            if (cache.Contains(Name))
                return (Group)cache[Name];
            return null;
        }
        public object GetColumn(string name)
        {
            // Retrieves the value of the specified column from this Group's internal collection.
            // Returns the column value or null if not found.
            if (cols.Contains(name))
                return cols[name];
            else
                return null;
        }
        public void SetColumn(string name, string Value)
        {
            // Overload to set a string property by updating the database and cache.
            PooledConnection.ExecuteUpdate("update Groups set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.VarWChar);
            cache = null;
        }
        public void SetColumn(string name, int Value)
        {
            // Overload to set an integer property by updating the database and cache.
            PooledConnection.ExecuteUpdate("update Groups set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.Integer);
            cache = null;
        }
        public void SetColumn(string name, bool Value)
        {
            // Overload to set a boolean property by updating the database and cache.
            PooledConnection.ExecuteUpdate("update Groups set " + name + "=? where ID=" + Convert.ToString(GetColumn("ID")), Value, OleDbType.Boolean);
            cache = null;
        }
        public static Group MakeNew(string name)
        {
            // Creates a new Group in the database with the given name if one does not already exist.
            // Returns the new or existing Group object.
            if (GetByName(name) == null)
            {
                // Groups start out active.
                PooledConnection.ExecuteUpdate("insert into groups ([name], [active]) values (?, 1)", name, OleDbType.VarWChar);
                cache = null;
            }
            // Looks the name up again after the cache was cleared, so the returned Group carries
            // its database ID.
            return GetByName(name);
        }
        
        public void Delete()
        {
            // Deletes this Group and its history from the database and removes from the cache.
            
            // Complete all pending writes before deleting the group
            // This prevents orphaned writes from trying to update a deleted group
            BackgroundWriter.Flush();
            
            // Remove all history for this group's songs from this group
            PooledConnection.ExecuteUpdate("DELETE from HISTORY where GROUPID=" + Convert.ToString(GetColumn("ID")));
            // Remove all songs for this group
            PooledConnection.ExecuteUpdate("DELETE from songgroup where GROUPID=" + Convert.ToString(GetColumn("ID")));
            // Remove the group entry
            PooledConnection.ExecuteUpdate("DELETE from groups where ID=" + Convert.ToString(GetColumn("ID")));
            cache = null;
        }
    }
}
