using System;
using System.Globalization;

namespace AMPS4
{
    /// <summary>
    /// Read/write helpers for the voice-intro settings. Everything persists to the
    /// [VoiceIntro] section via modReg.ReadSetting / modReg.WriteSetting and is
    /// committed through AppState.iniAMPS4.
    ///
    /// Voices: 1 = primary voice, 2 = secondary voice, 0 = Any, -1 = None.
    /// </summary>
    internal static class VoiceIntroSettings
    {
        private const string Section = "VoiceIntro";

        public const string DefaultFolder = @"C:\AMPS-media\intros";
        public const int MinVolume = 50;
        public const int MaxVolume = 150;
        public const int DefaultVolume = 100;

        // Builds the volume scale: 50,55,...,150 (21 steps).
        private static double[] BuildVolumeSteps()
        {
            // 21 steps from 50 in increments of 5 end exactly at MaxVolume: 50 + 20 × 5 = 150.
            double[] steps = new double[21];
            for (int i = 0; i < steps.Length; i++)
                steps[i] = MinVolume + (i * 5);
            return steps;
        }

        public static string Folder
        {
            get
            {
                // A blank or whitespace-only setting gives DefaultFolder as well, so callers never
                // get an empty folder.
                string f = (modReg.ReadSetting(Section, "Folder", DefaultFolder) ?? "").Trim();
                return string.IsNullOrEmpty(f) ? DefaultFolder : f;
            }
        }

        // 1 = primary voice, 2 = secondary voice, 0 = Any, -1 = None.
        public static int PrimaryVoice { get { int v = ReadVoice("PrimaryVoice", 1); return v >= 0 ? v : 1; } }
        public static int SecondaryVoice { get { return ReadVoice("SecondaryVoice", 2); } }

        // Voices are limited to {1, 2, 0(Any), -1(None)}. An out-of-range stored id
        // falls back to None (-1); an unparseable value falls back to the default.
        private static int ReadVoice(string key, int def)
        {
            int voice;
            if (!int.TryParse((modReg.ReadSetting(Section, key, def.ToString(CultureInfo.InvariantCulture)) ?? "").Trim(),
                              NumberStyles.Integer, CultureInfo.InvariantCulture, out voice))
                return def;
            // For example, a stored "7" reads as -1 (None), while "abc" reads as the default given
            // by the caller.
            if (voice < 0 || voice > 2) return -1;
            return voice;
        }

        // Delay is limited to a fixed set of steps. An unparseable stored value
        // falls back to 0 seconds.
        public static readonly double[] DelaySteps = { 0, 0.5, 1, 1.5, 2, 2.5, 3, 5 };

        // Volume is limited to 50-150 in steps of 5, default 100. A stored value
        // is snapped to the nearest step.
        public static readonly double[] VolumeSteps = BuildVolumeSteps();

        public static double DelaySeconds
        {
            get
            {
                double d;
                // For example, a stored "0.7" snaps to 0.5. A stored "4" is equally far from 3 and
                // 5 and snaps to 3, because ties keep the earlier step.
                if (!double.TryParse(modReg.ReadSetting(Section, "DelaySeconds", "0"),
                                     NumberStyles.Float, CultureInfo.InvariantCulture, out d))
                    d = 0;
                // Snap to the nearest allowed step.
                return DelaySteps[NearestStep(DelaySteps, d)];
            }
        }

        public static int Volume
        {
            get
            {
                int v;
                if (!int.TryParse((modReg.ReadSetting(Section, "Volume", DefaultVolume.ToString(CultureInfo.InvariantCulture)) ?? "").Trim(),
                                  NumberStyles.Integer, CultureInfo.InvariantCulture, out v))
                    v = DefaultVolume;
                // A stored 103 snaps to 105, since it is 2 away from 105 and 3 away from 100. A
                // stored 500 snaps to 150.
                return ClampVolume(v);
            }
        }

        public static int ClampVolume(int percent)
        {
            return (int)VolumeSteps[NearestStep(VolumeSteps, percent)];
        }

        // Index of the step nearest to the given value.
        public static int NearestStep(double[] steps, double value)
        {
            int best = 0;
            for (int i = 1; i < steps.Length; i++)
                if (Math.Abs(steps[i] - value) < Math.Abs(steps[best] - value)) best = i;
            return best;
        }

        public static int DelayMs
        {
            // For example, a delay of 1.5 seconds gives 1500 ms.
            get { return (int)Math.Round(DelaySeconds * 1000); }
        }

        // Auto-play is stored per deck.
        public static bool AutoOn(int deck) { return modReg.ReadSetting(Section, "AutoOn" + deck.ToString(), "0") == "1"; }
        public static void SetAutoOn(int deck, bool on) { modReg.WriteSetting(Section, "AutoOn" + deck.ToString(), on ? "1" : "0"); Commit(); }

        // Picks the voice to play: the primary if that file exists, else the secondary if
        // it exists, else nothing. Never returns a voice that has no corresponding file.
        public static int PickVoice(bool[] has)
        {
            int p = PrimaryVoice;
            // There is no lower-bound check here, because PrimaryVoice is never negative.
            if (p < has.Length && has[p]) return p;
            int s = SecondaryVoice;
            if (s >= 0 && s < has.Length && has[s]) return s;
            return -1;
        }

        /// <summary>
        /// Only volume is snapped before saving. The voices are written as given, and ReadVoice
        /// maps out-of-range values when they are read back.
        /// </summary>
        public static void Save(int primary, int secondary, double delaySeconds, int volume)
        {
            modReg.WriteSetting(Section, "PrimaryVoice", primary.ToString(CultureInfo.InvariantCulture));
            modReg.WriteSetting(Section, "SecondaryVoice", secondary.ToString(CultureInfo.InvariantCulture));
            // Delay is written with one decimal place, for example 2.5 as "2.5". Steps need only
            // that precision.
            modReg.WriteSetting(Section, "DelaySeconds", delaySeconds.ToString("0.0", CultureInfo.InvariantCulture));
            modReg.WriteSetting(Section, "Volume", ClampVolume(volume).ToString(CultureInfo.InvariantCulture));
            Commit();
        }

        private static void Commit()
        {
            // A failed commit is logged rather than thrown. The values written above are then not
            // persisted, but callers carry on.
            try { AppState.iniAMPS4.Commit(); }
            catch (Exception ex) { AppState.Log(ex, AppState.LogLevels.Error); }
        }
    }
}
