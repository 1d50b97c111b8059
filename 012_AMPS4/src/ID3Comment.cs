/*
 * Holds one comment as three public strings: language, description and text. The constructor sets
 * them, and they stay writable afterward.
 */
namespace AMPS4
{
    public class ID3Comment
    {
        public string Language;
        public string Description;
        public string Comment;

        public ID3Comment(string _Language, string _Description, string _Comment)
        {
            Language = _Language;
            Description = _Description;
            Comment = _Comment;
        }
    }
}
