// Stand-in for the audio devices the suite drives: the AbxAudio engine (TalsaLio, part 016) and the
// ABAX ActiveX player (ABAXLib, parts 014/017). These are native COM components that cannot run
// here. This is the work both share. It makes no sound. It tracks sound numbers, positions,
// lengths read from the file, volumes, pitch and speed, and raises PlayDone, PlayTimeRemaining and
// PlayFadeCompleted on its own timer. Its licence members always refuse.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text;
using System.Threading;

namespace AudioEngines
{
    public abstract class SoundEngine
    {
        private static readonly string[] Devices = { "Silent output (stand-in)" };

        private readonly Dictionary<short, Sound> sounds = new Dictionary<short, Sound>();
        // Like an apartment COM object, the engine raises its events on the thread that created
        // it, when that thread has a message loop (a form's context), else on its timer's thread.
        private readonly SynchronizationContext context = SynchronizationContext.Current;
        private Timer timer;
        private short lastNumber = 9;

        private sealed class Sound
        {
            public string File, EQ;
            public double Length;
            public short Left, Right, Pitch, Speed;
            public short[] FadeIn, FadeOut;
            public bool Paused, Finished;
            public double FadeEnd = -1, LastReport = double.MinValue;
            private double basePosition, since;

            public double Position(double now)
            {
                double p = basePosition + (Paused || Finished ? 0 : (now - since) * (Speed > 0 ? Speed / 100.0 : 1));
                return Math.Min(p, Length);
            }

            // Takes the position as it is now as the base for a new rate, pause or seek.
            public void Rebase(double now, double position)
            {
                basePosition = Math.Max(0, Math.Min(position, Length));
                since = now;
            }
        }

        private static double Now
        {
            get { return Stopwatch.GetTimestamp() * 1000.0 / Stopwatch.Frequency; }
        }

        protected const int Message = 0;

        /// <summary>Raises one event to the subscribers: 1 PlayDone, 2 PlayFadeCompleted, 3 PlayTimeRemaining.</summary>
        protected abstract void Raise(int dispId, short soundNum, int lParam);

        public bool CheckSecurity()
        {
            return false;
        }

        public string RegProperties()
        {
            return "";
        }

        public string GetDeviceDescription(short device)
        {
            return device >= 0 && device < Devices.Length ? Devices[device] : "";
        }

        public bool SoundInit(short device, int output, short voices)
        {
            if (device < 0 || device >= Devices.Length)
                return false;
            if (timer == null)
                timer = new Timer(Tick, null, 100, 100);
            return true;
        }

        public bool SoundKill()
        {
            lock (sounds)
            {
                if (timer != null)
                    timer.Dispose();
                timer = null;
                sounds.Clear();
            }
            return true;
        }

        /// <summary>Length in whole seconds, negative when the file cannot be read.</summary>
        public int GetFileLength(string filename)
        {
            double ms = LengthMs(filename);
            return ms < 0 ? -1 : (int)Math.Round(ms / 1000);
        }

        public string VisualTime(int seconds)
        {
            seconds = Math.Max(0, seconds);
            return (seconds / 60) + ":" + (seconds % 60).ToString("00");
        }

        /// <summary>Starts a sound and returns its number (10 and up), or 0 when not initialised or unreadable.</summary>
        public short Play(string filename, short lvol, short rvol, short pitch, short speed, string eq)
        {
            double length = timer == null ? -1 : LengthMs(filename);
            if (length < 0)
                return 0;
            lock (sounds)
            {
                do
                    lastNumber = lastNumber == short.MaxValue ? (short)10 : (short)(lastNumber + 1);
                while (sounds.ContainsKey(lastNumber));
                var s = new Sound { File = filename, Length = length, Left = lvol, Right = rvol, Pitch = pitch, Speed = speed, EQ = eq };
                s.Rebase(Now, 0);
                sounds[lastNumber] = s;
                return lastNumber;
            }
        }

        public short PlayFade(string filename, short lvol, short rvol, short pitch, short speed, string eq, short startLVolFrac, short startRVolFrac, short delayInLeft, short delayInRight, short delayOutLeft, short delayOutRight, short endLVolFrac, short endRVolFrac)
        {
            short n = Play(filename, lvol, rvol, pitch, speed, eq);
            lock (sounds)
            {
                Sound s;
                if (sounds.TryGetValue(n, out s))
                {
                    s.FadeIn = new[] { startLVolFrac, startRVolFrac, delayInLeft, delayInRight };
                    s.FadeOut = new[] { delayOutLeft, delayOutRight, endLVolFrac, endRVolFrac };
                }
            }
            return n;
        }

        public bool SetFadeOut(short soundNum, short delayOutLeft, short delayOutRight, short endLVolFrac, short endRVolFrac)
        {
            return With(soundNum, (s, now) => s.FadeOut = new[] { delayOutLeft, delayOutRight, endLVolFrac, endRVolFrac });
        }

        /// <summary>Fades the sound down over time ms; then it stops and PlayFadeCompleted is raised.</summary>
        public bool PlayFadeOut(short soundNum, int time, int grain)
        {
            return With(soundNum, (s, now) => s.FadeEnd = now + Math.Max(0, time));
        }

        public bool Discard(short soundNum)
        {
            lock (sounds)
                return sounds.Remove(soundNum);
        }

        public bool PauseSound(short soundNum)
        {
            return With(soundNum, (s, now) => { s.Rebase(now, s.Position(now)); s.Paused = true; });
        }

        public bool ResumeSound(short soundNum)
        {
            return With(soundNum, (s, now) => { s.Rebase(now, s.Position(now)); s.Paused = false; });
        }

        public bool SetVolume(short soundNum, short lvol, short rvol)
        {
            return With(soundNum, (s, now) => { s.Left = lvol; s.Right = rvol; });
        }

        public bool SetPitch(short soundNum, short pitch)
        {
            return With(soundNum, (s, now) => s.Pitch = pitch);
        }

        public bool SetSpeed(short soundNum, short speed)
        {
            return With(soundNum, (s, now) => { s.Rebase(now, s.Position(now)); s.Speed = speed; });
        }

        public bool SetEQ(short soundNum, string eq)
        {
            return With(soundNum, (s, now) => s.EQ = eq);
        }

        /// <summary>Play position in milliseconds, -1 for an unknown sound.</summary>
        public int GetPlayPosition(short soundNum)
        {
            int position = -1;
            With(soundNum, (s, now) => position = (int)s.Position(now));
            return position;
        }

        /// <summary>Moves a sound that has not ended to lPosition milliseconds.</summary>
        public bool SetPlayPosition(short soundNum, int lPosition, short sFlag)
        {
            bool moved = false;
            With(soundNum, (s, now) => { if (!s.Finished) { s.Rebase(now, lPosition); moved = true; } });
            return moved;
        }

        // Members that nothing in the suite calls.
        public int GetFileType(string filename) { throw new NotSupportedException(); }
        public short GetMVolume(short device) { throw new NotSupportedException(); }
        public int GetPlayTimeRemain(short soundNum) { throw new NotSupportedException(); }
        public int GetPosition(short soundNum) { throw new NotSupportedException(); }
        public bool Pause() { throw new NotSupportedException(); }
        public bool Resume() { throw new NotSupportedException(); }
        public bool PlayFadeIn(short soundNum, int time, int grain) { throw new NotSupportedException(); }
        public bool PlayFadeOutDelay(short soundNum, int time, int grain, int delay) { throw new NotSupportedException(); }
        public bool SetBufferDuration(short duration) { throw new NotSupportedException(); }
        public short SetMVolume(short device, short level) { throw new NotSupportedException(); }
        public bool SetCDVol(short cdVol) { throw new NotSupportedException(); }
        public bool SetWavVol(short level) { throw new NotSupportedException(); }
        public bool Set3DWorld(float xpos, float ypos, float zpos, float xvel, float yvel, float zvel, float xorientfront, float yorientfront, float zorientfront, float xorienttop, float yorienttop, float zorienttop, float metersperdist, float rolloffmult, float dopplermult) { throw new NotSupportedException(); }

        private bool With(short soundNum, Action<Sound, double> change)
        {
            lock (sounds)
            {
                Sound s;
                if (!sounds.TryGetValue(soundNum, out s))
                    return false;
                change(s, Now);
                return true;
            }
        }

        private void Tick(object state)
        {
            var due = new List<int[]>();
            lock (sounds)
            {
                double now = Now;
                foreach (var pair in sounds)
                {
                    Sound s = pair.Value;
                    if (s.Finished || s.Paused)
                        continue;
                    double position = s.Position(now);
                    if (s.FadeEnd >= 0 && now >= s.FadeEnd)
                    {
                        s.Rebase(now, position);
                        s.Finished = true;
                        s.Left = s.Right = 0;
                        due.Add(new[] { 2, pair.Key, 0 });
                    }
                    else if (position >= s.Length)
                    {
                        s.Rebase(now, s.Length);
                        s.Finished = true;
                        due.Add(new[] { 1, pair.Key, 0 });
                    }
                    else if (now - s.LastReport >= 1000)
                    {
                        s.LastReport = now;
                        due.Add(new[] { 3, pair.Key, (int)Math.Round((s.Length - position) / 1000) });
                    }
                }
            }
            foreach (int[] e in due)
            {
                // A COM server ignores what a sink throws; so does this one.
                try
                {
                    if (context == null)
                        Raise(e[0], (short)e[1], e[2]);
                    else
                        context.Post(_ => { try { Raise(e[0], (short)e[1], e[2]); } catch (Exception) { } }, null);
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>Length in milliseconds: WAV from its header, other files through Debian's ffprobe; -1 when unreadable.</summary>
        private static double LengthMs(string file)
        {
            try
            {
                using (var r = new BinaryReader(File.OpenRead(file)))
                {
                    if (Encoding.ASCII.GetString(r.ReadBytes(4)) == "RIFF")
                    {
                        r.ReadBytes(8);
                        int byteRate = 0;
                        while (true)
                        {
                            string id = Encoding.ASCII.GetString(r.ReadBytes(4));
                            long size = r.ReadUInt32();
                            if (id == "data")
                                return byteRate > 0 ? size * 1000.0 / byteRate : -1;
                            if (id == "fmt ")
                            {
                                r.ReadBytes(8);
                                byteRate = r.ReadInt32();
                                size -= 12;
                            }
                            r.BaseStream.Seek(size + (size & 1), SeekOrigin.Current);
                        }
                    }
                }
                var probe = new ProcessStartInfo("ffprobe", "-v error -show_entries format=duration -of default=nw=1:nk=1 \"" + file + "\"")
                {
                    UseShellExecute = false,
                    RedirectStandardOutput = true,
                    CreateNoWindow = true
                };
                using (Process p = Process.Start(probe))
                {
                    string output = p.StandardOutput.ReadToEnd();
                    p.WaitForExit();
                    double seconds;
                    return double.TryParse(output.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out seconds) ? seconds * 1000 : -1;
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }
    }
}
