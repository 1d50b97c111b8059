/*
 * Holds program-wide state and small helpers shared across forms. Most members are public static
 * flags, paths and settings that other code reads and sets; several forms, the effects manager and
 * the playlist INI object are created in field initializers, so they exist once the class is first
 * touched. The helpers load and save the notes list as XML with a backup copy, make text XML-safe,
 * format dates, update sliders, load logo and background images, launch media, and detect
 * application control blocks. SaveArrayList writes the format that LoadArrayList and ReadNotes
 * read back.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SharpLibrary.WinControls;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	internal static class modCommon
	{
		public const string FENRANO_API_URL = "https://api.service.example/api/";

		public static AudioMode myAudioMode;

		public static DateTime dtToday;

		public static frmAudio fAudio = null;

		public const string sLiveDataPath = @"C:\ProgramData\AudioBox\Live\";

		public const string sLiveIniFile = sLiveDataPath + "live.ini";

		public const string sLiveSessionsFile = sLiveDataPath + "sessions.json";

		public static void PrepareLiveDataFolder()
		{
			// Creates the live data folder and seeds live.ini/sessions.json
			// from the legacy location under C:\AMPS\xml when they are missing.
			try
			{
				// Files already in the live folder are never overwritten, and any error is
				// swallowed, leaving the folder as far as the copying got.
				Directory.CreateDirectory(sLiveDataPath);
				foreach (string sFile in new[] { "live.ini", "sessions.json" })
				{
					string sLegacy = Path.Combine(@"C:\AMPS\xml", sFile);
					string sLive = Path.Combine(sLiveDataPath, sFile);
					if (!File.Exists(sLive) && File.Exists(sLegacy))
						File.Copy(sLegacy, sLive);
				}
			}
			catch (Exception)
			{
			}
		}

		public static decimal percentLoading;

		public static frmSplash fSplash = new frmSplash();

		public static frmTranslation fTranslate = new frmTranslation();

		public static string liveKey = "";

		public static int liveSession = 0;

		public static int liveMagic = 0;

		public static string liveSecurityMode = "Open Door";

		public static string liveExtraCredential = "";

		public static bool bLiveRealtime = false;

		public static bool bLiveOnAir = false;

		public static bool bLivePublisher = false;

		public static bool bLiveSubscriber = false;

		public static bool bLiveBroadcast = false;

		public static bool bLiveSubscriberLAN = false;

		public static bool bLivePublisherLAN = false;

		public static frmPlayError fPlayError = new frmPlayError();

		public static bool bSQLDataMode = false;

		public static bool bProPanels = false;

		public static bool bLoadSuccessful = false;

		public static bool bLargeFonts = false;

		public static bool bUtilityMode = true;

		public static bool bAnalysisBusy = false;

		public static bool bExpertBusy = false;

		public static bool bDockManagerActive = false;

		public static int iTimeMode1 = 0;

		public static int iTimeMode2 = 0;

		public static FXmanager FxBoss = new FXmanager();

		public static int iFXMiniPlayerCount = 0;

		public static int iFXCurrentBank = 0;

		public static bool bFXLocked = false;

		public static bool bDateOnly = true;

		public static bool bUseMultiSelect = false;

		public static bool bUseMultiSelectDragDrop = false;

		public static bool bUseFlagBackColor = false;

		public static bool bUseAMPSHighlight = true;

		public static bool bPlayAdvance = true;

		public static bool bForceTabReset = true;

		public static bool bSnapVisibility = true;

		public static bool bPitchSnap = false;

		public static bool bDisableFastLoadCache = false;

		public static bool bAutoLoadRequestListsPerGroup = false;

		public static bool bShowTelemetry = false;

		public static bool bAutoscrollEnqueue = false;

		public static bool bShowLock = false;

		public static bool bKeyboardWarrior = false;

		public static PlayListModeEnum sPlayListMode = PlayListModeEnum.Destructive;

		public static bool bLiveMediaWindow = false;

		public static int iScrollAlpha = 0;

		public static bool bAudioReady = false;

		public static bool bHeaderClick = false;

		public class TOTD
		{
			private string sKey;

			private string sName;

			private object richObject;

			public string Key
			{
				get
				{
					return sKey;
				}
				set
				{
					sKey = value;
				}
			}

			public string Name
			{
				get
				{
					return sName;
				}
				set
				{
					sName = value;
				}
			}

			public object richobj
			{
				get
				{
					return richObject;
				}
				set
				{
					richObject = value;
				}
			}
		}

		public enum LetterFlag
		{
			Red,
			Blue,
			Yellow,
			Green,
			Complete,
			Clear
		}

		public struct HistoryRow
		{
			public string Name;

			public int dbKey;

			public string sPlayHistory;
		}

		public static bool bScanCancel = false;

		public static string sPanelPath = "c:\\AMPS\\custom\\pro4801\\";

		public static string sStdPanelPath = "c:\\AMPS\\custom\\std4809\\";

		public static string sLyricsPath = "C:\\AMPS\\vmm\\";

		public static clsINI objPlaylistIni = new clsINI("C:\\AMPS\\xml\\playlist.ini");

		public static int iReportOffset = 0;

		public static bool bSkinPlay = false;

		public static bool bSkinPlayMode = false;

		public static bool bSkinPause = false;

		/// <summary>
		/// Flag for SetThreadErrorMode asking Windows not to show critical-error dialogs for the
		/// calling thread.
		/// </summary>
		public const uint SEM_FAILCRITICALERRORS = 1u;

		[DllImport("kernel32.dll", CharSet = CharSet.Unicode, EntryPoint = "DeleteFileW", ExactSpelling = false, SetLastError = true)]
		public static extern bool DeleteFileW(string lpFileName);

		[DllImport("kernel32.dll", CharSet = CharSet.Unicode, EntryPoint = "GetFileAttributesW", ExactSpelling = false, SetLastError = true)]
		public static extern uint GetFileAttributesW([MarshalAs(UnmanagedType.LPWStr)] string lpFileName);

		[DllImport("kernel32.dll", EntryPoint = "SetThreadErrorMode", ExactSpelling = false, PreserveSig = true, SetLastError = true)]
		public static extern bool SetThreadErrorMode(uint dwNewMode, ref uint lpOldMode);

		// Walks the exception's inner chain looking for an application
		// control (code integrity policy) block.
		public static bool IsAppControlBlock(Exception ex)
		{
			// Checks the exception itself and then each inner exception, so a block wrapped in
			// another exception is still found.
			for (Exception cur = ex; cur != null; cur = cur.InnerException)
			{
				if (cur.HResult == unchecked((int)0x800711C7) // application control policy blocked the file
					|| cur.HResult == unchecked((int)0xC0E90002)) // code integrity policy violation status
					return true;
			}
			return false;
		}

		// Reads the Smart App Control policy state from the registry.
		// Returns -1 if unreadable.
		public static int GetSmartAppControlState()
		{
			try
			{
				// A missing key gives null through ?., a missing or non-integer value fails the
				// int test, and any registry exception is caught, so all three end at -1.
				using (Microsoft.Win32.RegistryKey k = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(
					@"SYSTEM\CurrentControlSet\Control\CI\Policy"))
				{
					object v = k?.GetValue("VerifiedAndReputablePolicyState");
					if (v is int) return (int)v;
				}
			}
			catch { }
			return -1;
		}

		public static string CurRowFullPath()
		{
			iGrid grid = Publics.fMain.iGridLibrary;
			// Returns an empty string unless there is a current row and exactly one row is
			// selected; with several selected it returns empty even if one is current.
			if (grid.CurRow == null || grid.SelectedRows.Count != 1)
				return "";
			// The Song object stored in the row's SongObj cell supplies the full path.
			Song targetObject = (Song)grid.Cells[grid.CurRow.Index, "SongObj"].Value;
			return Conversions.ToString(targetObject.GetField(FieldKeyValue.FullPath));
		}

		public static string PlaylistDateFormat(object d)
		{
			// Null and DBNull, as a database cell may hold, give an empty string; anything else is
			// converted to a date and shown in the culture's short time pattern, such as 14:05.
			if (d == null)
				return "";
			if (d.GetType().Name.Equals("DBNull"))
				return "";
			return Conversions.ToDate(d).ToString("t");
		}

		public static string LibraryDateFormat(DateTime d)
		{
			string result = null;
			// The default DateTime stands for no date and shows as empty; bDateOnly chooses
			// between the short date alone and short date plus short time.
			if (d == default(DateTime))
				return "";
			if (bDateOnly)
			{
				result = d.ToString("d");
			}
			else
			{
				result = d.ToString("d") + "  " + d.ToString("t");
			}
			return result;
		}

		public static void SetSliderRange(VSkinnedSlider sl, int max, int value)
		{
			// value is first clamped to 0..max: -5 becomes 0 and, with max 100, 120 becomes 100.
			if (value < 0)
			{
				value = 0;
			}
			if (value > max)
			{
				value = max;
			}
			// When the maximum changes and the slider already holds the target, it is nudged one
			// step away first so the last assignment is a real change: with Value 30 and new max
			// 50 it goes to 29, then back to 30.
			if (sl.Maximum != max)
			{
				sl.Maximum = max;
				if (sl.Value == value)
				{
					//if this is not done. value stays the same value, since it is less than max.
					sl.Value = value > 0 ? value - 1 : value + 1;
				}
			}
			sl.Value = value;
		}

		public static string ReverseString(string targetString)
		{
			char[] array = targetString.ToCharArray();
			Array.Reverse(array);
			return new string(array);
		}

		public static void StartOCXError()
		{
			string message = "";
			string title = "";
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
			{
				title = "Audio Error";
				message = "Unable to initialize audio";
			}
			else
			{
				title = "Audio Error";
				message = "Unable to initialize audio";
			}
			frmFancyMsgBox.ShowMsg(message, MsgBoxStyle.Critical, title);
		}

		public static void SetBmpFromFile(string sTargetPath, Control cntrl)
		{
			// Keep the control's current background if the file doesn't exist.
			if (!File.Exists(sTargetPath))
				return;

			Bitmap bmp;
			try
			{
				// If loading or the Bitmap cast throws, the exception is ignored and the control
				// keeps its current background.
				bmp = (Bitmap)modSkins.LoadImageUnlocked(sTargetPath);
				cntrl.BackgroundImage = (global::System.Drawing.Image)(object)bmp;
			}
			catch (Exception ex)
			{
				bmp = null;
			}
		}

		public static ArrayList LoadArrayList(string path)
		{
			// Never returns null: a missing file with no backup, or a read that fails, gives an
			// empty list.
			var result = new ArrayList();

			if (!File.Exists(path))
			{
				// Fall back to the backup copy when the notes file is missing.
				if (File.Exists(path + ".bak"))
				{
					try
					{
						ReadNotes(path + ".bak", result);
						AppState.Log("Notes " + path + " missing; read " + path + ".bak");
					}
					catch (Exception exBak)
					{
						AppState.Log(exBak);
						result.Clear();
					}
				}
				return result;
			}

			try
			{
				ReadNotes(path, result);
			}
			catch (Exception ex)
			{
				// Keep the damaged file, then fall back to the .bak written
				// by SafeWriteFile.
				AppState.Log(ex);
				FileHelpers.KeepCorruptCopy(path);
				// The list is emptied before the backup attempt so the result never mixes entries
				// from the damaged file and the backup.
				result.Clear();
				try
				{
					if (File.Exists(path + ".bak"))
						ReadNotes(path + ".bak", result);
				}
				catch (Exception exBak)
				{
					AppState.Log(exBak);
					result.Clear();
				}
			}

			return result;
		}

		private static void ReadNotes(string path, ArrayList list)
		{
			string text;
			// The reader is opened as UTF-8 but detects a byte order mark, so the UTF-16 files
			// SaveArrayList writes are read correctly too.
			using (var r = new StreamReader(path, System.Text.Encoding.UTF8, true))
				text = r.ReadToEnd();

			var xmlDocument = new System.Xml.XmlDocument();
			// Strip characters that are illegal in XML so a single bad note
			// cannot break loading the whole notes document.
			xmlDocument.LoadXml(XmlSafeText(text));
			// Only Note elements directly under the AMPS root are read; InnerText joins all CDATA
			// sections of a note back into one string.
			foreach (System.Xml.XmlElement item in xmlDocument.SelectNodes("/AMPS/Note").OfType<System.Xml.XmlElement>())
			{
				list.Add(item.InnerText);
			}
		}

		public static void SaveArrayList(string path, ArrayList arrayList)
		{
			try
			{
				// SafeWriteFile supplies the stream and, with keepBackup true, the backup copy
				// LoadArrayList falls back to; any failure, including an item that is not a
				// string, is only logged.
				FileHelpers.SafeWriteFile(
					path,
					st =>
					{
						using (var writer = new StreamWriter(st, System.Text.Encoding.Unicode))
						{
							writer.WriteLine("<AMPS>");
							foreach (object item in arrayList)
							{
								// Control characters are illegal in XML.
								string data = XmlSafeText(((string)item).ToString())
									.Replace("]]>", "]]]]><![CDATA[>");
								writer.WriteLine("<Note><![CDATA[" + data + "]]></Note>");
							}

							writer.WriteLine("</AMPS>");
						}
					},
					keepBackup: true);
			}
			catch (Exception ex)
			{
				AppState.Log(ex);
			}
		}

		// Drops characters that are illegal in XML 1.0 (stray control bytes
		// and lone surrogates) and passes through everything else untouched,
		// including legitimate non-ASCII text.
		public static string XmlSafeText(string s)
		{
			if (string.IsNullOrEmpty(s))
				return "";
			var sb = new System.Text.StringBuilder(s.Length);
			for (int i = 0; i < s.Length; i++)
			{
				char c = s[i];
				// A valid high/low surrogate pair is copied as a unit, because IsXmlChar rejects
				// every surrogate on its own; a lone surrogate is therefore dropped, and a,
				// U+0001, b becomes ab.
				if (char.IsHighSurrogate(c) && i + 1 < s.Length && char.IsLowSurrogate(s[i + 1]))
				{
					sb.Append(c).Append(s[++i]);
					continue;
				}
				if (System.Xml.XmlConvert.IsXmlChar(c))
					sb.Append(c);
			}
			return sb.ToString();
		}

		public static bool MediaPlay(string sTargetPath)
		{
			// Open the media with the user's default associated application.
			if (string.IsNullOrEmpty(sTargetPath))
				return false;
			try
			{
				// The using only releases the Process object; the method does not wait for the
				// program and returns true whenever Start does not throw.
				using (var p = Process.Start(sTargetPath))
				{
				}
				return true;
			}
			catch (Exception ex)
			{
				AppState.Log(ex);
				frmFancyMsgBox.ShowMsg("Unable to run " + sTargetPath, MsgBoxStyle.OkOnly, "File Error");
				return false;
			}
		}

		public static void DoShowMediaWindow()
		{
			// bLiveMediaWindow keeps a second window from opening; it is set before Show and is
			// not cleared here.
			if (!bLiveMediaWindow)
			{
				var fMedia = new frmPlayMedia();
				if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
				{
					fMedia.RightToLeft = RightToLeft.Yes;
				}
				bLiveMediaWindow = true;
				fMedia.Show();
			}
		}

		private static void SetDJLogo(PictureBox pb, System.Drawing.Image img)
		{
			// The previous logo Image must be released before the new one takes
			// over, otherwise every logo swap leaks an in-memory Image.
			global::System.Drawing.Image previous = pb.BackgroundImage;
			pb.BackgroundImage = img;
			// The ReferenceEquals test keeps an image from being disposed when it is set again,
			// and passing null clears the logo while still disposing the old one.
			if (previous != null && !ReferenceEquals(previous, img))
				previous.Dispose();
		}

		public static void DoLoadDJLogo(PictureBox pb, string path)
		{
			// A blank or missing path clears the logo; a load error keeps the current logo and
			// reports the message.
			if (string.IsNullOrEmpty(path) || !File.Exists(path))
			{
				SetDJLogo(pb, null);
				return;
			}
			try
			{
				SetDJLogo(pb, modSkins.LoadImageUnlocked(path));
			}
			catch (Exception ex)
			{
				AppState.Log(ex);
				frmFancyMsgBox.ShowMsg(ex.Message, MsgBoxStyle.OkOnly, "Error during logo load");
			}
		}

		private static string ReadtxtFile(string path)
		{
			var streamReader = new StreamReader(path);
			string result = "";
			if (!streamReader.EndOfStream)
			{
				result = streamReader.ReadToEnd();
			}
			streamReader.Close();
			return result;
		}
	}
}
