/*
 * Data holders for one catalog artist and for the outcome of loading the artist catalog.
 */
using System.Collections.Generic;

namespace AMPS4
{
    public class ArtistRecord
    {
        public int Id { get; set; }
        public string EnName { get; set; }
        public string HeName { get; set; }
        public List<string> AltNames { get; set; }
    }

    public class ArtistLoadResult
    {
        public List<ArtistRecord> Records { get; set; }
        public JsonlHeader Header { get; set; }
        /// <summary>
        /// Readable outcome text, saying where the records came from.
        /// </summary>
        public string Status { get; set; }
    }
}
