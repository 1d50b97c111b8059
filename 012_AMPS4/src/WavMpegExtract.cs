using System;

namespace AMPS4 {
    /// <summary>
    /// Finds MPEG audio frames stored in a WAVE data chunk, or in a file with no RIFF header, and extracts them
    /// as a byte copy with no re-encoding.
    /// Frame layout: https://www.mp3-tech.org/programmer/frame_header.html.
    /// </summary>
    public static class WavMpegExtract {
        public const int WAVE_FORMAT_MPEG = 0x0050;
        public const int WAVE_FORMAT_MPEGLAYER3 = 0x0055;

        // The real format tag of an extensible fmt chunk is at offset 24 of the chunk.
        const int WAVE_FORMAT_EXTENSIBLE = 0xFFFE;

        // A WAV whose data merely starts with the makings of a frame is not an MPEG stream
        const int MinFrames = 8;
        /// <summary>
        /// With 0.95, a 1000000-byte region needs at least 950000 bytes inside chained frames to
        /// count as MPEG.
        /// </summary>
        const double MinCoverage = 0.95;   // share of the audio that must be in MPEG frames
        const int FirstFrameSearch = 4096; // bytes of a data chunk searched for the first frame
        /// <summary>
        /// 0x10000000 bytes is 256 MB; the whole audio region is read into one array, so this caps
        /// that allocation.
        /// </summary>
        const long MaxAudio = 0x10000000L;

        // What one MPEG audio frame header holds. Valid is false for a missing 11-bit frame sync, a reserved
        // version, layer or sample-rate field, a free-format or bad bitrate, or emphasis 10.
        // Tables: https://www.mp3-tech.org/programmer/frame_header.html
        static readonly int[][] BitratesV1 = {   // [layer-1], kbps, 0 and 15 invalid
            new[] { 0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448 },
            new[] { 0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384 },
            new[] { 0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320 }
        };
        static readonly int[] BitratesV2L1 = { 0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256 };
        static readonly int[] BitratesV2L23 = { 0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160 };
        static readonly int[] SampleRatesV1 = { 44100, 48000, 32000 };
        struct FrameHeader {
            public bool Valid;
            public int VersionBits;   // 3 = 1, 2 = 2, 0 = 2.5
            public int Layer;
            public int SampleRate;
            public int Bitrate;       // kbps
            public int Channels;
            public int Length;        // bytes including the header
        }

        static FrameHeader ParseHeader(byte[] b, int i) {
            var h = new FrameHeader();
            // The 11-bit frame sync is all of byte 0 and the top three bits of byte 1.
            if (i + 4 > b.Length || b[i] != 0xFF || (b[i + 1] & 0xE0) != 0xE0) return h;
            int versionBits = (b[i + 1] >> 3) & 0x3,   layerBits = (b[i + 1] >> 1) & 0x3;
            int bitrateIdx = (b[i + 2] >> 4) & 0xF,    srIdx = (b[i + 2] >> 2) & 0x3;
            int padding = (b[i + 2] >> 1) & 0x1,       modeBits = (b[i + 3] >> 6) & 0x3;
            int emphasis = b[i + 3] & 0x3;
            // Any of these fields marks the four bytes as not a frame header. Index 0 is free
            // format, whose length cannot be worked out from the header.
            if (versionBits == 1 || layerBits == 0 || bitrateIdx == 0 || bitrateIdx == 15 || srIdx == 3 || emphasis == 2) return h;
            h.VersionBits = versionBits;
            h.Layer = 4 - layerBits;
            // Version 2 halves the version 1 rates and version 2.5 quarters them: 44100 becomes
            // 22050 and 11025.
            h.SampleRate = SampleRatesV1[srIdx] >> (versionBits == 3 ? 0 : versionBits == 2 ? 1 : 2);
            if (versionBits == 3)
                h.Bitrate = BitratesV1[h.Layer - 1][bitrateIdx];
            else
                h.Bitrate = h.Layer == 1 ? BitratesV2L1[bitrateIdx] : BitratesV2L23[bitrateIdx];
            h.Channels = modeBits == 3 ? 1 : 2;
            int bps = h.Bitrate * 1000;
            if (h.Layer == 1)
                h.Length = (12 * bps / h.SampleRate + padding) * 4;
            else if (h.Layer == 3 && versionBits != 3)
                h.Length = 72 * bps / h.SampleRate + padding;   // 72 = 144 / 2 for Layer III of versions 2 and 2.5
            else
                h.Length = 144 * bps / h.SampleRate + padding;
            // Shorter lengths are rejected so that stray bytes cannot chain as tiny frames.
            h.Valid = h.Length >= 24;
            return h;
        }

        // A frame only chains into another if the two agree on what the stream is
        static bool SameStream(FrameHeader a, FrameHeader b) =>
            b.Valid && a.VersionBits == b.VersionBits && a.Layer == b.Layer && a.SampleRate == b.SampleRate;
        public class MpegInWav {
            public bool IsMpeg;
            public int Layer;
            public int SampleRate;
            public int Channels;
            public int Bitrate;       // first frame, kbps
            public bool Vbr;          // the frames' bitrates differ
            public int Frames;        // valid frames
            public long AudioStart;   // MPEG stream within the original file, [AudioStart, AudioEnd)
            public long AudioEnd;
            public bool CopyWholeFile;
            public string Reason = "";
            public string Container = "";   // "RIFF, format tag 0x...", "no RIFF header"
            public string Version = "";     // version string for the description
            /// <summary>One line for the report; the reason when not an MPEG WAV.</summary>
            public string Description => !IsMpeg ? Reason :
                "MPEG-" + Version + " Layer " + new string('I', Layer) + ", " +
                (Vbr ? "VBR" : Bitrate + " kbps") + ", " + SampleRate + " Hz, " +
                (Channels == 1 ? "mono" : "stereo") + " (" + Container + ")";
        }

        /// <summary>Checks whether the file holds an MPEG audio stream.</summary>
        public static MpegInWav Inspect(string filePath) {
            var r = new MpegInWav();
            try {
                // ReadWrite sharing lets the check run on a file another program still has open.
                using (var fs = new System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite))
                    return InspectStream(r, fs);
            } catch (Exception ex) when (ex is System.IO.IOException || ex is UnauthorizedAccessException || ex is OutOfMemoryException) {
                r.Reason = "could not read the file: " + ex.Message;
                return r;
            }
        }

        /// <summary>Reads up to <paramref name="count"/> bytes at <paramref name="offset"/>; fewer at the end of the file.</summary>
        static byte[] ReadAt(System.IO.FileStream fs, long offset, long count) {
            // The count is clipped to what is left of the file and never goes below zero; a result
            // past int range throws.
            int n = checked((int)Math.Max(0, Math.Min(count, fs.Length - offset)));
            var buf = new byte[n];
            fs.Position = offset;
            int got = 0;
            while (got < n) { int r = fs.Read(buf, got, n - got); if (r <= 0) break; got += r; }
            if (got < n) Array.Resize(ref buf, got);
            return buf;
        }

        static MpegInWav InspectStream(MpegInWav r, System.IO.FileStream fs) {
            long size = fs.Length;
            var riff = ReadAt(fs, 0, 12);
            long audioStart, audioEnd;
            int searchLimit;
            if (riff.Length >= 12 && System.Text.Encoding.ASCII.GetString(riff, 0, 4) == "RIFF") {
                if (System.Text.Encoding.ASCII.GetString(riff, 8, 4) != "WAVE") { r.Reason = "a RIFF file, but not WAVE"; return r; }
                int tag = -1; long dataStart = -1, dataEnd = -1; long pos = 12;
                while (pos + 8 <= size) {
                    var ch = ReadAt(fs, pos, 8);
                    string id = System.Text.Encoding.ASCII.GetString(ch, 0, 4);
                    // Chunk sizes are unsigned 32-bit little-endian, read into a long so large
                    // sizes stay positive.
                    long cs = BitConverter.ToUInt32(ch, 4);
                    long body = pos + 8;
                    if (id == "fmt " && cs >= 2) {
                        var f = ReadAt(fs, body, Math.Min(cs, 26));
                        if (f.Length >= 2) tag = BitConverter.ToUInt16(f, 0);
                        // For WAVE_FORMAT_EXTENSIBLE, the first two bytes of the subformat GUID at
                        // offset 24 carry the real tag.
                        if (tag == WAVE_FORMAT_EXTENSIBLE && f.Length >= 26) tag = BitConverter.ToUInt16(f, 24);
                    } else if (id == "data") {
                        dataStart = body;
                        // A zero size or one running past the end of the file is taken to mean the
                        // data runs to the end of the file.
                        dataEnd = cs == 0 || body + cs > size ? size : body + cs;
                        // Once the data reaches the end of the file there is nothing after it to
                        // scan.
                        if (dataEnd == size) break;
                    }
                    pos = body + cs + (cs & 1);   // chunks are word-aligned, a pad byte follows odd ones
                }
                if (tag < 0) { r.Reason = "WAV without a fmt chunk"; return r; }
                if (tag != WAVE_FORMAT_MPEGLAYER3 && tag != WAVE_FORMAT_MPEG) {
                    r.Reason = "WAV format tag 0x" + tag.ToString("X4") + (tag == 1 ? " (PCM)" : "") + ", not MPEG";
                    return r;
                }
                if (dataStart < 0) { r.Reason = "MPEG WAV without a data chunk"; return r; }
                r.Container = "RIFF, format tag 0x" + tag.ToString("X4");
                audioStart = dataStart; audioEnd = dataEnd;
                searchLimit = FirstFrameSearch;   // the first frame may come a little into the data chunk
            } else {
                r.Container = "no RIFF header";
                r.CopyWholeFile = true;
                audioStart = 0;
                // Skip an ID3v2 tag at the front
                var id3 = ReadAt(fs, 0, 10);
                // Each size byte of an ID3v2 tag is synchsafe, so its top bit must be clear.
                if (id3.Length == 10 && id3[0] == 'I' && id3[1] == 'D' && id3[2] == '3' && (id3[6] | id3[7] | id3[8] | id3[9]) < 0x80) {
                    long tag = (long)id3[6] << 21 | (long)id3[7] << 14 | (long)id3[8] << 7 | id3[9];
                    // 10 header bytes plus the 28-bit size, plus 10 more when flag bit 0x10 says a
                    // footer follows.
                    audioStart = 10 + tag + (((id3[5] & 0x10) != 0) ? 10 : 0);
                }
                // The stream must start right after the tag
                if (!ParseHeader(ReadAt(fs, audioStart, 4), 0).Valid) { r.Reason = "no MPEG frames at the start of the file"; return r; }
                audioEnd = size;
                // A 128-byte ID3v1 tag at the end starts with "TAG" and is not audio.
                if (audioEnd - audioStart >= 128 && System.Text.Encoding.ASCII.GetString(ReadAt(fs, audioEnd - 128, 3)) == "TAG")
                    audioEnd -= 128;
                // Without a RIFF header, the first frame must be at audioStart itself, so no bytes
                // are searched past it.
                searchLimit = 0;
            }
            if (audioEnd - audioStart > MaxAudio) { r.Reason = "too big to check (over 1 GB)"; return r; }
            // Only the audio is read in — a file with no RIFF around it is bounded by its id3v1, not EOF
            return Walk(r, ReadAt(fs, audioStart, audioEnd - audioStart), audioStart, searchLimit);
        }

        /// <summary>Walks frames over <paramref name="region"/> (whole file, or just a data chunk's contents).</summary>
        static MpegInWav Walk(MpegInWav r, byte[] region, long regionStart, int searchLimit) {
            if (region.Length < 4) { r.Reason = "no audio data"; return r; }
            // Find the first frame whose next frame chains on
            var h = new FrameHeader();
            int start = -1;
            // A candidate counts only if another frame of the same stream starts right after it.
            // This weeds out a lone byte pattern that only looks like a header.
            for (int i = 0, limit = Math.Min(searchLimit, region.Length - 4); i <= limit; i++) {
                var cand = ParseHeader(region, i);
                if (cand.Valid && i + cand.Length + 4 <= region.Length && SameStream(cand, ParseHeader(region, i + cand.Length)))
                    { h = cand; start = i; break; }
            }
            if (start < 0) { r.Reason = "no MPEG frames at the start of the " + (r.CopyWholeFile ? "file" : "data chunk"); return r; }
            int pos = start, end = start, frames = 0;
            long bytesInFrames = 0;
            bool vbr = false;
            while (pos + 4 <= region.Length) {
                var f = ParseHeader(region, pos);
                if (SameStream(h, f)) {
                    // A truncated last frame ends the walk and is left out of the range that gets
                    // copied.
                    if (pos + f.Length > region.Length) break;   // a frame cut off at the end
                    frames++; bytesInFrames += f.Length;
                    if (f.Bitrate != h.Bitrate) vbr = true;
                    pos += f.Length;
                    end = pos;
                    continue;
                }
                // Not a frame: resync on one that chains into another frame or ends the region
                int resync = -1;
                // A resync candidate is accepted if it chains on or exactly fills the rest of the
                // region. Bytes skipped here count against coverage.
                for (int j = pos + 1, lim = region.Length - 4; j <= lim; j++) {
                    var cand = ParseHeader(region, j);
                    if (SameStream(h, cand) && (j + cand.Length == region.Length
                        || (j + cand.Length + 4 <= region.Length && SameStream(h, ParseHeader(region, j + cand.Length))))) { resync = j; break; }
                }
                if (resync < 0) break;   // whatever comes next is not MPEG any more
                pos = resync;
            }
            r.Version = h.VersionBits == 3 ? "1" : h.VersionBits == 2 ? "2" : "2.5";
            r.Layer = h.Layer;
            r.SampleRate = h.SampleRate; r.Channels = h.Channels; r.Bitrate = h.Bitrate; r.Vbr = vbr; r.Frames = frames;
            r.AudioStart = regionStart + start; r.AudioEnd = regionStart + end;
            // Coverage is taken over the whole region, including junk skipped before the first
            // frame and bytes past the last one.
            double coverage = (double)bytesInFrames / region.Length;
            // The coverage bar tells a real MPEG file from a WAV whose data merely starts with a valid block
            if (frames < MinFrames) r.Reason = "only " + frames + " MPEG frame(s)";
            else if (coverage < MinCoverage) r.Reason = "only " + (int)Math.Round(coverage * 100) + "% of the audio is in MPEG frames";
            else r.IsMpeg = true;
            return r;
        }

        /// <summary>
        /// Writes <paramref name="found"/>'s audio as a copy at <paramref name="outPath"/> and says why not when it
        /// could not, "" on success.
        /// </summary>
        public static string Extract(string sourcePath, MpegInWav found, string outPath) {
            if (found == null || !found.IsMpeg) return "not an MPEG WAV";
            try {
                if (found.CopyWholeFile) {
                    // No RIFF around the frames, so the file already is the MPEG stream
                    System.IO.File.Copy(sourcePath, outPath, true);
                } else {
                    using (var src = new System.IO.FileStream(sourcePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read))
                    using (var dst = new System.IO.FileStream(outPath, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)) {
                        src.Position = found.AudioStart;
                        long left = found.AudioEnd - found.AudioStart;
                        var buf = new byte[80 * 1024];
                        while (left > 0) {
                            // The cast is safe because the count is at most the buffer's 80 KB.
                            int got = src.Read(buf, 0, (int)Math.Min(buf.Length, left));
                            // Running short of AudioEnd means the source changed since Inspect;
                            // the partial output is then deleted by the catch.
                            if (got <= 0) throw new System.IO.EndOfStreamException("the file ended early");
                            dst.Write(buf, 0, got);
                            left -= got;
                        }
                    }
                }
                // Checked on the copy rather than trusted
                var check = Inspect(outPath);
                // Fewer frames in the copy than the source claimed means bytes were lost, so the
                // copy is dropped.
                if (!check.IsMpeg || check.Frames < found.Frames) {
                    TryDeleteOut(outPath);
                    return "the extracted file did not check out (" + check.Description + ")";
                }
                return "";
            } catch (Exception ex) when (ex is System.IO.IOException || ex is UnauthorizedAccessException) {
                TryDeleteOut(outPath);   // never leave a bad copy behind
                return ex.Message;
            }
        }

        /// <summary>Removes <paramref name="filePath"/> after a failed extraction or rejected check.</summary>
        static void TryDeleteOut(string filePath) {
            // A failed delete is ignored, so the caller still gets the first error message.
            try { if (System.IO.File.Exists(filePath)) System.IO.File.Delete(filePath); } catch (Exception ex) when (ex is System.IO.IOException || ex is UnauthorizedAccessException) { }
        }
    }
}
