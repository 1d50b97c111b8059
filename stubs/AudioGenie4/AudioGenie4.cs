// Stand-in for the AudioGenie tag library's .NET class ABX.VideoPlayer.AudioGenie4 (a native DLL that cannot be had).
// Same shape as the callers use it: static members that work on one "current" file opened by AUDIOAnalyzeFile, whose
// tags are read, changed and saved. The work is handed to TagLibSharp (NuGet). Only the members the suite calls are
// here; a frame is named by any of the suite's ID3V2FRAMES enums (the four ID characters packed big-endian).
using System;
using System.Linq;
using TagLib;

namespace ABX.VideoPlayer
{
    public static class AudioGenie4
    {
        private static File current;
        private static string lastErrorText = "";
        private static int lastErrorNumber;

        /// <summary>Opens the file as the current one and returns its format code (the codes the suite's
        /// modAudioGenieAMPS names: 1 MP3, 2 WMA, 3 Monkey, 4 FLAC, 5 WAV, 6 OGG, 7 MPC, 8 AAC, 9 MP4/M4A,
        /// 11 WavPack); 0 for a format without tags here, -1 when the file cannot be read.</summary>
        public static short AUDIOAnalyzeFile(string fileName)
        {
            current = null;
            SetError(0, "");
            if (!System.IO.File.Exists(fileName)) return (short)Fail(1, "File not found: " + fileName, -1);
            try
            {
                current = File.Create(fileName);
            }
            catch (UnsupportedFormatException ex) { return (short)Fail(2, ex.Message, 0); }
            catch (Exception ex) { return (short)Fail(3, ex.Message, -1); }
            switch (current)
            {
                case TagLib.Mpeg.AudioFile _: return 1;
                case TagLib.Asf.File _: return 2;
                case TagLib.Ape.File _: return 3;
                case TagLib.Flac.File _: return 4;
                case TagLib.Riff.File _: return 5;
                case TagLib.Ogg.File _: return 6;
                case TagLib.MusePack.File _: return 7;
                case TagLib.Aac.File _: return 8;
                case TagLib.Mpeg4.File _: return 9;
                case TagLib.WavPack.File _: return 11;
                default: return 0;
            }
        }

        public static string AUDIOGetLastErrorText() => lastErrorText;
        public static int AUDIOGetLastErrorNumber() => lastErrorNumber;

        public static bool ID3V2Exists() => Tag(TagTypes.Id3v2) != null;
        public static bool ID3V1Exists() => Tag(TagTypes.Id3v1) != null;
        public static bool APEExists() => Tag(TagTypes.Ape) != null;

        public static string ID3V2Artist => Tag(TagTypes.Id3v2)?.JoinedPerformers ?? "";
        public static string ID3V2Title => Tag(TagTypes.Id3v2)?.Title ?? "";
        public static string ID3V2Album => Tag(TagTypes.Id3v2)?.Album ?? "";
        /// <summary>The year frame (TYER); setting it keeps the other frames.</summary>
        public static string ID3V2Year
        {
            get => Year(TagTypes.Id3v2);
            set => Do(() => Id3v2(true).SetTextFrame("TYER", value));
        }
        /// <summary>The recording time frame of an ID3v2.4 tag (TDRC).</summary>
        public static string ID3V2RecordingTime
        {
            get => Id3v2()?.GetTextAsString("TDRC") ?? "";
            set => Do(() => Id3v2(true).SetTextFrame("TDRC", value));
        }
        /// <summary>The ID3v2 tag's version as text ("2.3.0", "2.4.0"), "" without one.</summary>
        public static string ID3V2GetVersion() => Tag(TagTypes.Id3v2) is TagLib.Id3v2.Tag t ? "2." + t.Version + ".0" : "";
        public static int AUDIOGetDurationMillis() => current == null ? 0 : (int)current.Properties.Duration.TotalMilliseconds;

        /// <summary>Comment frame i (1 to ID3V2GetFrameCount(COMM)): its text, description and language.</summary>
        public static string ID3V2GetComment(short i) => Comment(i)?.Text ?? "";
        public static string ID3V2GetCommentDescription(short i) => Comment(i)?.Description ?? "";
        public static string ID3V2GetCommentLanguage(short i) => Comment(i)?.Language ?? "";
        public static void ID3V2AddComment(string language, string description, string text) => Do(() =>
        {
            var frame = new TagLib.Id3v2.CommentsFrame(description ?? "", language ?? "eng") { Text = text ?? "" };
            Id3v2(true).AddFrame(frame);
        });

        private static TagLib.Id3v2.CommentsFrame Comment(short i) =>
            Id3v2()?.GetFrames<TagLib.Id3v2.CommentsFrame>("COMM").ElementAtOrDefault(i - 1);
        public static string ID3V1Artist => Tag(TagTypes.Id3v1)?.JoinedPerformers ?? "";
        public static string ID3V1Title => Tag(TagTypes.Id3v1)?.Title ?? "";
        public static string ID3V1Album => Tag(TagTypes.Id3v1)?.Album ?? "";
        public static string ID3V1Year => Year(TagTypes.Id3v1);
        public static string APEArtist => Tag(TagTypes.Ape)?.JoinedPerformers ?? "";
        public static string APETitle => Tag(TagTypes.Ape)?.Title ?? "";
        public static string APEAlbum => Tag(TagTypes.Ape)?.Album ?? "";
        public static string APEYear => Year(TagTypes.Ape);

        /// <summary>Writes the current file's ID3v2 tag onto another file; 0 on failure.</summary>
        public static short ID3V2SaveChangesToFile(string fileName) => (short)(CopyTags(fileName, TagTypes.Id3v2) ? 1 : 0);
        public static bool ID3V1SaveChangesToFile(string fileName) => CopyTags(fileName, TagTypes.Id3v1);
        public static bool APESaveChangesToFile(string fileName) => CopyTags(fileName, TagTypes.Ape);
        /// <summary>Writes the current WAV's tags (ID3v2 and RIFF chunks) onto another WAV.</summary>
        public static bool WAVSaveChangesToFile(string fileName) =>
            CopyTags(fileName, TagTypes.Id3v2, TagTypes.RiffInfo, TagTypes.MovieId, TagTypes.DivX);

        /// <summary>Sets a custom iTunes ("----" com.apple.iTunes) item of the current MP4 file.</summary>
        public static void MP4SetiTuneFrame(string name, string value) =>
            Do(() => ((TagLib.Mpeg4.AppleTag)current.GetTag(TagTypes.Apple, true)).SetDashBox("com.apple.iTunes", name, value));
        public static bool MP4SaveChanges() => Do(() => current.Save());

        public static short ID3V2GetFrameCount(Enum frame) => (short)(Id3v2()?.GetFrames(FrameId(frame)).Count() ?? 0);
        public static string ID3V2GetTextFrame(Enum frame) => Id3v2()?.GetTextAsString(FrameId(frame)) ?? "";
        public static void ID3V2SetTextFrame(Enum frame, string text) => Do(() => Id3v2(true).SetTextFrame(FrameId(frame), text));
        public static void ID3V2DeleteAllFrames(Enum frame) => Do(() => Id3v2()?.RemoveFrames(FrameId(frame)));
        /// <summary>Saves the current file's changed ID3v2 tag in place; 0 on failure. TagLib keeps an
        /// ID3v1 tag beside it in memory: one the file did not have is not written.</summary>
        public static short ID3V2SaveChanges() => (short)(Do(() =>
        {
            if ((current.TagTypesOnDisk & TagTypes.Id3v1) == 0)
                current.RemoveTags(TagTypes.Id3v1);
            current.Save();
        }) ? 1 : 0);

        /// <summary>The current file's tag of that kind, if the file holds one (TagLib keeps empty ones for some formats).</summary>
        private static TagLib.Tag Tag(TagTypes type) =>
            current != null && (current.TagTypesOnDisk & type) != 0 ? current.GetTag(type, false) : null;

        private static TagLib.Id3v2.Tag Id3v2(bool create = false) => (TagLib.Id3v2.Tag)current?.GetTag(TagTypes.Id3v2, create);

        private static string Year(TagTypes type)
        {
            uint year = Tag(type)?.Year ?? 0;
            return year == 0 ? "" : year.ToString();
        }

        private static ByteVector FrameId(Enum frame) => ByteVector.FromUInt(Convert.ToUInt32(frame));

        /// <summary>Replaces the target's tags of each kind the current file has with a copy of them.</summary>
        private static bool CopyTags(string fileName, params TagTypes[] types)
        {
            return Do(() =>
            {
                using (File target = File.Create(fileName))
                {
                    foreach (TagTypes type in types)
                    {
                        TagLib.Tag source = Tag(type);
                        if (source == null) continue;
                        TagLib.Tag copy = target.GetTag(type, true)
                            ?? throw new NotSupportedException(target.MimeType + " holds no " + type + " tag");
                        copy.Clear();
                        source.CopyTo(copy, true);
                    }
                    target.Save();
                }
            });
        }

        private static bool Do(Action action)
        {
            if (current == null) return Fail(4, "No file has been analysed.", false);
            try
            {
                action();
                SetError(0, "");
                return true;
            }
            catch (Exception ex)
            {
                return Fail(5, ex.Message, false);
            }
        }

        private static T Fail<T>(int number, string text, T result)
        {
            SetError(number, text);
            return result;
        }

        private static void SetError(int number, string text)
        {
            lastErrorNumber = number;
            lastErrorText = text;
        }
    }
}
