/*
 * Keeps one process-wide map from machine IDs to user-chosen names, read from and written to a
 * single JSON file of flat string pairs. Load fills the map once, or again when forced. SetAlias
 * changes an entry and then writes the whole map back through Save. GetAlias and GetDisplayName
 * read only the in-memory map, so they see stored names only after Load has run. A failed read
 * blocks every later Save until a Load succeeds, so the stored file is not overwritten by the
 * empty map.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace AMPS4
{
    /// <summary>
    /// Persists machine_id → display-name mappings to:
    ///   C:\AMPS\live\session\machine_names.json
    /// All access to the map goes through a single lock.
    /// </summary>
    public class LiveMachineAliases
    {
        private const string FilePath = "C:\\AMPS\\live\\session\\machine_names.json";

        /// <summary>
        /// Static, so one lock serialises every thread; Load and Save also hold it across their
        /// file reads and writes.
        /// </summary>
        private static readonly object _lock = new object();

        /// <summary>
        /// Uses the default case-sensitive string comparer, so IDs that differ only in case are
        /// separate entries.
        /// </summary>
        private static Dictionary<string, string> _aliases =
            new Dictionary<string, string>();

        /// <summary>
        /// Set only after a read that did not throw (a missing file counts), so repeated Load calls
        /// return without touching the disk.
        /// </summary>
        private static bool _loaded = false;

        /// <summary>
        /// Stays true from a failed read until a later Load succeeds; while it is set, Save returns
        /// without writing.
        /// </summary>
        private static bool _loadFailed = false;

        // ─────────────────────────────────────────────────────────────────────
        // 1. Load
        // ─────────────────────────────────────────────────────────────────────
        public static void Load(bool force = false)
        {
            lock (_lock)
            {
                // With force, the file is read again and its contents replace the in-memory map.
                if (_loaded && !force) return;

                // Cleared before reading, so a read that throws leaves the map empty rather than
                // holding stale entries.
                _aliases.Clear();
                try
                {
                    if (File.Exists(FilePath))
                    {
                        string json = File.ReadAllText(FilePath, Encoding.UTF8);
                        ParseJson(json);
                    }
                    _loadFailed = false;
                }
                catch { _loadFailed = true; /* silently skipped */ }
                // When reading fails the map is not marked loaded and saving is held back, so the
                // stored file is kept and the next Load tries again.
                _loaded = !_loadFailed;
            }
        }

        // ─────────────────────────────────────────────────────────────────────
        // 2. Save
        // ─────────────────────────────────────────────────────────────────────
        public static void Save()
        {
            lock (_lock)
            {
                if (_loadFailed) return;
                try
                {
                    // The folder ends at the last "\": Mono's Path.GetDirectoryName does not split a "\" path.
                    string dir = FilePath.Substring(0, FilePath.LastIndexOf('\\'));
                    if (!Directory.Exists(dir))
                        Directory.CreateDirectory(dir);

                    string json = BuildJson();
                    FileHelpers.SafeWriteFile(FilePath, stream =>
                    {
                        // UTF8Encoding(false) writes the file without a byte-order mark.
                        using (var writer = new StreamWriter(stream, new UTF8Encoding(false)))
                        {
                            writer.Write(json);
                        }
                    }, false);
                }
                catch { /* silently skipped */ }
            }
        }

        // ─────────────────────────────────────────────────────────────────────
        // 3. GetAlias
        // ─────────────────────────────────────────────────────────────────────
        public static string GetAlias(string machineId)
        {
            if (string.IsNullOrEmpty(machineId)) return "";
            lock (_lock)
            {
                string name;
                if (_aliases.TryGetValue(machineId, out name))
                    return name;
            }
            return "";
        }

        // ─────────────────────────────────────────────────────────────────────
        // 4. SetAlias
        // ─────────────────────────────────────────────────────────────────────
        public static void SetAlias(string machineId, string aliasName)
        {
            if (string.IsNullOrEmpty(machineId)) return;
            lock (_lock)
            {
                if (string.IsNullOrEmpty(aliasName))
                    _aliases.Remove(machineId);
                else
                    _aliases[machineId] = aliasName;
            }
            // Save runs after this lock is released and takes the lock again. It writes the whole
            // in-memory map, so a call made before any Load replaces the file with only the
            // entries set since start.
            Save();
        }

        // ─────────────────────────────────────────────────────────────────────
        // 5. GetDisplayName
        // ─────────────────────────────────────────────────────────────────────
        public static string GetDisplayName(string machineId)
        {
            if (string.IsNullOrEmpty(machineId)) return "";
            string alias = GetAlias(machineId);
            if (!string.IsNullOrEmpty(alias)) return alias;
            // IDs longer than 8 characters are cut, for example "0123456789ab" becomes
            // "01234567..."; an 8-character ID is returned unchanged.
            if (machineId.Length > 8)
                return machineId.Substring(0, 8) + "...";
            return machineId;
        }

        // ─────────────────────────────────────────────────────────────────────
        // Internal helpers
        // ─────────────────────────────────────────────────────────────────────
        private static void ParseJson(string json)
        {
            // Parse flat  "key": "value"  pairs with a regex
            const string pattern = "\"((?:\\\\.|[^\"\\\\])*)\"\\s*:\\s*\"((?:\\\\.|[^\"\\\\])*)\"";
            // Each match is a quoted string, a colon, then another quoted string; a backslash and
            // the character after it are taken together, so an escaped quote does not end the
            // string. Values that are not strings are ignored, and a later duplicate key
            // overwrites an earlier one.
            foreach (Match m in Regex.Matches(json, pattern))
            {
                string key   = UnescapeJson(m.Groups[1].Value);
                string value = UnescapeJson(m.Groups[2].Value);
                if (!string.IsNullOrEmpty(key))
                    _aliases[key] = value;
            }
        }

        private static string UnescapeJson(string s)
        {
            // Undoes only the quote and backslash escapes that EscapeJson writes; any other
            // sequence, such as \n, stays as its two characters.
            return s.Replace("\\\"", "\"").Replace("\\\\", "\\");
        }

        private static string EscapeJson(string s)
        {
            // Backslashes are doubled first, so the backslash put in front of each quote is not
            // doubled again.
            return s.Replace("\\", "\\\\").Replace("\"", "\\\"");
        }

        private static string BuildJson()
        {
            var sb = new StringBuilder();
            sb.AppendLine("{");
            int i = 0;
            foreach (var kv in _aliases)
            {
                i++;
                sb.Append("  \"");
                sb.Append(EscapeJson(kv.Key));
                sb.Append("\": \"");
                sb.Append(EscapeJson(kv.Value));
                sb.Append("\"");
                // With two entries, i is 1 and then 2, so only the first line gets a trailing
                // comma. An empty map yields just the two brace lines.
                if (i < _aliases.Count)
                    sb.Append(",");
                sb.AppendLine();
            }
            sb.AppendLine("}");
            return sb.ToString();
        }
    }
}
