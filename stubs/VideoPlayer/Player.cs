// Stand-in for ABX.VideoPlayer.Player, the FFmpeg-based video player that WeltaRel's frmVideo hosts (a renderer that
// cannot be had). It shows no picture and makes no sound: Play reads the file's length through Debian's ffprobe
// (LastError when it cannot), and the position runs on a clock that Pause, Resume, Stop and seeking follow. Only the
// members the suite calls are here.
using System;
using System.Diagnostics;
using System.Globalization;
using System.Windows.Forms;

namespace ABX.VideoPlayer
{
    public class Player : IDisposable
    {
        public DisplaySettings Display { get; } = new DisplaySettings();
        public MediaInfo Media { get; } = new MediaInfo();
        public PositionSettings Position { get; }
        public bool LastError { get; private set; }
        public bool Playing { get; private set; }
        public bool Paused { get; private set; }

        private readonly Stopwatch clock = new Stopwatch();
        private TimeSpan offset;

        public Player()
        {
            Position = new PositionSettings(this);
        }

        /// <summary>True when Debian's ffprobe runs; FFmpegError tells why not.</summary>
        public static bool FFmpegPresent => Probe("-version", out _);

        public static string FFmpegError { get; private set; } = "";

        public void Play(string fileName)
        {
            Stop();
            double seconds = 0;
            LastError = !Probe("-v error -show_entries format=duration -of default=nw=1:nk=1 \"" + fileName + "\"", out string output)
                || !double.TryParse(output.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out seconds);
            if (LastError)
                return;
            Media.Duration = TimeSpan.FromSeconds(seconds);
            Playing = true;
            clock.Restart();
        }

        public void Pause()
        {
            Paused = true;
            clock.Stop();
        }

        public void Resume()
        {
            Paused = false;
            clock.Start();
        }

        public void Stop()
        {
            Playing = Paused = false;
            clock.Reset();
            offset = TimeSpan.Zero;
        }

        public void Dispose()
        {
            Stop();
        }

        private TimeSpan Elapsed
        {
            get
            {
                TimeSpan t = offset + clock.Elapsed;
                if (Playing && t >= Media.Duration)
                {
                    Stop();
                    return Media.Duration;
                }
                return t;
            }
            set
            {
                offset = value;
                clock.Reset();
                if (!Paused)
                    clock.Start();
            }
        }

        private static bool Probe(string arguments, out string output)
        {
            output = "";
            try
            {
                var info = new ProcessStartInfo("ffprobe", arguments) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true, CreateNoWindow = true };
                using (Process p = Process.Start(info))
                {
                    output = p.StandardOutput.ReadToEnd();
                    FFmpegError = p.StandardError.ReadToEnd();
                    p.WaitForExit();
                    return p.ExitCode == 0;
                }
            }
            catch (Exception ex)
            {
                FFmpegError = ex.Message;
                return false;
            }
        }

        public class DisplaySettings
        {
            /// <summary>The control the picture would be drawn on.</summary>
            public Control Window { get; set; }
        }

        public class MediaInfo
        {
            public TimeSpan Duration { get; internal set; }
        }

        public class PositionSettings
        {
            private readonly Player player;

            internal PositionSettings(Player player)
            {
                this.player = player;
            }

            /// <summary>The play position from the start of the file; setting it seeks.</summary>
            public TimeSpan FromBegin
            {
                get => player.Elapsed;
                set => player.Elapsed = value;
            }
        }
    }
}
