using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    public partial class frmPreferences : System.Windows.Forms.Form
    {

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPreferences));
            var Appearance43 = new Infragistics.Win.Appearance();
            var Appearance44 = new Infragistics.Win.Appearance();
            var UltraTab21 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var Appearance45 = new Infragistics.Win.Appearance();
            var Appearance47 = new Infragistics.Win.Appearance();
            var Appearance49 = new Infragistics.Win.Appearance();
            var Appearance51 = new Infragistics.Win.Appearance();
            var Appearance3 = new Infragistics.Win.Appearance();
            var Appearance4 = new Infragistics.Win.Appearance();
            var Appearance9 = new Infragistics.Win.Appearance();
            var Appearance12 = new Infragistics.Win.Appearance();
            var Appearance6 = new Infragistics.Win.Appearance();
            var Appearance53 = new Infragistics.Win.Appearance();
            var UltraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var Appearance55 = new Infragistics.Win.Appearance();
            var Appearance25 = new Infragistics.Win.Appearance();
            var UltraTab15 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var Appearance16 = new Infragistics.Win.Appearance();
            var Appearance26 = new Infragistics.Win.Appearance();
            var UltraTab16 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var Appearance15 = new Infragistics.Win.Appearance();
            var Appearance11 = new Infragistics.Win.Appearance();
            var Appearance18 = new Infragistics.Win.Appearance();
            var UltraTab17 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var Appearance21 = new Infragistics.Win.Appearance();
            var Appearance32 = new Infragistics.Win.Appearance();
            var UltraTab7 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var UltraTab19 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            var Appearance23 = new Infragistics.Win.Appearance();
            var Appearance30 = new Infragistics.Win.Appearance();
            var UltraTab18 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            ImageList32 = new ImageList(this.components);
            Panel5 = new Panel();
            chkSecondTry = new CheckBox();
            cmdAmpsAudio = new FluentButton();
            cmdAmpsAudio.Click += new EventHandler(cmdAmpsAudio_Click);
            chkAmpsPreview = new CheckBox();
            cmdSetZinf = new FluentButton();
            cmdSetZinf.Click += new EventHandler(cmdSetFooBar_Click);
            cmdSetMediaPlayer = new FluentButton();
            cmdSetMediaPlayer.Click += new EventHandler(cmdSetMediaPlayer_Click);
            cmdSetWinAmp = new FluentButton();
            cmdSetWinAmp.Click += new EventHandler(cmdSetWinAmp_Click);
            Label2 = new Label();
            txtPlayTarget = new TextBox();
            txtPlayParams = new TextBox();
            txtPlayParams.Validated += new EventHandler(txtPlayParams_Validated);
            txtPlayerPath = new TextBox();
            txtPlayerPath.Validated += new EventHandler(txtPlayerPath_Validated);
            Label3 = new Label();
            Label4 = new Label();
            Label5 = new Label();
            rbExternalPlayer = new RadioButton();
            rbDefaultPlayer = new RadioButton();
            Panel1 = new Panel();
            chkHelpMediaMngr = new CheckBox();
            chkSplashScreen = new CheckBox();
            chkMaximize = new CheckBox();
            lblScreenInfo00 = new Label();
            lblScreenInfo = new Label();
            Label7 = new Label();
            Label6 = new Label();
            UltraColorPicker2 = new Infragistics.Win.UltraWinEditors.UltraColorPicker();
            UltraColorPicker2.ColorChanged += new EventHandler(UltraColorPicker2_ColorChanged);
            UltraColorPicker1 = new Infragistics.Win.UltraWinEditors.UltraColorPicker();
            UltraColorPicker1.ColorChanged += new EventHandler(UltraColorPicker1_ColorChanged);
            rbCustomColor = new RadioButton();
            rbCustomColor.CheckedChanged += new EventHandler(rbCustomColor_CheckedChanged);
            rbNormal = new RadioButton();
            rbNormal.CheckedChanged += new EventHandler(rbNormal_CheckedChanged);
            grpSlider = new GroupBox();
            sliderAlpha = new TrackBar();
            sliderAlpha.ValueChanged += new EventHandler(sliderAlpha_ValueChanged);
            lblLibraryFont = new Label();
            numFont1 = new NumericUpDown();
            numFont1.ValueChanged += new EventHandler(numFont1_ValueChanged);
            chkBold1 = new CheckBox();
            chkBold1.CheckedChanged += new EventHandler(chkBold1_CheckedChanged);
            uFont1 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            uFont1.SelectionChangeCommitted += new EventHandler(uFont1_SelectionChangeCommitted);
            uFont1.Validated += new EventHandler(uFont1_Validated);
            iGridSample = new TenTec.Windows.iGridLib.iGrid();
            panelSound = new Panel();
            cmdAudition = new FluentButton();
            cmdAudition.Click += new EventHandler(cmdAudition_Click);
            cmdAudacity = new FluentButton();
            cmdAudacity.Click += new EventHandler(cmdAudacity_Click);
            cmdGoldWave = new FluentButton();
            cmdGoldWave.Click += new EventHandler(cmdGoldWave_Click);
            Label1 = new Label();
            cmdCE2000 = new FluentButton();
            cmdCE2000.Click += new EventHandler(cmdCE2000_Click);
            txtTargetCommand = new TextBox();
            txtParams = new TextBox();
            txtParams.Validated += new EventHandler(txtParams_Validated);
            txtPath = new TextBox();
            txtPath.Validated += new EventHandler(txtPath_Validated);
            lblTargetCommand = new Label();
            lblParams = new Label();
            lblPath = new Label();
            rbEditor = new RadioButton();
            rbNone = new RadioButton();
            Panel3 = new Panel();
            Panel6 = new Panel();
            chkMinTools = new CheckBox();
            chkAMPSHighLight = new CheckBox();
            chkPromptDelete = new CheckBox();
            chkPromptRemove = new CheckBox();
            chkPromptAPEtags = new CheckBox();
            chkPromptid3v2 = new CheckBox();
            chkPromptid3v1 = new CheckBox();
            chkPromptExit = new CheckBox();
            Panel4 = new Panel();
            chkAutoYear = new CheckBox();
            chkAutoYear.CheckedChanged += new EventHandler(chkAutoYear_CheckedChanged);
            chkAutoAlbum = new CheckBox();
            chkAutoAlbum.CheckedChanged += new EventHandler(chkAutoAlbum_CheckedChanged);
            chkAutoArtist = new CheckBox();
            chkAutoArtist.CheckedChanged += new EventHandler(chkAutoArtist_CheckedChanged);
            pnlAudioPlayer = new Panel();
            uTabAudioPlayer = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage9 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            grpStyle = new GroupBox();
            rbStyle8 = new RadioButton();
            rbStyle7 = new RadioButton();
            rbStyle6 = new RadioButton();
            rbStyle5 = new RadioButton();
            rbStyle4 = new RadioButton();
            rbStyle3 = new RadioButton();
            rbStyle2 = new RadioButton();
            rbStyle1 = new RadioButton();
            lblCatFont = new Label();
            numFont3 = new NumericUpDown();
            numFont3.ValueChanged += new EventHandler(numFont3_ValueChanged);
            chkBold3 = new CheckBox();
            chkBold3.CheckedChanged += new EventHandler(chkBold3_CheckedChanged);
            uFont3 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            uFont3.SelectionChangeCommitted += new EventHandler(uFont3_SelectionChangeCommitted);
            uFont3.Validated += new EventHandler(uFont3_Validated);
            panelCatSample = new Panel();
            chkCatS4 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            chkCatS3 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            chkCatS2 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            chkCatS1 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            lblPropHeading = new Label();
            numFont5 = new NumericUpDown();
            numFont5.ValueChanged += new EventHandler(numFont5_ValueChanged);
            uFont5 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            uFont5.SelectionChangeCommitted += new EventHandler(uFont5_SelectionChangeCommitted);
            uFont5.Validated += new EventHandler(uFont5_Validated);
            ugBox1 = new Infragistics.Win.Misc.UltraExpandableGroupBox();
            UltraExpandableGroupBoxPanel1 = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
            IGridFields = new TenTec.Windows.iGridLib.iGrid();
            lblPropertiesFont = new Label();
            numFont4 = new NumericUpDown();
            numFont4.ValueChanged += new EventHandler(numFont4_ValueChanged);
            chkBold4 = new CheckBox();
            chkBold4.CheckedChanged += new EventHandler(chkBold4_CheckedChanged);
            uFont4 = new Infragistics.Win.UltraWinEditors.UltraFontNameEditor();
            uFont4.SelectionChangeCommitted += new EventHandler(uFont4_SelectionChangeCommitted);
            uFont4.Validated += new EventHandler(uFont4_Validated);
            btnCancel = new FluentButton();
            btnCancel.Click += new EventHandler(btnCancel_Click);
            btnClose = new FluentButton();
            btnClose.Click += new EventHandler(btnClose_Click);
            tmrClock = new Timer(this.components);
            iGridPrefs = new TenTec.Windows.iGridLib.iGrid();
            iGridPrefs.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(iGridPrefs_CurRowChanged);
            pnlDisplay = new Panel();
            uTabDisplay = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage4 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            pnlFonts = new Panel();
            uTabFonts = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            UltraTabPageControl8 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl10 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl11 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            pnlAudioEditor = new Panel();
            uTabAudioEditor = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage3 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            UltraTabControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage5 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            pnlBlank = new Panel();
            uTabBlank = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage7 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            pnlAdvanced = new Panel();
            uTabAdvanced = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage10 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            ImageList1 = new ImageList(this.components);
            pnlAutoComplete = new Panel();
            uTabAutoComplete = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            UltraTabSharedControlsPage2 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            UltraTabPageControl22 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl15 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl17 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl21 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl16 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl19 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl14 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl13 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl9 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl12 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl5 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl6 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl7 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            UltraTabPageControl21.SuspendLayout();
            Panel5.SuspendLayout();
            UltraTabPageControl17.SuspendLayout();
            Panel1.SuspendLayout();
            UltraTabPageControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)UltraColorPicker2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)UltraColorPicker1).BeginInit();
            grpSlider.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)sliderAlpha).BeginInit();
            ((System.ComponentModel.ISupportInitialize)numFont1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)uFont1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)iGridSample).BeginInit();
            UltraTabPageControl16.SuspendLayout();
            panelSound.SuspendLayout();
            UltraTabPageControl19.SuspendLayout();
            UltraTabPageControl22.SuspendLayout();
            Panel6.SuspendLayout();
            UltraTabPageControl15.SuspendLayout();
            UltraTabPageControl14.SuspendLayout();
            Panel4.SuspendLayout();
            pnlAudioPlayer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabAudioPlayer).BeginInit();
            uTabAudioPlayer.SuspendLayout();
            UltraTabPageControl13.SuspendLayout();
            grpStyle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)numFont3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)uFont3).BeginInit();
            panelCatSample.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)chkCatS4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)chkCatS3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)chkCatS2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)chkCatS1).BeginInit();
            UltraTabPageControl9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)numFont5).BeginInit();
            ((System.ComponentModel.ISupportInitialize)uFont5).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ugBox1).BeginInit();
            ugBox1.SuspendLayout();
            UltraExpandableGroupBoxPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)IGridFields).BeginInit();
            ((System.ComponentModel.ISupportInitialize)numFont4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)uFont4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)iGridPrefs).BeginInit();
            pnlDisplay.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabDisplay).BeginInit();
            uTabDisplay.SuspendLayout();
            pnlFonts.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabFonts).BeginInit();
            uTabFonts.SuspendLayout();
            pnlAudioEditor.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabAudioEditor).BeginInit();
            uTabAudioEditor.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)UltraTabControl1).BeginInit();
            pnlBlank.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabBlank).BeginInit();
            uTabBlank.SuspendLayout();
            pnlAdvanced.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabAdvanced).BeginInit();
            uTabAdvanced.SuspendLayout();
            pnlAutoComplete.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)uTabAutoComplete).BeginInit();
            uTabAutoComplete.SuspendLayout();
            this.SuspendLayout();
            // 
            // UltraTabPageControl21
            // 
            UltraTabPageControl21.Controls.Add(Panel5);
            this.UltraTabPageControl21.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl21.Margin = new Padding(2);
            this.UltraTabPageControl21.Name = "UltraTabPageControl21";
            this.UltraTabPageControl21.Size = new System.Drawing.Size(509, 94);
            // 
            // Panel5
            // 
            Panel5.BackColor = System.Drawing.Color.Transparent;
            Panel5.Controls.Add(chkSecondTry);
            Panel5.Controls.Add(cmdAmpsAudio);
            Panel5.Controls.Add(chkAmpsPreview);
            Panel5.Controls.Add(cmdSetZinf);
            Panel5.Controls.Add(cmdSetMediaPlayer);
            Panel5.Controls.Add(cmdSetWinAmp);
            Panel5.Controls.Add(Label2);
            Panel5.Controls.Add(txtPlayTarget);
            Panel5.Controls.Add(txtPlayParams);
            Panel5.Controls.Add(txtPlayerPath);
            Panel5.Controls.Add(Label3);
            Panel5.Controls.Add(Label4);
            Panel5.Controls.Add(Label5);
            Panel5.Controls.Add(rbExternalPlayer);
            Panel5.Controls.Add(rbDefaultPlayer);
            Panel5.Dock = DockStyle.Fill;
            Panel5.Location = new System.Drawing.Point(0, 0);
            Panel5.Margin = new Padding(2);
            Panel5.Name = "Panel5";
            Panel5.Size = new System.Drawing.Size(509, 94);
            Panel5.TabIndex = 0;
            // 
            // chkSecondTry
            // 
            chkSecondTry.AutoSize = true;
            chkSecondTry.Checked = true;
            chkSecondTry.CheckState = CheckState.Checked;
            chkSecondTry.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkSecondTry.Location = new System.Drawing.Point(16, 40);
            chkSecondTry.Name = "chkSecondTry";
            chkSecondTry.Size = new System.Drawing.Size(226, 17);
            chkSecondTry.TabIndex = 33;
            chkSecondTry.Text = "Try another player if the file doesn't open";
            chkSecondTry.UseVisualStyleBackColor = true;
            // 
            // cmdAmpsAudio
            // 
            cmdAmpsAudio.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdAmpsAudio.Location = new System.Drawing.Point(343, 16);
            cmdAmpsAudio.Name = "cmdAmpsAudio";
            cmdAmpsAudio.Size = new System.Drawing.Size(120, 23);
            cmdAmpsAudio.TabIndex = 32;
            cmdAmpsAudio.Text = "Configure Audio";
            cmdAmpsAudio.UseVisualStyleBackColor = true;
            // 
            // chkAmpsPreview
            // 
            chkAmpsPreview.AutoSize = true;
            chkAmpsPreview.Checked = true;
            chkAmpsPreview.CheckState = CheckState.Checked;
            chkAmpsPreview.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkAmpsPreview.Location = new System.Drawing.Point(15, 16);
            chkAmpsPreview.Name = "chkAmpsPreview";
            chkAmpsPreview.Size = new System.Drawing.Size(301, 17);
            chkAmpsPreview.TabIndex = 30;
            chkAmpsPreview.Text = "Use the AMPS preview player (requires AMPS installation)";
            chkAmpsPreview.UseVisualStyleBackColor = true;
            // 
            // cmdSetZinf
            // 
            cmdSetZinf.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdSetZinf.Location = new System.Drawing.Point(291, 293);
            cmdSetZinf.Margin = new Padding(2);
            cmdSetZinf.Name = "cmdSetZinf";
            cmdSetZinf.Size = new System.Drawing.Size(87, 24);
            cmdSetZinf.TabIndex = 29;
            cmdSetZinf.Text = "Zinf";
            cmdSetZinf.UseVisualStyleBackColor = true;
            // 
            // cmdSetMediaPlayer
            // 
            cmdSetMediaPlayer.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdSetMediaPlayer.Location = new System.Drawing.Point(99, 293);
            cmdSetMediaPlayer.Margin = new Padding(2);
            cmdSetMediaPlayer.Name = "cmdSetMediaPlayer";
            cmdSetMediaPlayer.Size = new System.Drawing.Size(87, 24);
            cmdSetMediaPlayer.TabIndex = 28;
            cmdSetMediaPlayer.Text = "Media Player";
            cmdSetMediaPlayer.UseVisualStyleBackColor = true;
            // 
            // cmdSetWinAmp
            // 
            cmdSetWinAmp.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdSetWinAmp.Location = new System.Drawing.Point(195, 293);
            cmdSetWinAmp.Margin = new Padding(2);
            cmdSetWinAmp.Name = "cmdSetWinAmp";
            cmdSetWinAmp.Size = new System.Drawing.Size(87, 24);
            cmdSetWinAmp.TabIndex = 22;
            cmdSetWinAmp.Text = "WinAmp";
            cmdSetWinAmp.UseVisualStyleBackColor = true;
            // 
            // Label2
            // 
            Label2.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label2.Location = new System.Drawing.Point(96, 275);
            Label2.Margin = new Padding(2, 0, 2, 0);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(367, 19);
            Label2.TabIndex = 21;
            Label2.Text = "Presets";
            // 
            // txtPlayTarget
            // 
            txtPlayTarget.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            txtPlayTarget.Location = new System.Drawing.Point(83, 237);
            txtPlayTarget.Margin = new Padding(2);
            txtPlayTarget.Name = "txtPlayTarget";
            txtPlayTarget.Size = new System.Drawing.Size(368, 21);
            txtPlayTarget.TabIndex = 20;
            // 
            // txtPlayParams
            // 
            txtPlayParams.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            txtPlayParams.Location = new System.Drawing.Point(84, 182);
            txtPlayParams.Margin = new Padding(2);
            txtPlayParams.Name = "txtPlayParams";
            txtPlayParams.Size = new System.Drawing.Size(367, 21);
            txtPlayParams.TabIndex = 19;
            // 
            // txtPlayerPath
            // 
            txtPlayerPath.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
            txtPlayerPath.AutoCompleteSource = AutoCompleteSource.FileSystem;
            txtPlayerPath.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            txtPlayerPath.Location = new System.Drawing.Point(84, 130);
            txtPlayerPath.Margin = new Padding(2);
            txtPlayerPath.Name = "txtPlayerPath";
            txtPlayerPath.Size = new System.Drawing.Size(368, 21);
            txtPlayerPath.TabIndex = 18;
            // 
            // Label3
            // 
            Label3.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label3.Location = new System.Drawing.Point(84, 216);
            Label3.Margin = new Padding(2, 0, 2, 0);
            Label3.Name = "Label3";
            Label3.Size = new System.Drawing.Size(367, 19);
            Label3.TabIndex = 17;
            Label3.Text = "Target command for Play Track";
            // 
            // Label4
            // 
            Label4.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label4.Location = new System.Drawing.Point(82, 160);
            Label4.Margin = new Padding(2, 0, 2, 0);
            Label4.Name = "Label4";
            Label4.Size = new System.Drawing.Size(103, 19);
            Label4.TabIndex = 16;
            Label4.Text = "Parameters";
            // 
            // Label5
            // 
            Label5.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label5.Location = new System.Drawing.Point(84, 109);
            Label5.Margin = new Padding(2, 0, 2, 0);
            Label5.Name = "Label5";
            Label5.Size = new System.Drawing.Size(367, 19);
            Label5.TabIndex = 15;
            Label5.Text = "Program Path";
            // 
            // rbExternalPlayer
            // 
            rbExternalPlayer.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            rbExternalPlayer.Location = new System.Drawing.Point(16, 88);
            rbExternalPlayer.Margin = new Padding(2);
            rbExternalPlayer.Name = "rbExternalPlayer";
            rbExternalPlayer.Size = new System.Drawing.Size(467, 17);
            rbExternalPlayer.TabIndex = 14;
            rbExternalPlayer.Text = "Use 3rd party player";
            rbExternalPlayer.UseVisualStyleBackColor = true;
            // 
            // rbDefaultPlayer
            // 
            rbDefaultPlayer.Checked = true;
            rbDefaultPlayer.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            rbDefaultPlayer.Location = new System.Drawing.Point(16, 64);
            rbDefaultPlayer.Margin = new Padding(2);
            rbDefaultPlayer.Name = "rbDefaultPlayer";
            rbDefaultPlayer.Size = new System.Drawing.Size(467, 20);
            rbDefaultPlayer.TabIndex = 13;
            rbDefaultPlayer.TabStop = true;
            rbDefaultPlayer.Text = "Run the media (player selected by file type)";
            rbDefaultPlayer.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl17
            // 
            UltraTabPageControl17.Controls.Add(Panel1);
            this.UltraTabPageControl17.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl17.Margin = new Padding(2);
            this.UltraTabPageControl17.Name = "UltraTabPageControl17";
            this.UltraTabPageControl17.Size = new System.Drawing.Size(121, 80);
            // 
            // Panel1
            // 
            Panel1.BackColor = System.Drawing.Color.Transparent;
            Panel1.Controls.Add(chkHelpMediaMngr);
            Panel1.Controls.Add(chkSplashScreen);
            Panel1.Controls.Add(chkMaximize);
            Panel1.Controls.Add(lblScreenInfo00);
            Panel1.Controls.Add(lblScreenInfo);
            Panel1.Dock = DockStyle.Fill;
            Panel1.Location = new System.Drawing.Point(0, 0);
            Panel1.Margin = new Padding(2);
            Panel1.Name = "Panel1";
            Panel1.Size = new System.Drawing.Size(121, 80);
            Panel1.TabIndex = 0;
            // 
            // chkHelpMediaMngr
            // 
            chkHelpMediaMngr.BackColor = System.Drawing.Color.Transparent;
            chkHelpMediaMngr.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkHelpMediaMngr.Location = new System.Drawing.Point(15, 181);
            chkHelpMediaMngr.Margin = new Padding(2);
            chkHelpMediaMngr.Name = "chkHelpMediaMngr";
            chkHelpMediaMngr.Size = new System.Drawing.Size(508, 20);
            chkHelpMediaMngr.TabIndex = 20;
            chkHelpMediaMngr.Text = "Show help balloons in Media Manager";
            chkHelpMediaMngr.UseVisualStyleBackColor = false;
            // 
            // chkSplashScreen
            // 
            chkSplashScreen.BackColor = System.Drawing.Color.Transparent;
            chkSplashScreen.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkSplashScreen.Location = new System.Drawing.Point(15, 118);
            chkSplashScreen.Margin = new Padding(2);
            chkSplashScreen.Name = "chkSplashScreen";
            chkSplashScreen.Size = new System.Drawing.Size(508, 20);
            chkSplashScreen.TabIndex = 18;
            chkSplashScreen.Text = "Show splash screen";
            chkSplashScreen.UseVisualStyleBackColor = false;
            // 
            // chkMaximize
            // 
            chkMaximize.BackColor = System.Drawing.Color.Transparent;
            chkMaximize.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkMaximize.Location = new System.Drawing.Point(15, 93);
            chkMaximize.Margin = new Padding(2);
            chkMaximize.Name = "chkMaximize";
            chkMaximize.Size = new System.Drawing.Size(508, 20);
            chkMaximize.TabIndex = 17;
            chkMaximize.Text = "Maximize on load";
            chkMaximize.UseVisualStyleBackColor = false;
            // 
            // lblScreenInfo00
            // 
            lblScreenInfo00.BackColor = System.Drawing.Color.Transparent;
            lblScreenInfo00.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblScreenInfo00.Location = new System.Drawing.Point(30, 40);
            lblScreenInfo00.Margin = new Padding(2, 0, 2, 0);
            lblScreenInfo00.Name = "lblScreenInfo00";
            lblScreenInfo00.Size = new System.Drawing.Size(508, 20);
            lblScreenInfo00.TabIndex = 16;
            lblScreenInfo00.Text = "1024 x 768";
            // 
            // lblScreenInfo
            // 
            lblScreenInfo.BackColor = System.Drawing.Color.Transparent;
            lblScreenInfo.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblScreenInfo.Location = new System.Drawing.Point(19, 18);
            lblScreenInfo.Margin = new Padding(2, 0, 2, 0);
            lblScreenInfo.Name = "lblScreenInfo";
            lblScreenInfo.Size = new System.Drawing.Size(508, 20);
            lblScreenInfo.TabIndex = 15;
            lblScreenInfo.Text = "Your Screen Resolution:";
            // 
            // UltraTabPageControl1
            // 
            UltraTabPageControl1.Controls.Add(Label7);
            UltraTabPageControl1.Controls.Add(Label6);
            UltraTabPageControl1.Controls.Add(UltraColorPicker2);
            UltraTabPageControl1.Controls.Add(UltraColorPicker1);
            UltraTabPageControl1.Controls.Add(rbCustomColor);
            UltraTabPageControl1.Controls.Add(rbNormal);
            UltraTabPageControl1.Controls.Add(grpSlider);
            UltraTabPageControl1.Controls.Add(lblLibraryFont);
            UltraTabPageControl1.Controls.Add(numFont1);
            UltraTabPageControl1.Controls.Add(chkBold1);
            UltraTabPageControl1.Controls.Add(uFont1);
            UltraTabPageControl1.Controls.Add(iGridSample);
            this.UltraTabPageControl1.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl1.Margin = new Padding(2);
            this.UltraTabPageControl1.Name = "UltraTabPageControl1";
            this.UltraTabPageControl1.Size = new System.Drawing.Size(99, 41);
            // 
            // Label7
            // 
            Label7.BackColor = System.Drawing.Color.Transparent;
            Label7.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label7.Location = new System.Drawing.Point(62, 173);
            Label7.Margin = new Padding(2, 0, 2, 0);
            Label7.Name = "Label7";
            Label7.Size = new System.Drawing.Size(52, 18);
            Label7.TabIndex = 25;
            Label7.Text = "Color2:";
            // 
            // Label6
            // 
            Label6.BackColor = System.Drawing.Color.Transparent;
            Label6.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label6.Location = new System.Drawing.Point(62, 148);
            Label6.Margin = new Padding(2, 0, 2, 0);
            Label6.Name = "Label6";
            Label6.Size = new System.Drawing.Size(52, 18);
            Label6.TabIndex = 24;
            Label6.Text = "Color1:";
            // 
            // UltraColorPicker2
            // 
            UltraColorPicker2.Color = System.Drawing.SystemColors.Window;
            UltraColorPicker2.Location = new System.Drawing.Point(143, 170);
            UltraColorPicker2.Name = "UltraColorPicker2";
            UltraColorPicker2.Size = new System.Drawing.Size(185, 23);
            UltraColorPicker2.TabIndex = 23;
            UltraColorPicker2.Text = "Window";
            // 
            // UltraColorPicker1
            // 
            UltraColorPicker1.Color = System.Drawing.SystemColors.Window;
            UltraColorPicker1.Location = new System.Drawing.Point(143, 143);
            UltraColorPicker1.Name = "UltraColorPicker1";
            UltraColorPicker1.Size = new System.Drawing.Size(185, 23);
            UltraColorPicker1.TabIndex = 22;
            UltraColorPicker1.Text = "Window";
            // 
            // rbCustomColor
            // 
            rbCustomColor.AutoSize = true;
            rbCustomColor.BackColor = System.Drawing.Color.Transparent;
            rbCustomColor.Location = new System.Drawing.Point(30, 116);
            rbCustomColor.Name = "rbCustomColor";
            rbCustomColor.Size = new System.Drawing.Size(167, 18);
            rbCustomColor.TabIndex = 21;
            rbCustomColor.Text = "Specify background colors";
            rbCustomColor.UseVisualStyleBackColor = false;
            // 
            // rbNormal
            // 
            rbNormal.AutoSize = true;
            rbNormal.BackColor = System.Drawing.Color.Transparent;
            rbNormal.Checked = true;
            rbNormal.Location = new System.Drawing.Point(30, 94);
            rbNormal.Name = "rbNormal";
            rbNormal.Size = new System.Drawing.Size(185, 18);
            rbNormal.TabIndex = 20;
            rbNormal.TabStop = true;
            rbNormal.Text = "Use default background color";
            rbNormal.UseVisualStyleBackColor = false;
            // 
            // grpSlider
            // 
            grpSlider.BackColor = System.Drawing.Color.Transparent;
            grpSlider.Controls.Add(sliderAlpha);
            grpSlider.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            grpSlider.Location = new System.Drawing.Point(21, 214);
            grpSlider.Margin = new Padding(2);
            grpSlider.Name = "grpSlider";
            grpSlider.Padding = new Padding(2);
            grpSlider.Size = new System.Drawing.Size(266, 58);
            grpSlider.TabIndex = 19;
            grpSlider.TabStop = false;
            grpSlider.Text = "Scrollbar Transparency (Alpha):";
            // 
            // sliderAlpha
            // 
            sliderAlpha.AutoSize = false;
            sliderAlpha.LargeChange = 10;
            sliderAlpha.Location = new System.Drawing.Point(9, 18);
            sliderAlpha.Margin = new Padding(2);
            sliderAlpha.Maximum = 100;
            sliderAlpha.Name = "sliderAlpha";
            sliderAlpha.Size = new System.Drawing.Size(246, 27);
            sliderAlpha.TabIndex = 19;
            sliderAlpha.TickStyle = TickStyle.None;
            // 
            // lblLibraryFont
            // 
            lblLibraryFont.BackColor = System.Drawing.Color.Transparent;
            lblLibraryFont.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblLibraryFont.Location = new System.Drawing.Point(19, 26);
            lblLibraryFont.Margin = new Padding(2, 0, 2, 0);
            lblLibraryFont.Name = "lblLibraryFont";
            lblLibraryFont.Size = new System.Drawing.Size(327, 18);
            lblLibraryFont.TabIndex = 6;
            lblLibraryFont.Text = "Library Font:";
            // 
            // numFont1
            // 
            numFont1.Location = new System.Drawing.Point(218, 47);
            numFont1.Margin = new Padding(2);
            numFont1.Maximum = new decimal(new int[] { 20, 0, 0, 0 });
            numFont1.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont1.Name = "numFont1";
            numFont1.Size = new System.Drawing.Size(58, 22);
            numFont1.TabIndex = 4;
            numFont1.Value = new decimal(new int[] { 8, 0, 0, 0 });
            // 
            // chkBold1
            // 
            chkBold1.AutoSize = true;
            chkBold1.BackColor = System.Drawing.Color.Transparent;
            chkBold1.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkBold1.Location = new System.Drawing.Point(282, 49);
            chkBold1.Margin = new Padding(2);
            chkBold1.Name = "chkBold1";
            chkBold1.Size = new System.Drawing.Size(46, 17);
            chkBold1.TabIndex = 3;
            chkBold1.Text = "Bold";
            chkBold1.UseVisualStyleBackColor = false;
            // 
            // uFont1
            // 
            uFont1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont1.LimitToList = true;
            uFont1.Location = new System.Drawing.Point(30, 47);
            uFont1.Margin = new Padding(2);
            uFont1.Name = "uFont1";
            uFont1.ShowFontTypeIndicator = false;
            uFont1.Size = new System.Drawing.Size(182, 23);
            uFont1.TabIndex = 1;
            uFont1.Text = "Font1";
            // 
            // iGridSample
            // 
            iGridSample.ForeColor = System.Drawing.SystemColors.WindowText;
            iGridSample.Header.Height = 21;
            iGridSample.Location = new System.Drawing.Point(350, 40);
            iGridSample.Margin = new Padding(2);
            iGridSample.Name = "iGridSample";
            iGridSample.Size = new System.Drawing.Size(219, 191);
            iGridSample.TabIndex = 0;
            iGridSample.TreeCol = null;
            iGridSample.TreeLines.Color = System.Drawing.SystemColors.WindowText;
            // 
            // UltraTabPageControl16
            // 
            UltraTabPageControl16.Controls.Add(panelSound);
            this.UltraTabPageControl16.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl16.Margin = new Padding(2);
            this.UltraTabPageControl16.Name = "UltraTabPageControl16";
            this.UltraTabPageControl16.Size = new System.Drawing.Size(113, 19);
            // 
            // panelSound
            // 
            panelSound.BackColor = System.Drawing.Color.Transparent;
            panelSound.Controls.Add(cmdAudition);
            panelSound.Controls.Add(cmdAudacity);
            panelSound.Controls.Add(cmdGoldWave);
            panelSound.Controls.Add(Label1);
            panelSound.Controls.Add(cmdCE2000);
            panelSound.Controls.Add(txtTargetCommand);
            panelSound.Controls.Add(txtParams);
            panelSound.Controls.Add(txtPath);
            panelSound.Controls.Add(lblTargetCommand);
            panelSound.Controls.Add(lblParams);
            panelSound.Controls.Add(lblPath);
            panelSound.Controls.Add(rbEditor);
            panelSound.Controls.Add(rbNone);
            panelSound.Dock = DockStyle.Fill;
            panelSound.Location = new System.Drawing.Point(0, 0);
            panelSound.Margin = new Padding(2);
            panelSound.Name = "panelSound";
            panelSound.Size = new System.Drawing.Size(113, 19);
            panelSound.TabIndex = 0;
            // 
            // cmdAudition
            // 
            cmdAudition.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdAudition.Location = new System.Drawing.Point(181, 271);
            cmdAudition.Margin = new Padding(2);
            cmdAudition.Name = "cmdAudition";
            cmdAudition.Size = new System.Drawing.Size(87, 24);
            cmdAudition.TabIndex = 13;
            cmdAudition.Text = "Audition 2.0";
            cmdAudition.UseVisualStyleBackColor = true;
            // 
            // cmdAudacity
            // 
            cmdAudacity.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdAudacity.Location = new System.Drawing.Point(84, 271);
            cmdAudacity.Margin = new Padding(2);
            cmdAudacity.Name = "cmdAudacity";
            cmdAudacity.Size = new System.Drawing.Size(87, 24);
            cmdAudacity.TabIndex = 12;
            cmdAudacity.Text = "Audacity";
            cmdAudacity.UseVisualStyleBackColor = true;
            // 
            // cmdGoldWave
            // 
            cmdGoldWave.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdGoldWave.Location = new System.Drawing.Point(364, 271);
            cmdGoldWave.Margin = new Padding(2);
            cmdGoldWave.Name = "cmdGoldWave";
            cmdGoldWave.Size = new System.Drawing.Size(87, 24);
            cmdGoldWave.TabIndex = 11;
            cmdGoldWave.Text = "Goldwave";
            cmdGoldWave.UseVisualStyleBackColor = true;
            // 
            // Label1
            // 
            Label1.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            Label1.Location = new System.Drawing.Point(82, 250);
            Label1.Margin = new Padding(2, 0, 2, 0);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(367, 19);
            Label1.TabIndex = 10;
            Label1.Text = "Presets";
            // 
            // cmdCE2000
            // 
            cmdCE2000.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            cmdCE2000.Location = new System.Drawing.Point(272, 271);
            cmdCE2000.Margin = new Padding(2);
            cmdCE2000.Name = "cmdCE2000";
            cmdCE2000.Size = new System.Drawing.Size(87, 24);
            cmdCE2000.TabIndex = 9;
            cmdCE2000.Text = "Cool Edit 2000";
            cmdCE2000.UseVisualStyleBackColor = true;
            // 
            // txtTargetCommand
            // 
            txtTargetCommand.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            txtTargetCommand.Location = new System.Drawing.Point(84, 215);
            txtTargetCommand.Margin = new Padding(2);
            txtTargetCommand.Name = "txtTargetCommand";
            txtTargetCommand.Size = new System.Drawing.Size(368, 21);
            txtTargetCommand.TabIndex = 8;
            // 
            // txtParams
            // 
            txtParams.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            txtParams.Location = new System.Drawing.Point(84, 158);
            txtParams.Margin = new Padding(2);
            txtParams.Name = "txtParams";
            txtParams.Size = new System.Drawing.Size(368, 21);
            txtParams.TabIndex = 7;
            // 
            // txtPath
            // 
            txtPath.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            txtPath.Location = new System.Drawing.Point(84, 106);
            txtPath.Margin = new Padding(2);
            txtPath.Name = "txtPath";
            txtPath.Size = new System.Drawing.Size(368, 21);
            txtPath.TabIndex = 6;
            // 
            // lblTargetCommand
            // 
            lblTargetCommand.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblTargetCommand.Location = new System.Drawing.Point(82, 194);
            lblTargetCommand.Margin = new Padding(2, 0, 2, 0);
            lblTargetCommand.Name = "lblTargetCommand";
            lblTargetCommand.Size = new System.Drawing.Size(367, 19);
            lblTargetCommand.TabIndex = 5;
            lblTargetCommand.Text = "Target Command for Edit Track";
            // 
            // lblParams
            // 
            lblParams.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblParams.Location = new System.Drawing.Point(82, 136);
            lblParams.Margin = new Padding(2, 0, 2, 0);
            lblParams.Name = "lblParams";
            lblParams.Size = new System.Drawing.Size(369, 19);
            lblParams.TabIndex = 4;
            lblParams.Text = "Parameters";
            // 
            // lblPath
            // 
            lblPath.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblPath.Location = new System.Drawing.Point(84, 85);
            lblPath.Margin = new Padding(2, 0, 2, 0);
            lblPath.Name = "lblPath";
            lblPath.Size = new System.Drawing.Size(367, 19);
            lblPath.TabIndex = 2;
            lblPath.Text = "Program Path";
            // 
            // rbEditor
            // 
            rbEditor.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            rbEditor.Location = new System.Drawing.Point(16, 59);
            rbEditor.Margin = new Padding(2);
            rbEditor.Name = "rbEditor";
            rbEditor.Size = new System.Drawing.Size(467, 17);
            rbEditor.TabIndex = 1;
            rbEditor.Text = "Use Sound Editor:";
            rbEditor.UseVisualStyleBackColor = true;
            // 
            // rbNone
            // 
            rbNone.Checked = true;
            rbNone.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            rbNone.Location = new System.Drawing.Point(16, 22);
            rbNone.Margin = new Padding(2);
            rbNone.Name = "rbNone";
            rbNone.Size = new System.Drawing.Size(467, 20);
            rbNone.TabIndex = 0;
            rbNone.TabStop = true;
            rbNone.Text = "None";
            rbNone.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl19
            // 
            UltraTabPageControl19.Controls.Add(Panel3);
            this.UltraTabPageControl19.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl19.Margin = new Padding(2);
            this.UltraTabPageControl19.Name = "UltraTabPageControl19";
            this.UltraTabPageControl19.Size = new System.Drawing.Size(581, 20);
            // 
            // Panel3
            // 
            Panel3.BackColor = System.Drawing.Color.Transparent;
            Panel3.Dock = DockStyle.Fill;
            Panel3.Location = new System.Drawing.Point(0, 0);
            Panel3.Margin = new Padding(2);
            Panel3.Name = "Panel3";
            Panel3.Size = new System.Drawing.Size(581, 20);
            Panel3.TabIndex = 0;
            // 
            // UltraTabPageControl22
            // 
            UltraTabPageControl22.Controls.Add(Panel6);
            this.UltraTabPageControl22.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl22.Margin = new Padding(2);
            this.UltraTabPageControl22.Name = "UltraTabPageControl22";
            this.UltraTabPageControl22.Size = new System.Drawing.Size(198, 107);
            // 
            // Panel6
            // 
            Panel6.BackColor = System.Drawing.Color.Transparent;
            Panel6.Controls.Add(chkMinTools);
            Panel6.Controls.Add(chkAMPSHighLight);
            Panel6.Dock = DockStyle.Fill;
            Panel6.Location = new System.Drawing.Point(0, 0);
            Panel6.Margin = new Padding(2);
            Panel6.Name = "Panel6";
            Panel6.Size = new System.Drawing.Size(198, 107);
            Panel6.TabIndex = 0;
            // 
            // chkMinTools
            // 
            chkMinTools.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkMinTools.Location = new System.Drawing.Point(16, 49);
            chkMinTools.Margin = new Padding(2);
            chkMinTools.Name = "chkMinTools";
            chkMinTools.Size = new System.Drawing.Size(470, 20);
            chkMinTools.TabIndex = 10;
            chkMinTools.Text = "Minimize application when running track tools";
            chkMinTools.UseVisualStyleBackColor = true;
            // 
            // chkAMPSHighLight
            // 
            chkAMPSHighLight.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkAMPSHighLight.Location = new System.Drawing.Point(16, 16);
            chkAMPSHighLight.Margin = new Padding(2);
            chkAMPSHighLight.Name = "chkAMPSHighLight";
            chkAMPSHighLight.Size = new System.Drawing.Size(470, 20);
            chkAMPSHighLight.TabIndex = 9;
            chkAMPSHighLight.Text = "Use AMPS semi-transparent highlight color";
            chkAMPSHighLight.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl15
            // 
            UltraTabPageControl15.Controls.Add(chkPromptDelete);
            UltraTabPageControl15.Controls.Add(chkPromptRemove);
            UltraTabPageControl15.Controls.Add(chkPromptAPEtags);
            UltraTabPageControl15.Controls.Add(chkPromptid3v2);
            UltraTabPageControl15.Controls.Add(chkPromptid3v1);
            UltraTabPageControl15.Controls.Add(chkPromptExit);
            UltraTabPageControl15.Location = new System.Drawing.Point(-10000, -10000);
            UltraTabPageControl15.Name = "UltraTabPageControl15";
            UltraTabPageControl15.Size = new System.Drawing.Size(198, 107);
            // 
            // chkPromptDelete
            // 
            chkPromptDelete.BackColor = System.Drawing.Color.Transparent;
            chkPromptDelete.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkPromptDelete.Location = new System.Drawing.Point(16, 181);
            chkPromptDelete.Margin = new Padding(2);
            chkPromptDelete.Name = "chkPromptDelete";
            chkPromptDelete.Size = new System.Drawing.Size(470, 20);
            chkPromptDelete.TabIndex = 22;
            chkPromptDelete.Text = "Prompt to DELETE tracks from the hard drive";
            chkPromptDelete.UseVisualStyleBackColor = false;
            // 
            // chkPromptRemove
            // 
            chkPromptRemove.BackColor = System.Drawing.Color.Transparent;
            chkPromptRemove.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkPromptRemove.Location = new System.Drawing.Point(16, 157);
            chkPromptRemove.Margin = new Padding(2);
            chkPromptRemove.Name = "chkPromptRemove";
            chkPromptRemove.Size = new System.Drawing.Size(470, 20);
            chkPromptRemove.TabIndex = 21;
            chkPromptRemove.Text = "Prompt to remove tracks from the library";
            chkPromptRemove.UseVisualStyleBackColor = false;
            // 
            // chkPromptAPEtags
            // 
            chkPromptAPEtags.BackColor = System.Drawing.Color.Transparent;
            chkPromptAPEtags.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkPromptAPEtags.Location = new System.Drawing.Point(16, 115);
            chkPromptAPEtags.Margin = new Padding(2);
            chkPromptAPEtags.Name = "chkPromptAPEtags";
            chkPromptAPEtags.Size = new System.Drawing.Size(470, 20);
            chkPromptAPEtags.TabIndex = 20;
            chkPromptAPEtags.Text = "Prompt to remove APE tags";
            chkPromptAPEtags.UseVisualStyleBackColor = false;
            // 
            // chkPromptid3v2
            // 
            chkPromptid3v2.BackColor = System.Drawing.Color.Transparent;
            chkPromptid3v2.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkPromptid3v2.Location = new System.Drawing.Point(16, 91);
            chkPromptid3v2.Margin = new Padding(2);
            chkPromptid3v2.Name = "chkPromptid3v2";
            chkPromptid3v2.Size = new System.Drawing.Size(470, 20);
            chkPromptid3v2.TabIndex = 19;
            chkPromptid3v2.Text = "Prompt to remove id3v2 tags";
            chkPromptid3v2.UseVisualStyleBackColor = false;
            // 
            // chkPromptid3v1
            // 
            chkPromptid3v1.BackColor = System.Drawing.Color.Transparent;
            chkPromptid3v1.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkPromptid3v1.Location = new System.Drawing.Point(16, 67);
            chkPromptid3v1.Margin = new Padding(2);
            chkPromptid3v1.Name = "chkPromptid3v1";
            chkPromptid3v1.Size = new System.Drawing.Size(470, 20);
            chkPromptid3v1.TabIndex = 18;
            chkPromptid3v1.Text = "Prompt to remove id3v1 tags";
            chkPromptid3v1.UseVisualStyleBackColor = false;
            // 
            // chkPromptExit
            // 
            chkPromptExit.BackColor = System.Drawing.Color.Transparent;
            chkPromptExit.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkPromptExit.Location = new System.Drawing.Point(16, 16);
            chkPromptExit.Margin = new Padding(2);
            chkPromptExit.Name = "chkPromptExit";
            chkPromptExit.Size = new System.Drawing.Size(470, 20);
            chkPromptExit.TabIndex = 13;
            chkPromptExit.Text = "Prompt to exit program";
            chkPromptExit.UseVisualStyleBackColor = false;
            // 
            // UltraTabPageControl14
            // 
            UltraTabPageControl14.Controls.Add(Panel4);
            this.UltraTabPageControl14.Location = new System.Drawing.Point(2, 21);
            this.UltraTabPageControl14.Margin = new Padding(2);
            this.UltraTabPageControl14.Name = "UltraTabPageControl14";
            this.UltraTabPageControl14.Size = new System.Drawing.Size(159, 108);
            // 
            // Panel4
            // 
            Panel4.BackColor = System.Drawing.Color.Transparent;
            Panel4.Controls.Add(chkAutoYear);
            Panel4.Controls.Add(chkAutoAlbum);
            Panel4.Controls.Add(chkAutoArtist);
            Panel4.Dock = DockStyle.Fill;
            Panel4.Location = new System.Drawing.Point(0, 0);
            Panel4.Margin = new Padding(2);
            Panel4.Name = "Panel4";
            Panel4.Size = new System.Drawing.Size(159, 108);
            Panel4.TabIndex = 0;
            // 
            // chkAutoYear
            // 
            chkAutoYear.AutoSize = true;
            chkAutoYear.Checked = true;
            chkAutoYear.CheckState = CheckState.Checked;
            chkAutoYear.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkAutoYear.Location = new System.Drawing.Point(17, 63);
            chkAutoYear.Name = "chkAutoYear";
            chkAutoYear.Size = new System.Drawing.Size(96, 17);
            chkAutoYear.TabIndex = 33;
            chkAutoYear.Text = "Complete Year";
            chkAutoYear.UseVisualStyleBackColor = true;
            // 
            // chkAutoAlbum
            // 
            chkAutoAlbum.AutoSize = true;
            chkAutoAlbum.Checked = true;
            chkAutoAlbum.CheckState = CheckState.Checked;
            chkAutoAlbum.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkAutoAlbum.Location = new System.Drawing.Point(17, 40);
            chkAutoAlbum.Name = "chkAutoAlbum";
            chkAutoAlbum.Size = new System.Drawing.Size(103, 17);
            chkAutoAlbum.TabIndex = 32;
            chkAutoAlbum.Text = "Complete Album";
            chkAutoAlbum.UseVisualStyleBackColor = true;
            // 
            // chkAutoArtist
            // 
            chkAutoArtist.AutoSize = true;
            chkAutoArtist.Checked = true;
            chkAutoArtist.CheckState = CheckState.Checked;
            chkAutoArtist.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkAutoArtist.Location = new System.Drawing.Point(17, 17);
            chkAutoArtist.Name = "chkAutoArtist";
            chkAutoArtist.Size = new System.Drawing.Size(100, 17);
            chkAutoArtist.TabIndex = 31;
            chkAutoArtist.Text = "Complete Artist";
            chkAutoArtist.UseVisualStyleBackColor = true;
            // 
            // pnlAudioPlayer
            // 
            this.pnlAudioPlayer.Controls.Add(this.uTabAudioPlayer);
            this.pnlAudioPlayer.Location = new System.Drawing.Point(192, 234);
            this.pnlAudioPlayer.Name = "pnlAudioPlayer";
            this.pnlAudioPlayer.Size = new System.Drawing.Size(513, 117);
            this.pnlAudioPlayer.TabIndex = 15;
            // 
            // uTabAudioPlayer
            // 
            Appearance43.BackColor = System.Drawing.Color.Silver;
            Appearance43.BackColor2 = System.Drawing.Color.White;
            Appearance43.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAudioPlayer.Appearance = Appearance43;
            this.uTabAudioPlayer.Controls.Add(this.UltraTabSharedControlsPage9);
            this.uTabAudioPlayer.Controls.Add(UltraTabPageControl21);
            this.uTabAudioPlayer.Dock = DockStyle.Fill;
            this.uTabAudioPlayer.Location = new System.Drawing.Point(0, 0);
            this.uTabAudioPlayer.Margin = new Padding(2);
            this.uTabAudioPlayer.Name = "uTabAudioPlayer";
            this.uTabAudioPlayer.SharedControlsPage = this.UltraTabSharedControlsPage9;
            this.uTabAudioPlayer.Size = new System.Drawing.Size(513, 117);
            Appearance44.BackColor = System.Drawing.SystemColors.Control;
            this.uTabAudioPlayer.TabHeaderAreaAppearance = Appearance44;
            this.uTabAudioPlayer.TabIndex = 21;
            UltraTab21.TabPage = UltraTabPageControl21;
            UltraTab21.Text = "Audio Player";
            this.uTabAudioPlayer.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab21 });
            this.uTabAudioPlayer.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAudioPlayer.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAudioPlayer.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage9
            // 
            this.UltraTabSharedControlsPage9.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage9.Margin = new Padding(2);
            this.UltraTabSharedControlsPage9.Name = "UltraTabSharedControlsPage9";
            this.UltraTabSharedControlsPage9.Size = new System.Drawing.Size(509, 94);
            // 
            // UltraTabPageControl13
            // 
            UltraTabPageControl13.Controls.Add(grpStyle);
            UltraTabPageControl13.Controls.Add(lblCatFont);
            UltraTabPageControl13.Controls.Add(numFont3);
            UltraTabPageControl13.Controls.Add(chkBold3);
            UltraTabPageControl13.Controls.Add(uFont3);
            UltraTabPageControl13.Controls.Add(panelCatSample);
            UltraTabPageControl13.Location = new System.Drawing.Point(-10000, -10000);
            UltraTabPageControl13.Margin = new Padding(2);
            UltraTabPageControl13.Name = "UltraTabPageControl13";
            UltraTabPageControl13.Size = new System.Drawing.Size(545, 265);
            // 
            // grpStyle
            // 
            grpStyle.BackColor = System.Drawing.Color.Transparent;
            grpStyle.Controls.Add(rbStyle8);
            grpStyle.Controls.Add(rbStyle7);
            grpStyle.Controls.Add(rbStyle6);
            grpStyle.Controls.Add(rbStyle5);
            grpStyle.Controls.Add(rbStyle4);
            grpStyle.Controls.Add(rbStyle3);
            grpStyle.Controls.Add(rbStyle2);
            grpStyle.Controls.Add(rbStyle1);
            grpStyle.Font = new System.Drawing.Font("Tahoma", 7.8F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            grpStyle.Location = new System.Drawing.Point(21, 84);
            grpStyle.Margin = new Padding(2);
            grpStyle.Name = "grpStyle";
            grpStyle.Padding = new Padding(2);
            grpStyle.Size = new System.Drawing.Size(324, 43);
            grpStyle.TabIndex = 25;
            grpStyle.TabStop = false;
            grpStyle.Text = "Category Button Style";
            // 
            // rbStyle8
            // 
            rbStyle8.AutoSize = true;
            rbStyle8.Location = new System.Drawing.Point(261, 18);
            rbStyle8.Margin = new Padding(2);
            rbStyle8.Name = "rbStyle8";
            rbStyle8.Size = new System.Drawing.Size(31, 17);
            rbStyle8.TabIndex = 7;
            rbStyle8.Tag = "8";
            rbStyle8.Text = "8";
            rbStyle8.UseVisualStyleBackColor = true;
            // 
            // rbStyle7
            // 
            rbStyle7.AutoSize = true;
            rbStyle7.Location = new System.Drawing.Point(225, 18);
            rbStyle7.Margin = new Padding(2);
            rbStyle7.Name = "rbStyle7";
            rbStyle7.Size = new System.Drawing.Size(31, 17);
            rbStyle7.TabIndex = 6;
            rbStyle7.Tag = "7";
            rbStyle7.Text = "7";
            rbStyle7.UseVisualStyleBackColor = true;
            // 
            // rbStyle6
            // 
            rbStyle6.AutoSize = true;
            rbStyle6.Location = new System.Drawing.Point(189, 18);
            rbStyle6.Margin = new Padding(2);
            rbStyle6.Name = "rbStyle6";
            rbStyle6.Size = new System.Drawing.Size(31, 17);
            rbStyle6.TabIndex = 5;
            rbStyle6.Tag = "6";
            rbStyle6.Text = "6";
            rbStyle6.UseVisualStyleBackColor = true;
            // 
            // rbStyle5
            // 
            rbStyle5.AutoSize = true;
            rbStyle5.Location = new System.Drawing.Point(153, 18);
            rbStyle5.Margin = new Padding(2);
            rbStyle5.Name = "rbStyle5";
            rbStyle5.Size = new System.Drawing.Size(31, 17);
            rbStyle5.TabIndex = 4;
            rbStyle5.Tag = "5";
            rbStyle5.Text = "5";
            rbStyle5.UseVisualStyleBackColor = true;
            // 
            // rbStyle4
            // 
            rbStyle4.AutoSize = true;
            rbStyle4.Location = new System.Drawing.Point(117, 18);
            rbStyle4.Margin = new Padding(2);
            rbStyle4.Name = "rbStyle4";
            rbStyle4.Size = new System.Drawing.Size(31, 17);
            rbStyle4.TabIndex = 3;
            rbStyle4.Tag = "4";
            rbStyle4.Text = "4";
            rbStyle4.UseVisualStyleBackColor = true;
            // 
            // rbStyle3
            // 
            rbStyle3.AutoSize = true;
            rbStyle3.Location = new System.Drawing.Point(82, 18);
            rbStyle3.Margin = new Padding(2);
            rbStyle3.Name = "rbStyle3";
            rbStyle3.Size = new System.Drawing.Size(31, 17);
            rbStyle3.TabIndex = 2;
            rbStyle3.Tag = "3";
            rbStyle3.Text = "3";
            rbStyle3.UseVisualStyleBackColor = true;
            // 
            // rbStyle2
            // 
            rbStyle2.AutoSize = true;
            rbStyle2.Location = new System.Drawing.Point(45, 18);
            rbStyle2.Margin = new Padding(2);
            rbStyle2.Name = "rbStyle2";
            rbStyle2.Size = new System.Drawing.Size(31, 17);
            rbStyle2.TabIndex = 1;
            rbStyle2.Tag = "2";
            rbStyle2.Text = "2";
            rbStyle2.UseVisualStyleBackColor = true;
            // 
            // rbStyle1
            // 
            rbStyle1.AutoSize = true;
            rbStyle1.Checked = true;
            rbStyle1.Location = new System.Drawing.Point(9, 18);
            rbStyle1.Margin = new Padding(2);
            rbStyle1.Name = "rbStyle1";
            rbStyle1.Size = new System.Drawing.Size(31, 17);
            rbStyle1.TabIndex = 0;
            rbStyle1.TabStop = true;
            rbStyle1.Tag = "1";
            rbStyle1.Text = "1";
            rbStyle1.UseVisualStyleBackColor = true;
            // 
            // lblCatFont
            // 
            lblCatFont.BackColor = System.Drawing.Color.Transparent;
            lblCatFont.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblCatFont.Location = new System.Drawing.Point(19, 18);
            lblCatFont.Margin = new Padding(2, 0, 2, 0);
            lblCatFont.Name = "lblCatFont";
            lblCatFont.Size = new System.Drawing.Size(327, 17);
            lblCatFont.TabIndex = 24;
            lblCatFont.Text = "Category Font:";
            // 
            // numFont3
            // 
            numFont3.Location = new System.Drawing.Point(218, 40);
            numFont3.Margin = new Padding(2);
            numFont3.Maximum = new decimal(new int[] { 10, 0, 0, 0 });
            numFont3.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont3.Name = "numFont3";
            numFont3.Size = new System.Drawing.Size(58, 20);
            numFont3.TabIndex = 23;
            numFont3.Value = new decimal(new int[] { 8, 0, 0, 0 });
            // 
            // chkBold3
            // 
            chkBold3.AutoSize = true;
            chkBold3.BackColor = System.Drawing.Color.Transparent;
            chkBold3.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkBold3.Location = new System.Drawing.Point(282, 41);
            chkBold3.Margin = new Padding(2);
            chkBold3.Name = "chkBold3";
            chkBold3.Size = new System.Drawing.Size(46, 17);
            chkBold3.TabIndex = 22;
            chkBold3.Text = "Bold";
            chkBold3.UseVisualStyleBackColor = false;
            // 
            // uFont3
            // 
            uFont3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont3.LimitToList = true;
            uFont3.Location = new System.Drawing.Point(30, 40);
            uFont3.Margin = new Padding(2);
            uFont3.Name = "uFont3";
            uFont3.ShowFontTypeIndicator = false;
            uFont3.Size = new System.Drawing.Size(182, 21);
            uFont3.TabIndex = 21;
            uFont3.Text = "Font1";
            // 
            // panelCatSample
            // 
            panelCatSample.BackColor = System.Drawing.Color.LightSteelBlue;
            panelCatSample.Controls.Add(chkCatS4);
            panelCatSample.Controls.Add(chkCatS3);
            panelCatSample.Controls.Add(chkCatS2);
            panelCatSample.Controls.Add(chkCatS1);
            panelCatSample.Location = new System.Drawing.Point(370, 92);
            panelCatSample.Margin = new Padding(2);
            panelCatSample.Name = "panelCatSample";
            panelCatSample.Size = new System.Drawing.Size(201, 40);
            panelCatSample.TabIndex = 20;
            // 
            // chkCatS4
            // 
            Appearance45.BackColor = System.Drawing.Color.Silver;
            Appearance45.BackColor2 = System.Drawing.Color.White;
            Appearance45.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS4.Appearance = Appearance45;
            this.chkCatS4.BackColor = System.Drawing.Color.Silver;
            this.chkCatS4.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatS4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonFourStateButton;
            Appearance47.BackColor = System.Drawing.Color.LightBlue;
            Appearance47.BorderColor = System.Drawing.Color.Blue;
            this.chkCatS4.CheckedAppearance = Appearance47;
            this.chkCatS4.Location = new System.Drawing.Point(101, 22);
            this.chkCatS4.Margin = new Padding(2);
            this.chkCatS4.Name = "chkCatS4";
            this.chkCatS4.Size = new System.Drawing.Size(98, 17);
            this.chkCatS4.Style = Infragistics.Win.EditCheckStyle.CheckButton;
            this.chkCatS4.TabIndex = 6;
            this.chkCatS4.TabStop = false;
            this.chkCatS4.Text = "Sample 4";
            this.chkCatS4.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatS3
            // 
            Appearance49.BackColor = System.Drawing.Color.Silver;
            Appearance49.BackColor2 = System.Drawing.Color.White;
            Appearance49.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS3.Appearance = Appearance49;
            this.chkCatS3.BackColor = System.Drawing.Color.Silver;
            this.chkCatS3.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatS3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonFourStateButton;
            this.chkCatS3.Checked = true;
            Appearance51.BackColor = System.Drawing.Color.LightBlue;
            Appearance51.BorderColor = System.Drawing.Color.Blue;
            this.chkCatS3.CheckedAppearance = Appearance51;
            this.chkCatS3.CheckState = CheckState.Checked;
            this.chkCatS3.Location = new System.Drawing.Point(2, 22);
            this.chkCatS3.Margin = new Padding(2);
            this.chkCatS3.Name = "chkCatS3";
            this.chkCatS3.Size = new System.Drawing.Size(98, 17);
            this.chkCatS3.Style = Infragistics.Win.EditCheckStyle.CheckButton;
            this.chkCatS3.TabIndex = 5;
            this.chkCatS3.TabStop = false;
            this.chkCatS3.Text = "Sample 3";
            this.chkCatS3.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatS2
            // 
            Appearance3.BackColor = System.Drawing.Color.Silver;
            Appearance3.BackColor2 = System.Drawing.Color.White;
            Appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS2.Appearance = Appearance3;
            this.chkCatS2.BackColor = System.Drawing.Color.Silver;
            this.chkCatS2.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatS2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonFourStateButton;
            this.chkCatS2.Checked = true;
            Appearance4.BackColor = System.Drawing.Color.LightBlue;
            Appearance4.BorderColor = System.Drawing.Color.Blue;
            this.chkCatS2.CheckedAppearance = Appearance4;
            this.chkCatS2.CheckState = CheckState.Checked;
            this.chkCatS2.Location = new System.Drawing.Point(101, 2);
            this.chkCatS2.Margin = new Padding(2);
            this.chkCatS2.Name = "chkCatS2";
            this.chkCatS2.Size = new System.Drawing.Size(98, 17);
            this.chkCatS2.Style = Infragistics.Win.EditCheckStyle.CheckButton;
            this.chkCatS2.TabIndex = 4;
            this.chkCatS2.TabStop = false;
            this.chkCatS2.Text = "Sample 2";
            this.chkCatS2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatS1
            // 
            Appearance9.BackColor = System.Drawing.Color.Silver;
            Appearance9.BackColor2 = System.Drawing.Color.White;
            Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCatS1.Appearance = Appearance9;
            this.chkCatS1.BackColor = System.Drawing.Color.Silver;
            this.chkCatS1.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatS1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010RibbonFourStateButton;
            Appearance12.BackColor = System.Drawing.Color.LightBlue;
            Appearance12.BorderColor = System.Drawing.Color.Blue;
            this.chkCatS1.CheckedAppearance = Appearance12;
            this.chkCatS1.Location = new System.Drawing.Point(2, 2);
            this.chkCatS1.Margin = new Padding(2);
            this.chkCatS1.Name = "chkCatS1";
            this.chkCatS1.Size = new System.Drawing.Size(98, 17);
            this.chkCatS1.Style = Infragistics.Win.EditCheckStyle.CheckButton;
            this.chkCatS1.TabIndex = 3;
            this.chkCatS1.TabStop = false;
            this.chkCatS1.Text = "Sample 1";
            this.chkCatS1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // UltraTabPageControl9
            // 
            UltraTabPageControl9.Controls.Add(lblPropHeading);
            UltraTabPageControl9.Controls.Add(numFont5);
            UltraTabPageControl9.Controls.Add(uFont5);
            UltraTabPageControl9.Controls.Add(ugBox1);
            UltraTabPageControl9.Controls.Add(lblPropertiesFont);
            UltraTabPageControl9.Controls.Add(numFont4);
            UltraTabPageControl9.Controls.Add(chkBold4);
            UltraTabPageControl9.Controls.Add(uFont4);
            UltraTabPageControl9.Location = new System.Drawing.Point(-10000, -10000);
            UltraTabPageControl9.Margin = new Padding(2);
            UltraTabPageControl9.Name = "UltraTabPageControl9";
            UltraTabPageControl9.Size = new System.Drawing.Size(545, 265);
            // 
            // lblPropHeading
            // 
            lblPropHeading.BackColor = System.Drawing.Color.Transparent;
            lblPropHeading.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblPropHeading.Location = new System.Drawing.Point(19, 18);
            lblPropHeading.Margin = new Padding(2, 0, 2, 0);
            lblPropHeading.Name = "lblPropHeading";
            lblPropHeading.Size = new System.Drawing.Size(327, 18);
            lblPropHeading.TabIndex = 15;
            lblPropHeading.Text = "Details Title Font:";
            // 
            // numFont5
            // 
            numFont5.Location = new System.Drawing.Point(218, 40);
            numFont5.Margin = new Padding(2);
            numFont5.Maximum = new decimal(new int[] { 20, 0, 0, 0 });
            numFont5.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont5.Name = "numFont5";
            numFont5.Size = new System.Drawing.Size(58, 20);
            numFont5.TabIndex = 14;
            numFont5.Value = new decimal(new int[] { 8, 0, 0, 0 });
            // 
            // uFont5
            // 
            uFont5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont5.LimitToList = true;
            uFont5.Location = new System.Drawing.Point(30, 40);
            uFont5.Margin = new Padding(2);
            uFont5.Name = "uFont5";
            uFont5.ShowFontTypeIndicator = false;
            uFont5.Size = new System.Drawing.Size(182, 21);
            uFont5.TabIndex = 13;
            uFont5.Text = "Font1";
            // 
            // ugBox1
            // 
            ugBox1.Controls.Add(UltraExpandableGroupBoxPanel1);
            ugBox1.ExpandedSize = new System.Drawing.Size(219, 191);
            ugBox1.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            ugBox1.Location = new System.Drawing.Point(350, 40);
            ugBox1.Margin = new Padding(2);
            ugBox1.Name = "ugBox1";
            ugBox1.ShowFocus = false;
            ugBox1.Size = new System.Drawing.Size(219, 191);
            ugBox1.TabIndex = 12;
            ugBox1.TabStop = false;
            ugBox1.Text = "Track Details";
            ugBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.VisualStudio2005;
            // 
            // UltraExpandableGroupBoxPanel1
            // 
            UltraExpandableGroupBoxPanel1.Controls.Add(IGridFields);
            UltraExpandableGroupBoxPanel1.Dock = DockStyle.Fill;
            UltraExpandableGroupBoxPanel1.Location = new System.Drawing.Point(2, 20);
            UltraExpandableGroupBoxPanel1.Margin = new Padding(2);
            UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1";
            UltraExpandableGroupBoxPanel1.Size = new System.Drawing.Size(215, 169);
            UltraExpandableGroupBoxPanel1.TabIndex = 0;
            // 
            // IGridFields
            // 
            IGridFields.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.None;
            IGridFields.Dock = DockStyle.Fill;
            IGridFields.ForeColor = System.Drawing.SystemColors.WindowText;
            IGridFields.Header.Height = 19;
            IGridFields.Location = new System.Drawing.Point(0, 0);
            IGridFields.Name = "IGridFields";
            IGridFields.Size = new System.Drawing.Size(215, 169);
            IGridFields.TabIndex = 1;
            IGridFields.TreeCol = null;
            IGridFields.TreeLines.Color = System.Drawing.SystemColors.WindowText;
            // 
            // lblPropertiesFont
            // 
            lblPropertiesFont.BackColor = System.Drawing.Color.Transparent;
            lblPropertiesFont.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            lblPropertiesFont.Location = new System.Drawing.Point(19, 85);
            lblPropertiesFont.Margin = new Padding(2, 0, 2, 0);
            lblPropertiesFont.Name = "lblPropertiesFont";
            lblPropertiesFont.Size = new System.Drawing.Size(327, 18);
            lblPropertiesFont.TabIndex = 11;
            lblPropertiesFont.Text = "Details Font:";
            // 
            // numFont4
            // 
            numFont4.Location = new System.Drawing.Point(218, 106);
            numFont4.Margin = new Padding(2);
            numFont4.Maximum = new decimal(new int[] { 20, 0, 0, 0 });
            numFont4.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont4.Name = "numFont4";
            numFont4.Size = new System.Drawing.Size(58, 20);
            numFont4.TabIndex = 10;
            numFont4.Value = new decimal(new int[] { 8, 0, 0, 0 });
            // 
            // chkBold4
            // 
            chkBold4.AutoSize = true;
            chkBold4.BackColor = System.Drawing.Color.Transparent;
            chkBold4.Font = new System.Drawing.Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            chkBold4.Location = new System.Drawing.Point(282, 108);
            chkBold4.Margin = new Padding(2);
            chkBold4.Name = "chkBold4";
            chkBold4.Size = new System.Drawing.Size(46, 17);
            chkBold4.TabIndex = 9;
            chkBold4.Text = "Bold";
            chkBold4.UseVisualStyleBackColor = false;
            // 
            // uFont4
            // 
            uFont4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont4.LimitToList = true;
            uFont4.Location = new System.Drawing.Point(30, 106);
            uFont4.Margin = new Padding(2);
            uFont4.Name = "uFont4";
            uFont4.ShowFontTypeIndicator = false;
            uFont4.Size = new System.Drawing.Size(182, 21);
            uFont4.TabIndex = 8;
            uFont4.Text = "Font1";
            // 
            // UltraTabPageControl12
            // 
            this.UltraTabPageControl12.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl12.Margin = new Padding(2);
            this.UltraTabPageControl12.Name = "UltraTabPageControl12";
            this.UltraTabPageControl12.Size = new System.Drawing.Size(545, 265);
            // 
            // UltraTabPageControl2
            // 
            this.UltraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl2.Name = "UltraTabPageControl2";
            this.UltraTabPageControl2.Size = new System.Drawing.Size(700, 375);
            // 
            // UltraTabPageControl3
            // 
            this.UltraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl3.Name = "UltraTabPageControl3";
            this.UltraTabPageControl3.Size = new System.Drawing.Size(700, 375);
            // 
            // UltraTabPageControl4
            // 
            this.UltraTabPageControl4.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl4.Name = "UltraTabPageControl4";
            this.UltraTabPageControl4.Size = new System.Drawing.Size(700, 375);
            // 
            // UltraTabPageControl5
            // 
            this.UltraTabPageControl5.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl5.Name = "UltraTabPageControl5";
            this.UltraTabPageControl5.Size = new System.Drawing.Size(700, 375);
            // 
            // UltraTabPageControl6
            // 
            this.UltraTabPageControl6.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl6.Name = "UltraTabPageControl6";
            this.UltraTabPageControl6.Size = new System.Drawing.Size(700, 375);
            // 
            // UltraTabPageControl7
            // 
            this.UltraTabPageControl7.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl7.Name = "UltraTabPageControl7";
            this.UltraTabPageControl7.Size = new System.Drawing.Size(700, 375);
            // 
            // btnCancel
            // 
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(710, 401);
            btnCancel.Margin = new Padding(2);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(65, 33);
            btnCancel.TabIndex = 3;
            btnCancel.Text = "Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnClose
            // 
            btnClose.DialogResult = DialogResult.OK;
            btnClose.Location = new System.Drawing.Point(640, 401);
            btnClose.Margin = new Padding(2);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(65, 33);
            btnClose.TabIndex = 1;
            btnClose.Text = "OK";
            btnClose.UseVisualStyleBackColor = true;
            // 
            // tmrClock
            // 
            tmrClock.Interval = 1000;
            // 
            // iGridPrefs
            // 
            iGridPrefs.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Flat;
            iGridPrefs.FocusRect = false;
            iGridPrefs.Font = new System.Drawing.Font("Tahoma", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            iGridPrefs.ForeColor = System.Drawing.SystemColors.WindowText;
            iGridPrefs.Header.Height = 26;
            iGridPrefs.ImageList = this.ImageList32;
            iGridPrefs.Location = new System.Drawing.Point(12, 12);
            iGridPrefs.Name = "iGridPrefs";
            iGridPrefs.SelRowsBackColor = System.Drawing.SystemColors.Highlight;
            iGridPrefs.SelRowsBackColorNoFocus = System.Drawing.SystemColors.Highlight;
            iGridPrefs.SelRowsForeColor = System.Drawing.SystemColors.WindowText;
            iGridPrefs.SelRowsForeColorNoFocus = System.Drawing.SystemColors.WindowText;
            iGridPrefs.Size = new System.Drawing.Size(167, 378);
            iGridPrefs.TabIndex = 0;
            iGridPrefs.TreeCol = null;
            iGridPrefs.TreeLines.Color = System.Drawing.SystemColors.WindowText;
            // 
            // ImageList32
            // 
            this.ImageList32.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList32.ImageStream")));
            this.ImageList32.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList32.Images.SetKeyName(0, "Display");
            this.ImageList32.Images.SetKeyName(1, "Fonts");
            this.ImageList32.Images.SetKeyName(2, "Red Marks");
            this.ImageList32.Images.SetKeyName(3, "Date Display");
            this.ImageList32.Images.SetKeyName(4, "Audio Output");
            this.ImageList32.Images.SetKeyName(5, "id3 Rules");
            this.ImageList32.Images.SetKeyName(6, "Audio Editor");
            this.ImageList32.Images.SetKeyName(7, "Advanced");
            this.ImageList32.Images.SetKeyName(8, "file_info.png");
            this.ImageList32.Images.SetKeyName(9, "file_play.png");
            this.ImageList32.Images.SetKeyName(10, "dictionary.png");
            // 
            // pnlDisplay
            // 
            this.pnlDisplay.Controls.Add(this.uTabDisplay);
            this.pnlDisplay.Location = new System.Drawing.Point(760, 129);
            this.pnlDisplay.Name = "pnlDisplay";
            this.pnlDisplay.Size = new System.Drawing.Size(125, 103);
            this.pnlDisplay.TabIndex = 8;
            // 
            // uTabDisplay
            // 
            Appearance6.BackColor = System.Drawing.Color.Silver;
            Appearance6.BackColor2 = System.Drawing.Color.White;
            Appearance6.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabDisplay.Appearance = Appearance6;
            this.uTabDisplay.Controls.Add(this.UltraTabSharedControlsPage4);
            this.uTabDisplay.Controls.Add(UltraTabPageControl17);
            this.uTabDisplay.Dock = DockStyle.Fill;
            this.uTabDisplay.Location = new System.Drawing.Point(0, 0);
            this.uTabDisplay.Margin = new Padding(2);
            this.uTabDisplay.Name = "uTabDisplay";
            this.uTabDisplay.SharedControlsPage = this.UltraTabSharedControlsPage4;
            this.uTabDisplay.Size = new System.Drawing.Size(125, 103);
            Appearance53.BackColor = System.Drawing.SystemColors.Control;
            this.uTabDisplay.TabHeaderAreaAppearance = Appearance53;
            this.uTabDisplay.TabIndex = 18;
            UltraTab1.TabPage = UltraTabPageControl17;
            UltraTab1.Text = "Display";
            this.uTabDisplay.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab1 });
            this.uTabDisplay.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabDisplay.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabDisplay.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage4
            // 
            this.UltraTabSharedControlsPage4.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage4.Margin = new Padding(2);
            this.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4";
            this.UltraTabSharedControlsPage4.Size = new System.Drawing.Size(121, 80);
            // 
            // pnlFonts
            // 
            this.pnlFonts.Controls.Add(this.uTabFonts);
            this.pnlFonts.Location = new System.Drawing.Point(230, 422);
            this.pnlFonts.Name = "pnlFonts";
            this.pnlFonts.Size = new System.Drawing.Size(103, 64);
            this.pnlFonts.TabIndex = 9;
            // 
            // uTabFonts
            // 
            Appearance55.BackColor = System.Drawing.Color.Silver;
            Appearance55.BackColor2 = System.Drawing.Color.White;
            Appearance55.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabFonts.Appearance = Appearance55;
            this.uTabFonts.Controls.Add(this.UltraTabSharedControlsPage1);
            this.uTabFonts.Controls.Add(UltraTabPageControl1);
            this.uTabFonts.Dock = DockStyle.Fill;
            this.uTabFonts.Location = new System.Drawing.Point(0, 0);
            this.uTabFonts.Margin = new Padding(2);
            this.uTabFonts.Name = "uTabFonts";
            this.uTabFonts.SharedControlsPage = this.UltraTabSharedControlsPage1;
            this.uTabFonts.Size = new System.Drawing.Size(103, 64);
            Appearance25.BackColor = System.Drawing.SystemColors.Control;
            this.uTabFonts.TabHeaderAreaAppearance = Appearance25;
            this.uTabFonts.TabIndex = 5;
            UltraTab15.TabPage = UltraTabPageControl1;
            UltraTab15.Text = "Library Fonts";
            this.uTabFonts.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab15 });
            this.uTabFonts.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabFonts.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabFonts.UseOsThemes = Infragistics.Win.DefaultableBoolean.True;
            this.uTabFonts.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage1
            // 
            this.UltraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage1.Margin = new Padding(2);
            this.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1";
            this.UltraTabSharedControlsPage1.Size = new System.Drawing.Size(99, 41);
            // 
            // UltraTabPageControl8
            // 
            this.UltraTabPageControl8.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl8.Margin = new Padding(2);
            this.UltraTabPageControl8.Name = "UltraTabPageControl8";
            this.UltraTabPageControl8.Size = new System.Drawing.Size(590, 295);
            // 
            // UltraTabPageControl10
            // 
            this.UltraTabPageControl10.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl10.Margin = new Padding(2);
            this.UltraTabPageControl10.Name = "UltraTabPageControl10";
            this.UltraTabPageControl10.Size = new System.Drawing.Size(590, 295);
            // 
            // UltraTabPageControl11
            // 
            this.UltraTabPageControl11.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabPageControl11.Margin = new Padding(2);
            this.UltraTabPageControl11.Name = "UltraTabPageControl11";
            this.UltraTabPageControl11.Size = new System.Drawing.Size(590, 295);
            // 
            // pnlAudioEditor
            // 
            this.pnlAudioEditor.Controls.Add(this.uTabAudioEditor);
            this.pnlAudioEditor.Location = new System.Drawing.Point(744, 268);
            this.pnlAudioEditor.Name = "pnlAudioEditor";
            this.pnlAudioEditor.Size = new System.Drawing.Size(117, 42);
            this.pnlAudioEditor.TabIndex = 11;
            // 
            // uTabAudioEditor
            // 
            Appearance16.BackColor = System.Drawing.Color.Silver;
            Appearance16.BackColor2 = System.Drawing.Color.White;
            Appearance16.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAudioEditor.Appearance = Appearance16;
            this.uTabAudioEditor.Controls.Add(this.UltraTabSharedControlsPage3);
            this.uTabAudioEditor.Controls.Add(UltraTabPageControl16);
            this.uTabAudioEditor.Dock = DockStyle.Fill;
            this.uTabAudioEditor.Location = new System.Drawing.Point(0, 0);
            this.uTabAudioEditor.Margin = new Padding(2);
            this.uTabAudioEditor.Name = "uTabAudioEditor";
            this.uTabAudioEditor.SharedControlsPage = this.UltraTabSharedControlsPage3;
            this.uTabAudioEditor.Size = new System.Drawing.Size(117, 42);
            Appearance26.BackColor = System.Drawing.SystemColors.Control;
            this.uTabAudioEditor.TabHeaderAreaAppearance = Appearance26;
            this.uTabAudioEditor.TabIndex = 17;
            UltraTab16.TabPage = UltraTabPageControl16;
            UltraTab16.Text = "Audio Editor";
            this.uTabAudioEditor.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab16 });
            this.uTabAudioEditor.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAudioEditor.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAudioEditor.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage3
            // 
            this.UltraTabSharedControlsPage3.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage3.Margin = new Padding(2);
            this.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3";
            this.UltraTabSharedControlsPage3.Size = new System.Drawing.Size(113, 19);
            // 
            // UltraTabControl1
            // 
            Appearance15.BackColor = System.Drawing.Color.Silver;
            Appearance15.BackColor2 = System.Drawing.Color.White;
            Appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.UltraTabControl1.Appearance = Appearance15;
            this.UltraTabControl1.Location = new System.Drawing.Point(0, 0);
            this.UltraTabControl1.Name = "UltraTabControl1";
            this.UltraTabControl1.SharedControlsPage = this.UltraTabSharedControlsPage5;
            this.UltraTabControl1.Size = new System.Drawing.Size(200, 100);
            this.UltraTabControl1.TabIndex = 0;
            // 
            // UltraTabSharedControlsPage5
            // 
            this.UltraTabSharedControlsPage5.Location = new System.Drawing.Point(1, 20);
            this.UltraTabSharedControlsPage5.Margin = new Padding(2);
            this.UltraTabSharedControlsPage5.Name = "UltraTabSharedControlsPage5";
            this.UltraTabSharedControlsPage5.Size = new System.Drawing.Size(196, 77);
            // 
            // pnlBlank
            // 
            this.pnlBlank.Controls.Add(this.uTabBlank);
            this.pnlBlank.Location = new System.Drawing.Point(190, 12);
            this.pnlBlank.Name = "pnlBlank";
            this.pnlBlank.Size = new System.Drawing.Size(585, 43);
            this.pnlBlank.TabIndex = 13;
            // 
            // uTabBlank
            // 
            Appearance11.BackColor = System.Drawing.Color.Silver;
            Appearance11.BackColor2 = System.Drawing.Color.White;
            Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabBlank.Appearance = Appearance11;
            this.uTabBlank.Controls.Add(this.UltraTabSharedControlsPage7);
            this.uTabBlank.Controls.Add(UltraTabPageControl19);
            this.uTabBlank.Dock = DockStyle.Fill;
            this.uTabBlank.Location = new System.Drawing.Point(0, 0);
            this.uTabBlank.Margin = new Padding(2);
            this.uTabBlank.Name = "uTabBlank";
            this.uTabBlank.SharedControlsPage = this.UltraTabSharedControlsPage7;
            this.uTabBlank.Size = new System.Drawing.Size(585, 43);
            Appearance18.BackColor = System.Drawing.SystemColors.Control;
            this.uTabBlank.TabHeaderAreaAppearance = Appearance18;
            this.uTabBlank.TabIndex = 20;
            UltraTab17.TabPage = UltraTabPageControl19;
            UltraTab17.Text = "Blank";
            this.uTabBlank.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab17 });
            this.uTabBlank.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabBlank.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabBlank.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage7
            // 
            this.UltraTabSharedControlsPage7.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage7.Margin = new Padding(2);
            this.UltraTabSharedControlsPage7.Name = "UltraTabSharedControlsPage7";
            this.UltraTabSharedControlsPage7.Size = new System.Drawing.Size(581, 20);
            // 
            // pnlAdvanced
            // 
            this.pnlAdvanced.Controls.Add(this.uTabAdvanced);
            this.pnlAdvanced.Location = new System.Drawing.Point(190, 80);
            this.pnlAdvanced.Name = "pnlAdvanced";
            this.pnlAdvanced.Size = new System.Drawing.Size(202, 130);
            this.pnlAdvanced.TabIndex = 16;
            // 
            // uTabAdvanced
            // 
            Appearance21.BackColor = System.Drawing.Color.Silver;
            Appearance21.BackColor2 = System.Drawing.Color.White;
            Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAdvanced.Appearance = Appearance21;
            this.uTabAdvanced.Controls.Add(this.UltraTabSharedControlsPage10);
            this.uTabAdvanced.Controls.Add(UltraTabPageControl22);
            this.uTabAdvanced.Controls.Add(UltraTabPageControl15);
            this.uTabAdvanced.Dock = DockStyle.Fill;
            this.uTabAdvanced.Location = new System.Drawing.Point(0, 0);
            this.uTabAdvanced.Margin = new Padding(2);
            this.uTabAdvanced.Name = "uTabAdvanced";
            this.uTabAdvanced.SharedControlsPage = this.UltraTabSharedControlsPage10;
            this.uTabAdvanced.Size = new System.Drawing.Size(202, 130);
            Appearance32.BackColor = System.Drawing.SystemColors.Control;
            this.uTabAdvanced.TabHeaderAreaAppearance = Appearance32;
            this.uTabAdvanced.TabIndex = 21;
            UltraTab7.TabPage = UltraTabPageControl22;
            UltraTab7.Text = "Advanced";
            UltraTab19.TabPage = UltraTabPageControl15;
            UltraTab19.Text = "Prompts";
            this.uTabAdvanced.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab7, UltraTab19 });
            this.uTabAdvanced.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAdvanced.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAdvanced.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage10
            // 
            this.UltraTabSharedControlsPage10.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage10.Margin = new Padding(2);
            this.UltraTabSharedControlsPage10.Name = "UltraTabSharedControlsPage10";
            this.UltraTabSharedControlsPage10.Size = new System.Drawing.Size(198, 107);
            // 
            // ImageList1
            // 
            this.ImageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList1.ImageStream")));
            this.ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList1.Images.SetKeyName(0, "mono.png");
            this.ImageList1.Images.SetKeyName(1, "stereo.png");
            this.ImageList1.Images.SetKeyName(2, "monoL.png");
            this.ImageList1.Images.SetKeyName(3, "monoR.png");
            // 
            // pnlAutoComplete
            // 
            this.pnlAutoComplete.Controls.Add(this.uTabAutoComplete);
            this.pnlAutoComplete.Location = new System.Drawing.Point(21, 409);
            this.pnlAutoComplete.Name = "pnlAutoComplete";
            this.pnlAutoComplete.Size = new System.Drawing.Size(163, 131);
            this.pnlAutoComplete.TabIndex = 17;
            // 
            // uTabAutoComplete
            // 
            Appearance23.BackColor = System.Drawing.Color.Silver;
            Appearance23.BackColor2 = System.Drawing.Color.White;
            Appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.uTabAutoComplete.Appearance = Appearance23;
            this.uTabAutoComplete.Controls.Add(this.UltraTabSharedControlsPage2);
            this.uTabAutoComplete.Controls.Add(UltraTabPageControl14);
            this.uTabAutoComplete.Dock = DockStyle.Fill;
            this.uTabAutoComplete.Location = new System.Drawing.Point(0, 0);
            this.uTabAutoComplete.Margin = new Padding(2);
            this.uTabAutoComplete.Name = "uTabAutoComplete";
            this.uTabAutoComplete.SharedControlsPage = this.UltraTabSharedControlsPage2;
            this.uTabAutoComplete.Size = new System.Drawing.Size(163, 131);
            Appearance30.BackColor = System.Drawing.SystemColors.Control;
            this.uTabAutoComplete.TabHeaderAreaAppearance = Appearance30;
            this.uTabAutoComplete.TabIndex = 21;
            UltraTab18.TabPage = UltraTabPageControl14;
            UltraTab18.Text = "AutoComplete";
            this.uTabAutoComplete.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] { UltraTab18 });
            this.uTabAutoComplete.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabAutoComplete.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabAutoComplete.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage2
            // 
            this.UltraTabSharedControlsPage2.Location = new System.Drawing.Point(-10000, -10000);
            this.UltraTabSharedControlsPage2.Margin = new Padding(2);
            this.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2";
            this.UltraTabSharedControlsPage2.Size = new System.Drawing.Size(159, 108);
            // 
            // frmPreferences
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 14F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(243)))), ((int)(((byte)(243)))), ((int)(((byte)(243)))));
            this.ClientSize = new System.Drawing.Size(964, 641);
            this.MinimumSize = new System.Drawing.Size(780, 540);
            this.Controls.Add(this.pnlAutoComplete);
            this.Controls.Add(this.pnlAdvanced);
            this.Controls.Add(this.pnlAudioPlayer);
            this.Controls.Add(this.pnlBlank);
            this.Controls.Add(this.pnlAudioEditor);
            this.Controls.Add(this.pnlFonts);
            this.Controls.Add(this.pnlDisplay);
            this.Controls.Add(iGridPrefs);
            this.Controls.Add(btnCancel);
            this.Controls.Add(btnClose);
            this.Font = new System.Drawing.Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(177)));
            this.FormBorderStyle = FormBorderStyle.Sizable;
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = true;
            this.MinimizeBox = false;
            this.ShowIcon = false;
            this.Margin = new Padding(2);
            this.Name = "frmPreferences";
            this.RightToLeftLayout = true;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Preferences";
            UltraTabPageControl21.ResumeLayout(false);
            Panel5.ResumeLayout(false);
            Panel5.PerformLayout();
            UltraTabPageControl17.ResumeLayout(false);
            Panel1.ResumeLayout(false);
            UltraTabPageControl1.ResumeLayout(false);
            UltraTabPageControl1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)UltraColorPicker2).EndInit();
            ((System.ComponentModel.ISupportInitialize)UltraColorPicker1).EndInit();
            grpSlider.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)sliderAlpha).EndInit();
            ((System.ComponentModel.ISupportInitialize)numFont1).EndInit();
            ((System.ComponentModel.ISupportInitialize)uFont1).EndInit();
            ((System.ComponentModel.ISupportInitialize)iGridSample).EndInit();
            UltraTabPageControl16.ResumeLayout(false);
            panelSound.ResumeLayout(false);
            panelSound.PerformLayout();
            UltraTabPageControl19.ResumeLayout(false);
            UltraTabPageControl22.ResumeLayout(false);
            Panel6.ResumeLayout(false);
            UltraTabPageControl15.ResumeLayout(false);
            UltraTabPageControl14.ResumeLayout(false);
            Panel4.ResumeLayout(false);
            Panel4.PerformLayout();
            this.pnlAudioPlayer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabAudioPlayer).EndInit();
            this.uTabAudioPlayer.ResumeLayout(false);
            UltraTabPageControl13.ResumeLayout(false);
            UltraTabPageControl13.PerformLayout();
            grpStyle.ResumeLayout(false);
            grpStyle.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)numFont3).EndInit();
            ((System.ComponentModel.ISupportInitialize)uFont3).EndInit();
            panelCatSample.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)chkCatS4).EndInit();
            ((System.ComponentModel.ISupportInitialize)chkCatS3).EndInit();
            ((System.ComponentModel.ISupportInitialize)chkCatS2).EndInit();
            ((System.ComponentModel.ISupportInitialize)chkCatS1).EndInit();
            UltraTabPageControl9.ResumeLayout(false);
            UltraTabPageControl9.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)numFont5).EndInit();
            ((System.ComponentModel.ISupportInitialize)uFont5).EndInit();
            ((System.ComponentModel.ISupportInitialize)ugBox1).EndInit();
            ugBox1.ResumeLayout(false);
            UltraExpandableGroupBoxPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)IGridFields).EndInit();
            ((System.ComponentModel.ISupportInitialize)numFont4).EndInit();
            ((System.ComponentModel.ISupportInitialize)uFont4).EndInit();
            ((System.ComponentModel.ISupportInitialize)iGridPrefs).EndInit();
            this.pnlDisplay.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabDisplay).EndInit();
            this.uTabDisplay.ResumeLayout(false);
            this.pnlFonts.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabFonts).EndInit();
            this.uTabFonts.ResumeLayout(false);
            this.pnlAudioEditor.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabAudioEditor).EndInit();
            this.uTabAudioEditor.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.UltraTabControl1).EndInit();
            this.pnlBlank.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabBlank).EndInit();
            this.uTabBlank.ResumeLayout(false);
            this.pnlAdvanced.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabAdvanced).EndInit();
            this.uTabAdvanced.ResumeLayout(false);
            this.pnlAutoComplete.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.uTabAutoComplete).EndInit();
            this.uTabAutoComplete.ResumeLayout(false);
            this.FormClosing += new FormClosingEventHandler(this.frmCustDisplay_FormClosing);
            this.Load += new EventHandler(this.frmPreferences_Load);
            this.ResumeLayout(false);
        }
    }
}
