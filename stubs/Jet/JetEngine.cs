// Stand-ins for the COM classes JRO.JetEngine (compact an Access database) and ADOX.Catalog (create
// an empty one), reached by VB's CreateObject through their ProgId. The databases are SQLite files.
using System.Data.OleDb;
using System.IO;
using System.Runtime.InteropServices;
using Mono.Data.Sqlite;

namespace JRO
{
    [ProgId("JRO.JetEngine")]
    public class JetEngine
    {
        /// <summary>Writes a compacted copy of the source database to the destination, which must
        /// not exist yet.</summary>
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            string target = new OleDbConnectionStringBuilder(Destconnection).DataSource;
            if (File.Exists(target)) throw new IOException("Database '" + target + "' already exists.");
            using (var cn = new OleDbConnection(SourceConnection))
            {
                cn.Open();
                using (OleDbCommand cmd = cn.CreateCommand())
                {
                    cmd.CommandText = "VACUUM INTO ?";
                    cmd.Parameters.AddWithValue("@p1", target);
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}

namespace ADOX
{
    [ProgId("ADOX.Catalog")]
    public class Catalog
    {
        /// <summary>Creates an empty database file; it must not exist yet.</summary>
        public object Create(string ConnectString)
        {
            string path = new OleDbConnectionStringBuilder(ConnectString).DataSource;
            if (File.Exists(path)) throw new IOException("Database '" + path + "' already exists.");
            using (var cn = new SqliteConnection(OleDbConnection.SqliteString(path, false))) cn.Open();
            return null;
        }
    }
}
