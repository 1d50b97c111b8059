/*
 * Pairs parsed artist records with the header read alongside them.
 */
using System.Collections.Generic;

namespace AMPS4
{
    public class ArtistFileResult
    {
        public List<ArtistRecord> Records { get; set; }
        public JsonlHeader Header { get; set; }
    }
}
