/*
 * Per-row work for the media library grid: checking that a file still exists, reading its tags
 * into the database, and adjusting grid layout from registry options. Each row supplies FilePath,
 * FileName, ID and Valid cells, and both row tasks update the database's Valid flag when a file's
 * presence changes. TaskReadTag also rereads tags when the file's modification time no longer
 * matches the saved stamp, saving them through DBStuff and, on request, into the row. The
 * remaining helpers handle row height, scroll bar opacity, option writes and file name clean-up.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace WeltaRel;

internal static class modTasks
{
    /// <summary>
    /// Matches the codes TaskReadTag returns: 0 when tags were read, 1 when skipped as unchanged,
    /// and 2 when the file is missing.
    /// </summary>
    public enum ScanResult
    {
        OK,
        Skipped,
        Broken
    }

    private static ID3Tag m_tag;

    /// <summary>
    /// The Valid cell holds 0 for a present file and 1 for a missing one, and only the database is
    /// written, only when the state differs. A present file with Valid above 0 is reset to 0; a
    /// missing file whose Valid is "0" is set to 1.
    /// </summary>
    public static bool TaskValidateRow(iGRow row)
    {
        clsFile clsFile = new clsFile
        {
            Path = row.Cells["FilePath"].Text,
            Name = row.Cells["FileName"].Text
        };
        FileInfo fileInfo = new FileInfo(clsFile.FullPath);
        clsFile.Found = fileInfo.Exists;
        if (clsFile.Found)
        {
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectGreater(row.Cells["Valid"].Value, 0, TextCompare: false)))
            {
                DBStuff.dbSaveFileValid(Conversions.ToInteger(row.Cells["ID"].Text), 0);
            }
        }
        else if (row.Cells["Valid"].Text == "0")
        {
            DBStuff.dbSaveFileValid(Conversions.ToInteger(row.Cells["ID"].Text), 1);
        }

        return Conversions.ToBoolean(clsFile.Valid);
    }

    /// <summary>
    /// Returns 0 when tags were reread and saved, 1 when the file is present but unchanged, and 2
    /// when it is missing, in which case Valid becomes 1 in both the row and the database.
    /// </summary>
    public static int TaskReadTag(iGRow row, bool ForceScan, bool AnalyzeLength, bool LiveRowUpdate)
    {
        int result = 0;
        bool rereadTags = false;
        clsFile clsFile = new clsFile();
        modCommon.MediaFileTag mediaFileTag = default(modCommon.MediaFileTag);
        DateTime scanTime = DateTime.Now;
        clsFile.Path = row.Cells["FilePath"].Text;
        clsFile.Name = row.Cells["FileName"].Text;
        FileInfo fileInfo = new FileInfo(clsFile.FullPath);
        clsFile.Found = fileInfo.Exists;
        if (clsFile.Found)
        {
            clsFile.GetFSO(fileInfo);
            // A present file flagged as missing is marked valid again in the database, and in the
            // row only when live updates are on.
            if (row.Cells["Valid"].Text != "0")
            {
                if (LiveRowUpdate)
                {
                    row.Cells["Valid"].Value = 0;
                }

                DBStuff.dbSaveFileValid(Conversions.ToInteger(row.Cells["ID"].Value), 0);
            }

            DateTime dtModified = clsFile.dtModified;
            if (ForceScan)
            {
                rereadTags = true;
            }
            else
            {
                // Dates are compared through their text form. A row with no stamp uses the current
                // time, which normally differs from the modification time and so forces a reread.
                DateTime stamp = string.IsNullOrEmpty(row.Cells["tag_stamp"].Text) ? DateTime.Now : Conversions.ToDate(row.Cells["tag_stamp"].Value);
                if ((stamp.ToString() ?? "") == (dtModified.ToString() ?? ""))
                {
                    rereadTags = false;
                }
                else
                {
                    rereadTags = true;
                }
            }

            if (rereadTags)
            {
                // Every field is reset first, so fields the found tag kind lacks are saved as
                // empty strings rather than null.
                mediaFileTag.Tag = "None";
                mediaFileTag.Stamp = scanTime;
                mediaFileTag.Title = "";
                mediaFileTag.Artist = "";
                mediaFileTag.Album = "";
                mediaFileTag.Comment = "";
                mediaFileTag.Genre = "";
                mediaFileTag.Track = "";
                mediaFileTag.Year = "";
                mediaFileTag.BPM = "";
                mediaFileTag.BitRate = "";
                mediaFileTag.Channels = "";
                mediaFileTag.Encoder = "";
                mediaFileTag.FileFormat = "";
                mediaFileTag.FileLength = 0L;
                m_tag = new ID3Tag(clsFile.FullPath);
                mediaFileTag.FileFormat = m_tag.GetFormat();
                // Tag sources are tried in order: ID3v2, then ID3v1, then the generic items when
                // Found is set. The first source present fills the fields, and the later ones are
                // skipped.
                if (m_tag.m_id3v2)
                {
                    mediaFileTag.Tag = "id3v" + m_tag.m_id3v2ver;
                    mediaFileTag.Title = m_tag.Items["id3v2Title"];
                    mediaFileTag.Artist = m_tag.Items["id3v2Artist"];
                    mediaFileTag.Album = m_tag.Items["id3v2Album"];
                    mediaFileTag.Comment = m_tag.Items["id3v2Comments"];
                    mediaFileTag.Genre = m_tag.Items["id3v2Genre"];
                    mediaFileTag.Track = m_tag.Items["id3v2Track"];
                    mediaFileTag.Year = m_tag.Items["id3v2Year"];
                    mediaFileTag.BPM = m_tag.Items["id3v2Tempo"];
                    mediaFileTag.Encoder = m_tag.Items["id3v2TSSE"];
                }

                if (!m_tag.m_id3v2 && m_tag.m_id3v1)
                {
                    mediaFileTag.Tag = "id3v" + m_tag.m_id3v1ver;
                    mediaFileTag.Title = m_tag.Items["id3v1Title"];
                    mediaFileTag.Artist = m_tag.Items["id3v1Artist"];
                    mediaFileTag.Album = m_tag.Items["id3v1Album"];
                    mediaFileTag.Comment = m_tag.Items["id3v1Comments"];
                    mediaFileTag.Genre = m_tag.Items["id3v1Genre"];
                    mediaFileTag.Track = m_tag.Items["id3v1Track"];
                    mediaFileTag.Year = m_tag.Items["id3v1Year"];
                }

                if (!m_tag.m_id3v2 && !m_tag.m_id3v1 && m_tag.Found)
                {
                    mediaFileTag.Tag = m_tag.Items["Version"];
                    mediaFileTag.Title = m_tag.Items["Title"];
                    mediaFileTag.Artist = m_tag.Items["Artist"];
                    mediaFileTag.Album = m_tag.Items["Album"];
                    mediaFileTag.Comment = m_tag.Items["Comments"];
                    mediaFileTag.Genre = m_tag.Items["Genre"];
                    mediaFileTag.Track = m_tag.Items["Track"];
                    mediaFileTag.Year = m_tag.Items["Year"];
                }

                mediaFileTag.FileFormat = m_tag.GetFormat();
                // Bit rate and channels come from the ID3v2 items even for other tag kinds. An
                // exception here keeps whatever was read before it, possibly empty values.
                try
                {
                    mediaFileTag.BitRate = m_tag.Items["id3v2BitRate"];
                    mediaFileTag.Channels = m_tag.Items["id3v2Channels"];
                }
                catch (Exception)
                {
                }

                // Saving the file's modification time rather than the scan time is what lets the
                // next unforced call find a match and skip the file.
                mediaFileTag.Stamp = dtModified;
                if (AnalyzeLength)
                {
                    // Duration is computed only on request, rounded to a whole number and saved
                    // separately; otherwise FileLength stays 0.
                    mediaFileTag.FileLength = (long)Math.Round(m_tag.GetDuration());
                }

                DBStuff.dbSaveFileTag(Conversions.ToInteger(row.Cells["ID"].Value), mediaFileTag);
                if (AnalyzeLength)
                {
                    DBStuff.dbSaveFileLength(Conversions.ToInteger(row.Cells["ID"].Value), mediaFileTag);
                }

                // Without live updates the row keeps its old values while the database holds the
                // new ones.
                if (LiveRowUpdate)
                {
                    row.Cells["tag_type"].Value = mediaFileTag.Tag;
                    row.Cells["tag_Stamp"].Value = mediaFileTag.Stamp;
                    row.Cells["tag_title"].Value = mediaFileTag.Title;
                    row.Cells["tag_artist"].Value = mediaFileTag.Artist;
                    row.Cells["tag_album"].Value = mediaFileTag.Album;
                    row.Cells["tag_comment"].Value = mediaFileTag.Comment;
                    row.Cells["tag_genre"].Value = mediaFileTag.Genre;
                    row.Cells["tag_track"].Value = mediaFileTag.Track;
                    row.Cells["tag_year"].Value = mediaFileTag.Year;
                    row.Cells["tag_bpm"].Value = mediaFileTag.BPM;
                    row.Cells["bitrate"].Value = mediaFileTag.BitRate;
                    row.Cells["channels"].Value = mediaFileTag.Channels;
                    row.Cells["tag_encoder"].Value = mediaFileTag.Encoder;
                    row.Cells["fileformat"].Value = mediaFileTag.FileFormat;
                    row.Cells["filelength"].Value = mediaFileTag.FileLength;
                }
            }
            else
            {
                result = 1;
            }
        }
        else
        {
            result = 2;
            row.Cells["Valid"].Value = 1;
            DBStuff.dbSaveFileValid(Conversions.ToInteger(row.Cells["ID"].Value), 1);
        }

        return result;
    }

    /// <summary>
    /// Sets the default row, the group row and every existing row to the grid's preferred height
    /// while layout is suspended, then reapplies the scroll bar opacity.
    /// </summary>
    public static void FixGridFont(iGrid myGrid)
    {
        myGrid.SuspendLayout();
        try
        {
            myGrid.DefaultRow.Height = myGrid.GetPreferredRowHeight(true, true);
            myGrid.DefaultAutoGroupRow.Height = myGrid.DefaultRow.Height;
            foreach (iGRow row in myGrid.Rows)
            {
                row.Height = myGrid.DefaultRow.Height;
            }
        }
        finally
        {
            myGrid.ResumeLayout();
        }

        FixGridAlpha(myGrid);
    }

    public static void FixGridAlpha(iGrid myGrid)
    {
        myGrid.ScrollBarSettings.Opacity = (100 - GetScrollAlpha()) / 100.0;
    }

    /// <summary>
    /// Reads a transparency percentage from the registry. Non-numeric text gives 0, and values
    /// outside 0 to 100 become 0, so 30 gives opacity 0.7 in FixGridAlpha while 150 gives full
    /// opacity.
    /// </summary>
    public static int GetScrollAlpha()
    {
        int alpha = (int)Math.Round(Conversion.Val(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "ScrollAlpha", "0")));
        if (alpha > 100)
        {
            alpha = 0;
        }

        if (alpha < 0)
        {
            alpha = 0;
        }

        return alpha;
    }

    /// <summary>
    /// Adds a separator only when it is missing, so "C:\Music" or "C:\Music\" with "a.mp3" both
    /// give "C:\Music\a.mp3".
    /// </summary>
    public static string BuildFullPath(string sPath, string sFile)
    {
        if (!sPath.EndsWith(Path.DirectorySeparatorChar.ToString()))
        {
            sPath += Path.DirectorySeparatorChar;
        }

        return sPath + sFile;
    }

    /// <summary>
    /// Stores the boolean as "1" or "0" text; SaveOption writes under the shared options key and
    /// SaveOptionMM under this program's own key.
    /// </summary>
    public static void SaveOption(string sOption, bool bValue)
    {
        if (bValue)
        {
            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", sOption, "1");
        }
        else
        {
            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", sOption, "0");
        }
    }

    public static void SaveOptionMM(string sOption, bool bValue)
    {
        if (bValue)
        {
            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", sOption, "1");
        }
        else
        {
            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", sOption, "0");
        }
    }

    /// <summary>
    /// Drops the last four characters, then everything up to and including the last backslash, so
    /// "C:\Music\song.mp3" gives "song". A string shorter than four characters throws.
    /// </summary>
    public static string TrimFSOName(string fullpath)
    {
        string name = fullpath;
        name = name.Remove(name.Length - 4);
        name = name.Remove(0, name.LastIndexOf("\\") + 1);
        return name;
    }

    /// <summary>
    /// Trims the name and collapses repeated dashes only when the first "--" starts after the
    /// second character. It then removes * | / : " &lt; &gt; ?, cuts the result to 99 characters
    /// and strips leading and trailing dashes and dots, so "AC/DC: Live?" becomes "ACDC Live".
    /// </summary>
    public static string SafeFileName(string nom)
    {
        string name = nom.Trim();
        if (name.IndexOf("--") > 1)
        {
            while (name.IndexOf("--") > -1)
            {
                name = name.Replace("--", "-");
            }
        }

        name = name.Replace("*", "");
        name = name.Replace("|", "");
        name = name.Replace("/", "");
        name = name.Replace(":", "");
        name = name.Replace("\"", "");
        name = name.Replace("<", "");
        name = name.Replace(">", "");
        name = name.Replace("?", "");
        if (name.Length > 99)
        {
            name = name.Substring(0, 99);
        }

        char[] trimChars = new char[2] { '-', '.' };
        name = name.TrimStart(trimChars);
        name = name.TrimEnd(trimChars);
        return name;
    }
}
