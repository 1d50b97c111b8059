/*
 * Matches M3U playlist entries to library songs, gathers timed LRC lyrics into a VMM Song XML
 * element, and writes the playing deck's position to a shared-memory channel. MatchPlaylistEntry
 * tries dictionary lookups first, then scans every library grid row, using SameText for titles and
 * artists and PreferSameFile to break ties. GetVmmLrcSource reads song fields into a VmmLrcSource;
 * AddVmmLrc then picks one LRC file per language through MediaLrcCandidates and LrcFileLanguage,
 * and AppendLrc embeds it. SignalVMMStart must run for a deck before its heartbeats or position
 * calls do anything, because it sets the shared _vmmDeck and _vmmSongId they check.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4;


public partial class frmMain : Form
{
    public delegate void AddRowDelegate();

    public enum AdvanceEnum : int
    {
        Forward,
        Back,
        Stay
    }

    internal class LibraryCacheEntry
    {
        public Song Song;

        public int RowIndex;

        public LibraryCacheEntry(Song s, int rowIndex)
        {
            Song = s;
            RowIndex = rowIndex;
        }
    }

    private class UserColInfo
    {
        public string Key;

        public int ColIndex;

        public bool IsImage;

        public bool IsMemo;

        public int ImageID;

        public Field Field;
    }

    /// <summary>
    /// Has is allocated once with exactly three flags and, being readonly, is never replaced.
    /// </summary>
    private sealed class VoiceDeck
    {
        public int SongId;
        public long Key;
        public int Sound;
        public readonly bool[] Has = new bool[3];
        public System.Windows.Forms.Timer AutoTimer;
        public bool AutoDone;
    }

    /// <summary>
    /// Keys are built once at type load as "#" plus a number, the same form used inline below for
    /// path and lyrics lookups.
    /// </summary>
    private static readonly string KEY_FlagMark = "#" + 10.ToString();
    private static readonly string KEY_Type = "#" + 8.ToString();
    private static readonly string KEY_TypeHebrew = "#" + 43.ToString();
    private static readonly string KEY_TypeID = "#" + 18.ToString();
    private static readonly string KEY_Length = "#" + 6.ToString();
    private static readonly string KEY_LastPlayed = "#" + 7.ToString();
    private static readonly string KEY_LastMarked = "#" + 29.ToString();
    private static readonly string KEY_LastFlagged = "#" + 27.ToString();
    private static readonly string KEY_SongLastPlayed = "#" + 23.ToString();
    private static readonly string KEY_SongAdded = "#" + 26.ToString();
    private static readonly string KEY_SongChanged = "#" + 28.ToString();
    private static readonly string KEY_Title = "#" + 1.ToString();
    private static readonly string KEY_TitleHEB = "#" + 21.ToString();
    /// <summary>
    /// Static, so these caches are shared by every form instance for the life of the process.
    /// </summary>
    private static Dictionary<int, SongType> _songTypeCache = new Dictionary<int, SongType>();
    private static Dictionary<string, Field> _fieldCache = new Dictionary<string, Field>();
    private static readonly Color InfoHighlightColor = Color.FromArgb(255, 236, 179);
    private static readonly object VMMStampLock = new object();
    private static string _lastVMMStamp = "";
    private static readonly Color ModeIconHotColor = Color.FromArgb(0, 224, 0);

    // Match one playlist entry to a library song: path and name checks first, then song fields.
    internal Song MatchPlaylistEntry(M3uPlaylist.Entry e, ref string rule)
    {
        // Every path that returns null without setting another rule leaves "No match"; null and
        // stop entries return at once.
        rule = "No match";
        if (e is null || e.IsStop) return null;
        // Path and raw line are each tried; the dictionary gets the trimmed text, the library key
        // lookup the untrimmed text.
        foreach (string sType in new[] { e.Path, e.Raw })
        {
            if (string.IsNullOrEmpty(sType)) continue;
            var s = CachedSong(dictFullPaths, sType.Trim());
            if (s is null && library is not null) s = library.FindSongByKey("#" + 5.ToString(), sType, true);
            if (s is not null) { rule = "Path"; return s; }
        }
        // Both ids must be positive; the key is "dk_vk", then "vk_vk" when they differ, e.g. IdDk
        // 12 and IdVk 34 try "12_34" then "34_34".
        if (e.IdDk > 0L && e.IdVk > 0L)
        {
            var s2 = CachedSong(dictDancebookKeys, e.IdDk.ToString() + "_" + e.IdVk.ToString());
            if (s2 is null && e.IdVk != e.IdDk) s2 = CachedSong(dictDancebookKeys, e.IdVk.ToString() + "_" + e.IdVk.ToString());
            if (s2 is not null) { rule = "Exact - IsraeliDance Key"; return s2; }
        }
        if (!string.IsNullOrEmpty(e.SongID))
        {
            var s3 = CachedSong(dictDancebookSongIDs, e.SongID);
            if (s3 is not null) { rule = "Exact - SongID"; return s3; }
        }

        // Any exception from GetFileName leaves this empty, which turns off the file-name
        // comparison below.
        string textFileName = "";
        try
        {
            textFileName = Path.GetFileName(!string.IsNullOrEmpty(e.Path) ? e.Path : e.Raw);
        }
        catch
        {
        }
        // Each pair is {title, artist}. With no artist, a title like "Artist - Song" adds both
        // {"Song","Artist"} and {"Artist","Song"}, since the order is unknown; the dash must not
        // be the first character.
        List<string[]> lstPairs = new List<string[]>();
        if (!string.IsNullOrEmpty(e.Title))
        {
            lstPairs.Add(new string[] { e.Title, e.Artist });
            int iDash = e.Title.IndexOf(" - ");
            if (string.IsNullOrEmpty(e.Artist) && iDash > 0)
            {
                lstPairs.Add(new string[] { e.Title.Substring(iDash + 3), e.Title.Substring(0, iDash) });
                lstPairs.Add(new string[] { e.Title.Substring(0, iDash), e.Title.Substring(iDash + 3) });
            }
        }
        List<Song> exact = new List<Song>();
        List<Song> lstTitle = new List<Song>();
        List<Song> lstFileName = new List<Song>();
        if (iGridLibrary is not null)
        {
            // One pass over every grid row fills three lists; rows whose SongObj cell holds no
            // Song are skipped.
            foreach (iGRow iGRow in iGridLibrary.Rows)
            {
                if (iGRow.Cells["SongObj"].Value is not Song song) continue;
                string[] asHeb = null;
                if (!string.IsNullOrEmpty(textFileName))
                {
                    // File names are compared case-insensitively and before the title check, so a
                    // song can count by file name even when there are no title pairs.
                    string sName = FieldText(song.GetField(FieldKeyValue.FullPath));
                    try { sName = Path.GetFileName(sName); } catch { }
                    if (string.Equals(sName, textFileName, StringComparison.OrdinalIgnoreCase)) lstFileName.Add(song);
                }
                if (lstPairs.Count == 0) continue;
                // A title may match the mojibake-repaired ID3 title or either of the two title
                // fields.
                asHeb = new string[] {
                    M3uPlaylist.RepairHebrewMojibake(FieldText(song.GetField(FieldKeyValue.ID3Title))),
                    (FieldText(song.GetField(KEY_Title))),
                    (FieldText(song.GetField(KEY_TitleHEB)))
                };
                // The first pair whose title matches decides: a matching artist makes it exact,
                // otherwise title-only; the break keeps a row from being classed twice.
                foreach (string[] lstPair in lstPairs)
                {
                    if (!SameText(lstPair[0], asHeb)) continue;
                    if (!string.IsNullOrEmpty(lstPair[1]) && SameText(lstPair[1], new string[] {
                        M3uPlaylist.RepairHebrewMojibake(FieldText(song.GetField(FieldKeyValue.ID3Artist))),
                        SongArtist(song, false), SongArtist(song, true) }))
                    {
                        if (!exact.Contains(song)) exact.Add(song);
                    }
                    else if (!lstTitle.Contains(song)) lstTitle.Add(song);
                    break;
                }
            }
        }
        // Priority runs exact, single title match, title match narrowed by file name, then single
        // file-name match.
        if (exact.Count > 0) { rule = "Exact - Title and Artist"; return PreferSameFile(exact, lstFileName); }
        if (lstTitle.Count == 1) { rule = "Optimistic - Title"; return lstTitle[0]; }
        if (lstTitle.Count > 1)
        {
            // Several title matches: one that also shares the file name wins.
            var sameName = System.Linq.Enumerable.ToList(System.Linq.Enumerable.Where(lstTitle, x => lstFileName.Contains(x)));
            if (sameName.Count == 1) { rule = "Optimistic - Title"; return sameName[0]; }
            // Several title matches with no unique file-name tiebreak return null and report the
            // count.
            rule = "Ambiguous - " + lstTitle.Count.ToString() + " songs with this title";
            return null;
        }
        if (lstFileName.Count == 1) { rule = "Optimistic - File name"; return lstFileName[0]; }
        // Several file-name matches report ambiguity; none leaves "No match".
        if (lstFileName.Count > 1) rule = "Ambiguous - " + lstFileName.Count.ToString() + " songs with this file name";
        return null;
    }

    // The text matches one of the values, normalized or stripped.
    private static bool SameText(string text, string[] values)
    {
        // Empty text after normalization never matches. Each value matches by normalized equality
        // or by stripped-name equality, and empty values are skipped.
        string a = M3uPlaylist.NormalizeText(text);
        if (string.IsNullOrEmpty(a)) return false;
        string aStrip = M3uPlaylist.StripName(text);
        foreach (string v in values)
        {
            if (string.IsNullOrEmpty(v)) continue;
            if ((M3uPlaylist.NormalizeText(v) ?? "") == (a ?? "") || (M3uPlaylist.StripName(v) ?? "") == (aStrip ?? "")) return true;
        }
        return false;
    }

    // Prefer a candidate whose file name also matches, or the first candidate.
    private static Song PreferSameFile(List<Song> candidates, List<Song> sameFile)
    {
        // Candidates keep their grid order; the caller only passes a non-empty list, so
        // candidates[0] exists.
        foreach (Song s in candidates) if (sameFile.Contains(s)) return s;
        return candidates[0];
    }

    VmmLrcSource GetVmmLrcSource(Song s)
    {
        // Fields start as empty strings, so if a field read throws, the error is logged and the
        // partly filled source is still returned.
        VmmLrcSource vmmLrcSource = new VmmLrcSource();
        try
        {
            vmmLrcSource.LyricsEng = Convert.ToString(s.GetField("#" + 17.ToString())).Trim();
            vmmLrcSource.LyricsHeb = Convert.ToString(s.GetField("#" + 25.ToString())).Trim();
            vmmLrcSource.MediaPath = Convert.ToString(s.GetField(FieldKeyValue.FullPath)).Trim();
            vmmLrcSource.TitleEng = Convert.ToString(s.GetField(KEY_Title)).Trim();
            vmmLrcSource.TitleHeb = Convert.ToString(s.GetField(KEY_TitleHEB)).Trim();
            SongType songType = SongType.GetSongTypeByID(Conversions.ToInteger(s.GetField(KEY_TypeID)));
            // Lyrics folder names are only built when the title yields a non-empty safe file name.
            if (!string.IsNullOrEmpty(modTasks.SafeFileName(vmmLrcSource.TitleEng)))
            {
                vmmLrcSource.FolderEng = modTasks.DoGetLyricsName(vmmLrcSource.TitleEng, modTasks.LyricsTypeName(songType, "ENG"), "ENG");
            }
            if (!string.IsNullOrEmpty(modTasks.SafeFileName(vmmLrcSource.TitleHeb)))
            {
                vmmLrcSource.FolderHeb = modTasks.DoGetLyricsName(vmmLrcSource.TitleHeb, modTasks.LyricsTypeName(songType, "HEB"), "HEB");
            }
        }
        catch (Exception ex)
        {
            AppState.Log(ex, AppState.LogLevels.Error);
        }
        return vmmLrcSource;
    }

    private class VmmLrcSource
    {
        public string LyricsEng = "";
        public string LyricsHeb = "";
        public string MediaPath = "";
        public string TitleEng = "";
        public string TitleHeb = "";
        public string FolderEng = "";
        public string FolderHeb = "";
    }

    /// <summary>
    /// Per language, the lyrics field is used if it ends in ".lrc"; only when the field is empty
    /// are the folder file and then the media-folder candidates tried, so a non-LRC lyrics value
    /// blocks all fallbacks. The document's root element must be Song, or nothing is added.
    /// </summary>
    private static void AddVmmLrc(XmlDocument doc, VmmLrcSource src)
    {
        if (src is null) return;
        var xmlElement = doc.SelectSingleNode("Song") as XmlElement;
        if (xmlElement is null) return;
        string lrcEng = IsLrcPath(src.LyricsEng) ? src.LyricsEng : "";
        string lrcHeb = IsLrcPath(src.LyricsHeb) ? src.LyricsHeb : "";
        bool noLyricsEng = string.IsNullOrEmpty(src.LyricsEng);
        bool noLyricsHeb = string.IsNullOrEmpty(src.LyricsHeb);
        if (noLyricsEng && !string.IsNullOrEmpty(src.FolderEng) && FileExistsQuietly(src.FolderEng + ".lrc"))
        {
            lrcEng = src.FolderEng + ".lrc";
        }
        if (noLyricsHeb && !string.IsNullOrEmpty(src.FolderHeb) && FileExistsQuietly(src.FolderHeb + ".lrc"))
        {
            lrcHeb = src.FolderHeb + ".lrc";
        }
        // The candidate scan runs only while at least one language with empty lyrics still has no
        // file.
        if ((noLyricsEng && string.IsNullOrEmpty(lrcEng)) || (noLyricsHeb && string.IsNullOrEmpty(lrcHeb)))
        {
            foreach (string sPath in MediaLrcCandidates(src))
            {
                // A file already chosen for either language is skipped so the same file is not
                // sent twice.
                if (SamePath(sPath, lrcEng) || SamePath(sPath, lrcHeb)) continue;
                // The language comes from the file's content, and the first candidate per language
                // wins.
                string language = LrcFileLanguage(sPath);
                if (language == "ENG" && noLyricsEng && string.IsNullOrEmpty(lrcEng))
                {
                    lrcEng = sPath;
                }
                else if (language == "HEB" && noLyricsHeb && string.IsNullOrEmpty(lrcHeb))
                {
                    lrcHeb = sPath;
                }
            }
        }
        AppendLrc(doc, xmlElement, "ENG", lrcEng);
        AppendLrc(doc, xmlElement, "HEB", lrcHeb);
    }
    private static List<string> MediaLrcCandidates(VmmLrcSource src)
    {
        // Candidates, in order: the media path with a ".lrc" extension, then each safe title name
        // plus ".lrc" in the media folder. For "C:\m\a.mp3" and title "Hora" that is "C:\m\a.lrc"
        // then "C:\m\Hora.lrc" when SafeFileName keeps "Hora". Only existing files are kept,
        // without duplicates.
        List<string> candidates = new List<string>();
        if (string.IsNullOrEmpty(src.MediaPath)) return candidates;
        try
        {
            string directoryName = Path.GetDirectoryName(src.MediaPath);
            List<string> paths = new List<string> { Path.ChangeExtension(src.MediaPath, ".lrc") };
            foreach (string title in new[] { src.TitleEng, src.TitleHeb })
            {
                string safeName = modTasks.SafeFileName(title);
                if (!string.IsNullOrEmpty(safeName)) paths.Add(Path.Combine(directoryName, safeName + ".lrc"));
            }
            foreach (string path in paths)
            {
                if (!candidates.Exists((string p) => SamePath(p, path)) && FileExistsQuietly(path)) candidates.Add(path);
            }
        }
        catch (Exception)
        {
        }
        return candidates;
    }
    private static bool SamePath(string a, string b)
    {
        // Empty paths never match; full paths are compared case-insensitively, falling back to the
        // raw strings if GetFullPath throws.
        if (string.IsNullOrEmpty(a) || string.IsNullOrEmpty(b)) return false;
        try { return string.Equals(Path.GetFullPath(a), Path.GetFullPath(b), StringComparison.OrdinalIgnoreCase); }
        catch (Exception) { return string.Equals(a, b, StringComparison.OrdinalIgnoreCase); }
    }
    private static string LrcFileLanguage(string sPath)
    {
        try
        {
            LrcLyrics lrcLyrics = LrcLyrics.Parse(LrcLyrics.ReadTextFile(sPath));
            // Only letters from alef to tav (U+05D0 to U+05EA) and ASCII letters count; digits,
            // punctuation and vowel points are ignored.
            int hebrewLetters = 0;
            int latinLetters = 0;
            foreach (LrcLyrics.LrcLine lrcLine in lrcLyrics.Lines)
            {
                string lineText = lrcLine.Text;
                for (int i = 0; i < lineText.Length; i++)
                {
                    char c = lineText[i];
                    if (c >= '\u05d0' && c <= '\u05ea')
                    {
                        hebrewLetters = checked(hebrewLetters + 1);
                    }
                    else if (c >= 'A' && c <= 'Z' || c >= 'a' && c <= 'z')
                    {
                        latinLetters = checked(latinLetters + 1);
                    }
                }
            }
            // No letters, or any read, parse or overflow failure, gives "" so the file goes to
            // neither language. Ties go to ENG: 10 Hebrew and 4 Latin give HEB, 3 and 3 give ENG.
            if (hebrewLetters == 0 && latinLetters == 0) return "";
            return (hebrewLetters > latinLetters) ? "HEB" : "ENG";
        }
        catch (Exception)
        {
        }
        return "";
    }
    private static bool IsLrcPath(string sPath)
    {
        // Callers pass VmmLrcSource fields, which start as empty strings; a null would throw here.
        return sPath.EndsWith(".lrc", StringComparison.OrdinalIgnoreCase);
    }
    private static bool FileExistsQuietly(string sPath)
    {
        // Any exception counts as a missing file.
        try
        {
            return File.Exists(sPath);
        }
        catch (Exception)
        {
        }
        return false;
    }
    private static void AppendLrc(XmlDocument doc, XmlElement song, string sLang, string sPath)
    {
        // The file is embedded only if it parses with timed lines and its UTF-8 size is within
        // VMM_LRC_MAX_BYTES; a read or parse error is logged and nothing is appended.
        if (string.IsNullOrEmpty(sPath)) return;
        try
        {
            string lrcText = LrcLyrics.ReadTextFile(sPath);
            if (!LrcLyrics.Parse(lrcText).HasTimedLines) return;
            if (Encoding.UTF8.GetByteCount(lrcText) > VMM_LRC_MAX_BYTES)
            {
                AppState.Log("VMM: LRC lyrics not sent, file too large: " + sPath, AppState.LogLevels.Error);
                return;
            }
            // Produces <Lrc Language="ENG|HEB" File="name.lrc"> with the raw LRC text as content.
            XmlElement xmlElement = doc.CreateElement("Lrc");
            xmlElement.SetAttribute("Language", sLang);
            xmlElement.SetAttribute("File", Path.GetFileName(sPath));
            xmlElement.AppendChild(doc.CreateTextNode(lrcText));
            song.AppendChild(xmlElement);
        }
        catch (Exception ex)
        {
            AppState.Log(ex, AppState.LogLevels.Error);
        }
    }

    private void SignalVMMStart(int index)
    {
        // Only one deck is tracked at a time; starting another deck replaces the tracked deck and
        // song.
        if (!bVMMSignal) return;
        var s = Publics.SongPlaying[index].mSong;
        if (s is null) return;
        _vmmDeck = index;
        _vmmSongId = s.ID;
        // Resetting the counter restarts the five-tick heartbeat cycle, and the call below writes
        // the first position at once.
        _vmmHeartbeat[index] = 0;
        SignalVMMPosition(index);
    }

    private void SignalVMMHeartbeat(int index)
    {
        if (index != _vmmDeck) return;
        // The counter is incremented before the test, so ticks 5, 10, 15 write and ticks 1 to 4 do
        // not.
        if ((_vmmHeartbeat[index] += 1) % 5 == 0) SignalVMMPosition(index);
    }

    private void SignalVMMPosition(int index, bool bStopped = false)
    {
        // _vmmSongId below zero means nothing is tracked; a stop sets it to -1.
        if (!bVMMSignal || index != _vmmDeck || _vmmSongId < 0) return;
        try
        {
            var sp = Publics.SongPlaying[index];
            int state;
            long pos = 0L;
            // Initialized for the stopped case, which writes position 0.
            long stamp = Stopwatch.GetTimestamp();
            // Stale guard: the deck now holds a different song.
            if (sp.mSong is null || sp.mSong.ID != _vmmSongId) return;
            // State codes written: 1 playing, 2 paused, 3 stopped; any other play state writes
            // nothing.
            if (bStopped) { state = 3; }
            else if (sp.State == SongPlayState.Playing)
            {
                state = 1;
                // Position first, then the clock, so stamp pins the position.
                pos = sp.PositionMs; stamp = Stopwatch.GetTimestamp();
            }
            else if (sp.State == SongPlayState.Paused)
            {
                state = 2;
                pos = sp.PositionMs; stamp = Stopwatch.GetTimestamp();
            }
            else return;
            // The id is captured before a stop clears it, so the stop record still carries the
            // song's id while later calls return early.
            long id = _vmmSongId;
            if (state == 3) _vmmSongId = -1;
            if (_vmmPosChannel is null)
            {
                // After a failed open, no retry happens for five seconds.
                if (System.DateTime.Now < _vmmPosChannelRetry) return;
                try
                {
                    _vmmPosChannel = new VmmPositionChannel();
                    // Only the first failure is logged; a later successful open logs a warning and
                    // re-arms that logging.
                    if (_vmmPosChannelFailLogged) { AppState.Log("VMM positions: shared memory open again", AppState.LogLevels.Warning); _vmmPosChannelFailLogged = false; }
                }
                catch (Exception exOpen)
                {
                    _vmmPosChannelRetry = System.DateTime.Now.AddSeconds(5);
                    if (!_vmmPosChannelFailLogged)
                    {
                        AppState.Log(exOpen, AppState.LogLevels.Error);
                        _vmmPosChannelFailLogged = true;
                    }
                    return;
                }
            }
            // Negative positions are clamped to zero.
            _vmmPosChannel.Write(id, Math.Max(0L, pos), state, sp.Speed, stamp);
        }
        catch (Exception ex) { AppState.Log(ex, AppState.LogLevels.Error); }
    }
}
