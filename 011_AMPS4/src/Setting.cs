using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data.OleDb;

namespace AMPS4
{
    /// <summary>
    /// Stores and gets the setting values.
    /// </summary>
    public class Setting
    {
        // This cache is not thread-safe. If that ever becomes an issue we could
        // add locking and/or get the values when (each) AMPS App starts.
        static Collection cache;

        Collection cols = new Collection();

        private Setting(OleDbDataReader myReader)
        {
            // Each column is stored under its field name, so GetColumn looks values up by column
            // name. Duplicate column names would throw on Add.
            for (int i = 0; i <= myReader.FieldCount - 1; i++)
            {
                cols.Add(myReader.GetValue(i), myReader.GetName(i), null, null);
            }
        }

        /// <summary>
        /// Gets the value of the Setting based on the specified name.
        /// </summary>
        /// <param name="name"> The name of the Setting. </param>
        /// <param name="defaultValue"> The default value or null. </param>
        /// <returns> The value of the Setting. </returns>
        public static string Get(string name, string defaultValue = null)
        {
            Collection settings = GetAll();
            // The lookup is by the Name column through the VB Collection, which matches keys
            // case-insensitively. A stored NULL comes back as an empty string.
            return settings.Contains(name) ? ((Setting)settings[name]).GetColumn("Value") : defaultValue;
        }

        /// <summary>
        /// Sets the value of a Setting based on the specified name.
        /// </summary>
        /// <param name="name"> The name to use. </param>
        /// <param name="value"> The value to set. </param>
        public static void Set(string name, string value)
        {
            // The name goes into the SQL text, so quotes are doubled. The value is always passed
            // as the @p1 parameter.
            string escaped = name.Replace("'", "''");
            string sql = "update settings set [value]=? where [name]='" + escaped + "'";
            // This check-then-write is not atomic, so two concurrent first writers can both choose
            // insert.
            if (PooledConnection.ExecuteInteger("select count(*) from settings where [name]=?", name, OleDbType.VarWChar) == 0)
                // A brand-new setting must be created before it can be updated.
                sql = "insert into settings ([name], [value]) VALUES ('" + escaped + "',?)";

            PooledConnection.ExecuteUpdate(sql, value, OleDbType.VarWChar);

            // The cache is static and shared across Settings objects and threads; drop it so the
            // next read picks up the new value instead of relying on every writer to know about it.
            cache = null;
        }

        /// <summary>
        /// Gets the entire contents of the settings table.
        /// </summary>
        public static Collection GetAll()
        {
            // Use the cached Settings values.
            if (cache != null) return cache;

            Collection result = new Collection();
            PooledConnection cn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = cn.GetReader("select * from Settings");
                if (myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        Setting s = new Setting(myReader);
                        // Rows are keyed by their Name value. Two rows with the same name,
                        // compared case-insensitively, make Add throw and leave the cache unset.
                        result.Add(s, s.GetColumn("Name"), null, null);
                    }
                }
            }
            finally
            {
                if (cn != null) cn.Release();
            }

            // The cache is only assigned after the whole table has been read, so a failed read is
            // retried on the next call.
            cache = result;
            return cache;
        }

        /// <summary>
        /// Gets the value of a column of the Setting.
        /// </summary>
        /// <param name="name"> The name of the column. </param>
        /// <returns> The value of the column. </returns>
        public string GetColumn(string name)
        {
            if (cols.Contains(name))
                return cols[name] is DBNull ? string.Empty : Conversions.ToString(cols[name]);
            return null;
        }
    }
}
