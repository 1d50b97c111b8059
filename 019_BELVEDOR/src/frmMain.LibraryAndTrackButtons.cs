/*
 * Keeps a sound library in a 1000-row grid, where row = bank*100 + section*10 + track, and moves
 * it to and from XML files; it also drives the ten track buttons for the current bank and section.
 * Saving walks every bank, section and track and writes only renamed or populated parts through a
 * temporary file. Loading reads the whole file into arrays first and touches the grid only after
 * parsing succeeds. The close, load and quit paths all go through ConfirmDiscard while the
 * bDirtyLibrary flag is set. Button faces come from the shared warm and hover flags plus
 * appearances that StyleTrackButtons must build before any face is drawn.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace BELVEDOR
{
	public partial class frmMain : Form
	{
		/// <summary>
		/// With bRecoveryCopy set, the document is written the same way but the library stays
		/// dirty, keeps its file name and shows no message box on failure. Returns true only if the
		/// file was written and committed.
		/// </summary>
		private bool DoSaveFile(string filename, bool bRecoveryCopy = false)
		{
			Cursor = Cursors.WaitCursor;
			// The document is saved beside the target as "<name>.tmp" and only then handed to
			// CommitTempFile, so a failed Save does not overwrite the existing library.
			string path = filename + ".tmp";
			bool tempWritten = false;
			try
			{
				XmlDocument xmlDocument = new XmlDocument();
				XmlElement rootElement = xmlDocument.CreateElement("AMPS_FX_Library");
				xmlDocument.AppendChild(rootElement);
				// Bank names live on the first row of each bank block (row i*100) and section
				// names on the first row of each section (row i*100 + j*10); for example, track 7
				// of section 4 in bank 3 is row 347.
				for (int i = 0; i <= 9; i++)
				{
					XmlElement bankElement = xmlDocument.CreateElement("Bank");
					bool writeBank = false;
					bankElement.SetAttribute("Index", i.ToString());
					bankElement.SetAttribute("Name", XmlSafe(iGridFX.Cells[checked(i * 100), "Bank"].Value));
					// A bank whose name still equals its own index digit, for example "3", counts
					// as unnamed and is written only if one of its sections is written.
					if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(iGridFX.Cells[checked(i * 100), "Bank"].Value, i.ToString(), false)))
					{
						writeBank = true;
					}
					for (int j = 0; j <= 9; j++)
					{
						XmlElement sectionElement = xmlDocument.CreateElement("Section");
						bool writeSection = false;
						sectionElement.SetAttribute("Index", j.ToString());
						sectionElement.SetAttribute("Name", XmlSafe(iGridFX.Cells[checked(i * 100 + j * 10), "Section"].Value));
						if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(iGridFX.Cells[checked(i * 100 + j * 10), "Section"].Value, j.ToString(), false)))
						{
							writeSection = true;
						}
						for (int k = 0; k <= 9; k++)
						{
							iGRow row = iGridFX.Rows[checked(i * 100 + j * 10 + k)];
							// Rows whose Ready cell does not compare equal to 1 are empty slots
							// and produce no Track element.
							if (!Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(row.Cells["Ready"].Value, 1, false)))
							{
								continue;
							}
							XmlElement trackElement = xmlDocument.CreateElement("Track");
							trackElement.SetAttribute("Number", k.ToString());
							trackElement.SetAttribute("Name", XmlSafe(row.Cells["Name"].Value));
							trackElement.SetAttribute("Graphic", XmlSafe(row.Cells["Graphic"].Value));
							trackElement.SetAttribute("Fullpath", XmlSafe(row.Cells["Fullpath"].Value));
							trackElement.SetAttribute("Loop", XmlSafe(row.Cells["Loop"].Value));
							trackElement.SetAttribute("Length", XmlSafe(row.Cells["Length"].Value));
							trackElement.SetAttribute("Volume", XmlSafe(row.Cells["Volume"].Value));
							trackElement.SetAttribute("Speed", XmlSafe(row.Cells["Speed"].Value));
							trackElement.SetAttribute("Pitch", XmlSafe(row.Cells["Pitch"].Value));
							XmlNode commentNode = xmlDocument.CreateTextNode(XmlSafe(row.Cells["Comment"].Value));
							trackElement.AppendChild(commentNode);
							// A section with at least one track is written even if unnamed, and
							// that in turn forces its bank to be written.
							writeSection = true;
							sectionElement.AppendChild(trackElement);
						}
						if (writeSection)
						{
							writeBank = true;
							bankElement.AppendChild(sectionElement);
						}
					}
					if (writeBank)
					{
						rootElement.AppendChild(bankElement);
					}
				}
				xmlDocument.Save(path);
				tempWritten = true;
				modCommon.CommitTempFile(path, filename);
				if (!bRecoveryCopy)
				{
					bDirtyLibrary = false;
					sMyFileName = filename;
					sMyShortName = modCommon.ParseName(sMyFileName);
					DoRefreshCaption();
				}
				return true;
			}
			catch (Exception ex)
			{
				// The temporary file is deleted only when the failure happened before Save
				// finished; a failure inside CommitTempFile leaves it in place.
				if (!tempWritten)
				{
					try
					{
						File.Delete(path);
					}
					catch
					{
					}
				}
				Logger.Log("Library save failed: " + filename + ": " + ex.ToString(), Logger.LogLevels.Severe);
				if (!bRecoveryCopy)
				{
					Interaction.MsgBox("The library could not be saved.\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Error");
				}
				return false;
			}
			finally
			{
				Cursor = Cursors.Default;
			}
		}

		private string XmlSafe(object value)
		{
			string text = Conversions.ToString(Operators.ConcatenateObject(value, ""));
			StringBuilder stringBuilder = new StringBuilder(text.Length);
			int pos = 0;
			while (pos < text.Length)
			{
				// IsXmlSurrogatePair takes the low surrogate first, which is why the arguments are
				// in the order pos + 1, then pos.
				if (pos + 1 < text.Length && XmlConvert.IsXmlSurrogatePair(text[pos + 1], text[pos]))
				{
					stringBuilder.Append(text[pos]).Append(text[checked(pos + 1)]);
					pos = checked(pos + 2);
					continue;
				}
				if (XmlConvert.IsXmlChar(text[pos]))
				{
					stringBuilder.Append(text[pos]);
				}
				pos = checked(pos + 1);
			}
			return stringBuilder.ToString();
		}

		/// <summary>
		/// For shutdown, Task Manager and Application.Exit closes, a recovery copy is saved before
		/// DoShutDown runs; a user close goes through DoShutDownRequest and its prompts instead.
		/// </summary>
		private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
		{
			if (e.CloseReason == CloseReason.WindowsShutDown || e.CloseReason == CloseReason.TaskManagerClosing || e.CloseReason == CloseReason.ApplicationExitCall)
			{
				SaveRecoveryCopy();
			}
			if (e.CloseReason == CloseReason.WindowsShutDown)
			{
				DoShutDown();
			}
			if (e.CloseReason == CloseReason.ApplicationExitCall)
			{
				DoShutDown();
			}
			if (e.CloseReason == CloseReason.TaskManagerClosing)
			{
				DoShutDown();
			}
			if (e.CloseReason == CloseReason.UserClosing)
			{
				DoShutDownRequest();
			}
			// Cancel is set for every close reason, so this handler never lets the framework close
			// the form itself. Closing is left to the shutdown calls above.
			e.Cancel = true;
		}

		/// <summary>
		/// Does nothing unless there are unsaved changes. For a library named show.xml, the copy
		/// goes to show.recovered.xml in the same folder, and an unnamed library goes to
		/// untitled.recovered.xml under the base path's xml folder.
		/// </summary>
		private void SaveRecoveryCopy()
		{
			if (!bDirtyLibrary)
			{
				return;
			}
			string path;
			if (!string.IsNullOrEmpty(sMyFileName))
			{
				path = Path.Combine(Path.GetDirectoryName(sMyFileName), Path.GetFileNameWithoutExtension(sMyFileName) + ".recovered.xml");
			}
			else
			{
				// Plain concatenation, so sBasePath is expected to end with a path separator.
				path = modCommon.sBasePath + "xml\\untitled.recovered.xml";
			}
			if (DoSaveFile(path, true))
			{
				Logger.Log("Unsaved library changes kept in " + path, Logger.LogLevels.Severe);
			}
		}

		/// <summary>
		/// Quits only after unsaved changes are settled and, if the Options/ExitPrompt setting is
		/// on (the default), after the user answers Yes. No is the default button. Any refusal
		/// returns focus to the grid.
		/// </summary>
		private void DoShutDownRequest()
		{
			if (!ConfirmDiscard())
			{
				FocusGrid();
				return;
			}
			if (modCommon.iniAmpsFx.GetBoolean("Options/ExitPrompt", true))
			{
				MsgBoxResult msgBoxResult = Interaction.MsgBox("Quit program?", MsgBoxStyle.YesNo | MsgBoxStyle.DefaultButton2, "Exit AMPSfx");
				if (msgBoxResult == MsgBoxResult.Cancel | msgBoxResult == MsgBoxResult.No)
				{
					FocusGrid();
					return;
				}
			}
			DoShutDown();
		}

		/// <summary>
		/// Returns true when the caller may go on and replace or drop the current library. Yes
		/// returns whatever PromptSaveFile reports, No discards the changes, and Cancel or closing
		/// the box returns false.
		/// </summary>
		private bool ConfirmDiscard()
		{
			if (!bDirtyLibrary)
			{
				return true;
			}
			MsgBoxResult msgBoxResult;
			if (string.IsNullOrEmpty(sMyShortName))
			{
				msgBoxResult = Interaction.MsgBox("Save this sound library?", MsgBoxStyle.YesNoCancel, "New library");
			}
			else
			{
				msgBoxResult = Interaction.MsgBox("Save changes to " + sMyShortName, MsgBoxStyle.YesNoCancel, "Save " + sMyShortName);
			}
			switch (msgBoxResult)
			{
			case MsgBoxResult.Yes:
				return PromptSaveFile();
			case MsgBoxResult.No:
				return true;
			default:
				return false;
			}
		}

		private void mnuFileLoadLibrary_Click(object sender, EventArgs e)
		{
			if (!ConfirmDiscard())
			{
				return;
			}
			OpenFileDialog openFileDialog = new OpenFileDialog();
			openFileDialog.InitialDirectory = modCommon.sBasePath + "xml\\";
			openFileDialog.Filter = "XML files (*.xml)|*.xml";
			if (openFileDialog.ShowDialog() == DialogResult.OK)
			{
				DoLoadLibrary(openFileDialog.FileName);
			}
		}

		/// <summary>
		/// Phase one parses the file into local arrays and a list, so a malformed or unreadable
		/// file is reported and the grid is left as it was. Phase two clears the sounds, grid and
		/// picture cache and fills rows from the parsed data.
		/// </summary>
		private void DoLoadLibrary(string SourceFile)
		{
			string[] bankNames = new string[10];
			string[] sectionNames = new string[100];
			List<LibraryTrack> tracks = new List<LibraryTrack>();
			int skipped = 0;
			try
			{
				XmlDocument xmlDocument = new XmlDocument();
				xmlDocument.Load(SourceFile);
				int bankOrder = 0;
				// The path is absolute, so Bank elements are taken from directly under the root
				// whatever the root element is named.
				foreach (XmlElement bankElement in xmlDocument.DocumentElement.SelectNodes("/*/Bank"))
				{
					// A Bank without an Index attribute takes its position among banks, so a file
					// with three unindexed banks fills banks 0, 1 and 2. An invalid index skips
					// the bank and everything inside it.
					int bank = ReadLibraryIndex(bankElement, bankOrder);
					bankOrder = checked(bankOrder + 1);
					if (bank < 0)
					{
						skipped = checked(skipped + 1);
						continue;
					}
					bankNames[bank] = bankElement.GetAttribute("Name");
					int sectionOrder = 0;
					foreach (XmlElement sectionElement in bankElement.SelectNodes("Section"))
					{
						int section = ReadLibraryIndex(sectionElement, sectionOrder);
						sectionOrder = checked(sectionOrder + 1);
						if (section < 0)
						{
							skipped = checked(skipped + 1);
							continue;
						}
						// Section names are kept flat at bank*10 + section; for example, bank 3
						// section 4 is slot 34.
						sectionNames[checked(bank * 10 + section)] = sectionElement.GetAttribute("Name");
						foreach (XmlElement trackElement in sectionElement.SelectNodes("Track"))
						{
							// A missing, non-numeric or out-of-range track Number skips only that
							// track. If two tracks share a number, the later one overwrites the
							// earlier one's row in phase two.
							if (!int.TryParse(trackElement.GetAttribute("Number"), out var trackNumber) || trackNumber < 0 || trackNumber > 9)
							{
								skipped = checked(skipped + 1);
								continue;
							}
							LibraryTrack libraryTrack = new LibraryTrack();
							libraryTrack.Row = checked(bank * 100 + section * 10 + trackNumber);
							libraryTrack.Name = trackElement.GetAttribute("Name");
							libraryTrack.Graphic = trackElement.GetAttribute("Graphic");
							libraryTrack.FullPath = trackElement.GetAttribute("Fullpath");
							string loopText = trackElement.GetAttribute("Loop");
							// Accepts "1", as written by DoSaveFile, or "True" in any case; every
							// other value means no loop.
							libraryTrack.LoopTrack = loopText == "1" || string.Equals(loopText, "True", StringComparison.OrdinalIgnoreCase);
							// Missing or bad numbers fall back to defaults, and the rest are
							// clamped: Volume 0 to 200 (default 100), Speed 90 to 110 (default
							// 100), Pitch 500 to 1500 (default 1000).
							libraryTrack.Length = ReadLibraryNumber(trackElement, "Length", 0, 0, int.MaxValue);
							libraryTrack.Volume = ReadLibraryNumber(trackElement, "Volume", 100, 0, 200);
							libraryTrack.Speed = ReadLibraryNumber(trackElement, "Speed", 100, 90, 110);
							libraryTrack.Pitch = ReadLibraryNumber(trackElement, "Pitch", 1000, 500, 1500);
							libraryTrack.Comment = trackElement.InnerText;
							tracks.Add(libraryTrack);
						}
					}
				}
			}
			catch (Exception ex)
			{
				Logger.Log("Library load failed: " + SourceFile + ": " + ex.ToString(), Logger.LogLevels.Severe);
				Interaction.MsgBox("The library could not be loaded.\r\n" + ex.Message, MsgBoxStyle.SystemModal, "Error");
				return;
			}
			try
			{
				ClearAllSounds();
				ResetGrid();
				PictureCache.ClearPictureMemory();
				for (int i = 0; i <= 9; i++)
				{
					if (bankNames[i] != null)
					{
						iGridFX.Cells[checked(i * 100), "Bank"].Value = bankNames[i];
					}
				}
				for (int j = 0; j <= 99; j++)
				{
					if (sectionNames[j] != null)
					{
						// Maps the flat slot back to the section's first grid row; for example,
						// slot 34 becomes row 3*100 + 4*10 = 340.
						iGridFX.Cells[checked(j / 10 * 100 + j % 10 * 10), "Section"].Value = sectionNames[j];
					}
				}
				int missingFiles = 0;
				foreach (LibraryTrack track in tracks)
				{
					iGRow row = iGridFX.Rows[track.Row];
					// Each track row copies its bank and section names from the header rows, so a
					// name left out of the file shows whatever ResetGrid put there.
					row.Cells["Bank"].Value = iGridFX.Cells[checked(track.Row / 100 * 100), "Bank"].Value;
					row.Cells["Section"].Value = iGridFX.Cells[checked(track.Row / 10 * 10), "Section"].Value;
					row.Cells["Name"].Value = track.Name;
					row.Cells["Graphic"].Value = track.Graphic;
					row.Cells["Fullpath"].Value = track.FullPath;
					if (track.LoopTrack)
					{
						row.Cells["Loop"].Value = "1";
						row.Cells["VisualLength"].Value = "LOOP";
					}
					else
					{
						row.Cells["Loop"].Value = "0";
						row.Cells["VisualLength"].Value = modCommon.PlayTimeFormat(track.Length);
					}
					row.Cells["Length"].Value = track.Length;
					row.Cells["Volume"].Value = track.Volume;
					row.Cells["Speed"].Value = track.Speed;
					row.Cells["Pitch"].Value = track.Pitch;
					row.Cells["Comment"].Value = track.Comment;
					row.Cells["Ready"].Value = 1;
					// Tracks whose audio file is missing are still loaded and marked Ready; they
					// are only counted for the history message.
					if (string.IsNullOrEmpty(track.FullPath) || !File.Exists(track.FullPath))
					{
						missingFiles = checked(missingFiles + 1);
					}
				}
				SetBank();
				SetSection();
				LoadTracks(iCurrentBank, iCurrentSection);
				sMyFileName = SourceFile;
				sMyShortName = modCommon.ParseName(sMyFileName);
				bDirtyLibrary = false;
				HistoryEvent("Load " + sMyShortName);
				if (skipped > 0)
				{
					HistoryEvent(Conversions.ToString(skipped) + " library entries skipped");
				}
				if (missingFiles > 0)
				{
					HistoryEvent(Conversions.ToString(missingFiles) + " track files not found");
				}
				DoRefreshCaption();
			}
			catch (Exception ex)
			{
				// The grid may already be partly rebuilt here, so the file name is cleared and the
				// caption no longer points at the source file.
				sMyFileName = "";
				sMyShortName = "";
				DoRefreshCaption();
				Logger.Log("Library load failed: " + SourceFile + ": " + ex.ToString(), Logger.LogLevels.Severe);
				Interaction.MsgBox("The library could not be loaded.\r\n" + ex.Message, MsgBoxStyle.SystemModal, "Error");
			}
		}

		/// <summary>
		/// Returns the Index attribute if present, or otherwise the element's position, as long as
		/// it lies in 0 to 9; a bad value gives -1. For example, Index="12" gives -1, and the third
		/// element with no Index gives 2.
		/// </summary>
		private int ReadLibraryIndex(XmlElement element, int order)
		{
			int result = order;
			if (element.HasAttribute("Index") && !int.TryParse(element.GetAttribute("Index"), out result))
			{
				return -1;
			}
			if (result < 0 || result > 9)
			{
				return -1;
			}
			return result;
		}

		/// <summary>
		/// A missing or non-numeric attribute returns defaultValue unchanged; a parsed value is
		/// clamped into [minValue, maxValue]. For example, Speed "120" gives 110, and Pitch "abc"
		/// gives 1000.
		/// </summary>
		private int ReadLibraryNumber(XmlElement element, string name, int defaultValue, int minValue, int maxValue)
		{
			if (!int.TryParse(element.GetAttribute(name), out var result))
			{
				return defaultValue;
			}
			return Math.Max(minValue, Math.Min(maxValue, result));
		}

		private void lblTrack_DoubleClick(object sender, EventArgs e)
		{
			Label label = (Label)sender;
			DoStartEdit(Conversions.ToInteger(label.Tag));
		}

		private void DoStartEdit(int index)
		{
			if (!bAllowTrackEdit)
			{
				HistoryEvent("Editing is locked");
				return;
			}
			// The row number is formed by joining the digits: bank 2, section 5, track 3 gives
			// "253", and bank 0, section 0, track 7 gives "007", which is 7. This matches bank*100
			// + section*10 + track only while each part is a single digit.
			int row = checked((int)Math.Round(Conversion.Val(iCurrentBank.ToString() + iCurrentSection.ToString() + index.ToString())));
			frmEditTrack frmEditTrack = new frmEditTrack();
			frmEditTrack.TopMost = true;
			frmEditTrack.ThisTrack.iBank = iCurrentBank;
			frmEditTrack.ThisTrack.iSection = iCurrentSection;
			frmEditTrack.ThisTrack.iTrack = index;
			frmEditTrack.ThisTrack.Path = iGridFX.Cells[row, "FullPath"].Text ?? "";
			frmEditTrack.ThisTrack.Name = iGridFX.Cells[row, "Name"].Text ?? "";
			frmEditTrack.ThisTrack.Comment = iGridFX.Cells[row, "Comment"].Text ?? "";
			frmEditTrack.ThisTrack.GraphicPath = iGridFX.Cells[row, "Graphic"].Text ?? "";
			// The Loop cell holds the string "1" after a load; Visual Basic's object comparison
			// turns a numeric string into a number, so that still equals 1.
			if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(iGridFX.Cells[row, "Loop"].Value, 1, false)))
			{
				frmEditTrack.ThisTrack.LoopPlay = true;
			}
			else
			{
				frmEditTrack.ThisTrack.LoopPlay = false;
			}
			frmEditTrack.ThisTrack.Length = Conversions.ToInteger(iGridFX.Cells[row, "Length"].Value);
			// editPreview refers to the open editor only while the modal dialog runs, and the
			// finally block clears it even if ShowDialog throws.
			editPreview = frmEditTrack;
			try
			{
				frmEditTrack.ShowDialog();
			}
			finally
			{
				editPreview = null;
			}
			// The library becomes dirty only if the editor reports that it wrote changes; the
			// buttons and caption are refreshed either way.
			if (frmEditTrack.bWritten)
			{
				bDirtyLibrary = true;
			}
			frmEditTrack.Dispose();
			LoadTracks(iCurrentBank, iCurrentSection);
			DoRefreshCaption();
		}

		private void RefreshTrackButtons()
		{
			for (int i = 0; i <= 9; i++)
			{
				int row = Conversions.ToInteger(iCurrentBank.ToString() + iCurrentSection.ToString() + i.ToString());
				// A track whose SoundNumb is above zero is shown warm, and any other value,
				// including an empty cell, is shown cold.
				if (Conversions.ToBoolean(Operators.ConditionalCompareObjectGreater(iGridFX.Cells[row, "SoundNumb"].Value, 0, false)))
				{
					CheckSetButton(i, "warm");
				}
				else
				{
					CheckSetButton(i, "cold");
				}
			}
		}

		private void CheckSetButton(int index, string warmth)
		{
			// Position in TrackButtons() is used here, while SetTrackFace reads the index from the
			// button's Tag, so ButtonN is expected to carry Tag N.
			bTrackWarm[index] = warmth == "warm";
			SetTrackFace(TrackButtons()[index]);
		}

		private void SetTrackFace(UltraButton button)
		{
			// Until StyleTrackButtons has built the appearances, faces are left untouched.
			if (appTrackCold == null)
			{
				return;
			}
			int index = int.Parse(Conversions.ToString(button.Tag));
			bool hovered = bTrackHover[index];
			Infragistics.Win.Appearance appearance = appTrackCold;
			string caption = Conversions.ToString(button.Tag);
			// Warm takes priority over hover, and both show the play icon with no text; a cold
			// button that is not hovered shows its digit instead.
			if (bTrackWarm[index])
			{
				appearance = appTrackWarm;
				caption = "";
			}
			else if (hovered)
			{
				appearance = appTrackHover;
				caption = "";
			}
			// Appearance and text are assigned only when they differ, so repeated refreshes with
			// unchanged state leave the button as it is.
			if (button.Appearance != appearance)
			{
				button.Appearance = appearance;
			}
			if ((Conversions.ToString(button.Text) ?? "") != (caption ?? ""))
			{
				button.Text = caption;
			}
		}

		/// <summary>
		/// Hover is tracked by these handlers, not by the control's hot-track image, which
		/// StyleTrackButtons clears for track buttons.
		/// </summary>
		private void TrackButton_MouseEnter(object sender, EventArgs e)
		{
			UltraButton ultraButton = (UltraButton)sender;
			bTrackHover[int.Parse(Conversions.ToString(ultraButton.Tag))] = true;
			SetTrackFace(ultraButton);
		}

		private void TrackButton_MouseLeave(object sender, EventArgs e)
		{
			UltraButton ultraButton = (UltraButton)sender;
			bTrackHover[int.Parse(Conversions.ToString(ultraButton.Tag))] = false;
			SetTrackFace(ultraButton);
		}

		private UltraButton[] TrackButtons()
		{
			return new UltraButton[10] { Button0, Button1, Button2, Button3, Button4, Button5, Button6, Button7, Button8, Button9 };
		}

		private UltraButton[] StopButtons()
		{
			return new UltraButton[10] { Stop0, Stop1, Stop2, Stop3, Stop4, Stop5, Stop6, Stop7, Stop8, Stop9 };
		}

		/// <summary>
		/// Icons are sized to 80% of the font height, with a minimum of 10 pixels: a 20-pixel font
		/// gives 16, and a 10-pixel font gives 10. The previous bitmaps are disposed only after
		/// every button has been given the new ones.
		/// </summary>
		private void StyleTrackButtons(Font fnt)
		{
			Bitmap[] oldBitmaps = new Bitmap[4] { imgPlay, imgPlayHot, imgStop, imgStopHot };
			int iconSize = Math.Max(10, checked((int)Math.Round(fnt.Height * 0.8)));
			imgPlay = DrawPlayGraphic(iconSize, Color.FromArgb(64, 64, 64));
			imgPlayHot = DrawPlayGraphic(iconSize, Color.FromArgb(0, 160, 0));
			imgStop = DrawStopGraphic(iconSize, Color.FromArgb(64, 64, 64));
			imgStopHot = DrawStopGraphic(iconSize, Color.FromArgb(220, 30, 30));
			Infragistics.Win.Appearance normalLook = (Infragistics.Win.Appearance)Bank0.Appearance;
			Infragistics.Win.Appearance checkedAppearance = (Infragistics.Win.Appearance)Bank0.CheckedAppearance;
			// All three track looks start from Bank0's normal appearance; warm then takes each
			// colour of Bank0's checked look that is actually set.
			appTrackCold = BankStyledAppearance(normalLook, null);
			appTrackHover = BankStyledAppearance(normalLook, imgPlay);
			appTrackWarm = BankStyledAppearance(normalLook, imgPlayHot);
			if (!checkedAppearance.BackColor.IsEmpty)
			{
				appTrackWarm.BackColor = checkedAppearance.BackColor;
			}
			if (!checkedAppearance.BackColor2.IsEmpty)
			{
				appTrackWarm.BackColor2 = checkedAppearance.BackColor2;
			}
			if (!checkedAppearance.BorderColor.IsEmpty)
			{
				appTrackWarm.BorderColor = checkedAppearance.BorderColor;
			}
			if (!checkedAppearance.ForeColor.IsEmpty)
			{
				appTrackWarm.ForeColor = checkedAppearance.ForeColor;
			}
			// One Appearance object is shared by all ten stop buttons.
			Infragistics.Win.Appearance stopLook = BankStyledAppearance(normalLook, imgStop);
			foreach (UltraButton trackButton in TrackButtons())
			{
				trackButton.UseAppStyling = false;
				trackButton.UseHotTracking = DefaultableBoolean.True;
				trackButton.ImageList = null;
				trackButton.ImageSize = imgPlay.Size;
				trackButton.Font = fnt;
				trackButton.HotTrackAppearance.Image = null;
				trackButton.PressedAppearance.Image = imgPlayHot;
				SetTrackFace(trackButton);
			}
			foreach (UltraButton stopButton in StopButtons())
			{
				stopButton.UseAppStyling = false;
				stopButton.UseHotTracking = DefaultableBoolean.True;
				stopButton.ImageList = null;
				stopButton.ImageSize = imgStop.Size;
				stopButton.Appearance = stopLook;
				stopButton.HotTrackAppearance.Image = imgStopHot;
				stopButton.PressedAppearance.Image = imgStopHot;
			}
			foreach (Bitmap image in oldBitmaps)
			{
				if (image != null)
				{
					image.Dispose();
				}
			}
		}

		/// <summary>
		/// Works on a clone, so setting the image and alignment does not alter the bank button's
		/// own appearance.
		/// </summary>
		private Infragistics.Win.Appearance BankStyledAppearance(Infragistics.Win.Appearance bankLook, Image img)
		{
			Infragistics.Win.Appearance appearance = (Infragistics.Win.Appearance)bankLook.Clone();
			appearance.Image = img;
			appearance.ImageHAlign = HAlign.Center;
			appearance.ImageVAlign = VAlign.Middle;
			return appearance;
		}

		/// <summary>
		/// Draws a right-pointing triangle set in proportion to the square. For size 20, the points
		/// are (4,2), (18.4,10) and (4,18).
		/// </summary>
		private Bitmap DrawPlayGraphic(int size, Color fill)
		{
			Bitmap bitmap = new Bitmap(size, size);
			using (Graphics graphics = Graphics.FromImage(bitmap))
			{
				using (SolidBrush solidBrush = new SolidBrush(fill))
				{
					graphics.SmoothingMode = SmoothingMode.AntiAlias;
					graphics.FillPolygon(solidBrush, new PointF[3]
					{
						new PointF(size * 0.2f, size * 0.1f),
						new PointF(size * 0.92f, size * 0.5f),
						new PointF(size * 0.2f, size * 0.9f)
					});
				}
			}
			return bitmap;
		}

		/// <summary>
		/// Draws a rounded square inset by 12% on each side, with corner arcs whose diameter is 30%
		/// of the size. For size 20, the inset is 2.4, the side is 15.2 and the arcs are 6 across.
		/// The corners are added clockwise from the top left.
		/// </summary>
		private Bitmap DrawStopGraphic(int size, Color fill)
		{
			Bitmap bitmap = new Bitmap(size, size);
			float inset = size * 0.12f;
			float side = size - inset * 2f;
			float arc = size * 0.3f;
			using (Graphics graphics = Graphics.FromImage(bitmap))
			{
				using (SolidBrush solidBrush = new SolidBrush(fill))
				{
					using (GraphicsPath graphicsPath = new GraphicsPath())
					{
						graphics.SmoothingMode = SmoothingMode.AntiAlias;
						graphicsPath.AddArc(inset, inset, arc, arc, 180f, 90f);
						graphicsPath.AddArc(inset + side - arc, inset, arc, arc, 270f, 90f);
						graphicsPath.AddArc(inset + side - arc, inset + side - arc, arc, arc, 0f, 90f);
						graphicsPath.AddArc(inset, inset + side - arc, arc, arc, 90f, 90f);
						graphicsPath.CloseFigure();
						graphics.FillPath(solidBrush, graphicsPath);
					}
				}
			}
			return bitmap;
		}

		private void RefreshTrackTimers()
		{
			for (int i = 0; i <= 9; i++)
			{
				int row = Conversions.ToInteger(iCurrentBank.ToString() + iCurrentSection.ToString() + i.ToString());
				// Each label shows the row's Status text, or an empty string if the cell has no
				// text.
				DoDrawTime(i, iGridFX.Cells[row, "Status"].Text ?? "");
			}
		}

		private void DoDrawTime(int index, string value)
		{
			// Indexes outside 0 to 9 match no case and change nothing.
			switch (index)
			{
			case 0:
				lblTime0.Text = value;
				break;
			case 1:
				lblTime1.Text = value;
				break;
			case 2:
				lblTime2.Text = value;
				break;
			case 3:
				lblTime3.Text = value;
				break;
			case 4:
				lblTime4.Text = value;
				break;
			case 5:
				lblTime5.Text = value;
				break;
			case 6:
				lblTime6.Text = value;
				break;
			case 7:
				lblTime7.Text = value;
				break;
			case 8:
				lblTime8.Text = value;
				break;
			case 9:
				lblTime9.Text = value;
				break;
			}
		}

		private void SplitContainer1_SplitterMoved(object sender, SplitterEventArgs e)
		{
			FocusGrid();
		}

		/// <summary>
		/// Files fill consecutive slots from the drop target to the end of its section; dropping on
		/// row 347 leaves room for rows 347 to 349 only. The slot advances only when ProcessFileAdd
		/// succeeds, so a rejected file does not use up a slot.
		/// </summary>
		private void DoProcessDrop(int index, string[] theFiles)
		{
			if (!bAllowTrackDrag)
			{
				HistoryEvent("File drag locked");
				return;
			}
			int lastRow = checked(index / 10 * 10 + 9);
			int filesTried = 0;
			foreach (string filePath in theFiles)
			{
				if (index > lastRow)
				{
					// Counts the files not yet tried, so a drop of five files on row 347 that
					// fills three slots reports 2 not added.
					HistoryEvent(checked(theFiles.Length - filesTried).ToString() + " files not added: end of section");
					break;
				}
				filesTried = checked(filesTried + 1);
				HistoryEvent(filePath);
				try
				{
					if (ProcessFileAdd(index, filePath))
					{
						index = checked(index + 1);
					}
				}
				catch (Exception ex)
				{
					HistoryEvent("Can't add " + modCommon.ParseName(filePath));
					Logger.Log("File drop failed: " + filePath + ": " + ex.ToString(), Logger.LogLevels.Severe);
				}
			}
			DoRefreshCaption();
		}

		private void Panel_DragDrop(object sender, DragEventArgs e)
		{
			Panel panel = (Panel)sender;
			// The panel's Tag supplies the track digit, joined after the bank and section digits
			// in the same way as in DoStartEdit.
			int index = checked((int)Math.Round(Conversion.Val(Operators.ConcatenateObject(iCurrentBank.ToString() + iCurrentSection.ToString(), panel.Tag))));
			if (e.Data.GetDataPresent("FileDrop"))
			{
				string[] theFiles = (string[])e.Data.GetData("FileDrop", autoConvert: true);
				DoProcessDrop(index, theFiles);
			}
			// The buttons are reloaded even when no file data was present in the drop.
			LoadTracks(iCurrentBank, iCurrentSection);
			FocusGrid();
		}

		private void Panel_DragOver(object sender, DragEventArgs e)
		{
			// Copy is offered only when dragging is allowed and the data holds files, which
			// matches the checks made on drop.
			if (bAllowTrackDrag && e.Data.GetDataPresent("FileDrop"))
			{
				e.Effect = DragDropEffects.Copy;
			}
			else
			{
				e.Effect = DragDropEffects.None;
			}
		}

		private void mnuCustDisplay_Click(object sender, EventArgs e)
		{
			frmCustDisplay frmCustDisplay = new frmCustDisplay();
			frmCustDisplay.TopMost = true;
			// Settings are committed only on OK, but the fonts and styles are reapplied from the
			// current settings whichever way the dialog closes.
			if (frmCustDisplay.ShowDialog() == DialogResult.OK)
			{
				CommitSettings();
			}
			frmCustDisplay.Dispose();
			DoPrepareFonts();
		}

		private void CommitSettings()
		{
			if (!modCommon.iniAmpsFx.Commit())
			{
				Interaction.MsgBox("Your settings could not be saved.\r\nSee C:\\AMPS\\LOG for details.", MsgBoxStyle.Exclamation, "Settings");
			}
		}

		private void DoPrepareFonts()
		{
			LoadDJLogo();
			ProcessButtonFont();
			ProcessTitleFont();
			ProcessCommentFont();
			// Display/CatStyle is read as text, defaults to "4", and is turned into a rounded
			// integer before it is passed to StyleButtons.
			SetButtonStyles(modCommon.StyleButtons(checked((int)Math.Round(Conversion.Val(modCommon.iniAmpsFx.GetSetting("Display/CatStyle", "4"))))));
		}
	}
}
