using System;
using System.Collections.Generic;
using System.Linq;

namespace AMPS4 {
    /// <summary>
    /// One encoder option, shown as a combo box in the batch transcode list.
    /// </summary>
    public sealed class TranscodeOption {
        public string Key;              // settings key, shared by every format that has this kind of option
        public string Caption;          // English label beside the combo; see CaptionText for the translated one
        public string Description;      // English tooltip on the combo; see DescriptionText
        public string[] Values;         // value passed to the codec
        public string[] Display;        // what the combo shows; Values when nothing is added
        public string Default;
        /// <summary>Extra info about the selected value, such as the VBR quality's bitrate range.</summary>
        public Func<string, string> Note;
        /// <summary>
        /// Key of this option's entries in the language files, in the form Key + "|...". Two options with the
        /// same value lists use this so a translation of one does not have to be made again for the other.
        /// </summary>
        public string TextKey;
        /// <summary>
        /// Options with no TextKey read their translations under their own settings key.
        /// </summary>
        string TK => TextKey ?? Key;

        /// <summary>Caption for the UI: the language file when there is one, otherwise <see cref="Caption"/>.</summary>
        public string CaptionText => TranscodeFormats.Tr(TK + "|caption", Caption);
        public string DescriptionText => TranscodeFormats.Tr(TK + "|desc", Description);

        /// <summary>What value <paramref name="value"/> is shown as, from the language file when there is one.</summary>
        public string DisplayText(string value) => TranscodeFormats.Tr(TK + "|" + value, DisplayOf(value));
        /// <summary>What <paramref name="value"/> is shown as, in English.</summary>
        public string DisplayOf(string value) {
            int index = Array.IndexOf(Values, value);
            // A value outside Values, or an option with no Display list, is shown as the raw value
            // itself.
            return Display == null || index < 0 ? value : Display[index];
        }
    }

    /// <summary>
    /// One target format of the batch transcode: the command line and the options behind it. The command line is
    /// assembled here (ffmpeg is the codec here) so the menu's summary shows exactly what will run.
    /// </summary>
    public sealed class TranscodeFormat {
        public string Key;              // stored setting value
        public string Title;            // English title text
        public string Ext;              // output extension
        public string ShortName;
        public bool Lossless;
        public bool KeepsArt;
        public string Description;      // English
        public string Traits;           // English one-liner, bullets already in
        public List<TranscodeOption> Options = new List<TranscodeOption>();
        /// <summary>ffmpeg arguments for the codec, values read through the supplied delegate.</summary>
        public Func<Func<string, string>, string> CodecArgs;
        public Func<Func<string, string>, string> Summary;   // one line, values through the same delegate. English.
        public string TraitsText => TranscodeFormats.Tr(Key + "|traits", Traits);
        public string DescriptionText => TranscodeFormats.Tr(Key + "|desc", Description);
    }

    /// <summary>
    /// Output-format catalogue for the batch transcode: display order, command line, options UI. The settings keys
    /// and the per-format defaults must not change.
    /// </summary>
    public static class TranscodeFormats {
        // MP3 VBR V-level to LAME bitrate ranges, "-q:a" 0 to 9.
        static readonly string[] VbrRanges = {
            "220-260", "190-250", "170-210", "150-195", "140-185", "120-150", "100-130", "80-120", "70-105", "45-85"
        };

        public static readonly List<TranscodeFormat> All;
        /// <summary>
        /// The text from the caller's language file when there is one, through LibraryHooks.TranslateText;
        /// otherwise the shipping English.
        /// </summary>
        internal static string Tr(string key, string english) {
            // With no hook set, or an empty translation, the English text passed in is used.
            var translated = LibraryHooks.TranslateText?.Invoke("TranscodeFormats", key);
            return string.IsNullOrEmpty(translated) ? english : translated;
        }

        static TranscodeOption Channels(string key, string def, bool joint) => new TranscodeOption {
            Key = key, TextKey = joint ? "ChannelsJoint" : "Channels",
            Caption = "Channels:",
            Values = joint ? new[] { "Stereo", "Joint Stereo", "Mono" } : new[] { "Stereo", "Mono" }, Default = def,
            Description = joint ? "Joint Stereo saves bits where the channels are alike; Mono halves the size"
                                : "Mono halves the size; use it for speech or mono recordings"
        };
        static string Ac(string channels) => channels == "Mono" ? " -ac 1" : " -ac 2";
        // MP3 options are per channel, AAP style: stereo doubles whatever is chosen.
        static int Mp3Total(string perChannel, string channels) {
            // A value that does not parse falls back to 160 per channel, the option's default.
            if (!int.TryParse(perChannel, out int kbps)) kbps = 160;
            // Stereo and Joint Stereo both double the per-channel rate: 160 gives 320 kbps, 48
            // gives 96. The multiply is checked, so an absurd stored value throws instead of
            // wrapping.
            return channels == "Mono" ? kbps : checked(kbps * 2);
        }
        // Joint Stereo saves bits where the channels are alike; "Stereo" turns it off.
        static string LameChannels(string channels) {
            // Null is treated like any value other than Mono or Stereo and gets joint stereo, so a
            // missing setting encodes as Joint Stereo.
            switch (channels ?? "") {
                case "Mono":   return " -ac 1";
                case "Stereo": return " -ac 2 -joint_stereo 0";
                default:       return " -ac 2 -joint_stereo 1";
            }
        }

        // Lossy formats first, the lossless ones last
        public static IEnumerable<TranscodeFormat> DisplayOrder
            => All.Where(f => !f.Lossless).OrderBy(f => f.Key == "MP3 VBR" ? 1 : 0).Concat(All.Where(f => f.Lossless));

        /// <summary>
        /// Matching ignores case; an unknown or null key falls back to the first format added,
        /// constant-bitrate MP3, never to null.
        /// </summary>
        public static TranscodeFormat Find(string key) => All.FirstOrDefault(f => string.Equals(f.Key, key, StringComparison.OrdinalIgnoreCase)) ?? All[0];

        static TranscodeFormats() {
            var all = new List<TranscodeFormat>();

            // https://ffmpeg.org/ffmpeg-codecs.html#libmp3lame
            all.Add(new TranscodeFormat {
                Key = "MP3", Title = "MP3", Ext = ".mp3", ShortName = "MP3", KeepsArt = true,
                Description = "Constant bitrate MP3: every second uses the same number of bits. Plays on everything.",
                Traits = "Lossy · constant bitrate · plays everywhere",
                Options = {
                    new TranscodeOption {
                        // Values are per channel and go through Mp3Total before reaching "-b:a",
                        // so the command gets the doubled figure for stereo.
                        Key = "Mp3Bitrate", Caption = "Bitrate per channel:", Default = "160",
                        Values = new[] { "160", "128", "112", "96", "80", "64", "48", "32" },
                        Description = "Per channel, as in AAP: stereo doubles it, so 160 = 320 kbps stereo"
                    },
                    Channels("Mp3Channels", "Mono", joint: true)
                },
                CodecArgs = v => "-c:a libmp3lame -b:a " + Mp3Total(v("Mp3Bitrate"), v("Mp3Channels")) + "k" + LameChannels(v("Mp3Channels")),
                Summary = v => "MP3 - " + Mp3Total(v("Mp3Bitrate"), v("Mp3Channels")) + " kbps - " + v("Mp3Channels")
            });
            // https://ffmpeg.org/ffmpeg-codecs.html#libmp3lame — "-q:a 0" through "-q:a 9" are the V0-V9 levels.
            all.Add(new TranscodeFormat {
                Key = "MP3 VBR", Title = "MP3 VBR", Ext = ".mp3", ShortName = "MP3", KeepsArt = true,
                Description = "Variable bitrate MP3: more bits for complex passages, fewer for simple ones. Smaller for the same quality.",
                Traits = "Lossy · variable bitrate · usually supported by newer players",
                Options = {
                    new TranscodeOption {
                        // Values index VbrRanges directly, so the two lists must stay ten long and
                        // in the same order.
                        Key = "VbrQuality", Caption = "Quality:", Default = "0",
                        Values = new[] { "0", "1", "2", "3", "4", "5", "6", "7", "8", "9" },
                        Display = new[] { "V0 - best", "V1", "V2", "V3", "V4", "V5", "V6", "V7", "V8", "V9 - smallest" },
                        Description = "LAME -V: 0 is the best quality and the largest file",
                        Note = q => int.TryParse(q, out int v) && v >= 0 && v < VbrRanges.Length
                            ? string.Format(Tr("VbrQuality|range", "Range: {0} kbps"), VbrRanges[v]) : ""
                    },
                    Channels("VbrChannels", "Joint Stereo", joint: true)
                },
                CodecArgs = v => "-c:a libmp3lame -q:a " + v("VbrQuality") + LameChannels(v("VbrChannels")),
                Summary = v => "MP3 VBR - V" + v("VbrQuality") + " - " + v("VbrChannels")
            });
            // 44.1 kHz/16-bit is CD quality.
            all.Add(new TranscodeFormat {
                Key = "WAV", Title = "WAV", Ext = ".wav", ShortName = "WAV", Lossless = true, KeepsArt = false,
                Description = "Uncompressed PCM audio, CD quality. Large files; no album art.",
                Traits = "Uncompressed · largest files · no album art",
                Options = {
                    new TranscodeOption { Key = "WavSampleRate", Caption = "Sample rate:", Default = "44100",
                        Values = new[] { "44100" }, Display = new[] { "44.1 kHz, 16-bit" }, Description = "CD quality" },
                    Channels("WavChannels", "Stereo", joint: false)
                },
                CodecArgs = v => "-c:a pcm_s16le -ar 44100" + Ac(v("WavChannels")),
                Summary = v => "WAV - 44.1 kHz 16-bit - " + v("WavChannels")
            });
            // https://trac.ffmpeg.org/wiki/Encode/AAC — native encoder.
            all.Add(new TranscodeFormat {
                Key = "M4A AAC", Title = "M4A AAC", Ext = ".m4a", ShortName = "M4A", KeepsArt = true,
                Description = "AAC in an MP4 container: better than MP3 at the same bitrate. Apple devices, phones and most players.",
                Traits = "Lossy · efficient · keeps album art",
                Options = {
                    new TranscodeOption { Key = "AacBitrate", Caption = "Bitrate:", Default = "256",
                        Values = new[] { "320", "256", "192", "160", "128", "96" },
                        Display = new[] { "320 kbps", "256 kbps", "192 kbps", "160 kbps", "128 kbps", "96 kbps" },
                        Description = "Total for both channels; 256 kbps sounds like the original for most music" },
                    Channels("AacChannels", "Stereo", joint: false)
                },
                CodecArgs = v => "-c:a aac -b:a " + v("AacBitrate") + "k" + Ac(v("AacChannels")),
                Summary = v => "M4A AAC - " + v("AacBitrate") + " kbps - " + v("AacChannels")
            });
            // "-sample_fmt s16p" keeps the output at 16 bits.
            all.Add(new TranscodeFormat {
                Key = "M4A ALAC", Title = "M4A ALAC", Ext = ".m4a", ShortName = "M4A", Lossless = true, KeepsArt = true,
                Description = "Apple Lossless in an MP4 container: the exact sound at about half the size of WAV.",
                Traits = "Lossless · about half of WAV · keeps album art",
                Options = { Channels("AlacChannels", "Stereo", joint: false) },
                CodecArgs = v => "-c:a alac -sample_fmt s16p" + Ac(v("AlacChannels")),
                Summary = v => "M4A ALAC - Lossless - " + v("AlacChannels")
            });
            // "-b:a" is the whole stream, however many channels.
            all.Add(new TranscodeFormat {
                Key = "OGG OPUS", Title = "OGG Opus", Ext = ".opus", ShortName = "Opus",
                Description = "Opus in an Ogg container: the most efficient codec here, excellent at low bitrates. Newer players only; no album art.",
                Traits = "Lossy · most efficient · no album art",
                Options = {
                    new TranscodeOption { Key = "OpusBitrate", Caption = "Bitrate:", Default = "160",
                        Values = new[] { "192", "160", "128", "96", "64" },
                        Display = new[] { "192 kbps", "160 kbps", "128 kbps", "96 kbps", "64 kbps" },
                        Description = "Total for both channels; 128-160 kbps sounds like the original for most music" },
                    Channels("OpusChannels", "Stereo", joint: false)
                },
                CodecArgs = v => "-c:a libopus -b:a " + v("OpusBitrate") + "k" + Ac(v("OpusChannels")),
                Summary = v => "OGG Opus - " + v("OpusBitrate") + " kbps - " + v("OpusChannels")
            });
            // "-q:a" for libvorbis: higher is better.
            all.Add(new TranscodeFormat {
                Key = "OGG VORBIS", Title = "OGG Vorbis", Ext = ".ogg", ShortName = "OGG",
                Description = "Vorbis in an Ogg container: open format with quality-based variable bitrate. No album art.",
                Traits = "Lossy · variable bitrate · no album art",
                Options = {
                    new TranscodeOption { Key = "VorbisQuality", Caption = "Quality:", Default = "6",
                        Values = new[] { "10", "8", "6", "5", "4", "3" },
                        Display = new[] { "10 - ~500 kbps", "8 - ~256 kbps", "6 - ~192 kbps", "5 - ~160 kbps", "4 - ~128 kbps", "3 - ~112 kbps" },
                        Description = "Higher is better and larger; 6 sounds like the original for most music" },
                    Channels("VorbisChannels", "Stereo", joint: false)
                },
                CodecArgs = v => "-c:a libvorbis -q:a " + v("VorbisQuality") + Ac(v("VorbisChannels")),
                Summary = v => "OGG Vorbis - Quality " + v("VorbisQuality") + " - " + v("VorbisChannels")
            });
            // Compression levels only change size and speed.
            all.Add(new TranscodeFormat {
                Key = "FLAC", Title = "FLAC", Ext = ".flac", ShortName = "FLAC", Lossless = true, KeepsArt = true,
                Description = "Free Lossless Audio Codec: the exact sound at about half the size of WAV. Widely supported.",
                Traits = "Lossless · about half of WAV · keeps album art",
                Options = {
                    new TranscodeOption { Key = "FlacLevel", Caption = "Compression:", Default = "5",
                        Values = new[] { "0", "2", "5", "8" },
                        Display = new[] { "0 - fastest", "2", "5 - default", "8 - smallest" },
                        Description = "Only size and speed change: the sound is identical at every level" },
                    Channels("FlacChannels", "Stereo", joint: false)
                },
                // "-sample_fmt s16" keeps the output at 16 bits.
                CodecArgs = v => "-c:a flac -sample_fmt s16 -compression_level " + v("FlacLevel") + Ac(v("FlacChannels")),
                Summary = v => "FLAC - Level " + v("FlacLevel") + " - " + v("FlacChannels")
            });

            // All is assigned only after every format is built, so DisplayOrder, Find and the UI
            // see the full list or nothing.
            All = all;
        }
    }
}
