/*
 * converts audio files by running ffmpeg, and keeps every tool process and temp file it starts in
 * shared static sets under one lock, so that a shutdown can kill the processes, wait briefly for
 * native tag calls and delete the unfinished temps. TranscodeToFile first clears stale temps in
 * the target folder, then registers a work-temp output for the length of the job and runs the
 * core. The core either takes MPEG audio straight out of a WAV, or runs ffmpeg, retrying once
 * without album art if that fails. It then carries the tags across: cloned byte for byte or copied
 * by AudioGenie for MP3 to MP3, or added through ffprobe and iTunes frames for M4A. RemoveOriginal
 * and TryDelete deal with files afterwards, the library helpers refresh the song rows of a path,
 * and TranscodeChoice keeps the chosen format and its options in the settings.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Xml;
using System.Xml.Linq;

namespace AMPS4
{
    //
    // CONVERTING A SONG TO ANOTHER FORMAT, VIA FFMPEG.
    //
    // The original is never touched while the work runs: the converted file is written to a temp name in
    // the same folder, and only when that has succeeded is the original taken out - recycled if the drive
    // has a Recycle Bin, deleted otherwise.
    //
    // ffmpeg's own stdout is parsed for progress, and stderr - the error text - is collected for when it
    // fails. ffmpeg is a console program with a UTF-8 output, so it runs under UseShellExecute = false
    // with its output read as UTF-8.
    //
    public static class AudioTranscoder
    {
        // the marker in a converted file's temp name
        private const string PART_MARK = ".transcoding-";

        // the marker of a kept temp file's sidecar: a temp with one is not cleaned up as stale
        private const string KEEP_MARK = ".keep";

        // that the app is closing - set under RunningLock, and checked under it on the way in, so that a
        // conversion cannot START once the shutdown has begun
        private static bool _abortingAll;

        /// <summary>
        /// read under the same lock that TrackTool checks, so the value is in step with the set of
        /// tracked processes
        /// </summary>
        public static bool AbortingAll
        {
            get
            {
                lock (RunningLock) return _abortingAll;
            }
        }

        /// <summary>
        /// the outcome of RemoveOriginal; with Failed, its errorText holds the reason
        /// </summary>
        public enum OriginalRemoval
        {
            Recycled,     // moved to the Recycle Bin
            Deleted,      // deleted outright (the drive has no Recycle Bin)
            Failed        // the original could not be touched - it is kept
        }

        // ------------------------------------------------------------ the jobs' processes

        // the native tag library is used by one job at a time
        public static readonly object AudioGenieLock = new object();
        /// <summary>
        /// guards _abortingAll, RunningTools, RunningTemps and KeptTemps together, so setting the
        /// abort flag and taking the snapshots happen as one step
        /// </summary>
        private static readonly object RunningLock = new object();
        /// <summary>
        /// the ffmpeg and ffprobe processes now running; AbortAllForShutdown kills every one in its
        /// snapshot
        /// </summary>
        private static readonly HashSet<Process> RunningTools = new HashSet<Process>();
        /// <summary>
        /// temp path to "kept for the caller": false while a job is writing it, true once
        /// UntrackTemp was told the caller keeps it; case-insensitive as Windows paths are, and
        /// every key, kept or not, is deleted by AbortAllForShutdown
        /// </summary>
        private static readonly Dictionary<string, bool> RunningTemps = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// temps that KeepAside could not rename or copy; CleanStaleTemps skips them whatever their
        /// age, for as long as the process lives
        /// </summary>
        private static readonly HashSet<string> KeptTemps = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// the count of native calls in progress, changed only through Interlocked;
        /// AbortAllForShutdown polls it within its time budget
        /// </summary>
        private static int _nativeCalls = 0;

        /// <summary>
        /// held in upper case; lookups upper-case the key first, since Array.IndexOf compares
        /// case-sensitively
        /// </summary>
        private static readonly string[] GainTags = new string[]
        {
            "REPLAYGAIN_TRACK_GAIN", "REPLAYGAIN_TRACK_PEAK", "REPLAYGAIN_ALBUM_GAIN", "REPLAYGAIN_ALBUM_PEAK",
            "MP3GAIN_UNDO", "MP3GAIN_MINMAX", "MP3GAIN_ALBUM_MINMAX"
        };

        /// <summary>
        /// keys left out when deciding which source tags still need carrying across, in
        /// AddM4aCustomTags and TagQuickMp3
        /// </summary>
        private static readonly HashSet<string> NotCopiedTags = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "encoder", "major_brand", "minor_version", "compatible_brands", "handler_name", "vendor_id",
            "creation_time", "language", "iTunSMPB", "iTunNORM", "iTunPGAP"
        };

        /// <summary>
        /// the check of the flag and the Add happen under one lock, so a process is either in
        /// AbortAllForShutdown's snapshot or killed right here; false tells the caller the process
        /// is already being killed
        /// </summary>
        public static bool TrackTool(Process p)
        {
            lock (RunningLock)
            {
                if (!_abortingAll) { RunningTools.Add(p); return true; }
            }
            // the kill runs outside the lock, so RunningLock is held only for the flag check
            KillTool(p);
            return false;
        }

        public static void UntrackTool(Process p)
        {
            lock (RunningLock) RunningTools.Remove(p);
        }

        public static void TrackTemp(string tempPath)
        {
            // each new registration also drops entries marked as kept whose file has since gone;
            // ToList takes the keys first, because removing from a Dictionary while enumerating it
            // throws
            lock (RunningLock)
            {
                // kept temps whose file is gone are no longer of interest
                foreach (string orphan in RunningTemps
                                              .Where(kv => kv.Value && !File.Exists(kv.Key)).Select(kv => kv.Key).ToList())
                    RunningTemps.Remove(orphan);
                RunningTemps[tempPath] = false;
            }
        }

        /// <summary>
        /// TranscodeToFile passes keptForCaller as true only when the result is Ok; a kept entry
        /// whose file no longer exists is simply removed
        /// </summary>
        public static void UntrackTemp(string tempPath, bool keptForCaller = false)
        {
            lock (RunningLock)
            {
                if (keptForCaller && File.Exists(tempPath)) RunningTemps[tempPath] = true;  // see TrackTemp above
                else RunningTemps.Remove(tempPath);
            }
        }

        // gives a finished temp a readable name beside the intended one; if it cannot be renamed, the temp
        // itself is kept and marked so that it is not cleaned up
        public static string KeepAside(string tempPath, string intendedPath)
        {
            // the name is built from the intended path and the temp's extension, since the temp
            // holds the new format: intended "C:\Music\Song.flac" with temp
            // "Song.transcoding-1a2b3c4d.mp3" gives "C:\Music\Song (converted).mp3", then "Song
            // (converted 2).mp3", then 3 and so on while those exist
            string folder = Path.GetDirectoryName(intendedPath);
            string baseName = Path.GetFileNameWithoutExtension(intendedPath);
            string ext = Path.GetExtension(tempPath);
            string aside = Path.Combine(folder, baseName + " (converted)" + ext);
            int number = 2;
            while (File.Exists(aside))
            {
                aside = Path.Combine(folder, baseName + " (converted " + number + ")" + ext);
                number++;
            }

            // starts as the temp path, so that if both the move and the copy fail, the temp itself
            // is what is returned
            string keptPath = tempPath;
            try
            {
                File.Move(tempPath, aside);
                keptPath = aside;
            }
            catch (Exception moveError) when (moveError is IOException || moveError is UnauthorizedAccessException)
            {
                AppState.Log("Transcode: the new file could not be renamed off its temp name: " + tempPath + " | " + moveError.Message, AppState.LogLevels.Warning);
                try
                {
                    // the fallback when the move fails; once the copy exists the returned path
                    // already points to it, even if the temp then cannot be deleted
                    File.Copy(tempPath, aside);
                    keptPath = aside;
                    try
                    {
                        File.Delete(tempPath);
                    }
                    catch (Exception deleteError) when (deleteError is IOException || deleteError is UnauthorizedAccessException)
                    {
                    }
                }
                catch (Exception copyError) when (copyError is IOException || copyError is UnauthorizedAccessException)
                {
                    AppState.Log("Transcode: the new file could not be copied to " + aside + " either | " + copyError.Message, AppState.LogLevels.Warning);
                }
            }

            lock (RunningLock)
            {
                // equal paths mean neither the move nor the copy worked: the temp moves from
                // RunningTemps to KeptTemps, and an empty ".keep" sidecar marks it on disk too, so
                // that CleanStaleTemps spares it also in a later run when KeptTemps is empty
                if ((keptPath ?? "") == (tempPath ?? ""))
                {
                    RunningTemps.Remove(tempPath);
                    KeptTemps.Add(tempPath);
                    try
                    {
                        File.WriteAllText(tempPath + KEEP_MARK, "");
                    }
                    catch (Exception markError) when (markError is IOException || markError is UnauthorizedAccessException)
                    {
                    }
                }
                else if (!File.Exists(tempPath))
                {
                    // the rename or copy worked and the temp is gone; if the temp is still there
                    // after a copy, it stays in RunningTemps so that shutdown removes it
                    RunningTemps.Remove(tempPath);
                }
            }
            return keptPath;
        }

        /// <summary>
        /// errors from a process that has already exited, never started or cannot be killed are
        /// swallowed, so a kill never throws
        /// </summary>
        private static void KillTool(Process p)
        {
            try
            {
                if (!p.HasExited) p.Kill();
            }
            catch (Exception ex) when (ex is InvalidOperationException || ex is Win32Exception || ex is NotSupportedException)
            {
            }
        }

        // calls into the native library are waited on at shutdown rather than killed
        public static void NativeCallStarted()
        {
            // each call must be paired with NativeCallEnded, or AbortAllForShutdown waits out its
            // whole budget
            Interlocked.Increment(ref _nativeCalls);
        }

        public static void NativeCallEnded()
        {
            Interlocked.Decrement(ref _nativeCalls);
        }

        // ends the running tools, waits briefly for native calls, and removes the temp files still in work
        public static void AbortAllForShutdown()
        {
            // the flag and the snapshot are taken under one lock; any TrackTool after this kills
            // its own process, so the snapshot plus that check cover every tool
            Process[] tools;
            lock (RunningLock)
            {
                _abortingAll = true;
                tools = RunningTools.ToArray();
            }

            // one clock gives a shared budget: about 1500 ms for the killed tools to exit, and
            // 2000 ms overall for native calls and deleting temps; if killing takes 400 ms and the
            // first wait 300 ms, the second tool waits at most 800 ms
            Stopwatch clock = Stopwatch.StartNew();
            foreach (Process tool in tools)
                KillTool(tool);
            foreach (Process tool in tools)
            {
                try
                {
                    // Math.Max keeps the timeout from going negative once the budget is spent, as
                    // WaitForExit treats -1 as "wait forever" and rejects other negative values
                    tool.WaitForExit((int)Math.Max(0L, 1500L - clock.ElapsedMilliseconds));
                }
                catch (Exception ex) when (ex is InvalidOperationException || ex is Win32Exception || ex is NotSupportedException)
                {
                }
            }

            // CompareExchange with equal values is an atomic read of the counter
            while (Interlocked.CompareExchange(ref _nativeCalls, 0, 0) > 0 && clock.ElapsedMilliseconds < 2000L)
                Thread.Sleep(50);

            string[] temps;
            // the keys are copied under the lock and deleted outside it, so the slow retries do
            // not hold RunningLock
            lock (RunningLock) temps = RunningTemps.Keys.ToArray();

            List<string> left = new List<string>(temps);
            while (true)
            {
                // goes backwards so that RemoveAt does not shift entries not yet visited; a file
                // already missing counts as done, while one still locked by a just-killed process
                // is retried every 100 ms until the clock reaches 2000 ms
                for (int i = left.Count - 1; i >= 0; i--)
                {
                    try
                    {
                        if (File.Exists(left[i])) File.Delete(left[i]);
                        left.RemoveAt(i);
                    }
                    catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                    {
                    }
                }
                if (left.Count == 0 || clock.ElapsedMilliseconds >= 2000L) break;
                Thread.Sleep(100);
            }

            foreach (string temp in left)
                AppState.Log("Shutdown: temp file left: " + temp, AppState.LogLevels.Warning);
        }

        /// <summary>
        /// ext must include its dot: "C:\Music\Song.flac" with ".mp3" gives
        /// "C:\Music\Song.transcoding-" plus eight hex characters of a new Guid plus ".mp3", so two
        /// jobs on one source get different names and CleanStaleTemps' pattern matches both
        /// </summary>
        public static string TempPathFor(string sourcePath, string ext)
        {
            return Path.Combine(Path.GetDirectoryName(sourcePath),
                                Path.GetFileNameWithoutExtension(sourcePath) + PART_MARK + Guid.NewGuid().ToString("N").Substring(0, 8) + ext);
        }

        /// <summary>
        /// TranscodeToFile uses it to decide whether the output is tracked as a temp
        /// </summary>
        public static bool IsWorkTempName(string filePath)
        {
            return AudioFiles.IsWorkTempName(filePath);
        }

        // removes temps older than an hour that are neither kept nor marked as kept, and sidecars whose temp is gone
        public static void CleanStaleTemps(string folder)
        {
            try
            {
                // both patterns also match ".keep" sidecars, since these carry the marker in their
                // names; the ".tagclone-" temps come from TagQuickMp3
                foreach (string file in Directory.EnumerateFiles(folder, "*.transcoding-*").Concat(Directory.EnumerateFiles(folder, "*.tagclone-*")))
                {
                    try
                    {
                        bool kept;
                        lock (RunningLock) kept = KeptTemps.Contains(file);

                        // a sidecar is removed only when its temp is gone, and the continue keeps
                        // it from being aged out as if it were a temp
                        if (file.EndsWith(KEEP_MARK, StringComparison.OrdinalIgnoreCase))
                        {
                            if (!File.Exists(file.Substring(0, file.Length - KEEP_MARK.Length)))
                                File.Delete(file);
                            continue;
                        }

                        // RunningTemps is not consulted, so only its age spares a temp in work; a
                        // temp last written 90 minutes ago with no sidecar and not in KeptTemps is
                        // deleted, one written 30 minutes ago is left
                        kept = kept || File.Exists(file + KEEP_MARK);
                        if (!kept && File.GetLastWriteTimeUtc(file) < DateTime.UtcNow.AddHours(-1d))
                            File.Delete(file);
                    }
                    catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                    {
                    }
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
            }
        }

        /// <summary>
        /// true only for MP3 to MP3, case-insensitively; BuildArgs then has ffmpeg write a bare
        /// stream, and the tags are cloned onto it afterwards
        /// </summary>
        public static bool ClonesTags(string sourcePath, string outPath)
        {
            return string.Equals(Path.GetExtension(sourcePath), ".mp3", StringComparison.OrdinalIgnoreCase)
                && string.Equals(Path.GetExtension(outPath), ".mp3", StringComparison.OrdinalIgnoreCase);
        }

        public static string BuildArgs(string sourcePath, string outPath, string codecArgs, bool withArt)
        {
            string mapping;
            if (ClonesTags(sourcePath, outPath))
            {
                // drops all metadata and chapters and has the muxer write no ID3v2 or ID3v1 tag,
                // so that the cloned tags go onto an untagged stream; no picture stream is mapped
                // here
                mapping = " -map_metadata -1 -map_chapters -1 " + codecArgs + " -id3v2_version 0 -write_id3v1 0";
            }
            else
            {
                bool toMp3 = string.Equals(Path.GetExtension(outPath), ".mp3", StringComparison.OrdinalIgnoreCase);
                // the "?" makes the attached-picture map optional, so a source with no art still
                // converts; the global tags and the first audio stream's tags both become output
                // tags, the gain tags are blanked, the art is copied without re-encoding, and an
                // MP3 target gets ID3v2.3
                mapping = (withArt ? " -map 0:v:disp:attached_pic?" : "")
                        + " -map_metadata 0 -map_metadata 0:s:a:0" + NoGainTagArgs()
                        + " " + codecArgs
                        + (withArt ? " -c:v copy -disposition:v attached_pic" : "")
                        + (toMp3 ? " -id3v2_version 3" : "");
            }
            // -y overwrites an existing output, -progress pipe:1 sends key=value progress lines to
            // stdout for RunFfmpeg to read, and -nostats keeps the status line off stderr, which
            // RunFfmpeg collects as error text
            return "-hide_banner -nostdin -y -i \"" + sourcePath + "\" -map 0:a:0" + mapping + " -progress pipe:1 -nostats \"" + outPath + "\"";
        }

        /// <summary>
        /// registers a work-temp output for the whole job; if the core throws, result stays null
        /// and the finally removes the registration, while an Ok result leaves it marked as kept
        /// for the caller
        /// </summary>
        public static TranscodeResult TranscodeToFile(string ffmpeg, string sourcePath, string outPath, string codecArgs, bool keepArt, long seconds, IProgress<double> progress, CancellationToken token)
        {
            // GetFullPath makes a bare file name resolve to its folder, rather than giving an
            // empty directory name
            CleanStaleTemps(Path.GetDirectoryName(Path.GetFullPath(outPath)));
            bool isTemp = IsWorkTempName(outPath);
            if (isTemp) TrackTemp(outPath);

            TranscodeResult result = null;
            try
            {
                result = TranscodeToFileCore(ffmpeg, sourcePath, outPath, codecArgs, keepArt, seconds, progress, token);
                return result;
            }
            finally
            {
                if (isTemp) UntrackTemp(outPath, result != null && result.Ok);
            }
        }

        /// <summary>
        /// failures come back in the result rather than as exceptions, and every failure path
        /// deletes the output
        /// </summary>
        private static TranscodeResult TranscodeToFileCore(string ffmpeg, string sourcePath, string outPath, string codecArgs, bool keepArt, long seconds, IProgress<double> progress, CancellationToken token)
        {
            // MPEG audio carried in a WAV file is taken out as it is, not re-encoded
            if (string.Equals(Path.GetExtension(sourcePath), ".wav", StringComparison.OrdinalIgnoreCase)
                && string.Equals(Path.GetExtension(outPath), ".mp3", StringComparison.OrdinalIgnoreCase)
                && !token.IsCancellationRequested)
            {
                // the fast path for WAV to MP3; if the extract reports an error, the code falls
                // through to a normal ffmpeg run
                WavMpegExtract.MpegInWav mpeg = WavMpegExtract.Inspect(sourcePath);
                if (mpeg.IsMpeg)
                {
                    string extractError = WavMpegExtract.Extract(sourcePath, mpeg, outPath);
                    if (string.IsNullOrEmpty(extractError))
                    {
                        // tagging is done on the extracted file; cancellation during it deletes
                        // that file, while a tag failure is only a warning and the quick
                        // conversion still counts as a success
                        string tagWarning = TagQuickMp3(ffmpeg, sourcePath, outPath, token);
                        if (token.IsCancellationRequested)
                        {
                            TryDelete(outPath);
                            return new TranscodeResult { Cancelled = true };
                        }
                        // no ffmpeg progress was reported on this path, so completion is reported
                        // at once
                        if (progress != null) progress.Report(1d);
                        if (!string.IsNullOrEmpty(tagWarning))
                            AppState.Log("Transcode: " + sourcePath + ": " + tagWarning, AppState.LogLevels.Warning);
                        return new TranscodeResult { ExitCode = 0, Info = "quick conversion, not re-encoded: " + mpeg.Description, Warning = tagWarning };
                    }
                    AppState.Log("Transcode: MPEG in WAV not extracted, transcoding instead: " + sourcePath + " | " + extractError, AppState.LogLevels.Warning);
                }
            }

            bool clonesTags = ClonesTags(sourcePath, outPath);
            // art is never requested when cloning tags, because BuildArgs' cloning branch maps no
            // picture stream
            bool withArt = keepArt && !clonesTags;
            TranscodeResult result = RunFfmpeg(ffmpeg, BuildArgs(sourcePath, outPath, codecArgs, withArt), seconds, progress, token);

            // a failed run with art is retried once without art, after the partial output is
            // deleted and progress reset to 0; ArtDropped is set only when the retry succeeds
            if (withArt && !result.Cancelled && !OutputOk(result, outPath))
            {
                AppState.Log("Transcode with album art failed (" + result.ExitCode + "), trying without: " + sourcePath + " | " + result.ErrorText, AppState.LogLevels.Warning);
                string firstError = result.ErrorText;
                TryDelete(outPath);
                if (progress != null) progress.Report(0d);
                result = RunFfmpeg(ffmpeg, BuildArgs(sourcePath, outPath, codecArgs, false), seconds, progress, token);
                // if the retry fails too, the first run's error text is reported in place of the
                // second's, when there was one
                if (OutputOk(result, outPath))
                    result.ArtDropped = true;
                else if (!string.IsNullOrEmpty(firstError))
                    result.ErrorText = firstError;
            }

            // ffmpeg can exit with 0 and still leave no file or an empty one; ExitCode is then
            // forced to -1 so that Ok is false, while a cancelled result already fails Ok through
            // Cancelled
            if (result.Cancelled || !OutputOk(result, outPath))
            {
                if (!result.Cancelled)
                    AppState.Log("Transcode failed (" + result.ExitCode + "): " + sourcePath + " | " + codecArgs + " | " + result.ErrorText, AppState.LogLevels.Warning);
                if (result.ExitCode == 0 && !result.Cancelled)
                {
                    result.ExitCode = -1;
                    if (string.IsNullOrEmpty(result.ErrorText)) result.ErrorText = "ffmpeg made no output";
                }
                TryDelete(outPath);
                return result;
            }

            if (clonesTags)
            {
                // the byte-for-byte clone is tried first and AudioGenie only when it fails; an
                // AudioGenie failure deletes the output and sets ExitCode to -1, so the result is
                // not Ok
                Mp3TagClone.CloneResult clone = Mp3TagClone.CloneTags(sourcePath, outPath);
                if (clone.Ok)
                {
                    if (clone.GainItemsDropped > 0)
                        result.Info = clone.GainItemsDropped + " mp3gain / ReplayGain item(s) left out";
                }
                else
                {
                    string copyError = CopyTagsWithAudioGenie(sourcePath, outPath);
                    // a copy with no error is still checked: a source with ID3v2 frames and a
                    // target with none counts as failed
                    if (string.IsNullOrEmpty(copyError) && Id3v2HasFrames(sourcePath) && !Id3v2HasFrames(outPath))
                        copyError = "AudioGenie could not read the ID3v2 tag: the copy came out empty";
                    if (!string.IsNullOrEmpty(copyError))
                    {
                        TryDelete(outPath);
                        result.ExitCode = -1;
                        result.ErrorText = "the tags could not be copied (" + clone.Message + "; " + copyError + "); the original was kept";
                        AppState.Log("Transcode: " + sourcePath + ": " + result.ErrorText, AppState.LogLevels.Warning);
                        return result;
                    }
                    string gainError = "";
                    // gain items are taken out afterwards, since this path copies the tags without
                    // the clone's filtering; a negative count with an error text is only logged
                    if (Mp3TagClone.RemoveGainItems(outPath, ref gainError) < 0 && !string.IsNullOrEmpty(gainError))
                        AppState.Log("Transcode: gain items not removed: " + gainError, AppState.LogLevels.Warning);
                    result.Warning = "tags not cloned byte for byte (" + clone.Message + "); copied by AudioGenie";
                    AppState.Log("Transcode: " + sourcePath + ": " + result.Warning, AppState.LogLevels.Warning);
                }
            }
            else if (string.Equals(Path.GetExtension(outPath), ".m4a", StringComparison.OrdinalIgnoreCase))
            {
                // a failure here is only a warning; the converted file is kept
                string tagWarning = AddM4aCustomTags(ffmpeg, sourcePath, outPath);
                if (!string.IsNullOrEmpty(tagWarning))
                {
                    result.Warning = tagWarning;
                    AppState.Log("Transcode: " + sourcePath + ": " + tagWarning, AppState.LogLevels.Warning);
                }
            }
            return result;
        }

        /// <summary>
        /// each gain tag gets an empty value both globally and on the first audio stream, e.g. "
        /// -metadata REPLAYGAIN_TRACK_GAIN= -metadata:s:a:0 REPLAYGAIN_TRACK_GAIN="; seven tags
        /// give fourteen options
        /// </summary>
        private static string NoGainTagArgs()
        {
            StringBuilder args = new StringBuilder();
            foreach (string tag in GainTags)
                args.Append(" -metadata ").Append(tag).Append("= -metadata:s:a:0 ").Append(tag).Append('=');
            return args.ToString();
        }

        /// <summary>
        /// null means the tags could not be read: ffprobe.exe is not beside ffmpeg, the file is
        /// missing, shutdown has begun, the probe took over 10 seconds or exited non-zero, or its
        /// output failed to parse; an empty dictionary means the file has no tags
        /// </summary>
        private static Dictionary<string, string> ProbeTags(string ffmpeg, string filePath)
        {
            string ffprobe = Path.Combine(Path.GetDirectoryName(ffmpeg) ?? "", "ffprobe.exe");
            if (!File.Exists(ffprobe) || !File.Exists(filePath) || AbortingAll) return null;

            ProcessStartInfo info = new ProcessStartInfo(ffprobe, "-v error -select_streams a:0 -show_entries format_tags:stream_tags -of xml \"" + filePath + "\"")
            {
                UseShellExecute = false,
                CreateNoWindow = true,
                RedirectStandardOutput = true,
                StandardOutputEncoding = Encoding.UTF8
            };
            try
            {
                using (Process probe = Process.Start(info))
                {
                    // returns null if shutdown began after the check above, as TrackTool has then
                    // killed the probe
                    if (!TrackTool(probe)) return null;
                    try
                    {
                        // stdout is read asynchronously before waiting, since a full redirected
                        // pipe would block ffprobe and the wait would then time out
                        Task<string> output = probe.StandardOutput.ReadToEndAsync();
                        if (!probe.WaitForExit(10000))
                        {
                            KillTool(probe);
                            return null;
                        }
                        if (probe.ExitCode != 0) return null;

                        // XmlResolver is null, so no external DTD or entity is loaded while
                        // parsing
                        XmlDocument doc = new XmlDocument { XmlResolver = null };
                        doc.LoadXml(output.Result);
                        Dictionary<string, string> tags = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                        // "//tag" takes both format and stream tags; keys compare
                        // case-insensitively and the first one in document order wins
                        foreach (XmlNode node in doc.SelectNodes("//tag"))
                        {
                            string key = node.Attributes["key"]?.Value;
                            if (!string.IsNullOrEmpty(key) && !tags.ContainsKey(key))
                                tags[key] = node.Attributes["value"]?.Value ?? "";
                        }
                        return tags;
                    }
                    finally
                    {
                        UntrackTool(probe);
                    }
                }
            }
            catch (Exception ex) when (ex is InvalidOperationException || ex is Win32Exception || ex is XmlException || ex is IOException)
            {
                AppState.Log("Transcode: ffprobe tags of " + filePath + ": " + ex.Message, AppState.LogLevels.Warning);
                return null;
            }
        }

        // adds the source's tags that ffmpeg did not carry into the M4A as iTunes frames
        private static string AddM4aCustomTags(string ffmpeg, string sourcePath, string target)
        {
            // an unreadable source gives no warning, as there is nothing known to add; an
            // unreadable target does give one
            Dictionary<string, string> sourceTags = ProbeTags(ffmpeg, sourcePath);
            if (sourceTags == null) return "";

            Dictionary<string, string> have = ProbeTags(ffmpeg, target);
            if (have == null) return "the M4A's tags could not be read back, so the custom tags were not added";

            // keeps source tags with a non-blank value whose key the M4A does not already have,
            // that is not in NotCopiedTags and that is not a gain tag
            List<KeyValuePair<string, string>> missing = sourceTags
                .Where(t => t.Value.Trim().Length > 0
                         && !have.ContainsKey(t.Key)
                         && !NotCopiedTags.Contains(t.Key)
                         && Array.IndexOf(GainTags, t.Key.ToUpperInvariant()) < 0)
                .ToList();
            if (missing.Count == 0) return "";

            // the lock is held from analyze through save, so no other job's AudioGenie calls fall
            // in between
            lock (AudioGenieLock)
            {
                try
                {
                    // the result is cast to short, and zero or below counts as failure
                    if ((short)AudioGenie4.AUDIOAnalyzeFile(target) <= 0)
                        return "the custom tags could not be added: " + AudioGenieError();
                    foreach (KeyValuePair<string, string> tag in missing)
                        AudioGenie4.MP4SetiTuneFrame(tag.Key, tag.Value);
                    if (!AudioGenie4.MP4SaveChanges())
                        return "the custom tags could not be saved: " + AudioGenieError();
                    return "";
                }
                catch (Exception ex)
                {
                    return "the custom tags could not be added: " + ex.Message;
                }
            }
        }

        /// <summary>
        /// reads the 10-byte ID3v2 header plus the first byte after it; FileShare.ReadWrite lets it
        /// read a file that another handle has open for writing
        /// </summary>
        public static bool Id3v2HasFrames(string filePath)
        {
            try
            {
                using (FileStream stream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    byte[] header = new byte[11];
                    if (stream.Read(header, 0, 11) < 11 || header[0] != (byte)'I' || header[1] != (byte)'D' || header[2] != (byte)'3')
                        return false;
                    // the size is syncsafe, seven bits per byte: bytes 00 00 02 01 give 2 << 7 | 1
                    // = 257
                    int size = (header[6] & 127) << 21 | (header[7] & 127) << 14 | (header[8] & 127) << 7 | header[9] & 127;
                    if (size <= 0) return false;
                    // bit 0x40 of the flags byte marks an extended header; without one, the first
                    // body byte is a frame ID if non-zero and padding if zero, and with one,
                    // frames are assumed
                    if ((header[5] & 64) == 0) return header[10] != 0;
                    return true;
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                return false;
            }
        }

        /// <summary>
        /// an empty return means success; any text is treated by the caller as a failure that
        /// deletes the output
        /// </summary>
        private static string CopyTagsWithAudioGenie(string sourcePath, string target)
        {
            lock (AudioGenieLock)
            {
                try
                {
                    if ((short)AudioGenie4.AUDIOAnalyzeFile(sourcePath) <= 0)
                        return "the source's tags could not be read: " + AudioGenieError();
                    // a source with no tag that AudioGenie can read is reported as an error, so
                    // the conversion fails and the original is kept
                    if (!AudioGenie4.ID3V2Exists() && !AudioGenie4.ID3V1Exists() && !AudioGenie4.APEExists())
                        return "AudioGenie found no readable tags either: none were copied";

                    List<string> failures = new List<string>();
                    // ID3v2 saving signals failure by a zero return, ID3v1 and APE by false; each
                    // existing tag type is tried and all failures are gathered
                    if (AudioGenie4.ID3V2Exists() && AudioGenie4.ID3V2SaveChangesToFile(target) == 0)
                        failures.Add("ID3v2: " + AudioGenieError());
                    if (AudioGenie4.ID3V1Exists() && !AudioGenie4.ID3V1SaveChangesToFile(target))
                        failures.Add("ID3v1: " + AudioGenieError());
                    if (AudioGenie4.APEExists() && !AudioGenie4.APESaveChangesToFile(target))
                        failures.Add("APE: " + AudioGenieError());
                    return failures.Count == 0 ? "" : "AudioGenie could not save " + string.Join("; ", failures);
                }
                catch (Exception ex)
                {
                    return "AudioGenie failed: " + ex.Message;
                }
            }
        }

        /// <summary>
        /// falls back to the error number when there is no text, and catches everything so that
        /// building a message never throws
        /// </summary>
        private static string AudioGenieError()
        {
            try
            {
                string text = (AudioGenie4.AUDIOGetLastErrorText() ?? "").Trim();
                if (string.IsNullOrEmpty(text))
                    return "error " + AudioGenie4.AUDIOGetLastErrorNumber();
                return text;
            }
            catch (Exception)
            {
                return "unknown error";
            }
        }

        // puts the WAV's tags on an MPEG stream taken out of it, through a tag-only ffmpeg copy
        private static string TagQuickMp3(string ffmpeg, string sourcePath, string extracted, CancellationToken token)
        {
            // nothing is done when the probe fails or when every key is a not-copied or gain tag
            Dictionary<string, string> tags = ProbeTags(ffmpeg, sourcePath);
            if (tags == null || !tags.Keys.Any(k => !NotCopiedTags.Contains(k) && Array.IndexOf(GainTags, k.ToUpperInvariant()) < 0))
                return "";

            // a ".tagclone-" name beside the extracted file, so CleanStaleTemps' pattern covers
            // it, and it is tracked so that shutdown removes it
            string tagged = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(extracted)) ?? "",
                                         Path.GetFileNameWithoutExtension(extracted) + ".tagclone-" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".mp3");
            TrackTemp(tagged);
            try
            {
                // audio from input 0 is copied as it is, and the tags come from input 1, the WAV,
                // globally and from its first audio stream; seconds of 0 and no progress mean no
                // progress is reported
                TranscodeResult result = RunFfmpeg(ffmpeg,
                    "-hide_banner -nostdin -y -i \"" + extracted + "\" -i \"" + sourcePath + "\" -map 0:a -c:a copy -map_metadata 1 -map_metadata 1:s:a:0"
                    + NoGainTagArgs() + " -id3v2_version 3 -progress pipe:1 -nostats \"" + tagged + "\"",
                    0L, null, token);
                // a cancelled tagging returns no warning; TranscodeToFileCore checks the token
                // itself and deletes the extracted file
                if (result.Cancelled) return "";
                if (!OutputOk(result, tagged))
                    return "the tags could not be added to the quick conversion" + (string.IsNullOrEmpty(result.ErrorText) ? "" : " (" + result.ErrorText + ")");
                // File.Replace puts the tagged file in the extracted file's place; after that the
                // tagged name no longer exists, so the TryDelete below does nothing
                File.Replace(tagged, extracted, null);
                return "";
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                return "the tags could not be added to the quick conversion: " + ex.Message;
            }
            finally
            {
                // runs on every path; on failure the tagged temp is removed and the extracted file
                // stays untagged
                TryDelete(tagged);
                UntrackTemp(tagged, false);
            }
        }

        private static bool OutputOk(TranscodeResult result, string outPath)
        {
            // a zero-byte output counts as a failure even when the exit code is 0
            return result.ExitCode == 0 && File.Exists(outPath) && new FileInfo(outPath).Length > 0L;
        }

        /// <summary>
        /// returns rather than throws when ffmpeg cannot start: the message goes into ErrorText and
        /// ExitCode stays at its -1 default
        /// </summary>
        public static TranscodeResult RunFfmpeg(string ffmpeg, string args, long seconds, IProgress<double> progress, CancellationToken token)
        {
            TranscodeResult result = new TranscodeResult();
            if (token.IsCancellationRequested || AbortingAll)
            {
                result.Cancelled = true;
                return result;
            }

            ProcessStartInfo info = new ProcessStartInfo(ffmpeg, args)
            {
                UseShellExecute = false,
                CreateNoWindow = true,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                StandardOutputEncoding = Encoding.UTF8,
                StandardErrorEncoding = Encoding.UTF8
            };
            Queue<string> lastMessages = new Queue<string>();

            try
            {
                using (Process p = new Process { StartInfo = info })
                {
                    // stderr arrives on another thread, hence the lock; only the last three lines
                    // are kept, and blank or indented lines, "frame=" and "size=" status lines and
                    // the bare "Conversion failed!" are dropped as they do not say what went wrong
                    p.ErrorDataReceived += (sender, e) =>
                    {
                        if (e.Data == null) return;
                        string message = e.Data.Trim();
                        if (message.Length == 0 || char.IsWhiteSpace(e.Data[0]) || message.StartsWith("frame=") || message.StartsWith("size=") || message == "Conversion failed!")
                            return;
                        lock (lastMessages)
                        {
                            lastMessages.Enqueue(message);
                            if (lastMessages.Count > 3) lastMessages.Dequeue();
                        }
                    };
                    p.Start();
                    // the return value is not used: if shutdown has begun, TrackTool has already
                    // killed the process, stdout then ends, and the result comes back marked
                    // cancelled
                    TrackTool(p);
                    try
                    {
                        p.BeginErrorReadLine();
                        // cancelling kills ffmpeg, which closes stdout and so ends the read loop;
                        // the registration is disposed before ExitCode is read, so a later cancel
                        // does not run the callback
                        using (token.Register(() =>
                        {
                            try
                            {
                                if (!p.HasExited) p.Kill();
                            }
                            catch (Exception ex) when (ex is InvalidOperationException || ex is Win32Exception)
                            {
                            }
                        }))
                        {
                            // stdout is drained line by line until end of stream, so ffmpeg never
                            // blocks on a full pipe
                            string line = p.StandardOutput.ReadLine();
                            while (line != null)
                            {
                                long outTime;
                                // out_time_us is in microseconds: out_time_us=90000000 with
                                // seconds of 180 gives 90 / 180 = 0.5; the value is clamped to
                                // 0..1, and an unparsable value is skipped
                                if (seconds > 0L && progress != null && line.StartsWith("out_time_us=")
                                    && long.TryParse(line.Substring("out_time_us=".Length), out outTime))
                                    progress.Report(Math.Max(0d, Math.Min(1d, outTime / 1e6 / seconds)));
                                line = p.StandardOutput.ReadLine();
                            }
                            // the wait with no timeout, after stdout has ended, also waits for the
                            // asynchronous stderr reader to finish, so lastMessages is complete
                            // before it is read
                            p.WaitForExit();
                        }
                        result.ExitCode = p.ExitCode;
                    }
                    finally
                    {
                        UntrackTool(p);
                    }
                }
            }
            catch (Exception ex) when (ex is Win32Exception || ex is InvalidOperationException)
            {
                lock (lastMessages) lastMessages.Enqueue(ex.Message);
            }

            lock (lastMessages) result.ErrorText = string.Join(" | ", lastMessages);
            // a run killed by cancellation or shutdown is reported as Cancelled, whatever its exit
            // code
            result.Cancelled = token.IsCancellationRequested || AbortingAll;
            return result;
        }

        /// <summary>
        /// RemoveOriginal uses it to choose between recycling and deleting; any error in resolving
        /// the path or the drive gives false, which means outright deletion
        /// </summary>
        public static bool HasRecycleBin(string filePath)
        {
            try
            {
                string root = Path.GetPathRoot(Path.GetFullPath(filePath));
                // UNC paths are treated as having no Recycle Bin, as are all drive types other
                // than Fixed, and Linux's root "/" (Linux has no Recycle Bin).
                if (root.StartsWith("\\\\") || root == "/") return false;
                return new DriveInfo(root).DriveType == DriveType.Fixed;
            }
            catch (Exception ex) when (ex is ArgumentException || ex is IOException || ex is NotSupportedException || ex is UnauthorizedAccessException)
            {
                return false;
            }
        }

        public static bool IsFileInUse(string filePath)
        {
            try
            {
                // opening with FileShare.None fails with an IOException while any other handle is
                // open
                using (new FileStream(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
                {
                    return false;
                }
            }
            catch (FileNotFoundException)
            {
                // the not-found exceptions derive from IOException, so they must be caught before
                // it; a missing or denied file is not "in use", and the removal that follows
                // reports the real error
                return false;
            }
            catch (DirectoryNotFoundException)
            {
                return false;
            }
            catch (UnauthorizedAccessException)
            {
                return false;
            }
            catch (IOException)
            {
                return true;
            }
        }

        /// <summary>
        /// errorText is cleared first, so it is empty on success; the in-use check comes before any
        /// attempt, so a locked original is kept with a clear reason
        /// </summary>
        public static OriginalRemoval RemoveOriginal(string filePath, ref string errorText)
        {
            errorText = "";
            if (IsFileInUse(filePath))
            {
                AppState.Log("Transcode: the original is in use and was kept " + filePath, AppState.LogLevels.Warning);
                errorText = "the file is in use";
                return OriginalRemoval.Failed;
            }
            try
            {
                if (HasRecycleBin(filePath))
                {
                    // OnlyErrorDialogs shows the shell's dialog only if the recycle fails; any
                    // exception from it or from File.Delete ends as Failed
                    Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(filePath,
                        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                        Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin);
                    return OriginalRemoval.Recycled;
                }
                File.Delete(filePath);
                return OriginalRemoval.Deleted;
            }
            catch (Exception ex)
            {
                AppState.Log("Transcode: could not remove the original " + filePath + " | " + ex.Message, AppState.LogLevels.Warning);
                errorText = ex.Message;
                return OriginalRemoval.Failed;
            }
        }

        public static void TryDelete(string filePath)
        {
            // up to 20 attempts 250 ms apart, at most 19 sleeps or 4750 ms, with a warning only
            // after the last; a missing file counts as deleted at once
            for (int attempt = 0; attempt <= 19; attempt++)
            {
                try
                {
                    if (File.Exists(filePath)) File.Delete(filePath);
                }
                catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                {
                    if (attempt == 19)
                        AppState.Log("Transcode: temp file left: " + filePath + " | " + ex.Message, AppState.LogLevels.Warning);
                    else
                        Thread.Sleep(250);
                    continue;
                }
                break;
            }
        }

        public static void RefreshLengthInLibrary(string fullPath)
        {
            // the length is read once and written to every song row for that path; it is written
            // only when positive, while the bitrate is always reset to "0"
            int length = LibraryHooks.GetFileLength(fullPath);
            foreach (Song song in SongsOnFile(fullPath))
            {
                if (length > 0)
                {
                    song.SetField(FieldKeyValue.Length, length.ToString());
                    // the library cell is addressed by "#" plus the numeric enum value of the
                    // field
                    LibraryHooks.SetLibraryCell(song.ID, "#" + (int)FieldKeyValue.Length, DisplayFormat.PlayTimeFormat(length));
                }
                song.SetField(FieldKeyValue.Bitrate, "0");
                LibraryHooks.SetLibraryCell(song.ID, "#" + (int)FieldKeyValue.Bitrate, "0");
            }
        }

        public static List<Song> SongsOnFile(string fullPath)
        {
            List<Song> songs = new List<Song>();
            LibraryHooks.ForEachSong(s =>
            {
                if (s == null) return;
                object path = s.GetField(FieldKeyValue.FilePath);
                // matches the full path case-insensitively, skipping null songs and null or DBNull
                // paths
                if (path != null && !(path is DBNull) && string.Equals(path.ToString(), fullPath, StringComparison.OrdinalIgnoreCase))
                    songs.Add(s);
            });
            return songs;
        }

        public class TranscodeResult
        {
            public bool ArtDropped;
            public bool Cancelled;
            public bool Ok
            {
                get { return ExitCode == 0 && !Cancelled; }
            }
            /// <summary>
            /// starts at -1, so a result whose ffmpeg never ran is not Ok
            /// </summary>
            public int ExitCode = -1;
            public string ErrorText = "";
            public string Warning = "";
            public string Info = "";
        }

        // the chosen target format and its option values, kept in the settings
        public class TranscodeChoice
        {
            public const string SettingsKey = "TranscodeAudio";

            public string Format = "MP3";
            private readonly Dictionary<string, string> _values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

            /// <summary>
            /// every option of every format is loaded, not only those of the chosen format, so
            /// switching formats keeps each one's settings; Save writes them all back the same way
            /// </summary>
            public static TranscodeChoice Load()
            {
                TranscodeChoice choice = new TranscodeChoice();
                choice.Format = TranscodeFormats.Find(modReg.ReadSetting(SettingsKey, "Format", choice.Format)).Key;
                foreach (TranscodeFormat format in TranscodeFormats.All)
                    foreach (TranscodeOption option in format.Options)
                        choice.Set(option.Key, modReg.ReadSetting(SettingsKey, option.Key, option.Default));
                return choice;
            }

            public void Save()
            {
                modReg.WriteSetting(SettingsKey, "Format", Format);
                foreach (TranscodeFormat format in TranscodeFormats.All)
                    foreach (TranscodeOption option in format.Options)
                        modReg.WriteSetting(SettingsKey, option.Key, Get(option.Key));
            }

            public TranscodeFormat Def
            {
                get { return TranscodeFormats.Find(Format); }
            }

            /// <summary>
            /// a stored value is returned only if the option lists it among its values, otherwise
            /// the option's default: a stored "999" that is not listed gives the default; a key
            /// that no format defines returns its stored value as it is, or "" when none is stored
            /// </summary>
            public string Get(string key)
            {
                TranscodeOption option = TranscodeFormats.All
                    .SelectMany(f => f.Options)
                    .FirstOrDefault(o => string.Equals(o.Key, key, StringComparison.OrdinalIgnoreCase));
                string value;
                if (_values.TryGetValue(key, out value) && (option == null || option.Values.Contains(value)))
                    return value;
                return (option != null ? option.Default : null) ?? "";
            }

            public void Set(string key, string value)
            {
                // nothing is checked when storing; Get checks on reading, so a stale setting falls
                // back to its default
                _values[key] = value ?? "";
            }

            public string Ext
            {
                get { return Def.Ext; }
            }

            public bool KeepsArt
            {
                get { return Def.KeepsArt; }
            }

            public string CodecArgs
            {
                // Get is passed as the lookup, so a format builds its arguments only from checked
                // values
                get { return Def.CodecArgs(Get); }
            }

            public string Summary
            {
                get { return Def.Summary(Get); }
            }
        }
    }
}
