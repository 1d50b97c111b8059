using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;

namespace AMPS4
{
    /// <summary>
    /// Append-only file store for Live.frm history.
    /// Files live under C:\AMPS\live\session\{sessionId}\{date}.jsonl.
    /// Missing / corrupt files are silently skipped — must never crash the Live window.
    /// Retention: last 6 calendar days.
    /// </summary>
    public class LiveHistoryStore
    {
        /// <summary>
        /// Every session folder and the shared machine_names.json file sit under this one root.
        /// </summary>
        private const string BasePath = "C:\\AMPS\\live\\session";
        private string _sessionPath = "";
        /// <summary>
        /// A file is kept while its date is no more than 6 days before today, so a file from today
        /// and the six days before it load, which is seven files in all.
        /// </summary>
        private const int RetentionDays = 6;

        private int _sessionId;

        private readonly object _writeLock = new object();

        public LiveHistoryStore() { }

        // ─────────────────────────────────────────────────────────────────────
        // Setup
        // ─────────────────────────────────────────────────────────────────────

        /// <summary>Create the base directory if it doesn't exist. Call on Live open.</summary>
        public void EnsureBasePath()
        {
            try {
                if (!Directory.Exists(BasePath))
                    Directory.CreateDirectory(BasePath);
            } catch { }
        }

        /// <summary>Switch the store to a new session ID. Call when the user picks a workspace.</summary>
        public void SetSession(int sessionId)
        {
            _sessionId = sessionId;
            // A zero or negative ID clears the path, and every read and write method then returns
            // early.
            if (sessionId > 0)
            {
                _sessionPath = Path.Combine(BasePath, sessionId.ToString());
                try {
                    if (!Directory.Exists(_sessionPath))
                        Directory.CreateDirectory(_sessionPath);
                } catch { }
            }
            else
            {
                _sessionPath = "";
            }
        }

        /// <summary>The current session ID (for diagnostic logging).</summary>
        public int SessionId { get { return _sessionId; } }

        // ─────────────────────────────────────────────────────────────────────
        // CRUD
        // ─────────────────────────────────────────────────────────────────────

        /// <summary>
        /// Append one event to today's file for the active workspace.
        /// Fire-and-forget: swallows IO errors.
        /// </summary>
        public void AppendEvent(LiveSongItem item)
        {
            if (_sessionId <= 0 || string.IsNullOrEmpty(_sessionPath)) return;

            lock (_writeLock)
            {
                // Uses local time, so the day boundary follows the machine clock, and RemoveEvent
                // finds the same file from TimeAdded only while TimeAdded is also local.
                string datePart = DateTime.Now.ToString("yyyy-MM-dd",
                    CultureInfo.InvariantCulture);
                string filePath = Path.Combine(_sessionPath, datePart + ".jsonl");
                string line = BuildJsonLine(item);
                // Strip any remaining raw newlines so one record = one line.
                // This protects against corrupt data already in memory.
                line = line.Replace("\r", "").Replace("\n", "");

                // Retry up to 3 times on IOException (transient file lock).
                for (int attempt = 0; attempt <= 2; attempt++)
                {
                    try {
                        File.AppendAllText(filePath, line + "\r\n");
                        return;
                    }
                    catch (IOException)
                    {
                        if (attempt < 2)
                            Thread.Sleep(50); // brief yield before retry
                    }
                    catch (Exception)
                    {
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Load all events from the last 6 days for the active workspace.
        /// Sorts by timestamp descending. Skips corrupt lines. Returns an empty list on IO error.
        /// </summary>
        public List<LiveSongItem> LoadHistory()
        {
            var result = new List<LiveSongItem>();

            if (_sessionId <= 0 || string.IsNullOrEmpty(_sessionPath)) return result;
            if (!Directory.Exists(_sessionPath)) return result;

            // Files are compared by their parsed date at midnight. With today 2024-06-10 the
            // cutoff is 06-04, so the 06-04 file is kept and the 06-03 file is skipped.
            DateTime cutoff = DateTime.Today.AddDays(-RetentionDays);

            try { 
              foreach (string filePath in Directory.GetFiles(_sessionPath, "*.jsonl")) {
                DateTime fileDate;
                // Files whose names are not exact yyyy-MM-dd dates are ignored here and are never
                // purged.
                if (!DateTime.TryParseExact(
                        Path.GetFileNameWithoutExtension(filePath),
                        "yyyy-MM-dd",
                        CultureInfo.InvariantCulture,
                        DateTimeStyles.None,
                        out fileDate))
                    continue;

                if (fileDate < cutoff) continue;

                try { 

                  foreach (string rawLine in File.ReadAllLines(filePath)) {
                    if (string.IsNullOrWhiteSpace(rawLine)) continue;
                    LiveSongItem li = ParseJsonLine(rawLine);
                    if (li != null) result.Add(li);
                  }
                } catch { }   // skip unreadable file entirely
              }
            } catch { }

            // Sorts newest first across all files, so the order in which the files were read does
            // not matter.
            result.Sort((a, b) => b.TimeAdded.CompareTo(a.TimeAdded));
            return result;
        }

        /// <summary>
        /// Purge - deletes files older than RetentionDays.
        /// Call on Live form open after LoadHistory.
        /// </summary>
        public void PurgeOldFiles()
        {
            if (_sessionId <= 0 || string.IsNullOrEmpty(_sessionPath)) return;
            if (!Directory.Exists(_sessionPath)) return;
            DateTime cutoff = DateTime.Today.AddDays(-RetentionDays);

            try {
              foreach (string filePath in Directory.GetFiles(_sessionPath, "*.jsonl")) {
                DateTime fileDate;
                if (!DateTime.TryParseExact(
                    Path.GetFileNameWithoutExtension(filePath),
                    "yyyy-MM-dd",
                    CultureInfo.InvariantCulture,
                    DateTimeStyles.None,
                    out fileDate)) continue;

                // This uses the same cutoff rule as LoadHistory, so any file that is skipped on
                // load is also deleted here.
                if (fileDate < cutoff)
                    try { File.Delete(filePath);
                        } catch { }
              } 
            } catch { }
        }

        /// <summary>
        /// Delete the history file for the given date key (yyyy-MM-dd).
        /// </summary>
        public void RemoveDate(string dateKey)
        {
            if (_sessionId <= 0 || string.IsNullOrEmpty(_sessionPath)) return;
            lock (_writeLock) {
                try {
                    // The date key is joined to the path unchecked, so it must be a bare
                    // yyyy-MM-dd.
                    string filePath = Path.Combine(_sessionPath, dateKey + ".jsonl");
                    if (File.Exists(filePath)) File.Delete(filePath);
                } catch { }
            }
        }

        /// <summary>Remove a single event from its date file.</summary>
        public void RemoveEvent(LiveSongItem item)
        {
            if (item == null || _sessionId <= 0 || string.IsNullOrEmpty(_sessionPath)) return;
            lock (_writeLock) {
                try {
                    // The file is chosen from TimeAdded alone. If the event was stored under a
                    // different date, nothing is removed.
                    string fileKey = item.TimeAdded.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                    string filePath = Path.Combine(_sessionPath, fileKey + ".jsonl");
                    if (!File.Exists(filePath)) return;

                    var lines = new List<string>(File.ReadAllLines(filePath));
                    var keep = new List<string>();
                    foreach (string line in lines) {
                        if (string.IsNullOrWhiteSpace(line)) continue;
                        string trackingId = ExtractJsonValue(line, "trackingId");
                        string ts = ExtractJsonValue(line, "ts");
                        
                        bool remove = false;
                        // A trackingId match removes every line that carries that ID. Lines
                        // without an ID fall back to an exact timestamp match.
                        if (!string.IsNullOrEmpty(trackingId) && trackingId == (item.TrackingId ?? "")) {
                            remove = true;
                        } else {
                            DateTime lineTs;
                            if (!string.IsNullOrEmpty(ts) && DateTime.TryParse(ts, out lineTs)) {
                                if (lineTs == item.TimeAdded) remove = true;
                            }
                        }
                        
                        if (!remove) keep.Add(line);
                    }
                    
                    // A file left with no events is deleted rather than left empty, and blank
                    // lines are dropped in either case.
                    if (keep.Count == 0) {
                        File.Delete(filePath);
                    } else {
                        WriteLinesSafe(filePath, keep);
                    }
                } catch { }
            }
        }

        /// <summary>
        /// Rewrite the line for the given event with its current content.
        /// Pass savedTrackingId + savedTime to search by values captured earlier,
        /// in case item.TrackingId or item.TimeAdded have since changed.
        /// </summary>
        public void UpdateEvent(LiveSongItem item,
                                string savedTrackingId = null,
                                DateTime? savedTime    = null)
        {
            // The saved ID is used as the search key, because item.TrackingId may have been
            // changed since the line was written.
            string trackingId = savedTrackingId ?? item?.TrackingId;
            if (item == null || string.IsNullOrEmpty(trackingId) || _sessionId <= 0 || string.IsNullOrEmpty(_sessionPath)) return;
            lock (_writeLock) {
                try {
                    // Build the ordered list of files to search:
                    // 1. Original date file (fast path - usually the right one)
                    // 2. All other files
                    string originalFileKey = (savedTime ?? item.TimeAdded).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                    var orderedFiles = new System.Collections.Generic.List<string>();
                    orderedFiles.Add(Path.Combine(_sessionPath, originalFileKey + ".jsonl"));
                    // The original file is searched first. Every other .jsonl file is added once,
                    // compared case-insensitively so the first file is not searched twice.
                    if (Directory.Exists(_sessionPath))
                        foreach (string f in Directory.GetFiles(_sessionPath, "*.jsonl"))
                            if (!orderedFiles.Contains(f, StringComparer.OrdinalIgnoreCase))
                                orderedFiles.Add(f);

                    string newLine = BuildJsonLine(item).Replace("\r", "").Replace("\n", "");

                    foreach (string filePath in orderedFiles)
                    {
                        if (!File.Exists(filePath)) continue;
                        string[] lines = File.ReadAllLines(filePath);
                        bool found = false;
                        for (int i = 0; i < lines.Length; i++) {
                            if (string.IsNullOrWhiteSpace(lines[i])) continue;
                            string tid = ExtractJsonValue(lines[i], "trackingId");
                            // Every line with this ID in the first matching file is replaced.
                            // Files after that one are not touched.
                            if ((tid ?? "") == trackingId) {
                                lines[i] = newLine;
                                found = true;
                            }
                        }
                        if (found) {
                            WriteLinesSafe(filePath, lines);
                            return;
                        }
                    }

            } catch { } }
        }

// Helper for a safer file write
        private static void WriteLinesSafe(string filePath, IEnumerable<string> lines) {
            // Writes UTF-8 without a BOM, so the first line still begins with "{".
            AMPS4.FileHelpers.SafeWriteFile(filePath, stream => {
                using (var writer = new StreamWriter(stream, new System.Text.UTF8Encoding(false))) {
                    foreach (var line in lines) writer.WriteLine(line);
                }
            }, false);
        }

        // ─── Serialisation helpers ──────────────────────────────────────────────

        private string BuildJsonLine(LiveSongItem item)
        {
            var sb = new StringBuilder();
            sb.Append("{");
            // The round-trip "o" format keeps ticks and Kind, so RemoveEvent's equality check on
            // the timestamp can match.
            sb.Append("\"ts\":\""       + EscJson(item.TimeAdded.ToString("o")) + "\"");
            sb.Append(",\"src\":\""     + EscJson(item.Source.ToString()) + "\"");
            sb.Append(",\"matchRule\":\"" + EscJson(item.MatchRule ?? "") + "\"");
            sb.Append(",\"trackingId\":\"" + EscJson(item.TrackingId ?? "") + "\"");
            sb.Append(",\"status\":\""  + EscJson(item.Status ?? "") + "\"");
            string payload = item.Payload ?? "";
            sb.Append(",\"payload\":\"" + EscJson(payload) + "\"");
            sb.Append("}");
            return sb.ToString();
        }

        private LiveSongItem ParseJsonLine(string line)
        {
            try
            {
                var li = new LiveSongItem();

                li.TrackingId = ExtractJsonValue(line, "trackingId");
                li.MatchRule  = ExtractJsonValue(line, "matchRule");
                li.Status     = ExtractJsonValue(line, "status");
                li.Payload    = ExtractJsonValue(line, "payload");

                string tsStr = ExtractJsonValue(line, "ts");
                if (!string.IsNullOrEmpty(tsStr))
                {
                    DateTime dt;
                    // An unparsable ts falls back to the load time. A missing ts leaves TimeAdded
                    // at its default, which sorts last.
                    if (DateTime.TryParse(tsStr, out dt))
                        li.TimeAdded = dt;
                    else
                        li.TimeAdded = DateTime.Now;
                }

                string srcStr = ExtractJsonValue(line, "src") ?? "";
                // Unknown or missing src values are read as Received.
                switch (srcStr)
                {
                    case "LocalPlay":        li.Source = LiveSongSource.LocalPlay; break;
                    case "SentUnconfirmed":  li.Source = LiveSongSource.SentUnconfirmed; break;
                    case "SentConfirmed":    li.Source = LiveSongSource.SentConfirmed; break;
                    case "Received":         li.Source = LiveSongSource.Received; break;
                    default:                 li.Source = LiveSongSource.Received; break;
                }

                return li;
            }
            catch { return null; }
        }

// JSON string value lookup + unescape for our escaping set: \\ \" \r \n \t
private static string ExtractJsonValue(string json, string key)
{
    // The key goes into the pattern unescaped, so callers pass only plain identifiers. When the
    // key is absent, the result is "" and never null.
    var m = System.Text.RegularExpressions.Regex.Match(
        json, "\"" + key + "\"\\s*:\\s*\"((?:\\\\.|[^\"\\\\])*)\"");
    if (!m.Success) return "";
    string raw = m.Groups[1].Value;
    if (raw.IndexOf('\\') < 0) return raw;

    // Single-pass unescape so doubled backslashes (\\\\ -> literal \\) and
    // \r / \n / \t after an escaped backslash are handled correctly.
    var sb = new System.Text.StringBuilder(raw.Length);
    for (int i = 0; i < raw.Length; i++) {
        char c = raw[i];
        // A trailing lone backslash falls through and is kept as a literal character.
        if (c == '\\' && i + 1 < raw.Length) {
            i++;
            switch (raw[i]) {
                case 'r':  sb.Append('\r'); break;
                case 'n':  sb.Append('\n'); break;
                case 't':  sb.Append('\t'); break;
                default:   sb.Append(raw[i]); break;  // \" -> " ; \\ -> \
            }
        } else {
            sb.Append(c);
        }
    }
    return sb.ToString();
}

        /// <summary>Escape + single-line-only serialisation for JSONL (one record per line).</summary>
        private static string EscJson(string value)
        {
            if (string.IsNullOrEmpty(value)) return "";
            // Backslash is escaped first, otherwise the backslashes added by the later
            // replacements would be doubled.
            return value
                .Replace("\\",  "\\\\")   // must do backslash first
                .Replace("\"",  "\\\"")
                .Replace("\r",  "\\r")     // escape raw carriage return
                .Replace("\n",  "\\n")
                .Replace("\t",  "\\t");
        }

    }
}
