/*
 * Shared application state and small helpers: option flags and global forms used across the
 * program, the file and tag record structs, the library data folder, and path and shell helpers.
 * GetSafePath shortens a long media path, copying the file into a temporary ABX folder when
 * needed, and CleanUpSafePathCopies later removes stale copies. MediaPlay and MediaPlay2 pass
 * their target to a background thread through static fields, which are set before the thread
 * starts.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel;

internal static class modCommon
{
    public enum AudioMode : short
    {
        Mono,
        Stereo,
        MonoSplitLeft,
        MonoSplitRight,
        // Both channels carry the merged signal: the Mono mode under the name frmAudio plays it by.
        MonoRecombined = Mono
    }

    public struct MediaFileObject
    {
        public int Valid;

        public string FilePath;

        public string FileName;

        public string FileExt;

        public DateTime Created;

        public DateTime Modified;

        public long FileSize;
    }

    /// <summary>
    /// One record of tag values read from a file. Every text field is a string, even numeric ones
    /// such as track, year and BPM, and the scanner saves the file's modification time in Stamp.
    /// </summary>
    public struct MediaFileTag
    {
        public string Tag;

        public DateTime Stamp;

        public string Artist;

        public string Title;

        public string Album;

        public string Year;

        public string Genre;

        public string Track;

        public string Comment;

        public string BPM;

        public string BitRate;

        public string Channels;

        public string Encoder;

        public string FileFormat;

        public long FileLength;
    }

    [DllImport("user32")]
    public static extern int GetSysColor(int nIndex);

    [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
    private static extern int GetShortPathName(string lpszLongPath, StringBuilder lpszShortPath, int cchBuffer);

    public static clsFiles myFiles;

    public static XMLINI iniLibrary = new XMLINI();

    public static frmDataError fError = new frmDataError();

    public static string sMyDatabase = "MyMedia";

    public static bool bSourceOnline = false;

    public static string sSourcePath = "";

    public static bool bHelpBusy = false;

    public static bool bBulkHelpBusy = false;

    public static string sDataEngine = "";

    public static bool bID3UseV1 = false;

    public static bool bAutoFireWizard = false;

    public static frmSplash fSplash = new frmSplash();

    public static bool bUseAMPSHighlight = true;

    public static bool bMinimizeTools = false;

    public static bool bUseSplashScreen = true;

    public static bool bRTL = false;

    public static bool bAutoArtist = false;

    public static bool bAutoAlbum = false;

    public static bool bAutoYear = false;

    public static bool bUseAMPSPreview = false;

    public static bool bDoSecondTry = false;

    public static bool bDoReload = false;

    public static bool bEngineReady = false;

    public static List<clsFile> myFileList;

    public static frmAudio fAudio = new frmAudio();

    /// <summary>
    /// Read by the background thread that MediaPlay or MediaPlay2 starts, which may run after the
    /// call has returned.
    /// </summary>
    private static string sShellTargetPath;

    private static string sShellTarget2;

    private static string sShellTarget2Params;

    public static int iTotalRowsToRead = 0;

    public static bool bLoadingDone = false;

    public static AudioMode myAudioMode;

    public const int COLOR_ACTIVECAPTION = 2;

    public const int COLOR_GRADIENTACTIVECAPTION = 27;

    public static clsFiles myFiles2;

    public const int HKEY_LOCAL_MACHINE = -2147483646;

    public const int MAX_PATH = 260;

    /// <summary>
    /// Returns the root path plus MediaManager\data2010 with no trailing backslash, so callers add
    /// one before a file name, as DoCreateAccess does.
    /// </summary>
    public static string LibraryDataFolder()
    {
        return modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "RootPath", "C:\\AMPS\\") + "MediaManager\\data2010";
    }

    /// <summary>
    /// Deletes files in the temporary ABX folder whose last access time and creation time are both
    /// more than a day old. Any error, for one file or overall, is ignored.
    /// </summary>
    public static void CleanUpSafePathCopies()
    {
        try
        {
            string path = Path.Combine(Path.GetTempPath(), "ABX");
            if (!Directory.Exists(path))
                return;

            DateTime cutoff = DateTime.UtcNow.AddDays(-1);
            foreach (string file in Directory.GetFiles(path))
            {
                try
                {
                    if (File.GetLastAccessTimeUtc(file) < cutoff && File.GetCreationTimeUtc(file) < cutoff)
                        File.Delete(file);
                }
                catch (Exception)
                {
                }
            }
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// Asks Windows for the 8.3 short form of the path. It falls back to the original path when the
    /// call fails or needs more than MAX_PATH characters.
    /// </summary>
    public static string GetSafePath(string sourcePath)
    {
        StringBuilder stringBuilder = new StringBuilder(MAX_PATH);
        int num = GetShortPathName(sourcePath, stringBuilder, MAX_PATH);
        string text;
        if (num > 0 && num <= MAX_PATH)
            text = stringBuilder.ToString(0, num);
        else
            text = sourcePath;

        // A path still longer than 95 characters is replaced by a copy named from the source
        // path's hash plus its extension, so the same source maps to the same copy on each call.
        if (text.Length > 95)
        {
            try
            {
                string tempPath = Path.Combine(Path.GetTempPath(), "ABX");
                if (!Directory.Exists(tempPath))
                    Directory.CreateDirectory(tempPath);

                string safeName = ((uint)sourcePath.GetHashCode()).ToString() + Path.GetExtension(sourcePath);
                string destination = Path.Combine(tempPath, safeName);
                FileInfo sourceInfo = new FileInfo(sourcePath);
                FileInfo destinationInfo = new FileInfo(destination);
                // Copies only when the copy is missing or differs in length or last write time.
                // The write time is then copied across, so the next call finds a match.
                if (!destinationInfo.Exists || destinationInfo.Length != sourceInfo.Length || destinationInfo.LastWriteTimeUtc != sourceInfo.LastWriteTimeUtc)
                {
                    try
                    {
                        File.Copy(sourcePath, destination, overwrite: true);
                        File.SetLastWriteTimeUtc(destination, sourceInfo.LastWriteTimeUtc);
                    }
                    catch (Exception) when (destinationInfo.Exists)
                    {
                    }
                }
                // If copying over an existing copy fails, that older copy is still returned. If no
                // copy existed, the exception reaches the outer catch and the short or original
                // path is kept.
                text = destination;
            }
            catch (Exception)
            {
            }
        }

        return text;
    }

    public static bool IsMedia(string file)
    {
        file = file.ToLower();
        return false;
    }

    /// <summary>
    /// Treats the text as a byte count and shows megabytes with three decimals; for example,
    /// "1048576" gives "1.000 MB".
    /// </summary>
    public static string GetFileSize(string varSize)
    {
        string text = Strings.Format(Conversions.ToDouble(varSize) / 1024.0 / 1024.0, "###0.000") + " MB";
        return text;
    }

    /// <summary>
    /// Opens the target with its associated program on a new thread, so the caller does not wait. A
    /// null or empty target does nothing, and a failure shows a message box from that thread.
    /// </summary>
    public static void MediaPlay(string sTargetPath)
    {
        if (string.IsNullOrEmpty(sTargetPath))
        {
            return;
        }

        sShellTargetPath = sTargetPath;
        Thread thread = new Thread(DoBackgroundShell);
        thread.Start();
    }

    private static void DoBackgroundShell()
    {
        DoShell();
    }

    private static void DoShell()
    {
        try
        {
            Process.Start(sShellTargetPath);
        }
        catch (Exception)
        {
            Interaction.MsgBox("Unable to run " + sShellTargetPath, MsgBoxStyle.OkOnly, "File Error");
        }
    }

    /// <summary>
    /// Works like MediaPlay but also passes command-line arguments to the started program.
    /// </summary>
    public static void MediaPlay2(string sTargetPath, string sTargetParams)
    {
        if (string.IsNullOrEmpty(sTargetPath))
        {
            return;
        }

        sShellTargetPath = sTargetPath;
        sShellTarget2Params = sTargetParams;
        Thread thread = new Thread(DoBackgroundShell2);
        thread.Start();
    }

    private static void DoBackgroundShell2()
    {
        DoShell2();
    }

    private static void DoShell2()
    {
        try
        {
            Process.Start(sShellTargetPath, sShellTarget2Params);
        }
        catch (Exception)
        {
            Interaction.MsgBox("Unable to run " + sShellTargetPath, MsgBoxStyle.OkOnly, "File Error");
        }
    }
}
