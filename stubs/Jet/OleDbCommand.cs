// Stand-in for System.Data.OleDb's command, parameters and data adapter over the Jet 4.0 provider:
// the Access SQL is turned into SQLite's (JetSql) and run through Mono.Data.Sqlite.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>
    /// Runs the Access SQL on the connection's SQLite connection. Build translates the text through
    /// JetSql and binds each parameter's converted value by position. Readers wrap the SQLite
    /// reader, and a write first makes the connection's open readers read the rest of their rows
    /// ahead.
    /// </summary>
    public sealed class OleDbCommand : DbCommand
    {
        private string commandText = "";
        private readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }
        public OleDbCommand(string cmdText) { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; Connection = connection; }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { Transaction = transaction; }

        public override string CommandText { get { return commandText; } set { commandText = value ?? ""; } }
        public override int CommandTimeout { get; set; } = 30;
        /// <summary>
        /// Never read here: the text is always run as SQL, whereas System.Data.OleDb also runs
        /// stored procedures and whole tables by name.
        /// </summary>
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        public new OleDbConnection Connection { get; set; }
        public new OleDbParameterCollection Parameters { get { return parameters; } }
        /// <summary>
        /// Only stored: Build does not give it to the SQLite command, and a command without one is
        /// not refused while its connection has a transaction open, unlike System.Data.OleDb, which
        /// refuses it.
        /// </summary>
        public new OleDbTransaction Transaction { get; set; }
        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (OleDbConnection)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
        protected override DbTransaction DbTransaction { get { return Transaction; } set { Transaction = (OleDbTransaction)value; } }

        /// <summary>
        /// Both do nothing here; in System.Data.OleDb, Cancel tries to stop a running command and
        /// Prepare prepares it on the provider.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }
        public new OleDbParameter CreateParameter() { return new OleDbParameter(); }
        protected override DbParameter CreateDbParameter() { return CreateParameter(); }

        /// <summary>The connection's open readers read their rest ahead first, so that the write is not
        /// refused for their stale snapshot, as Jet writes beside an open reader.</summary>
        public override int ExecuteNonQuery()
        {
            using (SqliteCommand c = Build())
            {
                lock (Connection.OpenReaders) foreach (OleDbDataReader r in Connection.OpenReaders) r.ReadAhead();
                return JetSql.Run(c.ExecuteNonQuery);
            }
        }

        /// <summary>First column of the first row, converted as the reader converts it; null when no row.</summary>
        public override object ExecuteScalar()
        {
            using (OleDbDataReader r = ExecuteReader()) return r.Read() ? r.GetValue(0) : null;
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            SqliteCommand c = Build();
            try { return new OleDbDataReader(JetSql.Run(() => c.ExecuteReader(behavior)), c, Connection); }
            catch { c.Dispose(); throw; }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }

        /// <summary>The SQLite command: translated text, and the parameters in order, since Jet binds
        /// "?" and "@name" markers by position.</summary>
        private SqliteCommand Build()
        {
            if (Connection == null || Connection.State != ConnectionState.Open)
                throw new InvalidOperationException("The command needs an open and available Connection. The connection's current state is closed.");
            SqliteCommand c = Connection.Inner.CreateCommand();
            c.CommandText = JetSql.Translate(CommandText);
            try
            {
                foreach (OleDbParameter p in parameters) c.Parameters.Add(new SqliteParameter { Value = JetSql.ToSqlite(p) });
            }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException)
            {
                c.Dispose();
                throw new OleDbException("Data type mismatch in criteria expression.", 3464, ex);
            }
            return c;
        }
    }

    public sealed class OleDbParameter : DbParameter
    {
        private OleDbType oleDbType = OleDbType.VarWChar;

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; OleDbType = dataType; }
        public OleDbParameter(string name, OleDbType dataType, int size) : this(name, dataType) { Size = size; }

        /// <summary>Unset, the value's own type decides how it is stored.</summary>
        public OleDbType OleDbType { get { return oleDbType; } set { oleDbType = value; TypeSet = true; } }
        internal bool TypeSet { get; private set; }

        /// <summary>
        /// A separate property here: setting it neither changes OleDbType nor sets TypeSet, unlike
        /// System.Data.OleDb, where DbType and OleDbType stay in step.
        /// </summary>
        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { TypeSet = false; }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public new OleDbParameter this[int index] { get { return items[index]; } set { items[index] = value; } }
        public new OleDbParameter this[string name] { get { return items[IndexOf(name)]; } set { items[IndexOf(name)] = value; } }

        /// <summary>
        /// No check here for null or for a parameter already held by another collection, both of
        /// which the System.Data.OleDb collection refuses.
        /// </summary>
        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public OleDbParameter Add(string name, OleDbType dataType) { return Add(new OleDbParameter(name, dataType)); }
        public OleDbParameter Add(string name, OleDbType dataType, int size) { return Add(new OleDbParameter(name, dataType, size)); }
        public OleDbParameter AddWithValue(string name, object value) { return Add(new OleDbParameter(name, value)); }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return ((ICollection)items).SyncRoot; } }
        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains(value as OleDbParameter); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value as OleDbParameter); }
        public override int IndexOf(string parameterName) { return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)); }
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        public override void Remove(object value) { items.Remove(value as OleDbParameter); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return items[IndexOf(parameterName)]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (OleDbParameter)value; }
    }

    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) : this(new OleDbCommand(selectCommandText, selectConnection)) { }
        public OleDbDataAdapter(string selectCommandText, string selectConnectionString) : this(selectCommandText, new OleDbConnection(selectConnectionString)) { }

        public new OleDbCommand SelectCommand { get { return (OleDbCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
    }
}
