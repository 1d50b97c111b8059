using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace AMPS4
{
    /// <summary>
    /// Reads the facts about an existing file through ffprobe and ffmpeg:
    /// the format, length and bitrate, the silences (with the length ffmpeg
    /// actually decoded), the waveform (decoded to signed 16-bit mono PCM so
    /// the samples arrive on stdout), and the silence trim - a stream copy
    /// written to a temporary file that replaces the original only once its
    /// length is verified and the tags are copied, so a failure leaves the
    /// file untouched. Subprocesses are tracked by AudioTranscoder.
    /// </summary>
    public static class FileInspector
    {
        /// <summary>The shortest length a trimmed copy may have.</summary>
        public const double MinTrimSeconds = 1;

        /// <summary>Peaks per second in the waveform.</summary>
        public const int PeaksPerSecond = 200;

        /// <summary>
        /// The waveform is decoded at 8000 samples per second. With 200 peaks per second that is 40
        /// samples per peak.
        /// </summary>
        private const int WaveRate = 8000;
        /// <summary>
        /// How close the last silence must end to the decoded end to count as trailing.
        /// </summary>
        private const double EndToleranceSec = 0.25;

        /// <summary>The full path of ffprobe.exe, in the folder of
        /// ffmpeg.exe.</summary>
        public static string FfprobePath()
        {
            return Path.Combine(Path.GetDirectoryName(FfmpegLocator.LocateFfmpeg()), "ffprobe.exe");
        }

        /// <summary>
        /// Example: a 300 s file gets 60000 + 300 × 50 = 75000 ms. Any length of 43200 s or more
        /// gets 2220000 ms.
        /// </summary>
        private static int TimeoutFor(double durationSec)
        {
            // A minute to start the tools, plus 50 ms per second of audio,
            // counted up to 12 hours.
            if (double.IsNaN(durationSec) || double.IsInfinity(durationSec)) durationSec = 0;
            // Negative lengths count as 0, so the shortest timeout is one minute.
            return (int)Math.Round(Math.Min(2.147483647E+09, 60000 + Math.Min(Math.Max(0.0, durationSec), 43200.0) * 50.0));
        }

        private static string F(double seconds)
        {
            // Invariant culture, so ffmpeg always gets a decimal point whatever the user's locale.
            return seconds.ToString("0.000", CultureInfo.InvariantCulture);
        }

        private class ToolRun
        {
            public bool TimedOut;
            public int ExitCode = -1;
            public string StdOut = "";
            public string StdErr = "";
        }

        /// <summary>
        /// Throws OperationCanceledException on the token or on AbortingAll. A timeout is reported
        /// in the result, not thrown.
        /// </summary>
        private static ToolRun RunTool(string exe, string args, int timeoutMs, CancellationToken token)
        {
            token.ThrowIfCancellationRequested();
            ToolRun result = new ToolRun();
            ProcessStartInfo psi = new ProcessStartInfo(exe, args)
            {
                UseShellExecute = false, CreateNoWindow = true,
                RedirectStandardOutput = true, RedirectStandardError = true,
                StandardOutputEncoding = Encoding.UTF8, StandardErrorEncoding = Encoding.UTF8
            };

            // The process is tracked for its whole life, so AudioTranscoder can kill it during an
            // abort-all.
            using (Process p = Process.Start(psi))
            {
                AudioTranscoder.TrackTool(p);
                try
                {
                    // Both streams are drained from the start: a full pipe
                    // would stall the tool.
                    Task<string> _stdout = p.StandardOutput.ReadToEndAsync();
                    Task<string> _stderr = p.StandardError.ReadToEndAsync();
                    // Cancelling the token kills the tool, which ends the waits below.
                    using (token.Register(() => KillQuietly(p)))
                    {
                        if (!p.WaitForExit(timeoutMs))
                        {
                            KillQuietly(p);
                            result.TimedOut = true;
                        }
                        // The timed wait doesn't wait for the redirected output to finish. This
                        // call does.
                        p.WaitForExit();  // parameterless: flushes the drained output
                    }
                    token.ThrowIfCancellationRequested();
                    // AbortingAll cancels without a token.
                    if (AudioTranscoder.AbortingAll) throw new OperationCanceledException();
                    result.ExitCode = p.ExitCode;
                    // Output that isn't in after 5 s counts as empty rather than blocking.
                    result.StdOut = _stdout.Wait(5000) ? _stdout.Result : "";
                    result.StdErr = _stderr.Wait(5000) ? _stderr.Result : "";
                }
                finally
                {
                    AudioTranscoder.UntrackTool(p);
                }
            }

            return result;
        }

        /// <summary>ffmpeg's progress output ends with how far it got
        /// ("out_time_us=" lines, "N/A" until it has decoded a frame).</summary>
        private static double LastProgressTime(string progressText)
        {
            // Stays 0 when no line has a positive value. "N/A" and 0 are both skipped, so callers
            // treat 0 as "nothing decoded".
            double seconds = 0;
            foreach (string line in progressText.Split(new[] { "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                long value;
                // 12 is the length of "out_time_us=". The last valid line wins, and that is how
                // far ffmpeg got.
                if (line.StartsWith("out_time_us=", StringComparison.Ordinal) && long.TryParse(line.Substring(12).Trim(), out value) && value > 0)
                {
                    seconds = value / 1000000.0;
                }
            }
            return seconds;
        }

        private static void KillQuietly(Process p)
        {
            try
            {
                // The process can exit between the HasExited check and Kill. The catch covers
                // that.
                if (!p.HasExited) p.Kill();
            }
            catch (Exception ex) when (ex is InvalidOperationException || ex is System.ComponentModel.Win32Exception)
            {
                // already gone
            }
        }

        private static string LastLines(string text, int count)
        {
            List<string> lines = new List<string>();
            foreach (string line in text.Split(new[] { "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                // Lines starting with whitespace are continuation lines and are dropped, so only
                // top-level messages remain.
                if (line.Trim().Length > 0 && !char.IsWhiteSpace(line[0])) lines.Add(line.Trim());
            }
            // Example: with 5 lines and count 2, lines 4 and 5 are kept, joined by " | ".
            return string.Join(" | ", lines.Skip(Math.Max(0, lines.Count - count)));
        }

        /// <summary>Everything about a file the pane, the fields and the
        /// operations need. FxFormat is set for every readable audio file
        /// that isn't MP3, and FxFormat.Unknown otherwise.</summary>
        public class OpenCheck
        {
            public bool Ok;
            public string Message = "";
            public string Codec = "";
            public string CodecLong = "";
            public double DurationSec;
            public int BitrateKbps;
            public int SampleRate;
            public int Channels;
            /// <summary>True for an .mp3 file whose audio stream ffprobe
            /// names mp3.</summary>
            public bool IsMp3;
            public FxTools.FxFormat FxFormat;
            public bool CanTrim;
            public bool CanGain;
        }

        /// <summary>A quick read before selecting: can the audio be read at
        /// all, and what the trim and gain controls know about it.</summary>
        public static OpenCheck CheckFile(string filePath, CancellationToken token)
        {
            OpenCheck result = new OpenCheck();

            try
            {
                // FileShare.ReadWrite lets the check run while a player or another process has the
                // file open.
                using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    if (fs.Length == 0)
                    {
                        result.Message = "The file is empty.";
                        return result;
                    }
                    byte[] head = new byte[4096];
                    // Reading the first bytes proves the file can actually be read, not just
                    // opened.
                    fs.Read(head, 0, head.Length);
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                result.Message = "The file can't be opened: " + ex.Message;
                return result;
            }

            string ffprobe = FfprobePath();
            if (!File.Exists(ffprobe))
            {
                result.Message = "ffprobe.exe was not found in the ffmpeg folder.";
                return result;
            }

            // Only the first audio stream is probed. The 30 s limit doesn't depend on the file's
            // length.
            ToolRun run = RunTool(ffprobe, "-v error -select_streams a:0 -show_entries stream=codec_name,codec_long_name,sample_rate,channels,bit_rate:format=duration,bit_rate -of default=noprint_wrappers=1 \"" + filePath + "\"", 30000, token);
            if (run.TimedOut)
            {
                result.Message = "ffprobe took too long reading the file.";
                return result;
            }

            foreach (string line in run.StdOut.Split(new[] { "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                int eq = line.IndexOf('=');
                if (eq <= 0) continue;
                string key = line.Substring(0, eq).Trim();
                string value = line.Substring(eq + 1).Trim();
                // ffprobe writes "N/A" for fields it doesn't know, which leaves the default of 0
                // or "".
                if (value == "N/A") continue;
                switch (key)
                {
                    case "codec_name":
                        result.Codec = value;
                        break;
                    case "codec_long_name":
                        result.CodecLong = value;
                        break;
                    case "sample_rate":
                        int.TryParse(value, out result.SampleRate);
                        break;
                    case "channels":
                        int.TryParse(value, out result.Channels);
                        break;
                    case "duration":
                        // A value that isn't finite counts as unknown.
                        double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out result.DurationSec);
                        if (double.IsNaN(result.DurationSec) || double.IsInfinity(result.DurationSec)) result.DurationSec = 0;
                        break;
                    case "bit_rate":
                        long bits;
                        // The stream's bit rate comes before the format's and wins. The format's
                        // is used only when the stream gave none. Example: 320000 gives 320.
                        if (result.BitrateKbps == 0 && long.TryParse(value, out bits)) result.BitrateKbps = (int)Math.Min(2147483647L, bits / 1000);
                        break;
                }
            }

            // With no codec there is no audio stream. The last stderr lines, if any, explain why.
            if (string.IsNullOrEmpty(result.Codec))
            {
                result.Message = "No audio was found in the file" + (run.StdErr.Trim().Length > 0 ? ": " + LastLines(run.StdErr, 2) : ".");
                return result;
            }

            // Both the codec and the extension must say MP3. Any other file goes to FxTools for
            // its format.
            result.IsMp3 = (result.Codec == "mp3" && string.Equals(Path.GetExtension(filePath), ".mp3", StringComparison.OrdinalIgnoreCase));
            if (!result.IsMp3) result.FxFormat = FxTools.DetectFormat(filePath);
            result.CanTrim = result.IsMp3 || FxTools.Supports(result.FxFormat, FxTools.FxOperation.Trim);
            result.CanGain = result.IsMp3 || FxTools.Supports(result.FxFormat, FxTools.FxOperation.Gain);
            result.Ok = true;
            return result;
        }

        /// <summary>The silences ffmpeg's silencedetect finds (-50 dB for at
        /// least 0.5 s), and the length it actually decoded. A leading
        /// silence is one starting within 0.5 s of the start, a trailing one
        /// the last silence, ending within 0.25 s of the decoded end.</summary>
        public class SilenceResult
        {
            public bool Ok;
            public double LeadingSec;
            public double TrailingStartSec;
            public double TrailingSec;
            public double DecodedSec;
            public string Message = "";
        }

        public static SilenceResult DetectSilence(string filePath, double durationSec, CancellationToken token)
        {
            SilenceResult result = new SilenceResult();
            string ffmpeg = FfmpegLocator.LocateFfmpeg();
            if (!File.Exists(ffmpeg))
            {
                result.Message = "ffmpeg.exe was not found.";
                return result;
            }

            // Progress goes to stdout and silencedetect's log goes to stderr, so the two are read
            // separately.
            ToolRun run = RunTool(ffmpeg, "-nostdin -hide_banner -i \"" + filePath + "\" -vn -af silencedetect=noise=-50dB:d=0.5 -progress pipe:1 -nostats -f null -", TimeoutFor(durationSec), token);
            if (run.TimedOut || run.ExitCode != 0)
            {
                result.Message = run.TimedOut ? "ffmpeg took too long." : "ffmpeg could not decode the file: " + LastLines(run.StdErr, 2);
                return result;
            }

            double decodedSec = LastProgressTime(run.StdOut);
            // Without a decoded length no silence can be placed against the end, so the result
            // isn't Ok.
            if (decodedSec <= 0)
            {
                result.Message = "ffmpeg did not report the decoded length.";
                return result;
            }
            result.DecodedSec = decodedSec;

            List<double> starts = new List<double>();
            List<double> ends = new List<double>();
            foreach (string line in run.StdErr.Split(new[] { "\r", "\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                int at;
                at = line.IndexOf("silence_start:", StringComparison.Ordinal);
                double value;
                // Negative starts, reported for silence at the very beginning, are clamped to 0.
                if (at >= 0 && double.TryParse(line.Substring(at + 14).Trim().Split(' ')[0], NumberStyles.Float, CultureInfo.InvariantCulture, out value)) starts.Add(Math.Max(0.0, value));
                at = line.IndexOf("silence_end:", StringComparison.Ordinal);
                if (at >= 0 && double.TryParse(line.Substring(at + 12).Trim().Split(' ')[0], NumberStyles.Float, CultureInfo.InvariantCulture, out value)) ends.Add(value);
            }

            for (int i = 0; i <= starts.Count - 1; i++)
            {
                double segStart = starts[i];
                // A silence still open at the end gets no silence_end line. It runs to the decoded
                // end.
                double segEnd = i < ends.Count ? Math.Min(ends[i], decodedSec) : decodedSec;
                // Only the first silence can be leading, and only if it starts within 0.5 s.
                if (segStart <= 0.5 && i == 0) result.LeadingSec = segEnd;
                // The trailing silence must start after the leading one ends, so one silence
                // covering the whole file isn't counted twice.
                if (i == starts.Count - 1 && decodedSec - segEnd <= EndToleranceSec && segStart > result.LeadingSec)
                {
                    result.TrailingStartSec = segStart;
                    result.TrailingSec = decodedSec - segStart;
                }
            }

            result.Ok = true;
            return result;
        }

        /// <summary>The waveform, decoded to the peaks the pane draws (each is
        /// the greatest absolute sample over 1/200s of audio).</summary>
        public class WaveformResult
        {
            public bool Ok;
            public double DurationSec;
            public float[] Peaks = new float[0];
            public string Message = "";
        }

        public static WaveformResult BuildWaveform(string filePath, double durationSec, CancellationToken token)
        {
            WaveformResult result = new WaveformResult();
            string ffmpeg = FfmpegLocator.LocateFfmpeg();
            if (!File.Exists(ffmpeg))
            {
                result.Message = "ffmpeg.exe was not found.";
                return result;
            }

            token.ThrowIfCancellationRequested();
            // -v error keeps stderr short. Raw s16le on stdout carries no header.
            ProcessStartInfo psi = new ProcessStartInfo(ffmpeg, "-nostdin -hide_banner -v error -i \"" + filePath + "\" -vn -ac 1 -ar " + WaveRate.ToString() + " -f s16le -")
            {
                UseShellExecute = false, CreateNoWindow = true,
                RedirectStandardOutput = true, RedirectStandardError = true
            };

            // Capacity is sized for up to 4 hours, plus a little slack. Longer audio just grows
            // the list.
            List<float> peaks = new List<float>((int)Math.Round(Math.Min(Math.Max(1.0, double.IsNaN(durationSec) ? 1.0 : durationSec), 14400.0) * PeaksPerSecond) + 16);
            int perPeak = WaveRate / PeaksPerSecond;
            long totalSamples = 0;

            int exitCode;
            string stderrText;
            using (Process p = Process.Start(psi))
            {
                AudioTranscoder.TrackTool(p);
                try
                {
                    Task<string> _stderr = p.StandardError.ReadToEndAsync();
                    // One-shot watchdog: a decode that stalls can't hang forever.
                    using (new Timer(unused => KillQuietly(p), null, TimeoutFor(durationSec), -1))
                    {
                        using (token.Register(() => KillQuietly(p)))
                        {
                            // The samples are reduced to peaks as they're read,
                            // so the decoded audio is never held whole in memory.
                            byte[] buffer = new byte[16384];
                            // A sample split across two reads: its low byte is kept here, -1
                            // meaning none is waiting.
                            int pending = -1;
                            int peakMax = 0;
                            int peakLen = 0;
                            Stream stdout = p.StandardOutput.BaseStream;
                            while (true)
                            {
                                int count = stdout.Read(buffer, 0, buffer.Length);
                                if (count <= 0) break;

                                int i = 0;
                                while (i < count)
                                {
                                    int sample;
                                    if (pending >= 0)
                                    {
                                        // Little-endian: the saved byte is low, the new one high.
                                        // Example: 0x00 then 0x80 gives 32768, which becomes
                                        // -32768.
                                        int value = (buffer[i] << 8) | pending;
                                        sample = value >= 32768 ? value - 65536 : value;
                                        pending = -1;
                                        i += 1;
                                    }
                                    else if (i + 1 < count)
                                    {
                                        sample = BitConverter.ToInt16(buffer, i);
                                        i += 2;
                                    }
                                    else
                                    {
                                        pending = buffer[i];
                                        break;
                                    }
                                    int magnitude = Math.Abs(sample);
                                    if (magnitude > peakMax) peakMax = magnitude;
                                    peakLen += 1;
                                    totalSamples += 1;
                                    if (peakLen == perPeak)
                                    {
                                        // Normalized to 0..1. Math.Abs(-32768) / 32768 is exactly
                                        // 1, and the Min keeps the result capped there.
                                        peaks.Add(Math.Min(1.0f, peakMax / 32768.0f));
                                        peakMax = 0;
                                        peakLen = 0;
                                    }
                                }
                            }
                            // A short last peak, with fewer than 40 samples, is still drawn.
                            if (peakLen > 0) peaks.Add(Math.Min(1.0f, peakMax / 32768.0f));

                            p.WaitForExit();  // parameterless: flushes the buffered text
                        }
                    }

                    token.ThrowIfCancellationRequested();
                    if (AudioTranscoder.AbortingAll) throw new OperationCanceledException();
                    exitCode = p.ExitCode;
                    stderrText = _stderr.Wait(5000) ? _stderr.Result : "";
                }
                finally
                {
                    AudioTranscoder.UntrackTool(p);
                }
            }

            // A clean exit with no samples means there is no audio to draw.
            if (exitCode != 0 || totalSamples == 0)
            {
                result.Message = "ffmpeg could not decode the file" + (stderrText.Trim().Length > 0 ? ": " + LastLines(stderrText, 2) : ".");
                return result;
            }

            result.Peaks = peaks.ToArray();
            // The length comes from the samples actually decoded, not the probed length.
            result.DurationSec = (double)totalSamples / WaveRate;
            result.Ok = true;
            return result;
        }

        /// <summary>Cuts the section between startSec and endSec (0: the
        /// file's own start or end) with an ffmpeg stream copy to a temporary
        /// file, checks the copy's decoded length, copies the tags over from
        /// the original and only then replaces the original with it.
        /// Returns the problem for the status line, or "" on success; a
        /// failure leaves the file as it was.</summary>
        public static string TrimSilence(string filePath, double startSec, double endSec, double durationSec, CancellationToken token)
        {
            string ffmpeg = FfmpegLocator.LocateFfmpeg();
            if (!File.Exists(ffmpeg)) return "ffmpeg.exe was not found.";
            // Temporary files left by earlier runs in this folder are removed first.
            AudioTranscoder.CleanStaleTemps(Path.GetDirectoryName(Path.GetFullPath(filePath)));
            string temp = AudioTranscoder.TempPathFor(filePath, ".mp3");
            // Tracked so an abort-all can delete the temporary file.
            AudioTranscoder.TrackTemp(temp);
            try
            {
                // -ss and -to are left out when 0. Metadata, chapters and tags are stripped here,
                // and the original's tags are copied over afterwards.
                string args = "-nostdin -hide_banner -y -i \"" + filePath + "\"" + (startSec > 0 ? " -ss " + F(startSec) : "") + (endSec > 0 ? " -to " + F(endSec) : "") + " -map 0:a:0 -c:a copy -map_metadata -1 -map_chapters -1 -id3v2_version 0 -write_id3v1 0 \"" + temp + "\"";
                ToolRun run = RunTool(ffmpeg, args, TimeoutFor(durationSec), token);
                if (run.TimedOut) return "ffmpeg took too long; the file was left as it was.";
                // No output at all, or an empty file: the cut wrote no audio.
                if (run.ExitCode != 0 || !File.Exists(temp) || new FileInfo(temp).Length == 0) return "ffmpeg could not trim the file (" + LastLines(run.StdErr, 2) + "); it was left as it was.";
                token.ThrowIfCancellationRequested();

                // The length the section should have, against what the copy
                // holds: a copy that falls short is refused.
                double expected = (endSec > 0 ? endSec : durationSec) - startSec;
                ToolRun decoded = RunTool(ffmpeg, "-nostdin -hide_banner -i \"" + temp + "\" -vn -progress pipe:1 -nostats -f null -", TimeoutFor(durationSec), token);
                double copied = decoded.TimedOut || decoded.ExitCode != 0 ? 0 : LastProgressTime(decoded.StdOut);
                // A shortfall of up to max(1 s, 2%) is allowed. Example: expected 200 s allows 196
                // s. Under 1 s on either side is refused.
                if (expected < MinTrimSeconds || copied < MinTrimSeconds || copied < expected - Math.Max(1.0, expected * 0.02)) return "the trimmed copy holds " + copied.ToString("0.0", CultureInfo.InvariantCulture) + " s of audio where " + Math.Max(0.0, expected).ToString("0.0", CultureInfo.InvariantCulture) + " s should remain; the file was left as it was.";

                token.ThrowIfCancellationRequested();
                Mp3TagClone.CloneResult copyTags = Mp3TagClone.CloneTags(filePath, temp);
                if (!copyTags.Ok) return "the tags could not be copied (" + copyTags.Message + "), so the file was left as it was.";
                // The last point where an abort leaves the original untouched.
                if (AudioTranscoder.AbortingAll) throw new OperationCanceledException();

                try
                {
                    // The original is swapped out in place and no backup file is kept.
                    File.Replace(temp, filePath, null, true);
                }
                catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                {
                    return "the file could not be replaced (" + ex.Message + "); it was left as it was.";
                }
                return "";
            }
            finally
            {
                // After a successful Replace the temporary file is gone, so this delete only
                // matters on failure.
                AudioTranscoder.TryDelete(temp);
                AudioTranscoder.UntrackTemp(temp, false);
            }
        }
    }
}
