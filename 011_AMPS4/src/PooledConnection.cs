using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Diagnostics;
using System.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    /// <summary>
    /// Every instance wraps a command on its own connection, opened with the shared static
    /// connection's string; instances are recycled through Pool rather than disposed.
    /// </summary>
    public class PooledConnection
    {
        /// <summary>
        /// Pool holds released instances for reuse; Outstanding holds the ones handed out, keyed by
        /// ID as a string. Both are guarded by mutex.
        /// </summary>
        private static Collection Pool = new Collection();
        private static Collection Outstanding = new Collection();
        private static int nextID = 1;
        private static OleDbConnection DBConn1 = null;
        /// <summary>
        /// A Mutex, not a lock, guards Pool, Outstanding and nextID; every WaitOne is paired with
        /// ReleaseMutex in a finally block.
        /// </summary>
        private static Mutex mutex = new Mutex();
        private OleDbCommand command;
        private OleDbDataReader reader;
        private int ID;
        private StackTrace st;

        /// <summary>
        /// The file path is built on every call, but the connection is only opened once. A later
        /// change to RootPath or MyLibrary has no effect until DBConn1 is cleared.
        /// </summary>
        private void OpenDatabase()
        {
            string mdb = "";
            string s = modReg.ReadSetting("General", "RootPath", "C:\\AMPS\\");
            string sLib = AppState.iniLibrary.GetSetting("General/Database", "MyLibrary");
            mdb = s + "database\\4\\" + sLib + ".mdb";
            if (DBConn1 == null)
            {
                OleDbConnection cn = new OleDbConnection();
                cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + mdb + ";persist security info=False";
                try
                {
                    cn.Open();
                }               
                catch
                {
                    // If the open fails, DBConn1 stays null so the next caller tries again, and
                    // the failed connection object is disposed rather than kept.
                    cn.Dispose();
                    throw;
                }
                DBConn1 = cn;          
                // BackgroundWriter receives the connection string only after the open succeeds,
                // and only once.
                BackgroundWriter.Initialize(DBConn1.ConnectionString);
            }
        }

        /// <summary>
        /// This is only reached from MakeNew while the mutex is held, which keeps nextID and the
        /// lazy open of DBConn1 free of races.
        /// </summary>
        private PooledConnection()
        {
            OpenDatabase();
            OleDbConnection own = new OleDbConnection(DBConn1.ConnectionString);
            try
            {
                own.Open();
            }
            catch
            {
                own.Dispose();
                throw;
            }
            command = own.CreateCommand();
            ID = nextID;
            // The increment is checked, so the wrap after int.MaxValue instances throws
            // OverflowException instead of reusing an ID key in Outstanding.
            nextID = checked(nextID + 1);
        }

        public static PooledConnection MakeNew()
        {
            mutex.WaitOne();
            try
            {
                PooledConnection r;
                if (Pool.Count > 0)
                {
                    Collection col = Pool;
                    // VB Collection indexes are 1-based, so this takes the oldest pooled instance.
                    r = (PooledConnection)col[1];
                    col.Remove(1);
                }
                else
                {
                    r = new PooledConnection();
                }
                
                // The capture records who checked this instance out.
                r.st = new StackTrace();

                // The key is the ID as a string. Adding the same key twice would throw, so an
                // instance must be released before it is handed out again.
                Outstanding.Add(r, r.ID.ToString(), null, null);
                return r;
            }
            finally
            {
                mutex.ReleaseMutex();
            }
        }

        public OleDbCommand GetCommand()
        {
            return command;
        }    

        /// <summary>
        /// Parameters are not cleared here, so anything left on the shared command from earlier
        /// work is still sent.
        /// </summary>
        public OleDbDataReader GetReader(string Sql)
        {
            //What ever connection this is becomes free when we release the connection, so no need t close the reader
            command.CommandText = Sql;                        
            reader = command.ExecuteReader();
            return reader;
        }

        public OleDbDataReader GetReader(string Sql, object Value, OleDbType type)
        {
            command.CommandText = Sql;            
            // Each call adds another @p1. A second call before Release leaves two parameters on
            // the command.
            command.Parameters.Add("@p1", type).Value = Value;                        
            reader = command.ExecuteReader();
            return reader;
        }

        // Provider error codes for Jet row/page lock conflicts, checked against both the
        // SQLState and the NativeError of each error, with a message fallback.
        private static readonly int[] JetLockErrors = {
            3186,
            3187,
            3188,
            3197,
            3211,
            3212,
            3218,
            3260,
            3262
        };

        /// <summary>
        /// An exception counts as a lock conflict when any error's SQLState parses to a listed
        /// code, or any NativeError is listed. Failing that, the message containing "locked" in any
        /// case also counts.
        /// </summary>
        public static bool IsJetLockConflict(Exception ex)
        {
            OleDbException ode = ex as OleDbException;
            if (ode == null) return false;
            foreach (OleDbError e in ode.Errors)
            {
                int code;
                if (int.TryParse((e.SQLState ?? "").Trim(), out code)
                    && Array.IndexOf(JetLockErrors, code) >= 0) return true;
                if (Array.IndexOf(JetLockErrors, e.NativeError) >= 0) return true;
            }
            return (ode.Message ?? "").ToLowerInvariant().Contains("locked");
        }

        /// <summary>Execute a non-query statement, retrying a few times on a transient Jet lock conflict.
        /// Returns the rows-affected count.</summary>
        public static int ExecuteUpdate(string sql)
        {
            PooledConnection cn = null;
            // Each attempt gets a fresh instance, and the finally block releases it before the
            // sleep and the next try.
            for (int attempt = 1; attempt <= 25; attempt++)  // 25 * 200ms ~= 5s of retries
            {
                try
                {
                    cn = PooledConnection.MakeNew();
                    OleDbCommand cmd = cn.GetCommand();
                    cmd.CommandText = sql;
                    return cmd.ExecuteNonQuery();
                }
                catch (OleDbException ex) when (attempt < 25 && IsJetLockConflict(ex))
                {                    
                    System.Threading.Thread.Sleep(200);
                    continue; // retry with a fresh connection
                }
                finally
                {
                    if (cn != null) { cn.Release(); cn = null; }
                }
            }
            // The loop always returns or throws, so this line is never reached.
            return 0;
        }

        public static int ExecuteInteger(string sql)
        {
            object oi = ExecuteScaler(sql);

            if (oi == null)
                return 0;
            else
                return Conversions.ToInteger(oi);
        }

        /// <summary>Execute a scalar query with no parameters. Returns
        /// <c>null</c> for a NULL result; the connection is always released.</summary>
        public static object ExecuteScaler(string sql)
        {
            PooledConnection cn = null;
            try
            {
                cn = PooledConnection.MakeNew();
                OleDbCommand cmd = cn.GetCommand();
                cmd.CommandText = sql;

                object o = cmd.ExecuteScalar();
                // DBNull is matched by type name, and the caller gets null instead.
                if (o == null || o.GetType().Name.Equals("DBNull"))
                    return null;
                return o;
            }
            finally
            {
                if (cn != null) cn.Release();
            }
        }

        /// <summary>Execute a scalar query with one parameter (<c>@p1</c>) and return the first column of
        /// the first row as an integer. Returns 0 when the value is NULL; the connection is always released.</summary>
        public static int ExecuteInteger(string sql, object Value, OleDbType type)
        {
            object oi = ExecuteScaler(sql, Value, type);

            if (oi == null)
                return 0;
            else
                return Conversions.ToInteger(oi);
        }

        /// <summary>Execute a scalar query with one parameter and return the first column of the first
        /// row. Returns <c>null</c> for a NULL result.</summary>
        public static object ExecuteScaler(string sql, object Value, OleDbType type)
        {
            PooledConnection cn = null;
            try
            {
                cn = PooledConnection.MakeNew();
                OleDbCommand cmd = cn.GetCommand();
                cmd.CommandText = sql;
                cmd.Parameters.Add("@p1", type).Value = Value;

                object o = cmd.ExecuteScalar();
                if (o == null || o.GetType().Name.Equals("DBNull"))
                    return null;
                return o;
            }
            finally
            {
                if (cn != null) cn.Release();
            }
        }

        /// <summary>Execute a single non-query statement inside its own pooled connection with the
        /// supplied parameter value. Returns rows affected.</summary>
        public static int ExecuteUpdate(string sql, object Value, OleDbType type)
        {
            PooledConnection cn = null;
            // This overload makes 5 attempts with exponential backoff, about 750 ms of waiting in
            // total, against 25 × 200 ms in the parameter-free overload.
            for (int attempt = 1; attempt <= 5; attempt++)
            {
                try
                {
                    cn = PooledConnection.MakeNew();
                    OleDbCommand cmd = cn.GetCommand();
                    cmd.CommandText = sql;
                    cmd.Parameters.Add("@p1", type).Value = Value;

                    return cmd.ExecuteNonQuery();
                }
                catch (OleDbException ex) when (attempt < 5 && IsJetLockConflict(ex))
                {
                    // 50 → 100 → 200 → 400 ms between retries.
                    System.Threading.Thread.Sleep(50 * (int)System.Math.Round(System.Math.Pow(2, attempt - 1)));
                    continue;
                }
                finally
                {
                    if (cn != null) { cn.Release(); cn = null; }
                }
            }
            return 0;
        }

        /// <summary>A single statement to run inside an explicit transaction. <c>Sql</c> may use a
        /// single positional <c>?</c> parameter (<c>@p1</c> bound from <c>Value</c>/<c>Type</c>); leave
        /// <c>HasValue</c> false for a statement with no parameters.</summary>
        public sealed class DbStep
        {
            public readonly string Sql;
            public readonly bool HasValue;
            public readonly object Value;
            public readonly OleDbType Type;

            public DbStep(string sql) { Sql = sql; }
            public DbStep(string sql, object value, OleDbType type)
            {
                Sql = sql; HasValue = true; Value = value; Type = type;
            }
        }

        /// <summary>Run a set of parameter-free statements atomically: all commit or all roll back. Retries
        /// the whole group on a Jet lock conflict. Throws if any statement fails.</summary>
        public static void ExecuteUpdates(params string[] sqls)
        {
            List<DbStep> list = new List<DbStep>();
            foreach (string s in sqls) list.Add(new DbStep(s));
            ExecuteUpdates(list);
        }

        /// <summary>Run a set of steps atomically (each step using its own optional <c>?</c> parameter):
        /// all commit or all roll back. Retries the whole group on a Jet lock conflict; throws if any statement
        /// fails.</summary>
        public static void ExecuteUpdates(IList<DbStep> steps)
        {
            for (int attempt = 1; attempt <= 25; attempt++)
            {
                PooledConnection cn = null;
                OleDbTransaction tx = null;
                try
                {
                    cn = PooledConnection.MakeNew();
                    OleDbCommand cmd = cn.GetCommand();
                    // The transaction begins on this instance's own connection, so other callers'
                    // work does not run inside it.
                    tx = cmd.Connection.BeginTransaction();
                    cmd.Transaction = tx;

                    // An empty step list still begins and commits an empty transaction.
                    foreach (DbStep step in steps)
                    {
                        cmd.Parameters.Clear();
                        cmd.CommandText = step.Sql;
                        if (step.HasValue)
                            cmd.Parameters.Add("@p1", step.Type).Value = step.Value ?? System.DBNull.Value;
                        cmd.ExecuteNonQuery();
                    }
                    // Clearing here as well as in Release leaves the pooled command without
                    // parameters even if Release is skipped.
                    cmd.Parameters.Clear();

                    tx.Commit();
                    return;
                }
                catch (OleDbException ex) when (attempt < 25 && IsJetLockConflict(ex))
                {
                    // The rollback must come before the release, because Release detaches the
                    // transaction from the command.
                    Rollback(tx);
                    System.Threading.Thread.Sleep(200);
                    continue; // rolled back; safe to retry.
                }
                catch
                {
                    Rollback(tx);
                    throw;
                }
                finally
                {
                    if (cn != null) cn.Release();
                }
            }
        }

        /// <summary>Execute a single <c>INSERT</c> with optional positional parameters and return the new
        /// auto-number key via <c>SELECT @@IDENTITY</c> on the same connection. Retries on a Jet lock conflict.</summary>
        public static int ExecuteInsertReturningIdentity(string sql, Action<OleDbCommand> bind = null)
        {
            PooledConnection cn = null;
            for (int attempt = 1; attempt <= 25; attempt++)
            {
                try
                {
                    cn = PooledConnection.MakeNew();
                    OleDbCommand cmd = cn.GetCommand();
                    cmd.CommandText = sql;
                    if (bind != null) bind(cmd);
                    cmd.ExecuteNonQuery();
                    // Clearing here stops the bound INSERT parameters from being sent with SELECT
                    // @@IDENTITY.
                    cmd.Parameters.Clear();

                    // Read back on the same connection so the value is unambiguously this INSERT's.
                    cmd.CommandText = "SELECT @@IDENTITY";
                    object oId = cmd.ExecuteScalar();
                    // 0 stands for "no identity" here. On a table without an auto-number column it
                    // cannot be told apart from a real key.
                    if (oId == null || oId is System.DBNull) return 0;
                    return System.Convert.ToInt32(oId);
                }
                catch (OleDbException ex) when (attempt < 25 && IsJetLockConflict(ex))
                {
                    System.Threading.Thread.Sleep(200);
                    // A lock error thrown by ExecuteNonQuery means the INSERT was not applied, so
                    // running it again does not duplicate the row.
                    continue; // safe to retry the INSERT
                }
                finally
                {
                    if (cn != null) { cn.Release(); cn = null; }
                }
            }
            return 0;
        }

        private static void Rollback(OleDbTransaction tx)
        {
            if (tx == null) return;
            // Rollback errors are swallowed so that they do not hide the exception being handled.
            try { tx.Rollback(); } catch { }
        }

        /// <summary>
        /// Reading this before any connection exists forces the database open by checking out an
        /// instance and releasing it straight away.
        /// </summary>
        public static string ConnectionString
        {
            get
            {
                if (DBConn1 == null)
                {
                    PooledConnection p = PooledConnection.MakeNew();
                    p.Release();
                }
                return DBConn1.ConnectionString;
            }
        }
        
        public OleDbDataAdapter GetAdapter(string SQL)
        {
            // The adapter uses DBConn1 directly and takes no part in the Outstanding bookkeeping.
            return new OleDbDataAdapter(SQL, DBConn1);
        }

        /// <summary>
        /// Release is idempotent: a missing Outstanding key is ignored and a duplicate Pool entry
        /// is not added. Command state is reset so the next holder starts clean.
        /// </summary>
        public void Release()
        {
            mutex.WaitOne();
            try
            {
                try
                {
                    if (Outstanding.Contains(ID.ToString()))
                        Outstanding.Remove(ID.ToString());
                }
                catch (Exception)
                {
                    
                }
                
                try
                {
                    // A reader that is still open blocks further commands on this instance, so it
                    // is closed here. Close errors are ignored.
                    if (reader != null)
                    {
                        try
                        { reader.Close(); }
                        catch
                        { }
                        reader = null;
                    }
                 
                    
                    command.Parameters.Clear();
                    command.CommandText = "";
                    command.Transaction = null;
                    
                    //Iterate through and throw away if we already have one...
                    bool found = false;
                    foreach (PooledConnection existingP in Pool)
                    {
                        if (existingP == this)
                        { // we already have it, this shouln't happen
                            found = true;
                            break;
                        }
                    }
                    if (!found)
                        Pool.Add(this);
                }
                finally
                {
                }
            }
            finally
            {
                mutex.ReleaseMutex();
            }
        }
    }
}
