using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace AMPS4
{
    /// <summary>
    /// The in-process gain and trim operations for formats other than MP3,
    /// over FxTools.dll beside the app (which loads FFmpeg's DLLs from the
    /// ffmpeg folder beside it).
    /// </summary>
    public static class FxTools
    {
        private const string DllName = "FxTools.dll";  // beside the app
        private const int FX_OK = 0;
        /// <summary>
        /// The one native code treated as a cancel rather than a failure.
        /// </summary>
        private const int FX_E_CANCELLED = 5;

        /// <summary>The formats FxTools.dll recognizes, as numbered across
        /// the boundary.</summary>
        public enum FxFormat : int
        {
            Unknown = 0,
            M4aAac = 1,
            M4aAlac = 2,
            Flac = 3,
            OggVorbis = 4,
            OggOpus = 5,
            M4aAacOther = 6
        }

        /// <summary>The two operations, as numbered across the boundary.</summary>
        public enum FxOperation : int
        {
            Gain = 1,
            Trim = 2
        }

        /// <summary>The gain measurements of a whole file, as FxTools.dll
        /// reports them.</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct GainResult
        {
            public double TrackGain;
            public double TrackPeak;
            public double MaxNoClipGain;
            public double StepDb;
        }

        /// <summary>
        /// StdCall must match the native side for the callback. A non-zero return asks it to
        /// cancel.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.StdCall)]
        private delegate int ProgressProc(IntPtr context, double fraction);

        [DllImport(DllName, CallingConvention = CallingConvention.StdCall)]
        private static extern IntPtr FxErrorText(int code);

        [DllImport(DllName, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
        private static extern int FxDetectFormat(string path, ref int format);

        [DllImport(DllName, CallingConvention = CallingConvention.StdCall)]
        private static extern int FxSupports(int format, int op);

        [DllImport(DllName, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
        private static extern int FxAnalyzeGain(string path, ref GainResult result, ProgressProc progress, IntPtr context);

        [DllImport(DllName, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
        private static extern int FxApplyGain(string path, double targetDb, ref double remainingDb, ProgressProc progress, IntPtr context);

        [DllImport(DllName, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.StdCall)]
        private static extern int FxTrimSilence(string path, double startSec, double endSec, ProgressProc progress, IntPtr context);

        /// <summary>A missing or broken copy of the library is a plain "not
        /// here", not an exception.</summary>
        private static bool DllProblem(Exception ex)
        {
            return ex is DllNotFoundException || ex is EntryPointNotFoundException || ex is BadImageFormatException;
        }

        public static FxFormat DetectFormat(string filePath)
        {
            try
            {
                int raw = 0;
                if (FxDetectFormat(filePath, ref raw) != FX_OK) return FxFormat.Unknown;
                // An unknown number from the library maps to Unknown rather than an undefined enum
                // value.
                return (FxFormat)(Enum.IsDefined(typeof(FxFormat), raw) ? raw : 0);
            }
            catch (Exception ex) when (DllProblem(ex))
            {
                return FxFormat.Unknown;
            }
        }

        /// <summary>Whether FxTools.dll can perform the operation on the
        /// format.</summary>
        public static bool Supports(FxFormat format, FxOperation op)
        {
            // Unknown is answered here without loading the library.
            if (format == FxFormat.Unknown) return false;
            try
            {
                return FxSupports((int)format, (int)op) != 0;
            }
            catch (Exception ex) when (DllProblem(ex))
            {
                return false;
            }
        }

        /// <summary>The installation problem, if any, named for the log:
        /// FxTools.dll missing, or FFmpeg's DLLs beside it not loading.</summary>
        public static string InstallProblem()
        {
            try
            {
                // When neither FLAC nor Opus gain is supported, the library loaded but FFmpeg's
                // DLLs didn't.
                if (FxSupports((int)FxFormat.Flac, (int)FxOperation.Gain) == 0 && FxSupports((int)FxFormat.OggOpus, (int)FxOperation.Gain) == 0)
                {
                    return "FxTools.dll could not load FFmpeg (the DLLs in the ffmpeg folder beside it are missing or don't load).";
                }
                return "";
            }
            catch (Exception ex) when (DllProblem(ex))
            {
                return "FxTools.dll could not be loaded (" + ex.GetType().Name + ").";
            }
        }

        private static ProgressProc CancelCheck(CancellationToken token)
        {
            // Cancels on the token or on AbortingAll. The progress fraction is not used.
            return (ctx, fraction) => (token.IsCancellationRequested || AudioTranscoder.AbortingAll) ? 1 : 0;
        }

        private static void ThrowIfFailed(int rc)
        {
            if (rc == FX_OK) return;
            if (rc == FX_E_CANCELLED) throw new OperationCanceledException();
            // Any other code becomes an InvalidOperationException carrying the library's own error
            // text.
            throw new InvalidOperationException(Marshal.PtrToStringUni(FxErrorText(rc)));
        }

        public static GainResult AnalyzeGain(string filePath, CancellationToken token)
        {
            token.ThrowIfCancellationRequested();
            GainResult result = default(GainResult);
            ProgressProc progress = CancelCheck(token);
            // The native call is counted as active, and the finally uncounts it even when the call
            // throws.
            AudioTranscoder.NativeCallStarted();
            int rc;
            try
            {
                rc = FxAnalyzeGain(filePath, ref result, progress, IntPtr.Zero);
            }
            finally
            {
                AudioTranscoder.NativeCallEnded();
            }
            // Keeps the callback alive until the native call that uses it
            // has returned.
            GC.KeepAlive(progress);
            ThrowIfFailed(rc);
            return result;
        }

        public static double ApplyGain(string filePath, double targetDb, CancellationToken token)
        {
            token.ThrowIfCancellationRequested();
            double remainingDb = 0;
            ProgressProc progress = CancelCheck(token);
            AudioTranscoder.NativeCallStarted();
            int rc;
            try
            {
                rc = FxApplyGain(filePath, targetDb, ref remainingDb, progress, IntPtr.Zero);
            }
            finally
            {
                AudioTranscoder.NativeCallEnded();
            }
            GC.KeepAlive(progress);
            ThrowIfFailed(rc);
            return remainingDb;
        }

        /// <summary>Trims one file to the section between startSec and
        /// endSec through FxTools.dll. Returns an empty string on success,
        /// otherwise the problem for the caller's log or status line.</summary>
        public static string TrimSilence(string filePath, double startSec, double endSec, CancellationToken token)
        {
            token.ThrowIfCancellationRequested();
            ProgressProc progress = CancelCheck(token);
            AudioTranscoder.NativeCallStarted();
            int rc;
            try
            {
                // Unlike the gain calls, a DLL that fails to load comes back as a message here
                // rather than an exception.
                rc = FxTrimSilence(filePath, startSec, endSec, progress, IntPtr.Zero);
            }
            catch (Exception ex) when (DllProblem(ex))
            {
                return "FxTools.dll could not be loaded (" + ex.Message + "); the file was left as it was.";
            }
            finally
            {
                AudioTranscoder.NativeCallEnded();
            }
            // As in ApplyGain: after the call that uses the progress callback.
            GC.KeepAlive(progress);
            if (rc == FX_E_CANCELLED) throw new OperationCanceledException();
            if (rc != FX_OK) return Marshal.PtrToStringUni(FxErrorText(rc));
            return "";
        }
    }
}
