using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	public partial class frmTranslation : Form
	{
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			var resources = new ComponentResourceManager(typeof(frmTranslation));
			TabControl1 = new TabControl();
			TabPage1 = new TabPage();
			lblLoadLastSearchHeb = new Label();
			lblLoadLastSearch = new Label();
			Label40 = new Label();
			lblDelete = new Label();
			Label42 = new Label();
			lblRename = new Label();
			Label39 = new Label();
			lblLoad = new Label();
			Label36 = new Label();
			lblSave = new Label();
			Label33 = new Label();
			lblStop = new Label();
			Label35 = new Label();
			lblBlank = new Label();
			Label32 = new Label();
			lblHakol = new Label();
			Label31 = new Label();
			lblCancelled = new Label();
			Label16 = new Label();
			lblDone = new Label();
			Label14 = new Label();
			lblExitAmps = new Label();
			Label17 = new Label();
			lblQuitProgram = new Label();
			Label15 = new Label();
			lblOr = new Label();
			Label10 = new Label();
			lblAnd = new Label();
			lblTotalTimeHeb = new Label();
			lblTotalTime = new Label();
			lblEndTimeHeb = new Label();
			lblEndTime = new Label();
			lblRequestList = new Label();
			Label12 = new Label();
			lblPlayHistory = new Label();
			lblPlayHistory2 = new Label();
			lblPlayHistory1 = new Label();
			Label13 = new Label();
			lblPlaylist2 = new Label();
			lblPlayList1 = new Label();
			Label11 = new Label();
			lblFindHeb = new Label();
			lblFind = new Label();
			lblSearchHeb = new Label();
			lblSearch = new Label();
			lblSubTabsHeb = new Label();
			lblSubTabs = new Label();
			lblCategoriesHeb = new Label();
			lblCategories = new Label();
			lblShowHeb = new Label();
			lblShow = new Label();
			lblSaveListHeb = new Label();
			lblSaveList = new Label();
			lblLoadListHeb = new Label();
			lblLoadList = new Label();
			lblTrackMngrHeb = new Label();
			lblTrackMngr = new Label();
			lblPlayerHeb = new Label();
			lblPlayer = new Label();
			Label1 = new Label();
			Label3 = new Label();
			Label4 = new Label();
			Label5 = new Label();
			Label6 = new Label();
			Label7 = new Label();
			Label8 = new Label();
			Label9 = new Label();
			Label2 = new Label();
			lblExit = new Label();
			lblTracksDisplayedHeb = new Label();
			lblTracksDisplayed = new Label();
			lblNext = new Label();
			lblBack = new Label();
			lblClose = new Label();
			lblApply = new Label();
			lblNo = new Label();
			lblYes = new Label();
			lblCancel = new Label();
			lblOK = new Label();
			TabPage2 = new TabPage();
			lblTagNoData = new Label();
			lblTagAll = new Label();
			lblEraseDatabaseTag = new Label();
			lblEraseFileTag = new Label();
			lblCopyDatabaseToFile = new Label();
			lblCopyFileToDatabase = new Label();
			lblDatabaseTagData = new Label();
			lblFileTagData = new Label();
			lblTagSyncOK = new Label();
			lblTagSyncError = new Label();
			lblNoDataTag = new Label();
			lblNoFileTag = new Label();
			lblTracksToProcess = new Label();
			lblBatchFix = new Label();
			lblScan = new Label();
			lblFileTagScanner = new Label();
			TabPage3 = new TabPage();
			lblValidating = new Label();
			TabPage4 = new TabPage();
			lblLyricsRootHeb = new Label();
			Label34 = new Label();
			lblOptions = new Label();
			Label30 = new Label();
			lblStyle = new Label();
			Label29 = new Label();
			lblPerformer = new Label();
			Label28 = new Label();
			lblWriter = new Label();
			Label27 = new Label();
			lblComposer = new Label();
			Label26 = new Label();
			lblYear = new Label();
			Label25 = new Label();
			lblCreator = new Label();
			Label24 = new Label();
			lblType = new Label();
			Label22 = new Label();
			lblSubTab = new Label();
			Label20 = new Label();
			lblOther = new Label();
			Label23 = new Label();
			lblLine = new Label();
			Label21 = new Label();
			lblPartner = new Label();
			Label19 = new Label();
			lblCircle = new Label();
			Label18 = new Label();
			TabPage5 = new TabPage();
			lblM3Uplaylist = new Label();
			Label53 = new Label();
			lblAmps3Playlist = new Label();
			Label51 = new Label();
			lblAmps4Database = new Label();
			Label47 = new Label();
			lblSaveTo = new Label();
			Label45 = new Label();
			lblSaveFrom = new Label();
			Label48 = new Label();
			lblLoadTo = new Label();
			Label38 = new Label();
			lblLoadFrom = new Label();
			Label37 = new Label();
			TabPage6 = new TabPage();
			lblPlaylists = new Label();
			Label43 = new Label();
			lblPlayer2 = new Label();
			Label44 = new Label();
			lblPlayer1 = new Label();
			Label41 = new Label();
			lblClear = new Label();
			Label50 = new Label();
			lblAllLists = new Label();
			Label46 = new Label();
			mnuH = new MenuStrip();
			mhFile = new ToolStripMenuItem();
			mhPlayer = new ToolStripMenuItem();
			mhFilePlayList = new ToolStripMenuItem();
			mhUtility = new ToolStripMenuItem();
			ToolStripSeparator8 = new ToolStripSeparator();
			mhFileLoadList = new ToolStripMenuItem();
			mhFileClearList = new ToolStripMenuItem();
			ToolStripSeparator9 = new ToolStripSeparator();
			mhFileSaveList = new ToolStripMenuItem();
			mhFileSaveHistory = new ToolStripMenuItem();
			ToolStripSeparator15 = new ToolStripSeparator();
			mhFileRedClear = new ToolStripMenuItem();
			ToolStripSeparator18 = new ToolStripSeparator();
			mhFilePrint = new ToolStripMenuItem();
			ToolStripSeparator19 = new ToolStripSeparator();
			mhFileExit = new ToolStripMenuItem();
			mhCommands = new ToolStripMenuItem();
			mhCmdFastKeys = new ToolStripMenuItem();
			ToolStripSeparator25 = new ToolStripSeparator();
			mhCmdAuto = new ToolStripMenuItem();
			mhCmdPlay = new ToolStripMenuItem();
			mhCmdBack = new ToolStripMenuItem();
			mhCmdStop = new ToolStripMenuItem();
			mhCmdPause = new ToolStripMenuItem();
			mhCmdNext = new ToolStripMenuItem();
			mhCmdPlayPause = new ToolStripMenuItem();
			ToolStripSeparator26 = new ToolStripSeparator();
			mhCmdVolDown = new ToolStripMenuItem();
			mhCmdVolUp = new ToolStripMenuItem();
			mhCmdSpeedDown = new ToolStripMenuItem();
			mhCmdSpeedUp = new ToolStripMenuItem();
			mhCmdPitchDown = new ToolStripMenuItem();
			mhCmdPitchUp = new ToolStripMenuItem();
			mhEdit = new ToolStripMenuItem();
			mhEditAdd = new ToolStripMenuItem();
			mhEditDelete = new ToolStripMenuItem();
			mhEditDelete2 = new ToolStripMenuItem();
			mhEditSelectAll = new ToolStripMenuItem();
			ToolStripSeparator40 = new ToolStripSeparator();
			mhEditScanWizard = new ToolStripMenuItem();
			ToolStripSeparator41 = new ToolStripSeparator();
			mhEditPrefs = new ToolStripMenuItem();
			mhView = new ToolStripMenuItem();
			mhViewColumns = new ToolStripMenuItem();
			ToolStripSeparator42 = new ToolStripSeparator();
			mhViewTools = new ToolStripMenuItem();
			mhViewTool0 = new ToolStripMenuItem();
			mhViewTool1 = new ToolStripMenuItem();
			mhViewTool2 = new ToolStripMenuItem();
			mhViewLowProfile = new ToolStripMenuItem();
			mhViewLowProfile0 = new ToolStripMenuItem();
			mhViewLowProfile1 = new ToolStripMenuItem();
			ToolStripSeparator43 = new ToolStripSeparator();
			mhViewComplete = new ToolStripMenuItem();
			mhViewValid = new ToolStripMenuItem();
			mhViewOffline = new ToolStripMenuItem();
			mhLang = new ToolStripMenuItem();
			mhLangEng = new ToolStripMenuItem();
			mhLangHeb = new ToolStripMenuItem();
			ToolStripSeparator44 = new ToolStripSeparator();
			mhLangHybrid = new ToolStripMenuItem();
			mhTools = new ToolStripMenuItem();
			mhToolsValidate = new ToolStripMenuItem();
			ToolStripSeparator45 = new ToolStripSeparator();
			mhToolsDanceKeys = new ToolStripMenuItem();
			mhToolsVolScan = new ToolStripMenuItem();
			mhToolsTagScan = new ToolStripMenuItem();
			ToolStripSeparator46 = new ToolStripSeparator();
			mhToolsPlayHistory = new ToolStripMenuItem();
			mhToolsAnalytics = new ToolStripMenuItem();
			ToolStripSeparator47 = new ToolStripSeparator();
			mhToolsDTW = new ToolStripMenuItem();
			mhToolsDictionary = new ToolStripMenuItem();
			ToolStripSeparator48 = new ToolStripSeparator();
			mhToolsVMM = new ToolStripMenuItem();
			mhToolsVMMTitles = new ToolStripMenuItem();
			mhToolsVMMNames = new ToolStripMenuItem();
			mhtoolsVMMCatalog = new ToolStripMenuItem();
			mhToolsLyrics = new ToolStripMenuItem();
			ToolStripSeparator65 = new ToolStripSeparator();
			mhToolsTTC = new ToolStripMenuItem();
			mhToolsPHC = new ToolStripMenuItem();
			mhToolsParams = new ToolStripMenuItem();
			mhToolsBulk = new ToolStripMenuItem();
			ToolStripSeparator49 = new ToolStripSeparator();
			mhToolsData = new ToolStripMenuItem();
			mhToolsRefresh = new ToolStripMenuItem();
			ToolStripSeparator50 = new ToolStripSeparator();
			mhToolsDBMngr = new ToolStripMenuItem();
			ToolStripSeparator52 = new ToolStripSeparator();
			mhToolsOptions = new ToolStripMenuItem();
			mhToolsPlayer = new ToolStripMenuItem();
			mhToolsRandom = new ToolStripMenuItem();
			mhWin = new ToolStripMenuItem();
			mhWinHistory1 = new ToolStripMenuItem();
			ToolStripSeparator53 = new ToolStripSeparator();
			mhWinSkins = new ToolStripMenuItem();
			mhWinPro = new ToolStripMenuItem();
			mhWinProPanes = new ToolStripMenuItem();
			mhWinProHistory1 = new ToolStripMenuItem();
			mhWinProHistory2 = new ToolStripMenuItem();
			mhWinProShow = new ToolStripMenuItem();
			mhWinProShowClock = new ToolStripMenuItem();
			mhWinProShowFader = new ToolStripMenuItem();
			ToolStripSeparator54 = new ToolStripSeparator();
			mhWinProShowRequests = new ToolStripMenuItem();
			mhWinProShowNotepad = new ToolStripMenuItem();
			ToolStripSeparator55 = new ToolStripSeparator();
			mhWinProShowPlayer1 = new ToolStripMenuItem();
			mhWinProShowPlayer2 = new ToolStripMenuItem();
			mhWinProShowPlayerFx = new ToolStripMenuItem();
			mhWinProShowHistory0 = new ToolStripMenuItem();
			ToolStripSeparator56 = new ToolStripSeparator();
			mhWinProShowGroupInfo = new ToolStripMenuItem();
			ToolStripSeparator67 = new ToolStripSeparator();
			mhWinProShowLogo = new ToolStripMenuItem();
			mhWinProShowLiveNotes = new ToolStripMenuItem();
			mhWinProShowLiveLyrics = new ToolStripMenuItem();
			ToolStripSeparator57 = new ToolStripSeparator();
			mhWinProShowSpacer1 = new ToolStripMenuItem();
			mhWinProShowSpacer2 = new ToolStripMenuItem();
			mhWinProShowSpacer3 = new ToolStripMenuItem();
			mhWinProShowSpacer4 = new ToolStripMenuItem();
			ToolStripSeparator58 = new ToolStripSeparator();
			mhWinProResize = new ToolStripMenuItem();
			mhWinProDrag = new ToolStripMenuItem();
			mnuhWinProCustom = new ToolStripMenuItem();
			mhWindowUnlock = new ToolStripMenuItem();
			ToolStripSeparator59 = new ToolStripSeparator();
			mhWinProLoad = new ToolStripMenuItem();
			mhWinProSave = new ToolStripMenuItem();
			ToolStripSeparator60 = new ToolStripSeparator();
			mhWinProReset = new ToolStripMenuItem();
			ToolStripSeparator61 = new ToolStripSeparator();
			mhWinProLogo = new ToolStripMenuItem();
			mhWinProSkins = new ToolStripMenuItem();
			mhGroups = new ToolStripMenuItem();
			mhHelp = new ToolStripMenuItem();
			mhHelpMedia = new ToolStripMenuItem();
			ToolStripSeparator62 = new ToolStripSeparator();
			mhHelpTips = new ToolStripMenuItem();
			mhHelpGetTips = new ToolStripMenuItem();
			ToolStripSeparator63 = new ToolStripSeparator();
			mhHelpRegister = new ToolStripMenuItem();
			ToolStripSeparator64 = new ToolStripSeparator();
			mhHelpSupport = new ToolStripMenuItem();
			mhHelpAbout = new ToolStripMenuItem();
			mnuhLive = new ToolStripMenuItem();
			mnuhAudioBoxLive = new ToolStripMenuItem();
			mnuhLiveSync = new ToolStripMenuItem();
			mnuE = new MenuStrip();
			mnuFile = new ToolStripMenuItem();
			mnuPlayer = new ToolStripMenuItem();
			mnuFilePlayList = new ToolStripMenuItem();
			mnuUtility = new ToolStripMenuItem();
			ToolStripSeparator7 = new ToolStripSeparator();
			mnuFileLoadList = new ToolStripMenuItem();
			mnuFileClearList = new ToolStripMenuItem();
			ToolStripSeparator24 = new ToolStripSeparator();
			mnuFileSaveList = new ToolStripMenuItem();
			mnuFileSaveHistory = new ToolStripMenuItem();
			ToolStripSeparator23 = new ToolStripSeparator();
			mnuFileRedClear = new ToolStripMenuItem();
			ToolStripSeparator4 = new ToolStripSeparator();
			mnuFilePrint = new ToolStripMenuItem();
			ToolStripSeparator20 = new ToolStripSeparator();
			mnuFileExit = new ToolStripMenuItem();
			mnuCommands = new ToolStripMenuItem();
			mnuCmdFastKeys = new ToolStripMenuItem();
			ToolStripSeparator21 = new ToolStripSeparator();
			mnuCmdAuto = new ToolStripMenuItem();
			mnuCmdPlay = new ToolStripMenuItem();
			mnuCmdBack = new ToolStripMenuItem();
			mnuCmdStop = new ToolStripMenuItem();
			mnuCmdPause = new ToolStripMenuItem();
			mnuCmdNext = new ToolStripMenuItem();
			mnuCmdPlayPause = new ToolStripMenuItem();
			ToolStripSeparator22 = new ToolStripSeparator();
			mnuCmdVolDown = new ToolStripMenuItem();
			mnucmdVolUp = new ToolStripMenuItem();
			mnuCmdSpeedDown = new ToolStripMenuItem();
			mnuCmdSpeedUp = new ToolStripMenuItem();
			mnuCmdPitchDown = new ToolStripMenuItem();
			mnuCmdPitchUp = new ToolStripMenuItem();
			mnuEdit = new ToolStripMenuItem();
			mnuEditAdd = new ToolStripMenuItem();
			mnuEditDelete = new ToolStripMenuItem();
			mnuEditDelete2 = new ToolStripMenuItem();
			mnuEditSelectAll = new ToolStripMenuItem();
			ToolStripSeparator3 = new ToolStripSeparator();
			mnuEditScanWizard = new ToolStripMenuItem();
			ToolStripSeparator39 = new ToolStripSeparator();
			mnuEditPrefs = new ToolStripMenuItem();
			mnuView = new ToolStripMenuItem();
			mnuViewColumns = new ToolStripMenuItem();
			ToolStripSeparator11 = new ToolStripSeparator();
			mnuViewTools = new ToolStripMenuItem();
			mnuViewTool0 = new ToolStripMenuItem();
			mnuViewTool1 = new ToolStripMenuItem();
			mnuViewTool2 = new ToolStripMenuItem();
			mnuViewLowProfile = new ToolStripMenuItem();
			mnuViewLowProfile0 = new ToolStripMenuItem();
			mnuViewLowProfile1 = new ToolStripMenuItem();
			ToolStripSeparator6 = new ToolStripSeparator();
			mnuViewComplete = new ToolStripMenuItem();
			mnuViewValid = new ToolStripMenuItem();
			mnuViewOffline = new ToolStripMenuItem();
			mnuLang = new ToolStripMenuItem();
			mnuLangEng = new ToolStripMenuItem();
			mnuLangHeb = new ToolStripMenuItem();
			ToolStripSeparator1 = new ToolStripSeparator();
			mnuLangHybrid = new ToolStripMenuItem();
			mnuTools = new ToolStripMenuItem();
			mnuToolsValidate = new ToolStripMenuItem();
			ToolStripSeparator12 = new ToolStripSeparator();
			mnuToolsTagScan = new ToolStripMenuItem();
			mnuToolsDanceKeys = new ToolStripMenuItem();
			mnuToolsVolScan = new ToolStripMenuItem();
			ToolStripSeparator27 = new ToolStripSeparator();
			mnuToolsPlayHistory = new ToolStripMenuItem();
			mnuToolsAnalytics = new ToolStripMenuItem();
			ToolStripSeparator5 = new ToolStripSeparator();
			mnuToolsDTW = new ToolStripMenuItem();
			mnuToolsDictionary = new ToolStripMenuItem();
			VMMline = new ToolStripSeparator();
			mnuToolsVMM = new ToolStripMenuItem();
			mnuToolsVMMTitles = new ToolStripMenuItem();
			mnuToolsVMMNames = new ToolStripMenuItem();
			mnutoolsVMMcatalog = new ToolStripMenuItem();
			mnuToolsLyrics = new ToolStripMenuItem();
			ToolStripSeparator37 = new ToolStripSeparator();
			mnuToolsTTC = new ToolStripMenuItem();
			mnuToolsPHC = new ToolStripMenuItem();
			mnuToolsParams = new ToolStripMenuItem();
			mnuToolsBulk = new ToolStripMenuItem();
			ToolStripSeparator17 = new ToolStripSeparator();
			mnuToolsData = new ToolStripMenuItem();
			mnuToolsRefresh = new ToolStripMenuItem();
			ToolStripSeparator13 = new ToolStripSeparator();
			mnuToolsDBMngr = new ToolStripMenuItem();
			ToolStripSeparator38 = new ToolStripSeparator();
			mnuToolsOptions = new ToolStripMenuItem();
			mnuToolsPlayer = new ToolStripMenuItem();
			mnuToolsRandom = new ToolStripMenuItem();
			mnuWin = new ToolStripMenuItem();
			mnuWinHistory1 = new ToolStripMenuItem();
			ToolStripSeparator28 = new ToolStripSeparator();
			mnuWinSkins = new ToolStripMenuItem();
			mnuWinPro = new ToolStripMenuItem();
			mnuWinProPanes = new ToolStripMenuItem();
			mnuWinProHistory1 = new ToolStripMenuItem();
			mnuWinProHistory2 = new ToolStripMenuItem();
			mnuWinProShow = new ToolStripMenuItem();
			mnuWinProShowClock = new ToolStripMenuItem();
			mnuWinProShowFader = new ToolStripMenuItem();
			ToolStripSeparator33 = new ToolStripSeparator();
			mnuWinProShowRequests = new ToolStripMenuItem();
			mnuWinProShowNotepad = new ToolStripMenuItem();
			ToolStripSeparator34 = new ToolStripSeparator();
			mnuWinProShowPlayer1 = new ToolStripMenuItem();
			mnuWinProShowPlayer2 = new ToolStripMenuItem();
			mnuWinProShowPlayerFx = new ToolStripMenuItem();
			mnuWinProShowHistory0 = new ToolStripMenuItem();
			ToolStripSeparator35 = new ToolStripSeparator();
			mnuWinProShowGroupInfo = new ToolStripMenuItem();
			ToolStripSeparator66 = new ToolStripSeparator();
			mnuWinProShowLogo = new ToolStripMenuItem();
			mnuWinProShowLiveNotes = new ToolStripMenuItem();
			mnuWinProShowLiveLyrics = new ToolStripMenuItem();
			ToolStripSeparator36 = new ToolStripSeparator();
			mnuWinProShowSpacer1 = new ToolStripMenuItem();
			mnuWinProShowSpacer2 = new ToolStripMenuItem();
			mnuWinProShowSpacer3 = new ToolStripMenuItem();
			mnuWinProShowSpacer4 = new ToolStripMenuItem();
			ToolStripSeparator32 = new ToolStripSeparator();
			mnuWinProResize = new ToolStripMenuItem();
			mnuWinProDrag = new ToolStripMenuItem();
			mnuWinProCustom = new ToolStripMenuItem();
			mnuWindowUnlock = new ToolStripMenuItem();
			ToolStripSeparator30 = new ToolStripSeparator();
			mnuWinProLoad = new ToolStripMenuItem();
			mnuWinProSave = new ToolStripMenuItem();
			ToolStripSeparator31 = new ToolStripSeparator();
			mnuWinProReset = new ToolStripMenuItem();
			ToolStripSeparator29 = new ToolStripSeparator();
			mnuWinProLogo = new ToolStripMenuItem();
			mnuWinProSkins = new ToolStripMenuItem();
			mnuGroups = new ToolStripMenuItem();
			mnuHelp = new ToolStripMenuItem();
			mnuHelpMedia = new ToolStripMenuItem();
			ToolStripSeparator16 = new ToolStripSeparator();
			mnuHelpTips = new ToolStripMenuItem();
			mnuHelpGetTips = new ToolStripMenuItem();
			ToolStripSeparator10 = new ToolStripSeparator();
			mnuHelpRegister = new ToolStripMenuItem();
			ToolStripSeparator2 = new ToolStripSeparator();
			mnuHelpSupport = new ToolStripMenuItem();
			mnuHelpAbout = new ToolStripMenuItem();
			mnuLive = new ToolStripMenuItem();
			mnuAudioBoxLive = new ToolStripMenuItem();
			mnuSyncLive = new ToolStripMenuItem();
			TabControl1.SuspendLayout();
			TabPage1.SuspendLayout();
			TabPage2.SuspendLayout();
			TabPage3.SuspendLayout();
			TabPage4.SuspendLayout();
			TabPage5.SuspendLayout();
			TabPage6.SuspendLayout();
			mnuH.SuspendLayout();
			mnuE.SuspendLayout();
			SuspendLayout();
			//
			//TabControl1
			//
			TabControl1.Controls.Add(TabPage1);
			TabControl1.Controls.Add(TabPage2);
			TabControl1.Controls.Add(TabPage3);
			TabControl1.Controls.Add(TabPage4);
			TabControl1.Controls.Add(TabPage5);
			TabControl1.Controls.Add(TabPage6);
			TabControl1.Dock = DockStyle.Bottom;
			TabControl1.Location = new Point(0, 73);
			TabControl1.Name = "TabControl1";
			TabControl1.SelectedIndex = 0;
			TabControl1.Size = new Size(1049, 620);
			TabControl1.TabIndex = 5;
			//
			//TabPage1
			//
			TabPage1.Controls.Add(lblLoadLastSearchHeb);
			TabPage1.Controls.Add(lblLoadLastSearch);
			TabPage1.Controls.Add(Label40);
			TabPage1.Controls.Add(lblDelete);
			TabPage1.Controls.Add(Label42);
			TabPage1.Controls.Add(lblRename);
			TabPage1.Controls.Add(Label39);
			TabPage1.Controls.Add(lblLoad);
			TabPage1.Controls.Add(Label36);
			TabPage1.Controls.Add(lblSave);
			TabPage1.Controls.Add(Label33);
			TabPage1.Controls.Add(lblStop);
			TabPage1.Controls.Add(Label35);
			TabPage1.Controls.Add(lblBlank);
			TabPage1.Controls.Add(Label32);
			TabPage1.Controls.Add(lblHakol);
			TabPage1.Controls.Add(Label31);
			TabPage1.Controls.Add(lblCancelled);
			TabPage1.Controls.Add(Label16);
			TabPage1.Controls.Add(lblDone);
			TabPage1.Controls.Add(Label14);
			TabPage1.Controls.Add(lblExitAmps);
			TabPage1.Controls.Add(Label17);
			TabPage1.Controls.Add(lblQuitProgram);
			TabPage1.Controls.Add(Label15);
			TabPage1.Controls.Add(lblOr);
			TabPage1.Controls.Add(Label10);
			TabPage1.Controls.Add(lblAnd);
			TabPage1.Controls.Add(lblTotalTimeHeb);
			TabPage1.Controls.Add(lblTotalTime);
			TabPage1.Controls.Add(lblEndTimeHeb);
			TabPage1.Controls.Add(lblEndTime);
			TabPage1.Controls.Add(lblRequestList);
			TabPage1.Controls.Add(Label12);
			TabPage1.Controls.Add(lblPlayHistory);
			TabPage1.Controls.Add(lblPlayHistory2);
			TabPage1.Controls.Add(lblPlayHistory1);
			TabPage1.Controls.Add(Label13);
			TabPage1.Controls.Add(lblPlaylist2);
			TabPage1.Controls.Add(lblPlayList1);
			TabPage1.Controls.Add(Label11);
			TabPage1.Controls.Add(lblFindHeb);
			TabPage1.Controls.Add(lblFind);
			TabPage1.Controls.Add(lblSearchHeb);
			TabPage1.Controls.Add(lblSearch);
			TabPage1.Controls.Add(lblSubTabsHeb);
			TabPage1.Controls.Add(lblSubTabs);
			TabPage1.Controls.Add(lblCategoriesHeb);
			TabPage1.Controls.Add(lblCategories);
			TabPage1.Controls.Add(lblShowHeb);
			TabPage1.Controls.Add(lblShow);
			TabPage1.Controls.Add(lblSaveListHeb);
			TabPage1.Controls.Add(lblSaveList);
			TabPage1.Controls.Add(lblLoadListHeb);
			TabPage1.Controls.Add(lblLoadList);
			TabPage1.Controls.Add(lblTrackMngrHeb);
			TabPage1.Controls.Add(lblTrackMngr);
			TabPage1.Controls.Add(lblPlayerHeb);
			TabPage1.Controls.Add(lblPlayer);
			TabPage1.Controls.Add(Label1);
			TabPage1.Controls.Add(Label3);
			TabPage1.Controls.Add(Label4);
			TabPage1.Controls.Add(Label5);
			TabPage1.Controls.Add(Label6);
			TabPage1.Controls.Add(Label7);
			TabPage1.Controls.Add(Label8);
			TabPage1.Controls.Add(Label9);
			TabPage1.Controls.Add(Label2);
			TabPage1.Controls.Add(lblExit);
			TabPage1.Controls.Add(lblTracksDisplayedHeb);
			TabPage1.Controls.Add(lblTracksDisplayed);
			TabPage1.Controls.Add(lblNext);
			TabPage1.Controls.Add(lblBack);
			TabPage1.Controls.Add(lblClose);
			TabPage1.Controls.Add(lblApply);
			TabPage1.Controls.Add(lblNo);
			TabPage1.Controls.Add(lblYes);
			TabPage1.Controls.Add(lblCancel);
			TabPage1.Controls.Add(lblOK);
			TabPage1.Location = new Point(4, 22);
			TabPage1.Name = "TabPage1";
			TabPage1.Padding = new Padding(3);
			TabPage1.Size = new Size(1041, 594);
			TabPage1.TabIndex = 0;
			TabPage1.Text = "General";
			TabPage1.UseVisualStyleBackColor = true;
			//
			//lblLoadLastSearchHeb
			//
			lblLoadLastSearchHeb.BorderStyle = BorderStyle.FixedSingle;
			lblLoadLastSearchHeb.Location = new Point(873, 319);
			lblLoadLastSearchHeb.Name = "lblLoadLastSearchHeb";
			lblLoadLastSearchHeb.Size = new Size(160, 22);
			lblLoadLastSearchHeb.TabIndex = 90;
			lblLoadLastSearchHeb.Text = "טען את הגדרות החיפוש האחרון";
			//
			//lblLoadLastSearch
			//
			lblLoadLastSearch.BorderStyle = BorderStyle.FixedSingle;
			lblLoadLastSearch.Location = new Point(727, 319);
			lblLoadLastSearch.Name = "lblLoadLastSearch";
			lblLoadLastSearch.Size = new Size(140, 22);
			lblLoadLastSearch.TabIndex = 89;
			lblLoadLastSearch.Text = "Load Last Search Settings";
			//
			//Label40
			//
			Label40.BorderStyle = BorderStyle.FixedSingle;
			Label40.Location = new Point(219, 341);
			Label40.Name = "Label40";
			Label40.Size = new Size(60, 22);
			Label40.TabIndex = 88;
			Label40.Text = "Delete";
			//
			//lblDelete
			//
			lblDelete.BorderStyle = BorderStyle.FixedSingle;
			lblDelete.Location = new Point(285, 341);
			lblDelete.Name = "lblDelete";
			lblDelete.Size = new Size(80, 22);
			lblDelete.TabIndex = 87;
			lblDelete.Text = "מחק";
			//
			//Label42
			//
			Label42.BorderStyle = BorderStyle.FixedSingle;
			Label42.Location = new Point(219, 319);
			Label42.Name = "Label42";
			Label42.Size = new Size(60, 22);
			Label42.TabIndex = 86;
			Label42.Text = "Rename";
			//
			//lblRename
			//
			lblRename.BorderStyle = BorderStyle.FixedSingle;
			lblRename.Location = new Point(285, 319);
			lblRename.Name = "lblRename";
			lblRename.Size = new Size(80, 22);
			lblRename.TabIndex = 85;
			lblRename.Text = "שנה שם";
			//
			//Label39
			//
			Label39.BorderStyle = BorderStyle.FixedSingle;
			Label39.Location = new Point(23, 286);
			Label39.Name = "Label39";
			Label39.Size = new Size(60, 22);
			Label39.TabIndex = 84;
			Label39.Text = "Load";
			//
			//lblLoad
			//
			lblLoad.BorderStyle = BorderStyle.FixedSingle;
			lblLoad.Location = new Point(89, 286);
			lblLoad.Name = "lblLoad";
			lblLoad.Size = new Size(80, 22);
			lblLoad.TabIndex = 83;
			lblLoad.Text = "טען";
			//
			//Label36
			//
			Label36.BorderStyle = BorderStyle.FixedSingle;
			Label36.Location = new Point(23, 220);
			Label36.Name = "Label36";
			Label36.Size = new Size(60, 22);
			Label36.TabIndex = 82;
			Label36.Text = "Save";
			//
			//lblSave
			//
			lblSave.BorderStyle = BorderStyle.FixedSingle;
			lblSave.Location = new Point(89, 220);
			lblSave.Name = "lblSave";
			lblSave.Size = new Size(80, 22);
			lblSave.TabIndex = 81;
			lblSave.Text = "שמור";
			//
			//Label33
			//
			Label33.BorderStyle = BorderStyle.FixedSingle;
			Label33.Location = new Point(23, 450);
			Label33.Name = "Label33";
			Label33.Size = new Size(60, 22);
			Label33.TabIndex = 80;
			Label33.Text = "Stop";
			//
			//lblStop
			//
			lblStop.BorderStyle = BorderStyle.FixedSingle;
			lblStop.Location = new Point(89, 450);
			lblStop.Name = "lblStop";
			lblStop.Size = new Size(80, 22);
			lblStop.TabIndex = 79;
			lblStop.Text = "stop";
			//
			//Label35
			//
			Label35.BorderStyle = BorderStyle.FixedSingle;
			Label35.Location = new Point(23, 415);
			Label35.Name = "Label35";
			Label35.Size = new Size(60, 22);
			Label35.TabIndex = 78;
			Label35.Text = "BLANK";
			//
			//lblBlank
			//
			lblBlank.BorderStyle = BorderStyle.FixedSingle;
			lblBlank.Location = new Point(89, 415);
			lblBlank.Name = "lblBlank";
			lblBlank.Size = new Size(80, 22);
			lblBlank.TabIndex = 77;
			lblBlank.Text = "blank";
			//
			//Label32
			//
			Label32.BorderStyle = BorderStyle.FixedSingle;
			Label32.Location = new Point(23, 393);
			Label32.Name = "Label32";
			Label32.Size = new Size(60, 22);
			Label32.TabIndex = 76;
			Label32.Text = "ALL";
			//
			//lblHakol
			//
			lblHakol.BorderStyle = BorderStyle.FixedSingle;
			lblHakol.Location = new Point(89, 393);
			lblHakol.Name = "lblHakol";
			lblHakol.Size = new Size(80, 22);
			lblHakol.TabIndex = 75;
			lblHakol.Text = "הכל";
			//
			//Label31
			//
			Label31.BorderStyle = BorderStyle.FixedSingle;
			Label31.Location = new Point(23, 264);
			Label31.Name = "Label31";
			Label31.Size = new Size(60, 22);
			Label31.TabIndex = 74;
			Label31.Text = "Cancelled";
			//
			//lblCancelled
			//
			lblCancelled.BorderStyle = BorderStyle.FixedSingle;
			lblCancelled.Location = new Point(89, 264);
			lblCancelled.Name = "lblCancelled";
			lblCancelled.Size = new Size(80, 22);
			lblCancelled.TabIndex = 73;
			lblCancelled.Text = "בוטל";
			//
			//Label16
			//
			Label16.BorderStyle = BorderStyle.FixedSingle;
			Label16.Location = new Point(23, 242);
			Label16.Name = "Label16";
			Label16.Size = new Size(60, 22);
			Label16.TabIndex = 72;
			Label16.Text = "Done";
			//
			//lblDone
			//
			lblDone.BorderStyle = BorderStyle.FixedSingle;
			lblDone.Location = new Point(89, 242);
			lblDone.Name = "lblDone";
			lblDone.Size = new Size(80, 22);
			lblDone.TabIndex = 71;
			lblDone.Text = "בוצע";
			//
			//Label14
			//
			Label14.BorderStyle = BorderStyle.FixedSingle;
			Label14.Location = new Point(23, 537);
			Label14.Name = "Label14";
			Label14.Size = new Size(139, 22);
			Label14.TabIndex = 70;
			Label14.Text = "exit AMPS";
			//
			//lblExitAmps
			//
			lblExitAmps.BorderStyle = BorderStyle.FixedSingle;
			lblExitAmps.Location = new Point(181, 537);
			lblExitAmps.Name = "lblExitAmps";
			lblExitAmps.Size = new Size(159, 22);
			lblExitAmps.TabIndex = 69;
			lblExitAmps.Text = "exit amps";
			//
			//Label17
			//
			Label17.BorderStyle = BorderStyle.FixedSingle;
			Label17.Location = new Point(23, 503);
			Label17.Name = "Label17";
			Label17.Size = new Size(139, 22);
			Label17.TabIndex = 68;
			Label17.Text = "quit program";
			//
			//lblQuitProgram
			//
			lblQuitProgram.BorderStyle = BorderStyle.FixedSingle;
			lblQuitProgram.Location = new Point(181, 503);
			lblQuitProgram.Name = "lblQuitProgram";
			lblQuitProgram.Size = new Size(159, 22);
			lblQuitProgram.TabIndex = 67;
			lblQuitProgram.Text = "מעוניין לסגור את התוכנה";
			//
			//Label15
			//
			Label15.BorderStyle = BorderStyle.FixedSingle;
			Label15.Location = new Point(23, 353);
			Label15.Name = "Label15";
			Label15.Size = new Size(60, 22);
			Label15.TabIndex = 66;
			Label15.Text = "or";
			//
			//lblOr
			//
			lblOr.BorderStyle = BorderStyle.FixedSingle;
			lblOr.Location = new Point(89, 353);
			lblOr.Name = "lblOr";
			lblOr.Size = new Size(80, 22);
			lblOr.TabIndex = 65;
			lblOr.Text = "או";
			//
			//Label10
			//
			Label10.BorderStyle = BorderStyle.FixedSingle;
			Label10.Location = new Point(23, 319);
			Label10.Name = "Label10";
			Label10.Size = new Size(60, 22);
			Label10.TabIndex = 64;
			Label10.Text = "and";
			//
			//lblAnd
			//
			lblAnd.BorderStyle = BorderStyle.FixedSingle;
			lblAnd.Location = new Point(89, 319);
			lblAnd.Name = "lblAnd";
			lblAnd.Size = new Size(80, 22);
			lblAnd.TabIndex = 63;
			lblAnd.Text = "גם";
			//
			//lblTotalTimeHeb
			//
			lblTotalTimeHeb.BorderStyle = BorderStyle.FixedSingle;
			lblTotalTimeHeb.Location = new Point(527, 229);
			lblTotalTimeHeb.Name = "lblTotalTimeHeb";
			lblTotalTimeHeb.Size = new Size(160, 22);
			lblTotalTimeHeb.TabIndex = 62;
			lblTotalTimeHeb.Text = "סה\"כ זמן";
			//
			//lblTotalTime
			//
			lblTotalTime.BorderStyle = BorderStyle.FixedSingle;
			lblTotalTime.Location = new Point(381, 229);
			lblTotalTime.Name = "lblTotalTime";
			lblTotalTime.Size = new Size(140, 22);
			lblTotalTime.TabIndex = 61;
			lblTotalTime.Text = "Total Time";
			//
			//lblEndTimeHeb
			//
			lblEndTimeHeb.BorderStyle = BorderStyle.FixedSingle;
			lblEndTimeHeb.Location = new Point(527, 206);
			lblEndTimeHeb.Name = "lblEndTimeHeb";
			lblEndTimeHeb.Size = new Size(160, 22);
			lblEndTimeHeb.TabIndex = 60;
			lblEndTimeHeb.Text = "שעת סיום";
			//
			//lblEndTime
			//
			lblEndTime.BorderStyle = BorderStyle.FixedSingle;
			lblEndTime.Location = new Point(381, 206);
			lblEndTime.Name = "lblEndTime";
			lblEndTime.Size = new Size(140, 22);
			lblEndTime.TabIndex = 59;
			lblEndTime.Text = "End Time";
			//
			//lblRequestList
			//
			lblRequestList.BorderStyle = BorderStyle.FixedSingle;
			lblRequestList.Location = new Point(873, 264);
			lblRequestList.Name = "lblRequestList";
			lblRequestList.Size = new Size(160, 22);
			lblRequestList.TabIndex = 58;
			lblRequestList.Text = "רשימת בקשות";
			//
			//Label12
			//
			Label12.BorderStyle = BorderStyle.FixedSingle;
			Label12.Location = new Point(727, 264);
			Label12.Name = "Label12";
			Label12.Size = new Size(140, 22);
			Label12.TabIndex = 57;
			Label12.Text = "Request List";
			//
			//lblPlayHistory
			//
			lblPlayHistory.BorderStyle = BorderStyle.FixedSingle;
			lblPlayHistory.Location = new Point(875, 229);
			lblPlayHistory.Name = "lblPlayHistory";
			lblPlayHistory.Size = new Size(160, 22);
			lblPlayHistory.TabIndex = 56;
			lblPlayHistory.Text = "היסטוריית השמעה";
			//
			//lblPlayHistory2
			//
			lblPlayHistory2.BorderStyle = BorderStyle.FixedSingle;
			lblPlayHistory2.Location = new Point(873, 207);
			lblPlayHistory2.Name = "lblPlayHistory2";
			lblPlayHistory2.Size = new Size(160, 22);
			lblPlayHistory2.TabIndex = 55;
			lblPlayHistory2.Text = "היסטוריית השמעה 2";
			//
			//lblPlayHistory1
			//
			lblPlayHistory1.BorderStyle = BorderStyle.FixedSingle;
			lblPlayHistory1.Location = new Point(873, 185);
			lblPlayHistory1.Name = "lblPlayHistory1";
			lblPlayHistory1.Size = new Size(160, 22);
			lblPlayHistory1.TabIndex = 54;
			lblPlayHistory1.Text = "היסטוריית השמעה 1";
			//
			//Label13
			//
			Label13.BorderStyle = BorderStyle.FixedSingle;
			Label13.Location = new Point(727, 185);
			Label13.Name = "Label13";
			Label13.Size = new Size(140, 22);
			Label13.TabIndex = 53;
			Label13.Text = "Play History 1";
			//
			//lblPlaylist2
			//
			lblPlaylist2.BorderStyle = BorderStyle.FixedSingle;
			lblPlaylist2.Location = new Point(873, 153);
			lblPlaylist2.Name = "lblPlaylist2";
			lblPlaylist2.Size = new Size(160, 22);
			lblPlaylist2.TabIndex = 52;
			lblPlaylist2.Text = "רשימת השמעה 2";
			//
			//lblPlayList1
			//
			lblPlayList1.BorderStyle = BorderStyle.FixedSingle;
			lblPlayList1.Location = new Point(873, 131);
			lblPlayList1.Name = "lblPlayList1";
			lblPlayList1.Size = new Size(160, 22);
			lblPlayList1.TabIndex = 51;
			lblPlayList1.Text = "רשימת השמעה 1";
			//
			//Label11
			//
			Label11.BorderStyle = BorderStyle.FixedSingle;
			Label11.Location = new Point(727, 131);
			Label11.Name = "Label11";
			Label11.Size = new Size(140, 22);
			Label11.TabIndex = 50;
			Label11.Text = "Playlist 1";
			//
			//lblFindHeb
			//
			lblFindHeb.BorderStyle = BorderStyle.FixedSingle;
			lblFindHeb.Location = new Point(527, 163);
			lblFindHeb.Name = "lblFindHeb";
			lblFindHeb.Size = new Size(160, 22);
			lblFindHeb.TabIndex = 49;
			lblFindHeb.Text = "חלק מ";
			//
			//lblFind
			//
			lblFind.BorderStyle = BorderStyle.FixedSingle;
			lblFind.Location = new Point(381, 163);
			lblFind.Name = "lblFind";
			lblFind.Size = new Size(140, 22);
			lblFind.TabIndex = 48;
			lblFind.Text = "Anywhere in";
			//
			//lblSearchHeb
			//
			lblSearchHeb.BorderStyle = BorderStyle.FixedSingle;
			lblSearchHeb.Location = new Point(527, 141);
			lblSearchHeb.Name = "lblSearchHeb";
			lblSearchHeb.Size = new Size(160, 22);
			lblSearchHeb.TabIndex = 47;
			lblSearchHeb.Text = "מתחיל ב...";
			//
			//lblSearch
			//
			lblSearch.BorderStyle = BorderStyle.FixedSingle;
			lblSearch.Location = new Point(381, 141);
			lblSearch.Name = "lblSearch";
			lblSearch.Size = new Size(140, 22);
			lblSearch.TabIndex = 46;
			lblSearch.Text = "At the start of";
			//
			//lblSubTabsHeb
			//
			lblSubTabsHeb.BorderStyle = BorderStyle.FixedSingle;
			lblSubTabsHeb.Location = new Point(527, 109);
			lblSubTabsHeb.Name = "lblSubTabsHeb";
			lblSubTabsHeb.Size = new Size(160, 22);
			lblSubTabsHeb.TabIndex = 45;
			lblSubTabsHeb.Text = "ללא נושא מישני";
			//
			//lblSubTabs
			//
			lblSubTabs.BorderStyle = BorderStyle.FixedSingle;
			lblSubTabs.Location = new Point(381, 109);
			lblSubTabs.Name = "lblSubTabs";
			lblSubTabs.Size = new Size(140, 22);
			lblSubTabs.TabIndex = 44;
			lblSubTabs.Text = "No Sub-Tabs";
			//
			//lblCategoriesHeb
			//
			lblCategoriesHeb.BorderStyle = BorderStyle.FixedSingle;
			lblCategoriesHeb.Location = new Point(527, 87);
			lblCategoriesHeb.Name = "lblCategoriesHeb";
			lblCategoriesHeb.Size = new Size(160, 22);
			lblCategoriesHeb.TabIndex = 43;
			lblCategoriesHeb.Text = "קטגוריות";
			//
			//lblCategories
			//
			lblCategories.BorderStyle = BorderStyle.FixedSingle;
			lblCategories.Location = new Point(381, 87);
			lblCategories.Name = "lblCategories";
			lblCategories.Size = new Size(140, 22);
			lblCategories.TabIndex = 42;
			lblCategories.Text = "Categories";
			//
			//lblShowHeb
			//
			lblShowHeb.BorderStyle = BorderStyle.FixedSingle;
			lblShowHeb.Location = new Point(527, 65);
			lblShowHeb.Name = "lblShowHeb";
			lblShowHeb.Size = new Size(160, 22);
			lblShowHeb.TabIndex = 41;
			lblShowHeb.Text = "הצג";
			//
			//lblShow
			//
			lblShow.BorderStyle = BorderStyle.FixedSingle;
			lblShow.Location = new Point(381, 65);
			lblShow.Name = "lblShow";
			lblShow.Size = new Size(140, 22);
			lblShow.TabIndex = 40;
			lblShow.Text = "Show";
			//
			//lblSaveListHeb
			//
			lblSaveListHeb.BorderStyle = BorderStyle.FixedSingle;
			lblSaveListHeb.Location = new Point(873, 87);
			lblSaveListHeb.Name = "lblSaveListHeb";
			lblSaveListHeb.Size = new Size(160, 22);
			lblSaveListHeb.TabIndex = 39;
			lblSaveListHeb.Text = "שמור רשימת השמעה";
			//
			//lblSaveList
			//
			lblSaveList.BorderStyle = BorderStyle.FixedSingle;
			lblSaveList.Location = new Point(727, 87);
			lblSaveList.Name = "lblSaveList";
			lblSaveList.Size = new Size(140, 22);
			lblSaveList.TabIndex = 38;
			lblSaveList.Text = "Save Playlist";
			//
			//lblLoadListHeb
			//
			lblLoadListHeb.BorderStyle = BorderStyle.FixedSingle;
			lblLoadListHeb.Location = new Point(873, 65);
			lblLoadListHeb.Name = "lblLoadListHeb";
			lblLoadListHeb.Size = new Size(160, 22);
			lblLoadListHeb.TabIndex = 37;
			lblLoadListHeb.Text = "טען רשימת השמעה";
			//
			//lblLoadList
			//
			lblLoadList.BorderStyle = BorderStyle.FixedSingle;
			lblLoadList.Location = new Point(727, 65);
			lblLoadList.Name = "lblLoadList";
			lblLoadList.Size = new Size(140, 22);
			lblLoadList.TabIndex = 36;
			lblLoadList.Text = "Load Playlist";
			//
			//lblTrackMngrHeb
			//
			lblTrackMngrHeb.BorderStyle = BorderStyle.FixedSingle;
			lblTrackMngrHeb.Location = new Point(873, 43);
			lblTrackMngrHeb.Name = "lblTrackMngrHeb";
			lblTrackMngrHeb.Size = new Size(160, 22);
			lblTrackMngrHeb.TabIndex = 35;
			lblTrackMngrHeb.Text = "ניהול קבצים";
			//
			//lblTrackMngr
			//
			lblTrackMngr.BorderStyle = BorderStyle.FixedSingle;
			lblTrackMngr.Location = new Point(727, 43);
			lblTrackMngr.Name = "lblTrackMngr";
			lblTrackMngr.Size = new Size(140, 22);
			lblTrackMngr.TabIndex = 34;
			lblTrackMngr.Text = "Track Manager";
			//
			//lblPlayerHeb
			//
			lblPlayerHeb.BorderStyle = BorderStyle.FixedSingle;
			lblPlayerHeb.Location = new Point(873, 21);
			lblPlayerHeb.Name = "lblPlayerHeb";
			lblPlayerHeb.Size = new Size(160, 22);
			lblPlayerHeb.TabIndex = 33;
			lblPlayerHeb.Text = "נגן";
			//
			//lblPlayer
			//
			lblPlayer.BorderStyle = BorderStyle.FixedSingle;
			lblPlayer.Location = new Point(727, 21);
			lblPlayer.Name = "lblPlayer";
			lblPlayer.Size = new Size(140, 22);
			lblPlayer.TabIndex = 32;
			lblPlayer.Text = "Player";
			//
			//Label1
			//
			Label1.BorderStyle = BorderStyle.FixedSingle;
			Label1.Location = new Point(23, 175);
			Label1.Name = "Label1";
			Label1.Size = new Size(60, 22);
			Label1.TabIndex = 31;
			Label1.Text = "Next";
			//
			//Label3
			//
			Label3.BorderStyle = BorderStyle.FixedSingle;
			Label3.Location = new Point(23, 153);
			Label3.Name = "Label3";
			Label3.Size = new Size(60, 22);
			Label3.TabIndex = 30;
			Label3.Text = "Back";
			//
			//Label4
			//
			Label4.BorderStyle = BorderStyle.FixedSingle;
			Label4.Location = new Point(23, 131);
			Label4.Name = "Label4";
			Label4.Size = new Size(60, 22);
			Label4.TabIndex = 29;
			Label4.Text = "Close";
			//
			//Label5
			//
			Label5.BorderStyle = BorderStyle.FixedSingle;
			Label5.Location = new Point(23, 109);
			Label5.Name = "Label5";
			Label5.Size = new Size(60, 22);
			Label5.TabIndex = 28;
			Label5.Text = "Apply";
			//
			//Label6
			//
			Label6.BorderStyle = BorderStyle.FixedSingle;
			Label6.Location = new Point(23, 87);
			Label6.Name = "Label6";
			Label6.Size = new Size(60, 22);
			Label6.TabIndex = 27;
			Label6.Text = "No";
			//
			//Label7
			//
			Label7.BorderStyle = BorderStyle.FixedSingle;
			Label7.Location = new Point(23, 65);
			Label7.Name = "Label7";
			Label7.Size = new Size(60, 22);
			Label7.TabIndex = 26;
			Label7.Text = "Yes";
			//
			//Label8
			//
			Label8.BorderStyle = BorderStyle.FixedSingle;
			Label8.Location = new Point(23, 43);
			Label8.Name = "Label8";
			Label8.Size = new Size(60, 22);
			Label8.TabIndex = 25;
			Label8.Text = "Cancel";
			//
			//Label9
			//
			Label9.BorderStyle = BorderStyle.FixedSingle;
			Label9.Location = new Point(23, 21);
			Label9.Name = "Label9";
			Label9.Size = new Size(60, 22);
			Label9.TabIndex = 24;
			Label9.Text = "OK";
			//
			//Label2
			//
			Label2.BorderStyle = BorderStyle.FixedSingle;
			Label2.Location = new Point(23, 198);
			Label2.Name = "Label2";
			Label2.Size = new Size(60, 22);
			Label2.TabIndex = 23;
			Label2.Text = "Exit";
			//
			//lblExit
			//
			lblExit.BorderStyle = BorderStyle.FixedSingle;
			lblExit.Location = new Point(89, 198);
			lblExit.Name = "lblExit";
			lblExit.Size = new Size(80, 22);
			lblExit.TabIndex = 22;
			lblExit.Text = "סגור";
			//
			//lblTracksDisplayedHeb
			//
			lblTracksDisplayedHeb.BorderStyle = BorderStyle.FixedSingle;
			lblTracksDisplayedHeb.Location = new Point(527, 21);
			lblTracksDisplayedHeb.Name = "lblTracksDisplayedHeb";
			lblTracksDisplayedHeb.Size = new Size(160, 22);
			lblTracksDisplayedHeb.TabIndex = 21;
			lblTracksDisplayedHeb.Text = "קבצים מוצגים";
			//
			//lblTracksDisplayed
			//
			lblTracksDisplayed.BorderStyle = BorderStyle.FixedSingle;
			lblTracksDisplayed.Location = new Point(369, 21);
			lblTracksDisplayed.Name = "lblTracksDisplayed";
			lblTracksDisplayed.Size = new Size(140, 22);
			lblTracksDisplayed.TabIndex = 20;
			lblTracksDisplayed.Text = "Tracks Displayed";
			//
			//lblNext
			//
			lblNext.BorderStyle = BorderStyle.FixedSingle;
			lblNext.Location = new Point(89, 175);
			lblNext.Name = "lblNext";
			lblNext.Size = new Size(80, 22);
			lblNext.TabIndex = 19;
			lblNext.Text = "הבא";
			//
			//lblBack
			//
			lblBack.BorderStyle = BorderStyle.FixedSingle;
			lblBack.Location = new Point(89, 153);
			lblBack.Name = "lblBack";
			lblBack.Size = new Size(80, 22);
			lblBack.TabIndex = 18;
			lblBack.Text = "הקודם";
			//
			//lblClose
			//
			lblClose.BorderStyle = BorderStyle.FixedSingle;
			lblClose.Location = new Point(89, 131);
			lblClose.Name = "lblClose";
			lblClose.Size = new Size(80, 22);
			lblClose.TabIndex = 15;
			lblClose.Text = "סגור";
			//
			//lblApply
			//
			lblApply.BorderStyle = BorderStyle.FixedSingle;
			lblApply.Location = new Point(89, 109);
			lblApply.Name = "lblApply";
			lblApply.Size = new Size(80, 22);
			lblApply.TabIndex = 13;
			lblApply.Text = "החל";
			//
			//lblNo
			//
			lblNo.BorderStyle = BorderStyle.FixedSingle;
			lblNo.Location = new Point(89, 87);
			lblNo.Name = "lblNo";
			lblNo.Size = new Size(80, 22);
			lblNo.TabIndex = 12;
			lblNo.Text = "לא";
			//
			//lblYes
			//
			lblYes.BorderStyle = BorderStyle.FixedSingle;
			lblYes.Location = new Point(89, 65);
			lblYes.Name = "lblYes";
			lblYes.Size = new Size(80, 22);
			lblYes.TabIndex = 11;
			lblYes.Text = "כן";
			//
			//lblCancel
			//
			lblCancel.BorderStyle = BorderStyle.FixedSingle;
			lblCancel.Location = new Point(89, 43);
			lblCancel.Name = "lblCancel";
			lblCancel.Size = new Size(80, 22);
			lblCancel.TabIndex = 7;
			lblCancel.Text = "בטל";
			//
			//lblOK
			//
			lblOK.BorderStyle = BorderStyle.FixedSingle;
			lblOK.Location = new Point(89, 21);
			lblOK.Name = "lblOK";
			lblOK.Size = new Size(80, 22);
			lblOK.TabIndex = 5;
			lblOK.Text = "אישור";
			//
			//TabPage2
			//
			TabPage2.Controls.Add(lblTagNoData);
			TabPage2.Controls.Add(lblTagAll);
			TabPage2.Controls.Add(lblEraseDatabaseTag);
			TabPage2.Controls.Add(lblEraseFileTag);
			TabPage2.Controls.Add(lblCopyDatabaseToFile);
			TabPage2.Controls.Add(lblCopyFileToDatabase);
			TabPage2.Controls.Add(lblDatabaseTagData);
			TabPage2.Controls.Add(lblFileTagData);
			TabPage2.Controls.Add(lblTagSyncOK);
			TabPage2.Controls.Add(lblTagSyncError);
			TabPage2.Controls.Add(lblNoDataTag);
			TabPage2.Controls.Add(lblNoFileTag);
			TabPage2.Controls.Add(lblTracksToProcess);
			TabPage2.Controls.Add(lblBatchFix);
			TabPage2.Controls.Add(lblScan);
			TabPage2.Controls.Add(lblFileTagScanner);
			TabPage2.Location = new Point(4, 22);
			TabPage2.Name = "TabPage2";
			TabPage2.Padding = new Padding(3);
			TabPage2.Size = new Size(1041, 594);
			TabPage2.TabIndex = 1;
			TabPage2.Text = "frmTagScan";
			TabPage2.UseVisualStyleBackColor = true;
			//
			//lblTagNoData
			//
			lblTagNoData.Location = new Point(51, 272);
			lblTagNoData.Name = "lblTagNoData";
			lblTagNoData.Size = new Size(275, 23);
			lblTagNoData.TabIndex = 15;
			lblTagNoData.Text = "אין מידע";
			//
			//lblTagAll
			//
			lblTagAll.Location = new Point(51, 249);
			lblTagAll.Name = "lblTagAll";
			lblTagAll.Size = new Size(275, 23);
			lblTagAll.TabIndex = 14;
			lblTagAll.Text = "כל הקבצים";
			//
			//lblEraseDatabaseTag
			//
			lblEraseDatabaseTag.Location = new Point(620, 309);
			lblEraseDatabaseTag.Name = "lblEraseDatabaseTag";
			lblEraseDatabaseTag.Size = new Size(275, 23);
			lblEraseDatabaseTag.TabIndex = 13;
			lblEraseDatabaseTag.Text = "מחק את תגיות השירים מבסיס הנתונים";
			//
			//lblEraseFileTag
			//
			lblEraseFileTag.Location = new Point(620, 286);
			lblEraseFileTag.Name = "lblEraseFileTag";
			lblEraseFileTag.Size = new Size(275, 23);
			lblEraseFileTag.TabIndex = 12;
			lblEraseFileTag.Text = "מחק את תגיות השירים";
			//
			//lblCopyDatabaseToFile
			//
			lblCopyDatabaseToFile.Location = new Point(620, 249);
			lblCopyDatabaseToFile.Name = "lblCopyDatabaseToFile";
			lblCopyDatabaseToFile.Size = new Size(275, 23);
			lblCopyDatabaseToFile.TabIndex = 11;
			lblCopyDatabaseToFile.Text = "העתק את תגיות השירים מבסיס הנתונים אל הקבצים עצמם";
			//
			//lblCopyFileToDatabase
			//
			lblCopyFileToDatabase.Location = new Point(620, 214);
			lblCopyFileToDatabase.Name = "lblCopyFileToDatabase";
			lblCopyFileToDatabase.Size = new Size(275, 23);
			lblCopyFileToDatabase.TabIndex = 10;
			lblCopyFileToDatabase.Text = "העתק את תגיות השירים מהקבצים עצמם אל בסיס הנתונים";
			//
			//lblDatabaseTagData
			//
			lblDatabaseTagData.Location = new Point(620, 169);
			lblDatabaseTagData.Name = "lblDatabaseTagData";
			lblDatabaseTagData.Size = new Size(275, 23);
			lblDatabaseTagData.TabIndex = 9;
			lblDatabaseTagData.Text = "תגיות השירים בבסיס הנתונים";
			//
			//lblFileTagData
			//
			lblFileTagData.Location = new Point(620, 146);
			lblFileTagData.Name = "lblFileTagData";
			lblFileTagData.Size = new Size(275, 23);
			lblFileTagData.TabIndex = 8;
			lblFileTagData.Text = "מידע על תגיות השירים";
			//
			//lblTagSyncOK
			//
			lblTagSyncOK.Location = new Point(620, 114);
			lblTagSyncOK.Name = "lblTagSyncOK";
			lblTagSyncOK.Size = new Size(275, 23);
			lblTagSyncOK.TabIndex = 7;
			lblTagSyncOK.Text = "סינכרון התגיות עבר בהצלחה";
			//
			//lblTagSyncError
			//
			lblTagSyncError.Location = new Point(620, 91);
			lblTagSyncError.Name = "lblTagSyncError";
			lblTagSyncError.Size = new Size(275, 23);
			lblTagSyncError.TabIndex = 6;
			lblTagSyncError.Text = "סינכרון התגיות נכשל";
			//
			//lblNoDataTag
			//
			lblNoDataTag.Location = new Point(51, 332);
			lblNoDataTag.Name = "lblNoDataTag";
			lblNoDataTag.Size = new Size(275, 23);
			lblNoDataTag.TabIndex = 5;
			lblNoDataTag.Text = "לא נמצאו תגיות שירים";
			//
			//lblNoFileTag
			//
			lblNoFileTag.Location = new Point(51, 309);
			lblNoFileTag.Name = "lblNoFileTag";
			lblNoFileTag.Size = new Size(275, 23);
			lblNoFileTag.TabIndex = 4;
			lblNoFileTag.Text = "לא נמצאו שירים עם תגיות";
			//
			//lblTracksToProcess
			//
			lblTracksToProcess.Location = new Point(32, 102);
			lblTracksToProcess.Name = "lblTracksToProcess";
			lblTracksToProcess.Size = new Size(275, 23);
			lblTracksToProcess.TabIndex = 3;
			lblTracksToProcess.Text = "קבצים לעיבוד.  לחץ על סריקה להתחלת הפעולה";
			//
			//lblBatchFix
			//
			lblBatchFix.Location = new Point(32, 79);
			lblBatchFix.Name = "lblBatchFix";
			lblBatchFix.Size = new Size(275, 23);
			lblBatchFix.TabIndex = 2;
			lblBatchFix.Text = "תיקון קבצים";
			//
			//lblScan
			//
			lblScan.Location = new Point(32, 56);
			lblScan.Name = "lblScan";
			lblScan.Size = new Size(275, 23);
			lblScan.TabIndex = 1;
			lblScan.Text = "סריקה";
			//
			//lblFileTagScanner
			//
			lblFileTagScanner.Location = new Point(32, 33);
			lblFileTagScanner.Name = "lblFileTagScanner";
			lblFileTagScanner.Size = new Size(275, 23);
			lblFileTagScanner.TabIndex = 0;
			lblFileTagScanner.Text = "סורק תגיות השירים";
			//
			//TabPage3
			//
			TabPage3.Controls.Add(lblValidating);
			TabPage3.Location = new Point(4, 22);
			TabPage3.Name = "TabPage3";
			TabPage3.Padding = new Padding(3);
			TabPage3.Size = new Size(1041, 594);
			TabPage3.TabIndex = 2;
			TabPage3.Text = "frmValidate";
			TabPage3.UseVisualStyleBackColor = true;
			//
			//lblValidating
			//
			lblValidating.AutoSize = true;
			lblValidating.Location = new Point(39, 20);
			lblValidating.Name = "lblValidating";
			lblValidating.Size = new Size(36, 13);
			lblValidating.TabIndex = 0;
			lblValidating.Text = "מאמת";
			//
			//TabPage4
			//
			TabPage4.Controls.Add(lblLyricsRootHeb);
			TabPage4.Controls.Add(Label34);
			TabPage4.Controls.Add(lblOptions);
			TabPage4.Controls.Add(Label30);
			TabPage4.Controls.Add(lblStyle);
			TabPage4.Controls.Add(Label29);
			TabPage4.Controls.Add(lblPerformer);
			TabPage4.Controls.Add(Label28);
			TabPage4.Controls.Add(lblWriter);
			TabPage4.Controls.Add(Label27);
			TabPage4.Controls.Add(lblComposer);
			TabPage4.Controls.Add(Label26);
			TabPage4.Controls.Add(lblYear);
			TabPage4.Controls.Add(Label25);
			TabPage4.Controls.Add(lblCreator);
			TabPage4.Controls.Add(Label24);
			TabPage4.Controls.Add(lblType);
			TabPage4.Controls.Add(Label22);
			TabPage4.Controls.Add(lblSubTab);
			TabPage4.Controls.Add(Label20);
			TabPage4.Controls.Add(lblOther);
			TabPage4.Controls.Add(Label23);
			TabPage4.Controls.Add(lblLine);
			TabPage4.Controls.Add(Label21);
			TabPage4.Controls.Add(lblPartner);
			TabPage4.Controls.Add(Label19);
			TabPage4.Controls.Add(lblCircle);
			TabPage4.Controls.Add(Label18);
			TabPage4.Location = new Point(4, 22);
			TabPage4.Name = "TabPage4";
			TabPage4.Padding = new Padding(3);
			TabPage4.Size = new Size(1041, 594);
			TabPage4.TabIndex = 3;
			TabPage4.Text = "Data Defaults";
			TabPage4.UseVisualStyleBackColor = true;
			//
			//lblLyricsRootHeb
			//
			lblLyricsRootHeb.BorderStyle = BorderStyle.FixedSingle;
			lblLyricsRootHeb.Location = new Point(551, 17);
			lblLyricsRootHeb.Name = "lblLyricsRootHeb";
			lblLyricsRootHeb.Size = new Size(160, 22);
			lblLyricsRootHeb.TabIndex = 71;
			lblLyricsRootHeb.Text = "מילים";
			//
			//Label34
			//
			Label34.BorderStyle = BorderStyle.FixedSingle;
			Label34.Location = new Point(405, 17);
			Label34.Name = "Label34";
			Label34.Size = new Size(140, 22);
			Label34.TabIndex = 70;
			Label34.Text = "VMM lyrics root HEB";
			//
			//lblOptions
			//
			lblOptions.BorderStyle = BorderStyle.FixedSingle;
			lblOptions.Location = new Point(155, 313);
			lblOptions.Name = "lblOptions";
			lblOptions.Size = new Size(160, 22);
			lblOptions.TabIndex = 67;
			lblOptions.Text = "אפשרויות";
			//
			//Label30
			//
			Label30.BorderStyle = BorderStyle.FixedSingle;
			Label30.Location = new Point(9, 313);
			Label30.Name = "Label30";
			Label30.Size = new Size(140, 22);
			Label30.TabIndex = 66;
			Label30.Text = "Options";
			//
			//lblStyle
			//
			lblStyle.BorderStyle = BorderStyle.FixedSingle;
			lblStyle.Location = new Point(155, 270);
			lblStyle.Name = "lblStyle";
			lblStyle.Size = new Size(160, 22);
			lblStyle.TabIndex = 65;
			lblStyle.Text = "סגנון";
			//
			//Label29
			//
			Label29.BorderStyle = BorderStyle.FixedSingle;
			Label29.Location = new Point(9, 270);
			Label29.Name = "Label29";
			Label29.Size = new Size(140, 22);
			Label29.TabIndex = 64;
			Label29.Text = "Style";
			//
			//lblPerformer
			//
			lblPerformer.BorderStyle = BorderStyle.FixedSingle;
			lblPerformer.Location = new Point(155, 248);
			lblPerformer.Name = "lblPerformer";
			lblPerformer.Size = new Size(160, 22);
			lblPerformer.TabIndex = 63;
			lblPerformer.Text = "מבצע";
			//
			//Label28
			//
			Label28.BorderStyle = BorderStyle.FixedSingle;
			Label28.Location = new Point(9, 248);
			Label28.Name = "Label28";
			Label28.Size = new Size(140, 22);
			Label28.TabIndex = 62;
			Label28.Text = "Performer";
			//
			//lblWriter
			//
			lblWriter.BorderStyle = BorderStyle.FixedSingle;
			lblWriter.Location = new Point(155, 226);
			lblWriter.Name = "lblWriter";
			lblWriter.Size = new Size(160, 22);
			lblWriter.TabIndex = 61;
			lblWriter.Text = "משורר";
			//
			//Label27
			//
			Label27.BorderStyle = BorderStyle.FixedSingle;
			Label27.Location = new Point(9, 226);
			Label27.Name = "Label27";
			Label27.Size = new Size(140, 22);
			Label27.TabIndex = 60;
			Label27.Text = "Writer";
			//
			//lblComposer
			//
			lblComposer.BorderStyle = BorderStyle.FixedSingle;
			lblComposer.Location = new Point(155, 204);
			lblComposer.Name = "lblComposer";
			lblComposer.Size = new Size(160, 22);
			lblComposer.TabIndex = 59;
			lblComposer.Text = "לחן";
			//
			//Label26
			//
			Label26.BorderStyle = BorderStyle.FixedSingle;
			Label26.Location = new Point(9, 204);
			Label26.Name = "Label26";
			Label26.Size = new Size(140, 22);
			Label26.TabIndex = 58;
			Label26.Text = "Composer";
			//
			//lblYear
			//
			lblYear.BorderStyle = BorderStyle.FixedSingle;
			lblYear.Location = new Point(155, 182);
			lblYear.Name = "lblYear";
			lblYear.Size = new Size(160, 22);
			lblYear.TabIndex = 57;
			lblYear.Text = "שנה";
			//
			//Label25
			//
			Label25.BorderStyle = BorderStyle.FixedSingle;
			Label25.Location = new Point(9, 182);
			Label25.Name = "Label25";
			Label25.Size = new Size(140, 22);
			Label25.TabIndex = 56;
			Label25.Text = "Year";
			//
			//lblCreator
			//
			lblCreator.BorderStyle = BorderStyle.FixedSingle;
			lblCreator.Location = new Point(155, 160);
			lblCreator.Name = "lblCreator";
			lblCreator.Size = new Size(160, 22);
			lblCreator.TabIndex = 55;
			lblCreator.Text = "יוצר";
			//
			//Label24
			//
			Label24.BorderStyle = BorderStyle.FixedSingle;
			Label24.Location = new Point(9, 160);
			Label24.Name = "Label24";
			Label24.Size = new Size(140, 22);
			Label24.TabIndex = 54;
			Label24.Text = "Creator";
			//
			//lblType
			//
			lblType.BorderStyle = BorderStyle.FixedSingle;
			lblType.Location = new Point(155, 116);
			lblType.Name = "lblType";
			lblType.Size = new Size(160, 22);
			lblType.TabIndex = 53;
			lblType.Text = "סוג";
			//
			//Label22
			//
			Label22.BorderStyle = BorderStyle.FixedSingle;
			Label22.Location = new Point(9, 116);
			Label22.Name = "Label22";
			Label22.Size = new Size(140, 22);
			Label22.TabIndex = 52;
			Label22.Text = "Type";
			//
			//lblSubTab
			//
			lblSubTab.BorderStyle = BorderStyle.FixedSingle;
			lblSubTab.Location = new Point(155, 138);
			lblSubTab.Name = "lblSubTab";
			lblSubTab.Size = new Size(160, 22);
			lblSubTab.TabIndex = 51;
			lblSubTab.Text = "לשונית משנה";
			//
			//Label20
			//
			Label20.BorderStyle = BorderStyle.FixedSingle;
			Label20.Location = new Point(9, 138);
			Label20.Name = "Label20";
			Label20.Size = new Size(140, 22);
			Label20.TabIndex = 50;
			Label20.Text = "Sub Tab";
			//
			//lblOther
			//
			lblOther.BorderStyle = BorderStyle.FixedSingle;
			lblOther.Location = new Point(155, 83);
			lblOther.Name = "lblOther";
			lblOther.Size = new Size(160, 22);
			lblOther.TabIndex = 49;
			lblOther.Text = "כללי";
			//
			//Label23
			//
			Label23.BorderStyle = BorderStyle.FixedSingle;
			Label23.Location = new Point(9, 83);
			Label23.Name = "Label23";
			Label23.Size = new Size(140, 22);
			Label23.TabIndex = 48;
			Label23.Text = "Other";
			//
			//lblLine
			//
			lblLine.BorderStyle = BorderStyle.FixedSingle;
			lblLine.Location = new Point(155, 61);
			lblLine.Name = "lblLine";
			lblLine.Size = new Size(160, 22);
			lblLine.TabIndex = 47;
			lblLine.Text = "שורות";
			//
			//Label21
			//
			Label21.BorderStyle = BorderStyle.FixedSingle;
			Label21.Location = new Point(9, 61);
			Label21.Name = "Label21";
			Label21.Size = new Size(140, 22);
			Label21.TabIndex = 46;
			Label21.Text = "Line";
			//
			//lblPartner
			//
			lblPartner.BorderStyle = BorderStyle.FixedSingle;
			lblPartner.Location = new Point(155, 39);
			lblPartner.Name = "lblPartner";
			lblPartner.Size = new Size(160, 22);
			lblPartner.TabIndex = 45;
			lblPartner.Text = "זוגות";
			//
			//Label19
			//
			Label19.BorderStyle = BorderStyle.FixedSingle;
			Label19.Location = new Point(9, 39);
			Label19.Name = "Label19";
			Label19.Size = new Size(140, 22);
			Label19.TabIndex = 44;
			Label19.Text = "Partner";
			//
			//lblCircle
			//
			lblCircle.BorderStyle = BorderStyle.FixedSingle;
			lblCircle.Location = new Point(155, 17);
			lblCircle.Name = "lblCircle";
			lblCircle.Size = new Size(160, 22);
			lblCircle.TabIndex = 43;
			lblCircle.Text = "מעגלים";
			//
			//Label18
			//
			Label18.BorderStyle = BorderStyle.FixedSingle;
			Label18.Location = new Point(9, 17);
			Label18.Name = "Label18";
			Label18.Size = new Size(140, 22);
			Label18.TabIndex = 42;
			Label18.Text = "Circle";
			//
			//TabPage5
			//
			TabPage5.Controls.Add(Label53);
			TabPage5.Controls.Add(lblM3Uplaylist);
			TabPage5.Controls.Add(Label51);
			TabPage5.Controls.Add(lblAmps3Playlist);
			TabPage5.Controls.Add(Label47);
			TabPage5.Controls.Add(lblAmps4Database);
			TabPage5.Controls.Add(Label45);
			TabPage5.Controls.Add(lblSaveTo);
			TabPage5.Controls.Add(Label48);
			TabPage5.Controls.Add(lblSaveFrom);
			TabPage5.Controls.Add(Label38);
			TabPage5.Controls.Add(lblLoadTo);
			TabPage5.Controls.Add(Label37);
			TabPage5.Controls.Add(lblLoadFrom);
			TabPage5.Location = new Point(4, 22);
			TabPage5.Name = "TabPage5";
			TabPage5.Padding = new Padding(3);
			TabPage5.Size = new Size(1041, 594);
			TabPage5.TabIndex = 4;
			TabPage5.Text = "File Dialogs";
			TabPage5.UseVisualStyleBackColor = true;
			//
			//lblM3Uplaylist
			//
			lblM3Uplaylist.BorderStyle = BorderStyle.FixedSingle;
			lblM3Uplaylist.Location = new Point(194, 283);
			lblM3Uplaylist.Name = "lblM3Uplaylist";
			lblM3Uplaylist.Size = new Size(155, 22);
			lblM3Uplaylist.TabIndex = 37;
			lblM3Uplaylist.Text = "רשימת השמעה m3u ";
			//
			//Label53
			//
			Label53.BorderStyle = BorderStyle.FixedSingle;
			Label53.Location = new Point(52, 283);
			Label53.Name = "Label53";
			Label53.Size = new Size(126, 22);
			Label53.TabIndex = 38;
			Label53.Text = "m3u Playlist";
			//
			//lblAmps3Playlist
			//
			lblAmps3Playlist.BorderStyle = BorderStyle.FixedSingle;
			lblAmps3Playlist.Location = new Point(194, 252);
			lblAmps3Playlist.Name = "lblAmps3Playlist";
			lblAmps3Playlist.Size = new Size(155, 22);
			lblAmps3Playlist.TabIndex = 35;
			lblAmps3Playlist.Text = "AMPS 3";
			//
			//Label51
			//
			Label51.BorderStyle = BorderStyle.FixedSingle;
			Label51.Location = new Point(52, 252);
			Label51.Name = "Label51";
			Label51.Size = new Size(126, 22);
			Label51.TabIndex = 36;
			Label51.Text = "AMPS3 PLAYLIST";
			//
			//lblAmps4Database
			//
			lblAmps4Database.BorderStyle = BorderStyle.FixedSingle;
			lblAmps4Database.Location = new Point(194, 221);
			lblAmps4Database.Name = "lblAmps4Database";
			lblAmps4Database.Size = new Size(155, 22);
			lblAmps4Database.TabIndex = 33;
			lblAmps4Database.Text = "AMPS 4";
			//
			//Label47
			//
			Label47.BorderStyle = BorderStyle.FixedSingle;
			Label47.Location = new Point(52, 221);
			Label47.Name = "Label47";
			Label47.Size = new Size(126, 22);
			Label47.TabIndex = 34;
			Label47.Text = "AMPS4 Database";
			//
			//lblSaveTo
			//
			lblSaveTo.BorderStyle = BorderStyle.FixedSingle;
			lblSaveTo.Location = new Point(107, 155);
			lblSaveTo.Name = "lblSaveTo";
			lblSaveTo.Size = new Size(102, 22);
			lblSaveTo.TabIndex = 31;
			lblSaveTo.Text = "טען אל:";
			//
			//Label45
			//
			Label45.BorderStyle = BorderStyle.FixedSingle;
			Label45.Location = new Point(31, 155);
			Label45.Name = "Label45";
			Label45.Size = new Size(60, 22);
			Label45.TabIndex = 32;
			Label45.Text = "save to";
			//
			//lblSaveFrom
			//
			lblSaveFrom.BorderStyle = BorderStyle.FixedSingle;
			lblSaveFrom.Location = new Point(107, 133);
			lblSaveFrom.Name = "lblSaveFrom";
			lblSaveFrom.Size = new Size(102, 22);
			lblSaveFrom.TabIndex = 29;
			lblSaveFrom.Text = "טען מתוך:";
			//
			//Label48
			//
			Label48.BorderStyle = BorderStyle.FixedSingle;
			Label48.Location = new Point(31, 133);
			Label48.Name = "Label48";
			Label48.Size = new Size(60, 22);
			Label48.TabIndex = 30;
			Label48.Text = "save from";
			//
			//lblLoadTo
			//
			lblLoadTo.BorderStyle = BorderStyle.FixedSingle;
			lblLoadTo.Location = new Point(107, 71);
			lblLoadTo.Name = "lblLoadTo";
			lblLoadTo.Size = new Size(102, 22);
			lblLoadTo.TabIndex = 27;
			lblLoadTo.Text = "טען אל:";
			//
			//Label38
			//
			Label38.BorderStyle = BorderStyle.FixedSingle;
			Label38.Location = new Point(31, 71);
			Label38.Name = "Label38";
			Label38.Size = new Size(60, 22);
			Label38.TabIndex = 28;
			Label38.Text = "load to";
			//
			//lblLoadFrom
			//
			lblLoadFrom.BorderStyle = BorderStyle.FixedSingle;
			lblLoadFrom.Location = new Point(107, 49);
			lblLoadFrom.Name = "lblLoadFrom";
			lblLoadFrom.Size = new Size(102, 22);
			lblLoadFrom.TabIndex = 25;
			lblLoadFrom.Text = "טען מתוך:";
			//
			//Label37
			//
			Label37.BorderStyle = BorderStyle.FixedSingle;
			Label37.Location = new Point(31, 49);
			Label37.Name = "Label37";
			Label37.Size = new Size(60, 22);
			Label37.TabIndex = 26;
			Label37.Text = "load from";
			//
			//TabPage6
			//
			TabPage6.Controls.Add(Label43);
			TabPage6.Controls.Add(lblPlaylists);
			TabPage6.Controls.Add(Label44);
			TabPage6.Controls.Add(lblPlayer2);
			TabPage6.Controls.Add(Label41);
			TabPage6.Controls.Add(lblPlayer1);
			TabPage6.Controls.Add(Label50);
			TabPage6.Controls.Add(lblClear);
			TabPage6.Controls.Add(Label46);
			TabPage6.Controls.Add(lblAllLists);
			TabPage6.Location = new Point(4, 22);
			TabPage6.Name = "TabPage6";
			TabPage6.Padding = new Padding(3);
			TabPage6.Size = new Size(1041, 594);
			TabPage6.TabIndex = 5;
			TabPage6.Text = " ";
			TabPage6.UseVisualStyleBackColor = true;
			//
			//lblPlaylists
			//
			lblPlaylists.BorderStyle = BorderStyle.FixedSingle;
			lblPlaylists.Location = new Point(111, 167);
			lblPlaylists.Name = "lblPlaylists";
			lblPlaylists.Size = new Size(160, 22);
			lblPlaylists.TabIndex = 40;
			lblPlaylists.Text = "רשימות השמעה";
			//
			//Label43
			//
			Label43.BorderStyle = BorderStyle.FixedSingle;
			Label43.Location = new Point(14, 167);
			Label43.Name = "Label43";
			Label43.Size = new Size(91, 22);
			Label43.TabIndex = 41;
			Label43.Text = "Playlists";
			//
			//lblPlayer2
			//
			lblPlayer2.BorderStyle = BorderStyle.FixedSingle;
			lblPlayer2.Location = new Point(111, 47);
			lblPlayer2.Name = "lblPlayer2";
			lblPlayer2.Size = new Size(160, 22);
			lblPlayer2.TabIndex = 38;
			lblPlayer2.Text = "נגן 2";
			//
			//Label44
			//
			Label44.BorderStyle = BorderStyle.FixedSingle;
			Label44.Location = new Point(14, 47);
			Label44.Name = "Label44";
			Label44.Size = new Size(91, 22);
			Label44.TabIndex = 39;
			Label44.Text = "Player 2";
			//
			//lblPlayer1
			//
			lblPlayer1.BorderStyle = BorderStyle.FixedSingle;
			lblPlayer1.Location = new Point(111, 25);
			lblPlayer1.Name = "lblPlayer1";
			lblPlayer1.Size = new Size(160, 22);
			lblPlayer1.TabIndex = 36;
			lblPlayer1.Text = "נגן 1";
			//
			//Label41
			//
			Label41.BorderStyle = BorderStyle.FixedSingle;
			Label41.Location = new Point(14, 25);
			Label41.Name = "Label41";
			Label41.Size = new Size(91, 22);
			Label41.TabIndex = 37;
			Label41.Text = "Player 1";
			//
			//lblClear
			//
			lblClear.BorderStyle = BorderStyle.FixedSingle;
			lblClear.Location = new Point(111, 133);
			lblClear.Name = "lblClear";
			lblClear.Size = new Size(160, 22);
			lblClear.TabIndex = 34;
			lblClear.Text = "נקה";
			//
			//Label50
			//
			Label50.BorderStyle = BorderStyle.FixedSingle;
			Label50.Location = new Point(14, 133);
			Label50.Name = "Label50";
			Label50.Size = new Size(91, 22);
			Label50.TabIndex = 35;
			Label50.Text = "Clear";
			//
			//lblAllLists
			//
			lblAllLists.BorderStyle = BorderStyle.FixedSingle;
			lblAllLists.Location = new Point(111, 98);
			lblAllLists.Name = "lblAllLists";
			lblAllLists.Size = new Size(160, 22);
			lblAllLists.TabIndex = 31;
			lblAllLists.Text = "את כל הרשימות";
			//
			//Label46
			//
			Label46.BorderStyle = BorderStyle.FixedSingle;
			Label46.Location = new Point(14, 98);
			Label46.Name = "Label46";
			Label46.Size = new Size(91, 22);
			Label46.TabIndex = 33;
			Label46.Text = "All Lists";
			//
			//mnuH
			//
			mnuH.Items.AddRange(new ToolStripItem[] { mhFile, mhCommands, mhEdit, mhView, mhLang, mhTools, mhToolsPlayer, mhWin, mhWinPro, mhGroups, mhHelp, mnuhLive });
			mnuH.Location = new Point(0, 0);
			mnuH.Name = "mnuH";
			mnuH.Padding = new Padding(11, 2, 0, 2);
			mnuH.Size = new Size(1049, 24);
			mnuH.TabIndex = 6;
			mnuH.Text = "MenuH";
			//
			//mhFile
			//
			mhFile.DropDownItems.AddRange(new ToolStripItem[] { mhPlayer, mhFilePlayList, mhUtility, ToolStripSeparator8, mhFileLoadList, mhFileClearList, ToolStripSeparator9, mhFileSaveList, mhFileSaveHistory, ToolStripSeparator15, mhFileRedClear, ToolStripSeparator18, mhFilePrint, ToolStripSeparator19, mhFileExit });
			mhFile.Name = "mhFile";
			mhFile.Size = new Size(44, 20);
			mhFile.Text = "קובץ";
			//
			//mhPlayer
			//
			mhPlayer.Name = "mhPlayer";
			mhPlayer.Size = new Size(206, 22);
			mhPlayer.Text = "תצורת נגן";
			//
			//mhFilePlayList
			//
			mhFilePlayList.Enabled = false;
			mhFilePlayList.Name = "mhFilePlayList";
			mhFilePlayList.Size = new Size(206, 22);
			mhFilePlayList.Text = "Playlist Manager Mode";
			mhFilePlayList.Visible = false;
			//
			//mhUtility
			//
			mhUtility.Name = "mhUtility";
			mhUtility.Size = new Size(206, 22);
			mhUtility.Text = "תצורת מנהל קבצים";
			//
			//ToolStripSeparator8
			//
			ToolStripSeparator8.Name = "ToolStripSeparator8";
			ToolStripSeparator8.Size = new Size(203, 6);
			//
			//mhFileLoadList
			//
			mhFileLoadList.Name = "mhFileLoadList";
			mhFileLoadList.Size = new Size(206, 22);
			mhFileLoadList.Text = "טען רשימת השמעה";
			//
			//mhFileClearList
			//
			mhFileClearList.Name = "mhFileClearList";
			mhFileClearList.Size = new Size(206, 22);
			mhFileClearList.Text = "נקה רשימת השמעה";
			//
			//ToolStripSeparator9
			//
			ToolStripSeparator9.Name = "ToolStripSeparator9";
			ToolStripSeparator9.Size = new Size(203, 6);
			//
			//mhFileSaveList
			//
			mhFileSaveList.Name = "mhFileSaveList";
			mhFileSaveList.Size = new Size(206, 22);
			mhFileSaveList.Text = "שמור רשימת השמעה";
			//
			//mhFileSaveHistory
			//
			mhFileSaveHistory.Name = "mhFileSaveHistory";
			mhFileSaveHistory.Size = new Size(206, 22);
			mhFileSaveHistory.Text = "שמור רשימת שירים שנוגנו";
			//
			//ToolStripSeparator15
			//
			ToolStripSeparator15.Name = "ToolStripSeparator15";
			ToolStripSeparator15.Size = new Size(203, 6);
			//
			//mhFileRedClear
			//
			mhFileRedClear.Name = "mhFileRedClear";
			mhFileRedClear.Size = new Size(206, 22);
			mhFileRedClear.Text = "הסר סימון אדום";
			//
			//ToolStripSeparator18
			//
			ToolStripSeparator18.Name = "ToolStripSeparator18";
			ToolStripSeparator18.Size = new Size(203, 6);
			//
			//mhFilePrint
			//
			mhFilePrint.Name = "mhFilePrint";
			mhFilePrint.Size = new Size(206, 22);
			mhFilePrint.Text = "הדפס";
			//
			//ToolStripSeparator19
			//
			ToolStripSeparator19.Name = "ToolStripSeparator19";
			ToolStripSeparator19.Size = new Size(203, 6);
			//
			//mhFileExit
			//
			mhFileExit.Name = "mhFileExit";
			mhFileExit.Size = new Size(206, 22);
			mhFileExit.Text = "יציאה";
			//
			//mhCommands
			//
			mhCommands.DropDownItems.AddRange(new ToolStripItem[] { mhCmdFastKeys, ToolStripSeparator25, mhCmdAuto, mhCmdPlay, mhCmdBack, mhCmdStop, mhCmdPause, mhCmdNext, mhCmdPlayPause, ToolStripSeparator26, mhCmdVolDown, mhCmdVolUp, mhCmdSpeedDown, mhCmdSpeedUp, mhCmdPitchDown, mhCmdPitchUp });
			mhCommands.Name = "mhCommands";
			mhCommands.Size = new Size(56, 20);
			mhCommands.Text = "פעולות";
			//
			//mhCmdFastKeys
			//
			mhCmdFastKeys.Name = "mhCmdFastKeys";
			mhCmdFastKeys.Size = new Size(177, 22);
			mhCmdFastKeys.Text = "מקשים חמים";
			//
			//ToolStripSeparator25
			//
			ToolStripSeparator25.Name = "ToolStripSeparator25";
			ToolStripSeparator25.Size = new Size(174, 6);
			//
			//mhCmdAuto
			//
			mhCmdAuto.Name = "mhCmdAuto";
			mhCmdAuto.ShortcutKeys = Keys.F2 | Keys.Control;
			mhCmdAuto.Size = new Size(177, 22);
			mhCmdAuto.Text = "נגן ברצף";
			//
			//mhCmdPlay
			//
			mhCmdPlay.Name = "mhCmdPlay";
			mhCmdPlay.ShortcutKeys = Keys.F3 | Keys.Control;
			mhCmdPlay.Size = new Size(177, 22);
			mhCmdPlay.Text = "נגן";
			//
			//mhCmdBack
			//
			mhCmdBack.Name = "mhCmdBack";
			mhCmdBack.ShortcutKeys = Keys.F4 | Keys.Control;
			mhCmdBack.Size = new Size(177, 22);
			mhCmdBack.Text = "חזור";
			//
			//mhCmdStop
			//
			mhCmdStop.Name = "mhCmdStop";
			mhCmdStop.ShortcutKeys = Keys.F5 | Keys.Control;
			mhCmdStop.Size = new Size(177, 22);
			mhCmdStop.Text = "עצור";
			//
			//mhCmdPause
			//
			mhCmdPause.Name = "mhCmdPause";
			mhCmdPause.ShortcutKeys = Keys.F6 | Keys.Control;
			mhCmdPause.Size = new Size(177, 22);
			mhCmdPause.Text = "השהה";
			//
			//mhCmdNext
			//
			mhCmdNext.Name = "mhCmdNext";
			mhCmdNext.ShortcutKeys = Keys.F7 | Keys.Control;
			mhCmdNext.Size = new Size(177, 22);
			mhCmdNext.Text = "הבא";
			//
			//mhCmdPlayPause
			//
			mhCmdPlayPause.Name = "mhCmdPlayPause";
			mhCmdPlayPause.ShortcutKeys = Keys.F12 | Keys.Control;
			mhCmdPlayPause.Size = new Size(177, 22);
			mhCmdPlayPause.Text = "נגן/השהה";
			//
			//ToolStripSeparator26
			//
			ToolStripSeparator26.Name = "ToolStripSeparator26";
			ToolStripSeparator26.Size = new Size(174, 6);
			//
			//mhCmdVolDown
			//
			mhCmdVolDown.Name = "mhCmdVolDown";
			mhCmdVolDown.ShortcutKeys = Keys.F2;
			mhCmdVolDown.Size = new Size(177, 22);
			mhCmdVolDown.Text = "הנמך עוצמה";
			//
			//mhCmdVolUp
			//
			mhCmdVolUp.Name = "mhCmdVolUp";
			mhCmdVolUp.ShortcutKeys = Keys.F3;
			mhCmdVolUp.Size = new Size(177, 22);
			mhCmdVolUp.Text = "הגבר עוצמה";
			//
			//mhCmdSpeedDown
			//
			mhCmdSpeedDown.Name = "mhCmdSpeedDown";
			mhCmdSpeedDown.ShortcutKeys = Keys.F4;
			mhCmdSpeedDown.Size = new Size(177, 22);
			mhCmdSpeedDown.Text = "האט מהירות";
			//
			//mhCmdSpeedUp
			//
			mhCmdSpeedUp.Name = "mhCmdSpeedUp";
			mhCmdSpeedUp.ShortcutKeys = Keys.F5;
			mhCmdSpeedUp.Size = new Size(177, 22);
			mhCmdSpeedUp.Text = "הגבר מהירות";
			//
			//mhCmdPitchDown
			//
			mhCmdPitchDown.Name = "mhCmdPitchDown";
			mhCmdPitchDown.ShortcutKeys = Keys.F6;
			mhCmdPitchDown.Size = new Size(177, 22);
			mhCmdPitchDown.Text = "הנמך טון";
			//
			//mhCmdPitchUp
			//
			mhCmdPitchUp.Name = "mhCmdPitchUp";
			mhCmdPitchUp.ShortcutKeys = Keys.F7;
			mhCmdPitchUp.Size = new Size(177, 22);
			mhCmdPitchUp.Text = "הגבהה טון";
			//
			//mhEdit
			//
			mhEdit.DropDownItems.AddRange(new ToolStripItem[] { mhEditAdd, mhEditDelete, mhEditDelete2, mhEditSelectAll, ToolStripSeparator40, mhEditScanWizard, ToolStripSeparator41, mhEditPrefs });
			mhEdit.Name = "mhEdit";
			mhEdit.Size = new Size(51, 20);
			mhEdit.Text = "עריכה";
			//
			//mhEditAdd
			//
			mhEditAdd.Enabled = false;
			mhEditAdd.Name = "mhEditAdd";
			mhEditAdd.ShortcutKeys = Keys.Insert | Keys.Shift;
			mhEditAdd.Size = new Size(307, 22);
			mhEditAdd.Text = "הוסף שיר";
			//
			//mhEditDelete
			//
			mhEditDelete.Name = "mhEditDelete";
			mhEditDelete.ShortcutKeys = Keys.Delete | Keys.Shift;
			mhEditDelete.Size = new Size(307, 22);
			mhEditDelete.Text = "הסר שיר";
			//
			//mhEditDelete2
			//
			mhEditDelete2.Enabled = false;
			mhEditDelete2.Name = "mhEditDelete2";
			mhEditDelete2.ShortcutKeys = Keys.Delete | Keys.Control;
			mhEditDelete2.Size = new Size(307, 22);
			mhEditDelete2.Text = "הסר שיר ומחק את הקובץ מהמחשב";
			//
			//mhEditSelectAll
			//
			mhEditSelectAll.Name = "mhEditSelectAll";
			mhEditSelectAll.Size = new Size(307, 22);
			mhEditSelectAll.Text = "בחר את כל השירים";
			//
			//ToolStripSeparator40
			//
			ToolStripSeparator40.Name = "ToolStripSeparator40";
			ToolStripSeparator40.Size = new Size(304, 6);
			//
			//mhEditScanWizard
			//
			mhEditScanWizard.Enabled = false;
			mhEditScanWizard.Name = "mhEditScanWizard";
			mhEditScanWizard.Size = new Size(307, 22);
			mhEditScanWizard.Text = "אשף אתור קבצים";
			//
			//ToolStripSeparator41
			//
			ToolStripSeparator41.Name = "ToolStripSeparator41";
			ToolStripSeparator41.Size = new Size(304, 6);
			//
			//mhEditPrefs
			//
			mhEditPrefs.Name = "mhEditPrefs";
			mhEditPrefs.Size = new Size(307, 22);
			mhEditPrefs.Text = "העדפות";
			//
			//mhView
			//
			mhView.DropDownItems.AddRange(new ToolStripItem[] { mhViewColumns, ToolStripSeparator42, mhViewTools, mhViewLowProfile, ToolStripSeparator43, mhViewComplete, mhViewValid, mhViewOffline });
			mhView.Name = "mhView";
			mhView.Size = new Size(51, 20);
			mhView.Text = "תצוגה";
			//
			//mhViewColumns
			//
			mhViewColumns.Name = "mhViewColumns";
			mhViewColumns.Size = new Size(216, 22);
			mhViewColumns.Text = "בחר עמודות בספריה";
			//
			//ToolStripSeparator42
			//
			ToolStripSeparator42.Name = "ToolStripSeparator42";
			ToolStripSeparator42.Size = new Size(213, 6);
			//
			//mhViewTools
			//
			mhViewTools.DropDownItems.AddRange(new ToolStripItem[] { mhViewTool0, mhViewTool1, mhViewTool2 });
			mhViewTools.Name = "mhViewTools";
			mhViewTools.Size = new Size(216, 22);
			mhViewTools.Text = "סרגל כלים";
			//
			//mhViewTool0
			//
			mhViewTool0.Name = "mhViewTool0";
			mhViewTool0.Size = new Size(146, 22);
			mhViewTool0.Text = "סמלים וטקסט";
			//
			//mhViewTool1
			//
			mhViewTool1.Name = "mhViewTool1";
			mhViewTool1.Size = new Size(146, 22);
			mhViewTool1.Text = "סמלים בלבד";
			//
			//mhViewTool2
			//
			mhViewTool2.Name = "mhViewTool2";
			mhViewTool2.Size = new Size(146, 22);
			mhViewTool2.Text = "ללא";
			//
			//mhViewLowProfile
			//
			mhViewLowProfile.DropDownItems.AddRange(new ToolStripItem[] { mhViewLowProfile0, mhViewLowProfile1 });
			mhViewLowProfile.Name = "mhViewLowProfile";
			mhViewLowProfile.Size = new Size(216, 22);
			mhViewLowProfile.Text = "סרגל הכלים לנגן";
			//
			//mhViewLowProfile0
			//
			mhViewLowProfile0.Name = "mhViewLowProfile0";
			mhViewLowProfile0.Size = new Size(143, 22);
			mhViewLowProfile0.Text = "רגיל";
			//
			//mhViewLowProfile1
			//
			mhViewLowProfile1.Name = "mhViewLowProfile1";
			mhViewLowProfile1.Size = new Size(143, 22);
			mhViewLowProfile1.Text = "סמלים קטנים";
			//
			//ToolStripSeparator43
			//
			ToolStripSeparator43.Name = "ToolStripSeparator43";
			ToolStripSeparator43.Size = new Size(213, 6);
			//
			//mhViewComplete
			//
			mhViewComplete.Name = "mhViewComplete";
			mhViewComplete.Size = new Size(216, 22);
			mhViewComplete.Text = "הצג את כל השירים בספריה";
			//
			//mhViewValid
			//
			mhViewValid.Name = "mhViewValid";
			mhViewValid.Size = new Size(216, 22);
			mhViewValid.Text = "הצג שירים תקינים בלבד";
			//
			//mhViewOffline
			//
			mhViewOffline.Name = "mhViewOffline";
			mhViewOffline.Size = new Size(216, 22);
			mhViewOffline.Text = "הצג שירים פגומים בלבד";
			//
			//mhLang
			//
			mhLang.DropDownItems.AddRange(new ToolStripItem[] { mhLangEng, mhLangHeb, ToolStripSeparator44, mhLangHybrid });
			mhLang.Name = "mhLang";
			mhLang.Size = new Size(44, 20);
			mhLang.Text = "שפה";
			//
			//mhLangEng
			//
			mhLangEng.Name = "mhLangEng";
			mhLangEng.Size = new Size(170, 22);
			mhLangEng.Text = "אנגלית";
			//
			//mhLangHeb
			//
			mhLangHeb.Name = "mhLangHeb";
			mhLangHeb.Size = new Size(170, 22);
			mhLangHeb.Text = "עברית";
			//
			//ToolStripSeparator44
			//
			ToolStripSeparator44.Name = "ToolStripSeparator44";
			ToolStripSeparator44.Size = new Size(167, 6);
			//
			//mhLangHybrid
			//
			mhLangHybrid.Name = "mhLangHybrid";
			mhLangHybrid.Size = new Size(170, 22);
			mhLangHybrid.Text = "עברית ואנגלית יחד";
			//
			//mhTools
			//
			mhTools.DropDownItems.AddRange(new ToolStripItem[] { mhToolsValidate, ToolStripSeparator45, mhToolsDanceKeys, mhToolsVolScan, mhToolsTagScan, ToolStripSeparator46, mhToolsPlayHistory, mhToolsAnalytics, ToolStripSeparator47, mhToolsDTW, mhToolsDictionary, ToolStripSeparator48, mhToolsVMM, mhToolsLyrics, ToolStripSeparator65, mhToolsTTC, mhToolsPHC, mhToolsParams, mhToolsBulk, ToolStripSeparator49, mhToolsData, ToolStripSeparator52, mhToolsOptions });
			mhTools.Name = "mhTools";
			mhTools.Size = new Size(44, 20);
			mhTools.Text = "כלים";
			//
			//mhToolsValidate
			//
			mhToolsValidate.Name = "mhToolsValidate";
			mhToolsValidate.Size = new Size(235, 22);
			mhToolsValidate.Text = "וודא תקינות בסיס הנתונים";
			//
			//ToolStripSeparator45
			//
			ToolStripSeparator45.Name = "ToolStripSeparator45";
			ToolStripSeparator45.Size = new Size(232, 6);
			//
			//mhToolsDanceKeys
			//
			mhToolsDanceKeys.Name = "mhToolsDanceKeys";
			mhToolsDanceKeys.Size = new Size(235, 22);
			mhToolsDanceKeys.Text = "התאמת מפתח ריקוד";
			//
			//mhToolsVolScan
			//
			mhToolsVolScan.Name = "mhToolsVolScan";
			mhToolsVolScan.Size = new Size(235, 22);
			mhToolsVolScan.Text = "mp3 gain סריקת נפח";
			//
			//mhToolsTagScan
			//
			mhToolsTagScan.Enabled = false;
			mhToolsTagScan.Name = "mhToolsTagScan";
			mhToolsTagScan.Size = new Size(235, 22);
			mhToolsTagScan.Text = "סורק תגיות השירים";
			//
			//ToolStripSeparator46
			//
			ToolStripSeparator46.Name = "ToolStripSeparator46";
			ToolStripSeparator46.Size = new Size(232, 6);
			//
			//mhToolsPlayHistory
			//
			mhToolsPlayHistory.Name = "mhToolsPlayHistory";
			mhToolsPlayHistory.Size = new Size(235, 22);
			mhToolsPlayHistory.Text = "דו\"ח היסטוריית השמעה";
			//
			//mhToolsAnalytics
			//
			mhToolsAnalytics.Name = "mhToolsAnalytics";
			mhToolsAnalytics.Size = new Size(235, 22);
			mhToolsAnalytics.Text = "ניתוח היסטוריית השמעה";
			//
			//ToolStripSeparator47
			//
			ToolStripSeparator47.Name = "ToolStripSeparator47";
			ToolStripSeparator47.Size = new Size(232, 6);
			//
			//mhToolsDTW
			//
			mhToolsDTW.Name = "mhToolsDTW";
			mhToolsDTW.Size = new Size(235, 22);
			mhToolsDTW.Text = "אשף המרת המידע";
			//
			//mhToolsDictionary
			//
			mhToolsDictionary.Name = "mhToolsDictionary";
			mhToolsDictionary.Size = new Size(235, 22);
			mhToolsDictionary.Text = "עורך המילון";
			//
			//ToolStripSeparator48
			//
			ToolStripSeparator48.Name = "ToolStripSeparator48";
			ToolStripSeparator48.Size = new Size(232, 6);
			//
			//mhToolsVMM
			//
			mhToolsVMM.DropDownItems.AddRange(new ToolStripItem[] { mhToolsVMMTitles, mhToolsVMMNames, mhtoolsVMMCatalog });
			mhToolsVMM.Name = "mhToolsVMM";
			mhToolsVMM.Size = new Size(235, 22);
			mhToolsVMM.Text = "כלים ל-AMPSvmm";
			//
			//mhToolsVMMTitles
			//
			mhToolsVMMTitles.Name = "mhToolsVMMTitles";
			mhToolsVMMTitles.Size = new Size(152, 22);
			mhToolsVMMTitles.Text = "עורך תצוגה";
			//
			//mhToolsVMMNames
			//
			mhToolsVMMNames.Name = "mhToolsVMMNames";
			mhToolsVMMNames.Size = new Size(152, 22);
			mhToolsVMMNames.Text = "ייצוא שמות";
			//
			//mhtoolsVMMCatalog
			//
			mhtoolsVMMCatalog.Name = "mhtoolsVMMCatalog";
			mhtoolsVMMCatalog.Size = new Size(152, 22);
			mhtoolsVMMCatalog.Text = "יצוא קטלוג כלי ";
			//
			//mhToolsLyrics
			//
			mhToolsLyrics.Name = "mhToolsLyrics";
			mhToolsLyrics.Size = new Size(235, 22);
			mhToolsLyrics.Text = "אשף העברת מילות השיר";
			//
			//ToolStripSeparator65
			//
			ToolStripSeparator65.Name = "ToolStripSeparator65";
			ToolStripSeparator65.Size = new Size(232, 6);
			//
			//mhToolsTTC
			//
			mhToolsTTC.Enabled = false;
			mhToolsTTC.Name = "mhToolsTTC";
			mhToolsTTC.Size = new Size(235, 22);
			mhToolsTTC.Text = "אשף סידור שמות הקבצים";
			//
			//mhToolsPHC
			//
			mhToolsPHC.Name = "mhToolsPHC";
			mhToolsPHC.Size = new Size(235, 22);
			mhToolsPHC.Text = "אשף מחיקת היסטוריית השמעה";
			//
			//mhToolsParams
			//
			mhToolsParams.Name = "mhToolsParams";
			mhToolsParams.Size = new Size(235, 22);
			mhToolsParams.Text = "הפעל את אשף המאפיינים";
			//
			//mhToolsBulk
			//
			mhToolsBulk.Name = "mhToolsBulk";
			mhToolsBulk.Size = new Size(235, 22);
			mhToolsBulk.Text = "אשף העתקת קבצי מגטון";
			//
			//ToolStripSeparator49
			//
			ToolStripSeparator49.Name = "ToolStripSeparator49";
			ToolStripSeparator49.Size = new Size(232, 6);
			//
			//mhToolsData
			//
			mhToolsData.DropDownItems.AddRange(new ToolStripItem[] { mhToolsRefresh, ToolStripSeparator50, mhToolsDBMngr });
			mhToolsData.Name = "mhToolsData";
			mhToolsData.Size = new Size(235, 22);
			mhToolsData.Text = "כלים לבסיס הנתונים";
			//
			//mhToolsRefresh
			//
			mhToolsRefresh.Name = "mhToolsRefresh";
			mhToolsRefresh.Size = new Size(249, 22);
			mhToolsRefresh.Text = "עדכן המידע";
			//
			//ToolStripSeparator50
			//
			ToolStripSeparator50.Name = "ToolStripSeparator50";
			ToolStripSeparator50.Size = new Size(246, 6);
			//
			//mhToolsDBMngr
			//
			mhToolsDBMngr.Name = "mhToolsDBMngr";
			mhToolsDBMngr.Size = new Size(249, 22);
			mhToolsDBMngr.Text = "מנהל בסיס הנתונים";
			//
			//ToolStripSeparator52
			//
			ToolStripSeparator52.Name = "ToolStripSeparator52";
			ToolStripSeparator52.Size = new Size(232, 6);
			//
			//mhToolsOptions
			//
			mhToolsOptions.Name = "mhToolsOptions";
			mhToolsOptions.Size = new Size(235, 22);
			mhToolsOptions.Text = "אפשרויות בסיס נתונים";
			//
			//mhToolsPlayer
			//
			mhToolsPlayer.DropDownItems.AddRange(new ToolStripItem[] { mhToolsRandom });
			mhToolsPlayer.Name = "mhToolsPlayer";
			mhToolsPlayer.Size = new Size(44, 20);
			mhToolsPlayer.Text = "כלים";
			//
			//mhToolsRandom
			//
			mhToolsRandom.Name = "mhToolsRandom";
			mhToolsRandom.Size = new Size(199, 22);
			mhToolsRandom.Text = "רשימת השמעה אקראית";
			//
			//mhWin
			//
			mhWin.DropDownItems.AddRange(new ToolStripItem[] { mhWinHistory1, ToolStripSeparator53, mhWinSkins });
			mhWin.Name = "mhWin";
			mhWin.Size = new Size(40, 20);
			mhWin.Text = "חלון";
			//
			//mhWinHistory1
			//
			mhWinHistory1.Name = "mhWinHistory1";
			mhWinHistory1.Size = new Size(176, 22);
			mhWinHistory1.Text = "הצג שירים שנוגנו";
			//
			//ToolStripSeparator53
			//
			ToolStripSeparator53.Name = "ToolStripSeparator53";
			ToolStripSeparator53.Size = new Size(173, 6);
			//
			//mhWinSkins
			//
			mhWinSkins.Name = "mhWinSkins";
			mhWinSkins.Size = new Size(176, 22);
			mhWinSkins.Text = "קבע את ממשק הנגן";
			//
			//mhWinPro
			//
			mhWinPro.DropDownItems.AddRange(new ToolStripItem[] { mhWinProPanes, mhWinProShow, ToolStripSeparator58, mhWinProResize, mhWinProDrag, mnuhWinProCustom, mhWindowUnlock, ToolStripSeparator59, mhWinProLoad, mhWinProSave, ToolStripSeparator60, mhWinProReset, ToolStripSeparator61, mhWinProLogo, mhWinProSkins });
			mhWinPro.Name = "mhWinPro";
			mhWinPro.Size = new Size(40, 20);
			mhWinPro.Text = "חלון";
			//
			//mhWinProPanes
			//
			mhWinProPanes.DropDownItems.AddRange(new ToolStripItem[] { mhWinProHistory1, mhWinProHistory2 });
			mhWinProPanes.Name = "mhWinProPanes";
			mhWinProPanes.Size = new Size(242, 22);
			mhWinProPanes.Text = "הצג חלון היסטוריית השמעה";
			//
			//mhWinProHistory1
			//
			mhWinProHistory1.Name = "mhWinProHistory1";
			mhWinProHistory1.Size = new Size(194, 22);
			mhWinProHistory1.Text = "היסטוריית השמעה נגן 1";
			//
			//mhWinProHistory2
			//
			mhWinProHistory2.Name = "mhWinProHistory2";
			mhWinProHistory2.Size = new Size(194, 22);
			mhWinProHistory2.Text = "היסטוריית השמעה נגן 2";
			//
			//mhWinProShow
			//
			mhWinProShow.DropDownItems.AddRange(new ToolStripItem[] { mhWinProShowClock, mhWinProShowFader, ToolStripSeparator54, mhWinProShowRequests, mhWinProShowNotepad, ToolStripSeparator55, mhWinProShowPlayer1, mhWinProShowPlayer2, mhWinProShowPlayerFx, mhWinProShowHistory0, ToolStripSeparator56, mhWinProShowGroupInfo, ToolStripSeparator67, mhWinProShowLogo, mhWinProShowLiveNotes, mhWinProShowLiveLyrics, ToolStripSeparator57, mhWinProShowSpacer1, mhWinProShowSpacer2, mhWinProShowSpacer3, mhWinProShowSpacer4 });
			mhWinProShow.Name = "mhWinProShow";
			mhWinProShow.Size = new Size(242, 22);
			mhWinProShow.Text = "הצג לוחות";
			//
			//mhWinProShowClock
			//
			mhWinProShowClock.Name = "mhWinProShowClock";
			mhWinProShowClock.Size = new Size(191, 22);
			mhWinProShowClock.Text = "שעון";
			//
			//mhWinProShowFader
			//
			mhWinProShowFader.Name = "mhWinProShowFader";
			mhWinProShowFader.Size = new Size(191, 22);
			mhWinProShowFader.Text = "בקר מעברים";
			//
			//ToolStripSeparator54
			//
			ToolStripSeparator54.Name = "ToolStripSeparator54";
			ToolStripSeparator54.Size = new Size(188, 6);
			//
			//mhWinProShowRequests
			//
			mhWinProShowRequests.Name = "mhWinProShowRequests";
			mhWinProShowRequests.Size = new Size(191, 22);
			mhWinProShowRequests.Text = "רשימת בקשות";
			//
			//mhWinProShowNotepad
			//
			mhWinProShowNotepad.Name = "mhWinProShowNotepad";
			mhWinProShowNotepad.Size = new Size(191, 22);
			mhWinProShowNotepad.Text = "פנקס רשומות";
			//
			//ToolStripSeparator55
			//
			ToolStripSeparator55.Name = "ToolStripSeparator55";
			ToolStripSeparator55.Size = new Size(188, 6);
			//
			//mhWinProShowPlayer1
			//
			mhWinProShowPlayer1.Name = "mhWinProShowPlayer1";
			mhWinProShowPlayer1.Size = new Size(191, 22);
			mhWinProShowPlayer1.Text = "נגן 1";
			//
			//mhWinProShowPlayer2
			//
			mhWinProShowPlayer2.Name = "mhWinProShowPlayer2";
			mhWinProShowPlayer2.Size = new Size(191, 22);
			mhWinProShowPlayer2.Text = "נגן 2";
			//
			//mhWinProShowPlayerFx
			//
			mhWinProShowPlayerFx.Name = "mhWinProShowPlayerFx";
			mhWinProShowPlayerFx.Size = new Size(191, 22);
			mhWinProShowPlayerFx.Text = "נגן FX";
			//
			//mhWinProShowHistory0
			//
			mhWinProShowHistory0.Name = "mhWinProShowHistory0";
			mhWinProShowHistory0.Size = new Size(191, 22);
			mhWinProShowHistory0.Text = "היסטוריית השמעה";
			//
			//ToolStripSeparator56
			//
			ToolStripSeparator56.Name = "ToolStripSeparator56";
			ToolStripSeparator56.Size = new Size(188, 6);
			//
			//mhWinProShowGroupInfo
			//
			mhWinProShowGroupInfo.Name = "mhWinProShowGroupInfo";
			mhWinProShowGroupInfo.Size = new Size(191, 22);
			mhWinProShowGroupInfo.Text = "קבוצות";
			//
			//ToolStripSeparator67
			//
			ToolStripSeparator67.Name = "ToolStripSeparator67";
			ToolStripSeparator67.Size = new Size(188, 6);
			//
			//mhWinProShowLogo
			//
			mhWinProShowLogo.Name = "mhWinProShowLogo";
			mhWinProShowLogo.Size = new Size(191, 22);
			mhWinProShowLogo.Text = "הסמל שלי - לוגו";
			//
			//mhWinProShowLiveNotes
			//
			mhWinProShowLiveNotes.Name = "mhWinProShowLiveNotes";
			mhWinProShowLiveNotes.Size = new Size(191, 22);
			mhWinProShowLiveNotes.Text = "רשומות מתחלפות";
			//
			//mhWinProShowLiveLyrics
			//
			mhWinProShowLiveLyrics.Name = "mhWinProShowLiveLyrics";
			mhWinProShowLiveLyrics.Size = new Size(191, 22);
			mhWinProShowLiveLyrics.Text = "מילות-השיר מתחלפות";
			//
			//ToolStripSeparator57
			//
			ToolStripSeparator57.Name = "ToolStripSeparator57";
			ToolStripSeparator57.Size = new Size(188, 6);
			//
			//mhWinProShowSpacer1
			//
			mhWinProShowSpacer1.Name = "mhWinProShowSpacer1";
			mhWinProShowSpacer1.Size = new Size(191, 22);
			mhWinProShowSpacer1.Text = "לוח מרווח 1";
			//
			//mhWinProShowSpacer2
			//
			mhWinProShowSpacer2.Name = "mhWinProShowSpacer2";
			mhWinProShowSpacer2.Size = new Size(191, 22);
			mhWinProShowSpacer2.Text = "לוח מרווח 2";
			//
			//mhWinProShowSpacer3
			//
			mhWinProShowSpacer3.Name = "mhWinProShowSpacer3";
			mhWinProShowSpacer3.Size = new Size(191, 22);
			mhWinProShowSpacer3.Text = "לוח מרווח 3";
			//
			//mhWinProShowSpacer4
			//
			mhWinProShowSpacer4.Name = "mhWinProShowSpacer4";
			mhWinProShowSpacer4.Size = new Size(191, 22);
			mhWinProShowSpacer4.Text = "לוח מרווח 4";
			//
			//ToolStripSeparator58
			//
			ToolStripSeparator58.Name = "ToolStripSeparator58";
			ToolStripSeparator58.Size = new Size(239, 6);
			//
			//mhWinProResize
			//
			mhWinProResize.Name = "mhWinProResize";
			mhWinProResize.Size = new Size(242, 22);
			mhWinProResize.Text = "אפשר שנוי גודל הלוחות";
			//
			//mhWinProDrag
			//
			mhWinProDrag.Name = "mhWinProDrag";
			mhWinProDrag.Size = new Size(242, 22);
			mhWinProDrag.Text = "אפשר גרירה ושינוי מיקום הלוחות";
			//
			//mnuhWinProCustom
			//
			mnuhWinProCustom.Name = "mnuhWinProCustom";
			mnuhWinProCustom.Size = new Size(242, 22);
			mnuhWinProCustom.Text = "התאמת שמות לוחות";
			//
			//mhWindowUnlock
			//
			mhWindowUnlock.Name = "mhWindowUnlock";
			mhWindowUnlock.Size = new Size(242, 22);
			mhWindowUnlock.Text = "אפשר שינוי לוחות ללא הגבלה";
			//
			//ToolStripSeparator59
			//
			ToolStripSeparator59.Name = "ToolStripSeparator59";
			ToolStripSeparator59.Size = new Size(239, 6);
			//
			//mhWinProLoad
			//
			mhWinProLoad.Name = "mhWinProLoad";
			mhWinProLoad.Size = new Size(242, 22);
			mhWinProLoad.Text = "טען תצוגת מסך שמורה";
			//
			//mhWinProSave
			//
			mhWinProSave.Name = "mhWinProSave";
			mhWinProSave.Size = new Size(242, 22);
			mhWinProSave.Text = "שמור תצוגת מסך חדשה";
			//
			//ToolStripSeparator60
			//
			ToolStripSeparator60.Name = "ToolStripSeparator60";
			ToolStripSeparator60.Size = new Size(239, 6);
			//
			//mhWinProReset
			//
			mhWinProReset.Name = "mhWinProReset";
			mhWinProReset.Size = new Size(242, 22);
			mhWinProReset.Text = "שחזר תצוגת מסך בסיסית";
			//
			//ToolStripSeparator61
			//
			ToolStripSeparator61.Name = "ToolStripSeparator61";
			ToolStripSeparator61.Size = new Size(239, 6);
			//
			//mhWinProLogo
			//
			mhWinProLogo.Name = "mhWinProLogo";
			mhWinProLogo.Size = new Size(242, 22);
			mhWinProLogo.Text = "הגדר את הלוגו שלי";
			//
			//mhWinProSkins
			//
			mhWinProSkins.Name = "mhWinProSkins";
			mhWinProSkins.Size = new Size(242, 22);
			mhWinProSkins.Text = "הגדר את ממשק הנגן";
			//
			//mhGroups
			//
			mhGroups.Name = "mhGroups";
			mhGroups.Size = new Size(56, 20);
			mhGroups.Text = "קבוצות";
			//
			//mhHelp
			//
			mhHelp.DropDownItems.AddRange(new ToolStripItem[] { mhHelpMedia, ToolStripSeparator62, mhHelpTips, mhHelpGetTips, ToolStripSeparator63, mhHelpRegister, ToolStripSeparator64, mhHelpSupport, mhHelpAbout });
			mhHelp.Name = "mhHelp";
			mhHelp.Size = new Size(45, 20);
			mhHelp.Text = "עזרה";
			//
			//mhHelpMedia
			//
			mhHelpMedia.Name = "mhHelpMedia";
			mhHelpMedia.Size = new Size(211, 22);
			mhHelpMedia.Text = "הגדרות מולטימדיה במחשב";
			//
			//ToolStripSeparator62
			//
			ToolStripSeparator62.Name = "ToolStripSeparator62";
			ToolStripSeparator62.Size = new Size(208, 6);
			//
			//mhHelpTips
			//
			mhHelpTips.Name = "mhHelpTips";
			mhHelpTips.Size = new Size(211, 22);
			mhHelpTips.Text = "העצה היומית";
			//
			//mhHelpGetTips
			//
			mhHelpGetTips.Name = "mhHelpGetTips";
			mhHelpGetTips.Size = new Size(211, 22);
			mhHelpGetTips.Text = "בדוק עצות יומיות חדשות";
			//
			//ToolStripSeparator63
			//
			ToolStripSeparator63.Name = "ToolStripSeparator63";
			ToolStripSeparator63.Size = new Size(208, 6);
			//
			//mhHelpRegister
			//
			mhHelpRegister.Name = "mhHelpRegister";
			mhHelpRegister.Size = new Size(211, 22);
			mhHelpRegister.Text = "רישיון התוכנה";
			//
			//ToolStripSeparator64
			//
			ToolStripSeparator64.Name = "ToolStripSeparator64";
			ToolStripSeparator64.Size = new Size(208, 6);
			//
			//mhHelpSupport
			//
			mhHelpSupport.Name = "mhHelpSupport";
			mhHelpSupport.Size = new Size(211, 22);
			mhHelpSupport.Text = "Product Suppot";
			//
			//mhHelpAbout
			//
			mhHelpAbout.Name = "mhHelpAbout";
			mhHelpAbout.Size = new Size(211, 22);
			mhHelpAbout.Text = "אודות";
			//
			//mnuhLive
			//
			mnuhLive.DropDownItems.AddRange(new ToolStripItem[] { mnuhAudioBoxLive, mnuhLiveSync });
			mnuhLive.Name = "mnuhLive";
			mnuhLive.Size = new Size(40, 20);
			mnuhLive.Text = "Live";
			//
			//mnuhAudioBoxLive
			//
			mnuhAudioBoxLive.Name = "mnuhAudioBoxLive";
			mnuhAudioBoxLive.Size = new Size(152, 22);
			mnuhAudioBoxLive.Text = "AudioBox.Live";
			//
			//mnuhLiveSync
			//
			mnuhLiveSync.Name = "mnuhLiveSync";
			mnuhLiveSync.Size = new Size(152, 22);
			mnuhLiveSync.Text = "סנכרון שידור חי";
			//
			//mnuE
			//
			mnuE.Items.AddRange(new ToolStripItem[] { mnuFile, mnuCommands, mnuEdit, mnuView, mnuLang, mnuTools, mnuToolsPlayer, mnuWin, mnuWinPro, mnuGroups, mnuHelp, mnuLive });
			mnuE.Location = new Point(0, 24);
			mnuE.Name = "mnuE";
			mnuE.Padding = new Padding(11, 2, 0, 2);
			mnuE.Size = new Size(1049, 24);
			mnuE.TabIndex = 7;
			mnuE.Text = "MenuStrip2";
			//
			//mnuFile
			//
			mnuFile.DropDownItems.AddRange(new ToolStripItem[] { mnuPlayer, mnuFilePlayList, mnuUtility, ToolStripSeparator7, mnuFileLoadList, mnuFileClearList, ToolStripSeparator24, mnuFileSaveList, mnuFileSaveHistory, ToolStripSeparator23, mnuFileRedClear, ToolStripSeparator4, mnuFilePrint, ToolStripSeparator20, mnuFileExit });
			mnuFile.Name = "mnuFile";
			mnuFile.Size = new Size(37, 20);
			mnuFile.Text = "File";
			//
			//mnuPlayer
			//
			mnuPlayer.Name = "mnuPlayer";
			mnuPlayer.Size = new Size(195, 22);
			mnuPlayer.Text = "Player Mode";
			//
			//mnuFilePlayList
			//
			mnuFilePlayList.Enabled = false;
			mnuFilePlayList.Name = "mnuFilePlayList";
			mnuFilePlayList.Size = new Size(195, 22);
			mnuFilePlayList.Text = "Playlist Manager Mode";
			mnuFilePlayList.Visible = false;
			//
			//mnuUtility
			//
			mnuUtility.Name = "mnuUtility";
			mnuUtility.Size = new Size(195, 22);
			mnuUtility.Text = "Track Manager Mode";
			//
			//ToolStripSeparator7
			//
			ToolStripSeparator7.Name = "ToolStripSeparator7";
			ToolStripSeparator7.Size = new Size(192, 6);
			//
			//mnuFileLoadList
			//
			mnuFileLoadList.Name = "mnuFileLoadList";
			mnuFileLoadList.Size = new Size(195, 22);
			mnuFileLoadList.Text = "Load Playlist";
			//
			//mnuFileClearList
			//
			mnuFileClearList.Name = "mnuFileClearList";
			mnuFileClearList.Size = new Size(195, 22);
			mnuFileClearList.Text = "Clear Playlist";
			//
			//ToolStripSeparator24
			//
			ToolStripSeparator24.Name = "ToolStripSeparator24";
			ToolStripSeparator24.Size = new Size(192, 6);
			//
			//mnuFileSaveList
			//
			mnuFileSaveList.Name = "mnuFileSaveList";
			mnuFileSaveList.Size = new Size(195, 22);
			mnuFileSaveList.Text = "Save Playlist";
			//
			//mnuFileSaveHistory
			//
			mnuFileSaveHistory.Name = "mnuFileSaveHistory";
			mnuFileSaveHistory.Size = new Size(195, 22);
			mnuFileSaveHistory.Text = "Save Play History";
			//
			//ToolStripSeparator23
			//
			ToolStripSeparator23.Name = "ToolStripSeparator23";
			ToolStripSeparator23.Size = new Size(192, 6);
			//
			//mnuFileRedClear
			//
			mnuFileRedClear.Name = "mnuFileRedClear";
			mnuFileRedClear.Size = new Size(195, 22);
			mnuFileRedClear.Text = "Clear Red Marks";
			//
			//ToolStripSeparator4
			//
			ToolStripSeparator4.Name = "ToolStripSeparator4";
			ToolStripSeparator4.Size = new Size(192, 6);
			//
			//mnuFilePrint
			//
			mnuFilePrint.Name = "mnuFilePrint";
			mnuFilePrint.Size = new Size(195, 22);
			mnuFilePrint.Text = "Print";
			//
			//ToolStripSeparator20
			//
			ToolStripSeparator20.Name = "ToolStripSeparator20";
			ToolStripSeparator20.Size = new Size(192, 6);
			//
			//mnuFileExit
			//
			mnuFileExit.Name = "mnuFileExit";
			mnuFileExit.Size = new Size(195, 22);
			mnuFileExit.Text = "Exit";
			//
			//mnuCommands
			//
			mnuCommands.DropDownItems.AddRange(new ToolStripItem[] { mnuCmdFastKeys, ToolStripSeparator21, mnuCmdAuto, mnuCmdPlay, mnuCmdBack, mnuCmdStop, mnuCmdPause, mnuCmdNext, mnuCmdPlayPause, ToolStripSeparator22, mnuCmdVolDown, mnucmdVolUp, mnuCmdSpeedDown, mnuCmdSpeedUp, mnuCmdPitchDown, mnuCmdPitchUp });
			mnuCommands.Name = "mnuCommands";
			mnuCommands.Size = new Size(81, 20);
			mnuCommands.Text = "Commands";
			//
			//mnuCmdFastKeys
			//
			mnuCmdFastKeys.Name = "mnuCmdFastKeys";
			mnuCmdFastKeys.Size = new Size(184, 22);
			mnuCmdFastKeys.Text = "Fast Keys";
			//
			//ToolStripSeparator21
			//
			ToolStripSeparator21.Name = "ToolStripSeparator21";
			ToolStripSeparator21.Size = new Size(181, 6);
			//
			//mnuCmdAuto
			//
			mnuCmdAuto.Name = "mnuCmdAuto";
			mnuCmdAuto.ShortcutKeys = Keys.F2 | Keys.Control;
			mnuCmdAuto.Size = new Size(184, 22);
			mnuCmdAuto.Text = "AutoPlay";
			//
			//mnuCmdPlay
			//
			mnuCmdPlay.Name = "mnuCmdPlay";
			mnuCmdPlay.ShortcutKeys = Keys.F3 | Keys.Control;
			mnuCmdPlay.Size = new Size(184, 22);
			mnuCmdPlay.Text = "Play";
			//
			//mnuCmdBack
			//
			mnuCmdBack.Name = "mnuCmdBack";
			mnuCmdBack.ShortcutKeys = Keys.F4 | Keys.Control;
			mnuCmdBack.Size = new Size(184, 22);
			mnuCmdBack.Text = "Back";
			//
			//mnuCmdStop
			//
			mnuCmdStop.Name = "mnuCmdStop";
			mnuCmdStop.ShortcutKeys = Keys.F5 | Keys.Control;
			mnuCmdStop.Size = new Size(184, 22);
			mnuCmdStop.Text = "Stop";
			//
			//mnuCmdPause
			//
			mnuCmdPause.Name = "mnuCmdPause";
			mnuCmdPause.ShortcutKeys = Keys.F6 | Keys.Control;
			mnuCmdPause.Size = new Size(184, 22);
			mnuCmdPause.Text = "Pause";
			//
			//mnuCmdNext
			//
			mnuCmdNext.Name = "mnuCmdNext";
			mnuCmdNext.ShortcutKeys = Keys.F7 | Keys.Control;
			mnuCmdNext.Size = new Size(184, 22);
			mnuCmdNext.Text = "Next";
			//
			//mnuCmdPlayPause
			//
			mnuCmdPlayPause.Name = "mnuCmdPlayPause";
			mnuCmdPlayPause.ShortcutKeys = Keys.F12 | Keys.Control;
			mnuCmdPlayPause.Size = new Size(184, 22);
			mnuCmdPlayPause.Text = "Play/Pause";
			//
			//ToolStripSeparator22
			//
			ToolStripSeparator22.Name = "ToolStripSeparator22";
			ToolStripSeparator22.Size = new Size(181, 6);
			//
			//mnuCmdVolDown
			//
			mnuCmdVolDown.Name = "mnuCmdVolDown";
			mnuCmdVolDown.ShortcutKeys = Keys.F2;
			mnuCmdVolDown.Size = new Size(184, 22);
			mnuCmdVolDown.Text = "Volume Down";
			//
			//mnucmdVolUp
			//
			mnucmdVolUp.Name = "mnucmdVolUp";
			mnucmdVolUp.ShortcutKeys = Keys.F3;
			mnucmdVolUp.Size = new Size(184, 22);
			mnucmdVolUp.Text = "Volume Up";
			//
			//mnuCmdSpeedDown
			//
			mnuCmdSpeedDown.Name = "mnuCmdSpeedDown";
			mnuCmdSpeedDown.ShortcutKeys = Keys.F4;
			mnuCmdSpeedDown.Size = new Size(184, 22);
			mnuCmdSpeedDown.Text = "Speed Down";
			//
			//mnuCmdSpeedUp
			//
			mnuCmdSpeedUp.Name = "mnuCmdSpeedUp";
			mnuCmdSpeedUp.ShortcutKeys = Keys.F5;
			mnuCmdSpeedUp.Size = new Size(184, 22);
			mnuCmdSpeedUp.Text = "Speed Up";
			//
			//mnuCmdPitchDown
			//
			mnuCmdPitchDown.Name = "mnuCmdPitchDown";
			mnuCmdPitchDown.ShortcutKeys = Keys.F6;
			mnuCmdPitchDown.Size = new Size(184, 22);
			mnuCmdPitchDown.Text = "Pitch Down";
			//
			//mnuCmdPitchUp
			//
			mnuCmdPitchUp.Name = "mnuCmdPitchUp";
			mnuCmdPitchUp.ShortcutKeys = Keys.F7;
			mnuCmdPitchUp.Size = new Size(184, 22);
			mnuCmdPitchUp.Text = "Pitch Up";
			//
			//mnuEdit
			//
			mnuEdit.DropDownItems.AddRange(new ToolStripItem[] { mnuEditAdd, mnuEditDelete, mnuEditDelete2, mnuEditSelectAll, ToolStripSeparator3, mnuEditScanWizard, ToolStripSeparator39, mnuEditPrefs });
			mnuEdit.Name = "mnuEdit";
			mnuEdit.Size = new Size(39, 20);
			mnuEdit.Text = "Edit";
			//
			//mnuEditAdd
			//
			mnuEditAdd.Enabled = false;
			mnuEditAdd.Name = "mnuEditAdd";
			mnuEditAdd.ShortcutKeys = Keys.Insert | Keys.Shift;
			mnuEditAdd.Size = new Size(279, 22);
			mnuEditAdd.Text = "Add Track";
			//
			//mnuEditDelete
			//
			mnuEditDelete.Name = "mnuEditDelete";
			mnuEditDelete.ShortcutKeys = Keys.Delete | Keys.Shift;
			mnuEditDelete.Size = new Size(279, 22);
			mnuEditDelete.Text = "Remove Track";
			//
			//mnuEditDelete2
			//
			mnuEditDelete2.Enabled = false;
			mnuEditDelete2.Name = "mnuEditDelete2";
			mnuEditDelete2.ShortcutKeys = Keys.Delete | Keys.Control;
			mnuEditDelete2.Size = new Size(279, 22);
			mnuEditDelete2.Text = "Remove Track and Delete File";
			//
			//mnuEditSelectAll
			//
			mnuEditSelectAll.Name = "mnuEditSelectAll";
			mnuEditSelectAll.Size = new Size(279, 22);
			mnuEditSelectAll.Text = "Select All";
			//
			//ToolStripSeparator3
			//
			ToolStripSeparator3.Name = "ToolStripSeparator3";
			ToolStripSeparator3.Size = new Size(276, 6);
			//
			//mnuEditScanWizard
			//
			mnuEditScanWizard.Enabled = false;
			mnuEditScanWizard.Name = "mnuEditScanWizard";
			mnuEditScanWizard.Size = new Size(279, 22);
			mnuEditScanWizard.Text = "Music Scan Wizard";
			//
			//ToolStripSeparator39
			//
			ToolStripSeparator39.Name = "ToolStripSeparator39";
			ToolStripSeparator39.Size = new Size(276, 6);
			//
			//mnuEditPrefs
			//
			mnuEditPrefs.Name = "mnuEditPrefs";
			mnuEditPrefs.Size = new Size(279, 22);
			mnuEditPrefs.Text = "Preferences";
			//
			//mnuView
			//
			mnuView.DropDownItems.AddRange(new ToolStripItem[] { mnuViewColumns, ToolStripSeparator11, mnuViewTools, mnuViewLowProfile, ToolStripSeparator6, mnuViewComplete, mnuViewValid, mnuViewOffline });
			mnuView.Name = "mnuView";
			mnuView.Size = new Size(44, 20);
			mnuView.Text = "View";
			//
			//mnuViewColumns
			//
			mnuViewColumns.Name = "mnuViewColumns";
			mnuViewColumns.Size = new Size(195, 22);
			mnuViewColumns.Text = "Select Library Columns";
			//
			//ToolStripSeparator11
			//
			ToolStripSeparator11.Name = "ToolStripSeparator11";
			ToolStripSeparator11.Size = new Size(192, 6);
			//
			//mnuViewTools
			//
			mnuViewTools.DropDownItems.AddRange(new ToolStripItem[] { mnuViewTool0, mnuViewTool1, mnuViewTool2 });
			mnuViewTools.Name = "mnuViewTools";
			mnuViewTools.Size = new Size(195, 22);
			mnuViewTools.Text = "Toolbar";
			//
			//mnuViewTool0
			//
			mnuViewTool0.Name = "mnuViewTool0";
			mnuViewTool0.Size = new Size(149, 22);
			mnuViewTool0.Text = "Icons and Text";
			//
			//mnuViewTool1
			//
			mnuViewTool1.Name = "mnuViewTool1";
			mnuViewTool1.Size = new Size(149, 22);
			mnuViewTool1.Text = "Icons";
			//
			//mnuViewTool2
			//
			mnuViewTool2.Name = "mnuViewTool2";
			mnuViewTool2.Size = new Size(149, 22);
			mnuViewTool2.Text = "None";
			//
			//mnuViewLowProfile
			//
			mnuViewLowProfile.DropDownItems.AddRange(new ToolStripItem[] { mnuViewLowProfile0, mnuViewLowProfile1 });
			mnuViewLowProfile.Name = "mnuViewLowProfile";
			mnuViewLowProfile.Size = new Size(195, 22);
			mnuViewLowProfile.Text = "Playlist Toolbar";
			//
			//mnuViewLowProfile0
			//
			mnuViewLowProfile0.Name = "mnuViewLowProfile0";
			mnuViewLowProfile0.Size = new Size(133, 22);
			mnuViewLowProfile0.Text = "Normal";
			//
			//mnuViewLowProfile1
			//
			mnuViewLowProfile1.Name = "mnuViewLowProfile1";
			mnuViewLowProfile1.Size = new Size(133, 22);
			mnuViewLowProfile1.Text = "Low Profile";
			//
			//ToolStripSeparator6
			//
			ToolStripSeparator6.Name = "ToolStripSeparator6";
			ToolStripSeparator6.Size = new Size(192, 6);
			//
			//mnuViewComplete
			//
			mnuViewComplete.Name = "mnuViewComplete";
			mnuViewComplete.Size = new Size(195, 22);
			mnuViewComplete.Text = "Complete Library";
			//
			//mnuViewValid
			//
			mnuViewValid.Name = "mnuViewValid";
			mnuViewValid.Size = new Size(195, 22);
			mnuViewValid.Text = "Valid Tracks";
			//
			//mnuViewOffline
			//
			mnuViewOffline.Name = "mnuViewOffline";
			mnuViewOffline.Size = new Size(195, 22);
			mnuViewOffline.Text = "Broken Tracks";
			//
			//mnuLang
			//
			mnuLang.DropDownItems.AddRange(new ToolStripItem[] { mnuLangEng, mnuLangHeb, ToolStripSeparator1, mnuLangHybrid });
			mnuLang.Name = "mnuLang";
			mnuLang.Size = new Size(71, 20);
			mnuLang.Text = "Language";
			//
			//mnuLangEng
			//
			mnuLangEng.Name = "mnuLangEng";
			mnuLangEng.Size = new Size(115, 22);
			mnuLangEng.Text = "English";
			//
			//mnuLangHeb
			//
			mnuLangHeb.Name = "mnuLangHeb";
			mnuLangHeb.Size = new Size(115, 22);
			mnuLangHeb.Text = "Hebrew";
			//
			//ToolStripSeparator1
			//
			ToolStripSeparator1.Name = "ToolStripSeparator1";
			ToolStripSeparator1.Size = new Size(112, 6);
			//
			//mnuLangHybrid
			//
			mnuLangHybrid.Name = "mnuLangHybrid";
			mnuLangHybrid.Size = new Size(115, 22);
			mnuLangHybrid.Text = "Hybrid";
			//
			//mnuTools
			//
			mnuTools.DropDownItems.AddRange(new ToolStripItem[] { mnuToolsValidate, ToolStripSeparator12, mnuToolsTagScan, mnuToolsDanceKeys, mnuToolsVolScan, ToolStripSeparator27, mnuToolsPlayHistory, mnuToolsAnalytics, ToolStripSeparator5, mnuToolsDTW, mnuToolsDictionary, VMMline, mnuToolsVMM, mnuToolsLyrics, ToolStripSeparator37, mnuToolsTTC, mnuToolsPHC, mnuToolsParams, mnuToolsBulk, ToolStripSeparator17, mnuToolsData, ToolStripSeparator38, mnuToolsOptions });
			mnuTools.Name = "mnuTools";
			mnuTools.Size = new Size(47, 20);
			mnuTools.Text = "Tools";
			//
			//mnuToolsValidate
			//
			mnuToolsValidate.Name = "mnuToolsValidate";
			mnuToolsValidate.Size = new Size(223, 22);
			mnuToolsValidate.Text = "Validate Database";
			//
			//ToolStripSeparator12
			//
			ToolStripSeparator12.Name = "ToolStripSeparator12";
			ToolStripSeparator12.Size = new Size(220, 6);
			//
			//mnuToolsTagScan
			//
			mnuToolsTagScan.Enabled = false;
			mnuToolsTagScan.Name = "mnuToolsTagScan";
			mnuToolsTagScan.Size = new Size(223, 22);
			mnuToolsTagScan.Text = "File Tag Scanner";
			//
			//mnuToolsDanceKeys
			//
			mnuToolsDanceKeys.Name = "mnuToolsDanceKeys";
			mnuToolsDanceKeys.Size = new Size(223, 22);
			mnuToolsDanceKeys.Text = "Dance Key Matching Tool";
			//
			//mnuToolsVolScan
			//
			mnuToolsVolScan.Name = "mnuToolsVolScan";
			mnuToolsVolScan.Size = new Size(223, 22);
			mnuToolsVolScan.Text = "MP3 Gain Volume Scan";
			//
			//ToolStripSeparator27
			//
			ToolStripSeparator27.Name = "ToolStripSeparator27";
			ToolStripSeparator27.Size = new Size(220, 6);
			//
			//mnuToolsPlayHistory
			//
			mnuToolsPlayHistory.Name = "mnuToolsPlayHistory";
			mnuToolsPlayHistory.Size = new Size(223, 22);
			mnuToolsPlayHistory.Text = "Play History Report";
			//
			//mnuToolsAnalytics
			//
			mnuToolsAnalytics.Name = "mnuToolsAnalytics";
			mnuToolsAnalytics.Size = new Size(223, 22);
			mnuToolsAnalytics.Text = "Play History Analysis";
			//
			//ToolStripSeparator5
			//
			ToolStripSeparator5.Name = "ToolStripSeparator5";
			ToolStripSeparator5.Size = new Size(220, 6);
			//
			//mnuToolsDTW
			//
			mnuToolsDTW.Name = "mnuToolsDTW";
			mnuToolsDTW.Size = new Size(223, 22);
			mnuToolsDTW.Text = "Data Transform Wizard";
			//
			//mnuToolsDictionary
			//
			mnuToolsDictionary.Name = "mnuToolsDictionary";
			mnuToolsDictionary.Size = new Size(223, 22);
			mnuToolsDictionary.Text = "Dictionary Editor";
			//
			//VMMline
			//
			VMMline.Name = "VMMline";
			VMMline.Size = new Size(220, 6);
			//
			//mnuToolsVMM
			//
			mnuToolsVMM.DropDownItems.AddRange(new ToolStripItem[] { mnuToolsVMMTitles, mnuToolsVMMNames, mnutoolsVMMcatalog });
			mnuToolsVMM.Name = "mnuToolsVMM";
			mnuToolsVMM.Size = new Size(223, 22);
			mnuToolsVMM.Text = "AMPSvmm Tools";
			//
			//mnuToolsVMMTitles
			//
			mnuToolsVMMTitles.Name = "mnuToolsVMMTitles";
			mnuToolsVMMTitles.Size = new Size(239, 22);
			mnuToolsVMMTitles.Text = "Title Editor";
			//
			//mnuToolsVMMNames
			//
			mnuToolsVMMNames.Name = "mnuToolsVMMNames";
			mnuToolsVMMNames.Size = new Size(239, 22);
			mnuToolsVMMNames.Text = "Export names to vmmEdit";
			//
			//mnutoolsVMMcatalog
			//
			mnutoolsVMMcatalog.Name = "mnutoolsVMMcatalog";
			mnutoolsVMMcatalog.Size = new Size(239, 22);
			mnutoolsVMMcatalog.Text = "Export catalog to request board";
			//
			//mnuToolsLyrics
			//
			mnuToolsLyrics.Name = "mnuToolsLyrics";
			mnuToolsLyrics.Size = new Size(223, 22);
			mnuToolsLyrics.Text = "Lyrics Helper";
			//
			//ToolStripSeparator37
			//
			ToolStripSeparator37.Name = "ToolStripSeparator37";
			ToolStripSeparator37.Size = new Size(220, 6);
			//
			//mnuToolsTTC
			//
			mnuToolsTTC.Enabled = false;
			mnuToolsTTC.Name = "mnuToolsTTC";
			mnuToolsTTC.Size = new Size(223, 22);
			mnuToolsTTC.Text = "Track Title Cleanup Wizard";
			//
			//mnuToolsPHC
			//
			mnuToolsPHC.Name = "mnuToolsPHC";
			mnuToolsPHC.Size = new Size(223, 22);
			mnuToolsPHC.Text = "Play History Cleanup Wizard";
			//
			//mnuToolsParams
			//
			mnuToolsParams.Name = "mnuToolsParams";
			mnuToolsParams.Size = new Size(223, 22);
			mnuToolsParams.Text = "Play Parameters Wizard";
			//
			//mnuToolsBulk
			//
			mnuToolsBulk.Name = "mnuToolsBulk";
			mnuToolsBulk.Size = new Size(223, 22);
			mnuToolsBulk.Text = "Bulk File Operations";
			//
			//ToolStripSeparator17
			//
			ToolStripSeparator17.Name = "ToolStripSeparator17";
			ToolStripSeparator17.Size = new Size(220, 6);
			//
			//mnuToolsData
			//
			mnuToolsData.DropDownItems.AddRange(new ToolStripItem[] { mnuToolsRefresh, ToolStripSeparator13, mnuToolsDBMngr });
			mnuToolsData.Name = "mnuToolsData";
			mnuToolsData.Size = new Size(223, 22);
			mnuToolsData.Text = "Database Tools";
			//
			//mnuToolsRefresh
			//
			mnuToolsRefresh.Name = "mnuToolsRefresh";
			mnuToolsRefresh.Size = new Size(223, 22);
			mnuToolsRefresh.Text = "Refresh Data";
			//
			//ToolStripSeparator13
			//
			ToolStripSeparator13.Name = "ToolStripSeparator13";
			ToolStripSeparator13.Size = new Size(220, 6);
			//
			//mnuToolsDBMngr
			//
			mnuToolsDBMngr.Name = "mnuToolsDBMngr";
			mnuToolsDBMngr.Size = new Size(223, 22);
			mnuToolsDBMngr.Text = "Database Manager";
			//
			//ToolStripSeparator38
			//
			ToolStripSeparator38.Name = "ToolStripSeparator38";
			ToolStripSeparator38.Size = new Size(220, 6);
			//
			//mnuToolsOptions
			//
			mnuToolsOptions.Name = "mnuToolsOptions";
			mnuToolsOptions.Size = new Size(223, 22);
			mnuToolsOptions.Text = "AMPS Data Options";
			//
			//mnuToolsPlayer
			//
			mnuToolsPlayer.DropDownItems.AddRange(new ToolStripItem[] { mnuToolsRandom });
			mnuToolsPlayer.Name = "mnuToolsPlayer";
			mnuToolsPlayer.Size = new Size(47, 20);
			mnuToolsPlayer.Text = "Tools";
			//
			//mnuToolsRandom
			//
			mnuToolsRandom.Name = "mnuToolsRandom";
			mnuToolsRandom.Size = new Size(214, 22);
			mnuToolsRandom.Text = "Random Playlist Generator";
			//
			//mnuWin
			//
			mnuWin.DropDownItems.AddRange(new ToolStripItem[] { mnuWinHistory1, ToolStripSeparator28, mnuWinSkins });
			mnuWin.Name = "mnuWin";
			mnuWin.Size = new Size(63, 20);
			mnuWin.Text = "Window";
			//
			//mnuWinHistory1
			//
			mnuWinHistory1.Name = "mnuWinHistory1";
			mnuWinHistory1.Size = new Size(169, 22);
			mnuWinHistory1.Text = "Show Play History";
			//
			//ToolStripSeparator28
			//
			ToolStripSeparator28.Name = "ToolStripSeparator28";
			ToolStripSeparator28.Size = new Size(166, 6);
			//
			//mnuWinSkins
			//
			mnuWinSkins.Name = "mnuWinSkins";
			mnuWinSkins.Size = new Size(169, 22);
			mnuWinSkins.Text = "Set Player Skin";
			//
			//mnuWinPro
			//
			mnuWinPro.DropDownItems.AddRange(new ToolStripItem[] { mnuWinProPanes, mnuWinProShow, ToolStripSeparator32, mnuWinProResize, mnuWinProDrag, mnuWinProCustom, mnuWindowUnlock, ToolStripSeparator30, mnuWinProLoad, mnuWinProSave, ToolStripSeparator31, mnuWinProReset, ToolStripSeparator29, mnuWinProLogo, mnuWinProSkins });
			mnuWinPro.Name = "mnuWinPro";
			mnuWinPro.Size = new Size(63, 20);
			mnuWinPro.Text = "Window";
			//
			//mnuWinProPanes
			//
			mnuWinProPanes.DropDownItems.AddRange(new ToolStripItem[] { mnuWinProHistory1, mnuWinProHistory2 });
			mnuWinProPanes.Name = "mnuWinProPanes";
			mnuWinProPanes.Size = new Size(209, 22);
			mnuWinProPanes.Text = "Show Panes";
			//
			//mnuWinProHistory1
			//
			mnuWinProHistory1.Name = "mnuWinProHistory1";
			mnuWinProHistory1.Size = new Size(154, 22);
			mnuWinProHistory1.Text = "Player 1 history";
			//
			//mnuWinProHistory2
			//
			mnuWinProHistory2.Name = "mnuWinProHistory2";
			mnuWinProHistory2.Size = new Size(154, 22);
			mnuWinProHistory2.Text = "Player 2 history";
			//
			//mnuWinProShow
			//
			mnuWinProShow.DropDownItems.AddRange(new ToolStripItem[] { mnuWinProShowClock, mnuWinProShowFader, ToolStripSeparator33, mnuWinProShowRequests, mnuWinProShowNotepad, ToolStripSeparator34, mnuWinProShowPlayer1, mnuWinProShowPlayer2, mnuWinProShowPlayerFx, mnuWinProShowHistory0, ToolStripSeparator35, mnuWinProShowGroupInfo, ToolStripSeparator66, mnuWinProShowLogo, mnuWinProShowLiveNotes, mnuWinProShowLiveLyrics, ToolStripSeparator36, mnuWinProShowSpacer1, mnuWinProShowSpacer2, mnuWinProShowSpacer3, mnuWinProShowSpacer4 });
			mnuWinProShow.Name = "mnuWinProShow";
			mnuWinProShow.Size = new Size(209, 22);
			mnuWinProShow.Text = "Show Panels";
			//
			//mnuWinProShowClock
			//
			mnuWinProShowClock.Name = "mnuWinProShowClock";
			mnuWinProShowClock.Size = new Size(153, 22);
			mnuWinProShowClock.Text = "Clock";
			//
			//mnuWinProShowFader
			//
			mnuWinProShowFader.Name = "mnuWinProShowFader";
			mnuWinProShowFader.Size = new Size(153, 22);
			mnuWinProShowFader.Text = "Fade Controls";
			//
			//ToolStripSeparator33
			//
			ToolStripSeparator33.Name = "ToolStripSeparator33";
			ToolStripSeparator33.Size = new Size(150, 6);
			//
			//mnuWinProShowRequests
			//
			mnuWinProShowRequests.Name = "mnuWinProShowRequests";
			mnuWinProShowRequests.Size = new Size(153, 22);
			mnuWinProShowRequests.Text = "Request List";
			//
			//mnuWinProShowNotepad
			//
			mnuWinProShowNotepad.Name = "mnuWinProShowNotepad";
			mnuWinProShowNotepad.Size = new Size(153, 22);
			mnuWinProShowNotepad.Text = "Notepad";
			//
			//ToolStripSeparator34
			//
			ToolStripSeparator34.Name = "ToolStripSeparator34";
			ToolStripSeparator34.Size = new Size(150, 6);
			//
			//mnuWinProShowPlayer1
			//
			mnuWinProShowPlayer1.Name = "mnuWinProShowPlayer1";
			mnuWinProShowPlayer1.Size = new Size(153, 22);
			mnuWinProShowPlayer1.Text = "Player 1";
			//
			//mnuWinProShowPlayer2
			//
			mnuWinProShowPlayer2.Name = "mnuWinProShowPlayer2";
			mnuWinProShowPlayer2.Size = new Size(153, 22);
			mnuWinProShowPlayer2.Text = "Player 2";
			//
			//mnuWinProShowPlayerFx
			//
			mnuWinProShowPlayerFx.Name = "mnuWinProShowPlayerFx";
			mnuWinProShowPlayerFx.Size = new Size(153, 22);
			mnuWinProShowPlayerFx.Text = "Mini Fx Player";
			//
			//mnuWinProShowHistory0
			//
			mnuWinProShowHistory0.Name = "mnuWinProShowHistory0";
			mnuWinProShowHistory0.Size = new Size(153, 22);
			mnuWinProShowHistory0.Text = "Play History";
			//
			//ToolStripSeparator35
			//
			ToolStripSeparator35.Name = "ToolStripSeparator35";
			ToolStripSeparator35.Size = new Size(150, 6);
			//
			//mnuWinProShowGroupInfo
			//
			mnuWinProShowGroupInfo.Name = "mnuWinProShowGroupInfo";
			mnuWinProShowGroupInfo.Size = new Size(153, 22);
			mnuWinProShowGroupInfo.Text = "Groups";
			//
			//ToolStripSeparator66
			//
			ToolStripSeparator66.Name = "ToolStripSeparator66";
			ToolStripSeparator66.Size = new Size(150, 6);
			//
			//mnuWinProShowLogo
			//
			mnuWinProShowLogo.Name = "mnuWinProShowLogo";
			mnuWinProShowLogo.Size = new Size(153, 22);
			mnuWinProShowLogo.Text = "My Logo";
			//
			//mnuWinProShowLiveNotes
			//
			mnuWinProShowLiveNotes.Name = "mnuWinProShowLiveNotes";
			mnuWinProShowLiveNotes.Size = new Size(153, 22);
			mnuWinProShowLiveNotes.Text = "Live Notes";
			//
			//mnuWinProShowLiveLyrics
			//
			mnuWinProShowLiveLyrics.Name = "mnuWinProShowLiveLyrics";
			mnuWinProShowLiveLyrics.Size = new Size(153, 22);
			mnuWinProShowLiveLyrics.Text = "Live Lyrics";
			//
			//ToolStripSeparator36
			//
			ToolStripSeparator36.Name = "ToolStripSeparator36";
			ToolStripSeparator36.Size = new Size(150, 6);
			//
			//mnuWinProShowSpacer1
			//
			mnuWinProShowSpacer1.Name = "mnuWinProShowSpacer1";
			mnuWinProShowSpacer1.Size = new Size(153, 22);
			mnuWinProShowSpacer1.Text = "Player Spacer 1";
			//
			//mnuWinProShowSpacer2
			//
			mnuWinProShowSpacer2.Name = "mnuWinProShowSpacer2";
			mnuWinProShowSpacer2.Size = new Size(153, 22);
			mnuWinProShowSpacer2.Text = "Player Spacer 2";
			//
			//mnuWinProShowSpacer3
			//
			mnuWinProShowSpacer3.Name = "mnuWinProShowSpacer3";
			mnuWinProShowSpacer3.Size = new Size(153, 22);
			mnuWinProShowSpacer3.Text = "Player Spacer 3";
			//
			//mnuWinProShowSpacer4
			//
			mnuWinProShowSpacer4.Name = "mnuWinProShowSpacer4";
			mnuWinProShowSpacer4.Size = new Size(153, 22);
			mnuWinProShowSpacer4.Text = "Player Spacer 4";
			//
			//ToolStripSeparator32
			//
			ToolStripSeparator32.Name = "ToolStripSeparator32";
			ToolStripSeparator32.Size = new Size(206, 6);
			//
			//mnuWinProResize
			//
			mnuWinProResize.Name = "mnuWinProResize";
			mnuWinProResize.Size = new Size(209, 22);
			mnuWinProResize.Text = "Allow Panel Resizing";
			//
			//mnuWinProDrag
			//
			mnuWinProDrag.Name = "mnuWinProDrag";
			mnuWinProDrag.Size = new Size(209, 22);
			mnuWinProDrag.Text = "Allow Panel Dragging";
			//
			//mnuWinProCustom
			//
			mnuWinProCustom.Name = "mnuWinProCustom";
			mnuWinProCustom.Size = new Size(209, 22);
			mnuWinProCustom.Text = "Customize Panel Names";
			//
			//mnuWindowUnlock
			//
			mnuWindowUnlock.Name = "mnuWindowUnlock";
			mnuWindowUnlock.Size = new Size(209, 22);
			mnuWindowUnlock.Text = "Unlock Panel Resize Rules";
			//
			//ToolStripSeparator30
			//
			ToolStripSeparator30.Name = "ToolStripSeparator30";
			ToolStripSeparator30.Size = new Size(206, 6);
			//
			//mnuWinProLoad
			//
			mnuWinProLoad.Name = "mnuWinProLoad";
			mnuWinProLoad.Size = new Size(209, 22);
			mnuWinProLoad.Text = "Load Panel Layout";
			//
			//mnuWinProSave
			//
			mnuWinProSave.Name = "mnuWinProSave";
			mnuWinProSave.Size = new Size(209, 22);
			mnuWinProSave.Text = "Save Panel Layout";
			//
			//ToolStripSeparator31
			//
			ToolStripSeparator31.Name = "ToolStripSeparator31";
			ToolStripSeparator31.Size = new Size(206, 6);
			//
			//mnuWinProReset
			//
			mnuWinProReset.Name = "mnuWinProReset";
			mnuWinProReset.Size = new Size(209, 22);
			mnuWinProReset.Text = "Reset All Panels";
			//
			//ToolStripSeparator29
			//
			ToolStripSeparator29.Name = "ToolStripSeparator29";
			ToolStripSeparator29.Size = new Size(206, 6);
			//
			//mnuWinProLogo
			//
			mnuWinProLogo.Name = "mnuWinProLogo";
			mnuWinProLogo.Size = new Size(209, 22);
			mnuWinProLogo.Text = "Set My Logo";
			//
			//mnuWinProSkins
			//
			mnuWinProSkins.Name = "mnuWinProSkins";
			mnuWinProSkins.Size = new Size(209, 22);
			mnuWinProSkins.Text = "Set Player Skin";
			//
			//mnuGroups
			//
			mnuGroups.Name = "mnuGroups";
			mnuGroups.Size = new Size(57, 20);
			mnuGroups.Text = "Groups";
			//
			//mnuHelp
			//
			mnuHelp.DropDownItems.AddRange(new ToolStripItem[] { mnuHelpMedia, ToolStripSeparator16, mnuHelpTips, mnuHelpGetTips, ToolStripSeparator10, mnuHelpRegister, ToolStripSeparator2, mnuHelpSupport, mnuHelpAbout });
			mnuHelp.Name = "mnuHelp";
			mnuHelp.Size = new Size(44, 20);
			mnuHelp.Text = "Help";
			//
			//mnuHelpMedia
			//
			mnuHelpMedia.Name = "mnuHelpMedia";
			mnuHelpMedia.Size = new Size(221, 22);
			mnuHelpMedia.Text = "System Multimedia Settings";
			//
			//ToolStripSeparator16
			//
			ToolStripSeparator16.Name = "ToolStripSeparator16";
			ToolStripSeparator16.Size = new Size(218, 6);
			//
			//mnuHelpTips
			//
			mnuHelpTips.Name = "mnuHelpTips";
			mnuHelpTips.Size = new Size(221, 22);
			mnuHelpTips.Text = "Tip of the Day";
			//
			//mnuHelpGetTips
			//
			mnuHelpGetTips.Name = "mnuHelpGetTips";
			mnuHelpGetTips.Size = new Size(221, 22);
			mnuHelpGetTips.Text = "Check For New Tips";
			//
			//ToolStripSeparator10
			//
			ToolStripSeparator10.Name = "ToolStripSeparator10";
			ToolStripSeparator10.Size = new Size(218, 6);
			//
			//mnuHelpRegister
			//
			mnuHelpRegister.Name = "mnuHelpRegister";
			mnuHelpRegister.Size = new Size(221, 22);
			mnuHelpRegister.Text = "Software License";
			//
			//ToolStripSeparator2
			//
			ToolStripSeparator2.Name = "ToolStripSeparator2";
			ToolStripSeparator2.Size = new Size(218, 6);
			//
			//mnuHelpSupport
			//
			mnuHelpSupport.Name = "mnuHelpSupport";
			mnuHelpSupport.Size = new Size(221, 22);
			mnuHelpSupport.Text = "Product Support";
			//
			//mnuHelpAbout
			//
			mnuHelpAbout.Name = "mnuHelpAbout";
			mnuHelpAbout.Size = new Size(221, 22);
			mnuHelpAbout.Text = "About";
			//
			//mnuLive
			//
			mnuLive.DropDownItems.AddRange(new ToolStripItem[] { mnuAudioBoxLive, mnuSyncLive });
			mnuLive.Name = "mnuLive";
			mnuLive.Size = new Size(40, 20);
			mnuLive.Text = "Live";
			//
			//mnuAudioBoxLive
			//
			mnuAudioBoxLive.Name = "mnuAudioBoxLive";
			mnuAudioBoxLive.Size = new Size(149, 22);
			mnuAudioBoxLive.Text = "AudioBox.Live";
			//
			//mnuSyncLive
			//
			mnuSyncLive.Name = "mnuSyncLive";
			mnuSyncLive.Size = new Size(149, 22);
			mnuSyncLive.Text = "Sync Tool";
			//
			//frmTranslation
			//
			AutoScaleDimensions = new SizeF(96.0f, 96.0f);
			AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(1049, 693);
			Controls.Add(mnuE);
			Controls.Add(mnuH);
			Controls.Add(TabControl1);
			Icon = (Icon)resources.GetObject("$this.Icon");
			Name = "frmTranslation";
			RightToLeft = RightToLeft.Yes;
			RightToLeftLayout = true;
			ShowInTaskbar = false;
			Text = "Translations";
			TabControl1.ResumeLayout(false);
			TabPage1.ResumeLayout(false);
			TabPage2.ResumeLayout(false);
			TabPage3.ResumeLayout(false);
			TabPage3.PerformLayout();
			TabPage4.ResumeLayout(false);
			TabPage5.ResumeLayout(false);
			TabPage6.ResumeLayout(false);
			mnuH.ResumeLayout(false);
			mnuH.PerformLayout();
			mnuE.ResumeLayout(false);
			mnuE.PerformLayout();
			Load += new EventHandler(frmTranslation_Load);
			ResumeLayout(false);
			PerformLayout();
		}

		private TabPage TabPage1;
		private Label Label40;
		private Label Label42;
		private Label Label39;
		private Label Label36;
		private Label Label33;
		private Label Label35;
		private Label Label32;
		private Label Label31;
		private Label Label16;
		private Label Label14;
		private Label Label17;
		private Label Label15;
		private Label Label10;
		private Label lblTotalTime;
		private Label lblEndTime;
		private Label Label12;
		private Label Label13;
		private Label Label11;
		private Label Label1;
		private Label Label3;
		private Label Label4;
		private Label Label5;
		private Label Label6;
		private Label Label7;
		private Label Label8;
		private Label Label9;
		private Label Label2;
		private Label lblTracksDisplayed;
		private Label Label34;
		private Label Label30;
		private Label Label29;
		private Label Label28;
		private Label Label27;
		private Label Label26;
		private Label Label25;
		private Label Label24;
		private Label Label22;
		private Label Label20;
		private Label Label23;
		private Label Label21;
		private Label Label19;
		private Label Label18;
		private Label Label53;
		private Label Label51;
		private Label Label47;
		private Label Label45;
		private Label Label48;
		private Label Label38;
		private Label Label37;
		private Label Label43;
		private Label Label44;
		private Label Label41;
		private Label Label50;
		private Label Label46;
	}
}
