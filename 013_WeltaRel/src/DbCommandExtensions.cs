/*
 * Adds a typed parameter to a command. Only OLE DB commands are supported; any other command type,
 * or null, raises NotSupportedException.
 */
using System;
using System.Data;
using System.Data.OleDb;

namespace WeltaRel
{
    static class DbCommandExtensions
    {
        public static IDbDataParameter AddParameter(this IDbCommand cmd, string name, object dbType)
        {
            var oleCmd = cmd as OleDbCommand;
            if (oleCmd != null)
            {
                // dbType goes through Convert.ToInt32 before the cast, so callers may pass either
                // an OleDbType value or its plain integer.
                return oleCmd.Parameters.Add(name, (OleDbType)Convert.ToInt32(dbType));
            }
            throw new NotSupportedException("Unsupported database command type: " + (cmd == null ? "null" : cmd.GetType().FullName));
        }
    }
}
