/*
 * Copies the tags of one MP3 onto another, or strips MP3 Gain's loudness entries from a single
 * file, by treating each file as leading ID3v2 tags, an audio range and trailing tag blocks.
 * ReadLayout splits a file into those parts and stops with a Problem text instead of guessing. The
 * gain strippers then build replacement bytes for the ID3v2 and APE blocks that held loudness
 * entries, kept in Block.Bytes or in new Block objects. Both public operations write the parts in
 * order into a temp file beside the target, re-read it with ReadLayout and Compare, and only then
 * swap it over the target with MoveFileEx. TempCreated and TempFinished bracket each temp file's
 * life.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.VisualBasic;

namespace AMPS4
{
    /// <summary>
    /// Copies every tag from one MP3 to another: the ID3v2 tag at the front, and the
    /// ID3v1 / Lyrics3 / APE block at the end.
    /// </summary>
    public static class Mp3TagClone
    {
        /// <summary>A temp copy was created / released.</summary>
        public static Action<string> TempCreated;
        /// <summary>
        /// Both hooks get the temp path. TempCreated fires before the file is opened and
        /// TempFinished fires in the finally after the delete attempt, so within each public
        /// operation every created call is paired with a finished call.
        /// </summary>
        public static Action<string> TempFinished;

        /// <summary>A tag block is never anywhere near this big; it just keeps a nonsense size from
        /// becoming a huge read or the start pointer running backwards.</summary>
        private const long MaxBlock = 0x4000000L;

        /// <summary>
        /// Number of positions after the leading tags that are searched for the first MPEG frame
        /// header. FindFrameSync reads 4 bytes more, so a header found at the last position can
        /// still be decoded.
        /// </summary>
        private const int SyncSearch = 0x10000;

        /// <summary>
        /// Outcome of CloneTags. Ok stays false whenever Message holds the reason. Ok is also set
        /// when there was nothing to copy and nothing to remove, in which case the target is not
        /// rewritten.
        /// </summary>
        public class CloneResult
        {
            public bool Ok;
            /// <summary>
            /// Total of APE items and ID3v2 TXXX frames left out of the copied tags because their
            /// key is in GainKeys.
            /// </summary>
            public int GainItemsDropped;
            /// <summary>
            /// Number of tag blocks written: every leading ID3v2 tag of the source plus the
            /// trailing blocks that survived gain stripping.
            /// </summary>
            public int TagBlocks;
            public string Message = "";
        }

        // -------------------------------------------------- public operations

        /// <summary>
        /// Copies the source's tags onto <paramref name="target"/>: the source's ID3v2 tag
        /// becomes the target's ID3v2 tag (any it has is replaced), and its ID3v1 / Lyrics3 /
        /// APE block becomes the target's (any it had is replaced too). The source keeps every
        /// tag it has and is not changed. MP3 Gain's loudness items are dropped on the way.
        /// </summary>
        public static CloneResult CloneTags(string source, string target)
        {
            var result = new CloneResult();
            Layout src, dst;
            try
            {
                // Both layouts are read before anything is written, so an unreadable source or an
                // oddly shaped target leaves every file as it was.
                src = ReadLayout(source);
                if (!string.IsNullOrEmpty(src.Problem))
                {
                    result.Message = "the source's tags could not be read safely (" + src.Problem + ")";
                    return result;
                }
                dst = ReadLayout(target);
                if (!string.IsNullOrEmpty(dst.Problem))
                {
                    result.Message = "the converted file is not a plain MP3 stream (" + dst.Problem + ")";
                    return result;
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                result.Message = "the files could not be read: " + ex.Message;
                return result;
            }

            // The source's tags with MP3 Gain's loudness items taken out. A rebuilt body is a
            // copy; the original bytes on disk are never touched.
            var tail = new List<Block>();
            try
            {
                // The source is only read here and is shared for reading and writing, so it can
                // stay open elsewhere.
                using (FileStream s = new FileStream(source, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    // This sets Bytes on the source's leading Block objects in place when a tag
                    // loses TXXX loudness frames. The rebuilt tag keeps the original length, so
                    // Length and the later size sum stay valid.
                    StripLeadingGainFrames(s, src.Leading, ref result.GainItemsDropped);
                    foreach (Block b in src.Trailing)
                    {
                        if (b.Kind == BlockKind.Ape)
                        {
                            int d;
                            // The APE block is read whole, header included when it has one.
                            // WithoutGainItems throws InvalidDataException on a malformed item,
                            // and the catch below turns that into a message.
                            byte[] cleaned = WithoutGainItems(ReadAt(s, b.Offset, (int)b.Length), out d);
                            result.GainItemsDropped += d;
                            if (cleaned == null)
                                continue; // nothing left of the tag
                            // Only a tag that actually lost items gets a new Block with the
                            // rebuilt bytes and their shorter length. An untouched tag, like every
                            // ID3v1, Lyrics3 or appended ID3v2 block, is later copied straight
                            // from the source by offset.
                            if (d > 0)
                            {
                                tail.Add(new Block
                                {
                                    Kind = BlockKind.Ape,
                                    Offset = b.Offset,
                                    Length = cleaned.Length,
                                    Bytes = cleaned
                                });
                                continue;
                            }
                        }
                        tail.Add(b);
                    }
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is InvalidDataException)
            {
                result.Message = "the source's APE tag could not be read: " + ex.Message;
                return result;
            }

            result.TagBlocks = src.Leading.Count + tail.Count;
            // An AudioStart above zero counts as having tags: bytes before the first frame sync,
            // even without an ID3v2 header, would be dropped by a rebuild.
            bool hadTags = dst.Leading.Count > 0 || dst.Trailing.Count > 0 || dst.AudioStart > 0;
            // With nothing to copy and nothing to remove, the target already has the wanted
            // result, so it is left untouched and reported as done.
            if (result.TagBlocks == 0 && !hadTags)
            {
                result.Ok = true;
                return result;
            }

            // The rebuilt file must hold exactly the target's audio plus every block to be
            // written. For example, 3,000,000 audio bytes, a 4,096-byte ID3v2 and a 128-byte ID3v1
            // give 3,004,224. checked makes an overflow throw instead of wrapping.
            long expectedSize = checked(dst.AudioEnd - dst.AudioStart);
            foreach (Block b in src.Leading) expectedSize = checked(expectedSize + b.Length);
            foreach (Block b in tail)        expectedSize = checked(expectedSize + b.Length);

            // The temp file sits next to the target, so MoveFileEx renames it on the same volume.
            // Eight hex digits from a new GUID keep parallel runs apart, and FileMode.CreateNew
            // fails rather than overwrite a name that is taken.
            string temp = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(target)),
                Path.GetFileNameWithoutExtension(target) + ".tagclone-"
                + Guid.NewGuid().ToString("N").Substring(0, 8) + ".tmp");
            // Fired before the file exists, so a listener can record the path for cleanup even if
            // creation fails.
            TempCreated?.Invoke(temp);
            try
            {
                // The target is shared for reading only while its audio is copied, which keeps
                // writers out. The temp is opened with write-through and a 1 MB buffer.
                using (FileStream srcFs = new FileStream(source, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                using (FileStream dstFs = new FileStream(target, FileMode.Open, FileAccess.Read, FileShare.Read))
                using (FileStream outFs = new FileStream(temp, FileMode.CreateNew, FileAccess.Write, FileShare.None,
                    1048576, FileOptions.WriteThrough))
                {
                    // Leading tags come from the source in file order, using the rebuilt bytes
                    // where gain frames were taken out.
                    foreach (Block b in src.Leading)
                    {
                        if (b.Bytes != null) outFs.Write(b.Bytes, 0, b.Bytes.Length);
                        else CopyRange(srcFs, b.Offset, b.Length, outFs);
                    }
                    // Only the target's audio range is kept. Anything before its first frame and
                    // all of its own trailing tags are left out, which is how the target's old
                    // tags get replaced.
                    CopyRange(dstFs, dst.AudioStart, dst.AudioEnd - dst.AudioStart, outFs);
                    // Trailing blocks follow in the order ReadLayout listed them, which is their
                    // order in the source file.
                    foreach (Block b in tail)
                    {
                        if (b.Bytes != null) outFs.Write(b.Bytes, 0, b.Bytes.Length);
                        else CopyRange(srcFs, b.Offset, b.Length, outFs);
                    }
                    // Flush(true) pushes the data through the OS cache to disk before the size
                    // check and the swap.
                    outFs.Flush(true);
                }

                // Check the finished file before it is allowed to replace the target: it has to
                // re-read as the same kind of file, with the copied tags and the same audio.
                if (new FileInfo(temp).Length != expectedSize)
                {
                    result.Message = "the rebuilt file has the wrong size";
                    return result;
                }
                // Compare with -1 requires the audio to start right after the leading tags, and
                // every block to come back with the same count, kind and length. It does not
                // compare contents.
                string check = Compare(ReadLayout(temp), src.Leading, tail, -1);
                if (!string.IsNullOrEmpty(check))
                {
                    result.Message = "the rebuilt file did not check out (" + check + ")";
                    return result;
                }

                // MoveFileEx replaces the target in one rename. The Win32 error is read straight
                // after a failure, before another call can overwrite it.
                if (!MoveFileEx(temp, target, MOVEFILE_REPLACE_EXISTING | MOVEFILE_WRITE_THROUGH))
                {
                    result.Message = "the converted file could not be replaced: "
                        + new Win32Exception(Marshal.GetLastWin32Error()).Message;
                    return result;
                }
                result.Ok = true;
                return result;
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                result.Message = "the tags could not be written: " + ex.Message;
                return result;
            }
            finally
            {
                // After a successful move the temp name no longer exists, so this only removes
                // leftovers from a failed path. Errors here are swallowed so they cannot replace
                // the result, and TempFinished fires on every path.
                try { if (File.Exists(temp)) File.Delete(temp); } catch { }
                TempFinished?.Invoke(temp);
            }
        }

        /// <summary>
        /// Takes MP3 Gain's track/album loudness items (replaygain_*, mp3gain_*) out of an MP3's
        /// APE and ID3v2 tags and writes the file in place. Returns the number of items dropped,
        /// 0 when the file had none, or -1 with <paramref name="problem"/> set when the tags could
        /// not be read or the file could not be rewritten.
        /// </summary>
        public static int RemoveGainItems(string target, ref string problem)
        {
            problem = "";
            Layout lay;
            int dropped = 0;
            var tail = new List<Block>();
            try
            {
                // A layout problem is reported as -1 before anything is opened for writing.
                lay = ReadLayout(target);
                if (!string.IsNullOrEmpty(lay.Problem)) { problem = lay.Problem; return -1; }
                using (FileStream fs = new FileStream(target, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    // Leading tags that lose TXXX loudness frames get rebuilt bytes of the same
                    // length, so header sizes and the audio offset do not move.
                    StripLeadingGainFrames(fs, lay.Leading, ref dropped);
                    foreach (Block b in lay.Trailing)
                    {
                        if (b.Kind == BlockKind.Ape)
                        {
                            int d;
                            // Same rule per block as in CloneTags: the tag is left out, replaced
                            // by a rebuilt copy, or copied later from its original offset.
                            byte[] cleaned = WithoutGainItems(ReadAt(fs, b.Offset, (int)b.Length), out d);
                            dropped += d;
                            if (cleaned == null)
                                continue; // the tag had nothing left
                            if (d > 0)
                            {
                                tail.Add(new Block { Kind = BlockKind.Ape, Offset = b.Offset,
                                    Length = cleaned.Length, Bytes = cleaned });
                                continue;
                            }
                        }
                        tail.Add(b);
                    }
                }
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is InvalidDataException)
            {
                problem = ex.Message;
                return -1;
            }
            // With no gain entries anywhere, the file is not rewritten, and 0 tells the caller it
            // had none.
            if (dropped == 0) return 0;

            // Same temp naming and placement as in CloneTags, so the final rename stays on one
            // volume.
            string temp = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(target)),
                Path.GetFileNameWithoutExtension(target) + ".tagclone-"
                + Guid.NewGuid().ToString("N").Substring(0, 8) + ".tmp");
            TempCreated?.Invoke(temp);
            try
            {
                // The target is read while the temp is written. FileShare.Read keeps other writers
                // out until the copy is done.
                using (FileStream srcFs = new FileStream(target, FileMode.Open, FileAccess.Read, FileShare.Read))
                using (FileStream outFs = new FileStream(temp, FileMode.CreateNew, FileAccess.Write, FileShare.None,
                    1048576, FileOptions.WriteThrough))
                {
                    foreach (Block b in lay.Leading)
                    {
                        if (b.Bytes != null) outFs.Write(b.Bytes, 0, b.Bytes.Length);
                        else CopyRange(srcFs, b.Offset, b.Length, outFs);
                    }
                    // The leading tags are contiguous from offset 0, so their summed length is
                    // where the ID3v2 scan stopped. Copying from there to AudioEnd keeps any bytes
                    // between the tags and the first frame, and the audio, unchanged.
                    CopyRange(srcFs, lay.Leading.Sum(x => x.Length),
                        lay.AudioEnd - lay.Leading.Sum(x => x.Length), outFs);
                    foreach (Block b in tail)
                    {
                        if (b.Bytes != null) outFs.Write(b.Bytes, 0, b.Bytes.Length);
                        else CopyRange(srcFs, b.Offset, b.Length, outFs);
                    }
                    outFs.Flush(true);
                }

                // Passing the old AudioStart checks that the first frame is found exactly where it
                // was. This holds because the rebuilt ID3v2 tags keep their lengths and the bytes
                // before the frame are copied unchanged.
                string check = Compare(ReadLayout(temp), lay.Leading, tail, lay.AudioStart);
                if (!string.IsNullOrEmpty(check)) { problem = check; return -1; }
                if (!MoveFileEx(temp, target, MOVEFILE_REPLACE_EXISTING | MOVEFILE_WRITE_THROUGH))
                {
                    problem = new Win32Exception(Marshal.GetLastWin32Error()).Message;
                    return -1;
                }
                // The positive return is the number of APE items and TXXX frames removed.
                return dropped;
            }
            catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
            {
                problem = ex.Message;
                return -1;
            }
            finally
            {
                try { if (File.Exists(temp)) File.Delete(temp); } catch { }
                TempFinished?.Invoke(temp);
            }
        }

        /// <summary>True when the file starts (after any ID3v2s) with MPEG audio and then reaches
        /// to the end.</summary>
        public static bool IsMpegAudio(string file)
        {
            // Any exception, a missing file or an overflow in the layout arithmetic among them,
            // counts as not MPEG audio.
            try { return string.IsNullOrEmpty(ReadLayout(file).Problem); }
            catch { return false; }
        }

        // -------------------------------------------------- layout reading

        private enum BlockKind { Id3v2, Id3v2Appended, Ape, Lyrics3v1, Lyrics3v2, TagPlus, Id3v1 }

        /// <summary>
        /// One tag block found by ReadLayout, located by its position and size in its file. When
        /// Bytes is set, those bytes are written instead of Length bytes read from Offset.
        /// </summary>
        private sealed class Block
        {
            public BlockKind Kind;
            public long Offset;
            public long Length;
            public byte[] Bytes; // a rebuilt tag body, when there is one
        }

        /// <summary>
        /// A file split into Leading tags, the audio range from AudioStart up to AudioEnd, and
        /// Trailing tags in file order. A non-empty Problem means reading stopped there, and the
        /// other fields may be incomplete.
        /// </summary>
        private sealed class Layout
        {
            public long AudioStart;
            public long AudioEnd;
            public List<Block> Leading = new List<Block>();
            public List<Block> Trailing = new List<Block>();
            public string Problem = "";
        }

        /// <summary>
        /// Lays an MP3 out as [tags][audio][tags]. Returns a Problem when the audio does not run
        /// to the end or when a tag cannot be read safely.
        /// </summary>
        private static Layout ReadLayout(string file)
        {
            var lay = new Layout();
            using (FileStream fs = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                long flen = fs.Length;
                long pos = 0;
                // Consecutive ID3v2 tags are read from offset 0 while a full 10-byte header still
                // fits. Each one must start exactly where the previous one ended.
                while (checked(pos + 10L) <= flen)
                {
                    byte[] h = ReadAt(fs, pos, 10);
                    // The first position without the ID3 magic ends the leading tags; whatever is
                    // there is left to the frame search.
                    if (h[0] != (byte)'I' || h[1] != (byte)'D' || h[2] != (byte)'3') break;
                    // Id3v2Total writes the Problem text itself when it returns -1.
                    long total = Id3v2Total(h, ref lay.Problem);
                    if (total < 0)
                        return lay;
                    if (checked(pos + total) > flen)
                    {
                        lay.Problem = "an ID3v2 tag is bigger than the file";
                        return lay;
                    }
                    // For a v2.4 tag with the footer flag set, the last 10 bytes must be a 3DI
                    // footer that repeats the header's version and size.
                    if (h[3] == 4 && (h[5] & 0x10) != 0)
                    {
                        byte[] f = ReadAt(fs, checked(pos + total - 10), 10);
                        if (f[0] != (byte)'3' || f[1] != (byte)'D' || f[2] != (byte)'I' || !SameSize(h, f))
                        {
                            lay.Problem = "an ID3v2.4 footer does not match its header";
                            return lay;
                        }
                    }
                    lay.Leading.Add(new Block { Kind = BlockKind.Id3v2, Offset = pos, Length = total });
                    pos = checked(pos + total);
                }
                // The audio may start after some bytes that are not a tag; FindFrameSync looks up
                // to 64 KB past the last leading tag.
                lay.AudioStart = FindFrameSync(fs, pos, flen);
                if (lay.AudioStart < 0)
                {
                    lay.Problem = "no MPEG audio frame after the tags";
                    return lay;
                }

                // Tags at the end, peeled off and listed into audio order.
                long end = flen;
                // Each pass peels at most one block off the current end and restarts, so blocks
                // stacked in any order are all found. The loop ends on the first pass that
                // recognises nothing, and every test keeps the block at or after AudioStart.
                bool grew = true;
                while (grew)
                {
                    grew = false;
                    // ID3v1 is a fixed 128-byte block starting with TAG. An extended TAG+ block of
                    // 227 bytes may sit directly before it and is only looked for right after an
                    // ID3v1.
                    if (checked(end - 128) >= lay.AudioStart
                        && StartsWith(ReadAt(fs, checked(end - 128), 3), "TAG"))
                    {
                        // Inserting at index 0 keeps Trailing in file order, because blocks are
                        // found from the end backwards.
                        lay.Trailing.Insert(0, new Block { Kind = BlockKind.Id3v1, Offset = checked(end - 128), Length = 128 });
                        end = checked(end - 128);
                        if (checked(end - 227) >= lay.AudioStart
                            && StartsWith(ReadAt(fs, checked(end - 227), 4), "TAG+"))
                        {
                            lay.Trailing.Insert(0, new Block { Kind = BlockKind.TagPlus, Offset = checked(end - 227), Length = 227 });
                            end = checked(end - 227);
                        }
                        grew = true;
                        continue;
                    }
                    // A Lyrics3v2 block ends in a 15-byte trailer: six ASCII digits giving the
                    // size of everything from LYRICSBEGIN up to the trailer, then LYRICS200.
                    if (checked(end - 15) >= lay.AudioStart)
                    {
                        byte[] f = ReadAt(fs, checked(end - 15), 15);
                        if (Encoding.ASCII.GetString(f, 6, 9) == "LYRICS200")
                        {
                            int count;
                            // NumberStyles.None accepts digits only, with no sign or spaces.
                            if (!int.TryParse(Encoding.ASCII.GetString(f, 0, 6), NumberStyles.None, CultureInfo.InvariantCulture, out count))
                            {
                                lay.Problem = "a Lyrics3v2 size is not a number";
                                return lay;
                            }
                            // Example: the trailer 000500LYRICS200 with end at 10,000 gives a
                            // start of 9,485 and a block of 515 bytes, and LYRICSBEGIN must be
                            // found exactly at that start.
                            long start = checked(end - 15 - count);
                            if (start < lay.AudioStart || !StartsWith(ReadAt(fs, start, 11), "LYRICSBEGIN"))
                            {
                                lay.Problem = "a Lyrics3v2 block does not start where its size says";
                                return lay;
                            }
                            lay.Trailing.Insert(0, new Block { Kind = BlockKind.Lyrics3v2, Offset = start, Length = count + 15 });
                            end = start;
                            grew = true;
                            continue;
                        }
                    }
                    // Lyrics3 v1 has no size field, only LYRICSEND at the end, so its start has to
                    // be searched for.
                    if (checked(end - 9) >= lay.AudioStart
                        && StartsWith(ReadAt(fs, checked(end - 9), 9), "LYRICSEND"))
                    {
                        // Lyrics3 v1: search backwards (5 KB at most) for the start.
                        int win = (int)Math.Min(5120, end - lay.AudioStart);
                        // The window is clipped at AudioStart, and LastIndexOf takes the
                        // occurrence nearest the end, so the block found is the shortest that
                        // fits.
                        byte[] whole = ReadAt(fs, checked(end - win), win);
                        int at = LastIndexOf(whole, "LYRICSBEGIN");
                        if (at < 0)
                        {
                            lay.Problem = "a Lyrics3 block has no beginning";
                            return lay;
                        }
                        long start = checked(end - win + at);
                        lay.Trailing.Insert(0, new Block { Kind = BlockKind.Lyrics3v1, Offset = start, Length = end - start });
                        end = start;
                        grew = true;
                        continue;
                    }
                    // An APE tag is recognised by its 32-byte footer: APETAGEX, then little-endian
                    // version, tag size, item count and flags.
                    if (checked(end - 32) >= lay.AudioStart && StartsWith(ReadAt(fs, checked(end - 32), 8), "APETAGEX"))
                    {
                        byte[] f = ReadAt(fs, checked(end - 32), 32);
                        int version = BitConverter.ToInt32(f, 8);
                        long size = BitConverter.ToUInt32(f, 12);
                        long count = BitConverter.ToUInt32(f, 16);
                        uint flags = BitConverter.ToUInt32(f, 20);
                        // Versions 1000 and 2000 are accepted. The size must cover at least the
                        // footer and stay within MaxBlock, the item count is capped at 65,536, and
                        // flag bit 29, which marks a header rather than a footer, must be clear.
                        if ((version != 1000 && version != 2000) || size < 32 || size > MaxBlock
                            || count > 0x10000 || (flags & 0x20000000u) != 0)
                        {
                            lay.Problem = "an APE tag footer is not valid";
                            return lay;
                        }
                        // The size field counts the items plus the footer but not the header. A
                        // version 2000 tag with flag bit 31 set also has a 32-byte header, so size
                        // 200 with a header starts 232 bytes before end.
                        long headerSize = (version == 2000 && (flags & 0x80000000u) != 0) ? 32 : 0;
                        long offs = checked(end - size - headerSize);
                        if (offs < lay.AudioStart)
                        {
                            lay.Problem = "an APE tag is bigger than the space before it";
                            return lay;
                        }
                        // The header must repeat the footer's version, size and count, and must
                        // have bit 29 set.
                        if (headerSize > 0)
                        {
                            byte[] hdr = ReadAt(fs, offs, 32);
                            if (!StartsWith(hdr, "APETAGEX") || BitConverter.ToInt32(hdr, 8) != version
                                || BitConverter.ToUInt32(hdr, 12) != size || BitConverter.ToUInt32(hdr, 16) != count
                                || (BitConverter.ToUInt32(hdr, 20) & 0x20000000u) == 0)
                            {
                                lay.Problem = "an APE tag header does not match its footer";
                                return lay;
                            }
                        }
                        lay.Trailing.Insert(0, new Block { Kind = BlockKind.Ape, Offset = offs, Length = size + headerSize });
                        end = offs;
                        grew = true;
                        continue;
                    }
                    // An ID3v2 tag appended at the end is found through its 3DI footer, which is
                    // read with the same size rules as a header; only version 4 is accepted.
                    if (checked(end - 10) >= lay.AudioStart && ReadAt(fs, checked(end - 10), 10) is byte[] f2
                        && f2[0] == (byte)'3' && f2[1] == (byte)'D' && f2[2] == (byte)'I')
                    {
                        string det = "";
                        long total = Id3v2Total(f2, ref det);
                        if (total < 0 || f2[3] != 4)
                        {
                            lay.Problem = "an appended ID3v2 footer is not valid" + (string.IsNullOrEmpty(det) ? "" : ": " + det);
                            return lay;
                        }
                        // The total from the footer is counted back from end. The ID3 header found
                        // there must carry the footer flag and repeat the footer's version and
                        // size.
                        long offs = checked(end - total);
                        if (offs < lay.AudioStart)
                        {
                            lay.Problem = "an appended ID3v2 tag is bigger than the space before it";
                            return lay;
                        }
                        byte[] head = ReadAt(fs, offs, 10);
                        if (!StartsWith(head, "ID3") || head[3] != 4 || (head[5] & 0x10) == 0 || !SameSize(head, f2))
                        {
                            lay.Problem = "an appended ID3v2 header does not match its footer";
                            return lay;
                        }
                        lay.Trailing.Insert(0, new Block { Kind = BlockKind.Id3v2Appended, Offset = offs, Length = total });
                        end = offs;
                        // No continue is needed here, because grew already forces another pass.
                        grew = true;
                    }
                }
                // Whatever is left between the leading and trailing tags is the audio; an empty or
                // negative range is reported as a Problem.
                lay.AudioEnd = end;
                if (lay.AudioEnd <= lay.AudioStart)
                    lay.Problem = "no audio between the tags";
            }
            return lay;
        }

        /// <summary>Total size of an ID3v2 tag (header + body + footer); -1 + Problem when the
        /// header says something this cloner cannot trust.</summary>
        private static long Id3v2Total(byte[] h, ref string problem)
        {
            // Header layout: ID3, major version, revision, flags, then four syncsafe size bytes.
            byte version = h[3], revision = h[4], flags = h[5];
            if (version < 2 || version > 4 || revision == 0xFF)
            {
                problem = "an ID3v2 version is not valid";
                return -1;
            }
            // Each size byte must have its top bit clear, because a syncsafe number carries 7 bits
            // per byte.
            for (int i = 6; i <= 9; i++)
                if ((h[i] & 0x80) != 0) { problem = "an ID3v2 size is not a valid syncsafe number"; return -1; }
            // Flag bits the version leaves undefined must be zero: the low four bits for v2.4,
            // five for v2.3 and six for v2.2.
            byte undefinedFlags = version == 3 ? (byte)0x1F : (byte)(version == 2 ? 0x3F : 0x0F);
            if ((flags & undefinedFlags) != 0)
            {
                problem = "an ID3v2 header has undefined flags set";
                return -1;
            }
            // The 28-bit size counts the body after the 10-byte header. Bytes 00 00 02 01 give
            // 2×128+1 = 257, so a tag without a footer totals 267 bytes.
            long body = ((long)h[6] << 21) | ((long)h[7] << 14) | ((long)h[8] << 7) | h[9];
            if (body > MaxBlock) { problem = "an ID3v2 tag is implausibly big"; return -1; }
            // A v2.4 footer adds 10 more bytes.
            return checked(10L + body + ((version == 4 && (flags & 0x10) != 0) ? 10 : 0));
        }

        /// <summary>ID3v2.4 footer check: version and size must match the header's.</summary>
        private static bool SameSize(byte[] a, byte[] b)
        {
            // Compares the version byte and the four size bytes only, so flags and revision may
            // differ.
            return a[3] == b[3] && a[6] == b[6] && a[7] == b[7] && a[8] == b[8] && a[9] == b[9];
        }

        /// <summary>
        /// Finds where the audio starts: the first frame sync within 64 KB of the pointer whose
        /// following frame is a header of the same format, a tag, or past the end of the file.
        /// Returns -1 when no frame is found inside the search window.
        /// </summary>
        private static long FindFrameSync(FileStream fs, long pos, long len)
        {
            // The window holds up to SyncSearch+4 bytes, so a header at any of the first
            // SyncSearch positions can be decoded. Fewer than 4 bytes left means no header can
            // fit.
            int win = (int)Math.Min(SyncSearch + 4, len - pos);
            if (win < 4) return -1;
            byte[] whole = ReadAt(fs, pos, win);
            for (int i = 0; i <= whole.Length - 4; i++)
            {
                // A frame sync is 0xFF followed by a byte whose top three bits are set.
                if (whole[i] != 0xFF || (whole[i + 1] & 0xE0) != 0xE0)
                    continue;
                // A header that decodes to no frame length is skipped rather than accepted.
                int step = MpegFrameLength(whole, i);
                if (step <= 0)
                    continue;
                long nxt = checked(pos + i + step);
                // If the next header would not fit before the end of the file, this frame is taken
                // as the last one.
                if (checked(nxt + 4) > len)
                    return checked(pos + i); // the audio ends mid-header: a real MPEG audio end
                byte[] f2 = ReadAt(fs, nxt, 4);
                // The candidate is confirmed when the next frame starts with a valid header of the
                // same MPEG version, layer and sample rate index. This rules out most chance 0xFF
                // bytes.
                if (f2[0] == 0xFF && (f2[1] & 0xE0) == 0xE0 && MpegFrameLength(f2, 0) > 0
                    && (f2[1] & 0x1E) == (whole[i + 1] & 0x1E) && (f2[2] & 0x0C) == (whole[i + 2] & 0x0C))
                    return checked(pos + i); // two same-format frame headers: MPEG audio
                // A tag right after the frame also confirms it: ID3v1 or TAG+, an APE footer, a
                // Lyrics3 start, or an appended ID3v2 footer.
                if (StartsWith(f2, "TAG") || StartsWith(f2, "APET") || StartsWith(f2, "LYRI") || StartsWith(f2, "3DI"))
                    return checked(pos + i);
            }
            return -1;
        }

        // -------------------------------------------------- MPEG frame step

        // Bitrate tables (kbit/s) for layers I, II and III, indexed by the bitrate index 1..14.
        private static readonly int[][] BitratesV1 = new int[][]
        {
            new int[] { 0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448 },
            new int[] { 0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384 },
            new int[] { 0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320 },
        };
        /// <summary>
        /// Rates for MPEG 2 and 2.5, where layers II and III share one row.
        /// </summary>
        private static readonly int[][] BitratesV2 = new int[][]
        {
            new int[] { 0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256 },
            new int[] { 0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160 },
            new int[] { 0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160 },
        };

        /// <summary>Length of the MPEG frame whose header starts at the frame sync at b(i);
        /// 0 when this is not a plausible MPEG frame header.</summary>
        private static int MpegFrameLength(byte[] b, int i)
        {
            // Version bits: 3 is MPEG 1, 2 is MPEG 2, 0 is MPEG 2.5 and 1 is reserved. Layer bits:
            // 3 is Layer I, 2 Layer II, 1 Layer III and 0 reserved.
            int ver = (b[i + 1] >> 3) & 3, layer = (b[i + 1] >> 1) & 3;
            int bri = (b[i + 2] >> 4) & 15, sri = (b[i + 2] >> 2) & 3, pad = (b[i + 2] >> 1) & 1;
            // A reserved version or layer, the free-format or bad bitrate index (0 or 15), or the
            // reserved sample rate index 3 all yield 0.
            if (ver == 1 || layer == 0 || bri == 0 || bri == 15 || sri == 3)
                return 0;
            // vi turns the layer bits into the layer number, which picks the table row.
            int vi = 4 - layer;
            int kbit = ver == 3 ? BitratesV1[vi - 1][bri] : BitratesV2[vi - 1][bri];
            int[] rates = ver == 3 ? new int[] { 44100, 48000, 32000 }
                        : ver == 2 ? new int[] { 22050, 24000, 16000 }
                        :            new int[] { 11025, 12000, 8000 };
            int rate = rates[sri];
            if (vi == 1) return checked((12 * kbit * 1000 / rate + pad) * 4);         // Layer I
            // Layer III at MPEG 2 and 2.5 has half as many samples per frame, hence 72 instead of
            // 144.
            if (vi == 3 && ver != 3) return checked(72 * kbit * 1000 / rate + pad);   // LIII low rate
            // Example: header FF FB 90 00 is MPEG 1 Layer III, bitrate index 9 (128 kbit/s),
            // 44,100 Hz and no padding, giving 144×128000/44100 = 417 bytes, or 418 with padding.
            return checked(144 * kbit * 1000 / rate + pad);
        }

        // -------------------------------------------------- checking the rebuilt file

        private static string Compare(Layout check, List<Block> leading, List<Block> tail, long audioAt)
        {
            // A re-read that already failed is reported with its own Problem text.
            if (!string.IsNullOrEmpty(check.Problem)) return check.Problem;
            if (check.Leading.Count != leading.Count) return "the leading tags differ";
            long lenLead = 0;
            for (int i = 0; i < leading.Count; i++)
            {
                if (check.Leading[i].Length != leading[i].Length) return "a leading tag's size differs";
                lenLead = checked(lenLead + leading[i].Length);
            }
            // An audioAt below zero means the audio must follow the leading tags directly;
            // otherwise it must start at the given offset.
            if (check.AudioStart != (audioAt < 0 ? lenLead : audioAt))
                return "the audio does not start right after the tags";
            if (check.Trailing.Count != tail.Count) return "the trailing tags differ";
            // Trailing blocks are matched pairwise by kind and length, in file order.
            for (int i = 0; i < tail.Count; i++)
                if (check.Trailing[i].Kind != tail[i].Kind || check.Trailing[i].Length != tail[i].Length)
                    return "a trailing tag differs";
            return "";
        }

        // -------------------------------------------------- APE gain items

        // Keys of the loudness items: replaygain_*, plus MP3 Gain's own mp3gain_* bookkeeping.
        private static readonly HashSet<string> GainKeys = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "REPLAYGAIN_TRACK_GAIN", "REPLAYGAIN_TRACK_PEAK", "REPLAYGAIN_ALBUM_GAIN",
            "REPLAYGAIN_ALBUM_PEAK", "MP3GAIN_UNDO", "MP3GAIN_MINMAX", "MP3GAIN_ALBUM_MINMAX",
        };

        /// <summary>
        /// The tag block with the loudness items removed (new item count, recomputed tag size,
        /// header and footer fields updated), or null when nothing but the tag itself remained
        /// and the caller should leave the tag out entirely. dropped = gain items found.
        /// </summary>
        private static byte[] WithoutGainItems(byte[] block, out int dropped)
        {
            dropped = 0;
            // The block ends in its APE footer. foot is where the footer starts and is also the
            // limit every item must stay before.
            int foot = block.Length - 32;
            int version = BitConverter.ToInt32(block, foot + 8);
            int count = (int)BitConverter.ToUInt32(block, foot + 16);
            uint flags = BitConverter.ToUInt32(block, foot + 20);
            // A version 1000 tag has no header. A version 2000 tag has one exactly when flag bit
            // 31 is set, the same test ReadLayout uses.
            bool hasHeader = version == 2000 && (flags & 0x80000000u) != 0;
            int pos = hasHeader ? 32 : 0;
            var kept = new MemoryStream();
            int keptCount = 0;
            // Only as many items as the footer declares are read, and each is checked against foot
            // before its bytes are used.
            for (int i = 0; i < count; i++)
            {
                // Item: four byte value length, four byte flags, NUL-terminated key, then value.
                if (checked(pos + 8) > foot)
                    throw new InvalidDataException("an APE item runs past the tag");
                long vlen = BitConverter.ToUInt32(block, pos);
                int keyAt = pos + 8;
                // The key ends at the first NUL before the footer.
                int nul = Array.IndexOf<byte>(block, 0, keyAt, foot - keyAt);
                if (nul < 0)
                    throw new InvalidDataException("an APE item key has no end");
                // The next item starts right after the NUL plus the value length. For example, an
                // item at 0 with a 21-character key and a 6-byte value ends at 8+21+1+6 = 36.
                long at2 = checked(nul + 1 + vlen);
                if (at2 > (long)foot) throw new InvalidDataException("an APE item value runs past the tag");
                string key = Encoding.ASCII.GetString(block, keyAt, nul - keyAt);
                // Matching is case-insensitive through GainKeys. Kept items are copied verbatim,
                // flags and value included.
                if (GainKeys.Contains(key))
                    dropped++;
                else
                {
                    kept.Write(block, pos, (int)(at2 - pos));
                    keptCount++;
                }
                pos = (int)at2;
            }
            // Returning the same array tells the caller nothing changed, and the callers then keep
            // the original block.
            if (dropped == 0)
                return block; // nothing to change
            if (keptCount == 0)
                return null;  // the whole tag was loudness data

            byte[] items = kept.ToArray();
            // The new size counts the kept items plus the 32-byte footer, never the header.
            // Example: items of 40, 50 and 60 bytes, with the 50-byte one a gain item, give size
            // 132 and count 2.
            uint size = checked((uint)(items.Length + 32));
            var outb = new MemoryStream();
            // The header and footer are copies of the originals with only the size and item count
            // patched; version, flags and reserved bytes are kept.
            if (hasHeader)
            {
                byte[] head = new byte[32];
                Array.Copy(block, 0, head, 0, 32);
                Array.Copy(BitConverter.GetBytes(size), 0, head, 12, 4);
                Array.Copy(BitConverter.GetBytes((uint)keptCount), 0, head, 16, 4);
                outb.Write(head, 0, 32);
            }
            outb.Write(items, 0, items.Length);
            byte[] foots = new byte[32];
            Array.Copy(block, foot, foots, 0, 32);
            Array.Copy(BitConverter.GetBytes(size), 0, foots, 12, 4);
            Array.Copy(BitConverter.GetBytes((uint)keptCount), 0, foots, 16, 4);
            outb.Write(foots, 0, 32);
            return outb.ToArray();
        }

        // -------------------------------------------------- ID3v2 gain frames

        private static void StripLeadingGainFrames(FileStream fs, List<Block> leading, ref int dropped)
        {
            // Sets Bytes on each block that lost frames, so the caller's list now carries the
            // rebuilt tags; untouched blocks keep Bytes null.
            foreach (Block b in leading)
            {
                // A tag larger than MaxBlock is not read into memory and stays as it is.
                if (b.Length > MaxBlock) continue;
                int d;
                byte[] cleaned = WithoutGainFrames(ReadAt(fs, b.Offset, (int)b.Length), out d);
                if (d > 0)
                {
                    b.Bytes = cleaned;
                    dropped += d;
                }
            }
        }

        /// <summary>
        /// The ID3v2 tag with user text frames whose description is one of MP3 Gain's
        /// loudness keys removed, the space they took left as padding; returns the input when
        /// there is nothing to change. A tag this cannot parse safely (2.2, a crazy size or a
        /// frame that runs past the end) is returned unchanged rather than rebuilt.
        /// </summary>
        private static byte[] WithoutGainFrames(byte[] block, out int dropped)
        {
            dropped = 0;
            // Anything not recognisable as an ID3v2 header is passed through.
            if (block.Length < 10 || !StartsWith(block, "ID3")) return block;
            int version = block[3], flags = block[5];
            // Flag 0x80 is tag-level unsynchronisation and 0x10 is the v2.4 footer; such tags are
            // left alone.
            if ((version != 3 && version != 4) || (flags & 0x80) != 0 || (flags & 0x10) != 0)
                return block; // 2.2, unsync or footer: not rewritten
            // body is the offset just past the tag's declared content, and frames are only parsed
            // up to there.
            long body = 10 + Syncsafe(block, 6);
            if (body > block.Length) return block;
            int pos = 10;
            // An extended header is skipped. Its v2.3 size field excludes its own 4 bytes, while
            // the v2.4 syncsafe size includes them, so both end at 10 + esz.
            if ((flags & 0x40) != 0)
            {
                if (body < 14) return block;
                long esz = version == 3 ? 4 + (long)BigEndian(block, 10) : Syncsafe(block, 10);
                if (esz < 4 || pos + esz > body) return block;
                pos += (int)esz;
            }
            var kept = new MemoryStream();
            // The tag header and any extended header are kept as they are, so the tag size
            // declared in the header does not change.
            kept.Write(block, 0, pos);
            // Frames are read while a 10-byte frame header fits and the next byte is not 0, which
            // marks the start of padding.
            while (checked(pos + 10) <= body && block[pos] != 0)
            {
                for (int i = 0; i < 4; i++)
                {
                    byte idb = block[pos + i];
                    if (!((idb >= 'A' && idb <= 'Z') || (idb >= '0' && idb <= '9')))
                        return block; // an id3v2.2-style id inside a 3/4 tag: do not guess
                }
                // Frame sizes are syncsafe in v2.4 and plain big-endian in v2.3.
                long size = version == 4 ? (long)Syncsafe(block, pos + 4) : BigEndian(block, pos + 4);
                long fend = checked(pos + 10 + size);
                if (fend > body) return block;
                // Only frames without format flags that change how the body is stored are
                // inspected: compression, encryption and grouping, plus unsynchronisation and a
                // data length indicator in v2.4. Frames with those flags are always kept.
                if (((version == 4) ? (block[pos + 9] & 0x4F) == 0 : (block[pos + 9] & 0xE0) == 0)
                    && Encoding.ASCII.GetString(block, pos, 4) == "TXXX"
                    && GainKeys.Contains(TxxxDescription(block, pos + 10, (int)size)))
                {
                    dropped++; // a loudness frame: dropped
                }
                else
                {
                    kept.Write(block, pos, (int)(fend - pos));
                }
                pos = (int)fend;
            }
            if (dropped == 0) return block;
            // The new tag is as long as the old one. Kept frames are packed to the front, the
            // freed space up to body is left as zero bytes (padding), and anything after body is
            // copied over.
            byte[] newTag = new byte[block.Length];
            byte[] body2 = kept.ToArray();
            Array.Copy(body2, newTag, body2.Length);
            Array.Copy(block, (int)body, newTag, (int)body, block.Length - (int)body);
            return newTag;
        }

        /// <summary>The description inside a user text frame body (encoding byte first).</summary>
        private static string TxxxDescription(byte[] b, int start, int size)
        {
            // A frame body is one encoding byte, then the description up to its terminator, then
            // the value.
            if (size < 2) return "";
            byte enc = b[start];
            int from = start + 1, end = start + size, t = from;
            // ISO-8859-1 and UTF-8 end the description at a single NUL. The UTF-16 forms end it at
            // a NUL pair found in 2-byte steps from the first character.
            if (enc != 1 && enc != 2)
                while (t < end && b[t] != 0) t++;
            else
                while (t + 1 < end && !(b[t] == 0 && b[t + 1] == 0)) t += 2;
            // A missing terminator takes the description to the end of the frame.
            int len = Math.Min(t, end) - from;
            switch (enc)
            {
                // Code page 28591 is ISO-8859-1. Every result is trimmed before the GainKeys
                // lookup.
                case 0: return Encoding.GetEncoding(28591).GetString(b, from, len).Trim();
                case 3: return Encoding.UTF8.GetString(b, from, len).Trim();
                case 2: return Encoding.BigEndianUnicode.GetString(b, from, len).Trim();
                default: // 1, and anything unknown: UTF-16 with an optional byte order mark
                    if (len >= 2 && b[from] == 0xFE && b[from + 1] == 0xFF)
                        return Encoding.BigEndianUnicode.GetString(b, from + 2, len - 2).Trim();
                    if (len >= 2 && b[from] == 0xFF && b[from + 1] == 0xFE)
                        return Encoding.Unicode.GetString(b, from + 2, len - 2).Trim();
                    return Encoding.Unicode.GetString(b, from, len).Trim();
            }
        }

        /// <summary>
        /// Reads four 7-bit bytes as one 28-bit number, ignoring each top bit; 00 00 02 01 gives
        /// 257.
        /// </summary>
        private static int Syncsafe(byte[] b, int i)
        {
            return ((b[i] & 0x7F) << 21) | ((b[i + 1] & 0x7F) << 14) | ((b[i + 2] & 0x7F) << 7) | (b[i + 3] & 0x7F);
        }

        /// <summary>
        /// Four bytes, most significant first, as used by v2.3 frame sizes and v2.3 extended header
        /// sizes.
        /// </summary>
        private static uint BigEndian(byte[] b, int i)
        {
            return ((uint)b[i] << 24) | ((uint)b[i + 1] << 16) | ((uint)b[i + 2] << 8) | b[i + 3];
        }

        // -------------------------------------------------- file helpers

        private static byte[] ReadAt(FileStream fs, long offset, int count)
        {
            // Reads exactly count bytes from offset, looping over short reads. Running out of file
            // throws IOException, which the callers treat as a read failure.
            byte[] b = new byte[count];
            fs.Seek(offset, SeekOrigin.Begin);
            int got = 0;
            while (got < count)
            {
                int n = fs.Read(b, got, count - got);
                if (n <= 0) throw new IOException("the file ended early");
                got = checked(got + n);
            }
            return b;
        }

        /// <summary>
        /// Streams length bytes from offset in 1 MB chunks. A file shorter than expected throws
        /// instead of leaving a short output.
        /// </summary>
        private static void CopyRange(FileStream fs, long offset, long length, Stream outFs)
        {
            byte[] buf = new byte[1048576];
            fs.Seek(offset, SeekOrigin.Begin);
            long left = length;
            while (left > 0)
            {
                int n = fs.Read(buf, 0, (int)Math.Min((long)buf.Length, left));
                if (n <= 0) throw new IOException("the file ended early");
                outFs.Write(buf, 0, n);
                left = checked(left - n);
            }
        }

        /// <summary>
        /// Low 8 bits of a character, used to compare ASCII magic strings with raw bytes.
        /// </summary>
        private static byte Asc8(char c) => checked((byte)((int)c & 0xFF));

        /// <summary>
        /// True when the bytes begin with the ASCII text; an array shorter than the text never
        /// matches.
        /// </summary>
        private static bool StartsWith(byte[] b, string text)
        {
            if (b.Length < text.Length) return false;
            for (int i = 0; i < text.Length; i++)
                if (b[i] != Asc8(text[i])) return false;
            return true;
        }

        /// <summary>
        /// Last position where the ASCII text occurs in the array, or -1 when it does not occur.
        /// </summary>
        private static int LastIndexOf(byte[] b, string text)
        {
            for (int i = b.Length - text.Length; i >= 0; i--)
            {
                bool hit = true;
                for (int j = 0; j < text.Length; j++)
                    if (b[i + j] != Asc8(text[j])) { hit = false; break; }
                if (hit) return i;
            }
            return -1;
        }

        // -------------------------------------------------- temp + replace

        private const int MOVEFILE_REPLACE_EXISTING = 0x1;
        /// <summary>
        /// Win32 MoveFileEx flags: 0x1 overwrites an existing target, and 0x8 makes the call return
        /// only after the move has reached the disk.
        /// </summary>
        private const int MOVEFILE_WRITE_THROUGH = 0x8;

        /// <summary>
        /// SetLastError lets the failure code be read with Marshal.GetLastWin32Error after a false
        /// return.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        private static extern bool MoveFileEx(string existingFileName, string newFileName, int flags);
    }
}
