/*
 * Holds a song-list response as a count plus a list of records; each record carries plain and ID3
 * fields, and its text form uses only the plain fields.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace AMPS4
{
    // Typed models for the Dancebook API response
    public class DancebookApiResponse
    {
        public int count { get; set; }
        /// <summary>
        /// Unlike the record fields, this list has no default, so it stays null unless assigned.
        /// </summary>
        public List<DancebookRecord> songs { get; set; }
    }

    public class DancebookRecord
    {
        public string id { get; set; } = "";
        public string name { get; set; } = "";
        public string artist { get; set; } = "";
        public string year { get; set; } = "";
        public string id3_title { get; set; } = "";
        public string id3_year { get; set; } = "";
        public string id3_artist { get; set; } = "";

        /// <summary>
        /// Empty fields are skipped, so name "Waltz" with year "1990" and no artist gives "Waltz
        /// (1990)"; all empty gives "".
        /// </summary>
        public override string ToString()
        {
            var parts = new System.Collections.Generic.List<string>();
            if (!string.IsNullOrEmpty(name))
            {
                parts.Add(name);
            }
            if (!string.IsNullOrEmpty(artist))
            {
                parts.Add("by " + artist);
            }
            if (!string.IsNullOrEmpty(year))
            {
                parts.Add("(" + year + ")");
            }
            return string.Join(" ", parts);
        }
    }
}
