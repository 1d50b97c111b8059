// Stand-in for SignalsmithBridge.Processor, the C++/CLI bridge to the Signalsmith Stretch library (part 006 holds
// decompiled pieces of it; its native code cannot be built or run on Mono/Linux). The work is handed to Debian's
// ffmpeg and its rubberband filter (time-stretch and pitch-shift).
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;

namespace SignalsmithBridge
{
    public static class Processor
    {
        private static readonly Regex Clock = new Regex(@"(?:Duration: |time=)(\d+):(\d{2}):(\d{2}(?:\.\d+)?)");

        /// <summary>
        /// Writes <paramref name="outWav"/> (16-bit PCM WAV): the input changed in rate by 2^(-pitchSemis/12)
        /// (speed and pitch together, as a sample-rate change), time-stretched to <paramref name="tempo"/> times its
        /// speed and shifted by <paramref name="keySemis"/> semitones. Reports 0..100 through
        /// <paramref name="progress"/>; an exception thrown there stops the run and is passed on.
        /// </summary>
        public static bool ProcessFile(string inWav, string outWav, float keySemis, float tempo, float pitchSemis,
                                       Action<int> progress)
        {
            double rate = Math.Pow(2, -pitchSemis / 12.0);
            double totalTempo = tempo * rate;
            double pitchRatio = Math.Pow(2, (keySemis - pitchSemis) / 12.0);
            string args = string.Format(CultureInfo.InvariantCulture,
                "-nostdin -hide_banner -y -i \"{0}\" -af rubberband=tempo={2:0.######}:pitch={3:0.######} -c:a pcm_s16le -f wav \"{1}\"",
                inWav, outWav, totalTempo, pitchRatio);
            var psi = new ProcessStartInfo(FfmpegPath(), args)
            {
                UseShellExecute = false, CreateNoWindow = true, RedirectStandardError = true
            };
            progress?.Invoke(0);
            using (Process ffmpeg = Process.Start(psi))
            {
                try
                {
                    double outSeconds = 0;
                    int last = 0;
                    string line;
                    // ffmpeg ends its progress lines with a carriage return, which ReadLine also takes as a line end.
                    while ((line = ffmpeg.StandardError.ReadLine()) != null)
                    {
                        Match m = Clock.Match(line);
                        if (!m.Success) continue;
                        double seconds = int.Parse(m.Groups[1].Value) * 3600 + int.Parse(m.Groups[2].Value) * 60 +
                                         double.Parse(m.Groups[3].Value, CultureInfo.InvariantCulture);
                        if (line.Contains("Duration: ")) { outSeconds = seconds / totalTempo; continue; }
                        int pct = outSeconds > 0 ? (int)Math.Min(99, seconds / outSeconds * 100) : 0;
                        if (pct > last) progress?.Invoke(last = pct);
                    }
                    ffmpeg.WaitForExit();
                }
                catch
                {
                    if (!ffmpeg.HasExited) ffmpeg.Kill();
                    ffmpeg.WaitForExit();
                    throw;
                }
                if (ffmpeg.ExitCode != 0 || !File.Exists(outWav)) return false;
            }
            progress?.Invoke(100);
            return true;
        }

        /// <summary>The ffmpeg the program ships in its ffmpeg folder, else the one on the PATH.</summary>
        private static string FfmpegPath()
        {
            string bundled = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ffmpeg", "ffmpeg.exe");
            return File.Exists(bundled) ? bundled : "ffmpeg";
        }
    }
}
