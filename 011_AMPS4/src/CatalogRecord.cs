namespace AMPS4
{
    /// <summary>
    /// One line of the dance catalog (JSONL): a dance under its catalog key and version, with its
    /// English and Hebrew names, choreographers and types. IsAlt marks an alternative name,
    /// IsTypo a known misspelling.
    /// </summary>
    public class CatalogRecord
    {
        public int DbKey { get; set; }
        public int VersionKey { get; set; }
        public string EnName { get; set; }
        public string HeName { get; set; }
        public string EnChoreographer { get; set; }
        public string HeChoreographer { get; set; }
        public string EnType { get; set; }
        public string HeType { get; set; }
        public string Year { get; set; }
        public bool IsAlt { get; set; }
        public bool IsTypo { get; set; }
    }
}
