using System;
using System.Collections.Generic;

namespace WeltaRel
{
    /// <summary>
    /// The tags and audio properties of one media file, read when it is created (through TagLibSharp). Items holds
    /// the fields by name: "id3v2Title" ... for the ID3v2 tag, "id3v1Title" ... for the ID3v1 tag, and "Title" ...
    /// with "Version" (the tag kind) for any other tag. A file that cannot be read gives no tags and no format.
    /// </summary>
    public class ID3Tag
    {
        /// <summary>The field names of a tag, each prefixed with "id3v2", "id3v1" or nothing.</summary>
        private static readonly string[] Fields = { "Title", "Artist", "Album", "Comments", "Genre", "Track", "Year" };

        public readonly FieldList Items = new FieldList();
        public bool m_id3v1;
        public bool m_id3v2;
        public string m_id3v1ver = "";
        public string m_id3v2ver = "";
        public bool Found;

        private readonly string myPath;
        private readonly HashSet<string> changed = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        private string format = "";
        private float duration;

        public ID3Tag(string path)
        {
            myPath = path;
            try
            {
                using (TagLib.File file = TagLib.File.Create(path))
                {
                    if (file.Properties != null)
                    {
                        format = file.Properties.Description ?? "";
                        duration = (float)file.Properties.Duration.TotalSeconds;
                        Items["id3v2BitRate"] = file.Properties.AudioBitrate > 0 ? file.Properties.AudioBitrate.ToString() : "";
                        int channels = file.Properties.AudioChannels;
                        Items["id3v2Channels"] = channels == 1 ? "Mono" : channels == 2 ? "Stereo" : channels > 2 ? channels + " channels" : "";
                    }
                    // TagLib keeps both ID3 tags of an MP3 at hand; only those on disk count.
                    if ((file.TagTypesOnDisk & TagLib.TagTypes.Id3v2) != 0 && file.GetTag(TagLib.TagTypes.Id3v2, false) is TagLib.Id3v2.Tag v2)
                    {
                        m_id3v2 = true;
                        m_id3v2ver = "2." + v2.Version;
                        Read("id3v2", v2);
                        Items["id3v2Tempo"] = v2.BeatsPerMinute > 0 ? v2.BeatsPerMinute.ToString() : "";
                        Items["id3v2TSSE"] = v2.GetTextAsString("TSSE") ?? "";
                    }
                    if ((file.TagTypesOnDisk & TagLib.TagTypes.Id3v1) != 0 && file.GetTag(TagLib.TagTypes.Id3v1, false) is TagLib.Id3v1.Tag v1)
                    {
                        m_id3v1 = true;
                        m_id3v1ver = v1.Track > 0 ? "1.1" : "1.0";
                        Read("id3v1", v1);
                    }
                    // Any other kind of tag (Xiph, Apple, RIFF ...): the file's tags taken together.
                    TagLib.TagTypes other = file.TagTypesOnDisk & ~(TagLib.TagTypes.Id3v1 | TagLib.TagTypes.Id3v2);
                    if (other != TagLib.TagTypes.None)
                    {
                        Found = true;
                        Items["Version"] = other.ToString();
                        Read("", file.Tag);
                    }
                }
            }
            catch (Exception)
            {
                // Unreadable, missing or of no known format: the file has no tags.
            }
        }

        private void Read(string prefix, TagLib.Tag tag)
        {
            Items[prefix + "Title"] = tag.Title ?? "";
            Items[prefix + "Artist"] = tag.JoinedPerformers ?? "";
            Items[prefix + "Album"] = tag.Album ?? "";
            Items[prefix + "Comments"] = tag.Comment ?? "";
            Items[prefix + "Genre"] = tag.JoinedGenres ?? "";
            Items[prefix + "Track"] = tag.Track > 0 ? tag.Track.ToString() : "";
            Items[prefix + "Year"] = tag.Year > 0 ? tag.Year.ToString() : "";
        }

        /// <summary>
        /// The ID3v2 item that a tag name stands for: the item names themselves ("id3v2Title"), the panel's
        /// "id3v2Comment" and the library columns ("tag_Title"). Null for a name that is no tag field.
        /// </summary>
        public static string ID3v2Key(string tag)
        {
            string name = tag ?? "";
            if (name.StartsWith("id3v2", StringComparison.OrdinalIgnoreCase))
                name = name.Substring(5);
            else if (name.StartsWith("tag_", StringComparison.OrdinalIgnoreCase))
                name = name.Substring(4);
            else
                return null;
            if (name.Equals("Comment", StringComparison.OrdinalIgnoreCase))
                name = "Comments";
            foreach (string field in Fields)
            {
                if (field.Equals(name, StringComparison.OrdinalIgnoreCase))
                    return "id3v2" + field;
            }
            return null;
        }

        /// <summary>Changes an item; DoSaveID3v2 writes the changed ID3v2 items to the file.</summary>
        public void SetValue(string key, string value)
        {
            Items[key] = value ?? "";
            changed.Add(key);
        }

        /// <summary>Writes the changed ID3v2 items into the file's ID3v2 tag (made if there is none).</summary>
        public void DoSaveID3v2()
        {
            using (TagLib.File file = TagLib.File.Create(myPath))
            {
                TagLib.Tag tag = file.GetTag(TagLib.TagTypes.Id3v2, true);
                // Only the ID3v2 tag is written: an ID3v1 tag that the file does not have is not made.
                if ((file.TagTypesOnDisk & TagLib.TagTypes.Id3v1) == 0)
                    file.RemoveTags(TagLib.TagTypes.Id3v1);
                foreach (string key in changed)
                {
                    if (key.StartsWith("id3v2", StringComparison.OrdinalIgnoreCase))
                        Write(tag, key.Substring(5), Items[key]);
                }
                file.Save();
            }
            changed.Clear();
            m_id3v2 = true;
        }

        /// <summary>Writes one field, named as ID3v2Key takes it, into the tags of a file of another format.</summary>
        public void DoSaveOtherTag(string tag, string value)
        {
            string key = ID3v2Key(tag);
            if (key == null)
                return;
            using (TagLib.File file = TagLib.File.Create(myPath))
            {
                Write(file.Tag, key.Substring(5), value ?? "");
                file.Save();
            }
        }

        private static void Write(TagLib.Tag tag, string field, string value)
        {
            switch (field.ToLowerInvariant())
            {
                case "title": tag.Title = value; break;
                case "artist": tag.Performers = value.Length == 0 ? new string[0] : new[] { value }; break;
                case "album": tag.Album = value; break;
                case "comments": tag.Comment = value; break;
                case "genre": tag.Genres = value.Length == 0 ? new string[0] : new[] { value }; break;
                case "track": tag.Track = (uint)Math.Max(0, Microsoft.VisualBasic.Conversion.Val(value)); break;
                case "year": tag.Year = (uint)Math.Max(0, Microsoft.VisualBasic.Conversion.Val(value)); break;
            }
        }

        /// <summary>Takes the "id3v1", "id3v2" or "APE" tag out of the file.</summary>
        public void RemoveTag(string kind)
        {
            TagLib.TagTypes type = kind.Equals("id3v1", StringComparison.OrdinalIgnoreCase) ? TagLib.TagTypes.Id3v1
                : kind.Equals("id3v2", StringComparison.OrdinalIgnoreCase) ? TagLib.TagTypes.Id3v2 : TagLib.TagTypes.Ape;
            using (TagLib.File file = TagLib.File.Create(myPath))
            {
                // An ID3v1 tag that the file does not have is not made (TagLib keeps one at hand).
                file.RemoveTags(type | (TagLib.TagTypes.Id3v1 & ~file.TagTypesOnDisk));
                file.Save();
            }
        }

        /// <summary>The audio format as the file describes it, e.g. "MPEG Version 1 Audio, Layer 3"; "" if unknown.</summary>
        public string GetFormat()
        {
            return format;
        }

        /// <summary>The play time in seconds; 0 if unknown.</summary>
        public float GetDuration()
        {
            return duration;
        }

        /// <summary>Items by name; a name never set reads "".</summary>
        public class FieldList
        {
            private readonly Dictionary<string, string> values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

            public string this[string key]
            {
                get => values.TryGetValue(key, out string value) ? value : "";
                set => values[key] = value;
            }
        }
    }
}
