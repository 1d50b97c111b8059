using System.Windows.Forms;
using Infragistics.Win.UltraWinDock;

namespace AMPS4
{
	public partial class frmMain
	{
		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.
		// Do not modify it using the code editor.
		#region " Windows Form Designer generated code "

		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponentPart2()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));

			mnuWinProHistory2.Click += mnuWinProHistory2_Click;

			mnuWinProShow = new ToolStripMenuItem();
			mnuWinProShow.DropDownOpened += mnuProWinShow_DropDownOpened;

			mnuWinProShowClock = new ToolStripMenuItem();
			mnuWinProShowClock.Click += mnuWinProShowClock_Click;

			mnuWinProShowFader = new ToolStripMenuItem();
			mnuWinProShowFader.Click += mnuWinProShowFader_Click;

			ToolStripSeparator33 = new ToolStripSeparator();

			mnuWinProShowRequests = new ToolStripMenuItem();
			mnuWinProShowRequests.Click += mnuWinProShowRequests_Click;

			mnuWinProShowNotepad = new ToolStripMenuItem();
			mnuWinProShowNotepad.Click += mnuWinProShowNotepad_Click;

			ToolStripSeparator34 = new ToolStripSeparator();

			mnuWinProShowPlayer1 = new ToolStripMenuItem();
			mnuWinProShowPlayer1.Click += mnuWinProShowPlayer1_Click;

			mnuWinProShowPlayer2 = new ToolStripMenuItem();
			mnuWinProShowPlayer2.Click += mnuWinProShowPlayer2_Click;

			mnuWinProShowPlayerFx = new ToolStripMenuItem();
			mnuWinProShowPlayerFx.Click += mnuWinProShowPlayerFx_Click;

			mnuWinProShowHistory0 = new ToolStripMenuItem();
			mnuWinProShowHistory0.Click += mnuWinProShowHistory0_Click;

			ToolStripSeparator35 = new ToolStripSeparator();

			mnuWinProShowLive = new ToolStripMenuItem();
			mnuWinProShowLive.Click += mnuWinProShowLive_Click;

			ToolStripSeparator43 = new ToolStripSeparator();

			mnuWinProShowGroupInfo = new ToolStripMenuItem();
			mnuWinProShowGroupInfo.Click += mnuWinProShowGroupInfo_Click;

			ToolStripSeparator42 = new ToolStripSeparator();

			mnuWinProShowLogo = new ToolStripMenuItem();
			mnuWinProShowLogo.Click += mnuWinProShowLogo_Click;

			mnuWinProShowLiveNotes = new ToolStripMenuItem();
			mnuWinProShowLiveNotes.Click += mnuWinProShowLiveNotes_Click;

			mnuWinProShowLiveLyrics = new ToolStripMenuItem();
			mnuWinProShowLiveLyrics.Click += mnuWinProShowLiveLyrics_Click;

			ToolStripSeparator36 = new ToolStripSeparator();

			mnuWinProShowSpacer1 = new ToolStripMenuItem();
			mnuWinProShowSpacer1.Click += mnuWinProShowSpacer1_Click;

			mnuWinProShowSpacer2 = new ToolStripMenuItem();
			mnuWinProShowSpacer2.Click += mnuWinProShowSpacer2_Click;

			mnuWinProShowSpacer3 = new ToolStripMenuItem();
			mnuWinProShowSpacer3.Click += mnuWinProShowSpacer3_Click;

			mnuWinProShowSpacer4 = new ToolStripMenuItem();
			mnuWinProShowSpacer4.Click += mnuWinProShowSpacer4_Click;

			ToolStripSeparator32 = new ToolStripSeparator();

			mnuWinProResize = new ToolStripMenuItem();
			mnuWinProResize.Click += mnuWinProResize_Click;

			mnuWinProDrag = new ToolStripMenuItem();
			mnuWinProDrag.Click += mnuWinProDrag_Click;

			ToolStripSeparator41 = new ToolStripSeparator();

			mnuWinProCustom = new ToolStripMenuItem();
			mnuWinProCustom.Click += mnuWinProCustom_Click;

			mnuWindowUnlock = new ToolStripMenuItem();
			mnuWindowUnlock.Click += mnuWindowUnlock_Click;

			ToolStripSeparator30 = new ToolStripSeparator();

			mnuWinProLoad = new ToolStripMenuItem();
			mnuWinProLoad.Click += mnuWinProLoad_Click;

			mnuWinProSave = new ToolStripMenuItem();
			mnuWinProSave.Click += mnuWinProSave_Click;

			ToolStripSeparator31 = new ToolStripSeparator();

			mnuWinProReset = new ToolStripMenuItem();
			mnuWinProReset.Click += mnuWinProReset_Click;

			ToolStripSeparator29 = new ToolStripSeparator();

			mnuWinProLogo = new ToolStripMenuItem();
			mnuWinProLogo.Click += mnuProWinLogo_Click;

			mnuWinProSkins = new ToolStripMenuItem();
			mnuWinProSkins.Click += mnuProWinSkins_Click;

			mnuGroups = new ToolStripMenuItem();
			mnuGroups.DropDownItemClicked += mnuGroups_DropDownItemClicked;

			mnuGroups.Click += mnuGroups_Click;

			mnuLive = new ToolStripMenuItem();

			mnuAudioBoxLive = new ToolStripMenuItem();
			mnuAudioBoxLive.Click += mnuAudioBoxLive_Click;

			ToolStripSeparator44 = new ToolStripSeparator();

			mnuLiveSync = new ToolStripMenuItem();
			mnuLiveSync.Click += mnuLiveSync_Click;

			mnuHelp = new ToolStripMenuItem();

			mnuHelpMedia = new ToolStripMenuItem();
			mnuHelpMedia.Click += mnuHelpMedia_Click;

			ToolStripSeparator16 = new ToolStripSeparator();

			mnuHelpTips = new ToolStripMenuItem();
			mnuHelpTips.Click += mnuHelpTips_Click;

			mnuHelpGetTips = new ToolStripMenuItem();
			mnuHelpGetTips.Click += mnuHelpGetTips_Click;

			ToolStripSeparator10 = new ToolStripSeparator();

			mnuHelpRegister = new ToolStripMenuItem();
			mnuHelpRegister.Click += mnuHelpRegister_Click;

			ToolStripSeparator2 = new ToolStripSeparator();

			mnuHelpSupport = new ToolStripMenuItem();
			mnuHelpSupport.Click += mnuHelpSupport_Click;

			mnuHelpAbout = new ToolStripMenuItem();
			mnuHelpAbout.Click += mnuHelpAbout_Click;

			DockManager = new UltraDockManager(components);
			DockManager.BeforeNavigatorDisplayed += DockManager_BeforeNavigatorDisplayed;
			DockManager.BeforeToggleDockState += DockManager_BeforeToggleDockState;
			DockManager.AfterDockChange += DockManager_AfterDockChange;
			DockManager.Disposed += DockManager_Disposed;
			_frmMainUnpinnedTabAreaLeft = new UnpinnedTabArea();
			_frmMainUnpinnedTabAreaRight = new UnpinnedTabArea();
			_frmMainUnpinnedTabAreaTop = new UnpinnedTabArea();
			_frmMainUnpinnedTabAreaBottom = new UnpinnedTabArea();
			_frmMainAutoHideControl = new AutoHideControl();
			DockableWindow5 = new DockableWindow();
			DockableWindow1 = new DockableWindow();
			DockableWindow6 = new DockableWindow();
			DockableWindow25 = new DockableWindow();
			DockableWindow11 = new DockableWindow();
			DockableWindow2 = new DockableWindow();
			DockableWindow22 = new DockableWindow();
			DockableWindow18 = new DockableWindow();
			DockableWindow4 = new DockableWindow();
			DockableWindow23 = new DockableWindow();
			DockableWindow8 = new DockableWindow();
			DockableWindow7 = new DockableWindow();
			DockableWindow15 = new DockableWindow();
			DockableWindow19 = new DockableWindow();
			DockableWindow20 = new DockableWindow();
			DockableWindow14 = new DockableWindow();
			DockableWindow16 = new DockableWindow();
			DockableWindow12 = new DockableWindow();
			DockableWindow9 = new DockableWindow();
			DockableWindow13 = new DockableWindow();
			DockableWindow21 = new DockableWindow();
			DockableWindow17 = new DockableWindow();
			DockableWindow27 = new DockableWindow();
			DockableWindow24 = new DockableWindow();
			DockableWindow26 = new DockableWindow();
			DockableWindow10 = new DockableWindow();
			cmFlags = new ContextMenu();

			fMenuItemFlagRed = new MenuItem();
			fMenuItemFlagRed.Click += fMenuItemFlagRed_Click;

			fMenuItemFlagBlue = new MenuItem();
			fMenuItemFlagBlue.Click += fMenuItemFlagBlue_Click;

			fMenuItemFlagYellow = new MenuItem();
			fMenuItemFlagYellow.Click += fMenuItemFlagYellow_Click;

			fMenuItemFlagGreen = new MenuItem();
			fMenuItemFlagGreen.Click += fMenuItemFlagGreen_Click;

			fMenuItemDelimiter3 = new MenuItem();

			fMenuItemFlagComplete = new MenuItem();
			fMenuItemFlagComplete.Click += fMenuItemFlagComplete_Click;

			fMenuItemFlagClear = new MenuItem();
			fMenuItemFlagClear.Click += fMenuItemFlagClear_Click;

			slImagePitch = new SharpLibrary.WinControls.ImageListEx();
			slImageBend = new SharpLibrary.WinControls.ImageListEx();
			ToolTips = new ToolTip(components);
			tmrClock = new Timer(components);
			tmrClock.Tick += tmrClock_Tick;
			UltraToolTips = new Infragistics.Win.UltraWinToolTip.UltraToolTipManager(components);
			UltraToolTips2 = new Infragistics.Win.UltraWinToolTip.UltraToolTipManager(components);
			ImageListCats = new ImageList(components);
			StatusStrip1 = new StatusStrip();
			sbProgress = new ToolStripProgressBar();
			lblStatus = new ToolStripStatusLabel();
			lblStatus2 = new ToolStripStatusLabel();
			WindowDockingArea8 = new WindowDockingArea();
			WindowDockingArea6 = new WindowDockingArea();
			WindowDockingArea16 = new WindowDockingArea();
			WindowDockingArea5 = new WindowDockingArea();
			WindowDockingArea1 = new WindowDockingArea();
			WindowDockingArea14 = new WindowDockingArea();
			WindowDockingArea19 = new WindowDockingArea();
			WindowDockingArea4 = new WindowDockingArea();
			WindowDockingArea18 = new WindowDockingArea();
			WindowDockingArea15 = new WindowDockingArea();
			WindowDockingArea13 = new WindowDockingArea();
			WindowDockingArea20 = new WindowDockingArea();
			WindowDockingArea21 = new WindowDockingArea();
			WindowDockingArea22 = new WindowDockingArea();
			WindowDockingArea23 = new WindowDockingArea();
			WindowDockingArea24 = new WindowDockingArea();
			WindowDockingArea25 = new WindowDockingArea();
			WindowDockingArea29 = new WindowDockingArea();
			WindowDockingArea30 = new WindowDockingArea();
			DockableWindow28 = new DockableWindow();
			WindowDockingArea32 = new WindowDockingArea();
			DockableWindow3 = new DockableWindow();
			WindowDockingArea33 = new WindowDockingArea();
			WindowDockingArea28 = new WindowDockingArea();
			WindowDockingArea31 = new WindowDockingArea();
			WindowDockingArea10 = new WindowDockingArea();
			WindowDockingArea34 = new WindowDockingArea();
			WindowDockingArea27 = new WindowDockingArea();
			WindowDockingArea35 = new WindowDockingArea();
			FontDialog1 = new FontDialog();
			WindowDockingArea26 = new WindowDockingArea();
			tmrLoadDelay = new Timer(components);
			tmrLoadDelay.Tick += tmrLoadDelay_Tick;
			tmrRequests = new Timer(components);
			tmrRequests.Tick += tmrRequests_Tick;
			toolsTop = new ToolStrip();
			toolsTop.ItemClicked += toolsTop_ItemClicked;
			btnPlayer = new ToolStripButton();
			btnPlayer.Click += btnPlayer_Click;

			btnTrackMngr = new ToolStripButton();
			btnTrackMngr.Click += btnTrackMngr_Click;

			ToolStripSeparator8 = new ToolStripSeparator();

			btnListOpen = new ToolStripButton();
			btnListOpen.Click += btnListOpen_Click;

			btnListSave = new ToolStripButton();
			btnListSave.Click += btnListSave_Click;

			ToolStripSeparator15 = new ToolStripSeparator();

			btnMusicScan = new ToolStripButton();
			btnMusicScan.Click += DoLoadMusicScan;

			btnRandomPlay = new ToolStripButton();
			btnRandomPlay.Click += DoLoadRandomPlaylist;

			btnPanelMngr = new ToolStripButton();
			ToolStripSeparator40 = new ToolStripSeparator();

			btnLoadSearchSettings = new ToolStripButton();
			btnLoadSearchSettings.Click += btnLoadSearchSettings_Click;

			slImageVolume = new SharpLibrary.WinControls.ImageListEx();
			slImageSpeed = new SharpLibrary.WinControls.ImageListEx();
			ImageListPlayPause = new ImageList(components);
			ImageListPlayPauseBack = new ImageList(components);
			ImageListPlayModeBack = new ImageList(components);
			WindowDockingArea2 = new WindowDockingArea();
			WindowDockingArea37 = new WindowDockingArea();
			WindowDockingArea38 = new WindowDockingArea();
			WindowDockingArea17 = new WindowDockingArea();
			WindowDockingArea3 = new WindowDockingArea();
			WindowDockingArea12 = new WindowDockingArea();
			WindowDockingArea9 = new WindowDockingArea();
			WindowDockingArea36 = new WindowDockingArea();
			WindowDockingArea40 = new WindowDockingArea();
			WindowDockingArea39 = new WindowDockingArea();
			WindowDockingArea41 = new WindowDockingArea();
			WindowDockingArea11 = new WindowDockingArea();
			WindowDockingArea42 = new WindowDockingArea();
			WindowDockingArea43 = new WindowDockingArea();
			imgListFX32 = new ImageList(components);
			imgListFX48 = new ImageList(components);
			btVersionGroup = new Infragistics.Win.Misc.UltraButton();
			btVersionGroup.Click += btVersionGroup_Click;

			pnlAudioBoxLive.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(iGridLive)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(uTabsLive)).BeginInit();
			uTabsLive.SuspendLayout();
			pnlLiveHeader.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(chkRemoteOnly)).BeginInit();
			pnlLiveTop.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(picCloudSubscribeHot)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picCloudPublishHot)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picCloudSubscribe)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picCloudPublish)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picLiveDark)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picLive)).BeginInit();
			pnlMiniFx.SuspendLayout();
			pnlFXtop.SuspendLayout();
			pnlGroupInfo.SuspendLayout();
			pnlNotepad.SuspendLayout();
			ToolStripNotes.SuspendLayout();
			pnlLiveNotes.SuspendLayout();
			pnlLiveLyrics.SuspendLayout();
			pnlHistory0.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridHistoryAll)).BeginInit();
			pnlPlayer2.SuspendLayout();
			panelButtons2.SuspendLayout();
			pnlPlayList2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(PlayListContainer2)).BeginInit();
			PlayListContainer2.Panel1.SuspendLayout();
			PlayListContainer2.Panel2.SuspendLayout();
			PlayListContainer2.SuspendLayout();
			cmRList2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridPlayList2)).BeginInit();
			pnlPlayList2Info.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridHistoryList2)).BeginInit();
			pnlPlayList2C.SuspendLayout();
			pnlPlayer.SuspendLayout();
			panelButtons.SuspendLayout();
			pnlPlayList1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(PlayListContainer1)).BeginInit();
			PlayListContainer1.Panel1.SuspendLayout();
			PlayListContainer1.Panel2.SuspendLayout();
			PlayListContainer1.SuspendLayout();
			cmrList1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridPlayList1)).BeginInit();
			pnlPlayList1Info.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridHistoryList1)).BeginInit();
			pnlPlayList1C.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(picStopE16)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picStopH16)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picStopE24)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(picStopH24)).BeginInit();
			pnlData.SuspendLayout();
			pnlBoxes.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(ugBox3)).BeginInit();
			ugBox3.SuspendLayout();
			ubBoxPanel6.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(iGridDateList)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(ugBox2)).BeginInit();
			ugBox2.SuspendLayout();
			ugBoxPanel3.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(chkAutoPreview)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(ugBox1)).BeginInit();
			ugBox1.SuspendLayout();
			UltraExpandableGroupBoxPanel1.SuspendLayout();
			Panel2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_IGridFields)).BeginInit();
			pnlDJLogo.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(pbDJLogo)).BeginInit();
			pnlClock.SuspendLayout();
			pnlClockFace.SuspendLayout();
			pnlCalendar.SuspendLayout();
			ampsCalendarGrid1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(igridCalendar)).BeginInit();
			pnlRequests.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridRequestList1)).BeginInit();
			pnlRequestC.SuspendLayout();
			pnlSearch.SuspendLayout();
			pnlSearchText.SuspendLayout();
			pnlSearchB.SuspendLayout();
			pnlSearchB2.SuspendLayout();
			pnlSearchA.SuspendLayout();
			pnlSearchA2.SuspendLayout();
			pnlShow.SuspendLayout();
			ugSearchOptions.SuspendLayout();
			pnlSearchC.SuspendLayout();
			pnlSearchC2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(chkSubCats)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkSearchShow)).BeginInit();
			pnlLibraryData.SuspendLayout();
			panelLibraryGrid.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(_iGridLibrary)).BeginInit();
			panelTabsTop.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(uTabsTop)).BeginInit();
			uTabsTop.SuspendLayout();
			panelLowerTabs.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(uTabsBtm)).BeginInit();
			uTabsBtm.SuspendLayout();
			pnlCategories.SuspendLayout();
			panelCats.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(chkCatClear)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCatAnd)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCatOr)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat15)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat14)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat13)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat12)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat11)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat10)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat09)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat08)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat07)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat06)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat05)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat04)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat03)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat02)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(chkCat01)).BeginInit();
			cmRClick.SuspendLayout();
			MenuStrip1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(DockManager)).BeginInit();
			_frmMainAutoHideControl.SuspendLayout();
			DockableWindow5.SuspendLayout();
			DockableWindow1.SuspendLayout();
			DockableWindow6.SuspendLayout();
			DockableWindow25.SuspendLayout();
			DockableWindow11.SuspendLayout();
			DockableWindow2.SuspendLayout();
			DockableWindow22.SuspendLayout();
			DockableWindow18.SuspendLayout();
			DockableWindow4.SuspendLayout();
			DockableWindow23.SuspendLayout();
			DockableWindow8.SuspendLayout();
			DockableWindow7.SuspendLayout();
			DockableWindow15.SuspendLayout();
			DockableWindow19.SuspendLayout();
			DockableWindow20.SuspendLayout();
			DockableWindow14.SuspendLayout();
			DockableWindow16.SuspendLayout();
			DockableWindow12.SuspendLayout();
			DockableWindow9.SuspendLayout();
			DockableWindow13.SuspendLayout();
			DockableWindow21.SuspendLayout();
			DockableWindow17.SuspendLayout();
			DockableWindow27.SuspendLayout();
			DockableWindow24.SuspendLayout();
			DockableWindow26.SuspendLayout();
			DockableWindow10.SuspendLayout();
			StatusStrip1.SuspendLayout();
			WindowDockingArea8.SuspendLayout();
			WindowDockingArea15.SuspendLayout();
			WindowDockingArea13.SuspendLayout();
			WindowDockingArea20.SuspendLayout();
			WindowDockingArea29.SuspendLayout();
			DockableWindow28.SuspendLayout();
			WindowDockingArea32.SuspendLayout();
			DockableWindow3.SuspendLayout();
			toolsTop.SuspendLayout();
			this.SuspendLayout();

			// pnlAudioBoxLive
			pnlAudioBoxLive.BackColor = System.Drawing.Color.SteelBlue;
			pnlAudioBoxLive.Controls.Add(iGridLive);
			pnlAudioBoxLive.Controls.Add(uTabsLive);
			pnlAudioBoxLive.Controls.Add(pnlLiveHeader);
			pnlAudioBoxLive.Controls.Add(Splitter1);
			pnlAudioBoxLive.Controls.Add(pnlLiveTop);
			pnlAudioBoxLive.Controls.Add(txtLivePayload);
			pnlAudioBoxLive.Location = new System.Drawing.Point(0, 20);
			pnlAudioBoxLive.Name = "pnlAudioBoxLive";
			pnlAudioBoxLive.Padding = new Padding(3, 0, 3, 0);
			pnlAudioBoxLive.Size = new System.Drawing.Size(235, 630);
			pnlAudioBoxLive.TabIndex = 0;

			// iGridLive
			iGridLive.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Standard;
			iGridLive.DefaultAutoGroupRow.Height = 20;
			iGridLive.DefaultRow.Height = 20;
			iGridLive.DefaultRow.NormalCellHeight = 20;
			iGridLive.Dock = DockStyle.Fill;
			iGridLive.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			iGridLive.Header.Height = 18;
			iGridLive.ImageList = ImageListLive;
			iGridLive.Location = new System.Drawing.Point(0, 107);
			iGridLive.Margin = new Padding(8, 4, 8, 4);
			iGridLive.Name = "iGridLive";
			iGridLive.RowHeader.Width = 18;
			iGridLive.Size = new System.Drawing.Size(235, 450);
			iGridLive.TabIndex = 6;

			// ImageListLive
			ImageListLive.ImageStream = ((ImageListStreamer)(resources.GetObject("ImageListLive.ImageStream")));
			ImageListLive.TransparentColor = System.Drawing.Color.Black;
			ImageListLive.Images.SetKeyName(0, "0 Refresh.bmp");
			ImageListLive.Images.SetKeyName(1, "1 Known.bmp");
			ImageListLive.Images.SetKeyName(2, "2 Known Web.bmp");
			ImageListLive.Images.SetKeyName(3, "3 Question.bmp");
			ImageListLive.Images.SetKeyName(4, "4 Valid.bmp");

			// uTabsLive
			uTabsLive.AllowTabClosing = false;
		}
		#endregion
	}
}
