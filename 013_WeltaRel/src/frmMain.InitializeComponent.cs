/*
 * Creates the main window's menus, filter boxes, toolbar, sidebar and library grid, wires their
 * handlers, and keeps layout suspended until every control is placed.
 */
using WeltaRel;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace WeltaRel
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        /// <summary>
        /// Controls are added grid first and menu last, so the menu docks first and takes the top
        /// edge before the grid fills the rest.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            Infragistics.Win.UltraWinToolTip.UltraToolTipInfo UltraToolTipInfo1 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("No filters", Infragistics.Win.ToolTipImage.Default, null, Infragistics.Win.DefaultableBoolean.Default);
            Infragistics.Win.Appearance Appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance21 = new Infragistics.Win.Appearance();
            MenuStrip1 = new System.Windows.Forms.MenuStrip();
            FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDatabase = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataSelect = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataSelect.Click += new System.EventHandler(mnuFileDataSelect_Click);
            ToolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            mnuFileDataClear = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataClear.Click += new System.EventHandler(mnuFileDataClear_Click);
            ToolStripSeparator16 = new System.Windows.Forms.ToolStripSeparator();
            ToolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataScan = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataScan.Click += new System.EventHandler(mnuToolsScan_Click);
            ToolStripSeparator17 = new System.Windows.Forms.ToolStripSeparator();
            mnuFileDataAnalyze = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataAnalyze.Click += new System.EventHandler(mnuToolsTagScan_Click);
            ToolStripSeparator19 = new System.Windows.Forms.ToolStripSeparator();
            mnuFileDataValidate = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileDataValidate.Click += new System.EventHandler(mnuToolsValidate_Click);
            ToolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            mnuFileExit = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileExit.Click += new System.EventHandler(mnuFileExit_Click);
            ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditRemove = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditRemove.Click += new System.EventHandler(mnuEditRemove_Click);
            mnuEditRemoveDelete = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditRemoveDelete.Click += new System.EventHandler(mnuEditRemoveDelete_Click);
            ToolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            mnuEditEdit = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditEdit.Click += new System.EventHandler(mnuEditEdit_Click);
            ToolStripSeparator12 = new System.Windows.Forms.ToolStripSeparator();
            OptionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            OptionsToolStripMenuItem.Click += new System.EventHandler(OptionsToolStripMenuItem_Click);
            ToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewColumns = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewColumns.Click += new System.EventHandler(mnuViewColumns_Click);
            ToolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            mnuViewToolBar = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewTool0 = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewTool0.Click += new System.EventHandler(mnuViewTool0_Click);
            mnuViewTool1 = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewTool1.Click += new System.EventHandler(mnuViewTool1_Click);
            mnuViewTool2 = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewTool2.Click += new System.EventHandler(mnuViewTool2_Click);
            mnuViewSideBar = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewSideBar.Click += new System.EventHandler(mnuViewSideBar_Click);
            ToolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            mnuViewColGroups = new System.Windows.Forms.ToolStripMenuItem();
            mnuViewColGroups.Click += new System.EventHandler(mnuViewColGroups_Click);
            WindowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            mnuWinRTL = new System.Windows.Forms.ToolStripMenuItem();
            mnuWinRTL.Click += new System.EventHandler(mnuWinRTL_Click);
            mnuTools = new System.Windows.Forms.ToolStripMenuItem();
            mnuToolsScan = new System.Windows.Forms.ToolStripMenuItem();
            mnuToolsScan.Click += new System.EventHandler(mnuToolsScan_Click);
            ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            mnuToolsTagScan = new System.Windows.Forms.ToolStripMenuItem();
            mnuToolsTagScan.Click += new System.EventHandler(mnuToolsTagScan_Click);
            ToolStripSeparator18 = new System.Windows.Forms.ToolStripSeparator();
            mnuToolsValidate = new System.Windows.Forms.ToolStripMenuItem();
            mnuToolsValidate.Click += new System.EventHandler(mnuToolsValidate_Click);
            ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            mnuToolsBulk = new System.Windows.Forms.ToolStripMenuItem();
            mnuToolsBulk.Click += new System.EventHandler(mnuToolsBulk_Click);
            ToolStripSeparatorCompact = new System.Windows.Forms.ToolStripSeparator();
            mnuToolsCompact = new System.Windows.Forms.ToolStripMenuItem();
            mnuToolsCompact.Click += new System.EventHandler(mnuToolsCompact_Click);
            HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            mnuHelpShowHelp = new System.Windows.Forms.ToolStripMenuItem();
            mnuHelpShowHelp.Click += new System.EventHandler(mnuHelpShowHelp_Click);
            ToolStripSeparator20 = new System.Windows.Forms.ToolStripSeparator();
            mnuHelpShowBulkHelp = new System.Windows.Forms.ToolStripMenuItem();
            mnuHelpShowBulkHelp.Click += new System.EventHandler(mnuHelpShowBulkHelp_Click);
            ToolStripSeparator22 = new System.Windows.Forms.ToolStripSeparator();
            mnuHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
            mnuHelpAbout.Click += new System.EventHandler(mnuHelpAbout_Click);
            StatusStrip1 = new System.Windows.Forms.StatusStrip();
            sbDatabaseType = new System.Windows.Forms.ToolStripStatusLabel();
            sbBusy = new System.Windows.Forms.ToolStripStatusLabel();
            sbProgress = new System.Windows.Forms.ToolStripProgressBar();
            sbText = new System.Windows.Forms.ToolStripStatusLabel();
            panelTopMain = new System.Windows.Forms.Panel();
            pnlTableTop = new System.Windows.Forms.TableLayoutPanel();
            lblAnywhere = new System.Windows.Forms.Label();
            lblFilter = new System.Windows.Forms.Label();
            lblFilter.Click += new System.EventHandler(lblFilter_Click);
            txtAnywhere = new System.Windows.Forms.TextBox();
            txtAnywhere.KeyDown += new System.Windows.Forms.KeyEventHandler(txtSearchBox_KeyDown);
            txtAnywhere.TextChanged += new System.EventHandler(txtAnywhere_TextChanged);
            btnSearchReset = new Infragistics.Win.Misc.UltraButton();
            btnSearchReset.Click += new System.EventHandler(btnSearchReset_Click);
            cmdClearAnywhere = new Infragistics.Win.Misc.UltraButton();
            cmdClearAnywhere.Click += new System.EventHandler(cmdClearAnywhere_Click);
            cmdClearAlbum = new Infragistics.Win.Misc.UltraButton();
            cmdClearAlbum.Click += new System.EventHandler(cmdClearAlbum_Click);
            lblFilePath = new System.Windows.Forms.Label();
            txtAlbum = new System.Windows.Forms.TextBox();
            txtAlbum.KeyDown += new System.Windows.Forms.KeyEventHandler(txtSearchBox_KeyDown);
            txtAlbum.TextChanged += new System.EventHandler(txtAlbum_TextChanged);
            lblAlbum = new System.Windows.Forms.Label();
            cmdClearArtist = new Infragistics.Win.Misc.UltraButton();
            cmdClearArtist.Click += new System.EventHandler(cmdClearArtist_Click);
            txtFilePath = new System.Windows.Forms.TextBox();
            txtFilePath.KeyDown += new System.Windows.Forms.KeyEventHandler(txtSearchBox_KeyDown);
            txtFilePath.TextChanged += new System.EventHandler(txtFilePath_TextChanged);
            cmdClearTitle = new Infragistics.Win.Misc.UltraButton();
            cmdClearTitle.Click += new System.EventHandler(cmdClearTitle_Click);
            cmdClearFilePath = new Infragistics.Win.Misc.UltraButton();
            cmdClearFilePath.Click += new System.EventHandler(cmdClearFilePath_Click);
            txtArtist = new System.Windows.Forms.TextBox();
            txtArtist.KeyDown += new System.Windows.Forms.KeyEventHandler(txtSearchBox_KeyDown);
            txtArtist.TextChanged += new System.EventHandler(txtArtist_TextChanged);
            lblArtist = new System.Windows.Forms.Label();
            cmdClearFileName = new Infragistics.Win.Misc.UltraButton();
            cmdClearFileName.Click += new System.EventHandler(cmdClearFileName_Click);
            lblFileName = new System.Windows.Forms.Label();
            txtFileName = new System.Windows.Forms.TextBox();
            txtFileName.KeyDown += new System.Windows.Forms.KeyEventHandler(txtSearchBox_KeyDown);
            txtFileName.TextChanged += new System.EventHandler(txtFileName_TextChanged);
            lblTitle = new System.Windows.Forms.Label();
            txtTitle = new System.Windows.Forms.TextBox();
            txtTitle.KeyDown += new System.Windows.Forms.KeyEventHandler(txtSearchBox_KeyDown);
            txtTitle.TextChanged += new System.EventHandler(txtTitle_TextChanged);
            pnlDrag = new System.Windows.Forms.Panel();
            pnlDrag.GiveFeedback += new System.Windows.Forms.GiveFeedbackEventHandler(pnlDrag_GiveFeedback);
            pnlDrag.MouseDown += new System.Windows.Forms.MouseEventHandler(pnlDrag_MouseDown);
            pnlDrag.Paint += new System.Windows.Forms.PaintEventHandler(pnlDrag_Paint);
            ToolStrip1 = new System.Windows.Forms.ToolStrip();
            btnFilterSet = new System.Windows.Forms.ToolStripButton();
            btnFilterSet.Click += new System.EventHandler(btnFilterSet_Click);
            btnFilterClear = new System.Windows.Forms.ToolStripButton();
            btnFilterClear.Click += new System.EventHandler(btnFilterClear_Click);
            ToolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            btnPlay = new System.Windows.Forms.ToolStripButton();
            btnPlay.Click += new System.EventHandler(btnPlay_Click);
            btnEdit = new System.Windows.Forms.ToolStripButton();
            btnEdit.Click += new System.EventHandler(btnEdit_Click);
            btnDetails = new System.Windows.Forms.ToolStripButton();
            btnDetails.Click += new System.EventHandler(btnFileDetails_Click);
            ToolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            btnSideShow = new System.Windows.Forms.ToolStripButton();
            btnSideShow.Click += new System.EventHandler(btnSideShow_Click);
            btnSideHide = new System.Windows.Forms.ToolStripButton();
            btnSideHide.Click += new System.EventHandler(btnSideHide_Click);
            ToolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            TimerA = new System.Windows.Forms.Timer(components);
            TimerA.Tick += new System.EventHandler(TimerA_Tick);
            IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
            IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle(true);
            IGrid1RowTextColCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
            cmRClick = new System.Windows.Forms.ContextMenuStrip(components);
            PlayToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            PlayToolStripMenuItem.Click += new System.EventHandler(PlayToolStripMenuItem_Click);
            PlayFFmpegToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            PlayFFmpegToolStripMenuItem.Click += new System.EventHandler(PlayFFmpegToolStripMenuItem_Click);
            ToolStripSeparatorFFmpeg = new System.Windows.Forms.ToolStripSeparator();
            mnuRplayvideo = new System.Windows.Forms.ToolStripMenuItem();
            mnuRplayvideo.Click += new System.EventHandler(mnuRplayvideo_Click);
            ToolStripSeparator23 = new System.Windows.Forms.ToolStripSeparator();
            EditToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            EditToolStripMenuItem.Click += new System.EventHandler(EditToolStripMenuItem_Click);
            ToolStripSeparator13 = new System.Windows.Forms.ToolStripSeparator();
            FileDetailsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            FileDetailsToolStripMenuItem.Click += new System.EventHandler(FileDetailsToolStripMenuItem_Click);
            ToolStripSeparator14 = new System.Windows.Forms.ToolStripSeparator();
            mnuFilterAddArtistContains = new System.Windows.Forms.ToolStripMenuItem();
            mnuFilterAddArtistContains.Click += new System.EventHandler(mnuFilterAddArtistContains_Click);
            mnuFilterAddArtistIs = new System.Windows.Forms.ToolStripMenuItem();
            mnuFilterAddArtistIs.Click += new System.EventHandler(mnuFilterAddArtistIs_Click);
            mnuFilterAddAlbumIs = new System.Windows.Forms.ToolStripMenuItem();
            mnuFilterAddAlbumIs.Click += new System.EventHandler(mnuFilterAddAlbumIs_Click);
            ToolStripSeparator21 = new System.Windows.Forms.ToolStripSeparator();
            mnuFilterClear = new System.Windows.Forms.ToolStripMenuItem();
            mnuFilterClear.Click += new System.EventHandler(mnuFilterClear_Click);
            tmrRequests = new System.Windows.Forms.Timer(components);
            tmrRequests.Tick += new System.EventHandler(tmrRequests_Tick);
            ImageList1 = new System.Windows.Forms.ImageList(components);
            rClickLibrary = new System.Windows.Forms.ContextMenuStrip(components);
            rClickLibrary.Opening += new System.ComponentModel.CancelEventHandler(rClickLibrary_Opening);
            rmnuCollection = new System.Windows.Forms.ToolStripMenuItem();
            rmnuCollection.Click += new System.EventHandler(rmnuClick);
            ToolStripSeparator15 = new System.Windows.Forms.ToolStripSeparator();
            rmnuFilePath = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFilePath.Click += new System.EventHandler(rmnuClick);
            rmnuFileName = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFileName.Click += new System.EventHandler(rmnuClick);
            rmnuFileExt = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFileExt.Click += new System.EventHandler(rmnuClick);
            rmnuFileCreated = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFileCreated.Click += new System.EventHandler(rmnuClick);
            rmnuFIleModified = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFIleModified.Click += new System.EventHandler(rmnuClick);
            rmnuFileSize = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFileSize.Click += new System.EventHandler(rmnuClick);
            rmnuFilePlayLength = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFilePlayLength.Click += new System.EventHandler(rmnuClick);
            rmnuFileFormat = new System.Windows.Forms.ToolStripMenuItem();
            rmnuFileFormat.Click += new System.EventHandler(rmnuClick);
            rmnuBitRate = new System.Windows.Forms.ToolStripMenuItem();
            rmnuBitRate.Click += new System.EventHandler(rmnuClick);
            rmnuChannels = new System.Windows.Forms.ToolStripMenuItem();
            rmnuChannels.Click += new System.EventHandler(rmnuClick);
            ToolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            rmnuid3TimeStamp = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3TimeStamp.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Tag = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Tag.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Title = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Title.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Artist = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Artist.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Album = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Album.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Track = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Track.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Year = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Year.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Genre = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Genre.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3BPM = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3BPM.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Comment = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Comment.Click += new System.EventHandler(rmnuid3Click);
            rmnuid3Encoder = new System.Windows.Forms.ToolStripMenuItem();
            rmnuid3Encoder.Click += new System.EventHandler(rmnuid3Click);
            UltraToolTips = new Infragistics.Win.UltraWinToolTip.UltraToolTipManager(components);
            ImageListBusy = new System.Windows.Forms.ImageList(components);
            pnlRight = new System.Windows.Forms.Panel();
            Panel1 = new System.Windows.Forms.Panel();
            ugMedia = new Infragistics.Win.Misc.UltraExpandableGroupBox();
            ugFilePanel = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
            ugFilePanel.Layout += new System.Windows.Forms.LayoutEventHandler(ugFilePanel_Layout);
            btnFileEdit = new Infragistics.Win.Misc.UltraButton();
            btnFileEdit.Click += new System.EventHandler(btnFileEdit_Click);
            btnFileInfo = new Infragistics.Win.Misc.UltraButton();
            btnFileInfo.Click += new System.EventHandler(btnFileInfo_Click);
            chkAutoPreview = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            chkAutoPreview.CheckedChanged += new System.EventHandler(chkAutoPreview_CheckedChanged);
            cmdPreviewPlay = new Infragistics.Win.Misc.UltraButton();
            cmdPreviewPlay.Click += new System.EventHandler(cmdPreviewPlay_Click);
            txtFileInfo = new System.Windows.Forms.TextBox();
            pnlSideSpacer = new System.Windows.Forms.Panel();
            ugFileTag = new Infragistics.Win.Misc.UltraExpandableGroupBox();
            ugTagPanel = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
            ugTagPanel.Layout += new System.Windows.Forms.LayoutEventHandler(ugTagPanel_Layout);
            lblCollection = new System.Windows.Forms.Label();
            cmbCollection = new System.Windows.Forms.ComboBox();
            chkLocked = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            chkLocked.Click += new System.EventHandler(chkLocked_Click);
            txtTagComment = new System.Windows.Forms.TextBox();
            txtTagComment.GotFocus += new System.EventHandler(txtTagComment_GotFocus);
            txtTagComment.Validated += new System.EventHandler(txtTagComment_Validated);
            lblTagComment = new System.Windows.Forms.Label();
            txtTagYear = new System.Windows.Forms.TextBox();
            txtTagYear.GotFocus += new System.EventHandler(txtTagYear_GotFocus);
            txtTagYear.Validated += new System.EventHandler(txtTagYear_Validated);
            lblTagYear = new System.Windows.Forms.Label();
            txtTagAlbum = new System.Windows.Forms.TextBox();
            txtTagAlbum.GotFocus += new System.EventHandler(txtTagAlbum_GotFocus);
            txtTagAlbum.Validated += new System.EventHandler(txtTagAlbum_Validated);
            lblTagAlbum = new System.Windows.Forms.Label();
            lblTagLink = new System.Windows.Forms.LinkLabel();
            lblTagLink.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(lblTagLink_LinkClicked);
            txtTagArtist = new System.Windows.Forms.TextBox();
            txtTagArtist.GotFocus += new System.EventHandler(txtTagArtist_GotFocus);
            txtTagArtist.Validated += new System.EventHandler(txtTagArtist_Validated);
            lblTagArtist = new System.Windows.Forms.Label();
            txtTagTitle = new System.Windows.Forms.TextBox();
            txtTagTitle.GotFocus += new System.EventHandler(txtTagTitle_GotFocus);
            txtTagTitle.Validated += new System.EventHandler(txtTagTitle_Validated);
            lblTagTitle = new System.Windows.Forms.Label();
            pnlSideTop = new System.Windows.Forms.Panel();
            uSplit1 = new Infragistics.Win.Misc.UltraSplitter();
            uSplit1.CollapsedChanged += new System.EventHandler(uSplit1_CollapsedChanged);
            iGridLibrary = new TenTec.Windows.iGridLib.iGrid();
            iGridLibrary.AfterCommitEdit += new TenTec.Windows.iGridLib.iGAfterCommitEditEventHandler(iGridLibrary_AfterCommitEdit);
            iGridLibrary.AfterContentsGrouped += new System.EventHandler(iGridLibrary_AfterContentsGrouped);
            iGridLibrary.ColHdrMouseEnter += new TenTec.Windows.iGridLib.iGColHdrMouseEnterLeaveEventHandler(iGridLibrary_ColHdrMouseEnter);
            iGridLibrary.ColHdrMouseLeave += new TenTec.Windows.iGridLib.iGColHdrMouseEnterLeaveEventHandler(iGridLibrary_ColHdrMouseLeave);
            iGridLibrary.ColHdrMouseUp += new TenTec.Windows.iGridLib.iGColHdrMouseUpEventHandler(iGridLibrary_ColHdrMouseUp);
            iGridLibrary.RequestEdit += new TenTec.Windows.iGridLib.iGRequestEditEventHandler(iGridLibrary_RequestEdit);
            iGridLibrary.SelectionChanged += new System.EventHandler(iGridLibrary_SelectionChanged);
            iGridLibrary.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(iGridLibrary_CurRowChanged);
            iGridLibrary.CellDynamicFormatting += new TenTec.Windows.iGridLib.iGCellDynamicFormattingEventHandler(iGridLibrary_CellDynamicFormatting);
            MenuStrip1.SuspendLayout();
            StatusStrip1.SuspendLayout();
            panelTopMain.SuspendLayout();
            pnlTableTop.SuspendLayout();
            ToolStrip1.SuspendLayout();
            cmRClick.SuspendLayout();
            rClickLibrary.SuspendLayout();
            pnlRight.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)ugMedia).BeginInit();
            ugMedia.SuspendLayout();
            ugFilePanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)chkAutoPreview).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ugFileTag).BeginInit();
            ugFileTag.SuspendLayout();
            ugTagPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)chkLocked).BeginInit();
            ((System.ComponentModel.ISupportInitialize)iGridLibrary).BeginInit();
            SuspendLayout();
            // 
            // MenuStrip1
            // 
            MenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { FileToolStripMenuItem, ToolStripMenuItem1, ToolStripMenuItem2, WindowToolStripMenuItem, mnuTools, HelpToolStripMenuItem });
            MenuStrip1.Location = new System.Drawing.Point(0, 0);
            MenuStrip1.Name = "MenuStrip1";
            MenuStrip1.Padding = new System.Windows.Forms.Padding(4, 2, 0, 2);
            MenuStrip1.Size = new System.Drawing.Size(1031, 24);
            MenuStrip1.TabIndex = 0;
            MenuStrip1.Text = "MenuStrip1";
            // 
            // FileToolStripMenuItem
            // 
            FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuFileDatabase, ToolStripSeparator16, ToolStripMenuItem3, ToolStripSeparator9, mnuFileExit });
            FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            FileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            FileToolStripMenuItem.Text = "File";
            // 
            // mnuFileDatabase
            // 
            mnuFileDatabase.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuFileDataSelect, ToolStripSeparator10, mnuFileDataClear });
            mnuFileDatabase.Name = "mnuFileDatabase";
            mnuFileDatabase.Size = new System.Drawing.Size(133, 22);
            mnuFileDatabase.Text = "Database";
            // 
            // mnuFileDataSelect
            // 
            mnuFileDataSelect.Name = "mnuFileDataSelect";
            mnuFileDataSelect.Size = new System.Drawing.Size(255, 22);
            mnuFileDataSelect.Text = "Select Media Database";
            // 
            // ToolStripSeparator10
            // 
            ToolStripSeparator10.Name = "ToolStripSeparator10";
            ToolStripSeparator10.Size = new System.Drawing.Size(252, 6);
            // 
            // mnuFileDataClear
            // 
            mnuFileDataClear.Name = "mnuFileDataClear";
            mnuFileDataClear.Size = new System.Drawing.Size(255, 22);
            mnuFileDataClear.Text = "Clear tracks from current database";
            // 
            // ToolStripSeparator16
            // 
            ToolStripSeparator16.Name = "ToolStripSeparator16";
            ToolStripSeparator16.Size = new System.Drawing.Size(130, 6);
            // 
            // ToolStripMenuItem3
            // 
            ToolStripMenuItem3.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuFileDataScan, ToolStripSeparator17, mnuFileDataAnalyze, ToolStripSeparator19, mnuFileDataValidate });
            ToolStripMenuItem3.Name = "ToolStripMenuItem3";
            ToolStripMenuItem3.Size = new System.Drawing.Size(133, 22);
            ToolStripMenuItem3.Text = "Track Tools";
            // 
            // mnuFileDataScan
            // 
            mnuFileDataScan.Name = "mnuFileDataScan";
            mnuFileDataScan.Size = new System.Drawing.Size(152, 22);
            mnuFileDataScan.Text = "Media Scanner";
            // 
            // ToolStripSeparator17
            // 
            ToolStripSeparator17.Name = "ToolStripSeparator17";
            ToolStripSeparator17.Size = new System.Drawing.Size(149, 6);
            // 
            // mnuFileDataAnalyze
            // 
            mnuFileDataAnalyze.Name = "mnuFileDataAnalyze";
            mnuFileDataAnalyze.Size = new System.Drawing.Size(152, 22);
            mnuFileDataAnalyze.Text = "Analyze Tracks";
            // 
            // ToolStripSeparator19
            // 
            ToolStripSeparator19.Name = "ToolStripSeparator19";
            ToolStripSeparator19.Size = new System.Drawing.Size(149, 6);
            // 
            // mnuFileDataValidate
            // 
            mnuFileDataValidate.Name = "mnuFileDataValidate";
            mnuFileDataValidate.Size = new System.Drawing.Size(152, 22);
            mnuFileDataValidate.Text = "Validate Tracks";
            // 
            // ToolStripSeparator9
            // 
            ToolStripSeparator9.Name = "ToolStripSeparator9";
            ToolStripSeparator9.Size = new System.Drawing.Size(130, 6);
            // 
            // mnuFileExit
            // 
            mnuFileExit.Name = "mnuFileExit";
            mnuFileExit.Size = new System.Drawing.Size(133, 22);
            mnuFileExit.Text = "Exit";
            // 
            // ToolStripMenuItem1
            // 
            ToolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuEditRemove, mnuEditRemoveDelete, ToolStripSeparator3, mnuEditEdit, ToolStripSeparator12, OptionsToolStripMenuItem });
            ToolStripMenuItem1.Name = "ToolStripMenuItem1";
            ToolStripMenuItem1.Size = new System.Drawing.Size(39, 20);
            ToolStripMenuItem1.Text = "Edit";
            // 
            // mnuEditRemove
            // 
            mnuEditRemove.Name = "mnuEditRemove";
            mnuEditRemove.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.RButton | System.Windows.Forms.Keys.MButton) | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Space | System.Windows.Forms.Keys.Shift)));
            mnuEditRemove.Size = new System.Drawing.Size(311, 22);
            mnuEditRemove.Text = "Remove Track";
            // 
            // mnuEditRemoveDelete
            // 
            mnuEditRemoveDelete.Name = "mnuEditRemoveDelete";
            mnuEditRemoveDelete.ShortcutKeys = ((System.Windows.Forms.Keys)((((System.Windows.Forms.Keys.RButton | System.Windows.Forms.Keys.MButton) | System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Space | System.Windows.Forms.Keys.Shift) | System.Windows.Forms.Keys.Control)));
            mnuEditRemoveDelete.Size = new System.Drawing.Size(311, 22);
            mnuEditRemoveDelete.Text = "Remove Track and Delete File";
            // 
            // ToolStripSeparator3
            // 
            ToolStripSeparator3.Name = "ToolStripSeparator3";
            ToolStripSeparator3.Size = new System.Drawing.Size(308, 6);
            // 
            // mnuEditEdit
            // 
            mnuEditEdit.Name = "mnuEditEdit";
            mnuEditEdit.Size = new System.Drawing.Size(311, 22);
            mnuEditEdit.Text = "Enable Editing";
            // 
            // ToolStripSeparator12
            // 
            ToolStripSeparator12.Name = "ToolStripSeparator12";
            ToolStripSeparator12.Size = new System.Drawing.Size(308, 6);
            // 
            // OptionsToolStripMenuItem
            // 
            OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem";
            OptionsToolStripMenuItem.Size = new System.Drawing.Size(311, 22);
            OptionsToolStripMenuItem.Text = "Preferences";
            // 
            // ToolStripMenuItem2
            // 
            ToolStripMenuItem2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuViewColumns, ToolStripSeparator8, mnuViewToolBar, mnuViewSideBar, ToolStripSeparator7, mnuViewColGroups });
            ToolStripMenuItem2.Name = "ToolStripMenuItem2";
            ToolStripMenuItem2.Size = new System.Drawing.Size(44, 20);
            ToolStripMenuItem2.Text = "View";
            // 
            // mnuViewColumns
            // 
            mnuViewColumns.Name = "mnuViewColumns";
            mnuViewColumns.Size = new System.Drawing.Size(202, 22);
            mnuViewColumns.Text = "Select Visible Columns";
            // 
            // ToolStripSeparator8
            // 
            ToolStripSeparator8.Name = "ToolStripSeparator8";
            ToolStripSeparator8.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuViewToolBar
            // 
            mnuViewToolBar.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuViewTool0, mnuViewTool1, mnuViewTool2 });
            mnuViewToolBar.Name = "mnuViewToolBar";
            mnuViewToolBar.Size = new System.Drawing.Size(202, 22);
            mnuViewToolBar.Text = "Toolbar";
            // 
            // mnuViewTool0
            // 
            mnuViewTool0.Name = "mnuViewTool0";
            mnuViewTool0.Size = new System.Drawing.Size(149, 22);
            mnuViewTool0.Text = "Icons and Text";
            // 
            // mnuViewTool1
            // 
            mnuViewTool1.Name = "mnuViewTool1";
            mnuViewTool1.Size = new System.Drawing.Size(149, 22);
            mnuViewTool1.Text = "Icons";
            // 
            // mnuViewTool2
            // 
            mnuViewTool2.Name = "mnuViewTool2";
            mnuViewTool2.Size = new System.Drawing.Size(149, 22);
            mnuViewTool2.Text = "None";
            // 
            // mnuViewSideBar
            // 
            mnuViewSideBar.Name = "mnuViewSideBar";
            mnuViewSideBar.Size = new System.Drawing.Size(202, 22);
            mnuViewSideBar.Text = "Show Sidebar";
            // 
            // ToolStripSeparator7
            // 
            ToolStripSeparator7.Name = "ToolStripSeparator7";
            ToolStripSeparator7.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuViewColGroups
            // 
            mnuViewColGroups.Name = "mnuViewColGroups";
            mnuViewColGroups.Size = new System.Drawing.Size(202, 22);
            mnuViewColGroups.Text = "Show Column Grouping";
            // 
            // WindowToolStripMenuItem
            // 
            WindowToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuWinRTL });
            WindowToolStripMenuItem.Name = "WindowToolStripMenuItem";
            WindowToolStripMenuItem.Size = new System.Drawing.Size(63, 20);
            WindowToolStripMenuItem.Text = "Window";
            // 
            // mnuWinRTL
            // 
            mnuWinRTL.Name = "mnuWinRTL";
            mnuWinRTL.Size = new System.Drawing.Size(139, 22);
            mnuWinRTL.Text = "Right to Left";
            // 
            // mnuTools
            // 
            mnuTools.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuToolsScan, ToolStripSeparator2, mnuToolsTagScan, ToolStripSeparator18, mnuToolsValidate, ToolStripSeparator1, mnuToolsBulk, ToolStripSeparatorCompact, mnuToolsCompact });
            mnuTools.Name = "mnuTools";
            mnuTools.Size = new System.Drawing.Size(47, 20);
            mnuTools.Text = "Tools";
            // 
            // mnuToolsScan
            // 
            mnuToolsScan.Name = "mnuToolsScan";
            mnuToolsScan.Size = new System.Drawing.Size(179, 22);
            mnuToolsScan.Text = "Media Scanner";
            // 
            // ToolStripSeparator2
            // 
            ToolStripSeparator2.Name = "ToolStripSeparator2";
            ToolStripSeparator2.Size = new System.Drawing.Size(176, 6);
            // 
            // mnuToolsTagScan
            // 
            mnuToolsTagScan.Name = "mnuToolsTagScan";
            mnuToolsTagScan.Size = new System.Drawing.Size(179, 22);
            mnuToolsTagScan.Text = "Analyze Tracks";
            // 
            // ToolStripSeparator18
            // 
            ToolStripSeparator18.Name = "ToolStripSeparator18";
            ToolStripSeparator18.Size = new System.Drawing.Size(176, 6);
            // 
            // mnuToolsValidate
            // 
            mnuToolsValidate.Name = "mnuToolsValidate";
            mnuToolsValidate.Size = new System.Drawing.Size(179, 22);
            mnuToolsValidate.Text = "Validate Tracks";
            // 
            // ToolStripSeparator1
            // 
            ToolStripSeparator1.Name = "ToolStripSeparator1";
            ToolStripSeparator1.Size = new System.Drawing.Size(176, 6);
            // 
            // mnuToolsBulk
            // 
            mnuToolsBulk.Name = "mnuToolsBulk";
            mnuToolsBulk.Size = new System.Drawing.Size(179, 22);
            mnuToolsBulk.Text = "Bulk File Operations";
            // 
            // ToolStripSeparatorCompact
            // 
            ToolStripSeparatorCompact.Name = "ToolStripSeparatorCompact";
            ToolStripSeparatorCompact.Size = new System.Drawing.Size(176, 6);
            // 
            // mnuToolsCompact
            // 
            mnuToolsCompact.Name = "mnuToolsCompact";
            mnuToolsCompact.Size = new System.Drawing.Size(179, 22);
            mnuToolsCompact.Text = "Compact Database File";
            // 
            // HelpToolStripMenuItem
            // 
            HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuHelpShowHelp, ToolStripSeparator20, mnuHelpShowBulkHelp, ToolStripSeparator22, mnuHelpAbout });
            HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            HelpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            HelpToolStripMenuItem.Text = "Help";
            // 
            // mnuHelpShowHelp
            // 
            mnuHelpShowHelp.Name = "mnuHelpShowHelp";
            mnuHelpShowHelp.Size = new System.Drawing.Size(239, 22);
            mnuHelpShowHelp.Text = "Show Help Screen";
            // 
            // ToolStripSeparator20
            // 
            ToolStripSeparator20.Name = "ToolStripSeparator20";
            ToolStripSeparator20.Size = new System.Drawing.Size(236, 6);
            // 
            // mnuHelpShowBulkHelp
            // 
            mnuHelpShowBulkHelp.Name = "mnuHelpShowBulkHelp";
            mnuHelpShowBulkHelp.Size = new System.Drawing.Size(239, 22);
            mnuHelpShowBulkHelp.Text = "Show Bulk File Operations Help";
            // 
            // ToolStripSeparator22
            // 
            ToolStripSeparator22.Name = "ToolStripSeparator22";
            ToolStripSeparator22.Size = new System.Drawing.Size(236, 6);
            // 
            // mnuHelpAbout
            // 
            mnuHelpAbout.Name = "mnuHelpAbout";
            mnuHelpAbout.Size = new System.Drawing.Size(239, 22);
            mnuHelpAbout.Text = "About";
            // 
            // StatusStrip1
            // 
            StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { sbDatabaseType, sbBusy, sbProgress, sbText });
            StatusStrip1.Location = new System.Drawing.Point(0, 590);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 10, 0);
            StatusStrip1.Size = new System.Drawing.Size(1031, 24);
            StatusStrip1.TabIndex = 1;
            StatusStrip1.Text = "StatusStrip1";
            // 
            // sbDatabaseType
            // 
            sbDatabaseType.BorderSides = ((System.Windows.Forms.ToolStripStatusLabelBorderSides)(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left | System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) | System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) | System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom));
            sbDatabaseType.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner;
            sbDatabaseType.Name = "sbDatabaseType";
            sbDatabaseType.Size = new System.Drawing.Size(73, 19);
            sbDatabaseType.Text = "Access/SQL";
            // 
            // sbBusy
            // 
            sbBusy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            sbBusy.Image = (System.Drawing.Image)resources.GetObject("sbBusy.Image");
            sbBusy.Name = "sbBusy";
            sbBusy.Size = new System.Drawing.Size(16, 19);
            sbBusy.Text = "ToolStripStatusLabel1";
            // 
            // sbProgress
            // 
            sbProgress.Name = "sbProgress";
            sbProgress.Size = new System.Drawing.Size(75, 18);
            // 
            // sbText
            // 
            sbText.Name = "sbText";
            sbText.Size = new System.Drawing.Size(0, 19);
            // 
            // panelTopMain
            // 
            panelTopMain.BackColor = System.Drawing.SystemColors.ControlDark;
            panelTopMain.Controls.Add(pnlTableTop);
            panelTopMain.Controls.Add(pnlDrag);
            panelTopMain.Dock = System.Windows.Forms.DockStyle.Top;
            panelTopMain.Location = new System.Drawing.Point(0, 24);
            panelTopMain.Margin = new System.Windows.Forms.Padding(2);
            panelTopMain.Name = "panelTopMain";
            panelTopMain.Size = new System.Drawing.Size(1031, 83);
            panelTopMain.TabIndex = 2;
            // 
            // pnlTableTop
            // 
            pnlTableTop.ColumnCount = 9;
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 28F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6F));
            pnlTableTop.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            pnlTableTop.Controls.Add(lblAnywhere, 0, 1);
            pnlTableTop.Controls.Add(lblFilter, 8, 5);
            pnlTableTop.Controls.Add(txtAnywhere, 1, 1);
            pnlTableTop.Controls.Add(btnSearchReset, 8, 1);
            pnlTableTop.Controls.Add(cmdClearAnywhere, 2, 1);
            pnlTableTop.Controls.Add(cmdClearAlbum, 6, 5);
            pnlTableTop.Controls.Add(lblFilePath, 0, 3);
            pnlTableTop.Controls.Add(txtAlbum, 5, 5);
            pnlTableTop.Controls.Add(lblAlbum, 4, 5);
            pnlTableTop.Controls.Add(cmdClearArtist, 6, 3);
            pnlTableTop.Controls.Add(txtFilePath, 1, 3);
            pnlTableTop.Controls.Add(cmdClearTitle, 6, 1);
            pnlTableTop.Controls.Add(cmdClearFilePath, 2, 3);
            pnlTableTop.Controls.Add(txtArtist, 5, 3);
            pnlTableTop.Controls.Add(lblArtist, 4, 3);
            pnlTableTop.Controls.Add(cmdClearFileName, 2, 5);
            pnlTableTop.Controls.Add(lblFileName, 0, 5);
            pnlTableTop.Controls.Add(txtFileName, 1, 5);
            pnlTableTop.Controls.Add(lblTitle, 4, 1);
            pnlTableTop.Controls.Add(txtTitle, 5, 1);
            pnlTableTop.Dock = System.Windows.Forms.DockStyle.Fill;
            pnlTableTop.Location = new System.Drawing.Point(48, 0);
            pnlTableTop.Name = "pnlTableTop";
            pnlTableTop.RowCount = 6;
            pnlTableTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 3F));
            pnlTableTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23F));
            pnlTableTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 2F));
            pnlTableTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23F));
            pnlTableTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 2F));
            pnlTableTop.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23F));
            pnlTableTop.Size = new System.Drawing.Size(983, 83);
            pnlTableTop.TabIndex = 34;
            // 
            // lblAnywhere
            // 
            lblAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblAnywhere.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblAnywhere.Location = new System.Drawing.Point(1, 4);
            lblAnywhere.Margin = new System.Windows.Forms.Padding(1);
            lblAnywhere.Name = "lblAnywhere";
            lblAnywhere.Size = new System.Drawing.Size(80, 21);
            lblAnywhere.TabIndex = 21;
            lblAnywhere.Text = "Any";
            lblAnywhere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblFilter
            // 
            lblFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblFilter.Location = new System.Drawing.Point(493, 54);
            lblFilter.Margin = new System.Windows.Forms.Padding(1);
            lblFilter.Name = "lblFilter";
            lblFilter.Size = new System.Drawing.Size(80, 21);
            lblFilter.TabIndex = 33;
            lblFilter.Text = "No filter";
            lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            UltraToolTipInfo1.ToolTipText = "No filters";
            UltraToolTips.SetUltraToolTip(lblFilter, UltraToolTipInfo1);
            // 
            // txtAnywhere
            // 
            txtAnywhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtAnywhere.Location = new System.Drawing.Point(82, 4);
            txtAnywhere.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            txtAnywhere.Name = "txtAnywhere";
            txtAnywhere.Size = new System.Drawing.Size(130, 21);
            txtAnywhere.TabIndex = 0;
            // 
            // btnSearchReset
            // 
            btnSearchReset.AcceptsFocus = false;
            Appearance8.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance8.ImageVAlign = Infragistics.Win.VAlign.Middle;
            btnSearchReset.Appearance = Appearance8;
            btnSearchReset.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            btnSearchReset.Location = new System.Drawing.Point(493, 4);
            btnSearchReset.Margin = new System.Windows.Forms.Padding(1);
            btnSearchReset.Name = "btnSearchReset";
            btnSearchReset.ShowFocusRect = false;
            btnSearchReset.ShowOutline = false;
            btnSearchReset.Size = new System.Drawing.Size(80, 21);
            btnSearchReset.TabIndex = 32;
            btnSearchReset.Text = "Clear All";
            btnSearchReset.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            btnSearchReset.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdClearAnywhere
            // 
            cmdClearAnywhere.AcceptsFocus = false;
            Appearance1.Image = resources.GetObject("Appearance8.Image");
            Appearance1.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdClearAnywhere.Appearance = Appearance1;
            cmdClearAnywhere.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            cmdClearAnywhere.Location = new System.Drawing.Point(212, 4);
            cmdClearAnywhere.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            cmdClearAnywhere.Name = "cmdClearAnywhere";
            cmdClearAnywhere.ShowFocusRect = false;
            cmdClearAnywhere.ShowOutline = false;
            cmdClearAnywhere.Size = new System.Drawing.Size(21, 21);
            cmdClearAnywhere.TabIndex = 26;
            cmdClearAnywhere.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            cmdClearAnywhere.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdClearAlbum
            // 
            cmdClearAlbum.AcceptsFocus = false;
            Appearance9.Image = resources.GetObject("Appearance9.Image");
            Appearance9.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance9.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdClearAlbum.Appearance = Appearance9;
            cmdClearAlbum.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            cmdClearAlbum.Location = new System.Drawing.Point(458, 54);
            cmdClearAlbum.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            cmdClearAlbum.Name = "cmdClearAlbum";
            cmdClearAlbum.ShowFocusRect = false;
            cmdClearAlbum.ShowOutline = false;
            cmdClearAlbum.Size = new System.Drawing.Size(21, 21);
            cmdClearAlbum.TabIndex = 31;
            cmdClearAlbum.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            cmdClearAlbum.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // lblFilePath
            // 
            lblFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblFilePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblFilePath.Location = new System.Drawing.Point(1, 29);
            lblFilePath.Margin = new System.Windows.Forms.Padding(1);
            lblFilePath.Name = "lblFilePath";
            lblFilePath.Size = new System.Drawing.Size(80, 21);
            lblFilePath.TabIndex = 25;
            lblFilePath.Text = "Path";
            lblFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtAlbum
            // 
            txtAlbum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtAlbum.Location = new System.Drawing.Point(328, 54);
            txtAlbum.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            txtAlbum.Name = "txtAlbum";
            txtAlbum.Size = new System.Drawing.Size(130, 21);
            txtAlbum.TabIndex = 5;
            // 
            // lblAlbum
            // 
            lblAlbum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblAlbum.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblAlbum.Location = new System.Drawing.Point(247, 54);
            lblAlbum.Margin = new System.Windows.Forms.Padding(1);
            lblAlbum.Name = "lblAlbum";
            lblAlbum.Size = new System.Drawing.Size(80, 21);
            lblAlbum.TabIndex = 23;
            lblAlbum.Text = "Album";
            lblAlbum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmdClearArtist
            // 
            cmdClearArtist.AcceptsFocus = false;
            Appearance10.Image = resources.GetObject("Appearance10.Image");
            Appearance10.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance10.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdClearArtist.Appearance = Appearance10;
            cmdClearArtist.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            cmdClearArtist.Location = new System.Drawing.Point(458, 29);
            cmdClearArtist.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            cmdClearArtist.Name = "cmdClearArtist";
            cmdClearArtist.ShowFocusRect = false;
            cmdClearArtist.ShowOutline = false;
            cmdClearArtist.Size = new System.Drawing.Size(21, 21);
            cmdClearArtist.TabIndex = 30;
            cmdClearArtist.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            cmdClearArtist.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // txtFilePath
            // 
            txtFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtFilePath.Location = new System.Drawing.Point(82, 29);
            txtFilePath.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            txtFilePath.Name = "txtFilePath";
            txtFilePath.Size = new System.Drawing.Size(130, 21);
            txtFilePath.TabIndex = 1;
            // 
            // cmdClearTitle
            // 
            cmdClearTitle.AcceptsFocus = false;
            Appearance11.Image = resources.GetObject("Appearance11.Image");
            Appearance11.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance11.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdClearTitle.Appearance = Appearance11;
            cmdClearTitle.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            cmdClearTitle.Location = new System.Drawing.Point(458, 4);
            cmdClearTitle.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            cmdClearTitle.Name = "cmdClearTitle";
            cmdClearTitle.ShowFocusRect = false;
            cmdClearTitle.ShowOutline = false;
            cmdClearTitle.Size = new System.Drawing.Size(21, 21);
            cmdClearTitle.TabIndex = 29;
            cmdClearTitle.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            cmdClearTitle.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdClearFilePath
            // 
            cmdClearFilePath.AcceptsFocus = false;
            Appearance12.Image = resources.GetObject("Appearance12.Image");
            Appearance12.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance12.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdClearFilePath.Appearance = Appearance12;
            cmdClearFilePath.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            cmdClearFilePath.Location = new System.Drawing.Point(212, 29);
            cmdClearFilePath.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            cmdClearFilePath.Name = "cmdClearFilePath";
            cmdClearFilePath.ShowFocusRect = false;
            cmdClearFilePath.ShowOutline = false;
            cmdClearFilePath.Size = new System.Drawing.Size(21, 21);
            cmdClearFilePath.TabIndex = 27;
            cmdClearFilePath.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            cmdClearFilePath.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // txtArtist
            // 
            txtArtist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtArtist.Location = new System.Drawing.Point(328, 29);
            txtArtist.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            txtArtist.Name = "txtArtist";
            txtArtist.Size = new System.Drawing.Size(130, 21);
            txtArtist.TabIndex = 4;
            // 
            // lblArtist
            // 
            lblArtist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblArtist.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblArtist.Location = new System.Drawing.Point(247, 29);
            lblArtist.Margin = new System.Windows.Forms.Padding(1);
            lblArtist.Name = "lblArtist";
            lblArtist.Size = new System.Drawing.Size(80, 21);
            lblArtist.TabIndex = 19;
            lblArtist.Text = "Artist";
            lblArtist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmdClearFileName
            // 
            cmdClearFileName.AcceptsFocus = false;
            Appearance13.Image = resources.GetObject("Appearance13.Image");
            Appearance13.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance13.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdClearFileName.Appearance = Appearance13;
            cmdClearFileName.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            cmdClearFileName.Location = new System.Drawing.Point(212, 54);
            cmdClearFileName.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            cmdClearFileName.Name = "cmdClearFileName";
            cmdClearFileName.ShowFocusRect = false;
            cmdClearFileName.ShowOutline = false;
            cmdClearFileName.Size = new System.Drawing.Size(21, 21);
            cmdClearFileName.TabIndex = 28;
            cmdClearFileName.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            cmdClearFileName.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // lblFileName
            // 
            lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblFileName.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblFileName.Location = new System.Drawing.Point(1, 54);
            lblFileName.Margin = new System.Windows.Forms.Padding(1);
            lblFileName.Name = "lblFileName";
            lblFileName.Size = new System.Drawing.Size(80, 21);
            lblFileName.TabIndex = 17;
            lblFileName.Text = "Filename ";
            lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtFileName
            // 
            txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtFileName.Location = new System.Drawing.Point(82, 54);
            txtFileName.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            txtFileName.Name = "txtFileName";
            txtFileName.Size = new System.Drawing.Size(130, 21);
            txtFileName.TabIndex = 2;
            // 
            // lblTitle
            // 
            lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            lblTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTitle.Location = new System.Drawing.Point(247, 4);
            lblTitle.Margin = new System.Windows.Forms.Padding(1);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new System.Drawing.Size(80, 21);
            lblTitle.TabIndex = 18;
            lblTitle.Text = "Title";
            lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtTitle
            // 
            txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtTitle.Location = new System.Drawing.Point(328, 4);
            txtTitle.Margin = new System.Windows.Forms.Padding(0, 1, 0, 1);
            txtTitle.Name = "txtTitle";
            txtTitle.Size = new System.Drawing.Size(130, 21);
            txtTitle.TabIndex = 3;
            // 
            // pnlDrag
            // 
            pnlDrag.BackgroundImage = (System.Drawing.Image)resources.GetObject("pnlDrag.BackgroundImage");
            pnlDrag.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            pnlDrag.Dock = System.Windows.Forms.DockStyle.Left;
            pnlDrag.Location = new System.Drawing.Point(0, 0);
            pnlDrag.Name = "pnlDrag";
            pnlDrag.Size = new System.Drawing.Size(48, 83);
            pnlDrag.TabIndex = 12;
            // 
            // ToolStrip1
            // 
            ToolStrip1.BackColor = System.Drawing.SystemColors.Control;
            ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { btnFilterSet, btnFilterClear, ToolStripSeparator5, btnPlay, btnEdit, btnDetails, ToolStripSeparator4, btnSideShow, btnSideHide, ToolStripSeparator11 });
            ToolStrip1.Location = new System.Drawing.Point(0, 107);
            ToolStrip1.Name = "ToolStrip1";
            ToolStrip1.Size = new System.Drawing.Size(1031, 25);
            ToolStrip1.TabIndex = 3;
            ToolStrip1.Text = "ToolStrip1";
            // 
            // btnFilterSet
            // 
            btnFilterSet.Image = (System.Drawing.Image)resources.GetObject("btnFilterSet.Image");
            btnFilterSet.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnFilterSet.Name = "btnFilterSet";
            btnFilterSet.Size = new System.Drawing.Size(77, 22);
            btnFilterSet.Text = "Set Filters";
            // 
            // btnFilterClear
            // 
            btnFilterClear.Image = (System.Drawing.Image)resources.GetObject("btnFilterClear.Image");
            btnFilterClear.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnFilterClear.Name = "btnFilterClear";
            btnFilterClear.Size = new System.Drawing.Size(104, 22);
            btnFilterClear.Text = "Remove Filters";
            // 
            // ToolStripSeparator5
            // 
            ToolStripSeparator5.Name = "ToolStripSeparator5";
            ToolStripSeparator5.Size = new System.Drawing.Size(6, 25);
            // 
            // btnPlay
            // 
            btnPlay.Image = (System.Drawing.Image)resources.GetObject("btnPlay.Image");
            btnPlay.ImageTransparentColor = System.Drawing.Color.White;
            btnPlay.Name = "btnPlay";
            btnPlay.Size = new System.Drawing.Size(99, 22);
            btnPlay.Text = "Preview Track";
            // 
            // btnEdit
            // 
            btnEdit.Image = (System.Drawing.Image)resources.GetObject("btnEdit.Image");
            btnEdit.ImageTransparentColor = System.Drawing.Color.White;
            btnEdit.Name = "btnEdit";
            btnEdit.Size = new System.Drawing.Size(78, 22);
            btnEdit.Text = "Edit Track";
            // 
            // btnDetails
            // 
            btnDetails.Image = (System.Drawing.Image)resources.GetObject("btnDetails.Image");
            btnDetails.ImageTransparentColor = System.Drawing.Color.White;
            btnDetails.Name = "btnDetails";
            btnDetails.Size = new System.Drawing.Size(83, 22);
            btnDetails.Text = "File Details";
            // 
            // ToolStripSeparator4
            // 
            ToolStripSeparator4.Name = "ToolStripSeparator4";
            ToolStripSeparator4.Size = new System.Drawing.Size(6, 25);
            // 
            // btnSideShow
            // 
            btnSideShow.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnSideShow.Name = "btnSideShow";
            btnSideShow.Size = new System.Drawing.Size(118, 22);
            btnSideShow.Text = "Show Media Sidebar";
            // 
            // btnSideHide
            // 
            btnSideHide.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnSideHide.Name = "btnSideHide";
            btnSideHide.Size = new System.Drawing.Size(114, 22);
            btnSideHide.Text = "Hide Media Sidebar";
            // 
            // ToolStripSeparator11
            // 
            ToolStripSeparator11.Name = "ToolStripSeparator11";
            ToolStripSeparator11.Size = new System.Drawing.Size(6, 25);
            // 
            // cmRClick
            // 
            cmRClick.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { PlayToolStripMenuItem, PlayFFmpegToolStripMenuItem, ToolStripSeparator23, mnuRplayvideo, ToolStripSeparatorFFmpeg, EditToolStripMenuItem, ToolStripSeparator13, FileDetailsToolStripMenuItem, ToolStripSeparator14, mnuFilterAddArtistContains, mnuFilterAddArtistIs, mnuFilterAddAlbumIs, ToolStripSeparator21, mnuFilterClear });
            cmRClick.Name = "cmRClick";
            cmRClick.Size = new System.Drawing.Size(207, 254);
            // 
            // PlayToolStripMenuItem
            // 
            PlayToolStripMenuItem.Name = "PlayToolStripMenuItem";
            PlayToolStripMenuItem.Size = new System.Drawing.Size(206, 22);
            PlayToolStripMenuItem.Text = "Preview Audio";
            // 
            // PlayFFmpegToolStripMenuItem
            // 
            PlayFFmpegToolStripMenuItem.Name = "PlayFFmpegToolStripMenuItem";
            PlayFFmpegToolStripMenuItem.Size = new System.Drawing.Size(206, 22);
            PlayFFmpegToolStripMenuItem.Text = "Preview Audio (FFmpeg)";
            // 
            // ToolStripSeparatorFFmpeg
            // 
            ToolStripSeparatorFFmpeg.Name = "ToolStripSeparatorFFmpeg";
            ToolStripSeparatorFFmpeg.Size = new System.Drawing.Size(203, 6);
            // 
            // mnuRplayvideo
            // 
            mnuRplayvideo.Name = "mnuRplayvideo";
            mnuRplayvideo.Size = new System.Drawing.Size(206, 22);
            mnuRplayvideo.Text = "Play Video";
            // 
            // ToolStripSeparator23
            // 
            ToolStripSeparator23.Name = "ToolStripSeparator23";
            ToolStripSeparator23.Size = new System.Drawing.Size(203, 6);
            // 
            // EditToolStripMenuItem
            // 
            EditToolStripMenuItem.Name = "EditToolStripMenuItem";
            EditToolStripMenuItem.Size = new System.Drawing.Size(206, 22);
            EditToolStripMenuItem.Text = "Edit";
            // 
            // ToolStripSeparator13
            // 
            ToolStripSeparator13.Name = "ToolStripSeparator13";
            ToolStripSeparator13.Size = new System.Drawing.Size(203, 6);
            // 
            // FileDetailsToolStripMenuItem
            // 
            FileDetailsToolStripMenuItem.Name = "FileDetailsToolStripMenuItem";
            FileDetailsToolStripMenuItem.Size = new System.Drawing.Size(206, 22);
            FileDetailsToolStripMenuItem.Text = "File Details";
            // 
            // ToolStripSeparator14
            // 
            ToolStripSeparator14.Name = "ToolStripSeparator14";
            ToolStripSeparator14.Size = new System.Drawing.Size(203, 6);
            // 
            // mnuFilterAddArtistContains
            // 
            mnuFilterAddArtistContains.Name = "mnuFilterAddArtistContains";
            mnuFilterAddArtistContains.Size = new System.Drawing.Size(206, 22);
            mnuFilterAddArtistContains.Text = "Add Filter Artist Contains";
            // 
            // mnuFilterAddArtistIs
            // 
            mnuFilterAddArtistIs.Name = "mnuFilterAddArtistIs";
            mnuFilterAddArtistIs.Size = new System.Drawing.Size(206, 22);
            mnuFilterAddArtistIs.Text = "Add Filter Artist Is";
            // 
            // mnuFilterAddAlbumIs
            // 
            mnuFilterAddAlbumIs.Name = "mnuFilterAddAlbumIs";
            mnuFilterAddAlbumIs.Size = new System.Drawing.Size(206, 22);
            mnuFilterAddAlbumIs.Text = "Add Filter Album Is";
            // 
            // ToolStripSeparator21
            // 
            ToolStripSeparator21.Name = "ToolStripSeparator21";
            ToolStripSeparator21.Size = new System.Drawing.Size(203, 6);
            // 
            // mnuFilterClear
            // 
            mnuFilterClear.Name = "mnuFilterClear";
            mnuFilterClear.Size = new System.Drawing.Size(206, 22);
            mnuFilterClear.Text = "Remove Filters";
            // 
            // ImageList1
            // 
            ImageList1.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
            ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            ImageList1.Images.SetKeyName(0, "lock.png");
            ImageList1.Images.SetKeyName(1, "lock_open.png");
            ImageList1.Images.SetKeyName(2, "window.png");
            ImageList1.Images.SetKeyName(3, "window_split_hor.png");
            ImageList1.Images.SetKeyName(4, "window_split_ver.png");
            // 
            // rClickLibrary
            // 
            rClickLibrary.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { rmnuCollection, ToolStripSeparator15, rmnuFilePath, rmnuFileName, rmnuFileExt, rmnuFileCreated, rmnuFIleModified, rmnuFileSize, rmnuFilePlayLength, rmnuFileFormat, rmnuBitRate, rmnuChannels, ToolStripSeparator6, rmnuid3TimeStamp, rmnuid3Tag, rmnuid3Title, rmnuid3Artist, rmnuid3Album, rmnuid3Track, rmnuid3Year, rmnuid3Genre, rmnuid3BPM, rmnuid3Comment, rmnuid3Encoder });
            rClickLibrary.Name = "cmRClick";
            rClickLibrary.Size = new System.Drawing.Size(158, 500);
            // 
            // rmnuCollection
            // 
            rmnuCollection.Name = "rmnuCollection";
            rmnuCollection.Size = new System.Drawing.Size(157, 22);
            rmnuCollection.Tag = "catalog";
            rmnuCollection.Text = "Collection";
            // 
            // ToolStripSeparator15
            // 
            ToolStripSeparator15.Name = "ToolStripSeparator15";
            ToolStripSeparator15.Size = new System.Drawing.Size(154, 6);
            // 
            // rmnuFilePath
            // 
            rmnuFilePath.Name = "rmnuFilePath";
            rmnuFilePath.Size = new System.Drawing.Size(157, 22);
            rmnuFilePath.Tag = "FilePath";
            rmnuFilePath.Text = "File Path";
            // 
            // rmnuFileName
            // 
            rmnuFileName.Name = "rmnuFileName";
            rmnuFileName.Size = new System.Drawing.Size(157, 22);
            rmnuFileName.Tag = "FileName";
            rmnuFileName.Text = "Filename";
            // 
            // rmnuFileExt
            // 
            rmnuFileExt.Name = "rmnuFileExt";
            rmnuFileExt.Size = new System.Drawing.Size(157, 22);
            rmnuFileExt.Tag = "FileExt";
            rmnuFileExt.Text = "File Extension";
            // 
            // rmnuFileCreated
            // 
            rmnuFileCreated.Name = "rmnuFileCreated";
            rmnuFileCreated.Size = new System.Drawing.Size(157, 22);
            rmnuFileCreated.Tag = "Created";
            rmnuFileCreated.Text = "File Created";
            // 
            // rmnuFIleModified
            // 
            rmnuFIleModified.Name = "rmnuFIleModified";
            rmnuFIleModified.Size = new System.Drawing.Size(157, 22);
            rmnuFIleModified.Tag = "Modified";
            rmnuFIleModified.Text = "File Modified";
            // 
            // rmnuFileSize
            // 
            rmnuFileSize.Name = "rmnuFileSize";
            rmnuFileSize.Size = new System.Drawing.Size(157, 22);
            rmnuFileSize.Tag = "FileSize";
            rmnuFileSize.Text = "File Size";
            // 
            // rmnuFilePlayLength
            // 
            rmnuFilePlayLength.Name = "rmnuFilePlayLength";
            rmnuFilePlayLength.Size = new System.Drawing.Size(157, 22);
            rmnuFilePlayLength.Tag = "FileLength";
            rmnuFilePlayLength.Text = "File Play Length";
            // 
            // rmnuFileFormat
            // 
            rmnuFileFormat.Name = "rmnuFileFormat";
            rmnuFileFormat.Size = new System.Drawing.Size(157, 22);
            rmnuFileFormat.Tag = "FileFormat";
            rmnuFileFormat.Text = "File Format";
            // 
            // rmnuBitRate
            // 
            rmnuBitRate.Name = "rmnuBitRate";
            rmnuBitRate.Size = new System.Drawing.Size(157, 22);
            rmnuBitRate.Tag = "Bitrate";
            rmnuBitRate.Text = "Bitrate";
            // 
            // rmnuChannels
            // 
            rmnuChannels.Name = "rmnuChannels";
            rmnuChannels.Size = new System.Drawing.Size(157, 22);
            rmnuChannels.Tag = "Channels";
            rmnuChannels.Text = "Channels";
            // 
            // ToolStripSeparator6
            // 
            ToolStripSeparator6.Name = "ToolStripSeparator6";
            ToolStripSeparator6.Size = new System.Drawing.Size(154, 6);
            // 
            // rmnuid3TimeStamp
            // 
            rmnuid3TimeStamp.Name = "rmnuid3TimeStamp";
            rmnuid3TimeStamp.Size = new System.Drawing.Size(157, 22);
            rmnuid3TimeStamp.Tag = "tag_Stamp";
            rmnuid3TimeStamp.Text = "TimeStamp";
            // 
            // rmnuid3Tag
            // 
            rmnuid3Tag.Name = "rmnuid3Tag";
            rmnuid3Tag.Size = new System.Drawing.Size(157, 22);
            rmnuid3Tag.Tag = "tag_Type";
            rmnuid3Tag.Text = "Tag";
            // 
            // rmnuid3Title
            // 
            rmnuid3Title.Name = "rmnuid3Title";
            rmnuid3Title.Size = new System.Drawing.Size(157, 22);
            rmnuid3Title.Tag = "tag_Title";
            rmnuid3Title.Text = "Title";
            // 
            // rmnuid3Artist
            // 
            rmnuid3Artist.Name = "rmnuid3Artist";
            rmnuid3Artist.Size = new System.Drawing.Size(157, 22);
            rmnuid3Artist.Tag = "tag_Artist";
            rmnuid3Artist.Text = "Artist";
            // 
            // rmnuid3Album
            // 
            rmnuid3Album.Name = "rmnuid3Album";
            rmnuid3Album.Size = new System.Drawing.Size(157, 22);
            rmnuid3Album.Tag = "tag_Album";
            rmnuid3Album.Text = "Album";
            // 
            // rmnuid3Track
            // 
            rmnuid3Track.Name = "rmnuid3Track";
            rmnuid3Track.Size = new System.Drawing.Size(157, 22);
            rmnuid3Track.Tag = "tag_Track";
            rmnuid3Track.Text = "Track";
            // 
            // rmnuid3Year
            // 
            rmnuid3Year.Name = "rmnuid3Year";
            rmnuid3Year.Size = new System.Drawing.Size(157, 22);
            rmnuid3Year.Tag = "tag_Year";
            rmnuid3Year.Text = "Year";
            // 
            // rmnuid3Genre
            // 
            rmnuid3Genre.Name = "rmnuid3Genre";
            rmnuid3Genre.Size = new System.Drawing.Size(157, 22);
            rmnuid3Genre.Tag = "tag_Genre";
            rmnuid3Genre.Text = "Genre";
            // 
            // rmnuid3BPM
            // 
            rmnuid3BPM.Name = "rmnuid3BPM";
            rmnuid3BPM.Size = new System.Drawing.Size(157, 22);
            rmnuid3BPM.Tag = "tag_BPM";
            rmnuid3BPM.Text = "BPM";
            // 
            // rmnuid3Comment
            // 
            rmnuid3Comment.Name = "rmnuid3Comment";
            rmnuid3Comment.Size = new System.Drawing.Size(157, 22);
            rmnuid3Comment.Tag = "tag_Comment";
            rmnuid3Comment.Text = "Comment";
            // 
            // rmnuid3Encoder
            // 
            rmnuid3Encoder.Name = "rmnuid3Encoder";
            rmnuid3Encoder.Size = new System.Drawing.Size(157, 22);
            rmnuid3Encoder.Tag = "tag_Encoder";
            rmnuid3Encoder.Text = "Encoder";
            // 
            // UltraToolTips
            // 
            UltraToolTips.ContainingControl = this;
            // 
            // ImageListBusy
            // 
            ImageListBusy.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageListBusy.ImageStream");
            ImageListBusy.TransparentColor = System.Drawing.Color.Transparent;
            ImageListBusy.Images.SetKeyName(0, "busy_ready.png");
            ImageListBusy.Images.SetKeyName(1, "busy_busy.png");
            // 
            // pnlRight
            // 
            pnlRight.BackColor = System.Drawing.SystemColors.ControlDark;
            pnlRight.Controls.Add(Panel1);
            pnlRight.Controls.Add(ugMedia);
            pnlRight.Controls.Add(pnlSideSpacer);
            pnlRight.Controls.Add(ugFileTag);
            pnlRight.Controls.Add(pnlSideTop);
            pnlRight.Dock = System.Windows.Forms.DockStyle.Right;
            pnlRight.Location = new System.Drawing.Point(761, 132);
            pnlRight.Name = "pnlRight";
            pnlRight.Padding = new System.Windows.Forms.Padding(6);
            pnlRight.Size = new System.Drawing.Size(270, 458);
            pnlRight.TabIndex = 5;
            // 
            // Panel1
            // 
            Panel1.BackColor = System.Drawing.SystemColors.ControlDark;
            Panel1.Dock = System.Windows.Forms.DockStyle.Top;
            Panel1.Location = new System.Drawing.Point(6, 399);
            Panel1.Name = "Panel1";
            Panel1.Size = new System.Drawing.Size(258, 20);
            Panel1.TabIndex = 10;
            // 
            // ugMedia
            // 
            ugMedia.Controls.Add(ugFilePanel);
            ugMedia.Dock = System.Windows.Forms.DockStyle.Top;
            ugMedia.ExpandedSize = new System.Drawing.Size(258, 126);
            ugMedia.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.CheckOnExpand;
            ugMedia.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            ugMedia.Location = new System.Drawing.Point(6, 273);
            ugMedia.Name = "ugMedia";
            ugMedia.ShowFocus = false;
            ugMedia.Size = new System.Drawing.Size(258, 126);
            ugMedia.TabIndex = 9;
            ugMedia.Text = "File";
            ugMedia.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Report;
            // 
            // ugFilePanel
            // 
            ugFilePanel.Controls.Add(btnFileEdit);
            ugFilePanel.Controls.Add(btnFileInfo);
            ugFilePanel.Controls.Add(chkAutoPreview);
            ugFilePanel.Controls.Add(cmdPreviewPlay);
            ugFilePanel.Controls.Add(txtFileInfo);
            ugFilePanel.Dock = System.Windows.Forms.DockStyle.Fill;
            ugFilePanel.Location = new System.Drawing.Point(2, 20);
            ugFilePanel.Name = "ugFilePanel";
            ugFilePanel.Size = new System.Drawing.Size(254, 104);
            ugFilePanel.TabIndex = 0;
            // 
            // btnFileEdit
            // 
            btnFileEdit.AcceptsFocus = false;
            Appearance2.Image = resources.GetObject("Appearance1.Image");
            Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle;
            btnFileEdit.Appearance = Appearance2;
            btnFileEdit.ImageSize = new System.Drawing.Size(32, 32);
            btnFileEdit.Location = new System.Drawing.Point(57, 27);
            btnFileEdit.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            btnFileEdit.Name = "btnFileEdit";
            btnFileEdit.ShowFocusRect = false;
            btnFileEdit.Size = new System.Drawing.Size(48, 48);
            btnFileEdit.TabIndex = 98;
            btnFileEdit.TabStop = false;
            btnFileEdit.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // btnFileInfo
            // 
            btnFileInfo.AcceptsFocus = false;
            Appearance3.Image = resources.GetObject("Appearance2.Image");
            Appearance3.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance3.ImageVAlign = Infragistics.Win.VAlign.Middle;
            btnFileInfo.Appearance = Appearance3;
            btnFileInfo.ImageSize = new System.Drawing.Size(32, 32);
            btnFileInfo.Location = new System.Drawing.Point(105, 27);
            btnFileInfo.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            btnFileInfo.Name = "btnFileInfo";
            btnFileInfo.ShowFocusRect = false;
            btnFileInfo.Size = new System.Drawing.Size(48, 48);
            btnFileInfo.TabIndex = 96;
            btnFileInfo.TabStop = false;
            btnFileInfo.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // chkAutoPreview
            // 
            chkAutoPreview.BackColorInternal = System.Drawing.Color.Transparent;
            chkAutoPreview.Location = new System.Drawing.Point(9, 80);
            chkAutoPreview.Name = "chkAutoPreview";
            chkAutoPreview.Size = new System.Drawing.Size(237, 20);
            chkAutoPreview.TabIndex = 95;
            chkAutoPreview.Text = "Auto-preview tracks";
            // 
            // cmdPreviewPlay
            // 
            cmdPreviewPlay.AcceptsFocus = false;
            Appearance18.Image = resources.GetObject("Appearance3.Image");
            Appearance18.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance18.ImageVAlign = Infragistics.Win.VAlign.Middle;
            cmdPreviewPlay.Appearance = Appearance18;
            cmdPreviewPlay.ImageSize = new System.Drawing.Size(32, 32);
            cmdPreviewPlay.Location = new System.Drawing.Point(9, 27);
            cmdPreviewPlay.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            cmdPreviewPlay.Name = "cmdPreviewPlay";
            cmdPreviewPlay.ShowFocusRect = false;
            cmdPreviewPlay.Size = new System.Drawing.Size(48, 48);
            cmdPreviewPlay.TabIndex = 93;
            cmdPreviewPlay.TabStop = false;
            cmdPreviewPlay.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // txtFileInfo
            // 
            txtFileInfo.Location = new System.Drawing.Point(9, 2);
            txtFileInfo.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            txtFileInfo.Name = "txtFileInfo";
            txtFileInfo.ReadOnly = true;
            txtFileInfo.Size = new System.Drawing.Size(235, 21);
            txtFileInfo.TabIndex = 92;
            txtFileInfo.TabStop = false;
            // 
            // pnlSideSpacer
            // 
            pnlSideSpacer.BackColor = System.Drawing.SystemColors.ControlDark;
            pnlSideSpacer.Dock = System.Windows.Forms.DockStyle.Top;
            pnlSideSpacer.Location = new System.Drawing.Point(6, 253);
            pnlSideSpacer.Name = "pnlSideSpacer";
            pnlSideSpacer.Size = new System.Drawing.Size(258, 20);
            pnlSideSpacer.TabIndex = 8;
            // 
            // ugFileTag
            // 
            Appearance19.BackColor = System.Drawing.Color.Silver;
            Appearance19.BackColor2 = System.Drawing.Color.White;
            Appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            ugFileTag.Appearance = Appearance19;
            ugFileTag.Controls.Add(ugTagPanel);
            ugFileTag.Dock = System.Windows.Forms.DockStyle.Top;
            ugFileTag.ExpandedSize = new System.Drawing.Size(258, 208);
            ugFileTag.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.CheckOnExpand;
            Appearance20.FontData.Name = "Tahoma";
            ugFileTag.HeaderAppearance = Appearance20;
            ugFileTag.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            ugFileTag.Location = new System.Drawing.Point(6, 45);
            ugFileTag.Name = "ugFileTag";
            ugFileTag.ShowFocus = false;
            ugFileTag.Size = new System.Drawing.Size(258, 208);
            ugFileTag.TabIndex = 7;
            ugFileTag.Text = "File Tag";
            ugFileTag.UseAppStyling = false;
            ugFileTag.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Report;
            // 
            // ugTagPanel
            // 
            ugTagPanel.Controls.Add(lblCollection);
            ugTagPanel.Controls.Add(cmbCollection);
            ugTagPanel.Controls.Add(chkLocked);
            ugTagPanel.Controls.Add(txtTagComment);
            ugTagPanel.Controls.Add(lblTagComment);
            ugTagPanel.Controls.Add(txtTagYear);
            ugTagPanel.Controls.Add(lblTagYear);
            ugTagPanel.Controls.Add(txtTagAlbum);
            ugTagPanel.Controls.Add(lblTagAlbum);
            ugTagPanel.Controls.Add(lblTagLink);
            ugTagPanel.Controls.Add(txtTagArtist);
            ugTagPanel.Controls.Add(lblTagArtist);
            ugTagPanel.Controls.Add(txtTagTitle);
            ugTagPanel.Controls.Add(lblTagTitle);
            ugTagPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            ugTagPanel.Location = new System.Drawing.Point(2, 20);
            ugTagPanel.Name = "ugTagPanel";
            ugTagPanel.Size = new System.Drawing.Size(254, 186);
            ugTagPanel.TabIndex = 0;
            // 
            // lblCollection
            // 
            lblCollection.BackColor = System.Drawing.Color.Transparent;
            lblCollection.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblCollection.Location = new System.Drawing.Point(9, 157);
            lblCollection.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            lblCollection.Name = "lblCollection";
            lblCollection.Size = new System.Drawing.Size(53, 19);
            lblCollection.TabIndex = 102;
            lblCollection.Text = "Collection";
            lblCollection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // cmbCollection
            // 
            cmbCollection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cmbCollection.FormattingEnabled = true;
            cmbCollection.Location = new System.Drawing.Point(64, 157);
            cmbCollection.Name = "cmbCollection";
            cmbCollection.Size = new System.Drawing.Size(222, 21);
            cmbCollection.TabIndex = 101;
            // 
            // chkLocked
            // 
            Appearance21.ImageHAlign = Infragistics.Win.HAlign.Center;
            Appearance21.ImageVAlign = Infragistics.Win.VAlign.Middle;
            chkLocked.Appearance = Appearance21;
            chkLocked.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            chkLocked.Checked = true;
            chkLocked.CheckState = System.Windows.Forms.CheckState.Checked;
            chkLocked.Location = new System.Drawing.Point(63, 3);
            chkLocked.Name = "chkLocked";
            chkLocked.Size = new System.Drawing.Size(21, 20);
            chkLocked.Style = Infragistics.Win.EditCheckStyle.Custom;
            chkLocked.TabIndex = 51;
            chkLocked.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // txtTagComment
            // 
            txtTagComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtTagComment.Location = new System.Drawing.Point(63, 121);
            txtTagComment.Margin = new System.Windows.Forms.Padding(2);
            txtTagComment.Name = "txtTagComment";
            txtTagComment.Size = new System.Drawing.Size(223, 21);
            txtTagComment.TabIndex = 50;
            // 
            // lblTagComment
            // 
            lblTagComment.BackColor = System.Drawing.Color.Transparent;
            lblTagComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTagComment.Location = new System.Drawing.Point(9, 121);
            lblTagComment.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            lblTagComment.Name = "lblTagComment";
            lblTagComment.Size = new System.Drawing.Size(65, 21);
            lblTagComment.TabIndex = 49;
            lblTagComment.Text = "Comment";
            lblTagComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtTagYear
            // 
            txtTagYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtTagYear.Location = new System.Drawing.Point(63, 98);
            txtTagYear.Margin = new System.Windows.Forms.Padding(2);
            txtTagYear.Name = "txtTagYear";
            txtTagYear.Size = new System.Drawing.Size(223, 21);
            txtTagYear.TabIndex = 48;
            // 
            // lblTagYear
            // 
            lblTagYear.BackColor = System.Drawing.Color.Transparent;
            lblTagYear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTagYear.Location = new System.Drawing.Point(9, 98);
            lblTagYear.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            lblTagYear.Name = "lblTagYear";
            lblTagYear.Size = new System.Drawing.Size(65, 21);
            lblTagYear.TabIndex = 47;
            lblTagYear.Text = "Year";
            lblTagYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtTagAlbum
            // 
            txtTagAlbum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtTagAlbum.Location = new System.Drawing.Point(63, 75);
            txtTagAlbum.Margin = new System.Windows.Forms.Padding(2);
            txtTagAlbum.Name = "txtTagAlbum";
            txtTagAlbum.Size = new System.Drawing.Size(223, 21);
            txtTagAlbum.TabIndex = 46;
            // 
            // lblTagAlbum
            // 
            lblTagAlbum.BackColor = System.Drawing.Color.Transparent;
            lblTagAlbum.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTagAlbum.Location = new System.Drawing.Point(9, 75);
            lblTagAlbum.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            lblTagAlbum.Name = "lblTagAlbum";
            lblTagAlbum.Size = new System.Drawing.Size(65, 21);
            lblTagAlbum.TabIndex = 45;
            lblTagAlbum.Text = "Album";
            lblTagAlbum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTagLink
            // 
            lblTagLink.AutoSize = true;
            lblTagLink.BackColor = System.Drawing.Color.Transparent;
            lblTagLink.Location = new System.Drawing.Point(90, 8);
            lblTagLink.Name = "lblTagLink";
            lblTagLink.Size = new System.Drawing.Size(32, 13);
            lblTagLink.TabIndex = 44;
            lblTagLink.TabStop = true;
            lblTagLink.Text = "None";
            // 
            // txtTagArtist
            // 
            txtTagArtist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtTagArtist.Location = new System.Drawing.Point(63, 52);
            txtTagArtist.Margin = new System.Windows.Forms.Padding(2);
            txtTagArtist.Name = "txtTagArtist";
            txtTagArtist.Size = new System.Drawing.Size(223, 21);
            txtTagArtist.TabIndex = 42;
            // 
            // lblTagArtist
            // 
            lblTagArtist.BackColor = System.Drawing.Color.Transparent;
            lblTagArtist.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTagArtist.Location = new System.Drawing.Point(9, 52);
            lblTagArtist.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            lblTagArtist.Name = "lblTagArtist";
            lblTagArtist.Size = new System.Drawing.Size(65, 21);
            lblTagArtist.TabIndex = 41;
            lblTagArtist.Text = "Artist";
            lblTagArtist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtTagTitle
            // 
            txtTagTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtTagTitle.Location = new System.Drawing.Point(63, 29);
            txtTagTitle.Margin = new System.Windows.Forms.Padding(2);
            txtTagTitle.Name = "txtTagTitle";
            txtTagTitle.Size = new System.Drawing.Size(223, 21);
            txtTagTitle.TabIndex = 40;
            // 
            // lblTagTitle
            // 
            lblTagTitle.BackColor = System.Drawing.Color.Transparent;
            lblTagTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            lblTagTitle.Location = new System.Drawing.Point(9, 29);
            lblTagTitle.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            lblTagTitle.Name = "lblTagTitle";
            lblTagTitle.Size = new System.Drawing.Size(65, 21);
            lblTagTitle.TabIndex = 39;
            lblTagTitle.Text = "Title";
            lblTagTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pnlSideTop
            // 
            pnlSideTop.BackColor = System.Drawing.SystemColors.ControlDark;
            pnlSideTop.Dock = System.Windows.Forms.DockStyle.Top;
            pnlSideTop.Location = new System.Drawing.Point(6, 6);
            pnlSideTop.Name = "pnlSideTop";
            pnlSideTop.Size = new System.Drawing.Size(258, 39);
            pnlSideTop.TabIndex = 6;
            // 
            // uSplit1
            // 
            uSplit1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Hand;
            uSplit1.Dock = System.Windows.Forms.DockStyle.Right;
            uSplit1.Location = new System.Drawing.Point(753, 132);
            uSplit1.Name = "uSplit1";
            uSplit1.RestoreExtent = 270;
            uSplit1.Size = new System.Drawing.Size(8, 458);
            uSplit1.TabIndex = 6;
            uSplit1.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // iGridLibrary
            // 
            iGridLibrary.DefaultCol.CellStyle = IGrid1DefaultCellStyle;
            iGridLibrary.DefaultCol.ColHdrStyle = IGrid1DefaultColHdrStyle;
            iGridLibrary.Dock = System.Windows.Forms.DockStyle.Fill;
            iGridLibrary.Header.Height = 17;
            iGridLibrary.Location = new System.Drawing.Point(0, 132);
            iGridLibrary.Name = "iGridLibrary";
            iGridLibrary.RowHeader.Width = 18;
            iGridLibrary.Size = new System.Drawing.Size(753, 458);
            iGridLibrary.TabIndex = 8;
            // 
            // frmMain
            // 
            AllowDrop = true;
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(1031, 614);
            Controls.Add(iGridLibrary);
            Controls.Add(uSplit1);
            Controls.Add(pnlRight);
            Controls.Add(ToolStrip1);
            Controls.Add(panelTopMain);
            Controls.Add(StatusStrip1);
            Controls.Add(MenuStrip1);
            Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MainMenuStrip = MenuStrip1;
            Margin = new System.Windows.Forms.Padding(2);
            MinimumSize = new System.Drawing.Size(675, 250);
            Name = "frmMain";
            RightToLeftLayout = true;
            Text = "AMPS Media Manager";
            MenuStrip1.ResumeLayout(false);
            MenuStrip1.PerformLayout();
            StatusStrip1.ResumeLayout(false);
            StatusStrip1.PerformLayout();
            panelTopMain.ResumeLayout(false);
            pnlTableTop.ResumeLayout(false);
            pnlTableTop.PerformLayout();
            ToolStrip1.ResumeLayout(false);
            ToolStrip1.PerformLayout();
            cmRClick.ResumeLayout(false);
            rClickLibrary.ResumeLayout(false);
            pnlRight.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)ugMedia).EndInit();
            ugMedia.ResumeLayout(false);
            ugFilePanel.ResumeLayout(false);
            ugFilePanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)chkAutoPreview).EndInit();
            ((System.ComponentModel.ISupportInitialize)ugFileTag).EndInit();
            ugFileTag.ResumeLayout(false);
            ugTagPanel.ResumeLayout(false);
            ugTagPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)chkLocked).EndInit();
            ((System.ComponentModel.ISupportInitialize)iGridLibrary).EndInit();
            FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmMain_FormClosing);
            Load += new System.EventHandler(frmMain_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
