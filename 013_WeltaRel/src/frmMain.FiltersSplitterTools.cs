/*
 * Partial form code for the main window's menus, filters, sidebar splitter, licence check and
 * database tools. The two filter menu handlers build a rule from a menu item's Tag, add it to the
 * shared modFilters list and rebuild the shared filter text. DoRefreshFilterDisplay then shows
 * that text as a tooltip and reruns the search. When the layout is mirrored right-to-left, the
 * splitter drag handlers hide the splitter's own drag indicator and draw a separate preview bar.
 * DoCompactDatabase compacts the database into a temporary file and swaps it in, keeping the old
 * file as a backup.
 */
using System;
using System.ComponentModel;
using System.Data.OleDb;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinToolTip;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;
using ValueListItem = Infragistics.Win.ValueListItem;

namespace WeltaRel;

public partial class frmMain : Form
{
	/// <summary>
	/// Adds an Artist rule. An empty Tag gives a Blank rule; any other Tag gives an Equals rule on
	/// that value. Rules accumulate in modFilters.FilterRules, and nothing here removes earlier
	/// ones.
	/// </summary>
	private void mnuFilterAddArtistIs_Click(object sender, EventArgs e)
	{
		FilterRule filterRule = new FilterRule();
		filterRule.DataName = "Artist";
		filterRule.DataCol = "tag_artist";
		if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(mnuFilterAddArtistIs.Tag, "", TextCompare: false)))
		{
			filterRule.Rule = FilterRuleType.Blank;
		}
		else
		{
			filterRule.Rule = FilterRuleType.Equals;
		}
		filterRule.Custom = false;
		filterRule.DataValue = Conversions.ToString(mnuFilterAddArtistIs.Tag);
		modFilters.FilterRules.Add(filterRule);
		modFilters.iFilterCount = modFilters.FilterRules.Count;
		// The summary text is rebuilt from every rule, not just appended, so it always matches the
		// list. Each rule gives one line, "DataName DataDesc" plus CRLF, so two rules give two
		// lines.
		modFilters.sFilterText = "";
		if (modFilters.FilterRules.Count > 0)
		{
			int lastIndex = checked(modFilters.FilterRules.Count - 1);
			int i = 0;
			while (true)
			{
				if (i > lastIndex)
				{
					break;
				}
				string ruleText = modFilters.FilterRules.GetItem(i).DataDesc;
				ruleText = modFilters.FilterRules.GetItem(i).DataName + " " + ruleText;
				modFilters.sFilterText = modFilters.sFilterText + ruleText + "\r\n";
				checked
				{
					i++;
				}
			}
		}
		else
		{
			modFilters.sFilterText = "";
		}
		// The flag must be cleared before the refresh, because the refresh starts a search that
		// uses the new filter state.
		modFilters.bFilterNone = false;
		DoRefreshFilterDisplay();
	}

	/// <summary>
	/// Same steps as the Artist handler, but for the tag_album column and the Album menu item's
	/// Tag.
	/// </summary>
	private void mnuFilterAddAlbumIs_Click(object sender, EventArgs e)
	{
		FilterRule filterRule = new FilterRule();
		filterRule.DataName = "Album";
		filterRule.DataCol = "tag_album";
		if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(mnuFilterAddAlbumIs.Tag, "", TextCompare: false)))
		{
			filterRule.Rule = FilterRuleType.Blank;
		}
		else
		{
			filterRule.Rule = FilterRuleType.Equals;
		}
		filterRule.Custom = false;
		filterRule.DataValue = Conversions.ToString(mnuFilterAddAlbumIs.Tag);
		modFilters.FilterRules.Add(filterRule);
		modFilters.iFilterCount = modFilters.FilterRules.Count;
		modFilters.sFilterText = "";
		if (modFilters.FilterRules.Count > 0)
		{
			int lastIndex = checked(modFilters.FilterRules.Count - 1);
			int i = 0;
			while (true)
			{
				if (i > lastIndex)
				{
					break;
				}
				string ruleText = modFilters.FilterRules.GetItem(i).DataDesc;
				ruleText = modFilters.FilterRules.GetItem(i).DataName + " " + ruleText;
				modFilters.sFilterText = modFilters.sFilterText + ruleText + "\r\n";
				checked
				{
					i++;
				}
			}
		}
		else
		{
			modFilters.sFilterText = "";
		}
		modFilters.bFilterNone = false;
		DoRefreshFilterDisplay();
	}

	private void mnuFilterClear_Click(object sender, EventArgs e)
	{
		DoClearFilters();
	}

	/// <summary>
	/// Sets the current filter summary as the filter label's tooltip, then starts a new search.
	/// </summary>
	private void DoRefreshFilterDisplay()
	{
		UltraToolTipInfo ultraToolTipInfo = new UltraToolTipInfo();
		ultraToolTipInfo.ToolTipText = modFilters.sFilterText;
		UltraToolTips.SetUltraToolTip(lblFilter, ultraToolTipInfo);
		DoSearchRequest();
	}

	/// <summary>
	/// Updates the filter menu captions from their Tags. The "contains" and Album items are hidden
	/// when their Tag is empty, but the Artist "is" item stays visible and offers a filter on a
	/// blank artist.
	/// </summary>
	private void DoRefreshArtistFilter()
	{
		if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(mnuFilterAddArtistContains.Tag, "", TextCompare: false)))
		{
			mnuFilterAddArtistContains.Visible = false;
		}
		else
		{
			mnuFilterAddArtistContains.Text = Conversions.ToString(Operators.ConcatenateObject("Set Filter: Artist contains ", mnuFilterAddArtistContains.Tag));
			mnuFilterAddArtistContains.Visible = true;
		}
		if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(mnuFilterAddArtistIs.Tag, "", TextCompare: false)))
		{
			mnuFilterAddArtistIs.Visible = true;
			mnuFilterAddArtistIs.Text = "Set Filter: Artist is blank.";
		}
		else
		{
			mnuFilterAddArtistIs.Visible = true;
			mnuFilterAddArtistIs.Text = Conversions.ToString(Operators.ConcatenateObject("Set Filter: Artist is ", mnuFilterAddArtistIs.Tag));
		}
		if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(mnuFilterAddAlbumIs.Tag, "", TextCompare: false)))
		{
			mnuFilterAddAlbumIs.Visible = false;
			// Returning here skips the caption update, so a hidden Album item keeps its old text.
			return;
		}
		mnuFilterAddAlbumIs.Text = Conversions.ToString(Operators.ConcatenateObject("Set Filter: Album is ", mnuFilterAddAlbumIs.Tag));
		mnuFilterAddAlbumIs.Visible = true;
	}

	/// <summary>
	/// Counts selected rows that are both visible and of the Normal row type. Selected rows of any
	/// other row type are not counted.
	/// </summary>
	private int CountVisibleSelectedRows(iGrid mygrid)
	{
		int result = 0;
		foreach (iGRow selectedRow in mygrid.SelectedRows)
		{
			if (selectedRow.Visible && selectedRow.Type == iGRowType.Normal)
			{
				result = checked(result + 1);
			}
		}
		return result;
	}

	private void mnuFileDataSelect_Click(object sender, EventArgs e)
	{
		DoBeginSelectDatabase();
	}

	private void mnuFileDataClear_Click(object sender, EventArgs e)
	{
		DoClearAllData();
	}

	private void mnuHelpShowHelp_Click(object sender, EventArgs e)
	{
		DoShowHelp();
	}

	/// <summary>
	/// The busy flag is set only here, not cleared. While it stays set, further calls do nothing,
	/// so at most one help window is opened this way. Show is modeless, so this call returns at
	/// once.
	/// </summary>
	private void DoShowHelp()
	{
		if (!modCommon.bHelpBusy)
		{
			modCommon.bHelpBusy = true;
			frmHelp frmHelp = new frmHelp();
			frmHelp.Show();
		}
	}

	/// <summary>
	/// Works like DoShowHelp, but ShowDialog blocks until the bulk help window closes.
	/// </summary>
	private void DoShowBulkHelp()
	{
		if (!modCommon.bBulkHelpBusy)
		{
			modCommon.bBulkHelpBusy = true;
			frmBulkHelp frmBulkHelp = new frmBulkHelp();
			frmBulkHelp.ShowDialog();
		}
	}

	private void uSplit1_CollapsedChanged(object sender, EventArgs e)
	{
		SetSideBarMode(!uSplit1.Collapsed);
	}

	/// <summary>
	/// True only when RightToLeft is Yes and RightToLeftLayout is also on. With RightToLeft alone,
	/// the layout is not mirrored and the splitter's default drag behaviour is kept.
	/// </summary>
	private bool SidebarMirrored
	{
		get
		{
			if (RightToLeft == RightToLeft.Yes)
			{
				return RightToLeftLayout;
			}
			return false;
		}
	}

	/// <summary>
	/// Records how far the cursor is from the panel's right screen edge when the drag starts.
	/// Dragging uses this offset so the bar does not jump to the cursor.
	/// </summary>
	private void uSplit1_SplitterDragStart(object sender, SplitterDragStartEventArgs e)
	{
		if (SidebarMirrored)
		{
			GetWindowRect(pnlRight.Handle, out RECT panelRect);
			_splitGrabOffset = checked(Cursor.Position.X - panelRect.Right);
		}
	}

	private void uSplit1_SplitterDragging(object sender, SplitterDraggingEventArgs e)
	{
		if (!SidebarMirrored)
		{
			return;
		}
		GetWindowRect(pnlRight.Handle, out RECT panelRect);
		// Example: the panel spans screen X 100 to 400, and the drag starts at X 395, giving an
		// offset of -5. Moving the cursor to 300 gives 300 + 5 - 100 = 205, which is then clamped
		// to the allowed extent range.
		int cursorOffset = checked(Cursor.Position.X - _splitGrabOffset - panelRect.Left);
		e.NewTargetExtent = Math.Max(e.MinTargetExtent, Math.Min(e.MaxTargetExtent, cursorOffset));
		GetWindowRect(uSplit1.Handle, out RECT splitterRect);
		// The preview is drawn at the panel's left edge plus the new extent. It takes its top,
		// width and height from the splitter's own screen rectangle.
		ShowSplitterPreview(checked(new Rectangle(panelRect.Left + e.NewTargetExtent, splitterRect.Top, splitterRect.Right - splitterRect.Left, splitterRect.Bottom - splitterRect.Top)));
	}

	private void uSplit1_SplitterDragCompleted(object sender, SplitterDragCompletedEventArgs e)
	{
		HideSplitterPreview();
	}

	private void uSplit1_SplitterDragCancelled(object sender, SplitterDragCancelledEventArgs e)
	{
		HideSplitterPreview();
	}

	/// <summary>
	/// In mirrored mode, the original opacity is saved once and the built-in indicator is made
	/// nearly invisible. The flag stops a second call from saving 0.001 in place of the original
	/// value. Leaving mirrored mode restores the saved value.
	/// </summary>
	private void UpdateSplitterIndicator()
	{
		if (SidebarMirrored)
		{
			if (!_splitIndicatorHidden)
			{
				_splitSavedOpacity = uSplit1.DragIndicatorOpacity;
				_splitIndicatorHidden = true;
			}
			uSplit1.DragIndicatorOpacity = 0.001;
		}
		else if (_splitIndicatorHidden)
		{
			uSplit1.DragIndicatorOpacity = _splitSavedOpacity;
			_splitIndicatorHidden = false;
		}
	}

	/// <summary>
	/// Reapplies the layout for the current mirroring state. The panel is laid out before RtlMirror
	/// runs so that mirroring works from up-to-date bounds.
	/// </summary>
	private void ApplyRtlFixes()
	{
		bool mirrored = SidebarMirrored;
		UpdateSplitterIndicator();
		pnlRight.PerformLayout();
		RtlMirror.Apply(pnlRight, mirrored);
		UltraExpandableGroupBox[] groupBoxes = new UltraExpandableGroupBox[2] { ugFileTag, ugMedia };
		foreach (UltraExpandableGroupBox groupBox in groupBoxes)
		{
			// The expander glyph moves to the far side when mirrored. DirtyChildElements makes the
			// group box rebuild its UI elements so the change is drawn.
			groupBox.ExpansionIndicator = (mirrored ? GroupBoxExpansionIndicator.Far : GroupBoxExpansionIndicator.Near);
			groupBox.UIElement.DirtyChildElements();
			groupBox.Invalidate();
		}
		uSplit1.Invalidate();
	}

	/// <summary>
	/// Does nothing when the rectangle has not changed, which avoids repeated work during a drag.
	/// The preview window is recreated if it has not been made yet or was disposed.
	/// </summary>
	private void ShowSplitterPreview(Rectangle rect)
	{
		if (rect != _splitPreviewRect)
		{
			_splitPreviewRect = rect;
			if (_splitPreview == null || _splitPreview.IsDisposed)
			{
				_splitPreview = new SplitterPreviewBar();
			}
			_splitPreview.BackColor = (uSplit1.DragIndicatorColor.IsEmpty ? SystemColors.WindowText : uSplit1.DragIndicatorColor);
			// Uses the splitter's original opacity when one was saved above zero, and 0.5
			// otherwise. The splitter's current 0.001 value is not used here.
			_splitPreview.Opacity = ((_splitSavedOpacity > 0.0) ? _splitSavedOpacity : 0.5);
			_splitPreview.Bounds = rect;
			if (!_splitPreview.Visible)
			{
				_splitPreview.Show(this);
			}
		}
	}

	private void HideSplitterPreview()
	{
		// Resetting the stored rectangle makes sure the next drag shows the preview, even if it
		// starts at the same rectangle.
		_splitPreviewRect = Rectangle.Empty;
		if (_splitPreview != null && !_splitPreview.IsDisposed)
		{
			_splitPreview.Hide();
		}
	}

	private void lblTagLink_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
	{
		FocusGrid();
		DoGetDetails();
	}

	private void rClickLibrary_Opening(object sender, CancelEventArgs e)
	{
	}

	/// <summary>
	/// Returns null when the licence is valid, and an error message otherwise. Any exception,
	/// including a duplicate key added to the collection, ends in the generic loading error.
	/// </summary>
	public string Valid()
	{
		try
		{
			FileInfo fileInfo = new FileInfo("c:\\AMPS_47\\Registration.txt");
			if (!fileInfo.Exists)
			{
				return "Could not find the Registration file.";
			}
			if (!modCommon.fAudio.ABX.CheckSecurity())
			{
				return "The Registration file could not be read.";
			}
			// Conversions.ToChar takes only the first character of the string, so the split is on
			// CR alone. Each line after the first therefore starts with LF, which the
			// control-character check below removes.
			string[] array = modCommon.fAudio.ABX.RegProperties().Split(new char[1] { Conversions.ToChar("\r\n") });
			reg = new Collection();
			string[] array2 = array;
			foreach (string text in array2)
			{
				string text2 = text;
				if (!text2.StartsWith("#") & text2.Length > 0)
				{
					if (char.IsControl(text2.ToCharArray()[0]))
					{
						text2 = text2.Substring(1);
					}
					int num = text2.IndexOf("=");
					if (num > 0)
					{
						string key = text2.Substring(0, num);
						// Only the first '=' splits the line, so "a=b=c" stores "b=c" under the
						// key "a". Lines starting with '#', and lines with no '=' after the first
						// character, are skipped.
						string val = text2.Substring(checked(num + 1));
						reg.Add(val, key);
					}
				}
			}
			if (!reg.Contains("Expires"))
			{
				return "Could not locate Expiration Date";
			}
			// Escaped colons ("\:") in the stored date are unescaped before parsing. A date that
			// cannot be parsed ends in the catch block.
			DateTime t = DateTime.Parse(reg["Expires"].ToString().Replace("\\:", ":"));
			if (DateTime.Now > t)
			{
				return "License has expired.";
			}
			return null;
		}
		catch (Exception)
		{
			return "Error loading registration.";
		}
	}

	/// <summary>
	/// Returns a stored value only for the listed keys. Any other key, a null key, a key missing
	/// from the collection, or a call before Valid has filled the collection all return an empty
	/// string.
	/// </summary>
	public string Registration(string Key)
	{
		if (reg == null)
		{
			return "";
		}
		switch (Key ?? "")
		{
		case "Name":
		case "Email":
		case "LicenseKey":
		case "LicenseType":
		case "Description":
		case "ActivationKey":
		case "Expires":
			if (reg.Contains(Key))
			{
				return Conversions.ToString(reg[Key]);
			}
			return "";
		default:
			return "";
		}
	}

	private void lblFilter_Click(object sender, EventArgs e)
	{
		DoSetFilters();
	}

	/// <summary>
	/// Bulk help opens first, unless the setting hides it. Because it is modal, the bulk form
	/// appears only after the help closes. The main form stays hidden while the bulk dialog is
	/// open, and is shown again after that dialog is disposed.
	/// </summary>
	private void mnuToolsBulk_Click(object sender, EventArgs e)
	{
		if (!Properties.Settings.Default.bHideBulkHelp)
		{
			DoShowBulkHelp();
		}
		frmBulkFile frmBulkFile = new frmBulkFile();
		if (modCommon.bRTL)
		{
			frmBulkFile.RightToLeft = RightToLeft.Yes;
		}
		Hide();
		frmBulkFile.ShowDialog();
		frmBulkFile.Dispose();
		Show();
	}

	private void mnuToolsCompact_Click(object sender, EventArgs e)
	{
		DoCompactDatabase();
	}

	private void DoCompactDatabase()
	{
		// Builds the path from the registry root, or from the default root when the value is
		// missing, then the data subfolder and the database name with the .mdb extension.
		string myDatabaseFile = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "RootPath", "C:\\AMPS\\") + "MediaManager\\data2010\\" + modCommon.sMyDatabase + ".mdb";
		string compactingFile = myDatabaseFile + ".compacting";
		string backupFile = myDatabaseFile + ".bak";
		if (!File.Exists(myDatabaseFile))
		{
			Interaction.MsgBox("Database file not found:\r\n" + myDatabaseFile, MsgBoxStyle.OkOnly, "Compact Database File");
			return;
		}
		long sizeBefore = new FileInfo(myDatabaseFile).Length;
		if (Interaction.MsgBox("Compact " + myDatabaseFile + "?\r\n\r\nCurrent size: " + FormatFileSize(sizeBefore) + "\r\n\r\nThe current file will be kept as " + Path.GetFileName(backupFile) + ".", MsgBoxStyle.Question | MsgBoxStyle.YesNo, "Compact Database File") != MsgBoxResult.Yes)
		{
			return;
		}
		Cursor = Cursors.WaitCursor;
		Application.DoEvents();
		try
		{
			// Pooled and OLE DB connections are released, and finalizers are run, so no open
			// connection still holds the database file during the compact.
			PooledConnection.ReleaseAll();
			OleDbConnection.ReleaseObjectPool();
			GC.Collect();
			GC.WaitForPendingFinalizers();
			// A temporary file left from an earlier run is deleted, because compacting into an
			// existing destination fails.
			if (File.Exists(compactingFile))
			{
				File.Delete(compactingFile);
			}
			object comObject = Interaction.CreateObject("JRO.JetEngine");
			try
			{
				NewLateBinding.LateCall(comObject, null, "CompactDatabase", new object[2]
				{
					"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + myDatabaseFile,
					"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + compactingFile
				}, null, null, null, IgnoreReturn: true);
			}
			finally
			{
				// The engine can be a managed class (the Jet stand-in), which has no COM reference to release.
				if (Marshal.IsComObject(comObject))
				{
					Marshal.ReleaseComObject(comObject);
				}
			}
			// Swaps the compacted file in and keeps the previous file as the .bak backup. A
			// failure before this point leaves the original file unchanged.
			File.Replace(compactingFile, myDatabaseFile, backupFile);
			long sizeAfter = new FileInfo(myDatabaseFile).Length;
			Cursor = Cursors.Default;
			// The saved amount is clamped at zero in case the compacted file is larger.
			Interaction.MsgBox("Database compacted.\r\n\r\nBefore: " + FormatFileSize(sizeBefore) + "\r\nAfter: " + FormatFileSize(sizeAfter) + "\r\nSaved: " + FormatFileSize(Math.Max(0L, checked(sizeBefore - sizeAfter))), MsgBoxStyle.Information, "Compact Database File");
		}
		catch (Exception ex)
		{
			// Cleanup errors are ignored so that the failure message is still shown.
			try
			{
				if (File.Exists(compactingFile))
				{
					File.Delete(compactingFile);
				}
			}
			catch
			{
			}
			Cursor = Cursors.Default;
			Interaction.MsgBox("Unable to compact the database:\r\n" + ex.Message + "\r\n\r\nThe original file was not changed.", MsgBoxStyle.Exclamation, "Compact Database File");
		}
		finally
		{
			Cursor = Cursors.Default;
		}
	}

	/// <summary>
	/// Sizes of 1,048,576 bytes or more are shown in MB with one decimal place; 1,572,864 gives
	/// "1.5 MB". Smaller sizes are shown in KB with no decimals, so 500 bytes shows as "0 KB".
	/// </summary>
	private string FormatFileSize(long bytes)
	{
		string result;
		if (bytes >= 1048576)
		{
			result = string.Format("{0:n1} MB", bytes / 1048576.0);
		}
		else
		{
			result = string.Format("{0:n0} KB", bytes / 1024.0);
		}
		return result;
	}

	private void mnuHelpShowBulkHelp_Click(object sender, EventArgs e)
	{
		DoShowBulkHelp();
	}

	/// <summary>
	/// Stores numeric values next to each row's text for the track, BPM and length cells.
	/// </summary>
	private void DoFixTrackAuxValues()
	{
		int trackNumber;
		foreach (iGRow row in iGridLibrary.Rows)
		{
			string trackText = row.Cells["tag_track"].Text;
			if (string.IsNullOrEmpty(trackText))
			{
				trackNumber = 0;
			}
			else
			{
				// Val reads only the leading number, so "3/12" gives 3 and text with no leading
				// number gives 0. The value is clamped to the int range so the checked cast cannot
				// overflow. Math.Round rounds halves to even, so 2.5 gives 2.
				double val = Conversion.Val(trackText);
				val = Math.Max(-2147483648.0, Math.Min(2147483647.0, val));
				trackNumber = checked((int)Math.Round(val));
			}
			row.Cells["tag_track"].AuxValue = trackNumber;
			row.Cells["tag_BPM"].AuxValue = Conversion.Val(row.Cells["tag_BPM"].Text);
			if (!(row.Cells["FileLength"].Value is DBNull))
			{
				row.Cells["FileLength"].AuxValue = Conversion.Val(row.Cells["FileLength"].Value);
			}
			else
			{
				// A database null length is stored as 0.
				row.Cells["FileLength"].AuxValue = 0;
			}
		}
	}

	/// <summary>
	/// Plays the path currently shown in txtFileInfo. Nothing happens when the path is empty or the
	/// file does not exist.
	/// </summary>
	private void mnuRplayvideo_Click(object sender, EventArgs e)
	{
		string filePath = txtFileInfo.Text;
		if (filePath.Length > 0 && File.Exists(filePath))
		{
			if (frmVideo.Instance.PlayFile(filePath))
			{
				frmVideo.Instance.Show();
				frmVideo.Instance.BringToFront();
			}
			else
			{
				Interaction.MsgBox("Unable to play video using the hosted video player.", MsgBoxStyle.Exclamation, "Playback Error");
			}
		}
	}

	[DebuggerNonUserCode]
	protected override void Dispose(bool disposing)
	{
		try
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
		}
		finally
		{
			base.Dispose(disposing);
		}
	}
}
