/*
 * Holds the state of the main window's partial class: designer-style control fields for menus,
 * docking panes, grids, two player decks and live panels, along with the flags, counters, cached
 * sizes, timers and constants that the form's other partial files share. Field initializers are
 * the only code that runs here. C# runs them on construction, before the base Form constructor, so
 * none of them can depend on a control being built. A few flags are marked volatile so that a
 * write on one thread is seen on another. Four user32 imports give the form the global
 * mouse-button state, system colors, the system DPI and a top-level window lookup.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using System.Web;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Drawing;
using TenTec.Windows.iGridLib;
using TenTec.Windows.iGridLib.Filtering;
using System.Collections.Generic;


namespace AMPS4
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class frmMain : System.Windows.Forms.Form
	{

		/// <summary>
		/// Every new form instance starts with both of these flags false. The explicit initializers
		/// match the bool default, so removing them changes nothing.
		/// </summary>
		private bool bRestartFlag = false;

		private bool bShuttingDown = false;
		/// <summary>
		/// Public, so any class can read or replace the image. An Image holds unmanaged GDI+
		/// resources until it is disposed.
		/// </summary>
		public System.Drawing.Image RawClockImage;

		private bool bBlockFilter;
		private bool bWorkerBusy;
		private bool bRequestPending;
		private bool bNoFilter;
		private string sFilter;
		/// <summary>
		/// Six flags, indexes 0 to 5, all false at construction. An index of 6 or more throws
		/// IndexOutOfRangeException.
		/// </summary>
		private bool[] bShown = new bool[6];
		/// <summary>
		/// These counters and level indexes start at zero. Zero is also a valid index, so these
		/// values alone cannot mark "not yet set".
		/// </summary>
		private int iTotalRows;
		private int iVisibleRows;
		private int iGridRowLast;
		private int iViewFilter;
		private int iTabLevel;
		private int iSubTabLevel;
		private int iSub1TabLevel;
		private int iSub2TabLevel;
		/// <summary>
		/// Ints are unchecked by default in C#, so a counter kept here would wrap from int.MaxValue
		/// to int.MinValue instead of throwing.
		/// </summary>
		private int iESCcount;
		private bool bFastKeys;
		private bool bShowMarked;
		private bool bShowSubTabs;
		private bool bShowCats;
		/// <summary>
		/// Sixteen slots, indexes 0 to 15. Each slot holds '\0' until it is written, and writing
		/// index 16 throws IndexOutOfRangeException.
		/// </summary>
		private char[] CatChars = new char[16];
		private int iCatFound;
		private bool bExtraCatsCreated;
		private bool bProcessingTabs;
		/// <summary>
		/// Point is a value type that defaults to (0, 0). That is also a real top-left screen
		/// position, so this field cannot tell "never stored" apart from the corner.
		/// </summary>
		private System.Drawing.Point myWindowPos;
		/// <summary>
		/// A public reference that is null until assigned, so any reader has to handle null.
		/// </summary>
		public Song LastDisplaySong;
		/// <summary>
		/// DateTime.Parse uses the current thread culture. Day and month are both 1 here, so M/d
		/// and d/M orders both give 1 January 1900, a value earlier than any recent timestamp.
		/// </summary>
		private DateTime dtAncient = DateTime.Parse("1/1/1900");

		/// <summary>
		/// A ContextMenuStrip is a Component, so it holds resources until disposed. It stays null
		/// until it is created.
		/// </summary>
		private System.Windows.Forms.ContextMenuStrip _cmsLiveZoom;

		/// <summary>
		/// These two bools start false. As plain fields they carry no thread-visibility guarantee,
		/// unlike the volatile flags further down.
		/// </summary>
		private bool bProDrag;
		private bool bProResize;

		/// <summary>
		/// Null until a popup instance is created and assigned, so readers must check for null
		/// first.
		/// </summary>
		private TrackInfoPopup _libraryInfoPopup;
		private bool _playlistInfoTipHover;
		private TenTec.Windows.iGridLib.iGrid _playlistInfoTipGrid;
		/// <summary>
		/// A compile-time constant in milliseconds, so 400 is 0.4 s. Forms.Timer.Interval also
		/// takes milliseconds and must be positive, so the value fits there directly.
		/// </summary>
		private const int INFO_TIP_HOVER_MS = 400;
		/// <summary>
		/// A Forms timer raises Tick on the UI thread through the message loop, so its handler can
		/// touch controls without Invoke. A slow handler stalls the UI.
		/// </summary>
		private System.Windows.Forms.Timer _infoTipHoverTimer;
		private TenTec.Windows.iGridLib.iGrid _infoTipPendingGrid;
		/// <summary>
		/// The field is typed as object, so code must test it with is or as before use. A failed
		/// as-cast gives null, not an exception.
		/// </summary>
		private object _infoTipPendingObj;                    // Song or TrackAudio
		private bool _libraryKeyNav;

		/// <summary>
		/// Unlike the Forms timers in this class, a System.Timers.Timer raises Elapsed on a
		/// thread-pool thread unless SynchronizingObject is set. Its handlers must marshal to the
		/// UI thread before touching controls, and two Elapsed calls can overlap when a handler
		/// outlasts the interval.
		/// </summary>
		private System.Timers.Timer _tmrDragPoll;
		/// <summary>
		/// Point is a struct, so storing one copies X and Y. Later changes to the source Point
		/// never reach this field.
		/// </summary>
		private Point _dragPollMouseDownPos;
		/// <summary>
		/// volatile makes each read see the latest write from any thread. It does not make a
		/// read-then-write sequence atomic.
		/// </summary>
		private volatile bool _dragPollIsDragging;

		// ── Win32 import for VK_LBUTTON state check in _tmrDragPoll ──
		[System.Runtime.InteropServices.DllImport("user32")]
		private static extern short GetAsyncKeyState(int vKey);
		/// <summary>
		/// This is the Win32 virtual-key code for the left mouse button. GetAsyncKeyState sets the
		/// most significant bit of its short result while the key is down, so a pressed button
		/// reads negative: 0x8000 as a short is -32768. It queries global state, so it also works
		/// from a timer thread.
		/// </summary>
		private const int VK_LBUTTON = 0x01;

		private bool bSuppressPlayerLayout;

		/// <summary>
		/// A Forms timer, so its Tick runs on the UI thread. It only fires after Start or Enabled =
		/// true.
		/// </summary>
		private System.Windows.Forms.Timer tmrPlayerFillCheck;
		/// <summary>
		/// Both flags start false and use no locking. A check-then-set on them behaves atomically
		/// only when every reader and writer runs on the UI thread.
		/// </summary>
		private bool _bInPlayerLayout = false;
		private bool _bInLayoutGuard = false;

		private System.Windows.Forms.Timer tmrDeferredVMM;
		private bool bVMMSignal = false;
		/// <summary>
		/// DirectoryInfo caches attributes such as Exists after first access. Refresh must be
		/// called to see changes made on disk afterward.
		/// </summary>
		private DirectoryInfo VMMdi;

		private bool bAutoLoadSettings;

		/// <summary>
		/// Null until a live form is created. A Form shown with Show is disposed when closed; after
		/// that IsDisposed is true and calling Show again throws ObjectDisposedException.
		/// </summary>
		private frmLive fLiveSingleton;
		private bool _liveReady = false;

		private bool _noCacheOnExit = false;

		/// <summary>
		/// This flag and the counters below start at false and zero on every new form instance.
		/// </summary>
		private bool LiveAgentExpectedRunning = false;

		private int LiveAgentDownSeconds = 0;

		private int LiveAgentSilentStarts = 0;

		/// <summary>
		/// The limit of three is fixed at compile time. LiveAgentSilentStarts starts at zero beside
		/// it.
		/// </summary>
		private const int LiveAgentSilentStartLimit = 3;

		private int _liveWakeSeconds = 0;

		/// <summary>
		/// Both flags are volatile, so a write on one thread is visible to reads on others.
		/// Toggling one still races if two threads read and then write it.
		/// </summary>
		private volatile bool  bListenerRunning = false;
		private volatile bool  bAwake = false;

		/// <summary>
		/// These two flags start false. They are plain fields, with none of the cross-thread
		/// visibility that the volatile pair above has.
		/// </summary>
		private bool _sessionErrorShowing = false;

		private bool _startingLiveAgent = false;

		/// <summary>
		/// MemoryStream is IDisposable. A field keeps the stream reachable between method calls, so
		/// it lives until the reference is replaced or the form is collected.
		/// </summary>
		private System.IO.MemoryStream memoryStream;
		private System.IO.MemoryStream memoryStreamPro;

		private int ClockTickle;

		/// <summary>
		/// These flags start false and are independent bools, so both can be true at once.
		/// </summary>
		private bool bDrawRed;
		private bool bDrawBlue;

		private bool bList1Hidden;
		private bool bList2Hidden;

		/// <summary>
		/// iGroupsCount is public and starts at zero, so any class can read or overwrite it.
		/// </summary>
		private bool bGroupsLocked;
		public int iGroupsCount;

		private bool bAutoPreview;

		/// <summary>
		/// This uses the classic MenuItem-based ContextMenu type, separate from the
		/// ContextMenuStrip menus used elsewhere in the form.
		/// </summary>
		private ContextMenu RClickLibrary;

		/// <summary>
		/// These are Win32 system color indices for GetSysColor, declared below: 2 is the active
		/// caption color and 27 is the gradient end of the active caption.
		/// </summary>
		public const int COLOR_ACTIVECAPTION = 2;
		public const int COLOR_GRADIENTACTIVECAPTION = 27;

		private TenTec.Windows.iGridLib.Filtering.iGAutoFilterManager _liveGridFilterManager;

		/// <summary>
		/// Font wraps a GDI handle and is IDisposable. A font replaced in one of these fields still
		/// holds its handle until disposed.
		/// </summary>
		private System.Drawing.Font _fxBankFont;
		private System.Drawing.Font _fxTrackFont;

		/// <summary>
		/// Starts at 1.0 rather than the double default of 0.0.
		/// </summary>
		private double _activeManualSf = 1.0;

		/// <summary>
		/// Four startup flags, all false at construction. Each new form instance begins its startup
		/// sequence from this state.
		/// </summary>
		private bool _bResolutionScaled = false;
		private bool bStartupComplete  = false;
		private bool bStartupLoadArmed = false;
		private bool bStartupLoadDone = false;

		private bool _bSearchPanelScaled = false;
		/// <summary>
		/// 9.0f is a float literal. The DPI field starts at 0, which no real DPI equals:
		/// GetDpiForSystem returns 96 at 100% scaling and 144 at 150%.
		/// </summary>
		private float _subTabFontSize = 9.0f;
		private int _subTabFontDpi = 0;
		private bool _subTabFontCheckPending;
		private ContextMenuStrip _cmsFaderPresets;
		/// <summary>
		/// SongToBeAdded is null until assigned. RowToBeAdded defaults to 0, which is also the
		/// first valid row index.
		/// </summary>
		private Song SongToBeAdded;
		private int RowToBeAdded;

		/// <summary>
		/// Each column index starts at -1. Grid column indexes start at 0, so -1 cannot be mistaken
		/// for a real column. _fastColsBuilt starts false alongside them.
		/// </summary>
		private bool _fastColsBuilt;
		private int _colIdxSongObj = -1;
		private int _colIdxIdDk = -1;
		private int _colIdxIdVk = -1;
		private int _colIdxType = -1;
		private int _colIdxTypeHeb = -1;
		private int _colIdxLength = -1;
		private int _colIdxLastPlayed = -1;
		private int _colIdxLastMarked = -1;
		private int _colIdxLastFlagged = -1;
		private int _colIdxSongLastPlayed = -1;
		private int _colIdxSongAdded = -1;
		private int _colIdxSongChanged = -1;
		private int _colIdxRemotePlay = -1;
		/// <summary>
		/// Null, not an empty list, until assigned, so enumerating it first throws
		/// NullReferenceException.
		/// </summary>
		private List<UserColInfo> _userCols;

		/// <summary>
		/// These drop-down lists are null until created. TypeDrop and TypeDropHebrew are public, so
		/// other classes can reach and replace them.
		/// </summary>
		private TenTec.Windows.iGridLib.iGDropDownList BooleanDrop;
		public iGDropDownList TypeDrop;
		public iGDropDownList TypeDropHebrew;

		private bool _bLiveAgentStartedOnce = false;

		internal IK_DragDropManager GridDragDrop;
		/// <summary>
		/// A public field that is null until assigned. Any class can swap the instance at any time.
		/// </summary>
		public Library library;

		private int m_iFieldsRowHeight;

		/// <summary>
		/// Size is a value type that defaults to Size.Empty, 0 by 0. Any real laid-out panel size
		/// compares unequal to the starting value.
		/// </summary>
		private Size _lastSize_panelLibraryGrid;
		/// <summary>
		/// These strings default to null, not "". Calling a method on one before assignment throws
		/// NullReferenceException; string.IsNullOrEmpty covers both cases.
		/// </summary>
		private string searchkey;
		private string SelectedCategories;
		private string sTypeKey;
		private string key;
		private string selectedtext;
		private string sText;

		private Size _lastSize_pnlData;
		private Size _lastSize_ugBoxPanel3;
		private Size _lastSize_ubBoxPanel6;

		/// <summary>
		/// A negative value, so it cannot collide with any zero-based index.
		/// </summary>
		private const int RequestsFromDefault3 = -2;

		/// <summary>
		/// C# == on strings compares ordinally and is case-sensitive, so a key compared against
		/// this constant must match it exactly.
		/// </summary>
		private const string REQUEST_TAB_ALL = "RequestTabAll";

		/// <summary>
		/// Private, while the other tab strips in this class are internal.
		/// </summary>
		private Infragistics.Win.UltraWinTabControl.UltraTabStripControl uTabsRequests;

		/// <summary>
		/// A Thread object cannot be restarted: a second Start throws ThreadStateException. A new
		/// Thread is a foreground thread unless IsBackground is set, so while it runs it keeps the
		/// process alive after the form closes.
		/// </summary>
		private Thread VMMThread;

		private Size _lastSize_pnlCategories;
		private Size _lastSize_panelLowerTabs;
		private Size _lastSize_pnlPlayList1Info;
		private Size _lastSize_pnlPlayList2Info;
		private Size _lastSize_pnlClock;
		/// <summary>
		/// Starts false. Because Forms timer ticks run on the UI thread, a second tick can only
		/// begin inside a running handler if that handler pumps messages.
		/// </summary>
		private bool _inRequestsTick;

		// Retries before giving up on a single event row.
		private const int LIVE_EVENT_MAX_TRIES = 50;

		// Per-tick cap for live event processing in the requests timer.
		private const int LiveEventsPerTick = 20;

		/// <summary>
		/// These cached sizes start at Size.Empty, like the other _lastSize fields.
		/// </summary>
		private Size _lastSize_pnlPlayer;
		private Size _lastSize_pnlPlayer2;

		/// <summary>
		/// Starts at zero. Unchecked int arithmetic wraps it to int.MinValue after int.MaxValue, so
		/// compare values with equality, not ordering.
		/// </summary>
		private int _dockRepaintVersion;

		/// <summary>
		/// These two bools start false.
		/// </summary>
		private bool _dockRepaintFlipped;
		private bool _dockRepaintOrigResize;

		private Size _lastSize_pnlLiveTop;
		/// <summary>
		/// Null until a pane is created and assigned.
		/// </summary>
		private LyricsWebPane livePane;

		/// <summary>
		/// The form's component container. It is null until created.
		/// </summary>
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// The designer-style control fields that follow are each null until constructed and
		/// assigned. The internal ones can be reached from any class in this assembly, the private
		/// ones only from this form.
		/// </summary>
		internal System.Windows.Forms.MenuStrip MenuStrip1;
		internal System.Windows.Forms.ToolStripMenuItem mnuFile;
		internal System.Windows.Forms.ToolStripMenuItem mnuFileExit;
		internal System.Windows.Forms.ToolStripMenuItem mnuView;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewColumns;
		/// <summary>
		/// There are three sets of default cell, column-header and row-text styles, suffixed 1, 2
		/// and 3, plus an unsuffixed set. They are separate objects, so changing one set leaves the
		/// others unchanged.
		/// </summary>
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle1;
		internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle1;
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle1;
		internal System.Windows.Forms.ToolStripMenuItem mnuLang;
		internal System.Windows.Forms.ToolStripMenuItem mnuLangEng;
		internal System.Windows.Forms.ToolStripMenuItem mnuLangHeb;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
		internal System.Windows.Forms.ToolStripMenuItem mnuLangHybrid;

		internal System.Windows.Forms.ContextMenuStrip cmRClick;
		internal System.Windows.Forms.ToolStripMenuItem mnuEdit;
		internal System.Windows.Forms.ToolStripMenuItem mnuGroups;
		internal System.Windows.Forms.ToolStripMenuItem mnuHelp;

		internal System.Windows.Forms.ToolStripMenuItem mnuHelpRegister;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
		internal System.Windows.Forms.ToolStripMenuItem mnuHelpAbout;

		internal System.Windows.Forms.ToolStripMenuItem mnuEditAdd;
		internal System.Windows.Forms.ToolStripMenuItem mnuEditDelete;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator6;

		/// <summary>
		/// Every image in an ImageList shares that list's ImageSize and ColorDepth, and a
		/// differently sized image is scaled when added. Separate lists are needed for different
		/// sizes.
		/// </summary>
		internal System.Windows.Forms.ImageList ImageList32;
		internal System.Windows.Forms.ImageList ImageList16;

		internal System.Windows.Forms.ImageList ImageList16B;
		internal System.Windows.Forms.Panel pnlPlayer;
		internal System.Windows.Forms.Panel pnlData;
		internal System.Windows.Forms.Panel pnlBoxes;

		/// <summary>
		/// These three expandable group boxes, each with its panel, come from the Infragistics Misc
		/// library.
		/// </summary>
		internal Infragistics.Win.Misc.UltraExpandableGroupBox ugBox3;
		internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ubBoxPanel6;
		internal System.Windows.Forms.Button btnMapHistory;
		internal System.Windows.Forms.Panel Panel1;
		internal Infragistics.Win.Misc.UltraExpandableGroupBox ugBox2;
		internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ugBoxPanel3;
		internal Infragistics.Win.Misc.UltraButton btnFileInfo;
		internal Infragistics.Win.Misc.UltraButton btnFileEdit;
		internal Infragistics.Win.Misc.UltraButton btnFileBrowse;
		internal System.Windows.Forms.TextBox txtFileInfo;
		internal System.Windows.Forms.Panel panelBox1;
		internal Infragistics.Win.Misc.UltraExpandableGroupBox ugBox1;
		internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel UltraExpandableGroupBoxPanel1;

		internal System.Windows.Forms.Panel pnlLibraryData;
		internal System.Windows.Forms.Panel panelLibraryGrid;
		internal System.Windows.Forms.Panel pnlCategories;
		/// <summary>
		/// The dock manager, one auto-hide control and four unpinned tab areas, one each for the
		/// top, bottom, left and right edges.
		/// </summary>
		internal Infragistics.Win.UltraWinDock.UltraDockManager DockManager;
		internal Infragistics.Win.UltraWinDock.AutoHideControl _frmMainAutoHideControl;
		internal Infragistics.Win.UltraWinDock.UnpinnedTabArea _frmMainUnpinnedTabAreaTop;
		internal Infragistics.Win.UltraWinDock.UnpinnedTabArea _frmMainUnpinnedTabAreaBottom;
		internal Infragistics.Win.UltraWinDock.UnpinnedTabArea _frmMainUnpinnedTabAreaLeft;
		internal Infragistics.Win.UltraWinDock.UnpinnedTabArea _frmMainUnpinnedTabAreaRight;

		internal System.Windows.Forms.ToolStripMenuItem mnuTools;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsDictionary;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsValidate;
		internal System.Windows.Forms.Panel pnlSearch;
		internal System.Windows.Forms.Panel pnlPlayList1;

		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
		internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle;

		internal System.Windows.Forms.ToolStripMenuItem mnuPlayer;
		internal System.Windows.Forms.ToolStripMenuItem mnuUtility;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator7;

		internal System.Windows.Forms.Panel panelButtons;

		/// <summary>
		/// The type name repeats its namespace name, so it is written fully qualified.
		/// </summary>
		internal PlayProgressBar4.PlayProgressBar4 PlayProgressBar1;
		internal System.Windows.Forms.Label lblTrackName;

		/// <summary>
		/// There are five deck 1 transport buttons; their deck 2 counterparts end in 2 further
		/// down.
		/// </summary>
		internal Infragistics.Win.Misc.UltraButton btnNext;
		internal Infragistics.Win.Misc.UltraButton btnStop;
		internal Infragistics.Win.Misc.UltraButton btnPause;
		internal Infragistics.Win.Misc.UltraButton btnPlay;
		internal Infragistics.Win.Misc.UltraButton btnBack;

		internal System.Windows.Forms.ImageList ImageListPlay;

		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle2;
		internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle2;
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle2;

		internal System.Windows.Forms.Panel pnlPlayList1C;
		private System.Windows.Forms.ImageList ImageListLibrary;

		/// <summary>
		/// A classic ContextMenu with seven MenuItem fields: four colors, a delimiter, complete and
		/// clear.
		/// </summary>
		private System.Windows.Forms.ContextMenu cmFlags;
		private System.Windows.Forms.MenuItem fMenuItemFlagRed;
		private System.Windows.Forms.MenuItem fMenuItemFlagBlue;
		private System.Windows.Forms.MenuItem fMenuItemFlagYellow;
		private System.Windows.Forms.MenuItem fMenuItemFlagGreen;
		private System.Windows.Forms.MenuItem fMenuItemDelimiter3;
		private System.Windows.Forms.MenuItem fMenuItemFlagComplete;
		private System.Windows.Forms.MenuItem fMenuItemFlagClear;

		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator12;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsData;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator3;
		internal System.Windows.Forms.ToolStripMenuItem mnuEditScanWizard;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsRefresh;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator13;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsDBMngr;
		internal System.Windows.Forms.ToolStripMenuItem mnuHelpMedia;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator16;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator17;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewComplete;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewValid;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewOffline;
		internal SharpLibrary.WinControls.ImageListEx slImageBend;
		/// <summary>
		/// The deck 1 player panel. Deck 2 mirrors most of the deck 1 fields one-to-one under the
		/// same names with a trailing 2.
		/// </summary>
		internal AmpsPlayerPanel player1;

		/// <summary>
		/// Nine labels: minus, plus and zero for each of speed, pitch and volume.
		/// </summary>
		private System.Windows.Forms.Label _lblSpeedMinus;
		private System.Windows.Forms.Label _lblSpeedPlus;
		private System.Windows.Forms.Label _lblSpeedZero;
		private System.Windows.Forms.Label _lblPitchMinus;
		private System.Windows.Forms.Label _lblPitchPlus;
		private System.Windows.Forms.Label _lblPitchZero;
		private System.Windows.Forms.Label _lblVolMinus;
		private System.Windows.Forms.Label _lblVolPlus;
		private System.Windows.Forms.Label _lblVolZero;

		// ── Pitch readout.
		private System.Windows.Forms.Label _lblPitchStatus;
		/// <summary>
		/// The pitch, speed and volume groups each pair a status label with a vertical skinned
		/// slider. Deck 2 repeats this pattern.
		/// </summary>
		private SharpLibrary.WinControls.VSkinnedSlider _slPitchSlider;
		// ── Speed readout.
		private System.Windows.Forms.Label _lblSpeedStatus;
		private SharpLibrary.WinControls.VSkinnedSlider _slSpeedSlider;
		// ── Volume readout.
		private System.Windows.Forms.Label _lblVolumeStatus;
		private SharpLibrary.WinControls.VSkinnedSlider _slVolSlider;

		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator20;

		/// <summary>
		/// The pitch-bend group uses a horizontal skinned slider, unlike the three vertical ones
		/// above.
		/// </summary>
		private System.Windows.Forms.Label _lblPitchBStatus;
	private System.Windows.Forms.Label _lblPitchTStatus;
	private SharpLibrary.WinControls.HSkinnedSlider _slPitchBend;

	private System.Windows.Forms.Label _lblPitchBendZero;
		internal System.Windows.Forms.ToolTip ToolTips;

		private System.Windows.Forms.Label _lblPitchBMinus;
		private System.Windows.Forms.Label _lblPitchBPlus;
		/// <summary>
		/// Three mode buttons; ImageListPlayMode sits beside them.
		/// </summary>
		private Infragistics.Win.Misc.UltraButton _btnModeLoop;
		private Infragistics.Win.Misc.UltraButton _btnModePlay;
		private Infragistics.Win.Misc.UltraButton _btnModeAuto;
		internal System.Windows.Forms.ImageList ImageListPlayMode;
		internal System.Windows.Forms.PictureBox picStopH24;
		internal System.Windows.Forms.Panel pnlLogo;
		internal System.Windows.Forms.Panel pnlClock;
		internal AmpsFadePreview pnlFader;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade;
		internal AmpsFadePresets pnlFadePre;
		/// <summary>
		/// With _picFade there are seven fade picture boxes: one unnumbered and six numbered 1 to
		/// 6.
		/// </summary>
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade6;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade5;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade4;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade3;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade2;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox _picFade1;
		internal System.Windows.Forms.Panel pnlCalendar;
		internal System.Windows.Forms.Panel pnlSpacer1;

		/// <summary>
		/// A Forms timer, so clock ticks run on the UI thread and can update labels directly.
		/// </summary>
		internal System.Windows.Forms.Timer tmrClock;
		internal System.Windows.Forms.PictureBox picStopE24;
		internal System.Windows.Forms.TextBox txtCalendarInfo;
		internal Infragistics.Win.Misc.UltraButton btLyrics;
		internal Infragistics.Win.Misc.UltraButton btNotes;
		/// <summary>
		/// btMoreInfo and btnMoreInfo are two distinct buttons whose names differ only by the
		/// letter n.
		/// </summary>
		internal Infragistics.Win.Misc.UltraButton btMoreInfo;
		internal System.Windows.Forms.ToolStripMenuItem mnuCommands;
		internal Infragistics.Win.Misc.UltraButton btnMoreInfo;
		internal Infragistics.Win.Misc.UltraButton cmdPreviewPlay;
		internal System.Windows.Forms.ToolStripMenuItem mnuFileRedClear;

		internal System.Windows.Forms.ToolStripMenuItem mnuFileLoadList;
		internal System.Windows.Forms.ToolStripMenuItem mnuFileSaveList;
		internal System.Windows.Forms.ToolStripMenuItem mnuFileSaveHistory;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator23;
		internal System.Windows.Forms.ToolStripMenuItem mnuFileClearList;
		internal System.Windows.Forms.Panel pnlRequests;
		internal System.Windows.Forms.ToolStripMenuItem mnuFilePlayList;
		internal System.Windows.Forms.ToolStripMenuItem cmrNotes;
		/// <summary>
		/// Two separate UltraToolTipManager instances; a tooltip set on one is not seen by the
		/// other.
		/// </summary>
		internal Infragistics.Win.UltraWinToolTip.UltraToolTipManager UltraToolTips;
		internal System.Windows.Forms.ToolStripMenuItem mnuHelpTips;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator10;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdFastKeys;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator21;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdAuto;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdPlay;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdBack;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdStop;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdPause;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdNext;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdPlayPause;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator22;
		/// <summary>
		/// The lowercase c in mnucmdVolUp differs from the other mnuCmd fields. C# is
		/// case-sensitive, so that exact spelling must be used.
		/// </summary>
		internal System.Windows.Forms.ToolStripMenuItem mnucmdVolUp;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdVolDown;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdSpeedUp;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdSpeedDown;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdPitchUp;
		internal System.Windows.Forms.ToolStripMenuItem mnuCmdPitchDown;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsTagScan;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsFileWizard;
		internal Infragistics.Win.UltraWinToolTip.UltraToolTipManager UltraToolTips2;
		internal Infragistics.Win.Misc.UltraButton cmdTrash1;
		internal Infragistics.Win.Misc.UltraButton cmdAddStop1;
		internal Infragistics.Win.Misc.UltraButton cmdPlayMedia;
		internal System.Windows.Forms.Panel panelLowerTabs;
		internal Infragistics.Win.UltraWinTabControl.UltraTabStripControl uTabsBtm;
		internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage2;
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle3;
		internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle3;
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle3;

		internal System.Windows.Forms.Label lblLED;
		internal System.Windows.Forms.ImageList ImageListCats;
		internal System.Windows.Forms.Panel panelCats;

		/// <summary>
		/// Fifteen category check boxes, declared from 15 down to 01.
		/// </summary>
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat15;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat14;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat13;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat12;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat11;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat10;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat09;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat08;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat07;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat06;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat05;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat04;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat03;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat02;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCat01;

		internal System.Windows.Forms.StatusStrip StatusStrip1;
		internal System.Windows.Forms.ToolStripStatusLabel lblStatus;
		internal System.Windows.Forms.Panel panelTabsTop;
		internal Infragistics.Win.UltraWinTabControl.UltraTabStripControl uTabsTop;
		internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage3;
		/// <summary>
		/// chkCatAnd and chkCatOr are two independent check editors. Nothing in their declarations
		/// links their states.
		/// </summary>
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatAnd;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatOr;

		internal System.Windows.Forms.ToolStripMenuItem mnuToolsDTW;

		internal System.Windows.Forms.ToolStripMenuItem mnuEditDelete2;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator27;
		internal System.Windows.Forms.Label lblLibraryText;

		/// <summary>
		/// Infragistics docking windows and docking areas; their numeric suffixes do not run in
		/// order.
		/// </summary>
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow2;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea5;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow4;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow12;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow11;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow10;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow8;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow6;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow5;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow1;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow13;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow14;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow15;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea8;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea6;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea16;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea1;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea14;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea19;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea4;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea18;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea15;
		internal System.Windows.Forms.ToolStripMenuItem mnuHelpGetTips;

		/// <summary>
		/// Playlist 1 split container and info strip; playlist 2 repeats this group with the suffix
		/// 2.
		/// </summary>
		internal System.Windows.Forms.SplitContainer PlayListContainer1;
		internal System.Windows.Forms.Panel pnlPlayList1Info;
		internal System.Windows.Forms.Label lblPlayList1TrackCount;
		internal System.Windows.Forms.Label lblPlayList1Footer;
		internal System.Windows.Forms.Label lblPlayList1Ends;
		internal System.Windows.Forms.ToolStripMenuItem mnuWin;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinHistory1;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea13;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkAutoPreview;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator28;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinSkins;
		internal System.Windows.Forms.ToolStripSeparator mnuWinStdSep1;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinStdResize;
		internal System.Windows.Forms.ToolStripSeparator mnuWinStdSep2;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinStdReset;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinPro;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProSkins;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProReset;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator29;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProResize;

		internal System.Windows.Forms.Panel pnlShow;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow7;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea20;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProDrag;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator30;
		internal System.Windows.Forms.Panel pnlSpacer0;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea21;
		internal System.Windows.Forms.Panel pnlSpacer2;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea22;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProLoad;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProSave;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator31;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShow;
		internal System.Windows.Forms.Panel pnlClockFace;
		/// <summary>
		/// The clock face label.
		/// </summary>
		internal System.Windows.Forms.Label lblTime;


		// ########### player 2


		internal System.Windows.Forms.Panel pnlPlayer2;
		/// <summary>
		/// The deck 2 player panel.
		/// </summary>
		internal AmpsPlayerPanel player2;
		private Infragistics.Win.Misc.UltraButton _btnModeLoop2;
		private Infragistics.Win.Misc.UltraButton _btnModePlay2;
		private Infragistics.Win.Misc.UltraButton _btnModeAuto2;

		/// <summary>
		/// The deck 2 pitch-bend controls mirror deck 1's.
		/// </summary>
		private System.Windows.Forms.Label _lblPitchBMinus2;
	private System.Windows.Forms.Label _lblPitchBPlus2;


	private System.Windows.Forms.Label _lblPitchBendZero2;

	private System.Windows.Forms.Label _lblPitchBStatus2;
	private System.Windows.Forms.Label _lblPitchTStatus2;
	private SharpLibrary.WinControls.HSkinnedSlider _slPitchBend2;
	private System.Windows.Forms.Label _lblSpeedMinus2;
	private System.Windows.Forms.Label _lblSpeedPlus2;
	private System.Windows.Forms.Label _lblSpeedZero2;
	private System.Windows.Forms.Label _lblPitchMinus2;
	private System.Windows.Forms.Label _lblPitchPlus2;
	private System.Windows.Forms.Label _lblPitchZero2;
	private System.Windows.Forms.Label _lblVolMinus2;
	private System.Windows.Forms.Label _lblVolPlus2;
	private System.Windows.Forms.Label _lblVolZero2;

	// ── Deck 2 mirror — pitch readout.
	private System.Windows.Forms.Label _lblPitchStatus2;
	private SharpLibrary.WinControls.VSkinnedSlider _slPitchSlider2;

	// ── Deck 2 mirror — speed readout.
	private System.Windows.Forms.Label _lblSpeedStatus2;
	private SharpLibrary.WinControls.VSkinnedSlider _slSpeedSlider2;

	// ── Deck 2 mirror — volume readout.
	private System.Windows.Forms.Label _lblVolumeStatus2;
	private SharpLibrary.WinControls.VSkinnedSlider _slVolSlider2;


		/// <summary>
		/// Deck 2 buttons panel, progress bar, track label and transport buttons, mirroring the
		/// deck 1 fields with the same names.
		/// </summary>
		internal System.Windows.Forms.Panel panelButtons2;
		internal PlayProgressBar4.PlayProgressBar4 PlayProgressBar2;
		internal System.Windows.Forms.Label lblTrackName2;

		internal Infragistics.Win.Misc.UltraButton btnNext2;
		internal Infragistics.Win.Misc.UltraButton btnStop2;
		internal Infragistics.Win.Misc.UltraButton btnPause2;
		internal Infragistics.Win.Misc.UltraButton btnPlay2;
		internal Infragistics.Win.Misc.UltraButton btnBack2;

		internal System.Windows.Forms.Panel pnlPlayList2;

		internal System.Windows.Forms.SplitContainer PlayListContainer2;
		internal System.Windows.Forms.Panel pnlPlayList2Info;
		internal System.Windows.Forms.Label lblPlayList2TrackCount;
		internal System.Windows.Forms.Label lblPlayList2Footer;
		internal System.Windows.Forms.Label lblPlayList2Ends;

		internal System.Windows.Forms.Panel pnlPlayList2C;

		internal Infragistics.Win.Misc.UltraButton cmdAddStop2;
		internal Infragistics.Win.Misc.UltraButton cmdTrash2;

		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea24;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow17;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow18;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea23;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea25;
		/// <summary>
		/// pnlHistory0 lives in its own docking window.
		/// </summary>
		internal System.Windows.Forms.Panel pnlHistory0;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow19;
		internal System.Windows.Forms.Panel pnlDJLogo;
		internal System.Windows.Forms.PictureBox pbDJLogo;


		// ########### live panels

		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea29;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow20;

		/// <summary>
		/// The live lyrics and notepad panels, each placed in its own dockable window.
		/// </summary>
		internal System.Windows.Forms.Panel pnlLiveLyrics;
		internal System.Windows.Forms.Label lblLiveLyricsTitle;
		internal System.Windows.Forms.Panel pnlNotepad;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow21;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea30;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea32;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow22;
		internal System.Windows.Forms.RichTextBox rTextLiveLyrics;


		/// <summary>
		/// WinPro pane menu items, one toggle per panel or spacer.
		/// </summary>
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProPanes;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator32;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProHistory1;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProHistory2;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowClock;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowFader;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator33;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowRequests;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowNotepad;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator34;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowPlayer1;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowPlayer2;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowHistory0;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator35;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowLogo;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowLiveLyrics;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowLiveNotes;
		internal System.Windows.Forms.Panel pnlLiveNotes;
		internal System.Windows.Forms.RichTextBox rTextLiveNotes;
		internal System.Windows.Forms.Label lblLiveNotes;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow23;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea33;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator36;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowSpacer1;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowSpacer2;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea28;
		internal System.Windows.Forms.Panel pnlRequestC;
		internal Infragistics.Win.Misc.UltraButton cmdTrashR;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea31;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea10;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea34;
		internal Infragistics.Win.Misc.UltraButton cmdLoadR;
		internal System.Windows.Forms.Panel pnlSpacer4;
		internal System.Windows.Forms.Panel pnlSpacer3;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow24;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow25;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea27;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea35;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowSpacer3;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowSpacer4;
		/// <summary>
		/// The notepad editor, its tool strip buttons and a FontDialog. A FontDialog is a component
		/// that stays null until created.
		/// </summary>
		internal System.Windows.Forms.RichTextBox RichTextNotePad;
		internal System.Windows.Forms.ToolStrip ToolStripNotes;
		internal System.Windows.Forms.ToolStripButton btnNoteDown;
		internal System.Windows.Forms.ToolStripLabel lblNoteCount;
		internal System.Windows.Forms.ToolStripButton btnNoteUp;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator9;
		internal System.Windows.Forms.ToolStripButton cmdNotesNew;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator18;
		internal System.Windows.Forms.ToolStripButton cmdNotesClear;
		internal System.Windows.Forms.ToolStripButton cmdNotesFont;
		internal System.Windows.Forms.ToolStripButton cmdNotesColor;
		internal System.Windows.Forms.FontDialog FontDialog1;
		internal Infragistics.Win.Misc.UltraButton cmdSaveR;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea26;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProLogo;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator37;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsTTC;
		/// <summary>
		/// A Forms timer for delayed loading; it ticks on the UI thread once enabled.
		/// </summary>
		internal System.Windows.Forms.Timer tmrLoadDelay;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator38;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsOptions;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator39;
		internal System.Windows.Forms.ToolStripMenuItem mnuEditPrefs;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator4;
		internal System.Windows.Forms.ToolStripMenuItem mnuFilePrint;

		internal System.Windows.Forms.ToolStripMenuItem mnuToolsPlayHistory;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator5;


		/// <summary>
		/// A Forms timer; its Tick runs on the UI thread.
		/// </summary>
		internal System.Windows.Forms.Timer tmrRequests;
		internal System.Windows.Forms.ToolStripStatusLabel lblStatus2;

		/// <summary>
		/// A ToolStripProgressBar throws ArgumentOutOfRangeException when Value is set outside
		/// Minimum to Maximum.
		/// </summary>
		internal System.Windows.Forms.ToolStripProgressBar sbProgress;
		/// <summary>
		/// Top tool strip and its buttons; three mnuViewTool items numbered 0 to 2.
		/// </summary>
		internal System.Windows.Forms.ToolStrip toolsTop;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator11;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewTools;

		internal System.Windows.Forms.ToolStripButton btnPlayer;
		internal System.Windows.Forms.ToolStripButton btnTrackMngr;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator8;
		internal System.Windows.Forms.ToolStripButton btnListOpen;
		internal System.Windows.Forms.ToolStripButton btnListSave;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator15;
		internal System.Windows.Forms.ToolStripButton btnPanelMngr;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewTool0;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewTool1;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewTool2;

		/// <summary>
		/// The volume, speed and pitch image lists share the ImageListEx type with slImageBend.
		/// </summary>
		internal SharpLibrary.WinControls.ImageListEx slImageVolume;
		internal SharpLibrary.WinControls.ImageListEx slImageSpeed;


		internal SharpLibrary.WinControls.ImageListEx slImagePitch;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewLowProfile;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewLowProfile0;
		internal System.Windows.Forms.ToolStripMenuItem mnuViewLowProfile1;
		internal System.Windows.Forms.PictureBox picStopE16;
		internal System.Windows.Forms.PictureBox picStopH16;
		/// <summary>
		/// Play/pause and play-mode image lists, each with its own image size and color depth.
		/// </summary>
		internal System.Windows.Forms.ImageList ImageListPlayPause;
		internal System.Windows.Forms.ImageList ImageListPlayPauseBack;
		internal System.Windows.Forms.ImageList ImageListPlayModeBack;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsVolScan;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsMp3Trim;


		/// <summary>
		/// cmrList1 and cmRList2 differ in capitalization, so each name must be typed exactly.
		/// </summary>
		internal System.Windows.Forms.ContextMenuStrip cmrList1;
		internal System.Windows.Forms.ToolStripMenuItem mnuList1Hide;

		internal System.Windows.Forms.ContextMenuStrip cmRList2;
		internal System.Windows.Forms.ToolStripMenuItem mnuList2Hide;
		internal System.Windows.Forms.ToolStripSeparator VMMline;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsVMM;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsVMMTitles;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsVMMNames;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsPHC;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsLyrics;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsBulk;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsTranscode;

		/// <summary>
		/// The search panels come in A, B and C groups, each holding a TableLayoutPanel suffixed 2.
		/// </summary>
		internal System.Windows.Forms.Panel pnlSearchText;

		internal System.Windows.Forms.Panel pnlSearchB;
		internal System.Windows.Forms.TableLayoutPanel pnlSearchB2;
		internal System.Windows.Forms.ComboBox cmbSearch;
		internal System.Windows.Forms.ComboBox cmbFind;
		internal System.Windows.Forms.Panel pnlSearchA;
		internal System.Windows.Forms.TableLayoutPanel pnlSearchA2;
		internal Infragistics.Win.Misc.UltraButton btSearchRefresh;
		internal System.Windows.Forms.TextBox txtSearch;
		internal Infragistics.Win.Misc.UltraButton btSearch;
		internal System.Windows.Forms.Panel ugSearchOptions;
		internal System.Windows.Forms.ComboBox cmbSubTab;

		internal System.Windows.Forms.Panel pnlSearchC;
		internal System.Windows.Forms.TableLayoutPanel pnlSearchC2;

		/// <summary>
		/// Three search-option check editors.
		/// </summary>
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkSubCats;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkSearchShow;
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatClear;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator19;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsPlayer;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsRandom;

		/// <summary>
		/// A second live lyrics rich text box, separate from rTextLiveLyrics.
		/// </summary>
		internal System.Windows.Forms.RichTextBox rTextLiveLyrics2;

		// ── Music Scan / Random Play toolbar buttons ──
		internal System.Windows.Forms.ToolStripButton btnMusicScan;
		internal System.Windows.Forms.ToolStripButton btnRandomPlay;

		/// <summary>
		/// Tools menu entries and separators.
		/// </summary>
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsAnalytics;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator24;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator25;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsVMMCatalog;
		internal System.Windows.Forms.ToolStripMenuItem mnuEditSelectAll;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator26;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsParams;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator40;
		internal System.Windows.Forms.ToolStripButton btnLoadSearchSettings;
		internal System.Windows.Forms.ToolStripMenuItem mnuWindowUnlock;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator41;
		internal System.Windows.Forms.Panel pnlMiniFx;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea2;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow26;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow27;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea37;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea38;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowPlayerFx;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea17;
		internal System.Windows.Forms.Panel pnlGroupInfo;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea12;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow16;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea3;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowGroupInfo;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator42;
		internal System.Windows.Forms.Label lblGroupName;
		internal System.Windows.Forms.Panel pnlMiniFxCanvas;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea36;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea9;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea40;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow9;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea41;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea39;
		/// <summary>
		/// Ten private iGrid fields follow, with iGridLive declared further down. igridCalendar and
		/// _IGridFields use different capitalization from the rest, and C# treats those spellings
		/// as distinct.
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
		/// A WebView2 must be used on the UI thread. Its CoreWebView2 property is null until
		/// EnsureCoreWebView2Async completes.
		/// </summary>
		internal Microsoft.Web.WebView2.WinForms.WebView2 LiveBrowser;
		internal System.Windows.Forms.ToolStripMenuItem mnuLive;
		internal System.Windows.Forms.ToolStripMenuItem mnuAudioBoxLive;
		internal System.Windows.Forms.Panel pnlAudioBoxLive;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow28;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea11;
		internal System.Windows.Forms.ToolStripMenuItem mnuWinProShowLive;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator43;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea43;
		internal Infragistics.Win.UltraWinDock.DockableWindow DockableWindow3;
		internal Infragistics.Win.UltraWinDock.WindowDockingArea WindowDockingArea42;
		/// <summary>
		/// The live grid, private like the other iGrid fields.
		/// </summary>
		private TenTec.Windows.iGridLib.iGrid iGridLive;
        /// <summary>
        /// A plain TextBox. Its Text is "" rather than null when empty.
        /// </summary>
        internal System.Windows.Forms.TextBox txtLivePayload;
		internal System.Windows.Forms.Panel pnlLiveTop;
		internal System.Windows.Forms.Panel pnlLiveHeader;
		internal Infragistics.Win.UltraWinTabControl.UltraTabStripControl uTabsLive;
		internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage4;
		internal System.Windows.Forms.Panel Panel2;
		internal System.Windows.Forms.PictureBox picLive;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.ToolStripMenuItem mnuLiveSync;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator44;
		internal System.Windows.Forms.PictureBox picLiveDark;
		internal System.Windows.Forms.Splitter Splitter1;
		internal System.Windows.Forms.ImageList ImageListLive;
        internal System.Windows.Forms.ToolStripMenuItem mnuWinProCustom;
		/// <summary>
		/// Cloud subscribe and publish images, each with a separate hot variant.
		/// </summary>
		internal PictureBox picCloudSubscribe;
		internal PictureBox picCloudPublish;
        internal System.Windows.Forms.PictureBox picCloudSubscribeHot;
		internal System.Windows.Forms.PictureBox picCloudPublishHot;
		internal System.Windows.Forms.ToolStripMenuItem mnuHelpSupport;
		internal System.Windows.Forms.Panel pnlFXtop;
		/// <summary>
		/// FX bank down and up buttons around the bank label.
		/// </summary>
		internal Infragistics.Win.Misc.UltraButton btnFxBankDown;
		internal System.Windows.Forms.Label lblFxBank;
		internal Infragistics.Win.Misc.UltraButton btnFxBankUp;
		internal System.Windows.Forms.ImageList imgListFX20;
		internal System.Windows.Forms.ImageList imgListFX32;
		internal System.Windows.Forms.ImageList imgListFX48;
		/// <summary>
		/// Remote-only filter check editor.
		/// </summary>
		internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkRemoteOnly;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsDanceKeyBulk;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparatorNew;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsDanceKeys;
		internal System.Windows.Forms.ToolStripMenuItem mnuToolsDuplicates;
		/// <summary>
		/// Version group button, the last designer control field.
		/// </summary>
		internal Infragistics.Win.Misc.UltraButton btVersionGroup;

		// ── Batch mode flag ───────────────────────────────────────────────────────
		// Set during a bulk row-copy operation to suppress per-row overhead.
		// Caller must unset when done.
		internal bool LiveGridBatch = false;

		/// <summary>
		/// Starts false.
		/// </summary>
		private bool _liveGridDirty = false;

		/// <summary>
		/// Fixed at compile time at 5000.
		/// </summary>
		private const int AppliedRemoteLimit = 5000;

		/// <summary>
		/// Null until icons are assigned, so readers must check before indexing.
		/// </summary>
		private System.Drawing.Image[] _modeIconsBuiltIn = null;


		private string _chorKeyEng = "";
		private string _chorKeyHeb = "";

		private const int VMM_LRC_MAX_BYTES = 16000;
		private const int VMM_POS_HEARTBEAT_TICKS = 5;

		/// <summary>
		/// Null until a channel is created. The fail-logged flag starts false and the deck number
		/// starts at 0.
		/// </summary>
		private VmmPositionChannel _vmmPosChannel;
		private bool _vmmPosChannelFailLogged;
		private int _vmmDeck;

		/// <summary>
		/// GetSysColor returns a COLORREF laid out as 0x00BBGGRR, with red in the low byte: pure
		/// red is 0x000000FF. ColorTranslator.FromWin32 converts that layout to a Color.
		/// </summary>
		[System.Runtime.InteropServices.DllImport("user32")]
		public static extern int GetSysColor(int nIndex);

		/// <summary>
		/// Returns the system DPI as a uint. 96 means 100% scaling, so 120 gives a scale of 1.25
		/// and 144 gives 1.5.
		/// </summary>
		[System.Runtime.InteropServices.DllImport("user32")]
		private static extern uint GetDpiForSystem();

		/// <summary>
		/// With CharSet.Auto this binds to the Unicode FindWindowW. A null class or window name
		/// acts as a wildcard, and IntPtr.Zero comes back when no top-level window matches.
		/// </summary>
		[System.Runtime.InteropServices.DllImport("user32.dll", CharSet = System.Runtime.InteropServices.CharSet.Auto)]
		private static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

	}  //end of form
}  //end of namespace
