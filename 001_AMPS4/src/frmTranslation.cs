/*
 * Declares a form that holds two parallel menu trees, dozens of caption labels and several tab
 * pages, all in internal fields so other classes in the assembly can read them through a
 * frmTranslation instance. The constructor calls InitializeComponent, which in the WinForms
 * designer pattern is where these fields are created. Two catalog batch-update menu items are not
 * fields: their properties build them on first read, one with a Hebrew caption and one with an
 * English caption. SetMenusHeb and SetMenusEng both hand the form held in Publics.fMain to
 * modTranslation.ApplyTranslation, and the Load handler calls PrepareHebrewMenus.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace AMPS4
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmTranslation : System.Windows.Forms.Form
    {
        /// <summary>
        /// Backing field for the mhToolsDanceKeyBulk property. It stays null until that property is
        /// first read, so other code should go through the property rather than this field.
        /// </summary>
        private ToolStripMenuItem _mhToolsDanceKeyBulk;
        /// <summary>
        /// Backing field for mnuToolsDanceKeyBulk, filled lazily in the same way as
        /// _mhToolsDanceKeyBulk.
        /// </summary>
        private ToolStripMenuItem _mnuToolsDanceKeyBulk;
        /// <summary>
        /// In the WinForms designer pattern, this container collects components the form owns that
        /// are not child controls.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Internal rather than private, so any class in the AMPS4 assembly can reach these
        /// controls and their text through an instance of this form.
        /// </summary>
        internal TabControl TabControl1;
        internal TabPage TabPage2;
        /// <summary>
        /// First of the two menu strips. Items prefixed mh below match the mnu items declared under
        /// mnuE suffix for suffix (mhFileExit and mnuFileExit, for example), so a change to one
        /// tree normally calls for the same change to its counterpart.
        /// </summary>
        internal MenuStrip mnuH;
        internal ToolStripMenuItem mhFile;
        internal ToolStripMenuItem mhPlayer;
        internal ToolStripMenuItem mhFilePlayList;
        internal ToolStripMenuItem mhUtility;
        /// <summary>
        /// Separator numbers are not shared between the trees. This ToolStripSeparator8 sits after
        /// mhUtility, the same position that ToolStripSeparator7 holds after mnuUtility, so pair
        /// separators by position and not by number.
        /// </summary>
        internal ToolStripSeparator ToolStripSeparator8;
        internal ToolStripMenuItem mhFileLoadList;
        internal ToolStripMenuItem mhFileClearList;
        internal ToolStripSeparator ToolStripSeparator9;
        internal ToolStripMenuItem mhFileSaveList;
        internal ToolStripMenuItem mhFileSaveHistory;
        internal ToolStripSeparator ToolStripSeparator15;
        internal ToolStripMenuItem mhFileRedClear;
        internal ToolStripSeparator ToolStripSeparator18;
        internal ToolStripMenuItem mhFilePrint;
        internal ToolStripSeparator ToolStripSeparator19;
        internal ToolStripMenuItem mhFileExit;
        internal ToolStripMenuItem mhCommands;
        internal ToolStripMenuItem mhCmdFastKeys;
        internal ToolStripSeparator ToolStripSeparator25;
        /// <summary>
        /// The playback command items match mnuCmdAuto through mnuCmdPlayPause in the other tree,
        /// in the same order.
        /// </summary>
        internal ToolStripMenuItem mhCmdAuto;
        internal ToolStripMenuItem mhCmdPlay;
        internal ToolStripMenuItem mhCmdBack;
        internal ToolStripMenuItem mhCmdStop;
        internal ToolStripMenuItem mhCmdPause;
        internal ToolStripMenuItem mhCmdNext;
        internal ToolStripMenuItem mhCmdPlayPause;
        internal ToolStripSeparator ToolStripSeparator26;
        /// <summary>
        /// Volume, speed and pitch come as down/up pairs, with the down item declared first in each
        /// pair, in both trees.
        /// </summary>
        internal ToolStripMenuItem mhCmdVolDown;
        internal ToolStripMenuItem mhCmdVolUp;
        internal ToolStripMenuItem mhCmdSpeedDown;
        internal ToolStripMenuItem mhCmdSpeedUp;
        internal ToolStripMenuItem mhCmdPitchDown;
        internal ToolStripMenuItem mhCmdPitchUp;
        internal ToolStripMenuItem mhEdit;
        internal ToolStripMenuItem mhEditAdd;
        internal ToolStripMenuItem mhEditDelete;
        internal ToolStripMenuItem mhEditDelete2;
        internal ToolStripSeparator ToolStripSeparator40;
        internal ToolStripMenuItem mhEditScanWizard;
        internal ToolStripSeparator ToolStripSeparator41;
        internal ToolStripMenuItem mhEditPrefs;
        internal ToolStripMenuItem mhView;
        internal ToolStripMenuItem mhViewColumns;
        internal ToolStripSeparator ToolStripSeparator42;
        internal ToolStripMenuItem mhViewTools;
        /// <summary>
        /// Tool and low-profile view choices are numbered from zero: Tool0 to Tool2 and LowProfile0
        /// to LowProfile1.
        /// </summary>
        internal ToolStripMenuItem mhViewTool0;
        internal ToolStripMenuItem mhViewTool1;
        internal ToolStripMenuItem mhViewTool2;
        internal ToolStripMenuItem mhViewLowProfile;
        internal ToolStripMenuItem mhViewLowProfile0;
        internal ToolStripMenuItem mhViewLowProfile1;
        internal ToolStripSeparator ToolStripSeparator43;
        internal ToolStripMenuItem mhViewComplete;
        internal ToolStripMenuItem mhViewValid;
        internal ToolStripMenuItem mhViewOffline;
        internal ToolStripMenuItem mhLang;
        /// <summary>
        /// Three language items, English, Hebrew and Hybrid, with Hybrid set apart by a separator.
        /// The same layout is repeated under mnuLang.
        /// </summary>
        internal ToolStripMenuItem mhLangEng;
        internal ToolStripMenuItem mhLangHeb;
        internal ToolStripSeparator ToolStripSeparator44;
        internal ToolStripMenuItem mhLangHybrid;
        internal ToolStripMenuItem mhTools;
        internal ToolStripMenuItem mhToolsValidate;
        internal ToolStripSeparator ToolStripSeparator45;
        /// <summary>
        /// The other tree declares mnuToolsVolScan right after its tag-scan item. The mh
        /// counterpart, mhToolsVolScan, is declared near the end of the field list instead.
        /// </summary>
        internal ToolStripMenuItem mhToolsTagScan;
        internal ToolStripSeparator ToolStripSeparator46;
        internal ToolStripMenuItem mhToolsPlayHistory;
        internal ToolStripSeparator ToolStripSeparator47;
        internal ToolStripMenuItem mhToolsDTW;
        internal ToolStripMenuItem mhToolsDictionary;
        internal ToolStripSeparator ToolStripSeparator48;
        internal ToolStripMenuItem mhToolsTTC;
        internal ToolStripSeparator ToolStripSeparator49;
        internal ToolStripMenuItem mhToolsData;
        internal ToolStripMenuItem mhToolsRefresh;
        internal ToolStripSeparator ToolStripSeparator50;
        internal ToolStripMenuItem mhToolsDBMngr;
        internal ToolStripSeparator ToolStripSeparator52;
        internal ToolStripMenuItem mhToolsOptions;
        internal ToolStripMenuItem mhWin;
        /// <summary>
        /// Window items, including the WinPro submenu fields that follow, are mirrored one for one
        /// by the mnuWin fields.
        /// </summary>
        internal ToolStripMenuItem mhWinHistory1;
        internal ToolStripSeparator ToolStripSeparator53;
        internal ToolStripMenuItem mhWinSkins;
        internal ToolStripMenuItem mhWinPro;
        internal ToolStripMenuItem mhWinProPanes;
        internal ToolStripMenuItem mhWinProHistory1;
        internal ToolStripMenuItem mhWinProHistory2;
        internal ToolStripMenuItem mhWinProShow;
        internal ToolStripMenuItem mhWinProShowClock;
        internal ToolStripMenuItem mhWinProShowFader;
        internal ToolStripSeparator ToolStripSeparator54;
        internal ToolStripMenuItem mhWinProShowRequests;
        internal ToolStripMenuItem mhWinProShowNotepad;
        internal ToolStripSeparator ToolStripSeparator55;
        internal ToolStripMenuItem mhWinProShowPlayer1;
        internal ToolStripMenuItem mhWinProShowPlayer2;
        internal ToolStripMenuItem mhWinProShowHistory0;
        internal ToolStripSeparator ToolStripSeparator56;
        internal ToolStripMenuItem mhWinProShowLogo;
        internal ToolStripMenuItem mhWinProShowLiveNotes;
        internal ToolStripMenuItem mhWinProShowLiveLyrics;
        internal ToolStripSeparator ToolStripSeparator57;
        /// <summary>
        /// This tree declares Spacer1, Spacer2 and Spacer4 here. mhWinProShowSpacer3 is declared
        /// further down, among the labels, so search the whole list when pairing spacer items.
        /// </summary>
        internal ToolStripMenuItem mhWinProShowSpacer1;
        internal ToolStripMenuItem mhWinProShowSpacer2;
        internal ToolStripMenuItem mhWinProShowSpacer4;
        internal ToolStripSeparator ToolStripSeparator58;
        internal ToolStripMenuItem mhWinProResize;
        internal ToolStripMenuItem mhWinProDrag;
        internal ToolStripSeparator ToolStripSeparator59;
        internal ToolStripMenuItem mhWinProLoad;
        internal ToolStripMenuItem mhWinProSave;
        internal ToolStripSeparator ToolStripSeparator60;
        internal ToolStripMenuItem mhWinProReset;
        internal ToolStripSeparator ToolStripSeparator61;
        internal ToolStripMenuItem mhWinProLogo;
        internal ToolStripMenuItem mhWinProSkins;
        internal ToolStripMenuItem mhGroups;
        internal ToolStripMenuItem mhHelp;
        internal ToolStripMenuItem mhHelpMedia;
        internal ToolStripSeparator ToolStripSeparator62;
        internal ToolStripMenuItem mhHelpTips;
        internal ToolStripMenuItem mhHelpGetTips;
        internal ToolStripSeparator ToolStripSeparator63;
        internal ToolStripMenuItem mhHelpRegister;
        internal ToolStripSeparator ToolStripSeparator64;
        internal ToolStripMenuItem mhHelpAbout;
        /// <summary>
        /// Labels from here on carry captions as their text. A field ending in Heb usually has a
        /// partner without the suffix further down, such as lblTrackMngrHeb and lblTrackMngr, or
        /// lblFindHeb and lblFind.
        /// </summary>
        internal Label lblCancel;
        internal Label lblOK;
        internal ToolStripMenuItem mhWinProShowSpacer3;
        internal Label lblNo;
        internal Label lblYes;
        internal Label lblApply;
        internal Label lblNext;
        internal Label lblBack;
        internal Label lblClose;
        internal Label lblTracksDisplayedHeb;
        internal Label lblExit;
        internal Label lblBatchFix;
        internal Label lblScan;
        /// <summary>
        /// Tag scanner captions, covering the choices of copying, erasing or comparing tag data
        /// between the database and the file, and the sync states.
        /// </summary>
        internal Label lblFileTagScanner;
        internal Label lblTracksToProcess;
        internal Label lblNoDataTag;
        internal Label lblNoFileTag;
        internal Label lblEraseDatabaseTag;
        internal Label lblEraseFileTag;
        internal Label lblCopyDatabaseToFile;
        internal Label lblCopyFileToDatabase;
        internal Label lblDatabaseTagData;
        internal Label lblFileTagData;
        internal Label lblTagSyncOK;
        internal Label lblTagSyncError;
        internal Label lblTagNoData;
        internal Label lblTagAll;
        /// <summary>
        /// TabPage3 begins the next group of Heb-suffixed labels: list, manager, player and search
        /// captions.
        /// </summary>
        internal TabPage TabPage3;
        internal Label lblValidating;
        internal Label lblSaveListHeb;
        internal Label lblLoadListHeb;
        internal Label lblTrackMngrHeb;
        internal Label lblPlayerHeb;
        internal Label lblShowHeb;
        internal Label lblCategoriesHeb;
        internal Label lblSubTabsHeb;
        internal Label lblFindHeb;
        internal Label lblSearchHeb;
        /// <summary>
        /// Play history and playlist labels are numbered, with both 1 and 2 variants. Note the
        /// differing case of lblPlaylist2 and lblPlayList1 when referencing them.
        /// </summary>
        internal Label lblPlayHistory;
        internal Label lblPlayHistory2;
        internal Label lblPlayHistory1;
        internal Label lblPlaylist2;
        internal Label lblPlayList1;
        internal Label lblRequestList;
        internal Label lblTotalTimeHeb;
        internal Label lblEndTimeHeb;
        internal Label lblOr;
        internal Label lblAnd;
        /// <summary>
        /// Second menu strip. Its mnu items pair with the mh items of mnuH by suffix, although a
        /// few names break the pattern.
        /// </summary>
        internal MenuStrip mnuE;
        internal ToolStripMenuItem mnuFile;
        internal ToolStripMenuItem mnuPlayer;
        internal ToolStripMenuItem mnuFilePlayList;
        internal ToolStripMenuItem mnuUtility;
        internal ToolStripSeparator ToolStripSeparator7;
        internal ToolStripMenuItem mnuFileLoadList;
        internal ToolStripMenuItem mnuFileClearList;
        internal ToolStripSeparator ToolStripSeparator24;
        internal ToolStripMenuItem mnuFileSaveList;
        internal ToolStripMenuItem mnuFileSaveHistory;
        internal ToolStripSeparator ToolStripSeparator23;
        internal ToolStripMenuItem mnuFileRedClear;
        internal ToolStripSeparator ToolStripSeparator4;
        internal ToolStripMenuItem mnuFilePrint;
        internal ToolStripSeparator ToolStripSeparator20;
        internal ToolStripMenuItem mnuFileExit;
        internal ToolStripMenuItem mnuCommands;
        internal ToolStripMenuItem mnuCmdFastKeys;
        internal ToolStripSeparator ToolStripSeparator21;
        internal ToolStripMenuItem mnuCmdAuto;
        internal ToolStripMenuItem mnuCmdPlay;
        internal ToolStripMenuItem mnuCmdBack;
        internal ToolStripMenuItem mnuCmdStop;
        internal ToolStripMenuItem mnuCmdPause;
        internal ToolStripMenuItem mnuCmdNext;
        internal ToolStripMenuItem mnuCmdPlayPause;
        internal ToolStripSeparator ToolStripSeparator22;
        internal ToolStripMenuItem mnuCmdVolDown;
        /// <summary>
        /// The lowercase c in mnucmdVolUp differs from its neighbours. C# is case-sensitive, so
        /// references must use this exact spelling.
        /// </summary>
        internal ToolStripMenuItem mnucmdVolUp;
        internal ToolStripMenuItem mnuCmdSpeedDown;
        internal ToolStripMenuItem mnuCmdSpeedUp;
        internal ToolStripMenuItem mnuCmdPitchDown;
        internal ToolStripMenuItem mnuCmdPitchUp;
        internal ToolStripMenuItem mnuEdit;
        internal ToolStripMenuItem mnuEditAdd;
        internal ToolStripMenuItem mnuEditDelete;
        internal ToolStripMenuItem mnuEditDelete2;
        internal ToolStripSeparator ToolStripSeparator3;
        internal ToolStripMenuItem mnuEditScanWizard;
        internal ToolStripSeparator ToolStripSeparator39;
        internal ToolStripMenuItem mnuEditPrefs;
        internal ToolStripMenuItem mnuView;
        internal ToolStripMenuItem mnuViewColumns;
        internal ToolStripSeparator ToolStripSeparator11;
        internal ToolStripMenuItem mnuViewTools;
        internal ToolStripMenuItem mnuViewTool0;
        internal ToolStripMenuItem mnuViewTool1;
        internal ToolStripMenuItem mnuViewTool2;
        internal ToolStripMenuItem mnuViewLowProfile;
        internal ToolStripMenuItem mnuViewLowProfile0;
        internal ToolStripMenuItem mnuViewLowProfile1;
        internal ToolStripSeparator ToolStripSeparator6;
        internal ToolStripMenuItem mnuViewComplete;
        internal ToolStripMenuItem mnuViewValid;
        internal ToolStripMenuItem mnuViewOffline;
        internal ToolStripMenuItem mnuLang;
        internal ToolStripMenuItem mnuLangEng;
        internal ToolStripMenuItem mnuLangHeb;
        internal ToolStripSeparator ToolStripSeparator1;
        internal ToolStripMenuItem mnuLangHybrid;
        internal ToolStripMenuItem mnuTools;
        internal ToolStripMenuItem mnuToolsValidate;
        internal ToolStripSeparator ToolStripSeparator12;
        internal ToolStripMenuItem mnuToolsTagScan;
        /// <summary>
        /// Counterpart of mhToolsVolScan, declared here next to the tag-scan item.
        /// </summary>
        internal ToolStripMenuItem mnuToolsVolScan;
        internal ToolStripSeparator ToolStripSeparator27;
        internal ToolStripMenuItem mnuToolsPlayHistory;
        internal ToolStripSeparator ToolStripSeparator5;
        internal ToolStripMenuItem mnuToolsDTW;
        internal ToolStripMenuItem mnuToolsDictionary;
        /// <summary>
        /// A separator with its own name, VMMline, rather than a numbered ToolStripSeparator. It
        /// sits before the VMM items.
        /// </summary>
        internal ToolStripSeparator VMMline;
        internal ToolStripMenuItem mnuToolsVMM;
        internal ToolStripMenuItem mnuToolsVMMTitles;
        internal ToolStripMenuItem mnuToolsVMMNames;
        internal ToolStripMenuItem mnuToolsLyrics;
        internal ToolStripSeparator ToolStripSeparator37;
        internal ToolStripMenuItem mnuToolsTTC;
        /// <summary>
        /// The mh counterparts of mnuToolsVMM through mnuToolsBulk are declared after this whole
        /// tree, from mhToolsVMM onward.
        /// </summary>
        internal ToolStripMenuItem mnuToolsPHC;
        internal ToolStripMenuItem mnuToolsBulk;
        internal ToolStripSeparator ToolStripSeparator17;
        internal ToolStripMenuItem mnuToolsData;
        internal ToolStripMenuItem mnuToolsRefresh;
        internal ToolStripSeparator ToolStripSeparator13;
        internal ToolStripMenuItem mnuToolsDBMngr;
        internal ToolStripSeparator ToolStripSeparator38;
        internal ToolStripMenuItem mnuToolsOptions;
        internal ToolStripMenuItem mnuWin;
        internal ToolStripMenuItem mnuWinHistory1;
        internal ToolStripSeparator ToolStripSeparator28;
        internal ToolStripMenuItem mnuWinSkins;
        internal ToolStripMenuItem mnuWinPro;
        internal ToolStripMenuItem mnuWinProPanes;
        internal ToolStripMenuItem mnuWinProHistory1;
        internal ToolStripMenuItem mnuWinProHistory2;
        internal ToolStripMenuItem mnuWinProShow;
        internal ToolStripMenuItem mnuWinProShowClock;
        internal ToolStripMenuItem mnuWinProShowFader;
        internal ToolStripSeparator ToolStripSeparator33;
        internal ToolStripMenuItem mnuWinProShowRequests;
        internal ToolStripMenuItem mnuWinProShowNotepad;
        internal ToolStripSeparator ToolStripSeparator34;
        internal ToolStripMenuItem mnuWinProShowPlayer1;
        internal ToolStripMenuItem mnuWinProShowPlayer2;
        internal ToolStripMenuItem mnuWinProShowHistory0;
        internal ToolStripSeparator ToolStripSeparator35;
        internal ToolStripMenuItem mnuWinProShowLogo;
        internal ToolStripMenuItem mnuWinProShowLiveNotes;
        internal ToolStripMenuItem mnuWinProShowLiveLyrics;
        internal ToolStripSeparator ToolStripSeparator36;
        internal ToolStripMenuItem mnuWinProShowSpacer1;
        internal ToolStripMenuItem mnuWinProShowSpacer2;
        /// <summary>
        /// Unlike the mh tree, Spacer1 to Spacer4 are declared in sequence here.
        /// </summary>
        internal ToolStripMenuItem mnuWinProShowSpacer3;
        internal ToolStripMenuItem mnuWinProShowSpacer4;
        internal ToolStripSeparator ToolStripSeparator32;
        internal ToolStripMenuItem mnuWinProResize;
        internal ToolStripMenuItem mnuWinProDrag;
        internal ToolStripSeparator ToolStripSeparator30;
        internal ToolStripMenuItem mnuWinProLoad;
        internal ToolStripMenuItem mnuWinProSave;
        internal ToolStripSeparator ToolStripSeparator31;
        internal ToolStripMenuItem mnuWinProReset;
        internal ToolStripSeparator ToolStripSeparator29;
        internal ToolStripMenuItem mnuWinProLogo;
        internal ToolStripMenuItem mnuWinProSkins;
        internal ToolStripMenuItem mnuGroups;
        internal ToolStripMenuItem mnuHelp;
        internal ToolStripMenuItem mnuHelpMedia;
        internal ToolStripSeparator ToolStripSeparator16;
        internal ToolStripMenuItem mnuHelpTips;
        internal ToolStripMenuItem mnuHelpGetTips;
        internal ToolStripSeparator ToolStripSeparator10;
        internal ToolStripMenuItem mnuHelpRegister;
        internal ToolStripSeparator ToolStripSeparator2;
        internal ToolStripMenuItem mnuHelpAbout;
        /// <summary>
        /// mh counterparts of the VMM, lyrics, PHC and bulk tools items, declared after the mnu
        /// tree rather than inside the mh block.
        /// </summary>
        internal ToolStripMenuItem mhToolsVMM;
        internal ToolStripMenuItem mhToolsVMMTitles;
        internal ToolStripMenuItem mhToolsVMMNames;
        internal ToolStripMenuItem mhToolsLyrics;
        internal ToolStripSeparator ToolStripSeparator65;
        internal ToolStripMenuItem mhToolsPHC;
        internal ToolStripMenuItem mhToolsBulk;
        internal Label lblExitAmps;
        internal Label lblQuitProgram;
        /// <summary>
        /// TabPage4 introduces unsuffixed captions for catalog fields (composer, writer, performer,
        /// style and so on) and for the screens whose Heb-suffixed versions appear earlier.
        /// </summary>
        internal TabPage TabPage4;
        internal Label lblOther;
        internal Label lblLine;
        internal Label lblPartner;
        internal Label lblCircle;
        internal Label lblYear;
        internal Label lblCreator;
        internal Label lblType;
        internal Label lblSubTab;
        internal Label lblStyle;
        internal Label lblPerformer;
        internal Label lblWriter;
        internal Label lblComposer;
        internal Label lblFind;
        internal Label lblSearch;
        internal Label lblCategories;
        internal Label lblShow;
        internal Label lblSubTabs;
        internal Label lblSaveList;
        internal Label lblLoadList;
        internal Label lblTrackMngr;
        internal Label lblPlayer;
        internal Label lblOptions;
        internal Label lblDone;
        internal Label lblCancelled;
        internal Label lblLyricsRootHeb;
        internal Label lblBlank;
        internal Label lblHakol;
        internal Label lblStop;
        internal Label lblSave;
        /// <summary>
        /// Player and random tool items, added as two mnu/mh pairs. From here on, pairs tend to be
        /// declared next to each other.
        /// </summary>
        internal ToolStripMenuItem mnuToolsPlayer;
        internal ToolStripMenuItem mnuToolsRandom;
        internal ToolStripMenuItem mhToolsPlayer;
        internal ToolStripMenuItem mhToolsRandom;
        /// <summary>
        /// TabPage5 and TabPage6 group the load and save captions: from and to, list names, and the
        /// playlist and database kinds.
        /// </summary>
        internal TabPage TabPage5;
        internal Label lblLoadFrom;
        internal Label lblLoadTo;
        internal Label lblLoad;
        internal Label lblDelete;
        internal Label lblRename;
        internal TabPage TabPage6;
        internal Label lblAllLists;
        internal Label lblClear;
        internal Label lblPlayer2;
        internal Label lblPlayer1;
        internal Label lblPlaylists;
        internal Label lblSaveTo;
        internal Label lblSaveFrom;
        internal Label lblM3Uplaylist;
        internal Label lblAmps3Playlist;
        internal Label lblAmps4Database;
        internal ToolStripMenuItem mhToolsAnalytics;
        internal ToolStripMenuItem mnuToolsAnalytics;
        /// <summary>
        /// Both names use lowercase tools, and mnutoolsVMMcatalog also uses a lowercase c.
        /// References must match each spelling exactly.
        /// </summary>
        internal ToolStripMenuItem mhtoolsVMMCatalog;
        internal ToolStripMenuItem mnutoolsVMMcatalog;
        /// <summary>
        /// These two use the word Window rather than the Win prefix of the other window items.
        /// </summary>
        internal ToolStripMenuItem mnuWindowUnlock;
        internal ToolStripMenuItem mhWindowUnlock;
        internal Label lblLoadLastSearchHeb;
        internal Label lblLoadLastSearch;
        internal ToolStripMenuItem mhEditSelectAll;
        internal ToolStripMenuItem mnuEditSelectAll;
        internal ToolStripMenuItem mhToolsParams;
        internal ToolStripMenuItem mnuToolsParams;
        internal ToolStripMenuItem mhWinProShowPlayerFx;
        internal ToolStripMenuItem mnuWinProShowPlayerFx;
        internal ToolStripMenuItem mhWinProShowGroupInfo;
        internal ToolStripSeparator ToolStripSeparator67;
        internal ToolStripMenuItem mnuWinProShowGroupInfo;
        internal ToolStripSeparator ToolStripSeparator66;
        /// <summary>
        /// This pair, and the live items below, use the mnuh prefix for the first tree instead of
        /// mh. mnuhLiveSync pairs with mnuSyncLive, with the words in swapped order.
        /// </summary>
        internal ToolStripMenuItem mnuhWinProCustom;
        internal ToolStripMenuItem mnuWinProCustom;
        internal ToolStripMenuItem mnuhLive;
        internal ToolStripMenuItem mnuhAudioBoxLive;
        internal ToolStripMenuItem mnuhLiveSync;
        internal ToolStripMenuItem mnuLive;
        internal ToolStripMenuItem mnuAudioBoxLive;
        internal ToolStripMenuItem mnuSyncLive;
        internal ToolStripMenuItem mhHelpSupport;
        internal ToolStripMenuItem mnuHelpSupport;
        /// <summary>
        /// The dance-key items are plain fields. Their batch-update companions are the lazily built
        /// properties below.
        /// </summary>
        internal ToolStripMenuItem mhToolsDanceKeys;
        internal ToolStripMenuItem mhToolsVolScan;
        internal ToolStripMenuItem mnuToolsDanceKeys;

        /// <summary>
        /// Built on first read with a Hebrew caption and cached, so every later read returns the
        /// same item; handlers or menu placement added through one read carry over to the next. The
        /// getter does not add the item to any menu strip, and there is no setter, so the cached
        /// instance cannot be swapped from outside.
        /// </summary>
        public ToolStripMenuItem mhToolsDanceKeyBulk {
            get {
                // Null means the item has not been created yet. Nothing here resets the field, so
                // this branch runs only on the first read.
                if (_mhToolsDanceKeyBulk == null)
                {
                    _mhToolsDanceKeyBulk = new ToolStripMenuItem("עיבוד קבוצתי של נתוני הקטלוג");
                }
                return _mhToolsDanceKeyBulk;
            }
        }

        /// <summary>
        /// English twin of mhToolsDanceKeyBulk, captioned Dance Catalog Batch Update and cached the
        /// same way in _mnuToolsDanceKeyBulk.
        /// </summary>
        public ToolStripMenuItem mnuToolsDanceKeyBulk {
            get {
                if (_mnuToolsDanceKeyBulk == null)
                {
                    _mnuToolsDanceKeyBulk = new ToolStripMenuItem("Dance Catalog Batch Update");
                }
                return _mnuToolsDanceKeyBulk;
            }
        }

        public frmTranslation()
        {
            // Runs first so that the internal control fields, which are null until assigned, exist
            // before any caller reads them.
            InitializeComponent();
        }

        /// <summary>
        /// Has the EventHandler signature, so it can serve as the form's Load handler. It calls
        /// PrepareHebrewMenus each time the form loads.
        /// </summary>
        private void frmTranslation_Load(object sender, EventArgs e)
        {
            PrepareHebrewMenus();
        }

        /// <summary>
        /// Private and parameterless, so it can act only on this form's own fields. Its one caller
        /// here is frmTranslation_Load.
        /// </summary>
        private void PrepareHebrewMenus()
        {
        }

        /// <summary>
        /// Targets the form stored in Publics.fMain, not this instance, so whatever
        /// ApplyTranslation changes lands on that form. No language value is passed; the call is
        /// the same one that SetMenusEng makes.
        /// </summary>
        public void SetMenusHeb()
        {
            modTranslation.ApplyTranslation(Publics.fMain);
        }

        /// <summary>
        /// Makes the same call as SetMenusHeb, with Publics.fMain as the target and no argument
        /// that selects a language.
        /// </summary>
        public void SetMenusEng()
        {
            modTranslation.ApplyTranslation(Publics.fMain);
        }
    }
}
