// Stand-in for System.Data.OleDb's data reader over the Jet 4.0 provider: reads SQLite rows through
// Mono.Data.Sqlite and hands each value on in the .NET type Jet gives its column type (JetSql).
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>
    /// Registers itself with its connection so that a write can make it read ahead. Until then it
    /// reads through to SQLite; afterwards Read, GetValue and IsDBNull serve the buffered rows.
    /// Values pass through JetSql.FromSqlite before they are handed on, and Close disposes the
    /// SQLite command as well.
    /// </summary>
    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly SqliteDataReader r;
        private readonly SqliteCommand command;
        private readonly OleDbConnection connection;
        private bool onRow, hasRows;
        /// <summary>Once read ahead: the current row and the rows after it, in Jet's types.</summary>
        private object[] row;
        private Queue<object[]> ahead;

        internal OleDbDataReader(SqliteDataReader reader, SqliteCommand command, OleDbConnection connection)
        {
            r = reader;
            this.command = command;
            this.connection = connection;
            lock (connection.OpenReaders) connection.OpenReaders.Add(this);
        }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override int Depth { get { return 0; } }
        public override int FieldCount { get { return r.FieldCount; } }
        public override bool HasRows { get { return ahead != null ? hasRows : r.HasRows; } }
        public override bool IsClosed { get { return r.IsClosed; } }
        public override int RecordsAffected { get { return r.RecordsAffected; } }

        public override bool Read()
        {
            if (ahead == null) return onRow = JetSql.Run(r.Read);
            row = ahead.Count > 0 ? ahead.Dequeue() : null;
            return row != null;
        }

        /// <summary>Reads the rest of the rows into memory, so that SQLite's statement ends and no
        /// longer holds the read snapshot that would refuse a write on this connection once another
        /// connection has committed (Jet has no such rule).</summary>
        internal void ReadAhead()
        {
            if (ahead != null || r.IsClosed) return;
            hasRows = r.HasRows;
            if (onRow)
            {
                row = new object[FieldCount];
                GetValues(row);
            }
            var rows = new Queue<object[]>();
            while (JetSql.Run(r.Read))
            {
                var v = new object[FieldCount];
                GetValues(v);
                rows.Enqueue(v);
            }
            ahead = rows;
        }

        public override bool NextResult() { return JetSql.Run(r.NextResult); }

        public override void Close()
        {
            if (!r.IsClosed) r.Close();
            command.Dispose();
            lock (connection.OpenReaders) connection.OpenReaders.Remove(this);
        }

        public override object GetValue(int ordinal) { return ahead != null ? row[ordinal] : JetSql.FromSqlite(r.GetValue(ordinal), r.GetDataTypeName(ordinal)); }
        public override Type GetFieldType(int ordinal) { return JetSql.JetType(r.GetDataTypeName(ordinal)) ?? r.GetFieldType(ordinal); }
        public override string GetDataTypeName(int ordinal) { return r.GetDataTypeName(ordinal); }
        public override string GetName(int ordinal) { return r.GetName(ordinal); }
        public override int GetOrdinal(string name) { return r.GetOrdinal(name); }
        public override bool IsDBNull(int ordinal) { return ahead != null ? row[ordinal] is DBNull : r.IsDBNull(ordinal); }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        /// <summary>
        /// The typed getters convert the value with Convert, so GetInt32 on a short or string
        /// column succeeds here, whereas the System.Data.OleDb reader throws InvalidCastException
        /// when the column's type differs.
        /// </summary>
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal)); }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal)); }
        public override DateTime GetDateTime(int ordinal) { return (DateTime)GetValue(ordinal); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal)); }
        public override Guid GetGuid(int ordinal) { return r.GetGuid(ordinal); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal)); }
        public override string GetString(int ordinal) { return (string)GetValue(ordinal); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return r.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return r.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        /// <summary>SQLite's schema table, with DataType as this reader hands the values on.</summary>
        public override DataTable GetSchemaTable()
        {
            DataTable t = r.GetSchemaTable();
            for (int i = 0; i < t.Rows.Count && i < FieldCount; i++) t.Rows[i]["DataType"] = GetFieldType(i);
            return t;
        }
    }
}
