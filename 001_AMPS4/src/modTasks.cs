/*
 * Library maintenance helpers that work on the main window's grid. Each grid row keeps its Song in
 * the "SongObj" cell, and field columns are keyed "#" plus the numeric field key. A single-track
 * relink goes from the file picker to RelinkSongFile, which updates the song first and then the
 * matching grid row; ValidateDatabase runs the same checks in bulk, searching for moved files and
 * stamping lengths and modified dates. The bulk jobs all follow one pattern: they refuse to start
 * while BulkTaskBusy is set, raise the private busy flag, loop over a copied row list while a
 * progress window lists changes, then refresh the main window and clear the flag in a finally
 * block. Those windows stop through their bCancel flag, which Validate_Closing also sets. The rest
 * reads and writes registry and setting values (tag import, metadata level, fonts, scrollbar
 * opacity), builds lyrics file paths and exports field values to an XML file.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;
using System.Drawing.Text;

namespace AMPS4
{
	/// <summary>
	/// Holds only static members; the shared state is the bulk-job busy flag and error counter,
	/// plus first-letter trackers that several jobs keep between calls.
	/// </summary>
	static class modTasks
	{
		/// <summary>
		/// Number of row errors a bulk job tolerates before BulkRowError shows a message and tells
		/// the loop to stop. It is counted per run, since each job resets _bulkErrors to 0 on
		/// start; ValidateDatabase handles its row errors itself and is not bound by this limit.
		/// </summary>
		private const int BulkErrorLimit = 25;

		// GENERAL PROCEDURES
		// ============================
		public static void DoSetFileFolder()
		{
			var songObj = default(Song);
			// Acts only when the grid has a current row and exactly one row is selected; otherwise
			// nothing happens. RelinkSongFile gets a null row and re-finds it by the song's ID,
			// and the row display is redrawn only when the relink actually changed something.
			if (Publics.fMain.iGridLibrary.CurRow is not null)
			{
				if (Publics.fMain.iGridLibrary.SelectedRows.Count == 1)
				{
					songObj = (Song)Publics.fMain.iGridLibrary.Cells[Publics.fMain.iGridLibrary.CurRow.Index, "SongObj"].Value;
					string picked = PickMusicFile(songObj, null);
					if (picked != null && RelinkSongFile(songObj, null, picked))
						Publics.fMain.DoRowDisplay();
				}
			}
		}

		/// <summary>
		/// Opens the file picker that starts in the title's current folder.
		/// Returns the chosen file's full path, or null if the user cancelled.
		/// Does not change anything - pass the result to <see cref="RelinkSongFile"/>.
		/// </summary>
		public static string PickMusicFile(Song s, System.Windows.Forms.IWin32Window owner)
		{
			var oFile = new OpenFileDialog();
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				oFile.Title = "set music file";
			}
			else
			{
				oFile.Title = "Set Music File";
			}

			// CheckFileExists keeps the dialog from returning a path to a file that isn't there,
			// so the caller gets either an existing file or null.
			oFile.CheckFileExists = true;
			// The picker opens in the song's stored folder and proposes the Artist field, which
			// these helpers use as the file's base name, plus the extension; e.g. Path C:\Music,
			// Artist Hora and type mp3 suggest Hora.mp3 inside C:\Music.
			oFile.InitialDirectory = Conversions.ToString(s.GetField(FieldKeyValue.Path));
			oFile.ValidateNames = true;
			oFile.SupportMultiDottedExtensions = false;
			oFile.Multiselect = false;
			oFile.AddExtension = true;
			oFile.DereferenceLinks = true;
			oFile.ShowHelp = false;
			oFile.ShowReadOnly = false;
			oFile.ReadOnlyChecked = false;
			oFile.FileName = Convert.ToString(s.GetField(FieldKeyValue.Artist)) + FixExt(Conversions.ToString(s.GetField(FieldKeyValue.FileType)));
			oFile.Filter = "All Files (*.*)|*.*|Music Files|*.wav;*.mp*;*.m4a;*.flac;*.ogg;*.opus|Wav Files (*.wav)|*.wav|MPEG Files (*.mp3 *.mp2)|*.mp*";
			// FilterIndex is 1-based, so 2 selects the second filter pair, the music extensions,
			// rather than All Files.
			oFile.FilterIndex = 2;
			string chosen = null;
			if (oFile.ShowDialog(owner) == DialogResult.OK)
				chosen = oFile.FileName;
			// The dialog is disposed on both the OK and the cancel path before returning; only the
			// chosen string survives.
			oFile.Dispose();
			return chosen;
		}

		/// <summary>
		/// Points a title at a different audio file: remaps the path, redoes the sync
		/// bookkeeping and refreshes the grid row (also after a reload, when the row is
		/// passed explicitly). Shared by "set music file" on a single track and the
		/// group relink. Returns False when nothing was done; confirm=False skips the
		/// OK prompt for bulk use.
		/// </summary>
		public static bool RelinkSongFile(Song s, TenTec.Windows.iGridLib.iGRow row, string sNewFullPath, bool confirm = true)
		{
			int iLength;
			DateTime lastWrite;
			// The current file's path.
			string sOldSource = Conversions.ToString(s.GetField(FieldKeyValue.SourceFile));
			// The comparison is ordinal and case-sensitive, with null treated as empty: picking
			// the very same path returns False with no prompt, but the same path in different
			// letter case goes on to a relink.
			if (string.Equals(sOldSource ?? "", sNewFullPath ?? ""))
				return false;
			// GetFileLength serves as the readability test: a negative result rejects the file
			// with a message, while zero passes but leaves the stored length and modified date
			// alone. A value of 215 is stored on the song as the text "215" and in the grid as the
			// number 215.
			iLength = SongPlayObject.GetFileLength(sNewFullPath);
			if (iLength < 0)
			{
				frmFancyMsgBox.ShowMsg("Invalid file", Constants.vbOKOnly, "File Error.");
				return false;
			}
			// The last-write time is read before the prompt, so the same value stamps the song in
			// both branches below.
			var fFile = new System.IO.FileInfo(sNewFullPath);
			lastWrite = fFile.LastWriteTime;
			string sCaption = "Old File:" + Constants.vbCrLf + sOldSource + Constants.vbCrLf + Constants.vbCrLf + "New File:" + Constants.vbCrLf + sNewFullPath + Constants.vbCrLf;
			string sMessage = "Map New Target File?";
			// With confirm set, answering No leaves the song untouched; bulk callers pass
			// confirm=False to skip the dialog for every file.
			if (confirm && frmFancyMsgBox.ShowMsg(sCaption, Constants.vbYesNo, sMessage) == Constants.vbNo)
				return false;

			// remap the database path only (not the on-disk file), run the sync
			// bookkeeping, refresh the grid row, stamp the new length.
			s.SetField(FieldKeyValue.SourceFile, sNewFullPath);
			Publics.fMain.SyncFileLocation(s);
			// Unless the library is loading, re-find the row by the song's id.
			if (!Publics.fMain.library.Loading)
				row = Publics.fMain.library.FindGridRowByID(s.ID);
			// A row counts as current only if its SongObj cell holds this exact Song instance. A
			// null lookup or a different object sends the update to the song alone, and the method
			// still returns True because the song itself was relinked.
			if (row is null || !ReferenceEquals(row.Cells["SongObj"].Value, s))
			{
				// the row is gone or stale: store the length on the song only -
				// never write into a displayed grid that doesn't match this song.
				if (iLength > 0)
				{
					s.SetField(FieldKeyValue.FileLength, iLength.ToString());
					s.SetField(FieldKeyValue.SourceFileModifiedDate, lastWrite);
				}
				s.SetField(FieldKeyValue.MissingFile, "0");
				return true;
			}

			// Path, file name and type are copied back from the song after the SourceFile change,
			// so the grid shows whatever split of the new path the song now reports.
			row.Cells["#" + Conversions.ToString((int)FieldKeyValue.SourceFile)].Value = sNewFullPath;
			row.Cells["#" + Conversions.ToString((int)FieldKeyValue.Path)].Value = s.GetField(FieldKeyValue.Path);
			row.Cells["#" + Conversions.ToString((int)FieldKeyValue.Artist)].Value = s.GetField(FieldKeyValue.Artist);
			row.Cells["#" + Conversions.ToString((int)FieldKeyValue.FileType)].Value = s.GetField(FieldKeyValue.FileType);
			// A zero length leaves both the length and the modified date untouched, so a file
			// whose length could not be measured is never stamped as current.
			if (iLength > 0)
			{
				s.SetField(FieldKeyValue.FileLength, iLength.ToString());
				// In seconds, as the library's length column holds them (sorted by value, shown as m:ss).
				row.Cells["#" + Conversions.ToString((int)FieldKeyValue.FileLength)].Value = iLength;
				s.SetField(FieldKeyValue.SourceFileModifiedDate, lastWrite);
			}
			// The missing flag is cleared on the song in both branches of the method; here it is
			// also cleared in its grid cell.
			s.SetField(FieldKeyValue.MissingFile, "0");
			row.Cells["#" + Conversions.ToString((int)FieldKeyValue.MissingFile)].Value = "0";
			// Both name cells get the grid's default colours again, which drops any colouring
			// previously set on them.
			TenTec.Windows.iGridLib.iGCell displayCell = row.Cells["#" + Conversions.ToString((int)FieldKeyValue.Name)]; // now redraw the cell
			displayCell.BackColor = Publics.fMain.iGridLibrary.BackColor;
			displayCell.ForeColor = Publics.fMain.iGridLibrary.ForeColor;
			TenTec.Windows.iGridLib.iGCell altDisplayCell = row.Cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)];
			altDisplayCell.BackColor = Publics.fMain.iGridLibrary.BackColor;
			altDisplayCell.ForeColor = Publics.fMain.iGridLibrary.ForeColor;
			return true;
		}

		/// <summary>
		/// Creates the program's folder tree. The root comes from the registry with C:\AMPS\ as
		/// default and is joined by plain concatenation, so a stored root needs its trailing
		/// backslash. The vmm and lyrics folders always sit under C:\AMPS whatever the root is, and
		/// each CheckMakePath call stands alone, so one failure does not stop the rest.
		/// </summary>
		public static void CheckPaths()
		{
			CheckMakePath("c:\\AMPS\\"); // just to be sure
			string sRoot = modReg.ReadSetting("General", "RootPath", "C:\\AMPS\\");
			CheckMakePath(sRoot + "database\\");
			CheckMakePath(sRoot + "database\\4\\");
			CheckMakePath(sRoot + "log\\");
			CheckMakePath(sRoot + "playlist\\");
			CheckMakePath(sRoot + "custom\\");
			CheckMakePath(sRoot + "custom\\4800\\");
			CheckMakePath(sRoot + "custom\\4800\\skins");
			CheckMakePath(sRoot + "custom\\pro4801\\");
			CheckMakePath(sRoot + "custom\\std4809\\");
			CheckMakePath(sRoot + "tips\\");
			CheckMakePath("C:\\AMPS\\vmm\\");
			CheckMakePath("C:\\AMPS\\vmm\\lyrics\\");
			if (AppState.bComplexLanguage)
			{
				// With a complex display language, an extra lyrics folder is made under the
				// translated lyrics-root label, the same label DoGetLyricsTarget uses for Hebrew
				// paths.
				CheckMakePath("C:\\AMPS\\vmm\\" + modCommon.fTranslate.lblLyricsRootHeb.Text + @"\");
			}

			CheckMakePath(sRoot + @"xml\cache\");
			CheckMakePath(sRoot + @"xml\local\");
			CheckMakePath(@"c:\My Music\");
		}

		/// <summary>
		/// Creates a folder only when it is absent. MkDir failures are logged and swallowed, so
		/// callers carry on and must not assume the folder now exists.
		/// </summary>
		public static void CheckMakePath(string sPath)
		{
			if (!System.IO.Directory.Exists(sPath))
			{
				try
				{
					Microsoft.VisualBasic.FileSystem.MkDir(sPath);
				}
				catch (Exception ex)
				{
					AppState.Log(ex);
				}
			}
		}


		/// <summary>
		/// Writes one edited grid cell value into the row's Song; keys have the form "#" plus the
		/// numeric field key, and a null row does nothing.
		/// </summary>
		public static void AdjustFieldValue(TenTec.Windows.iGridLib.iGRow r, string key, string value)
		{
			Song s = default;
			if (r is not null)
			{
				s = (Song)r.Cells["SongObj"].Value;
				if (s is null)
				{
					// Every mapped row stores its Song. If one is missing, skip
					// and log it rather than crash.
					AppState.Log("attempting to set a library field with Null song object");
					return;
				}

				// The alternate-language dance column edits the same underlying field as the main
				// dance column, so its key is rewritten before the Field lookup.
				if (key == "#" + Conversions.ToString((int)FieldKeyValue.DanceDanceheb))
					key = "#" + Conversions.ToString((int)FieldKeyValue.DanceDance);
				Field f = Field.GetByKeyValue(key);
				s.SetField(f, value);
				string sKey = key ?? "";
				// Changing the show or dance-date field also redraws the date cell derived from
				// it: SongShow refreshes ShowDate and DanceDate refreshes EventDate, each through
				// SetDateCell with the updated song.
				if (sKey == "#" + Conversions.ToString((int)FieldKeyValue.SongShow))
				{
					Publics.SetDateCell(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.ShowDate)], s);
				}
				else if (sKey == "#" + Conversions.ToString((int)FieldKeyValue.DanceDate))
				{
					Publics.SetDateCell(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.EventDate)], s);
				}
			}
		}

		/// <summary>
		/// True when the drive/host part of a path exists right now - a library on a
		/// network share (UNC) or a removable drive can legitimately go away; that is
		/// "drive offline", not a database event. Pure filesystem check.
		/// </summary>
		private static bool LocationReachable(string fullPath)
		{
			try
			{
				// GetPathRoot gives "C:\" for a local path and the server-and-share part for a UNC
				// path. A relative path yields an empty root and so counts as unreachable, as does
				// any exception from a malformed path.
				string root = System.IO.Path.GetPathRoot(fullPath);
				return !string.IsNullOrEmpty(root) && System.IO.Directory.Exists(root);
			}
			catch
			{
				return false;
			}
		}


		/// <summary>
		/// Scans library entries and attempts to verify that they exist.
		/// Updates FieldKeyValue.MissingFile column field.
		/// Updates FieldKeyValue.SourceFileModifiedDate column field.
		/// </summary>
		/// <param name="bExScan">allow the search algorithm to attempt to locate missing files in the same folder.</param>
		/// <param name="bPathScan">allow the search algorithm to search files in the list of music paths.</param>
		/// <param name="bPathRecursive">search recursively in the music paths - use with caution.</param>
		/// <param name="bAudioTest">detect if the audio files have been modified.</param>
		/// <param name="bAudioMod">indicate that data should be updated for songs verified to still be present.</param>
		public static void ValidateDatabase(bool bExScan, bool bPathScan, bool bPathRecursive, bool bAudioTest, bool bAudioMod)
			=> ValidateDatabase(bExScan, bPathScan, bPathRecursive, bAudioTest, bAudioMod, null, null);

		/// <summary>
		/// Scan/relink over ONLY the given songs (null = the whole library); with a
		/// song list, only those songs are refreshed afterwards.
		/// </summary>
		public static void ValidateDatabase(bool bExScan, bool bPathScan, bool bPathRecursive, bool bAudioTest, bool bAudioMod,
			System.Collections.Generic.ICollection<Song> onlySongs, System.Windows.Forms.Form owner)
		{
			// A busy flag from any library job makes the call return at once with no message.
			// Everything after the flag is set sits in try/finally, so an exception still clears
			// it.
			if (BulkTaskBusy) return;   // one whole-library scan at a time
			_bulkTaskBusy = true;
			_bulkErrors = 0;
			try
			{
			int n = 0;
			// The subset is copied into a HashSet for constant-time lookups; null means the whole
			// library.
			var onlySet = onlySongs is null ? null : new System.Collections.Generic.HashSet<Song>(onlySongs);
			var snapshot = LibraryRowsSnapshot();
			// Rows whose SongObj cell is not a Song, or holds a Song outside the subset, are
			// dropped from the scan.
			if (onlySet != null) snapshot = snapshot.FindAll(r => r.Cells["SongObj"].Value is Song sx && onlySet.Contains(sx));
			// Max(1, ...) keeps the percentage division defined when the snapshot is empty.
			int N = Math.Max(1, snapshot.Count);
			var fWorking = new frmNotify2();
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fWorking.RightToLeft = RightToLeft.Yes;
				fWorking.panelInfo.RightToLeft = RightToLeft.Yes;
				fWorking.progress.RightToLeftLayout = true;
				fWorking.lblTitle.Text = modCommon.fTranslate.lblValidating.Text;
				fWorking.btnClose.Text = modCommon.fTranslate.lblCancel.Text;
			}
			else
			{
				fWorking.lblTitle.Text = "Validating...";
			}

			// Closing goes through Validate_Closing, which turns a close during the scan into a
			// cancel request.
			fWorking.Closing += Validate_Closing;
			(owner ?? Publics.fMain).AddOwnedForm(fWorking);
			fWorking.lblName.Text = "";
			fWorking.progress.Value = 0;
			fWorking.TopMost = false;
			fWorking.Show();
			// Centres the window horizontally on the primary screen's working area; e.g. a
			// 1920-pixel area and a 600-pixel window give Left = 660.
			fWorking.Left = (int)Math.Round(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2.0 - fWorking.Width / 2.0);
			{
				string fName;
				bool bValid = false;
				bool bNotFixed = false;
				string sFilePath;
				string sFileName;
				string sType;
				int iCurrLength = -2;
				bool bLengthChanged = false;
				int iLength = 0;
				string sNameStatus = "";
				string sName = "";
				string sFullPath = "";
				DateTime fModify;
				bool bLocMod = false;
				// Starting at 99 makes the first row update the progress bar unless that row's own
				// percentage is 99.
				int wPercent = 99;
				// files already claimed anywhere in the library - a same-named file
				// of another version must not be linked to this song.
				var claimedPaths = new System.Collections.Generic.HashSet<string>(System.StringComparer.OrdinalIgnoreCase);
				// The claimed set is only needed when a search may find a new file. It is built
				// from a fresh snapshot of every row, not from the filtered subset, so songs
				// outside a partial scan still protect their files; a song whose fields can't be
				// read is left out.
				if (bPathScan || bExScan)
				{
					foreach (TenTec.Windows.iGridLib.iGRow claimRow in LibraryRowsSnapshot())
					{
						var claimSong = claimRow.Cells["SongObj"].Value as Song;
						if (claimSong != null)
						{
							try
							{
								claimedPaths.Add(
									FixPath(Conversions.ToString(claimSong.GetField(FieldKeyValue.Path)))
									+ Convert.ToString(claimSong.GetField(FieldKeyValue.Artist))
									+ FixExt(Conversions.ToString(claimSong.GetField(FieldKeyValue.FileType))));
							}
							catch { }
						}
					}
				}

				foreach (TenTec.Windows.iGridLib.iGRow r in snapshot)
				{
					n = n + 1;
					// With N = 8, the third row gives 3/8*100 = 37.5, which rounds to 38; the bar
					// is only written when that whole percentage changes.
					decimal pct = Convert.ToDecimal(Math.Round(n / (double)N * 100, 0));
					if (pct != wPercent)
					{
						wPercent = (int)Math.Round(pct);
						fWorking.progress.Value = wPercent;
					}

					{
						TenTec.Windows.iGridLib.iGRowCellCollection cells = r.Cells;
						sName = Conversions.ToString(cells["#" + Conversions.ToString((int)FieldKeyValue.Name)].Value);
						sNameStatus = Conversions.ToString(cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)].Value);
					}

					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fName = sNameStatus;
					}
					else
					{
						fName = sName;
					}

					// Only the first character of the display name is shown, and the label is
					// rewritten only when that character changes. Appending a space keeps
					// Substring valid for an empty name.
					_sFirstChar_ValidateDatabase = (fName + " ").Substring(0, 1);
					if (Operators.CompareString(_sFirstChar_ValidateDatabase, _sCurrentChar_ValidateDatabase, false) != 0)
					{
						_sCurrentChar_ValidateDatabase = _sFirstChar_ValidateDatabase;
						fWorking.lblName.Text = _sCurrentChar_ValidateDatabase + "...";
					}

					// bNotFixed records whether the row was flagged as present before this pass.
					// Val turns empty or non-numeric text into 0, so those rows count as present;
					// a cell holding "1" gives bNotFixed = False.
					if ((int)Math.Round(Conversion.Val(Convert.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.MissingFile)].Value))) == 0)
					{
						bNotFixed = true;
					}
					else
					{
						bNotFixed = false;
					}

					try
					{
						sFullPath = "";
						var s = (Song)r.Cells["SongObj"].Value;
						{
							sFilePath = Conversions.ToString(s.GetField(FieldKeyValue.Path));
							sFileName = Conversions.ToString(s.GetField(FieldKeyValue.Artist));
							sType = Conversions.ToString(s.GetField(FieldKeyValue.FileType));
							// FixPath and FixExt make the join independent of stored separators:
							// C:\Music with Hora and mp3, or C:\Music\ with Hora and .mp3, both
							// give C:\Music\Hora.mp3.
							sFullPath = FixPath(sFilePath) + sFileName + FixExt(sType);
						}

						bLengthChanged = false;
						iCurrLength = Conversions.ToInteger(s.GetField(FieldKeyValue.FileLength));
						bValid = false;

						bool songBusy = false;
						// Checks the three player slots 0 to 2. A slot that is playing or paused
						// with this file as its full or opened path, compared case-insensitively,
						// marks the song busy.
						for (int i = 0; i <= 2; i += 1)
						{
							if (Publics.SongPlaying[i] != null)
							{
								if (Publics.SongPlaying[i].State == SongPlayState.Playing || Publics.SongPlaying[i].State == SongPlayState.Paused)
								{
									// a busy song can't be inspected - don't report it missing.
									if (string.Equals(Publics.SongPlaying[i].FullPath, sFullPath, StringComparison.OrdinalIgnoreCase)
										|| string.Equals(Publics.SongPlaying[i].OpenedPath, sFullPath, StringComparison.OrdinalIgnoreCase))
									{
										songBusy = true;
										break;
									}
								}
							}
						}

						// A busy song is reported and skipped before any checks, so its missing
						// flag, length and date stay as they were.
						if (songBusy)
						{
							TenTec.Windows.iGridLib.iGRow uRow0 = fWorking.iGridEvents.Rows.Add();
							uRow0.Cells[0].ImageIndex = 1;
							uRow0.Cells[1].Value = fName;
							uRow0.Cells[2].Value = "Skipped - file is busy in player";
							uRow0.Cells[3].Value = sFullPath;
							continue;
						}

						// NEXT STEP: TEST IF FILE EXISTS
						if (!System.IO.File.Exists(sFullPath))
						{
							bValid = false;            // default to not found
						}
						else
						{
							bValid = true;
						}

						// in this case we are NOT satisfied that the file exists
						// MATCH RESEARCH LOGIC
						// LOCAL FOLDER RESEARCH
						string matchPath = null;
						// The folder search runs only when the file is gone but its drive or share
						// root is reachable. With the root offline the search is skipped, and the
						// song falls through to the not-found handling below.
						if (bExScan && !bValid && LocationReachable(sFullPath))
						{
							try
							{
								string tExt = FixExt(sType);

								var dInfo = new System.IO.DirectoryInfo(System.IO.Path.GetDirectoryName(sFullPath));
								// only if the file is not found, do a few more searches..
								if (dInfo.Exists)
								{
									// The pattern matches every file sharing the base name, with
									// any extension. Temporary work files are skipped, and the
									// first file that is an audio file or has the stored extension
									// wins, so a missing Hora.mp3 can be relinked to Hora.flac in
									// the same folder.
									var sourceFolderFiles = dInfo.GetFiles(sFileName + ".*");
									// prefer an actual audio file, or one with the exact extension.
									foreach (var sourceFile in sourceFolderFiles)
									{
										if (AudioFiles.IsWorkTempName(sourceFile.FullName)) continue;
										if (AudioFiles.IsAudioFile(sourceFile.FullName)
											|| string.Equals(sourceFile.Extension, tExt, StringComparison.OrdinalIgnoreCase))
										{
											matchPath = sourceFile.FullName;
											break;
										}
									}
								}
							}
							catch (Exception exLocal) when (exLocal is UnauthorizedAccessException
								|| exLocal is System.IO.IOException
								|| exLocal is System.Security.SecurityException
								|| exLocal is ArgumentException)
							{
								// source folder unreadable (AccessDenied etc): not a
								// database event - log it and move on to the other
								// relink methods.
								AppState.Log("Validate: can't list the folder of " + sFullPath + ": " + exLocal.Message);
							}
						}

						// match the path..
						if (matchPath is null && bPathScan && !bValid && LocationReachable(sFullPath))
						{
							// Music paths are tried in order and the first one returning a path
							// wins; later paths are still iterated but skip the search once
							// matchPath is set.
							foreach (MusicPath mrow in MusicPath.GetAll())
							{
								if (matchPath is null)
								{
									string search = sFileName + "." + sType;
									// The search name joins base name and type with a dot unless
									// one of them already supplies it: Hora with mp3 gives
									// Hora.mp3, and Hora with .mp3 also gives Hora.mp3.
									if (sFileName.EndsWith(".") | sType.StartsWith("."))
									{
										search = sFileName + sType;
									}

									matchPath = mrow.FindFileInPath(search, bPathRecursive, bExScan);
								}
							}
						}

						// A found file that is already recorded for any song, compared
						// case-insensitively, is reported and dropped rather than linked, so two
						// titles never share one audio file.
						if (matchPath is not null && claimedPaths.Contains(matchPath))
						{
							// never hand this song another song's audio file.
							TenTec.Windows.iGridLib.iGRow clRow = fWorking.iGridEvents.Rows.Add();
							clRow.Cells[0].ImageIndex = 1;
							clRow.Cells[1].Value = fName;
							clRow.Cells[2].Value = "Same-named file belongs to another track - not linked";
							clRow.Cells[3].Value = matchPath;
							matchPath = null;
						}

						if (matchPath is not null)
						{
							bValid = true;
							sFullPath = matchPath;
							// After the new SourceFile is stored, path, name and type are read
							// back from the song, which keeps the locals in step with the song's
							// own fields.
							s.SetField(FieldKeyValue.SourceFile, sFullPath);
							// Claiming the newly linked file at once stops a later missing song in
							// the same pass from taking it.
							claimedPaths.Add(sFullPath);
							sFilePath = Conversions.ToString(s.GetField(FieldKeyValue.Path));
							sFileName = Conversions.ToString(s.GetField(FieldKeyValue.Artist));
							sType = Conversions.ToString(s.GetField(FieldKeyValue.FileType));

							{
								TenTec.Windows.iGridLib.iGRow uRow1 = fWorking.iGridEvents.Rows.Add();
								uRow1.Cells[0].ImageIndex = 0;
								uRow1.Cells[1].Value = fName;
								uRow1.Cells[2].Value = "Linked file changed.";
								uRow1.Cells[3].Value = sFullPath;
							}
						}


						// AND NOW A QUERY TO MODIFY THE FILE
						try
						{
							// The existence test is repeated on the final path, whether original
							// or relinked, and any exception from an unusable path counts as not
							// found. The DateTime.Now placeholder for a missing file is never
							// stored, since the date stamp below needs bValid.
							var f = new System.IO.FileInfo(sFullPath);
							if (!f.Exists)
							{
								bValid = false;
								fModify = DateTime.Now;
							}
							else
							{
								bValid = true;
								fModify = f.LastWriteTime;
							}
						}
						catch (Exception)
						{
							bValid = false;
							fModify = DateTime.Now;
						}


						if (!bValid)
						{
							TenTec.Windows.iGridLib.iGRow uRow2 = fWorking.iGridEvents.Rows.Add();
							uRow2.Cells[0].ImageIndex = 2;
							uRow2.Cells[1].Value = fName;
							uRow2.Cells[2].Value = "File not found";
							uRow2.Cells[3].Value = sFullPath;
						}

						{
							// TEST WRITE TIME

							bLocMod = false; // nothing special to do if the file has not been changed

							// bLocMod becomes True only when audio-mod checking is on, the file
							// exists and its last-write time equals the stored one to the tick; a
							// DBNull stored date leaves it False. An unchanged file then skips the
							// length read below.
							if (bAudioMod & bValid && !s.GetField(FieldKeyValue.SourceFileModifiedDate).GetType().Name.Equals("DBNull"))
							{
								DateTime comDate = Conversions.ToDate(s.GetField(FieldKeyValue.SourceFileModifiedDate));
								if (DateTime.Equals(fModify, comDate))
								{
									bLocMod = true;
								}
							}
						}

						bool bNoLength = false;
						// The length is read only for existing files that were not shown to be
						// unchanged. A length of zero or less is reported and leaves the stored
						// length and date as they were; a different positive length is reported
						// and saved below.
						if (bAudioTest && !bLocMod)
						{
							// this only gets synchronized if the files have changed.

							if (bValid)
							{

								iLength = SongPlayObject.GetFileLength(FileHelpers.GetSafePath(sFullPath));

								if (iLength <= 0)
								{
									bNoLength = true;
									TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
									uRow.Cells[0].ImageIndex = 1;
									uRow.Cells[1].Value = fName;
									uRow.Cells[2].Value = "Length could not be read - not changed";
									uRow.Cells[3].Value = sFullPath;
								}
								else if (iLength != iCurrLength)
								{
									// report the change.
									TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
									uRow.Cells[0].ImageIndex = 1;
									uRow.Cells[1].Value = fName;
									uRow.Cells[2].Value = "File length changed";
									uRow.Cells[3].Value = sFullPath;
									bLengthChanged = true;
								}
							}
						}

						// The missing flag is written only when it changes: a file not found that
						// was flagged present becomes "1", and a found file that was flagged
						// missing becomes "0". Rows already in the right state are not rewritten.
						if (!bValid & bNotFixed)
						{
							s.SetField(FieldKeyValue.MissingFile, "1");
						}

						if (bValid & !bNotFixed)
						{
							s.SetField(FieldKeyValue.MissingFile, "0");
						}

						// The modified date is stamped only for existing files checked in this
						// pass whose length read did not fail, so the next run with audio-mod
						// checking on can skip them.
						if (!bLocMod & bValid & bAudioTest && !bNoLength)
						{
							// never stamp the modified date after a failed length read.
							s.SetField(FieldKeyValue.SourceFileModifiedDate, fModify);
						}

						if (bLengthChanged)
						{
							s.SetField(FieldKeyValue.FileLength, iLength.ToString());
						}
						// The cancel flag is polled at the end of each processed row, inside the
						// try, so a cancel takes effect after the current row.
						if (fWorking.bCancel)
						{
							break;
						}
					}
					catch (Exception ex)
					{
						// Any other row failure is listed in the results grid with its message and
						// the scan continues; there is no error limit here.
						TenTec.Windows.iGridLib.iGRow uRow3 = fWorking.iGridEvents.Rows.Add();
						uRow3.Cells[0].ImageIndex = 2;
						uRow3.Cells[1].Value = fName;
						uRow3.Cells[2].Value = "Error: " + ex.Message;
						uRow3.Cells[3].Value = sFullPath;
					}
					finally
					{
						// encorage the display process
						System.Windows.Forms.Application.DoEvents();
					}
				}

				fWorking.lblName.Text = "";
				System.Windows.Forms.Application.DoEvents();

				// Rebuild the whole list, or refresh just the validated songs.
				if (onlySet is null)
				{
					// A full scan restarts the main view without a rebuild; a partial scan
					// refreshes each song in the given set instead.
					Publics.fMain.DoRestartWorld(ReBuild: false);
				}
				else
				{
					foreach (var refreshSong in onlySet)
						Publics.fMain.RefreshValidatedSong(refreshSong);
				}

				{
					// Clearing bWorking lets Validate_Closing close the window normally; the
					// window stays open with its results until the user closes it.
					fWorking.bWorking = false;
					if (fWorking.bCancel)
					{
						if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
						{
							fWorking.lblTitle.Text = modCommon.fTranslate.lblCancelled.Text;
							fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
						}
						else
						{
							fWorking.lblTitle.Text = "Cancelled";
							fWorking.btnClose.Text = "Close";
						}
					}
					else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fWorking.lblTitle.Text = modCommon.fTranslate.lblDone.Text;
						fWorking.lblName.Text = "";
						fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
					}
					else
					{
						fWorking.lblTitle.Text = "Done";
						fWorking.lblName.Text = "";
						fWorking.btnClose.Text = "Close";
					}
				}
			}

			}
			finally { _bulkTaskBusy = false; }
		}

		/// <summary>
		/// First-letter trackers for the validation progress label, kept between calls.
		/// </summary>
		private static string _sCurrentChar_ValidateDatabase = "";
		private static string _sFirstChar_ValidateDatabase = "";

		/// <summary>
		/// First-letter trackers for the volume reset label, kept between calls.
		/// </summary>
		private static string _sCurrentChar_BulkResetVolume = "";
		private static string _sFirstChar_BulkResetVolume = "";


		/// <summary>
		/// Resets every song's SongThru adjustment to 0 and lists each change. The stored value is
		/// an offset from 100 percent, so an adjustment of -20 is reported as "80% to 100%"; songs
		/// already at 0 are left alone.
		/// </summary>
		public static void BulkResetVolume()
		{
			// Same busy rule as ValidateDatabase: the call returns silently while any library job
			// runs; otherwise it takes the flag and resets the error count.
			if (BulkTaskBusy) return; _bulkTaskBusy = true; _bulkErrors = 0;
			try
			{
			int n = 0;
			string fName;
			// The percentage base is the grid's row count at the start, matching the snapshot
			// taken below.
			int N = Publics.fMain.iGridLibrary.Rows.Count;
			var fWorking = new frmNotify2();
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fWorking.RightToLeft = RightToLeft.Yes;
				fWorking.panelInfo.RightToLeft = RightToLeft.Yes;
				fWorking.progress.RightToLeftLayout = true;
				fWorking.lblTitle.Text = "Clearing Volume Adjustments";
				fWorking.btnClose.Text = modCommon.fTranslate.lblCancel.Text;
			}
			else
			{
				fWorking.lblTitle.Text = "Clearing Volume Adjustments";
			}

			fWorking.Closing += Validate_Closing;
			Publics.fMain.AddOwnedForm(fWorking);
			fWorking.lblName.Text = "";
			fWorking.progress.Value = 0;
			fWorking.TopMost = false;
			fWorking.Show();
			fWorking.Left = (int)Math.Round(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2.0 - fWorking.Width / 2.0);
			fWorking.iGridEvents.Cols[3].Text = "Changes";
			string sArtist = "";
			string sTitle = "";
			int wPercent = 99;
			{
				foreach (TenTec.Windows.iGridLib.iGRow r in LibraryRowsSnapshot())
				{
					n = n + 1;
					decimal pct = Convert.ToDecimal(Math.Round((double)n / N * 100, 0));
					if (pct != wPercent)
					{
						wPercent = (int)Math.Round(pct);
						fWorking.progress.Value = wPercent;
					}

					sArtist = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.Name)].Value);
					sTitle = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)].Value);
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fName = sTitle;
					}
					else
					{
						fName = sArtist;
					}

					_sFirstChar_BulkResetVolume = (fName + " ").Substring(0, 1);
					if (Operators.CompareString(_sFirstChar_BulkResetVolume, _sCurrentChar_BulkResetVolume, false) != 0)
					{
						_sCurrentChar_BulkResetVolume = _sFirstChar_BulkResetVolume;
						fWorking.lblName.Text = _sCurrentChar_BulkResetVolume + "...";
					}

					try
					{
						var songrow = (Song)r.Cells["SongObj"].Value;
						{
							int iAdjVal = Conversions.ToInteger(songrow.GetField(FieldKeyValue.SongThru));
							if (iAdjVal != 0)
							{
								songrow.SetField(FieldKeyValue.SongThru, "0");
								TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
								uRow.Cells[0].ImageIndex = 1;
								uRow.Cells[1].Value = fName;
								uRow.Cells[2].Value = "Volume Changed";
								uRow.Cells[3].Value = (100 + iAdjVal).ToString() + "% to 100%";
							}
						}

						if (fWorking.bCancel)
						{
							break;
						}
					}
					catch (Exception Ex)
					{
						// Row failures go through BulkRowError, which ends the pass once the error
						// limit is reached.
						if (BulkRowError(fWorking, Ex)) break;
					}
					finally
					{
						// encorage the display process
						System.Windows.Forms.Application.DoEvents();
					}
				}
			}
			fWorking.lblName.Text = "";
			System.Windows.Forms.Application.DoEvents();
			// The main view is restarted even after a cancel, so the songs already reset show up.
			Publics.fMain.DoRestartWorld(ReBuild: false);
			{
				fWorking.bWorking = false;
				if (fWorking.bCancel)
				{
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fWorking.lblTitle.Text = modCommon.fTranslate.lblCancelled.Text;
						fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
					}
					else
					{
						fWorking.lblTitle.Text = "Cancelled";
						fWorking.btnClose.Text = "Close";
					}
				}
				else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
				{
					fWorking.lblTitle.Text = modCommon.fTranslate.lblDone.Text;
					fWorking.lblName.Text = "";
					fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
				}
				else
				{
					fWorking.lblTitle.Text = "Done";
					fWorking.lblName.Text = "";
					fWorking.btnClose.Text = "Close";
				}
			}
			}
			finally { _bulkTaskBusy = false; }
		}

		/// <summary>
		/// First-letter trackers for the speed-and-pitch inherit label, kept between calls.
		/// </summary>
		private static string _sCurrentChar_BulkInheritParams = "";
		private static string _sFirstChar_BulkInheritParams = "";

		/// <summary>
		/// Copies each song's own speed and pitch adjustments into its settings for every group, or
		/// only for the group whose ID equals TargetGroupID; -1 means all groups. Every song is
		/// written, but only songs with a non-zero speed or pitch are listed.
		/// </summary>
		public static void BulkInheritParams(int TargetGroupID = -1)
		{
			if (BulkTaskBusy) return; _bulkTaskBusy = true; _bulkErrors = 0;
			try
			{
			int n = 0;
			string fName;

			int N = Publics.fMain.iGridLibrary.Rows.Count;
			var fWorking = new frmNotify2();
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fWorking.RightToLeft = RightToLeft.Yes;
				fWorking.panelInfo.RightToLeft = RightToLeft.Yes;
				fWorking.progress.RightToLeftLayout = true;
				fWorking.lblTitle.Text = "Inherit Speed and Pitch Settings";
				fWorking.btnClose.Text = modCommon.fTranslate.lblCancel.Text;
			}
			else
			{
				fWorking.lblTitle.Text = "Inherit Speed and Pitch Settings";
			}

			fWorking.Closing += Validate_Closing;
			Publics.fMain.AddOwnedForm(fWorking);
			fWorking.lblName.Text = "";
			fWorking.progress.Value = 0;
			fWorking.TopMost = false;
			fWorking.Show();
			fWorking.Left = (int)Math.Round(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2.0 - fWorking.Width / 2.0);
			fWorking.iGridEvents.Cols[3].Text = "Values";
			string sArtist = "";
			string sTitle = "";
			int wPercent = 99;
			int iSpeed;
			int iPitch;
			string sPitch;
			// The group list is loaded once before the loop; each group's ID is read again for
			// every song.
			var GroupList = Group.GetAll();
			int eachID = 0;
			{
				foreach (TenTec.Windows.iGridLib.iGRow r in LibraryRowsSnapshot())
				{
					n = n + 1;
					decimal pct = Convert.ToDecimal(Math.Round((double)n / N * 100, 0));
					if (pct != wPercent)
					{
						wPercent = (int)Math.Round(pct);
						fWorking.progress.Value = wPercent;
					}

					sArtist = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.Name)].Value);
					sTitle = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)].Value);
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fName = sTitle;
					}
					else
					{
						fName = sArtist;
					}

					_sFirstChar_BulkInheritParams = (fName + " ").Substring(0, 1);
					if (Operators.CompareString(_sFirstChar_BulkInheritParams, _sCurrentChar_BulkInheritParams, false) != 0)
					{
						_sCurrentChar_BulkInheritParams = _sFirstChar_BulkInheritParams;
						fWorking.lblName.Text = _sCurrentChar_BulkInheritParams + "...";
					}

					try
					{
						var songrow = (Song)r.Cells["SongObj"].Value;
						{
							iSpeed = Conversions.ToInteger(songrow.GetField(FieldKeyValue.SpeedAdjustment));
							iPitch = Conversions.ToInteger(songrow.GetField(FieldKeyValue.PitchAdjustment));
							foreach (Group group in GroupList)
							{
								eachID = Conversions.ToInteger(group.GetColumn("ID"));
								if (TargetGroupID == -1 | eachID == TargetGroupID)
								{
									songrow.UpdateSongGroup("SpeedAdjustment", iSpeed, "#" + Conversions.ToString((int)FieldKeyValue.SpeedAdjustment), OleDbType.Integer, eachID);
									songrow.UpdateSongGroup("PitchAdjustment", iPitch, "#" + Conversions.ToString((int)FieldKeyValue.PitchAdjustment), OleDbType.Integer, eachID);
								}
							}

							// Pitch is stored in tenths and shown with a sign: 15 becomes "+1.5",
							// -5 becomes "-0.5" and 0 stays "0". Speed is shown as an offset from
							// 100, so 10 reads as 110.
							sPitch = (iPitch / (double)10).ToString();
							if (iPitch > 0)
							{
								sPitch = "+" + sPitch;
							}

							if (iSpeed != 0 | Operators.CompareString(sPitch, "0", false) != 0)
							{
								TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
								uRow.Cells[0].ImageIndex = 1;
								uRow.Cells[1].Value = fName;
								uRow.Cells[2].Value = "Set Parameters";
								uRow.Cells[3].Value = "Speed:" + (100 + iSpeed) + " Pitch:" + sPitch;
							}
						}

						if (fWorking.bCancel)
						{
							break;
						}
					}
					catch (Exception Ex)
					{
						if (BulkRowError(fWorking, Ex)) break;
					}
					finally
					{
						// encorage the display process
						System.Windows.Forms.Application.DoEvents();
					}
				}
			}
			fWorking.lblName.Text = "";
			System.Windows.Forms.Application.DoEvents();
			Publics.fMain.DoRestartWorld(ReBuild: false);
			{
				fWorking.bWorking = false;
				if (fWorking.bCancel)
				{
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fWorking.lblTitle.Text = modCommon.fTranslate.lblCancelled.Text;
						fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
					}
					else
					{
						fWorking.lblTitle.Text = "Cancelled";
						fWorking.btnClose.Text = "Close";
					}
				}
				else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
				{
					fWorking.lblTitle.Text = modCommon.fTranslate.lblDone.Text;
					fWorking.lblName.Text = "";
					fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
				}
				else
				{
					fWorking.lblTitle.Text = "Done";
					fWorking.lblName.Text = "";
					fWorking.btnClose.Text = "Close";
				}
			}
			}
			finally { _bulkTaskBusy = false; }
		}

		/// <summary>
		/// Appends a backslash unless the path already ends with one; a null path throws.
		/// </summary>
		private static string FixPath(string sPath)
		{
			if (sPath.EndsWith("\\"))
				return sPath;
			return sPath + "\\";
		}

		/// <summary>
		/// Prefixes a dot unless one is present: "mp3" and ".mp3" both give ".mp3".
		/// </summary>
		private static string FixExt(string sExt)
		{
			if (sExt.StartsWith("."))
				return sExt;
			return "." + sExt;
		}


		/// <summary>One whole-library batch scan at a time - a second scan must not overlap the first.</summary>
		private static bool _bulkTaskBusy = false;
		/// <summary>A file drop/open add is iterating the library/grid.</summary>
		internal static bool FileDropBusy = false;
		/// <summary>A one-shot tool (CD search/catalog, export, delete) is touching the library/grid.</summary>
		internal static bool ToolBusy = false;

		/// <summary>
		/// ANY whole-library worker running: batch validate/reset/inherit jobs,
		/// file-drop adds, and one-shot tool jobs - a second library worker must
		/// wait until the first returns.
		/// </summary>
		public static bool BulkTaskBusy
			=> _bulkTaskBusy || FileDropBusy || ToolBusy;

		/// <summary>
		/// Copies the library grid's rows into a list, so the bulk jobs loop over
		/// a stable snapshot.
		/// </summary>
		private static System.Collections.Generic.List<TenTec.Windows.iGridLib.iGRow> LibraryRowsSnapshot()
		{
			// The bulk loops call Application.DoEvents on every row, which lets other handlers run
			// and possibly change the grid; looping over this copy keeps the enumeration valid
			// while the live row collection changes.
			var rows = new System.Collections.Generic.List<TenTec.Windows.iGridLib.iGRow>();
			foreach (TenTec.Windows.iGridLib.iGRow row in Publics.fMain.iGridLibrary.Rows)
				rows.Add(row);
			return rows;
		}
		/// <summary>
		/// Per-row bulk-job failure handling: log the first error, mark the row in
		/// the results grid, and stop after too many errors. Returns True when
		/// the caller should stop the pass.
		/// </summary>
		private static bool BulkRowError(frmNotify2 fWorking, Exception ex)
		{
			// The counter is shared by the running job and reset to 0 when a job starts. Only the
			// first error goes to the log, while every error gets a results row with an empty name
			// cell.
			_bulkErrors = _bulkErrors + 1;
			if (_bulkErrors == 1) AppState.Log(ex);
			try
			{
				TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
				uRow.Cells[0].ImageIndex = 2;
				uRow.Cells[1].Value = "";
				uRow.Cells[2].Value = "Error: " + ex.Message;
			}
			catch { }
			// At the 25th error the user is told and True is returned; the caller breaks out of
			// its loop, and its finally block still clears the busy flag.
			if (_bulkErrors >= BulkErrorLimit)
			{
				frmFancyMsgBox.ShowMsg("Stopped after " + _bulkErrors + " errors." + Constants.vbCrLf + ex.Message, Constants.vbOKOnly, "AMPS: Database Update Error", Publics.fMain);
				return true;
			}
			return false;
		}
		/// <summary>
		/// Error count for the bulk job in progress; each job resets it on start.
		/// </summary>
		private static int _bulkErrors = 0;
		private static void Validate_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// The window's X (or Alt+F4) mid-scan is the obvious "stop" gesture -
			// route it into the same cancel as the Cancel button. Once the job is
			// finished bWorking is False, so the dialog closes normally.
			var wf = sender as frmNotify2;
			// The close is refused only while the window reports it is working and a bulk job
			// holds the busy flag. Otherwise the window is disposed here, and a dispose failure is
			// shown rather than thrown.
			if (wf is not null && wf.bWorking && _bulkTaskBusy)
			{
				wf.bCancel = true;
				e.Cancel = true;
				return;
			}
			try
			{
				((frmNotify2)sender).Dispose();
			}
			catch (Exception Ex)
			{
				frmFancyMsgBox.ShowMsg(Ex.Message, Constants.vbOKOnly, "Error after validate", Publics.fMain);
			}
		}

		public static void PrepareID3Tags()
		{
			// Defaults chain through older setting keys. The capture-tag default is on when
			// ID3_CaptureTag or ID3_Advanced is on; that result is the default for ID3_Capture,
			// which in turn is the default for ID3_ImportTagData. A recognised value on a newer
			// key wins over the older ones.
			string defaultCaptureTag = (SettingOn("ID3_CaptureTag", "1") || SettingOn("ID3_Advanced", "0")) ? "1" : "0";
			string defaultCaptureValue = SettingOn("ID3_Capture", defaultCaptureTag) ? "1" : "0";
			AppState.bID3Capture = SettingOn("ID3_ImportTagData", defaultCaptureValue);
			// The raw ID3_Advanced text is passed as the default; if it isn't a recognised flag,
			// SettingOn's fallback compares it with "1" and yields False.
			AppState.bID3Advanced = SettingOn("ID3_SpecialRouting", Setting.Get("ID3_Advanced", "0"));
			AppState.bCatalogUpdatesDatabase = SettingOn("Catalog_UpdateDatabase", "1");
			AppState.bCatalogUpdatesFile = SettingOn("Catalog_UpdateFile", "1");

			// Metadata level: -1 = undecided; 0 = stand-alone (offline catalog only).
			ApplyMetadataLevel(ReadMetadataLevel());

			// Only exactly "Genre" or "Comment", case-sensitive and after trimming, are kept.
			// Anything else, such as "genre" or an empty value, becomes "Ignore" and turns type
			// reading off.
			string tagSource = ((Setting.Get("ID3_TypeSource", "Comment") ?? "Comment").Trim());
			if (tagSource != "Genre" && tagSource != "Comment")
				tagSource = "Ignore";
			AppState.bID3GetType = tagSource != "Ignore";
			AppState.sID3GetTypeValue = tagSource;
		}

		/// <summary>
		/// The dictionary base URL the library stores its music under. Configurable;
		/// read the value at use time, the preference dialog can change it.
		/// </summary>
		public const string DictionaryBaseUrlDefault = "https://dancedictionary.example/Dictionary/Data";
		public static string DictionaryBaseUrl()
		{
			// Surrounding spaces and any trailing slashes are removed first, so the returned base
			// never ends in '/'.
			string s = (modReg.ReadSetting("General", "InternetDictionaryPath", DictionaryBaseUrlDefault) ?? "").Trim().TrimEnd('/');
			// An empty value, the retired host or any http:// base is swapped for
			// the default, and the swap is written back so a stale registry value
			// self-heals.
			if (s.Length == 0
				|| s.IndexOf("legacydictionary.example", StringComparison.OrdinalIgnoreCase) >= 0
				|| s.StartsWith("http://", StringComparison.OrdinalIgnoreCase))
			{
				s = DictionaryBaseUrlDefault;
				// A failed write-back is only logged; the default is still returned for this call.
				try { modReg.WriteSetting("General", "InternetDictionaryPath", s); } catch (Exception ex) { AppState.Log(ex); }
			}
			return s;
		}

		/// <summary>
		/// Reads the stored metadata level; -1 = not chosen yet (first use asks).
		/// </summary>
		public static int ReadMetadataLevel()
		{
			string raw = (modReg.ReadSetting("Options", "MetadataLevel", "") ?? "").Trim();
			int v;
			// Only whole numbers 0 to 2 are accepted: "1" gives 1, while "3", "-2", "abc" or an
			// empty value give -1.
			return (int.TryParse(raw, out v) && v >= 0 && v <= 2) ? v : -1;
		}

		/// <summary>
		/// Persists the metadata level and applies it immediately.
		/// </summary>
		public static void SaveMetadataLevel(int level)
		{
			// The level is written as given, without a range check, so a value outside 0 to 2 is
			// read back as -1 by ReadMetadataLevel.
			modReg.WriteSetting("Options", "MetadataLevel", level.ToString());
			ApplyMetadataLevel(level);
		}

		private static void ApplyMetadataLevel(int level)
		{
			// Only level 0 switches the catalog service to offline-only; 1, 2 and the undecided -1
			// all clear that switch.
			AppState.MetadataLevel = level;
			JsonlCatalogService.OfflineOnly = (level == 0);
		}

		/// <summary>
		/// Shows the first-use metadata level choice (modal) when the level was
		/// never decided. Returns True when a level is known afterwards.
		/// </summary>
		public static bool EnsureMetadataLevel(System.Windows.Forms.Form owner)
		{
			if (AppState.MetadataLevel >= 0) return true;
			using (var frmMlDlg = new frmMetadataLevel(true))
			{
				if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					frmMlDlg.RightToLeft = RightToLeft.Yes;
				// The level is checked again after the dialog, so OK without a level being set
				// still returns False, as does any other dialog result.
				return frmMlDlg.ShowDialog(owner) == System.Windows.Forms.DialogResult.OK
					&& AppState.MetadataLevel >= 0;
			}
		}

		/// <summary>
		/// True when this database holds dance data (both choreographer keys are
		/// on file) - the only case where the Dancebook menu items are offered.
		/// </summary>
		public static bool IsDanceDatabase()
		{
			try
			{
				// Both choreographer keys, for the false and the true argument, must be non-empty;
				// an exception while reading them counts as no dance data.
				return Publics.fMain != null
					&& !string.IsNullOrEmpty(Publics.fMain.ChoreographerKey(false))
					&& !string.IsNullOrEmpty(Publics.fMain.ChoreographerKey(true));
			}
			catch (Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// Gate for the Dancebook lookup triggers: after asking the metadata level
		/// first (one-time prompt), True when the level is 1 or 2. Level 0
		/// (stand-alone) shows a notice and returns False.
		/// </summary>
		public static bool DancebookAllowed(System.Windows.Forms.IWin32Window owner)
		{
			if (AppState.MetadataLevel < 0)
			{
				using (var frmMlDlg = new frmMetadataLevel(true))
				{
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
						frmMlDlg.RightToLeft = RightToLeft.Yes;
					// Unlike EnsureMetadataLevel, this ignores the dialog's result; only whether a
					// level is now set matters.
					frmMlDlg.ShowDialog(owner);
				}
				if (AppState.MetadataLevel < 0) return false;
			}
			// Level 0 shows a localized notice owned by the given window and refuses; any level
			// above 0 allows the lookup.
			if (AppState.MetadataLevel == 0)
			{
				bool heb = Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0;
				frmFancyMsgBox.ShowMsg(heb
					? "חיפוש ב-Dancebook.com אינו זמין ברמת המטא-נתונים \"עצמאי\" (העדפות › מטא-נתונים)."
					: "Dancebook.com search isn't available at the Stand-alone metadata level (Preferences › Metadata).",
					Constants.vbOKOnly, heb ? "רמת מטא-נתונים" : "Metadata Level", owner);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Reads a setting as a flag: "1"/"True" is on, "0"/"False" is off, anything
		/// else falls back to the default.
		/// </summary>
		private static bool SettingOn(string key, string defaultValue)
		{
			// A stored "true" is on, " 0 " trims to "0" and is off, and "yes" falls back to
			// whether defaultValue is "1". An empty or null stored value is replaced by
			// defaultValue before the test.
			string raw = (Setting.Get(key, defaultValue) ?? "").Trim();
			if (string.IsNullOrEmpty(raw))
				raw = defaultValue;
			if (raw == "1" || raw.Equals("True", StringComparison.OrdinalIgnoreCase))
				return true;
			if (raw == "0" || raw.Equals("False", StringComparison.OrdinalIgnoreCase))
				return false;
			return defaultValue == "1";
		}

		public static void FixGridFont(TenTec.Windows.iGridLib.iGrid myGrid)
		{
			// Layout is suspended while the preferred row height is computed and copied to every
			// existing row, then resumed even if that fails; the scrollbar opacity is reapplied
			// afterwards.
			myGrid.SuspendLayout();
			try
			{
				// Hack to get variable size rows
				myGrid.DefaultRow.Height = myGrid.GetPreferredRowHeight(true, true); // Hack to make this work.
				foreach (TenTec.Windows.iGridLib.iGRow r in myGrid.Rows)
				{
					r.Height = myGrid.DefaultRow.Height;
				}
			}
			finally
			{
				myGrid.ResumeLayout();
			}

			FixGridAlpha(myGrid);
		}

		public static void DoShowMoreInfo()
		{
			// Uses the text already shown in the main window's file and calendar boxes. Nothing
			// opens when the file text is empty, and each call opens a new modeless window titled
			// with the calendar text.
			string fPath = Publics.fMain.txtFileInfo.Text;
			string cEvent = Publics.fMain.txtCalendarInfo.Text;

			if (string.IsNullOrEmpty(fPath))
				return;
			var fInfo = new frmMoreInfo();
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fInfo.RightToLeft = RightToLeft.Yes;
			}

			fInfo.Text = cEvent;
			fInfo.lblFileName.Text = fPath;
			fInfo.Show();
		}

		public static void DoShowVersions()
		{
			// Reuses one shared versions window and recreates it when absent or disposed. The
			// window is reloaded for the last displayed song and kept topmost, and a window that
			// is already visible is brought to the front instead of shown again.
			var sourceSong = Publics.fMain.LastDisplaySong;
			if (sourceSong is null)
			{
				return;
			}

			if (Publics.fVersionInfo is null || Publics.fVersionInfo.IsDisposed)
			{
				Publics.fVersionInfo = new frmVersionInfo();
			}

			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				Publics.fVersionInfo.RightToLeft = RightToLeft.Yes;
			}

			Publics.fVersionInfo.LoadVersions(sourceSong);
			Publics.fVersionInfo.TopMost = true;

			if (!Publics.fVersionInfo.Visible)
			{
				Publics.fVersionInfo.Show();
			}
			else
			{
				Publics.fVersionInfo.BringToFront();
			}
		}

		public static int GetScrollAlpha()
		{
			// Val reads the leading number of the stored text, so "40" and "40%" both give 40 and
			// non-numeric text gives 0. Values outside 0 to 100 are reset to 0 rather than
			// clamped, so 150 becomes 0.
			int alpha = (int)Math.Round(Conversion.Val(modReg.ReadSetting("Options", "ScrollAlpha", "0")));
			if (alpha > 100)
			{
				alpha = 0;
			}

			if (alpha < 0)
			{
				alpha = 0;
			}

			return alpha;
		}

		public static void FixGridAlpha(TenTec.Windows.iGridLib.iGrid myGrid)
		{
			// The stored value is a transparency percentage: 40 gives an opacity of (100 - 40) /
			// 100 = 0.6, and 0 gives fully opaque scrollbars.
			myGrid.ScrollBarSettings.Opacity = (100.0 - GetScrollAlpha()) / 100.0;
		}


		public static void DoUnCheckAll(TenTec.Windows.iGridLib.iGrid fGrid)
		{
			{
				// Only visible rows are changed, so hidden rows keep their checks; layout is
				// suspended around the loop.
				fGrid.SuspendLayout();
				foreach (TenTec.Windows.iGridLib.iGRow r in fGrid.Rows)
				{
					// limit the uncheck to the visible rows in the grid.
					if (r.Visible)
						r.Cells["Check"].Value = 0;
				}

				fGrid.ResumeLayout();
			}
		}

		public static void DoCheckAll(TenTec.Windows.iGridLib.iGrid fGrid)
		{
			{
				// Same visible-rows-only rule as the uncheck, setting each Check cell to 1.
				fGrid.SuspendLayout();
				foreach (TenTec.Windows.iGridLib.iGRow r in fGrid.Rows)
				{
					if (r.Visible)
						r.Cells["Check"].Value = 1;
				}

				fGrid.ResumeLayout();
			}
		}

		/// <summary>
		/// Toggles the Check column of EVERY VISIBLE row: checked becomes
		/// unchecked and unchecked becomes checked. Hidden rows are untouched,
		/// same scope as Check All/Uncheck All.
		/// </summary>
		public static void DoCheckToggle(TenTec.Windows.iGridLib.iGrid fGrid)
		{
			{
				fGrid.SuspendLayout();
				foreach (TenTec.Windows.iGridLib.iGRow r in fGrid.Rows)
				{
					if (r.Visible)
					{
						// Any non-zero value counts as checked and becomes 0; only exactly 0
						// becomes 1.
						if (Conversions.ToInteger(r.Cells["Check"].Value) == 0)
							r.Cells["Check"].Value = 1;
						else
							r.Cells["Check"].Value = 0;
					}
				}

				fGrid.ResumeLayout();
			}
		}

		public static void SaveOption(string sOption, bool bValue)
		{
			// Booleans are stored as the text "1" or "0" under the Options section.
			if (bValue)
				modReg.WriteSetting("Options", sOption, "1");
			else
				modReg.WriteSetting("Options", sOption, "0");
		}

		public static System.Drawing.Font GetDetailsFont()
		{
			System.Drawing.Font fFont;
			System.Drawing.FontStyle fStyle;
			string sfFamily = modReg.ReadSetting("Fonts", "Font4Name", "Segoe UI");
			int iSize;
			// A size that isn't a whole number or isn't positive falls back to 9, so "10.5" and
			// "0" both give 9.
			if (!int.TryParse(modReg.ReadSetting("Fonts", "Font4Size", "9"), out iSize) || iSize <= 0)
				iSize = 9;
			bool sbBold = false;
			// Text that can't convert to a boolean leaves the font regular.
			try { sbBold = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font4Bold", "False")); } catch { }
			fStyle = FontStyle.Regular;
			if (sbBold)
			{
				fStyle = FontStyle.Bold;
			}

			// A font that can't be created with the stored family, size and style is replaced by
			// Segoe UI 9 regular. Each call returns a new Font object.
			try
			{
				fFont = new System.Drawing.Font(sfFamily, iSize, fStyle);
			}
			catch (Exception)
			{
				fFont = new System.Drawing.Font("Segoe UI", 9, FontStyle.Regular);
			}

			return fFont;
		}

		public static System.Drawing.Color DoGetColorFromFile(string sPath)
		{
			System.Drawing.Color fColor;
			// Samples the pixel at (1, 1), one step in from the top-left corner; a missing file
			// returns the default, empty Color. The using block disposes the bitmap, so the image
			// file is not left locked.
			if (System.IO.File.Exists(sPath))
			{
				using (var fBit = (Bitmap)Image.FromFile(sPath))
					fColor = fBit.GetPixel(1, 1);
			}
			else
				return default;
			return fColor;
		}


		public static void ExportVMMCatalog()
		{
			var viewer = new frmVMMCatalog();
			viewer.PrepareGrid();
			// Every grid row, visible or not, is handed to the viewer before bReady is set; the
			// viewer is modal and is disposed when it closes.
			foreach (TenTec.Windows.iGridLib.iGRow r in Publics.fMain.iGridLibrary.Rows)
				viewer.GridAddRow(r);
			viewer.bReady = true;
			viewer.ShowDialog(Publics.fMain);
			viewer.Dispose();
		}
		public static void ExportVMMNames()
		{
			var promptMessage = new frmExportVMMPrompt();
			if (string.Equals(AppState.sDisplayLanguage, "heb", StringComparison.OrdinalIgnoreCase))
				promptMessage.RightToLeft = RightToLeft.Yes;
			// Only a Yes answer writes the metadata. The wait cursor is reset in the catch, before
			// the error message appears, and again in finally for the success path.
			if (promptMessage.ShowDialog(Publics.fMain) == DialogResult.Yes)
			{
				Publics.fMain.Cursor = Cursors.WaitCursor;
				try
				{
					WriteVMMMetaData();
				}
				catch (Exception ex)
				{
					AppState.Log(ex);
					Publics.fMain.Cursor = Cursors.Default;
					frmFancyMsgBox.ShowMsg("The VMM names couldn't be exported:\r\n"+ex.Message, MsgBoxStyle.OkOnly, "Name Export", Publics.fMain);
					return;
				}
				finally
				{
					Publics.fMain.Cursor = Cursors.Default;
				}
				if ((AppState.sDisplayLanguage ?? "") == "heb")
					frmFancyMsgBox.ShowMsg("The VMM editor now has current track data from your database.", MsgBoxStyle.OkOnly, "Name Export Complete", Publics.fMain);
				else
					frmFancyMsgBox.ShowMsg("The VMM editor now has current track data from your database.", MsgBoxStyle.OkOnly, "Name Export Complete", Publics.fMain);
			}
		}

		private static void WriteVMMMetaData()
		{
			// Makes sure the output folder exists, then builds an XML document whose single VMM
			// root holds one Field element per exported field: a Name child followed by one Value
			// child per distinct value. The file at the fixed path is overwritten on each export.
			CheckMakePath(@"C:\AMPS\vmm\xml");
			var xmlDoc = new System.Xml.XmlDocument();
			var root = xmlDoc.CreateElement("VMM");
			xmlDoc.AppendChild(root);
			foreach (Field fld in Field.GetAll(false))
			{
			switch (fld.Key)
			{
				// The dance field yields two Field elements: one named "Type" with the main dance
				// values, and one under a fixed alternate-language label with the
				// alternate-language dance values. For both, the selector returns null for a null
				// song or for a missing, DBNull or empty value.
				case FieldKeyValue.DanceDance:
					{
						var field = xmlDoc.CreateElement("Field");
						var name = xmlDoc.CreateElement("Name");
						name.AppendChild(xmlDoc.CreateTextNode("Type"));
						field.AppendChild(name);

						foreach (string valueText in Publics.fMain.library.ForEachSongList(s =>
						{
							if (s is null)
								return null;
							var fieldValue = s.GetField(FieldKeyValue.DanceDance);
							if (fieldValue != null && !fieldValue.GetType().Name.Equals("DBNull") && fieldValue.ToString().Length > 0)
								return fieldValue.ToString();
							return null;
						}).Keys)
						{
							var value = xmlDoc.CreateElement("Value");
							value.AppendChild(xmlDoc.CreateTextNode(valueText));
							field.AppendChild(value);
						}
						root.AppendChild(field);

						// Type
						var field1 = xmlDoc.CreateElement("Field");
						var name1 = xmlDoc.CreateElement("Name");
						name1.AppendChild(xmlDoc.CreateTextNode("סוג"));
						field1.AppendChild(name1);

						foreach (string valueText in Publics.fMain.library.ForEachSongList(s =>
						{
							if(s is null)
								return null;
							var fieldValue = s.GetField(FieldKeyValue.DanceDanceheb);
							if (fieldValue != null && !fieldValue.GetType().Name.Equals("DBNull") && fieldValue.ToString().Length > 0)
								return fieldValue.ToString();
							return null;
						}).Keys)
						{
							var value = xmlDoc.CreateElement("Value");
							value.AppendChild(xmlDoc.CreateTextNode(valueText));
							field1.AppendChild(value);
						}
						root.AppendChild(field1);
						break;
					}
				case FieldKeyValue.Artist:
				case FieldKeyValue.Path:
				case FieldKeyValue.FileType:
				case FieldKeyValue.SourceFile:
				case FieldKeyValue.FileLength:
				case FieldKeyValue.Items:
				case FieldKeyValue.SongShow:
				case FieldKeyValue.DanceDate:
				case FieldKeyValue.SpeedAdjustment:
				case FieldKeyValue.PitchAdjustment:
				case FieldKeyValue.SongThru:
				case FieldKeyValue.MissingFile:
				case FieldKeyValue.DanceYear:
				case FieldKeyValue.DanceArtist:
				case FieldKeyValue.SongType:
				case FieldKeyValue.DanceLable:
				case FieldKeyValue.SourceFileModifiedDate:
				case FieldKeyValue.Description:
				case FieldKeyValue.LyricsHEB:
				case FieldKeyValue.LyricsHebFile:
				case FieldKeyValue.TimeToPlay:
				case FieldKeyValue.EventDate:
				case FieldKeyValue.ImsRefreshDate:
				case FieldKeyValue.ShowDate:
				case FieldKeyValue.DanceChoreo:
				case FieldKeyValue.DanceArtistheb:
				case FieldKeyValue.DanceChoreoheb:
				case FieldKeyValue.DanceDescriptionheb:
					// do not support these data fields
					break;

				// Every other field is exported under its own name, with the keys of its
				// AutoCompleteValues as the values.
				default:
				{
						var field = xmlDoc.CreateElement("Field");
						var name = xmlDoc.CreateElement("Name");
						name.AppendChild(xmlDoc.CreateTextNode(fld.Name));
						field.AppendChild(name);

						foreach (string valueText in fld.AutoCompleteValues().Keys)
						{
							var value = xmlDoc.CreateElement("Value");
							value.AppendChild(xmlDoc.CreateTextNode(valueText));
							field.AppendChild(value);
						}

						root.AppendChild(field);
						break;
					}
			}
			}
			xmlDoc.Save(@"C:\AMPS\vmm\xml\MetaData.xml");
		}

		public static string SafeFileName(string nom)
		{
			// "-Hora: Part 1?." trims to the same text and loses ":" and "?" to give "-Hora Part
			// 1."; trimming the leading '-' and trailing '.' then gives "Hora Part 1". A null
			// argument throws on Trim, so callers pass a string.
			string sTemp = nom.Trim();
			// Runs of "--" are collapsed only when the first one starts at index 2 or later:
			// "ab--c" becomes "ab-c", while "a--b" keeps its double dash.
			if (sTemp.IndexOf("--") > 1)
			{
				while (sTemp.IndexOf("--") > -1)
					sTemp = sTemp.Replace("--", "-");
			}


			sTemp = sTemp.Replace(@"*", "");
			sTemp = sTemp.Replace("|", "");
			sTemp = sTemp.Replace("/", "");
			sTemp = sTemp.Replace(":", "");
			sTemp = sTemp.Replace(Conversions.ToString('"'), "");
			sTemp = sTemp.Replace("<", "");
			sTemp = sTemp.Replace(">", "");
			sTemp = sTemp.Replace("?", "");
			// The cut to 99 characters happens before the dash and dot trimming, so the result can
			// end up shorter than 99.
			if (sTemp.Length > 99)
			{
				sTemp = sTemp.Substring(0, 99);
			}

			char[] rChar = {'-', '.'};
			sTemp = sTemp.TrimStart(rChar);
			sTemp = sTemp.TrimEnd(rChar);
			return sTemp;
		}

		/// <summary>
		/// Opens one extended field value in its viewer/editor and returns the
		/// edited text (null when the user cancels or the field is read-only).
		/// The caller owns persisting - pass the returned text to
		/// Song.SetField(field, text). This method never writes to the song.
		/// </summary>
		/// <returns>The new extended value, or null if unchanged/cancelled</returns>
		public static string ViewEditExtendedValue(Song s, Field f, bool OnlyRead = false)
		{
			string strReturn = null;
			switch (f.DataSource)
			{
				case DataSource.RichText:
					{
						var frmNote = new frmNotes();
						// Colours and font come from the application's saved settings for notes.
						System.Drawing.Color sc = (System.Drawing.Color)AMPS4.Properties.Settings.Default["myNotesBackColor"];
						System.Drawing.Color fc = (System.Drawing.Color)AMPS4.Properties.Settings.Default["myNotesFontColor"];
						System.Drawing.Font fnt = (System.Drawing.Font)AMPS4.Properties.Settings.Default["myNotesFont"];
						var RichText = frmNote.RichText;
						RichText.BackColor = sc;
						RichText.ForeColor = fc;
						RichText.Font = fnt;

						// The Hebrew field opens right-to-left.
						if (f.Key == FieldKeyValue.LyricsHEB)
						{
							frmNote.RightToLeft = RightToLeft.Yes;
							frmNote.Icon = AMPS4.Properties.Resources.document_RTL;
						}
						frmNote.sTargetString = Conversions.ToString(s.GetExtendedField(f));
						frmNote.sTargetTitle = Convert.ToString(f.GetColumn("Name")) + " - " + Convert.ToString(s.GetField(FieldKeyValue.Name));
						frmNote.bReadOnly = OnlyRead;
						frmNote.ShowDialog(Publics.fMain);
						// Text is returned only when the form reports bSaved; otherwise the result
						// stays null.
						if (frmNote.bSaved == true)
						{
							strReturn = frmNote.RichText.Text;
						}

						frmNote.Dispose();
						break;
					}

				case DataSource.File:
					{
						// In utility mode the browse form may pick a new file path, returned only
						// when it reports bSavePath. Otherwise the stored path opens in a modeless
						// viewer and the method returns null, as it also does for an empty path.
						if (modCommon.bUtilityMode == true)
						{
							var frmLyric = new frmLyricsBrowse();
							if (f.Key == FieldKeyValue.LyricsHebFile)
							{
								frmLyric.RightToLeft = RightToLeft.Yes;
								frmLyric.Icon = AMPS4.Properties.Resources.document_RTL;
							}
							frmLyric.sTargetString = Conversions.ToString(s.GetExtendedField(f));
							frmLyric.sTargetPath = Conversions.ToString(s.GetField(f));
							frmLyric.sTargetTitle = Conversions.ToString(s.GetField(FieldKeyValue.Name));
							frmLyric.ShowDialog(Publics.fMain);
							if (frmLyric.bSavePath == true)
							{
								strReturn = frmLyric.sTargetPath;
							}

							frmLyric.Dispose();
						}
						else
						{
							// just open the file itself.
							string lyricsPath = ((s.GetField(f) ?? "").ToString());
							if (lyricsPath.Length != 0)
							{
								var frmLyric = new frmLyrics();
								if (f.Key == FieldKeyValue.LyricsHebFile)
								{
									frmLyric.RightToLeft = RightToLeft.Yes;
									frmLyric.Icon = AMPS4.Properties.Resources.Books_RTL;
								}

								frmLyric.sTargetPath = lyricsPath;
								frmLyric.sTargetTitle = Conversions.ToString(s.GetField(FieldKeyValue.Name));
								frmLyric.Show();
							}
						}

						break;
					}
			}

			// Data sources other than rich text and file return null.
			return strReturn;
		}

		/// <summary>
		/// The display name of a lyrics type: the alternate-language name when
		/// browsing in Hebrew and that value is filled, else the type's main name.
		/// </summary>
		public static string LyricsTypeName(SongType st, string sLang)
		{
			if (st is null) return "";
			object o = st.GetColumn("Name");
			// Null and DBNull columns both count as empty; with HEB and an alternate name of
			// spaces only, the main name is returned.
			string main = (o is null || o is DBNull) ? "" : o.ToString();
			if (Operators.CompareString(sLang, "HEB", false) != 0) return main;
			object a = st.GetColumn("AltLangName");
			string alt = (a is null || a is DBNull) ? "" : a.ToString();
			return string.IsNullOrWhiteSpace(alt) ? main : alt;
		}

		public static string DoGetLyricsTarget(Song s, string sLang)
		{
			string sStoragePath = modCommon.sLyricsPath;
			string lfName = "";
			string lfType = "";

			// The type folder comes from the song's TypeID field, looked up as a song type and
			// made file-system safe. An empty type name leaves the path ending in the base lyrics
			// folder.
			lfType = SafeFileName(LyricsTypeName(SongType.GetSongTypeByID(Conversions.ToInteger(Conversions.ToString(s.GetField("#" + Conversions.ToString((int)FieldKeyValue.TypeID))))), sLang));

			if (Operators.CompareString(sLang, "HEB", false) == 0)
			{
				// sLyricsPath is joined without a separator, so it needs to end with a backslash.
				// In English, with a base of X\, type Folk and name Hora give
				// X\lyrics\Folk\Hora.txt.
				sStoragePath = sStoragePath + modCommon.fTranslate.lblLyricsRootHeb.Text + @"\" + lfType;
			}
			else
			{
				sStoragePath = sStoragePath + @"lyrics\" + lfType;
			}

			if (!sStoragePath.EndsWith(@"\"))
			{
				sStoragePath = sStoragePath + @"\";
			}

			if (Operators.CompareString(sLang, "HEB", false) == 0)
			{
				lfName = SafeFileName(Convert.ToString(s.GetField("#" + Conversions.ToString((int)FieldKeyValue.NameHeb))));
				if (string.IsNullOrEmpty(lfName))
				{
					lfName = "-";
				}
			}
			else
			{
				lfName = SafeFileName(Convert.ToString(s.GetField("#" + Conversions.ToString((int)FieldKeyValue.Name))));
				// An empty safe name becomes "-", so the path never ends in a bare ".txt".
				if (string.IsNullOrEmpty(lfName))
				{
					lfName = "-";
				}
			}

			return sStoragePath + lfName + ".txt";
		}

		/// <summary>
		/// Builds the same folder layout as DoGetLyricsTarget from a given name and type instead of
		/// a song, and returns the path without an extension; a null name or type is treated as
		/// empty.
		/// </summary>
		public static string DoGetLyricsName(string sName, string sType, string sLang)
		{
			string sStoragePath = modCommon.sLyricsPath;
			string lfName = "";
			string lfType = "";

			lfType = sType;
			lfType = SafeFileName(lfType ?? "");

			if (Operators.CompareString(sLang, "HEB", false) == 0)
			{
				sStoragePath = sStoragePath + modCommon.fTranslate.lblLyricsRootHeb.Text + @"\" + lfType;
			}
			else
			{
				sStoragePath = sStoragePath + @"lyrics\" + lfType;
			}

			if (!sStoragePath.EndsWith(@"\"))
			{
				sStoragePath = sStoragePath + @"\";
			}

			if (Operators.CompareString(sLang, "HEB", false) == 0)
			{
				lfName = SafeFileName(sName ?? "");
				if (string.IsNullOrEmpty(lfName))
				{
					lfName = "-";
				}
			}
			else
			{
				lfName = SafeFileName(sName ?? "");
				if (string.IsNullOrEmpty(lfName))
				{
					lfName = "-";
				}
			}

			return sStoragePath + lfName;
		}

		/// <summary>
		/// Normalizes free-text titles for VMM metadata lists and suggestions.
		/// </summary>
		public static string GetVMMTitle(string sInput)
		{
			string OutInput = "";
			OutInput = sInput ?? "";
			// Cuts at the first "-", then at "(", then at "_", each only when it occurs after
			// position 0, and trims the rest: "Mayim - Remix (v2)" becomes "Mayim". A string
			// starting with one of these characters is not cut at that one.
			if (OutInput.IndexOf("-") > 0)
			{
				OutInput = OutInput.Substring(0, OutInput.IndexOf("-"));
			}

			if (OutInput.IndexOf("(") > 0)
			{
				OutInput = OutInput.Substring(0, OutInput.IndexOf("("));
			}

			if (OutInput.IndexOf("_") > 0)
			{
				OutInput = OutInput.Substring(0, OutInput.IndexOf("_"));
			}

			return OutInput.Trim();
		}

		public static bool IsBlocked(string key)
		{
			// Matches the listed keys exactly and case-sensitively; null is treated as empty and
			// returns False.
			switch (key ?? "")
			{
				case "BLOCKED-KEY-1":
				case "BLOCKED-KEY-2":
				case "BLOCKED-KEY-3":
				case "BLOCKED-KEY-4":
				case "BLOCKED-KEY-5":
				case "BLOCKED-KEY-6":
						{
						return true;
					}
				default:
						{
						return false;
					}
			}
		}

		public static string GetDefaultConfigFont()
		{
			// Font to use in the config form.
			string wFontName = @"Tahoma";
			try
			{
				{
					// GDI+ substitutes another family when a requested one is not installed, so
					// comparing Name detects presence. Segoe UI is checked last and wins when both
					// exist; Tahoma stays the result if neither check passes or creation throws.
					using (var wTest = new System.Drawing.Font(@"Tahoma", 9))         // and confirm font presence.
					{
						if (Operators.CompareString(wTest.Name, @"Tahoma", false) == 0)
							wFontName = @"Tahoma";
					}

					using (var wTest = new System.Drawing.Font(@"Segoe UI", 9))          // and confirm font presence.
					{
						if (Operators.CompareString(wTest.Name, @"Segoe UI", false) == 0)
							wFontName = @"Segoe UI";
					}
				}
			}
			catch (Exception)
			{
			}

			return wFontName;
		}


		/// <summary>
		/// First-letter trackers for the speed-and-pitch reset label, kept between calls.
		/// </summary>
		private static string _sCurrentChar_BulkResetSpeedPitch = "";
		private static string _sFirstChar_BulkResetSpeedPitch = "";

		/// <summary>
		/// Resets speed and pitch to 0 on every song that has either one set and lists the old
		/// values: speed 5 and pitch -10 are reported as "Spd: 105%-&gt;100%, Ptch: -1-&gt;0".
		/// </summary>
		public static void BulkResetSpeedPitch()
		{
			if (BulkTaskBusy) return; _bulkTaskBusy = true; _bulkErrors = 0;
			try
			{
			int n = 0;
			string fName;
			int N = Publics.fMain.iGridLibrary.Rows.Count;
			var fWorking = new frmNotify2();

			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fWorking.RightToLeft = RightToLeft.Yes;
				fWorking.panelInfo.RightToLeft = RightToLeft.Yes;
				fWorking.progress.RightToLeftLayout = true;
				fWorking.lblTitle.Text = "Clearing Speed & Pitch Adjustments";
				fWorking.btnClose.Text = modCommon.fTranslate.lblCancel.Text;
			}
			else
			{
				fWorking.lblTitle.Text = "Clearing Speed & Pitch Adjustments";
			}

			fWorking.Closing += Validate_Closing;
			Publics.fMain.AddOwnedForm(fWorking);
			fWorking.lblName.Text = "";
			fWorking.progress.Value = 0;
			fWorking.TopMost = false;
			fWorking.Show();
			fWorking.Left = (int)Math.Round(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2.0 - fWorking.Width / 2.0);
			fWorking.iGridEvents.Cols[3].Text = "Changes";
			string sArtist = "";
			string sTitle = "";
			int wPercent = 99;
			int iSpeed;
			int iPitch;
			string sPitch;
			{
				foreach (TenTec.Windows.iGridLib.iGRow r in LibraryRowsSnapshot())
				{
					n = n + 1;
					// Here the raw percentage is rounded for the comparison: row 3 of 8 gives
					// 37.5, which rounds to 38.
					decimal pct = (decimal)((double)n / N * 100);
					if ((int)Math.Round(pct) != wPercent)
					{
						wPercent = (int)Math.Round(pct);
						fWorking.progress.Value = wPercent;
					}

					{
						TenTec.Windows.iGridLib.iGRowCellCollection cells = r.Cells;
						sArtist = Conversions.ToString(cells["#" + Conversions.ToString((int)FieldKeyValue.Name)].Value);
						sTitle = Conversions.ToString(cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)].Value);
					}

					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fName = sTitle;
					}
					else
					{
						fName = sArtist;
					}

					_sFirstChar_BulkResetSpeedPitch = (fName + " ").Substring(0, 1);
					if (Operators.CompareString(_sFirstChar_BulkResetSpeedPitch, _sCurrentChar_BulkResetSpeedPitch, false) != 0)
					{
						_sCurrentChar_BulkResetSpeedPitch = _sFirstChar_BulkResetSpeedPitch;
						fWorking.lblName.Text = _sCurrentChar_BulkResetSpeedPitch + "...";
					}

					try
					{
						var songrow = (Song)r.Cells["SongObj"].Value;
						{
							iSpeed = Conversions.ToInteger(songrow.GetField(FieldKeyValue.SpeedAdjustment));
							iPitch = Conversions.ToInteger(songrow.GetField(FieldKeyValue.PitchAdjustment));
							if (iSpeed != 0 || iPitch != 0)
							{
								songrow.SetField(FieldKeyValue.SpeedAdjustment, "0");
								songrow.SetField(FieldKeyValue.PitchAdjustment, "0");
								sPitch = (iPitch / (double)10).ToString();
								if (iPitch > 0)
								{
									sPitch = "+" + sPitch;
								}

								TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
								uRow.Cells[0].ImageIndex = 1;
								uRow.Cells[1].Value = fName;
								uRow.Cells[2].Value = "Speed/Pitch Changed";
								uRow.Cells[3].Value = "Spd: " + (100 + iSpeed) + "%->100%, Ptch: " + sPitch + "->0";
							}
						}

						if (fWorking.bCancel)
						{
							break;
						}
					}
					catch (Exception Ex)
					{
						if (BulkRowError(fWorking, Ex)) break;
					}
					finally
					{
						// encorage the display process
						System.Windows.Forms.Application.DoEvents();
					}
				}
			}
			fWorking.lblName.Text = "";
			System.Windows.Forms.Application.DoEvents();
			Publics.fMain.DoRestartWorld(ReBuild: false);
			{
				fWorking.bWorking = false;
				if (fWorking.bCancel)
				{
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fWorking.lblTitle.Text = modCommon.fTranslate.lblCancelled.Text;
						fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
					}
					else
					{
						fWorking.lblTitle.Text = "Cancelled";
						fWorking.btnClose.Text = "Close";
					}
				}
				else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
				{
					fWorking.lblTitle.Text = modCommon.fTranslate.lblDone.Text;
					fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
				}
				else
				{
					fWorking.lblTitle.Text = "Done";
					fWorking.btnClose.Text = "Close";
				}
			}
			}
			finally { _bulkTaskBusy = false; }
		}

		/// <summary>
		/// Copies each song's Show flag into its per-group settings for every group, or only for
		/// TargetGroupID when it is not -1. A value that can't convert counts as False and is still
		/// written; only songs whose flag is True are listed.
		/// </summary>
		public static void BulkInheritShow(int TargetGroupID = -1)
		{
			if (BulkTaskBusy) return; _bulkTaskBusy = true; _bulkErrors = 0;
			try
			{
			int n = 0;
			string fName;
			int N = Publics.fMain.iGridLibrary.Rows.Count;
			var fWorking = new frmNotify2();

			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fWorking.RightToLeft = RightToLeft.Yes;
				fWorking.panelInfo.RightToLeft = RightToLeft.Yes;
				fWorking.progress.RightToLeftLayout = true;
				fWorking.lblTitle.Text = "Inherit SHOW Settings";
				fWorking.btnClose.Text = modCommon.fTranslate.lblCancel.Text;
			}
			else
			{
				fWorking.lblTitle.Text = "Inherit SHOW Settings";
			}

			fWorking.Closing += Validate_Closing;
			Publics.fMain.AddOwnedForm(fWorking);
			fWorking.lblName.Text = "";
			fWorking.progress.Value = 0;
			fWorking.TopMost = false;
			fWorking.Show();
			fWorking.Left = (int)Math.Round(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2.0 - fWorking.Width / 2.0);
			fWorking.iGridEvents.Cols[3].Text = "Values";
			int wPercent = 99;
			bool iShow;
			// This job keeps its first-letter tracker in locals, so the tracker starts fresh on
			// each call.
			string sCurrentChar = "";
			string sFirstChar = "";
			var GroupList = Group.GetAll();
			int eachID = 0;
			{
				foreach (TenTec.Windows.iGridLib.iGRow r in LibraryRowsSnapshot())
				{
					n = n + 1;
					decimal pct = (decimal)((double)n / N * 100);
					if ((int)Math.Round(pct) != wPercent)
					{
						wPercent = (int)Math.Round(pct);
						fWorking.progress.Value = wPercent;
					}

					// use the display-language name for the progress letters
					if (AppState.sDisplayLanguage == "HEB")
						fName = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)].Value);
					else
						fName = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.Name)].Value);
					sFirstChar = (fName + " ").Substring(0, 1);
					if (Operators.CompareString(sFirstChar, sCurrentChar, false) != 0)
					{
						sCurrentChar = sFirstChar;
						fWorking.lblName.Text = sCurrentChar + "...";
					}

					try
					{
						var songrow = (Song)r.Cells["SongObj"].Value;
						{
							iShow = false;
							try { iShow = Conversions.ToBoolean(songrow.GetField(FieldKeyValue.SongShow)); } catch { }  // empty cell counts as False
							foreach (Group group in GroupList)
							{
								eachID = Conversions.ToInteger(group.GetColumn("ID"));
								if (TargetGroupID == -1 | eachID == TargetGroupID)
								{
									songrow.UpdateSongGroup("Show", iShow, "#" + Conversions.ToString((int)FieldKeyValue.SongShow), OleDbType.Boolean, eachID);
								}
							}

							if (iShow)
							{
								TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
								uRow.Cells[0].ImageIndex = 1;
								uRow.Cells[1].Value = fName;
								uRow.Cells[2].Value = "Set Parameters";
								uRow.Cells[3].Value = "Show: " + iShow;
							}
						}

						if (fWorking.bCancel)
						{
							break;
						}
					}
					catch (Exception Ex)
					{
						if (BulkRowError(fWorking, Ex)) break;
					}
					finally
					{
						// encorage the display process
						System.Windows.Forms.Application.DoEvents();
					}
				}
			}
			fWorking.lblName.Text = "";
			System.Windows.Forms.Application.DoEvents();
			Publics.fMain.DoRestartWorld(ReBuild: false);
			{
				fWorking.bWorking = false;
				if (fWorking.bCancel)
				{
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fWorking.lblTitle.Text = modCommon.fTranslate.lblCancelled.Text;
						fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
					}
					else
					{
						fWorking.lblTitle.Text = "Cancelled";
						fWorking.btnClose.Text = "Close";
					}
				}
				else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
				{
					fWorking.lblTitle.Text = modCommon.fTranslate.lblDone.Text;
					fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
				}
				else
				{
					fWorking.lblTitle.Text = "Done";
					fWorking.btnClose.Text = "Close";
				}
			}
			}
			finally { _bulkTaskBusy = false; }
		}

		/// <summary>
		/// Clears the Show flag on every song where it is True and lists each change; values that
		/// can't convert count as False and are left alone.
		/// </summary>
		public static void BulkResetShow()
		{
			if (BulkTaskBusy) return; _bulkTaskBusy = true; _bulkErrors = 0;
			try
			{
			int n = 0;
			string fName;
			int N = Publics.fMain.iGridLibrary.Rows.Count;
			var fWorking = new frmNotify2();

			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				fWorking.RightToLeft = RightToLeft.Yes;
				fWorking.panelInfo.RightToLeft = RightToLeft.Yes;
				fWorking.progress.RightToLeftLayout = true;
				fWorking.lblTitle.Text = "Clearing SHOW Adjustments";
				fWorking.btnClose.Text = modCommon.fTranslate.lblCancel.Text;
			}
			else
			{
				fWorking.lblTitle.Text = "Clearing SHOW Adjustments";
			}

			fWorking.Closing += Validate_Closing;
			Publics.fMain.AddOwnedForm(fWorking);
			fWorking.lblName.Text = "";
			fWorking.progress.Value = 0;
			fWorking.TopMost = false;
			fWorking.Show();
			fWorking.Left = (int)Math.Round(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2.0 - fWorking.Width / 2.0);
			fWorking.iGridEvents.Cols[3].Text = "Changes";
			int wPercent = 99;
			bool iShow;
			string sCurrentChar = "";
			string sFirstChar = "";
			{
				foreach (TenTec.Windows.iGridLib.iGRow r in LibraryRowsSnapshot())
				{
					n = n + 1;
					decimal pct = (decimal)((double)n / N * 100);
					if ((int)Math.Round(pct) != wPercent)
					{
						wPercent = (int)Math.Round(pct);
						fWorking.progress.Value = wPercent;
					}

					// use the display-language name for the progress letters
					if (AppState.sDisplayLanguage == "HEB")
						fName = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.NameHeb)].Value);
					else
						fName = Conversions.ToString(r.Cells["#" + Conversions.ToString((int)FieldKeyValue.Name)].Value);
					sFirstChar = (fName + " ").Substring(0, 1);
					if (Operators.CompareString(sFirstChar, sCurrentChar, false) != 0)
					{
						sCurrentChar = sFirstChar;
						fWorking.lblName.Text = sCurrentChar + "...";
					}

					try
					{
						var songrow = (Song)r.Cells["SongObj"].Value;
						{
							iShow = false;
							try { iShow = Conversions.ToBoolean(songrow.GetField(FieldKeyValue.SongShow)); } catch { }
							if (iShow)
							{
								songrow.SetField(FieldKeyValue.SongShow, "0");
								TenTec.Windows.iGridLib.iGRow uRow = fWorking.iGridEvents.Rows.Add();
								uRow.Cells[0].ImageIndex = 1;
								uRow.Cells[1].Value = fName;
								uRow.Cells[2].Value = "Show Changed";
								uRow.Cells[3].Value = "Show: True->False";
							}
						}

						if (fWorking.bCancel)
						{
							break;
						}
					}
					catch (Exception Ex)
					{
						if (BulkRowError(fWorking, Ex)) break;
					}
					finally
					{
						// encorage the display process
						System.Windows.Forms.Application.DoEvents();
					}
				}
			}
			fWorking.lblName.Text = "";
			System.Windows.Forms.Application.DoEvents();
			Publics.fMain.DoRestartWorld(ReBuild: false);
			{
				fWorking.bWorking = false;
				if (fWorking.bCancel)
				{
					if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						fWorking.lblTitle.Text = modCommon.fTranslate.lblCancelled.Text;
						fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
					}
					else
					{
						fWorking.lblTitle.Text = "Cancelled";
						fWorking.btnClose.Text = "Close";
					}
				}
				else if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
				{
					fWorking.lblTitle.Text = modCommon.fTranslate.lblDone.Text;
					fWorking.btnClose.Text = modCommon.fTranslate.lblClose.Text;
				}
				else
				{
					fWorking.lblTitle.Text = "Done";
					fWorking.btnClose.Text = "Close";
				}
			}
			}
			finally { _bulkTaskBusy = false; }
		}
	}
}
