/*
 * Wraps one row of the Fields table as a Field, copying every column into a name-keyed collection,
 * and answers language, menu and visibility questions from those values and AppState flags. Static
 * loaders run a query through a pooled connection and build one Field per row, keyed by KeyValue;
 * the library ordering is kept in a shared static cache. Every write (SetColumn, Delete, Remove,
 * MakeNew) goes straight to the database and clears that cache, so the next GetAll rereads it and
 * hands out new Field objects. Each Field also lazily builds its own autocomplete drop-down from
 * song values.
 */
using Microsoft.VisualBasic;
using System.Collections.Generic;
using System.Data.OleDb;
using TenTec.Windows.iGridLib;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace AMPS4
{
    public class Field
    {
        /// <summary>
        /// Shared result of GetLibraryFields, keyed by KeyValue; set to null by every write so the
        /// next read reloads from the database.
        /// </summary>
        private static Collection Cache;
        /// <summary>
        /// Column values of this row keyed by column name; VB Collection keys compare
        /// case-insensitively.
        /// </summary>
        private Collection cols = new Collection();
        /// <summary>
        /// Reads only the reader's current row, so the caller must already have called Read on it.
        /// </summary>
        private Field(OleDbDataReader myReader)
        {
            int index;
            index = 0;
            int loopTo = myReader.FieldCount - 1;
            for (index = 0; index <= loopTo; index++)
                cols.Add(myReader.GetValue(index), myReader.GetName(index));
        }

        public DataSource DataSource
        {
            get
            {
                return (DataSource)Conversions.ToInteger(GetColumn("DataSource"));
            }
        }

        public string Name
        {
            get
            {
                // Fields in the display language use Name; otherwise AltLangName is preferred, and
                // a missing, null or empty alternative falls back to Name.
                if (Operators.ConditionalCompareObjectEqual(AppState.sDisplayLanguage, Conversions.ToString(GetColumn("Language")), false))
                    return Conversions.ToString(GetColumn("Name"));
                object altname;
                altname = GetColumn("AltLangName");
                if (altname is null || altname.GetType().Name.Equals("DBNull") || Conversions.ToString(altname).Length == 0)
                    return Conversions.ToString(GetColumn("Name"));
                else
                    return Conversions.ToString(altname);
            }
        }

        public bool HebrewOnly
        {
            get
            {
                if (Key == FieldKeyValue.TitleHEB || Key == FieldKeyValue.TypeHebrew)
                    return true;

                // Beyond the two Hebrew title keys, only HEB-language fields whose trimmed name
                // matches one specific Hebrew word, or contains one of the lowercase markers
                // below, count as Hebrew-only.
                if (!Operators.ConditionalCompareObjectEqual(GetColumn("Language"), "HEB", false))
                    return false;
                string fieldName = (Conversions.ToString(GetColumn("Name")) ?? "").Trim();
                string lower = fieldName.ToLowerInvariant();
                return fieldName == "יוצר" || lower.Contains("yotzer") || lower.Contains("choreographer (heb");
            }
        }

        public bool IncludeInMenu
        {
            get
            {
                // The Hebrew-only exclusion runs before the hybrid check, so hybrid databases
                // still drop those fields when they are not dance databases.
                if (!AppState.bDanceDatabase && HebrewOnly)
                    return false;
                if (AppState.HybridData)
                {
                    // Include all fields in hybrid data databases
                    return true;
                }

                if (Operators.ConditionalCompareObjectEqual(AppState.sDisplayLanguage, GetColumn("Language"), false))
                    return true;
                // return true if we're dealing with standard field
                if (((int)Key) > 0 & AppState.bComplexLanguage)
                    return true;
                return false;
            }
        }

        public static Collection GetLibraryFields(bool reload = false)
        {
            // Rebuilt when empty or when reload is true; otherwise the same Collection instance,
            // holding the same Field objects, is returned.
            if (Cache is null | reload)
                Cache = GetFields("select * from Fields order by LibraryZOrder");
            return Cache;
        }

        public static Collection GetPropertyFields(string language)
        {
            // Not cached: each call queries the database and builds new Field objects, in
            // PropertyZOrder and without fields whose PropertyHide is set.
            return GetFields("select * from Fields where not PropertyHide order by PropertyZOrder");
        }

        public static Collection GetAll(bool reload = false)
        {
            return GetLibraryFields(reload);
        }

        public static Field GetByKeyValue(string name)
        {
            var c = GetAll();
            if (c != null)
            {
                if (c.Contains(name))
                    return (Field)c[name];
            }
            return null;
        }

        public FieldKeyValue Key
        {
            get
            {
                return (FieldKeyValue)Conversions.ToInteger(cols["Key"]);
            }
        }

        public string KeyValue
        {
            get
            {
                // Custom fields (Key 0) are identified by "@" plus their trimmed name, built-in
                // ones by "#" plus the key number: Key 0 with Name " Tempo " gives "@Tempo", Key 7
                // gives "#7".
                if (Conversions.ToInteger(cols["Key"]) == 0)
                {
                    return "@" + cols["Name"].ToString().Trim();
                }
                else
                {
                    return "#" + cols["Key"].ToString();
                }
            }
        }

        public void Delete()
        {
            // Remove all values of this field
            PooledConnection.ExecuteUpdate("delete from FieldData where FieldID=" + Convert.ToString(cols["ID"]));
            // Now the definition
            PooledConnection.ExecuteUpdate("delete from Fields where ID=" + Convert.ToString(cols["ID"]));
            // Dropping the cache makes the next GetAll reload without this field; this instance
            // keeps its old column values.
            Cache = null;
        }

        private static Field GetField(string sql)
        {
            var conn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = conn.GetReader(sql);
                if ((bool)myReader.HasRows)
                {
                    // Returns after the first row, so only one Field is built even if the query
                    // matches several; the finally block still releases the connection.
                    while (myReader.Read())
                        return new Field(myReader);
                }

                return null;
            }
            finally
            {
                if (conn is not null)
                    conn.Release();
            }
        }

        private static Collection GetFields(string sql)
        {
            Collection c = new();
            var conn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = conn.GetReader(sql);
                // create a list of field names for each row returned
                if ((bool)myReader.HasRows)
                {
                    while (myReader.Read())
                    {
                        Field f = new Field(myReader);
                        // Rows whose KeyValue is already present are skipped, so the first row in
                        // the query order wins; since keys ignore case, "@Tempo" and "@tempo"
                        // collide too.
                        if (!c.Contains(f.KeyValue))
                        {
                            c.Add(f, f.KeyValue); // key value keeps track of builtin or custom fields
                        }
                    }
                }

                return c;
            }
            finally
            {
                if (conn is not null)
                    conn.Release();
            }
        }

        public object GetColumn(string name)
        {
            if (cols.Contains(name))
            {
                // Database nulls come back as an empty string and absent columns as null, so
                // callers can tell the two apart.
                if (cols[name].GetType().Name.Equals("DBNull"))
                    return "";
                return cols[name];
            }
            else
                return null;
        }

        public void SetColumn(string name, string Value)
        {
            SetColumn(name, Value, OleDbType.VarWChar);
        }

        public void SetColumn(string name, bool Value)
        {
            SetColumn(name, Value, OleDbType.Boolean);
        }

        public void SetColumn(string name, int Value)
        {
            SetColumn(name, Value, OleDbType.Integer);
        }

        /// <summary>
        /// Writes the value as a parameter, clears the shared cache, then replaces the in-memory
        /// value so this instance shows the change without a reload.
        /// </summary>
        private void SetColumn(string name, object Value, OleDbType type)
        {
            PooledConnection.ExecuteUpdate("update Fields set [" + name + "]=? where ID=" + Convert.ToString(cols["ID"]), Value, type);
            Cache = null;
            if (cols.Contains(name))
                cols.Remove(name);
            cols.Add(Value, name);
        }

        public void Remove()
        {
            // Custom fields (Key 0) lose only their Fields row here; built-in fields are kept and
            // their LibraryHide and PropertyHide flags are set to false.
            if (Conversions.ToInteger(GetColumn("Key")) == 0)
            {
                PooledConnection.ExecuteUpdate("delete from Fields where ID=" + Convert.ToString(cols["ID"]));
                Cache = null;
            }
            else
            {
                SetColumn("LibraryHide", false);
                SetColumn("PropertyHide", false);
            }
        }

        public bool LibraryVisible(string Language)
        {
            bool ret = true; // assume field is visible

            if (!AppState.bDanceDatabase && HebrewOnly)
                return false;
            else if (GetColumn("LibraryHide").Equals(true))
                ret = false;

            // Applies even after the LibraryHide check: outside hybrid data, custom fields (Key
            // below 1) show only in their own language.
            if (!AppState.HybridData && (int)Key < 1 & !GetColumn("Language").Equals(Language)) // non primary field
                ret = false;
            return ret;
        }
        public bool FieldVisible(string Language)
        {
            // Outside dance databases Title is always shown and Hebrew-only fields are always
            // hidden, before any language rule.
            if (!AppState.bDanceDatabase)
            {
                if (Key == FieldKeyValue.Title)
                    return true;
                if (HebrewOnly)
                    return false;
            }

            // | binds tighter than &&, so this reads Key == Title && (Language == "ENG" |
            // HybridData): Title in HEB outside hybrid data falls through to the checks below.
            if (Key == FieldKeyValue.Title && Language == "ENG" | AppState.HybridData == true)
                // Title Visible only in the same language we're using
                // Always displayed if we're using a hybrid database
                return true;
            else if (Key == FieldKeyValue.TitleHEB && Language == "HEB" | AppState.HybridData == true)
                // TitleHEB visible in Hebrew
                return true;
            else if (Key == FieldKeyValue.TitleHEB && Language == "ENG")
                // TitleHEB hidden in English
                return false;
            else if (GetColumn("PropertyHide").Equals(true) | Conversions.ToInteger(GetColumn("AlwaysHidden")) == 2 | Conversions.ToInteger(GetColumn("AlwaysHidden")) == 1)
                // Field should not be displayed in the form
                return false;

            // Userfield in secondary language 
            if (!AppState.HybridData && Key == FieldKeyValue.UserField & !GetColumn("Language").Equals(Language))
                return false;
            return true;
        }

        public static Field MakeNew(string name, string language)
        {
            // Quotes in name and language are doubled for the SQL literals; the returned identity
            // is used to reload the row as a Field.
            int id = PooledConnection.ExecuteInsertReturningIdentity("insert into Fields (name, [language] ) values ('" + name.Replace("'", "''") + "','" + language.Replace("'", "''") + "')");
            Cache = null;
            // The new field goes after every existing one in both orders: with a current maximum
            // LibraryZOrder of 12, both LibraryZOrder and PropertyZOrder become 13.
            int lastOrder = PooledConnection.ExecuteInteger("select max(LibraryZOrder) from Fields");
            Field f = GetField("select * from Fields where ID=" + id.ToString());
            f.SetColumn("LibraryZOrder", lastOrder + 1);
            f.SetColumn("PropertyZOrder", lastOrder + 1);
            return f;
        }

        // AutoComplete Field List

        private iGDropDownList mAutoCompleteList;
        /// <summary>
        /// Callback for ForEachSongList: yields this field's value for a song as text, or null for
        /// a null song or a null, DBNull or empty value.
        /// </summary>
        private string AutoCompleteValue(Song s)
        {
            if (s == null) return null;
            object value = s.GetField(KeyValue);
            if (value is not null && !value.GetType().Name.Equals("DBNull") && value.ToString().Length > 0)
                return value.ToString();
            return null;
        }

        public SortedList<string, int> AutoCompleteValues()
        {
            return LibraryHooks.ForEachSongList(AutoCompleteValue);
        }

        public iGDropDownList AutoCompleteList
        {
            get
            {
                // Fields without AutoComplete set get no list.
                if (!Conversions.ToBoolean(GetColumn("AutoComplete")))
                    return null;
                // Built once per Field instance from the song values; since a cache reload creates
                // new Field objects, those start with no list.
                if (mAutoCompleteList is null)
                {
                    var items = LibraryHooks.ForEachSongList(AutoCompleteValue);
                    mAutoCompleteList = new iGDropDownList();
                    // SortedList enumerates by key, so items are added in sorted order.
                    foreach (var kvp in items)
                    {
                        mAutoCompleteList.Items.Add(kvp.Key);
                    }
                }
                return mAutoCompleteList;
            }
        }

        public void ClearAutoCompleteList()
        {
            // The next AutoCompleteList access rebuilds the list from the songs.
            mAutoCompleteList = null;

        }

        public void AutoCompleteAdd(string val)
        {
            // Does nothing for null or empty input, or before the list has been built.
            if (val is not null && val.Length > 0 && mAutoCompleteList is not null)
            {
                foreach (iGDropDownListItem item in mAutoCompleteList.Items)
                {
                    // Binary compare, so a value differing only in case is added as a new item.
                    if (Operators.ConditionalCompareObjectEqual(item.Value, val, false))
                        return;
                }
                mAutoCompleteList.Items.Add(val);
            }
        }
    }
}
