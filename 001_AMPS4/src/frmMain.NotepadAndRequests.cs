/*
 * Handles a group of main-form events. It lays out the two playlist info strips and the clock when
 * their panels resize, and runs a paged notepad kept as a list of strings and saved to a binary
 * file. It opens the options, preferences, layout, print and report dialogs, and drains the queue
 * of live events on a timer. The three layout handlers share one re-entry flag, and each keeps the
 * last size it handled. The notepad methods share myNotepads with the 1-based iNotepadCur and
 * iNotepadMax; each page change first copies the editor text back with DoSaveNotepad, then moves,
 * redraws with RefreshNotepad and writes the file.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using Microsoft.Web.WebView2.WinForms;
using Switch;
using TenTec.Windows.iGridLib;

namespace AMPS4;

public partial class frmMain : Form
{
	/// <summary>
	/// Stretches the three labels to the strip's full height at top 0 and places them along
	/// iGridPlayList1. For any language but "HEB", the end label sits right-aligned 3 px inside the
	/// grid, the footer 4 px to its left, and the track count 3 px from the grid's left; for "HEB"
	/// the order is mirrored. Example: a grid at Left 10, Width 500, with an 80-wide end label
	/// gives that label Left 427, and a 100-wide footer gets Left 323.
	/// </summary>
	private void pnlPlayList1Info_Layout(object sender, LayoutEventArgs e)
	{
		// Re-run only when pnlPlayList1Info's size actually changes. The
		// _bInLayoutGuard stops recursive re-entry.
		if (pnlPlayList1Info.Size == _lastSize_pnlPlayList1Info)
			return;
		// The size is recorded before the guard check, so a resize that arrives while another
		// handler holds the guard counts as seen and is laid out only on the next size change.
		_lastSize_pnlPlayList1Info = pnlPlayList1Info.Size;
		if (_bInLayoutGuard) return;
		// The flag is shared with pnlPlayList2Info_Layout and pnlClock_Layout, so while one runs,
		// the others return at once; finally clears it even if a setter throws.
		_bInLayoutGuard = true;
		try
		{
			// AutoSize is turned off so the Height set below sticks, and MiddleLeft centres the
			// text vertically in the full strip height.
			lblPlayList1TrackCount.AutoSize = false;
			lblPlayList1TrackCount.TextAlign = ContentAlignment.MiddleLeft;
			lblPlayList1Footer.AutoSize = false;
			lblPlayList1Footer.TextAlign = ContentAlignment.MiddleLeft;
			lblPlayList1TrackCount.Height = pnlPlayList1Info.Height;
			lblPlayList1TrackCount.Top = 0;
			lblPlayList1Footer.Height = pnlPlayList1Info.Height;
			lblPlayList1Footer.Top = 0;
			lblPlayList1Ends.Height = pnlPlayList1Info.Height;
			lblPlayList1Ends.Top = 0;
			if (string.IsNullOrEmpty(AppState.sDisplayLanguage) || !(AppState.sDisplayLanguage == "HEB"))
			{
				// checked arithmetic throws OverflowException instead of wrapping if a sum leaves
				// the int range.
				lblPlayList1Ends.Left = checked(iGridPlayList1.Left + iGridPlayList1.Width - lblPlayList1Ends.Width - 3);
				lblPlayList1Footer.Left = checked(lblPlayList1Ends.Left - lblPlayList1Footer.Width - 4);
				lblPlayList1TrackCount.Left = checked(iGridPlayList1.Left + 3);
			}
			else
			{
				lblPlayList1Ends.Left = checked(iGridPlayList1.Left + 3);
				lblPlayList1Footer.Left = checked(lblPlayList1Ends.Left + lblPlayList1Ends.Width + 4);
				lblPlayList1TrackCount.Left = checked(iGridPlayList1.Left + iGridPlayList1.Width - lblPlayList1TrackCount.Width);
			}
		}
		finally
		{
			_bInLayoutGuard = false;
		}
	}

	/// <summary>
	/// Same layout as pnlPlayList1Info_Layout, applied to the second playlist's strip, labels and
	/// iGridPlayList2, with its own last-size field.
	/// </summary>
	private void pnlPlayList2Info_Layout(object sender, LayoutEventArgs e)
	{
		if (pnlPlayList2Info.Size == _lastSize_pnlPlayList2Info)
			return;
		_lastSize_pnlPlayList2Info = pnlPlayList2Info.Size;
		if (_bInLayoutGuard) return;
		_bInLayoutGuard = true;
		try
		{
			lblPlayList2TrackCount.AutoSize = false;
			lblPlayList2TrackCount.TextAlign = ContentAlignment.MiddleLeft;
			lblPlayList2Footer.AutoSize = false;
			lblPlayList2Footer.TextAlign = ContentAlignment.MiddleLeft;
			lblPlayList2TrackCount.Height = pnlPlayList2Info.Height;
			lblPlayList2TrackCount.Top = 0;
			lblPlayList2Footer.Height = pnlPlayList2Info.Height;
			lblPlayList2Footer.Top = 0;
			lblPlayList2Ends.Height = pnlPlayList2Info.Height;
			lblPlayList2Ends.Top = 0;
			if (string.IsNullOrEmpty(AppState.sDisplayLanguage) || !(AppState.sDisplayLanguage == "HEB"))
			{
				lblPlayList2Ends.Left = checked(iGridPlayList2.Left + iGridPlayList2.Width - lblPlayList2Ends.Width - 3);
				lblPlayList2Footer.Left = checked(lblPlayList2Ends.Left - lblPlayList2Footer.Width - 4);
				lblPlayList2TrackCount.Left = checked(iGridPlayList2.Left + 3);
			}
			else
			{
				lblPlayList2Ends.Left = checked(iGridPlayList2.Left + 3);
				lblPlayList2Footer.Left = checked(lblPlayList2Ends.Left + lblPlayList2Ends.Width + 4);
				lblPlayList2TrackCount.Left = checked(iGridPlayList2.Left + iGridPlayList2.Width - lblPlayList2TrackCount.Width);
			}
		}
		finally
		{
			_bInLayoutGuard = false;
		}
	}

	/// <summary>
	/// Prompts for a list with index 3, the same index cmdSaveR_Click passes for saving, then
	/// returns focus to the grid.
	/// </summary>
	private void cmdLoadR_Click(object sender, EventArgs e)
	{
		DoPromptLoadList(3);
		FocusGrid();
	}

	/// <summary>
	/// Centres pnlClockFace horizontally at top 0 and makes lblTime as wide as the face and 80% of
	/// its height. Example: a 300-wide panel with a 120-wide face gives Left floor(150 - 60) = 90,
	/// and a face 50 high gives lblTime a height of 40.
	/// </summary>
	private void pnlClock_Layout(object sender, LayoutEventArgs e)
	{
		if (pnlClock.Size == _lastSize_pnlClock)
			return;
		_lastSize_pnlClock = pnlClock.Size;
		if (_bInLayoutGuard) return;
		_bInLayoutGuard = true;
		try
		{
			int newLeft = checked((int)Math.Round(Math.Floor((double)pnlClock.Width / 2.0 - (double)pnlClockFace.Width / 2.0)));
			int newLblH = checked((int)Math.Round(Math.Floor((double)pnlClockFace.Height * 0.8)));
			// Writes happen only when at least one value differs from its target.
			if (pnlClockFace.Left != newLeft || pnlClockFace.Top != 0 || lblTime.Top != 0 || lblTime.Width != pnlClockFace.Width || lblTime.Height != newLblH)
			{
				pnlClockFace.Left = newLeft;
				pnlClockFace.Top = 0;
				lblTime.Top = 0;
				lblTime.Width = pnlClockFace.Width;
				lblTime.Height = newLblH;
			}
		}
		finally
		{
			_bInLayoutGuard = false;
		}
	}

	private void mnuWinSkins_Click(object sender, EventArgs e)
	{
		DoShowSkinSelect();
	}

	private void mnuProWinSkins_Click(object sender, EventArgs e)
	{
		DoShowSkinSelect();
	}

	/// <summary>
	/// Copies the editor text into the current page slot (iNotepadCur is 1-based, hence the -1).
	/// This changes only the in-memory list; DoSaveNotepadBinary writes it to disk. Any exception,
	/// such as an index outside the list, is logged as critical and swallowed.
	/// </summary>
	private void DoSaveNotepad()
	{
		try
		{
			myNotepads[checked(iNotepadCur - 1)] = RichTextNotePad.Text;
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			AppState.Log(ex, AppState.LogLevels.Critical);
			ProjectData.ClearProjectError();
		}
	}

	/// <summary>
	/// Shows the counter as "current / max", for example "2 / 5", and loads that page into the
	/// editor, converting the list element with Conversions.ToString.
	/// </summary>
	private void RefreshNotepad()
	{
		lblNoteCount.Text = iNotepadCur + " / " + iNotepadMax;
		RichTextNotePad.Text = Conversions.ToString(myNotepads[checked(iNotepadCur - 1)]);
	}

	/// <summary>
	/// Saves the page being left, then steps back one page, wrapping from page 1 to the last. With
	/// 5 pages, page 1 goes to 5 and page 3 goes to 2. The file is written in every case.
	/// </summary>
	private void btnNoteDown_Click(object sender, EventArgs e)
	{
		DoSaveNotepad();
		if (iNotepadCur == 1)
		{
			iNotepadCur = iNotepadMax;
			RefreshNotepad();
			DoSaveNotepadBinary();
		}
		else
		{
			// Leaves the page unchanged if iNotepadCur is 0 or less, but the file is still
			// written.
			if (iNotepadCur > 1)
			{
				iNotepadCur = checked(iNotepadCur - 1);
				RefreshNotepad();
			}
			DoSaveNotepadBinary();
		}
	}

	/// <summary>
	/// Mirror of btnNoteDown_Click: it steps forward one page and wraps from the last page to 1, so
	/// with 5 pages, page 5 goes to 1.
	/// </summary>
	private void btnNoteUp_Click(object sender, EventArgs e)
	{
		DoSaveNotepad();
		if (iNotepadCur == iNotepadMax)
		{
			iNotepadCur = 1;
			RefreshNotepad();
			DoSaveNotepadBinary();
		}
		else
		{
			if (iNotepadCur < iNotepadMax)
			{
				iNotepadCur = checked(iNotepadCur + 1);
				RefreshNotepad();
			}
			DoSaveNotepadBinary();
		}
	}

	/// <summary>
	/// Appends an empty page and jumps to it. The count is capped at 99; at the cap, the click only
	/// copies the editor text into memory and does not write the file.
	/// </summary>
	private void cmdNotesNew_Click(object sender, EventArgs e)
	{
		DoSaveNotepad();
		if (iNotepadMax >= 99)
		{
			return;
		}
		myNotepads.Add("");
		iNotepadMax = myNotepads.Count;
		iNotepadCur = iNotepadMax;
		RefreshNotepad();
		DoSaveNotepadBinary();
	}

	/// <summary>
	/// Deletes the current page, asking first only when the page has text, which the dialog shows.
	/// Removing the only page leaves one empty page so the 1-based index stays valid. Removing the
	/// final page moves to the new last page: deleting page 4 of 4 shows page 3 of 3. A No answer
	/// just redraws and saves.
	/// </summary>
	private void cmdNotesClear_Click(object sender, EventArgs e)
	{
		DoSaveNotepad();
		if (string.IsNullOrEmpty(Conversions.ToString(myNotepads[checked(iNotepadCur - 1)])) || frmFancyMsgBox.ShowMsg(Conversions.ToString(myNotepads[checked(iNotepadCur - 1)]), MsgBoxStyle.YesNo, "Delete this note?", null) == MsgBoxResult.Yes)
		{
			myNotepads.RemoveAt(checked(iNotepadCur - 1));
			iNotepadMax = myNotepads.Count;
			if (iNotepadMax == 0)
			{
				myNotepads.Add("");
				iNotepadMax = 1;
			}
			if (iNotepadCur > iNotepadMax)
			{
				iNotepadCur = iNotepadMax;
			}
		}
		RefreshNotepad();
		DoSaveNotepadBinary();
	}

	/// <summary>
	/// Applies the chosen font and colour to the notepad and to both live text boxes, and stores
	/// them in the settings PrepareNotepad reads at start-up. Cancel changes nothing.
	/// </summary>
	private void cmdNotesFont_Click(object sender, EventArgs e)
	{
		FontDialog1.Font = RichTextNotePad.Font;
		FontDialog1.Color = RichTextNotePad.ForeColor;
		if (FontDialog1.ShowDialog(this) != DialogResult.Cancel)
		{
			RichTextNotePad.Font = FontDialog1.Font;
			RichTextNotePad.ForeColor = FontDialog1.Color;
			rTextLiveNotes.Font = FontDialog1.Font;
			rTextLiveNotes.ForeColor = FontDialog1.Color;
			rTextLiveLyrics.ForeColor = rTextLiveNotes.ForeColor;
			rTextLiveLyrics.Font = rTextLiveNotes.Font;
			Properties.Settings.Default["myNotesFontColor"] = FontDialog1.Color;
			Properties.Settings.Default["myNotesFont"] = FontDialog1.Font;
		}
	}

	/// <summary>
	/// Seeds the picker with the notepad's current colours and font. On anything but Cancel, it
	/// copies the chosen background to the notepad, both live boxes and the myNotesBackColor
	/// setting. The form is disposed here because a form shown with ShowDialog is not disposed on
	/// close.
	/// </summary>
	private void cmdNotesColor_Click(object sender, EventArgs e)
	{
		frmPickColor frmPickColor = new frmPickColor();
		frmPickColor.lblSample.BackColor = RichTextNotePad.BackColor;
		frmPickColor.lblSample.Font = RichTextNotePad.Font;
		frmPickColor.lblSample.ForeColor = RichTextNotePad.ForeColor;
		frmPickColor.UltraColorPicker.Color = RichTextNotePad.BackColor;
		frmPickColor.Text = "Select notepad color";
		if (frmPickColor.ShowDialog() != DialogResult.Cancel)
		{
			RichTextNotePad.BackColor = frmPickColor.UltraColorPicker.Color;
			rTextLiveNotes.BackColor = frmPickColor.UltraColorPicker.Color;
			rTextLiveLyrics.BackColor = rTextLiveNotes.BackColor;
			Properties.Settings.Default["myNotesBackColor"] = RichTextNotePad.BackColor;
		}
		frmPickColor.Dispose();
	}

	/// <summary>
	/// Applies the saved background, text colour and font to the notepad and the live notes box,
	/// loads the pages from the notes file, and opens at page 1. An empty load gets one blank page
	/// so RefreshNotepad's index 0 exists. The casts expect the settings to hold a Color, a Color
	/// and a Font.
	/// </summary>
	private void PrepareNotepad()
	{
		Color backColor = (Color)Properties.Settings.Default["myNotesBackColor"];
		RichTextNotePad.BackColor = backColor;
		rTextLiveNotes.BackColor = backColor;
		Color foreColor = (Color)Properties.Settings.Default["myNotesFontColor"];
		Font font = (Font)Properties.Settings.Default["myNotesFont"];
		RichTextNotePad.ForeColor = foreColor;
		RichTextNotePad.Font = font;
		rTextLiveNotes.ForeColor = foreColor;
		rTextLiveNotes.Font = font;
		myNotepads = modCommon.LoadArrayList("c:\\amps\\xml\\notes.bin");
		if (myNotepads.Count < 1)
		{
			myNotepads.Add("");
		}
		iNotepadMax = myNotepads.Count;
		iNotepadCur = 1;
		RefreshNotepad();
	}

	/// <summary>
	/// Writes the whole page list to the file PrepareNotepad reads; callers run DoSaveNotepad first
	/// so the editor text is included.
	/// </summary>
	private void DoSaveNotepadBinary()
	{
		modCommon.SaveArrayList("c:\\amps\\xml\\notes.bin", myNotepads);
	}

	private void RichTextNotePad_KeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.Escape)
		{
			FocusGrid();
		}
	}

	/// <summary>
	/// Leaving the editor saves the text to the list and then to disk.
	/// </summary>
	private void RichTextNotePad_Leave(object sender, EventArgs e)
	{
		DoSaveNotepad();
		DoSaveNotepadBinary();
	}

	private void cmdSaveR_Click(object sender, EventArgs e)
	{
		DoPromptSaveList(3);
		FocusGrid();
	}

	/// <summary>
	/// Reacts only if the logo dialog reports a change: an empty path clears pbDJLogo's image,
	/// otherwise modCommon.DoLoadDJLogo loads the path into it.
	/// </summary>
	private void mnuProWinLogo_Click(object sender, EventArgs e)
	{
		frmCustLogo frmCustLogo = new frmCustLogo();
		frmCustLogo.ShowDialog(this);
		if (frmCustLogo.bDirty)
		{
			string logoPath = frmCustLogo.txtLogoPath.Text;
			if (string.IsNullOrEmpty(logoPath))
			{
				pbDJLogo.BackgroundImage = null;
			}
			else
			{
				modCommon.DoLoadDJLogo(pbDJLogo, logoPath);
			}
		}
		frmCustLogo.Dispose();
	}

	/// <summary>
	/// Stores the press point in screen coordinates in myWindowPos, which btMoreInfo_MouseDown also
	/// sets; PointToScreen converts from the button's client coordinates.
	/// </summary>
	private void btnMapHistory_MouseDown(object sender, MouseEventArgs e)
	{
		Control button = (Control)sender;
		myWindowPos = new Point(e.X, e.Y);
		myWindowPos = button.PointToScreen(myWindowPos);
	}

	private void igridCalendar_Click(object sender, EventArgs e)
	{
		DoShowHistory();
	}

	/// <summary>
	/// Opens the wizard only while the library is not loading, right-to-left when the display
	/// language is "HEB".
	/// </summary>
	private void mnuToolsTTC_Click(object sender, EventArgs e)
	{
		if (!library.Loading)
		{
			frmTTCWizard frmTTCWizard = new frmTTCWizard();
			if (!string.IsNullOrEmpty(AppState.sDisplayLanguage) && AppState.sDisplayLanguage == "HEB")
			{
				frmTTCWizard.RightToLeft = RightToLeft.Yes;
			}
			frmTTCWizard.ShowDialog(this);
			frmTTCWizard.Dispose();
		}
	}

	/// <summary>
	/// Each vertical scroll asks the library to fill the rows now in view.
	/// </summary>
	private void iGridLibrary_VScrollBarValueChanged(object sender, EventArgs e)
	{
		library.FillVisible();
	}

	private void iGridLibrary_BeforeContentsSorted(object sender, EventArgs e)
	{
	}

	/// <summary>
	/// Polls until the library finishes loading, then disables itself before LoadComplete so later
	/// ticks do not call it again. If LoadComplete throws, the error is logged and _liveReady is
	/// set so queued live events can drain. During start-up (startup not complete and no busy
	/// worker), the splash is closed and the form made fully visible before the error is shown.
	/// </summary>
	private void tmrLoadDelay_Tick(object sender, EventArgs e)
	{
        DebugLog.Print(lblStatus.Text);
		if (!library.Loading)
		{
			tmrLoadDelay.Enabled = false;
			try
			{
				LoadComplete();
				// The library may have come up incomplete; say so instead of
				// leaving a blank grid.
				if (library.LoadFailed)
				{
					frmFancyMsgBox.ShowMsg("The library could not be loaded completely.\r\n\r\nUse Tools > Refresh to load it again (see the log for the error).", MsgBoxStyle.Exclamation, "AMPS Library", null);
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				AppState.Log("LoadComplete failed: " + ex.ToString(), AppState.LogLevels.Critical);
				_liveReady = true;
				if (!bStartupComplete && !bWorkerBusy)
				{
					// Errors while closing the splash are swallowed so the form still becomes
					// visible.
					try
					{
						if (modCommon.fSplash != null)
						{
							modCommon.fSplash.Hide();
							modCommon.fSplash.Dispose();
							modCommon.fSplash = null;
						}
					}
					catch
					{
					}
					Opacity = 1.0;
					Visible = true;
				}
				frmFancyMsgBox.ShowMsg("The library loaded with an error:\r\n" + ex.Message + "\r\n\r\nDetails are in the AMPS log.", MsgBoxStyle.OkOnly, "AMPS", null);
				ProjectData.ClearProjectError();
			}
		}
		// Repaints synchronously on every tick, whether or not loading has finished.
		Refresh();
	}

	/// <summary>
	/// Shows the text in the status bar and sets the progress bar from modCommon.percentLoading
	/// rounded to an int, so 37.6 shows as 38. Forwards the text to the splash only while it is
	/// visible, ignoring errors from it, then repaints at once.
	/// </summary>
	public void SetStatus(string text)
	{
		lblStatus.Text = text;
		sbProgress.Value = (int)Math.Round(modCommon.percentLoading);
		try
		{
			if (modCommon.fSplash != null && modCommon.fSplash.Visible)
			{
				modCommon.fSplash.UpdateStatus(text);
			}
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
		Refresh();
	}

	/// <summary>
	/// Outside SQL data mode, the default header sort is blocked while the library loads or a bulk
	/// task runs. In SQL data mode the default sort never runs; the click edits the sort list
	/// instead. An unsorted column replaces the list, or with Shift is appended for a multi-column
	/// sort. A column already in the list toggles between ascending and descending.
	/// </summary>
	private void iGridLibrary_ColHdrClick(object sender, iGColHdrClickEventArgs e)
	{
        DebugLog.Print("ColHdrClick");
		if (!modCommon.bSQLDataMode && (library.Loading || modTasks.BulkTaskBusy))
		{
			e.DoDefault = false;
		}
		if (modCommon.bSQLDataMode)
		{
			int colIndex = e.ColIndex;
			int sortIndex = iGridLibrary.Cols[colIndex].SortIndex;
			if (sortIndex == -1)
			{
				// ModifierKeys must equal Shift alone; Shift with Ctrl replaces the list.
				if (e.ModifierKeys == Keys.Shift)
				{
					iGridLibrary.SortObject.Add(colIndex);
				}
				else
				{
					iGridLibrary.SortObject.Clear();
					iGridLibrary.SortObject.Add(colIndex);
				}
			}
			else if (iGridLibrary.SortObject[sortIndex].SortOrder == iGSortOrder.Ascending)
			{
				iGridLibrary.SortObject[sortIndex].SortOrder = iGSortOrder.Descending;
			}
			else
			{
				iGridLibrary.SortObject[sortIndex].SortOrder = iGSortOrder.Ascending;
			}
			e.DoDefault = false;
		}
	}

	/// <summary>
	/// Commits the current column format before the dialog opens. After OK it reacts to each dirty
	/// flag: field changes copy each field's PropertyzOrder into LibraryZOrder, type and group
	/// changes re-initialise, and category changes reload and reprocess the matrix without a
	/// restart. Field, type or group changes delete the library cache and call
	/// DoRestartWorld(false). Cancel only disposes the dialog.
	/// </summary>
	private void mnuToolsOptions_Click(object sender, EventArgs e)
	{
		if (library.Loading || modTasks.BulkTaskBusy)
		{
			return;
		}
		CommitLibraryColumnFormat();
		frmToolsOptions frmToolsOptions = new frmToolsOptions();
		bool restartWorld = false;
		if (AppState.sDisplayLanguage == "HEB")
		{
			frmToolsOptions.RightToLeft = RightToLeft.Yes;
		}
		frmToolsOptions.iGridUDF.Font = IGridFields.Font;
		frmToolsOptions.iGridTypes.Font = IGridFields.Font;
		frmToolsOptions.iGridPaths.Font = IGridFields.Font;
		frmToolsOptions.iGridCats.Font = IGridFields.Font;
		frmToolsOptions.iGridPaths.Font = IGridFields.Font;
		frmToolsOptions.uTabOptions.Font = uTabsTop.Font;
		frmToolsOptions.ShowDialog(this);
		if (frmToolsOptions.DialogResult == DialogResult.Cancel)
		{
			frmToolsOptions.Dispose();
		}
		else
		{
			if (frmToolsOptions.bUDFDirty)
			{
				var all = Field.GetAll(false);
				foreach (Field item in all)
				{
					if (item != null)
					{
						// The value passes through ToInteger and back to text, so "07" is stored
						// as "7" and a non-numeric value throws.
						item.SetColumn("LibraryZOrder", Conversions.ToString(Conversions.ToInteger(item.GetColumn("PropertyzOrder"))));
					}
				}
				restartWorld = true;
			}
			if (frmToolsOptions.bTypeDirty)
			{
				InitializeTypes();
				restartWorld = true;
			}
			if (frmToolsOptions.bCatsDirty)
			{
				MatrixLoad();
				MatrixProcess();
			}
			if (frmToolsOptions.bGroupDirty)
			{
				PrepareGroups();
				restartWorld = true;
			}
			frmToolsOptions.Dispose();
			if (restartWorld)
			{
				LibraryCache.DeleteCache();
				DoRestartWorld(false);
			}
			// Runs after any OK, whether or not a flag was set.
			ScalePropGrid();
		}
	}

	/// <summary>
	/// Hides the audio preview and shows the preferences dialog with a wait cursor and timing logs.
	/// Changes are applied in order: tool tips when bDirty, the voice intro flag always, fonts when
	/// bDirtyFonts, then on OK the settings commit followed by highlight, signal, rules and
	/// visuals. Errors are logged and swallowed. The finally block resets the cursor and disposes
	/// the dialog, which also covers paths where an exception skipped the earlier Dispose.
	/// </summary>
	private void mnuEditPrefs_Click(object sender, EventArgs e)
	{
		if (library.Loading || modTasks.BulkTaskBusy)
		{
			return;
		}
		frmPreferences frmPreferences = null;
		bool launchExpert = false;
		Stopwatch stopwatch = null;
		try
		{
			if (modCommon.fAudio != null && modCommon.fAudio.Visible)
			{
				modCommon.fAudio.DoHidePreview();
			}
			Cursor = Cursors.WaitCursor;
			frmPreferences = new frmPreferences();
			stopwatch = Stopwatch.StartNew();
			frmPreferences.RightToLeft = !string.IsNullOrEmpty(AppState.sDisplayLanguage) && AppState.sDisplayLanguage == "HEB" ? RightToLeft.Yes : RightToLeft.No;
			AppState.Log("TRANSITION OpenPreferences begin (pre-ShowDialog) elapsed=" + stopwatch.ElapsedMilliseconds + "ms", AppState.LogLevels.Verbose);
			frmPreferences.ShowDialog(this);
			AppState.Log("TRANSITION OpenPreferences end (post-ShowDialog) elapsed=" + stopwatch.ElapsedMilliseconds + "ms", AppState.LogLevels.Verbose);
			if (frmPreferences.bDirty)
			{
				ToolTipsUtility();
				ToolTipsPlayer();
				LoadLibraryInfoTipSettings();
			}
			ApplyVoiceIntroFlag();
			if (frmPreferences.bDirtyFonts)
			{
				DoPrepareFonts();
			}
			// Commit first, so the settings are saved even if a handler below throws.
			if (frmPreferences.DialogResult == DialogResult.OK)
			{
				// A failed commit is logged, and the changes stay applied in memory.
				try { AppState.iniAMPS4.Commit(); }
				catch (Exception ex) { AppState.Log("Preferences: settings save failed (applied, retried later): " + ex.Message, AppState.LogLevels.Critical); }
			}
			if (frmPreferences.DialogResult == DialogResult.OK)
			{
				DoSetHighlight();
				SetVMMSignal();
				PrepareDateRules();
				PrepareRules();
				PrepareLibraryVisuals();
				PrepareLiveVisuals();
				// Repaint the rows on screen so the new settings show at once.
				iGridLibrary.Invalidate();
			}
			// The non-short-circuit & evaluates both operands; the outcome matches &&.
			if (frmPreferences.bDirtyFormat & (frmPreferences.DialogResult == DialogResult.OK))
			{
				CommitLibraryColumnFormat();
				DoRestartWorld(false);
			}
			// On Yes, all three players are stopped before SongPlayObject is killed and shutdown
			// starts with bRestartFlag set.
			if (frmPreferences.bDirtyAudioDevice && frmFancyMsgBox.ShowMsg("Restart now?", MsgBoxStyle.YesNo, "Audio configuration changed", null) == MsgBoxResult.Yes)
			{
				DoKillAllAudio();
				SongPlayObject.Kill();
				bRestartFlag = true;
				DoShutDown();
			}
			if (frmPreferences.DialogResult == DialogResult.OK)
			{
				SetWatcher();
			}
			// The expert screen is offered only while bExpertBusy is false; the flag is set when
			// the screen opens.
			if (frmPreferences.bExpertSettings && !modCommon.bExpertBusy && frmFancyMsgBox.ShowMsg("Do you want to launch the expert settings screen?", MsgBoxStyle.YesNo, "Expert Settings", null) == MsgBoxResult.Yes)
			{
				launchExpert = true;
			}
			frmPreferences.Dispose();
			// Launch the expert screen only after the preferences dialog has
			// been disposed.
			if (launchExpert)
			{
				modCommon.bExpertBusy = true;
				frmExpertSettings frmExpertSettings = new frmExpertSettings();
				// Shown modeless, so this handler returns while the screen stays open.
				frmExpertSettings.Show();
			}
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			AppState.Log("Error in OpenPreferences: " + ex.ToString(), AppState.LogLevels.Critical);
			ProjectData.ClearProjectError();
		}
		finally
		{
			Cursor = Cursors.Default;
			try { frmPreferences?.Dispose(); } catch { /* idempotent */ }
		}
	}

	private void btMoreInfo_MouseDown(object sender, MouseEventArgs e)
	{
		Control button = (Control)sender;
		myWindowPos = new Point(e.X, e.Y);
		myWindowPos = button.PointToScreen(myWindowPos);
	}

	/// <summary>
	/// Returns silently if the panel folder is missing, and reports when it holds no .bin layout.
	/// After OK, the chosen name becomes the active layout and is saved through modReg with panel
	/// mode 1. Drag and resize state is then reset, and the panels are reloaded and published. The
	/// confirmation shows if iPanelMode is still above 0 after the reload.
	/// </summary>
	private void mnuWinProLoad_Click(object sender, EventArgs e)
	{
		if (!Directory.Exists(modCommon.sPanelPath))
		{
			return;
		}
		if (Directory.GetFiles(modCommon.sPanelPath, "*.bin").Length < 1)
		{
			frmFancyMsgBox.ShowMsg("no layouts found", MsgBoxStyle.OkOnly, "AMPS Panels", null);
			return;
		}
		frmLoadLayout frmLoadLayout = new frmLoadLayout();
		if (AppState.sDisplayLanguage == "HEB")
		{
			frmLoadLayout.RightToLeft = RightToLeft.Yes;
		}
		frmLoadLayout.ShowDialog(this);
		if (frmLoadLayout.DialogResult == DialogResult.OK)
		{
			iPanelMode = 1;
			sPanelLayout = frmLoadLayout.myLayout;
			modReg.WriteSetting("Options", "PanelMode", iPanelMode.ToString());
			modReg.WriteSetting("Options", "PanelLayout", sPanelLayout);
			bProResize = false;
			bProDrag = false;
			StopDragPoll();
			memoryStreamPro = null;
			PanelsLoad();
			PublishPanels(myDisplayMode, true);
			if (iPanelMode > 0)
			{
				frmFancyMsgBox.ShowMsg("Load layout\r\n" + sPanelLayout, MsgBoxStyle.OkOnly, "AMPS Panels", null);
			}
		}
		frmLoadLayout.Dispose();
	}

	/// <summary>
	/// Pre-fills the name with the active layout when panel mode is on. On OK with a non-empty
	/// name, SavePanelsBinary writes the panels under that name, which then becomes the active
	/// layout, stored with panel mode 1 through modReg.
	/// </summary>
	private void mnuWinProSave_Click(object sender, EventArgs e)
	{
		frmSaveLayout frmSaveLayout = new frmSaveLayout();
		if (AppState.sDisplayLanguage == "HEB")
		{
			frmSaveLayout.RightToLeft = RightToLeft.Yes;
		}
		if (iPanelMode > 0)
		{
			frmSaveLayout.txtName.Text = sPanelLayout;
		}
		frmSaveLayout.ShowDialog(this);
		if (AppState.sDisplayLanguage == "HEB")
		{
			frmSaveLayout.RightToLeft = RightToLeft.Yes;
		}
		if (frmSaveLayout.DialogResult == DialogResult.OK & !string.IsNullOrEmpty(frmSaveLayout.txtName.Text))
		{
			iPanelMode = 1;
			SavePanelsBinary(frmSaveLayout.txtName.Text);
			iPanelMode = 1;
			sPanelLayout = frmSaveLayout.txtName.Text;
			modReg.WriteSetting("Options", "PanelMode", iPanelMode.ToString());
			modReg.WriteSetting("Options", "PanelLayout", sPanelLayout);
		}
		frmSaveLayout.Dispose();
	}

	/// <summary>
	/// Without pro panels, the second-playlist and two history choices are hidden before the dialog
	/// opens.
	/// </summary>
	private void mnuFilePrint_Click(object sender, EventArgs e)
	{
		frmPrint frmPrint = new frmPrint();
		if (!string.IsNullOrEmpty(AppState.sDisplayLanguage) && AppState.sDisplayLanguage == "HEB")
		{
			frmPrint.RightToLeft = RightToLeft.Yes;
		}
		if (!modCommon.bProPanels)
		{
			frmPrint.rbPlaylist2.Visible = false;
			frmPrint.rbHistory2.Visible = false;
			frmPrint.rbHistory0.Visible = false;
		}
		frmPrint.ShowDialog(this);
		frmPrint.Dispose();
	}

	/// <summary>
	/// Stops the players at indexes 0 to 2 and signals positions 1 and 2 as stopped.
	/// </summary>
	private void DoKillAllAudio()
	{
		Publics.SongPlaying[0].StopPlay();
		Publics.SongPlaying[1].StopPlay();
		Publics.SongPlaying[2].StopPlay();
		SignalVMMPosition(1, bStopped: true);
		SignalVMMPosition(2, bStopped: true);
	}

	/// <summary>
	/// Shown modeless and not disposed here; a modeless form is disposed when it closes.
	/// </summary>
	private void mnuToolsPlayHistory_Click(object sender, EventArgs e)
	{
		frmPlayHistoryReport frmPlayHistoryNew = new frmPlayHistoryReport();
		if (!string.IsNullOrEmpty(AppState.sDisplayLanguage) && AppState.sDisplayLanguage == "HEB")
		{
			frmPlayHistoryNew.iGridHistory.RightToLeft = RightToLeft.Yes;
		}
		frmPlayHistoryNew.Show();
	}

	/// <summary>
	/// _inRequestsTick skips a tick that arrives while a drain is still running; finally clears it
	/// even if the drain throws.
	/// </summary>
	private void tmrRequests_Tick(object sender, EventArgs e)
	{
		if (!_inRequestsTick)
		{
			_inRequestsTick = true;
			try
			{
				DoRequestsTick();
			}
			finally
			{
				_inRequestsTick = false;
			}
		}
	}

	/// <summary>Counts one failed read of this event and decides its fate: a
	/// bounded number of retries, after which the event is dropped and
	/// logged.</summary>
	private bool RetryLiveEventLater(string queueItem, string reason)
	{
		// A missing key leaves tries at 0, so the first failure counts as 1. An item is requeued
		// for LIVE_EVENT_MAX_TRIES - 1 failures; on the next one, its entry is removed and false
		// tells the caller not to requeue.
		int tries = 0;
		_liveEventRetries.TryGetValue(queueItem, out tries);
		tries = checked(tries + 1);
		if (tries < LIVE_EVENT_MAX_TRIES)
		{
			_liveEventRetries[queueItem] = tries;
			return true;
		}
		_liveEventRetries.Remove(queueItem);
		AppState.Log("Dropped LiveAgent event " + queueItem + " after " + tries + " tries: " + reason,
			AppState.LogLevels.Critical);
		return false;
	}

	/// <summary>
	/// Each queue item has the form "session|eventId". For an item from the current session, the
	/// event's JSON file is read. Missing or locked files are collected and requeued only after the
	/// loop, so the same item is not dequeued again in this tick. The song is looked up by the
	/// ID_DK and ID_VK pair, then by SongID, and the history update runs on the UI thread.
	/// </summary>
	private void DoRequestsTick()
	{
		List<string> retryItems = new List<string>();
		string item = "";
		int processed = 0;
		// LiveEventsPerTick bounds one tick so a burst never freezes the UI.
		// The whole drain is batched so the grid repaints once at the end.
		LiveGridBatch = true;
		// The loop stops when live is not ready, the library is loading, the per-tick limit is
		// reached or the queue is empty; anything left stays queued for a later tick.
		while (_liveReady && !library.Loading && processed < LiveEventsPerTick && LiveEventQueue.TryDequeue(out item))
		{
			processed = checked(processed + 1);
			string[] parts = item.Split('|');
			if (parts.Length != 2)
			{
				// An item that does not split into exactly two parts is discarded but still counts
				// toward the per-tick limit.
				continue;
			}
			string session = parts[0];
			string qEventId = parts[1];
			// The session is compared with liveSession's string form; an event from another
			// session is dropped and its retry entry removed.
			if (session != modCommon.liveSession.ToString())
			{
				_liveEventRetries.Remove(item);
				AppState.Log("Live: dropped an event from session " + session, AppState.LogLevels.Warning);
				continue;
			}
			try
			{
				// The path is the events folder, then the session folder, then eventId.json.
				string sFile = Path.Combine(Path.Combine("C:\\ProgramData\\Audio Box\\LiveAgent\\Events", session), qEventId + ".json");
				if (!File.Exists(sFile))
				{
					// Not there yet (writer still in flight) — retry a bounded
					// number of ticks instead of dropping the request.
					if (RetryLiveEventLater(item, "file not found: " + sFile))
						retryItems.Add(item);
					continue;
				}
				string payload;
				try
				{
					payload = File.ReadAllText(sFile);
				}
				catch (IOException ex)
				{
					ProjectData.SetProjectError(ex);
					// Locked/partial — the writer is mid-write; retry bounded.
					if (RetryLiveEventLater(item, ex.Message))
						retryItems.Add(item);
					ProjectData.ClearProjectError();
					continue;
				}
				// A successful read clears the item's retry count.
				_liveEventRetries.Remove(item);
				modMain.ExtractJsonString(payload, "name");
				modMain.ExtractJsonString(payload, "maker");
				modMain.ExtractJsonString(payload, "makerHebrew");
				modMain.ExtractJsonString(payload, "nameHebrew");
				modMain.ExtractJsonString(payload, "type");
				modMain.ExtractJsonString(payload, "typeHebrew");
				modMain.ExtractJsonString(payload, "typeId");
				modMain.ExtractJsonString(payload, "Now");
				string trackingId = modMain.ExtractJsonString(payload, "trackingId");
				modMain.ExtractJsonString(payload, "idMachine");
				string idDk = modMain.ExtractJsonString(payload, "ID_DK");
				string idVk = modMain.ExtractJsonString(payload, "ID_VK");
				string songId = modMain.ExtractJsonString(payload, "SongID");
				// SongID is tried as written, then as songID and songid, taking the first
				// non-empty value.
				if (string.IsNullOrEmpty(songId))
				{
					songId = modMain.ExtractJsonString(payload, "songID");
				}
				if (string.IsNullOrEmpty(songId))
				{
					songId = modMain.ExtractJsonString(payload, "songid");
				}
				Song song = null;
				// The ID_DK and ID_VK pair joined with "_" is looked up first. If that misses and
				// both parse as distinct positive numbers, a second key with the ID_VK number on
				// both sides is tried: ID_DK 12 and ID_VK 34 try "12_34", then "34_34".
				if (!string.IsNullOrEmpty(idDk) && !string.IsNullOrEmpty(idVk))
				{
					string key = idDk + "_" + idVk;
					song = CachedSong(dictDancebookKeys, key);
					if (song == null)
					{
						long bookTo = 0L;
						long bookFrom = 0L;
						if (long.TryParse(idVk, out bookTo) && long.TryParse(idDk, out bookFrom) && bookTo > 0 && bookFrom > 0 && bookTo != bookFrom)
						{
							string key2 = bookTo + "_" + bookTo;
							song = CachedSong(dictDancebookKeys, key2);
						}
					}
				}
				// SongID is used only when the key lookups found nothing.
				if (song == null && !string.IsNullOrEmpty(songId))
				{
					Song songById = CachedSong(dictDancebookSongIDs, songId);
					if (songById != null)
					{
						song = songById;
					}
				}
				if (song != null)
				{
					object nameDB = song.GetField(FieldKeyValue.Last_Name);
					if (nameDB != null && nameDB.GetType().Name != "DBNull")
					{
						nameDB.ToString();
					}
					object typeDB = song.GetField(FieldKeyValue.Type);
					if (typeDB != null && typeDB.GetType().Name != "DBNull")
					{
						typeDB.ToString();
					}
				}
				// The delegate captures this iteration's trackingId, payload and qEventId. Invoke
				// runs it synchronously on the UI thread, so the loop waits for the history
				// update. LiveHistoryMatch falls back to qEventId when trackingId is empty.
				Action action = delegate
				{
					// Mirror the queued PLAY in the local history (matched on trackingId).
					if (!string.IsNullOrEmpty(trackingId))
					{
						ConfirmLiveSongHistory(trackingId);
					}
					if (modCommon.bLiveSubscriber || modCommon.bLiveSubscriberLAN)
					{
						// Only a subscriber files requests into the history grid.
						LiveHistoryMatch(payload, string.IsNullOrEmpty(trackingId) ? qEventId : trackingId);
					}
				};
				if (InvokeRequired)
				{
					Invoke(action);
				}
				else
				{
					action();
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				AppState.Log("Error processing queued LiveAgent event: " + ex.Message, AppState.LogLevels.Critical);
				ProjectData.ClearProjectError();
			}
		}
		// Runs whether zero or many items were handled.
		EndLiveGridBatch();
		// Retried items go to the back of the queue, behind anything queued meanwhile.
		foreach (string retryItem in retryItems)
		{
			LiveEventQueue.Enqueue(retryItem);
		}
		// The flag is cleared before DoFilterRequest runs, so a request flagged during the filter
		// waits for the next tick.
		if (bRequestPending)
		{
			bRequestPending = false;
			DoFilterRequest(true);
		}
	}
}
