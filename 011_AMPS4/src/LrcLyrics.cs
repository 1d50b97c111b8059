using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Text;
using System.IO;

namespace AMPS4
{
    /// <summary>
    /// One parsed lyrics file in LRC format (.lrc): time-stamped lines, optional
    /// [ti:]/[ar:] header tags naming the song, and an optional [offset:±ms] tag.
    /// </summary>
    public class LrcLyrics
    {
        public class LrcLine
        {
            public long   StartMs;  // Song time at which this line becomes current
            public string Text;
        }

        public readonly List<LrcLine> Lines = new List<LrcLine>();
        public string Title  = "";
        public string Artist = "";
        /// <summary>
        /// Clamped to ±24 h. A positive value moves lines earlier, and lines pushed below zero
        /// start at 0.
        /// </summary>
        public long   OffsetMs;  // Subtracted from every stamp

        public bool HasTimedLines { get { return Lines.Count > 0; } }

        private static readonly Regex regexTime =
            new Regex(@"^\s*\[(\d+:\d+(?:[.:]\d*)?)\](.*)", RegexOptions.Compiled);
        private static readonly Regex regexWordTime =
            new Regex(@"<[0-9.:]+>", RegexOptions.Compiled);

        public static LrcLyrics Parse(string sText)
        {
            var lyr = new LrcLyrics();
            if (string.IsNullOrEmpty(sText)) return lyr;

            var timed        = new List<LrcLine>();
            var droppedLines = new HashSet<LrcLine>();
            string offset    = "";

            // Tag lines are trimmed, but the time regex allows leading spaces and gets the raw
            // line. That keeps trailing text spaces until the final Trim.
            foreach (string sRaw in sText.Replace("\r\n", "\n").Replace("\r", "\n").Split('\n')) {
            string s = sRaw.Trim();

            if (s.StartsWith("[ti:", StringComparison.OrdinalIgnoreCase)) lyr.Title  = TagValue(s);
            else if (s.StartsWith("[ar:", StringComparison.OrdinalIgnoreCase)) lyr.Artist = TagValue(s);
            else if (s.StartsWith("[offset:", StringComparison.OrdinalIgnoreCase)) offset = TagValue(s);
            else {
                var stamps = new List<long>();
                string rest = sRaw;
                var m = regexTime.Match(rest);
                // A line such as "[00:10][01:20]text" yields one entry per stamp, each with the
                // same text.
                while (m.Success) {
                    long ms = ParseTimeMs(m.Groups[1].Value);
                    if (ms >= 0) stamps.Add(ms);
                    rest = m.Groups[2].Value;
                    m = regexTime.Match(rest);
                }
                if (stamps.Count > 0) {
                    // Strips inline word stamps such as <00:12.34>, leaving only the line text.
                    string text = regexWordTime.Replace(rest, "").Trim();
                    foreach (long ms in stamps)
                        timed.Add(new LrcLine { StartMs = ms, Text = text });
                }
            }
        }

        if (!string.IsNullOrEmpty(offset)) {
            long.TryParse(offset.Trim(), System.Globalization.NumberStyles.AllowLeadingSign,
                          System.Globalization.CultureInfo.InvariantCulture, out lyr.OffsetMs);
            lyr.OffsetMs = Math.Max(-86400000L, Math.Min(86400000L, lyr.OffsetMs));
        }

        // Slide BEFORE ordering/merging, so a shifted duplicate stamp merges back
        // into its existing time instead of splitting into two separately-timed lines.
        if (lyr.OffsetMs != 0) {
            foreach (var line in timed) {
                // A line clamped to 0 is kept separate from lines really stamped at 0, so they do
                // not merge into one.
                if (line.StartMs - lyr.OffsetMs < 0) droppedLines.Add(line);
                line.StartMs = Math.Max(0, line.StartMs - lyr.OffsetMs);
            }
        }

        // Stamp order when interleaved in the file (preamble at the end, as some
        // editors save it).
        foreach (var line in timed.OrderBy(x => x.StartMs)) {
            int last = lyr.Lines.Count - 1;
            // Lines that share a stamp are joined with "\n", and an empty line takes the text of
            // the one after it.
            if (last >= 0 && lyr.Lines[last].StartMs == line.StartMs
                && !droppedLines.Contains(line) && !droppedLines.Contains(lyr.Lines[last])) {
                var existing = lyr.Lines[last];
                if (string.IsNullOrEmpty(existing.Text))       existing.Text = line.Text;
                else if (!string.IsNullOrEmpty(line.Text))     existing.Text += "\n" + line.Text;
            } else {
                lyr.Lines.Add(line);
            }
        }
        return lyr;
    }

        /// <summary>
        /// Index of the line whose range covers posMs, or -1 before the first line.
        /// Each line extends to the next line's start.
        /// </summary>
        public int IndexAt(long posMs)
        {
            int lo = 0, hi = Lines.Count - 1, found = -1;
            while (lo <= hi) {
                int mid = (lo + hi) / 2;
                // This requires Lines sorted by StartMs, which Parse ensures. An empty list
                // returns -1.
                if (Lines[mid].StartMs <= posMs) { found = mid; lo = mid + 1; }
                else hi = mid - 1;
            }
            return found;
        }

        /// <summary>All line text without timing tags, CRLF after each line.</summary>
        public string PlainText()
        {
            var sb = new System.Text.StringBuilder();
            foreach (var line in Lines) {
                sb.Append(line.Text.Replace("\n", "\r\n")).Append("\r\n");
            }
            return sb.ToString();
        }

        /// <summary>"1:23", "1:23.45", "1:23:45" -> milliseconds; -1 if it isn't one.</summary>
        public static long ParseTimeMs(string stamp)
        {
            // m:ss | m:ss.hh/.hhh | m:ss:hh - field count picks the layout.
            string[] t = stamp.Split(':', '.');
            if (t.Length < 2 || t.Length > 3) return -1;
            int min, sec, cs = 0;
            if (!int.TryParse(t[0], out min) || min < 0) return -1;
            if (!int.TryParse(t[1], out sec) || sec < 0 || sec > 59) return -1;
            if (t.Length == 3) {
                string f = t[2];
                if (f.Length > 3) f = f.Substring(0, 3);
                // Extra fraction digits are cut to milliseconds. An empty fraction such as "1:23."
                // counts as 0.
                if (f.Length > 0 && (!int.TryParse(f.PadRight(3, '0'), out cs) || cs < 0)) return -1;
            }
            return ((min * 60L + sec) * 1000L) + cs;
        }

        private static string TagValue(string sTag)
        {
            return sTag.Substring(sTag.IndexOf(':') + 1).TrimEnd(']').Trim();
        }

        /// <summary>Read a text file: BOM first, then strict UTF-8, then windows-1255 or 1252.</summary>
        public static string ReadTextFile(string sPath)
        {
            byte[] b = File.ReadAllBytes(sPath);
            // Byte-order mark - BOM decode as that encoding and strip the mark.
            if (b.Length >= 3 && b[0] == 0xEF && b[1] == 0xBB && b[2] == 0xBF)
                return System.Text.Encoding.UTF8.GetString(b, 3, b.Length - 3);
            if (b.Length >= 2 && b[0] == 0xFF && b[1] == 0xFE)
                return System.Text.Encoding.Unicode.GetString(b, 2, b.Length - 2);
            if (b.Length >= 2 && b[0] == 0xFE && b[1] == 0xFF)
                return System.Text.Encoding.BigEndianUnicode.GetString(b, 2, b.Length - 2);
            try {
                // UTF-8 if it decodes cleanly (also the path for 7-bit files).
                return new System.Text.UTF8Encoding(false, true).GetString(b);
            } catch (System.Text.DecoderFallbackException) {
                // Hebrew ANSI files are 1255; 1252 holds for Western ANSI.
                return System.Text.Encoding.GetEncoding(
                    LooksLikeHebrewAnsi(b) ? 1255 : 1252).GetString(b);
            }
        }

        /// <summary>
        /// Heuristic for a windows-1255 (Hebrew) file. Hebrew letters sit at 0xE0..0xFA,
        /// but so does some Western text (e.g. Spanish lowercase accents: a-grave
        /// = 0xE0, n-tilde = 0xF1, u-acute = 0xFA), so count whole runs instead of
        /// single bytes - isolated high-byte letters next to ASCII letters are
        /// Western words, a real Hebrew word is many in a row.
        /// </summary>
        public static bool LooksLikeHebrewAnsi(byte[] bytes)
        {
            int total = 0, hebrewInLongRuns = 0, i = 0;
            while (i < bytes.Length) {
                if (bytes[i] < 0x80) { i++; continue; }
                if (!IsHebrewRunByte(bytes[i])) { total++; i++; continue; }
                int start = i, runLetters = 0;
                while (i < bytes.Length && IsHebrewRunByte(bytes[i])) {
                    if (IsHebrewLetterByte(bytes[i])) runLetters++;  // points don't count
                    i++;
                }
                int runLen = i - start;
                total += runLen;
                // A run touching an A-Z letter is part of a Western word.
                bool boundedByAscii = (start > 0 && IsAsciiLetter(bytes[start - 1]))
                                   || (i < bytes.Length && IsAsciiLetter(bytes[i]));
                // A run counts only if it holds at least one letter, is at least 2 bytes long and
                // has no ASCII letter next to it. For example, "mañana" has the byte F1 next to
                // "a", so it is not counted.
                if (runLetters > 0 && runLen >= 2 && !boundedByAscii) hebrewInLongRuns += runLen;
            }
            // Hebrew is chosen only when long-run bytes make up more than half of all bytes at or
            // above 0x80. A pure-ASCII input has a total of 0 and gives false.
            return total > 0 && hebrewInLongRuns * 2 > total;
        }

        // windows-1255: letters 0xE0-0xFA, points 0xC0-0xD2.
        private static bool IsHebrewLetterByte(byte b) { return b >= 0xE0 && b <= 0xFA; }
        private static bool IsHebrewRunByte(byte b)    { return IsHebrewLetterByte(b) || (b >= 0xC0 && b <= 0xD2); }
        private static bool IsAsciiLetter(byte b)      { return (b >= (byte)'A' && b <= (byte)'Z') || (b >= (byte)'a' && b <= (byte)'z'); }
    }
}
