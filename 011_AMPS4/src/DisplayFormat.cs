using System;

namespace AMPS4
{
    /// <summary>
    /// How play times and the volume, speed and pitch adjustments are shown in the grids and labels.
    /// </summary>
    public static class DisplayFormat
    {
        /// <summary>Seconds as m:ss, or h:mm:ss from one hour: 125 gives "2:05", 3725 "1:02:05", below 1 "0:00".</summary>
        public static string PlayTimeFormat(long iSeconds)
        {
            if (iSeconds < 1)
                return "0:00";
            if (iSeconds > 3599)
                return (iSeconds / 3600).ToString() + ":" + (iSeconds % 3600 / 60).ToString("00") + ":" + (iSeconds % 60).ToString("00");
            return (iSeconds / 60).ToString() + ":" + (iSeconds % 60).ToString("00");
        }

        /// <summary>Volume offset from 100: "+5", "-8", "0"; the ends ±100 show as ±99.</summary>
        public static string CalcVisualVolume(int mVolume)
        {
            if (mVolume >= 100)
                return "+99";
            if (mVolume <= -100)
                return "-99";
            return mVolume > 0 ? "+" + mVolume.ToString() : mVolume.ToString();
        }

        /// <summary>Speed in percent of normal: 105 gives "+5", 92 "-8", 100 "0".</summary>
        public static string CalcVisualSpeed(int mSpeed)
        {
            int delta = mSpeed - 100;
            return delta > 0 ? "+" + delta.ToString() : delta.ToString();
        }

        /// <summary>Pitch in tenths of a percent, with one decimal: 250 gives "+25.0", -5 "-0.5", 0 "+0.0".</summary>
        public static string CalcVisualPitch(int mPitchAdjust)
        {
            string s = (mPitchAdjust / 10.0).ToString("0.0", System.Globalization.CultureInfo.InvariantCulture);
            return mPitchAdjust >= 0 ? "+" + s : s;
        }

        /// <summary>Semitones for a pitch change in tenths of a percent: 72 (7.2% higher) gives about 1.2.</summary>
        public static float CalcSemitonesFromPitchPct(int pitchTenthsPct)
        {
            return (float)(12.0 * Math.Log(1.0 + pitchTenthsPct / 1000.0, 2.0));
        }

        /// <summary>Semitones with sign and one decimal, as the pitch label shows them: "+1.2", "-0.5", "+0.0".</summary>
        public static string FormatSemitoneLabel(float semitones)
        {
            double rounded = Math.Round(semitones, 1);
            string s = rounded.ToString("0.0", System.Globalization.CultureInfo.InvariantCulture);
            return rounded >= 0 ? "+" + s : s;
        }
    }
}
