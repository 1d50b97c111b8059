using System;
namespace AMPS4.MP3Gain
{
	#region A few exceptions
    public class GainAppliedException : Exception
    {
        public GainAppliedException(string message) : base(message) {}
    }
    #endregion A few exceptions
    
    public class AnalysisResult
    {
        public double TrackGain { get; set; }
        public double TrackPeak { get; set; }
        /// <summary>
        /// An integer, unlike the double TrackGain.
        /// </summary>
        public int MaxNoClipGain { get; set; }

        public bool HasTags { get; set; }
        public bool HasUndo { get; set; }
        /// <summary>
        /// Kept separately for the left and right channels.
        /// </summary>
        public int UndoLeft { get; set; }
        public int UndoRight { get; set; }
    }
}
