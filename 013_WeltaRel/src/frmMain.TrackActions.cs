/*
 * Handles the main window's track actions: removing or deleting library tracks, opening a file's
 * details or editor, playing it, starting the audio engine, confirming tag edits typed into the
 * side panel, and managing filter rules. Most actions read the current file path from txtFileInfo
 * and per-user choices from registry values read through modReg, so prompt and player behaviour
 * depends on those stored settings. When a details window closes, the matching library row's tags
 * are re-read, and the detail pane is refreshed only if that row is still current. The album and
 * artist autocomplete lists are built in two stages: TakeDictionarySnapshot copies grid text on
 * the UI thread, then backgroundDictionary removes duplicates off the UI thread. The result is
 * swapped into modCCD only when the build completes without cancellation or error.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Web;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using Switch;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
	public partial class frmMain : global::System.Windows.Forms.Form
	{
		/// <summary>
		/// Removes the selected tracks from the database and the grid; with PurgeFile true it first
		/// sends each file to the recycle bin. Only selected rows that are both visible and of
		/// Normal type are acted on. PrepareSearchCollection and RefreshStatus run even when
		/// nothing is selected.
		/// </summary>
		private void DoDeleteRows(bool PurgeFile)
		{
			checked
			{
				// The confirmation text uses this count rather than SelectedRows.Count, so rows
				// that are selected but hidden are left out of the number shown.
				object visibleCount = CountVisibleSelectedRows(this.iGridLibrary);
				if (this.iGridLibrary.SelectedRows.Count > 0)
				{
					// The first selected index is kept so that focus can move to the nearest
					// remaining row after the deletions.
					int index = this.iGridLibrary.SelectedRows[0].Index;
					DialogResult dialogResult;
					bool prompt = true;
					if (PurgeFile)
					{
						// Deleting and removing each have their own prompt setting; a stored value
						// of "0" skips the dialog and is treated as OK, and a missing value
						// defaults to "1", which prompts.
						prompt = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "DeletePrompt", "1"));
					}
					else
					{
						if (!PurgeFile)
						{
							prompt = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "RemovePrompt", "1"));
						}
					}
					if (prompt)
					{
						frmConfirm1 frmConfirm = new frmConfirm1();
						if (PurgeFile)
						{
							if (this.iGridLibrary.SelectedRows.Count > 1)
							{
								frmConfirm.Text = "Remove and Delete Tracks";
								frmConfirm.lblInfo.Text = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject("Delete ", visibleCount), " tracks from the hard drive?"));
							}
							else
							{
								frmConfirm.Text = "Remove and Delete Track";
								frmConfirm.lblInfo.Text = "Delete track from the hard drive?\r\n" + this.iGridLibrary.Cells[index, "FileName"].Text;
							}
						}
						else
						{
							if (!PurgeFile)
							{
								if (this.iGridLibrary.SelectedRows.Count > 1)
								{
									frmConfirm.Text = "Remove Tracks";
									frmConfirm.lblInfo.Text = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject("Remove ", visibleCount), " tracks from the library?"));
								}
								else
								{
									frmConfirm.Text = "Remove Track";
									frmConfirm.lblInfo.Text = "Remove track from the media library?\r\n" + this.iGridLibrary.Cells[index, "FileName"].Text;
								}
							}
						}
						frmConfirm.ShowDialog();
						// Ticking the hide box turns off the prompt only for the action just
						// confirmed, by storing "0" under its key.
						if (frmConfirm.chkHideDialog.Checked)
						{
							if (PurgeFile)
							{
								modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "DeletePrompt", "0");
							}
							else
							{
								if (!PurgeFile)
								{
									modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "RemovePrompt", "0");
								}
							}
						}
						dialogResult = frmConfirm.DialogResult;
						if (frmConfirm.chkHideDialog.Checked)
						{
							modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "id3v1Prompt", "0");
						}
						frmConfirm.Dispose();
					}
					else
					{
						// With no prompt, the code acts as if the user confirmed.
						dialogResult = DialogResult.OK;
					}
					if (dialogResult != DialogResult.OK)
					{
						return;
					}
					// The loop walks backward because each processed row is removed from the grid,
					// which would otherwise disturb the indexes of the selected rows still to be
					// visited.
					for (int i = this.iGridLibrary.SelectedRows.Count - 1; i >= 0; i--)
					{
						global::TenTec.Windows.iGridLib.iGRow iGRow = this.iGridLibrary.SelectedRows[i];
						if (iGRow.Visible && iGRow.Type == iGRowType.Normal)
						{
							string filePath = modTasks.BuildFullPath(iGRow.Cells["FilePath"].Text, iGRow.Cells["FileName"].Text);
							if (PurgeFile)
							{
								if (File.Exists(filePath))
								{
									try
									{
										// Files go to the recycle bin, and only error dialogs are
										// shown; any exception leaves both the row and the
										// database record in place.
										global::Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(filePath, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin);
									}
									catch (global::System.Exception ex)
									{
										Interaction.MsgBox(filePath + "\r\n" + ex.Message + "\r\n\r\nThe track stays in the library.", MsgBoxStyle.OkOnly, "Could not delete file");
										// Skipping to the next row keeps the library entry for a
										// file that could not be deleted.
										continue;
									}
								}
								else
								{
									// A missing file is reported, but the track is still removed
									// from the library below.
									Interaction.MsgBox(filePath + "\r\nFile not found", MsgBoxStyle.OkOnly, "Could not delete file");
								}
							}
							DBStuff.dbRemoveTrack(Conversions.ToInteger(iGRow.Cells["ID"].Text));
							this.iGridLibrary.Rows.RemoveAt(iGRow.Index);
						}
					}
					// Re-selecting and scrolling to the new current row keeps the grid on a valid
					// row after the deletions.
					this.FocusOnNearestRow(index);
					if (this.iGridLibrary.CurRow != null)
					{
						this.iGridLibrary.CurRow.Selected = true;
						this.iGridLibrary.CurRow.EnsureVisible();
					}
				}
				this.PrepareSearchCollection();
				this.RefreshStatus();
			}
		}

		/// <summary>
		/// Sets CurRow to the first visible row at or after the given index, otherwise to the
		/// nearest visible row before it, otherwise to null. For example, with rows 0 to 4, row 3
		/// and row 4 hidden and row 2 visible, a call with 3 lands on row 2.
		/// </summary>
		private void FocusOnNearestRow(int row)
		{
			int lastRow = checked(this.iGridLibrary.Rows.Count - 1);
			int i = row;
			while (i <= lastRow)
			{
				if (this.iGridLibrary.Rows[i].Visible)
				{
					this.iGridLibrary.CurRow = this.iGridLibrary.Rows[i];
					return;
				}
				i = checked(i + 1);
			}
			// Clamping matters when the starting index is past the end of the grid, for example
			// after the last rows were removed.
			int j = Math.Min(row, this.iGridLibrary.Rows.Count - 1);
			while (j >= 0)
			{
				if (this.iGridLibrary.Rows[j].Visible)
				{
					this.iGridLibrary.CurRow = this.iGridLibrary.Rows[j];
					return;
				}
				j = checked(j - 1);
			}
			this.iGridLibrary.CurRow = null;
		}

		private void mnuEditRemove_Click(object sender, EventArgs e)
		{
			this.DoDeleteRows(false);
		}

		private void mnuEditRemoveDelete_Click(object sender, EventArgs e)
		{
			this.DoDeleteRows(true);
		}

		private void btnFileInfo_Click(object sender, EventArgs e)
		{
			this.DoGetDetails();
		}

		/// <summary>
		/// Opens a non-modal details window for the path in txtFileInfo, with a window built for
		/// MP3 files and a general one for other types. Paths shorter than 6 characters are ignored
		/// without any message.
		/// </summary>
		private void DoGetDetails()
		{
			this.FocusGrid();
			string filePath = this.txtFileInfo.Text;
			if (!string.IsNullOrEmpty(filePath))
			{
				if (filePath.Length >= 6)
				{
					if (!File.Exists(filePath))
					{
						Interaction.MsgBox(filePath + "\r\nFile not found", MsgBoxStyle.OkOnly, "File error");
					}
					else
					{
						// The row id and the file's write time are taken before the window opens,
						// so that afterwards the code can tell whether the window rewrote the
						// file.
						int detailsRowId = this.DetailsRowId(filePath);
						DateTime detailsWritten = File.GetLastWriteTimeUtc(filePath);
						// The handler is attached to Disposed, so the library update runs only
						// once the window is gone, and it runs whether or not anything was saved.
						EventHandler onClosed = delegate(object s, EventArgs e)
						{
							this.SaveDetailsToLibrary(detailsRowId, filePath, detailsWritten);
						};
						// The extension check is case-insensitive because the path is lowered
						// first, so ".MP3" also opens the MP3 window.
						if (filePath.ToLower().EndsWith(".mp3"))
						{
							frmFI_mp3 mp3Details = new frmFI_mp3();
							mp3Details.Disposed += onClosed;
							if (modCommon.bRTL)
							{
								mp3Details.RightToLeft = RightToLeft.Yes;
							}
							mp3Details.myPath = filePath;
							mp3Details.ReadFile();
							mp3Details.Show();
						}
						else
						{
							frmFI_any frmFI_any = new frmFI_any();
							frmFI_any.Disposed += onClosed;
							if (modCommon.bRTL)
							{
								frmFI_any.RightToLeft = RightToLeft.Yes;
							}
							frmFI_any.myPath = filePath;
							frmFI_any.ReadFile();
							frmFI_any.Show();
						}
					}
				}
			}
		}

		/// <summary>Library id of the row holding this file, or -1 for a file that's not in the library.</summary>
		private int DetailsRowId(string fullPath)
		{
			global::TenTec.Windows.iGridLib.iGRow iGRow = this.FindLibraryRowByPath(fullPath);
			int result;
			if (iGRow != null)
			{
				result = Conversions.ToInteger(iGRow.Cells["ID"].Value);
			}
			else
			{
				result = -1;
			}
			return result;
		}

		/// <summary>
		/// Returns the first row whose full path matches case-insensitively, or null. Rows with a
		/// null ID value are skipped. This is a linear scan of every grid row.
		/// </summary>
		private global::TenTec.Windows.iGridLib.iGRow FindLibraryRowByPath(string fullPath)
		{
			checked
			{
				foreach (global::TenTec.Windows.iGridLib.iGRow row in this.iGridLibrary.Rows)
				{
					if (row.Cells["ID"].Value != null && string.Equals(modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text), fullPath, StringComparison.OrdinalIgnoreCase))
					{
						return row;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// Appends a timestamped line to a log file under the local application data folder,
		/// creating the folder when needed. Every exception is swallowed, so logging can never
		/// interrupt the caller.
		/// </summary>
		private static void DetailsLog(string message)
		{
			try
			{
				string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WeltaRel", "WeltaRel_details.log");
				Directory.CreateDirectory(Path.GetDirectoryName(path));
				File.AppendAllText(path, string.Concat(new string[]
				{
					DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"),
					"  ",
					message,
					"\r\n"
				}));
			}
			catch
			{
			}
		}

		/// <summary>
		/// Runs when a details window has closed. Tags are re-read into the grid only when the main
		/// window is still alive, the file still exists, and the file's last write time differs
		/// from the value recorded at open.
		/// </summary>
		private void SaveDetailsToLibrary(int rowIdAtOpen, string fullPath, DateTime writtenBefore)
		{
			checked
			{
				DetailsLog(string.Format("closed: {0} rowIdAtOpen={1}", fullPath, rowIdAtOpen));
				if (this.IsDisposed || this.Disposing || !File.Exists(fullPath))
				{
					DetailsLog("  stop: main window closed or file missing");
				}
				else
				{
					DateTime lastWriteTimeUtc = File.GetLastWriteTimeUtc(fullPath);
					// The exact UTC timestamps are compared, so a window that closed without
					// saving stops here and does no library work.
					if (lastWriteTimeUtc == writtenBefore)
					{
						DetailsLog(string.Format("  stop: file not rewritten (last write {0:O})", lastWriteTimeUtc));
					}
					else
					{
						try
						{
							// The row is found again by its path; rowIdAtOpen only appears in the
							// log. This way the update goes to whatever row holds the file now.
							global::TenTec.Windows.iGridLib.iGRow iGRow = this.FindLibraryRowByPath(fullPath);
							if (iGRow == null)
							{
								DetailsLog("  stop: no library row has this path");
							}
							else
							{
								int rowId = Conversions.ToInteger(iGRow.Cells["ID"].Value);
								// TaskReadTag refreshes the grid row's tag cells from the file;
								// the title and artist are logged afterwards to show what was
								// read.
								int readResult = modTasks.TaskReadTag(iGRow, true, true, true);
								DetailsLog(string.Format("  re-read tags into row ID {0}: result {1}, title '{2}', artist '{3}'", new object[]
								{
									rowId,
									readResult,
									iGRow.Cells["tag_title"].Text,
									iGRow.Cells["tag_artist"].Text
								}));
								global::TenTec.Windows.iGridLib.iGRow curRow = this.iGridLibrary.CurRow;
								// The detail pane is redrawn only when the refreshed row is still
								// the current row, compared by ID, so a row selected in the
								// meantime is left as it is.
								if (curRow != null && curRow.Cells["ID"].Value != null && Conversions.ToInteger(curRow.Cells["ID"].Value) == rowId)
								{
									this.FillDetail(curRow, true);
								}
							}
						}
						catch (global::System.Exception ex)
						{
							ProjectData.SetProjectError(ex);
							DetailsLog("  error: " + ((ex != null) ? ex.ToString() : null));
							// The message assumes the window saved the tags, since the file's
							// write time changed, and reports that only the library step failed.
							Interaction.MsgBox("The file's tags were saved, but the library could not be updated:\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Library update");
							ProjectData.ClearProjectError();
						}
					}
				}
			}
		}

		private void DoBeginSelectDatabase()
		{
			this.DoPickDatabase();
		}

		/// <summary>
		/// Lets the user choose a different database, then restarts the application around it.
		/// Cancelling changes nothing.
		/// </summary>
		private void DoPickDatabase()
		{
			frmPickDatabase frmDBSelect = new frmPickDatabase();
			frmDBSelect.ShowDialog();
			if (frmDBSelect.DialogResult != DialogResult.OK)
			{
				frmDBSelect.Dispose();
				return;
			}
			// The chosen library is the one DoCheckSetData opens at the next start; DoShutDown commits it.
			modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\General", "Database", frmDBSelect._DataPath);
			frmDBSelect.Dispose();
			// Pooled connections are released before shutdown, and bDoReload is set so that
			// DoShutDown knows a reload was asked for; Environment.Exit then ends the process.
			PooledConnection.ReleaseAll();
			modCommon.bDoReload = true;
			this.DoShutDown();
			Environment.Exit(0);
		}

		private void cmdPreviewPlay_Click(object sender, EventArgs e)
		{
			this.DoPlayTrack(false, false);
		}

		/// <summary>
		/// Sends the current file to the system media player when the path text is not empty.
		/// </summary>
		private void DoPreview()
		{
			if (Operators.CompareString(this.txtFileInfo.Text, "", false) != 0)
			{
				modCommon.MediaPlay(this.txtFileInfo.Text);
			}
		}

		private void btnFileEdit_Click(object sender, EventArgs e)
		{
			this.DoEditMusicFile();
		}

		/// <summary>
		/// Launches the configured sound editor on the current file. A "SoundEditor" value that is
		/// false or missing ("0") blocks the launch with a message.
		/// </summary>
		private void DoEditMusicFile()
		{
			string text = "";
			string programCommand = "";
			text = this.txtFileInfo.Text;
			if (text == null || string.IsNullOrEmpty(text))
			{
				Interaction.MsgBox("No file to open", MsgBoxStyle.OkOnly, "Unable to Open File");
			}
			else if (Operators.CompareString(text, "", false) != 0)
			{
				if (text.Length >= 6)
				{
					if (!File.Exists(text))
					{
						Interaction.MsgBox("File not found", MsgBoxStyle.OkOnly, "Unable to Open File");
					}
					else
					{
						if (!Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Programs", "SoundEditor", "0")))
						{
							Interaction.MsgBox("No Sound Editor Configured.", MsgBoxStyle.OkOnly, "Unable to Open File");
						}
						else
						{
							// The stored command template has "%file%" replaced by the path. The
							// default template is "%file%" alone, which hands the file itself to
							// Shell.
							text = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Programs", "Target", "%file%");
							programCommand = text.Replace("%file%", this.txtFileInfo.Text);
							try
							{
								// Shell is called without waiting, so this method returns as soon
								// as the editor process has started.
								Interaction.Shell(programCommand, AppWinStyle.NormalFocus, false, -1);
							}
							catch (global::System.Exception)
							{
								Interaction.MsgBox("Unable to launch sound editor", MsgBoxStyle.Critical, "Error opening file");
							}
						}
					}
				}
			}
		}

		private void btnPlay_Click(object sender, EventArgs e)
		{
			this.DoPlayTrack(false, false);
		}

		/// <summary>
		/// Plays the current file through a chain of fallbacks. The built-in audio preview is tried
		/// first when the engine is ready, and forceFFmpeg is passed on to it. If that does not
		/// play, the "Player" setting decides: 1 does nothing, 2 runs an external player, and any
		/// other value, including the default 0, tries the video window. With bPreview true, the
		/// external player and the final MediaPlay fallback are skipped.
		/// </summary>
		private void DoPlayTrack(bool bPreview, bool forceFFmpeg = false)
		{
			string filePath = this.txtFileInfo.Text;
			if (filePath.Length >= 6)
			{
				string programCommand = "";
				bool played = false;
				if (!string.IsNullOrEmpty(filePath))
				{
					if (this.bAudioReady)
					{
						played = modCommon.fAudio.PlayPreview(filePath, forceFFmpeg);
					}
					if (played)
					{
						modCommon.fAudio.Show();
					}
					else
					{
						if (File.Exists(filePath))
						{
							// Conversion.Val reads the leading number from the registry string, so
							// a missing value gives 0 and leads to the video-window branch.
							double player = Conversion.Val(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Programs", "Player", "0"));
							if (player != 1.0)
							{
								if (player == 2.0)
								{
									if (!bPreview)
									{
										string programPath = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Programs", "PlayerPath", "");
										programCommand = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Programs", "PlayParams", "0");
										// PlayParams is a template in which "%file%" stands for
										// the track path. The program path and the parameters are
										// passed separately to MediaPlay2.
										programCommand = programCommand.Replace("%file%", filePath);
										modCommon.MediaPlay2(programPath, programCommand);
									}
								}
								else
								{
									if (frmVideo.Instance.PlayFile(filePath))
									{
										frmVideo.Instance.Show();
									}
									else
									{
										if (!bPreview)
										{
											modCommon.MediaPlay(filePath);
										}
									}
								}
							}
						}
					}
				}
			}
		}

		private void chkAutoPreview_CheckedChanged(object sender, EventArgs e)
		{
			this.FocusGrid();
		}

		private void btnSideShow_Click(object sender, EventArgs e)
		{
			this.SetSideBarMode(true);
		}

		private void btnSideHide_Click(object sender, EventArgs e)
		{
			this.SetSideBarMode(false);
		}

		/// <summary>
		/// Reverses the stored sidebar setting relative to the menu's current check state, then
		/// applies it.
		/// </summary>
		private void mnuViewSideBar_Click(object sender, EventArgs e)
		{
			if (this.mnuViewSideBar.Checked)
			{
				WeltaRel.Properties.Settings.Default.bSideBar = false;
			}
			else
			{
				WeltaRel.Properties.Settings.Default.bSideBar = true;
			}
			this.SetSideBarMode(WeltaRel.Properties.Settings.Default.bSideBar);
		}

		/// <summary>
		/// Shows a confirmation for a single tag edit and applies it to the selection only if the
		/// user agrees. A leading "id3v2" is stripped for display, so "id3v2Title" shows as
		/// "Title".
		/// </summary>
		private void ConfirmUpdate(object TagName, object value)
		{
			string tagName = Conversions.ToString(TagName);
			string newValue = Conversions.ToString(value);
			string fieldLabel = tagName.StartsWith("id3v2", StringComparison.OrdinalIgnoreCase) ? tagName.Substring(5) : tagName;
			// The count shown is the number of selected rows; with none selected it falls back to
			// 1 when a current row exists, and to 0 otherwise.
			int fileCount = (this.iGridLibrary.SelectedRows.Count > 0) ? this.iGridLibrary.SelectedRows.Count : ((this.iGridLibrary.CurRow != null) ? 1 : 0);
			// An empty new value is spelled out as clearing the field, so that it is not mistaken
			// for no change.
			string description = fieldLabel + ": " + (string.IsNullOrEmpty(newValue) ? "(empty - the tag field is cleared)" : newValue) + "\r\n\r\n" + ((fileCount == 1) ? "This changes the tag in 1 file." : ("This changes the tag in " + fileCount.ToString() + " selected files."));
			if (FluentConfirmDialog.Confirm(this, "Confirm update", "Save tag change?", description, "Save", "Cancel", modCommon.bRTL, false))
			{
				this.UpdateID3TagsFromSelection(tagName, newValue);
			}
		}

		private void txtTagTitle_GotFocus(object sender, EventArgs e)
		{
			// sOriginalValue is shared by all five tag boxes. Each GotFocus overwrites it, so the
			// matching Validated handler compares against the value the box held when it gained
			// focus.
			this.sOriginalValue = this.txtTagTitle.Text;
		}

		private void txtTagTitle_Validated(object sender, EventArgs e)
		{
			checked
			{
				if (!this.bGridLocked)
				{
					// The comparison is binary (text compare off), so a change of case alone
					// counts as an edit and triggers the prompt.
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(this.txtTagTitle.Text, this.sOriginalValue, false)))
					{
						this.ConfirmUpdate("id3v2Title", this.txtTagTitle.Text);
						this.FocusGrid();
						// The row is refreshed whether the user saved or cancelled, so the box
						// shows the current tag value again.
						this.DoRowRefresh();
					}
				}
			}
		}

		private void txtTagArtist_GotFocus(object sender, EventArgs e)
		{
			this.sOriginalValue = this.txtTagArtist.Text;
		}

		private void txtTagArtist_Validated(object sender, EventArgs e)
		{
			checked
			{
				if (!this.bGridLocked)
				{
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(this.txtTagArtist.Text, this.sOriginalValue, false)))
					{
						this.ConfirmUpdate("id3v2Artist", this.txtTagArtist.Text);
						this.FocusGrid();
						this.DoRowRefresh();
					}
				}
			}
		}

		private void txtTagAlbum_GotFocus(object sender, EventArgs e)
		{
			this.sOriginalValue = this.txtTagAlbum.Text;
		}

		private void txtTagAlbum_Validated(object sender, EventArgs e)
		{
			checked
			{
				if (!this.bGridLocked)
				{
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(this.txtTagAlbum.Text, this.sOriginalValue, false)))
					{
						this.ConfirmUpdate("id3v2Album", this.txtTagAlbum.Text);
						this.FocusGrid();
						this.DoRowRefresh();
					}
				}
			}
		}

		private void txtTagYear_GotFocus(object sender, EventArgs e)
		{
			this.sOriginalValue = this.txtTagYear.Text;
		}

		private void txtTagYear_Validated(object sender, EventArgs e)
		{
			checked
			{
				if (!this.bGridLocked)
				{
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(this.txtTagYear.Text, this.sOriginalValue, false)))
					{
						this.ConfirmUpdate("id3v2Year", this.txtTagYear.Text);
						this.FocusGrid();
						this.DoRowRefresh();
					}
				}
			}
		}

		private void txtTagComment_GotFocus(object sender, EventArgs e)
		{
			this.sOriginalValue = this.txtTagComment.Text;
		}

		private void txtTagComment_Validated(object sender, EventArgs e)
		{
			checked
			{
				if (!this.bGridLocked)
				{
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(this.txtTagComment.Text, this.sOriginalValue, false)))
					{
						this.ConfirmUpdate("id3v2Comment", this.txtTagComment.Text);
						this.FocusGrid();
						this.DoRowRefresh();
					}
				}
			}
		}

		private void mnuEditEdit_Click(object sender, EventArgs e)
		{
			if (this.mnuEditEdit.Checked)
			{
				this.bGridLocked = true;
			}
			else
			{
				this.bGridLocked = false;
			}
			this.SetLockMode();
		}

		/// <summary>
		/// Paints the background of column 3 red for rows whose "Valid" cell text is "1". A row
		/// index of -1 is excluded, so only real rows are checked.
		/// </summary>
		private void iGridLibrary_CellDynamicFormatting(object sender, iGCellDynamicFormattingEventArgs e)
		{
			checked
			{
				bool invalid;
				if (e.ColIndex == 3 && e.RowIndex > -1)
				{
					invalid = (this.iGridLibrary.Cells[e.RowIndex, "Valid"].Text == "1");
				}
				else
				{
					invalid = false;
				}
				if (invalid)
				{
					e.BackColor = Color.Red;
				}
			}
		}

		private void btnEdit_Click(object sender, EventArgs e)
		{
			this.DoEditMusicFile();
		}

		/// <summary>
		/// The width is clamped to at least 40 before 16 is subtracted, so the path box never gets
		/// a width below 24.
		/// </summary>
		private void ugFilePanel_Layout(object sender, LayoutEventArgs e)
		{
			checked
			{
				int panelWidth = this.ugFilePanel.Width;
				if (panelWidth < 40)
				{
					panelWidth = 40;
				}
				RtlMirror.SetNearWidth(this.txtFileInfo, panelWidth - 16);
			}
		}

		/// <summary>
		/// Starts the audio engine while a notice window is shown, and stores the outcome in
		/// bAudioReady, which DoPlayTrack checks before using the built-in player. Any unrecognised
		/// AudioMode value falls back to Mono.
		/// </summary>
		public void StartOCX()
		{
			bool soundReady = false;
			frmNotify frmNotify = new frmNotify();
			frmNotify.lblInfo.Text = "Initializing Audio Engine...";
			frmNotify.Show(this);
			frmNotify.Refresh();
			// The device number is parsed with Val and rounded. The checked cast to short below
			// throws if the stored number is outside the short range.
			int audioDevice = checked((int)Math.Round(Conversion.Val(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "AudioDevice", "0"))));
			string audioMode = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "AudioMode", "Mono");
			if (Operators.CompareString(audioMode, "Stereo", false) == 0)
			{
				// Stereo passes 2048 as the second SoundInit argument, while every mono mode
				// passes 1024.
				soundReady = modCommon.fAudio.ABX.SoundInit(checked((short)audioDevice), 2048, 3);
				modCommon.myAudioMode = modCommon.AudioMode.Stereo;
			}
			else
			{
				if (Operators.CompareString(audioMode, "MonoL", false) == 0)
				{
					soundReady = modCommon.fAudio.ABX.SoundInit(checked((short)audioDevice), 1024, 3);
					modCommon.myAudioMode = modCommon.AudioMode.MonoSplitLeft;
				}
				else
				{
					if (Operators.CompareString(audioMode, "MonoR", false) == 0)
					{
						soundReady = modCommon.fAudio.ABX.SoundInit(checked((short)audioDevice), 1024, 3);
						modCommon.myAudioMode = modCommon.AudioMode.MonoSplitRight;
					}
					else
					{
						soundReady = modCommon.fAudio.ABX.SoundInit(checked((short)audioDevice), 1024, 3);
						modCommon.myAudioMode = modCommon.AudioMode.Mono;
					}
				}
			}
			this.bAudioReady = soundReady;
			frmNotify.Dispose();
		}

		private void PlayToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.DoPlayTrack(false, false);
		}

		private void PlayFFmpegToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.DoPlayTrack(false, true);
		}

		private void EditToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.DoEditMusicFile();
		}

		private void FileDetailsToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.DoGetDetails();
		}

		/// <summary>
		/// Flips the grid lock. While it is locked, the tag boxes' Validated handlers do not send
		/// edits.
		/// </summary>
		private void chkLocked_Click(object sender, EventArgs e)
		{
			if (!this.bGridLocked)
			{
				this.bGridLocked = true;
			}
			else
			{
				this.bGridLocked = false;
			}
			this.SetLockMode();
			this.FocusGrid();
		}

		private void BuildDictionaries()
		{
		}

		/// <summary>
		/// Copies album and artist text from every Normal grid row on the UI thread, so that the
		/// background worker never reads the grid. Each list is filled only when its auto-complete
		/// flag is on, and both stay empty when both flags are off.
		/// </summary>
		private DictionarySnapshot TakeDictionarySnapshot()
		{
			DictionarySnapshot result = new DictionarySnapshot();
			checked
			{
				if (modCommon.bAutoAlbum || modCommon.bAutoArtist)
				{
					// The enumerator is disposed in finally if it implements IDisposable, which is
					// the same cleanup a foreach would do.
					IEnumerator enumerator = this.iGridLibrary.Rows.GetEnumerator();
					try
					{
						while (enumerator.MoveNext())
						{
							global::TenTec.Windows.iGridLib.iGRow iGRow = (global::TenTec.Windows.iGridLib.iGRow)enumerator.Current;
							if (iGRow.Type == iGRowType.Normal)
							{
								if (modCommon.bAutoAlbum)
								{
									result.Albums.Add(iGRow.Cells["tag_Album"].Text);
								}
								if (modCommon.bAutoArtist)
								{
									result.Artists.Add(iGRow.Cells["tag_Artist"].Text);
								}
							}
						}
					}
					finally
					{
						IDisposable disposable;
						if ((disposable = (enumerator as IDisposable)) != null)
						{
							disposable.Dispose();
						}
					}
				}
				return result;
			}
		}

		/// <summary>Order-preserving distinct of non-empty values (ordinal).</summary>
		private static List<string> Distinct(List<string> values, BackgroundWorker worker)
		{
			checked
			{
				// Ordinal comparison keeps values that differ only in case as separate entries.
				// For example, ["Abba", "", "abba", "Abba"] becomes ["Abba", "abba"].
				HashSet<string> seen = new HashSet<string>(StringComparer.Ordinal);
				List<string> result = new List<string>();
				int i = 0;
				while (i < values.Count)
				{
					// Cancellation is polled once per 1024 items (at i = 0, 1024, 2048 and so on),
					// and the method returns null when cancellation is requested, which the caller
					// treats as a cancel.
					if ((i & 1023) == 0 && worker.CancellationPending)
					{
						return null;
					}
					string item = values[i];
					if (!string.IsNullOrEmpty(item) && seen.Add(item))
					{
						result.Add(item);
					}
					i++;
				}
				return result;
			}
		}

		public void backgroundDictionary_DoWork(object sender, DoWorkEventArgs e)
		{
			DictionarySnapshot snapshot = (DictionarySnapshot)e.Argument;
			DictionaryResult result = new DictionaryResult();
			result.Albums = frmMain.Distinct(snapshot.Albums, this.backgroundDictionary);
			// Artists are deduplicated only if the album pass finished; if either pass returns
			// null, the whole run is marked cancelled and no result is set.
			result.Artists = ((result.Albums == null) ? null : frmMain.Distinct(snapshot.Artists, this.backgroundDictionary));
			if (result.Albums == null || result.Artists == null)
			{
				e.Cancel = true;
				return;
			}
			e.Result = result;
		}

		public void backgroundDictionary_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			// If a newer snapshot was queued while this run was working, this run's result is
			// thrown away and the worker restarts on the queued snapshot, so only the latest grid
			// contents reach the dictionaries.
			if (this.pendingDictionarySnapshot != null)
			{
				DictionarySnapshot dictionarySnapshot = this.pendingDictionarySnapshot;
				this.pendingDictionarySnapshot = null;
				this.backgroundDictionary.RunWorkerAsync(dictionarySnapshot);
				return;
			}
			if (!e.Cancelled && e.Error == null)
			{
				DictionaryResult dictionaryResult = (DictionaryResult)e.Result;
				// Only swap the shared dictionaries on the UI thread, and only once the build is done.
				modCCD.ccdAlbum.Clear();
				modCCD.ccdArtist.Clear();
				modCCD.ccdAlbum.AddRange(dictionaryResult.Albums.ToArray());
				modCCD.ccdArtist.AddRange(dictionaryResult.Artists.ToArray());
				// The year dictionary and the ready flag are set only after both lists are filled,
				// and auto-complete is connected last.
				modCCD.BuildDictionaryYear();
				modCCD.bDictionaryReady = true;
				this.ConnectAutoComplete();
			}
		}

		/// <summary>
		/// Starts locked, so the side-panel tag boxes do not write tags until the user unlocks the
		/// grid.
		/// </summary>
		public bool bGridLocked = true;

		private BackgroundWorker bgwData = new BackgroundWorker();

		private bool bSearchNone = true;

		/// <summary>
		/// Value captured when a tag box gains focus, compared again on validation to decide
		/// whether the user changed it.
		/// </summary>
		private string sOriginalValue = "";

		private Rectangle _splitPreviewRect = Rectangle.Empty;

		/// <summary>
		/// After the designer setup, the constructor wires the splitter drag events, the grid's
		/// post-sort event and the dictionary worker. The draw filter and the header creation
		/// filter take lambdas, so SidebarMirrored is read each time they run rather than once
		/// here.
		/// </summary>
		public frmMain()
		{
			this.InitializeComponent();
			this.uSplit1.SplitterDragStart += this.uSplit1_SplitterDragStart;
			this.uSplit1.SplitterDragging += this.uSplit1_SplitterDragging;
			this.uSplit1.SplitterDragCompleted += this.uSplit1_SplitterDragCompleted;
			this.uSplit1.SplitterDragCancelled += this.uSplit1_SplitterDragCancelled;
			this.iGridLibrary.AfterContentsSorted += this.iGridLibrary_AfterContentsSorted;
			this.uSplit1.DrawFilter = new SplitterArrowDrawFilter(this.uSplit1)
			{
				Mirrored = (() => this.SidebarMirrored)
			};
			HeaderTextRightCreationFilter headerFilter = new HeaderTextRightCreationFilter
			{
				Active = (() => this.SidebarMirrored)
			};
			// One header filter instance is shared by both grids, so both follow the same
			// mirroring state.
			this.ugFileTag.CreationFilter = headerFilter;
			this.ugMedia.CreationFilter = headerFilter;
			this.backgroundDictionary = new BackgroundWorker();
			this.backgroundDictionary.WorkerReportsProgress = false;
			// Cancellation support is turned on so that Distinct's polling of CancellationPending
			// can stop a build early.
			this.backgroundDictionary.WorkerSupportsCancellation = true;
			this.backgroundDictionary.DoWork += this.backgroundDictionary_DoWork;
			this.backgroundDictionary.RunWorkerCompleted += this.backgroundDictionary_RunWorkerCompleted;
		}

		private void btnFilterClear_Click(object sender, EventArgs e)
		{
			this.DoClearFilters();
		}

		/// <summary>
		/// Marks the filter as empty, removes every rule from the last index down to 0, clears the
		/// summary text, then redraws the filter display.
		/// </summary>
		private void DoClearFilters()
		{
			modFilters.bFilterNone = true;
			checked
			{
				if (modFilters.FilterRules.Count > 0)
				{
					for (int i = modFilters.FilterRules.Count - 1; i >= 0; i--)
					{
						modFilters.FilterRules.Remove(i);
					}
				}
				modFilters.sFilterText = "";
				this.DoRefreshFilterDisplay();
			}
		}

		private void btnSearchReset_Click(object sender, EventArgs e)
		{
			this.DoSearchReset();
		}

		private void btnFilterSet_Click(object sender, EventArgs e)
		{
			this.DoSetFilters();
		}

		private void DoSetFilters()
		{
			frmRXFilters frmRXFilters = new frmRXFilters();
			frmRXFilters.ShowDialog();
			checked
			{
				// bFilterNone is cleared only when rules exist after the dialog closes. If the
				// dialog leaves no rules, the flag keeps its earlier value.
				if (modFilters.FilterRules.Count > 0)
				{
					modFilters.bFilterNone = false;
				}
				frmRXFilters.Dispose();
				this.DoRefreshFilterDisplay();
			}
		}

		/// <summary>
		/// Adds an artist rule built from the menu item's Tag value, then rebuilds the filter
		/// summary from every rule.
		/// </summary>
		private void mnuFilterAddArtistContains_Click(object sender, EventArgs e)
		{
			checked
			{
				FilterRule filterRule = new FilterRule();
				filterRule.DataName = "Artist";
				filterRule.DataCol = "tag_artist";
				// An empty Tag becomes a Blank rule that matches empty artists; any other Tag
				// becomes a Contains rule on the tag_artist column.
				if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(this.mnuFilterAddArtistContains.Tag, "", false)))
				{
					filterRule.Rule = FilterRuleType.Blank;
				}
				else
				{
					filterRule.Rule = FilterRuleType.Contains;
				}
				filterRule.Custom = false;
				filterRule.DataValue = Conversions.ToString(this.mnuFilterAddArtistContains.Tag);
				modFilters.FilterRules.Add(filterRule);
				modFilters.iFilterCount = modFilters.FilterRules.Count;
				modFilters.sFilterText = "";
				if (modFilters.FilterRules.Count > 0)
				{
					int lastIndex = modFilters.FilterRules.Count - 1;
					for (int i = 0; i <= lastIndex; i++)
					{
						// Each summary line is the rule's DataName, a space, then its DataDesc.
						// For example, a DataName of "Artist" with a DataDesc of "X" gives the
						// line "Artist X" followed by a line break.
						string ruleText = modFilters.FilterRules.GetItem(i).DataDesc;
						ruleText = modFilters.FilterRules.GetItem(i).DataName + " " + ruleText;
						modFilters.sFilterText = modFilters.sFilterText + ruleText + "\r\n";
					}
				}
				else
				{
					modFilters.sFilterText = "";
				}
				modFilters.bFilterNone = false;
				this.DoRefreshFilterDisplay();
			}
		}
	}
}
