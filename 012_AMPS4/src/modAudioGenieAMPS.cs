/*
 * Wraps the AudioGenie4 tag library's calls into helpers that turn a format code into a display
 * name and read and write the ID3v2 year and comment frames. Each helper acts on whatever file and
 * tag AudioGenie4 currently holds, so callers must have opened the file first. The year and
 * comment writers compare the new values with what is loaded or stored and skip writing when
 * nothing changed. IsID3v24 decides which year frame is used, and SameComments decides whether a
 * comment rewrite is needed.
 */
using System;
using System.Collections.Generic;
using TalsaLio;
using Microsoft.VisualBasic;

namespace AMPS4
{
    /// <summary>
    /// Tag helpers built on the AudioGenie library.
    /// </summary>
    public static class modAudioGenieAMPS
    {
        /// <summary>
        /// Maps a format code to a display name: -1 gives "Not found", 0 gives "Unknown", 1 through
        /// 11 each give a format name (for example 9 gives "MP4/M4A"), and any other value, such as
        /// 12, gives "Error".
        /// </summary>
        public static string AudioFormatToText(int index)
        {
            string value;
            switch (index)
            {
                case -1:
                    value = "Not found";
                    break;
                case 0:
                    value = "Unknown";
                    break;
                case 1:
                    value = "MP3";
                    break;
                case 2:
                    value = "WMA";
                    break;
                case 3:
                    value = "MONKEY";
                    break;
                case 4:
                    value = "FLAC";
                    break;
                case 5:
                    value = "WAV";
                    break;
                case 6:
                    value = "OGG";
                    break;
                case 7:
                    value = "MPP";
                    break;
                case 8:
                    value = "AAC";
                    break;
                case 9:
                    value = "MP4/M4A";
                    break;
                case 10:
                    value = "TTA";
                    break;
                case 11:
                    value = "WAVPACK";
                    break;
                default:
                    value = "Error";
                    break;
            }

            return value;
        }

        /// <summary>
        /// Reads the year frame; for ID3 2.4 falls back to the recording time frame.
        /// </summary>
        public static string ReadID3v2Year()
        {
            string value = AudioGenie4.ID3V2Year;
            // The recording time frame is consulted only when the year frame is empty and the tag
            // reports version 2.4.
            if (string.IsNullOrEmpty(value) && IsID3v24())
            {
                value = AudioGenie4.ID3V2RecordingTime;
            }

            // Callers get "" rather than null when neither frame holds a value.
            return value ?? "";
        }

        /// <summary>
        /// Writes the year to the appropriate frame with change detection.
        /// An ID3 2.4 tag that holds the year only in the year frame is always written.
        /// </summary>
        public static void WriteID3v2Year(string newValue, string loadedValue)
        {
            bool is24 = IsID3v24();
            // True only for a 2.4 tag that has a year frame value but no recording time value.
            bool frameMissing = is24
                ? string.IsNullOrEmpty(AudioGenie4.ID3V2RecordingTime) && !string.IsNullOrEmpty(AudioGenie4.ID3V2Year)
                : false;

            // Null and "" count as equal, and the comparison is case-sensitive. An unchanged value
            // is still written when frameMissing is set. For example, a 2.4 tag with year "1999",
            // no recording time, and new and loaded values both "1999" writes "1999" to both
            // frames.
            if (!(is24 && frameMissing) && string.Equals(newValue ?? "", loadedValue ?? "", StringComparison.Ordinal))
            {
                return;
            }

            if (is24)
            {
                AudioGenie4.ID3V2RecordingTime = newValue ?? "";
                // ReadID3v2Year reads the year frame first, so one that holds a value takes the edit too.
                if (!string.IsNullOrEmpty(AudioGenie4.ID3V2Year))
                {
                    AudioGenie4.ID3V2Year = newValue ?? "";
                }
            }
            else
            {
                AudioGenie4.ID3V2Year = newValue ?? "";
            }
        }

        /// <summary>
        /// Writes all comment frames, the main comment first.
        /// All comment frames are deleted and rewritten together.
        /// Returns false without touching the file when two entries would
        /// share the same description (ignoring case).
        /// </summary>
        public static bool WriteID3v2Comments(string mainLanguage, string mainComment, IEnumerable<ID3Comment> others)
        {
            List<ID3Comment> desired = new List<ID3Comment>();

            // An empty main comment adds no entry. Otherwise it gets an empty description and
            // falls back to "eng" when the language is null or empty.
            if (!string.IsNullOrEmpty(mainComment))
            {
                desired.Add(new ID3Comment(
                    string.IsNullOrEmpty(mainLanguage) ? "eng" : mainLanguage,
                    "",
                    mainComment));
            }

            if (others != null)
            {
                foreach (ID3Comment item in others)
                {
                    if (item != null)
                    {
                        // Only a null language becomes "eng"; an empty language stays empty.
                        desired.Add(new ID3Comment(item.Language ?? "eng", item.Description ?? "", item.Comment ?? ""));
                    }
                }
            }

            List<ID3Comment> existing = new List<ID3Comment>();
            short frameCount = AudioGenie4.ID3V2GetFrameCount(ID3V2FRAMES.ID3F_COMM);
            // Comment frames are indexed from 1 up to the count, inclusive.
            for (short i = 1; i <= frameCount; i++)
            {
                existing.Add(new ID3Comment(
                    AudioGenie4.ID3V2GetCommentLanguage(i) ?? "",
                    AudioGenie4.ID3V2GetCommentDescription(i) ?? "",
                    AudioGenie4.ID3V2GetComment(i) ?? ""));
            }

            // This no-change check runs before the duplicate check, so an unchanged set returns
            // true even if it holds duplicate descriptions.
            if (SameComments(existing, desired))
            {
                return true;
            }

            HashSet<string> seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (ID3Comment item in desired)
            {
                // The main comment's empty description also collides with any other entry that has
                // an empty description.
                if (!seen.Add(item.Description))
                {
                    return false;
                }
            }

            // Writing only happens after every check passes. Existing frames are deleted first,
            // and the desired list is added back in its order, with the main comment first.
            AudioGenie4.ID3V2DeleteAllFrames(ID3V2FRAMES.ID3F_COMM);
            foreach (ID3Comment item in desired)
            {
                AudioGenie4.ID3V2AddComment(item.Language, item.Description, item.Comment);
            }

            return true;
        }

        private static bool SameComments(List<ID3Comment> a, List<ID3Comment> b)
        {
            if (a.Count != b.Count)
            {
                return false;
            }

            // Each entry becomes a single key of language, description and text joined by '\0'.
            // Sorting the keys makes the comparison ignore frame order, and only the language part
            // is matched case-insensitively.
            Func<List<ID3Comment>, List<string>> sort = list =>
            {
                List<string> keys = new List<string>();
                foreach (ID3Comment item in list)
                {
                    keys.Add(item.Language.ToLowerInvariant() + '\0' + item.Description + '\0' + item.Comment);
                }
                keys.Sort(StringComparer.Ordinal);
                return keys;
            };

            List<string> sortedA = sort(a);
            List<string> sortedB = sort(b);
            // Both lists have equal counts at this point, so indexing sortedB by the same position
            // stays in range.
            for (int i = 0; i <= sortedA.Count - 1; i++)
            {
                if ((sortedA[i] ?? "") != (sortedB[i] ?? ""))
                {
                    return false;
                }
            }

            return true;
        }

        private static bool IsID3v24()
        {
            if (!AudioGenie4.ID3V2Exists())
            {
                return false;
            }

            string version = (AudioGenie4.ID3V2GetVersion() ?? "").Trim().ToLowerInvariant();
            // The version string is trimmed and lowercased, so both "2.4.0" and a bare "4" count
            // as 2.4. When no tag exists, the method returns false before reading the version.
            return version.Contains("2.4") || version.StartsWith("4");
        }
    }
}
