/*
 * Static helpers and settings shared across the application. They cover folder setup under a
 * configured root with a fallback, file-type checks that also consult 8.3 short names, and saving
 * through a temporary file with recovery. They also load images as detached copies with optional
 * scaling, format play times, parse names, map button styles, launch files on a background thread
 * and check whether the audio engine's COM class resolves. State is kept in public static fields
 * such as sBasePath and the settings object.
 */
using Infragistics.Win;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace BELVEDOR
{
	internal static class modCommon
	{
		/// <summary>
		/// Hands the target from MediaPlay to the background thread, which reads it when it runs,
		/// so it holds whatever MediaPlay stored last.
		/// </summary>
		private static string sShellTargetPath;

		public static XMLINI iniAmpsFx = new XMLINI();

		public static string sBasePath;

		public static modCommon.AudioMode myAudioMode;

		public static bool bUseDJLogo;

		public static bool bRTL;

		public const int HKEY_LOCAL_MACHINE = -2147483646;

		/// <summary>
		/// Starts true, and only CheckEngineReady changes it, by setting it to false.
		/// </summary>
		public static bool bEngineReady = true;

		/// <summary>
		/// The form that holds the audio engine (ABX), under the name frmCustAudio reaches it by.
		/// </summary>
		public static frmMain fAudio
		{
			get { return AppForms.frmMain; }
		}

		/// <summary>
		/// Given a (possibly unicode) path returns its 8.3 short form, or the
		/// path itself when no short form is available.
		/// </summary>
		[DllImport("kernel32.dll", CharSet = CharSet.Auto)]
		private static extern int GetShortPathName(string lpszLongPath,
			StringBuilder lpszShortPath, int cchBuffer);

		/// <summary>
		/// The first call with a null buffer returns the needed length including the terminator,
		/// and the second fills the buffer. The short form is used only when the second result is
		/// positive and below the capacity; otherwise the input path comes back unchanged.
		/// </summary>
		public static string GetSafePath(string sourcePath)
		{
			// 0 capacity means "ask how long the short path is"
			int needed = GetShortPathName(sourcePath, null, 0);
			if (needed <= 0) return sourcePath;     // no 8.3 alias

			StringBuilder shortPath = new StringBuilder(needed);
			int got = GetShortPathName(sourcePath, shortPath, shortPath.Capacity);
			return (got > 0 && got < shortPath.Capacity) ? shortPath.ToString() : sourcePath;
		}

		/// <summary>
		/// Files the player can actually play, judged by their extension.
		/// </summary>
		public static bool IsPlayableFile(string path)
		{
			if (string.IsNullOrEmpty(path) || !File.Exists(path)) return false;
			if (IsPlayableExtension(Path.GetExtension(path))) return true;
			// judge by the 8.3 alias too
			return IsPlayableExtension(Path.GetExtension(GetSafePath(path)));
		}

		private static bool IsPlayableExtension(string ext)
		{
			ext = ext.ToLowerInvariant();
			switch (ext)
			{
				case ".wav": case ".dwd": case ".mp3": case ".mp2": case ".vdj":
					return true;
				// These formats count as playable only while ffmpeg.exe sits in the startup
				// folder, and this is checked on every call.
				case ".mp4": case ".m4a": case ".ogg": case ".fla": case ".wma": case ".flac":
					return System.IO.File.Exists(System.IO.Path.Combine(
						System.Windows.Forms.Application.StartupPath, "ffmpeg.exe"));
				default:
					// Any other extension starting with ".sa" counts, while an empty extension
					// returns false.
					return ext.StartsWith(".sa");
			}
		}

		/// <summary>
		/// If a save died before renaming, the copy is still there under its
		/// tmp name - put it back when the target is missing. Returns true if a
		/// file was recovered.
		/// </summary>
		public static bool RecoverTempFile(string target)
		{
			string tmp = target + ".tmp";
			// Nothing is done while the target exists, even if a leftover .tmp is present.
			if (File.Exists(target) || !File.Exists(tmp)) return false;

			try
			{
				File.Move(tmp, target);
				Logger.Log("Restored " + target + " from the copy a failed save left behind", Logger.LogLevels.Severe);
				return true;
			}
			catch (Exception ex)
			{
				Logger.Log("Could not restore " + target + " from " + tmp + ": " + ex.Message, Logger.LogLevels.Severe);
				return false;
			}
		}

		/// <summary>
		/// Moves the temp file into place when the target is missing, and otherwise replaces the
		/// target without keeping a backup. The fallback catches any IOException, or an
		/// UnauthorizedAccessException when the target exists and is not read-only; any other
		/// exception propagates.
		/// </summary>
		public static void CommitTempFile(string tmpfile, string target)
		{
			if (!File.Exists(target))
			{
				File.Move(tmpfile, target);
				return;
			}
			try
			{
				// overwrite in place, no backup file
				File.Replace(tmpfile, target, null);
			}
			catch (Exception ex) when (ex is IOException
				|| ex is UnauthorizedAccessException
					&& File.Exists(target)
					&& (File.GetAttributes(target) & FileAttributes.ReadOnly) == 0)
			{
				// Replace failed: bring the tmp in over the target by copying
				if (!File.Exists(target))
				{
					// The target can disappear between the first check and this point, so a plain
					// move is enough.
					File.Move(tmpfile, target);
				}
				else
				{
					// The temp file is deleted only after the copy succeeds.
					File.Copy(tmpfile, target, true);
					File.Delete(tmpfile);
				}
			}
		}

		public static Image LoadImageCopy(string path, int maxSide = 0)
		{
			// The image is copied into a new Bitmap so the stream can close and the file stays
			// unlocked; FileShare.ReadWrite allows reading a file that another process is writing.
			using (var fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
			using (Image original = Image.FromStream(fs))
			{
				if (maxSide > 0)
				{
					if (original.Width > maxSide || original.Height > maxSide)
					{
						// For example, 1000x500 with maxSide 200 gives a scale of 0.2 and a size
						// of 200x100, and 2000x3 gives 200x1 because of the Max(1) floor.
						double scale = (double)maxSide / (double)Math.Max(original.Width, original.Height);
						int w = Math.Max(1, checked((int)Math.Round(original.Width * scale)));
						int h = Math.Max(1, checked((int)Math.Round(original.Height * scale)));
						return new Bitmap(original, w, h);
					}
				}
				// Images within the limit, or any image when maxSide is 0 or less, keep their
				// original size.
				return new Bitmap(original);
			}
		}

		public static string ParseGraphic(string strPath)
		{
			// Strips the graphics folder under sBasePath from the path; the result is lowercased
			// even when that prefix is absent.
			string graphicsFolder = modCommon.sBasePath + "graphics\\";
			graphicsFolder = graphicsFolder.ToLower();
			string graphicPath = strPath.ToLower();
			if (graphicPath.StartsWith(graphicsFolder))
			{
				graphicPath = graphicPath.Substring(graphicsFolder.Length);
			}
			return graphicPath;
		}

		/// <summary>
		/// Values below 1 give "0:00", 75 gives "1:15" and 3725 gives "1:02:05".
		/// </summary>
		public static string PlayTimeFormat(long iSeconds)
		{
			string timeText = null;
			if (iSeconds < checked((long)1))
			{
				timeText = "0:00";
				return timeText;
			}
			if (iSeconds > checked((long)3599))
			{
				timeText = string.Format("{0:0}", Conversion.Int((double)iSeconds / 3600)) + ":" + string.Format("{0:00}", Conversion.Int((double)checked(iSeconds % (long)3600) / 60)) + ":" + string.Format("{0:00}", checked(iSeconds % (long)60));
			}
			else
			{
				timeText = string.Format("{0:0}", Conversion.Int((double)iSeconds / 60)) + ":" + string.Format("{0:00}", checked(iSeconds % (long)60));
			}
			return timeText;
		}

		/// <summary>
		/// Resolves the AMPS paths, falling back to C:\AMPS\ when the configured
		/// root is unusable. Sets bFellBack so the failure can be logged.
		/// </summary>
		public static string CheckPaths(ref bool bFellBack)
		{
			string strRootPath = modCommon.iniAmpsFx.GetSetting("General/RootPath", "C:\\AMPS\\");
			if (!strRootPath.EndsWith("\\"))
			{
				strRootPath += "\\";
			}

			bFellBack = false;
			if (!TryMakePaths(strRootPath))
			{
				bFellBack = true;
				Logger.Log("Root folder unavailable, using C:\\AMPS\\ for this session: " + strRootPath, Logger.LogLevels.Severe);
				strRootPath = "C:\\AMPS\\";
				// The fallback's result is not checked, and C:\AMPS\ is returned either way.
				TryMakePaths(strRootPath);
			}
			return strRootPath;
		}

		/// <summary>
		/// Any exception returns false, and folders created before the failure are left in place.
		/// </summary>
		private static bool TryMakePaths(string sRootPath)
		{
			try
			{
				modCommon.CheckMakePath(sRootPath);
				modCommon.CheckMakePath(sRootPath + "fx\\");
				modCommon.CheckMakePath(sRootPath + "fx\\graphics\\");
				modCommon.CheckMakePath(sRootPath + "fx\\sounds\\");
				modCommon.CheckMakePath(sRootPath + "fx\\xml\\");
				return true;
			}
			catch (Exception ex)
			{
				return false;
			}
		}

		public static void CheckMakePath(string sPath)
		{
			if (!Directory.Exists(sPath))
			{
				FileSystem.MkDir(sPath);
			}
		}

		public static void MediaPlay(string sTargetPath)
		{
			if (string.IsNullOrEmpty(sTargetPath)) return;
			modCommon.sShellTargetPath = sTargetPath;
			// Launching on a separate thread keeps the caller free, and a failure shows its
			// message box from that thread.
			Thread thread = new Thread(new ThreadStart(modCommon.DoBackgroundShell));
			thread.Start();
		}

		private static void DoBackgroundShell()
		{
			modCommon.DoShell();
		}

		private static void DoShell()
		{
			try
			{
				Process.Start(sShellTargetPath);
			}
			catch (Exception ex)
			{
				Interaction.MsgBox("Unable to run " + modCommon.sShellTargetPath, MsgBoxStyle.OkOnly, "File Error");
			}
		}

		public static string ParseName(string value)
		{
			string result;
			int lastSeparator = Math.Max(value.LastIndexOf("\\"), value.LastIndexOf("/"));
			// A separator at index 0, or no separator at all, yields "".
			if (lastSeparator <= 0)
			{
				result = "";
			}
			else
			{
				string fileName = value.Substring(checked(lastSeparator + 1));
				int lastDot = fileName.LastIndexOf(".");
				// Strips the extension only when the dot follows the first character and at most
				// six characters come after it, so "C:\m\song.mp3" gives "song".
				if (lastDot > 0 && checked(fileName.Length - lastDot) <= 7)
				{
					fileName = fileName.Substring(0, lastDot);
				}
				result = fileName;
			}
			return result;
		}

		/// <summary>
		/// Settings 2 through 8 map to specific styles, and every other value uses the default.
		/// </summary>
		public static UIElementButtonStyle StyleButtons(int iStyle)
		{
			UIElementButtonStyle result;
			switch (iStyle)
			{
				case 2:
					result = (UIElementButtonStyle)18;
					break;
				
				case 3:
					result = (UIElementButtonStyle)17;
					break;
				
				case 4:
					result = (UIElementButtonStyle)12;
					break;
				
				case 5:
					result = (UIElementButtonStyle)19;
					break;
				
				case 6:
					result = (UIElementButtonStyle)10;
					break;
				
				case 7:
					result = (UIElementButtonStyle)13;
					break;
				
				case 8:
					result = (UIElementButtonStyle)2;
					break;
				
				default:
					result = (UIElementButtonStyle)16;
					break;
			}
			return result;
		}

		public static void CheckEngineReady()
		{
			try
			{
				Guid engineClsid = new Guid("AB5DC274-FB6E-4A89-D4BA-6CBE9F257A38");
				// The flag is cleared when the lookup returns null or throws.
				if (Type.GetTypeFromCLSID(engineClsid) == null)
				{
					bEngineReady = false;
				}
			}
			catch (Exception ex)
			{
				bEngineReady = false;
			}
		}

		public enum AudioMode : short
		{
			Mono,
			Stereo,
			MonoSplitLeft,
			MonoSplitRight
		}
	}
}
