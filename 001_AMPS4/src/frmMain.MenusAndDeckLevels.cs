/*
 * Drives the main form's group switching, panel layouts, library reloads, file and tool menus,
 * view filters, per-group request lists and the volume, speed and pitch sliders of the two decks.
 * Picking a group saves the old group's request list, deletes the library cache, stores the new
 * group and rebuilds through DoRestartWorld, which runs a fixed chain of Prepare steps with
 * library.Loading set. _groupRequestsLoadedFor records what the request grid holds: a group ID, -1
 * once saved or detached, or -2 for any group. The slider handlers map slider positions to
 * Publics.SongPlaying[1] and [2] with fixed offsets, and UpdateSpeedSliderModes maps the deck
 * values back onto the sliders.
 */
#pragma warning disable IDE1006
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MiniFxMediaObject;
using TenTec.Windows.iGridLib;

#nullable disable

namespace AMPS4;

public partial class frmMain : Form
{
	/// <summary>
	/// Ignored while the library loads, a bulk task runs or groups are locked. The order of steps
	/// matters: the request list is saved while AppState.GroupID still names the old group, so it
	/// goes to that group's playlist, and the cache is deleted before the switch.
	/// </summary>
	private void mnuGroups_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
	{
		if (library.Loading || modTasks.BulkTaskBusy)
		{
			return;
		}
		if (bGroupsLocked)
		{
			return;
		}
		if (modCommon.bAutoLoadRequestListsPerGroup)
		{
			SaveGroupRequestList(AppState.GroupID);
		}
		LibraryCache.DeleteCache();
		// Every entry in the drop-down must be a ToolStripMenuItem, since each one is cast to
		// clear its check mark.
		foreach (object menuItem in mnuGroups.DropDownItems)
		{
			((ToolStripMenuItem)menuItem).Checked = false;
		}
		var item = (ToolStripMenuItem)e.ClickedItem;
		item.Checked = true;
		Group group = null;
		// The lookup tries the ID in the Tag first and falls back to the item's text. If neither
		// finds a group, the menu is rebuilt and nothing else changes, but by then the cache is
		// gone and the check mark has moved.
		if (item.Tag is int)
		{
			group = Group.GetByID(Conversions.ToInteger(item.Tag));
		}
		if (group == null)
		{
			group = Group.GetByName(item.Text);
		}
		if (group == null)
		{
			PrepareGroups();
			return;
		}
		if (modCommon.fAudio != null && modCommon.fAudio.Visible)
		{
			modCommon.fAudio.DoHidePreview();
		}
		AppState.GroupID = Conversions.ToInteger(group.GetColumn("ID"));
		sCurrentGroupName = Conversions.ToString(group.GetColumn("Name"));
		lblGroupName.Text = sCurrentGroupName;
		Setting.Set("CurrentGroup", sCurrentGroupName);
		// bBlockFilter stays true while the three check boxes are cleared, and the finally resets
		// it even if one of the setters throws.
		bBlockFilter = true;
		try
		{
			chkSearchShow.Checked = false;
			chkSubCats.Checked = false;
			chkRemoteOnly.Checked = false;
		}
		finally
		{
			bBlockFilter = false;
		}
		// The grid is only cleared here; the new group's stored list is not loaded by this
		// handler.
		if (modCommon.bAutoLoadRequestListsPerGroup)
		{
			IK_GridManagersHelper.ClearList(iGridRequestList1);
		}
		InitializeTypes();
		DoRestartWorld();
	}

	/// <summary>
	/// A right-click on any column header except index 0 opens the library menu at the header's
	/// top-right corner, after PrepareRMenu has set it up.
	/// </summary>
	private void iGridLibrary_ColHdrMouseUp(object sender, iGColHdrMouseUpEventArgs e)
	{
		if (e.Button == MouseButtons.Right && e.ColIndex > 0)
		{
			PrepareRMenu();
			RClickLibrary.Show(iGridLibrary, new Point(e.Bounds.Right, e.Bounds.Top));
		}
	}

	/// <summary>
	/// Works only when pnlData's size differs from the last size seen. The size is stored before
	/// the guard check, and _bInLayoutGuard makes calls that arrive while the resize is being
	/// applied return at once. Nothing is resized while the form is minimized.
	/// </summary>
	private void pnlData_Layout(object sender, LayoutEventArgs e)
	{
		if (pnlData.Size != _lastSize_pnlData)
		{
			_lastSize_pnlData = pnlData.Size;
			if (!_bInLayoutGuard)
			{
				_bInLayoutGuard = true;
				try
				{
					if (WindowState != FormWindowState.Minimized)
					{
						// pnlBoxes is kept 20 pixels narrower than pnlData, and it is only written
						// when the width differs.
						int boxesWidth = checked(pnlData.Width - 20);
						if (pnlBoxes.Width != boxesWidth)
						{
							pnlBoxes.Width = boxesWidth;
						}
						ScalePropGrid();
					}
				}
				finally
				{
					_bInLayoutGuard = false;
				}
			}
		}
	}

	/// <summary>
	/// Lays out rows from the top: the file info box, then five 48 x 48 buttons 48 pixels apart
	/// from x = 16, then the auto-preview check box. Example: if txtFileInfo.Bottom is 22, the
	/// buttons sit at y = 26 and the check box at y = 76.
	/// </summary>
	private void ugBoxPanel3_Layout(object sender, LayoutEventArgs e)
	{
		if (this.ugBoxPanel3.Size != _lastSize_ugBoxPanel3)
		{
			_lastSize_ugBoxPanel3 = this.ugBoxPanel3.Size;
			this.txtFileInfo.Width = checked(this.ugBoxPanel3.Width - 18);
			Size size = new Size(48, 48);
			Size imageSize = new Size(32, 32);
			this.cmdPreviewPlay.Size = size;
			this.cmdPreviewPlay.ImageSize = imageSize;
			this.btnFileBrowse.Size = size;
			this.btnFileBrowse.ImageSize = imageSize;
			this.btnFileEdit.Size = size;
			this.btnFileEdit.ImageSize = imageSize;
			this.btnFileInfo.Size = size;
			this.btnFileInfo.ImageSize = imageSize;
			this.btnMoreInfo.Size = size;
			this.btnMoreInfo.ImageSize = imageSize;
			int top = 2;
			this.txtFileInfo.Location = new Point(16, top);
			top = checked(this.txtFileInfo.Bottom + 4);
			int y = top;
			this.cmdPreviewPlay.Location = new Point(16, y);
			this.btnFileBrowse.Location = new Point(64, y);
			this.btnFileEdit.Location = new Point(112, y);
			this.btnFileInfo.Location = new Point(160, y);
			this.btnMoreInfo.Location = new Point(208, y);
			top = checked(y + 48 + 2);
			this.chkAutoPreview.Location = new Point(16, top);
			// The gaps grow with the font. For Font.Height 13: gap = 2 + 3 = 5, fontScale = 1.0,
			// bottomPadding = 22 + 2 = 24.
			int gap = checked(2 + Font.Height / 4);
			top = checked(this.chkAutoPreview.Bottom + gap);
			double fontScale = Font.Height / 13.0;
			int bottomPadding = checked((int)Math.Round(22.0 * fontScale) + 2);
			int boxHeight = checked(top + bottomPadding);
			// Only an expanded ugBox2 is resized, and both ExpandedSize and Size get the new
			// height; a collapsed box keeps its size.
			if (ugBox2.Expanded)
			{
				ugBox2.ExpandedSize = new Size(ugBox2.Width, boxHeight);
				ugBox2.Size = new Size(ugBox2.Width, boxHeight);
			}
		}
	}

	private void ubBoxPanel6_Layout(object sender, LayoutEventArgs e)
	{
		if (this.ubBoxPanel6.Size != _lastSize_ubBoxPanel6)
		{
			_lastSize_ubBoxPanel6 = this.ubBoxPanel6.Size;
			// The button's size is set before the grid width is worked out from the fixed 48, so
			// both agree.
			this.btnMapHistory.Size = new Size(48, 48);
			int margin = 4;
			this.iGridDateList.Location = new Point(margin, margin);
			// Example: a 300 x 200 panel with margin = 4 gives a grid of 300 - 48 - 12 = 240 by 200 -
			// 8 = 192, leaving 4 pixels for the button's margin on its right.
			this.iGridDateList.Size = checked(new Size(this.ubBoxPanel6.Width - 48 - margin * 3, this.ubBoxPanel6.Height - margin * 2));
			this.btnMapHistory.Location = new Point(checked(this.iGridDateList.Right + margin), margin);
		}
	}

	private void PrepareLibraryColAdjustments()
	{
		// The column key is "#" followed by the number of FieldKeyValue.ShowForGroup.
		iGridLibrary.Cols["#" + Conversions.ToString((int)FieldKeyValue.ShowForGroup)].AutoWidth();
	}

	private void PrepareRules()
	{
		// The "1" defaults make both flags true when unset. Colours are stored as ARGB integers in
		// text; Conversion.Val reads a leading number, so text without one gives 0, and a value
		// outside the int range throws under checked.
		modCommon.bPlayAdvance = Conversions.ToBoolean(modReg.ReadSetting("Options", "PlayAdvance", "1"));
		modCommon.bForceTabReset = Conversions.ToBoolean(modReg.ReadSetting("Options", "ForceTabReset", "1"));
		Publics.cMarkBlue = Color.FromArgb(checked((int)Math.Round(Conversion.Val(modReg.ReadSetting("Display", "ColorBlue", Color.Blue.ToArgb().ToString())))));
		Publics.cMarkRed = Color.FromArgb(checked((int)Math.Round(Conversion.Val(modReg.ReadSetting("Display", "ColorRed", Color.Red.ToArgb().ToString())))));
		Publics.cMarkPurple = Color.FromArgb(checked((int)Math.Round(Conversion.Val(modReg.ReadSetting("Display", "ColorPurple", Color.Purple.ToArgb().ToString())))));
		Publics.cMarkHighlight = Color.FromArgb(checked((int)Math.Round(Conversion.Val(modReg.ReadSetting("Display", "ColorHighlight", SystemColors.Info.ToArgb().ToString())))));
	}

	/// <summary>
	/// Full reload. library.Loading is set first, so handlers guarded on it return during the
	/// rebuild. With ReBuild false, playing audio is not stopped and the column format is not
	/// committed. Steps run in a fixed order: rules, drop-downs, columns, visuals, hidden columns,
	/// fields, language, then songs.
	/// </summary>
	public void DoRestartWorld(bool ReBuild = true)
	{
		Cursor = Cursors.WaitCursor;
		library.Loading = true;
		if (ReBuild)
		{
			DoKillAllAudio();
		}
		try
		{
			LoadStarting();
			if (ReBuild)
			{
				CommitLibraryColumnFormat();
			}
			iGridLibrary.RowMode = true;
			PrepareRules();
			PrepareLibraryDropDowns();
			ApplyDanceDatabaseFlag();
			PrepareLibraryCols();
			PrepareLibraryVisuals();
			PrepareLiveVisuals();
			PrepareLibraryHideCols();
			PrepareFields();
			SetLanguage(AppState.sDisplayLanguage);
			AppState.Log("Loading Titles", AppState.LogLevels.Info);
			PrepareLibraryReloadSongs();
		}
		catch (Exception ex)
		{
			// On failure the load flags are cleared and the controls are enabled so the user can
			// retry. The method then returns before the column adjustment and the title update.
			AppState.Log(ex, AppState.LogLevels.Error);
			library.Loading = false;
			_liveReady = true;
			// An error from LoadEnable is swallowed so the message box is still shown.
			try
			{
				LoadEnable(true);
			}
			catch
			{
			}
			Cursor = Cursors.Default;
			frmFancyMsgBox.ShowMsg("The library could not be loaded:\r\n" + ex.Message + "\r\n\r\nUse Tools > Refresh to try again.", MsgBoxStyle.OkOnly, "AMPS");
			return;
		}
		AppState.Log("Adjusting Library Visuals", AppState.LogLevels.Info);
		PrepareLibraryColAdjustments();
		// The group name appears in the window title only when there are two or more groups.
		if (iGroupsCount < 2)
		{
			Text = sProduct + " - " + sProductUser;
		}
		else
		{
			Text = sProduct + " - " + sCurrentGroupName + " - " + sProductUser;
		}
		Cursor = Cursors.Default;
		txtSearch.Text = "";
	}

	/// <summary>
	/// Runs the layout part of DoRestartWorld with no audio stop, column commit,
	/// ApplyDanceDatabaseFlag or song reload, and with no try/catch, so exceptions reach the
	/// caller.
	/// </summary>
	private void DoRestartWorldLayout()
	{
		Cursor = Cursors.WaitCursor;
		library.Loading = true;
		LoadStarting();
		iGridLibrary.RowMode = true;
		PrepareRules();
		PrepareLibraryDropDowns();
		PrepareLibraryCols();
		PrepareLibraryVisuals();
		PrepareLiveVisuals();
		PrepareLibraryHideCols();
		PrepareFields();
		SetLanguage(AppState.sDisplayLanguage);
		if (iGroupsCount < 2)
		{
			Text = sProduct + " - " + sProductUser;
		}
		else
		{
			Text = sProduct + " - " + sCurrentGroupName + " - " + sProductUser;
		}
		Cursor = Cursors.Default;
		txtSearch.Text = "";
	}

	/// <summary>
	/// The data half of a restart: reloads the songs and fits the columns. It does not set
	/// library.Loading.
	/// </summary>
	private void DoRestartWorldData()
	{
		Cursor = Cursors.WaitCursor;
		AppState.Log("Loading Titles", AppState.LogLevels.Info);
		PrepareLibraryReloadSongs();
		AppState.Log("Adjusting Library Visuals", AppState.LogLevels.Info);
		PrepareLibraryColAdjustments();
		Cursor = Cursors.Default;
	}

	private void btnFileBrowse_Click(object sender, EventArgs e)
	{
		modTasks.DoSetFileFolder();
	}

	/// <summary>
	/// The SoundEditor setting is read as an on/off switch. The current row's file must exist; the
	/// command comes from the Programs/Target template with each %file% replaced by that path.
	/// Example: with the default template "%file%" the command line is the bare path. The replace
	/// adds no quotes.
	/// </summary>
	private void DoEditMusicFile()
	{
		string target = "";
		string commandLine = "";
		if (!Conversions.ToBoolean(modReg.ReadSetting("Programs", "SoundEditor", "0")))
		{
			frmFancyMsgBox.ShowMsg("No Sound Editor Configured.", MsgBoxStyle.OkOnly, "Unable to Open File");
			return;
		}
		target = modCommon.CurRowFullPath();
		if (target == null || string.IsNullOrEmpty(target))
		{
			frmFancyMsgBox.ShowMsg("No file to open", MsgBoxStyle.OkOnly, "Unable to Open File");
			return;
		}
		if (!File.Exists(target))
		{
			frmFancyMsgBox.ShowMsg("File not found", MsgBoxStyle.OkOnly, "Unable to Open File");
			return;
		}
		// From here target holds the template, not the file path.
		target = modReg.ReadSetting("Programs", "Target", "%file%");
		commandLine = target.Replace("%file%", modCommon.CurRowFullPath());
		try
		{
			Interaction.Shell(commandLine, AppWinStyle.NormalFocus);
		}
		catch (Exception ex)
		{
			AppState.Log(ex, AppState.LogLevels.Error);
			frmFancyMsgBox.ShowMsg("Unable to launch sound editor", MsgBoxStyle.Critical, "Error opening file");
		}
	}

	private void btnFileEdit_Click(object sender, EventArgs e)
	{
		DoEditMusicFile();
	}

	/// <summary>
	/// Does anything only in utility mode when EnsureMetadataLevel succeeds. After the wizard
	/// closes, the search collection is rebuilt and sQueryLast is set to a marker before filtering,
	/// as the view filter handlers do with theirs.
	/// </summary>
	private void DoLoadMusicScan(object sender, EventArgs e)
	{
		if (library.Loading)
		{
			return;
		}
		if (modCommon.bUtilityMode)
		{
			if (!modTasks.EnsureMetadataLevel(this))
			{
				return;
			}
			using (var frmScanWiz = new frmScanWiz())
			{
				frmScanWiz.ShowDialog(this);
			}
			PrepareSearchCollection();
			sQueryLast = "*****";
			DoFilterRequest();
		}
	}

	private void mnuEditAdd_Click(object sender, EventArgs e)
	{
		// The dialog is disposed on both branches; only the branch where bSuccess is false
		// rebuilds the search collection and reruns the filter.
		if (!library.Loading && modCommon.bUtilityMode)
		{
			if (!modTasks.EnsureMetadataLevel(this))
			{
				return;
			}
			var frmEntryAdd = new frmEntryAdd();
			frmEntryAdd.ShowDialog(this);
			if (!frmEntryAdd.bSuccess)
			{
				frmEntryAdd.Dispose();
				PrepareSearchCollection();
				DoFilterRequest();
			}
			else
			{
				frmEntryAdd.Dispose();
			}
		}
	}

	private void mnuToolsValidate_Click(object sender, EventArgs e)
	{
		if (library.Loading || modTasks.BulkTaskBusy)
		{
			return;
		}
		var frmDataValidate = new frmDataValidate();
		// The comparison is case-sensitive, so only the exact value "HEB" switches the dialog to
		// right-to-left.
		if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
		{
			frmDataValidate.RightToLeft = RightToLeft.Yes;
		}
		frmDataValidate.ShowDialog(this);
		if (frmDataValidate.DialogResult != DialogResult.OK)
		{
			frmDataValidate.Dispose();
			return;
		}
		// The check box values are copied before Dispose so the validation runs with plain flags
		// after the dialog is gone.
		bool fileExt = frmDataValidate.chkFileExt.Checked;
		bool fileDir = frmDataValidate.chkFileDir.Checked;
		bool recursive = frmDataValidate.chkRecursive.Checked;
		bool playLength = frmDataValidate.chkPlayLength.Checked;
		bool playModified = frmDataValidate.chkPlayModf.Checked;
		frmDataValidate.Dispose();
		modTasks.ValidateDatabase(fileExt, fileDir, recursive, playLength, playModified);
	}

	/// <summary>
	/// Works on the path shown in txtFileInfo, not the grid row. Names ending in ".mp3", in any
	/// case, get the MP3 dialog; every other file gets the general one. Each dialog reads the file
	/// before it is shown.
	/// </summary>
	private void btnFileInfo_Click(object sender, EventArgs e)
	{
		FocusGrid();
		string filePath = txtFileInfo.Text;
		if (!File.Exists(filePath))
		{
			frmFancyMsgBox.ShowMsg(filePath + "\r\nFile not found", MsgBoxStyle.OkOnly, "File error");
			return;
		}
		if (filePath.ToLower().EndsWith(".mp3"))
		{
			var mp3Info = new frmFI_mp3();
			if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
			{
				mp3Info.RightToLeft = RightToLeft.Yes;
			}
			mp3Info.myPath = filePath;
			mp3Info.ReadFile();
			mp3Info.ShowDialog(this);
			mp3Info.Dispose();
			return;
		}
		var frmFI_any = new frmFI_any();
		if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", TextCompare: false) == 0)
		{
			frmFI_any.RightToLeft = RightToLeft.Yes;
		}
		frmFI_any.myPath = filePath;
		frmFI_any.ReadFile();
		frmFI_any.ShowDialog(this);
		frmFI_any.Dispose();
	}

	private void mnuHelpMedia_Click(object sender, EventArgs e)
	{
		try
		{
			// Opens the Windows sound settings through rundll32; a failure is only logged.
			Interaction.Shell("rundll32.exe shell32.dll,Control_RunDLL mmsys.cpl,,0", AppWinStyle.NormalFocus);
		}
		catch (Exception ex)
		{
			AppState.Log(ex, AppState.LogLevels.Error);
		}
	}

	/// <summary>
	/// iViewFilter 0, 1 or 2 checks exactly one of the three menu items and sets its own marker in
	/// sQueryLast. Any other value leaves the menus and sQueryLast as they were, but
	/// DoFilterRequest still runs.
	/// </summary>
	private void DoViewFilter()
	{
		switch (iViewFilter)
		{
			case 0:
				mnuViewComplete.Checked = true;
				mnuViewValid.Checked = false;
				mnuViewOffline.Checked = false;
				sQueryLast = "***1";
				break;
			case 1:
				mnuViewComplete.Checked = false;
				mnuViewValid.Checked = true;
				mnuViewOffline.Checked = false;
				sQueryLast = "***2";
				break;
			case 2:
				mnuViewComplete.Checked = false;
				mnuViewValid.Checked = false;
				mnuViewOffline.Checked = true;
				sQueryLast = "***3";
				break;
		}
		DoFilterRequest();
	}

	private void mnuViewComplete_Click(object sender, EventArgs e)
	{
		iViewFilter = 0;
		DoViewFilter();
	}

	private void mnuViewValid_Click(object sender, EventArgs e)
	{
		iViewFilter = 1;
		DoViewFilter();
	}

	private void mnuViewOffline_Click(object sender, EventArgs e)
	{
		iViewFilter = 2;
		DoViewFilter();
	}

	private void chkSearchShow_CheckedChanged(object sender, EventArgs e)
	{
		// With bShowLock on, unchecking is undone. Setting Checked back to true raises this event
		// again, and that call takes the else branch with Checked true.
		if (modCommon.bShowLock && !chkSearchShow.Checked)
		{
			chkSearchShow.Checked = true;
		}
		else
		{
			FocusGrid();
			bShowMarked = chkSearchShow.Checked;
			sQueryLast = "*";
			DoFilterRequest();
		}
	}

	private void mnuHelpRegister_Click(object sender, EventArgs e)
	{
		LaunchSoftReg();
	}

	/// <summary>
	/// True when the grid holds this group's list or the -2 state that matches any group.
	/// </summary>
	private bool GroupRequestsInGrid(int groupId)
	{
		return _groupRequestsLoadedFor == groupId || _groupRequestsLoadedFor == -2;
	}

	/// <summary>
	/// Saves the grid to the playlist "group-&lt;id&gt;-requests", for example "group-7-requests"
	/// for group 7. If the grid is bound to that stored playlist itself, the rows are already
	/// stored, so the grid is only detached (not during shutdown). Otherwise the rows are cloned
	/// into it and the old rows are deleted. Example: an empty grid with a stored list outside -2
	/// mode clones nothing and then deletes every old row, which empties the list.
	/// </summary>
	public void SaveGroupRequestList(int groupId)
	{
		string playListName = "group-" + Conversions.ToString(groupId) + "-requests";
		if (!GroupRequestsInGrid(groupId))
		{
			return;
		}
		bool anyGroup = _groupRequestsLoadedFor == -2;
		var gridInfo = iGridRequestList1.Tag as IK_GridInfo;
		PlayList gridPlayList = gridInfo?.GridObj as PlayList;
		PlayList storedPlayList = PlayList.FindByName(playListName);
		if (!anyGroup && gridPlayList != null && storedPlayList != null && Conversions.ToInteger(gridPlayList.GetColumn("ID")) == Conversions.ToInteger(storedPlayList.GetColumn("ID")))
		{
			if (!bShuttingDown)
			{
				IK_GridManagersHelper.DetachList(iGridRequestList1);
			}
			_groupRequestsLoadedFor = -1;
		}
		else
		{
			// An empty grid creates no playlist: with no stored list, or in -2 mode, nothing is
			// written.
			if (iGridRequestList1.Rows.Count == 0 && (anyGroup || storedPlayList == null))
			{
				_groupRequestsLoadedFor = -1;
				return;
			}
			if (storedPlayList == null)
			{
				storedPlayList = PlayList.GetOrCreate(playListName);
			}
			// If GetOrCreate returns null, nothing is saved and _groupRequestsLoadedFor keeps its
			// value.
			if (storedPlayList != null)
			{
				int playListId = Conversions.ToInteger(storedPlayList.GetColumn("ID"));
				int lastOldRowId = 0;
				// The highest existing row ID is taken before cloning. Only rows with an ID up to
				// that value are deleted afterwards, so the old entries go and the copies from the
				// grid stay. In -2 mode lastOldRowId stays 0 and nothing is deleted, so the rows are added
				// to what is stored.
				if (!anyGroup)
				{
					lastOldRowId = PooledConnection.ExecuteInteger("select max(ID) from PlayListSongs where PlayListID=" + Conversions.ToString(playListId));
				}
				foreach (iGRow row in iGridRequestList1.Rows)
				{
					// Rows whose SongObj cell holds no PlayListSong, or whose song object is null,
					// are skipped.
					PlayListSong playListSong = row.Cells["SongObj"].Value as PlayListSong;
					if (playListSong != null && playListSong.SongObj != null)
					{
						playListSong.Clone(storedPlayList);
					}
				}
				if (lastOldRowId > 0)
				{
					PooledConnection.ExecuteUpdate("delete from PlayListSongs where PlayListID=" + Conversions.ToString(playListId) + " and ID<=" + Conversions.ToString(lastOldRowId));
				}
				_groupRequestsLoadedFor = -1;
			}
		}
	}

	/// <summary>
	/// The list already in the grid is saved first, but only when it belongs to this group or the
	/// -2 state; a list of another group is cleared without saving. Then the stored playlist fills
	/// the grid and the group is recorded as loaded.
	/// </summary>
	public void LoadGroupRequestList(int groupId)
	{
		string playListName = "group-" + Conversions.ToString(groupId) + "-requests";
		if (GroupRequestsInGrid(groupId))
		{
			SaveGroupRequestList(groupId);
		}
		IK_GridManagersHelper.ClearList(iGridRequestList1);
		FillPlayList(playListName, iGridRequestList1);
		_groupRequestsLoadedFor = groupId;
	}

	/// <summary>
	/// Deletes the selected rows and then runs ProcessStops; the count it returns is ignored.
	/// </summary>
	private void DoTrashPlaylist(iGrid pPlaylistGrid)
	{
		IK_GridManagersHelper.DelSelItems(pPlaylistGrid);
		int countOut = default;
		IK_GridManagersHelper.ProcessStops(pPlaylistGrid, ref countOut);
	}

	/// <summary>
	/// The skin is applied only when the dialog sets bRestart. Either outcome is reported, and the
	/// dialog is disposed in both cases.
	/// </summary>
	private void DoShowSkinSelect()
	{
		var frmCustSkin = new frmCustSkin();
		frmCustSkin.ShowDialog(this);
		if (frmCustSkin.bRestart)
		{
			if (modSkins.ApplySkinToPlayer(modReg.ReadSetting("Options", "Skin", "")))
			{
				frmFancyMsgBox.ShowMsg("The skin has been applied successfully.", MsgBoxStyle.OkOnly, "Skin Applied");
			}
			else
			{
				frmFancyMsgBox.ShowMsg("The skin could not be applied (one of its images is damaged). The default skin is in use; the details are in the log.", MsgBoxStyle.Exclamation, "Skin Not Applied");
			}
		}
		frmCustSkin.Dispose();
	}

	private void mnuHelpAbout_Click(object sender, EventArgs e)
	{
		var frmAbout = new frmAbout();
		frmAbout.ShowDialog(this);
		frmAbout.Dispose();
	}

	/// <summary>
	/// Ignored while loading or during a bulk task. Otherwise the row total is reset and the cache
	/// deleted before a full rebuild.
	/// </summary>
	private void mnuToolsRefresh_Click(object sender, EventArgs e)
	{
		if (!library.Loading && !modTasks.BulkTaskBusy)
		{
			iTotalRows = 0;
			LibraryCache.DeleteCache();
			DoRestartWorld();
		}
	}

	/// <summary>
	/// Only indexes 1 and 2 do anything. The deck volume takes the slider value, and the label then
	/// shows the deck's VisualVolume.
	/// </summary>
	private void UpdateVolume(int index)
	{
		switch (index)
		{
			case 1:
				Publics.SongPlaying[1].Volume = slVolSlider.Value;
				lblVolumeStatus.Text = Publics.SongPlaying[1].VisualVolume;
				break;
			case 2:
				Publics.SongPlaying[2].Volume = slVolSlider2.Value;
				lblVolumeStatus2.Text = Publics.SongPlaying[2].VisualVolume;
				break;
		}
	}

	private void UpdateSpeed(int index, bool userChange = false)
	{
		switch (index)
		{
			case 1:
			{
				int speed = slSpeedSlider.Value;
				// The slider holds speed minus an offset: 90 when iUseSsDSP is 0, otherwise 75.
				// Example: slider 10 gives speed 100 with offset 90, or 85 with offset 75. With an
				// offset of 75 the result is never below 50.
				if (AppState.iUseSsDSP == 0)
				{
					speed = checked(speed + 90);
				}
				else
				{
					speed = checked(speed + 75);
					if (speed < 50)
					{
						speed = 50;
					}
				}
				Publics.SongPlaying[1].SetSpeed(speed, userChange);
				lblSpeedStatus.Text = Publics.SongPlaying[1].VisualSpeed;
				break;
			}
			case 2:
			{
				// Deck 2 uses the same offsets and floor as deck 1.
				int speed = slSpeedSlider2.Value;
				if (AppState.iUseSsDSP == 0)
				{
					speed = checked(speed + 90);
				}
				else
				{
					speed = checked(speed + 75);
					if (speed < 50)
					{
						speed = 50;
					}
				}
				Publics.SongPlaying[2].SetSpeed(speed, userChange);
				lblSpeedStatus2.Text = Publics.SongPlaying[2].VisualSpeed;
				break;
			}
		}
		// Runs for every index, even one that matched no case.
		SignalVMMPosition(index);
	}

	/// <summary>
	/// Works the other way from UpdateSpeed and UpdatePitch: each slider gets the deck value minus
	/// the same offset. bFLDNQ is set true during the update and restored afterwards, without a
	/// finally. Example: Speed 100 puts the slider at 10 with offset 90, or at 25 with offset 75.
	/// </summary>
	public void UpdateSpeedSliderModes()
	{
		bool wasFLDNQ = bFLDNQ;
		bFLDNQ = true;
		if (AppState.iUseSsDSP > 0)
		{
			lblSpeedMinus.Text = "";
			lblSpeedPlus.Text = "";
			lblSpeedMinus2.Text = "";
			lblSpeedPlus2.Text = "";
			int speedValue1 = checked(Publics.SongPlaying[1].Speed - 75);
			modCommon.SetSliderRange(slSpeedSlider, 50, speedValue1);
			int speedValue2 = checked(Publics.SongPlaying[2].Speed - 75);
			modCommon.SetSliderRange(slSpeedSlider2, 50, speedValue2);
		}
		else
		{
			lblSpeedMinus.Text = "";
			lblSpeedPlus.Text = "";
			lblSpeedMinus2.Text = "";
			lblSpeedPlus2.Text = "";
			int speedValue1 = checked(Publics.SongPlaying[1].Speed - 90);
			modCommon.SetSliderRange(slSpeedSlider, 20, speedValue1);
			int speedValue2 = checked(Publics.SongPlaying[2].Speed - 90);
			modCommon.SetSliderRange(slSpeedSlider2, 20, speedValue2);
		}
		if (AppState.iUseSsDSP == 2)
		{
			// The pitch slider is (PitchAdjust + offset) / 2, rounded. Example: PitchAdjust 0
			// gives 125 with offset 250, or 75 with offset 150.
			int pitchValue1 = checked((int)Math.Round(Math.Round((Publics.SongPlaying[1].PitchAdjust + 250) / 10.0 * 5.0)));
			modCommon.SetSliderRange(slPitchSlider, 250, pitchValue1);
			int pitchValue2 = checked((int)Math.Round(Math.Round((Publics.SongPlaying[2].PitchAdjust + 250) / 10.0 * 5.0)));
			modCommon.SetSliderRange(slPitchSlider2, 250, pitchValue2);
			// A bend slider at 75 gives a bend of 75 / 5 * 10 - 150 = 0 in UpdatePitch, so in mode
			// 2 the hidden bend adds nothing.
			slPitchBend.Value = 75;
			slPitchBend.Visible = false;
			slPitchBend.Enabled = false;
			slPitchBend2.Value = 75;
			slPitchBend2.Visible = false;
			slPitchBend2.Enabled = false;
			lblPitchBPlus.Enabled = false;
			lblPitchBMinus.Enabled = false;
			lblPitchBendZero.Enabled = false;
			lblPitchBPlus2.Enabled = false;
			lblPitchBMinus2.Enabled = false;
			lblPitchBendZero2.Enabled = false;
			// In mode 2 the tempo label shows semitones and the bend label shows only "st".
			float semitones1 = DisplayFormat.CalcSemitonesFromPitchPct(Publics.SongPlaying[1].PitchAdjust);
			lblPitchTStatus.Text = DisplayFormat.FormatSemitoneLabel(semitones1);
			lblPitchBStatus.Text = "st";
			float semitones2 = DisplayFormat.CalcSemitonesFromPitchPct(Publics.SongPlaying[2].PitchAdjust);
			lblPitchTStatus2.Text = DisplayFormat.FormatSemitoneLabel(semitones2);
			lblPitchBStatus2.Text = "st";
		}
		else
		{
			int pitchValue1 = checked((int)Math.Round(Math.Round((Publics.SongPlaying[1].PitchAdjust + 150) / 10.0 * 5.0)));
			modCommon.SetSliderRange(slPitchSlider, 150, pitchValue1);
			int pitchValue2 = checked((int)Math.Round(Math.Round((Publics.SongPlaying[2].PitchAdjust + 150) / 10.0 * 5.0)));
			modCommon.SetSliderRange(slPitchSlider2, 150, pitchValue2);
			slPitchBend.Visible = true;
			slPitchBend.Enabled = true;
			slPitchBend2.Visible = true;
			slPitchBend2.Enabled = true;
			lblPitchBPlus.Enabled = true;
			lblPitchBMinus.Enabled = true;
			lblPitchBendZero.Enabled = true;
			lblPitchBPlus2.Enabled = true;
			lblPitchBMinus2.Enabled = true;
			lblPitchBendZero2.Enabled = true;
		}
		bFLDNQ = wasFLDNQ;
	}

	/// <summary>
	/// Converts the pitch slider back with slider * 2 - offset, for example 75 * 2 - 150 = 0.
	/// PitchDelta is PitchAdjust plus PitchBend. CalcVisualPitch fills the Visual strings that the
	/// labels read next, and mode 2 then overwrites two of those labels with semitones.
	/// </summary>
	private void UpdatePitch(int index)
	{
		switch (index)
		{
			case 1:
				if (AppState.iUseSsDSP == 2)
				{
					Publics.SongPlaying[1].PitchAdjust = checked((int)Math.Round(Math.Round(slPitchSlider.Value / 5.0 * 10.0)) - 250);
				}
				else
				{
					Publics.SongPlaying[1].PitchAdjust = checked((int)Math.Round(Math.Round(slPitchSlider.Value / 5.0 * 10.0)) - 150);
				}
				Publics.SongPlaying[1].PitchBend = checked((int)Math.Round(slPitchBend.Value / 5.0 * 10.0 - 150.0));
				Publics.SongPlaying[1].PitchDelta = checked(Publics.SongPlaying[1].PitchAdjust + Publics.SongPlaying[1].PitchBend);
				DisplayFormat.CalcVisualPitch(1);
				lblPitchStatus.Text = Publics.SongPlaying[1].VisualPitch;
				lblPitchBStatus.Text = Publics.SongPlaying[1].VisualPitchB;
				lblPitchTStatus.Text = Publics.SongPlaying[1].VisualPitchT;
				if (AppState.iUseSsDSP == 2)
				{
					float semitones = DisplayFormat.CalcSemitonesFromPitchPct(Publics.SongPlaying[1].PitchAdjust);
					lblPitchTStatus.Text = DisplayFormat.FormatSemitoneLabel(semitones);
					lblPitchBStatus.Text = "st";
				}
				break;
			case 2:
				if (AppState.iUseSsDSP == 2)
				{
					Publics.SongPlaying[2].PitchAdjust = checked((int)Math.Round(Math.Round(slPitchSlider2.Value / 5.0 * 10.0)) - 250);
				}
				else
				{
					Publics.SongPlaying[2].PitchAdjust = checked((int)Math.Round(Math.Round(slPitchSlider2.Value / 5.0 * 10.0)) - 150);
				}
				// The bend uses offset 150 in every mode, so bend slider 75 means no bend.
				Publics.SongPlaying[2].PitchBend = checked((int)Math.Round(slPitchBend2.Value / 5.0 * 10.0 - 150.0));
				Publics.SongPlaying[2].PitchDelta = checked(Publics.SongPlaying[2].PitchAdjust + Publics.SongPlaying[2].PitchBend);
				DisplayFormat.CalcVisualPitch(2);
				lblPitchStatus2.Text = Publics.SongPlaying[2].VisualPitch;
				lblPitchBStatus2.Text = Publics.SongPlaying[2].VisualPitchB;
				lblPitchTStatus2.Text = Publics.SongPlaying[2].VisualPitchT;
				if (AppState.iUseSsDSP == 2)
				{
					float semitones = DisplayFormat.CalcSemitonesFromPitchPct(Publics.SongPlaying[2].PitchAdjust);
					lblPitchTStatus2.Text = DisplayFormat.FormatSemitoneLabel(semitones);
					lblPitchBStatus2.Text = "st";
				}
				break;
		}
	}
}
