// Stand-in for System.Data.OleDb with the Jet 4.0 provider (Access .mdb files), which Mono does not
// implement: the .mdb named by "Data Source=" is a SQLite file, opened through Mono.Data.Sqlite.
// Only the members the suite calls are here (see the README at the root).
using System.Collections.Generic;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        private string connectionString = "";
        internal SqliteConnection Inner;
        /// <summary>Closing the connection closes its readers, as Jet's does.</summary>
        internal readonly List<OleDbDataReader> OpenReaders = new List<OleDbDataReader>();

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString { get { return connectionString; } set { connectionString = value ?? ""; } }
        public override string Database { get { return ""; } }
        public override string DataSource { get { return new OleDbConnectionStringBuilder(connectionString).DataSource; } }
        public override string ServerVersion { get { return "04.00.0000"; } }
        public override ConnectionState State { get { return Inner == null ? ConnectionState.Closed : Inner.State; } }

        /// <summary>Opens the file named by Data Source; as with Jet, a missing file is an error.</summary>
        public override void Open()
        {
            if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is already open.");
            var cn = new SqliteConnection(SqliteString(DataSource, true));
            JetSql.Run(() => { cn.Open(); return 0; });
            // Jet writes its file as it commits, so the file's write time is that of the last write: each
            // commit is copied from the log into the file at once, and a close leaves the file as it is.
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = "PRAGMA wal_autocheckpoint = 1";
                cmd.ExecuteNonQuery();
            }
            Inner = cn;
        }

        internal static string SqliteString(string path, bool failIfMissing)
        {
            var b = new DbConnectionStringBuilder();
            b["Data Source"] = path;
            b["FailIfMissing"] = failIfMissing.ToString();
            // Write-ahead logging lets one connection write while another holds a reader open, as
            // Jet's page locks do.
            b["Journal Mode"] = "WAL";
            return b.ConnectionString;
        }

        public override void Close()
        {
            OleDbDataReader[] readers;
            lock (OpenReaders) readers = OpenReaders.ToArray();
            foreach (OleDbDataReader r in readers) r.Close();
            if (Inner != null) Inner.Dispose();
            Inner = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override void ChangeDatabase(string value) { throw new NotSupportedException(); }

        public new OleDbTransaction BeginTransaction() { return (OleDbTransaction)BeginDbTransaction(IsolationLevel.ReadCommitted); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (State != ConnectionState.Open) throw new InvalidOperationException("BeginTransaction requires an open connection.");
            return new OleDbTransaction(this, JetSql.Run(() => Inner.BeginTransaction()));
        }

        public new OleDbCommand CreateCommand() { return new OleDbCommand("", this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }

        /// <summary>OleDbSchemaGuid.Tables: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE
        /// ("TABLE" or "VIEW"); a restriction that is not null must equal the column.</summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            if (schema != OleDbSchemaGuid.Tables) throw new ArgumentException("Only OleDbSchemaGuid.Tables is supported.", "schema");
            if (State != ConnectionState.Open) throw new InvalidOperationException("GetOleDbSchemaTable requires an open connection.");
            var table = new DataTable("Tables");
            foreach (string c in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" }) table.Columns.Add(c, typeof(string));
            using (var cmd = Inner.CreateCommand())
            {
                cmd.CommandText = "SELECT NULL, NULL, name, upper(type) FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' ORDER BY name";
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        object[] row = { DBNull.Value, DBNull.Value, r.GetString(2), r.GetString(3) };
                        bool keep = true;
                        for (int i = 0; restrictions != null && i < restrictions.Length && i < row.Length; i++)
                            if (restrictions[i] != null && !string.Equals(restrictions[i].ToString(), row[i].ToString(), StringComparison.OrdinalIgnoreCase)) keep = false;
                        if (keep) table.Rows.Add(row);
                    }
            }
            return table;
        }

        /// <summary>Connections are not pooled here, so there is nothing to release.</summary>
        public static void ReleaseObjectPool() { }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        private readonly OleDbConnection connection;
        private readonly SqliteTransaction inner;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner) { this.connection = connection; this.inner = inner; }

        public new OleDbConnection Connection { get { return connection; } }
        protected override DbConnection DbConnection { get { return connection; } }
        public override IsolationLevel IsolationLevel { get { return IsolationLevel.ReadCommitted; } }
        public override void Commit() { JetSql.Run(() => { inner.Commit(); return 0; }); }
        public override void Rollback() { JetSql.Run(() => { inner.Rollback(); return 0; }); }

        /// <summary>A transaction left open is rolled back.</summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing) inner.Dispose();
            base.Dispose(disposing);
        }
    }

    public sealed class OleDbConnectionStringBuilder : DbConnectionStringBuilder
    {
        public OleDbConnectionStringBuilder() { }
        public OleDbConnectionStringBuilder(string connectionString) { ConnectionString = connectionString; }

        public string DataSource
        {
            get { object v; return TryGetValue("Data Source", out v) ? Convert.ToString(v) : ""; }
            set { this["Data Source"] = value; }
        }

        public string Provider
        {
            get { object v; return TryGetValue("Provider", out v) ? Convert.ToString(v) : ""; }
            set { this["Provider"] = value; }
        }
    }

    public sealed class OleDbSchemaGuid
    {
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
    }
}
