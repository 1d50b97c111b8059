using System;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;

namespace AMPS4
{
    public static class FileHelpers
    {
        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        private static extern int GetShortPathName([MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszLongPath, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszShortPath, int cchBuffer);

        /// <summary>
        /// Uses the Windows 8.3 short form of the path, falling back to the input when the API
        /// fails or the result would not fit the 1024-character buffer.
        /// </summary>
        public static string GetSafePath(string sourcePath)
        {
            string shortPath = new string(' ', 1024);
            int result = FileHelpers.GetShortPathName(ref sourcePath, ref shortPath, 1024);

            // If the function fails or the buffer is invalid, return the original path
            if (result <= 0 || result > shortPath.Length)
            {
                return sourcePath;
            }

            return shortPath.Substring(0, result);
        }
        
        
        // Clears the read-only attribute off a file, if it has one. This is needed before overwriting a
        // backup file that was left read-only.
        private static void ClearReadOnly(string path)
        {
            try
            {
                if (File.Exists(path))
                {
                    FileAttributes attrs = File.GetAttributes(path);
                    if ((attrs & FileAttributes.ReadOnly) != 0)
                        File.SetAttributes(path, attrs & ~FileAttributes.ReadOnly);
                }
            }
            catch
            {
                // If we can't look at the attributes, let the caller hit whatever error they were
                // going to hit anyway.
            }
        }

        /// <summary>
        /// Writes a file atomically: content goes to a temporary file beside <paramref name="target"/> first, and the
        /// old file (if any) is swapped out in one step at the very end. If <paramref name="write"/>
        /// throws, the temp file is deleted and the original is never touched - a write that dies
        /// mid-way cannot destroy a valid file (or overwrite a good backup).
        /// </summary>
        public static void SafeWriteFile(string target, Action<Stream> write, bool keepBackup = false)
        {
            // The full path keeps the temp and .bak files in the same directory as the target, so
            // File.Replace and File.Move stay on one volume.
            string fullTarget = Path.GetFullPath(target);
            string directory = Path.GetDirectoryName(fullTarget);
            if (!Directory.Exists(directory))
                Directory.CreateDirectory(directory);

            // The random suffix lets concurrent writers of the same target avoid clashing, and
            // CreateNew fails rather than reuse an existing temp file.
            string tempPath = fullTarget + "." + Guid.NewGuid().ToString("N").Substring(0, 8) + ".tmp";
            try
            {
                using (var fs = new FileStream(tempPath, FileMode.CreateNew, FileAccess.Write, FileShare.None))
                {
                    write(fs);
                    // Flushing to disk before the swap makes sure the data is on the disk before
                    // the old file is replaced.
                    if (fs.CanWrite)
                        fs.Flush(flushToDisk: true);
                }
                if (File.Exists(fullTarget))
                {
                    if (keepBackup)
                        ClearReadOnly(fullTarget + ".bak");
                    try
                    {
                        // Destination keeps its own name/ACLs; the previous file becomes the .bak.
                        File.Replace(tempPath, fullTarget, keepBackup ? fullTarget + ".bak" : null, ignoreMetadataErrors: true);
                    }
                    catch (Exception ex) when (ex is IOException or UnauthorizedAccessException)
                    {
                        // A replaced destination may come back read-only off a partly-restored file;
                        // fall back to copy-over, which keeps the ACLs in place.
                        if (!File.Exists(fullTarget))
                        {
                            // The target disappeared between the check and the replace, so the
                            // temp file simply takes its name.
                            File.Move(tempPath, fullTarget);
                        }
                        else
                        {
                            if (keepBackup)
                                File.Copy(fullTarget, fullTarget + ".bak", overwrite: true);   // fresh, writable backup
                            File.Copy(tempPath, fullTarget, overwrite: true);
                            File.Delete(tempPath);
                        }
                    }
                }
                else
                {
                    File.Move(tempPath, fullTarget);
                }
            }
            catch
            {
                try
                {
                    // The temp file is deleted only when the target still exists, so data is never
                    // lost when the temp file was the only copy.
                    if (File.Exists(tempPath) && File.Exists(fullTarget))
                        File.Delete(tempPath);
                }
                catch
                {
                }
                throw;
            }
        }

        /// <summary>
        /// Preserves a file that failed to parse, under a timestamped name, so a manual salvage is
        /// still possible. Never overwrites the original - the whole point is to keep going without
        /// destroying the evidence. Returns false (logged) when even the copy fails.
        /// </summary>
        public static bool KeepCorruptCopy(string target)
        {
            try
            {
                // A missing file has nothing to keep and counts as success.
                if (!File.Exists(target))
                    return true;
                // The timestamp has second resolution; a second failure within the same second
                // overwrites the earlier copy.
                File.Copy(target, target + ".corrupt-" + DateTime.Now.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture), overwrite: true);
                AppState.Log("Unreadable file kept as " + target + ".corrupt-*", AppState.LogLevels.Severe);
                return true;
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Severe);
                return false;
            }
        }
    }
}
