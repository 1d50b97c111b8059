/*
 * Finds possible duplicate tracks among the rows currently visible in the main library grid, shows
 * them per track, and applies merge, remove and delete choices or records pairs as not duplicates.
 * A search reads the visible rows into DupEntry objects, runs DuplicateFinder.Find on a background
 * task, stores the results in _entries and the per-track pair map _pairs, then drops every pair
 * listed in _ignored. FillTrackList builds the left grid from those maps, and ShowCard builds the
 * card and the group grid, with default ticks, for the current track. cmdApply_Click turns the
 * group grid's ticks into calls on the main form. The preview strip drives the first shared
 * player, polled by a timer, and PreviewStop runs before every search, card change and close.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Data.OleDb;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    /// <summary>
    /// A window that keeps its own copy of the search results and reads and changes the library
    /// only through Publics.fMain. Its event handlers run on the UI thread; the exceptions are the
    /// comparison in RunFind and the file analysis in ShowFileTip, which run on background tasks
    /// and hand their results back to the UI thread.
    /// </summary>
    public class frmDuplicates : Form
    {
        private ToolStrip ToolStrip1;
        private ToolStripLabel lblCount;
        private ToolStripButton _btScan;
        private ToolStripButton _btnClose;
        private FlowLayoutPanel pnlRibbon;
        private ComboBox _cbView;
        private Button _cmdFind;
        private CheckBox chkNear;
        private CheckBox chkFileName;
        private Label lblSummary;
        private SplitContainer splitMain;
        private SplitContainer splitRight;
        private iGrid _iGridTracks;
        private Panel pnlCard;
        private Label lblCardTitle;
        private Label lblCardSub;
        private FlowLayoutPanel flpActions;
        private Button _cmdApply;
        private Button _cmdNotDup;
        private Panel pnlBar;
        private Label lblFile;
        private iGrid _iGridGroup;
        private StatusStrip StatusStrip1;
        private ToolStripProgressBar sbProgress;
        private ToolStripStatusLabel sbText;

        /// <summary>
        /// The last search's tracks, keyed by library ID. The map is replaced on each search and
        /// shrinks through ForgetTrack. ShowCard, the tooltips and the preview look tracks up here,
        /// so an ID that is not present gets an empty card, no tooltip and no playback.
        /// </summary>
        private Dictionary<int, DupEntry> _entries = new Dictionary<int, DupEntry>();
        /// <summary>
        /// For each track ID, its candidate IDs and the DupReason flags each pair matched on.
        /// DropPair removes an inner map once it is empty, so every key here has at least one
        /// candidate and _pairs.Count is the number of tracks with candidates. For example, tracks
        /// 4 and 9 with the same title appear as _pairs[4][9] and _pairs[9][4], which is the layout
        /// DropPair and the halved pair count in FillTrackList rely on.
        /// </summary>
        private Dictionary<int, Dictionary<int, DupReason>> _pairs = new Dictionary<int, Dictionary<int, DupReason>>();
        /// <summary>
        /// Pairs marked "not duplicates", stored as PairKey strings such as "4/9". The set holds
        /// the pairs loaded from the sidecar file plus those added in this session, and RunFind
        /// keeps both sets across later searches.
        /// </summary>
        private readonly HashSet<string> _ignored = new HashSet<string>();
        /// <summary>
        /// The ID of the track the card shows, or 0 when none is shown. FillTrackList uses it to
        /// select the same track again after rebuilding the list.
        /// </summary>
        private int _currentId;
        /// <summary>
        /// True while a search or an apply is running. It blocks a second RunFind, blocks
        /// cmdApply_Click, and makes FormClosing refuse a close by the user.
        /// </summary>
        private bool _busy;
        /// <summary>
        /// The ID of the track being previewed, or 0 when nothing is. PreviewStart sets it only
        /// after the player reports Playing, so a nonzero value means this window started the
        /// current playback.
        /// </summary>
        private int _previewId;
        /// <summary>
        /// Created in the constructor after BuildLayout. It is therefore still null during the
        /// first ShowCard, which is why PreviewStop and PreviewStart reach it through "?.".
        /// </summary>
        private Timer _tmrPreview;
        private Panel pnlPreview;
        private Button btnPreview;
        private Label lblPreviewTitle;
        private PlayProgressBar4.PlayProgressBar4 barPreview;
        private TrackInfoPopup _tip;
        /// <summary>
        /// Identifies the cell whose tooltip is showing, as grid letter, row index and column key.
        /// HideTip empties it. It lets CellMouseEnter skip redrawing the same tip and lets a late
        /// file analysis tell whether the mouse is still on the cell that asked for it.
        /// </summary>
        private string _tipKey = "";
        private FieldsPopup _fieldsTip;
        /// <summary>
        /// Analysis text per full file path, compared without regard to case. It is kept for the
        /// life of the window and includes failure messages, so each file is read at most once per
        /// window.
        /// </summary>
        private readonly Dictionary<string, string> _fileInfo = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Flag images per language value. A null result is stored as well, so a value without a
        /// flag is not looked up again.
        /// </summary>
        private readonly Dictionary<string, Image> _flagImages = new Dictionary<string, Image>();
        private const string PlayGlyph = "▶";
        private const string StopGlyph = "■";

        // ---------------------------------------------------------------
        //  Controls wired to their events
        // ---------------------------------------------------------------

        private ToolStripButton btScan
        {
            // The Synchronized attribute takes a lock on this form for the get and the set. The
            // setter detaches btScan_Click from the old button and attaches it to the new one, so
            // assigning the property in BuildLayout is what wires the event. Assigning the backing
            // field directly would leave the button without a handler. The other accessor
            // properties below follow the same pattern.
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._btScan;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._btScan != null)
                {
                    this._btScan.Click -= this.btScan_Click;
                }
                this._btScan = value;
                if (this._btScan != null)
                {
                    this._btScan.Click += this.btScan_Click;
                }
            }
        }

        private ToolStripButton btnClose
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._btnClose;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._btnClose != null)
                {
                    this._btnClose.Click -= this.btnClose_Click;
                }
                this._btnClose = value;
                if (this._btnClose != null)
                {
                    this._btnClose.Click += this.btnClose_Click;
                }
            }
        }

        private ComboBox cbView
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._cbView;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._cbView != null)
                {
                    this._cbView.SelectedIndexChanged -= this.cbView_SelectedIndexChanged;
                }
                this._cbView = value;
                if (this._cbView != null)
                {
                    this._cbView.SelectedIndexChanged += this.cbView_SelectedIndexChanged;
                }
            }
        }

        private Button cmdFind
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._cmdFind;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._cmdFind != null)
                {
                    this._cmdFind.Click -= this.cmdFind_Click;
                }
                this._cmdFind = value;
                if (this._cmdFind != null)
                {
                    this._cmdFind.Click += this.cmdFind_Click;
                }
            }
        }

        /// <summary>
        /// Both grids share Grids_CellMouseEnter and Grids_CellMouseLeave, which tell them apart by
        /// the sender. The track grid's CurRowChanged is what moves the card to a new track.
        /// </summary>
        private iGrid iGridTracks
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._iGridTracks;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._iGridTracks != null)
                {
                    this._iGridTracks.CurRowChanged -= this.iGridTracks_CurRowChanged;
                    this._iGridTracks.CellMouseEnter -= Grids_CellMouseEnter;
                    this._iGridTracks.CellMouseLeave -= Grids_CellMouseLeave;
                }
                this._iGridTracks = value;
                if (this._iGridTracks != null)
                {
                    this._iGridTracks.CurRowChanged += this.iGridTracks_CurRowChanged;
                    this._iGridTracks.CellMouseEnter += Grids_CellMouseEnter;
                    this._iGridTracks.CellMouseLeave += Grids_CellMouseLeave;
                }
            }
        }

        private Button cmdApply
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._cmdApply;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._cmdApply != null)
                {
                    this._cmdApply.Click -= this.cmdApply_Click;
                }
                this._cmdApply = value;
                if (this._cmdApply != null)
                {
                    this._cmdApply.Click += this.cmdApply_Click;
                }
            }
        }

        private Button cmdNotDup
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._cmdNotDup;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._cmdNotDup != null)
                {
                    this._cmdNotDup.Click -= this.cmdNotDup_Click;
                }
                this._cmdNotDup = value;
                if (this._cmdNotDup != null)
                {
                    this._cmdNotDup.Click += this.cmdNotDup_Click;
                }
            }
        }

        /// <summary>
        /// The group grid wires five handlers. CellClick maintains the tick rules, KeyDown gives
        /// Space its preview toggle, and CurRowChanged refreshes the idle preview strip.
        /// </summary>
        private iGrid iGridGroup
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return this._iGridGroup;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (this._iGridGroup != null)
                {
                    this._iGridGroup.CellClick -= this.iGridGroup_CellClick;
                    this._iGridGroup.CellMouseEnter -= Grids_CellMouseEnter;
                    this._iGridGroup.CellMouseLeave -= Grids_CellMouseLeave;
                    this._iGridGroup.KeyDown -= this.iGridGroup_KeyDown;
                    this._iGridGroup.CurRowChanged -= this.iGridGroup_CurRowChanged;
                }
                this._iGridGroup = value;
                if (this._iGridGroup != null)
                {
                    this._iGridGroup.CellClick += this.iGridGroup_CellClick;
                    this._iGridGroup.CellMouseEnter += Grids_CellMouseEnter;
                    this._iGridGroup.CellMouseLeave += Grids_CellMouseLeave;
                    this._iGridGroup.KeyDown += this.iGridGroup_KeyDown;
                    this._iGridGroup.CurRowChanged += this.iGridGroup_CurRowChanged;
                }
            }
        }

        // ---------------------------------------------------------------
        //  Construction: the form and every control
        // ---------------------------------------------------------------

        private static string Tx(string eng, string heb)
        {
            // The text language comes from modTranslation.GetEffectiveLanguageForUI, while the
            // constructor decides right-to-left layout from AppState.sDisplayLanguage. Text
            // language and layout direction are therefore decided by separate settings.
            return (modTranslation.GetEffectiveLanguageForUI() == "HEB") ? heb : eng;
        }

        public frmDuplicates()
        {
            this.Text = Tx("Duplicate Finder", "איתור כפילויות");
            this.Font = new Font("Segoe UI", 9f);
            this.Size = new Size(1380, 720);
            this.StartPosition = FormStartPosition.CenterParent;
            this.ShowInTaskbar = false;
            this.MinimizeBox = false;
            // A Hebrew display language mirrors the whole form. Labels that show file paths set
            // their own RightToLeft to No, and path text is prefixed with a left-to-right mark, so
            // paths still read from left to right.
            if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
            {
                this.RightToLeft = RightToLeft.Yes;
                this.RightToLeftLayout = true;
            }
            // A failure to copy the main form's icon is only logged, so the window still opens.
            try
            {
                this.Icon = Publics.fMain.Icon;
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
            }
            BuildLayout();
            // The timer is created after BuildLayout has already called ShowCard(0). The code that
            // runs in between reaches the timer only through null-conditional calls.
            _tmrPreview = new Timer { Interval = 250 };
            _tmrPreview.Tick += tmrPreview_Tick;
            this.Shown += frmDuplicates_Shown;
            this.FormClosing += frmDuplicates_FormClosing;
            this.FormClosed += frmDuplicates_FormClosed;
        }

        private void BuildLayout()
        {
            // Layout is suspended while the controls are built and resumed with a full layout pass
            // at the end, once every docked control is in place.
            this.SuspendLayout();

            // Toolbar along the top                                              
            this.ToolStrip1 = new ToolStrip();
            this.ToolStrip1.GripStyle = ToolStripGripStyle.Hidden;
            this.ToolStrip1.Dock = DockStyle.Top;
            this.lblCount = new ToolStripLabel("");
            this.btScan = new ToolStripButton(Tx("Scan", "סריקה"));
            this.btScan.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.btnClose = new ToolStripButton(Tx("Exit", "יציאה"));
            this.btnClose.DisplayStyle = ToolStripItemDisplayStyle.Text;
            this.ToolStrip1.Items.AddRange(new ToolStripItem[]
            {
                this.lblCount, this.btScan, new ToolStripSeparator(), this.btnClose
            });

            // Options strip + Find Duplicates button                              
            this.pnlRibbon = new FlowLayoutPanel();
            this.pnlRibbon.Dock = DockStyle.Top;
            this.pnlRibbon.Height = 57;
            this.pnlRibbon.BackColor = Color.FromArgb(40, 40, 40);
            this.pnlRibbon.Padding = new Padding(0, 10, 0, 0);
            this.pnlRibbon.WrapContents = false;
            Label lblViewCap = new Label();
            lblViewCap.Text = Tx("View", "תצוגה");
            lblViewCap.AutoSize = true;
            lblViewCap.BackColor = Color.Black;
            lblViewCap.ForeColor = Color.WhiteSmoke;
            lblViewCap.Margin = new Padding(27, 8, 10, 0);
            this.cbView = new ComboBox();
            this.cbView.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbView.Width = 210;
            this.cbView.Margin = new Padding(3, 5, 20, 0);
            this.cbView.Items.AddRange(new object[]
            {
                Tx("Possible duplicates", "כפילויות אפשריות"),
                Tx("Same file", "אותו קובץ"),
                Tx("Same or near title", "שם זהה או דומה"),
                Tx("Same file name + length", "שם קובץ ואורך זהים"),
                Tx("All tracks", "כל הרצועות")
            });
            // The cbView property has already wired SelectedIndexChanged, so this assignment
            // raises it. cbView_SelectedIndexChanged does nothing while _entries is empty. The
            // item order above must match the index cases in ShownInView.
            this.cbView.SelectedIndex = 0;
            this.cmdFind = new Button();
            this.cmdFind.Text = Tx("Find Duplicates", "חיפוש כפילויות");
            this.cmdFind.Size = new Size(130, 30);
            this.cmdFind.FlatStyle = FlatStyle.Flat;
            this.cmdFind.BackColor = Color.FromArgb(0, 120, 215);
            this.cmdFind.ForeColor = Color.White;
            this.cmdFind.Margin = new Padding(10, 3, 10, 3);
            this.cmdFind.UseVisualStyleBackColor = false;
            this.cmdFind.FlatAppearance.BorderSize = 0;
            this.chkNear = new CheckBox();
            this.chkNear.Text = Tx("Near titles (1-2 letters apart)", "שמות דומים (הפרש 1-2 אותיות)");
            this.chkNear.Checked = true;
            this.chkNear.AutoSize = true;
            this.chkNear.ForeColor = Color.WhiteSmoke;
            this.chkNear.BackColor = Color.Transparent;
            this.chkNear.Margin = new Padding(10, 8, 3, 3);
            this.chkFileName = new CheckBox();
            this.chkFileName.Text = Tx("Same file name + length", "שם קובץ ואורך זהים");
            this.chkFileName.Checked = true;
            this.chkFileName.AutoSize = true;
            this.chkFileName.ForeColor = Color.WhiteSmoke;
            this.chkFileName.BackColor = Color.Transparent;
            this.chkFileName.Margin = new Padding(10, 8, 3, 3);
            this.lblSummary = new Label();
            this.lblSummary.AutoSize = true;
            this.lblSummary.ForeColor = Color.WhiteSmoke;
            this.lblSummary.Margin = new Padding(20, 8, 3, 0);
            this.pnlRibbon.Controls.AddRange(new Control[]
            {
                lblViewCap, this.cbView, this.cmdFind, this.chkNear, this.chkFileName, this.lblSummary
            });

            // Status strip                                                        
            this.StatusStrip1 = new StatusStrip();
            this.StatusStrip1.Dock = DockStyle.Bottom;
            this.sbProgress = new ToolStripProgressBar();
            this.sbProgress.Visible = false;
            this.sbProgress.Size = new Size(120, 16);
            this.sbText = new ToolStripStatusLabel("");
            this.StatusStrip1.Items.AddRange(new ToolStripItem[] { this.sbProgress, this.sbText });

            // Main splitter: candidates list | right panel                                        
            this.splitMain = new SplitContainer();
            this.splitMain.Dock = DockStyle.Fill;
            this.splitMain.Orientation = Orientation.Vertical;
            this.splitMain.SplitterWidth = 4;
            this.splitMain.BackColor = Color.Black;
            // NewGrid copies its font, row height and highlight from the main library grid, so
            // both grids here look like the library.
            this.iGridTracks = NewGrid();
            this.iGridTracks.Dock = DockStyle.Fill;
            this.splitMain.Panel1.Controls.Add(this.iGridTracks);

            // Right splitter: card | selected track's group                                     
            this.splitRight = new SplitContainer();
            this.splitRight.Dock = DockStyle.Fill;
            this.splitRight.Orientation = Orientation.Horizontal;
            this.splitRight.SplitterWidth = 4;
            this.splitRight.BackColor = Color.FromArgb(100, 100, 100);

            // The card                                                            
            this.pnlCard = new Panel();
            this.pnlCard.Dock = DockStyle.Fill;
            this.pnlCard.BackColor = Color.White;
            this.pnlCard.Padding = new Padding(20, 16, 20, 8);
            FlowLayoutPanel flpCard = new FlowLayoutPanel();
            flpCard.Dock = DockStyle.Fill;
            flpCard.FlowDirection = FlowDirection.TopDown;
            flpCard.WrapContents = false;
            flpCard.AutoScroll = true;
            flpCard.BackColor = Color.White;
            this.lblCardTitle = new Label();
            this.lblCardTitle.Font = new Font("Segoe UI", 12f, FontStyle.Bold);
            this.lblCardTitle.AutoSize = true;
            this.lblCardTitle.UseMnemonic = false;
            this.lblCardTitle.Margin = new Padding(4, 4, 4, 8);
            this.lblCardSub = new Label();
            this.lblCardSub.Font = new Font("Segoe UI", 10f);
            this.lblCardSub.ForeColor = Color.DimGray;
            this.lblCardSub.AutoSize = true;
            this.lblCardSub.UseMnemonic = false;
            this.lblCardSub.Margin = new Padding(4, 0, 4, 14);
            this.flpActions = new FlowLayoutPanel();
            this.flpActions.AutoSize = true;
            this.flpActions.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.flpActions.WrapContents = false;
            this.flpActions.Margin = new Padding(0, 0, 0, 14);
            this.cmdApply = MakeCardButton(Tx("Apply to checked", "ביצוע הפעולות המסומנות"), Color.FromArgb(220, 53, 69));
            this.cmdNotDup = MakeCardButton(Tx("Not duplicates", "לא כפילויות"), Color.FromArgb(108, 117, 125));
            this.flpActions.Controls.AddRange(new Control[] { this.cmdApply, this.cmdNotDup });
            Label lblHelp = new Label();
            lblHelp.Text = Tx(
                "Merge into: the one track the others merge into (it stays). Keep: tracks left as they are.\r\n" +
                "Merge: a track's history, playlist entries and play count go to the Merge into track, and that track's empty fields and play parameters (speed, pitch, BPM, volume, per group) are filled from it.\r\n" +
                "Remove: its library entry is removed. Delete file: its file goes to the Recycle Bin (never a file another library track uses).\r\n" +
                "Play (the strip above the candidates, or Space on a row): hears the highlighted track through the preview player, one at a time; click or drag the bar to move in it. It stops when the candidates change, when the track is removed, and when this window closes.",
                "מיזוג אל: הרצועה שאליה מתמזגות האחרות (היא נשארת). שמירה: רצועות שנשארות כמו שהן.\r\n" +
                "מיזוג: ההיסטוריה, הרשימות ומספר ההשמעות עוברים לרצועת היעד, והשדות ופרמטרי ההשמעה הריקים שלה (מהירות, גובה צליל, BPM, עוצמה, לכל קבוצה) מתמלאים.\r\n" +
                "הסרה: הרשומה נמחקת מהספרייה. מחיקת קובץ: הקובץ עובר לסל המחזור (לעולם לא קובץ שרצועה אחרת משתמשת בו).\r\n" +
                "השמעה: שמיעת הרצועה דרך נגן ההשמעה המקדימה (אחת בכל פעם; גם רווח על השורה). היא נעצרת כשהמועמדות משתנות, כשהרצועה מוסרת, וכשהחלון נסגר.");
            lblHelp.ForeColor = Color.DimGray;
            lblHelp.AutoSize = true;
            lblHelp.UseMnemonic = false;
            lblHelp.Margin = new Padding(4, 0, 4, 4);
            // When the card's panel is resized, the help text's maximum width becomes the panel's
            // client width less 30, with a floor of 200, and a maximum height of 0 leaves the
            // height free, so the label wraps. For example, a client width of 500 lets lines reach
            // 470 pixels before they wrap.
            flpCard.Resize += (_s, _e) => lblHelp.MaximumSize = new Size(Math.Max(200, flpCard.ClientSize.Width - 30), 0);
            flpCard.Controls.AddRange(new Control[] { this.lblCardTitle, this.lblCardSub, this.flpActions, lblHelp });
            this.pnlCard.Controls.Add(flpCard);
            this.splitRight.Panel1.Controls.Add(this.pnlCard);

            // The selected track's group                                             
            this.iGridGroup = NewGrid();
            this.iGridGroup.Dock = DockStyle.Fill;
            this.pnlBar = new Panel();
            this.pnlBar.Dock = DockStyle.Top;
            this.pnlBar.Height = 35;
            this.pnlBar.BackColor = Color.DimGray;
            this.pnlBar.Padding = new Padding(8, 0, 8, 0);
            this.lblFile = new Label();
            this.lblFile.Dock = DockStyle.Fill;
            this.lblFile.ForeColor = Color.White;
            this.lblFile.TextAlign = ContentAlignment.MiddleLeft;
            this.lblFile.UseMnemonic = false;
            this.lblFile.AutoEllipsis = true;
            this.lblFile.RightToLeft = RightToLeft.No;
            this.pnlBar.Controls.Add(this.lblFile);
            this.pnlPreview = new Panel();
            this.pnlPreview.Dock = DockStyle.Top;
            this.pnlPreview.Height = 58;
            this.pnlPreview.BackColor = Color.FromArgb(64, 64, 64);
            this.pnlPreview.Padding = new Padding(8, 8, 8, 8);
            this.btnPreview = new Button();
            this.btnPreview.Text = "▶  " + Tx("Play", "השמעה");
            this.btnPreview.Size = new Size(96, 34);
            this.btnPreview.Dock = DockStyle.Left;
            this.btnPreview.FlatStyle = FlatStyle.Flat;
            this.btnPreview.BackColor = SystemColors.Control;
            this.btnPreview.ForeColor = Color.Black;
            this.btnPreview.Margin = new Padding(0);
            this.btnPreview.UseVisualStyleBackColor = false;
            this.btnPreview.Cursor = Cursors.Hand;
            this.btnPreview.FlatAppearance.BorderSize = 1;
            this.btnPreview.FlatAppearance.BorderColor = Color.FromArgb(160, 160, 160);
            this.btnPreview.Click += btnPreview_Click;
            Panel pnlPreviewMid = new Panel();
            pnlPreviewMid.Dock = DockStyle.Fill;
            pnlPreviewMid.Padding = new Padding(12, 0, 12, 0);
            this.lblPreviewTitle = new Label();
            this.lblPreviewTitle.Dock = DockStyle.Top;
            this.lblPreviewTitle.Height = 18;
            this.lblPreviewTitle.ForeColor = Color.White;
            this.lblPreviewTitle.TextAlign = ContentAlignment.MiddleLeft;
            this.lblPreviewTitle.UseMnemonic = false;
            this.lblPreviewTitle.AutoEllipsis = true;
            this.lblPreviewTitle.Text = "";
            this.barPreview = new PlayProgressBar4.PlayProgressBar4();
            this.barPreview.Dock = DockStyle.Bottom;
            this.barPreview.Height = 20;
            this.barPreview.BackColor = Color.Black;
            this.barPreview.Minimum = 0;
            this.barPreview.Maximum = 100;
            this.barPreview.ProgressBarColor = Color.Blue;
            this.barPreview.ProgressBarColor2 = Color.Turquoise;
            this.barPreview.ProgressBarText = Color.White;
            this.barPreview.ProgressBarText2 = Color.Yellow;
            this.barPreview.Val1 = 0;
            this.barPreview.Val2 = 0;
            this.barPreview.Value = 0;
            this.barPreview.Cursor = Cursors.Hand;
            this.barPreview.MouseDown += barPreview_MouseDown;
            this.barPreview.MouseMove += barPreview_MouseMove;
            pnlPreviewMid.Controls.Add(this.lblPreviewTitle);
            pnlPreviewMid.Controls.Add(this.barPreview);
            this.pnlPreview.Controls.Add(pnlPreviewMid);
            // The button is added after the fill panel. WinForms docks controls in reverse order
            // of addition, so the button claims the left edge first and the title and bar fill the
            // rest.
            this.pnlPreview.Controls.Add(this.btnPreview);
            // In reverse order of addition, pnlBar docks first at the top, then pnlPreview below
            // it, and the group grid fills what is left. Changing the order of these Add calls
            // changes the stacking.
            this.splitRight.Panel2.Controls.Add(this.iGridGroup);
            this.splitRight.Panel2.Controls.Add(this.pnlPreview);
            this.splitRight.Panel2.Controls.Add(this.pnlBar);
            this.splitMain.Panel2.Controls.Add(this.splitRight);

            // The same rule applies to the form: the status strip, added last, takes the bottom,
            // the tool strip takes the top above the ribbon, and splitMain fills the middle.
            this.Controls.Add(this.splitMain);
            this.Controls.Add(this.pnlRibbon);
            this.Controls.Add(this.ToolStrip1);
            this.Controls.Add(this.StatusStrip1);

            // The columns must exist before any rows are filled, because the fill code addresses
            // cells by column key. ShowCard(0) then shows the empty card and disables both action
            // buttons until a search has run.
            SetupTrackGrid();
            SetupGroupGrid();
            ShowCard(0);
            this.ResumeLayout(true);
        }

        private Button MakeCardButton(string text, Color color)
        {
            Button b = new Button();
            b.Text = text;
            b.Size = new Size(170, 40);
            b.FlatStyle = FlatStyle.Flat;
            b.BackColor = color;
            b.ForeColor = Color.White;
            b.Margin = new Padding(0, 0, 10, 0);
            b.UseVisualStyleBackColor = false;
            b.Cursor = Cursors.Hand;
            b.FlatAppearance.BorderSize = 0;
            return b;
        }

        /// <summary>
        /// Each grid is read-only, selects whole rows and allows one selection. DoApplyHighlight
        /// takes the grid by ref, as its signature requires.
        /// </summary>
        private iGrid NewGrid()
        {
            iGrid g = new iGrid();
            g.ReadOnly = true;
            g.RowMode = true;
            g.SelectionMode = iGSelectionMode.One;
            g.Font = Publics.fMain.iGridLibrary.Font;
            g.DefaultRow.Height = Publics.fMain.iGridLibrary.DefaultRow.Height;
            g.RowHeader.Visible = false;
            Publics.fMain.DoApplyHighlight(ref g, modCommon.bUseAMPSHighlight);
            return g;
        }

        private void SetupTrackGrid()
        {
            // The column keys "ID", "Title" and "File" are read by FillTrackList,
            // iGridTracks_CurRowChanged and the tooltip handler, so renaming a key breaks those
            // lookups. The hidden ID column carries the library ID for every row.
            iGColCollection c = this.iGridTracks.Cols;
            c.Add("ID", "ID").Visible = false;
            iGCol dupes = c.Add("Dupes", Tx("Dupes", "כפילויות"));
            dupes.Width = 60;
            dupes.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;
            c.Add("Title", Tx("Title", "שם")).Width = 260;
            iGCol length = c.Add("Length", Tx("Length", "אורך"));
            length.Width = 55;
            length.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;
            iGCol flag = c.Add("Flag", Tx("Flag", "דגל"));
            flag.Width = 40;
            flag.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
            flag.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter;
            // The Flag column holds only an image and no value, so its sort type is set to Other
            // rather than sorting by text.
            flag.SortType = iGSortType.Other;
            c.Add("File", Tx("File", "קובץ")).Width = 200;
            // FillTrackList sets only an ImageIndex on the Flag cells, and that index refers to
            // the library's image list assigned here.
            this.iGridTracks.ImageList = Publics.fMain.LibraryImageList;
        }

        private void SetupGroupGrid()
        {
            iGColCollection c = this.iGridGroup.Cols;
            c.Add("ID", "ID").Visible = false;
            // The five check columns are keyed Target, Keep, Merge, Remove and Delete.
            // iGridGroup_CellClick, ShowCard and cmdApply_Click all address cells by these exact
            // keys, so the keys and the captions must stay paired as written.
            string[][] flags =
            {
                new[] { "Target", Tx("Merge into", "מיזוג אל") },
                new[] { "Keep", Tx("Keep", "שמירה") },
                new[] { "Merge", Tx("Merge", "מיזוג") },
                new[] { "Remove", Tx("Remove", "הסרה") },
                new[] { "Delete", Tx("Delete file", "מחיקת קובץ") }
            };
            foreach (string[] f in flags)
            {
                iGCol col = c.Add(f[0], f[1]);
                col.Width = 62;
                col.CellStyle.Type = iGCellType.Check;
                col.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
                col.CellStyle.TextAlign = iGContentAlignment.MiddleCenter;
                col.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter;
            }
            c.Add("Why", Tx("Why", "סיבה")).Width = 150;
            c.Add("Title", Tx("Title", "שם")).Width = 220;
            c.Add("Length", Tx("Length", "אורך")).Width = 55;
            c.Add("Plays", Tx("Plays", "השמעות")).Width = 55;
            c.Add("LastPlayed", Tx("Last Played", "הושמע לאחרונה")).Width = 110;
            c.Add("DanceKey", Tx("Dance Key", "מזהה ריקוד")).Width = 85;
            c.Add("Path", Tx("File", "קובץ")).Width = 380;
            foreach (string key in new[] { "Length", "Plays" })
            {
                this.iGridGroup.Cols[key].CellStyle.TextAlign = iGContentAlignment.MiddleCenter;
            }
        }

        // ---------------------------------------------------------------
        //  "Not duplicates" list: a sidecar file beside the library, one pair of IDs per line
        // ---------------------------------------------------------------

        private static string NotDupPath()
        {
            // The sidecar path is the OLE DB connection string's Data Source with ".notdup"
            // appended, so "library.mdb" gives "library.mdb.notdup". An empty data source or an
            // unparsable connection string yields "", which disables both loading and saving.
            try
            {
                OleDbConnectionStringBuilder b = new OleDbConnectionStringBuilder(PooledConnection.ConnectionString);
                string source = b.DataSource;
                return string.IsNullOrEmpty(source) ? "" : source + ".notdup";
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
                return "";
            }
        }

        private void LoadNotDuplicates()
        {
            // The set is cleared before reading, so after this call it holds exactly the file's
            // pairs. RunFind puts the session's pairs back afterwards.
            _ignored.Clear();
            string path = NotDupPath();
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
            {
                return;
            }
            try
            {
                foreach (string line in File.ReadAllLines(path))
                {
                    // Each line must be two integers separated by a slash. Blank or malformed
                    // lines are skipped. PairKey reorders the two numbers, so a line "9/4" is
                    // stored as "4/9".
                    string[] parts = line.Trim().Split('/');
                    if (parts.Length == 2 && int.TryParse(parts[0], out int a) && int.TryParse(parts[1], out int b))
                    {
                        _ignored.Add(PairKey(a, b));
                    }
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
            }
        }

        private bool SaveNotDuplicates()
        {
            // Returns false when no path can be formed or the write fails. cmdNotDup_Click then
            // tells the user the marks hold for this session only, because they stay in _ignored
            // either way.
            string path = NotDupPath();
            if (string.IsNullOrEmpty(path))
            {
                return false;
            }
            try
            {
                // Pairs are written only when both IDs are still in the library, filtered out or
                // not, which prunes pairs for tracks that are gone; before any search, every pair
                // is kept unchanged.
                IEnumerable<string> keep = _ignored.Where(k =>
                {
                    if (_entries.Count == 0)
                    {
                        return true; // nothing loaded yet: keep the file as it is
                    }
                    string[] parts = k.Split('/');
                    // The filter is lazy and runs inside ToArray below. It checks the main library
                    // grid through FindGridRowByID, not _entries, so pairs for tracks hidden by
                    // the library's filter are still written.
                    return Publics.fMain.library.FindGridRowByID(Conversions.ToInteger(parts[0])) != null &&
                           Publics.fMain.library.FindGridRowByID(Conversions.ToInteger(parts[1])) != null;
                });
                string tmp = path + ".tmp";
                // Sorting is ordinal, so the order is by text rather than by number; "12/40" comes
                // before "3/7". The list is written to a temporary file first so a failed write
                // does not truncate the existing sidecar.
                File.WriteAllLines(tmp, keep.OrderBy(k => k, StringComparer.Ordinal).ToArray());
                if (File.Exists(path))
                {
                    // File.Replace swaps the temporary file into place and, with a null backup
                    // name, keeps no backup. The first save has no file to replace, so it moves
                    // the temporary file instead.
                    File.Replace(tmp, path, null);
                }
                else
                {
                    File.Move(tmp, path);
                }
                return true;
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
                return false;
            }
        }

        // ---------------------------------------------------------------
        //  Form events
        // ---------------------------------------------------------------

        private void frmDuplicates_Shown(object sender, EventArgs e)
        {
            // Before any search the tool bar shows the count of visible library rows, counted by
            // the same rule ReadLibrary uses, so the number does not change when a search starts.
            lblCount.Text = VisibleTrackCount().ToString() + Tx(" tracks", " רצועות");
            sbText.Text = Tx(
                "Find Duplicates compares the tracks shown in the library (its current filter).",
                "חיפוש כפילויות משווה את הרצועות המוצגות בספרייה (לפי הסינון הנוכחי).");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void frmDuplicates_FormClosing(object sender, FormClosingEventArgs e)
        {
            // A close started by the user while a search or apply is running is refused. Other
            // close reasons go ahead. The preview is stopped only when the close will really
            // happen, so a refused close leaves playback running.
            if (_busy && e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
            }
            if (!e.Cancel)
            {
                PreviewStop();
            }
        }

        private void btScan_Click(object sender, EventArgs e)
        {
            RunFind();
        }

        private void cmdFind_Click(object sender, EventArgs e)
        {
            RunFind();
        }

        // ---------------------------------------------------------------
        //  Candidates
        // ---------------------------------------------------------------

        private static string TextOf(object o)
        {
            // Null and DBNull become "", and every other value is converted to text and trimmed.
            // All field reads in this window go through this, so callers can test for "" instead
            // of null.
            return (o == null || o is DBNull) ? "" : o.ToString().Trim();
        }

        // A pair's two IDs in one order, for the "not duplicates" lookups.
        private static string PairKey(int a, int b)
        {
            // Puts the smaller ID first, so both orders give one key: PairKey(9, 4) and PairKey(4,
            // 9) are both "4/9". The sidecar lines and every _ignored lookup depend on this form.
            return Math.Min(a, b).ToString() + "/" + Math.Max(a, b).ToString();
        }

        // The library's filtered track count, for the tool bar's count.
        private static int VisibleTrackCount()
        {
            // Counts only rows that are visible and whose SongObj cell holds a Song, the same test
            // ReadLibrary applies.
            int n = 0;
            foreach (iGRow r in Publics.fMain.iGridLibrary.Rows)
            {
                if (r.Visible && r.Cells["SongObj"].Value is Song)
                {
                    n++;
                }
            }
            return n;
        }

        // Every track currently in the library, filtered as the user has it.
        private List<DupEntry> ReadLibrary()
        {
            // Each visible library row that holds a Song becomes one DupEntry. Hidden rows are
            // skipped, so the comparison covers only what the library's current filter shows.
            List<DupEntry> res = new List<DupEntry>();
            string[] chorKeys = new string[] { Publics.fMain.ChoreographerKey(false), Publics.fMain.ChoreographerKey(true) };
            foreach (iGRow r in Publics.fMain.iGridLibrary.Rows)
            {
                if (!r.Visible)
                {
                    continue;
                }
                Song s = r.Cells["SongObj"].Value as Song;
                if (s == null)
                {
                    continue;
                }
                DupEntry e = new DupEntry();
                e.ID = s.ID;
                e.Song = s;
                e.Title = TextOf(s.GetField(FieldKeyValue.Title));
                e.TitleHeb = TextOf(s.GetField(FieldKeyValue.TitleHebrew));
                // TitleForms collects the normalized English and Hebrew titles, skipping empty
                // forms and duplicates. A track whose two titles normalize to the same text has
                // one form.
                foreach (string nameText in new[] { e.Title, e.TitleHeb })
                {
                    string key = DuplicateFinder.NormalizeTitle(nameText);
                    if (!string.IsNullOrEmpty(key) && !e.TitleForms.Contains(key))
                    {
                        e.TitleForms.Add(key);
                    }
                }
                e.FileKey = DuplicateFinder.FileKeyOf(TextOf(s.GetField(FieldKeyValue.FileName)));
                // The "#5" field is treated as the full path elsewhere in this window
                // (File.Exists, Path.GetFileName), and it is lowercased here for comparison.
                e.PathKey = TextOf(s.GetField("#5")).ToLowerInvariant();
                // A length that does not parse leaves e.Length at 0. Later displays show an empty
                // length for 0.
                int.TryParse(TextOf(s.GetField(FieldKeyValue.Length)), out e.Length);
                e.DK = s.ID_DK;
                e.VK = s.ID_VK;
                // The choreographer values are read only when the main form returns a non-empty
                // field key for that language; otherwise ChorEng or ChorHeb keeps its default.
                if (!string.IsNullOrEmpty(chorKeys[0]))
                {
                    e.ChorEng = DuplicateFinder.NormalizeTitle(TextOf(s.GetField(chorKeys[0])));
                }
                if (!string.IsNullOrEmpty(chorKeys[1]))
                {
                    e.ChorHeb = DuplicateFinder.NormalizeTitle(TextOf(s.GetField(chorKeys[1])));
                }
                res.Add(e);
            }
            return res;
        }

        private async void RunFind()
        {
            // The _busy check makes a second click during a search, whether from the tool bar or
            // the ribbon button, do nothing. Because the method is async void, exceptions are
            // caught inside it rather than by the caller.
            if (_busy)
            {
                return;
            }
            // While the library is loading, its rows are incomplete, so the search is refused with
            // a message rather than run on partial data.
            if (Publics.fMain.library.Loading)
            {
                frmFancyMsgBox.ShowMsg(Tx("The library is still loading.", "הספרייה עדיין נטענת."), MsgBoxStyle.Information, this.Text, this);
                return;
            }
            _busy = true;
            // Any preview is stopped before the data is replaced, so no playback is left running
            // for a track the new results might not contain.
            PreviewStop();
            this.Cursor = Cursors.WaitCursor;
            cmdFind.Enabled = false;
            btScan.Enabled = false;
            sbProgress.Value = 0;
            sbProgress.Visible = true;
            sbText.Text = Tx("Reading the library...", "קורא את הספרייה...");
            try
            {
                List<DupEntry> entries = ReadLibrary();
                lblCount.Text = entries.Count.ToString() + Tx(" tracks", " רצועות");
                sbText.Text = Tx("Comparing tracks...", "משווה רצועות...");
                // The check boxes are read on the UI thread here because the lambda below runs on
                // a worker thread.
                bool nearTitles = chkNear.Checked;
                bool fileNames = chkFileName.Checked;
                // The worker reports percentages through BeginInvoke, so sbProgress is touched
                // only on the UI thread. Values are clamped to 0 to 100. Without a window handle
                // the report is dropped instead of failing.
                Action<int> progress = p =>
                {
                    if (this.IsHandleCreated)
                    {
                        this.BeginInvoke(new Action(() => { sbProgress.Value = Math.Max(0, Math.Min(100, p)); }));
                    }
                };
                // Only the comparison runs on the thread pool. Everything after the await
                // continues on the UI thread, where the form's fields are updated.
                Dictionary<int, Dictionary<int, DupReason>> pairs =
                    await Task.Run(() => DuplicateFinder.Find(entries, nearTitles, fileNames, progress));
                // The user may have closed the window during the comparison. In that case the
                // results are discarded before any control is touched.
                if (this.IsDisposed)
                {
                    return;
                }
                // ToDictionary would throw on a repeated ID, and that exception would end in the
                // catch below with the failure message.
                _entries = entries.ToDictionary(x => x.ID);
                _pairs = pairs;
                // The session's marks are copied before LoadNotDuplicates clears the set, then
                // added back. This way both the sidecar's pairs and pairs marked since the window
                // opened, including any that failed to save, stay ignored.
                List<string> toRemove = new List<string>(_ignored);
                LoadNotDuplicates();
                foreach (string key in toRemove)
                {
                    _ignored.Add(key);
                }
                // Every ignored pair is removed from the new results in both directions, so those
                // tracks no longer list each other and drop out of the list if nothing else
                // matched.
                foreach (string key in _ignored)
                {
                    string[] parts = key.Split('/');
                    DropPair(Conversions.ToInteger(parts[0]), Conversions.ToInteger(parts[1]));
                }
                FillTrackList();
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
                frmFancyMsgBox.ShowMsg(
                    Tx("Find Duplicates failed: ", "חיפוש הכפילויות נכשל: ") + ex.Message,
                    MsgBoxStyle.Critical, this.Text, this);
            }
            finally
            {
                // The busy flag is always cleared, even after a failure. The controls are reset
                // only while the form still exists.
                _busy = false;
                if (!this.IsDisposed)
                {
                    this.Cursor = Cursors.Default;
                    cmdFind.Enabled = true;
                    btScan.Enabled = true;
                    sbProgress.Visible = false;
                }
            }
        }

        /// <summary>
        /// Removes b from a's candidates and a from b's, and deletes any inner map left empty. For
        /// example, if 4 had only 9 as a candidate, DropPair(4, 9) removes key 4 entirely, and the
        /// track disappears from the default view and from the summary count. An ID with no entry
        /// is skipped.
        /// </summary>
        private void DropPair(int a, int b)
        {
            if (_pairs.TryGetValue(a, out Dictionary<int, DupReason> m))
            {
                m.Remove(b);
                if (m.Count == 0)
                {
                    _pairs.Remove(a);
                }
            }
            if (_pairs.TryGetValue(b, out m))
            {
                m.Remove(a);
                if (m.Count == 0)
                {
                    _pairs.Remove(b);
                }
            }
        }

        private Dictionary<int, DupReason> CandidatesOf(int id)
        {
            // Returns the live inner map when present, so a caller that calls DropPair while
            // looping over it must copy the keys first. A track without candidates gets a new
            // empty map, which is not stored.
            return _pairs.TryGetValue(id, out Dictionary<int, DupReason> m) ? m : new Dictionary<int, DupReason>();
        }

        // The selected view shows the track if any of its candidates matches.
        private bool ShownInView(int id)
        {
            // The reasons of all of a track's candidates are combined with OR. Index 1 needs
            // SameFile, index 2 SameTitle or NearTitle, index 3 SameFileNameLength, and index 4
            // shows every track, even one without candidates. Index 0, and any other index, shows
            // tracks with at least one reason.
            DupReason why = DupReason.None;
            foreach (DupReason w in CandidatesOf(id).Values)
            {
                why |= w;
            }
            switch (cbView.SelectedIndex)
            {
                case 1:
                    return (why & DupReason.SameFile) != 0;
                case 2:
                    return (why & (DupReason.SameTitle | DupReason.NearTitle)) != 0;
                case 3:
                    return (why & DupReason.SameFileNameLength) != 0;
                case 4:
                    return true;
            }
            return why != DupReason.None;
        }

        private string DisplayTitle(DupEntry e)
        {
            // Prefers the title in the display language and falls back to the other language when
            // that one is empty. A track with neither title gets "".
            string t = (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
                ? e.TitleHeb : e.Title;
            if (string.IsNullOrEmpty(t))
            {
                t = (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
                    ? e.Title : e.TitleHeb;
            }
            return t;
        }

        private void FillTrackList()
        {
            // The current track's ID, row index and scroll position are saved before the rows are
            // cleared, so the same place can be restored after the rebuild.
            int keepId = _currentId;
            int keepCurRow = (iGridTracks.CurRow == null) ? 0 : iGridTracks.CurRow.Index;
            int keepScroll = iGridTracks.VScrollBar.Value;
            iGridTracks.BeginUpdate();
            try
            {
                iGridTracks.Rows.Clear();
                // Rows are ordered by display title, ignoring case under the current culture, and
                // filtered through ShownInView for the selected view.
                foreach (DupEntry e in _entries.Values.OrderBy(x => DisplayTitle(x), StringComparer.CurrentCultureIgnoreCase))
                {
                    if (!ShownInView(e.ID))
                    {
                        continue;
                    }
                    iGRow r = iGridTracks.Rows.Add();
                    r.Cells["ID"].Value = e.ID;
                    // The Dupes column is the number of candidates left after ignored pairs and
                    // removed tracks have been dropped.
                    r.Cells["Dupes"].Value = CandidatesOf(e.ID).Count;
                    r.Cells["Title"].Value = DisplayTitle(e);
                    // A length of 0, meaning missing or unparsable, shows as empty instead of a
                    // formatted zero time.
                    r.Cells["Length"].Value = (e.Length > 0) ? DisplayFormat.PlayTimeFormat((long)e.Length) : "";
                    r.Cells["Flag"].ImageIndex = Publics.fMain.FlagImageIndexFor(e.Song.GetField(FieldKeyValue.Language));
                    r.Cells["File"].Value = TextOf(e.Song.GetField(FieldKeyValue.FileName));
                }
            }
            finally
            {
                iGridTracks.EndUpdate();
            }
            // Each pair is stored under both of its IDs, so the inner counts sum to twice the
            // number of pairs. For example, three tracks that all match each other give 2 + 2 + 2
            // = 6, so 3 pairs. Both figures cover every search result, whatever view is selected.
            int tracks = _pairs.Count;
            int pairCount = _pairs.Values.Sum(x => x.Count) / 2;
            lblSummary.Text = string.Format(
                Tx("{0} tracks with possible duplicates ({1} pairs)", "{0} רצועות עם כפילויות אפשריות ({1} זוגות)"),
                tracks, pairCount);
            sbText.Text = lblSummary.Text;

            // Selection prefers the row with the same track ID. If that track is no longer shown,
            // the row at the old index is used, clamped to the last row; a former row 12 in a list
            // now of 5 rows selects row 4.
            iGRow keep = iGridTracks.Rows.Cast<iGRow>()
                .FirstOrDefault(r => Conversions.ToInteger(r.Cells["ID"].Value) == keepId);
            if (keep == null && iGridTracks.Rows.Count > 0)
            {
                keep = iGridTracks.Rows[Math.Min(keepCurRow, iGridTracks.Rows.Count - 1)];
            }
            if (keep != null)
            {
                iGridTracks.CurRow = keep;
                iGScrollBar sb = iGridTracks.VScrollBar;
                // The saved scroll value is clamped to the new scroll bar's range, and
                // EnsureVisible then brings the chosen row into view if the clamped position does
                // not show it.
                sb.Value = Math.Max(sb.Minimum, Math.Min(keepScroll, sb.Maximum));
                keep.EnsureVisible();
                ShowCard(Conversions.ToInteger(keep.Cells["ID"].Value));
            }
            else
            {
                // With no rows to show, the card is reset to the empty state so it does not keep
                // showing a track that is gone.
                ShowCard(0);
            }
        }

        private void cbView_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Before the first search there is nothing to filter, so changing the view only takes
            // effect once results exist.
            if (_entries.Count > 0)
            {
                FillTrackList();
            }
        }

        private void iGridTracks_CurRowChanged(object sender, EventArgs e)
        {
            iGRow r = iGridTracks.CurRow;
            // A null current row happens while the grid is being cleared. The card is left as it
            // is, and FillTrackList sets it once the rows are rebuilt.
            if (r == null)
            {
                return;
            }
            ShowCard(Conversions.ToInteger(r.Cells["ID"].Value));
        }

        private static string WhyText(DupReason why)
        {
            // Lists each flag the pair matched, in a fixed order, joined with commas. For example,
            // SameTitle with SameFileNameLength gives "same title, file name + length", and None
            // gives "".
            List<string> parts = new List<string>();
            if ((why & DupReason.SameFile) != 0)
            {
                parts.Add(Tx("same file", "אותו קובץ"));
            }
            if ((why & DupReason.SameTitle) != 0)
            {
                parts.Add(Tx("same title", "שם זהה"));
            }
            if ((why & DupReason.NearTitle) != 0)
            {
                parts.Add(Tx("near title", "שם דומה"));
            }
            if ((why & DupReason.SameFileNameLength) != 0)
            {
                parts.Add(Tx("file name + length", "שם קובץ ואורך"));
            }
            return string.Join(", ", parts);
        }

        private static int PlaysOf(Song s)
        {
            int n = 0;
            // A play count that is missing or does not parse counts as 0, which ranks the track
            // lowest when the default target is chosen.
            int.TryParse(TextOf(s.GetField(FieldKeyValue.PlayCount)), out n);
            return n;
        }

        private static DateTime DateOf(object o)
        {
            // Returns DateTime.MinValue for a missing or unparsable date. In the default-target
            // order such a track counts as the earliest added, and the Last Played column shows it
            // as empty.
            if (o == null || o is DBNull)
            {
                return DateTime.MinValue;
            }
            if (o is DateTime)
            {
                return (DateTime)o;
            }
            return DateTime.TryParse(o.ToString(), out DateTime d) ? d : DateTime.MinValue;
        }

        // The card and the group's rows for a track, default selection included.
        private void ShowCard(int id)
        {
            // Any preview stops whenever the card changes, so the strip never plays a track from a
            // group that is no longer shown. The current ID is set before the rows are built.
            PreviewStop();
            _currentId = id;
            iGridGroup.Rows.Clear();
            DupEntry current = null;
            // Both ID 0 and an ID missing from _entries show the empty card. The hint to press
            // Find Duplicates appears only before the first search.
            if (id == 0 || !_entries.TryGetValue(id, out current))
            {
                lblCardTitle.Text = Tx("No track selected", "לא נבחרה רצועה");
                lblCardSub.Text = (_entries.Count == 0)
                    ? Tx("Press Find Duplicates to compare the library.", "לחצו על חיפוש כפילויות כדי להשוות את הספרייה.")
                    : "";
                lblFile.Text = "";
                cmdApply.Enabled = false;
                cmdNotDup.Enabled = false;
                UpdatePreviewStrip();
                return;
            }
            Dictionary<int, DupReason> cands = CandidatesOf(id);
            lblCardTitle.Text = DisplayTitle(current);
            lblCardSub.Text = (cands.Count == 0)
                ? Tx("No possible duplicates.", "אין כפילויות אפשריות.")
                : string.Format(Tx("{0} possible duplicate(s)", "{0} כפילויות אפשריות"), cands.Count);
            // The left-to-right mark keeps the path reading from left to right when the text sits
            // in a right-to-left layout.
            lblFile.Text = "\u200E" + TextOf(current.Song.GetField("#5"));
            // Both action buttons need at least one candidate, so a track that is only listed
            // under "All tracks" cannot be applied or marked.
            cmdApply.Enabled = cands.Count > 0;
            cmdNotDup.Enabled = cands.Count > 0;

            // The group is the current track first, then each candidate still in _entries. The
            // default target, chosen by the order below, may be any of them; a tie in plays goes
            // to the earliest DateAdded, and a track without a date counts as earliest.
            List<DupEntry> group = new List<DupEntry> { current };
            foreach (int cid in cands.Keys)
            {
                if (_entries.TryGetValue(cid, out DupEntry ce))
                {
                    group.Add(ce);
                }
            }
            // Default target: the one with most plays, then the earliest date, then the lowest ID.
            DupEntry defaultTarget = group
                .OrderByDescending(x => PlaysOf(x.Song))
                .ThenBy(x => DateOf(x.Song.GetField(FieldKeyValue.DateAdded)))
                .ThenBy(x => x.ID)
                .First();

            iGridGroup.BeginUpdate();
            try
            {
                foreach (DupEntry e in group)
                {
                    iGRow r = iGridGroup.Rows.Add();
                    // The default target row is ticked as Merge into and Keep. Every other row
                    // starts with Merge and Remove ticked, and no row starts with Delete ticked,
                    // so deleting a file always takes an explicit click.
                    bool target = (e == defaultTarget);
                    r.Cells["ID"].Value = e.ID;
                    r.Cells["Target"].Value = target;
                    r.Cells["Keep"].Value = target;
                    r.Cells["Merge"].Value = !target;
                    r.Cells["Remove"].Value = !target;
                    r.Cells["Delete"].Value = false;
                    // Candidate rows show the reasons they matched the current track, taken from
                    // the current track's map, not the reasons they may share with each other.
                    r.Cells["Why"].Value = (e == current) ? Tx("(this track)", "(רצועה זו)") : WhyText(cands[e.ID]);
                    r.Cells["Title"].Value = DisplayTitle(e);
                    r.Cells["Length"].Value = (e.Length > 0) ? DisplayFormat.PlayTimeFormat((long)e.Length) : "";
                    r.Cells["Plays"].Value = PlaysOf(e.Song);
                    DateTime played = DateOf(e.Song.GetField(FieldKeyValue.LastPlayed));
                    r.Cells["LastPlayed"].Value = (played == DateTime.MinValue) ? "" : played.ToString("d");
                    // A DK of -1 shows as "not a dance", a positive DK shows as DK/VK, and 0 or
                    // any other negative value shows nothing.
                    r.Cells["DanceKey"].Value = (e.DK == -1L) ? Tx("not a dance", "לא ריקוד")
                        : (e.DK > 0L ? e.DK.ToString() + "/" + e.VK.ToString() : "");
                    string path = TextOf(e.Song.GetField("#5"));
                    r.Cells["Path"].Value = path;
                    // Paths that do not exist on disk are drawn in red. Preview and file tooltips
                    // then report "File not found" for those rows.
                    if (!File.Exists(path))
                    {
                        r.Cells["Path"].ForeColor = Color.Firebrick;
                    }
                    if (e == current)
                    {
                        r.Cells["Why"].ForeColor = Color.SteelBlue;
                    }
                }
            }
            finally
            {
                iGridGroup.EndUpdate();
            }
            UpdatePreviewStrip();
        }

        private static bool IsChecked(object v)
        {
            // Check cells may hold a bool or text. Besides true, the text "1" and "True" in any
            // case count as ticked; null, DBNull and every other text count as unticked.
            if (v == null || v is DBNull)
            {
                return false;
            }
            if (v is bool)
            {
                return (bool)v;
            }
            string t = v.ToString();
            return t == "1" || string.Equals(t, "True", StringComparison.OrdinalIgnoreCase);
        }

        private static void SetActions(iGRow r, bool merge, bool remove)
        {
            // Delete is always cleared with the others, so a row never keeps a Delete tick without
            // going through the click rules that also set Remove.
            r.Cells["Merge"].Value = merge;
            r.Cells["Remove"].Value = remove;
            r.Cells["Delete"].Value = false;
        }

        // Target and Keep are exclusive (the target is kept); ticking a row's Merge/Remove/Delete
        // clears its Keep, and ticking Keep clears the rest.
        private void iGridGroup_CellClick(object sender, iGCellClickEventArgs e)
        {
            // Clicks on headers or outside cells arrive with a negative index and are ignored, as
            // are clicks on columns other than the five check columns.
            if (e.RowIndex < 0 || e.ColIndex < 0)
            {
                return;
            }
            string key = iGridGroup.Cols[e.ColIndex].Key;
            if (key != "Target" && key != "Keep" && key != "Merge" && key != "Remove" && key != "Delete")
            {
                return;
            }
            iGRow r = iGridGroup.Rows[e.RowIndex];
            bool isTarget = IsChecked(r.Cells["Target"].Value);
            switch (key ?? "")
            {
                case "Target":
                    // Moving the target ticks Target on this row only, makes the row kept, and
                    // clears its actions. The former target loses only its Target tick and stays
                    // kept with no actions. Clicking the current target does nothing, so a group
                    // always has exactly one target.
                    if (isTarget)
                    {
                        return;
                    }
                    foreach (iGRow other in iGridGroup.Rows)
                    {
                        other.Cells["Target"].Value = (other.Index == e.RowIndex);
                    }
                    r.Cells["Keep"].Value = true;
                    SetActions(r, false, false);
                    return;
                case "Keep":
                    // The target's Keep cannot be unticked. On any other row, Keep is toggled and
                    // Merge and Remove take the opposite value, so unticking Keep turns both back
                    // on.
                    if (isTarget)
                    {
                        return;
                    }
                    bool keep = !IsChecked(r.Cells["Keep"].Value);
                    r.Cells["Keep"].Value = keep;
                    SetActions(r, !keep, !keep);
                    return;
                default:
                    // The target row's action cells ignore clicks, since the target cannot be
                    // merged into itself or removed.
                    if (isTarget)
                    {
                        return;
                    }
                    bool on = !IsChecked(r.Cells[key].Value);
                    r.Cells[key].Value = on;
                    // Ticking Delete also ticks Remove, and unticking Remove clears Delete, so
                    // Delete never stands without Remove.
                    if (key == "Delete" && on)
                    {
                        r.Cells["Remove"].Value = true;   // a deleted file leaves the library too
                    }
                    if (key == "Remove" && !on)
                    {
                        r.Cells["Delete"].Value = false;
                    }
                    // Keep is then derived from Merge and Remove. For example, a row with both
                    // ticked whose Remove is clicked keeps Merge, so Keep stays off; clicking
                    // Merge next leaves no action, so Keep turns on. Delete alone never counts
                    // because it always comes with Remove.
                    bool actionOn = IsChecked(r.Cells["Merge"].Value) || IsChecked(r.Cells["Remove"].Value);
                    r.Cells["Keep"].Value = !actionOn;
                    return;
            }
        }

        private void cmdNotDup_Click(object sender, EventArgs e)
        {
            // Marks every remaining pair between the current track and its candidates as not
            // duplicates, not only one chosen row.
            int id = _currentId;
            if (id == 0)
            {
                return;
            }
            PreviewStop();
            // The keys are copied to a list because DropPair changes the very map CandidatesOf
            // returned, which cannot be changed while it is being enumerated.
            foreach (int cid in CandidatesOf(id).Keys.ToList())
            {
                _ignored.Add(PairKey(id, cid));
                DropPair(id, cid);
            }
            // The marks already sit in _ignored and the pairs are already dropped, so after a
            // failed save they still hold until the window closes.
            if (!SaveNotDuplicates())
            {
                frmFancyMsgBox.ShowMsg(
                    Tx("The \"not duplicates\" list could not be saved (see the log): it holds for this session only.",
                       "רשימת \"לא כפילויות\" לא נשמרה (ראו את היומן): היא תקפה לפעילות הנוכחית בלבד."),
                    MsgBoxStyle.Exclamation, this.Text, this);
            }
            FillTrackList();
        }

        // ---------------------------------------------------------------
        //  Tooltips
        // ---------------------------------------------------------------

        private void ShowTip(string title, string detail)
        {
            // Only one tooltip shows at a time: the fields popup is hidden before the plain tip is
            // shown. The TrackInfoPopup is created on first use and created again if it was
            // disposed.
            if (this.IsDisposed)
            {
                return;
            }
            if (_fieldsTip != null && !_fieldsTip.IsDisposed)
            {
                _fieldsTip.Hide();
            }
            if (_tip == null || _tip.IsDisposed)
            {
                _tip = new TrackInfoPopup();
            }
            // The tip is placed 16 pixels right of and below the mouse pointer, in screen
            // coordinates.
            Point p = Cursor.Position;
            _tip.ShowTip(title, "", detail, new Point(p.X + 16, p.Y + 16),
                Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0, this);
        }

        private void HideTip()
        {
            // Clearing the key makes the next CellMouseEnter, even on the same cell, show its tip
            // again.
            _tipKey = "";
            if (_tip != null && !_tip.IsDisposed)
            {
                _tip.HideTip();
            }
            if (_fieldsTip != null && !_fieldsTip.IsDisposed && _fieldsTip.Visible)
            {
                _fieldsTip.Hide();
            }
        }

        private void Grids_CellMouseEnter(object sender, iGCellMouseEnterLeaveEventArgs e)
        {
            iGrid grid = (iGrid)sender;
            // Enter events for headers or outside cells carry a negative index and are ignored.
            if (e.RowIndex < 0 || e.ColIndex < 0)
            {
                return;
            }
            string key = grid.Cols[e.ColIndex].Key;
            bool isTitle = key == "Title";
            bool isFile = key == "Path" || key == "File";
            // Only the Title column in either grid, and the File (track grid) or Path (group grid)
            // columns, have tips. Entering any other cell hides the current tip.
            if (!isTitle && !isFile)
            {
                HideTip();
                return;
            }
            DupEntry entry = null;
            // A row whose ID is not in _entries gets no tip and leaves any current tip alone.
            if (!_entries.TryGetValue(Conversions.ToInteger(grid.Rows[e.RowIndex].Cells["ID"].Value), out entry))
            {
                return;
            }
            // The key is "T" or "G" for the grid, then the row index and column key, for example
            // "G|2|Path". Entering the cell whose tip is already showing returns early, so the tip
            // is not rebuilt.
            string k = ((grid == iGridTracks) ? "T" : "G") + "|" + e.RowIndex + "|" + key;
            if (Operators.CompareString(k, _tipKey, false) == 0)
            {
                return;
            }
            _tipKey = k;
            if (isTitle)
            {
                ShowFieldsTip(entry);
            }
            else
            {
                ShowFileTip(entry, k);
            }
        }

        private void Grids_CellMouseLeave(object sender, iGCellMouseEnterLeaveEventArgs e)
        {
            HideTip();
        }

        // Fields that hold one value per language.
        private static readonly HashSet<FieldKeyValue> LanguageKeys = new HashSet<FieldKeyValue>
        {
            FieldKeyValue.Title, FieldKeyValue.TitleHebrew, FieldKeyValue.Type, FieldKeyValue.TypeHebrew,
            FieldKeyValue.Note, FieldKeyValue.NoteHebrew, FieldKeyValue.Setup, FieldKeyValue.SetupHebrew,
            FieldKeyValue.Count, FieldKeyValue.CountHebrew, FieldKeyValue.Tags, FieldKeyValue.TagsHebrew
        };

        /// <summary>
        /// Fields about the file's location, which ShowFieldsTip leaves out because the file tip
        /// covers them.
        /// </summary>
        private static readonly HashSet<FieldKeyValue> FileKeys = new HashSet<FieldKeyValue>
        {
            FieldKeyValue.FileName, FieldKeyValue.Subfolder, FieldKeyValue.Path, FieldKeyValue.FullPath
        };

        /// <summary>
        /// Carries the sorted tip content from ShowFieldsTip to FieldsPopup. Images is keyed by the
        /// string[] line itself, and arrays compare by reference, so an image is found only for the
        /// same array object that was added to Base.
        /// </summary>
        private class FieldsContent
        {
            public bool BaseRtl;
            public string TitleEng = "";
            public string TitleHeb = "";
            public string TypeEng = "";
            public string TypeHeb = "";
            public List<string[]> Eng = new List<string[]>();   // name, value
            public List<string[]> Heb = new List<string[]>();
            public List<string[]> Base = new List<string[]>();
            public Dictionary<string[], Image> Images = new Dictionary<string[], Image>();   // line -> flag image
        }

        // Every value-per-language field, paired by language in two columns, and the
        // non-language fields underneath in one column.
        private void ShowFieldsTip(DupEntry entry)
        {
            // Hybrid language shows both sides. Otherwise only the display language's side is
            // filled, and right-to-left placement of the plain fields follows a Hebrew display
            // language.
            bool heb = Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0;
            bool showEng = AppState.bHybridLanguage || !heb;
            bool showHeb = AppState.bHybridLanguage || heb;
            FieldsContent c = new FieldsContent();
            foreach (Field f in Field.GetAll(false))
            {
                // Computed fields are skipped, as are the file location fields, Hidden and
                // Keywords.
                if (f.DataSource == DataSource.Computed)
                {
                    continue;
                }
                if (f.Key != FieldKeyValue.Key && FileKeys.Contains(f.Key))
                {
                    continue;
                }
                if (f.Key == FieldKeyValue.Hidden || f.Key == FieldKeyValue.Keywords)
                {
                    continue;
                }
                string txt;
                // A field whose value cannot be read is skipped instead of ending the whole
                // tooltip.
                try
                {
                    txt = TextOf(entry.Song.GetExtendedField(f));
                }
                catch (Exception)
                {
                    continue;
                }
                if (string.IsNullOrEmpty(txt))
                {
                    continue;
                }
                // Line breaks become spaces so each field stays on one tooltip line. Values longer
                // than 70 characters keep their first 67 and gain "...", which gives exactly 70.
                txt = txt.Replace("\r", " ").Replace("\n", " ");
                if (txt.Length > 70)
                {
                    txt = txt.Substring(0, 67) + "...";
                }
                // Titles and types go to the header rather than to the rows, and a type of "?" is
                // left out.
                switch (f.Key)
                {
                    case FieldKeyValue.Title:
                        if (showEng)
                            c.TitleEng = txt;
                        continue;
                    case FieldKeyValue.TitleHebrew:
                        if (showHeb)
                            c.TitleHeb = txt;
                        continue;
                    case FieldKeyValue.Type:
                        if (showEng && txt != "?")
                            c.TypeEng = txt;
                        continue;
                    case FieldKeyValue.TypeHebrew:
                        if (showHeb && txt != "?")
                            c.TypeHeb = txt;
                        continue;
                }
                // Fields that are neither Key nor language-specific go to the plain list, and the
                // Language field gets a flag image when one exists. The rest are split by their
                // Language column: "HEB", in any case, goes to the Hebrew side and everything else
                // to the English side, each only when that side is shown.
                if (f.Key != FieldKeyValue.Key && !LanguageKeys.Contains(f.Key))
                {
                    string[] line = { f.Name, txt };
                    c.Base.Add(line);
                    if (f.Key == FieldKeyValue.Language)
                    {
                        Image img = FlagImage(txt);
                        if (img != null)
                        {
                            c.Images[line] = img;
                        }
                    }
                }
                else if (string.Equals(TextOf(f.GetColumn("Language")), "HEB", StringComparison.OrdinalIgnoreCase))
                {
                    if (showHeb)
                        c.Heb.Add(new[] { TextOf(f.GetColumn("Name")), txt });
                }
                else if (showEng)
                    c.Eng.Add(new[] { TextOf(f.GetColumn("Name")), txt });
            }
            // When only one side is shown and it has no title of its own, DisplayTitle is used so
            // the tip still has a heading.
            c.BaseRtl = heb;
            if (showEng && string.IsNullOrEmpty(c.TitleEng) && !showHeb)
            {
                c.TitleEng = DisplayTitle(entry);
            }
            if (showHeb && string.IsNullOrEmpty(c.TitleHeb) && !showEng)
            {
                c.TitleHeb = DisplayTitle(entry);
            }
            // The plain tip is hidden before the fields popup is shown, so the two never show
            // together. The popup is created on first use.
            if (_tip != null && !_tip.IsDisposed)
            {
                _tip.HideTip();
            }
            if (_fieldsTip == null || _fieldsTip.IsDisposed)
            {
                _fieldsTip = new FieldsPopup();
            }
            Point p = Cursor.Position;
            _fieldsTip.ShowFields(c, new Point(p.X + 16, p.Y + 16), this);
        }

        // A language field's flag image, cached per value.
        private Image FlagImage(string value)
        {
            if (_flagImages.TryGetValue(value, out Image img))
            {
                return img;
            }
            try
            {
                img = Publics.fMain.FlagImageFor(value);
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
                img = null;
            }
            // The result is cached even when it is null or the lookup threw, so a value without a
            // flag costs one lookup per window.
            _flagImages[value] = img;
            return img;
        }

        private void ShowFileTip(DupEntry entry, string key)
        {
            // The "#5" value is shown as the full path. If Path.GetFileName rejects it, the whole
            // text is used as the title.
            string fullPath = TextOf(entry.Song.GetField("#5"));
            string name = fullPath;
            try
            {
                name = Path.GetFileName(fullPath);
            }
            catch (ArgumentException)
            {
            }
            // A missing file is reported at once, without starting any analysis.
            if (string.IsNullOrEmpty(fullPath) || !File.Exists(fullPath))
            {
                ShowTip(name, "\u200E" + fullPath + "\r\n\r\n" + Tx("File not found", "הקובץ לא נמצא"));
                return;
            }
            if (_fileInfo.TryGetValue(fullPath, out string cached))
            {
                ShowTip(name, "\u200E" + fullPath + "\r\n\r\n" + cached);
                return;
            }
            // The tip shows a placeholder right away while AnalyzeFile runs on a worker thread.
            ShowTip(name, "\u200E" + fullPath + "\r\n\r\n" + Tx("Reading the file...", "קורא את הקובץ..."));
            // The continuation runs on the UI context captured here, so _fileInfo and the tip are
            // touched only on the UI thread. A faulted task stores a short failure text, which is
            // then cached like a success.
            Task.Run(() => AnalyzeFile(fullPath)).ContinueWith(t =>
            {
                if (this.IsDisposed)
                {
                    return;
                }
                string info = t.IsFaulted ? Tx("The file could not be read.", "לא ניתן לקרוא את הקובץ.") : t.Result;
                _fileInfo[fullPath] = info;
                // The result is always cached but shown only if the mouse is still on the cell
                // that asked for it. Otherwise the tip now belongs to another cell and is left
                // alone.
                if (Operators.CompareString(_tipKey, key, false) == 0)
                {
                    ShowTip(name, "\u200E" + fullPath + "\r\n\r\n" + info);
                }
            }, TaskScheduler.FromCurrentSynchronizationContext());
        }

        // Runs on a background thread: the file's tag and length if it can be analyzed, and its size.
        private static string AnalyzeFile(string fullPath)
        {
            List<string> lines = new List<string>();
            try
            {
                // The shared AudioGenie lock is held across both the tag read and the duration
                // call, so no other code taking the same lock can analyze another file between
                // them.
                lock (AudioTranscoder.AudioGenieLock)
                {
                    ID3Tag t = new ID3Tag(fullPath, true);
                    if (t.Analyzed)
                    {
                        lines.Add(frmFileWizard.FormatText(t));
                        int ms = AudioGenie4.AUDIOGetDurationMillis();
                        if (ms > 0)
                        {
                            // The duration comes in milliseconds and is divided by 1000 for
                            // PlayTimeFormat, so 215400 becomes 215 seconds; the fraction is
                            // dropped.
                            lines.Add(Tx("Length ", "אורך ") + DisplayFormat.PlayTimeFormat(ms / 1000L));
                        }
                    }
                    else
                    {
                        lines.Add(Tx("The file's audio could not be analyzed.", "לא ניתן לנתח את השמע של הקובץ."));
                    }
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
                lines.Add(Tx("The file could not be read: ", "לא ניתן לקרוא את הקובץ: ") + ex.Message);
            }
            try
            {
                long size = new FileInfo(fullPath).Length;
                // The size is shown in binary megabytes with one decimal, so 5242880 bytes shows
                // as "5.0 MB". If the size cannot be read, the line is left out.
                lines.Add(Tx("Size ", "גודל ") + (size / 1048576.0).ToString("0.0") + " MB");
            }
            catch (Exception)
            {
            }
            return string.Join("\r\n", lines);
        }

        private void frmDuplicates_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Closing stops the preview, then disposes the timer and both popups. The popups are
            // separate forms, so they are released here explicitly.
            PreviewStop();
            if (_tmrPreview != null)
            {
                _tmrPreview.Dispose();
                _tmrPreview = null;
            }
            if (_tip != null && !_tip.IsDisposed)
            {
                _tip.Dispose();
            }
            if (_fieldsTip != null && !_fieldsTip.IsDisposed)
            {
                _fieldsTip.Dispose();
            }
        }

        private static bool InPlayer(int id)
        {
            // True when any entry in Publics.SongPlaying holds the track. cmdApply_Click uses this
            // to refuse to merge or remove a loaded track.
            foreach (SongPlayObject p in Publics.SongPlaying)
            {
                if (p != null && p.mSong != null && p.mSong.ID == id)
                {
                    return true;
                }
            }
            return false;
        }

        // ---------------------------------------------------------------
        //  Applying the checked actions
        // ---------------------------------------------------------------

        private void cmdApply_Click(object sender, EventArgs e)
        {
            // Needs the target plus at least one more row, and refuses while a search or another
            // apply is running.
            if (_busy || iGridGroup.Rows.Count < 2)
            {
                return;
            }
            iGRow targetRow = iGridGroup.Rows.Cast<iGRow>().FirstOrDefault(r => IsChecked(r.Cells["Target"].Value));
            if (targetRow == null)
            {
                return;
            }
            // The target is looked up in _entries by the ID of the row ticked Merge into. There is
            // exactly one such row, because the click rules move Target rather than add it.
            DupEntry target = _entries[Conversions.ToInteger(targetRow.Cells["ID"].Value)];
            int targetRowIndex = targetRow.Index;
            List<Tuple<DupEntry, bool, bool, bool>> actions = new List<Tuple<DupEntry, bool, bool, bool>>();
            foreach (iGRow r in iGridGroup.Rows)
            {
                // Rows are skipped when they are the target, are kept, or have neither Merge nor
                // Remove. Each remaining row becomes a tuple of entry, merge, remove and delete
                // file, in Item1 to Item4.
                if (r.Index == targetRowIndex || Conversions.ToInteger(r.Cells["ID"].Value) == target.ID)
                {
                    continue;
                }
                if (IsChecked(r.Cells["Keep"].Value))
                {
                    continue;
                }
                bool merge = IsChecked(r.Cells["Merge"].Value);
                bool remove = IsChecked(r.Cells["Remove"].Value);
                bool deleteFile = IsChecked(r.Cells["Delete"].Value);
                if (!merge && !remove)
                {
                    continue;
                }
                actions.Add(Tuple.Create(_entries[Conversions.ToInteger(r.Cells["ID"].Value)], merge, remove, deleteFile));
            }
            if (actions.Count == 0)
            {
                frmFancyMsgBox.ShowMsg(Tx("Nothing is checked to merge or remove.", "לא סומן דבר למיזוג או להסרה."),
                    MsgBoxStyle.Information, this.Text, this);
                return;
            }
            // If the library started loading since the search, the apply stops here without a
            // message.
            if (Publics.fMain.library.Loading)
            {
                return;
            }
            PreviewStop();
            // Any removal, with or without a file delete, needs Utility mode. In that case the
            // whole apply is refused, including the merges.
            if (actions.Any(j => j.Item3) && !modCommon.bUtilityMode)
            {
                frmFancyMsgBox.ShowMsg(Tx("Removing tracks from the library needs Utility mode.", "הסרת רצועות מהספרייה אפשרית רק במצב כלים."),
                    MsgBoxStyle.Information, this.Text, this);
                return;
            }
            // A track loaded in any player blocks the whole apply, and the message names the first
            // such track.
            DupEntry loaded = actions.Select(j => j.Item1).FirstOrDefault(x => InPlayer(x.ID));
            if (loaded != null)
            {
                frmFancyMsgBox.ShowMsg(string.Format(
                    Tx("\"{0}\" is loaded in a player: unload it first.", "\"{0}\" טעונה בנגן: יש להוציא אותה קודם."),
                    DisplayTitle(loaded)), MsgBoxStyle.Information, this.Text, this);
                return;
            }
            // The confirmation lists counts per kind. A row can count under both merge and remove,
            // so the counts can add up to more than the number of rows.
            int mergeCount = actions.Count(j => j.Item2);
            int removeCount = actions.Count(j => j.Item3);
            int deleteCount = actions.Count(j => j.Item4);
            string msg = string.Format(Tx("Merge into \"{0}\".", "מיזוג אל \"{0}\"."), DisplayTitle(target)) + "\r\n\r\n";
            if (mergeCount > 0)
            {
                msg += string.Format(
                    Tx("Merge {0} track(s) into it: history, playlist entries, play counts, and its empty fields and play parameters.", "מיזוג {0} רצועות לתוכה: היסטוריה, רשימות השמעה, מספר השמעות, ושדות ופרמטרי השמעה ריקים."),
                    mergeCount) + "\r\n";
            }
            if (removeCount > 0)
            {
                msg += string.Format(Tx("Remove {0} library entr(ies).", "הסרת {0} רשומות מהספרייה."), removeCount) + "\r\n";
            }
            if (deleteCount > 0)
            {
                msg += string.Format(Tx("Send {0} file(s) to the Recycle Bin.", "העברת {0} קבצים לסל המחזור."), deleteCount) + "\r\n";
            }
            msg += "\r\n" + Tx("Continue?", "להמשיך?");
            if (frmFancyMsgBox.ShowMsg(msg, MsgBoxStyle.YesNo | MsgBoxStyle.Question, this.Text, this) != MsgBoxResult.Yes)
            {
                return;
            }
            // From here on, a close by the user is refused until the finally block clears the
            // flag.
            _busy = true;
            this.Cursor = Cursors.WaitCursor;
            List<string> report = new List<string>();
            int merged = 0, removed = 0, failed = 0, skipped = 0;
            List<DupEntry> mergedSongs = new List<DupEntry>();
            List<DupEntry> removedSongs = new List<DupEntry>();
            try
            {
                foreach (Tuple<DupEntry, bool, bool, bool> a in actions)
                {
                    try
                    {
                        if (a.Item3)
                        {
                            // The refusal is checked before any merge, so a track the main form
                            // will not remove is neither merged nor removed, and is counted as
                            // skipped with its reason.
                            string reason = Publics.fMain.RemoveRefusal(a.Item1.Song);
                            if (reason != "")
                            {
                                skipped++;
                                report.Add(DisplayTitle(a.Item1) + ": " + reason);
                                continue;
                            }
                        }
                        if (a.Item2)
                        {
                            // MergeInto returns the number of the target's empty fields it filled.
                            // That sum is what the result reports as fields filled, not the number
                            // of tracks. Playlist entries are then moved to the target.
                            merged += TrackMerge.MergeInto(target.Song, a.Item1.Song);
                            mergedSongs.Add(a.Item1);
                            Publics.fMain.RepointListEntries(a.Item1.Song, target.Song);
                        }
                        if (a.Item3)
                        {
                            // A non-empty failure text, for example about the file delete, is
                            // reported, but the entry still counts as removed and is forgotten
                            // here.
                            string failure = Publics.fMain.RemoveTrackEntry(a.Item1.Song, a.Item4);
                            if (!string.IsNullOrEmpty(failure))
                            {
                                report.Add(failure);
                            }
                            removed++;
                            removedSongs.Add(a.Item1);
                            ForgetTrack(a.Item1.ID);
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failing track is logged and counted. The loop goes on with the rest,
                        // so earlier changes stay in place.
                        AppState.Log(ex, AppState.LogLevels.Detailed);
                        failed++;
                        report.Add(DisplayTitle(a.Item1) + ": " + ex.Message);
                    }
                }
                // The target's library row is redrawn once after all merges. AfterTracksRemoved
                // runs once for all removals rather than once per track.
                if (mergedSongs.Count > 0)
                {
                    iGRow trow = Publics.fMain.library.FindGridRowByID(target.ID);
                    if (trow != null)
                    {
                        Publics.fMain.AddSongToGrid(target.Song, trow);
                    }
                }
                if (removed > 0)
                {
                    Publics.fMain.AfterTracksRemoved();
                }
            }
            finally
            {
                _busy = false;
                this.Cursor = Cursors.Default;
            }
            // The target's entry is reread, because merging may have filled its titles and other
            // fields. Setting _currentId makes FillTrackList select the target again.
            RefreshEntry(target);
            _currentId = target.ID;
            FillTrackList();

            // Describes a track as its quoted display title, followed by its file name in
            // parentheses when it has one.
            Func<DupEntry, string> desc = x =>
            {
                string f = TextOf(x.Song.GetField(FieldKeyValue.FileName));
                return "\"" + DisplayTitle(x) + "\"" + (string.IsNullOrEmpty(f) ? "" : " (" + f + ")");
            };
            string result = "";
            if (mergedSongs.Count > 0)
            {
                result += string.Format(Tx("Merged into {0}:", "מוזגו אל {0}:"), desc(target)) + "\r\n";
                foreach (DupEntry x in mergedSongs)
                {
                    result += "   " + desc(x) + "\r\n";
                }
                result += string.Format(Tx("{0} empty field(s) filled.", "{0} שדות ריקים מולאו."), merged) + "\r\n\r\n";
            }
            if (removedSongs.Count > 0)
            {
                result += string.Format(Tx("Removed from the library ({0}):", "הוסרו מהספרייה ({0}):"), removed) + "\r\n";
                foreach (DupEntry x in removedSongs)
                {
                    result += "   " + desc(x) + "\r\n";
                }
                result += "\r\n";
            }
            if (skipped > 0)
            {
                result += string.Format(Tx("{0} left as they are (see below).", "{0} נותרו כפי שהם (ראו להלן)."), skipped) + "\r\n";
            }
            if (failed > 0)
            {
                result += string.Format(Tx("{0} failed (see the log).", "{0} נכשלו (ראו את היומן)."), failed) + "\r\n";
            }
            if (report.Count > 0)
            {
                result += "\r\n" + string.Join("\r\n", report);
            }
            // The icon turns to a warning when anything failed or any refusal or failure text was
            // reported.
            frmFancyMsgBox.ShowMsg(result.Trim(),
                MsgBoxStyle.OkOnly | ((failed > 0 || report.Count > 0) ? MsgBoxStyle.Exclamation : MsgBoxStyle.Information),
                this.Text, this);
        }

        private void ForgetTrack(int id)
        {
            // A track that leaves the library stops the preview if it is the one playing, loses
            // all its pairs in both directions, and is removed from _entries.
            if (id == _previewId)
            {
                PreviewStop();
            }
            foreach (int cid in CandidatesOf(id).Keys.ToList())
            {
                DropPair(id, cid);
            }
            _entries.Remove(id);
        }

        // ---------------------------------------------------------------
        //  Previewing: the strip below the candidates plays the current group's highlighted track
        //  through the first player.
        // ---------------------------------------------------------------

        // Space on the group list starts/stops that row's track (the strip's button for the rest).
        private void iGridGroup_KeyDown(object sender, KeyEventArgs e)
        {
            // Space with a highlighted row toggles that row's preview. The key is marked handled
            // so the grid does not also act on it.
            if (e.KeyCode != Keys.Space || iGridGroup.CurRow == null)
            {
                return;
            }
            TogglePreview(iGridGroup.CurRow.Index);
            e.Handled = true;
            e.SuppressKeyPress = true;
        }

        // Plays the row's track, or stops the preview when that same track is the one playing.
        private void TogglePreview(int rowIndex)
        {
            // An index outside the rows is ignored. Pressing on the track already previewing stops
            // it; any other track in _entries starts.
            if (rowIndex < 0 || rowIndex >= iGridGroup.Rows.Count)
            {
                return;
            }
            int id = Conversions.ToInteger(iGridGroup.Rows[rowIndex].Cells["ID"].Value);
            if (id == _previewId)
            {
                PreviewStop();
                return;
            }
            if (_entries.TryGetValue(id, out DupEntry e))
            {
                PreviewStart(e);
            }
        }

        // Hides any preview window, stops the first player, then loads and plays the entry's file;
        // a file that cannot play is reported in the status bar.
        private void PreviewStart(DupEntry entry)
        {
            PreviewStop();
            // The preview always uses the first shared player. A null player or an entry without a
            // song does nothing, after the earlier preview has already been stopped.
            SongPlayObject player = Publics.SongPlaying[0];
            if (player == null || entry == null || entry.Song == null)
            {
                return;
            }
            try
            {
                // The audio form's own preview is hidden and the player stopped if it holds a
                // sound, so only one thing plays.
                if (modCommon.fAudio != null && modCommon.fAudio.Visible)
                {
                    modCommon.fAudio.DoHidePreview();
                }
                if (player.SoundNum > 0)
                {
                    player.StopPlay();
                }
                string fullPath = TextOf(entry.Song.GetField("#5"));
                if (!File.Exists(fullPath))
                {
                    sbText.Text = Tx("File not found: ", "הקובץ לא נמצא: ") + fullPath;
                    return;
                }
                player.ReadyOnSong(entry.Song, null);
                player.Play(0);
                // When playback does not reach Playing, the player is reset and _previewId stays
                // 0, so the strip shows the idle state.
                if (player.State != SongPlayState.Playing)
                {
                    sbText.Text = Tx("Unable to play ", "לא ניתן להשמיע ") + fullPath;
                    player.init();
                    return;
                }
                // The preview counts as started only from here. The timer then polls the player
                // every 250 ms.
                _previewId = entry.ID;
                sbText.Text = Tx("Previewing: ", "השמעה מקדימה: ") + DisplayTitle(entry);
                UpdatePreviewStrip();
                _tmrPreview?.Start();
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
                sbText.Text = Tx("Unable to play: ", "לא ניתן להשמיע: ") + ex.Message;
                _previewId = 0;
            }
        }

        private void PreviewStop()
        {
            // The timer always stops, even when nothing was previewing, so no tick runs after a
            // stop.
            _tmrPreview?.Stop();
            if (_previewId == 0)
            {
                return;
            }
            int previewId = _previewId;
            // The ID is cleared before the player is touched, so any code reached from here sees
            // the preview as already stopped.
            _previewId = 0;
            SongPlayObject player = Publics.SongPlaying[0];
            try
            {
                // A player that another track has taken over is left playing it.
                if (player != null && (player.mSong == null || player.mSong.ID == previewId))
                {
                    if (player.SoundNum > 0)
                    {
                        player.StopPlay();
                    }
                    player.init();
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
            }
            // The strip and the status text are updated only while the form exists. The status
            // text is cleared only if it still shows the "Previewing:" message, so other messages
            // stay.
            if (!this.IsDisposed)
            {
                UpdatePreviewStrip();
                if (sbText.Text.StartsWith(Tx("Previewing: ", "השמעה מקדימה: ")))
                {
                    sbText.Text = "";
                }
            }
        }

        private void btnPreview_Click(object sender, EventArgs e)
        {
            // While a preview plays, the button stops it. Otherwise it plays the highlighted row,
            // or highlights the first row and plays that one.
            if (_previewId != 0)
            {
                PreviewStop();
                return;
            }
            if (iGridGroup.CurRow == null)
            {
                if (iGridGroup.Rows.Count > 0)
                {
                    iGridGroup.CurRow = iGridGroup.Rows[0];
                }
                else
                {
                    return;
                }
            }
            TogglePreview(iGridGroup.CurRow.Index);
        }

        // A click or drag on the bar moves the playing track to that point.
        private void barPreview_MouseDown(object sender, MouseEventArgs e)
        {
            // A click or a drag with the left button seeks; moving without a button pressed does
            // nothing.
            if (e.Button == MouseButtons.Left)
            {
                SeekPreview(e.X);
            }
        }

        private void barPreview_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                SeekPreview(e.X);
            }
        }

        private void SeekPreview(int x)
        {
            if (_previewId == 0)
            {
                return;
            }
            SongPlayObject player = Publics.SongPlaying[0];
            if (player == null || player.State != SongPlayState.Playing || barPreview.Width <= 0)
            {
                return;
            }
            // The click's x position is turned into a fraction of the bar's width, clamped to 0 to
            // 1, and multiplied by the player's Length. For example, x = 150 on a 300-pixel bar of
            // a 240-unit track sets the position to 120. A zero-width bar or a player that is not
            // playing is ignored.
            double ratio = Math.Max(0.0, Math.Min(1.0, x / (double)barPreview.Width));
            try
            {
                player.PlayPosition = (int)Math.Round(ratio * player.Length);
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Detailed);
            }
            UpdatePreviewStrip();
        }

        // The strip follows the player; idle shows the highlighted track
        // (name and length) with the button ready to play it.
        private void UpdatePreviewStrip()
        {
            if (btnPreview == null || btnPreview.IsDisposed)
            {
                return;
            }
            SongPlayObject p = Publics.SongPlaying[0];
            // The strip counts as playing only while this window's preview is active and a player
            // exists, even if the player belongs to another track.
            bool playing = (_previewId != 0 && p != null);
            btnPreview.Text = playing ? StopGlyph : "▶  " + Tx("Play", "השמעה");
            if (playing)
            {
                DupEntry playingEntry = null;
                _entries.TryGetValue(_previewId, out playingEntry);
                // While playing, the bar shows elapsed and remaining time and a percent clamped to
                // 0 to 100. A previewed track no longer in _entries falls back to the player's own
                // title.
                lblPreviewTitle.Text = (playingEntry == null) ? p.Title : DisplayTitle(playingEntry);
                barPreview.Val1 = Math.Max(0, p.TimeElapsed);
                barPreview.Val2 = Math.Max(0, p.TimeRemaining);
                barPreview.Value = Math.Max(0, Math.Min(100, p.TimePercent));
                return;
            }
            DupEntry cued = CuedEntry();
            lblPreviewTitle.Text = (cued == null) ? "" : DisplayTitle(cued);
            barPreview.Val1 = 0;
            // While idle, the strip shows the track that would play, with its stored length as the
            // remaining time, or blanks when the group is empty.
            barPreview.Val2 = (cued == null) ? 0 : Math.Max(0, cued.Length);
            barPreview.Value = 0;
        }

        // The group's highlighted row's entry for the bar to show while nothing is playing.
        private DupEntry CuedEntry()
        {
            if (iGridGroup == null || iGridGroup.IsDisposed || iGridGroup.Rows.Count == 0)
            {
                return null;
            }
            // The highlighted row, or the first row when none is highlighted. This is the same row
            // btnPreview_Click would play.
            iGRow r = (iGridGroup.CurRow != null) ? iGridGroup.CurRow : iGridGroup.Rows[0];
            DupEntry e = null;
            _entries.TryGetValue(Conversions.ToInteger(r.Cells["ID"].Value), out e);
            return e;
        }

        private void iGridGroup_CurRowChanged(object sender, EventArgs e)
        {
            // During playback the strip keeps showing the playing track, so a new highlight
            // updates it only while idle.
            if (_previewId == 0)
            {
                UpdatePreviewStrip();
            }
        }

        private void tmrPreview_Tick(object sender, EventArgs e)
        {
            if (_previewId == 0)
            {
                _tmrPreview?.Stop();
                return;
            }
            SongPlayObject p = Publics.SongPlaying[0];
            // The preview stops when the player is gone, has stopped playing, or holds a different
            // song. The check lets a null song pass, so a playing player without a song keeps the
            // preview running.
            if (p == null || p.State != SongPlayState.Playing || (p.mSong != null && p.mSong.ID != _previewId))
            {
                PreviewStop(); // finished, stopped, or replaced by another player
                return;
            }
            UpdatePreviewStrip();
        }

        // ---------------------------------------------------------------
        //  Refreshing a track's entry from the library after a merge changed its fields
        // ---------------------------------------------------------------
        private void RefreshEntry(DupEntry e)
        {
            // Rereads the titles, dance keys and choreographers from the song after a merge.
            // TitleForms, FileKey, PathKey and Length keep their values from the last search.
            Song s = e.Song;
            e.Title = TextOf(s.GetField(FieldKeyValue.Title));
            e.TitleHeb = TextOf(s.GetField(FieldKeyValue.TitleHebrew));
            e.DK = s.ID_DK;
            e.VK = s.ID_VK;
            string chorEngKey = Publics.fMain.ChoreographerKey(false);
            string chorHebKey = Publics.fMain.ChoreographerKey(true);
            if (!string.IsNullOrEmpty(chorEngKey))
            {
                e.ChorEng = DuplicateFinder.NormalizeTitle(TextOf(s.GetField(chorEngKey)));
            }
            if (!string.IsNullOrEmpty(chorHebKey))
            {
                e.ChorHeb = DuplicateFinder.NormalizeTitle(TextOf(s.GetField(chorHebKey)));
            }
        }

        // ---------------------------------------------------------------
        //  The fields tooltip: a borderless window that shows without taking the focus
        // ---------------------------------------------------------------
        private class FieldsPopup : Form
        {
            /// <summary>
            /// Column widths and row heights computed in ShowFields and used in OnPaint. The two
            /// must follow the same layout for the drawing to fit the window.
            /// </summary>
            private int _leftW;
            private int _rightW;
            private int _lineH;
            private int _titleH;
            private int _typeH;
            /// <summary>
            /// PAD is the inner margin, GAP the space between the two language columns, and COL_MAX
            /// the widest a measured text or a row may be.
            /// </summary>
            private const int PAD = 10;
            private const int GAP = 32;
            private const int COL_MAX = 420;
            private const TextFormatFlags NP = TextFormatFlags.NoPadding;
            private const TextFormatFlags RTL = TextFormatFlags.Right | TextFormatFlags.RightToLeft | TextFormatFlags.NoPadding;
            private FieldsContent _c = new FieldsContent();

            private static readonly Font FontTitle = new Font("Segoe UI", 11f, FontStyle.Bold, GraphicsUnit.Point);
            private static readonly Font FontType = new Font("Segoe UI", 9.5f, FontStyle.Regular, GraphicsUnit.Point);
            private static readonly Font FontCaption = new Font("Segoe UI", 9f, FontStyle.Bold, GraphicsUnit.Point);
            private static readonly Font FontText = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point);
            private static readonly Color TextColor = Color.FromArgb(30, 30, 30);
            private static readonly Color CaptionColor = Color.FromArgb(90, 90, 90);
            private static readonly Color TypeColor = Color.FromArgb(70, 70, 70);

            public FieldsPopup()
            {
                this.FormBorderStyle = FormBorderStyle.None;
                this.ShowInTaskbar = false;
                this.StartPosition = FormStartPosition.Manual;
                this.BackColor = Color.FromArgb(255, 255, 225);
                this.DoubleBuffered = true;
            }

            /// <summary>
            /// Measures text without padding and caps the width at 420, so one long value cannot
            /// make a column wider than that; longer text is cut with an ellipsis when drawn. Empty
            /// text measures 0.
            /// </summary>
            private static int TextW(string text, Font f)
            {
                if (string.IsNullOrEmpty(text))
                {
                    return 0;
                }
                return Math.Min(TextRenderer.MeasureText(text, f, Size.Empty, NP).Width, COL_MAX);
            }

            /// <summary>
            /// A column's width is its widest row, where a row is caption plus value, with a flag
            /// image's width used in place of its text. Each row is also capped at 420.
            /// </summary>
            private int LinesW(List<string[]> lines)
            {
                int w = 0;
                foreach (string[] line in lines)
                {
                    Image img;
                    int valueW = _c.Images.TryGetValue(line, out img) ? img.Width : TextW(line[1], FontText);
                    w = Math.Max(w, Math.Min(TextW(line[0] + ": ", FontCaption) + valueW, COL_MAX));
                }
                return w;
            }

            private bool HasLeft
            {
                // The left side holds English content, plus the plain fields when they are not
                // drawn right-to-left. HasRight mirrors this for Hebrew content and right-to-left
                // plain fields.
                get
                {
                    return !string.IsNullOrEmpty(_c.TitleEng) || !string.IsNullOrEmpty(_c.TypeEng) || _c.Eng.Count > 0 || (_c.Base.Count > 0 && !_c.BaseRtl);
                }
            }

            private bool HasRight
            {
                get
                {
                    return !string.IsNullOrEmpty(_c.TitleHeb) || !string.IsNullOrEmpty(_c.TypeHeb) || _c.Heb.Count > 0 || (_c.Base.Count > 0 && _c.BaseRtl);
                }
            }

            public void ShowFields(FieldsContent content, Point at, Form ownerForm)
            {
                _c = content;
                // Each line is the text font's height plus 3. The title and type bands add their
                // font height plus 2 when either language has one, and nothing otherwise.
                _lineH = FontText.Height + 3;
                _titleH = (!string.IsNullOrEmpty(_c.TitleEng) || !string.IsNullOrEmpty(_c.TitleHeb)) ? FontTitle.Height + 2 : 0;
                _typeH = (!string.IsNullOrEmpty(_c.TypeEng) || !string.IsNullOrEmpty(_c.TypeHeb)) ? FontType.Height + 2 : 0;
                _leftW = HasLeft
                    ? Math.Max(Math.Max(TextW(_c.TitleEng, FontTitle), TextW(_c.TypeEng, FontType)), Math.Max(LinesW(_c.Eng), _c.BaseRtl ? 0 : LinesW(_c.Base)))
                    : 0;
                _rightW = HasRight
                    ? Math.Max(Math.Max(TextW(_c.TitleHeb, FontTitle), TextW(_c.TypeHeb, FontType)), Math.Max(LinesW(_c.Heb), _c.BaseRtl ? LinesW(_c.Base) : 0))
                    : 0;
                int rows = Math.Max(_c.Eng.Count, _c.Heb.Count);
                // Width is both margins plus both columns, with the gap only when both columns are
                // used. For example, columns of 200 and 150 give 20 + 200 + 150 + 32 = 402. A
                // minimum of 120 applies below.
                int width = 2 * PAD + _leftW + _rightW + ((_leftW > 0 && _rightW > 0) ? GAP : 0);
                // Height stacks the margins, title, type and a 6-pixel spacer after them, the
                // paired language rows, another 6-pixel spacer, and the plain rows. For example,
                // with 18-pixel lines and no header, 3 English rows, 2 Hebrew rows and 4 plain
                // rows give 20 + 54 + 6 + 72 = 152.
                int height = 2 * PAD + _titleH + _typeH + ((_titleH + _typeH > 0) ? 6 : 0) + rows * _lineH
                    + ((_c.Base.Count > 0 && rows > 0) ? 6 : 0) + _c.Base.Count * _lineH;
                this.ClientSize = new Size(Math.Max(width, 120), height);
                Rectangle area = Screen.FromPoint(at).WorkingArea;
                // With left-side content, the popup starts at the given point. With only
                // right-side content, it is placed to the left of the point, so its right edge
                // sits GAP pixels before it.
                int x = HasLeft ? at.X : at.X - this.ClientSize.Width - GAP;
                int y = at.Y;
                // The popup is kept within the screen's working area horizontally. If it would run
                // past the bottom, it moves above the pointer instead, but never above the top of
                // the area.
                if (x + this.ClientSize.Width > area.Right)
                {
                    x = area.Right - this.ClientSize.Width;
                }
                if (x < area.Left)
                {
                    x = area.Left;
                }
                if (y + height > area.Bottom)
                {
                    y = Math.Max(area.Top, at.Y - height - 20);
                }
                this.Location = new Point(x, y);
                // The owner is set once, on the first show, so the popup stays with this window.
                if (this.Owner == null && ownerForm != null)
                {
                    this.Owner = ownerForm;
                }
                // The window is repainted with the new content every time, but shown only when
                // hidden, so moving between cells reuses the same window.
                this.Invalidate();
                if (!this.Visible)
                {
                    this.Show();
                }
            }

            private void DrawRow(Graphics g, string[] line, int y, bool rtlSide, int colW)
            {
                string caption = line[0] + ": ";
                int captionW = TextW(caption, FontCaption);
                // The value takes what is left of the column after the caption, with a minimum of
                // PAD. A long value is cut with an ellipsis rather than running into the other
                // column.
                int valueW = Math.Max(PAD, colW - captionW);
                Image img;
                // A line with a flag image draws the image after the caption instead of the value
                // text. On the right side, both caption and image are placed from the right edge.
                if (_c.Images.TryGetValue(line, out img))
                {
                    int imgY = y + Math.Max(0, (_lineH - img.Height) / 2);
                    if (rtlSide)
                    {
                        int right = this.ClientSize.Width - PAD;
                        TextRenderer.DrawText(g, caption, FontCaption, new Rectangle(right - captionW, y, captionW, _lineH), CaptionColor, RTL);
                        g.DrawImage(img, right - captionW - img.Width, imgY, img.Width, img.Height);
                        return;
                    }
                    TextRenderer.DrawText(g, caption, FontCaption, new Rectangle(PAD, y, captionW, _lineH), CaptionColor, NP);
                    g.DrawImage(img, PAD + captionW, imgY, img.Width, img.Height);
                    return;
                }
                if (rtlSide)
                {
                    int right = this.ClientSize.Width - PAD;
                    TextRenderer.DrawText(g, caption, FontCaption, new Rectangle(right - captionW, y, captionW, _lineH), CaptionColor, RTL);
                    TextRenderer.DrawText(g, line[1], FontText, new Rectangle(right - captionW - valueW, y, valueW, _lineH), TextColor, TextFormatFlags.EndEllipsis | RTL);
                    return;
                }
                TextRenderer.DrawText(g, caption, FontCaption, new Rectangle(PAD, y, captionW, _lineH), CaptionColor, NP);
                TextRenderer.DrawText(g, line[1], FontText, new Rectangle(PAD + captionW, y, valueW, _lineH), TextColor, TextFormatFlags.EndEllipsis | NP);
            }

            /// <summary>
            /// Drawing follows the order and spacing of the height sum in ShowFields: title, type,
            /// spacer, paired rows, spacer, plain rows. A change to one must be matched in the
            /// other. The border is drawn last so it stays on top.
            /// </summary>
            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                Graphics g = e.Graphics;
                int right = this.ClientSize.Width - PAD;
                int y = PAD;
                if (_titleH > 0)
                {
                    if (!string.IsNullOrEmpty(_c.TitleEng))
                    {
                        TextRenderer.DrawText(g, _c.TitleEng, FontTitle, new Rectangle(PAD, y, Math.Max(_leftW, PAD), _titleH), TextColor, TextFormatFlags.EndEllipsis | NP);
                    }
                    if (!string.IsNullOrEmpty(_c.TitleHeb))
                    {
                        TextRenderer.DrawText(g, _c.TitleHeb, FontTitle, new Rectangle(right - Math.Max(_rightW, PAD), y, Math.Max(_rightW, PAD), _titleH), TextColor, TextFormatFlags.EndEllipsis | RTL);
                    }
                    y += _titleH;
                }
                if (_typeH > 0)
                {
                    if (!string.IsNullOrEmpty(_c.TypeEng))
                    {
                        TextRenderer.DrawText(g, _c.TypeEng, FontType, new Rectangle(PAD, y, Math.Max(_leftW, PAD), _typeH), TypeColor, TextFormatFlags.EndEllipsis | NP);
                    }
                    if (!string.IsNullOrEmpty(_c.TypeHeb))
                    {
                        TextRenderer.DrawText(g, _c.TypeHeb, FontType, new Rectangle(right - Math.Max(_rightW, PAD), y, Math.Max(_rightW, PAD), _typeH), TypeColor, TextFormatFlags.EndEllipsis | RTL);
                    }
                    y += _typeH;
                }
                if (_titleH + _typeH > 0)
                {
                    y += 6;
                }
                int rows = Math.Max(_c.Eng.Count, _c.Heb.Count);
                for (int i = 0; i < rows; i++)
                {
                    if (i < _c.Eng.Count)
                    {
                        DrawRow(g, _c.Eng[i], y, false, _leftW);
                    }
                    if (i < _c.Heb.Count)
                    {
                        DrawRow(g, _c.Heb[i], y, true, _rightW);
                    }
                    y += _lineH;
                }
                // The spacer before the plain rows appears only when paired rows come before them,
                // as in the height sum.
                if (_c.Base.Count > 0 && rows > 0)
                {
                    y += 6;
                }
                foreach (string[] line in _c.Base)
                {
                    DrawRow(g, line, y, _c.BaseRtl, _c.BaseRtl ? _rightW : _leftW);
                    y += _lineH;
                }
                ControlPaint.DrawBorder(g, this.ClientRectangle, Color.FromArgb(100, 100, 100), ButtonBorderStyle.Solid);
            }

            /// <summary>
            /// Showing the popup does not activate it, so the grid under the mouse keeps the focus
            /// and its hover events.
            /// </summary>
            protected override bool ShowWithoutActivation
            {
                get
                {
                    return true;
                }
            }

            protected override CreateParams CreateParams
            {
                get
                {
                    CreateParams cp = base.CreateParams;
                    // no-activate, topmost, tool window, transparent to the mouse
                    cp.ExStyle = cp.ExStyle | 0x08000000 | 0x8 | 0x80 | 0x20;
                    return cp;
                }
            }
        }
    }
}
