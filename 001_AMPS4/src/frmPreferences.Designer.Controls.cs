using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
    public partial class frmPreferences : Form
    {
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new Container();
            Infragistics.Win.Appearance appearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(frmPreferences));
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab5 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab28 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab26 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab6 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab12 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab13 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab14 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab29 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab30 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab31 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab32 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab33 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab34 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab35 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab36 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab38 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab37 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab21 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab22 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab42 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.UltraTabPageControl17 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.Panel1 = new Panel();
            this.flpDisplay = new FlowLayoutPanel();
            this.pnlScreenInfo = new SettingsCardPanel();
            this.lblScreenInfo00 = new Label();
            this.lblResSub = new Label();
            this.lblResTitle = new Label();
            this.pnlScaleInfo = new SettingsCardPanel();
            this.lblScaleData = new Label();
            this.lblScaleSub = new Label();
            this.lblScaleTitle = new Label();
            this.pnlHelpUtility = new SettingsCardPanel();
            this.tsHelpUtility = new Switch.ToggleSwitch();
            this.lblHelpUtilitySub = new Label();
            this.lblHelpUtilityTitle = new Label();
            this.pnlHelpPlayer = new SettingsCardPanel();
            this.tsHelpPlayer = new Switch.ToggleSwitch();
            this.lblHelpPlayerSub = new Label();
            this.lblHelpPlayerTitle = new Label();
            this.pnlPopupHover = new SettingsCardPanel();
            this.tsPopupHover = new Switch.ToggleSwitch();
            this.lblPopupHoverSub = new Label();
            this.lblPopupHoverTitle = new Label();
            this.pnlPopupKeyboard = new SettingsCardPanel();
            this.tsPopupKeyboard = new Switch.ToggleSwitch();
            this.lblPopupKeyboardSub = new Label();
            this.lblPopupKeyboardTitle = new Label();
            this.pnlPopupHoverPlaylist = new SettingsCardPanel();
            this.tsPopupHoverPlaylist = new Switch.ToggleSwitch();
            this.lblPopupHoverPlaylistSub = new Label();
            this.lblPopupHoverPlaylistTitle = new Label();
            this.pnlSplashScreen = new SettingsCardPanel();
            this.tsSplashScreen = new Switch.ToggleSwitch();
            this.lblSplashSub = new Label();
            this.lblSplashTitle = new Label();
            this.pnlMaximize = new SettingsCardPanel();
            this.tsMaximize = new Switch.ToggleSwitch();
            this.lblMaximizeSub = new Label();
            this.lblMaximizeTitle = new Label();
            this.UltraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.lblScrollAlpha = new Label();
            this.sliderAlpha = new ModernSlider();
            this.sliderAlpha.ValueChanged += new EventHandler(this.sliderAlpha_ValueChanged);
            this.Label7 = new Label();
            this.Label6 = new Label();
            this.UltraColorPicker2 = new Infragistics.Win.UltraWinEditors.UltraColorPicker();
            this.UltraColorPicker2.ColorChanged += new EventHandler(this.UltraColorPicker2_ColorChanged);
            this.UltraColorPicker1 = new Infragistics.Win.UltraWinEditors.UltraColorPicker();
            this.UltraColorPicker1.ColorChanged += new EventHandler(this.UltraColorPicker1_ColorChanged);
            this.rbCustomColor = new RadioButton();
            this.rbCustomColor.CheckedChanged += new EventHandler(this.rbCustomColor_CheckedChanged);
            this.rbNormal = new RadioButton();
            this.rbNormal.CheckedChanged += new EventHandler(this.rbNormal_CheckedChanged);
            this.lblTabFont = new Label();
            this.numFont2 = new NumericUpDown();
            this.numFont2.ValueChanged += new EventHandler(this.numFont2_ValueChanged);
            this.uFont2 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            this.uFont2.SelectionChangeCommitted += new EventHandler(this.uFont2_SelectionChangeCommitted);
            this.uFont2.Validated += new EventHandler(this.uFont2_Validated);
            this.lblLibraryFont = new Label();
            this.numFont1 = new NumericUpDown();
            this.numFont1.ValueChanged += new EventHandler(this.numFont1_ValueChanged);
            this.chkBold1 = new CheckBox();
            this.chkBold1.CheckedChanged += new EventHandler(this.chkBold1_CheckedChanged);
            this.uFont1 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            this.uFont1.SelectionChangeCommitted += new EventHandler(this.uFont1_SelectionChangeCommitted);
            this.uFont1.Validated += new EventHandler(this.uFont1_Validated);
            this.iGridSample = new TenTec.Windows.iGridLib.iGrid();
            this.UltraTabPageControl13 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.grpStyle = new GroupBox();
            this.rbStyle8 = new RadioButton();
            this.rbStyle8.Click += new EventHandler(this.Style_Click);
            this.rbStyle7 = new RadioButton();
            this.rbStyle7.Click += new EventHandler(this.Style_Click);
            this.rbStyle6 = new RadioButton();
            this.rbStyle6.Click += new EventHandler(this.Style_Click);
            this.rbStyle5 = new RadioButton();
            this.rbStyle5.Click += new EventHandler(this.Style_Click);
            this.rbStyle4 = new RadioButton();
            this.rbStyle4.Click += new EventHandler(this.Style_Click);
            this.rbStyle3 = new RadioButton();
            this.rbStyle3.Click += new EventHandler(this.Style_Click);
            this.rbStyle2 = new RadioButton();
            this.rbStyle2.Click += new EventHandler(this.Style_Click);
            this.rbStyle1 = new RadioButton();
            this.rbStyle1.Click += new EventHandler(this.Style_Click);
            this.lblCatFont = new Label();
            this.numFont3 = new NumericUpDown();
            this.numFont3.ValueChanged += new EventHandler(this.numFont3_ValueChanged);
            this.chkBold3 = new CheckBox();
            this.chkBold3.CheckedChanged += new EventHandler(this.chkBold3_CheckedChanged);
            this.uFont3 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            this.uFont3.SelectionChangeCommitted += new EventHandler(this.uFont3_SelectionChangeCommitted);
            this.uFont3.Validated += new EventHandler(this.uFont3_Validated);
            this.panelCatSample = new Panel();
            this.chkCatS4 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.chkCatS4.Click += new EventHandler(this.SampleCheck_Click);
            this.chkCatS3 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.chkCatS3.Click += new EventHandler(this.SampleCheck_Click);
            this.chkCatS2 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.chkCatS2.Click += new EventHandler(this.SampleCheck_Click);
            this.chkCatS1 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.chkCatS1.Click += new EventHandler(this.SampleCheck_Click);
            this.UltraTabPageControl9 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.lblPropHeading = new Label();
            this.numFont5 = new NumericUpDown();
            this.numFont5.ValueChanged += new EventHandler(this.numFont5_ValueChanged);
            this.uFont5 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            this.uFont5.SelectionChangeCommitted += new EventHandler(this.uFont5_SelectionChangeCommitted);
            this.uFont5.Validated += new EventHandler(this.uFont5_Validated);
            this.ugBox1 = new Infragistics.Win.Misc.UltraExpandableGroupBox();
            this.UltraExpandableGroupBoxPanel1 = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
            this.iGridFields = new TenTec.Windows.iGridLib.iGrid();
            this.lblPropertiesFont = new Label();
            this.numFont4 = new NumericUpDown();
            this.numFont4.ValueChanged += new EventHandler(this.numFont4_ValueChanged);
            this.chkBold4 = new CheckBox();
            this.chkBold4.CheckedChanged += new EventHandler(this.chkBold4_CheckedChanged);
            this.uFont4 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            this.uFont4.SelectionChangeCommitted += new EventHandler(this.uFont4_SelectionChangeCommitted);
            this.uFont4.Validated += new EventHandler(this.uFont4_Validated);
            this.UltraTabPageControl12 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlClock = new Panel();
            this.lblTime = new Label();
            this.lblClockFont = new Label();
            this.numFont6 = new NumericUpDown();
            this.numFont6.ValueChanged += new EventHandler(this.numFont6_ValueChanged);
            this.chkBold6 = new CheckBox();
            this.chkBold6.CheckedChanged += new EventHandler(this.chkBold6_CheckedChanged);
            this.uFont6 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            this.uFont6.SelectionChangeCommitted += new EventHandler(this.uFont6_SelectionChangeCommitted);
            this.uFont6.Validated += new EventHandler(this.uFont6_Validated);
            this.UltraTabPageControl18 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.Panel2 = new Panel();
            this.GroupBox2 = new GroupBox();
            this.lblRedManual = new Label();
            this.lblRedAutomatic = new Label();
            this.rbManualRed = new RadioButton();
            this.rbAutoRed = new RadioButton();
            this.UltraTabPageControl20 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.Panel4 = new Panel();
            this.GroupBox1 = new GroupBox();
            this.lblCPRegional = new LinkLabel();
            this.lblCPRegional.LinkClicked += new LinkLabelLinkClickedEventHandler(this.lblCPRegional_LinkClicked);
            this.lblDateOnly = new Label();
            this.lblDateTime = new Label();
            this.rbDateOnly = new RadioButton();
            this.rbDateOnly.Click += new EventHandler(this.rbDateOnly_Click);
            this.rbDateTime = new RadioButton();
            this.rbDateTime.Click += new EventHandler(this.rbDateTime_Click);
            this.UltraTabPageControl16 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.panelSound = new Panel();
            this.cmdAudition = new FluentButton();
            this.cmdAudition.Click += new EventHandler(this.cmdAudition_Click);
            this.cmdAudacity = new FluentButton();
            this.cmdAudacity.Click += new EventHandler(this.cmdAudacity_Click);
            this.cmdGoldWave = new FluentButton();
            this.cmdGoldWave.Click += new EventHandler(this.cmdGoldWave_Click);
            this.Label1 = new Label();
            this.cmdCE2000 = new FluentButton();
            this.cmdCE2000.Click += new EventHandler(this.cmdCE2000_Click);
            this.txtTargetCommand = new TextBox();
            this.txtParams = new TextBox();
            this.txtParams.Validated += new EventHandler(this.txtParams_Validated);
            this.txtPath = new TextBox();
            this.txtPath.Validated += new EventHandler(this.txtPath_Validated);
            this.lblTargetCommand = new Label();
            this.lblParams = new Label();
            this.lblPath = new Label();
            this.rbEditor = new RadioButton();
            this.rbNone = new RadioButton();
            this.UltraTabPageControl21 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.Panel5 = new Panel();
            this.txtMonoPro = new TextBox();
            this.pbMonoPro = new PictureBox();
            this.rbMonoPro = new RadioButton();
            this.txtMonoR = new TextBox();
            this.pbMonoR = new PictureBox();
            this.rbMonoR = new RadioButton();
            this.txtMonoL = new TextBox();
            this.pbMonoL = new PictureBox();
            this.rbMonoL = new RadioButton();
            this.cmbAudioDevice = new ComboBox();
            this.cmbAudioDevice.SelectedIndexChanged += new EventHandler(this.cmbAudioDevice_SelectedIndexChanged);
            this.txtStereo = new TextBox();
            this.txtMono = new TextBox();
            this.pbStereo = new PictureBox();
            this.pbMono = new PictureBox();
            this.rbStereo = new RadioButton();
            this.rbMono = new RadioButton();
            this.UltraTabPageControl14 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.panelAdvanced = new Panel();
            this.iGridTagImport = new TenTec.Windows.iGridLib.iGrid();
            this.chkCaptureID3 = new CheckBox();
            this.UltraTabPageControl15 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.iGridTags = new TenTec.Windows.iGridLib.iGrid();
            this.chkID3Advanced = new CheckBox();
            this.UltraTabPageControl22 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.Panel6 = new Panel();
            this.cmdExpert = new FluentButton();
            this.cmdExpert.Click += new EventHandler(this.cmdExpert_Click);
            this.chk3dButtons = new CheckBox();
            this.chkAutoLoadSettings = new CheckBox();
            this.chkPlaySignals = new CheckBox();
            this.chkForceTabReset = new CheckBox();
            this.chkPlayAdvance = new CheckBox();
            this.chkVMM = new CheckBox();
            this.chkMultiLang = new CheckBox();
            this.chkMultiSelect = new CheckBox();
            this.chkFlagColors = new CheckBox();
            this.chkAMPSHighLight = new CheckBox();
            this.chkAMPSHighLight.CheckedChanged += new EventHandler(this.chkAMPSHighLight_CheckedChanged);
            this.UltraTabPageControl24 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.utppnlInterface = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.uTabInterfaceCtrl = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPageInterface = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlInterfaceMenu = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.chkPromptAPEtags = new CheckBox();
            this.chkPromptid3v2 = new CheckBox();
            this.chkPromptid3v1 = new CheckBox();
            this.chkPromptDelete = new CheckBox();
            this.chkPromptRemove = new CheckBox();
            this.chkPromptExit = new CheckBox();
            this.chkPromptPanelDesigner = new CheckBox();
            this.utppnlDisplay = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlDisplay = new Panel();
            this.uTabDisplay = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage4 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlFonts = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlFonts = new Panel();
            this.uTabFonts = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlRedMarks = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlRedMarks = new Panel();
            this.uTabRedMarks = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage6 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlDateDisplay = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlDateDisplay = new Panel();
            this.uTabDateDisplay = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage8 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlAudioEditor = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlAudioEditor = new Panel();
            this.uTabAudioEditor = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage3 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlAudioOutput = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlAudioOutput = new Panel();
            this.uTabAudioOutput = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage9 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlid3Tags = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlid3Tags = new Panel();
            this.uTabTagImport = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage2 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.utppnlAdvanced = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.pnlAdvanced = new Panel();
            this.uTabAdvanced = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.uTabAdvanced.SelectedTabChanged += new Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventHandler(this.uTabAdvanced_SelectedTabChanged);
            this.UltraTabSharedControlsPage10 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.UltraTabPageControl19 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.Panel3 = new Panel();
            this.uTabMain = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPageMain = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.UltraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl5 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl6 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl7 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.btnCancel = new FluentButton();
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.btnClose = new FluentButton();
            this.btnClose.Click += new EventHandler(this.btnClose_Click);
            this.tmrClock = new System.Windows.Forms.Timer(this.components);
            this.tmrClock.Tick += new EventHandler(this.tmrClock_Tick);
            this.iGridPrefs = new TenTec.Windows.iGridLib.iGrid();
            this.iGridPrefs.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(this.iGridPrefs_CurRowChanged);
            this.ImageList32 = new ImageList(this.components);
            this.UltraTabPageControl8 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl10 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabPageControl11 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.UltraTabControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage5 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.pnlBlank = new Panel();
            this.uTabBlank = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.UltraTabSharedControlsPage7 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.ImageList1 = new ImageList(this.components);
            this.UltraTabPageControl17.SuspendLayout();
            this.Panel1.SuspendLayout();
            this.flpDisplay.SuspendLayout();
            this.pnlScreenInfo.SuspendLayout();
            this.pnlScaleInfo.SuspendLayout();
            this.pnlHelpUtility.SuspendLayout();
            this.pnlHelpPlayer.SuspendLayout();
            this.pnlPopupHover.SuspendLayout();
            this.pnlPopupKeyboard.SuspendLayout();
            this.pnlPopupHoverPlaylist.SuspendLayout();
            this.pnlSplashScreen.SuspendLayout();
            this.pnlMaximize.SuspendLayout();
            this.UltraTabPageControl1.SuspendLayout();
            this.UltraColorPicker2.BeginInit();
            this.UltraColorPicker1.BeginInit();
            this.numFont2.BeginInit();
            this.uFont2.BeginInit();
            this.numFont1.BeginInit();
            this.uFont1.BeginInit();
            this.iGridSample.BeginInit();
            this.UltraTabPageControl13.SuspendLayout();
            this.grpStyle.SuspendLayout();
            this.numFont3.BeginInit();
            this.uFont3.BeginInit();
            this.panelCatSample.SuspendLayout();
            this.chkCatS4.BeginInit();
            this.chkCatS3.BeginInit();
            this.chkCatS2.BeginInit();
            this.chkCatS1.BeginInit();
            this.UltraTabPageControl9.SuspendLayout();
            this.numFont5.BeginInit();
            this.uFont5.BeginInit();
            this.ugBox1.BeginInit();
            this.ugBox1.SuspendLayout();
            this.UltraExpandableGroupBoxPanel1.SuspendLayout();
            this.iGridFields.BeginInit();
            this.numFont4.BeginInit();
            this.uFont4.BeginInit();
            this.UltraTabPageControl12.SuspendLayout();
            this.pnlClock.SuspendLayout();
            this.numFont6.BeginInit();
            this.uFont6.BeginInit();
            this.UltraTabPageControl18.SuspendLayout();
            this.Panel2.SuspendLayout();
            this.GroupBox2.SuspendLayout();
            this.UltraTabPageControl20.SuspendLayout();
            this.Panel4.SuspendLayout();
            this.GroupBox1.SuspendLayout();
            this.UltraTabPageControl16.SuspendLayout();
            this.panelSound.SuspendLayout();
            this.UltraTabPageControl21.SuspendLayout();
            this.Panel5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pbMonoPro).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.pbMonoR).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.pbMonoL).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.pbStereo).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.pbMono).BeginInit();
            this.UltraTabPageControl14.SuspendLayout();
            this.panelAdvanced.SuspendLayout();
            this.iGridTagImport.BeginInit();
            this.UltraTabPageControl15.SuspendLayout();
            this.iGridTags.BeginInit();
            this.UltraTabPageControl22.SuspendLayout();
            this.Panel6.SuspendLayout();
            this.UltraTabPageControl24.SuspendLayout();
            this.utppnlInterface.SuspendLayout();
            this.uTabInterfaceCtrl.BeginInit();
            this.uTabInterfaceCtrl.SuspendLayout();
            this.utppnlInterfaceMenu.SuspendLayout();
            this.utppnlDisplay.SuspendLayout();
            this.pnlDisplay.SuspendLayout();
            this.uTabDisplay.BeginInit();
            this.uTabDisplay.SuspendLayout();
            this.utppnlFonts.SuspendLayout();
            this.pnlFonts.SuspendLayout();
            this.uTabFonts.BeginInit();
            this.uTabFonts.SuspendLayout();
            this.utppnlRedMarks.SuspendLayout();
            this.pnlRedMarks.SuspendLayout();
            this.uTabRedMarks.BeginInit();
            this.uTabRedMarks.SuspendLayout();
            this.utppnlDateDisplay.SuspendLayout();
            this.pnlDateDisplay.SuspendLayout();
            this.uTabDateDisplay.BeginInit();
            this.uTabDateDisplay.SuspendLayout();
            this.utppnlAudioEditor.SuspendLayout();
            this.pnlAudioEditor.SuspendLayout();
            this.uTabAudioEditor.BeginInit();
            this.uTabAudioEditor.SuspendLayout();
            this.utppnlAudioOutput.SuspendLayout();
            this.pnlAudioOutput.SuspendLayout();
            this.uTabAudioOutput.BeginInit();
            this.uTabAudioOutput.SuspendLayout();
            this.utppnlid3Tags.SuspendLayout();
            this.pnlid3Tags.SuspendLayout();
            this.uTabTagImport.BeginInit();
            this.uTabTagImport.SuspendLayout();
            this.utppnlAdvanced.SuspendLayout();
            this.pnlAdvanced.SuspendLayout();
            this.uTabAdvanced.BeginInit();
            this.uTabAdvanced.SuspendLayout();
            this.UltraTabPageControl19.SuspendLayout();
            this.uTabMain.BeginInit();
            this.uTabMain.SuspendLayout();
            this.iGridPrefs.BeginInit();
            this.UltraTabControl1.BeginInit();
            this.pnlBlank.SuspendLayout();
            this.uTabBlank.BeginInit();
            this.uTabBlank.SuspendLayout();
            this.SuspendLayout();
            // UltraTabPageControl17
            // 
            this.UltraTabPageControl17.Controls.Add(this.Panel1);
            this.UltraTabPageControl17.Location = new Point(2, 24);
            this.UltraTabPageControl17.Margin = new Padding(2);
            this.UltraTabPageControl17.Name = "UltraTabPageControl17";
            this.UltraTabPageControl17.Size = new Size(810, 572);
            // 
            // Panel1
            // 
            this.Panel1.AutoScroll = true;
            this.Panel1.BackColor = Color.FromArgb(239, 239, 239);
            this.Panel1.Controls.Add(this.flpDisplay);
            this.Panel1.Dock = DockStyle.Fill;
            this.Panel1.ForeColor = Color.Black;
            this.Panel1.Location = new Point(0, 0);
            this.Panel1.Margin = new Padding(2);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new Size(810, 572);
            this.Panel1.TabIndex = 0;
            // 
            // flpDisplay
            // 
            this.flpDisplay.AutoScroll = true;
            this.flpDisplay.BackColor = Color.FromArgb(243, 243, 243);
            this.flpDisplay.Controls.Add(this.pnlScreenInfo);
            this.flpDisplay.Controls.Add(this.pnlScaleInfo);
            this.flpDisplay.Controls.Add(this.pnlHelpUtility);
            this.flpDisplay.Controls.Add(this.pnlHelpPlayer);
            this.flpDisplay.Controls.Add(this.pnlPopupKeyboard);
            this.flpDisplay.Controls.Add(this.pnlPopupHover);
            this.flpDisplay.Controls.Add(this.pnlPopupHoverPlaylist);
            this.flpDisplay.Controls.Add(this.pnlSplashScreen);
            this.flpDisplay.Controls.Add(this.pnlMaximize);
            this.flpDisplay.Dock = DockStyle.Fill;
            this.flpDisplay.FlowDirection = FlowDirection.TopDown;
            this.flpDisplay.Location = new Point(0, 0);
            this.flpDisplay.Margin = new Padding(2);
            this.flpDisplay.Name = "flpDisplay";
            this.flpDisplay.Padding = new Padding(0, 0, 20, 0);
            this.flpDisplay.Size = new Size(810, 572);
            this.flpDisplay.TabIndex = 21;
            this.flpDisplay.WrapContents = false;
            // 
            // pnlScreenInfo
            // 
            this.pnlScreenInfo.BackColor = Color.White;
            this.pnlScreenInfo.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlScreenInfo.BorderThickness = 1;
            this.pnlScreenInfo.Controls.Add(this.lblScreenInfo00);
            this.pnlScreenInfo.Controls.Add(this.lblResSub);
            this.pnlScreenInfo.Controls.Add(this.lblResTitle);
            this.pnlScreenInfo.CornerRadius = 8;
            this.pnlScreenInfo.Location = new Point(10, 5);
            this.pnlScreenInfo.Margin = new Padding(10, 5, 10, 5);
            this.pnlScreenInfo.Name = "pnlScreenInfo";
            this.pnlScreenInfo.Size = new Size(800, 70);
            this.pnlScreenInfo.TabIndex = 22;
            // 
            // lblScreenInfo00
            // 
            this.lblScreenInfo00.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.lblScreenInfo00.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblScreenInfo00.ForeColor = Color.Black;
            this.lblScreenInfo00.Location = new Point(1180, 20);
            this.lblScreenInfo00.Name = "lblScreenInfo00";
            this.lblScreenInfo00.Size = new Size(200, 30);
            this.lblScreenInfo00.TabIndex = 2;
            this.lblScreenInfo00.Text = "1024 x 768";
            this.lblScreenInfo00.TextAlign = ContentAlignment.MiddleRight;
            // 
            // lblResSub
            // 
            this.lblResSub.AutoSize = true;
            this.lblResSub.Font = new Font("Segoe UI", 9f);
            this.lblResSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblResSub.Location = new Point(20, 40);
            this.lblResSub.Name = "lblResSub";
            this.lblResSub.Size = new Size(151, 15);
            this.lblResSub.TabIndex = 1;
            this.lblResSub.Text = "Current display dimensions";
            // 
            // lblResTitle
            // 
            this.lblResTitle.AutoSize = true;
            this.lblResTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblResTitle.ForeColor = Color.Black;
            this.lblResTitle.Location = new Point(20, 15);
            this.lblResTitle.Name = "lblResTitle";
            this.lblResTitle.Size = new Size(131, 20);
            this.lblResTitle.TabIndex = 0;
            this.lblResTitle.Text = "Screen Resolution";
            // 
            // pnlScaleInfo
            // 
            this.pnlScaleInfo.BackColor = Color.White;
            this.pnlScaleInfo.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlScaleInfo.BorderThickness = 1;
            this.pnlScaleInfo.Controls.Add(this.lblScaleData);
            this.pnlScaleInfo.Controls.Add(this.lblScaleSub);
            this.pnlScaleInfo.Controls.Add(this.lblScaleTitle);
            this.pnlScaleInfo.CornerRadius = 8;
            this.pnlScaleInfo.Location = new Point(10, 85);
            this.pnlScaleInfo.Margin = new Padding(10, 5, 10, 5);
            this.pnlScaleInfo.Name = "pnlScaleInfo";
            this.pnlScaleInfo.Size = new Size(800, 70);
            this.pnlScaleInfo.TabIndex = 23;
            // 
            // lblScaleData
            // 
            this.lblScaleData.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.lblScaleData.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblScaleData.ForeColor = Color.Black;
            this.lblScaleData.Location = new Point(1180, 20);
            this.lblScaleData.Name = "lblScaleData";
            this.lblScaleData.Size = new Size(200, 30);
            this.lblScaleData.TabIndex = 2;
            this.lblScaleData.Text = "100%";
            this.lblScaleData.TextAlign = ContentAlignment.MiddleRight;
            // 
            // lblScaleSub
            // 
            this.lblScaleSub.AutoSize = true;
            this.lblScaleSub.Font = new Font("Segoe UI", 9f);
            this.lblScaleSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblScaleSub.Location = new Point(20, 40);
            this.lblScaleSub.Name = "lblScaleSub";
            this.lblScaleSub.Size = new Size(167, 15);
            this.lblScaleSub.TabIndex = 1;
            this.lblScaleSub.Text = "Current system display scaling";
            // 
            // lblScaleTitle
            // 
            this.lblScaleTitle.AutoSize = true;
            this.lblScaleTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblScaleTitle.ForeColor = Color.Black;
            this.lblScaleTitle.Location = new Point(20, 15);
            this.lblScaleTitle.Name = "lblScaleTitle";
            this.lblScaleTitle.Size = new Size(90, 20);
            this.lblScaleTitle.TabIndex = 0;
            this.lblScaleTitle.Text = "Scale Factor";
            // 
            // pnlHelpUtility
            // 
            this.pnlHelpUtility.BackColor = Color.White;
            this.pnlHelpUtility.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlHelpUtility.BorderThickness = 1;
            this.pnlHelpUtility.Controls.Add(this.tsHelpUtility);
            this.pnlHelpUtility.Controls.Add(this.lblHelpUtilitySub);
            this.pnlHelpUtility.Controls.Add(this.lblHelpUtilityTitle);
            this.pnlHelpUtility.CornerRadius = 8;
            this.pnlHelpUtility.Location = new Point(10, 165);
            this.pnlHelpUtility.Margin = new Padding(10, 5, 10, 5);
            this.pnlHelpUtility.Name = "pnlHelpUtility";
            this.pnlHelpUtility.Size = new Size(800, 70);
            this.pnlHelpUtility.TabIndex = 24;
            // 
            // tsHelpUtility
            // 
            this.tsHelpUtility.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsHelpUtility.Checked = false;
            this.tsHelpUtility.Location = new Point(1320, 20);
            this.tsHelpUtility.Name = "tsHelpUtility";
            this.tsHelpUtility.OffColor = Color.FromArgb(200, 200, 200);
            this.tsHelpUtility.OnColor = Color.FromArgb(33, 150, 243);
            this.tsHelpUtility.Size = new Size(52, 26);
            this.tsHelpUtility.TabIndex = 2;
            this.tsHelpUtility.ThumbColor = Color.White;
            // 
            // lblHelpUtilitySub
            // 
            this.lblHelpUtilitySub.AutoSize = true;
            this.lblHelpUtilitySub.Font = new Font("Segoe UI", 9f);
            this.lblHelpUtilitySub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblHelpUtilitySub.Location = new Point(20, 40);
            this.lblHelpUtilitySub.Name = "lblHelpUtilitySub";
            this.lblHelpUtilitySub.Size = new Size(238, 15);
            this.lblHelpUtilitySub.TabIndex = 1;
            this.lblHelpUtilitySub.Text = "Show help balloons in Track Manager Mode";
            // 
            // lblHelpUtilityTitle
            // 
            this.lblHelpUtilityTitle.AutoSize = true;
            this.lblHelpUtilityTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblHelpUtilityTitle.ForeColor = Color.Black;
            this.lblHelpUtilityTitle.Location = new Point(20, 15);
            this.lblHelpUtilityTitle.Name = "lblHelpUtilityTitle";
            this.lblHelpUtilityTitle.Size = new Size(147, 20);
            this.lblHelpUtilityTitle.TabIndex = 0;
            this.lblHelpUtilityTitle.Text = "Track Manager Help";
            // 
            // pnlHelpPlayer
            // 
            this.pnlHelpPlayer.BackColor = Color.White;
            this.pnlHelpPlayer.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlHelpPlayer.BorderThickness = 1;
            this.pnlHelpPlayer.Controls.Add(this.tsHelpPlayer);
            this.pnlHelpPlayer.Controls.Add(this.lblHelpPlayerSub);
            this.pnlHelpPlayer.Controls.Add(this.lblHelpPlayerTitle);
            this.pnlHelpPlayer.CornerRadius = 8;
            this.pnlHelpPlayer.Location = new Point(10, 245);
            this.pnlHelpPlayer.Margin = new Padding(10, 5, 10, 5);
            this.pnlHelpPlayer.Name = "pnlHelpPlayer";
            this.pnlHelpPlayer.Size = new Size(800, 70);
            this.pnlHelpPlayer.TabIndex = 25;
            // 
            // tsHelpPlayer
            // 
            this.tsHelpPlayer.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsHelpPlayer.Checked = false;
            this.tsHelpPlayer.Location = new Point(1320, 20);
            this.tsHelpPlayer.Name = "tsHelpPlayer";
            this.tsHelpPlayer.OffColor = Color.FromArgb(200, 200, 200);
            this.tsHelpPlayer.OnColor = Color.FromArgb(33, 150, 243);
            this.tsHelpPlayer.Size = new Size(52, 26);
            this.tsHelpPlayer.TabIndex = 2;
            this.tsHelpPlayer.ThumbColor = Color.White;
            // 
            // lblHelpPlayerSub
            // 
            this.lblHelpPlayerSub.AutoSize = true;
            this.lblHelpPlayerSub.Font = new Font("Segoe UI", 9f);
            this.lblHelpPlayerSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblHelpPlayerSub.Location = new Point(20, 40);
            this.lblHelpPlayerSub.Name = "lblHelpPlayerSub";
            this.lblHelpPlayerSub.Size = new Size(192, 15);
            this.lblHelpPlayerSub.TabIndex = 1;
            this.lblHelpPlayerSub.Text = "Show help balloons in Player Mode";
            // 
            // lblHelpPlayerTitle
            // 
            this.lblHelpPlayerTitle.AutoSize = true;
            this.lblHelpPlayerTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblHelpPlayerTitle.ForeColor = Color.Black;
            this.lblHelpPlayerTitle.Location = new Point(20, 15);
            this.lblHelpPlayerTitle.Name = "lblHelpPlayerTitle";
            this.lblHelpPlayerTitle.Size = new Size(88, 20);
            this.lblHelpPlayerTitle.TabIndex = 0;
            this.lblHelpPlayerTitle.Text = "Player Help";
            // 
            // pnlPopupHover
            // 
            this.pnlPopupHover.BackColor = Color.White;
            this.pnlPopupHover.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlPopupHover.BorderThickness = 1;
            this.pnlPopupHover.Controls.Add(this.tsPopupHover);
            this.pnlPopupHover.Controls.Add(this.lblPopupHoverSub);
            this.pnlPopupHover.Controls.Add(this.lblPopupHoverTitle);
            this.pnlPopupHover.CornerRadius = 8;
            this.pnlPopupHover.Location = new Point(10, 325);
            this.pnlPopupHover.Margin = new Padding(10, 5, 10, 5);
            this.pnlPopupHover.Name = "pnlPopupHover";
            this.pnlPopupHover.Size = new Size(800, 70);
            this.pnlPopupHover.TabIndex = 26;
            // 
            // tsPopupHover
            // 
            this.tsPopupHover.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsPopupHover.Checked = false;
            this.tsPopupHover.Location = new Point(1320, 20);
            this.tsPopupHover.Name = "tsPopupHover";
            this.tsPopupHover.OffColor = Color.FromArgb(200, 200, 200);
            this.tsPopupHover.OnColor = Color.FromArgb(33, 150, 243);
            this.tsPopupHover.Size = new Size(52, 26);
            this.tsPopupHover.TabIndex = 2;
            this.tsPopupHover.ThumbColor = Color.White;
            // 
            // lblPopupHoverSub
            // 
            this.lblPopupHoverSub.AutoSize = true;
            this.lblPopupHoverSub.Font = new Font("Segoe UI", 9f);
            this.lblPopupHoverSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblPopupHoverSub.Location = new Point(20, 40);
            this.lblPopupHoverSub.Name = "lblPopupHoverSub";
            this.lblPopupHoverSub.Size = new Size(244, 15);
            this.lblPopupHoverSub.TabIndex = 1;
            this.lblPopupHoverSub.Text = "Show queued track info during mouse movement";
            // 
            // lblPopupHoverTitle
            // 
            this.lblPopupHoverTitle.AutoSize = true;
            this.lblPopupHoverTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblPopupHoverTitle.ForeColor = Color.Black;
            this.lblPopupHoverTitle.Location = new Point(20, 15);
            this.lblPopupHoverTitle.Name = "lblPopupHoverTitle";
            this.lblPopupHoverTitle.Size = new Size(150, 20);
            this.lblPopupHoverTitle.TabIndex = 0;
            this.lblPopupHoverTitle.Text = "Popup Info - Hover";
            // 
            // pnlPopupKeyboard
            // 
            this.pnlPopupKeyboard.BackColor = Color.White;
            this.pnlPopupKeyboard.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlPopupKeyboard.BorderThickness = 1;
            this.pnlPopupKeyboard.Controls.Add(this.tsPopupKeyboard);
            this.pnlPopupKeyboard.Controls.Add(this.lblPopupKeyboardSub);
            this.pnlPopupKeyboard.Controls.Add(this.lblPopupKeyboardTitle);
            this.pnlPopupKeyboard.CornerRadius = 8;
            this.pnlPopupKeyboard.Location = new Point(10, 405);
            this.pnlPopupKeyboard.Margin = new Padding(10, 5, 10, 5);
            this.pnlPopupKeyboard.Name = "pnlPopupKeyboard";
            this.pnlPopupKeyboard.Size = new Size(800, 70);
            this.pnlPopupKeyboard.TabIndex = 27;
            // 
            // tsPopupKeyboard
            // 
            this.tsPopupKeyboard.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsPopupKeyboard.Checked = false;
            this.tsPopupKeyboard.Location = new Point(1320, 20);
            this.tsPopupKeyboard.Name = "tsPopupKeyboard";
            this.tsPopupKeyboard.OffColor = Color.FromArgb(200, 200, 200);
            this.tsPopupKeyboard.OnColor = Color.FromArgb(33, 150, 243);
            this.tsPopupKeyboard.Size = new Size(52, 26);
            this.tsPopupKeyboard.TabIndex = 2;
            this.tsPopupKeyboard.ThumbColor = Color.White;
            // 
            // lblPopupKeyboardSub
            // 
            this.lblPopupKeyboardSub.AutoSize = true;
            this.lblPopupKeyboardSub.Font = new Font("Segoe UI", 9f);
            this.lblPopupKeyboardSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblPopupKeyboardSub.Location = new Point(20, 40);
            this.lblPopupKeyboardSub.Name = "lblPopupKeyboardSub";
            this.lblPopupKeyboardSub.Size = new Size(262, 15);
            this.lblPopupKeyboardSub.TabIndex = 1;
            this.lblPopupKeyboardSub.Text = "Show queued track info during keyboard navigation";
            // 
            // lblPopupKeyboardTitle
            // 
            this.lblPopupKeyboardTitle.AutoSize = true;
            this.lblPopupKeyboardTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblPopupKeyboardTitle.ForeColor = Color.Black;
            this.lblPopupKeyboardTitle.Location = new Point(20, 15);
            this.lblPopupKeyboardTitle.Name = "lblPopupKeyboardTitle";
            this.lblPopupKeyboardTitle.Size = new Size(172, 20);
            this.lblPopupKeyboardTitle.TabIndex = 0;
            this.lblPopupKeyboardTitle.Text = "Popup Info - Keyboard";
            // 
            // pnlPopupHoverPlaylist
            // 
            this.pnlPopupHoverPlaylist.BackColor = Color.White;
            this.pnlPopupHoverPlaylist.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlPopupHoverPlaylist.BorderThickness = 1;
            this.pnlPopupHoverPlaylist.Controls.Add(this.tsPopupHoverPlaylist);
            this.pnlPopupHoverPlaylist.Controls.Add(this.lblPopupHoverPlaylistSub);
            this.pnlPopupHoverPlaylist.Controls.Add(this.lblPopupHoverPlaylistTitle);
            this.pnlPopupHoverPlaylist.CornerRadius = 8;
            this.pnlPopupHoverPlaylist.Location = new Point(10, 405);
            this.pnlPopupHoverPlaylist.Margin = new Padding(10, 5, 10, 5);
            this.pnlPopupHoverPlaylist.Name = "pnlPopupHoverPlaylist";
            this.pnlPopupHoverPlaylist.Size = new Size(800, 70);
            this.pnlPopupHoverPlaylist.TabIndex = 28;
            // 
            // tsPopupHoverPlaylist
            // 
            this.tsPopupHoverPlaylist.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsPopupHoverPlaylist.Checked = false;
            this.tsPopupHoverPlaylist.Location = new Point(1320, 20);
            this.tsPopupHoverPlaylist.Name = "tsPopupHoverPlaylist";
            this.tsPopupHoverPlaylist.OffColor = Color.FromArgb(200, 200, 200);
            this.tsPopupHoverPlaylist.OnColor = Color.FromArgb(33, 150, 243);
            this.tsPopupHoverPlaylist.Size = new Size(52, 26);
            this.tsPopupHoverPlaylist.TabIndex = 2;
            this.tsPopupHoverPlaylist.ThumbColor = Color.White;
            // 
            // lblPopupHoverPlaylistSub
            // 
            this.lblPopupHoverPlaylistSub.AutoSize = true;
            this.lblPopupHoverPlaylistSub.Font = new Font("Segoe UI", 9f);
            this.lblPopupHoverPlaylistSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblPopupHoverPlaylistSub.Location = new Point(20, 40);
            this.lblPopupHoverPlaylistSub.Name = "lblPopupHoverPlaylistSub";
            this.lblPopupHoverPlaylistSub.Size = new Size(290, 15);
            this.lblPopupHoverPlaylistSub.TabIndex = 1;
            this.lblPopupHoverPlaylistSub.Text = "Show track info during mouse movement over playlist.";
            // 
            // lblPopupHoverPlaylistTitle
            // 
            this.lblPopupHoverPlaylistTitle.AutoSize = true;
            this.lblPopupHoverPlaylistTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblPopupHoverPlaylistTitle.ForeColor = Color.Black;
            this.lblPopupHoverPlaylistTitle.Location = new Point(20, 15);
            this.lblPopupHoverPlaylistTitle.Name = "lblPopupHoverPlaylistTitle";
            this.lblPopupHoverPlaylistTitle.Size = new Size(215, 20);
            this.lblPopupHoverPlaylistTitle.TabIndex = 0;
            this.lblPopupHoverPlaylistTitle.Text = "Popup Info - Hover Playlist";
            // 
            // pnlSplashScreen
            // 
            this.pnlSplashScreen.BackColor = Color.White;
            this.pnlSplashScreen.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlSplashScreen.BorderThickness = 1;
            this.pnlSplashScreen.Controls.Add(this.tsSplashScreen);
            this.pnlSplashScreen.Controls.Add(this.lblSplashSub);
            this.pnlSplashScreen.Controls.Add(this.lblSplashTitle);
            this.pnlSplashScreen.CornerRadius = 8;
            this.pnlSplashScreen.Location = new Point(10, 485);
            this.pnlSplashScreen.Margin = new Padding(10, 5, 10, 5);
            this.pnlSplashScreen.Name = "pnlSplashScreen";
            this.pnlSplashScreen.Size = new Size(800, 70);
            this.pnlSplashScreen.TabIndex = 28;
            // 
            // tsSplashScreen
            // 
            this.tsSplashScreen.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsSplashScreen.Checked = false;
            this.tsSplashScreen.Location = new Point(1320, 20);
            this.tsSplashScreen.Name = "tsSplashScreen";
            this.tsSplashScreen.OffColor = Color.FromArgb(200, 200, 200);
            this.tsSplashScreen.OnColor = Color.FromArgb(33, 150, 243);
            this.tsSplashScreen.Size = new Size(52, 26);
            this.tsSplashScreen.TabIndex = 2;
            this.tsSplashScreen.ThumbColor = Color.White;
            // 
            // lblSplashSub
            // 
            this.lblSplashSub.AutoSize = true;
            this.lblSplashSub.Font = new Font("Segoe UI", 9f);
            this.lblSplashSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblSplashSub.Location = new Point(20, 40);
            this.lblSplashSub.Name = "lblSplashSub";
            this.lblSplashSub.Size = new Size(228, 15);
            this.lblSplashSub.TabIndex = 1;
            this.lblSplashSub.Text = "Show splash screen on application startup";
            // 
            // lblSplashTitle
            // 
            this.lblSplashTitle.AutoSize = true;
            this.lblSplashTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblSplashTitle.ForeColor = Color.Black;
            this.lblSplashTitle.Location = new Point(20, 15);
            this.lblSplashTitle.Name = "lblSplashTitle";
            this.lblSplashTitle.Size = new Size(103, 20);
            this.lblSplashTitle.TabIndex = 0;
            this.lblSplashTitle.Text = "Splash Screen";
            // 
            // pnlMaximize
            // 
            this.pnlMaximize.BackColor = Color.White;
            this.pnlMaximize.BorderColor = Color.FromArgb(229, 229, 229);
            this.pnlMaximize.BorderThickness = 1;
            this.pnlMaximize.Controls.Add(this.tsMaximize);
            this.pnlMaximize.Controls.Add(this.lblMaximizeSub);
            this.pnlMaximize.Controls.Add(this.lblMaximizeTitle);
            this.pnlMaximize.CornerRadius = 8;
            this.pnlMaximize.Location = new Point(10, 565);
            this.pnlMaximize.Margin = new Padding(10, 5, 10, 5);
            this.pnlMaximize.Name = "pnlMaximize";
            this.pnlMaximize.Size = new Size(800, 70);
            this.pnlMaximize.TabIndex = 29;
            // 
            // tsMaximize
            // 
            this.tsMaximize.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this.tsMaximize.Checked = false;
            this.tsMaximize.Location = new Point(1320, 20);
            this.tsMaximize.Name = "tsMaximize";
            this.tsMaximize.OffColor = Color.FromArgb(200, 200, 200);
            this.tsMaximize.OnColor = Color.FromArgb(33, 150, 243);
            this.tsMaximize.Size = new Size(52, 26);
            this.tsMaximize.TabIndex = 2;
            this.tsMaximize.ThumbColor = Color.White;
            // 
            // lblMaximizeSub
            // 
            this.lblMaximizeSub.AutoSize = true;
            this.lblMaximizeSub.Font = new Font("Segoe UI", 9f);
            this.lblMaximizeSub.ForeColor = Color.FromArgb(107, 107, 107);
            this.lblMaximizeSub.Location = new Point(20, 40);
            this.lblMaximizeSub.Name = "lblMaximizeSub";
            this.lblMaximizeSub.Size = new Size(207, 15);
            this.lblMaximizeSub.TabIndex = 1;
            this.lblMaximizeSub.Text = "Maximize application window on load";
            // 
            // lblMaximizeTitle
            // 
            this.lblMaximizeTitle.AutoSize = true;
            this.lblMaximizeTitle.Font = new Font("Segoe UI Semibold", 11f, FontStyle.Bold);
            this.lblMaximizeTitle.ForeColor = Color.Black;
            this.lblMaximizeTitle.Location = new Point(20, 15);
            this.lblMaximizeTitle.Name = "lblMaximizeTitle";
            this.lblMaximizeTitle.Size = new Size(134, 20);
            this.lblMaximizeTitle.TabIndex = 0;
            this.lblMaximizeTitle.Text = "Maximize on Load";
            // 
            // UltraTabPageControl1
            // 
            this.UltraTabPageControl1.Controls.Add(this.lblScrollAlpha);
            this.UltraTabPageControl1.Controls.Add(this.sliderAlpha);
            this.UltraTabPageControl1.Controls.Add(this.Label7);
            this.UltraTabPageControl1.Controls.Add(this.Label6);
            this.UltraTabPageControl1.Controls.Add(this.UltraColorPicker2);
            this.UltraTabPageControl1.Controls.Add(this.UltraColorPicker1);
            this.UltraTabPageControl1.Controls.Add(this.rbCustomColor);
            this.UltraTabPageControl1.Controls.Add(this.rbNormal);
            this.UltraTabPageControl1.Controls.Add(this.lblTabFont);
            this.UltraTabPageControl1.Controls.Add(this.numFont2);
            this.UltraTabPageControl1.Controls.Add(this.uFont2);
            this.UltraTabPageControl1.Controls.Add(this.lblLibraryFont);
            this.UltraTabPageControl1.Controls.Add(this.numFont1);
            this.UltraTabPageControl1.Controls.Add(this.chkBold1);
            this.UltraTabPageControl1.Controls.Add(this.uFont1);
            this.UltraTabPageControl1.Controls.Add(this.iGridSample);
            this.UltraTabPageControl1.Location = new Point(2, 24);
            this.UltraTabPageControl1.Margin = new Padding(2);
            this.UltraTabPageControl1.Name = "UltraTabPageControl1";
            this.UltraTabPageControl1.Size = new Size(810, 572);
            // 
            // lblScrollAlpha
            // 
            this.lblScrollAlpha.AutoSize = true;
            this.lblScrollAlpha.BackColor = Color.Transparent;
            this.lblScrollAlpha.ForeColor = Color.Black;
            this.lblScrollAlpha.Location = new Point(27, 276);
            this.lblScrollAlpha.Margin = new Padding(2, 0, 2, 0);
            this.lblScrollAlpha.Name = "lblScrollAlpha";
            this.lblScrollAlpha.Size = new Size(189, 17);
            this.lblScrollAlpha.TabIndex = 33;
            this.lblScrollAlpha.Text = "Scrollbar Transparency (Alpha):";
            // 
            // sliderAlpha
            // 
            this.sliderAlpha.Cursor = Cursors.Hand;
            this.sliderAlpha.FillColor = Color.FromArgb(33, 150, 243);
            this.sliderAlpha.Location = new Point(30, 308);
            this.sliderAlpha.Margin = new Padding(2);
            this.sliderAlpha.Maximum = 100;
            this.sliderAlpha.Minimum = 0;
            this.sliderAlpha.Name = "sliderAlpha";
            this.sliderAlpha.Size = new Size(246, 27);
            this.sliderAlpha.TabIndex = 32;
            this.sliderAlpha.ThumbBorderColor = Color.FromArgb(204, 204, 204);
            this.sliderAlpha.ThumbColor = Color.White;
            this.sliderAlpha.ThumbSize = 16;
            this.sliderAlpha.TrackColor = Color.FromArgb(204, 204, 204);
            this.sliderAlpha.Value = 50;
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.BackColor = Color.Transparent;
            this.Label7.ForeColor = Color.Black;
            this.Label7.Location = new Point(54, 216);
            this.Label7.Margin = new Padding(2, 0, 2, 0);
            this.Label7.Name = "Label7";
            this.Label7.Size = new Size(50, 17);
            this.Label7.TabIndex = 31;
            this.Label7.Text = "Color2:";
            // 
            // Label6
            // 
            this.Label6.AutoSize = true;
            this.Label6.BackColor = Color.Transparent;
            this.Label6.ForeColor = Color.Black;
            this.Label6.Location = new Point(54, 185);
            this.Label6.Margin = new Padding(2, 0, 2, 0);
            this.Label6.Name = "Label6";
            this.Label6.Size = new Size(50, 17);
            this.Label6.TabIndex = 30;
            this.Label6.Text = "Color1:";
            // 
            // UltraColorPicker2
            // 
            this.UltraColorPicker2.Color = Color.White;
            this.UltraColorPicker2.Location = new Point(135, 212);
            this.UltraColorPicker2.Name = "UltraColorPicker2";
            this.UltraColorPicker2.Size = new Size(193, 26);
            this.UltraColorPicker2.TabIndex = 29;
            this.UltraColorPicker2.Text = "White";
            // 
            // UltraColorPicker1
            // 
            this.UltraColorPicker1.Color = Color.White;
            this.UltraColorPicker1.Location = new Point(135, 180);
            this.UltraColorPicker1.Name = "UltraColorPicker1";
            this.UltraColorPicker1.Size = new Size(193, 26);
            this.UltraColorPicker1.TabIndex = 28;
            this.UltraColorPicker1.Text = "White";
            // 
            // rbCustomColor
            // 
            this.rbCustomColor.AutoSize = true;
            this.rbCustomColor.BackColor = Color.Transparent;
            this.rbCustomColor.ForeColor = Color.Black;
            this.rbCustomColor.Location = new Point(22, 153);
            this.rbCustomColor.Name = "rbCustomColor";
            this.rbCustomColor.Size = new Size(181, 21);
            this.rbCustomColor.TabIndex = 27;
            this.rbCustomColor.Text = "Specify background colors";
            this.rbCustomColor.UseVisualStyleBackColor = false;
            // 
            // rbNormal
            // 
            this.rbNormal.AutoSize = true;
            this.rbNormal.BackColor = Color.Transparent;
            this.rbNormal.Checked = true;
            this.rbNormal.ForeColor = Color.Black;
            this.rbNormal.Location = new Point(22, 131);
            this.rbNormal.Name = "rbNormal";
            this.rbNormal.Size = new Size(200, 21);
            this.rbNormal.TabIndex = 26;
            this.rbNormal.TabStop = true;
            this.rbNormal.Text = "Use default background color";
            this.rbNormal.UseVisualStyleBackColor = false;
            // 
            // lblTabFont
            // 
            this.lblTabFont.AutoSize = true;
            this.lblTabFont.BackColor = Color.Transparent;
            this.lblTabFont.ForeColor = Color.Black;
            this.lblTabFont.Location = new Point(19, 9);
            this.lblTabFont.Margin = new Padding(2, 0, 2, 0);
            this.lblTabFont.Name = "lblTabFont";
            this.lblTabFont.Size = new Size(111, 17);
            this.lblTabFont.TabIndex = 11;
            this.lblTabFont.Text = "Library Tabs Font:";
            // 
            // numFont2
            // 
            this.numFont2.Location = new Point(218, 31);
            this.numFont2.Margin = new Padding(2);
            this.numFont2.Maximum = new decimal(new int[]
            {
                24,
                0,
                0,
                0
            });
            this.numFont2.Minimum = new decimal(new int[]
            {
                8,
                0,
                0,
                0
            });
            this.numFont2.Name = "numFont2";
            this.numFont2.Size = new Size(58, 25);
            this.numFont2.TabIndex = 10;
            this.numFont2.Value = new decimal(new int[]
            {
                8,
                0,
                0,
                0
            });
            // 
            // uFont2
            // 
            this.uFont2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            this.uFont2.LimitToList = true;
            this.uFont2.Location = new Point(30, 31);
            this.uFont2.Margin = new Padding(2);
            this.uFont2.Name = "uFont2";
            this.uFont2.ShowFontTypeIndicator = false;
            this.uFont2.Size = new Size(182, 26);
            this.uFont2.TabIndex = 8;
            this.uFont2.Text = "Font1";
            // 
            // lblLibraryFont
            // 
            this.lblLibraryFont.AutoSize = true;
            this.lblLibraryFont.BackColor = Color.Transparent;
            this.lblLibraryFont.ForeColor = Color.Black;
            this.lblLibraryFont.Location = new Point(19, 65);
            this.lblLibraryFont.Margin = new Padding(2, 0, 2, 0);
            this.lblLibraryFont.Name = "lblLibraryFont";
            this.lblLibraryFont.Size = new Size(80, 17);
            this.lblLibraryFont.TabIndex = 6;
            this.lblLibraryFont.Text = "Library Font:";
            // 
            // numFont1
            // 
            this.numFont1.Location = new Point(218, 86);
            this.numFont1.Margin = new Padding(2);
            this.numFont1.Maximum = new decimal(new int[]
            {
                20,
                0,
                0,
                0
            });
            this.numFont1.Minimum = new decimal(new int[]
            {
                6,
                0,
                0,
                0
            });
            this.numFont1.Name = "numFont1";
            this.numFont1.Size = new Size(58, 25);
            this.numFont1.TabIndex = 4;
            this.numFont1.Value = new decimal(new int[]
            {
                8,
                0,
                0,
                0
            });
            // 
            // chkBold1
            // 
            this.chkBold1.AutoSize = true;
            this.chkBold1.BackColor = Color.Transparent;
            this.chkBold1.FlatStyle = FlatStyle.System;
            this.chkBold1.ForeColor = Color.Black;
            this.chkBold1.Location = new Point(282, 88);
            this.chkBold1.Margin = new Padding(2);
            this.chkBold1.Name = "chkBold1";
            this.chkBold1.Size = new Size(59, 22);
            this.chkBold1.TabIndex = 3;
            this.chkBold1.Text = "Bold";
            this.chkBold1.UseVisualStyleBackColor = true;
            // 
            // uFont1
            // 
            this.uFont1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            this.uFont1.LimitToList = true;
            this.uFont1.Location = new Point(30, 86);
            this.uFont1.Margin = new Padding(2);
            this.uFont1.Name = "uFont1";
            this.uFont1.ShowFontTypeIndicator = false;
            this.uFont1.Size = new Size(182, 26);
            this.uFont1.TabIndex = 1;
            this.uFont1.Text = "Font1";
            // 
            // iGridSample
            // 
            this.iGridSample.Header.Height = 21;
            this.iGridSample.Location = new Point(360, 144);
            this.iGridSample.Margin = new Padding(2);
            this.iGridSample.Name = "iGridSample";
            this.iGridSample.RowHeader.Width = 18;
            this.iGridSample.Size = new Size(219, 191);
            this.iGridSample.TabIndex = 0;
            // 
            // UltraTabPageControl13
            // 
            this.UltraTabPageControl13.Controls.Add(this.grpStyle);
            this.UltraTabPageControl13.Controls.Add(this.lblCatFont);
            this.UltraTabPageControl13.Controls.Add(this.numFont3);
            this.UltraTabPageControl13.Controls.Add(this.chkBold3);
            this.UltraTabPageControl13.Controls.Add(this.uFont3);
            this.UltraTabPageControl13.Controls.Add(this.panelCatSample);
            this.UltraTabPageControl13.Location = new Point(-10000, -10000);
            this.UltraTabPageControl13.Margin = new Padding(2);
            this.UltraTabPageControl13.Name = "UltraTabPageControl13";
            this.UltraTabPageControl13.Size = new Size(814, 601);
            // 
            // grpStyle
            // 
            this.grpStyle.BackColor = Color.Transparent;
            this.grpStyle.Controls.Add(this.rbStyle8);
            this.grpStyle.Controls.Add(this.rbStyle7);
            this.grpStyle.Controls.Add(this.rbStyle6);
            this.grpStyle.Controls.Add(this.rbStyle5);
            this.grpStyle.Controls.Add(this.rbStyle4);
            this.grpStyle.Controls.Add(this.rbStyle3);
            this.grpStyle.Controls.Add(this.rbStyle2);
            this.grpStyle.Controls.Add(this.rbStyle1);
            this.grpStyle.Location = new Point(21, 104);
            this.grpStyle.Margin = new Padding(2);
            this.grpStyle.Name = "grpStyle";
            this.grpStyle.Padding = new Padding(2);
            this.grpStyle.Size = new Size(324, 75);
            this.grpStyle.TabIndex = 25;
            this.grpStyle.TabStop = false;
            this.grpStyle.Text = "Category Button Style";
            // 
            // rbStyle8
            // 
            this.rbStyle8.AutoSize = true;
            this.rbStyle8.ForeColor = Color.Black;
            this.rbStyle8.Location = new Point(261, 25);
            this.rbStyle8.Margin = new Padding(2);
            this.rbStyle8.Name = "rbStyle8";
            this.rbStyle8.Size = new Size(33, 21);
            this.rbStyle8.TabIndex = 7;
            this.rbStyle8.Tag = "8";
            this.rbStyle8.Text = "8";
            this.rbStyle8.UseVisualStyleBackColor = true;
            // 
            // rbStyle7
            // 
            this.rbStyle7.AutoSize = true;
            this.rbStyle7.ForeColor = Color.Black;
            this.rbStyle7.Location = new Point(225, 25);
            this.rbStyle7.Margin = new Padding(2);
            this.rbStyle7.Name = "rbStyle7";
            this.rbStyle7.Size = new Size(33, 21);
            this.rbStyle7.TabIndex = 6;
            this.rbStyle7.Tag = "7";
            this.rbStyle7.Text = "7";
            this.rbStyle7.UseVisualStyleBackColor = true;
            // 
            // rbStyle6
            // 
            this.rbStyle6.AutoSize = true;
            this.rbStyle6.ForeColor = Color.Black;
            this.rbStyle6.Location = new Point(189, 25);
            this.rbStyle6.Margin = new Padding(2);
            this.rbStyle6.Name = "rbStyle6";
            this.rbStyle6.Size = new Size(33, 21);
            this.rbStyle6.TabIndex = 5;
            this.rbStyle6.Tag = "6";
            this.rbStyle6.Text = "6";
            this.rbStyle6.UseVisualStyleBackColor = true;
            // 
            // rbStyle5
            // 
            this.rbStyle5.AutoSize = true;
            this.rbStyle5.ForeColor = Color.Black;
            this.rbStyle5.Location = new Point(153, 25);
            this.rbStyle5.Margin = new Padding(2);
            this.rbStyle5.Name = "rbStyle5";
            this.rbStyle5.Size = new Size(33, 21);
            this.rbStyle5.TabIndex = 4;
            this.rbStyle5.Tag = "5";
            this.rbStyle5.Text = "5";
            this.rbStyle5.UseVisualStyleBackColor = true;
            // 
            // rbStyle4
            // 
            this.rbStyle4.AutoSize = true;
            this.rbStyle4.ForeColor = Color.Black;
            this.rbStyle4.Location = new Point(117, 25);
            this.rbStyle4.Margin = new Padding(2);
            this.rbStyle4.Name = "rbStyle4";
            this.rbStyle4.Size = new Size(33, 21);
            this.rbStyle4.TabIndex = 3;
            this.rbStyle4.Tag = "4";
            this.rbStyle4.Text = "4";
            this.rbStyle4.UseVisualStyleBackColor = true;
            // 
            // rbStyle3
            // 
            this.rbStyle3.AutoSize = true;
            this.rbStyle3.ForeColor = Color.Black;
            this.rbStyle3.Location = new Point(82, 25);
            this.rbStyle3.Margin = new Padding(2);
            this.rbStyle3.Name = "rbStyle3";
            this.rbStyle3.Size = new Size(33, 21);
            this.rbStyle3.TabIndex = 2;
            this.rbStyle3.Tag = "3";
            this.rbStyle3.Text = "3";
            this.rbStyle3.UseVisualStyleBackColor = true;
            // 
            // rbStyle2
            // 
            this.rbStyle2.AutoSize = true;
            this.rbStyle2.ForeColor = Color.Black;
            this.rbStyle2.Location = new Point(45, 25);
            this.rbStyle2.Margin = new Padding(2);
            this.rbStyle2.Name = "rbStyle2";
            this.rbStyle2.Size = new Size(33, 21);
            this.rbStyle2.TabIndex = 1;
            this.rbStyle2.Tag = "2";
            this.rbStyle2.Text = "2";
            this.rbStyle2.UseVisualStyleBackColor = true;
            // 
            // rbStyle1
            // 
            this.rbStyle1.AutoSize = true;
            this.rbStyle1.Checked = true;
            this.rbStyle1.ForeColor = Color.Black;
            this.rbStyle1.Location = new Point(9, 25);
            this.rbStyle1.Margin = new Padding(2);
            this.rbStyle1.Name = "rbStyle1";
            this.rbStyle1.Size = new Size(33, 21);
            this.rbStyle1.TabIndex = 0;
            this.rbStyle1.TabStop = true;
            this.rbStyle1.Tag = "1";
            this.rbStyle1.Text = "1";
            this.rbStyle1.UseVisualStyleBackColor = true;
            // 
            // lblCatFont
            // 
            this.lblCatFont.AutoSize = true;
            this.lblCatFont.BackColor = Color.Transparent;
            this.lblCatFont.ForeColor = Color.Black;
            this.lblCatFont.Location = new Point(18, 12);
            this.lblCatFont.Margin = new Padding(2, 0, 2, 0);
            this.lblCatFont.Name = "lblCatFont";
            this.lblCatFont.Size = new Size(93, 17);
            this.lblCatFont.TabIndex = 24;
            this.lblCatFont.Text = "Category Font:";
            // 
            // numFont3
            // 
            this.numFont3.Location = new Point(218, 57);
            this.numFont3.Margin = new Padding(2);
            this.numFont3.Maximum = new decimal(new int[]
            {
                10,
                0,
                0,
                0
            });
            this.numFont3.Minimum = new decimal(new int[]
            {
                6,
                0,
                0,
                0
            });
            this.numFont3.Name = "numFont3";
            this.numFont3.Size = new Size(58, 25);
            this.numFont3.TabIndex = 23;
            this.numFont3.Value = new decimal(new int[]
            {
                8,
                0,
                0,
                0
            });
            // 
            // chkBold3
            // 
            this.chkBold3.AutoSize = true;
            this.chkBold3.BackColor = Color.Transparent;
            this.chkBold3.FlatStyle = FlatStyle.System;
            this.chkBold3.ForeColor = Color.Black;
            this.chkBold3.Location = new Point(316, 57);
            this.chkBold3.Margin = new Padding(2);
            this.chkBold3.Name = "chkBold3";
            this.chkBold3.Size = new Size(59, 22);
            this.chkBold3.TabIndex = 22;
            this.chkBold3.Text = "Bold";
            this.chkBold3.UseVisualStyleBackColor = true;
            // 
            // uFont3
            // 
            this.uFont3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            this.uFont3.LimitToList = true;
            this.uFont3.Location = new Point(30, 57);
            this.uFont3.Margin = new Padding(2);
            this.uFont3.Name = "uFont3";
            this.uFont3.ShowFontTypeIndicator = false;
            this.uFont3.Size = new Size(182, 26);
            this.uFont3.TabIndex = 21;
            this.uFont3.Text = "Font1";
            // 
            // panelCatSample
            // 
            this.panelCatSample.BackColor = Color.FromArgb(239, 239, 239);
            this.panelCatSample.Controls.Add(this.chkCatS4);
            this.panelCatSample.Controls.Add(this.chkCatS3);
            this.panelCatSample.Controls.Add(this.chkCatS2);
            this.panelCatSample.Controls.Add(this.chkCatS1);
            this.panelCatSample.ForeColor = Color.Black;
            this.panelCatSample.Location = new Point(378, 129);
            this.panelCatSample.Margin = new Padding(2);
            this.panelCatSample.Name = "panelCatSample";
            this.panelCatSample.Size = new Size(201, 40);
            this.panelCatSample.TabIndex = 20;
            // 
            // chkCatS4
            // 
            appearance.BackColor = Color.Silver;
            appearance.BackColor2 = Color.White;
            appearance.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS4.Appearance = appearance;
            this.chkCatS4.BackColorInternal = Color.Silver;
            this.chkCatS4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonGlassCheckButton;
            appearance2.BackColor = Color.LightBlue;
            appearance2.BorderColor = Color.Blue;
            this.chkCatS4.CheckedAppearance = appearance2;
            this.chkCatS4.Location = new Point(101, 22);
            this.chkCatS4.Margin = new Padding(2);
            this.chkCatS4.Name = "chkCatS4";
            this.chkCatS4.Size = new Size(98, 17);
            this.chkCatS4.Style = Infragistics.Win.EditCheckStyle.Button;
            this.chkCatS4.TabIndex = 6;
            this.chkCatS4.TabStop = false;
            this.chkCatS4.Text = "Sample 4";
            this.chkCatS4.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatS3
            // 
            appearance3.BackColor = Color.Silver;
            appearance3.BackColor2 = Color.White;
            appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS3.Appearance = appearance3;
            this.chkCatS3.BackColorInternal = Color.Silver;
            this.chkCatS3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonGlassCheckButton;
            this.chkCatS3.Checked = true;
            appearance4.BackColor = Color.LightBlue;
            appearance4.BorderColor = Color.Blue;
            this.chkCatS3.CheckedAppearance = appearance4;
            this.chkCatS3.CheckState = CheckState.Checked;
            this.chkCatS3.Location = new Point(2, 22);
            this.chkCatS3.Margin = new Padding(2);
            this.chkCatS3.Name = "chkCatS3";
            this.chkCatS3.Size = new Size(98, 17);
            this.chkCatS3.Style = Infragistics.Win.EditCheckStyle.Button;
            this.chkCatS3.TabIndex = 5;
            this.chkCatS3.TabStop = false;
            this.chkCatS3.Text = "Sample 3";
            this.chkCatS3.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatS2
            // 
            appearance5.BackColor = Color.Silver;
            appearance5.BackColor2 = Color.White;
            appearance5.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS2.Appearance = appearance5;
            this.chkCatS2.BackColorInternal = Color.Silver;
            this.chkCatS2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonGlassCheckButton;
            this.chkCatS2.Checked = true;
            appearance6.BackColor = Color.LightBlue;
            appearance6.BorderColor = Color.Blue;
            this.chkCatS2.CheckedAppearance = appearance6;
            this.chkCatS2.CheckState = CheckState.Checked;
            this.chkCatS2.Location = new Point(101, 2);
            this.chkCatS2.Margin = new Padding(2);
            this.chkCatS2.Name = "chkCatS2";
            this.chkCatS2.Size = new Size(98, 17);
            this.chkCatS2.Style = Infragistics.Win.EditCheckStyle.Button;
            this.chkCatS2.TabIndex = 4;
            this.chkCatS2.TabStop = false;
            this.chkCatS2.Text = "Sample 2";
            this.chkCatS2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatS1
            // 
            appearance7.BackColor = Color.Silver;
            appearance7.BackColor2 = Color.White;
            appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS1.Appearance = appearance7;
            this.chkCatS1.BackColorInternal = Color.Silver;
            this.chkCatS1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonGlassCheckButton;
            appearance8.BackColor = Color.LightBlue;
            appearance8.BorderColor = Color.Blue;
            this.chkCatS1.CheckedAppearance = appearance8;
            this.chkCatS1.Location = new Point(2, 2);
            this.chkCatS1.Margin = new Padding(2);
            this.chkCatS1.Name = "chkCatS1";
            this.chkCatS1.Size = new Size(98, 17);
            this.chkCatS1.Style = Infragistics.Win.EditCheckStyle.Button;
            this.chkCatS1.TabIndex = 3;
            this.chkCatS1.TabStop = false;
            this.chkCatS1.Text = "Sample 1";
            this.chkCatS1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // UltraTabPageControl9
            // 
            this.UltraTabPageControl9.Controls.Add(this.lblPropHeading);
            this.UltraTabPageControl9.Controls.Add(this.numFont5);
            this.UltraTabPageControl9.Controls.Add(this.uFont5);
            this.UltraTabPageControl9.Controls.Add(this.ugBox1);
            this.UltraTabPageControl9.Controls.Add(this.lblPropertiesFont);
            this.UltraTabPageControl9.Controls.Add(this.numFont4);
            this.UltraTabPageControl9.Controls.Add(this.chkBold4);
            this.UltraTabPageControl9.Controls.Add(this.uFont4);
            this.UltraTabPageControl9.Location = new Point(-10000, -10000);
            this.UltraTabPageControl9.Margin = new Padding(2);
            this.UltraTabPageControl9.Name = "UltraTabPageControl9";
            this.UltraTabPageControl9.Size = new Size(814, 601);
            // 
            // lblPropHeading
            // 
            this.lblPropHeading.AutoSize = true;
            this.lblPropHeading.BackColor = Color.Transparent;
            this.lblPropHeading.ForeColor = Color.Black;
            this.lblPropHeading.Location = new Point(19, 18);
            this.lblPropHeading.Margin = new Padding(2, 0, 2, 0);
            this.lblPropHeading.Name = "lblPropHeading";
            this.lblPropHeading.Size = new Size(107, 17);
            this.lblPropHeading.TabIndex = 15;
            this.lblPropHeading.Text = "Details Title Font:";
            // 
            // numFont5
            // 
            this.numFont5.Location = new Point(218, 50);
            this.numFont5.Margin = new Padding(2);
            this.numFont5.Maximum = new decimal(new int[]
            {
                20,
                0,
                0,
                0
            });
            this.numFont5.Minimum = new decimal(new int[]
            {
                6,
                0,
                0,
                0
            });
            this.numFont5.Name = "numFont5";
            this.numFont5.Size = new Size(58, 25);
            this.numFont5.TabIndex = 14;
            this.numFont5.Value = new decimal(new int[]
            {
                8,
                0,
                0,
                0
            });
            // 
            // uFont5
            // 
            this.uFont5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            this.uFont5.LimitToList = true;
            this.uFont5.Location = new Point(30, 50);
            this.uFont5.Margin = new Padding(2);
            this.uFont5.Name = "uFont5";
            this.uFont5.ShowFontTypeIndicator = false;
            this.uFont5.Size = new Size(182, 26);
            this.uFont5.TabIndex = 13;
            this.uFont5.Text = "Font1";
            // 
            // ugBox1
            // 
            this.ugBox1.Controls.Add(this.UltraExpandableGroupBoxPanel1);
            this.ugBox1.ExpandedSize = new Size(274, 191);
            this.ugBox1.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            this.ugBox1.Location = new Point(298, 150);
            this.ugBox1.Margin = new Padding(2);
            this.ugBox1.Name = "ugBox1";
            this.ugBox1.ShowFocus = false;
            this.ugBox1.Size = new Size(274, 191);
            this.ugBox1.TabIndex = 12;
            this.ugBox1.TabStop = false;
            this.ugBox1.Text = "Track Details";
            this.ugBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2013;
            // 
            // UltraExpandableGroupBoxPanel1
            // 
            this.UltraExpandableGroupBoxPanel1.Controls.Add(this.iGridFields);
            this.UltraExpandableGroupBoxPanel1.Dock = DockStyle.Fill;
            this.UltraExpandableGroupBoxPanel1.Location = new Point(2, 23);
            this.UltraExpandableGroupBoxPanel1.Margin = new Padding(2);
            this.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1";
            this.UltraExpandableGroupBoxPanel1.Size = new Size(270, 166);
            this.UltraExpandableGroupBoxPanel1.TabIndex = 0;
            // 
            // iGridFields
            // 
            this.iGridFields.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.None;
            this.iGridFields.Dock = DockStyle.Fill;
            this.iGridFields.Header.Height = 21;
            this.iGridFields.Location = new Point(0, 0);
            this.iGridFields.Name = "iGridFields";
            this.iGridFields.RowHeader.Width = 18;
            this.iGridFields.Size = new Size(270, 166);
            this.iGridFields.TabIndex = 1;
            // 
            // lblPropertiesFont
            // 
            this.lblPropertiesFont.AutoSize = true;
            this.lblPropertiesFont.BackColor = Color.Transparent;
            this.lblPropertiesFont.ForeColor = Color.Black;
            this.lblPropertiesFont.Location = new Point(19, 85);
            this.lblPropertiesFont.Margin = new Padding(2, 0, 2, 0);
            this.lblPropertiesFont.Name = "lblPropertiesFont";
            this.lblPropertiesFont.Size = new Size(79, 17);
            this.lblPropertiesFont.TabIndex = 11;
            this.lblPropertiesFont.Text = "Details Font:";
            // 
            // numFont4
            // 
            this.numFont4.Location = new Point(218, 114);
            this.numFont4.Margin = new Padding(2);
            this.numFont4.Maximum = new decimal(new int[]
            {
                20,
                0,
                0,
                0
            });
            this.numFont4.Minimum = new decimal(new int[]
            {
                6,
                0,
                0,
                0
            });
            this.numFont4.Name = "numFont4";
            this.numFont4.Size = new Size(58, 25);
            this.numFont4.TabIndex = 10;
            this.numFont4.Value = new decimal(new int[]
            {
                8,
                0,
                0,
                0
            });
            // 
            // chkBold4
            // 
            this.chkBold4.AutoSize = true;
            this.chkBold4.BackColor = Color.Transparent;
            this.chkBold4.FlatStyle = FlatStyle.System;
            this.chkBold4.ForeColor = Color.Black;
            this.chkBold4.Location = new Point(298, 116);
            this.chkBold4.Margin = new Padding(2);
            this.chkBold4.Name = "chkBold4";
            this.chkBold4.Size = new Size(59, 22);
            this.chkBold4.TabIndex = 17;
            this.chkBold4.Text = "Bold";
            this.chkBold4.UseVisualStyleBackColor = true;
            // 
            // uFont4
            // 
            this.uFont4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            this.uFont4.LimitToList = true;
            this.uFont4.Location = new Point(30, 114);
            this.uFont4.Margin = new Padding(2);
            this.uFont4.Name = "uFont4";
            this.uFont4.ShowFontTypeIndicator = false;
            this.uFont4.Size = new Size(182, 26);
            this.uFont4.TabIndex = 8;
            this.uFont4.Text = "Font1";
            // 
            // UltraTabPageControl12
            // 
            this.UltraTabPageControl12.Controls.Add(this.pnlClock);
            this.UltraTabPageControl12.Controls.Add(this.lblClockFont);
            this.UltraTabPageControl12.Controls.Add(this.numFont6);
            this.UltraTabPageControl12.Controls.Add(this.chkBold6);
            this.UltraTabPageControl12.Controls.Add(this.uFont6);
            this.UltraTabPageControl12.Location = new Point(-10000, -10000);
            this.UltraTabPageControl12.Margin = new Padding(2);
            this.UltraTabPageControl12.Name = "UltraTabPageControl12";
            this.UltraTabPageControl12.Size = new Size(814, 601);
            // 
            // pnlClock
            // 
            this.pnlClock.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlClock.BackgroundImage = (Image)componentResourceManager.GetObject("pnlClock.BackgroundImage");
            this.pnlClock.BackgroundImageLayout = ImageLayout.None;
            this.pnlClock.Controls.Add(this.lblTime);
            this.pnlClock.ForeColor = Color.Black;
            this.pnlClock.Location = new Point(43, 110);
            this.pnlClock.Margin = new Padding(2);
            this.pnlClock.Name = "pnlClock";
            this.pnlClock.Size = new Size(179, 44);
            this.pnlClock.TabIndex = 34;
            // 
            // lblTime
            // 
            this.lblTime.BackColor = Color.Transparent;
            this.lblTime.ForeColor = Color.Black;
            this.lblTime.Location = new Point(0, 0);
            this.lblTime.Margin = new Padding(0);
            this.lblTime.Name = "lblTime";
            this.lblTime.Size = new Size(179, 40);
            this.lblTime.TabIndex = 3;
            this.lblTime.Text = "CLOCK";
            this.lblTime.TextAlign = ContentAlignment.MiddleCenter;
            this.lblTime.UseMnemonic = false;
            // 
            // lblClockFont
            // 
            this.lblClockFont.AutoSize = true;
            this.lblClockFont.BackColor = Color.Transparent;
            this.lblClockFont.ForeColor = Color.Black;
            this.lblClockFont.Location = new Point(19, 18);
            this.lblClockFont.Margin = new Padding(2, 0, 2, 0);
            this.lblClockFont.Name = "lblClockFont";
            this.lblClockFont.Size = new Size(71, 17);
            this.lblClockFont.TabIndex = 15;
            this.lblClockFont.Text = "Clock Font:";
            // 
            // numFont6
            // 
            this.numFont6.Location = new Point(306, 54);
            this.numFont6.Margin = new Padding(2);
            this.numFont6.Maximum = new decimal(new int[]
            {
                24,
                0,
                0,
                0
            });
            this.numFont6.Minimum = new decimal(new int[]
            {
                12,
                0,
                0,
                0
            });
            this.numFont6.Name = "numFont6";
            this.numFont6.Size = new Size(71, 25);
            this.numFont6.TabIndex = 14;
            this.numFont6.Value = new decimal(new int[]
            {
                18,
                0,
                0,
                0
            });
            // 
            // chkBold6
            // 
            this.chkBold6.AutoSize = true;
            this.chkBold6.BackColor = Color.Transparent;
            this.chkBold6.FlatStyle = FlatStyle.System;
            this.chkBold6.ForeColor = Color.Black;
            this.chkBold6.Location = new Point(396, 56);
            this.chkBold6.Margin = new Padding(2);
            this.chkBold6.Name = "chkBold6";
            this.chkBold6.Size = new Size(59, 22);
            this.chkBold6.TabIndex = 22;
            this.chkBold6.Text = "Bold";
            this.chkBold6.UseVisualStyleBackColor = true;
            // 
            // uFont6
            // 
            this.uFont6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            this.uFont6.LimitToList = true;
            this.uFont6.Location = new Point(31, 54);
            this.uFont6.Margin = new Padding(2);
            this.uFont6.Name = "uFont6";
            this.uFont6.ShowFontTypeIndicator = false;
            this.uFont6.Size = new Size(252, 26);
            this.uFont6.TabIndex = 12;
            this.uFont6.Text = "Clock Font";
            // 
            // UltraTabPageControl18
            // 
            this.UltraTabPageControl18.Controls.Add(this.Panel2);
            this.UltraTabPageControl18.Location = new Point(2, 24);
            this.UltraTabPageControl18.Margin = new Padding(2);
            this.UltraTabPageControl18.Name = "UltraTabPageControl18";
            this.UltraTabPageControl18.Size = new Size(810, 572);
            // 
            // Panel2
            // 
            this.Panel2.BackColor = Color.FromArgb(239, 239, 239);
            this.Panel2.Controls.Add(this.GroupBox2);
            this.Panel2.Dock = DockStyle.Fill;
            this.Panel2.ForeColor = Color.Black;
            this.Panel2.Location = new Point(0, 0);
            this.Panel2.Margin = new Padding(2);
            this.Panel2.Name = "Panel2";
            this.Panel2.Size = new Size(810, 572);
            this.Panel2.TabIndex = 0;
            // 
            // GroupBox2
            // 
            this.GroupBox2.BackColor = Color.Transparent;
            this.GroupBox2.Controls.Add(this.lblRedManual);
            this.GroupBox2.Controls.Add(this.lblRedAutomatic);
            this.GroupBox2.Controls.Add(this.rbManualRed);
            this.GroupBox2.Controls.Add(this.rbAutoRed);
            this.GroupBox2.Dock = DockStyle.Fill;
            this.GroupBox2.Location = new Point(0, 0);
            this.GroupBox2.Margin = new Padding(2);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Padding = new Padding(10, 8, 10, 8);
            this.GroupBox2.Size = new Size(810, 572);
            this.GroupBox2.TabIndex = 2;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "Behavior of Red Marks";
            // 
            // lblRedManual
            // 
            this.lblRedManual.AutoSize = true;
            this.lblRedManual.ForeColor = Color.Black;
            this.lblRedManual.Location = new Point(23, 202);
            this.lblRedManual.Margin = new Padding(2, 0, 2, 0);
            this.lblRedManual.Name = "lblRedManual";
            this.lblRedManual.Size = new Size(467, 17);
            this.lblRedManual.TabIndex = 8;
            this.lblRedManual.Text = "Tracks will turn red when played, and tracks will stay red until manually cleared.";
            // 
            // lblRedAutomatic
            // 
            this.lblRedAutomatic.AutoSize = true;
            this.lblRedAutomatic.ForeColor = Color.Black;
            this.lblRedAutomatic.Location = new Point(20, 74);
            this.lblRedAutomatic.Margin = new Padding(2, 0, 2, 0);
            this.lblRedAutomatic.Name = "lblRedAutomatic";
            this.lblRedAutomatic.Size = new Size(485, 17);
            this.lblRedAutomatic.TabIndex = 4;
            this.lblRedAutomatic.Text = "Tracks will turn red when played, and tracks will automatically reset after 24 hours.";
            // 
            // rbManualRed
            // 
            this.rbManualRed.AutoSize = true;
            this.rbManualRed.ForeColor = Color.Black;
            this.rbManualRed.Location = new Point(26, 157);
            this.rbManualRed.Margin = new Padding(2);
            this.rbManualRed.Name = "rbManualRed";
            this.rbManualRed.Size = new Size(103, 21);
            this.rbManualRed.TabIndex = 3;
            this.rbManualRed.Text = "Manual Clear";
            this.rbManualRed.UseVisualStyleBackColor = true;
            // 
            // rbAutoRed
            // 
            this.rbAutoRed.AutoSize = true;
            this.rbAutoRed.Checked = true;
            this.rbAutoRed.ForeColor = Color.Black;
            this.rbAutoRed.Location = new Point(23, 30);
            this.rbAutoRed.Margin = new Padding(2);
            this.rbAutoRed.Name = "rbAutoRed";
            this.rbAutoRed.Size = new Size(118, 21);
            this.rbAutoRed.TabIndex = 0;
            this.rbAutoRed.TabStop = true;
            this.rbAutoRed.Text = "Automatic Clear";
            this.rbAutoRed.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl20
            // 
            this.UltraTabPageControl20.Controls.Add(this.Panel4);
            this.UltraTabPageControl20.Location = new Point(2, 24);
            this.UltraTabPageControl20.Margin = new Padding(2);
            this.UltraTabPageControl20.Name = "UltraTabPageControl20";
            this.UltraTabPageControl20.Size = new Size(810, 572);
            // 
            // Panel4
            // 
            this.Panel4.BackColor = Color.FromArgb(239, 239, 239);
            this.Panel4.Controls.Add(this.GroupBox1);
            this.Panel4.Dock = DockStyle.Fill;
            this.Panel4.ForeColor = Color.Black;
            this.Panel4.Location = new Point(0, 0);
            this.Panel4.Margin = new Padding(2);
            this.Panel4.Name = "Panel4";
            this.Panel4.Size = new Size(810, 572);
            this.Panel4.TabIndex = 0;
            // 
            // GroupBox1
            // 
            this.GroupBox1.BackColor = Color.Transparent;
            this.GroupBox1.Controls.Add(this.lblCPRegional);
            this.GroupBox1.Controls.Add(this.lblDateOnly);
            this.GroupBox1.Controls.Add(this.lblDateTime);
            this.GroupBox1.Controls.Add(this.rbDateOnly);
            this.GroupBox1.Controls.Add(this.rbDateTime);
            this.GroupBox1.Dock = DockStyle.Fill;
            this.GroupBox1.Location = new Point(0, 0);
            this.GroupBox1.Margin = new Padding(2);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Padding = new Padding(10, 8, 10, 8);
            this.GroupBox1.Size = new Size(810, 572);
            this.GroupBox1.TabIndex = 1;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Library Date Format";
            // 
            // lblCPRegional
            // 
            this.lblCPRegional.AutoSize = true;
            this.lblCPRegional.Location = new Point(29, 165);
            this.lblCPRegional.Margin = new Padding(2, 0, 2, 0);
            this.lblCPRegional.Name = "lblCPRegional";
            this.lblCPRegional.Size = new Size(477, 17);
            this.lblCPRegional.TabIndex = 8;
            this.lblCPRegional.TabStop = true;
            this.lblCPRegional.Text = "Click here to open the control panel and adjust the system regional display rules";
            // 
            // lblDateOnly
            // 
            this.lblDateOnly.AutoSize = true;
            this.lblDateOnly.ForeColor = Color.Black;
            this.lblDateOnly.Location = new Point(285, 83);
            this.lblDateOnly.Margin = new Padding(2, 0, 2, 0);
            this.lblDateOnly.Name = "lblDateOnly";
            this.lblDateOnly.Size = new Size(50, 17);
            this.lblDateOnly.TabIndex = 6;
            this.lblDateOnly.Text = "sample";
            // 
            // lblDateTime
            // 
            this.lblDateTime.AutoSize = true;
            this.lblDateTime.ForeColor = Color.Black;
            this.lblDateTime.Location = new Point(285, 34);
            this.lblDateTime.Margin = new Padding(2, 0, 2, 0);
            this.lblDateTime.Name = "lblDateTime";
            this.lblDateTime.Size = new Size(50, 17);
            this.lblDateTime.TabIndex = 4;
            this.lblDateTime.Text = "sample";
            // 
            // rbDateOnly
            // 
            this.rbDateOnly.AutoSize = true;
            this.rbDateOnly.Checked = true;
            this.rbDateOnly.ForeColor = Color.Black;
            this.rbDateOnly.Location = new Point(23, 81);
            this.rbDateOnly.Margin = new Padding(2);
            this.rbDateOnly.Name = "rbDateOnly";
            this.rbDateOnly.Size = new Size(83, 21);
            this.rbDateOnly.TabIndex = 1;
            this.rbDateOnly.TabStop = true;
            this.rbDateOnly.Text = "Date Only";
            this.rbDateOnly.UseVisualStyleBackColor = true;
            // 
            // rbDateTime
            // 
            this.rbDateTime.AutoSize = true;
            this.rbDateTime.ForeColor = Color.Black;
            this.rbDateTime.Location = new Point(23, 30);
            this.rbDateTime.Margin = new Padding(2);
            this.rbDateTime.Name = "rbDateTime";
            this.rbDateTime.Size = new Size(111, 21);
            this.rbDateTime.TabIndex = 0;
            this.rbDateTime.Text = "Date and Time";
            this.rbDateTime.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl16
            // 
            this.UltraTabPageControl16.Controls.Add(this.panelSound);
            this.UltraTabPageControl16.Location = new Point(2, 24);
            this.UltraTabPageControl16.Margin = new Padding(2);
            this.UltraTabPageControl16.Name = "UltraTabPageControl16";
            this.UltraTabPageControl16.Size = new Size(810, 572);
            // 
            // panelSound
            // 
            this.panelSound.AutoScroll = true;
            this.panelSound.BackColor = Color.FromArgb(239, 239, 239);
            this.panelSound.Controls.Add(this.cmdAudition);
            this.panelSound.Controls.Add(this.cmdAudacity);
            this.panelSound.Controls.Add(this.cmdGoldWave);
            this.panelSound.Controls.Add(this.Label1);
            this.panelSound.Controls.Add(this.cmdCE2000);
            this.panelSound.Controls.Add(this.txtTargetCommand);
            this.panelSound.Controls.Add(this.txtParams);
            this.panelSound.Controls.Add(this.txtPath);
            this.panelSound.Controls.Add(this.lblTargetCommand);
            this.panelSound.Controls.Add(this.lblParams);
            this.panelSound.Controls.Add(this.lblPath);
            this.panelSound.Controls.Add(this.rbEditor);
            this.panelSound.Controls.Add(this.rbNone);
            this.panelSound.Dock = DockStyle.Fill;
            this.panelSound.ForeColor = Color.Black;
            this.panelSound.Location = new Point(0, 0);
            this.panelSound.Margin = new Padding(2);
            this.panelSound.Name = "panelSound";
            this.panelSound.Size = new Size(810, 572);
            this.panelSound.TabIndex = 0;
            // 
            // cmdAudition
            // 
            this.cmdAudition.AutoSize = true;
            this.cmdAudition.BackColor = Color.FromArgb(223, 223, 223);
            this.cmdAudition.FlatAppearance.BorderSize = 0;
            this.cmdAudition.FlatStyle = FlatStyle.Flat;
            this.cmdAudition.ForeColor = Color.Black;
            this.cmdAudition.Location = new Point(162, 279);
            this.cmdAudition.Margin = new Padding(2);
            this.cmdAudition.Name = "cmdAudition";
            this.cmdAudition.Size = new Size(87, 40);
            this.cmdAudition.TabIndex = 13;
            this.cmdAudition.Text = "Audition 2.0";
            this.cmdAudition.UseVisualStyleBackColor = false;
            // 
            // cmdAudacity
            // 
            this.cmdAudacity.AutoSize = true;
            this.cmdAudacity.BackColor = Color.FromArgb(223, 223, 223);
            this.cmdAudacity.FlatAppearance.BorderSize = 0;
            this.cmdAudacity.FlatStyle = FlatStyle.Flat;
            this.cmdAudacity.ForeColor = Color.Black;
            this.cmdAudacity.Location = new Point(30, 279);
            this.cmdAudacity.Margin = new Padding(2);
            this.cmdAudacity.Name = "cmdAudacity";
            this.cmdAudacity.Size = new Size(87, 40);
            this.cmdAudacity.TabIndex = 12;
            this.cmdAudacity.Text = "Audacity 4";
            this.cmdAudacity.UseVisualStyleBackColor = false;
            // 
            // cmdGoldWave
            // 
            this.cmdGoldWave.AutoSize = true;
            this.cmdGoldWave.BackColor = Color.FromArgb(223, 223, 223);
            this.cmdGoldWave.FlatAppearance.BorderSize = 0;
            this.cmdGoldWave.FlatStyle = FlatStyle.Flat;
            this.cmdGoldWave.ForeColor = Color.Black;
            this.cmdGoldWave.Location = new Point(426, 279);
            this.cmdGoldWave.Margin = new Padding(2);
            this.cmdGoldWave.Name = "cmdGoldWave";
            this.cmdGoldWave.Size = new Size(87, 40);
            this.cmdGoldWave.TabIndex = 11;
            this.cmdGoldWave.Text = "Goldwave";
            this.cmdGoldWave.UseVisualStyleBackColor = false;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.ForeColor = Color.Black;
            this.Label1.Location = new Point(28, 245);
            this.Label1.Margin = new Padding(2, 0, 2, 0);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(50, 17);
            this.Label1.TabIndex = 10;
            this.Label1.Text = "Presets";
            // 
            // cmdCE2000
            // 
            this.cmdCE2000.AutoSize = true;
            this.cmdCE2000.BackColor = Color.FromArgb(223, 223, 223);
            this.cmdCE2000.FlatAppearance.BorderSize = 0;
            this.cmdCE2000.FlatStyle = FlatStyle.Flat;
            this.cmdCE2000.ForeColor = Color.Black;
            this.cmdCE2000.Location = new Point(294, 279);
            this.cmdCE2000.Margin = new Padding(2);
            this.cmdCE2000.Name = "cmdCE2000";
            this.cmdCE2000.Size = new Size(87, 40);
            this.cmdCE2000.TabIndex = 9;
            this.cmdCE2000.Text = "Cool Edit";
            this.cmdCE2000.UseVisualStyleBackColor = false;
            // 
            // txtTargetCommand
            // 
            this.txtTargetCommand.BackColor = Color.White;
            this.txtTargetCommand.ForeColor = Color.Black;
            this.txtTargetCommand.Location = new Point(175, 199);
            this.txtTargetCommand.Margin = new Padding(2);
            this.txtTargetCommand.Name = "txtTargetCommand";
            this.txtTargetCommand.Size = new Size(338, 25);
            this.txtTargetCommand.TabIndex = 8;
            // 
            // txtParams
            // 
            this.txtParams.BackColor = Color.White;
            this.txtParams.ForeColor = Color.Black;
            this.txtParams.Location = new Point(175, 155);
            this.txtParams.Margin = new Padding(2);
            this.txtParams.Name = "txtParams";
            this.txtParams.Size = new Size(338, 25);
            this.txtParams.TabIndex = 7;
            // 
            // txtPath
            // 
            this.txtPath.BackColor = Color.White;
            this.txtPath.ForeColor = Color.Black;
            this.txtPath.Location = new Point(175, 111);
            this.txtPath.Margin = new Padding(2);
            this.txtPath.Name = "txtPath";
            this.txtPath.Size = new Size(338, 25);
            this.txtPath.TabIndex = 6;
            // 
            // lblTargetCommand
            // 
            this.lblTargetCommand.AutoSize = true;
            this.lblTargetCommand.ForeColor = Color.Black;
            this.lblTargetCommand.Location = new Point(29, 202);
            this.lblTargetCommand.Margin = new Padding(2, 0, 2, 0);
            this.lblTargetCommand.Name = "lblTargetCommand";
            this.lblTargetCommand.Size = new Size(112, 17);
            this.lblTargetCommand.TabIndex = 5;
            this.lblTargetCommand.Text = "Target Command:";
            // 
            // lblParams
            // 
            this.lblParams.AutoSize = true;
            this.lblParams.ForeColor = Color.Black;
            this.lblParams.Location = new Point(29, 158);
            this.lblParams.Margin = new Padding(2, 0, 2, 0);
            this.lblParams.Name = "lblParams";
            this.lblParams.Size = new Size(74, 17);
            this.lblParams.TabIndex = 4;
            this.lblParams.Text = "Parameters";
            // 
            // lblPath
            // 
            this.lblPath.AutoSize = true;
            this.lblPath.ForeColor = Color.Black;
            this.lblPath.Location = new Point(29, 114);
            this.lblPath.Margin = new Padding(2, 0, 2, 0);
            this.lblPath.Name = "lblPath";
            this.lblPath.Size = new Size(88, 17);
            this.lblPath.TabIndex = 2;
            this.lblPath.Text = "Program Path";
            // 
            // rbEditor
            // 
            this.rbEditor.AutoSize = true;
            this.rbEditor.ForeColor = Color.Black;
            this.rbEditor.Location = new Point(16, 48);
            this.rbEditor.Margin = new Padding(2);
            this.rbEditor.Name = "rbEditor";
            this.rbEditor.Size = new Size(131, 21);
            this.rbEditor.TabIndex = 1;
            this.rbEditor.Text = "Use Sound Editor:";
            this.rbEditor.UseVisualStyleBackColor = true;
            // 
            // rbNone
            // 
            this.rbNone.AutoSize = true;
            this.rbNone.Checked = true;
            this.rbNone.ForeColor = Color.Black;
            this.rbNone.Location = new Point(16, 12);
            this.rbNone.Margin = new Padding(2);
            this.rbNone.Name = "rbNone";
            this.rbNone.Size = new Size(58, 21);
            this.rbNone.TabIndex = 0;
            this.rbNone.TabStop = true;
            this.rbNone.Text = "None";
            this.rbNone.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl21
            // 
            this.UltraTabPageControl21.Controls.Add(this.Panel5);
            this.UltraTabPageControl21.Location = new Point(2, 24);
            this.UltraTabPageControl21.Margin = new Padding(2);
            this.UltraTabPageControl21.Name = "UltraTabPageControl21";
            this.UltraTabPageControl21.Size = new Size(810, 572);
            // 
            // Panel5
            // 
            this.Panel5.AutoScroll = true;
            this.Panel5.BackColor = Color.FromArgb(239, 239, 239);
            this.Panel5.Controls.Add(this.txtMonoPro);
            this.Panel5.Controls.Add(this.pbMonoPro);
            this.Panel5.Controls.Add(this.rbMonoPro);
            this.Panel5.Controls.Add(this.txtMonoR);
            this.Panel5.Controls.Add(this.pbMonoR);
            this.Panel5.Controls.Add(this.rbMonoR);
            this.Panel5.Controls.Add(this.txtMonoL);
            this.Panel5.Controls.Add(this.pbMonoL);
            this.Panel5.Controls.Add(this.rbMonoL);
            this.Panel5.Controls.Add(this.cmbAudioDevice);
            this.Panel5.Controls.Add(this.txtStereo);
            this.Panel5.Controls.Add(this.txtMono);
            this.Panel5.Controls.Add(this.pbStereo);
            this.Panel5.Controls.Add(this.pbMono);
            this.Panel5.Controls.Add(this.rbStereo);
            this.Panel5.Controls.Add(this.rbMono);
            this.Panel5.Dock = DockStyle.Fill;
            this.Panel5.ForeColor = Color.Black;
            this.Panel5.Location = new Point(0, 0);
            this.Panel5.Margin = new Padding(2);
            this.Panel5.Name = "Panel5";
            this.Panel5.Size = new Size(810, 572);
            this.Panel5.TabIndex = 0;
            // 
            // txtMonoPro
            // 
            this.txtMonoPro.BackColor = Color.White;
            this.txtMonoPro.BorderStyle = BorderStyle.FixedSingle;
            this.txtMonoPro.ForeColor = Color.Black;
            this.txtMonoPro.Location = new Point(175, 287);
            this.txtMonoPro.Multiline = true;
            this.txtMonoPro.Name = "txtMonoPro";
            this.txtMonoPro.ReadOnly = true;
            this.txtMonoPro.Size = new Size(322, 48);
            this.txtMonoPro.TabIndex = 88;
            // 
            // pbMonoPro
            // 
            this.pbMonoPro.BackColor = Color.Black;
            this.pbMonoPro.BackgroundImageLayout = ImageLayout.Center;
            this.pbMonoPro.Location = new Point(518, 287);
            this.pbMonoPro.Name = "pbMonoPro";
            this.pbMonoPro.Size = new Size(48, 48);
            this.pbMonoPro.TabIndex = 87;
            this.pbMonoPro.TabStop = false;
            // 
            // rbMonoPro
            // 
            this.rbMonoPro.AutoSize = true;
            this.rbMonoPro.ForeColor = Color.Black;
            this.rbMonoPro.Location = new Point(31, 287);
            this.rbMonoPro.Name = "rbMonoPro";
            this.rbMonoPro.Size = new Size(85, 21);
            this.rbMonoPro.TabIndex = 86;
            this.rbMonoPro.Text = "Mono Pro";
            this.rbMonoPro.UseVisualStyleBackColor = true;
            // 
            // txtMonoR
            // 
            this.txtMonoR.BackColor = Color.White;
            this.txtMonoR.BorderStyle = BorderStyle.FixedSingle;
            this.txtMonoR.ForeColor = Color.Black;
            this.txtMonoR.Location = new Point(175, 233);
            this.txtMonoR.Multiline = true;
            this.txtMonoR.Name = "txtMonoR";
            this.txtMonoR.ReadOnly = true;
            this.txtMonoR.Size = new Size(322, 48);
            this.txtMonoR.TabIndex = 85;
            // 
            // pbMonoR
            // 
            this.pbMonoR.BackColor = Color.Black;
            this.pbMonoR.BackgroundImageLayout = ImageLayout.Center;
            this.pbMonoR.Location = new Point(518, 233);
            this.pbMonoR.Name = "pbMonoR";
            this.pbMonoR.Size = new Size(48, 48);
            this.pbMonoR.TabIndex = 84;
            this.pbMonoR.TabStop = false;
            // 
            // rbMonoR
            // 
            this.rbMonoR.AutoSize = true;
            this.rbMonoR.ForeColor = Color.Black;
            this.rbMonoR.Location = new Point(31, 234);
            this.rbMonoR.Name = "rbMonoR";
            this.rbMonoR.Size = new Size(124, 21);
            this.rbMonoR.TabIndex = 83;
            this.rbMonoR.Text = "Mono Split Right";
            this.rbMonoR.UseVisualStyleBackColor = true;
            // 
            // txtMonoL
            // 
            this.txtMonoL.BackColor = Color.White;
            this.txtMonoL.BorderStyle = BorderStyle.FixedSingle;
            this.txtMonoL.ForeColor = Color.Black;
            this.txtMonoL.Location = new Point(175, 177);
            this.txtMonoL.Multiline = true;
            this.txtMonoL.Name = "txtMonoL";
            this.txtMonoL.ReadOnly = true;
            this.txtMonoL.Size = new Size(322, 48);
            this.txtMonoL.TabIndex = 82;
            // 
            // pbMonoL
            // 
            this.pbMonoL.BackColor = Color.Black;
            this.pbMonoL.BackgroundImageLayout = ImageLayout.Center;
            this.pbMonoL.Location = new Point(518, 177);
            this.pbMonoL.Name = "pbMonoL";
            this.pbMonoL.Size = new Size(48, 48);
            this.pbMonoL.TabIndex = 81;
            this.pbMonoL.TabStop = false;
            // 
            // rbMonoL
            // 
            this.rbMonoL.AutoSize = true;
            this.rbMonoL.ForeColor = Color.Black;
            this.rbMonoL.Location = new Point(31, 177);
            this.rbMonoL.Name = "rbMonoL";
            this.rbMonoL.Size = new Size(115, 21);
            this.rbMonoL.TabIndex = 80;
            this.rbMonoL.Text = "Mono Split Left";
            this.rbMonoL.UseVisualStyleBackColor = true;
            // 
            // cmbAudioDevice
            // 
            this.cmbAudioDevice.BackColor = Color.White;
            this.cmbAudioDevice.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbAudioDevice.ForeColor = Color.Black;
            this.cmbAudioDevice.FormattingEnabled = true;
            this.cmbAudioDevice.Location = new Point(31, 15);
            this.cmbAudioDevice.Margin = new Padding(3, 4, 3, 4);
            this.cmbAudioDevice.Name = "cmbAudioDevice";
            this.cmbAudioDevice.Size = new Size(466, 25);
            this.cmbAudioDevice.TabIndex = 79;
            // 
            // txtStereo
            // 
            this.txtStereo.BackColor = Color.White;
            this.txtStereo.BorderStyle = BorderStyle.FixedSingle;
            this.txtStereo.ForeColor = Color.Black;
            this.txtStereo.Location = new Point(175, 119);
            this.txtStereo.Multiline = true;
            this.txtStereo.Name = "txtStereo";
            this.txtStereo.ReadOnly = true;
            this.txtStereo.Size = new Size(322, 48);
            this.txtStereo.TabIndex = 78;
            // 
            // txtMono
            // 
            this.txtMono.BackColor = Color.White;
            this.txtMono.BorderStyle = BorderStyle.FixedSingle;
            this.txtMono.ForeColor = Color.Black;
            this.txtMono.Location = new Point(175, 63);
            this.txtMono.Multiline = true;
            this.txtMono.Name = "txtMono";
            this.txtMono.ReadOnly = true;
            this.txtMono.Size = new Size(322, 48);
            this.txtMono.TabIndex = 77;
            // 
            // pbStereo
            // 
            this.pbStereo.BackColor = Color.Black;
            this.pbStereo.BackgroundImageLayout = ImageLayout.Center;
            this.pbStereo.Location = new Point(518, 119);
            this.pbStereo.Name = "pbStereo";
            this.pbStereo.Size = new Size(48, 48);
            this.pbStereo.TabIndex = 76;
            this.pbStereo.TabStop = false;
            // 
            // pbMono
            // 
            this.pbMono.BackColor = Color.Black;
            this.pbMono.BackgroundImageLayout = ImageLayout.Center;
            this.pbMono.Location = new Point(518, 63);
            this.pbMono.Name = "pbMono";
            this.pbMono.Size = new Size(48, 48);
            this.pbMono.TabIndex = 75;
            this.pbMono.TabStop = false;
            // 
            // rbStereo
            // 
            this.rbStereo.AutoSize = true;
            this.rbStereo.ForeColor = Color.Black;
            this.rbStereo.Location = new Point(31, 119);
            this.rbStereo.Name = "rbStereo";
            this.rbStereo.Size = new Size(64, 21);
            this.rbStereo.TabIndex = 74;
            this.rbStereo.Text = "Stereo";
            this.rbStereo.UseVisualStyleBackColor = true;
            // 
            // rbMono
            // 
            this.rbMono.AutoSize = true;
            this.rbMono.Checked = true;
            this.rbMono.ForeColor = Color.Black;
            this.rbMono.Location = new Point(31, 63);
            this.rbMono.Name = "rbMono";
            this.rbMono.Size = new Size(61, 21);
            this.rbMono.TabIndex = 73;
            this.rbMono.TabStop = true;
            this.rbMono.Text = "Mono";
            this.rbMono.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl14
            // 
            this.UltraTabPageControl14.Controls.Add(this.panelAdvanced);
            this.UltraTabPageControl14.Location = new Point(2, 24);
            this.UltraTabPageControl14.Margin = new Padding(2);
            this.UltraTabPageControl14.Name = "UltraTabPageControl14";
            this.UltraTabPageControl14.Size = new Size(810, 572);
            // 
            // panelAdvanced
            // 
            this.panelAdvanced.BackColor = Color.FromArgb(239, 239, 239);
            this.panelAdvanced.Controls.Add(this.iGridTagImport);
            this.panelAdvanced.Controls.Add(this.chkCaptureID3);
            this.panelAdvanced.Dock = DockStyle.Fill;
            this.panelAdvanced.ForeColor = Color.Black;
            this.panelAdvanced.Location = new Point(0, 0);
            this.panelAdvanced.Margin = new Padding(2);
            this.panelAdvanced.Name = "panelAdvanced";
            this.panelAdvanced.Size = new Size(810, 572);
            this.panelAdvanced.TabIndex = 0;
            // 
            // iGridTagImport
            // 
            this.iGridTagImport.BackColor = Color.Transparent;
            this.iGridTagImport.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Image;
            this.iGridTagImport.Header.Height = 21;
            this.iGridTagImport.Location = new Point(12, 54);
            this.iGridTagImport.Margin = new Padding(2);
            this.iGridTagImport.Name = "iGridTagImport";
            this.iGridTagImport.RowHeader.Width = 18;
            this.iGridTagImport.Size = new Size(552, 274);
            this.iGridTagImport.TabIndex = 73;
            // 
            // chkCaptureID3
            // 
            this.chkCaptureID3.AutoSize = true;
            this.chkCaptureID3.BackColor = Color.Transparent;
            this.chkCaptureID3.FlatStyle = FlatStyle.System;
            this.chkCaptureID3.ForeColor = Color.Black;
            this.chkCaptureID3.Location = new Point(12, 12);
            this.chkCaptureID3.Margin = new Padding(2);
            this.chkCaptureID3.Name = "chkCaptureID3";
            this.chkCaptureID3.Size = new Size(304, 22);
            this.chkCaptureID3.TabIndex = 27;
            this.chkCaptureID3.Text = "Capture ID3v2 tag data when adding MP3 files";
            this.chkCaptureID3.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl15
            // 
            this.UltraTabPageControl15.Controls.Add(this.iGridTags);
            this.UltraTabPageControl15.Controls.Add(this.chkID3Advanced);
            this.UltraTabPageControl15.Location = new Point(-10000, -10000);
            this.UltraTabPageControl15.Margin = new Padding(2);
            this.UltraTabPageControl15.Name = "UltraTabPageControl15";
            this.UltraTabPageControl15.Size = new Size(581, 352);
            // 
            // iGridTags
            // 
            this.iGridTags.BackColor = Color.Transparent;
            this.iGridTags.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Image;
            this.iGridTags.Header.Height = 21;
            this.iGridTags.Location = new Point(12, 52);
            this.iGridTags.Margin = new Padding(2);
            this.iGridTags.Name = "iGridTags";
            this.iGridTags.RowHeader.Width = 18;
            this.iGridTags.Size = new Size(552, 276);
            this.iGridTags.TabIndex = 72;
            // 
            // chkID3Advanced
            // 
            this.chkID3Advanced.AutoSize = true;
            this.chkID3Advanced.BackColor = Color.Transparent;
            this.chkID3Advanced.FlatStyle = FlatStyle.System;
            this.chkID3Advanced.ForeColor = Color.Black;
            this.chkID3Advanced.Location = new Point(12, 12);
            this.chkID3Advanced.Margin = new Padding(2);
            this.chkID3Advanced.Name = "chkID3Advanced";
            this.chkID3Advanced.Size = new Size(202, 22);
            this.chkID3Advanced.TabIndex = 2;
            this.chkID3Advanced.Text = "Capture special tag mapping";
            this.chkID3Advanced.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl22
            // 
            this.UltraTabPageControl22.Controls.Add(this.Panel6);
            this.UltraTabPageControl22.Location = new Point(2, 24);
            this.UltraTabPageControl22.Margin = new Padding(2);
            this.UltraTabPageControl22.Name = "UltraTabPageControl22";
            this.UltraTabPageControl22.Size = new Size(810, 572);
            // 
            // Panel6
            // 
            this.Panel6.AutoScroll = true;
            this.Panel6.BackColor = Color.FromArgb(239, 239, 239);
            this.Panel6.Controls.Add(this.cmdExpert);
            this.Panel6.Controls.Add(this.chk3dButtons);
            this.Panel6.Controls.Add(this.chkAutoLoadSettings);
            this.Panel6.Controls.Add(this.chkPlaySignals);
            this.Panel6.Controls.Add(this.chkForceTabReset);
            this.Panel6.Controls.Add(this.chkPlayAdvance);
            this.Panel6.Controls.Add(this.chkVMM);
            this.Panel6.Controls.Add(this.chkMultiLang);
            this.Panel6.Controls.Add(this.chkMultiSelect);
            this.Panel6.Controls.Add(this.chkFlagColors);
            this.Panel6.Controls.Add(this.chkAMPSHighLight);
            this.Panel6.Dock = DockStyle.Fill;
            this.Panel6.ForeColor = Color.Black;
            this.Panel6.Location = new Point(0, 0);
            this.Panel6.Margin = new Padding(2);
            this.Panel6.Name = "Panel6";
            this.Panel6.Size = new Size(810, 572);
            this.Panel6.TabIndex = 0;
            // 
            // cmdExpert
            // 
            this.cmdExpert.BackColor = Color.FromArgb(223, 223, 223);
            this.cmdExpert.FlatAppearance.BorderSize = 0;
            this.cmdExpert.FlatStyle = FlatStyle.Flat;
            this.cmdExpert.ForeColor = Color.Black;
            this.cmdExpert.Location = new Point(321, 308);
            this.cmdExpert.Margin = new Padding(2);
            this.cmdExpert.Name = "cmdExpert";
            this.cmdExpert.Size = new Size(122, 33);
            this.cmdExpert.TabIndex = 20;
            this.cmdExpert.Text = "Expert Settings";
            this.cmdExpert.UseVisualStyleBackColor = false;
            // 
            // chk3dButtons
            // 
            this.chk3dButtons.AutoSize = true;
            this.chk3dButtons.BackColor = Color.Transparent;
            this.chk3dButtons.FlatStyle = FlatStyle.System;
            this.chk3dButtons.ForeColor = Color.Black;
            this.chk3dButtons.Location = new Point(15, 13);
            this.chk3dButtons.Margin = new Padding(2);
            this.chk3dButtons.Name = "chk3dButtons";
            this.chk3dButtons.Size = new Size(228, 22);
            this.chk3dButtons.TabIndex = 15;
            this.chk3dButtons.Text = "Use raised buttons on the playlist";
            this.chk3dButtons.UseVisualStyleBackColor = true;
            // 
            // chkAutoLoadSettings
            // 
            this.chkAutoLoadSettings.AutoSize = true;
            this.chkAutoLoadSettings.BackColor = Color.Transparent;
            this.chkAutoLoadSettings.FlatStyle = FlatStyle.System;
            this.chkAutoLoadSettings.ForeColor = Color.Black;
            this.chkAutoLoadSettings.Location = new Point(15, 43);
            this.chkAutoLoadSettings.Margin = new Padding(2);
            this.chkAutoLoadSettings.Name = "chkAutoLoadSettings";
            this.chkAutoLoadSettings.Size = new Size(415, 22);
            this.chkAutoLoadSettings.TabIndex = 16;
            this.chkAutoLoadSettings.Text = "Auto-load last shutdown settings when the library load completes";
            this.chkAutoLoadSettings.UseVisualStyleBackColor = true;
            // 
            // chkPlaySignals
            // 
            this.chkPlaySignals.AutoSize = true;
            this.chkPlaySignals.BackColor = Color.Transparent;
            this.chkPlaySignals.FlatStyle = FlatStyle.System;
            this.chkPlaySignals.ForeColor = Color.Black;
            this.chkPlaySignals.Location = new Point(15, 163);
            this.chkPlaySignals.Margin = new Padding(2);
            this.chkPlaySignals.Name = "chkPlaySignals";
            this.chkPlaySignals.Size = new Size(339, 22);
            this.chkPlaySignals.TabIndex = 54;
            this.chkPlaySignals.Text = "Listen for player commands from external programs";
            this.chkPlaySignals.UseVisualStyleBackColor = true;
            // 
            // chkForceTabReset
            // 
            this.chkForceTabReset.AutoSize = true;
            this.chkForceTabReset.BackColor = Color.Transparent;
            this.chkForceTabReset.FlatStyle = FlatStyle.System;
            this.chkForceTabReset.ForeColor = Color.Black;
            this.chkForceTabReset.Location = new Point(15, 73);
            this.chkForceTabReset.Margin = new Padding(2);
            this.chkForceTabReset.Name = "chkForceTabReset";
            this.chkForceTabReset.Size = new Size(306, 22);
            this.chkForceTabReset.TabIndex = 19;
            this.chkForceTabReset.Text = "Force sub-tab to ALL when type ALL is selected";
            this.chkForceTabReset.UseVisualStyleBackColor = true;
            // 
            // chkPlayAdvance
            // 
            this.chkPlayAdvance.AutoSize = true;
            this.chkPlayAdvance.BackColor = Color.Transparent;
            this.chkPlayAdvance.FlatStyle = FlatStyle.System;
            this.chkPlayAdvance.ForeColor = Color.Black;
            this.chkPlayAdvance.Location = new Point(15, 103);
            this.chkPlayAdvance.Margin = new Padding(2);
            this.chkPlayAdvance.Name = "chkPlayAdvance";
            this.chkPlayAdvance.Size = new Size(318, 22);
            this.chkPlayAdvance.TabIndex = 20;
            this.chkPlayAdvance.Text = "Auto-advance to next track in SINGLE PLAY mode";
            this.chkPlayAdvance.UseVisualStyleBackColor = true;
            // 
            // chkVMM
            // 
            this.chkVMM.AutoSize = true;
            this.chkVMM.BackColor = Color.Transparent;
            this.chkVMM.FlatStyle = FlatStyle.System;
            this.chkVMM.ForeColor = Color.Black;
            this.chkVMM.Location = new Point(15, 283);
            this.chkVMM.Margin = new Padding(2);
            this.chkVMM.Name = "chkVMM";
            this.chkVMM.Size = new Size(268, 22);
            this.chkVMM.TabIndex = 25;
            this.chkVMM.Text = "Send track info to AMPSvmm for display";
            this.chkVMM.UseVisualStyleBackColor = true;
            // 
            // chkMultiLang
            // 
            this.chkMultiLang.AutoSize = true;
            this.chkMultiLang.BackColor = Color.Transparent;
            this.chkMultiLang.FlatStyle = FlatStyle.System;
            this.chkMultiLang.ForeColor = Color.Black;
            this.chkMultiLang.Location = new Point(15, 253);
            this.chkMultiLang.Margin = new Padding(2);
            this.chkMultiLang.Name = "chkMultiLang";
            this.chkMultiLang.Size = new Size(378, 22);
            this.chkMultiLang.TabIndex = 24;
            this.chkMultiLang.Text = "Complex language support (Name2, Right-to-Left, Hebrew)";
            this.chkMultiLang.UseVisualStyleBackColor = true;
            // 
            // chkMultiSelect
            // 
            this.chkMultiSelect.AutoSize = true;
            this.chkMultiSelect.BackColor = Color.Transparent;
            this.chkMultiSelect.FlatStyle = FlatStyle.System;
            this.chkMultiSelect.ForeColor = Color.Black;
            this.chkMultiSelect.Location = new Point(15, 223);
            this.chkMultiSelect.Margin = new Padding(2);
            this.chkMultiSelect.Name = "chkMultiSelect";
            this.chkMultiSelect.Size = new Size(127, 22);
            this.chkMultiSelect.TabIndex = 23;
            this.chkMultiSelect.Text = "Use Multi-Select";
            this.chkMultiSelect.UseVisualStyleBackColor = true;
            // 
            // chkFlagColors
            // 
            this.chkFlagColors.AutoSize = true;
            this.chkFlagColors.BackColor = Color.Transparent;
            this.chkFlagColors.FlatStyle = FlatStyle.System;
            this.chkFlagColors.ForeColor = Color.Black;
            this.chkFlagColors.Location = new Point(15, 193);
            this.chkFlagColors.Margin = new Padding(2);
            this.chkFlagColors.Name = "chkFlagColors";
            this.chkFlagColors.Size = new Size(325, 22);
            this.chkFlagColors.TabIndex = 22;
            this.chkFlagColors.Text = "Use color for FLAG backgrounds (requires restart)";
            this.chkFlagColors.UseVisualStyleBackColor = true;
            // 
            // chkAMPSHighLight
            // 
            this.chkAMPSHighLight.AutoSize = true;
            this.chkAMPSHighLight.BackColor = Color.Transparent;
            this.chkAMPSHighLight.FlatStyle = FlatStyle.System;
            this.chkAMPSHighLight.ForeColor = Color.Black;
            this.chkAMPSHighLight.Location = new Point(15, 133);
            this.chkAMPSHighLight.Margin = new Padding(2);
            this.chkAMPSHighLight.Name = "chkAMPSHighLight";
            this.chkAMPSHighLight.Size = new Size(284, 22);
            this.chkAMPSHighLight.TabIndex = 21;
            this.chkAMPSHighLight.Text = "Use AMPS semi-transparent highlight color";
            this.chkAMPSHighLight.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl24
            // 
            this.UltraTabPageControl24.Controls.Add(this.chkPromptAPEtags);
            this.UltraTabPageControl24.Controls.Add(this.chkPromptid3v2);
            this.UltraTabPageControl24.Controls.Add(this.chkPromptid3v1);
            this.UltraTabPageControl24.Controls.Add(this.chkPromptDelete);
            this.UltraTabPageControl24.Controls.Add(this.chkPromptRemove);
            this.UltraTabPageControl24.Controls.Add(this.chkPromptExit);
            this.UltraTabPageControl24.Controls.Add(this.chkPromptPanelDesigner);
            this.UltraTabPageControl24.Location = new Point(-10000, -10000);
            this.UltraTabPageControl24.Name = "UltraTabPageControl24";
            this.UltraTabPageControl24.Size = new Size(581, 352);
            // 
            // chkPromptAPEtags
            // 
            this.chkPromptAPEtags.AutoSize = true;
            this.chkPromptAPEtags.BackColor = Color.Transparent;
            this.chkPromptAPEtags.FlatStyle = FlatStyle.System;
            this.chkPromptAPEtags.ForeColor = Color.Black;
            this.chkPromptAPEtags.Location = new Point(14, 137);
            this.chkPromptAPEtags.Margin = new Padding(2);
            this.chkPromptAPEtags.Name = "chkPromptAPEtags";
            this.chkPromptAPEtags.Size = new Size(195, 22);
            this.chkPromptAPEtags.TabIndex = 60;
            this.chkPromptAPEtags.Text = "Prompt to remove APE tags";
            this.chkPromptAPEtags.UseVisualStyleBackColor = true;
            // 
            // chkPromptid3v2
            // 
            this.chkPromptid3v2.AutoSize = true;
            this.chkPromptid3v2.BackColor = Color.Transparent;
            this.chkPromptid3v2.FlatStyle = FlatStyle.System;
            this.chkPromptid3v2.ForeColor = Color.Black;
            this.chkPromptid3v2.Location = new Point(14, 112);
            this.chkPromptid3v2.Margin = new Padding(2);
            this.chkPromptid3v2.Name = "chkPromptid3v2";
            this.chkPromptid3v2.Size = new Size(204, 22);
            this.chkPromptid3v2.TabIndex = 59;
            this.chkPromptid3v2.Text = "Prompt to remove id3v2 tags";
            this.chkPromptid3v2.UseVisualStyleBackColor = true;
            // 
            // chkPromptid3v1
            // 
            this.chkPromptid3v1.AutoSize = true;
            this.chkPromptid3v1.BackColor = Color.Transparent;
            this.chkPromptid3v1.FlatStyle = FlatStyle.System;
            this.chkPromptid3v1.ForeColor = Color.Black;
            this.chkPromptid3v1.Location = new Point(14, 87);
            this.chkPromptid3v1.Margin = new Padding(2);
            this.chkPromptid3v1.Name = "chkPromptid3v1";
            this.chkPromptid3v1.Size = new Size(204, 22);
            this.chkPromptid3v1.TabIndex = 58;
            this.chkPromptid3v1.Text = "Prompt to remove id3v1 tags";
            this.chkPromptid3v1.UseVisualStyleBackColor = true;
            // 
            // chkPromptDelete
            // 
            this.chkPromptDelete.AutoSize = true;
            this.chkPromptDelete.BackColor = Color.Transparent;
            this.chkPromptDelete.FlatStyle = FlatStyle.System;
            this.chkPromptDelete.ForeColor = Color.Black;
            this.chkPromptDelete.Location = new Point(14, 62);
            this.chkPromptDelete.Margin = new Padding(2);
            this.chkPromptDelete.Name = "chkPromptDelete";
            this.chkPromptDelete.Size = new Size(295, 22);
            this.chkPromptDelete.TabIndex = 57;
            this.chkPromptDelete.Text = "Prompt to DELETE tracks from the hard drive";
            this.chkPromptDelete.UseVisualStyleBackColor = true;
            // 
            // chkPromptRemove
            // 
            this.chkPromptRemove.AutoSize = true;
            this.chkPromptRemove.BackColor = Color.Transparent;
            this.chkPromptRemove.FlatStyle = FlatStyle.System;
            this.chkPromptRemove.ForeColor = Color.Black;
            this.chkPromptRemove.Location = new Point(14, 37);
            this.chkPromptRemove.Margin = new Padding(2);
            this.chkPromptRemove.Name = "chkPromptRemove";
            this.chkPromptRemove.Size = new Size(273, 22);
            this.chkPromptRemove.TabIndex = 56;
            this.chkPromptRemove.Text = "Prompt to remove tracks from the library";
            this.chkPromptRemove.UseVisualStyleBackColor = true;
            // 
            // chkPromptExit
            // 
            this.chkPromptExit.AutoSize = true;
            this.chkPromptExit.BackColor = Color.Transparent;
            this.chkPromptExit.FlatStyle = FlatStyle.System;
            this.chkPromptExit.ForeColor = Color.Black;
            this.chkPromptExit.Location = new Point(14, 12);
            this.chkPromptExit.Margin = new Padding(2);
            this.chkPromptExit.Name = "chkPromptExit";
            this.chkPromptExit.Size = new Size(172, 22);
            this.chkPromptExit.TabIndex = 55;
            this.chkPromptExit.Text = "Prompt to exit program";
            this.chkPromptExit.UseVisualStyleBackColor = true;
            // 
            // chkPromptPanelDesigner
            // 
            this.chkPromptPanelDesigner.AutoSize = true;
            this.chkPromptPanelDesigner.BackColor = Color.Transparent;
            this.chkPromptPanelDesigner.FlatStyle = FlatStyle.System;
            this.chkPromptPanelDesigner.ForeColor = Color.Black;
            this.chkPromptPanelDesigner.Location = new Point(14, 162);
            this.chkPromptPanelDesigner.Margin = new Padding(2);
            this.chkPromptPanelDesigner.Name = "chkPromptPanelDesigner";
            this.chkPromptPanelDesigner.Size = new Size(276, 22);
            this.chkPromptPanelDesigner.TabIndex = 56;
            this.chkPromptPanelDesigner.Text = "Warning message for Panel Design Editor";
            this.chkPromptPanelDesigner.UseVisualStyleBackColor = true;
            // 
            // utppnlInterface
            // 
            this.utppnlInterface.Controls.Add(this.uTabInterfaceCtrl);
            this.utppnlInterface.Location = new Point(-10000, -10000);
            this.utppnlInterface.Name = "utppnlInterface";
            this.utppnlInterface.Size = new Size(814, 598);
            // 
            // uTabInterfaceCtrl
            // 
            this.uTabInterfaceCtrl.Controls.Add(this.UltraTabSharedControlsPageInterface);
            this.uTabInterfaceCtrl.Controls.Add(this.utppnlInterfaceMenu);
            this.uTabInterfaceCtrl.Controls.Add(this.UltraTabPageControl24);
            this.uTabInterfaceCtrl.Dock = DockStyle.Fill;
            this.uTabInterfaceCtrl.Location = new Point(0, 0);
            this.uTabInterfaceCtrl.Name = "uTabInterfaceCtrl";
            this.uTabInterfaceCtrl.SharedControlsPage = this.UltraTabSharedControlsPageInterface;
            this.uTabInterfaceCtrl.Size = new Size(814, 598);
            this.uTabInterfaceCtrl.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Visual_Studio;
            this.uTabInterfaceCtrl.TabIndex = 0;
            ultraTab21.Key = "Menu";
            ultraTab21.TabPage = this.utppnlInterfaceMenu;
            ultraTab21.Text = "Menu";
            ultraTab22.Key = "Prompts";
            ultraTab22.TabPage = this.UltraTabPageControl24;
            ultraTab22.Text = "Display Prompts";
            this.uTabInterfaceCtrl.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab21,
                ultraTab22
            });
            // 
            // UltraTabSharedControlsPageInterface
            // 
            this.UltraTabSharedControlsPageInterface.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPageInterface.Name = "UltraTabSharedControlsPageInterface";
            this.UltraTabSharedControlsPageInterface.Size = new Size(814, 598);
            // 
            // utppnlInterfaceMenu
            // 
            this.utppnlInterfaceMenu.Location = new Point(0, 0);
            this.utppnlInterfaceMenu.Name = "utppnlInterfaceMenu";
            this.utppnlInterfaceMenu.Size = new Size(814, 598);
            // 
            // utppnlDisplay
            // 
            this.utppnlDisplay.Controls.Add(this.pnlDisplay);
            this.utppnlDisplay.Location = new Point(1, 26);
            this.utppnlDisplay.Name = "utppnlDisplay";
            this.utppnlDisplay.Size = new Size(814, 598);
            // 
            // pnlDisplay
            // 
            this.pnlDisplay.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlDisplay.Controls.Add(this.uTabDisplay);
            this.pnlDisplay.Dock = DockStyle.Fill;
            this.pnlDisplay.ForeColor = Color.Black;
            this.pnlDisplay.Location = new Point(0, 0);
            this.pnlDisplay.Name = "pnlDisplay";
            this.pnlDisplay.Size = new Size(814, 598);
            this.pnlDisplay.TabIndex = 8;
            // 
            // uTabDisplay
            // 
            appearance10.BackColor = Color.Silver;
            appearance10.BackColor2 = Color.White;
            appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabDisplay.Appearance = appearance10;
            this.uTabDisplay.Controls.Add(this.UltraTabSharedControlsPage4);
            this.uTabDisplay.Controls.Add(this.UltraTabPageControl17);
            this.uTabDisplay.Dock = DockStyle.Fill;
            this.uTabDisplay.Location = new Point(0, 0);
            this.uTabDisplay.Margin = new Padding(2);
            this.uTabDisplay.Name = "uTabDisplay";
            this.uTabDisplay.SharedControlsPage = this.UltraTabSharedControlsPage4;
            this.uTabDisplay.Size = new Size(814, 598);
            appearance21.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabDisplay.TabHeaderAreaAppearance = appearance21;
            this.uTabDisplay.TabIndex = 18;
            this.uTabDisplay.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab.TabPage = this.UltraTabPageControl17;
            ultraTab.Text = "Display";
            this.uTabDisplay.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab
            });
            this.uTabDisplay.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabDisplay.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabDisplay.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage4
            // 
            this.UltraTabSharedControlsPage4.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage4.Margin = new Padding(2);
            this.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4";
            this.UltraTabSharedControlsPage4.Size = new Size(810, 572);
            // 
            // utppnlFonts
            // 
            this.utppnlFonts.Controls.Add(this.pnlFonts);
            this.utppnlFonts.Location = new Point(-10000, -10000);
            this.utppnlFonts.Name = "utppnlFonts";
            this.utppnlFonts.Size = new Size(814, 598);
            // 
            // pnlFonts
            // 
            this.pnlFonts.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlFonts.Controls.Add(this.uTabFonts);
            this.pnlFonts.Dock = DockStyle.Fill;
            this.pnlFonts.ForeColor = Color.Black;
            this.pnlFonts.Location = new Point(0, 0);
            this.pnlFonts.Name = "pnlFonts";
            this.pnlFonts.Size = new Size(814, 598);
            this.pnlFonts.TabIndex = 9;
            // 
            // uTabFonts
            // 
            appearance11.BackColor = Color.Silver;
            appearance11.BackColor2 = Color.White;
            appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabFonts.Appearance = appearance11;
            this.uTabFonts.Controls.Add(this.UltraTabSharedControlsPage1);
            this.uTabFonts.Controls.Add(this.UltraTabPageControl1);
            this.uTabFonts.Controls.Add(this.UltraTabPageControl9);
            this.uTabFonts.Controls.Add(this.UltraTabPageControl12);
            this.uTabFonts.Controls.Add(this.UltraTabPageControl13);
            this.uTabFonts.Dock = DockStyle.Fill;
            this.uTabFonts.Location = new Point(0, 0);
            this.uTabFonts.Margin = new Padding(2);
            this.uTabFonts.Name = "uTabFonts";
            this.uTabFonts.SharedControlsPage = this.UltraTabSharedControlsPage1;
            this.uTabFonts.Size = new Size(814, 598);
            appearance22.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabFonts.TabHeaderAreaAppearance = appearance22;
            this.uTabFonts.TabIndex = 5;
            this.uTabFonts.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab2.TabPage = this.UltraTabPageControl1;
            ultraTab2.Text = "Library Fonts";
            ultraTab3.TabPage = this.UltraTabPageControl13;
            ultraTab3.Text = "Category Fonts";
            ultraTab4.TabPage = this.UltraTabPageControl9;
            ultraTab4.Text = "Details Fonts";
            ultraTab5.TabPage = this.UltraTabPageControl12;
            ultraTab5.Text = "Clock Font";
            this.uTabFonts.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab2,
                ultraTab3,
                ultraTab4,
                ultraTab5
            });
            this.uTabFonts.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabFonts.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabFonts.UseOsThemes = Infragistics.Win.DefaultableBoolean.True;
            this.uTabFonts.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage1
            // 
            this.UltraTabSharedControlsPage1.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage1.Margin = new Padding(2);
            this.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1";
            this.UltraTabSharedControlsPage1.Size = new Size(810, 572);
            // 
            // utppnlRedMarks
            // 
            this.utppnlRedMarks.Controls.Add(this.pnlRedMarks);
            this.utppnlRedMarks.Location = new Point(-10000, -10000);
            this.utppnlRedMarks.Name = "utppnlRedMarks";
            this.utppnlRedMarks.Size = new Size(814, 598);
            // 
            // pnlRedMarks
            // 
            this.pnlRedMarks.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlRedMarks.Controls.Add(this.uTabRedMarks);
            this.pnlRedMarks.Dock = DockStyle.Fill;
            this.pnlRedMarks.ForeColor = Color.Black;
            this.pnlRedMarks.Location = new Point(0, 0);
            this.pnlRedMarks.Name = "pnlRedMarks";
            this.pnlRedMarks.Size = new Size(814, 598);
            this.pnlRedMarks.TabIndex = 12;
            // 
            // uTabRedMarks
            // 
            appearance12.BackColor = Color.Silver;
            appearance12.BackColor2 = Color.White;
            appearance12.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabRedMarks.Appearance = appearance12;
            this.uTabRedMarks.Controls.Add(this.UltraTabSharedControlsPage6);
            this.uTabRedMarks.Controls.Add(this.UltraTabPageControl18);
            this.uTabRedMarks.Dock = DockStyle.Fill;
            this.uTabRedMarks.Location = new Point(0, 0);
            this.uTabRedMarks.Margin = new Padding(2);
            this.uTabRedMarks.Name = "uTabRedMarks";
            this.uTabRedMarks.SharedControlsPage = this.UltraTabSharedControlsPage6;
            this.uTabRedMarks.Size = new Size(814, 598);
            appearance23.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabRedMarks.TabHeaderAreaAppearance = appearance23;
            this.uTabRedMarks.TabIndex = 19;
            this.uTabRedMarks.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab28.TabPage = this.UltraTabPageControl18;
            ultraTab28.Text = "Red Marks";
            this.uTabRedMarks.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab28
            });
            this.uTabRedMarks.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabRedMarks.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabRedMarks.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage6
            // 
            this.UltraTabSharedControlsPage6.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage6.Margin = new Padding(2);
            this.UltraTabSharedControlsPage6.Name = "UltraTabSharedControlsPage6";
            this.UltraTabSharedControlsPage6.Size = new Size(810, 572);
            // 
            // utppnlDateDisplay
            // 
            this.utppnlDateDisplay.Controls.Add(this.pnlDateDisplay);
            this.utppnlDateDisplay.Location = new Point(-10000, -10000);
            this.utppnlDateDisplay.Name = "utppnlDateDisplay";
            this.utppnlDateDisplay.Size = new Size(814, 598);
            // 
            // pnlDateDisplay
            // 
            this.pnlDateDisplay.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlDateDisplay.Controls.Add(this.uTabDateDisplay);
            this.pnlDateDisplay.Dock = DockStyle.Fill;
            this.pnlDateDisplay.ForeColor = Color.Black;
            this.pnlDateDisplay.Location = new Point(0, 0);
            this.pnlDateDisplay.Name = "pnlDateDisplay";
            this.pnlDateDisplay.Size = new Size(814, 598);
            this.pnlDateDisplay.TabIndex = 14;
            // 
            // uTabDateDisplay
            // 
            appearance13.BackColor = Color.Silver;
            appearance13.BackColor2 = Color.White;
            appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabDateDisplay.Appearance = appearance13;
            this.uTabDateDisplay.Controls.Add(this.UltraTabSharedControlsPage8);
            this.uTabDateDisplay.Controls.Add(this.UltraTabPageControl20);
            this.uTabDateDisplay.Dock = DockStyle.Fill;
            this.uTabDateDisplay.Location = new Point(0, 0);
            this.uTabDateDisplay.Margin = new Padding(2);
            this.uTabDateDisplay.Name = "uTabDateDisplay";
            this.uTabDateDisplay.SharedControlsPage = this.UltraTabSharedControlsPage8;
            this.uTabDateDisplay.Size = new Size(814, 598);
            appearance14.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabDateDisplay.TabHeaderAreaAppearance = appearance14;
            this.uTabDateDisplay.TabIndex = 21;
            this.uTabDateDisplay.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab26.TabPage = this.UltraTabPageControl20;
            ultraTab26.Text = "Date Display";
            this.uTabDateDisplay.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab26
            });
            this.uTabDateDisplay.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabDateDisplay.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabDateDisplay.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage8
            // 
            this.UltraTabSharedControlsPage8.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage8.Margin = new Padding(2);
            this.UltraTabSharedControlsPage8.Name = "UltraTabSharedControlsPage8";
            this.UltraTabSharedControlsPage8.Size = new Size(810, 572);
            // 
            // utppnlAudioEditor
            // 
            this.utppnlAudioEditor.Controls.Add(this.pnlAudioEditor);
            this.utppnlAudioEditor.Location = new Point(-10000, -10000);
            this.utppnlAudioEditor.Name = "utppnlAudioEditor";
            this.utppnlAudioEditor.Size = new Size(814, 598);
            // 
            // pnlAudioEditor
            // 
            this.pnlAudioEditor.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlAudioEditor.Controls.Add(this.uTabAudioEditor);
            this.pnlAudioEditor.Dock = DockStyle.Fill;
            this.pnlAudioEditor.ForeColor = Color.Black;
            this.pnlAudioEditor.Location = new Point(0, 0);
            this.pnlAudioEditor.Name = "pnlAudioEditor";
            this.pnlAudioEditor.Size = new Size(814, 598);
            this.pnlAudioEditor.TabIndex = 11;
            // 
            // uTabAudioEditor
            // 
            appearance15.BackColor = Color.Silver;
            appearance15.BackColor2 = Color.White;
            appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAudioEditor.Appearance = appearance15;
            this.uTabAudioEditor.Controls.Add(this.UltraTabSharedControlsPage3);
            this.uTabAudioEditor.Controls.Add(this.UltraTabPageControl16);
            this.uTabAudioEditor.Dock = DockStyle.Fill;
            this.uTabAudioEditor.Location = new Point(0, 0);
            this.uTabAudioEditor.Margin = new Padding(2);
            this.uTabAudioEditor.Name = "uTabAudioEditor";
            this.uTabAudioEditor.SharedControlsPage = this.UltraTabSharedControlsPage3;
            this.uTabAudioEditor.Size = new Size(814, 598);
            appearance16.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabAudioEditor.TabHeaderAreaAppearance = appearance16;
            this.uTabAudioEditor.TabIndex = 17;
            this.uTabAudioEditor.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab6.TabPage = this.UltraTabPageControl16;
            ultraTab6.Text = "Audio Editor";
            this.uTabAudioEditor.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab6
            });
            this.uTabAudioEditor.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAudioEditor.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAudioEditor.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage3
            // 
            this.UltraTabSharedControlsPage3.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage3.Margin = new Padding(2);
            this.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3";
            this.UltraTabSharedControlsPage3.Size = new Size(810, 572);
            // 
            // utppnlAudioOutput
            // 
            this.utppnlAudioOutput.Controls.Add(this.pnlAudioOutput);
            this.utppnlAudioOutput.Location = new Point(-10000, -10000);
            this.utppnlAudioOutput.Name = "utppnlAudioOutput";
            this.utppnlAudioOutput.Size = new Size(814, 598);
            // 
            // pnlAudioOutput
            // 
            this.pnlAudioOutput.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlAudioOutput.Controls.Add(this.uTabAudioOutput);
            this.pnlAudioOutput.Dock = DockStyle.Fill;
            this.pnlAudioOutput.ForeColor = Color.Black;
            this.pnlAudioOutput.Location = new Point(0, 0);
            this.pnlAudioOutput.Name = "pnlAudioOutput";
            this.pnlAudioOutput.Size = new Size(814, 598);
            this.pnlAudioOutput.TabIndex = 15;
            // 
            // uTabAudioOutput
            // 
            appearance17.BackColor = Color.Silver;
            appearance17.BackColor2 = Color.White;
            appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAudioOutput.Appearance = appearance17;
            this.uTabAudioOutput.Controls.Add(this.UltraTabSharedControlsPage9);
            this.uTabAudioOutput.Controls.Add(this.UltraTabPageControl21);
            this.uTabAudioOutput.Dock = DockStyle.Fill;
            this.uTabAudioOutput.Location = new Point(0, 0);
            this.uTabAudioOutput.Margin = new Padding(2);
            this.uTabAudioOutput.Name = "uTabAudioOutput";
            this.uTabAudioOutput.SharedControlsPage = this.UltraTabSharedControlsPage9;
            this.uTabAudioOutput.Size = new Size(814, 598);
            appearance18.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabAudioOutput.TabHeaderAreaAppearance = appearance18;
            this.uTabAudioOutput.TabIndex = 21;
            this.uTabAudioOutput.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab12.TabPage = this.UltraTabPageControl21;
            ultraTab12.Text = "Audio Output";
            this.uTabAudioOutput.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab12
            });
            this.uTabAudioOutput.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAudioOutput.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAudioOutput.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage9
            // 
            this.UltraTabSharedControlsPage9.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage9.Margin = new Padding(2);
            this.UltraTabSharedControlsPage9.Name = "UltraTabSharedControlsPage9";
            this.UltraTabSharedControlsPage9.Size = new Size(810, 572);
            // 
            // utppnlid3Tags
            // 
            this.utppnlid3Tags.Controls.Add(this.pnlid3Tags);
            this.utppnlid3Tags.Location = new Point(-10000, -10000);
            this.utppnlid3Tags.Name = "utppnlid3Tags";
            this.utppnlid3Tags.Size = new Size(814, 598);
            // 
            // pnlid3Tags
            // 
            this.pnlid3Tags.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlid3Tags.Controls.Add(this.uTabTagImport);
            this.pnlid3Tags.Dock = DockStyle.Fill;
            this.pnlid3Tags.ForeColor = Color.Black;
            this.pnlid3Tags.Location = new Point(0, 0);
            this.pnlid3Tags.Name = "pnlid3Tags";
            this.pnlid3Tags.Size = new Size(814, 598);
            this.pnlid3Tags.TabIndex = 10;
            // 
            // uTabTagImport
            // 
            appearance19.BackColor = Color.Silver;
            appearance19.BackColor2 = Color.White;
            appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabTagImport.Appearance = appearance19;
            this.uTabTagImport.Controls.Add(this.UltraTabSharedControlsPage2);
            this.uTabTagImport.Controls.Add(this.UltraTabPageControl14);
            this.uTabTagImport.Controls.Add(this.UltraTabPageControl15);
            this.uTabTagImport.Dock = DockStyle.Fill;
            this.uTabTagImport.Location = new Point(0, 0);
            this.uTabTagImport.Margin = new Padding(2);
            this.uTabTagImport.Name = "uTabTagImport";
            this.uTabTagImport.SharedControlsPage = this.UltraTabSharedControlsPage2;
            this.uTabTagImport.Size = new Size(814, 598);
            appearance20.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabTagImport.TabHeaderAreaAppearance = appearance20;
            this.uTabTagImport.TabIndex = 71;
            this.uTabTagImport.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab13.TabPage = this.UltraTabPageControl14;
            ultraTab13.Text = "File Tag Rules";
            ultraTab14.TabPage = this.UltraTabPageControl15;
            ultraTab14.Text = "Advanced";
            this.uTabTagImport.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab13,
                ultraTab14
            });
            this.uTabTagImport.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabTagImport.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabTagImport.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage2
            // 
            this.UltraTabSharedControlsPage2.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage2.Margin = new Padding(2);
            this.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2";
            this.UltraTabSharedControlsPage2.Size = new Size(810, 572);
            // 
            // utppnlAdvanced
            // 
            this.utppnlAdvanced.Controls.Add(this.pnlAdvanced);
            this.utppnlAdvanced.Location = new Point(-10000, -10000);
            this.utppnlAdvanced.Name = "utppnlAdvanced";
            this.utppnlAdvanced.Size = new Size(814, 598);
            // 
            // pnlAdvanced
            // 
            this.pnlAdvanced.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlAdvanced.Controls.Add(this.uTabAdvanced);
            this.pnlAdvanced.Dock = DockStyle.Fill;
            this.pnlAdvanced.ForeColor = Color.Black;
            this.pnlAdvanced.Location = new Point(0, 0);
            this.pnlAdvanced.Name = "pnlAdvanced";
            this.pnlAdvanced.Size = new Size(814, 598);
            this.pnlAdvanced.TabIndex = 16;
            // 
            // uTabAdvanced
            // 
            appearance24.BackColor = Color.Silver;
            appearance24.BackColor2 = Color.White;
            appearance24.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAdvanced.Appearance = appearance24;
            this.uTabAdvanced.Controls.Add(this.UltraTabSharedControlsPage10);
            this.uTabAdvanced.Controls.Add(this.UltraTabPageControl22);
            this.uTabAdvanced.Dock = DockStyle.Fill;
            this.uTabAdvanced.Location = new Point(0, 0);
            this.uTabAdvanced.Margin = new Padding(2);
            this.uTabAdvanced.Name = "uTabAdvanced";
            this.uTabAdvanced.SharedControlsPage = this.UltraTabSharedControlsPage10;
            this.uTabAdvanced.Size = new Size(814, 598);
            appearance25.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabAdvanced.TabHeaderAreaAppearance = appearance25;
            this.uTabAdvanced.TabIndex = 21;
            this.uTabAdvanced.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab29.TabPage = this.UltraTabPageControl22;
            ultraTab29.Text = "Advanced";
            this.uTabAdvanced.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab29
            });
            this.uTabAdvanced.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAdvanced.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAdvanced.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage10
            // 
            this.UltraTabSharedControlsPage10.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage10.Margin = new Padding(2);
            this.UltraTabSharedControlsPage10.Name = "UltraTabSharedControlsPage10";
            this.UltraTabSharedControlsPage10.Size = new Size(810, 572);
            // 
            // UltraTabPageControl19
            // 
            this.UltraTabPageControl19.Controls.Add(this.Panel3);
            this.UltraTabPageControl19.Location = new Point(2, 21);
            this.UltraTabPageControl19.Margin = new Padding(2);
            this.UltraTabPageControl19.Name = "UltraTabPageControl19";
            this.UltraTabPageControl19.Size = new Size(196, 77);
            // 
            // Panel3
            // 
            this.Panel3.BackColor = Color.FromArgb(239, 239, 239);
            this.Panel3.Dock = DockStyle.Fill;
            this.Panel3.ForeColor = Color.Black;
            this.Panel3.Location = new Point(0, 0);
            this.Panel3.Margin = new Padding(2);
            this.Panel3.Name = "Panel3";
            this.Panel3.Size = new Size(196, 77);
            this.Panel3.TabIndex = 0;
            // 
            // uTabMain
            // 
            this.uTabMain.Anchor = (((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right);
            this.uTabMain.Controls.Add(this.UltraTabSharedControlsPageMain);
            this.uTabMain.Controls.Add(this.utppnlDisplay);
            this.uTabMain.Controls.Add(this.utppnlFonts);
            this.uTabMain.Controls.Add(this.utppnlRedMarks);
            this.uTabMain.Controls.Add(this.utppnlDateDisplay);
            this.uTabMain.Controls.Add(this.utppnlAudioEditor);
            this.uTabMain.Controls.Add(this.utppnlAudioOutput);
            this.uTabMain.Controls.Add(this.utppnlid3Tags);
            this.uTabMain.Controls.Add(this.utppnlInterface);
            this.uTabMain.Controls.Add(this.utppnlAdvanced);
            this.uTabMain.Location = new Point(190, 12);
            this.uTabMain.Name = "uTabMain";
            this.uTabMain.SharedControlsPage = this.UltraTabSharedControlsPageMain;
            this.uTabMain.Size = new Size(818, 627);
            this.uTabMain.TabIndex = 100;
            this.uTabMain.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowFixed;
            ultraTab30.Key = "Display";
            ultraTab30.TabPage = this.utppnlDisplay;
            ultraTab31.Key = "Fonts";
            ultraTab31.TabPage = this.utppnlFonts;
            ultraTab32.Key = "Red Marks";
            ultraTab32.TabPage = this.utppnlRedMarks;
            ultraTab33.Key = "Date Display";
            ultraTab33.TabPage = this.utppnlDateDisplay;
            ultraTab34.Key = "Audio Editor";
            ultraTab34.TabPage = this.utppnlAudioEditor;
            ultraTab35.Key = "Audio Output";
            ultraTab35.TabPage = this.utppnlAudioOutput;
            ultraTab36.Key = "id3 Rules";
            ultraTab36.TabPage = this.utppnlid3Tags;
            ultraTab37.Key = "Interface";
            ultraTab37.TabPage = this.utppnlInterface;
            ultraTab38.Key = "Advanced";
            ultraTab38.TabPage = this.utppnlAdvanced;
            this.uTabMain.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab30,
                ultraTab31,
                ultraTab32,
                ultraTab33,
                ultraTab34,
                ultraTab35,
                ultraTab36,
                ultraTab37,
                ultraTab38
            });
            // 
            // UltraTabSharedControlsPageMain
            // 
            this.UltraTabSharedControlsPageMain.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPageMain.Name = "UltraTabSharedControlsPageMain";
            this.UltraTabSharedControlsPageMain.Size = new Size(814, 598);
            // 
            // UltraTabPageControl2
            // 
            this.UltraTabPageControl2.Location = new Point(-10000, -10000);
            this.UltraTabPageControl2.Name = "UltraTabPageControl2";
            this.UltraTabPageControl2.Size = new Size(700, 375);
            // 
            // UltraTabPageControl3
            // 
            this.UltraTabPageControl3.Location = new Point(-10000, -10000);
            this.UltraTabPageControl3.Name = "UltraTabPageControl3";
            this.UltraTabPageControl3.Size = new Size(700, 375);
            // 
            // UltraTabPageControl4
            // 
            this.UltraTabPageControl4.Location = new Point(-10000, -10000);
            this.UltraTabPageControl4.Name = "UltraTabPageControl4";
            this.UltraTabPageControl4.Size = new Size(700, 375);
            // 
            // UltraTabPageControl5
            // 
            this.UltraTabPageControl5.Location = new Point(-10000, -10000);
            this.UltraTabPageControl5.Name = "UltraTabPageControl5";
            this.UltraTabPageControl5.Size = new Size(700, 375);
            // 
            // UltraTabPageControl6
            // 
            this.UltraTabPageControl6.Location = new Point(-10000, -10000);
            this.UltraTabPageControl6.Name = "UltraTabPageControl6";
            this.UltraTabPageControl6.Size = new Size(700, 375);
            // 
            // UltraTabPageControl7
            // 
            this.UltraTabPageControl7.Location = new Point(-10000, -10000);
            this.UltraTabPageControl7.Name = "UltraTabPageControl7";
            this.UltraTabPageControl7.Size = new Size(700, 375);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
            this.btnCancel.BackColor = Color.FromArgb(223, 223, 223);
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.FlatAppearance.BorderSize = 0;
            this.btnCancel.FlatStyle = FlatStyle.Flat;
            this.btnCancel.ForeColor = Color.Black;
            this.btnCancel.Location = new Point(943, 650);
            this.btnCancel.Margin = new Padding(2);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(65, 33);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = false;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
            this.btnClose.BackColor = Color.FromArgb(0, 120, 215);
            this.btnClose.DialogResult = DialogResult.OK;
            this.btnClose.FlatAppearance.BorderSize = 0;
            this.btnClose.FlatStyle = FlatStyle.Flat;
            this.btnClose.ForeColor = Color.White;
            this.btnClose.Location = new Point(873, 650);
            this.btnClose.Margin = new Padding(2);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(65, 33);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "OK";
            this.btnClose.UseVisualStyleBackColor = false;
            // 
            // tmrClock
            // 
            this.tmrClock.Interval = 1000;
            // 
            // iGridPrefs
            // 
            this.iGridPrefs.Anchor = ((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left);
            this.iGridPrefs.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Image;
            this.iGridPrefs.FocusRect = false;
            this.iGridPrefs.Header.Height = 21;
            this.iGridPrefs.ImageList = this.ImageList32;
            this.iGridPrefs.Location = new Point(12, 12);
            this.iGridPrefs.Name = "iGridPrefs";
            this.iGridPrefs.RowHeader.Width = 18;
            this.iGridPrefs.Size = new Size(167, 627);
            this.iGridPrefs.TabIndex = 0;
            // 
            // ImageList32
            // 
            this.ImageList32.ImageStream = (ImageListStreamer)componentResourceManager.GetObject("ImageList32.ImageStream");
            this.ImageList32.TransparentColor = Color.Transparent;
            this.ImageList32.Images.SetKeyName(0, "Display");
            this.ImageList32.Images.SetKeyName(1, "Fonts");
            this.ImageList32.Images.SetKeyName(2, "Red Marks");
            this.ImageList32.Images.SetKeyName(3, "Date Display");
            this.ImageList32.Images.SetKeyName(4, "Audio Output");
            this.ImageList32.Images.SetKeyName(5, "id3 Rules");
            this.ImageList32.Images.SetKeyName(6, "Audio Editor");
            this.ImageList32.Images.SetKeyName(7, "Interface");
            this.ImageList32.Images.SetKeyName(8, "Advanced");
            // 
            // UltraTabPageControl8
            // 
            this.UltraTabPageControl8.Location = new Point(-10000, -10000);
            this.UltraTabPageControl8.Margin = new Padding(2);
            this.UltraTabPageControl8.Name = "UltraTabPageControl8";
            this.UltraTabPageControl8.Size = new Size(590, 295);
            // 
            // UltraTabPageControl10
            // 
            this.UltraTabPageControl10.Location = new Point(-10000, -10000);
            this.UltraTabPageControl10.Margin = new Padding(2);
            this.UltraTabPageControl10.Name = "UltraTabPageControl10";
            this.UltraTabPageControl10.Size = new Size(590, 295);
            // 
            // UltraTabPageControl11
            // 
            this.UltraTabPageControl11.Location = new Point(-10000, -10000);
            this.UltraTabPageControl11.Margin = new Padding(2);
            this.UltraTabPageControl11.Name = "UltraTabPageControl11";
            this.UltraTabPageControl11.Size = new Size(590, 295);
            // 
            // UltraTabControl1
            // 
            appearance26.BackColor = Color.Silver;
            appearance26.BackColor2 = Color.White;
            appearance26.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.UltraTabControl1.Appearance = appearance26;
            this.UltraTabControl1.Location = new Point(0, 0);
            this.UltraTabControl1.Name = "UltraTabControl1";
            this.UltraTabControl1.SharedControlsPage = this.UltraTabSharedControlsPage5;
            this.UltraTabControl1.Size = new Size(200, 100);
            this.UltraTabControl1.TabIndex = 0;
            // 
            // UltraTabSharedControlsPage5
            // 
            this.UltraTabSharedControlsPage5.Location = new Point(1, 20);
            this.UltraTabSharedControlsPage5.Margin = new Padding(2);
            this.UltraTabSharedControlsPage5.Name = "UltraTabSharedControlsPage5";
            this.UltraTabSharedControlsPage5.Size = new Size(196, 77);
            // 
            // pnlBlank
            // 
            this.pnlBlank.BackColor = Color.FromArgb(239, 239, 239);
            this.pnlBlank.Controls.Add(this.uTabBlank);
            this.pnlBlank.ForeColor = Color.Black;
            this.pnlBlank.Location = new Point(0, 0);
            this.pnlBlank.Name = "pnlBlank";
            this.pnlBlank.Size = new Size(200, 100);
            this.pnlBlank.TabIndex = 13;
            // 
            // uTabBlank
            // 
            appearance27.BackColor = Color.Silver;
            appearance27.BackColor2 = Color.White;
            appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabBlank.Appearance = appearance27;
            this.uTabBlank.Controls.Add(this.UltraTabSharedControlsPage7);
            this.uTabBlank.Controls.Add(this.UltraTabPageControl19);
            this.uTabBlank.Dock = DockStyle.Fill;
            this.uTabBlank.Location = new Point(0, 0);
            this.uTabBlank.Margin = new Padding(2);
            this.uTabBlank.Name = "uTabBlank";
            this.uTabBlank.SharedControlsPage = this.UltraTabSharedControlsPage7;
            this.uTabBlank.Size = new Size(200, 100);
            appearance28.BackColor = Color.FromArgb(169, 169, 169);
            this.uTabBlank.TabHeaderAreaAppearance = appearance28;
            this.uTabBlank.TabIndex = 20;
            ultraTab42.TabPage = this.UltraTabPageControl19;
            ultraTab42.Text = "Blank";
            this.uTabBlank.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[]
            {
                ultraTab42
            });
            this.uTabBlank.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabBlank.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabBlank.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio;
            // 
            // UltraTabSharedControlsPage7
            // 
            this.UltraTabSharedControlsPage7.Location = new Point(-10000, -10000);
            this.UltraTabSharedControlsPage7.Margin = new Padding(2);
            this.UltraTabSharedControlsPage7.Name = "UltraTabSharedControlsPage7";
            this.UltraTabSharedControlsPage7.Size = new Size(196, 77);
            // 
            // ImageList1
            // 
            this.ImageList1.ImageStream = (ImageListStreamer)componentResourceManager.GetObject("ImageList1.ImageStream");
            this.ImageList1.TransparentColor = Color.Transparent;
            this.ImageList1.Images.SetKeyName(0, "mono.png");
            this.ImageList1.Images.SetKeyName(1, "stereo.png");
            this.ImageList1.Images.SetKeyName(2, "monoL.png");
            this.ImageList1.Images.SetKeyName(3, "monoR.png");
            this.Font = new Font("Segoe UI", 9.75f);
            this.BackColor = Color.FromArgb(169, 169, 169);
            this.ClientSize = new Size(1027, 695);
            this.Controls.Add(this.uTabMain);
            this.Controls.Add(this.iGridPrefs);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnClose);
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ForeColor = Color.Black;
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Icon = (Icon)componentResourceManager.GetObject("$this.Icon");
            this.Margin = new Padding(2);
            this.Name = nameof(frmPreferences);
            this.Padding = new Padding(12);
            this.RightToLeftLayout = true;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = " AMPS Preferences";
            this.FormClosing += new FormClosingEventHandler(this.frmCustDisplay_FormClosing);
            this.Load += new EventHandler(this.frmPreferences_Load);
            this.UltraTabPageControl17.ResumeLayout(false);
            this.Panel1.ResumeLayout(false);
            this.flpDisplay.ResumeLayout(false);
            this.pnlScreenInfo.ResumeLayout(false);
            this.pnlScreenInfo.PerformLayout();
            this.pnlScaleInfo.ResumeLayout(false);
            this.pnlScaleInfo.PerformLayout();
            this.pnlHelpUtility.ResumeLayout(false);
            this.pnlHelpUtility.PerformLayout();
            this.pnlHelpPlayer.ResumeLayout(false);
            this.pnlHelpPlayer.PerformLayout();
            this.pnlPopupHover.ResumeLayout(false);
            this.pnlPopupHover.PerformLayout();
            this.pnlPopupKeyboard.ResumeLayout(false);
            this.pnlPopupKeyboard.PerformLayout();
            this.pnlPopupHoverPlaylist.ResumeLayout(false);
            this.pnlPopupHoverPlaylist.PerformLayout();
            this.pnlSplashScreen.ResumeLayout(false);
            this.pnlSplashScreen.PerformLayout();
            this.pnlMaximize.ResumeLayout(false);
            this.pnlMaximize.PerformLayout();
            this.UltraTabPageControl1.ResumeLayout(false);
            this.UltraTabPageControl1.PerformLayout();
            this.UltraColorPicker2.EndInit();
            this.UltraColorPicker1.EndInit();
            this.numFont2.EndInit();
            this.uFont2.EndInit();
            this.numFont1.EndInit();
            this.uFont1.EndInit();
            this.iGridSample.EndInit();
            this.UltraTabPageControl13.ResumeLayout(false);
            this.UltraTabPageControl13.PerformLayout();
            this.grpStyle.ResumeLayout(false);
            this.grpStyle.PerformLayout();
            this.numFont3.EndInit();
            this.uFont3.EndInit();
            this.panelCatSample.ResumeLayout(false);
            this.chkCatS4.EndInit();
            this.chkCatS3.EndInit();
            this.chkCatS2.EndInit();
            this.chkCatS1.EndInit();
            this.UltraTabPageControl9.ResumeLayout(false);
            this.UltraTabPageControl9.PerformLayout();
            this.numFont5.EndInit();
            this.uFont5.EndInit();
            this.ugBox1.EndInit();
            this.ugBox1.ResumeLayout(false);
            this.UltraExpandableGroupBoxPanel1.ResumeLayout(false);
            this.iGridFields.EndInit();
            this.numFont4.EndInit();
            this.uFont4.EndInit();
            this.UltraTabPageControl12.ResumeLayout(false);
            this.UltraTabPageControl12.PerformLayout();
            this.pnlClock.ResumeLayout(false);
            this.numFont6.EndInit();
            this.uFont6.EndInit();
            this.UltraTabPageControl18.ResumeLayout(false);
            this.Panel2.ResumeLayout(false);
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox2.PerformLayout();
            this.UltraTabPageControl20.ResumeLayout(false);
            this.Panel4.ResumeLayout(false);
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            this.UltraTabPageControl16.ResumeLayout(false);
            this.panelSound.ResumeLayout(false);
            this.panelSound.PerformLayout();
            this.UltraTabPageControl21.ResumeLayout(false);
            this.Panel5.ResumeLayout(false);
            this.Panel5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)this.pbMonoPro).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.pbMonoR).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.pbMonoL).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.pbStereo).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.pbMono).EndInit();
            this.UltraTabPageControl14.ResumeLayout(false);
            this.panelAdvanced.ResumeLayout(false);
            this.panelAdvanced.PerformLayout();
            this.iGridTagImport.EndInit();
            this.UltraTabPageControl15.ResumeLayout(false);
            this.UltraTabPageControl15.PerformLayout();
            this.iGridTags.EndInit();
            this.UltraTabPageControl22.ResumeLayout(false);
            this.Panel6.ResumeLayout(false);
            this.Panel6.PerformLayout();
            this.UltraTabPageControl24.ResumeLayout(false);
            this.UltraTabPageControl24.PerformLayout();
            this.utppnlDisplay.ResumeLayout(false);
            this.pnlDisplay.ResumeLayout(false);
            this.uTabDisplay.EndInit();
            this.uTabDisplay.ResumeLayout(false);
            this.utppnlFonts.ResumeLayout(false);
            this.pnlFonts.ResumeLayout(false);
            this.uTabFonts.EndInit();
            this.uTabFonts.ResumeLayout(false);
            this.utppnlRedMarks.ResumeLayout(false);
            this.pnlRedMarks.ResumeLayout(false);
            this.uTabRedMarks.EndInit();
            this.uTabRedMarks.ResumeLayout(false);
            this.utppnlDateDisplay.ResumeLayout(false);
            this.pnlDateDisplay.ResumeLayout(false);
            this.uTabDateDisplay.EndInit();
            this.uTabDateDisplay.ResumeLayout(false);
            this.utppnlAudioEditor.ResumeLayout(false);
            this.pnlAudioEditor.ResumeLayout(false);
            this.uTabAudioEditor.EndInit();
            this.uTabAudioEditor.ResumeLayout(false);
            this.utppnlAudioOutput.ResumeLayout(false);
            this.pnlAudioOutput.ResumeLayout(false);
            this.uTabAudioOutput.EndInit();
            this.uTabAudioOutput.ResumeLayout(false);
            this.utppnlid3Tags.ResumeLayout(false);
            this.pnlid3Tags.ResumeLayout(false);
            this.uTabTagImport.EndInit();
            this.uTabTagImport.ResumeLayout(false);
            this.utppnlAdvanced.ResumeLayout(false);
            this.pnlAdvanced.ResumeLayout(false);
            this.uTabAdvanced.EndInit();
            this.uTabAdvanced.ResumeLayout(false);
            this.UltraTabPageControl19.ResumeLayout(false);
            this.uTabInterfaceCtrl.EndInit();
            this.uTabInterfaceCtrl.ResumeLayout(false);
            this.uTabMain.EndInit();
            this.uTabMain.ResumeLayout(false);
            this.utppnlInterface.ResumeLayout(false);
            this.utppnlInterfaceMenu.ResumeLayout(false);
            this.iGridPrefs.EndInit();
            this.UltraTabControl1.EndInit();
            this.pnlBlank.ResumeLayout(false);
            this.uTabBlank.EndInit();
            this.uTabBlank.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
