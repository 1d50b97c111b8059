using Infragistics.Win.UltraWinEditors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace WeltaRel;

public partial class frmMain : Form
{
	private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
	{
		// Once shutdown has started, or the close came from Application.Exit, the close goes
		// through. Otherwise the event is always cancelled and the shutdown helpers decide what
		// happens next.
		if (bShuttingDown || e.CloseReason == CloseReason.ApplicationExitCall)
		{
			e.Cancel = false;
			return;
		}
		if (e.CloseReason == CloseReason.WindowsShutDown)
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
		// Every close path that reaches this line is cancelled, including Windows shutdown and
		// Task Manager. Closing the form is left to DoShutDown or DoShutDownRequest.
		e.Cancel = true;
	}

	private void LaunchSoftReg()
	{
		string text = "";
		// The registration tool is expected in the application directory. If the file is absent,
		// the user is told to reinstall.
		text = AppInfo.DirectoryPath + "\\welrivel.exe";
		if (File.Exists(text))
		{
			try
			{
				// A failed launch is silently ignored, and the caller exits regardless.
				Process.Start(text);
				return;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
				return;
			}
		}
		Interaction.MsgBox("Missing critical files\r\n\r\nPlease install AMPS again", MsgBoxStyle.OkOnly, "Application Error");
	}

	private void LoadRegistration()
	{
		modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "FXRootPath", "C:\\AMPS\\");
		// This file check is against a fixed folder, not the path read from the registry on the
		// line above. The value that call returns is discarded.
		if (!File.Exists(Path.Combine("C:\\AMPS_47", "registration.txt")))
		{
			LaunchSoftReg();
			// The registration tool is launched first, then this process exits, whether or not the
			// launch succeeded.
			Environment.Exit(0);
		}
		string text = Valid();
		// Valid returns null when registration passes. Any other string is shown to the user
		// before the application exits.
		if (text != null)
		{
			Interaction.MsgBox(text);
			// Application.Exit does not stop this method. Loading goes on until the message loop
			// processes the exit.
			Application.Exit();
		}
	}

	private void PrepareProductType()
	{
		Registration("LicenseType");
		string text = Registration("Expires");
		try
		{
			text = text.Replace("\\:", ":");
			// The formatted text is not used afterwards. The date shown in the trial dialog is
			// parsed again below.
			text = Strings.Format(text, "Long Date");
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			Exception ex2 = ex;
			text = "";
			ProjectData.ClearProjectError();
		}
		// If the stored expiry cannot be parsed, this value stays at the current time. The dialog
		// then shows today's date, and the day count comes out as 0.
		DateTime dateTime = DateTime.Now;
		try
		{
			dateTime = DateTime.Parse(Registration("Expires").ToString().Replace("\\:", ":"));
		}
		catch (Exception ex3)
		{
			ProjectData.SetProjectError(ex3);
			ProjectData.ClearProjectError();
		}
		if (Registration("LicenseType").Contains("Trial"))
		{
			frmTrial obj = new frmTrial
			{
				lblExpires = 
				{
					Text = "Your trial key expires on " + Strings.Format(dateTime, "Long Date")
				}
			};
			obj.ShowDialog();
			// Any result other than OK from the trial dialog ends the process at once, before the
			// main window is shown.
			if (obj.DialogResult != DialogResult.OK)
			{
				Environment.Exit(0);
			}
			// TimeSpan.Days truncates toward zero. An expiry 1.9 days away gives 1, and one 0.5
			// days away gives 0, so the final partial day shows no warning.
			TimeSpan timeSpan = dateTime.Subtract(DateTime.Now);
			int days = timeSpan.Days;
			// Only a remaining span strictly between 1 and 15 whole days gets the countdown
			// message. A value of 1 gets the last-day message. Zero or a negative value gets
			// neither.
			if (days < 15 && days > 1)
			{
				Interaction.MsgBox("Only " + days + " days left in your software trial.", MsgBoxStyle.OkOnly, "TRIAL Expiration Warning");
			}
			if (days == 1)
			{
				Interaction.MsgBox("This is the last day of your software trial.", MsgBoxStyle.OkOnly, "TRIAL Expiration Warning");
			}
			obj.Dispose();
		}
	}

	private void frmMain_Load(object sender, EventArgs e)
	{
		// Nothing else loads if the engine is not ready. The process exits before any settings or
		// registration are touched.
		if (!modCommon.bEngineReady)
		{
			MessageBox.Show("Missing critical files, reinstall the software to fix", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
			Environment.Exit(0);
		}
		modCommon.iniLibrary = new XMLINI("C:\\AMPS\\xml\\WeltaRel.xml");
		modCommon.fError.Visible = false;
		lblCollection.Visible = false;
		cmbCollection.Visible = false;
		((Control)(object)ugFileTag).Height -= 25;
		rmnuCollection.Visible = false;
		ToolStripSeparator15.Visible = false;
		// Registration and the licence check run before the splash screen and the data load, so an
		// unlicensed run exits early.
		LoadRegistration();
		PrepareProductType();
		if (modCommon.bUseSplashScreen)
		{
			modCommon.fSplash.Show();
		}
		((Control)this).Cursor = Cursors.WaitCursor;
		// This lets the splash screen and the wait cursor paint before the synchronous setup
		// below.
		Application.DoEvents();
		DoFixGenieTrick();
		modCheckSet.DoCheckSetPaths();
		LoadSettings();
		sbDatabaseType.Text = "";
		sbBusy.Image = ImageListBusy.Images[1];
		bgwData.WorkerSupportsCancellation = true;
		bgwData.DoWork += new DoWorkEventHandler(bgwData_DoWork);
		bgwData.RunWorkerCompleted += new RunWorkerCompletedEventHandler(bgwData_RunWorkerCompleted);
		PrepareLibraryGrid();
		DoSetHighlight();
		DoPrepareFonts();
		PrepareVisuals();
		btnSideShow.Image = ImageList1.Images[3];
		btnSideHide.Image = ImageList1.Images[2];
		DoFixupToolbar();
		SetUltraColors();
		DoCountRows();
		sbProgress.Visible = false;
		sbText.Text = "Loading...";
		iGridLibrary.PerformAction((iGActions)6);
		SetSideBarMode(Properties.Settings.Default.bSideBar);
		SetLockMode();
		ToolTipsMM();
		Application.DoEvents();
		Thread.Sleep(100);
		((Control)this).Cursor = Cursors.Default;
		// The splash screen is disposed whether or not it was shown.
		modCommon.fSplash.Dispose();
		// Data is loaded only after the grid columns and the saved layout exist, because rows are
		// filled against those column keys.
		DataStart();
		if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "MaxWindow", "1")))
		{
			((Form)this).WindowState = FormWindowState.Maximized;
		}
		else
		{
			((Form)this).WindowState = FormWindowState.Normal;
		}
		if (Properties.Settings.Default.bShowHelp)
		{
			DoShowHelp();
		}
		if (bResetLayout)
		{
			Interaction.MsgBox("Column layout was reset because the SHIFT key was detected during startup", MsgBoxStyle.OkOnly, "Column Layout Reset");
		}
		sbBusy.Image = ImageListBusy.Images[0];
		// Selection runs after the busy icon resets and the data is loaded, so the first row
		// exists when it is picked.
		DoSelectFirst();
		if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Programs", "AMPSPreview", "1")))
		{
			StartOCX();
		}
		FocusGrid();
	}

	private void DoSelectFirst()
	{
		TenTec.Windows.iGridLib.iGrid iGrid = iGridLibrary;
		iGrid.PerformAction((iGActions)6);
		iGrid.PerformAction((iGActions)15);
		if ((object)iGrid.CurRow != null)
		{
			iGrid.CurRow.Selected = true;
		}
	}

	private void DataStart()
	{
		DoCheckSetData();
	}

	public void DoCheckSetData()
	{
		modCommon.sDataEngine = "MSACCESS";
		modCommon.sMyDatabase = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\General", "Database", "MyMedia");
		string text = "";
		text = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "RootPath", "C:\\AMPS\\");
		// The engine is fixed to MSACCESS just above, so the else branch is not reached from this
		// method.
		if (modCommon.sDataEngine == "MSACCESS")
		{
			// A missing database file is created empty, rather than treated as an error, so the
			// first run starts with an empty library.
			if (!File.Exists(text + "MediaManager\\data2010\\" + modCommon.sMyDatabase + ".mdb"))
			{
				modCheckSet.DoCreateAccess();
			}
			sbDatabaseType.Text = modCommon.sMyDatabase;
		}
		else
		{
			Interaction.MsgBox("Data configuration error", MsgBoxStyle.OkOnly, "Data Error");
			Environment.Exit(0);
		}
		DoRestartWorld();
		PrepareSearchCollection();
		RefreshStatus();
	}

	private void DoRestartWorld()
	{
		// Rows are cleared before the engine check, so a failed start never leaves stale rows on
		// screen.
		iGridLibrary.Rows.Clear();
		if (string.IsNullOrEmpty(modCommon.sDataEngine))
		{
			Interaction.MsgBox("A database engine must be selected to run this program.", MsgBoxStyle.OkOnly, "Data Error");
			Environment.Exit(0);
		}
		try
		{
			LoadSQLDatabase();
			DoConnectAutoComplete();
		}
		finally
		{
			// This flag is set even when loading fails, so code waiting on bLoadingDone is not
			// held forever.
			modCommon.bLoadingDone = true;
		}
	}

	private void DoConnectAutoComplete()
	{
		// Autocomplete on these boxes stays off until the background dictionary build reports it
		// is ready.
		modCCD.bDictionaryReady = false;
		txtTagArtist.AutoCompleteSource = AutoCompleteSource.None;
		txtTagAlbum.AutoCompleteSource = AutoCompleteSource.None;
		txtTagYear.AutoCompleteSource = AutoCompleteSource.None;
		DictionarySnapshot value = TakeDictionarySnapshot();
		// Only one dictionary build runs at a time. The newest snapshot is parked while the
		// running build is cancelled, and the completion handler can then start it.
		if (backgroundDictionary.IsBusy)
		{
			pendingDictionarySnapshot = value;
			backgroundDictionary.CancelAsync();
		}
		else
		{
			backgroundDictionary.RunWorkerAsync(value);
		}
	}

	private void PrepareRMenu()
	{
		TenTec.Windows.iGridLib.iGrid iGrid = iGridLibrary;
		// Every key read here must match a key created in PrepareLibraryGrid. An unknown key makes
		// Cols[...] fail, not return false.
		rmnuCollection.Checked = iGrid.Cols["catalog"].Visible;
		rmnuFilePath.Checked = iGrid.Cols["FilePath"].Visible;
		rmnuFileName.Checked = iGrid.Cols["FileName"].Visible;
		rmnuFileExt.Checked = iGrid.Cols["FileExt"].Visible;
		rmnuFileCreated.Checked = iGrid.Cols["Created"].Visible;
		rmnuFIleModified.Checked = iGrid.Cols["Modified"].Visible;
		rmnuFileSize.Checked = iGrid.Cols["FileSize"].Visible;
		rmnuFilePlayLength.Checked = iGrid.Cols["FileLength"].Visible;
		rmnuFileFormat.Checked = iGrid.Cols["FileFormat"].Visible;
		rmnuBitRate.Checked = iGrid.Cols["Bitrate"].Visible;
		rmnuChannels.Checked = iGrid.Cols["Channels"].Visible;
		rmnuid3TimeStamp.Checked = iGrid.Cols["tag_Stamp"].Visible;
		rmnuid3Tag.Checked = iGrid.Cols["tag_type"].Visible;
		rmnuid3Title.Checked = iGrid.Cols["tag_title"].Visible;
		rmnuid3Artist.Checked = iGrid.Cols["tag_artist"].Visible;
		rmnuid3Album.Checked = iGrid.Cols["tag_album"].Visible;
		rmnuid3Track.Checked = iGrid.Cols["tag_track"].Visible;
		rmnuid3Year.Checked = iGrid.Cols["tag_year"].Visible;
		rmnuid3Genre.Checked = iGrid.Cols["tag_genre"].Visible;
		rmnuid3BPM.Checked = iGrid.Cols["tag_bpm"].Visible;
		rmnuid3Comment.Checked = iGrid.Cols["tag_comment"].Visible;
		rmnuid3Encoder.Checked = iGrid.Cols["tag_encoder"].Visible;
	}

	private void PrepareSearchCollection()
	{
		DoCountRows();
		// The array holds one more entry than the row count. For example, 120 rows give 121
		// entries, so it can be indexed from 0 to iTotalRows inclusive. The checked block throws
		// if the count is int.MaxValue.
		bShown = new bool[checked(iTotalRows + 1)];
		tmrRequests.Interval = 100;
		tmrRequests.Enabled = true;
	}

	private void SetSideBarMode(bool bOnScreen)
	{
		Properties.Settings.Default.bSideBar = bOnScreen;
		// The splitter is changed only when it disagrees with the wanted state. When they already
		// agree, the collapse state is not set again.
		if (uSplit1.Collapsed == bOnScreen)
		{
			uSplit1.Collapsed = !bOnScreen;
		}
		mnuViewSideBar.Checked = bOnScreen;
		if (bOnScreen)
		{
			btnSideShow.Visible = false;
			btnSideHide.Visible = true;
		}
		else
		{
			btnSideHide.Visible = false;
			btnSideShow.Visible = true;
		}
	}

	private void SetLockMode()
	{
		if (bGridLocked)
		{
			((Infragistics.Win.UltraWinEditors.UltraToggleEditorBase)chkLocked).Appearance.Image = (object)ImageList1.Images[0];
			((Infragistics.Win.UltraWinEditors.UltraToggleEditorBase)chkLocked).Checked = true;
			mnuEditEdit.Checked = false;
		}
		else
		{
			((Infragistics.Win.UltraWinEditors.UltraToggleEditorBase)chkLocked).Appearance.Image = (object)ImageList1.Images[1];
			((Infragistics.Win.UltraWinEditors.UltraToggleEditorBase)chkLocked).Checked = false;
			mnuEditEdit.Checked = true;
		}
		txtTagTitle.ReadOnly = bGridLocked;
		txtTagArtist.ReadOnly = bGridLocked;
		txtTagAlbum.ReadOnly = bGridLocked;
		txtTagYear.ReadOnly = bGridLocked;
		txtTagComment.ReadOnly = bGridLocked;
	}

	private void LoadSettings()
	{
		modCommon.sSourcePath = Properties.Settings.Default.SourcePath;
		modCommon.bRTL = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "RTL", "0"));
		if (modCommon.bRTL)
		{
			((Control)this).RightToLeft = RightToLeft.Yes;
			pnlDrag.Dock = DockStyle.Right;
		}
		mnuWinRTL.Checked = modCommon.bRTL;
		ApplyRtlFixes();
		modCommon.bAutoArtist = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "AutoArtist", "1"));
		modCommon.bAutoAlbum = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "AutoAlbum", "1"));
		modCommon.bAutoYear = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "AutoYear", "1"));
	}

	private void SetUltraColors()
	{
		try
		{
			int sysColor = modCommon.GetSysColor(27);
			// GetSysColor returns a COLORREF laid out as 0x00BBGGRR, so red is the low byte. For
			// example, 0x00D1B499 gives R=0x99, G=0xB4, B=0xD1.
			Color color = Color.FromArgb(255, sysColor & 0xFF, (sysColor >> 8) & 0xFF, (sysColor >> 16) & 0xFF);
			((Infragistics.Win.Misc.UltraGroupBox)(object)ugFileTag).HeaderAppearance.BackColor2 = color;
			((Infragistics.Win.Misc.UltraGroupBox)(object)ugMedia).HeaderAppearance.BackColor2 = color;
			((Infragistics.Win.Misc.UltraGroupBox)(object)ugFileTag).HeaderAppearance.BackColor = SystemColors.ActiveCaption;
			((Infragistics.Win.Misc.UltraGroupBox)(object)ugMedia).HeaderAppearance.BackColor = SystemColors.ActiveCaption;
			((Infragistics.Win.Misc.UltraGroupBox)(object)ugFileTag).HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
			((Infragistics.Win.Misc.UltraGroupBox)(object)ugMedia).HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
	}

	private void RefreshStatus()
	{
		int num = 0;
		object obj = false;
		if (iGridLibrary.SelectedRows.Count > 0)
		{
			foreach (TenTec.Windows.iGridLib.iGRow selectedRow in iGridLibrary.SelectedRows)
			{
				// Group rows and hidden rows are left out of both the detail fill and the
				// selection count.
				if (selectedRow.Visible && (int)selectedRow.Type == 0)
				{
					// Only the first visible normal row found fills the detail pane. Every
					// matching row still counts toward the selected total.
					if (Conversions.ToBoolean(Operators.NotObject(obj)))
					{
						obj = FillDetail(selectedRow, modTraverse.First);
					}
					num = checked(num + 1);
				}
			}
		}
		// The singular wording depends on the total alone. For example, one track with none
		// visible reads "1 track total - 0 visible".
		if (iTrackCount == 1)
		{
			sbText.Text = "1 track total - " + iVisibleRows + " visible";
		}
		else
		{
			sbText.Text = Strings.Format(iTrackCount, "#,##0") + " tracks total - " + Strings.Format(iVisibleRows, "#,##0") + " visible";
		}
		if (num > 0)
		{
			ToolStripStatusLabel toolStripStatusLabel = sbText;
			((ToolStripItem)toolStripStatusLabel).Text = ((ToolStripItem)toolStripStatusLabel).Text + " - " + Strings.Format(num, "#,##0") + " selected";
		}
		if (modFilters.bFilterNone)
		{
			Label obj2 = lblFilter;
			((Control)obj2).Text = "No filter";
			((Control)obj2).BackColor = ((Control)panelTopMain).BackColor;
			((Control)obj2).ForeColor = ((Control)panelTopMain).ForeColor;
		}
		else
		{
			Label obj3 = lblFilter;
			((Control)obj3).Text = "FILTERED";
			((Control)obj3).BackColor = Color.Yellow;
			((Control)obj3).ForeColor = Color.Red;
		}
	}

	private void PrepareLibraryGrid()
	{
		TenTec.Windows.iGridLib.iGrid iGrid = iGridLibrary;
		iGrid.BeginUpdate();
		iGrid.ReadOnly = false;
		iGrid.SelectionMode = (iGSelectionMode)3;
		iGrid.RowMode = true;
		iGrid.GroupBox.Visible = true;
		// Columns and rows are added only temporarily, so that the preferred row height can be
		// measured on a populated grid. Both are cleared again below, before the real columns are
		// built.
		iGrid.Cols.AddRange(2);
		iGrid.Rows.AddRange(2);
		iGrid.DefaultRow.Height = iGrid.GetPreferredRowHeight(true, true);
		iGrid.DefaultAutoGroupRow.Height = iGrid.DefaultRow.Height;
		iGrid.Rows.Clear();
		iGrid.Cols.Clear();
		TenTec.Windows.iGridLib.iGCol iGCol = iGridLibrary.Cols.Add();
		iGCol.Key = "ID";
		iGCol.Text = "ID";
		iGCol.Visible = false;
		TenTec.Windows.iGridLib.iGCol iGCol2 = iGridLibrary.Cols.Add();
		iGCol2.Key = "Valid";
		iGCol2.Text = "Valid";
		iGCol2.Visible = false;
		TenTec.Windows.iGridLib.iGCol iGCol3 = iGridLibrary.Cols.Add();
		iGCol3.Key = "catalog";
		iGCol3.Text = "Collection";
		iGCol3.Visible = false;
		iGCol3.MaxWidth = 250;
		iGCol3.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol4 = iGridLibrary.Cols.Add();
		iGCol4.Key = "FilePath";
		iGCol4.Text = "Path";
		iGCol4.MaxWidth = 500;
		iGCol4.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol5 = iGridLibrary.Cols.Add();
		iGCol5.Key = "FileName";
		iGCol5.Text = "Filename";
		iGCol5.AllowGrouping = false;
		iGCol5.MaxWidth = 500;
		iGCol5.MinWidth = 10;
		iGCol5.AllowGrouping = false;
		TenTec.Windows.iGridLib.iGCol iGCol6 = iGridLibrary.Cols.Add();
		iGCol6.Key = "FileExt";
		iGCol6.Text = "Ext";
		iGCol6.MaxWidth = 150;
		iGCol6.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol7 = iGridLibrary.Cols.Add();
		iGCol7.Key = "Created";
		iGCol7.Text = "Created";
		iGCol7.AllowGrouping = false;
		iGCol7.MaxWidth = 250;
		iGCol7.MinWidth = 10;
		((iGStyleBase)iGCol7.CellStyle).FormatString = "{0}";
		((iGStyleBase)iGCol7.CellStyle).FormatProvider = (IFormatProvider)new DateFormatProvider();
		TenTec.Windows.iGridLib.iGCol iGCol8 = iGridLibrary.Cols.Add();
		iGCol8.Key = "Modified";
		iGCol8.Text = "Modified";
		iGCol8.AllowGrouping = false;
		iGCol8.MaxWidth = 250;
		iGCol8.MinWidth = 10;
		((iGStyleBase)iGCol8.CellStyle).FormatString = "{0}";
		((iGStyleBase)iGCol8.CellStyle).FormatProvider = (IFormatProvider)new DateFormatProvider();
		TenTec.Windows.iGridLib.iGCol iGCol9 = iGridLibrary.Cols.Add();
		iGCol9.Key = "FileSize";
		iGCol9.Text = "Size";
		iGCol9.AllowGrouping = false;
		iGCol9.MaxWidth = 150;
		iGCol9.MinWidth = 10;
		((iGStyleBase)iGCol9.CellStyle).FormatString = "{0}";
		((iGStyleBase)iGCol9.CellStyle).FormatProvider = (IFormatProvider)new MsgSizeFormatProvider();
		TenTec.Windows.iGridLib.iGCol iGCol10 = iGridLibrary.Cols.Add();
		iGCol10.Key = "FileLength";
		iGCol10.Text = "Length";
		iGCol10.AllowGrouping = false;
		iGCol10.MaxWidth = 150;
		iGCol10.MinWidth = 10;
		iGCol10.SortType = (iGSortType)2;
		((iGStyleBase)iGCol10.CellStyle).FormatString = "{0}";
		((iGStyleBase)iGCol10.CellStyle).FormatProvider = (IFormatProvider)new PlayLengthFormatProvider();
		TenTec.Windows.iGridLib.iGCol iGCol11 = iGridLibrary.Cols.Add();
		iGCol11.Key = "FileFormat";
		iGCol11.Text = "Format";
		iGCol11.MaxWidth = 250;
		iGCol11.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol12 = iGridLibrary.Cols.Add();
		iGCol12.Key = "BitRate";
		iGCol12.Text = "BitRate";
		iGCol12.MaxWidth = 150;
		iGCol12.MinWidth = 10;
		iGCol12.SortType = (iGSortType)1;
		TenTec.Windows.iGridLib.iGCol iGCol13 = iGridLibrary.Cols.Add();
		iGCol13.Key = "Channels";
		iGCol13.Text = "Channels";
		iGCol13.MaxWidth = 150;
		iGCol13.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol14 = iGridLibrary.Cols.Add();
		iGCol14.Key = "tag_Stamp";
		iGCol14.Text = "TimeStamp";
		iGCol14.MaxWidth = 250;
		iGCol14.MinWidth = 10;
		iGCol14.AllowGrouping = false;
		((iGStyleBase)iGCol14.CellStyle).FormatString = "{0}";
		((iGStyleBase)iGCol14.CellStyle).FormatProvider = (IFormatProvider)new DateFormatProvider();
		TenTec.Windows.iGridLib.iGCol iGCol15 = iGridLibrary.Cols.Add();
		iGCol15.Key = "tag_Type";
		iGCol15.Text = "Tag";
		iGCol15.MaxWidth = 250;
		iGCol15.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol16 = iGridLibrary.Cols.Add();
		iGCol16.Key = "tag_Title";
		iGCol16.Text = "Title";
		iGCol16.MaxWidth = 500;
		iGCol16.MinWidth = 10;
		iGCol16.AllowGrouping = false;
		TenTec.Windows.iGridLib.iGCol iGCol17 = iGridLibrary.Cols.Add();
		iGCol17.Key = "tag_Artist";
		iGCol17.Text = "Artist";
		iGCol17.MaxWidth = 500;
		iGCol17.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol18 = iGridLibrary.Cols.Add();
		iGCol18.Key = "tag_Album";
		iGCol18.Text = "Album";
		iGCol18.MaxWidth = 500;
		iGCol18.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol19 = iGridLibrary.Cols.Add();
		iGCol19.Key = "tag_Track";
		iGCol19.Text = "Track";
		iGCol19.MaxWidth = 150;
		iGCol19.MinWidth = 10;
		iGCol19.AllowGrouping = false;
		iGCol19.SortType = (iGSortType)2;
		TenTec.Windows.iGridLib.iGCol iGCol20 = iGridLibrary.Cols.Add();
		iGCol20.Key = "tag_Year";
		iGCol20.Text = "Year";
		iGCol20.MaxWidth = 150;
		iGCol20.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol21 = iGridLibrary.Cols.Add();
		iGCol21.Key = "tag_Genre";
		iGCol21.Text = "Genre";
		iGCol21.MaxWidth = 150;
		iGCol21.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol iGCol22 = iGridLibrary.Cols.Add();
		iGCol22.Key = "tag_BPM";
		iGCol22.Text = "BPM";
		iGCol22.MaxWidth = 150;
		iGCol22.MinWidth = 10;
		iGCol22.AllowGrouping = false;
		((iGStyleBase)iGCol22.CellStyle).TextAlign = (iGContentAlignment)64;
		((iGStyleBase)iGCol22.CellStyle).FormatString = "{0}";
		((iGStyleBase)iGCol22.CellStyle).FormatProvider = (IFormatProvider)new BPMFormatProvider();
		iGCol22.SortType = (iGSortType)2;
		TenTec.Windows.iGridLib.iGCol iGCol23 = iGridLibrary.Cols.Add();
		iGCol23.Key = "tag_Comment";
		iGCol23.Text = "Comment";
		iGCol23.MaxWidth = 500;
		iGCol23.MinWidth = 10;
		iGCol23.AllowGrouping = false;
		TenTec.Windows.iGridLib.iGCol iGCol24 = iGridLibrary.Cols.Add();
		iGCol24.Key = "tag_encoder";
		iGCol24.Text = "Encoder";
		iGCol24.MaxWidth = 250;
		iGCol24.MinWidth = 10;
		// The saved layout can be applied only after every column key exists. It must also come
		// before EndUpdate, so the grid repaints once, with the restored layout.
		DoGetLayout();
		TenTec.Windows.iGridLib.iGrid obj = iGridLibrary;
		obj.EndUpdate();
		((Control)obj).ContextMenuStrip = cmRClick;
	}

	private void DoGetLayout()
	{
		string text = Conversions.ToString(Properties.Settings.Default["myLayout"]);
		// An empty saved layout leaves the column defaults untouched, and bResetLayout is not set.
		if (string.IsNullOrEmpty(text))
		{
			return;
		}
		// Holding Shift at startup skips the saved layout. The grid keeps the built-in column set,
		// with two tag columns hidden, and the user is told about the reset later in frmMain_Load.
		if (Control.ModifierKeys == Keys.Shift)
		{
			bResetLayout = true;
			iGridLibrary.Cols["tag_stamp"].Visible = false;
			iGridLibrary.Cols["tag_Encoder"].Visible = false;
			return;
		}
		try
		{
			// A layout string the grid rejects is ignored, leaving the default columns in place.
			iGridLibrary.LayoutObject.Text = text;
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
	}

	private void DoGetDetailsOld()
	{
		string text = "";
		try
		{
			text = Conversions.ToString(iGridLibrary.CurRow.Cells["FilePath"].Value);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
		if (string.IsNullOrEmpty(text))
		{
			return;
		}
		if (!text.EndsWith("\\"))
		{
			text += "\\";
		}
		text = Conversions.ToString(Operators.ConcatenateObject(text, iGridLibrary.CurRow.Cells["FileName"].Value));
		frmFI_any obj = new frmFI_any
		{
			myPath = text
		};
		obj.ReadFile();
		((Form)obj).ShowDialog();
		((Form)obj).Dispose();
	}

	private void mnuWinRTL_Click(object sender, EventArgs e)
	{
		if (modCommon.bRTL)
		{
			modCommon.bRTL = false;
		}
		else
		{
			modCommon.bRTL = true;
		}
		mnuWinRTL.Checked = modCommon.bRTL;
		if (modCommon.bRTL)
		{
			((Control)this).RightToLeft = RightToLeft.Yes;
			pnlDrag.Dock = DockStyle.Right;
		}
		else
		{
			((Control)this).RightToLeft = RightToLeft.No;
			pnlDrag.Dock = DockStyle.Left;
		}
		ApplyRtlFixes();
	}

	private void mnuToolsScan_Click(object sender, EventArgs e)
	{
		DoStartMediaScan();
	}

	private void PrepareToolWindow(Form tool)
	{
		if (!modCommon.bMinimizeTools)
		{
			return;
		}
		tool.ShowInTaskbar = true;
		tool.StartPosition = FormStartPosition.CenterScreen;
		// The tool is raised to topmost briefly and then released. This brings it in front once,
		// while the main window may be minimized, without keeping it on top.
		tool.Shown += delegate
		{
			tool.TopMost = true;
			tool.Activate();
			tool.TopMost = false;
		};
	}

	private void DoStartMediaScan()
	{
		// The window state is saved before minimizing, so the main window returns to maximized or
		// normal afterwards.
		FormWindowState windowState = ((Form)this).WindowState;
		if (modCommon.bMinimizeTools)
		{
			((Form)this).WindowState = FormWindowState.Minimized;
		}
		DoFileScan();
		if (modCommon.bMinimizeTools)
		{
			((Form)this).WindowState = windowState;
		}
		PrepareSearchCollection();
		DoSearchRequest();
		if (modCommon.bAutoFireWizard)
		{
			((Control)this).Enabled = false;
			Application.DoEvents();
			TimerA.Interval = 1000;
			TimerA.Enabled = true;
		}
		else
		{
			DoSelectFirst();
		}
	}

	private void DoFileScan()
	{
		frmFolderScan obj = new frmFolderScan();
		PrepareToolWindow((Form)(object)obj);
		if (modCommon.bRTL)
		{
			((Control)obj).RightToLeft = RightToLeft.Yes;
		}
		string text = modCommon.sSourcePath;
		if (!string.IsNullOrEmpty(text))
		{
			obj.txtSourcePath.Text = text;
		}
		else
		{
			obj.txtSourcePath.Text = "c:\\";
		}
		((Form)obj).ShowDialog();
		// The grid is rebuilt only when the scan dialog reports a change. Cancelling the dialog
		// leaves the loaded data as it is.
		if (obj.bDirty)
		{
			iGridLibrary.Rows.Clear();
			((Control)iGridLibrary).Visible = true;
			// The current row is cleared before the rows are reloaded, so no reference to a
			// removed row survives the reload.
			iGridLibrary.CurRow = null;
			DoRowRefresh();
			((Control)this).Cursor = Cursors.WaitCursor;
			DoRestartWorld();
			((Control)this).Cursor = Cursors.Default;
		}
		((Form)obj).Dispose();
	}

	private void DoClearAllData()
	{
		// Two separate confirmations are needed. Cancel or No on either one leaves the data
		// untouched.
		if (Interaction.MsgBox("Do you REALLY want to clear all your track data?", MsgBoxStyle.YesNoCancel, "Clear all tracks from database") != MsgBoxResult.Yes)
		{
			return;
		}
		if (Interaction.MsgBox("Are you sure?", MsgBoxStyle.YesNo, "Confirm Clear Tracks") != MsgBoxResult.Yes)
		{
			return;
		}
		((Control)this).Cursor = Cursors.WaitCursor;
		Application.DoEvents();
		// The purge happens before the tag display is cleared and the grid is reloaded, so the
		// reload reads the emptied database.
		DBStuff.DoPurgeData();
		ClearTagDisplay();
		DoRestartWorld();
		PrepareSearchCollection();
		DoSearchRequest();
		((Control)this).Cursor = Cursors.Default;
	}

	private void mnuToolsTagScan_Click(object sender, EventArgs e)
	{
		DoTagScan();
	}
}
