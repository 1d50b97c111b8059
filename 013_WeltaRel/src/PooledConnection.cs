using System;
using System.Data;
using System.Data.OleDb;
using Microsoft.VisualBasic;
using static WeltaRel.modCommon;


namespace WeltaRel
{
    /// <summary>
    /// A class to pool and reuse database connections
    /// Uses a pool of unused connections, if available,
    /// otherwise, creates a new one.
    /// </summary>
    /// <remarks></remarks>
    public class PooledConnection
    {
        // Collections for holding all outstanding (in use) connections and
        // available (in the pool) objects

        private static Collection Pool = new Collection();

        /// <summary>
        /// Keyed by the ID string, so Release can remove the object by key.
        /// </summary>
        private static Collection Outstanding = new Collection();

        // This class method returns a connection.  If an unused connection
        // is available, it removes it from the pool and assigns it.  If no
        // pool is available, a new one is created.

        private static int nextID = 1;


        /// <summary>
        /// Every PooledConnection shares this one connection; each instance owns only its own
        /// command.
        /// </summary>
        private static OleDbConnection DBConn1 = null;

        private void OpenDatabase()
        {
            if (DBConn1 is not null)
            {
                // A Broken connection is closed before Open is called on it again.
                if (((int)DBConn1.State == (int)ConnectionState.Closed) || (DBConn1.State == ConnectionState.Broken))
                {
                    if ((DBConn1.State == ConnectionState.Broken))
                        DBConn1.Close();
                    DBConn1.Open();
                    return;
                }
            }
            if ((DBConn1 is null))
            {
                // e.g. folder "C:\Data" and sMyDatabase "Media" give "C:\Data\Media.mdb".
                string st = modCommon.LibraryDataFolder() + "\\" + modCommon.sMyDatabase + ".mdb";
                var conn = new OleDbConnection();
                 conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + st + ";persist security info=False";

                // If Open fails, the connection is disposed and DBConn1 stays null, so the next
                // call tries again.
                try
                {
                    conn.Open();
                }
                catch
                {
                    conn.Dispose();
                    throw;
                }
                DBConn1 = conn;
            }
        }

        /// <summary>
        /// ID is assigned only after the open succeeds, so a failed open does not use up an ID.
        /// </summary>
        private PooledConnection()
        {
            OpenDatabase();
            command = DBConn1.CreateCommand();
            ID = nextID;
            nextID = nextID + 1;
        }

        private IDbCommand command;
        private OleDbDataReader reader;

        private int ID;

        private System.Diagnostics.StackTrace st;

        /// <summary>
        /// MakeNew, Release and ReleaseAll hold this while they read and change Pool and Outstanding.
        /// </summary>
        private static System.Threading.Mutex mutex = new System.Threading.Mutex();

        public static PooledConnection MakeNew()
        {
            mutex.WaitOne();
            try
            {
                // Get a connection from the pool, or create a new one.
                PooledConnection theConnection;
                // Remove a connection from the pool, if available
                if (Pool.Count > 0)
                {
                    // Microsoft.VisualBasic.Collection is 1-based, so index 1 is the oldest pooled
                    // object.
                    theConnection = (PooledConnection)Pool[1];
                    Pool.Remove(1);
                    // Make sure it's open
                    theConnection.OpenDatabase();
                }
                else
                {
                    //  Otherwise, create a new one
                    theConnection = new PooledConnection();
                }

                // Records where this object was taken from the pool while it is outstanding.
                theConnection.st = new System.Diagnostics.StackTrace();

                // IDs only ever grow, so the key is unique. Release must run once per MakeNew; a
                // second Release throws because the key is already gone.
                Outstanding.Add(theConnection, theConnection.ID.ToString());

                // Return a reference to the connection removed from the pool
                return theConnection;
            }
            finally
            {
                mutex.ReleaseMutex();
            }

        } // end MakeNew()

        /// <summary>
        /// Releases all connections in the pool, and any outstanding connections
        /// Should be used to release the database at the end of the application
        /// </summary>
        /// <remarks></remarks>
        public static void ReleaseAll()
        {
            // Exceptions are swallowed, so cleanup stops at the first error.
            mutex.WaitOne();
            try
            {
                // Remove all of the connections from the connection pool.
                while (Outstanding.Count > 0)
                    ((PooledConnection)Outstanding[1]).Release();

                // The released objects just added by the loop are discarded too, so the next
                // MakeNew builds a new object and command.
                Pool.Clear();

                if ((DBConn1 is not null))
                {
                    if (((int)DBConn1.State != (int)ConnectionState.Closed))
                        DBConn1.Close();
                }
                // Null makes the next OpenDatabase create a fresh connection.
                DBConn1 = null;
            }
            catch (Exception ex)
            {
            }
            finally
            {
                mutex.ReleaseMutex();
            }

        } // end ReleaseAll()

        /// <summary>
        /// Returns a DbCommand for working with this connection
        /// </summary>
        /// <returns>DbCommand</returns>
        /// <remarks></remarks>
        public IDbCommand GetCommand()
        {
            // The same command serves every use of this object; its text and parameters are reset
            // only by Release.
            return command;
        }

        /// <summary>
        /// Returns a DataReader from a Select statement, using the supplied SQL to run the query.
        /// </summary>
        /// <param name="Sql"></param>
        /// <returns>OleDBDataReader</returns>
        /// <remarks></remarks>
        public OleDbDataReader GetReader(string Sql)
        {
            command.CommandText = Sql;
            // Only the latest reader is kept, for Release to close.
            reader = (OleDbDataReader)command.ExecuteReader();
            return reader;
        }
        public OleDbDataReader GetReader(string Sql, object Value, OleDbType type)
        {
            command.CommandText = Sql;
            // OLE DB binds parameters by position, so "@p1" is only a label for the single
            // placeholder in Sql.
            var p1 = command.AddParameter("@p1", type);
            p1.Value = Value;
            // Create a OleDBDataReader object using supplied SQL string and return it
            reader = (OleDbDataReader)command.ExecuteReader();
            return reader;
        }

        public static int ExecuteUpdate(string sql)
        {
           int fnresult = 0;
           // Create a new OleDbCommand and OleDbConnection.
           // Execute the query using the Command object's ExecuteNonquery function.
           PooledConnection tmpConn = null;

           try
           {
              tmpConn = MakeNew();
              IDbCommand cmd = tmpConn.GetCommand();
              cmd.CommandText = sql;
              fnresult = Convert.ToInt32(cmd.ExecuteNonQuery());
           }
           finally
           {
              // MakeNew may throw before tmpConn is set; there is then nothing to release.
              tmpConn?.Release();
           }

           return fnresult;

        }

        public static int ExecuteInteger(string sql)
        {
            object result;
            result = ExecuteScaler(sql);
            // Both no row and a NULL value come back as null and give 0.
            if (result is null)
            {
                return 0;
            }
            else
            {
                return Convert.ToInt32(result);
            }
        }

        public static object ExecuteScaler(string sql)
        {
           object fnresult = default;
           PooledConnection tmpConn = null;

           try
           {
              tmpConn = MakeNew();
              IDbCommand cmdScalar = tmpConn.GetCommand();
              cmdScalar.CommandText = sql;
              object result = cmdScalar.ExecuteScalar();
              // DBNull is matched by type name and turned into null.
              if (result is null || result.GetType().Name.Equals("DBNull"))
              {
                 fnresult = null;
              }
              else
              {
                 fnresult = result;
              }
           }
           finally
           {
              tmpConn?.Release();
           }

           return fnresult;
        }
        public static int ExecuteInteger(string sql, object Value, OleDbType type)
        {
            object result;
            result = ExecuteScaler(sql, Value, type);
            if (result is null)
            {
                return 0;
            }
            else
            {
                return Convert.ToInt32(result);
            }
        }

        public static object ExecuteScaler(string sql, object Value, OleDbType type)
        {
           object fnresult = default;
           PooledConnection tmpConn = null;

           try
           {
              tmpConn = MakeNew();
              IDbCommand cmdScalar = tmpConn.GetCommand();
              cmdScalar.CommandText = sql;
              var p1 = cmdScalar.AddParameter("@p1", type);
              p1.Value = Value;
              object result = cmdScalar.ExecuteScalar();
              if (result is null || result.GetType().Name.Equals("DBNull"))
              {
                 fnresult = null;
              }
              else
              {
                 fnresult = result;
              }
           }
           finally
           {
              tmpConn?.Release();
           }

           return fnresult;
        }

        public static int ExecuteUpdate(string sql, object Value, OleDbType type)
        {
           int fnresult = 0;
           PooledConnection tmpConn = null;

           try
           {
              tmpConn = MakeNew();
              IDbCommand cmd = tmpConn.GetCommand();
              cmd.CommandText = sql;
              var p1 = cmd.AddParameter("@p1", type);
              p1.Value = Value;
              fnresult = Convert.ToInt32(cmd.ExecuteNonQuery());
           }
           finally
           {
              tmpConn?.Release();
           }

           return fnresult;
        }

        /// <summary>
        /// Returns a DataAdapter from a Select statement, using the supplied SQL string for the query
        /// </summary>
        /// <param name="SQL"></param>
        /// <returns>OleDBDataAdapter</returns>
        /// <remarks></remarks>
        public OleDbDataAdapter GetAdapter(string SQL)
        {
            // The adapter uses the shared connection directly, not this object's command.
            return (new OleDbDataAdapter(SQL, DBConn1));
        }

        /// <summary>
        /// Releases a connection, returning it to the pool. The connection object
        /// is reused to avoid the object creation/destruction overhead.  You MUST
        /// call this method after you are finished with each connection!
        /// </summary>
        /// <remarks></remarks>
        public void Release()
        {
            mutex.WaitOne();
            try
            {
            //remove the object from the outstanding collection
            Outstanding.Remove(ID.ToString());

            // Put connection back in pool, but don't close it.
            if ((reader is not null))
            {
                // The reader is closed before the command is reused, since an open reader on the
                // shared connection blocks other commands.
                reader.Close();
                reader = null;
            }

            // Without clearing, the next caller's AddParameter would add a second parameter.
            command.Parameters.Clear();
            command.CommandText = "";
            // Added at the end while MakeNew takes from the front, so pooled objects are reused
            // oldest first.
            Pool.Add(this);             //object to release
            }
            finally
            {
                mutex.ReleaseMutex();
            }
        }
   } // end PooledConnection class

} // end namespace
