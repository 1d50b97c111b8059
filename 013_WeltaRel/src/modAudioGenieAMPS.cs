/*
 * Connects the AudioGenie4 tag library to the application's ID3v2 year and comment fields, and
 * names its format codes. Year reads and writes both use IsID3v24 to decide whether the v2.4
 * recording time frame is involved. Comment writing builds the wanted list, reads the comment
 * frames already in the tag, and rewrites them only when the two sets differ. All calls act on
 * whatever file AudioGenie4 currently has loaded.
 */
using System;
using System.Collections.Generic;

namespace WeltaRel;

internal static class modAudioGenieAMPS
{
    /// <summary>
    /// Maps a format code to a label: -1 gives "Not found", 0 through 9 name a format, and any
    /// other value, such as 10 or -2, gives "Error".
    /// </summary>
    public static string AudioFormatToText(int index)
    {
        switch (index)
        {
            case -1:
                return "Not found";
            case 0:
                return "Unknown";
            case 1:
                return "MP3";
            case 2:
                return "WMA";
            case 3:
                return "MONKEY";
            case 4:
                return "FLAC";
            case 5:
                return "WAV";
            case 6:
                return "OGG VORBIS";
            case 7:
                return "MPP";
            case 8:
                return "AAC";
            case 9:
                return "MP4/M4A";
            default:
                return "Error";
        }
    }

    /// <summary>
    /// Uses the year frame first and falls back to the recording time only for a v2.4 tag whose
    /// year frame is empty; a null result becomes an empty string.
    /// </summary>
    public static string ReadID3v2Year()
    {
        string existing = AudioGenie4.ID3V2Year;
        if (string.IsNullOrEmpty(existing) && IsID3v24())
            existing = AudioGenie4.ID3V2RecordingTime;
        return existing ?? "";
    }

    public static void WriteID3v2Year(string newValue, string loadedValue)
    {
        // Nulls count as empty, so a change from null to "" writes nothing, and an unchanged year
        // never touches the tag.
        if (string.Equals(newValue ?? "", loadedValue ?? "", StringComparison.Ordinal))
            return;

        // A v2.4 tag gets the recording time frame, plus the year frame when it already holds a
        // value since ReadID3v2Year looks there first; anything else gets the year frame.
        if (IsID3v24())
        {
            AudioGenie4.ID3V2RecordingTime = newValue ?? "";
            if (!string.IsNullOrEmpty(AudioGenie4.ID3V2Year))
                AudioGenie4.ID3V2Year = newValue ?? "";
        }
        else
            AudioGenie4.ID3V2Year = newValue ?? "";
    }

    /// <summary>
    /// Returns false, leaving the tag untouched, when two wanted comments share a description
    /// ignoring case, for example "Notes" and "notes". Otherwise it returns true whether or not
    /// anything was written.
    /// </summary>
    public static bool WriteID3v2Comments(string mainLanguage, string mainComment, IEnumerable<ID3Comment> others)
    {
        List<ID3Comment> desired = new List<ID3Comment>();
        // An empty main comment adds no frame, and an empty or null main language becomes "eng";
        // for the other comments only a null language is replaced.
        if (!string.IsNullOrEmpty(mainComment))
            desired.Add(new ID3Comment(string.IsNullOrEmpty(mainLanguage) ? "eng" : mainLanguage, "", mainComment));

        if (others != null)
        {
            foreach (ID3Comment comment in others)
            {
                if (comment != null)
                    desired.Add(new ID3Comment(comment.Language ?? "eng", comment.Description ?? "", comment.Comment ?? ""));
            }
        }

        List<ID3Comment> existing = new List<ID3Comment>();
        short existingCount = AudioGenie4.ID3V2GetFrameCount(ID3V2FRAMES.ID3F_COMM);
        // Comment frame indexes run from 1 through the count.
        for (short i = 1; i <= existingCount; i = (short)(i + 1))
        {
            existing.Add(new ID3Comment(
                AudioGenie4.ID3V2GetCommentLanguage(i) ?? "",
                AudioGenie4.ID3V2GetCommentDescription(i) ?? "",
                AudioGenie4.ID3V2GetComment(i) ?? ""));
        }

        if (SameComments(existing, desired))
            return true;

        HashSet<string> seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        foreach (ID3Comment comment in desired)
        {
            if (!seen.Add(comment.Description))
                return false;
        }

        // Deleting every comment frame first leaves the tag holding exactly the wanted list, in
        // its order.
        AudioGenie4.ID3V2DeleteAllFrames(ID3V2FRAMES.ID3F_COMM);
        foreach (ID3Comment comment in desired)
            AudioGenie4.ID3V2AddComment(comment.Language, comment.Description, comment.Comment);
        return true;
    }

    /// <summary>
    /// Joins each comment's lower-cased language, description and text with NUL characters, then
    /// sorts both lists ordinally and compares them item by item. Lists that differ only in order
    /// or in language case therefore count as the same.
    /// </summary>
    private static bool SameComments(List<ID3Comment> a, List<ID3Comment> b)
    {
        if (a.Count != b.Count)
            return false;

        Func<List<ID3Comment>, List<string>> normalize = list =>
        {
            List<string> values = new List<string>();
            foreach (ID3Comment comment in list)
                values.Add(comment.Language.ToLowerInvariant() + "\0" + comment.Description + "\0" + comment.Comment);
            values.Sort(StringComparer.Ordinal);
            return values;
        };

        List<string> left = normalize(a);
        List<string> right = normalize(b);
        for (int i = 0; i < left.Count; i++)
        {
            if ((left[i] ?? "") != (right[i] ?? ""))
                return false;
        }
        return true;
    }

    /// <summary>
    /// Returns false when no ID3v2 tag exists; otherwise a version text that contains "2.4" or
    /// starts with "4" counts as v2.4.
    /// </summary>
    private static bool IsID3v24()
    {
        if (!AudioGenie4.ID3V2Exists())
            return false;
        string version = (AudioGenie4.ID3V2GetVersion() ?? "").Trim().ToLowerInvariant();
        return version.Contains("2.4") || version.StartsWith("4");
    }
}
