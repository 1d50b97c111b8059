/*
 * Holds the state of the main form as one partial class. It declares plain flags, counters, cached
 * sizes and strings, compile-time constants, two kinds of timer and a worker thread, Win32 imports
 * from user32, and the controls and components behind the form's menus, grids, players, docking
 * panes and search panel. Nothing here runs by itself: each field keeps its type default (false,
 * 0, null, Size.Empty, Point.Empty) until another member of the form assigns it. The
 * DesignerGenerated attribute from Microsoft.VisualBasic.CompilerServices marks the class as
 * belonging to the form designer.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinToolTip;
using Microsoft.Web.WebView2.WinForms;
using Microsoft.VisualBasic.CompilerServices;
using SharpLibrary.WinControls;
using TenTec.Windows.iGridLib;
using TenTec.Windows.iGridLib.Filtering;

namespace AMPS4
{
    [DesignerGenerated]
    public partial class frmMain : Form {
        /// <summary>
        /// Every bool field here without an initializer starts as false, and every int field as 0.
        /// A check that runs before anything assigns them sees the off or zero state, not an error.
        /// </summary>
        private bool bRestartFlag;

        private bool bShuttingDown;

        internal IK_DragDropManager GridDragDrop;

        /// <summary>
        /// Public and mutable, so any code holding the form can replace this image. Image wraps a
        /// GDI+ handle. Replacing the field without disposing the old instance keeps that handle
        /// alive until finalization, and drawing an image after it has been disposed throws.
        /// </summary>
        public Image RawClockImage;
        private bool bBlockFilter;
        /// <summary>
        /// Unlike the volatile fields further down, these bools carry no guarantee that a write on
        /// one thread is seen by a read on another. They behave as expected when only the UI thread
        /// reads and writes them.
        /// </summary>
        private bool bWorkerBusy;
        private bool bRequestPending;
        private bool bNoFilter;
        /// <summary>
        /// Null until assigned. Calling a member such as Length or Trim on it before then throws
        /// NullReferenceException, while string.IsNullOrEmpty and == comparisons accept null.
        /// </summary>
        private string sFilter;
        /// <summary>
        /// Null until an array is created, and fixed in length once it is. Indexing it at or past
        /// Length throws IndexOutOfRangeException, so its size has to be kept in step with whatever
        /// count it is indexed against.
        /// </summary>
        private bool[] bShown;
        /// <summary>
        /// Both counts start at 0. An integer ratio such as iVisibleRows * 100 / iTotalRows gives
        /// 40 for 2 of 5 rows, but throws DivideByZeroException while iTotalRows is still 0.
        /// </summary>
        private int iTotalRows;
        private int iVisibleRows;
        /// <summary>
        /// Starts at 0, which is also the first valid row index. Its default therefore cannot tell
        /// "no row yet" apart from "row 0".
        /// </summary>
        private int iGridRowLast;
        private int iViewFilter;
        private int iTabLevel;
        private int iSubTabLevel;
        private int iSub1TabLevel;
        private int iSub2TabLevel;
        private int iESCcount;
        private bool bFastKeys;
        private bool bShowMarked;
        private bool bShowSubTabs;
        private bool bShowCats;
        /// <summary>
        /// Null until assigned. A char array is mutable and compared by reference, so two arrays
        /// holding the same letters are not == to each other, and comparing their contents needs a
        /// loop or SequenceEqual.
        /// </summary>
        private char[] CatChars;
        private int iCatFound;
        private bool bExtraCatsCreated;
        private bool bProcessingTabs;
        /// <summary>
        /// Point is a struct, so this starts as (0, 0) rather than null. (0, 0) is also a real
        /// screen position at the top-left of the primary display, so the default cannot mean
        /// "never saved".
        /// </summary>
        private Point myWindowPos;
        /// <summary>
        /// Public and null until assigned. Any member reached through it before a song is stored
        /// throws NullReferenceException.
        /// </summary>
        public Song LastDisplaySong;
        public Library library;
        /// <summary>
        /// An unassigned DateTime equals DateTime.MinValue. Subtracting a positive TimeSpan from
        /// that value, or calling AddDays with a negative number on it, throws
        /// ArgumentOutOfRangeException instead of wrapping.
        /// </summary>
        private DateTime dtAncient;
        /// <summary>
        /// ContextMenuStrip is a Component. One created in code and not added to the components
        /// container is not disposed together with the form, so it needs its own Dispose call.
        /// </summary>
        private ContextMenuStrip _cmsLiveZoom;
        private bool bProDrag;
        private bool bProResize;

        private TrackInfoPopup _libraryInfoPopup;

        private bool _playlistInfoTipHover;

        private TenTec.Windows.iGridLib.iGrid _playlistInfoTipGrid;

        /// <summary>
        /// Used as a Forms.Timer Interval, 400 gives a Tick no sooner than 400 ms after Start, and
        /// later if the UI thread is busy at that moment.
        /// </summary>
        private const int INFO_TIP_HOVER_MS = 400;

        /// <summary>
        /// System.Windows.Forms.Timer raises Tick on the UI thread through the message loop, so
        /// handlers may touch controls. Ticks never overlap, but they are delayed while the UI
        /// thread is busy. The same holds for tmrPlayerFillCheck, tmrDeferredVMM, tmrClock,
        /// tmrLoadDelay and tmrRequests.
        /// </summary>
        private System.Windows.Forms.Timer _infoTipHoverTimer;

        /// <summary>
        /// Together with _infoTipPendingObj this holds one grid and one object, so only a single
        /// pending tip target can be tracked at a time.
        /// </summary>
        private TenTec.Windows.iGridLib.iGrid _infoTipPendingGrid;

        private object _infoTipPendingObj;

        private bool _libraryKeyNav;

        /// <summary>
        /// System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
        /// set. Its handler must reach controls through Invoke or BeginInvoke on the form. Elapsed
        /// calls can also overlap when one handler runs longer than the interval.
        /// </summary>
        private System.Timers.Timer _tmrDragPoll;

        /// <summary>
        /// Point is two ints copied as a pair, and copying it is not atomic. If one thread writes
        /// it while another reads it, the reader can get X from one write and Y from another.
        /// volatile cannot be applied to a struct of this kind.
        /// </summary>
        private Point _dragPollMouseDownPos;

        /// <summary>
        /// Volatile because it is read and written on different threads: _tmrDragPoll is a
        /// System.Timers.Timer. Volatile makes each single read see the latest write. A check
        /// followed by a set is still two separate steps, so two threads can both pass the same
        /// check before either one writes.
        /// </summary>
        private volatile bool _dragPollIsDragging;

        /// <summary>
        /// Win32 virtual-key code of the left mouse button, as passed to GetAsyncKeyState.
        /// </summary>
        private const int VK_LBUTTON = 1;

        /// <summary>
        /// The high-order bit of the returned short is set while the key is down at the moment of
        /// the call, so a negative value means pressed. The low-order bit is not a reliable
        /// "pressed since last call" signal. For mouse buttons the state is that of the physical
        /// button. With left and right swapped in the system settings, VK_LBUTTON follows the
        /// physical left button.
        /// </summary>
        [DllImport("user32", EntryPoint = "GetAsyncKeyState")]
        private static extern short GetAsyncKeyState(int vKey);

        /// <summary>
        /// Returns a COLORREF laid out as 0x00BBGGRR, with red in the low byte. Color.FromArgb on
        /// the raw value swaps red and blue, while ColorTranslator.FromWin32 reads it correctly.
        /// The argument must be a Win32 system color index such as the COLOR_* constants below.
        /// </summary>
        [DllImport("user32", EntryPoint = "GetSysColor")]
        public static extern int GetSysColor(int nIndex);

        /// <summary>
        /// Exported only by recent Windows 10 builds and later Windows, not by earlier versions. On
        /// systems without it, the first call throws EntryPointNotFoundException. A result of 96
        /// means 100% scaling, so 144 gives a factor of 144 / 96 = 1.5.
        /// </summary>
        [DllImport("user32", EntryPoint = "GetDpiForSystem")]
        private static extern uint GetDpiForSystem();

        /// <summary>
        /// With CharSet.Auto on .NET Framework this binds to FindWindowW on current Windows. Either
        /// argument may be null to match any class or any title. Only top-level windows are
        /// searched, and IntPtr.Zero comes back when nothing matches.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "FindWindow", CharSet = CharSet.Auto)]
        private static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

        /// <summary>
        /// These guard flags start false. A flag set on entry and cleared on exit only stays
        /// correct if the clear also runs when the guarded code throws, which a finally block
        /// ensures.
        /// </summary>
        private bool bSuppressPlayerLayout;

        private System.Windows.Forms.Timer tmrPlayerFillCheck;

        private bool _bInPlayerLayout;

        private bool _bInLayoutGuard;

        private System.Windows.Forms.Timer tmrDeferredVMM;

        private bool bVMMSignal;

        /// <summary>
        /// DirectoryInfo reads its properties, such as Exists, once and caches them. The values
        /// stay as first read until Refresh is called, even if the folder is created or removed in
        /// the meantime.
        /// </summary>
        private DirectoryInfo VMMdi;

        /// <summary>
        /// A new System.Threading.Thread is a foreground thread unless IsBackground is set to true.
        /// A foreground thread still running keeps the process alive after the form closes. Start
        /// can be called once per Thread instance; a second call throws ThreadStateException.
        /// </summary>
        private System.Threading.Thread VMMThread;

        private bool bAutoLoadSettings;

        /// <summary>
        /// A non-modal form that has been closed is disposed. A field still pointing at it then
        /// sees IsDisposed as true, and calling Show on it throws ObjectDisposedException, so a
        /// single instance kept this way has to be checked and recreated.
        /// </summary>
        private frmLive fLiveSingleton;

        private bool _liveReady;

        private bool _noCacheOnExit;

        private bool LiveAgentExpectedRunning;

        private int LiveAgentDownSeconds;

        private int LiveAgentSilentStarts;

        /// <summary>
        /// With this limit of 3 and a counter that starts at 0, a test of counter &gt;= limit trips
        /// on the third counted start, and a test of counter &gt; limit trips on the fourth.
        /// </summary>
        private const int LiveAgentSilentStartLimit = 3;

        private int _liveWakeSeconds;

        /// <summary>
        /// Volatile so a loop polling these flags on one thread sees writes made on another,
        /// instead of a cached value. As with _dragPollIsDragging, testing and then setting one of
        /// them is not atomic.
        /// </summary>
        private volatile bool bListenerRunning;

        private volatile bool bAwake;

        private bool _sessionErrorShowing;

        private bool _startingLiveAgent;

        /// <summary>
        /// MemoryStream keeps its buffer in managed memory. After writing, Position sits at the
        /// end, so it must be reset to 0 before reading back. ToArray still returns the data after
        /// the stream is closed.
        /// </summary>
        private MemoryStream memoryStream;

        private MemoryStream memoryStreamPro;

        private int ClockTickle;

        private bool bDrawRed;

        private bool bDrawBlue;

        private bool bList1Hidden;

        private bool bList2Hidden;

        private bool bGroupsLocked;

        /// <summary>
        /// Public and writable by any caller, so nothing here stops it from holding a negative
        /// count or one that no longer matches the groups it stands for.
        /// </summary>
        public int iGroupsCount;

        private bool bAutoPreview;

        /// <summary>
        /// RClickLibrary and cmFlags use the older ContextMenu and MenuItem classes rather than
        /// ContextMenuStrip. Their entries are MenuItem objects, they raise Popup instead of
        /// Opening, and ToolStrip renderers do not apply to them.
        /// </summary>
        private ContextMenu RClickLibrary;

        /// <summary>
        /// Win32 system color index for the active window caption, passed to GetSysColor.
        /// </summary>
        public const int COLOR_ACTIVECAPTION = 2;

        /// <summary>
        /// Win32 system color index for the second color of the active caption gradient, passed to
        /// GetSysColor.
        /// </summary>
        public const int COLOR_GRADIENTACTIVECAPTION = 27;

        /// <summary>
        /// Both start false. Code that runs before startup finishes, such as early event handlers,
        /// sees them as not yet set.
        /// </summary>
        private bool bStartupComplete;

        private bool bStartupLoadArmed;

        private TenTec.Windows.iGridLib.Filtering.iGAutoFilterManager _liveGridFilterManager;

        /// <summary>
        /// Fonts wrap GDI+ handles. When one of these fields is replaced, the old instance has to
        /// be disposed, or its handle lives on until finalization.
        /// </summary>
        private System.Drawing.Font _fxBankFont;

        private System.Drawing.Font _fxTrackFont;

        /// <summary>
        /// Starts as 0.0. Floating-point division by 0.0 does not throw but yields Infinity, or NaN
        /// for 0.0 / 0.0, and those values carry silently into any size computed from them.
        /// </summary>
        private double _activeManualSf;

        private int m_iFieldsRowHeight;

        /// <summary>
        /// Every _lastSize_* field starts as Size.Empty (0 x 0) until first assigned. Because of
        /// that, the first comparison against a real control size always differs.
        /// </summary>
        private Size _lastSize_panelLibraryGrid;

        /// <summary>
        /// These strings are all null until assigned, not empty. Concatenation treats null as
        /// empty, but instance calls such as Split or Contains on them throw
        /// NullReferenceException.
        /// </summary>
        private string searchkey;

        private string SelectedCategories;

        private string sTypeKey;

        private string key;

        private string selectedtext;

        private bool _bResolutionScaled;

        private bool _bSearchPanelScaled;

        /// <summary>
        /// Starts as 0. The Font constructor throws ArgumentException when its em size is 0 or
        /// less, or is infinite or NaN, so this value must be set before it is used to build a
        /// font.
        /// </summary>
        private float _subTabFontSize;

        /// <summary>
        /// Starts as 0. With a real value, 144 / 96 in integer arithmetic gives 1 and loses the .5,
        /// while 144 / 96f gives 1.5. Integer division by this field while it is still 0 throws
        /// DivideByZeroException.
        /// </summary>
        private int _subTabFontDpi;

        private bool _subTabFontCheckPending;

        private ContextMenuStrip _cmsFaderPresets;

        /// <summary>
        /// Together with RowToBeAdded this forms one song and row pair, so only one pair is held at
        /// a time. RowToBeAdded starts at 0, which is a valid row index, so only the song being
        /// null marks the pair as empty.
        /// </summary>
        private Song SongToBeAdded;

        private int RowToBeAdded;

        private Size _lastSize_pnlData;

        private Size _lastSize_ugBoxPanel3;

        private Size _lastSize_ubBoxPanel6;

        private string sText;

        /// <summary>
        /// Negative, so it can never equal a zero-based index or a count.
        /// </summary>
        private const int RequestsFromDefault3 = -2;

        /// <summary>
        /// Comparing strings with == or string.Equals is ordinal and case-sensitive by default. A
        /// key stored with different casing than this constant therefore does not match it.
        /// </summary>
        private const string REQUEST_TAB_ALL = "RequestTabAll";

        private UltraTabStripControl uTabsRequests;

        private Size _lastSize_pnlCategories;

        private Size _lastSize_panelLowerTabs;

        private Size _lastSize_pnlPlayList1Info;

        private Size _lastSize_pnlPlayList2Info;

        private Size _lastSize_pnlClock;

        /// <summary>
        /// A Forms.Timer keeps running while its Tick handler executes. If the handler pumps
        /// messages, for example through MessageBox.Show or Application.DoEvents, Tick can fire
        /// again and re-enter the handler before the first call returns. A flag set around the body
        /// can detect that.
        /// </summary>
        private bool _inRequestsTick;

        /// <summary>
        /// With 20 items taken per tick, a backlog of 45 clears in three ticks of 20, 20 and 5, and
        /// a backlog of 60 clears in exactly three.
        /// </summary>
        private const int LIVE_EVENT_MAX_TRIES = 50;

        private const int LiveEventsPerTick = 20;

        private Size _lastSize_pnlPlayer;

        private Size _lastSize_pnlPlayer2;

        /// <summary>
        /// C# integer arithmetic is unchecked by default. Incrementing this past int.MaxValue wraps
        /// to int.MinValue instead of throwing, so only equality between two versions stays
        /// meaningful, not which one is larger.
        /// </summary>
        private int _dockRepaintVersion;

        private bool _dockRepaintFlipped;

        private bool _dockRepaintOrigResize;

        private Size _lastSize_pnlLiveTop;

        private LyricsWebPane livePane;

        /// <summary>
        /// Designer container. Components added to it are disposed when it is disposed.
        /// </summary>
        private IContainer components;

        internal MenuStrip MenuStrip1;

        internal ToolStripMenuItem mnuFile;

        internal ToolStripMenuItem mnuFileExit;

        internal ToolStripMenuItem mnuView;

        internal ToolStripMenuItem mnuViewColumns;

        internal iGCellStyle IGrid1DefaultCellStyle1;

        internal iGColHdrStyle IGrid1DefaultColHdrStyle1;

        internal iGCellStyle IGrid1RowTextColCellStyle1;

        internal ToolStripMenuItem mnuLang;

        internal ToolStripMenuItem mnuLangEng;

        internal ToolStripMenuItem mnuLangHeb;

        internal ToolStripSeparator ToolStripSeparator1;

        internal ToolStripMenuItem mnuLangHybrid;

        internal ContextMenuStrip cmRClick;

        internal ToolStripMenuItem mnuEdit;

        internal ToolStripMenuItem mnuGroups;

        internal ToolStripMenuItem mnuHelp;

        internal ToolStripMenuItem mnuHelpRegister;

        internal ToolStripSeparator ToolStripSeparator2;

        internal ToolStripMenuItem mnuHelpAbout;

        internal ToolStripMenuItem mnuEditAdd;

        internal ToolStripMenuItem mnuEditDelete;

        internal ToolStripSeparator ToolStripSeparator6;

        internal ImageList ImageList32;

        internal ImageList ImageList16;

        internal ImageList ImageList16B;

        internal Panel pnlPlayer;

        internal Panel pnlData;

        internal Panel pnlBoxes;

        internal UltraExpandableGroupBox ugBox3;

        internal UltraExpandableGroupBoxPanel ubBoxPanel6;

        internal Button btnMapHistory;

        internal Panel Panel1;

        internal UltraExpandableGroupBox ugBox2;

        internal UltraExpandableGroupBoxPanel ugBoxPanel3;

        internal UltraButton btnFileInfo;

        internal UltraButton btnFileEdit;

        internal UltraButton btnFileBrowse;

        internal TextBox txtFileInfo;

        internal Panel panelBox1;

        internal UltraExpandableGroupBox ugBox1;

        internal UltraExpandableGroupBoxPanel UltraExpandableGroupBoxPanel1;

        internal Panel pnlLibraryData;

        internal Panel panelLibraryGrid;

        internal Panel pnlCategories;

        internal UltraDockManager DockManager;

        internal AutoHideControl _frmMainAutoHideControl;

        internal UnpinnedTabArea _frmMainUnpinnedTabAreaTop;

        internal UnpinnedTabArea _frmMainUnpinnedTabAreaBottom;

        internal UnpinnedTabArea _frmMainUnpinnedTabAreaLeft;

        internal UnpinnedTabArea _frmMainUnpinnedTabAreaRight;

        internal ToolStripMenuItem mnuTools;

        internal ToolStripMenuItem mnuToolsDictionary;

        internal ToolStripMenuItem mnuToolsValidate;

        internal Panel pnlSearch;

        internal Panel pnlPlayList1;

        internal iGCellStyle IGrid1DefaultCellStyle;

        internal iGColHdrStyle IGrid1DefaultColHdrStyle;

        internal iGCellStyle IGrid1RowTextColCellStyle;

        internal ToolStripMenuItem mnuPlayer;

        internal ToolStripMenuItem mnuUtility;

        internal ToolStripSeparator ToolStripSeparator7;

        internal Panel panelButtons;

        internal PlayProgressBar4.PlayProgressBar4 PlayProgressBar1;

        internal Label lblTrackName;

        internal UltraButton btnNext;

        internal UltraButton btnStop;

        internal UltraButton btnPause;

        internal UltraButton btnPlay;

        internal UltraButton btnBack;

        internal ImageList ImageListPlay;

        internal iGCellStyle IGrid1DefaultCellStyle2;

        internal iGColHdrStyle IGrid1DefaultColHdrStyle2;

        internal iGCellStyle IGrid1RowTextColCellStyle2;

        internal Panel pnlPlayList1C;

        private ImageList ImageListLibrary;

        private ContextMenu cmFlags;

        private MenuItem fMenuItemFlagRed;

        private MenuItem fMenuItemFlagBlue;

        private MenuItem fMenuItemFlagYellow;

        private MenuItem fMenuItemFlagGreen;

        private MenuItem fMenuItemDelimiter3;

        private MenuItem fMenuItemFlagComplete;

        private MenuItem fMenuItemFlagClear;

        internal ToolStripSeparator ToolStripSeparator12;

        internal ToolStripMenuItem mnuToolsData;

        internal ToolStripSeparator ToolStripSeparator3;

        internal ToolStripMenuItem mnuEditScanWizard;

        internal ToolStripMenuItem mnuToolsRefresh;

        internal ToolStripSeparator ToolStripSeparator13;

        internal ToolStripMenuItem mnuToolsDBMngr;

        internal ToolStripMenuItem mnuHelpMedia;

        internal ToolStripSeparator ToolStripSeparator16;

        internal ToolStripSeparator ToolStripSeparator17;

        internal ToolStripMenuItem mnuViewComplete;

        internal ToolStripMenuItem mnuViewValid;

        internal ToolStripMenuItem mnuViewOffline;

        internal ImageListEx slImageBend;

        internal AmpsPlayerPanel player1;

        private Label _lblSpeedMinus;

        private Label _lblSpeedPlus;

        private Label _lblSpeedZero;

        private Label _lblPitchMinus;

        private Label _lblPitchPlus;

        private Label _lblPitchZero;

        private Label _lblVolMinus;

        private Label _lblVolPlus;

        private Label _lblVolZero;

        private Label _lblPitchStatus;

        private VSkinnedSlider _slPitchSlider;

        private Label _lblSpeedStatus;

        private VSkinnedSlider _slSpeedSlider;

        private Label _lblVolumeStatus;

        private VSkinnedSlider _slVolSlider;

        internal ToolStripSeparator ToolStripSeparator20;

        private Label _lblPitchBStatus;

        private Label _lblPitchTStatus;

        private HSkinnedSlider _slPitchBend;

        private Label _lblPitchBendZero;

        /// <summary>
        /// Three tooltip providers are declared: this standard ToolTip and the two
        /// UltraToolTipManager instances. One ToolTip holds text for many controls through
        /// SetToolTip, and one control can receive a tip from more than one provider.
        /// </summary>
        internal ToolTip ToolTips;

        private Label _lblPitchBMinus;

        private Label _lblPitchBPlus;

        private UltraButton _btnModeLoop;

        private UltraButton _btnModePlay;

        private UltraButton _btnModeAuto;

        internal ImageList ImageListPlayMode;

        internal PictureBox picStopH24;

        internal Panel pnlLogo;

        internal Panel pnlClock;

        internal AmpsFadePreview pnlFader;

        private UltraPictureBox _picFade;

        internal AmpsFadePresets pnlFadePre;

        private UltraPictureBox _picFade6;

        private UltraPictureBox _picFade5;

        private UltraPictureBox _picFade4;

        private UltraPictureBox _picFade3;

        private UltraPictureBox _picFade2;

        private UltraPictureBox _picFade1;

        internal Panel pnlCalendar;

        internal Panel pnlSpacer1;

        internal System.Windows.Forms.Timer tmrClock;

        internal PictureBox picStopE24;

        internal TextBox txtCalendarInfo;

        internal UltraButton btLyrics;

        internal UltraButton btNotes;

        internal UltraButton btMoreInfo;

        internal ToolStripMenuItem mnuCommands;

        internal UltraButton btnMoreInfo;

        internal UltraButton cmdPreviewPlay;

        internal ToolStripMenuItem mnuFileRedClear;

        internal ToolStripMenuItem mnuFileLoadList;

        internal ToolStripMenuItem mnuFileSaveList;

        internal ToolStripMenuItem mnuFileSaveHistory;

        internal ToolStripSeparator ToolStripSeparator23;

        internal ToolStripMenuItem mnuFileClearList;

        internal Panel pnlRequests;

        internal ToolStripMenuItem mnuFilePlayList;

        internal ToolStripMenuItem cmrNotes;

        internal UltraToolTipManager UltraToolTips;

        internal ToolStripMenuItem mnuHelpTips;

        internal ToolStripSeparator ToolStripSeparator10;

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

        internal ToolStripMenuItem mnucmdVolUp;

        internal ToolStripMenuItem mnuCmdVolDown;

        internal ToolStripMenuItem mnuCmdSpeedUp;

        internal ToolStripMenuItem mnuCmdSpeedDown;

        internal ToolStripMenuItem mnuCmdPitchUp;

        internal ToolStripMenuItem mnuCmdPitchDown;

        internal ToolStripMenuItem mnuToolsTagScan;

        internal ToolStripMenuItem mnuToolsFileWizard;

        internal UltraToolTipManager UltraToolTips2;

        internal UltraButton cmdTrash1;

        internal UltraButton cmdAddStop1;

        internal UltraButton cmdPlayMedia;

        internal Panel panelLowerTabs;

        internal UltraTabStripControl uTabsBtm;

        internal UltraTabSharedControlsPage UltraTabSharedControlsPage2;

        internal iGCellStyle IGrid1DefaultCellStyle3;

        internal iGColHdrStyle IGrid1DefaultColHdrStyle3;

        internal iGCellStyle IGrid1RowTextColCellStyle3;

        internal Label lblLED;

        internal ImageList ImageListCats;

        internal Panel panelCats;

        /// <summary>
        /// The category boxes are 15 separate fields, numbered 01 to 15, not an array. Code that
        /// walks them by number needs its own mapping from a number to a field.
        /// </summary>
        internal UltraCheckEditor chkCat15;

        internal UltraCheckEditor chkCat14;

        internal UltraCheckEditor chkCat13;

        internal UltraCheckEditor chkCat12;

        internal UltraCheckEditor chkCat11;

        internal UltraCheckEditor chkCat10;

        internal UltraCheckEditor chkCat09;

        internal UltraCheckEditor chkCat08;

        internal UltraCheckEditor chkCat07;

        internal UltraCheckEditor chkCat06;

        internal UltraCheckEditor chkCat05;

        internal UltraCheckEditor chkCat04;

        internal UltraCheckEditor chkCat03;

        internal UltraCheckEditor chkCat02;

        internal UltraCheckEditor chkCat01;

        internal StatusStrip StatusStrip1;

        internal ToolStripStatusLabel lblStatus;

        internal Panel panelTabsTop;

        internal UltraTabStripControl uTabsTop;

        internal UltraTabSharedControlsPage UltraTabSharedControlsPage3;

        /// <summary>
        /// These are two independent check editors, not a radio group. Both can be checked, or both
        /// cleared, at the same time unless code unchecks one when the other changes.
        /// </summary>
        internal UltraCheckEditor chkCatAnd;

        internal UltraCheckEditor chkCatOr;

        internal ToolStripMenuItem mnuToolsDTW;

        internal ToolStripMenuItem mnuEditDelete2;

        internal ToolStripSeparator ToolStripSeparator27;

        internal Label lblLibraryText;

        /// <summary>
        /// The numbers in the DockableWindow and WindowDockingArea field names are neither
        /// contiguous nor in declaration order. A number in a name gives no position or count, and
        /// each pane has to be reached through its own field.
        /// </summary>
        internal DockableWindow DockableWindow2;

        internal WindowDockingArea WindowDockingArea5;

        internal DockableWindow DockableWindow4;

        internal DockableWindow DockableWindow12;

        internal DockableWindow DockableWindow11;

        internal DockableWindow DockableWindow10;

        internal DockableWindow DockableWindow8;

        internal DockableWindow DockableWindow6;

        internal DockableWindow DockableWindow5;

        internal DockableWindow DockableWindow1;

        internal DockableWindow DockableWindow13;

        internal DockableWindow DockableWindow14;

        internal DockableWindow DockableWindow15;

        internal WindowDockingArea WindowDockingArea8;

        internal WindowDockingArea WindowDockingArea6;

        internal WindowDockingArea WindowDockingArea16;

        internal WindowDockingArea WindowDockingArea1;

        internal WindowDockingArea WindowDockingArea14;

        internal WindowDockingArea WindowDockingArea19;

        internal WindowDockingArea WindowDockingArea4;

        internal WindowDockingArea WindowDockingArea18;

        internal WindowDockingArea WindowDockingArea15;

        internal ToolStripMenuItem mnuHelpGetTips;

        /// <summary>
        /// A SplitContainer's SplitterDistance must lie between Panel1MinSize and the container's
        /// size minus Panel2MinSize. Setting it outside that range, which can happen while the
        /// container is still very small, throws an exception.
        /// </summary>
        internal SplitContainer PlayListContainer1;

        internal Panel pnlPlayList1Info;

        internal Label lblPlayList1TrackCount;

        internal Label lblPlayList1Footer;

        internal Label lblPlayList1Ends;

        internal ToolStripMenuItem mnuWin;

        internal ToolStripMenuItem mnuWinHistory1;

        internal WindowDockingArea WindowDockingArea13;

        internal UltraCheckEditor chkAutoPreview;

        internal ToolStripSeparator ToolStripSeparator28;

        internal ToolStripMenuItem mnuWinSkins;

        internal ToolStripSeparator mnuWinStdSep1;

        internal ToolStripMenuItem mnuWinStdResize;

        internal ToolStripSeparator mnuWinStdSep2;

        internal ToolStripMenuItem mnuWinStdReset;

        internal ToolStripMenuItem mnuWinPro;

        internal ToolStripMenuItem mnuWinProSkins;

        internal ToolStripMenuItem mnuWinProReset;

        internal ToolStripSeparator ToolStripSeparator29;

        internal ToolStripMenuItem mnuWinProResize;

        internal Panel pnlShow;

        internal DockableWindow DockableWindow7;

        internal WindowDockingArea WindowDockingArea20;

        internal ToolStripMenuItem mnuWinProDrag;

        internal ToolStripSeparator ToolStripSeparator30;

        internal Panel pnlSpacer0;

        internal WindowDockingArea WindowDockingArea21;

        internal Panel pnlSpacer2;

        internal WindowDockingArea WindowDockingArea22;

        internal ToolStripMenuItem mnuWinProLoad;

        internal ToolStripMenuItem mnuWinProSave;

        internal ToolStripSeparator ToolStripSeparator31;

        internal ToolStripMenuItem mnuWinProShow;

        internal Panel pnlClockFace;

        internal Label lblTime;

        /// <summary>
        /// Every field from here to cmdTrash2 has a counterpart of the same type whose name ends in
        /// 1 or has no digit, such as player1, _slVolSlider and cmdTrash1. A change made to one
        /// player's controls usually has a matching field on the other side.
        /// </summary>
        internal Panel pnlPlayer2;

        internal AmpsPlayerPanel player2;

        private UltraButton _btnModeLoop2;

        private UltraButton _btnModePlay2;

        private UltraButton _btnModeAuto2;

        private Label _lblPitchBMinus2;

        private Label _lblPitchBPlus2;

        private Label _lblPitchBendZero2;

        private Label _lblPitchBStatus2;

        private Label _lblPitchTStatus2;

        private HSkinnedSlider _slPitchBend2;

        private Label _lblSpeedMinus2;

        private Label _lblSpeedPlus2;

        private Label _lblSpeedZero2;

        private Label _lblPitchMinus2;

        private Label _lblPitchPlus2;

        private Label _lblPitchZero2;

        private Label _lblVolMinus2;

        private Label _lblVolPlus2;

        private Label _lblVolZero2;

        private Label _lblPitchStatus2;

        private VSkinnedSlider _slPitchSlider2;

        private Label _lblSpeedStatus2;

        private VSkinnedSlider _slSpeedSlider2;

        private Label _lblVolumeStatus2;

        private VSkinnedSlider _slVolSlider2;

        internal Panel panelButtons2;

        internal PlayProgressBar4.PlayProgressBar4 PlayProgressBar2;

        internal Label lblTrackName2;

        internal UltraButton btnNext2;

        internal UltraButton btnStop2;

        internal UltraButton btnPause2;

        internal UltraButton btnPlay2;

        internal UltraButton btnBack2;

        internal Panel pnlPlayList2;

        internal SplitContainer PlayListContainer2;

        internal Panel pnlPlayList2Info;

        internal Label lblPlayList2TrackCount;

        internal Label lblPlayList2Footer;

        internal Label lblPlayList2Ends;

        internal Panel pnlPlayList2C;

        internal UltraButton cmdAddStop2;

        internal UltraButton cmdTrash2;

        internal WindowDockingArea WindowDockingArea24;

        internal DockableWindow DockableWindow17;

        internal DockableWindow DockableWindow18;

        internal WindowDockingArea WindowDockingArea23;

        internal WindowDockingArea WindowDockingArea25;

        internal Panel pnlHistory0;

        internal DockableWindow DockableWindow19;

        internal Panel pnlDJLogo;

        internal PictureBox pbDJLogo;

        internal WindowDockingArea WindowDockingArea29;

        internal DockableWindow DockableWindow20;

        internal Panel pnlLiveLyrics;

        internal Label lblLiveLyricsTitle;

        internal Panel pnlNotepad;

        internal DockableWindow DockableWindow21;

        internal WindowDockingArea WindowDockingArea30;

        internal WindowDockingArea WindowDockingArea32;

        internal DockableWindow DockableWindow22;

        /// <summary>
        /// A RichTextBox exposes plain Text and formatted Rtf. Assigning Text drops all formatting,
        /// and assigning Rtf a string that is not valid RTF throws ArgumentException.
        /// </summary>
        internal RichTextBox rTextLiveLyrics;

        internal ToolStripMenuItem mnuWinProPanes;

        internal ToolStripSeparator ToolStripSeparator32;

        internal ToolStripMenuItem mnuWinProHistory1;

        internal ToolStripMenuItem mnuWinProHistory2;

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

        internal ToolStripMenuItem mnuWinProShowLiveLyrics;

        internal ToolStripMenuItem mnuWinProShowLiveNotes;

        internal Panel pnlLiveNotes;

        internal RichTextBox rTextLiveNotes;

        internal Label lblLiveNotes;

        internal DockableWindow DockableWindow23;

        internal WindowDockingArea WindowDockingArea33;

        internal ToolStripSeparator ToolStripSeparator36;

        internal ToolStripMenuItem mnuWinProShowSpacer1;

        internal ToolStripMenuItem mnuWinProShowSpacer2;

        internal WindowDockingArea WindowDockingArea28;

        internal Panel pnlRequestC;

        internal UltraButton cmdTrashR;

        internal WindowDockingArea WindowDockingArea31;

        internal WindowDockingArea WindowDockingArea10;

        internal WindowDockingArea WindowDockingArea34;

        internal UltraButton cmdLoadR;

        internal Panel pnlSpacer4;

        internal Panel pnlSpacer3;

        internal DockableWindow DockableWindow24;

        internal DockableWindow DockableWindow25;

        internal WindowDockingArea WindowDockingArea27;

        internal WindowDockingArea WindowDockingArea35;

        internal ToolStripMenuItem mnuWinProShowSpacer3;

        internal ToolStripMenuItem mnuWinProShowSpacer4;

        internal RichTextBox RichTextNotePad;

        internal ToolStrip ToolStripNotes;

        internal ToolStripButton btnNoteDown;

        internal ToolStripLabel lblNoteCount;

        internal ToolStripButton btnNoteUp;

        internal ToolStripSeparator ToolStripSeparator9;

        internal ToolStripButton cmdNotesNew;

        internal ToolStripSeparator ToolStripSeparator18;

        internal ToolStripButton cmdNotesClear;

        internal ToolStripButton cmdNotesFont;

        internal ToolStripButton cmdNotesColor;

        internal FontDialog FontDialog1;

        internal UltraButton cmdSaveR;

        internal WindowDockingArea WindowDockingArea26;

        internal ToolStripMenuItem mnuWinProLogo;

        internal ToolStripSeparator ToolStripSeparator37;

        internal ToolStripMenuItem mnuToolsTTC;

        internal System.Windows.Forms.Timer tmrLoadDelay;

        internal ToolStripSeparator ToolStripSeparator38;

        internal ToolStripMenuItem mnuToolsOptions;

        internal ToolStripSeparator ToolStripSeparator39;

        internal ToolStripMenuItem mnuEditPrefs;

        internal ToolStripSeparator ToolStripSeparator4;

        internal ToolStripMenuItem mnuFilePrint;

        internal ToolStripMenuItem mnuToolsPlayHistory;

        internal ToolStripSeparator ToolStripSeparator5;

        internal System.Windows.Forms.Timer tmrRequests;

        internal ToolStripStatusLabel lblStatus2;

        /// <summary>
        /// Value must stay between Minimum and Maximum, 0 and 100 unless changed. Setting it
        /// outside that range throws ArgumentOutOfRangeException, so a computed percentage has to
        /// be clamped first.
        /// </summary>
        internal ToolStripProgressBar sbProgress;

        internal ToolStrip toolsTop;

        internal ToolStripSeparator ToolStripSeparator11;

        internal ToolStripMenuItem mnuViewTools;

        internal ToolStripButton btnPlayer;

        internal ToolStripButton btnTrackMngr;

        internal ToolStripSeparator ToolStripSeparator8;

        internal ToolStripButton btnListOpen;

        internal ToolStripButton btnListSave;

        internal ToolStripSeparator ToolStripSeparator15;

        internal ToolStripButton btnPanelMngr;

        internal ToolStripMenuItem mnuViewTool0;

        internal ToolStripMenuItem mnuViewTool1;

        internal ToolStripMenuItem mnuViewTool2;

        internal ImageListEx slImageVolume;

        internal ImageListEx slImageSpeed;

        internal ImageListEx slImagePitch;

        internal ToolStripMenuItem mnuViewLowProfile;

        internal ToolStripMenuItem mnuViewLowProfile0;

        internal ToolStripMenuItem mnuViewLowProfile1;

        internal PictureBox picStopE16;

        internal PictureBox picStopH16;

        internal ImageList ImageListPlayPause;

        internal ImageList ImageListPlayPauseBack;

        internal ImageList ImageListPlayModeBack;

        internal ToolStripMenuItem mnuToolsVolScan;

        internal ToolStripMenuItem mnuToolsMp3Trim;

        internal ContextMenuStrip cmrList1;

        internal ToolStripMenuItem mnuList1Hide;

        internal ContextMenuStrip cmRList2;

        internal ToolStripMenuItem mnuList2Hide;

        internal ToolStripSeparator VMMline;

        internal ToolStripMenuItem mnuToolsVMM;

        internal ToolStripMenuItem mnuToolsVMMTitles;

        internal ToolStripMenuItem mnuToolsVMMNames;

        internal ToolStripMenuItem mnuToolsPHC;

        internal ToolStripMenuItem mnuToolsLyrics;

        internal ToolStripMenuItem mnuToolsBulk;

        internal ToolStripMenuItem mnuToolsTranscode;

        internal Panel pnlSearchText;

        internal Panel pnlSearchB;

        internal TableLayoutPanel pnlSearchB2;

        /// <summary>
        /// A ComboBox reports SelectedIndex -1 when nothing is selected. Text typed into its edit
        /// part does not select a list entry by itself.
        /// </summary>
        internal ComboBox cmbSearch;

        internal ComboBox cmbFind;

        internal Panel pnlSearchA;

        internal TableLayoutPanel pnlSearchA2;

        internal UltraButton btSearchRefresh;

        internal TextBox txtSearch;

        internal UltraButton btSearch;

        internal Panel ugSearchOptions;

        internal ComboBox cmbSubTab;

        internal Panel pnlSearchC;

        internal TableLayoutPanel pnlSearchC2;

        internal UltraCheckEditor chkSubCats;

        internal UltraCheckEditor chkSearchShow;

        internal UltraCheckEditor chkCatClear;

        internal ToolStripSeparator ToolStripSeparator19;

        internal ToolStripMenuItem mnuToolsPlayer;

        internal ToolStripMenuItem mnuToolsRandom;

        internal RichTextBox rTextLiveLyrics2;

        internal ToolStripButton btnMusicScan;

        internal ToolStripButton btnRandomPlay;

        internal ToolStripMenuItem mnuToolsAnalytics;

        internal ToolStripSeparator ToolStripSeparator24;

        internal ToolStripSeparator ToolStripSeparator25;

        internal ToolStripMenuItem mnuToolsVMMCatalog;

        internal ToolStripMenuItem mnuEditSelectAll;

        internal ToolStripSeparator ToolStripSeparator26;

        internal ToolStripMenuItem mnuToolsParams;

        internal ToolStripSeparator ToolStripSeparator40;

        internal ToolStripButton btnLoadSearchSettings;

        internal ToolStripMenuItem mnuWindowUnlock;

        internal ToolStripSeparator ToolStripSeparator41;

        internal Panel pnlMiniFx;

        internal WindowDockingArea WindowDockingArea2;

        internal DockableWindow DockableWindow26;

        internal DockableWindow DockableWindow27;

        internal WindowDockingArea WindowDockingArea37;

        internal WindowDockingArea WindowDockingArea38;

        internal ToolStripMenuItem mnuWinProShowPlayerFx;

        internal WindowDockingArea WindowDockingArea17;

        internal Panel pnlGroupInfo;

        internal WindowDockingArea WindowDockingArea12;

        internal DockableWindow DockableWindow16;

        internal WindowDockingArea WindowDockingArea3;

        internal ToolStripMenuItem mnuWinProShowGroupInfo;

        internal ToolStripSeparator ToolStripSeparator42;

        internal Label lblGroupName;

        internal Panel pnlMiniFxCanvas;

        internal WindowDockingArea WindowDockingArea36;

        internal WindowDockingArea WindowDockingArea9;

        internal WindowDockingArea WindowDockingArea40;

        internal DockableWindow DockableWindow9;

        internal WindowDockingArea WindowDockingArea41;

        internal WindowDockingArea WindowDockingArea39;

        /// <summary>
        /// Each iGrid field is null until assigned. Event handlers wired to a grid can run while
        /// another of these fields is still null.
        /// </summary>
        private iGrid iGridDateList;

        private iGrid igridCalendar;

        internal AmpsCalendarGrid ampsCalendarGrid1;

        private iGrid _IGridFields;

        private iGrid _iGridLibrary;

        private iGrid _iGridPlayList1;

        private iGrid _iGridHistoryList1;

        private iGrid _iGridPlayList2;

        private iGrid _iGridHistoryList2;

        private iGrid _iGridHistoryAll;

        private iGrid _iGridRequestList1;

        /// <summary>
        /// CoreWebView2 stays null until EnsureCoreWebView2Async completes or setting Source has
        /// finished initializing the control. Anything that touches it earlier fails. The control
        /// must be used from the UI thread that created it.
        /// </summary>
        internal WebView2 LiveBrowser;

        internal ToolStripMenuItem mnuLive;

        internal ToolStripMenuItem mnuAudioBoxLive;

        internal Panel pnlAudioBoxLive;

        internal DockableWindow DockableWindow28;

        internal WindowDockingArea WindowDockingArea11;

        internal ToolStripMenuItem mnuWinProShowLive;

        internal ToolStripSeparator ToolStripSeparator43;

        internal WindowDockingArea WindowDockingArea43;

        internal DockableWindow DockableWindow3;

        internal WindowDockingArea WindowDockingArea42;

        private iGrid iGridLive;

        internal TextBox txtLivePayload;

        internal Panel pnlLiveTop;

        internal Panel pnlLiveHeader;

        internal UltraTabStripControl uTabsLive;

        internal UltraTabSharedControlsPage UltraTabSharedControlsPage4;

        internal Panel Panel2;

        internal PictureBox picLive;

        internal Label Label2;

        internal Label Label1;

        internal ToolStripMenuItem mnuLiveSync;

        internal ToolStripSeparator ToolStripSeparator44;

        internal PictureBox picLiveDark;

        /// <summary>
        /// The older Splitter control resizes the control docked immediately before it in z-order,
        /// on the same edge. Changing docking or z-order around it changes which control it
        /// resizes.
        /// </summary>
        internal Splitter Splitter1;

        internal ImageList ImageListLive;

        internal ToolStripMenuItem mnuWinProCustom;

        internal PictureBox picCloudSubscribe;

        internal PictureBox picCloudPublish;

        internal PictureBox picCloudSubscribeHot;

        internal PictureBox picCloudPublishHot;

        internal ToolStripMenuItem mnuHelpSupport;

        internal Panel pnlFXtop;

        internal UltraButton btnFxBankDown;

        internal Label lblFxBank;

        internal UltraButton btnFxBankUp;

        internal ImageList imgListFX20;

        internal ImageList imgListFX32;

        internal ImageList imgListFX48;

        internal UltraCheckEditor chkRemoteOnly;

        internal ToolStripMenuItem mnuToolsDanceKeyBulk;

        internal ToolStripSeparator ToolStripSeparatorNew;

        internal ToolStripMenuItem mnuToolsDanceKeys;

        internal ToolStripMenuItem mnuToolsDuplicates;

        internal UltraButton btVersionGroup;

        /// <summary>
        /// Internal, so any class in the assembly can set it directly, unlike the private
        /// _liveGridDirty next to it.
        /// </summary>
        internal bool LiveGridBatch;

        private bool _liveGridDirty;

        private const int AppliedRemoteLimit = 5000;

        /// <summary>
        /// Null until assigned. Disposing or dropping the array does not dispose the Image objects
        /// in it, so each element needs its own Dispose call.
        /// </summary>
        private Image[] _modeIconsBuiltIn;

        private string _chorKeyEng;

        private string _chorKeyHeb;

        /// <summary>
        /// A byte limit is not a character limit. 16000 bytes is 8000 UTF-16 characters. In UTF-8
        /// it holds from 4000 characters (all four-byte) up to 16000 (all ASCII). Hebrew letters
        /// take two bytes in UTF-8, so at most 8000 of them fit.
        /// </summary>
        private const int VMM_LRC_MAX_BYTES = 16000;

        /// <summary>
        /// Counted in ticks, not time, so the real period is 5 times the interval of whatever timer
        /// counts it. For example, a 200 ms timer gives one second.
        /// </summary>
        private const int VMM_POS_HEARTBEAT_TICKS = 5;

        private VmmPositionChannel _vmmPosChannel;

        private bool _vmmPosChannelFailLogged;

        private int _vmmDeck;

        /// <summary>
        /// Until the column cache is filled, every _colIdx* field holds 0, and 0 is itself a valid
        /// column index. These values only mean something once _fastColsBuilt is true.
        /// </summary>
        private bool _fastColsBuilt;

        private int _colIdxSongObj;

        private int _colIdxIdDk;

        private int _colIdxIdVk;

        private int _colIdxType;

        private int _colIdxTypeHeb;

        private int _colIdxLength;

        private int _colIdxLastPlayed;

        private int _colIdxLastMarked;

        private int _colIdxLastFlagged;

        private int _colIdxSongLastPlayed;

        private int _colIdxSongAdded;

        private int _colIdxSongChanged;

        private int _colIdxRemotePlay;

        /// <summary>
        /// Null until a list is created. A List is not thread-safe, and adding or removing items
        /// while a foreach walks it throws InvalidOperationException on the next step.
        /// </summary>
        private List<UserColInfo> _userCols;

        private iGDropDownList BooleanDrop;

        public iGDropDownList TypeDrop;

        public iGDropDownList TypeDropHebrew;

        private bool _bLiveAgentStartedOnce;
    }
}
