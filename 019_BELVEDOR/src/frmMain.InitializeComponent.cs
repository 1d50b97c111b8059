using Microsoft.VisualBasic.CompilerServices;

namespace BELVEDOR
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            Infragistics.Win.Appearance appearance80 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance81 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance82 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance83 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance84 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance85 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance86 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance87 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance88 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance89 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance90 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance91 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance92 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance93 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance94 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance95 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance96 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance97 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance98 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance99 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance100 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance101 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance102 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance103 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance104 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance105 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance106 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance107 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance108 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance109 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance110 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance111 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance112 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance113 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance114 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance115 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance116 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance117 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance118 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance119 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance120 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance121 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance122 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance123 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance124 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance125 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance126 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance127 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance128 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance129 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance130 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance131 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance132 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance133 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance134 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance135 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance136 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance137 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance138 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance139 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance140 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance141 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance142 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance143 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance144 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance145 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance146 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance147 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance148 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance149 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance150 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance151 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance152 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance153 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance154 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance155 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance156 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance157 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance158 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance159 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance160 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance161 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance162 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance163 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance164 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance165 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance166 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance167 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance168 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance169 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance170 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance171 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance172 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance173 = new Infragistics.Win.Appearance();
            MenuStrip1 = new System.Windows.Forms.MenuStrip();
            mnuFile = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileNewLibrary = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileNewLibrary.Click += new System.EventHandler(mnuFileNewLibrary_Click);
            mnuFileLoadLibrary = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileLoadLibrary.Click += new System.EventHandler(mnuFileLoadLibrary_Click);
            ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            mnuFileSaveLibrary = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileSaveLibrary.Click += new System.EventHandler(mnuFileSave_Click);
            mnuFileSaveAs = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileSaveAs.Click += new System.EventHandler(mnuFileSaveAs_Click);
            ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            mnuFileExit = new System.Windows.Forms.ToolStripMenuItem();
            mnuFileExit.Click += new System.EventHandler(mnuFileExit_Click);
            ToolStripMenuItem2 = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditBank = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditBank.Click += new System.EventHandler(mnuEditBank_Click);
            ToolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            mnuEditTrackEdit = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditTrackEdit.Click += new System.EventHandler(mnuEditTrackEdit_Click);
            mnuEditTrackDrag = new System.Windows.Forms.ToolStripMenuItem();
            mnuEditTrackDrag.Click += new System.EventHandler(mnuEditTrackDrag_Click);
            ToolStripMenuItem3 = new System.Windows.Forms.ToolStripMenuItem();
            mnuCustDisplay = new System.Windows.Forms.ToolStripMenuItem();
            mnuCustDisplay.Click += new System.EventHandler(mnuCustDisplay_Click);
            ToolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            mnuCustAudio = new System.Windows.Forms.ToolStripMenuItem();
            mnuCustAudio.Click += new System.EventHandler(mnuCustAudio_Click);
            ToolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            mnuCustAdvanced = new System.Windows.Forms.ToolStripMenuItem();
            mnuCustAdvanced.Click += new System.EventHandler(mnuCustAdvanced_Click);
            ToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            mnuWindowTop = new System.Windows.Forms.ToolStripMenuItem();
            mnuWindowTop.Click += new System.EventHandler(mnuWindowTop_Click);
            ToolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            mnuWindowRTL = new System.Windows.Forms.ToolStripMenuItem();
            mnuWindowRTL.Click += new System.EventHandler(mnuWindowRTL_Click);
            HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            mnuHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
            mnuHelpAbout.Click += new System.EventHandler(mnuHelpAbout_Click);
            panelBank = new System.Windows.Forms.Panel();
            Bank9 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank9.Click += new System.EventHandler(ClickBank);
            Bank8 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank8.Click += new System.EventHandler(ClickBank);
            Bank7 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank7.Click += new System.EventHandler(ClickBank);
            Bank6 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank6.Click += new System.EventHandler(ClickBank);
            Bank5 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank5.Click += new System.EventHandler(ClickBank);
            Bank4 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank4.Click += new System.EventHandler(ClickBank);
            Bank3 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank3.Click += new System.EventHandler(ClickBank);
            Bank2 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank2.Click += new System.EventHandler(ClickBank);
            Bank1 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank1.Click += new System.EventHandler(ClickBank);
            Bank0 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Bank0.Click += new System.EventHandler(ClickBank);
            panelSection = new System.Windows.Forms.Panel();
            Section9 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section9.Click += new System.EventHandler(ClickSection);
            Section8 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section8.Click += new System.EventHandler(ClickSection);
            Section7 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section7.Click += new System.EventHandler(ClickSection);
            Section6 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section6.Click += new System.EventHandler(ClickSection);
            Section5 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section5.Click += new System.EventHandler(ClickSection);
            Section4 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section4.Click += new System.EventHandler(ClickSection);
            Section3 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section3.Click += new System.EventHandler(ClickSection);
            Section2 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section2.Click += new System.EventHandler(ClickSection);
            Section1 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section1.Click += new System.EventHandler(ClickSection);
            Section0 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            Section0.Click += new System.EventHandler(ClickSection);
            pnlTrack0 = new System.Windows.Forms.Panel();
            pnlTrack0.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack0.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds0 = new System.Windows.Forms.Label();
            lblTime0 = new System.Windows.Forms.Label();
            lblComments0 = new System.Windows.Forms.Label();
            lblComments0.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments0.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments0.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack0 = new System.Windows.Forms.Label();
            lblTrack0.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack0.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack0.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack0.Click += new System.EventHandler(lblTrack0_Click);
            UltraButton1 = new Infragistics.Win.Misc.UltraButton();
            UltraButton15 = new Infragistics.Win.Misc.UltraButton();
            UltraButton3 = new Infragistics.Win.Misc.UltraButton();
            UltraButton5 = new Infragistics.Win.Misc.UltraButton();
            UltraButton13 = new Infragistics.Win.Misc.UltraButton();
            UltraButton7 = new Infragistics.Win.Misc.UltraButton();
            UltraButton9 = new Infragistics.Win.Misc.UltraButton();
            pbTrack0 = new System.Windows.Forms.PictureBox();
            pnlAMPSlogo = new System.Windows.Forms.Panel();
            pnlTrack1 = new System.Windows.Forms.Panel();
            pnlTrack1.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack1.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds1 = new System.Windows.Forms.Label();
            lblTime1 = new System.Windows.Forms.Label();
            lblComments1 = new System.Windows.Forms.Label();
            lblComments1.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments1.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments1.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack1 = new System.Windows.Forms.Label();
            lblTrack1.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack1.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack1.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack1 = new System.Windows.Forms.PictureBox();
            pnlTrack2 = new System.Windows.Forms.Panel();
            pnlTrack2.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack2.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds2 = new System.Windows.Forms.Label();
            lblTime2 = new System.Windows.Forms.Label();
            lblComments2 = new System.Windows.Forms.Label();
            lblComments2.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments2.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments2.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack2 = new System.Windows.Forms.Label();
            lblTrack2.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack2.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack2.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack2 = new System.Windows.Forms.PictureBox();
            pnlTrack3 = new System.Windows.Forms.Panel();
            pnlTrack3.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack3.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds3 = new System.Windows.Forms.Label();
            lblTime3 = new System.Windows.Forms.Label();
            lblComments3 = new System.Windows.Forms.Label();
            lblComments3.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments3.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments3.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack3 = new System.Windows.Forms.Label();
            lblTrack3.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack3.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack3.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack3 = new System.Windows.Forms.PictureBox();
            pnlTrack7 = new System.Windows.Forms.Panel();
            pnlTrack7.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack7.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds7 = new System.Windows.Forms.Label();
            lblTime7 = new System.Windows.Forms.Label();
            lblComments7 = new System.Windows.Forms.Label();
            lblComments7.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments7.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments7.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack7 = new System.Windows.Forms.Label();
            lblTrack7.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack7.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack7.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack7 = new System.Windows.Forms.PictureBox();
            pnlTrack6 = new System.Windows.Forms.Panel();
            pnlTrack6.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack6.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds6 = new System.Windows.Forms.Label();
            lblTime6 = new System.Windows.Forms.Label();
            lblComments6 = new System.Windows.Forms.Label();
            lblComments6.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments6.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments6.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack6 = new System.Windows.Forms.Label();
            lblTrack6.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack6.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack6.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack6 = new System.Windows.Forms.PictureBox();
            pnlTrack5 = new System.Windows.Forms.Panel();
            pnlTrack5.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack5.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds5 = new System.Windows.Forms.Label();
            lblTime5 = new System.Windows.Forms.Label();
            lblComments5 = new System.Windows.Forms.Label();
            lblComments5.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments5.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments5.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack5 = new System.Windows.Forms.Label();
            lblTrack5.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack5.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack5.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack5 = new System.Windows.Forms.PictureBox();
            pnlTrack4 = new System.Windows.Forms.Panel();
            pnlTrack4.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack4.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds4 = new System.Windows.Forms.Label();
            lblTime4 = new System.Windows.Forms.Label();
            lblComments4 = new System.Windows.Forms.Label();
            lblComments4.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments4.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments4.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack4 = new System.Windows.Forms.Label();
            lblTrack4.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack4.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack4.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack4 = new System.Windows.Forms.PictureBox();
            pnlTrack8 = new System.Windows.Forms.Panel();
            pnlTrack8.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack8.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds8 = new System.Windows.Forms.Label();
            lblTime8 = new System.Windows.Forms.Label();
            lblComments8 = new System.Windows.Forms.Label();
            lblComments8.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments8.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments8.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack8 = new System.Windows.Forms.Label();
            lblTrack8.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack8.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack8.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack8 = new System.Windows.Forms.PictureBox();
            pnlTrack9 = new System.Windows.Forms.Panel();
            pnlTrack9.DragDrop += new System.Windows.Forms.DragEventHandler(Panel_DragDrop);
            pnlTrack9.DragOver += new System.Windows.Forms.DragEventHandler(Panel_DragOver);
            lblEnds9 = new System.Windows.Forms.Label();
            lblTime9 = new System.Windows.Forms.Label();
            lblComments9 = new System.Windows.Forms.Label();
            lblComments9.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblComments9.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblComments9.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            lblTrack9 = new System.Windows.Forms.Label();
            lblTrack9.DragDrop += new System.Windows.Forms.DragEventHandler(Label_DragDrop);
            lblTrack9.DragOver += new System.Windows.Forms.DragEventHandler(Label_DragOver);
            lblTrack9.DoubleClick += new System.EventHandler(lblTrack_DoubleClick);
            pbTrack9 = new System.Windows.Forms.PictureBox();
            tmrClock = new System.Windows.Forms.Timer(components);
            tmrClock.Tick += new System.EventHandler(tmrClock_Tick);
            panelFXlogo = new System.Windows.Forms.Panel();
            SplitContainer1 = new System.Windows.Forms.SplitContainer();
            SplitContainer1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(SplitContainer1_SplitterMoved);
            iGridFX = new TenTec.Windows.iGridLib.iGrid();
            iGridFX.KeyPress += new System.Windows.Forms.KeyPressEventHandler(GridKeyPress);
            iGridHistory = new TenTec.Windows.iGridLib.iGrid();
            iGridHistory.KeyPress += new System.Windows.Forms.KeyPressEventHandler(GridKeyPress);
            panelDJLogo = new System.Windows.Forms.Panel();
            panelButtons = new System.Windows.Forms.Panel();
            Button9 = new Infragistics.Win.Misc.UltraButton();
            Button9.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button9.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button9.Click += new System.EventHandler(PlayClick);
            Button9.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button9.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button8 = new Infragistics.Win.Misc.UltraButton();
            Button8.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button8.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button8.Click += new System.EventHandler(PlayClick);
            Button8.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button8.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button7 = new Infragistics.Win.Misc.UltraButton();
            Button7.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button7.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button7.Click += new System.EventHandler(PlayClick);
            Button7.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button7.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button6 = new Infragistics.Win.Misc.UltraButton();
            Button6.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button6.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button6.Click += new System.EventHandler(PlayClick);
            Button6.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button6.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button5 = new Infragistics.Win.Misc.UltraButton();
            Button5.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button5.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button5.Click += new System.EventHandler(PlayClick);
            Button5.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button5.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button4 = new Infragistics.Win.Misc.UltraButton();
            Button4.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button4.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button4.Click += new System.EventHandler(PlayClick);
            Button4.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button4.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button3 = new Infragistics.Win.Misc.UltraButton();
            Button3.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button3.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button3.Click += new System.EventHandler(PlayClick);
            Button3.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button3.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button2 = new Infragistics.Win.Misc.UltraButton();
            Button2.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button2.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button2.Click += new System.EventHandler(PlayClick);
            Button2.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button2.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button1 = new Infragistics.Win.Misc.UltraButton();
            Button1.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button1.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button1.Click += new System.EventHandler(PlayClick);
            Button1.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button1.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            Button0 = new Infragistics.Win.Misc.UltraButton();
            Button0.MouseEnter += new System.EventHandler(TrackButton_MouseEnter);
            Button0.MouseLeave += new System.EventHandler(TrackButton_MouseLeave);
            Button0.Click += new System.EventHandler(PlayClick);
            Button0.DragDrop += new System.Windows.Forms.DragEventHandler(Button_DragDrop);
            Button0.DragOver += new System.Windows.Forms.DragEventHandler(Button_DragOver);
            panelStops = new System.Windows.Forms.Panel();
            Stop9 = new Infragistics.Win.Misc.UltraButton();
            Stop9.Click += new System.EventHandler(StopClick);
            Stop8 = new Infragistics.Win.Misc.UltraButton();
            Stop8.Click += new System.EventHandler(StopClick);
            Stop7 = new Infragistics.Win.Misc.UltraButton();
            Stop7.Click += new System.EventHandler(StopClick);
            Stop6 = new Infragistics.Win.Misc.UltraButton();
            Stop6.Click += new System.EventHandler(StopClick);
            Stop5 = new Infragistics.Win.Misc.UltraButton();
            Stop5.Click += new System.EventHandler(StopClick);
            Stop4 = new Infragistics.Win.Misc.UltraButton();
            Stop4.Click += new System.EventHandler(StopClick);
            Stop3 = new Infragistics.Win.Misc.UltraButton();
            Stop3.Click += new System.EventHandler(StopClick);
            Stop2 = new Infragistics.Win.Misc.UltraButton();
            Stop2.Click += new System.EventHandler(StopClick);
            Stop1 = new Infragistics.Win.Misc.UltraButton();
            Stop1.Click += new System.EventHandler(StopClick);
            Stop0 = new Infragistics.Win.Misc.UltraButton();
            Stop0.Click += new System.EventHandler(StopClick);
            MenuStrip1.SuspendLayout();
            panelBank.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)Bank9).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank8).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank7).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank6).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank5).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Bank0).BeginInit();
            panelSection.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)Section9).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section8).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section7).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section6).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section5).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)Section0).BeginInit();
            pnlTrack0.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack0).BeginInit();
            pnlTrack1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack1).BeginInit();
            pnlTrack2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack2).BeginInit();
            pnlTrack3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack3).BeginInit();
            pnlTrack7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack7).BeginInit();
            pnlTrack6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack6).BeginInit();
            pnlTrack5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack5).BeginInit();
            pnlTrack4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack4).BeginInit();
            pnlTrack8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack8).BeginInit();
            pnlTrack9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pbTrack9).BeginInit();
            SplitContainer1.Panel1.SuspendLayout();
            SplitContainer1.Panel2.SuspendLayout();
            SplitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)iGridFX).BeginInit();
            ((System.ComponentModel.ISupportInitialize)iGridHistory).BeginInit();
            panelButtons.SuspendLayout();
            panelStops.SuspendLayout();
            SuspendLayout();
            // 
            // MenuStrip1
            // 
            MenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuFile, ToolStripMenuItem2, ToolStripMenuItem3, ToolStripMenuItem1, HelpToolStripMenuItem });
            MenuStrip1.Location = new System.Drawing.Point(0, 0);
            MenuStrip1.Name = "MenuStrip1";
            MenuStrip1.Padding = new System.Windows.Forms.Padding(5, 2, 0, 2);
            MenuStrip1.Size = new System.Drawing.Size(894, 24);
            MenuStrip1.TabIndex = 0;
            MenuStrip1.Text = "MenuStrip1";
            // 
            // mnuFile
            // 
            mnuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuFileNewLibrary, mnuFileLoadLibrary, ToolStripSeparator1, mnuFileSaveLibrary, mnuFileSaveAs, ToolStripSeparator2, mnuFileExit });
            mnuFile.Name = "mnuFile";
            mnuFile.Size = new System.Drawing.Size(37, 20);
            mnuFile.Text = "File";
            // 
            // mnuFileNewLibrary
            // 
            mnuFileNewLibrary.Name = "mnuFileNewLibrary";
            mnuFileNewLibrary.Size = new System.Drawing.Size(139, 22);
            mnuFileNewLibrary.Text = "New Library";
            // 
            // mnuFileLoadLibrary
            // 
            mnuFileLoadLibrary.Name = "mnuFileLoadLibrary";
            mnuFileLoadLibrary.Size = new System.Drawing.Size(139, 22);
            mnuFileLoadLibrary.Text = "Load Library";
            // 
            // ToolStripSeparator1
            // 
            ToolStripSeparator1.Name = "ToolStripSeparator1";
            ToolStripSeparator1.Size = new System.Drawing.Size(136, 6);
            // 
            // mnuFileSaveLibrary
            // 
            mnuFileSaveLibrary.Name = "mnuFileSaveLibrary";
            mnuFileSaveLibrary.Size = new System.Drawing.Size(139, 22);
            mnuFileSaveLibrary.Text = "Save";
            // 
            // mnuFileSaveAs
            // 
            mnuFileSaveAs.Name = "mnuFileSaveAs";
            mnuFileSaveAs.Size = new System.Drawing.Size(139, 22);
            mnuFileSaveAs.Text = "Save As...";
            // 
            // ToolStripSeparator2
            // 
            ToolStripSeparator2.Name = "ToolStripSeparator2";
            ToolStripSeparator2.Size = new System.Drawing.Size(136, 6);
            // 
            // mnuFileExit
            // 
            mnuFileExit.Name = "mnuFileExit";
            mnuFileExit.Size = new System.Drawing.Size(139, 22);
            mnuFileExit.Text = "Exit";
            // 
            // ToolStripMenuItem2
            // 
            ToolStripMenuItem2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuEditBank, ToolStripSeparator5, mnuEditTrackEdit, mnuEditTrackDrag });
            ToolStripMenuItem2.Name = "ToolStripMenuItem2";
            ToolStripMenuItem2.Size = new System.Drawing.Size(39, 20);
            ToolStripMenuItem2.Text = "Edit";
            // 
            // mnuEditBank
            // 
            mnuEditBank.Name = "mnuEditBank";
            mnuEditBank.Size = new System.Drawing.Size(202, 22);
            mnuEditBank.Text = "Edit Bank Names";
            // 
            // ToolStripSeparator5
            // 
            ToolStripSeparator5.Name = "ToolStripSeparator5";
            ToolStripSeparator5.Size = new System.Drawing.Size(199, 6);
            // 
            // mnuEditTrackEdit
            // 
            mnuEditTrackEdit.Name = "mnuEditTrackEdit";
            mnuEditTrackEdit.Size = new System.Drawing.Size(202, 22);
            mnuEditTrackEdit.Text = "Allow track editing";
            // 
            // mnuEditTrackDrag
            // 
            mnuEditTrackDrag.Name = "mnuEditTrackDrag";
            mnuEditTrackDrag.Size = new System.Drawing.Size(202, 22);
            mnuEditTrackDrag.Text = "Allow track drag-n-drop";
            // 
            // ToolStripMenuItem3
            // 
            ToolStripMenuItem3.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuCustDisplay, ToolStripSeparator3, mnuCustAudio, ToolStripSeparator4, mnuCustAdvanced });
            ToolStripMenuItem3.Name = "ToolStripMenuItem3";
            ToolStripMenuItem3.Size = new System.Drawing.Size(75, 20);
            ToolStripMenuItem3.Text = "Customize";
            // 
            // mnuCustDisplay
            // 
            mnuCustDisplay.Name = "mnuCustDisplay";
            mnuCustDisplay.Size = new System.Drawing.Size(172, 22);
            mnuCustDisplay.Text = "Display";
            // 
            // ToolStripSeparator3
            // 
            ToolStripSeparator3.Name = "ToolStripSeparator3";
            ToolStripSeparator3.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuCustAudio
            // 
            mnuCustAudio.Name = "mnuCustAudio";
            mnuCustAudio.Size = new System.Drawing.Size(172, 22);
            mnuCustAudio.Text = "Audio Output";
            // 
            // ToolStripSeparator4
            // 
            ToolStripSeparator4.Name = "ToolStripSeparator4";
            ToolStripSeparator4.Size = new System.Drawing.Size(169, 6);
            // 
            // mnuCustAdvanced
            // 
            mnuCustAdvanced.Name = "mnuCustAdvanced";
            mnuCustAdvanced.Size = new System.Drawing.Size(172, 22);
            mnuCustAdvanced.Text = "Advanced Options";
            // 
            // ToolStripMenuItem1
            // 
            ToolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuWindowTop, ToolStripSeparator6, mnuWindowRTL });
            ToolStripMenuItem1.Name = "ToolStripMenuItem1";
            ToolStripMenuItem1.Size = new System.Drawing.Size(63, 20);
            ToolStripMenuItem1.Text = "Window";
            // 
            // mnuWindowTop
            // 
            mnuWindowTop.Name = "mnuWindowTop";
            mnuWindowTop.Size = new System.Drawing.Size(152, 22);
            mnuWindowTop.Text = "Always on Top";
            // 
            // ToolStripSeparator6
            // 
            ToolStripSeparator6.Name = "ToolStripSeparator6";
            ToolStripSeparator6.Size = new System.Drawing.Size(149, 6);
            // 
            // mnuWindowRTL
            // 
            mnuWindowRTL.Name = "mnuWindowRTL";
            mnuWindowRTL.Size = new System.Drawing.Size(152, 22);
            mnuWindowRTL.Text = "Right-to-Left";
            // 
            // HelpToolStripMenuItem
            // 
            HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuHelpAbout });
            HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            HelpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            HelpToolStripMenuItem.Text = "Help";
            // 
            // mnuHelpAbout
            // 
            mnuHelpAbout.Name = "mnuHelpAbout";
            mnuHelpAbout.Size = new System.Drawing.Size(107, 22);
            mnuHelpAbout.Text = "About";
            // 
            // panelBank
            // 
            panelBank.Controls.Add(Bank9);
            panelBank.Controls.Add(Bank8);
            panelBank.Controls.Add(Bank7);
            panelBank.Controls.Add(Bank6);
            panelBank.Controls.Add(Bank5);
            panelBank.Controls.Add(Bank4);
            panelBank.Controls.Add(Bank3);
            panelBank.Controls.Add(Bank2);
            panelBank.Controls.Add(Bank1);
            panelBank.Controls.Add(Bank0);
            panelBank.Location = new System.Drawing.Point(11, 40);
            panelBank.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            panelBank.Name = "panelBank";
            panelBank.Size = new System.Drawing.Size(73, 498);
            panelBank.TabIndex = 3;
            // 
            // Bank9
            // 
            appearance80.BackColor = System.Drawing.Color.Silver;
            appearance80.BackColor2 = System.Drawing.Color.White;
            appearance80.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance80.TextHAlignAsString = "Center";
            appearance80.TextVAlignAsString = "Middle";
            Bank9.Appearance = appearance80;
            Bank9.BackColor = System.Drawing.Color.Silver;
            Bank9.BackColorInternal = System.Drawing.Color.Silver;
            Bank9.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance81.BackColor = System.Drawing.Color.LightBlue;
            appearance81.BorderColor = System.Drawing.Color.Blue;
            Bank9.CheckedAppearance = appearance81;
            Bank9.Location = new System.Drawing.Point(0, 450);
            Bank9.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank9.Name = "Bank9";
            Bank9.Size = new System.Drawing.Size(67, 48);
            Bank9.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank9.TabIndex = 9;
            Bank9.TabStop = false;
            Bank9.Tag = "9";
            Bank9.Text = "9";
            Bank9.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank8
            // 
            appearance82.BackColor = System.Drawing.Color.Silver;
            appearance82.BackColor2 = System.Drawing.Color.White;
            appearance82.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance82.TextHAlignAsString = "Center";
            appearance82.TextVAlignAsString = "Middle";
            Bank8.Appearance = appearance82;
            Bank8.BackColor = System.Drawing.Color.Silver;
            Bank8.BackColorInternal = System.Drawing.Color.Silver;
            Bank8.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance83.BackColor = System.Drawing.Color.LightBlue;
            appearance83.BorderColor = System.Drawing.Color.Blue;
            Bank8.CheckedAppearance = appearance83;
            Bank8.Location = new System.Drawing.Point(0, 400);
            Bank8.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank8.Name = "Bank8";
            Bank8.Size = new System.Drawing.Size(67, 48);
            Bank8.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank8.TabIndex = 8;
            Bank8.TabStop = false;
            Bank8.Tag = "8";
            Bank8.Text = "8";
            Bank8.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank7
            // 
            appearance84.BackColor = System.Drawing.Color.Silver;
            appearance84.BackColor2 = System.Drawing.Color.White;
            appearance84.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance84.TextHAlignAsString = "Center";
            appearance84.TextVAlignAsString = "Middle";
            Bank7.Appearance = appearance84;
            Bank7.BackColor = System.Drawing.Color.Silver;
            Bank7.BackColorInternal = System.Drawing.Color.Silver;
            Bank7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance85.BackColor = System.Drawing.Color.LightBlue;
            appearance85.BorderColor = System.Drawing.Color.Blue;
            Bank7.CheckedAppearance = appearance85;
            Bank7.Location = new System.Drawing.Point(0, 350);
            Bank7.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank7.Name = "Bank7";
            Bank7.Size = new System.Drawing.Size(67, 48);
            Bank7.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank7.TabIndex = 7;
            Bank7.TabStop = false;
            Bank7.Tag = "7";
            Bank7.Text = "7";
            Bank7.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank6
            // 
            appearance86.BackColor = System.Drawing.Color.Silver;
            appearance86.BackColor2 = System.Drawing.Color.White;
            appearance86.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance86.TextHAlignAsString = "Center";
            appearance86.TextVAlignAsString = "Middle";
            Bank6.Appearance = appearance86;
            Bank6.BackColor = System.Drawing.Color.Silver;
            Bank6.BackColorInternal = System.Drawing.Color.Silver;
            Bank6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance87.BackColor = System.Drawing.Color.LightBlue;
            appearance87.BorderColor = System.Drawing.Color.Blue;
            Bank6.CheckedAppearance = appearance87;
            Bank6.Location = new System.Drawing.Point(0, 300);
            Bank6.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank6.Name = "Bank6";
            Bank6.Size = new System.Drawing.Size(67, 48);
            Bank6.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank6.TabIndex = 6;
            Bank6.TabStop = false;
            Bank6.Tag = "6";
            Bank6.Text = "6";
            Bank6.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank5
            // 
            appearance88.BackColor = System.Drawing.Color.Silver;
            appearance88.BackColor2 = System.Drawing.Color.White;
            appearance88.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance88.TextHAlignAsString = "Center";
            appearance88.TextVAlignAsString = "Middle";
            Bank5.Appearance = appearance88;
            Bank5.BackColor = System.Drawing.Color.Silver;
            Bank5.BackColorInternal = System.Drawing.Color.Silver;
            Bank5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance89.BackColor = System.Drawing.Color.LightBlue;
            appearance89.BorderColor = System.Drawing.Color.Blue;
            Bank5.CheckedAppearance = appearance89;
            Bank5.Location = new System.Drawing.Point(0, 250);
            Bank5.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank5.Name = "Bank5";
            Bank5.Size = new System.Drawing.Size(67, 48);
            Bank5.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank5.TabIndex = 5;
            Bank5.TabStop = false;
            Bank5.Tag = "5";
            Bank5.Text = "5";
            Bank5.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank4
            // 
            appearance90.BackColor = System.Drawing.Color.Silver;
            appearance90.BackColor2 = System.Drawing.Color.White;
            appearance90.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance90.TextHAlignAsString = "Center";
            appearance90.TextVAlignAsString = "Middle";
            Bank4.Appearance = appearance90;
            Bank4.BackColor = System.Drawing.Color.Silver;
            Bank4.BackColorInternal = System.Drawing.Color.Silver;
            Bank4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance91.BackColor = System.Drawing.Color.LightBlue;
            appearance91.BorderColor = System.Drawing.Color.Blue;
            Bank4.CheckedAppearance = appearance91;
            Bank4.Location = new System.Drawing.Point(0, 200);
            Bank4.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank4.Name = "Bank4";
            Bank4.Size = new System.Drawing.Size(67, 48);
            Bank4.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank4.TabIndex = 4;
            Bank4.TabStop = false;
            Bank4.Tag = "4";
            Bank4.Text = "4";
            Bank4.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank3
            // 
            appearance92.BackColor = System.Drawing.Color.Silver;
            appearance92.BackColor2 = System.Drawing.Color.White;
            appearance92.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance92.TextHAlignAsString = "Center";
            appearance92.TextVAlignAsString = "Middle";
            Bank3.Appearance = appearance92;
            Bank3.BackColor = System.Drawing.Color.Silver;
            Bank3.BackColorInternal = System.Drawing.Color.Silver;
            Bank3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance93.BackColor = System.Drawing.Color.LightBlue;
            appearance93.BorderColor = System.Drawing.Color.Blue;
            Bank3.CheckedAppearance = appearance93;
            Bank3.Location = new System.Drawing.Point(0, 150);
            Bank3.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank3.Name = "Bank3";
            Bank3.Size = new System.Drawing.Size(67, 48);
            Bank3.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank3.TabIndex = 3;
            Bank3.TabStop = false;
            Bank3.Tag = "3";
            Bank3.Text = "3";
            Bank3.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank2
            // 
            appearance94.BackColor = System.Drawing.Color.Silver;
            appearance94.BackColor2 = System.Drawing.Color.White;
            appearance94.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance94.TextHAlignAsString = "Center";
            appearance94.TextVAlignAsString = "Middle";
            Bank2.Appearance = appearance94;
            Bank2.BackColor = System.Drawing.Color.Silver;
            Bank2.BackColorInternal = System.Drawing.Color.Silver;
            Bank2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance95.BackColor = System.Drawing.Color.LightBlue;
            appearance95.BorderColor = System.Drawing.Color.Blue;
            Bank2.CheckedAppearance = appearance95;
            Bank2.Location = new System.Drawing.Point(0, 100);
            Bank2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank2.Name = "Bank2";
            Bank2.Size = new System.Drawing.Size(67, 48);
            Bank2.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank2.TabIndex = 2;
            Bank2.TabStop = false;
            Bank2.Tag = "2";
            Bank2.Text = "2";
            Bank2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank1
            // 
            appearance96.BackColor = System.Drawing.Color.Silver;
            appearance96.BackColor2 = System.Drawing.Color.White;
            appearance96.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance96.TextHAlignAsString = "Center";
            appearance96.TextVAlignAsString = "Middle";
            Bank1.Appearance = appearance96;
            Bank1.BackColor = System.Drawing.Color.Silver;
            Bank1.BackColorInternal = System.Drawing.Color.Silver;
            Bank1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance97.BackColor = System.Drawing.Color.LightBlue;
            appearance97.BorderColor = System.Drawing.Color.Blue;
            Bank1.CheckedAppearance = appearance97;
            Bank1.Location = new System.Drawing.Point(0, 50);
            Bank1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank1.Name = "Bank1";
            Bank1.Size = new System.Drawing.Size(67, 48);
            Bank1.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank1.TabIndex = 1;
            Bank1.TabStop = false;
            Bank1.Tag = "1";
            Bank1.Text = "1";
            Bank1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Bank0
            // 
            appearance98.BackColor = System.Drawing.Color.Silver;
            appearance98.BackColor2 = System.Drawing.Color.White;
            appearance98.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance98.TextHAlignAsString = "Center";
            appearance98.TextVAlignAsString = "Middle";
            Bank0.Appearance = appearance98;
            Bank0.BackColor = System.Drawing.Color.Silver;
            Bank0.BackColorInternal = System.Drawing.Color.Silver;
            Bank0.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance99.BackColor = System.Drawing.Color.LightBlue;
            appearance99.BorderColor = System.Drawing.Color.Blue;
            Bank0.CheckedAppearance = appearance99;
            Bank0.Location = new System.Drawing.Point(0, 0);
            Bank0.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Bank0.Name = "Bank0";
            Bank0.Size = new System.Drawing.Size(67, 48);
            Bank0.Style = Infragistics.Win.EditCheckStyle.Radio;
            Bank0.TabIndex = 0;
            Bank0.TabStop = false;
            Bank0.Tag = "0";
            Bank0.Text = "0";
            Bank0.UseAppStyling = false;
            Bank0.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // panelSection
            // 
            panelSection.Controls.Add(Section9);
            panelSection.Controls.Add(Section8);
            panelSection.Controls.Add(Section7);
            panelSection.Controls.Add(Section6);
            panelSection.Controls.Add(Section5);
            panelSection.Controls.Add(Section4);
            panelSection.Controls.Add(Section3);
            panelSection.Controls.Add(Section2);
            panelSection.Controls.Add(Section1);
            panelSection.Controls.Add(Section0);
            panelSection.Location = new System.Drawing.Point(91, 40);
            panelSection.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            panelSection.Name = "panelSection";
            panelSection.Size = new System.Drawing.Size(77, 498);
            panelSection.TabIndex = 4;
            // 
            // Section9
            // 
            appearance100.BackColor = System.Drawing.Color.Silver;
            appearance100.BackColor2 = System.Drawing.Color.White;
            appearance100.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance100.TextHAlignAsString = "Center";
            appearance100.TextVAlignAsString = "Middle";
            Section9.Appearance = appearance100;
            Section9.BackColor = System.Drawing.Color.Silver;
            Section9.BackColorInternal = System.Drawing.Color.Silver;
            Section9.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance101.BackColor = System.Drawing.Color.LightBlue;
            appearance101.BorderColor = System.Drawing.Color.Blue;
            Section9.CheckedAppearance = appearance101;
            Section9.Location = new System.Drawing.Point(0, 450);
            Section9.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section9.Name = "Section9";
            Section9.Size = new System.Drawing.Size(67, 48);
            Section9.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section9.TabIndex = 9;
            Section9.TabStop = false;
            Section9.Tag = "9";
            Section9.Text = "9";
            Section9.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section8
            // 
            appearance102.BackColor = System.Drawing.Color.Silver;
            appearance102.BackColor2 = System.Drawing.Color.White;
            appearance102.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance102.TextHAlignAsString = "Center";
            appearance102.TextVAlignAsString = "Middle";
            Section8.Appearance = appearance102;
            Section8.BackColor = System.Drawing.Color.Silver;
            Section8.BackColorInternal = System.Drawing.Color.Silver;
            Section8.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance103.BackColor = System.Drawing.Color.LightBlue;
            appearance103.BorderColor = System.Drawing.Color.Blue;
            Section8.CheckedAppearance = appearance103;
            Section8.Location = new System.Drawing.Point(0, 400);
            Section8.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section8.Name = "Section8";
            Section8.Size = new System.Drawing.Size(67, 48);
            Section8.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section8.TabIndex = 8;
            Section8.TabStop = false;
            Section8.Tag = "8";
            Section8.Text = "8";
            Section8.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section7
            // 
            appearance104.BackColor = System.Drawing.Color.Silver;
            appearance104.BackColor2 = System.Drawing.Color.White;
            appearance104.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance104.TextHAlignAsString = "Center";
            appearance104.TextVAlignAsString = "Middle";
            Section7.Appearance = appearance104;
            Section7.BackColor = System.Drawing.Color.Silver;
            Section7.BackColorInternal = System.Drawing.Color.Silver;
            Section7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance105.BackColor = System.Drawing.Color.LightBlue;
            appearance105.BorderColor = System.Drawing.Color.Blue;
            Section7.CheckedAppearance = appearance105;
            Section7.Location = new System.Drawing.Point(0, 350);
            Section7.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section7.Name = "Section7";
            Section7.Size = new System.Drawing.Size(67, 48);
            Section7.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section7.TabIndex = 7;
            Section7.TabStop = false;
            Section7.Tag = "7";
            Section7.Text = "7";
            Section7.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section6
            // 
            appearance106.BackColor = System.Drawing.Color.Silver;
            appearance106.BackColor2 = System.Drawing.Color.White;
            appearance106.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance106.TextHAlignAsString = "Center";
            appearance106.TextVAlignAsString = "Middle";
            Section6.Appearance = appearance106;
            Section6.BackColor = System.Drawing.Color.Silver;
            Section6.BackColorInternal = System.Drawing.Color.Silver;
            Section6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance107.BackColor = System.Drawing.Color.LightBlue;
            appearance107.BorderColor = System.Drawing.Color.Blue;
            Section6.CheckedAppearance = appearance107;
            Section6.Location = new System.Drawing.Point(0, 300);
            Section6.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section6.Name = "Section6";
            Section6.Size = new System.Drawing.Size(67, 48);
            Section6.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section6.TabIndex = 6;
            Section6.TabStop = false;
            Section6.Tag = "6";
            Section6.Text = "6";
            Section6.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section5
            // 
            appearance108.BackColor = System.Drawing.Color.Silver;
            appearance108.BackColor2 = System.Drawing.Color.White;
            appearance108.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance108.TextHAlignAsString = "Center";
            appearance108.TextVAlignAsString = "Middle";
            Section5.Appearance = appearance108;
            Section5.BackColor = System.Drawing.Color.Silver;
            Section5.BackColorInternal = System.Drawing.Color.Silver;
            Section5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance109.BackColor = System.Drawing.Color.LightBlue;
            appearance109.BorderColor = System.Drawing.Color.Blue;
            Section5.CheckedAppearance = appearance109;
            Section5.Location = new System.Drawing.Point(0, 250);
            Section5.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section5.Name = "Section5";
            Section5.Size = new System.Drawing.Size(67, 48);
            Section5.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section5.TabIndex = 5;
            Section5.TabStop = false;
            Section5.Tag = "5";
            Section5.Text = "5";
            Section5.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section4
            // 
            appearance110.BackColor = System.Drawing.Color.Silver;
            appearance110.BackColor2 = System.Drawing.Color.White;
            appearance110.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance110.TextHAlignAsString = "Center";
            appearance110.TextVAlignAsString = "Middle";
            Section4.Appearance = appearance110;
            Section4.BackColor = System.Drawing.Color.Silver;
            Section4.BackColorInternal = System.Drawing.Color.Silver;
            Section4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance111.BackColor = System.Drawing.Color.LightBlue;
            appearance111.BorderColor = System.Drawing.Color.Blue;
            Section4.CheckedAppearance = appearance111;
            Section4.Location = new System.Drawing.Point(0, 200);
            Section4.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section4.Name = "Section4";
            Section4.Size = new System.Drawing.Size(67, 48);
            Section4.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section4.TabIndex = 4;
            Section4.TabStop = false;
            Section4.Tag = "4";
            Section4.Text = "4";
            Section4.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section3
            // 
            appearance112.BackColor = System.Drawing.Color.Silver;
            appearance112.BackColor2 = System.Drawing.Color.White;
            appearance112.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance112.TextHAlignAsString = "Center";
            appearance112.TextVAlignAsString = "Middle";
            Section3.Appearance = appearance112;
            Section3.BackColor = System.Drawing.Color.Silver;
            Section3.BackColorInternal = System.Drawing.Color.Silver;
            Section3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance113.BackColor = System.Drawing.Color.LightBlue;
            appearance113.BorderColor = System.Drawing.Color.Blue;
            Section3.CheckedAppearance = appearance113;
            Section3.Location = new System.Drawing.Point(0, 150);
            Section3.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section3.Name = "Section3";
            Section3.Size = new System.Drawing.Size(67, 48);
            Section3.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section3.TabIndex = 3;
            Section3.TabStop = false;
            Section3.Tag = "3";
            Section3.Text = "3";
            Section3.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section2
            // 
            appearance114.BackColor = System.Drawing.Color.Silver;
            appearance114.BackColor2 = System.Drawing.Color.White;
            appearance114.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance114.TextHAlignAsString = "Center";
            appearance114.TextVAlignAsString = "Middle";
            Section2.Appearance = appearance114;
            Section2.BackColor = System.Drawing.Color.Silver;
            Section2.BackColorInternal = System.Drawing.Color.Silver;
            Section2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance115.BackColor = System.Drawing.Color.LightBlue;
            appearance115.BorderColor = System.Drawing.Color.Blue;
            Section2.CheckedAppearance = appearance115;
            Section2.Location = new System.Drawing.Point(0, 100);
            Section2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section2.Name = "Section2";
            Section2.Size = new System.Drawing.Size(67, 48);
            Section2.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section2.TabIndex = 2;
            Section2.TabStop = false;
            Section2.Tag = "2";
            Section2.Text = "2";
            Section2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section1
            // 
            appearance116.BackColor = System.Drawing.Color.Silver;
            appearance116.BackColor2 = System.Drawing.Color.White;
            appearance116.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance116.TextHAlignAsString = "Center";
            appearance116.TextVAlignAsString = "Middle";
            Section1.Appearance = appearance116;
            Section1.BackColor = System.Drawing.Color.Silver;
            Section1.BackColorInternal = System.Drawing.Color.Silver;
            Section1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance117.BackColor = System.Drawing.Color.LightBlue;
            appearance117.BorderColor = System.Drawing.Color.Blue;
            Section1.CheckedAppearance = appearance117;
            Section1.Location = new System.Drawing.Point(0, 50);
            Section1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section1.Name = "Section1";
            Section1.Size = new System.Drawing.Size(67, 48);
            Section1.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section1.TabIndex = 1;
            Section1.TabStop = false;
            Section1.Tag = "1";
            Section1.Text = "1";
            Section1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Section0
            // 
            appearance118.BackColor = System.Drawing.Color.Silver;
            appearance118.BackColor2 = System.Drawing.Color.White;
            appearance118.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance118.TextHAlignAsString = "Center";
            appearance118.TextVAlignAsString = "Middle";
            Section0.Appearance = appearance118;
            Section0.BackColor = System.Drawing.Color.Silver;
            Section0.BackColorInternal = System.Drawing.Color.Silver;
            Section0.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            appearance119.BackColor = System.Drawing.Color.LightBlue;
            appearance119.BorderColor = System.Drawing.Color.Blue;
            Section0.CheckedAppearance = appearance119;
            Section0.Location = new System.Drawing.Point(0, 0);
            Section0.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Section0.Name = "Section0";
            Section0.Size = new System.Drawing.Size(67, 48);
            Section0.Style = Infragistics.Win.EditCheckStyle.Radio;
            Section0.TabIndex = 0;
            Section0.TabStop = false;
            Section0.Tag = "0";
            Section0.Text = "0";
            Section0.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // pnlTrack0
            // 
            pnlTrack0.AllowDrop = true;
            pnlTrack0.BackColor = System.Drawing.Color.Black;
            pnlTrack0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack0.Controls.Add(lblEnds0);
            pnlTrack0.Controls.Add(lblTime0);
            pnlTrack0.Controls.Add(lblComments0);
            pnlTrack0.Controls.Add(lblTrack0);
            pnlTrack0.Controls.Add(UltraButton1);
            pnlTrack0.Controls.Add(UltraButton15);
            pnlTrack0.Controls.Add(UltraButton3);
            pnlTrack0.Controls.Add(UltraButton5);
            pnlTrack0.Controls.Add(UltraButton13);
            pnlTrack0.Controls.Add(UltraButton7);
            pnlTrack0.Controls.Add(UltraButton9);
            pnlTrack0.Location = new System.Drawing.Point(328, 40);
            pnlTrack0.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack0.Name = "pnlTrack0";
            pnlTrack0.Size = new System.Drawing.Size(306, 48);
            pnlTrack0.TabIndex = 45;
            pnlTrack0.Tag = "0";
            // 
            // lblEnds0
            // 
            lblEnds0.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds0.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds0.Location = new System.Drawing.Point(248, 25);
            lblEnds0.Name = "lblEnds0";
            lblEnds0.Size = new System.Drawing.Size(50, 19);
            lblEnds0.TabIndex = 84;
            lblEnds0.Text = "0:00";
            lblEnds0.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime0
            // 
            lblTime0.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime0.ForeColor = System.Drawing.Color.Yellow;
            lblTime0.Location = new System.Drawing.Point(248, 3);
            lblTime0.Name = "lblTime0";
            lblTime0.Size = new System.Drawing.Size(50, 19);
            lblTime0.TabIndex = 83;
            lblTime0.Text = "0:00";
            lblTime0.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments0
            // 
            lblComments0.AllowDrop = true;
            lblComments0.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments0.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments0.Location = new System.Drawing.Point(3, 25);
            lblComments0.Name = "lblComments0";
            lblComments0.Size = new System.Drawing.Size(239, 19);
            lblComments0.TabIndex = 1;
            lblComments0.Tag = "0";
            lblComments0.Text = "comments";
            // 
            // lblTrack0
            // 
            lblTrack0.AllowDrop = true;
            lblTrack0.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack0.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack0.Location = new System.Drawing.Point(3, 3);
            lblTrack0.Name = "lblTrack0";
            lblTrack0.Size = new System.Drawing.Size(239, 19);
            lblTrack0.TabIndex = 0;
            lblTrack0.Tag = "0";
            lblTrack0.Text = "Track 0";
            // 
            // UltraButton1
            // 
            UltraButton1.AcceptsFocus = false;
            appearance120.BackColor = System.Drawing.Color.Silver;
            appearance120.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance120.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance120.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance120.Image = "stop.png";
            appearance120.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance120.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton1.Appearance = appearance120;
            UltraButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton1.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton1.Location = new System.Drawing.Point(0, 58);
            UltraButton1.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton1.Name = "UltraButton1";
            appearance121.Image = "stop_hot.png";
            UltraButton1.PressedAppearance = appearance121;
            UltraButton1.ShowFocusRect = false;
            UltraButton1.Size = new System.Drawing.Size(48, 32);
            UltraButton1.TabIndex = 54;
            UltraButton1.TabStop = false;
            // 
            // UltraButton15
            // 
            UltraButton15.AcceptsFocus = false;
            appearance122.BackColor = System.Drawing.Color.Silver;
            appearance122.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance122.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance122.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance122.Image = "stop.png";
            appearance122.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance122.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton15.Appearance = appearance122;
            UltraButton15.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton15.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton15.Location = new System.Drawing.Point(0, 405);
            UltraButton15.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton15.Name = "UltraButton15";
            appearance123.Image = "stop_hot.png";
            UltraButton15.PressedAppearance = appearance123;
            UltraButton15.ShowFocusRect = false;
            UltraButton15.Size = new System.Drawing.Size(263, 62);
            UltraButton15.TabIndex = 82;
            UltraButton15.TabStop = false;
            // 
            // UltraButton3
            // 
            UltraButton3.AcceptsFocus = false;
            appearance124.BackColor = System.Drawing.Color.Silver;
            appearance124.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance124.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance124.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance124.Image = "stop.png";
            appearance124.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance124.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton3.Appearance = appearance124;
            UltraButton3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton3.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton3.Location = new System.Drawing.Point(0, 110);
            UltraButton3.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton3.Name = "UltraButton3";
            appearance125.Image = "stop_hot.png";
            UltraButton3.PressedAppearance = appearance125;
            UltraButton3.ShowFocusRect = false;
            UltraButton3.Size = new System.Drawing.Size(48, 32);
            UltraButton3.TabIndex = 58;
            UltraButton3.TabStop = false;
            // 
            // UltraButton5
            // 
            UltraButton5.AcceptsFocus = false;
            appearance126.BackColor = System.Drawing.Color.Silver;
            appearance126.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance126.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance126.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance126.Image = "stop.png";
            appearance126.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance126.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton5.Appearance = appearance126;
            UltraButton5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton5.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton5.Location = new System.Drawing.Point(0, 162);
            UltraButton5.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton5.Name = "UltraButton5";
            appearance127.Image = "stop_hot.png";
            UltraButton5.PressedAppearance = appearance127;
            UltraButton5.ShowFocusRect = false;
            UltraButton5.Size = new System.Drawing.Size(48, 32);
            UltraButton5.TabIndex = 62;
            UltraButton5.TabStop = false;
            // 
            // UltraButton13
            // 
            UltraButton13.AcceptsFocus = false;
            appearance128.BackColor = System.Drawing.Color.Silver;
            appearance128.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance128.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance128.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance128.Image = "stop.png";
            appearance128.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance128.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton13.Appearance = appearance128;
            UltraButton13.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton13.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton13.Location = new System.Drawing.Point(0, 213);
            UltraButton13.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton13.Name = "UltraButton13";
            appearance129.Image = "stop_hot.png";
            UltraButton13.PressedAppearance = appearance129;
            UltraButton13.ShowFocusRect = false;
            UltraButton13.Size = new System.Drawing.Size(48, 32);
            UltraButton13.TabIndex = 66;
            UltraButton13.TabStop = false;
            // 
            // UltraButton7
            // 
            UltraButton7.AcceptsFocus = false;
            appearance130.BackColor = System.Drawing.Color.Silver;
            appearance130.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance130.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance130.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance130.Image = "stop.png";
            appearance130.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance130.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton7.Appearance = appearance130;
            UltraButton7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton7.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton7.Location = new System.Drawing.Point(0, 369);
            UltraButton7.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton7.Name = "UltraButton7";
            appearance131.Image = "stop_hot.png";
            UltraButton7.PressedAppearance = appearance131;
            UltraButton7.ShowFocusRect = false;
            UltraButton7.Size = new System.Drawing.Size(48, 32);
            UltraButton7.TabIndex = 78;
            UltraButton7.TabStop = false;
            // 
            // UltraButton9
            // 
            UltraButton9.AcceptsFocus = false;
            appearance132.BackColor = System.Drawing.Color.Silver;
            appearance132.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance132.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance132.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance132.Image = "stop.png";
            appearance132.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance132.ImageVAlign = Infragistics.Win.VAlign.Middle;
            UltraButton9.Appearance = appearance132;
            UltraButton9.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            UltraButton9.ImageSize = new System.Drawing.Size(24, 24);
            UltraButton9.Location = new System.Drawing.Point(0, 318);
            UltraButton9.Margin = new System.Windows.Forms.Padding(5, 2, 5, 2);
            UltraButton9.Name = "UltraButton9";
            appearance133.Image = "stop_hot.png";
            UltraButton9.PressedAppearance = appearance133;
            UltraButton9.ShowFocusRect = false;
            UltraButton9.Size = new System.Drawing.Size(48, 32);
            UltraButton9.TabIndex = 74;
            UltraButton9.TabStop = false;
            // 
            // pbTrack0
            // 
            pbTrack0.Location = new System.Drawing.Point(168, 40);
            pbTrack0.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack0.Name = "pbTrack0";
            pbTrack0.Size = new System.Drawing.Size(48, 48);
            pbTrack0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack0.TabIndex = 44;
            pbTrack0.TabStop = false;
            // 
            // pnlAMPSlogo
            // 
            pnlAMPSlogo.BackColor = System.Drawing.Color.Transparent;
            pnlAMPSlogo.BackgroundImage = (System.Drawing.Image)resources.GetObject("pnlAMPSlogo.BackgroundImage");
            pnlAMPSlogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            pnlAMPSlogo.Location = new System.Drawing.Point(701, 44);
            pnlAMPSlogo.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlAMPSlogo.Name = "pnlAMPSlogo";
            pnlAMPSlogo.Size = new System.Drawing.Size(61, 48);
            pnlAMPSlogo.TabIndex = 49;
            // 
            // pnlTrack1
            // 
            pnlTrack1.AllowDrop = true;
            pnlTrack1.BackColor = System.Drawing.Color.Black;
            pnlTrack1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack1.Controls.Add(lblEnds1);
            pnlTrack1.Controls.Add(lblTime1);
            pnlTrack1.Controls.Add(lblComments1);
            pnlTrack1.Controls.Add(lblTrack1);
            pnlTrack1.Location = new System.Drawing.Point(328, 90);
            pnlTrack1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack1.Name = "pnlTrack1";
            pnlTrack1.Size = new System.Drawing.Size(306, 48);
            pnlTrack1.TabIndex = 52;
            pnlTrack1.Tag = "1";
            // 
            // lblEnds1
            // 
            lblEnds1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds1.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds1.Location = new System.Drawing.Point(248, 26);
            lblEnds1.Name = "lblEnds1";
            lblEnds1.Size = new System.Drawing.Size(50, 19);
            lblEnds1.TabIndex = 86;
            lblEnds1.Text = "0:00";
            lblEnds1.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime1
            // 
            lblTime1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime1.ForeColor = System.Drawing.Color.Yellow;
            lblTime1.Location = new System.Drawing.Point(248, 6);
            lblTime1.Name = "lblTime1";
            lblTime1.Size = new System.Drawing.Size(50, 19);
            lblTime1.TabIndex = 85;
            lblTime1.Text = "0:00";
            lblTime1.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments1
            // 
            lblComments1.AllowDrop = true;
            lblComments1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments1.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments1.Location = new System.Drawing.Point(3, 25);
            lblComments1.Name = "lblComments1";
            lblComments1.Size = new System.Drawing.Size(239, 19);
            lblComments1.TabIndex = 1;
            lblComments1.Tag = "1";
            lblComments1.Text = "comments";
            // 
            // lblTrack1
            // 
            lblTrack1.AllowDrop = true;
            lblTrack1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack1.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack1.Location = new System.Drawing.Point(3, 5);
            lblTrack1.Name = "lblTrack1";
            lblTrack1.Size = new System.Drawing.Size(239, 19);
            lblTrack1.TabIndex = 0;
            lblTrack1.Tag = "1";
            lblTrack1.Text = "Track 1";
            // 
            // pbTrack1
            // 
            pbTrack1.Location = new System.Drawing.Point(168, 90);
            pbTrack1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack1.Name = "pbTrack1";
            pbTrack1.Size = new System.Drawing.Size(48, 48);
            pbTrack1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack1.TabIndex = 51;
            pbTrack1.TabStop = false;
            // 
            // pnlTrack2
            // 
            pnlTrack2.AllowDrop = true;
            pnlTrack2.BackColor = System.Drawing.Color.Black;
            pnlTrack2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack2.Controls.Add(lblEnds2);
            pnlTrack2.Controls.Add(lblTime2);
            pnlTrack2.Controls.Add(lblComments2);
            pnlTrack2.Controls.Add(lblTrack2);
            pnlTrack2.Location = new System.Drawing.Point(328, 140);
            pnlTrack2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack2.Name = "pnlTrack2";
            pnlTrack2.Size = new System.Drawing.Size(306, 48);
            pnlTrack2.TabIndex = 56;
            pnlTrack2.Tag = "2";
            // 
            // lblEnds2
            // 
            lblEnds2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds2.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds2.Location = new System.Drawing.Point(248, 26);
            lblEnds2.Name = "lblEnds2";
            lblEnds2.Size = new System.Drawing.Size(50, 19);
            lblEnds2.TabIndex = 86;
            lblEnds2.Text = "0:00";
            lblEnds2.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime2
            // 
            lblTime2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime2.ForeColor = System.Drawing.Color.Yellow;
            lblTime2.Location = new System.Drawing.Point(248, 6);
            lblTime2.Name = "lblTime2";
            lblTime2.Size = new System.Drawing.Size(50, 19);
            lblTime2.TabIndex = 85;
            lblTime2.Text = "0:00";
            lblTime2.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments2
            // 
            lblComments2.AllowDrop = true;
            lblComments2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments2.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments2.Location = new System.Drawing.Point(3, 25);
            lblComments2.Name = "lblComments2";
            lblComments2.Size = new System.Drawing.Size(239, 19);
            lblComments2.TabIndex = 1;
            lblComments2.Tag = "2";
            lblComments2.Text = "comments";
            // 
            // lblTrack2
            // 
            lblTrack2.AllowDrop = true;
            lblTrack2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack2.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack2.Location = new System.Drawing.Point(3, 3);
            lblTrack2.Name = "lblTrack2";
            lblTrack2.Size = new System.Drawing.Size(239, 19);
            lblTrack2.TabIndex = 0;
            lblTrack2.Tag = "2";
            lblTrack2.Text = "Track 2";
            // 
            // pbTrack2
            // 
            pbTrack2.Location = new System.Drawing.Point(168, 140);
            pbTrack2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack2.Name = "pbTrack2";
            pbTrack2.Size = new System.Drawing.Size(48, 48);
            pbTrack2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack2.TabIndex = 55;
            pbTrack2.TabStop = false;
            // 
            // pnlTrack3
            // 
            pnlTrack3.AllowDrop = true;
            pnlTrack3.BackColor = System.Drawing.Color.Black;
            pnlTrack3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack3.Controls.Add(lblEnds3);
            pnlTrack3.Controls.Add(lblTime3);
            pnlTrack3.Controls.Add(lblComments3);
            pnlTrack3.Controls.Add(lblTrack3);
            pnlTrack3.Location = new System.Drawing.Point(328, 190);
            pnlTrack3.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack3.Name = "pnlTrack3";
            pnlTrack3.Size = new System.Drawing.Size(306, 48);
            pnlTrack3.TabIndex = 60;
            pnlTrack3.Tag = "3";
            // 
            // lblEnds3
            // 
            lblEnds3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds3.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds3.Location = new System.Drawing.Point(248, 25);
            lblEnds3.Name = "lblEnds3";
            lblEnds3.Size = new System.Drawing.Size(50, 19);
            lblEnds3.TabIndex = 86;
            lblEnds3.Text = "0:00";
            lblEnds3.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime3
            // 
            lblTime3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime3.ForeColor = System.Drawing.Color.Yellow;
            lblTime3.Location = new System.Drawing.Point(248, 3);
            lblTime3.Name = "lblTime3";
            lblTime3.Size = new System.Drawing.Size(50, 19);
            lblTime3.TabIndex = 85;
            lblTime3.Text = "0:00";
            lblTime3.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments3
            // 
            lblComments3.AllowDrop = true;
            lblComments3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments3.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments3.Location = new System.Drawing.Point(3, 25);
            lblComments3.Name = "lblComments3";
            lblComments3.Size = new System.Drawing.Size(239, 19);
            lblComments3.TabIndex = 1;
            lblComments3.Tag = "3";
            lblComments3.Text = "comments";
            // 
            // lblTrack3
            // 
            lblTrack3.AllowDrop = true;
            lblTrack3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack3.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack3.Location = new System.Drawing.Point(3, 3);
            lblTrack3.Name = "lblTrack3";
            lblTrack3.Size = new System.Drawing.Size(239, 19);
            lblTrack3.TabIndex = 0;
            lblTrack3.Tag = "3";
            lblTrack3.Text = "Track 3";
            // 
            // pbTrack3
            // 
            pbTrack3.Location = new System.Drawing.Point(168, 190);
            pbTrack3.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack3.Name = "pbTrack3";
            pbTrack3.Size = new System.Drawing.Size(48, 48);
            pbTrack3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack3.TabIndex = 59;
            pbTrack3.TabStop = false;
            // 
            // pnlTrack7
            // 
            pnlTrack7.AllowDrop = true;
            pnlTrack7.BackColor = System.Drawing.Color.Black;
            pnlTrack7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack7.Controls.Add(lblEnds7);
            pnlTrack7.Controls.Add(lblTime7);
            pnlTrack7.Controls.Add(lblComments7);
            pnlTrack7.Controls.Add(lblTrack7);
            pnlTrack7.Location = new System.Drawing.Point(328, 390);
            pnlTrack7.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack7.Name = "pnlTrack7";
            pnlTrack7.Size = new System.Drawing.Size(306, 48);
            pnlTrack7.TabIndex = 76;
            pnlTrack7.Tag = "7";
            // 
            // lblEnds7
            // 
            lblEnds7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds7.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds7.Location = new System.Drawing.Point(248, 25);
            lblEnds7.Name = "lblEnds7";
            lblEnds7.Size = new System.Drawing.Size(50, 19);
            lblEnds7.TabIndex = 86;
            lblEnds7.Text = "0:00";
            lblEnds7.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime7
            // 
            lblTime7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime7.ForeColor = System.Drawing.Color.Yellow;
            lblTime7.Location = new System.Drawing.Point(248, 3);
            lblTime7.Name = "lblTime7";
            lblTime7.Size = new System.Drawing.Size(50, 19);
            lblTime7.TabIndex = 85;
            lblTime7.Text = "0:00";
            lblTime7.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments7
            // 
            lblComments7.AllowDrop = true;
            lblComments7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments7.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments7.Location = new System.Drawing.Point(3, 25);
            lblComments7.Name = "lblComments7";
            lblComments7.Size = new System.Drawing.Size(239, 19);
            lblComments7.TabIndex = 1;
            lblComments7.Tag = "7";
            lblComments7.Text = "comments";
            // 
            // lblTrack7
            // 
            lblTrack7.AllowDrop = true;
            lblTrack7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack7.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack7.Location = new System.Drawing.Point(3, 3);
            lblTrack7.Name = "lblTrack7";
            lblTrack7.Size = new System.Drawing.Size(239, 19);
            lblTrack7.TabIndex = 0;
            lblTrack7.Tag = "7";
            lblTrack7.Text = "Track 7";
            // 
            // pbTrack7
            // 
            pbTrack7.Location = new System.Drawing.Point(168, 390);
            pbTrack7.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack7.Name = "pbTrack7";
            pbTrack7.Size = new System.Drawing.Size(48, 48);
            pbTrack7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack7.TabIndex = 75;
            pbTrack7.TabStop = false;
            // 
            // pnlTrack6
            // 
            pnlTrack6.AllowDrop = true;
            pnlTrack6.BackColor = System.Drawing.Color.Black;
            pnlTrack6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack6.Controls.Add(lblEnds6);
            pnlTrack6.Controls.Add(lblTime6);
            pnlTrack6.Controls.Add(lblComments6);
            pnlTrack6.Controls.Add(lblTrack6);
            pnlTrack6.Location = new System.Drawing.Point(328, 340);
            pnlTrack6.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack6.Name = "pnlTrack6";
            pnlTrack6.Size = new System.Drawing.Size(306, 48);
            pnlTrack6.TabIndex = 72;
            pnlTrack6.Tag = "6";
            // 
            // lblEnds6
            // 
            lblEnds6.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds6.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds6.Location = new System.Drawing.Point(248, 25);
            lblEnds6.Name = "lblEnds6";
            lblEnds6.Size = new System.Drawing.Size(50, 19);
            lblEnds6.TabIndex = 86;
            lblEnds6.Text = "0:00";
            lblEnds6.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime6
            // 
            lblTime6.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime6.ForeColor = System.Drawing.Color.Yellow;
            lblTime6.Location = new System.Drawing.Point(248, 3);
            lblTime6.Name = "lblTime6";
            lblTime6.Size = new System.Drawing.Size(50, 19);
            lblTime6.TabIndex = 85;
            lblTime6.Text = "0:00";
            lblTime6.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments6
            // 
            lblComments6.AllowDrop = true;
            lblComments6.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments6.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments6.Location = new System.Drawing.Point(3, 25);
            lblComments6.Name = "lblComments6";
            lblComments6.Size = new System.Drawing.Size(239, 19);
            lblComments6.TabIndex = 1;
            lblComments6.Tag = "6";
            lblComments6.Text = "comments";
            // 
            // lblTrack6
            // 
            lblTrack6.AllowDrop = true;
            lblTrack6.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack6.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack6.Location = new System.Drawing.Point(3, 3);
            lblTrack6.Name = "lblTrack6";
            lblTrack6.Size = new System.Drawing.Size(239, 19);
            lblTrack6.TabIndex = 0;
            lblTrack6.Tag = "6";
            lblTrack6.Text = "Track 6";
            // 
            // pbTrack6
            // 
            pbTrack6.Location = new System.Drawing.Point(168, 340);
            pbTrack6.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack6.Name = "pbTrack6";
            pbTrack6.Size = new System.Drawing.Size(48, 48);
            pbTrack6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack6.TabIndex = 71;
            pbTrack6.TabStop = false;
            // 
            // pnlTrack5
            // 
            pnlTrack5.AllowDrop = true;
            pnlTrack5.BackColor = System.Drawing.Color.Black;
            pnlTrack5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack5.Controls.Add(lblEnds5);
            pnlTrack5.Controls.Add(lblTime5);
            pnlTrack5.Controls.Add(lblComments5);
            pnlTrack5.Controls.Add(lblTrack5);
            pnlTrack5.Location = new System.Drawing.Point(328, 290);
            pnlTrack5.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack5.Name = "pnlTrack5";
            pnlTrack5.Size = new System.Drawing.Size(306, 48);
            pnlTrack5.TabIndex = 68;
            pnlTrack5.Tag = "5";
            // 
            // lblEnds5
            // 
            lblEnds5.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds5.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds5.Location = new System.Drawing.Point(248, 25);
            lblEnds5.Name = "lblEnds5";
            lblEnds5.Size = new System.Drawing.Size(50, 19);
            lblEnds5.TabIndex = 86;
            lblEnds5.Text = "0:00";
            lblEnds5.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime5
            // 
            lblTime5.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime5.ForeColor = System.Drawing.Color.Yellow;
            lblTime5.Location = new System.Drawing.Point(248, 5);
            lblTime5.Name = "lblTime5";
            lblTime5.Size = new System.Drawing.Size(50, 19);
            lblTime5.TabIndex = 85;
            lblTime5.Text = "0:00";
            lblTime5.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments5
            // 
            lblComments5.AllowDrop = true;
            lblComments5.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments5.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments5.Location = new System.Drawing.Point(3, 25);
            lblComments5.Name = "lblComments5";
            lblComments5.Size = new System.Drawing.Size(239, 19);
            lblComments5.TabIndex = 1;
            lblComments5.Tag = "5";
            lblComments5.Text = "comments";
            // 
            // lblTrack5
            // 
            lblTrack5.AllowDrop = true;
            lblTrack5.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack5.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack5.Location = new System.Drawing.Point(3, 5);
            lblTrack5.Name = "lblTrack5";
            lblTrack5.Size = new System.Drawing.Size(239, 19);
            lblTrack5.TabIndex = 0;
            lblTrack5.Tag = "5";
            lblTrack5.Text = "Track 5";
            // 
            // pbTrack5
            // 
            pbTrack5.Location = new System.Drawing.Point(168, 290);
            pbTrack5.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack5.Name = "pbTrack5";
            pbTrack5.Size = new System.Drawing.Size(48, 48);
            pbTrack5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack5.TabIndex = 67;
            pbTrack5.TabStop = false;
            // 
            // pnlTrack4
            // 
            pnlTrack4.AllowDrop = true;
            pnlTrack4.BackColor = System.Drawing.Color.Black;
            pnlTrack4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack4.Controls.Add(lblEnds4);
            pnlTrack4.Controls.Add(lblTime4);
            pnlTrack4.Controls.Add(lblComments4);
            pnlTrack4.Controls.Add(lblTrack4);
            pnlTrack4.Location = new System.Drawing.Point(328, 240);
            pnlTrack4.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack4.Name = "pnlTrack4";
            pnlTrack4.Size = new System.Drawing.Size(306, 48);
            pnlTrack4.TabIndex = 64;
            pnlTrack4.Tag = "4";
            // 
            // lblEnds4
            // 
            lblEnds4.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds4.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds4.Location = new System.Drawing.Point(248, 25);
            lblEnds4.Name = "lblEnds4";
            lblEnds4.Size = new System.Drawing.Size(50, 19);
            lblEnds4.TabIndex = 86;
            lblEnds4.Text = "0:00";
            lblEnds4.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime4
            // 
            lblTime4.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime4.ForeColor = System.Drawing.Color.Yellow;
            lblTime4.Location = new System.Drawing.Point(248, 3);
            lblTime4.Name = "lblTime4";
            lblTime4.Size = new System.Drawing.Size(50, 19);
            lblTime4.TabIndex = 85;
            lblTime4.Text = "0:00";
            lblTime4.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments4
            // 
            lblComments4.AllowDrop = true;
            lblComments4.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments4.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments4.Location = new System.Drawing.Point(3, 25);
            lblComments4.Name = "lblComments4";
            lblComments4.Size = new System.Drawing.Size(239, 19);
            lblComments4.TabIndex = 1;
            lblComments4.Tag = "4";
            lblComments4.Text = "comments";
            // 
            // lblTrack4
            // 
            lblTrack4.AllowDrop = true;
            lblTrack4.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack4.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack4.Location = new System.Drawing.Point(3, 3);
            lblTrack4.Name = "lblTrack4";
            lblTrack4.Size = new System.Drawing.Size(239, 19);
            lblTrack4.TabIndex = 0;
            lblTrack4.Tag = "4";
            lblTrack4.Text = "Track 4";
            // 
            // pbTrack4
            // 
            pbTrack4.Location = new System.Drawing.Point(168, 240);
            pbTrack4.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack4.Name = "pbTrack4";
            pbTrack4.Size = new System.Drawing.Size(48, 48);
            pbTrack4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack4.TabIndex = 63;
            pbTrack4.TabStop = false;
            // 
            // pnlTrack8
            // 
            pnlTrack8.AllowDrop = true;
            pnlTrack8.BackColor = System.Drawing.Color.Black;
            pnlTrack8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack8.Controls.Add(lblEnds8);
            pnlTrack8.Controls.Add(lblTime8);
            pnlTrack8.Controls.Add(lblComments8);
            pnlTrack8.Controls.Add(lblTrack8);
            pnlTrack8.Location = new System.Drawing.Point(328, 440);
            pnlTrack8.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack8.Name = "pnlTrack8";
            pnlTrack8.Size = new System.Drawing.Size(306, 48);
            pnlTrack8.TabIndex = 80;
            pnlTrack8.Tag = "8";
            // 
            // lblEnds8
            // 
            lblEnds8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds8.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds8.Location = new System.Drawing.Point(248, 25);
            lblEnds8.Name = "lblEnds8";
            lblEnds8.Size = new System.Drawing.Size(50, 19);
            lblEnds8.TabIndex = 86;
            lblEnds8.Text = "0:00";
            lblEnds8.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime8
            // 
            lblTime8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime8.ForeColor = System.Drawing.Color.Yellow;
            lblTime8.Location = new System.Drawing.Point(248, 3);
            lblTime8.Name = "lblTime8";
            lblTime8.Size = new System.Drawing.Size(50, 19);
            lblTime8.TabIndex = 85;
            lblTime8.Text = "0:00";
            lblTime8.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments8
            // 
            lblComments8.AllowDrop = true;
            lblComments8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments8.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments8.Location = new System.Drawing.Point(3, 25);
            lblComments8.Name = "lblComments8";
            lblComments8.Size = new System.Drawing.Size(239, 19);
            lblComments8.TabIndex = 1;
            lblComments8.Tag = "8";
            lblComments8.Text = "comments";
            // 
            // lblTrack8
            // 
            lblTrack8.AllowDrop = true;
            lblTrack8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack8.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack8.Location = new System.Drawing.Point(3, 3);
            lblTrack8.Name = "lblTrack8";
            lblTrack8.Size = new System.Drawing.Size(239, 19);
            lblTrack8.TabIndex = 0;
            lblTrack8.Tag = "8";
            lblTrack8.Text = "Track 8";
            // 
            // pbTrack8
            // 
            pbTrack8.Location = new System.Drawing.Point(168, 440);
            pbTrack8.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack8.Name = "pbTrack8";
            pbTrack8.Size = new System.Drawing.Size(48, 48);
            pbTrack8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack8.TabIndex = 79;
            pbTrack8.TabStop = false;
            // 
            // pnlTrack9
            // 
            pnlTrack9.AllowDrop = true;
            pnlTrack9.BackColor = System.Drawing.Color.Black;
            pnlTrack9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            pnlTrack9.Controls.Add(lblEnds9);
            pnlTrack9.Controls.Add(lblTime9);
            pnlTrack9.Controls.Add(lblComments9);
            pnlTrack9.Controls.Add(lblTrack9);
            pnlTrack9.Location = new System.Drawing.Point(328, 490);
            pnlTrack9.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pnlTrack9.Name = "pnlTrack9";
            pnlTrack9.Size = new System.Drawing.Size(306, 48);
            pnlTrack9.TabIndex = 84;
            pnlTrack9.Tag = "9";
            // 
            // lblEnds9
            // 
            lblEnds9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblEnds9.ForeColor = System.Drawing.Color.DodgerBlue;
            lblEnds9.Location = new System.Drawing.Point(248, 25);
            lblEnds9.Name = "lblEnds9";
            lblEnds9.Size = new System.Drawing.Size(50, 19);
            lblEnds9.TabIndex = 86;
            lblEnds9.Text = "0:00";
            lblEnds9.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblTime9
            // 
            lblTime9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTime9.ForeColor = System.Drawing.Color.Yellow;
            lblTime9.Location = new System.Drawing.Point(248, 3);
            lblTime9.Name = "lblTime9";
            lblTime9.Size = new System.Drawing.Size(50, 19);
            lblTime9.TabIndex = 85;
            lblTime9.Text = "0:00";
            lblTime9.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblComments9
            // 
            lblComments9.AllowDrop = true;
            lblComments9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblComments9.ForeColor = System.Drawing.Color.DodgerBlue;
            lblComments9.Location = new System.Drawing.Point(3, 25);
            lblComments9.Name = "lblComments9";
            lblComments9.Size = new System.Drawing.Size(239, 19);
            lblComments9.TabIndex = 1;
            lblComments9.Tag = "9";
            lblComments9.Text = "comments";
            // 
            // lblTrack9
            // 
            lblTrack9.AllowDrop = true;
            lblTrack9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            lblTrack9.ForeColor = System.Drawing.Color.DodgerBlue;
            lblTrack9.Location = new System.Drawing.Point(3, 3);
            lblTrack9.Name = "lblTrack9";
            lblTrack9.Size = new System.Drawing.Size(239, 19);
            lblTrack9.TabIndex = 0;
            lblTrack9.Tag = "9";
            lblTrack9.Text = "Track 9";
            // 
            // pbTrack9
            // 
            pbTrack9.Location = new System.Drawing.Point(168, 490);
            pbTrack9.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            pbTrack9.Name = "pbTrack9";
            pbTrack9.Size = new System.Drawing.Size(48, 48);
            pbTrack9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbTrack9.TabIndex = 83;
            pbTrack9.TabStop = false;
            // 
            // tmrClock
            // 
            tmrClock.Interval = 1000;
            // 
            // panelFXlogo
            // 
            panelFXlogo.BackColor = System.Drawing.Color.Transparent;
            panelFXlogo.BackgroundImage = (System.Drawing.Image)resources.GetObject("panelFXlogo.BackgroundImage");
            panelFXlogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            panelFXlogo.Location = new System.Drawing.Point(763, 44);
            panelFXlogo.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            panelFXlogo.Name = "panelFXlogo";
            panelFXlogo.Size = new System.Drawing.Size(104, 48);
            panelFXlogo.TabIndex = 99;
            // 
            // SplitContainer1
            // 
            SplitContainer1.Location = new System.Drawing.Point(649, 117);
            SplitContainer1.Name = "SplitContainer1";
            SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // SplitContainer1.Panel1
            // 
            SplitContainer1.Panel1.Controls.Add(iGridFX);
            // 
            // SplitContainer1.Panel2
            // 
            SplitContainer1.Panel2.Controls.Add(iGridHistory);
            SplitContainer1.Size = new System.Drawing.Size(241, 270);
            SplitContainer1.SplitterDistance = 116;
            SplitContainer1.TabIndex = 100;
            // 
            // iGridFX
            // 
            iGridFX.BackColor = System.Drawing.Color.Black;
            iGridFX.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Flat3D;
            iGridFX.Dock = System.Windows.Forms.DockStyle.Fill;
            iGridFX.ForeColor = System.Drawing.Color.DodgerBlue;
            iGridFX.Header.Height = 21;
            iGridFX.Location = new System.Drawing.Point(0, 0);
            iGridFX.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            iGridFX.Name = "iGridFX";
            iGridFX.Size = new System.Drawing.Size(241, 116);
            iGridFX.TabIndex = 1;
            iGridFX.TreeCol = null;
            iGridFX.TreeLines.Color = System.Drawing.SystemColors.WindowText;
            // 
            // iGridHistory
            // 
            iGridHistory.BackColor = System.Drawing.Color.Black;
            iGridHistory.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Flat3D;
            iGridHistory.CellCtrlForeColor = System.Drawing.Color.DodgerBlue;
            iGridHistory.Dock = System.Windows.Forms.DockStyle.Fill;
            iGridHistory.ForeColor = System.Drawing.Color.DodgerBlue;
            iGridHistory.Header.Height = 21;
            iGridHistory.Location = new System.Drawing.Point(0, 0);
            iGridHistory.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            iGridHistory.Name = "iGridHistory";
            iGridHistory.SelCellsForeColorNoFocus = System.Drawing.Color.DodgerBlue;
            iGridHistory.Size = new System.Drawing.Size(241, 150);
            iGridHistory.TabIndex = 0;
            iGridHistory.TreeCol = null;
            iGridHistory.TreeLines.Color = System.Drawing.SystemColors.WindowText;
            // 
            // panelDJLogo
            // 
            panelDJLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            panelDJLogo.Location = new System.Drawing.Point(649, 388);
            panelDJLogo.Name = "panelDJLogo";
            panelDJLogo.Size = new System.Drawing.Size(241, 150);
            panelDJLogo.TabIndex = 101;
            // 
            // panelButtons
            // 
            panelButtons.Controls.Add(Button9);
            panelButtons.Controls.Add(Button8);
            panelButtons.Controls.Add(Button7);
            panelButtons.Controls.Add(Button6);
            panelButtons.Controls.Add(Button5);
            panelButtons.Controls.Add(Button4);
            panelButtons.Controls.Add(Button3);
            panelButtons.Controls.Add(Button2);
            panelButtons.Controls.Add(Button1);
            panelButtons.Controls.Add(Button0);
            panelButtons.Location = new System.Drawing.Point(223, 40);
            panelButtons.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            panelButtons.Name = "panelButtons";
            panelButtons.Size = new System.Drawing.Size(53, 498);
            panelButtons.TabIndex = 102;
            // 
            // Button9
            // 
            Button9.AcceptsFocus = false;
            Button9.AllowDrop = true;
            appearance134.BackColor = System.Drawing.Color.Silver;
            appearance134.BackColor2 = System.Drawing.Color.White;
            appearance134.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance134.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance134.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button9.Appearance = appearance134;
            Button9.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button9.Location = new System.Drawing.Point(1, 450);
            Button9.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button9.Name = "Button9";
            Button9.PressedAppearance = appearance135;
            Button9.ShowFocusRect = false;
            Button9.Size = new System.Drawing.Size(48, 48);
            Button9.TabIndex = 95;
            Button9.Tag = "9";
            Button9.TabStop = false;
            Button9.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button8
            // 
            Button8.AcceptsFocus = false;
            Button8.AllowDrop = true;
            appearance136.BackColor = System.Drawing.Color.Silver;
            appearance136.BackColor2 = System.Drawing.Color.White;
            appearance136.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance136.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance136.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button8.Appearance = appearance136;
            Button8.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button8.Location = new System.Drawing.Point(1, 400);
            Button8.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button8.Name = "Button8";
            Button8.PressedAppearance = appearance137;
            Button8.ShowFocusRect = false;
            Button8.Size = new System.Drawing.Size(48, 48);
            Button8.TabIndex = 94;
            Button8.Tag = "8";
            Button8.TabStop = false;
            Button8.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button7
            // 
            Button7.AcceptsFocus = false;
            Button7.AllowDrop = true;
            appearance138.BackColor = System.Drawing.Color.Silver;
            appearance138.BackColor2 = System.Drawing.Color.White;
            appearance138.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance138.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance138.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button7.Appearance = appearance138;
            Button7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button7.Location = new System.Drawing.Point(1, 350);
            Button7.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button7.Name = "Button7";
            Button7.PressedAppearance = appearance139;
            Button7.ShowFocusRect = false;
            Button7.Size = new System.Drawing.Size(48, 48);
            Button7.TabIndex = 93;
            Button7.Tag = "7";
            Button7.TabStop = false;
            Button7.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button6
            // 
            Button6.AcceptsFocus = false;
            Button6.AllowDrop = true;
            appearance140.BackColor = System.Drawing.Color.Silver;
            appearance140.BackColor2 = System.Drawing.Color.White;
            appearance140.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance140.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance140.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button6.Appearance = appearance140;
            Button6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button6.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button6.Location = new System.Drawing.Point(1, 300);
            Button6.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button6.Name = "Button6";
            Button6.PressedAppearance = appearance141;
            Button6.ShowFocusRect = false;
            Button6.Size = new System.Drawing.Size(48, 48);
            Button6.TabIndex = 92;
            Button6.Tag = "6";
            Button6.TabStop = false;
            Button6.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button5
            // 
            Button5.AcceptsFocus = false;
            Button5.AllowDrop = true;
            appearance142.BackColor = System.Drawing.Color.Silver;
            appearance142.BackColor2 = System.Drawing.Color.White;
            appearance142.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance142.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance142.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button5.Appearance = appearance142;
            Button5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button5.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button5.Location = new System.Drawing.Point(1, 250);
            Button5.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button5.Name = "Button5";
            Button5.PressedAppearance = appearance143;
            Button5.ShowFocusRect = false;
            Button5.Size = new System.Drawing.Size(48, 48);
            Button5.TabIndex = 91;
            Button5.Tag = "5";
            Button5.TabStop = false;
            Button5.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button4
            // 
            Button4.AcceptsFocus = false;
            Button4.AllowDrop = true;
            appearance144.BackColor = System.Drawing.Color.Silver;
            appearance144.BackColor2 = System.Drawing.Color.White;
            appearance144.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance144.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance144.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button4.Appearance = appearance144;
            Button4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button4.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button4.Location = new System.Drawing.Point(1, 200);
            Button4.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button4.Name = "Button4";
            Button4.PressedAppearance = appearance145;
            Button4.ShowFocusRect = false;
            Button4.Size = new System.Drawing.Size(48, 48);
            Button4.TabIndex = 90;
            Button4.Tag = "4";
            Button4.TabStop = false;
            Button4.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button3
            // 
            Button3.AcceptsFocus = false;
            Button3.AllowDrop = true;
            appearance146.BackColor = System.Drawing.Color.Silver;
            appearance146.BackColor2 = System.Drawing.Color.White;
            appearance146.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance146.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance146.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button3.Appearance = appearance146;
            Button3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button3.Location = new System.Drawing.Point(1, 150);
            Button3.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button3.Name = "Button3";
            Button3.PressedAppearance = appearance147;
            Button3.ShowFocusRect = false;
            Button3.Size = new System.Drawing.Size(48, 48);
            Button3.TabIndex = 89;
            Button3.Tag = "3";
            Button3.TabStop = false;
            Button3.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button2
            // 
            Button2.AcceptsFocus = false;
            Button2.AllowDrop = true;
            appearance148.BackColor = System.Drawing.Color.Silver;
            appearance148.BackColor2 = System.Drawing.Color.White;
            appearance148.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance148.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance148.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button2.Appearance = appearance148;
            Button2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button2.Location = new System.Drawing.Point(1, 100);
            Button2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button2.Name = "Button2";
            Button2.PressedAppearance = appearance149;
            Button2.ShowFocusRect = false;
            Button2.Size = new System.Drawing.Size(48, 48);
            Button2.TabIndex = 88;
            Button2.Tag = "2";
            Button2.TabStop = false;
            Button2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button1
            // 
            Button1.AcceptsFocus = false;
            Button1.AllowDrop = true;
            appearance150.BackColor = System.Drawing.Color.Silver;
            appearance150.BackColor2 = System.Drawing.Color.White;
            appearance150.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance150.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance150.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button1.Appearance = appearance150;
            Button1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button1.Location = new System.Drawing.Point(1, 50);
            Button1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button1.Name = "Button1";
            Button1.PressedAppearance = appearance151;
            Button1.ShowFocusRect = false;
            Button1.Size = new System.Drawing.Size(48, 48);
            Button1.TabIndex = 87;
            Button1.Tag = "1";
            Button1.TabStop = false;
            Button1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Button0
            // 
            Button0.AcceptsFocus = false;
            Button0.AllowDrop = true;
            appearance152.BackColor = System.Drawing.Color.Silver;
            appearance152.BackColor2 = System.Drawing.Color.White;
            appearance152.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance152.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance152.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Button0.Appearance = appearance152;
            Button0.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Button0.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(0));
            Button0.Location = new System.Drawing.Point(1, 0);
            Button0.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Button0.Name = "Button0";
            Button0.PressedAppearance = appearance153;
            Button0.ShowFocusRect = false;
            Button0.Size = new System.Drawing.Size(48, 48);
            Button0.TabIndex = 86;
            Button0.Tag = "0";
            Button0.TabStop = false;
            Button0.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // panelStops
            // 
            panelStops.Controls.Add(Stop9);
            panelStops.Controls.Add(Stop8);
            panelStops.Controls.Add(Stop7);
            panelStops.Controls.Add(Stop6);
            panelStops.Controls.Add(Stop5);
            panelStops.Controls.Add(Stop4);
            panelStops.Controls.Add(Stop3);
            panelStops.Controls.Add(Stop2);
            panelStops.Controls.Add(Stop1);
            panelStops.Controls.Add(Stop0);
            panelStops.Location = new System.Drawing.Point(275, 40);
            panelStops.Name = "panelStops";
            panelStops.Size = new System.Drawing.Size(50, 500);
            panelStops.TabIndex = 104;
            // 
            // Stop9
            // 
            Stop9.AcceptsFocus = false;
            appearance154.BackColor = System.Drawing.Color.Silver;
            appearance154.BackColor2 = System.Drawing.Color.White;
            appearance154.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance154.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance154.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop9.Appearance = appearance154;
            Stop9.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop9.Location = new System.Drawing.Point(1, 450);
            Stop9.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop9.Name = "Stop9";
            Stop9.PressedAppearance = appearance155;
            Stop9.ShowFocusRect = false;
            Stop9.Size = new System.Drawing.Size(48, 48);
            Stop9.TabIndex = 116;
            Stop9.TabStop = false;
            Stop9.Tag = "9";
            Stop9.UseMnemonic = false;
            Stop9.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop8
            // 
            Stop8.AcceptsFocus = false;
            appearance156.BackColor = System.Drawing.Color.Silver;
            appearance156.BackColor2 = System.Drawing.Color.White;
            appearance156.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance156.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance156.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop8.Appearance = appearance156;
            Stop8.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop8.Location = new System.Drawing.Point(1, 400);
            Stop8.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop8.Name = "Stop8";
            Stop8.PressedAppearance = appearance157;
            Stop8.ShowFocusRect = false;
            Stop8.Size = new System.Drawing.Size(48, 48);
            Stop8.TabIndex = 115;
            Stop8.TabStop = false;
            Stop8.Tag = "8";
            Stop8.UseMnemonic = false;
            Stop8.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop7
            // 
            Stop7.AcceptsFocus = false;
            appearance158.BackColor = System.Drawing.Color.Silver;
            appearance158.BackColor2 = System.Drawing.Color.White;
            appearance158.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance158.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance158.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop7.Appearance = appearance158;
            Stop7.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop7.Location = new System.Drawing.Point(1, 350);
            Stop7.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop7.Name = "Stop7";
            Stop7.PressedAppearance = appearance159;
            Stop7.ShowFocusRect = false;
            Stop7.Size = new System.Drawing.Size(48, 48);
            Stop7.TabIndex = 114;
            Stop7.TabStop = false;
            Stop7.Tag = "7";
            Stop7.UseMnemonic = false;
            Stop7.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop6
            // 
            Stop6.AcceptsFocus = false;
            appearance160.BackColor = System.Drawing.Color.Silver;
            appearance160.BackColor2 = System.Drawing.Color.White;
            appearance160.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance160.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance160.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop6.Appearance = appearance160;
            Stop6.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop6.Location = new System.Drawing.Point(1, 300);
            Stop6.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop6.Name = "Stop6";
            Stop6.PressedAppearance = appearance161;
            Stop6.ShowFocusRect = false;
            Stop6.Size = new System.Drawing.Size(48, 48);
            Stop6.TabIndex = 113;
            Stop6.TabStop = false;
            Stop6.Tag = "6";
            Stop6.UseMnemonic = false;
            Stop6.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop5
            // 
            Stop5.AcceptsFocus = false;
            appearance162.BackColor = System.Drawing.Color.Silver;
            appearance162.BackColor2 = System.Drawing.Color.White;
            appearance162.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance162.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance162.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop5.Appearance = appearance162;
            Stop5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop5.Location = new System.Drawing.Point(1, 250);
            Stop5.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop5.Name = "Stop5";
            Stop5.PressedAppearance = appearance163;
            Stop5.ShowFocusRect = false;
            Stop5.Size = new System.Drawing.Size(48, 48);
            Stop5.TabIndex = 112;
            Stop5.TabStop = false;
            Stop5.Tag = "5";
            Stop5.UseMnemonic = false;
            Stop5.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop4
            // 
            Stop4.AcceptsFocus = false;
            appearance164.BackColor = System.Drawing.Color.Silver;
            appearance164.BackColor2 = System.Drawing.Color.White;
            appearance164.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance164.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance164.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop4.Appearance = appearance164;
            Stop4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop4.Location = new System.Drawing.Point(1, 200);
            Stop4.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop4.Name = "Stop4";
            Stop4.PressedAppearance = appearance165;
            Stop4.ShowFocusRect = false;
            Stop4.Size = new System.Drawing.Size(48, 48);
            Stop4.TabIndex = 111;
            Stop4.TabStop = false;
            Stop4.Tag = "4";
            Stop4.UseMnemonic = false;
            Stop4.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop3
            // 
            Stop3.AcceptsFocus = false;
            appearance166.BackColor = System.Drawing.Color.Silver;
            appearance166.BackColor2 = System.Drawing.Color.White;
            appearance166.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance166.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance166.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop3.Appearance = appearance166;
            Stop3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop3.Location = new System.Drawing.Point(1, 150);
            Stop3.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop3.Name = "Stop3";
            Stop3.PressedAppearance = appearance167;
            Stop3.ShowFocusRect = false;
            Stop3.Size = new System.Drawing.Size(48, 48);
            Stop3.TabIndex = 110;
            Stop3.TabStop = false;
            Stop3.Tag = "3";
            Stop3.UseMnemonic = false;
            Stop3.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop2
            // 
            Stop2.AcceptsFocus = false;
            appearance168.BackColor = System.Drawing.Color.Silver;
            appearance168.BackColor2 = System.Drawing.Color.White;
            appearance168.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance168.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance168.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop2.Appearance = appearance168;
            Stop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop2.Location = new System.Drawing.Point(1, 100);
            Stop2.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop2.Name = "Stop2";
            Stop2.PressedAppearance = appearance169;
            Stop2.ShowFocusRect = false;
            Stop2.Size = new System.Drawing.Size(48, 48);
            Stop2.TabIndex = 109;
            Stop2.TabStop = false;
            Stop2.Tag = "2";
            Stop2.UseMnemonic = false;
            Stop2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop1
            // 
            Stop1.AcceptsFocus = false;
            appearance170.BackColor = System.Drawing.Color.Silver;
            appearance170.BackColor2 = System.Drawing.Color.White;
            appearance170.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance170.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance170.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop1.Appearance = appearance170;
            Stop1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop1.Location = new System.Drawing.Point(1, 50);
            Stop1.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop1.Name = "Stop1";
            Stop1.PressedAppearance = appearance171;
            Stop1.ShowFocusRect = false;
            Stop1.Size = new System.Drawing.Size(48, 48);
            Stop1.TabIndex = 108;
            Stop1.TabStop = false;
            Stop1.Tag = "1";
            Stop1.UseMnemonic = false;
            Stop1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // Stop0
            // 
            Stop0.AcceptsFocus = false;
            appearance172.BackColor = System.Drawing.Color.Silver;
            appearance172.BackColor2 = System.Drawing.Color.White;
            appearance172.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance172.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance172.ImageVAlign = Infragistics.Win.VAlign.Middle;
            Stop0.Appearance = appearance172;
            Stop0.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            Stop0.Location = new System.Drawing.Point(1, 0);
            Stop0.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            Stop0.Name = "Stop0";
            Stop0.PressedAppearance = appearance173;
            Stop0.ShowFocusRect = false;
            Stop0.Size = new System.Drawing.Size(48, 48);
            Stop0.TabIndex = 107;
            Stop0.TabStop = false;
            Stop0.Tag = "0";
            Stop0.UseMnemonic = false;
            Stop0.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // frmMain
            // 
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.Black;
            ClientSize = new System.Drawing.Size(894, 562);
            Controls.Add(panelStops);
            Controls.Add(panelButtons);
            Controls.Add(panelDJLogo);
            Controls.Add(SplitContainer1);
            Controls.Add(panelFXlogo);
            Controls.Add(pnlTrack9);
            Controls.Add(pbTrack9);
            Controls.Add(panelBank);
            Controls.Add(pnlTrack8);
            Controls.Add(pbTrack8);
            Controls.Add(pnlTrack7);
            Controls.Add(pbTrack7);
            Controls.Add(pnlTrack6);
            Controls.Add(pbTrack6);
            Controls.Add(pnlTrack5);
            Controls.Add(pbTrack5);
            Controls.Add(pnlTrack4);
            Controls.Add(pbTrack4);
            Controls.Add(pnlTrack3);
            Controls.Add(pbTrack3);
            Controls.Add(pnlTrack2);
            Controls.Add(pbTrack2);
            Controls.Add(pnlTrack1);
            Controls.Add(pbTrack1);
            Controls.Add(pnlAMPSlogo);
            Controls.Add(pnlTrack0);
            KeyPreview = true;
            Controls.Add(pbTrack0);
            Controls.Add(panelSection);
            Controls.Add(MenuStrip1);
            Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte(177));
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MainMenuStrip = MenuStrip1;
            Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            MaximizeBox = false;
            MaximumSize = new System.Drawing.Size(910, 600);
            MinimumSize = new System.Drawing.Size(910, 600);
            Name = "frmMain";
            RightToLeftLayout = true;
            Text = "AMPSfx";
            MenuStrip1.ResumeLayout(false);
            MenuStrip1.PerformLayout();
            panelBank.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)Bank9).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank8).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank7).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank6).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank5).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank4).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank3).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank2).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank1).EndInit();
            ((System.ComponentModel.ISupportInitialize)Bank0).EndInit();
            panelSection.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)Section9).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section8).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section7).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section6).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section5).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section4).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section3).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section2).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section1).EndInit();
            ((System.ComponentModel.ISupportInitialize)Section0).EndInit();
            pnlTrack0.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack0).EndInit();
            pnlTrack1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack1).EndInit();
            pnlTrack2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack2).EndInit();
            pnlTrack3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack3).EndInit();
            pnlTrack7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack7).EndInit();
            pnlTrack6.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack6).EndInit();
            pnlTrack5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack5).EndInit();
            pnlTrack4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack4).EndInit();
            pnlTrack8.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack8).EndInit();
            pnlTrack9.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pbTrack9).EndInit();
            SplitContainer1.Panel1.ResumeLayout(false);
            SplitContainer1.Panel2.ResumeLayout(false);
            SplitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)iGridFX).EndInit();
            ((System.ComponentModel.ISupportInitialize)iGridHistory).EndInit();
            panelButtons.ResumeLayout(false);
            panelStops.ResumeLayout(false);
            GiveFeedback += new System.Windows.Forms.GiveFeedbackEventHandler(frmMain_GiveFeedback);
            GotFocus += new System.EventHandler(frmMain_GotFocus);
            KeyDown += new System.Windows.Forms.KeyEventHandler(frmMain_KeyDown);
            FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmMain_FormClosing);
            Load += new System.EventHandler(frmMain_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
