namespace AMPS4
{
    /// <summary>
    /// Represents a possible match for an artist/choreographer.
    /// </summary>
    public class MatchCandidate
    {
        /// <summary>CSCMaxDbKey of the existing record.</summary>
        public int DbKey { get; set; }

        /// <summary>Non-zero if this match was found via a multi-value alt json check.</summary>
        public int VersionKey { get; set; } = 0;

        /// <summary>THE BEST MATCH — currently used name</summary>
        public string DisplayName { get; set; } = "";

        /// <summary>Whether this match uses an alternative name</summary>
        public bool IsAlt { get; set; } = false;

        /// <summary>Whether this match uses a typo</summary>
        public bool IsTypo { get; set; } = false;

        /// <summary>Associated choreographer</summary>
        public string Choreographer { get; set; } = "";

        /// <summary>Associated song type</summary>
        public string Type { get; set; } = "";

        /// <summary>Associated year</summary>
        public string Year { get; set; } = "";
    }
}
