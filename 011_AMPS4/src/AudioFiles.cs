using System;
using System.IO;

namespace AMPS4
{
    /// <summary>Which files the library takes as music, and which are its own work files.</summary>
    public static class AudioFiles
    {
        /// <summary>The extensions of the open dialog's "Music Files" filter (*.wav;*.mp*;*.m4a;*.flac;*.ogg;*.opus).</summary>
        public static bool IsAudioFile(string path)
        {
            string ext = (Path.GetExtension(path ?? "") ?? "").ToLowerInvariant();
            return ext.StartsWith(".mp") || ext == ".wav" || ext == ".m4a" || ext == ".flac" || ext == ".ogg" || ext == ".opus";
        }

        /// <summary>A temp file of a transcode or tag clone still at work ("Song.transcoding-1a2b3c4d.mp3", "Song.tagclone-….mp3").</summary>
        public static bool IsWorkTempName(string path)
        {
            string name = Path.GetFileName(path ?? "");
            return name.IndexOf(".transcoding-", StringComparison.OrdinalIgnoreCase) >= 0
                || name.IndexOf(".tagclone-", StringComparison.OrdinalIgnoreCase) >= 0;
        }
    }
}
