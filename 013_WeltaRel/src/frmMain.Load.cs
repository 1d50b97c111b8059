/*
 * Runs the main window's startup and shutdown: license and trial checks, settings, building the
 * library grid's columns, loading the track database, and the menu actions that rescan folders or
 * purge all tracks. The load handler works strictly in sequence: registration, trial prompt,
 * settings, grid construction (which applies the saved column layout), visuals, and then
 * DataStart, which loads rows and starts the autocomplete dictionary worker. Shared state lives in
 * modCommon statics (engine, database name, RTL flag, loading flag) and in form fields such as
 * bGridLocked, bResetLayout and bShown. Startup, rescans and purges all reload through
 * DoRestartWorld followed by PrepareSearchCollection, so the grid and the per-row bShown array are
 * rebuilt together. FormClosing cancels every close except an Application.Exit call or one made
 * while bShuttingDown is set.
 */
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
	/// <summary>
	/// Only ApplicationExitCall or a set bShuttingDown lets the window actually close. Every other
	/// reason, including ones not listed here, ends with e.Cancel = true, so user, shutdown and
	/// Task Manager closes only hand off to DoShutDown or DoShutDownRequest.
	/// </summary>
	private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
	{
		// Setting Cancel to false here keeps the handler from vetoing the exit paths that
		// DoShutDown and Application.Exit rely on.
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
		e.Cancel = true;
	}

	/// <summary>
	/// Starts the registration helper executable from the application directory and returns at once
	/// without waiting for it. A start failure is swallowed silently; only a missing file produces
	/// a message.
	/// </summary>
	private void LaunchSoftReg()
	{
		string text = "";
		text = AppInfo.DirectoryPath + "\\welrivel.exe";
		if (File.Exists(text))
		{
			try
			{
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

	/// <summary>
	/// The registry value read on the first line is not kept. A missing registration file launches
	/// the helper and ends the process. A non-null string from Valid() is treated as an error text,
	/// shown to the user, and followed by Application.Exit, which FormClosing lets through because
	/// its reason is ApplicationExitCall.
	/// </summary>
	private void LoadRegistration()
	{
		modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "FXRootPath", "C:\\AMPS\\");
		if (!File.Exists(Path.Combine("C:\\AMPS_47", "registration.txt")))
		{
			LaunchSoftReg();
			Environment.Exit(0);
		}
		string text = Valid();
		if (text != null)
		{
			Interaction.MsgBox(text);
			Application.Exit();
		}
	}

	/// <summary>
	/// For trial licenses, this shows the expiry date and requires OK, otherwise the process ends.
	/// It then warns about the days left, counted as whole days: an expiry 10.5 days away gives
	/// Days = 10 and "Only 10 days left". Days 2 to 14 get the count, day 1 gets the last-day
	/// message, and 0 or less gets no message.
	/// </summary>
	private void PrepareProductType()
	{
		Registration("LicenseType");
		string text = Registration("Expires");
		try
		{
			// The stored expiry value may contain backslash-escaped colons, which are unescaped
			// before formatting and parsing.
			text = text.Replace("\\:", ":");
			text = Strings.Format(text, "Long Date");
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			Exception ex2 = ex;
			text = "";
			ProjectData.ClearProjectError();
		}
		// Stays at the current time if parsing fails, which makes Days 0, so no warning appears
		// and the label shows today's date.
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
			if (obj.DialogResult != DialogResult.OK)
			{
				Environment.Exit(0);
			}
			TimeSpan timeSpan = dateTime.Subtract(DateTime.Now);
			int days = timeSpan.Days;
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

	/// <summary>
	/// The call order matters. Registration and trial checks run before the splash screen,
	/// LoadSettings runs before the grid and RTL-dependent visuals, and PrepareLibraryGrid runs
	/// before anything that reads columns. DataStart fills rows only after the splash is disposed,
	/// and DoSelectFirst runs once the data exists.
	/// </summary>
	private void frmMain_Load(object sender, EventArgs e)
	{
		if (!modCommon.bEngineReady)
		{
			MessageBox.Show("Missing critical files, reinstall the software to fix", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
			// Ends the process immediately, so nothing after this line runs when the engine is not
			// ready.
			Environment.Exit(0);
		}
		modCommon.iniLibrary = new XMLINI("C:\\AMPS\\xml\\WeltaRel.xml");
		modCommon.fError.Visible = false;
		lblCollection.Visible = false;
		cmbCollection.Visible = false;
		// Takes back 25 pixels of the tag grid's height after the collection label and combo above
		// it are hidden.
		ugFileTag.Height -= 25;
		rmnuCollection.Visible = false;
		ToolStripSeparator15.Visible = false;
		LoadRegistration();
		PrepareProductType();
		if (modCommon.bUseSplashScreen)
		{
			modCommon.fSplash.Show();
		}
		Cursor = Cursors.WaitCursor;
		Application.DoEvents();
		DoFixGenieTrick();
		modCheckSet.DoCheckSetPaths();
		LoadSettings();
		sbDatabaseType.Text = "";
		sbBusy.Image = ImageListBusy.Images[1];
		// The bgwData handlers are attached only here, so Load must run once before that worker is
		// started.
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
		Cursor = Cursors.Default;
		modCommon.fSplash.Dispose();
		DataStart();
		// Conversions.ToBoolean turns the registry string "1" into true and "0" into false. The
		// default "1" therefore maximizes the window when the value is absent.
		if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "MaxWindow", "1")))
		{
			WindowState = FormWindowState.Maximized;
		}
		else
		{
			WindowState = FormWindowState.Normal;
		}
		if (Properties.Settings.Default.bShowHelp)
		{
			DoShowHelp();
		}
		// bResetLayout is set inside DoGetLayout during PrepareLibraryGrid. The message is
		// deferred to this point so it appears after the window is shown and loaded.
		if (bResetLayout)
		{
			Interaction.MsgBox("Column layout was reset because the SHIFT key was detected during startup", MsgBoxStyle.OkOnly, "Column Layout Reset");
		}
		sbBusy.Image = ImageListBusy.Images[0];
		DoSelectFirst();
		if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Programs", "AMPSPreview", "1")))
		{
			StartOCX();
		}
		FocusGrid();
	}

	/// <summary>
	/// Runs two grid actions and then marks the resulting current row as selected. The null check
	/// covers an empty grid, where there is no current row.
	/// </summary>
	private void DoSelectFirst()
	{
		iGridLibrary.PerformAction((iGActions)6);
		iGridLibrary.PerformAction((iGActions)15);
		if (iGridLibrary.CurRow != null)
		{
			iGridLibrary.CurRow.Selected = true;
		}
	}

	private void DataStart()
	{
		DoCheckSetData();
	}

	/// <summary>
	/// Fixes the engine to "MSACCESS" and builds the database path by plain concatenation, so
	/// RootPath must end with a backslash. For example, root "D:\Data\" and database "MyMedia" give
	/// "D:\Data\MediaManager\data2010\MyMedia.mdb". A missing file is created before the reload,
	/// the collection rebuild and the status refresh.
	/// </summary>
	public void DoCheckSetData()
	{
		modCommon.sDataEngine = "MSACCESS";
		modCommon.sMyDatabase = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\General", "Database", "MyMedia");
		string rootPath = modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\General", "RootPath", "C:\\AMPS\\");
		if (modCommon.sDataEngine == "MSACCESS")
		{
			if (!File.Exists(rootPath + "MediaManager\\data2010\\" + modCommon.sMyDatabase + ".mdb"))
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

	/// <summary>
	/// Clears every grid row before reloading. The finally block marks loading as done even when
	/// LoadSQLDatabase or the autocomplete setup throws, and the exception still propagates to the
	/// caller.
	/// </summary>
	private void DoRestartWorld()
	{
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
			modCommon.bLoadingDone = true;
		}
	}

	/// <summary>
	/// Turns off autocomplete on the artist, album and year boxes and marks the dictionary not
	/// ready while it is rebuilt. The snapshot is taken on the UI thread before the worker uses it.
	/// </summary>
	private void DoConnectAutoComplete()
	{
		modCCD.bDictionaryReady = false;
		txtTagArtist.AutoCompleteSource = AutoCompleteSource.None;
		txtTagAlbum.AutoCompleteSource = AutoCompleteSource.None;
		txtTagYear.AutoCompleteSource = AutoCompleteSource.None;
		DictionarySnapshot snapshot = TakeDictionarySnapshot();
		// RunWorkerAsync throws InvalidOperationException on a busy BackgroundWorker. Instead, the
		// new snapshot is kept in pendingDictionarySnapshot and the current run is asked to
		// cancel.
		if (backgroundDictionary.IsBusy)
		{
			pendingDictionarySnapshot = snapshot;
			backgroundDictionary.CancelAsync();
		}
		else
		{
			backgroundDictionary.RunWorkerAsync(snapshot);
		}
	}

	/// <summary>
	/// Copies each grid column's current visibility into the check mark of its context-menu item,
	/// looking columns up by key, so the menu reflects the grid state.
	/// </summary>
	private void PrepareRMenu()
	{
		rmnuCollection.Checked = iGridLibrary.Cols["catalog"].Visible;
		rmnuFilePath.Checked = iGridLibrary.Cols["FilePath"].Visible;
		rmnuFileName.Checked = iGridLibrary.Cols["FileName"].Visible;
		rmnuFileExt.Checked = iGridLibrary.Cols["FileExt"].Visible;
		rmnuFileCreated.Checked = iGridLibrary.Cols["Created"].Visible;
		rmnuFIleModified.Checked = iGridLibrary.Cols["Modified"].Visible;
		rmnuFileSize.Checked = iGridLibrary.Cols["FileSize"].Visible;
		rmnuFilePlayLength.Checked = iGridLibrary.Cols["FileLength"].Visible;
		rmnuFileFormat.Checked = iGridLibrary.Cols["FileFormat"].Visible;
		rmnuBitRate.Checked = iGridLibrary.Cols["Bitrate"].Visible;
		rmnuChannels.Checked = iGridLibrary.Cols["Channels"].Visible;
		rmnuid3TimeStamp.Checked = iGridLibrary.Cols["tag_Stamp"].Visible;
		rmnuid3Tag.Checked = iGridLibrary.Cols["tag_type"].Visible;
		rmnuid3Title.Checked = iGridLibrary.Cols["tag_title"].Visible;
		rmnuid3Artist.Checked = iGridLibrary.Cols["tag_artist"].Visible;
		rmnuid3Album.Checked = iGridLibrary.Cols["tag_album"].Visible;
		rmnuid3Track.Checked = iGridLibrary.Cols["tag_track"].Visible;
		rmnuid3Year.Checked = iGridLibrary.Cols["tag_year"].Visible;
		rmnuid3Genre.Checked = iGridLibrary.Cols["tag_genre"].Visible;
		rmnuid3BPM.Checked = iGridLibrary.Cols["tag_bpm"].Visible;
		rmnuid3Comment.Checked = iGridLibrary.Cols["tag_comment"].Visible;
		rmnuid3Encoder.Checked = iGridLibrary.Cols["tag_encoder"].Visible;
	}

	/// <summary>
	/// Recounts rows and sizes bShown as iTotalRows + 1, so indices 0 through iTotalRows are valid;
	/// 500 rows give 501 entries. The checked addition throws OverflowException at int.MaxValue.
	/// The request timer is then armed at 100 ms.
	/// </summary>
	private void PrepareSearchCollection()
	{
		DoCountRows();
		bShown = new bool[checked(iTotalRows + 1)];
		tmrRequests.Interval = 100;
		tmrRequests.Enabled = true;
	}

	/// <summary>
	/// Stores the choice in the in-memory settings, then flips the splitter only when its Collapsed
	/// state equals bOnScreen, meaning it currently disagrees with the request. The menu check and
	/// the show/hide buttons follow, with exactly one button visible.
	/// </summary>
	private void SetSideBarMode(bool bOnScreen)
	{
		Properties.Settings.Default.bSideBar = bOnScreen;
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

	/// <summary>
	/// Drives the lock toggle image, its checked state, the inverse Edit menu check, and read-only
	/// mode on the five tag text boxes from the single bGridLocked flag.
	/// </summary>
	private void SetLockMode()
	{
		if (bGridLocked)
		{
			chkLocked.Appearance.Image = ImageList1.Images[0];
			chkLocked.Checked = true;
			mnuEditEdit.Checked = false;
		}
		else
		{
			chkLocked.Appearance.Image = ImageList1.Images[1];
			chkLocked.Checked = false;
			mnuEditEdit.Checked = true;
		}
		txtTagTitle.ReadOnly = bGridLocked;
		txtTagArtist.ReadOnly = bGridLocked;
		txtTagAlbum.ReadOnly = bGridLocked;
		txtTagYear.ReadOnly = bGridLocked;
		txtTagComment.ReadOnly = bGridLocked;
	}

	/// <summary>
	/// RTL defaults to off when the registry value is absent, and the auto-fill flags default to
	/// on. Layout is only switched to right-to-left here and never back, because this runs at
	/// startup; ApplyRtlFixes runs in both cases.
	/// </summary>
	private void LoadSettings()
	{
		modCommon.sSourcePath = Properties.Settings.Default.SourcePath;
		modCommon.bRTL = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "RTL", "0"));
		if (modCommon.bRTL)
		{
			RightToLeft = RightToLeft.Yes;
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
			// GetSysColor returns a Win32 COLORREF with red in the low byte, then green, then
			// blue. For example, 0x00FF8040 gives R=0x40, G=0x80, B=0xFF, with alpha forced to
			// 255.
			int sysColor = modCommon.GetSysColor(modCommon.COLOR_GRADIENTACTIVECAPTION);
			Color color = Color.FromArgb(255, sysColor & 0xFF, (sysColor >> 8) & 0xFF, (sysColor >> 16) & 0xFF);
			ugFileTag.HeaderAppearance.BackColor2 = color;
			ugMedia.HeaderAppearance.BackColor2 = color;
			ugFileTag.HeaderAppearance.BackColor = SystemColors.ActiveCaption;
			ugMedia.HeaderAppearance.BackColor = SystemColors.ActiveCaption;
			ugFileTag.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
			ugMedia.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
	}

	/// <summary>
	/// Counts selected rows that are both visible and normal, skipping hidden and group rows.
	/// FillDetail is called on those rows until one returns a true value, so the detail panel shows
	/// the first row it could fill. The filter label turns yellow and red whenever any filter is
	/// active.
	/// </summary>
	private void RefreshStatus()
	{
		int selectedCount = 0;
		object detailFilled = false;
		if (iGridLibrary.SelectedRows.Count > 0)
		{
			foreach (TenTec.Windows.iGridLib.iGRow selectedRow in iGridLibrary.SelectedRows)
			{
				if (selectedRow.Visible && selectedRow.Type == iGRowType.Normal)
				{
					if (Conversions.ToBoolean(Operators.NotObject(detailFilled)))
					{
						detailFilled = FillDetail(selectedRow, modTraverse.First);
					}
					selectedCount = checked(selectedCount + 1);
				}
			}
		}
		// Singular wording for exactly one track. Other totals are formatted with thousands
		// separators, so 1234 shows as "1,234".
		if (iTrackCount == 1)
		{
			sbText.Text = "1 track total - " + iVisibleRows + " visible";
		}
		else
		{
			sbText.Text = Strings.Format(iTrackCount, "#,##0") + " tracks total - " + Strings.Format(iVisibleRows, "#,##0") + " visible";
		}
		if (selectedCount > 0)
		{
			sbText.Text = sbText.Text + " - " + Strings.Format(selectedCount, "#,##0") + " selected";
		}
		if (modFilters.bFilterNone)
		{
			lblFilter.Text = "No filter";
			lblFilter.BackColor = panelTopMain.BackColor;
			lblFilter.ForeColor = panelTopMain.ForeColor;
		}
		else
		{
			lblFilter.Text = "FILTERED";
			lblFilter.BackColor = Color.Yellow;
			lblFilter.ForeColor = Color.Red;
		}
	}

	/// <summary>
	/// BeginUpdate and EndUpdate bracket the whole build so the grid redraws once. Two temporary
	/// columns and rows are added only to measure the preferred row height, then cleared before the
	/// real columns are created. The column keys set below are the names that PrepareRMenu,
	/// DoGetLayout and cell lookups rely on.
	/// </summary>
	private void PrepareLibraryGrid()
	{
		iGridLibrary.BeginUpdate();
		iGridLibrary.ReadOnly = false;
		iGridLibrary.SelectionMode = iGSelectionMode.MultiExtended;
		iGridLibrary.RowMode = true;
		iGridLibrary.GroupBox.Visible = true;
		iGridLibrary.Cols.AddRange(2);
		iGridLibrary.Rows.AddRange(2);
		iGridLibrary.DefaultRow.Height = iGridLibrary.GetPreferredRowHeight(true, true);
		iGridLibrary.DefaultAutoGroupRow.Height = iGridLibrary.DefaultRow.Height;
		iGridLibrary.Rows.Clear();
		iGridLibrary.Cols.Clear();
		TenTec.Windows.iGridLib.iGCol idCol = iGridLibrary.Cols.Add();
		idCol.Key = "ID";
		idCol.Text = "ID";
		idCol.Visible = false;
		TenTec.Windows.iGridLib.iGCol validCol = iGridLibrary.Cols.Add();
		validCol.Key = "Valid";
		validCol.Text = "Valid";
		validCol.Visible = false;
		TenTec.Windows.iGridLib.iGCol catalogCol = iGridLibrary.Cols.Add();
		catalogCol.Key = "catalog";
		catalogCol.Text = "Collection";
		catalogCol.Visible = false;
		catalogCol.MaxWidth = 250;
		catalogCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol filePathCol = iGridLibrary.Cols.Add();
		filePathCol.Key = "FilePath";
		filePathCol.Text = "Path";
		filePathCol.MaxWidth = 500;
		filePathCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol fileNameCol = iGridLibrary.Cols.Add();
		fileNameCol.Key = "FileName";
		fileNameCol.Text = "Filename";
		fileNameCol.AllowGrouping = false;
		fileNameCol.MaxWidth = 500;
		fileNameCol.MinWidth = 10;
		fileNameCol.AllowGrouping = false;
		TenTec.Windows.iGridLib.iGCol fileExtCol = iGridLibrary.Cols.Add();
		fileExtCol.Key = "FileExt";
		fileExtCol.Text = "Ext";
		fileExtCol.MaxWidth = 150;
		fileExtCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol createdCol = iGridLibrary.Cols.Add();
		createdCol.Key = "Created";
		createdCol.Text = "Created";
		createdCol.AllowGrouping = false;
		createdCol.MaxWidth = 250;
		createdCol.MinWidth = 10;
		// The "{0}" format string hands the raw cell value to the attached provider, which
		// produces the displayed text. The same pattern is used for the other formatted columns.
		createdCol.CellStyle.FormatString = "{0}";
		createdCol.CellStyle.FormatProvider = new DateFormatProvider();
		TenTec.Windows.iGridLib.iGCol modifiedCol = iGridLibrary.Cols.Add();
		modifiedCol.Key = "Modified";
		modifiedCol.Text = "Modified";
		modifiedCol.AllowGrouping = false;
		modifiedCol.MaxWidth = 250;
		modifiedCol.MinWidth = 10;
		modifiedCol.CellStyle.FormatString = "{0}";
		modifiedCol.CellStyle.FormatProvider = new DateFormatProvider();
		TenTec.Windows.iGridLib.iGCol fileSizeCol = iGridLibrary.Cols.Add();
		fileSizeCol.Key = "FileSize";
		fileSizeCol.Text = "Size";
		fileSizeCol.AllowGrouping = false;
		fileSizeCol.MaxWidth = 150;
		fileSizeCol.MinWidth = 10;
		fileSizeCol.CellStyle.FormatString = "{0}";
		fileSizeCol.CellStyle.FormatProvider = new MsgSizeFormatProvider();
		TenTec.Windows.iGridLib.iGCol fileLengthCol = iGridLibrary.Cols.Add();
		fileLengthCol.Key = "FileLength";
		fileLengthCol.Text = "Length";
		fileLengthCol.AllowGrouping = false;
		fileLengthCol.MaxWidth = 150;
		fileLengthCol.MinWidth = 10;
		fileLengthCol.SortType = (iGSortType)2;
		fileLengthCol.CellStyle.FormatString = "{0}";
		fileLengthCol.CellStyle.FormatProvider = new PlayLengthFormatProvider();
		TenTec.Windows.iGridLib.iGCol fileFormatCol = iGridLibrary.Cols.Add();
		fileFormatCol.Key = "FileFormat";
		fileFormatCol.Text = "Format";
		fileFormatCol.MaxWidth = 250;
		fileFormatCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol bitRateCol = iGridLibrary.Cols.Add();
		bitRateCol.Key = "BitRate";
		bitRateCol.Text = "BitRate";
		bitRateCol.MaxWidth = 150;
		bitRateCol.MinWidth = 10;
		bitRateCol.SortType = (iGSortType)1;
		TenTec.Windows.iGridLib.iGCol channelsCol = iGridLibrary.Cols.Add();
		channelsCol.Key = "Channels";
		channelsCol.Text = "Channels";
		channelsCol.MaxWidth = 150;
		channelsCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol stampCol = iGridLibrary.Cols.Add();
		stampCol.Key = "tag_Stamp";
		stampCol.Text = "TimeStamp";
		stampCol.MaxWidth = 250;
		stampCol.MinWidth = 10;
		stampCol.AllowGrouping = false;
		stampCol.CellStyle.FormatString = "{0}";
		stampCol.CellStyle.FormatProvider = new DateFormatProvider();
		TenTec.Windows.iGridLib.iGCol tagTypeCol = iGridLibrary.Cols.Add();
		tagTypeCol.Key = "tag_Type";
		tagTypeCol.Text = "Tag";
		tagTypeCol.MaxWidth = 250;
		tagTypeCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol titleCol = iGridLibrary.Cols.Add();
		titleCol.Key = "tag_Title";
		titleCol.Text = "Title";
		titleCol.MaxWidth = 500;
		titleCol.MinWidth = 10;
		titleCol.AllowGrouping = false;
		TenTec.Windows.iGridLib.iGCol artistCol = iGridLibrary.Cols.Add();
		artistCol.Key = "tag_Artist";
		artistCol.Text = "Artist";
		artistCol.MaxWidth = 500;
		artistCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol albumCol = iGridLibrary.Cols.Add();
		albumCol.Key = "tag_Album";
		albumCol.Text = "Album";
		albumCol.MaxWidth = 500;
		albumCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol trackCol = iGridLibrary.Cols.Add();
		trackCol.Key = "tag_Track";
		trackCol.Text = "Track";
		trackCol.MaxWidth = 150;
		trackCol.MinWidth = 10;
		trackCol.AllowGrouping = false;
		trackCol.SortType = (iGSortType)2;
		TenTec.Windows.iGridLib.iGCol yearCol = iGridLibrary.Cols.Add();
		yearCol.Key = "tag_Year";
		yearCol.Text = "Year";
		yearCol.MaxWidth = 150;
		yearCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol genreCol = iGridLibrary.Cols.Add();
		genreCol.Key = "tag_Genre";
		genreCol.Text = "Genre";
		genreCol.MaxWidth = 150;
		genreCol.MinWidth = 10;
		TenTec.Windows.iGridLib.iGCol bpmCol = iGridLibrary.Cols.Add();
		bpmCol.Key = "tag_BPM";
		bpmCol.Text = "BPM";
		bpmCol.MaxWidth = 150;
		bpmCol.MinWidth = 10;
		bpmCol.AllowGrouping = false;
		bpmCol.CellStyle.TextAlign = (iGContentAlignment)64;
		bpmCol.CellStyle.FormatString = "{0}";
		bpmCol.CellStyle.FormatProvider = new BPMFormatProvider();
		bpmCol.SortType = (iGSortType)2;
		TenTec.Windows.iGridLib.iGCol commentCol = iGridLibrary.Cols.Add();
		commentCol.Key = "tag_Comment";
		commentCol.Text = "Comment";
		commentCol.MaxWidth = 500;
		commentCol.MinWidth = 10;
		commentCol.AllowGrouping = false;
		TenTec.Windows.iGridLib.iGCol encoderCol = iGridLibrary.Cols.Add();
		encoderCol.Key = "tag_encoder";
		encoderCol.Text = "Encoder";
		encoderCol.MaxWidth = 250;
		encoderCol.MinWidth = 10;
		// Runs after every column exists and before EndUpdate, so a saved layout has all its
		// columns to apply to.
		DoGetLayout();
		iGridLibrary.EndUpdate();
		iGridLibrary.ContextMenuStrip = cmRClick;
	}

	/// <summary>
	/// An empty saved layout keeps the defaults just built. Holding Shift at startup skips the
	/// saved layout, hides two columns and flags the reset for a later message. A layout string the
	/// grid rejects is ignored, leaving the default columns.
	/// </summary>
	private void DoGetLayout()
	{
		string layout = Conversions.ToString(Properties.Settings.Default["myLayout"]);
		if (string.IsNullOrEmpty(layout))
		{
			return;
		}
		if (Control.ModifierKeys == Keys.Shift)
		{
			bResetLayout = true;
			iGridLibrary.Cols["tag_stamp"].Visible = false;
			iGridLibrary.Cols["tag_Encoder"].Visible = false;
			return;
		}
		try
		{
			iGridLibrary.LayoutObject.Text = layout;
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
	}

	/// <summary>
	/// A null current row or an empty path throws inside the try or yields "", and the method
	/// returns without showing anything. Otherwise the path and file name are joined with exactly
	/// one backslash; "D:\Music" and "a.mp3" give "D:\Music\a.mp3". The details form is filled and
	/// shown modally, then disposed.
	/// </summary>
	private void DoGetDetailsOld()
	{
		string filePath = "";
		try
		{
			filePath = Conversions.ToString(iGridLibrary.CurRow.Cells["FilePath"].Value);
		}
		catch (Exception ex)
		{
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
		if (string.IsNullOrEmpty(filePath))
		{
			return;
		}
		if (!filePath.EndsWith("\\"))
		{
			filePath += "\\";
		}
		filePath = Conversions.ToString(Operators.ConcatenateObject(filePath, iGridLibrary.CurRow.Cells["FileName"].Value));
		frmFI_any detailsForm = new frmFI_any
		{
			myPath = filePath
		};
		detailsForm.ReadFile();
		detailsForm.ShowDialog();
		detailsForm.Dispose();
	}

	/// <summary>
	/// Toggles RTL at run time. Unlike LoadSettings, it also restores left-to-right and docks the
	/// drag panel back on the left, then reapplies the RTL fixes.
	/// </summary>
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
			RightToLeft = RightToLeft.Yes;
			pnlDrag.Dock = DockStyle.Right;
		}
		else
		{
			RightToLeft = RightToLeft.No;
			pnlDrag.Dock = DockStyle.Left;
		}
		ApplyRtlFixes();
	}

	private void mnuToolsScan_Click(object sender, EventArgs e)
	{
		DoStartMediaScan();
	}

	/// <summary>
	/// Does nothing unless tools are configured to run while the main window is minimized. In that
	/// case the tool gets its own taskbar button, opens centered, and on Shown is briefly made
	/// TopMost and activated to bring it in front, then TopMost is cleared so it does not stay
	/// above other windows.
	/// </summary>
	private void PrepareToolWindow(Form tool)
	{
		if (!modCommon.bMinimizeTools)
		{
			return;
		}
		tool.ShowInTaskbar = true;
		tool.StartPosition = FormStartPosition.CenterScreen;
		tool.Shown += delegate
		{
			tool.TopMost = true;
			tool.Activate();
			tool.TopMost = false;
		};
	}

	/// <summary>
	/// Remembers the window state so that minimizing during the scan can be undone afterward. After
	/// the scan the search collection is rebuilt and a search is requested. With the auto wizard
	/// option, the form is disabled and TimerA is armed for 1000 ms instead of selecting the first
	/// row.
	/// </summary>
	private void DoStartMediaScan()
	{
		FormWindowState windowState = WindowState;
		if (modCommon.bMinimizeTools)
		{
			WindowState = FormWindowState.Minimized;
		}
		DoFileScan();
		if (modCommon.bMinimizeTools)
		{
			WindowState = windowState;
		}
		PrepareSearchCollection();
		DoSearchRequest();
		if (modCommon.bAutoFireWizard)
		{
			Enabled = false;
			Application.DoEvents();
			TimerA.Interval = 1000;
			TimerA.Enabled = true;
		}
		else
		{
			DoSelectFirst();
		}
	}

	/// <summary>
	/// The folder dialog starts at the remembered source path, or at the drive root when none is
	/// saved. Only a dialog that reports bDirty triggers the full grid clear and database reload,
	/// with a wait cursor during the reload. The dialog is disposed in either case.
	/// </summary>
	private void DoFileScan()
	{
		frmFolderScan scanForm = new frmFolderScan();
		PrepareToolWindow(scanForm);
		if (modCommon.bRTL)
		{
			scanForm.RightToLeft = RightToLeft.Yes;
		}
		string sourcePath = modCommon.sSourcePath;
		if (!string.IsNullOrEmpty(sourcePath))
		{
			scanForm.txtSourcePath.Text = sourcePath;
		}
		else
		{
			scanForm.txtSourcePath.Text = "c:\\";
		}
		scanForm.ShowDialog();
		if (scanForm.bDirty)
		{
			iGridLibrary.Rows.Clear();
			iGridLibrary.Visible = true;
			// Clears the current row before reloading so no reference to a removed row survives.
			iGridLibrary.CurRow = null;
			DoRowRefresh();
			Cursor = Cursors.WaitCursor;
			DoRestartWorld();
			Cursor = Cursors.Default;
		}
		scanForm.Dispose();
	}

	/// <summary>
	/// Needs two confirmations. Anything but Yes on the first prompt, including Cancel, or on the
	/// second prompt leaves the data untouched. After the purge, the tag display is cleared and the
	/// grid, search collection and search are rebuilt, just as after a scan.
	/// </summary>
	private void DoClearAllData()
	{
		if (Interaction.MsgBox("Do you REALLY want to clear all your track data?", MsgBoxStyle.YesNoCancel, "Clear all tracks from database") != MsgBoxResult.Yes)
		{
			return;
		}
		if (Interaction.MsgBox("Are you sure?", MsgBoxStyle.YesNo, "Confirm Clear Tracks") != MsgBoxResult.Yes)
		{
			return;
		}
		Cursor = Cursors.WaitCursor;
		Application.DoEvents();
		DBStuff.DoPurgeData();
		ClearTagDisplay();
		DoRestartWorld();
		PrepareSearchCollection();
		DoSearchRequest();
		Cursor = Cursors.Default;
	}

	private void mnuToolsTagScan_Click(object sender, EventArgs e)
	{
		DoTagScan();
	}
}
