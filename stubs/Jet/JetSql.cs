// Part of the Jet stand-in (stubs/Jet): turns the Access SQL the suite sends into SQLite's, and
// converts values between Jet's types and what SQLite stores.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        /// <summary>How dates are stored: text that sorts and compares in time order.</summary>
        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss";
        private const RegexOptions IC = RegexOptions.IgnoreCase;
        private static readonly Regex StoredDate = new Regex(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$");

        /// <summary>Runs a Mono.Data.Sqlite call, reporting its errors as Jet's OleDbException.</summary>
        internal static T Run<T>(Func<T> call)
        {
            try { return call(); }
            catch (SqliteException ex) { throw new OleDbException(ex.Message, (int)ex.ErrorCode, ex); }
        }

        /// <summary>Access SQL to SQLite: TOP n, DELETE * FROM, #date#, Now(), @@IDENTITY, "?" and
        /// "@name" markers (both bound by position), COUNTER columns and their reseed by ALTER COLUMN,
        /// Jet's case-blind text columns, CREATE INDEX ... WITH PRIMARY.</summary>
        internal static string Translate(string sql)
        {
            Match m = Regex.Match(sql, @"^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ALTER\s+COLUMN\s+\[?\w+\]?\s+(COUNTER|AUTOINCREMENT)\s*\(\s*(\d+)", IC);
            if (m.Success)
                return "UPDATE sqlite_sequence SET seq = " + (long.Parse(m.Groups[3].Value) - 1) + " WHERE name = '" + m.Groups[1].Value + "' COLLATE NOCASE";
            sql = Regex.Replace(sql, @"^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", IC);
            string limit = "";
            m = Regex.Match(sql, @"^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s+(\d+)\s+", IC);
            if (m.Success)
            {
                sql = m.Groups[1].Value + sql.Substring(m.Length);
                limit = " LIMIT " + m.Groups[2].Value;
            }
            if (Regex.IsMatch(sql, @"^\s*(CREATE|ALTER)\s", IC))
            {
                sql = Regex.Replace(sql, @"\b(COUNTER|AUTOINCREMENT)(\s*\(\s*\d+\s*,\s*\d+\s*\))?", "INTEGER PRIMARY KEY AUTOINCREMENT", IC);
                sql = Regex.Replace(sql, @"(?<!\[)\b(TEXT|LONGTEXT|MEMO|VARCHAR|CHAR)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", IC);
                sql = Regex.Replace(sql, @"\s+WITH\s+(PRIMARY|DISALLOW\s+NULL|IGNORE\s+NULL)\b", "", IC);
            }
            var sb = new StringBuilder(sql.Length + 16);
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                int end;
                if (c == '\'' || c == '[')
                {
                    end = c == '[' ? sql.IndexOf(']', i + 1) : EndOfString(sql, i);
                    if (end < 0) end = sql.Length - 1;
                    sb.Append(sql, i, end - i + 1);
                    i = end;
                }
                else if (c == '#' && (end = sql.IndexOf('#', i + 1)) > 0 && TryDate(sql.Substring(i + 1, end - i - 1), out DateTime d))
                {
                    sb.Append('\'').Append(d.ToString(DateFormat, CultureInfo.InvariantCulture)).Append('\'');
                    i = end;
                }
                else if (c == '@' || char.IsLetter(c) || c == '_')
                {
                    end = i + 1;
                    while (end < sql.Length && (char.IsLetterOrDigit(sql[end]) || sql[end] == '_' || sql[end] == '@')) end++;
                    string word = sql.Substring(i, end - i);
                    if (word.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase)) sb.Append("last_insert_rowid()");
                    else if (c == '@') sb.Append('?');
                    else if (word.Equals("NOW", StringComparison.OrdinalIgnoreCase) && (m = Regex.Match(sql.Substring(end), @"^\s*\(\s*\)")).Success)
                    {
                        sb.Append("datetime('now','localtime')");
                        end += m.Length;
                    }
                    else sb.Append(word);
                    i = end - 1;
                }
                else sb.Append(c);
            }
            return sb.Append(limit).ToString();
        }

        private static int EndOfString(string sql, int start)
        {
            for (int i = start + 1; i < sql.Length; i++)
                if (sql[i] == '\'')
                {
                    if (i + 1 < sql.Length && sql[i + 1] == '\'') i++;
                    else return i;
                }
            return -1;
        }

        private static bool TryDate(string text, out DateTime d)
        {
            return DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
        }

        /// <summary>A parameter's value as SQLite stores it, converted to the parameter's OleDbType
        /// as Jet converts it (an unset type follows the value).</summary>
        internal static object ToSqlite(OleDbParameter p)
        {
            object v = p.Value;
            if (v == null || v is DBNull) return DBNull.Value;
            OleDbType t = p.TypeSet ? p.OleDbType
                : v is DateTime ? OleDbType.Date : v is bool ? OleDbType.Boolean : v is decimal ? OleDbType.Double : OleDbType.Variant;
            CultureInfo inv = CultureInfo.InvariantCulture;
            switch (t)
            {
                case OleDbType.Variant: return v;
                case OleDbType.Boolean: return ToBool(v) ? 1L : 0L;
                case OleDbType.Date: case OleDbType.DBDate: case OleDbType.DBTimeStamp: case OleDbType.DBTime: case OleDbType.Filetime:
                    return Convert.ToDateTime(v, inv).ToString(DateFormat, inv);
                case OleDbType.TinyInt: case OleDbType.SmallInt: case OleDbType.Integer: case OleDbType.BigInt:
                case OleDbType.UnsignedTinyInt: case OleDbType.UnsignedSmallInt: case OleDbType.UnsignedInt: case OleDbType.UnsignedBigInt:
                    return Convert.ToInt64(v, inv);
                case OleDbType.Single: case OleDbType.Double: case OleDbType.Decimal: case OleDbType.Currency: case OleDbType.Numeric: case OleDbType.VarNumeric:
                    return Convert.ToDouble(v, inv);
                case OleDbType.Binary: case OleDbType.VarBinary: case OleDbType.LongVarBinary:
                    return v;
                default:
                    return Convert.ToString(v, inv);
            }
        }

        private static bool ToBool(object v)
        {
            string s = v as string;
            if (s == null) return Convert.ToBoolean(v);
            bool b;
            if (bool.TryParse(s.Trim(), out b)) return b;
            return Convert.ToDouble(s, CultureInfo.InvariantCulture) != 0;
        }

        /// <summary>A stored value in the .NET type Jet gives the declared column type. A computed
        /// column has none: whole numbers come back as Int32 where they fit (COUNT, MAX of a Long)
        /// and stored dates as DateTime (MAX of a Date).</summary>
        internal static object FromSqlite(object v, string declaredType)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            Type t = JetType(declaredType);
            if (t == null)
            {
                if (v is long && (long)v >= int.MinValue && (long)v <= int.MaxValue) return (int)(long)v;
                string s = v as string;
                if (s != null && StoredDate.IsMatch(s)) return DateTime.ParseExact(s, DateFormat, CultureInfo.InvariantCulture);
                return v;
            }
            if (t == v.GetType() || v is byte[]) return v;
            if (t == typeof(bool)) return ToBool(v);
            if (t == typeof(DateTime)) return Convert.ToDateTime(v, CultureInfo.InvariantCulture);
            try { return Convert.ChangeType(v, t, CultureInfo.InvariantCulture); }
            catch (FormatException) { return v; }
        }

        /// <summary>The .NET type of a declared column type, by Jet's names and SQLite's
        /// (Jet's INTEGER and LONG are 32-bit, SHORT and SMALLINT 16-bit); null when undeclared.</summary>
        internal static Type JetType(string declaredType)
        {
            string d = (declaredType ?? "").ToUpperInvariant();
            if (d.Length == 0) return null;
            if (Has(d, "CHAR", "TEXT", "MEMO", "NOTE", "STRING", "CLOB")) return typeof(string);
            if (Has(d, "BLOB", "BINARY", "IMAGE", "OLEOBJECT")) return typeof(byte[]);
            if (Has(d, "BIT", "YESNO", "BOOL", "LOGICAL")) return typeof(bool);
            if (Has(d, "DATE", "TIME")) return typeof(DateTime);
            if (Has(d, "BIGINT")) return typeof(long);
            if (Has(d, "SMALLINT", "SHORT")) return typeof(short);
            if (Has(d, "TINYINT", "BYTE")) return typeof(byte);
            if (Has(d, "INT", "LONG", "COUNTER", "AUTOINCREMENT")) return typeof(int);
            if (Has(d, "SINGLE")) return typeof(float);
            if (Has(d, "DOUBLE", "FLOAT", "REAL")) return typeof(double);
            if (Has(d, "CURRENCY", "MONEY", "DECIMAL", "NUMERIC")) return typeof(decimal);
            return null;
        }

        private static bool Has(string d, params string[] names)
        {
            foreach (string n in names) if (d.Contains(n)) return true;
            return false;
        }
    }
}
