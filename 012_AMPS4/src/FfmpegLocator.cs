using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Where the ffmpeg executable is found: in the "ffmpeg" folder beside
    /// the application, otherwise beside the application itself.
    /// </summary>
    public static class FfmpegLocator
    {
        /// <summary>The full path of ffmpeg.exe.</summary>
        public static string LocateFfmpeg()
        {
            // The ffmpeg folder is checked first, so a copy there wins over one beside the
            // application.
            string inFolder = Path.Combine(Application.StartupPath, "ffmpeg", "ffmpeg.exe");
            if (File.Exists(inFolder)) return inFolder;

            // This path is returned even if the file is missing; callers check File.Exists
            // themselves.
            return Path.Combine(Application.StartupPath, "ffmpeg.exe");
        }
    }
}
