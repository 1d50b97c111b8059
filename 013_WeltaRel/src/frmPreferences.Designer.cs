using System;
using System.Diagnostics;
using TenTec.Windows.iGridLib;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win;
using System.Diagnostics.Eventing;

namespace WeltaRel
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmPreferences : System.Windows.Forms.Form
    {
        public bool bFontRestyle;

        private bool bLoading = true;
        private bool bLockEdit;
        private int iTabCurrent;
        private int iStyleID = 1;
        //Preference flags
        public bool bDirty;
        public bool bDirtyFonts;
        public bool bDirtyFormat;

        public bool bDirtyAutoComplete;
        public bool bDirtyAudioDevice;

        public int myDevice;
        private float sfModern = 1.0f;

        private System.ComponentModel.IContainer components;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl2;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl3;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl4;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl5;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl6;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl7;
        internal FluentButton btnCancel;
        internal FluentButton btnClose;
        internal System.Windows.Forms.Timer tmrClock;
        internal TenTec.Windows.iGridLib.iGrid iGridPrefs;
        internal System.Windows.Forms.Panel pnlDisplay;
        internal System.Windows.Forms.Panel pnlFonts;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabFonts;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage1;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl1;
        internal System.Windows.Forms.GroupBox grpSlider;
        internal System.Windows.Forms.TrackBar sliderAlpha;
        internal System.Windows.Forms.Label lblLibraryFont;
        internal System.Windows.Forms.NumericUpDown numFont1;
        internal System.Windows.Forms.CheckBox chkBold1;
        internal Infragistics.Win.UltraWinEditors.UltraFontNameEditor uFont1;
        internal TenTec.Windows.iGridLib.iGrid iGridSample;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl8;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl9;
        internal System.Windows.Forms.Label lblPropHeading;
        internal System.Windows.Forms.NumericUpDown numFont5;
        internal Infragistics.Win.UltraWinEditors.UltraFontNameEditor uFont5;
        internal Infragistics.Win.Misc.UltraExpandableGroupBox ugBox1;
        internal Infragistics.Win.Misc.UltraExpandableGroupBoxPanel UltraExpandableGroupBoxPanel1;
        internal TenTec.Windows.iGridLib.iGrid IGridFields;
        internal System.Windows.Forms.Label lblPropertiesFont;
        internal System.Windows.Forms.NumericUpDown numFont4;
        internal System.Windows.Forms.CheckBox chkBold4;
        internal Infragistics.Win.UltraWinEditors.UltraFontNameEditor uFont4;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl10;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl11;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl12;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl13;
        internal System.Windows.Forms.GroupBox grpStyle;
        internal System.Windows.Forms.RadioButton rbStyle8;
        internal System.Windows.Forms.RadioButton rbStyle7;
        internal System.Windows.Forms.RadioButton rbStyle6;
        internal System.Windows.Forms.RadioButton rbStyle5;
        internal System.Windows.Forms.RadioButton rbStyle4;
        internal System.Windows.Forms.RadioButton rbStyle3;
        internal System.Windows.Forms.RadioButton rbStyle2;
        internal System.Windows.Forms.RadioButton rbStyle1;
        internal System.Windows.Forms.Label lblCatFont;
        internal System.Windows.Forms.NumericUpDown numFont3;
        internal System.Windows.Forms.CheckBox chkBold3;
        internal Infragistics.Win.UltraWinEditors.UltraFontNameEditor uFont3;
        internal System.Windows.Forms.Panel panelCatSample;
        internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatS4;
        internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatS3;
        internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatS2;
        internal Infragistics.Win.UltraWinEditors.UltraCheckEditor chkCatS1;
        internal System.Windows.Forms.Panel pnlAudioEditor;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabAudioEditor;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage3;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl16;
        internal System.Windows.Forms.Panel panelSound;
        internal FluentButton cmdAudition;
        internal FluentButton cmdAudacity;
        internal FluentButton cmdGoldWave;
        internal System.Windows.Forms.Label Label1;
        internal FluentButton cmdCE2000;
        internal System.Windows.Forms.TextBox txtTargetCommand;
        internal System.Windows.Forms.TextBox txtParams;
        internal System.Windows.Forms.TextBox txtPath;
        internal System.Windows.Forms.Label lblTargetCommand;
        internal System.Windows.Forms.Label lblParams;
        internal System.Windows.Forms.Label lblPath;
        internal System.Windows.Forms.RadioButton rbEditor;
        internal System.Windows.Forms.RadioButton rbNone;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabDisplay;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage4;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl17;
        internal System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.CheckBox chkHelpMediaMngr;
        internal System.Windows.Forms.CheckBox chkSplashScreen;
        internal System.Windows.Forms.CheckBox chkMaximize;
        internal System.Windows.Forms.Label lblScreenInfo00;
        internal System.Windows.Forms.Label lblScreenInfo;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl UltraTabControl1;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage5;
        internal System.Windows.Forms.Panel pnlBlank;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabBlank;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage7;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl19;
        internal System.Windows.Forms.Panel Panel3;
        internal System.Windows.Forms.ImageList ImageList32;
        internal System.Windows.Forms.Panel pnlAudioPlayer;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabAudioPlayer;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage9;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl21;
        internal System.Windows.Forms.Panel Panel5;
        internal System.Windows.Forms.Panel pnlAdvanced;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabAdvanced;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage10;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl22;
        internal System.Windows.Forms.Panel Panel6;
        internal System.Windows.Forms.CheckBox chkAMPSHighLight;
        internal System.Windows.Forms.ImageList ImageList1;
        internal System.Windows.Forms.Panel pnlAutoComplete;
        internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabAutoComplete;
        internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage2;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl14;
        internal System.Windows.Forms.Panel Panel4;
        internal FluentButton cmdSetWinAmp;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.TextBox txtPlayTarget;
        internal System.Windows.Forms.TextBox txtPlayParams;
        internal System.Windows.Forms.TextBox txtPlayerPath;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.RadioButton rbExternalPlayer;
        internal System.Windows.Forms.RadioButton rbDefaultPlayer;
        internal FluentButton cmdSetMediaPlayer;
        internal System.Windows.Forms.RadioButton rbCustomColor;
        internal System.Windows.Forms.RadioButton rbNormal;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.Label Label6;
        internal Infragistics.Win.UltraWinEditors.UltraColorPicker UltraColorPicker2;
        internal Infragistics.Win.UltraWinEditors.UltraColorPicker UltraColorPicker1;
        internal FluentButton cmdSetZinf;
        internal System.Windows.Forms.CheckBox chkAmpsPreview;
        internal FluentButton cmdAmpsAudio;
        internal System.Windows.Forms.CheckBox chkSecondTry;
        internal System.Windows.Forms.CheckBox chkAutoYear;
        internal System.Windows.Forms.CheckBox chkAutoAlbum;
        internal System.Windows.Forms.CheckBox chkAutoArtist;
        internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl15;
        internal System.Windows.Forms.CheckBox chkPromptExit;
        internal System.Windows.Forms.CheckBox chkPromptDelete;
        internal System.Windows.Forms.CheckBox chkPromptRemove;
        internal System.Windows.Forms.CheckBox chkPromptAPEtags;
        internal System.Windows.Forms.CheckBox chkPromptid3v2;
        internal System.Windows.Forms.CheckBox chkPromptid3v1;
        internal System.Windows.Forms.CheckBox chkMinTools;
        private System.Windows.Forms.Label lblPageTitle;

        public frmPreferences()
        {
            InitializeComponent();

            // Apply modern shell scaling
            SizeModernShell();

            // Start invisible to avoid flicker during initialization
            Opacity = 0;
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            Update();            // Process any pending layout
            Opacity = 1;
        }




        private void frmCustDisplay_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            tmrClock.Enabled = false;
        }


        private void PreparePanels()
        {
            pnlBlank.Visible = false;

            int iWidth = pnlBlank.Width;
            int iHeight = iGridPrefs.Height;
            int iTop = pnlBlank.Top;
            int iLeft = pnlBlank.Left;

            var sizePanel = new System.Drawing.Size(iWidth, iHeight);

            pnlDisplay.Size = sizePanel;
            pnlFonts.Size = sizePanel;
            pnlAudioEditor.Size = sizePanel;
            pnlAutoComplete.Size = sizePanel;
            pnlAudioPlayer.Size = sizePanel;
            pnlAdvanced.Size = sizePanel;

            pnlDisplay.Top = iTop;
            pnlFonts.Top = iTop;
            pnlAutoComplete.Top = iTop;
            pnlAudioEditor.Top = iTop;
            pnlAudioPlayer.Top = iTop;
            pnlAdvanced.Top = iTop;

            pnlDisplay.Left = iLeft;
            pnlFonts.Left = iLeft;
            pnlAutoComplete.Left = iLeft;
            pnlAudioEditor.Left = iLeft;
            pnlAudioPlayer.Left = iLeft;
            pnlAdvanced.Left = iLeft;

        }
        private void ShowPanel(string sVisiblePanel)
        {
            switch (sVisiblePanel ?? "")
            {
                case "Display":
                    {
                        pnlDisplay.Visible = true;
                        break;
                    }

                case "Fonts":
                    {
                        pnlFonts.Visible = true;
                        break;
                    }

                case "Audio Editor":
                    {
                        pnlAudioEditor.Visible = true;
                        break;
                    }

                case "Audio Player":
                    {
                        pnlAudioPlayer.Visible = true;
                        break;
                    }

                case "AutoComplete":
                    {
                        pnlAutoComplete.Visible = true;
                        break;
                    }

                case "Advanced":
                    {
                        pnlAdvanced.Visible = true;
                        break;
                    }
            }

            if (sVisiblePanel != "Display")
            {
                pnlDisplay.Visible = false;
            }

            if (sVisiblePanel != "Fonts")
            {
                pnlFonts.Visible = false;
            }

            if (sVisiblePanel != "AutoComplete")
            {
                pnlAutoComplete.Visible = false;
            }

            if (sVisiblePanel != "Audio Editor")
            {
                pnlAudioEditor.Visible = false;
            }

            if (sVisiblePanel != "Audio Player")
            {
                pnlAudioPlayer.Visible = false;
            }

            if (sVisiblePanel != "Advanced")
            {
                pnlAdvanced.Visible = false;
            }
        }
        private void PreparePrefGrid()
        {
            var grid = iGridPrefs;
            grid.Cols.AddRange(2);
            grid.DefaultRow.Height = 38;
            grid.RowMode = true;
            grid.ReadOnly = true;
            grid.FocusRect = false;

            // Icon column
            grid.Cols[0].CellStyle.ImageAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter;
            grid.Cols[0].Width = 40;
            grid.Cols[0].AllowSizing = false;

            // Main content column — STRICT LEFT
            grid.Cols[1].CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft;

            grid.AutoResizeCols = true;
            grid.Header.Visible = false;
            grid.GridLines.Mode = TenTec.Windows.iGridLib.iGGridLinesMode.None;

            TenTec.Windows.iGridLib.iGRow row;

            row = iGridPrefs.Rows.Add();
            row.Cells[0].ImageIndex = 0;
            row.Cells[0].Flags = iGCellFlags.AllowRowSpan;
            row.Cells[1].Value = "Display";
            row.RowTextCell.Value = "Display";

            row = iGridPrefs.Rows.Add();
            row.Cells[0].ImageIndex = 1;
            row.Cells[0].Flags = iGCellFlags.AllowRowSpan;
            row.Cells[1].Value = "Fonts";
            row.RowTextCell.Value = "Fonts";

            row = iGridPrefs.Rows.Add();
            row.Cells[0].ImageIndex = 10;
            row.Cells[0].Flags = iGCellFlags.AllowRowSpan;
            row.Cells[1].Value = "AutoComplete";
            row.RowTextCell.Value = "AutoComplete";

            row = iGridPrefs.Rows.Add();
            row.Cells[0].ImageIndex = 9;
            row.Cells[0].Flags = iGCellFlags.AllowRowSpan;
            row.Cells[1].Value = "Audio Player";
            row.RowTextCell.Value = "Audio Player";

            row = iGridPrefs.Rows.Add();
            row.Cells[0].ImageIndex = 6;
            row.Cells[0].Flags = iGCellFlags.AllowRowSpan;
            row.Cells[1].Value = "Audio Editor";
            row.RowTextCell.Value = "Audio Editor";


            row = iGridPrefs.Rows.Add();
            row.Cells[0].ImageIndex = 7;
            row.Cells[0].Flags = iGCellFlags.AllowRowSpan;
            row.Cells[1].Value = "Advanced";
            row.RowTextCell.Value = "Advanced";

            iGridPrefs.PerformAction(TenTec.Windows.iGridLib.iGActions.SelectFirstCol);
        }

        private void frmPreferences_Load(System.Object sender, System.EventArgs e)
        {
            this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            SuspendLayout();
            try
            {
                //set remembered selections
                DoSetHighlight();

                PreparePanels();

                PreparePrefGrid();
                ApplyModernLayout();
                ShowPanel("Display");          // default selection


                CheckSetLanguage();

                LoadValues();

                //start first tab
                TabsPrepareStartup();
                TabsPrepare(0);

                PrepareAutoComplete();
                PrepareAudioEditor();
                PrepareAudioPlayer();
                PrepareAdvanced();

                CheckSetLanguage();

                bLoading = false;
                sliderAlpha.Value = modTasks.GetScrollAlpha();
                // --- FINAL VISUAL LOCK ---
                FillModernPreview();   // healthy first render
            }
            finally
            {
                ResumeLayout(true);    // ← COMPLETES SMOOTH TRANSITION
            }
        }



        private void DoSetHighlight()
        {
            System.Drawing.Color lRowBack = SystemColors.Highlight;
            if (modCommon.bUseAMPSHighlight)
            {
                lRowBack = Color.FromArgb(100, lRowBack.R, lRowBack.G, lRowBack.B);
            }

            {
                var withBlock = iGridPrefs;
                withBlock.SelRowsBackColor = lRowBack;
                withBlock.SelRowsForeColor = SystemColors.HighlightText;
                withBlock.SelRowsBackColorNoFocus = lRowBack;
                withBlock.SelRowsForeColorNoFocus = SystemColors.HighlightText;
            }

            {
                var withBlock = iGridSample;
                withBlock.SelRowsBackColor = lRowBack;
                withBlock.SelRowsForeColor = SystemColors.HighlightText;
                withBlock.SelRowsBackColorNoFocus = lRowBack;
                withBlock.SelRowsForeColorNoFocus = SystemColors.HighlightText;
            }

            {
                var withBlock = IGridFields;
                withBlock.SelRowsBackColor = lRowBack;
                withBlock.SelRowsForeColor = SystemColors.HighlightText;
                withBlock.SelRowsBackColorNoFocus = lRowBack;
                withBlock.SelRowsForeColorNoFocus = SystemColors.HighlightText;
            }
        }

        //load registry values
        private void LoadValues()
        {
            bool lValue = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "MaxWindow", "1"));

            chkMaximize.Checked = lValue;

            lValue = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "Splash", "1"));

            chkSplashScreen.Checked = lValue;

            chkHelpMediaMngr.Checked = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "HelpMM", "1"));
        }

        private void SaveValues()
        {
            //save registry items
            bDirty = true;

            if (chkMaximize.Checked)
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "MaxWindow", "1");
            }
            else
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "MaxWindow", "0");
            }



            if (chkSplashScreen.Checked)
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "Splash", "1");
            }

            else
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "Splash", "0");
            }


            if (chkHelpMediaMngr.Checked)
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "HelpMM", "1");
            }
            else
            {
                modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "HelpMM", "0");
            }


            //save opacity
            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "ScrollAlpha", sliderAlpha.Value.ToString());


            WeltaRel.Properties.Settings.Default.RowColor1 = UltraColorPicker1.Color;
            WeltaRel.Properties.Settings.Default.RowColor2 = UltraColorPicker2.Color;
            if (rbCustomColor.Checked)
                WeltaRel.Properties.Settings.Default.bCustomRowColor = true;
            else
                WeltaRel.Properties.Settings.Default.bCustomRowColor = false;
            WeltaRel.Properties.Settings.Default.Save();
        }

        private void CheckSetLanguage()
        {
            // ################################################
            // Mod for right to left languages
            // properly right aligns some objects on the form
            // ################################################

            if (modCommon.bRTL)
            {
                //change the direction of the tab
                uTabDisplay.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight;
                uTabFonts.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight;
                uTabAudioEditor.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight;
                uTabAudioPlayer.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight;
                uTabAdvanced.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight;
                uTabFonts.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopRight;

                //change the alignment of the drop down buttons combo controls
                uFont1.DropDownButtonAlignment = Infragistics.Win.ButtonAlignment.Right;
                uFont3.DropDownButtonAlignment = Infragistics.Win.ButtonAlignment.Right;
                uFont4.DropDownButtonAlignment = Infragistics.Win.ButtonAlignment.Right;
            }

            else
            {
                //change the alignment of the drop down buttons combo controls
                uFont1.DropDownButtonAlignment = Infragistics.Win.ButtonAlignment.Left;
                uFont3.DropDownButtonAlignment = Infragistics.Win.ButtonAlignment.Left;
                uFont4.DropDownButtonAlignment = Infragistics.Win.ButtonAlignment.Left;
            }
        }




        private void TabsPrepareStartup()
        {
            {
                // General Preload
                // Title sample window
                var withBlock = iGridSample;
                withBlock.FocusRect = false;
                withBlock.ReadOnly = false;
                withBlock.Rows.AddRange(2);
                withBlock.Cols.AddRange(2);

                // this s or the cell will mess up the autosizing
                withBlock.DefaultRow.Height = withBlock.GetPreferredRowHeight(true, true);
                withBlock.Rows.Clear();
                withBlock.Cols.Clear();

                // set up the grid

                // start with columns
                withBlock.Cols.Add();
                withBlock.Rows.AddRange(10);
                withBlock.Cols[0].Text = "Title";

                // first row = Title
                withBlock.Cells[0, 0].Value = "Letters AaEeIiOoUu";
                withBlock.Cells[1, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
                withBlock.Cells[2, 0].Value = "Numbers 1234567890123456789012345678901234567890";

                // second row = Album info
                withBlock.Cells[3, 0].Value = "Letters AaEeIiOoUu";
                withBlock.Cells[4, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
                withBlock.Cells[5, 0].Value = "Numbers 1234567890123456789012345678901234567890";

                // third row = other
                withBlock.Cells[6, 0].Value = "Letters AaEeIiOoUu";
                withBlock.Cells[7, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
                withBlock.Cells[8, 0].Value = "Numbers 1234567890123456789012345678901234567890";

                // Narrator sample

                withBlock.Cells[9, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";

                withBlock.Cols[0].AutoWidth();
            }



            {
                // Properties fields

                // General Preload
                // set up grid columns
                var withBlock1 = IGridFields;
                withBlock1.Header.Visible = false;
                withBlock1.FocusRect = false;
                withBlock1.ReadOnly = false;

                // setup columns
                var withBlock2 = withBlock1.Cols.Add("Name", "Name");
                withBlock2.CellStyle.ReadOnly = iGBool.True;
                withBlock2.IncludeInSelect = false;
                withBlock2.AllowSizing = false;
                withBlock2.AllowMoving = false;
                withBlock2.Visible = true;

                withBlock2 = withBlock1.Cols.Add("Value", "Value");
                withBlock2.CellStyle.SingleClickEdit = iGBool.True;
                withBlock2.AllowMoving = false;
                withBlock2.Visible = true;
                // Add some data
                withBlock1.Rows.AddRange(3);
                withBlock1.Cells[0, 0].Value = "Letters";
                withBlock1.Cells[0, 1].Value = "AaEeIiOoUu";
                withBlock1.Cells[1, 0].Value = "Letters";
                withBlock1.Cells[1, 1].Value = "AaBbSsTtXxYy";
                withBlock1.Cells[2, 0].Value = "Numbers";
                withBlock1.Cells[2, 1].Value = "1234567890";

                withBlock1.AutoResizeCols = false;
                iGCol gCol = withBlock1.Cols["name"];
                gCol.Width = 90;
                gCol.AutoWidth();
                withBlock1.AutoResizeCols = true;
            }
        }
    }
}
