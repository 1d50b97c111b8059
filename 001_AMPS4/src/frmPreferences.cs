/*
 * Sets up part of the Preferences window: a sidebar grid of sections with translated labels and
 * icons, the audio-mode radio buttons read from the stored "AudioMode" setting, and the timing log
 * for the window's first opening. Wrapper properties around the FX font editors make sure every
 * name or size change on those controls goes to one shared handler, FxFonts_ValueChanged. A group
 * of public and private flags tracks what the user changed. On closing, a form that was not
 * confirmed through bPrefsOK puts the mark colors back if they were changed. The timing stopwatch
 * starts in the constructor, each LoadMark call logs a step, and OnShown ends the timing.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4;


[DesignerGenerated()]
public partial class frmPreferences : Form
{

    /// <summary>
    /// Cold-open instrumentation for the Preferences window: stopwatch runs
    /// from construction (which covers InitializeComponent's designer layout)
    /// until the form is first shown; each load step logs its elapsed ms.
    /// </summary>
    private Stopwatch _loadTimer;
    /// <summary>
    /// Elapsed milliseconds at the previous LoadMark call, so each log line can show the time spent
    /// on that step alone; for example, marks at 120 ms and 310 ms log "+190ms (310ms)" for the
    /// second step.
    /// </summary>
    private long _loadLastMs;

    /// <summary>
    /// Declares the user32 function that returns the system-wide DPI as an unsigned number, where
    /// 96 means 100% scaling.
    /// </summary>
    [DllImport("user32", EntryPoint = "GetDpiForSystem")]
    private static extern uint GetDpiForSystem();

    private bool bLoading = true;
    public bool bFontRestyle = false;
    public bool bDirty = false;
    public bool bDirtyFonts = false;
    public bool bDirtyFormat = false;
    public bool bExpertSettings = false;
    public bool bDirtyAudioDevice = false;
    private int myAudioModeBefore = 0;     // AudioMode read when the page was prepared
    public int myDevice = 0;
    private int iStyleID = 1;
    private string engineBefore = "";

    /// <summary>
    /// These check boxes are built in code rather than by the designer; being readonly, each field
    /// keeps the same control instance for the whole life of the form.
    /// </summary>
    private readonly CheckBox chkVoiceIntro = new CheckBox() { Name = "chkVoiceIntro", AutoSize = true, Text = "Voiceover intro clips on the players" };
    private readonly CheckBox chkRequestTabs = new CheckBox() { Name = "chkRequestTabs", AutoSize = true, Text = "Show type tabs on the Request List to filter it by type (ALL shows every track)" };
    /// <summary>
    /// Only the Name is set here, so the text and layout of these two boxes are not set by this
    /// initializer.
    /// </summary>
    private readonly CheckBox chkCatalogUpdatesDb = new CheckBox() { Name = "chkCatalogUpdatesDb" };
    private readonly CheckBox chkCatalogUpdatesFile = new CheckBox() { Name = "chkCatalogUpdatesFile" };

    /// <summary>
    /// The stopwatch starts before InitializeComponent, so the first mark measures only the
    /// designer layout.
    /// </summary>
    public frmPreferences()
    {
        _loadTimer = Stopwatch.StartNew();
        InitializeComponent();
        LoadMark("InitializeComponent (designer layout)");
    }

    /// <summary>
    /// Logs one timing step as the time since the previous mark plus the total since construction,
    /// then moves the baseline forward. Once OnShown has cleared the stopwatch, the null check
    /// turns any later call into a no-op, so the timing log stops at the first show.
    /// </summary>
    private void LoadMark(string step)
    {
        if (_loadTimer == null)
            return;
        long elapsed = _loadTimer.ElapsedMilliseconds;
        // Example: after the construction mark at 85 ms, a step ending at 140 ms logs "PREFS LOAD
        // <step> +55ms (140ms)" at Diagnostics level.
        AppState.Log($"PREFS LOAD {step} +{elapsed - _loadLastMs}ms ({elapsed}ms)", AppState.LogLevels.Diagnostics);
        _loadLastMs = elapsed;
    }

    /// <summary>
    /// base.OnShown runs first and raises the Shown event, so the time spent in Shown handlers is
    /// counted in the "first shown" mark. Clearing the stopwatch afterwards ends the timing for
    /// this form instance.
    /// </summary>
    protected override void OnShown(EventArgs e)
    {
        base.OnShown(e);
        LoadMark("first shown");
        _loadTimer = null;
    }

    private UltraFontNameEditor _uFontFxBank;

    /// <summary>
    /// The setter moves the ValueChanged subscription from the old editor to the new one, so
    /// exactly one editor at a time feeds FxFonts_ValueChanged. The cast reaches the ValueChanged
    /// event declared on TextEditorControlBase. Synchronized locks the form instance for each get
    /// and set.
    /// </summary>
    internal virtual UltraFontNameEditor uFontFxBank
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        get
        {
            return this._uFontFxBank;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            // With no previous editor (the first assignment) nothing is detached; assigning null
            // detaches the old editor and attaches nothing.
            if (this._uFontFxBank is not null)
            {
                ((TextEditorControlBase)this._uFontFxBank).ValueChanged -= new EventHandler(this.FxFonts_ValueChanged);
            }

            this._uFontFxBank = value;
            if (this._uFontFxBank is not null)
            {
                ((TextEditorControlBase)this._uFontFxBank).ValueChanged += new EventHandler(this.FxFonts_ValueChanged);
            }
        }
    }

    private NumericUpDown _numFontFxBank;

    /// <summary>
    /// Paired with uFontFxBank: a size change here and a font-name change there both go to the same
    /// FxFonts_ValueChanged handler.
    /// </summary>
    internal virtual NumericUpDown numFontFxBank
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        get
        {
            return this._numFontFxBank;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            // Unhooking before the swap keeps a replaced NumericUpDown from still raising the
            // shared handler.
            if (this._numFontFxBank is not null)
            {
                this._numFontFxBank.ValueChanged -= new EventHandler(this.FxFonts_ValueChanged);
            }

            this._numFontFxBank = value;
            if (this._numFontFxBank is not null)
            {
                this._numFontFxBank.ValueChanged += new EventHandler(this.FxFonts_ValueChanged);
            }
        }
    }

    private UltraFontNameEditor _uFontFxTrack;

    /// <summary>
    /// Same rewiring as uFontFxBank, for the track font-name editor, into the same shared handler.
    /// </summary>
    internal virtual UltraFontNameEditor uFontFxTrack
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        get
        {
            return this._uFontFxTrack;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (this._uFontFxTrack is not null)
            {
                ((TextEditorControlBase)this._uFontFxTrack).ValueChanged -= new EventHandler(this.FxFonts_ValueChanged);
            }

            this._uFontFxTrack = value;
            if (this._uFontFxTrack is not null)
            {
                ((TextEditorControlBase)this._uFontFxTrack).ValueChanged += new EventHandler(this.FxFonts_ValueChanged);
            }
        }
    }

    private NumericUpDown _numFontFxTrack;

    /// <summary>
    /// Same rewiring as numFontFxBank, for the track font size, into the same shared handler.
    /// </summary>
    internal virtual NumericUpDown numFontFxTrack
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        get
        {
            return this._numFontFxTrack;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (this._numFontFxTrack is not null)
            {
                this._numFontFxTrack.ValueChanged -= new EventHandler(this.FxFonts_ValueChanged);
            }

            this._numFontFxTrack = value;
            if (this._numFontFxTrack is not null)
            {
                this._numFontFxTrack.ValueChanged += new EventHandler(this.FxFonts_ValueChanged);
            }
        }
    }

    private UltraTabPageControl _UltraTabPageControlFxFonts;

    /// <summary>
    /// Unlike the font editors, this tab page has no event wiring; the setter only stores the
    /// value.
    /// </summary>
    internal virtual UltraTabPageControl UltraTabPageControlFxFonts
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        get
        {
            return this._UltraTabPageControlFxFonts;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            this._UltraTabPageControlFxFonts = value;
        }
    }

    private ComboBox cmbAudioEngine;
    private ComboBox cmbOutputMode;
    private System.Windows.Forms.Panel pnlAudioEngine;
    private bool exclusiveBefore;

    private LinkLabel lblModernTitle;

    /// <summary>
    /// Read in FormClosing: when this is false at close, the form is treated as canceled and
    /// changed mark settings are restored.
    /// </summary>
    private bool bPrefsOK;
    /// <summary>
    /// Set when mark settings change; FormClosing resets it before restoring, so the restore is not
    /// repeated.
    /// </summary>
    private bool bMarkSettingsChanged;
    private System.Drawing.Color origMarkRed;
    private System.Drawing.Color origMarkBlue;
    private System.Drawing.Color origMarkPurple;
    private System.Drawing.Color origMarkHighlight;
    private string origMarkAssociated;
    private MetadataLevelPicker _metaPicker;
    private bool _audioEditorLaidOut;
    private UltraTabControl uTabPreview;
    private System.ComponentModel.IContainer components;

    internal UltraTabPageControl UltraTabPageControl2;
    internal UltraTabPageControl UltraTabPageControl3;
    internal UltraTabPageControl UltraTabPageControl4;
    internal UltraTabPageControl UltraTabPageControl5;
    internal UltraTabPageControl UltraTabPageControl6;
    internal UltraTabPageControl UltraTabPageControl7;
    internal Button btnCancel;
    internal Button btnClose;
    internal System.Windows.Forms.Timer tmrClock;
    internal iGrid iGridPrefs;
    internal System.Windows.Forms.Panel pnlDisplay;
    internal System.Windows.Forms.Panel pnlFonts;
    internal UltraTabControl uTabFonts;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage1;
    internal UltraTabPageControl UltraTabPageControl1;
    internal Label lblTabFont;
    internal NumericUpDown numFont2;
    internal UltraFontNameEditor uFont2;
    internal Label lblLibraryFont;
    internal NumericUpDown numFont1;
    internal CheckBox chkBold1;
    internal UltraFontNameEditor uFont1;
    internal iGrid iGridSample;
    internal UltraTabPageControl UltraTabPageControl8;
    internal UltraTabPageControl UltraTabPageControl9;
    internal Label lblPropHeading;
    internal NumericUpDown numFont5;
    internal UltraFontNameEditor uFont5;
    internal Infragistics.Win.Misc.UltraExpandableGroupBox ugBox1;
    internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel UltraExpandableGroupBoxPanel1;
    internal iGrid iGridFields;
    internal Label lblPropertiesFont;
    internal NumericUpDown numFont4;
    internal CheckBox chkBold4;
    internal UltraFontNameEditor uFont4;
    internal UltraTabPageControl UltraTabPageControl10;
    internal UltraTabPageControl UltraTabPageControl11;
    internal UltraTabPageControl UltraTabPageControl12;
    internal System.Windows.Forms.Panel pnlClock;
    internal Label lblTime;
    internal Label lblClockFont;
    internal NumericUpDown numFont6;
    internal CheckBox chkBold6;
    internal UltraFontNameEditor uFont6;
    internal UltraTabPageControl UltraTabPageControl13;
    internal GroupBox grpStyle;
    internal RadioButton rbStyle8;
    internal RadioButton rbStyle7;
    internal RadioButton rbStyle6;
    internal RadioButton rbStyle5;
    internal RadioButton rbStyle4;
    internal RadioButton rbStyle3;
    internal RadioButton rbStyle2;
    internal RadioButton rbStyle1;
    internal Label lblCatFont;
    internal NumericUpDown numFont3;
    internal CheckBox chkBold3;
    internal UltraFontNameEditor uFont3;
    internal System.Windows.Forms.Panel panelCatSample;
    internal UltraCheckEditor chkCatS4;
    internal UltraCheckEditor chkCatS3;
    internal UltraCheckEditor chkCatS2;
    internal UltraCheckEditor chkCatS1;
    internal System.Windows.Forms.Panel pnlid3Tags;
    internal UltraTabControl uTabTagImport;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage2;
    internal UltraTabPageControl UltraTabPageControl14;
    internal System.Windows.Forms.Panel panelAdvanced;
    internal CheckBox chkCaptureID3;
    internal UltraTabPageControl UltraTabPageControl15;
    internal iGrid iGridTags;
    internal iGrid iGridTagImport;
    internal CheckBox chkID3Advanced;
    internal System.Windows.Forms.Panel pnlAudioEditor;
    internal UltraTabControl uTabAudioEditor;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage3;
    internal UltraTabPageControl UltraTabPageControl16;
    internal System.Windows.Forms.Panel panelSound;
    internal Button cmdAudition;
    internal Button cmdAudacity;
    internal Button cmdGoldWave;
    internal Label Label1;
    internal Button cmdCE2000;
    internal TextBox txtTargetCommand;
    internal TextBox txtParams;
    internal TextBox txtPath;
    internal Label lblTargetCommand;
    internal Label lblParams;
    internal Label lblPath;
    internal RadioButton rbEditor;
    internal RadioButton rbNone;
    internal UltraTabControl uTabDisplay;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage4;
    internal UltraTabPageControl UltraTabPageControl17;
    internal System.Windows.Forms.Panel Panel1;
    internal FlowLayoutPanel flpDisplay;
    internal SettingsCardPanel pnlScreenInfo;
    internal Label lblResTitle;
    internal Label lblResSub;
    internal Label lblScreenInfo00;
    internal SettingsCardPanel pnlScaleInfo;
    internal Label lblScaleTitle;
    internal Label lblScaleSub;
    internal Label lblScaleData;
    internal SettingsCardPanel pnlMaximize;
    internal Label lblMaximizeTitle;
    internal Label lblMaximizeSub;
    internal Switch.ToggleSwitch tsMaximize;
    internal SettingsCardPanel pnlSplashScreen;
    internal Label lblSplashTitle;
    internal Label lblSplashSub;
    internal Switch.ToggleSwitch tsSplashScreen;
    internal SettingsCardPanel pnlHelpPlayer;
    internal Label lblHelpPlayerTitle;
    internal Label lblHelpPlayerSub;
    internal Switch.ToggleSwitch tsHelpPlayer;
    internal SettingsCardPanel pnlPopupHover;
    internal Label lblPopupHoverTitle;
    internal Label lblPopupHoverSub;
    internal Switch.ToggleSwitch tsPopupHover;
    internal SettingsCardPanel pnlPopupKeyboard;
    internal Label lblPopupKeyboardTitle;
    internal Label lblPopupKeyboardSub;
    internal Switch.ToggleSwitch tsPopupKeyboard;
    internal SettingsCardPanel pnlPopupHoverPlaylist;
    internal Label lblPopupHoverPlaylistTitle;
    internal Label lblPopupHoverPlaylistSub;
    internal Switch.ToggleSwitch tsPopupHoverPlaylist;
    internal SettingsCardPanel pnlHelpUtility;
    internal Label lblHelpUtilityTitle;
    internal Label lblHelpUtilitySub;
    internal Switch.ToggleSwitch tsHelpUtility;
    internal UltraTabControl UltraTabControl1;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage5;
    internal System.Windows.Forms.Panel pnlRedMarks;
    internal UltraTabControl uTabRedMarks;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage6;
    internal UltraTabPageControl UltraTabPageControl18;
    internal System.Windows.Forms.Panel Panel2;
    internal GroupBox GroupBox2;
    internal Label lblRedManual;
    internal Label lblRedAutomatic;
    internal RadioButton rbManualRed;
    internal RadioButton rbAutoRed;
    internal System.Windows.Forms.Panel pnlBlank;
    internal UltraTabControl uTabBlank;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage7;
    internal UltraTabPageControl UltraTabPageControl19;
    internal System.Windows.Forms.Panel Panel3;
    internal System.Windows.Forms.Panel pnlDateDisplay;
    internal UltraTabControl uTabDateDisplay;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage8;
    internal UltraTabPageControl UltraTabPageControl20;
    internal System.Windows.Forms.Panel Panel4;
    internal GroupBox GroupBox1;
    internal LinkLabel lblCPRegional;
    internal Label lblDateOnly;
    internal Label lblDateTime;
    internal RadioButton rbDateOnly;
    internal RadioButton rbDateTime;
    internal ImageList ImageList32;
    internal System.Windows.Forms.Panel pnlAudioOutput;
    internal UltraTabControl uTabAudioOutput;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage9;
    internal UltraTabPageControl UltraTabPageControl21;
    internal System.Windows.Forms.Panel Panel5;
    internal System.Windows.Forms.Panel pnlAdvanced;
    internal UltraTabControl uTabAdvanced;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPage10;
    internal UltraTabPageControl UltraTabPageControl22;
    internal System.Windows.Forms.Panel Panel6;
    internal CheckBox chkVMM;
    internal CheckBox chkMultiLang;
    internal CheckBox chkMultiSelect;
    internal CheckBox chkFlagColors;
    internal CheckBox chkAMPSHighLight;
    internal TextBox txtStereo;
    internal TextBox txtMono;
    internal PictureBox pbStereo;
    internal PictureBox pbMono;
    internal RadioButton rbStereo;
    internal RadioButton rbMono;
    internal ImageList ImageList1;
    internal CheckBox chkPlayAdvance;
    internal CheckBox chkForceTabReset;
    internal Label Label7;
    internal Label Label6;
    internal UltraColorPicker UltraColorPicker2;
    internal UltraColorPicker UltraColorPicker1;
    internal RadioButton rbCustomColor;
    internal RadioButton rbNormal;
    internal UltraTabPageControl UltraTabPageControl24;
    internal CheckBox chkPromptAPEtags;
    internal CheckBox chkPromptid3v2;
    internal CheckBox chkPromptid3v1;
    internal CheckBox chkPromptDelete;
    internal CheckBox chkPromptRemove;
    internal CheckBox chkPromptExit;
    internal CheckBox chkPromptPanelDesigner;
    internal CheckBox chkPlaySignals;
    internal ComboBox cmbAudioDevice;
    internal TextBox txtMonoPro;
    internal PictureBox pbMonoPro;
    internal RadioButton rbMonoPro;
    internal TextBox txtMonoR;
    internal PictureBox pbMonoR;
    internal RadioButton rbMonoR;
    internal TextBox txtMonoL;
    internal PictureBox pbMonoL;
    internal RadioButton rbMonoL;
    internal CheckBox chkAutoLoadSettings;
    internal CheckBox chk3dButtons;
    internal Button cmdExpert;
    internal UltraTabPageControl utppnlInterface;
    internal UltraTabControl uTabInterfaceCtrl;
    internal UltraTabPageControl utppnlInterfaceMenu;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPageInterface;
    internal UltraTabControl uTabMain;
    internal UltraTabSharedControlsPage UltraTabSharedControlsPageMain;
    internal UltraTabPageControl utppnlDisplay;
    internal UltraTabPageControl utppnlFonts;
    internal UltraTabPageControl utppnlRedMarks;
    internal UltraTabPageControl utppnlDateDisplay;
    internal UltraTabPageControl utppnlAudioEditor;
    internal UltraTabPageControl utppnlAudioOutput;
    internal UltraTabPageControl utppnlid3Tags;
    internal UltraTabPageControl utppnlAdvanced;
    internal Label lblScrollAlpha;
    internal ModernSlider sliderAlpha;

    /// <summary>
    /// The clock timer is stopped first, on every close whether confirmed or canceled, so it does
    /// not tick while the form closes.
    /// </summary>
    private void frmCustDisplay_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
    {
            tmrClock.Enabled = false;
        if (!bPrefsOK)   // form was canceled? restore user settings
        {
            if (bMarkSettingsChanged)   // restore the mark colors
            {
                // The flag is cleared before RestoreMarkSettings runs, so a second closing pass
                // does not restore again.
                bMarkSettingsChanged = false;
                RestoreMarkSettings();
            }
        }
    }
    #region prep


    /// <summary>
    /// Sets the sidebar up as a read-only, row-select list with no header or grid lines. Column 0
    /// is a fixed 40-pixel icon column and column 1 holds the left-aligned label. Each section in
    /// the table below becomes one row, in table order.
    /// </summary>
    private void PreparePrefGrid()
        {
        // Sidebar navigation: one row per section with its icon index, its label and
        // the translation key of the label.
        var g = iGridPrefs;
        g.Cols.AddRange(2);
        g.DefaultRow.Height = 38;
        g.RowMode = true;
        g.ReadOnly = true;
        g.FocusRect = false;
        g.SelCellsForeColor = System.Drawing.Color.Empty;
        g.SelCellsForeColorNoFocus = System.Drawing.Color.Empty;
        g.Cols[0].CellStyle.ImageAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter;
        g.Cols[0].Width = 40;
        g.Cols[0].AllowSizing = false;
        g.Cols[1].CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;
        g.AutoResizeCols = true;
        g.Header.Visible = false;
        g.GridLines.Mode = TenTec.Windows.iGridLib.iGGridLinesMode.None;

        // Each entry holds the icon index, the English label and the translation key. Table order
        // is display order, so Advanced is listed after Metadata and Special and shows last while
        // keeping icon index 8.
        object[][] rows =
        {
            new object[] { 0, "Display",        "UltraTab13" },
            new object[] { 1, "Fonts",         "iGridPrefFonts" },
            new object[] { 2, "Red Marks",      "UltraTab14" },
            new object[] { 3, "Date Display",   "UltraTab12" },
            new object[] { 4, "Audio Output",    "UltraTab15" },
            new object[] { 5, "id3 Rules",     "iGridPrefID3Rules" },
            new object[] { 6, "Audio Editor",     "UltraTab11" },
            new object[] { 7, "Interface",    "iGridPrefInterface" },
            new object[] { 9, "Metadata",    "secMetadata" },
            new object[] { 10, "Special",    "secSpecial" },
            new object[] { 8, "Advanced",    "UltraTab2" }
        };
        // Images.Add appends, so each new icon takes the next free index in ImageList32; the rows
        // below refer to these two by indexes 9 and 10. An icon whose key is already present is
        // not added again.
        AddSidebarIcon("Metadata", AMPS4.Properties.Resources.metadata);
        AddSidebarIcon("Special", AMPS4.Properties.Resources.special);
        foreach (object[] it in rows)
        {
            int imageIndex = Conversions.ToInteger(it[0]);
            string text = Conversions.ToString(it[1]);
            string key = Conversions.ToString(it[2]);
            // When the translation is null or empty, the English label is shown instead; for
            // example, a missing "secSpecial" text shows "Special".
            string translated = modTranslation.GetText("frmPreferences", key);
            if (string.IsNullOrEmpty(translated))
                translated = text;
            var row = iGridPrefs.Rows.Add();
            // ImageOnly keeps the icon cell from drawing any text next to the image.
            row.Cells[0].ImageIndex = imageIndex;
            row.Cells[0].Flags = TenTec.Windows.iGridLib.iGCellFlags.ImageOnly;
            row.Cells[1].Value = translated;
            row.RowTextCell.Value = text; // invariant key behind the localized label
        }
        // Column widths are fitted only after all rows exist, so the label column sizes to the
        // longest translated label.
        iGridPrefs.PerformAction(TenTec.Windows.iGridLib.iGActions.ResizeColsToFit);
    }

    // Scales the given image to fill the whole ImageList32 cell and adds it under the key.
    private void AddSidebarIcon(string key, System.Drawing.Image icon)
    {
            // An icon whose key is already present, or a null icon, makes the call a no-op. In
            // that case the caller's icon is not disposed, while on a successful add it is.
            if (ImageList32.Images.ContainsKey(key) || icon == null)
                return;
            var cell = ImageList32.ImageSize;
            // Drawing onto a transparent 32-bit ARGB bitmap keeps the icon's alpha edges. The
            // image is stretched to the full cell size whatever its own aspect ratio.
            using (var tiled = new System.Drawing.Bitmap(cell.Width, cell.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb))
            {
                using (var gfx = System.Drawing.Graphics.FromImage(tiled))
                {
                    gfx.Clear(System.Drawing.Color.Transparent);
                    gfx.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                    gfx.DrawImage(icon, new System.Drawing.Rectangle(0, 0, cell.Width, cell.Height));
                }
                ImageList32.Images.Add(key, tiled);
            }
            // The method disposes the caller's image after adding it, so the caller must not use
            // that image again after a successful call.
            icon.Dispose();
        }

    /// <summary>
    /// Renders a single glyph string as a near-black, centered icon in an icon font and adds it
    /// under the key. A key that is already present makes the call a no-op.
    /// </summary>
    private void AddSidebarIcon(string key, string glyph)
        {
            if (ImageList32.Images.ContainsKey(key))
                return;
            var cell = ImageList32.ImageSize;
            var bmp = new System.Drawing.Bitmap(cell.Width, cell.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
            try
            {
                using (var g = System.Drawing.Graphics.FromImage(bmp))
                {
                    g.Clear(System.Drawing.Color.Transparent);
                    g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                    // The glyph is sized at 55% of the cell height in pixels; for example, a
                    // 32-pixel cell gives 32 × 0.55 = 17.6 px.
                    float size = cell.Height * 0.55f;
                    System.Drawing.Font icoFont = null;
                    try
                    {
                        icoFont = new System.Drawing.Font("Segoe Fluent Icons", size, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
                        // When the requested font family is not installed, GDI+ substitutes
                        // another family, so a different Name shows that "Segoe Fluent Icons" is
                        // missing and "Segoe MDL2 Assets" is tried instead.
                        if (!string.Equals(icoFont.Name, "Segoe Fluent Icons", StringComparison.OrdinalIgnoreCase))
                        {
                            icoFont.Dispose();
                            icoFont = new System.Drawing.Font("Segoe MDL2 Assets", size, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
                        }
                        System.Windows.Forms.TextRenderer.DrawText(g, glyph, icoFont,
                            new System.Drawing.Rectangle(0, 0, cell.Width, cell.Height),
                            System.Drawing.Color.FromArgb(27, 27, 27),
                            System.Windows.Forms.TextFormatFlags.HorizontalCenter | System.Windows.Forms.TextFormatFlags.VerticalCenter | System.Windows.Forms.TextFormatFlags.NoPadding);
                    }
                    finally
                    {
                        // The null-conditional dispose covers the case where the Font constructor
                        // threw before icoFont was assigned.
                        icoFont?.Dispose();
                    }
                }
                ImageList32.Images.Add(key, bmp);
            }
            finally
            {
                // The bitmap is disposed after the add, and also if drawing or adding throws,
                // because the finally block always runs.
                bmp.Dispose();
            }
        }

    /// <summary>
    /// Shows a channel diagram beside each audio-mode option and checks the radio button that
    /// matches the stored "AudioMode" value. It then fills the explanatory texts and builds the
    /// device and engine choices.
    /// </summary>
    private void PrepareAudio()
    {
        // diagram backgrounds
        pbMono.BackgroundImage = ImageList1.Images[0];
        pbStereo.BackgroundImage = ImageList1.Images[1];
        pbMonoL.BackgroundImage = ImageList1.Images[2];
        pbMonoR.BackgroundImage = ImageList1.Images[3];
        // Pro Mono uses the Stereo diagram.
        pbMonoPro.BackgroundImage = ImageList1.Images[1];
        // Conversion.Val reads the leading number of the stored text, and text that does not start
        // with a number gives 0. Math.Round rounds half to even, so "3.5" becomes 4 (Pro Mono),
        // while "2.5" becomes 2 (Mono Left).
        int audioMode = (int)Math.Round(Conversion.Val(modReg.ReadSetting("Options", "AudioMode", "0")));
        switch (audioMode)
        {
            case 1: // "Stereo"
                {
                    rbStereo.Checked = true;
                    break;
                }
            case 2: // "Mono Left"
                {
                    rbMonoL.Checked = true;
                    break;
                }
            case 3: // "Mono Right"
                {
                    rbMonoR.Checked = true;
                    break;
                }

            case 4: // "Pro Mono"
                {
                    rbMonoPro.Checked = true;
                    break;
                }
            // Covers 0 and any value outside 1–4, such as 7 or -1, all of which check Mono.
            default: // "Mono"
                {
                    rbMono.Checked = true;
                    break;
                }
        }
        // The raw number read is stored, not the option shown, so a stored 7 is kept as 7 even
        // though Mono is checked.
        myAudioModeBefore = audioMode;

        // Option messages
        txtMono.Text = "Input signal is merged.\r\nLEFT and RIGHT channel output.";
        txtStereo.Text = "Input signal is not processed.\r\nOutput is identical to input.";
        txtMonoL.Text = "Input signal is merged.\r\nLEFT channel output.";
        txtMonoR.Text = "Input signal is merged.\r\nRIGHT channel output.";
        txtMonoPro.Text = "LEFT output for Player 1.\r\nRIGHT output for Player 2 and Preview Player.";

        // Output device picker and engine choice.
        GetDeviceList();
        AddEngineChoice();
    }

    #endregion
}
