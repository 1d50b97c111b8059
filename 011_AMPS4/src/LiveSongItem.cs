using System;

namespace AMPS4
{
    /// <summary>
    /// Combined view row for Live.frm — merging local plays with received song messages.
    /// </summary>
    public class LiveSongItem
    {
        /// <summary>
        /// This is not written to the history file, so items loaded from history have a null
        /// SongObj.
        /// </summary>
        public Song      SongObj   { get; set; }
        public LiveSongSource Source { get; set; }
        public string    Status    { get; set; }
        public DateTime  TimeAdded { get; set; }
        public string    TrackingId { get; set; }
        public string    Payload    { get; set; }
        public string    MatchRule  { get; set; }
    }
}
