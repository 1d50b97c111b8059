/*
 * Lets the user preview and save display settings: fonts for the bank buttons, track comments and
 * track titles, a button style number, and a logo image. On load the form reads the current values
 * from modCommon.iniAmpsFx into its controls, and each font control change rebuilds a Font and
 * applies it to the sample controls. Font edits raise bDirtyFonts, and only then does OK write the
 * three font groups back. OK always writes the style number and logo path, while Cancel closes
 * without writing anything. The logo lives as panelDJLogo's background image and is swapped
 * through SetLogo so the replaced image is disposed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTabs;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win;
using Infragistics.Win.Misc;
using TenTec.Windows.iGridLib;

namespace BELVEDOR
{
    public class frmCustDisplay : Form
    {
        public bool bFontRestyle = false;
        private bool bLockEdit = false;
        private int iTabCurrent = 0;
        /// <summary>
        /// Set by TabsLock on any font or style edit; btnClose_Click checks it to decide whether
        /// CommitChanges runs.
        /// </summary>
        public bool bDirtyFonts = false;
        public bool bDirtyFormat = false;

        private IContainer components;
        internal UltraTabControl uTabConfig;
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
        internal UltraTabPageControl UltraTabPageControl2;
        internal UltraTabPageControl UltraTabPageControl3;
        internal UltraTabPageControl UltraTabPageControl4;
        internal UltraTabPageControl UltraTabPageControl5;
        internal UltraTabPageControl UltraTabPageControl6;
        internal UltraTabPageControl UltraTabPageControl7;
        internal Button btnCancel;
        internal Button btnClose;
        internal UltraTabPageControl UltraTabPageControl9;
        internal UltraTabPageControl UltraTabPageControl10;
        internal Label lblScreenInfo00;
        internal Label lblScreenInfo;
        internal Label lblPropertiesFont;
        internal NumericUpDown numFont4;
        internal CheckBox chkBold4;
        internal UltraFontNameEditor uFont4;
        internal Label lblPropHeading;
        internal NumericUpDown numFont5;
        internal UltraFontNameEditor uFont5;
        internal UltraTabPageControl UltraTabPageControl11;
        internal GroupBox GroupBox1;
        internal Label lblDateOnly;
        internal Label lblDateTime;
        internal RadioButton rbDateOnly;
        internal RadioButton rbDateTime;
        internal GroupBox GroupBox2;
        internal Label lblRedManual;
        internal Label lblRedAutomatic;
        internal RadioButton rbManualRed;
        internal RadioButton rbAutoRed;
        internal LinkLabel lblCPRegional;
        internal UltraTabPageControl UltraTabPageControl12;
        internal Label lblClockFont;
        internal NumericUpDown numFont6;
        internal CheckBox chkBold6;
        internal UltraFontNameEditor uFont6;
        internal Panel pnlClock;
        internal Label lblTime;
        internal System.Windows.Forms.Timer tmrClock;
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
        internal Panel panelBankSample;
        internal UltraCheckEditor chkBank2;
        internal UltraCheckEditor chkBank0;
        internal GroupBox grpSlider;
        internal TrackBar sliderAlpha;
        internal UltraCheckEditor chkBank3;
        internal UltraCheckEditor chkBank1;
        internal Panel panelSectionSample;
        internal UltraCheckEditor chkSection3;
        internal UltraCheckEditor chkSection1;
        internal UltraCheckEditor chkSection2;
        internal UltraCheckEditor chkSection0;
        internal CheckBox chkBold5;
        internal Panel pnlTrack0;
        internal Label lblComments0;
        internal Label lblTrack0;
        internal UltraButton UltraButton1;
        internal UltraButton UltraButton15;
        internal UltraButton UltraButton3;
        internal UltraButton UltraButton5;
        internal UltraButton UltraButton13;
        internal UltraButton UltraButton7;
        internal UltraButton UltraButton9;
        internal UltraTabPageControl UltraTabPageControl14;
        internal TextBox txtLogoPath;
        internal Panel panelDJLogo;
        internal Button cmdClear;
        internal Button btnBrowse;
        internal OpenFileDialog OpenFileDialog1;

        public frmCustDisplay()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Stops the clock timer before the form goes away so no tick arrives while the controls
        /// are being torn down.
        /// </summary>
        private void frmCustDisplay_FormClosing(object sender, FormClosingEventArgs e)
        {
            tmrClock.Enabled = false;
        }

        /// <summary>
        /// Clearing the logo through SetLogo disposes the image the panel still holds once the form
        /// has closed.
        /// </summary>
        private void frmCustDisplay_FormClosed(object sender, FormClosedEventArgs e)
        {
            SetLogo(null);
        }

        /// <summary>
        /// Swaps the logo first and disposes the old image afterwards, so the panel never points at
        /// a disposed image. Passing the same image again skips the dispose, and passing null
        /// simply releases the current one.
        /// </summary>
        private void SetLogo(System.Drawing.Image img)
        {
            var old = panelDJLogo.BackgroundImage;
            panelDJLogo.BackgroundImage = img;
            if ((old != null) && (old != img)) { old.Dispose(); }
        }

        /// <summary>
        /// Clamps a stored size into the control's range before assigning, because NumericUpDown
        /// throws on out-of-range values. With numFont3 set to 6..18, a stored 24 becomes 18 and a
        /// stored 4 becomes 6.
        /// </summary>
        private void SetFontSize(NumericUpDown num, int size)
        {
            num.Value = Math.Max(num.Minimum, Math.Min(num.Maximum, size));
        }

        /// <summary>
        /// True from construction until the load sequence finishes, and again while TabsPrepare
        /// refills controls.
        /// </summary>
        private bool bLoading = true;
        /// <summary>
        /// Button style number shown by rbStyle1..rbStyle8. It is replaced from settings in
        /// LoadValues, changed by Style_Click and written by SaveValues.
        /// </summary>
        private int iStyleID = 1;

        /// <summary>
        /// The order matters: the layout direction is set first, then the stored values are loaded,
        /// then the font controls are filled for tab 0.
        /// </summary>
        private void frmConfigDisplay_Load(object sender, EventArgs e)
        {
            CheckSetLanguage();
            LoadValues();
            TabsPrepare(0);
            bLoading = false;
        }

        private void LoadValues()
        {
            // Reads use a "section/key" path with a default, while SaveValues passes section and
            // key separately.
            string sLogoPath = modCommon.iniAmpsFx.GetSetting("Display/ScreenLogo", "");
            txtLogoPath.Text = sLogoPath;
            if (!string.IsNullOrEmpty(sLogoPath))
            {
                // A logo that fails to load is ignored silently; the path stays in the text box
                // but the preview remains empty.
                try { SetLogo(modCommon.LoadImageCopy(sLogoPath, 0)); } catch (Exception) { }
            }

            // Conversion.Val reads the leading number of the text, so "4" gives 4 and text without
            // digits gives 0. The value is rounded, and the checked cast throws OverflowException
            // if it is outside the int range.
            iStyleID = checked((int)Math.Round(Conversion.Val(modCommon.iniAmpsFx.GetSetting("Display/CatStyle", "4"))));            
            switch(iStyleID)
            {
            case 2:
                rbStyle2.Checked = true;
                break;
            case 3:
                rbStyle3.Checked = true;
                break;
            case 4:
                rbStyle4.Checked = true;
                break;
            case 5:
                rbStyle5.Checked = true;
                break;
            case 6:
                rbStyle6.Checked = true;
                break;
            case 7:
                rbStyle7.Checked = true;
                break;
            case 8:
                rbStyle8.Checked = true;
                break;
            // Any value outside 2..8 checks rbStyle1, but iStyleID keeps the stored value; for
            // example, 0 is still passed to StyleButtons below and saved back unchanged.
            default:
                rbStyle1.Checked = true;
                break;
            }
            SetStyles(modCommon.StyleButtons(iStyleID));
        }

        private void SaveValues()
        {
            modCommon.iniAmpsFx.SaveSetting("Display", "CatStyle", iStyleID.ToString());
            modCommon.iniAmpsFx.SaveSetting("Display", "ScreenLogo", txtLogoPath.Text);
        }

        /// <summary>
        /// In right-to-left mode the tabs move to the top right and the font drop-down buttons move
        /// to the left; otherwise the buttons go to the right. Only uFont1 to uFont4 are adjusted.
        /// </summary>
        private void CheckSetLanguage()
        {
            if (modCommon.bRTL)
            {
                uTabConfig.TabOrientation = TabOrientation.TopRight;
                uFont1.DropDownButtonAlignment = ButtonAlignment.Left;
                uFont2.DropDownButtonAlignment = ButtonAlignment.Left;
                uFont3.DropDownButtonAlignment = ButtonAlignment.Left;
                uFont4.DropDownButtonAlignment = ButtonAlignment.Left;
                return;
            }
            uFont1.DropDownButtonAlignment = ButtonAlignment.Right;
            uFont2.DropDownButtonAlignment = ButtonAlignment.Right;
            uFont3.DropDownButtonAlignment = ButtonAlignment.Right;
            uFont4.DropDownButtonAlignment = ButtonAlignment.Right;
        }

        /// <summary>
        /// Only index 0 does any work: it shows the screen information and loads the three stored
        /// font groups into their editors. Each group is then applied to its preview.
        /// </summary>
        private void TabsPrepare(int index)
        {
            string sFont;
            bool bBold;
            int iSize;
            bLoading = true;

            if (index == 0)
            {
                //show screen resolution info
                string resInfo = " " + Conversion.Str(Screen.PrimaryScreen.BitsPerPixel) + " bit color";
                Rectangle r = Screen.PrimaryScreen.WorkingArea;
                string res = r.Width.ToString() + " x " + r.Height.ToString();
                lblScreenInfo00.Text = res + resInfo;

                sFont = modCommon.iniAmpsFx.GetSetting("Fonts/ButtonName", "Segoe UI");
                bBold =  modCommon.iniAmpsFx.GetBoolean("Fonts/ButtonBold", true);
                iSize = modCommon.iniAmpsFx.GetInteger("Fonts/ButtonSize", 12);
                uFont3.Text = sFont;
                // Assigning these controls raises their change events, which run ProcessButtonFont
                // and TabsLock before the explicit call below.
                SetFontSize(numFont3, iSize);
                chkBold3.Checked = bBold;
                ProcessButtonFont();

                sFont = modCommon.iniAmpsFx.GetSetting("Fonts/CommentName", "Tahoma");
                bBold = modCommon.iniAmpsFx.GetBoolean("Fonts/CommentBold", false);
                iSize = modCommon.iniAmpsFx.GetInteger("Fonts/CommentSize", 9);
                uFont4.Text = sFont;
                SetFontSize(numFont4, iSize);
                chkBold4.Checked = bBold;
                ProcessCommentFont();

                sFont = modCommon.iniAmpsFx.GetSetting("Fonts/TitleName", "Tahoma");
                bBold = modCommon.iniAmpsFx.GetBoolean("Fonts/TitleBold", false);
                iSize = modCommon.iniAmpsFx.GetInteger("Fonts/TitleSize", 10);
                uFont5.Text = sFont;
                SetFontSize(numFont5, iSize);
                chkBold5.Checked = bBold;
                ProcessTitleFont();
            }
            bLoading = false;
        }
        
        /// <summary>
        /// Builds a Font from the name, rounded size and bold flag. If the Font constructor throws,
        /// it falls back to Segoe UI 12 bold. The result styles the name editor and the size box,
        /// and all eight bank and section sample buttons share that one Font instance.
        /// </summary>
        private void ProcessButtonFont()
        {
            Font fntBankButton;
            int iSize;
            FontStyle fs;
            iSize = (int)Math.Round(numFont3.Value);
            fs = FontStyle.Regular; if (chkBold3.Checked) { fs = FontStyle.Bold; }
            try
            {
                fntBankButton = new Font(uFont3.Text, iSize, fs);
            }
            catch (System.Exception) { fntBankButton = new Font("Segoe UI", 12, FontStyle.Bold); }
            uFont3.Font = fntBankButton;
            // Matches the size box height to the editor after the editor's font has changed its
            // height.
            numFont3.Height = uFont3.Height;
            numFont3.Font = uFont3.Font;
            chkBank0.Font = fntBankButton;
            chkBank1.Font = fntBankButton;
            chkBank2.Font = fntBankButton;
            chkBank3.Font = fntBankButton;
            chkSection0.Font = fntBankButton;
            chkSection1.Font = fntBankButton;
            chkSection2.Font = fntBankButton;
            chkSection3.Font = fntBankButton;
        }

        /// <summary>
        /// Works like ProcessButtonFont for the comment font, with a fallback of Tahoma 9 regular,
        /// and previews it on lblComments0.
        /// </summary>
        private void ProcessCommentFont()
        {
            Font fntComment;
            int iSize;
            FontStyle fs;
            iSize = (int)Math.Round(numFont4.Value);
            fs = FontStyle.Regular; if (chkBold4.Checked) { fs = FontStyle.Bold; }
            try
            {
                fntComment = new Font(uFont4.Text, iSize, fs);
            }
            catch (System.Exception) { fntComment = new Font("Tahoma", 9, FontStyle.Regular); }
            uFont4.Font = fntComment;
            numFont4.Height = uFont4.Height;
            numFont4.Font = uFont4.Font;
            lblComments0.Font = uFont4.Font;
        }

        /// <summary>
        /// Works the same way for the title font, with a fallback of Tahoma 10 regular, and
        /// previews it on lblTrack0.
        /// </summary>
        private void ProcessTitleFont()
        {
            Font fnt;
            int iSize;
            FontStyle fs;
            iSize = (int)Math.Round(numFont5.Value);
            fs = FontStyle.Regular;
            if (chkBold5.Checked)
            {
                fs = FontStyle.Bold;
            }
            try
            {
                fnt = new Font(uFont5.Text, iSize, fs);
            }
            catch (System.Exception)
            {
                fnt = new Font("Tahoma", 10, FontStyle.Regular);
            }
            uFont5.Font = fnt;
            numFont5.Height = uFont5.Height;
            numFont5.Font = uFont5.Font;
            lblTrack0.Font = uFont5.Font;
        }

        private void numFont4_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessCommentFont();
        }

        private void uFont4_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessCommentFont();
        }

        private void uFont4_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessCommentFont();
        }

        private void chkBold4_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessCommentFont();
        }

        /// <summary>
        /// Marks the font and style edits as pending so that OK commits them.
        /// </summary>
        private void TabsLock()
        {
            bDirtyFonts = true;
        }

        /// <summary>
        /// Fonts are written only when something was edited, but the style and logo path are
        /// written on every OK. Closing follows, so the FormClosing and FormClosed cleanup still
        /// runs.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            if (bDirtyFonts) { CommitChanges(); }
            SaveValues();
            Close();
        }

        /// <summary>
        /// Nothing is written; any previews shown in the dialog are dropped with the form.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void uFont5_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessTitleFont();
        }

        private void uFont5_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessTitleFont();
        }

        private void numFont5_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessTitleFont();
        }

        /// <summary>
        /// Writes name, bold and size for the button, comment and title fonts in turn. The bold
        /// flag goes through Conversions.ToBoolean, where "1" gives true and "0" gives false, and
        /// Conversions.ToString then stores it as "True" or "False". Sizes are rounded to whole
        /// numbers before saving.
        /// </summary>
        private void CommitChanges()
        {
            string sFont;
            bool bBold;
            int iSize;
            //commit bank buttons
            sFont = uFont3.Text;
            iSize = (int)Math.Round(numFont3.Value);
            if (chkBold3.Checked) { bBold = Conversions.ToBoolean("1"); } else { bBold = Conversions.ToBoolean("0"); }
            modCommon.iniAmpsFx.SaveSetting("Fonts", "ButtonName", sFont);
            modCommon.iniAmpsFx.SaveSetting("Fonts", "ButtonBold", Conversions.ToString(bBold));
            modCommon.iniAmpsFx.SaveSetting("Fonts", "ButtonSize", iSize.ToString());
            //commit comments
            sFont = uFont4.Text;
            iSize = (int)Math.Round(numFont4.Value);
            if (chkBold4.Checked) { bBold = Conversions.ToBoolean("1"); } else { bBold = Conversions.ToBoolean("0"); }
            modCommon.iniAmpsFx.SaveSetting("Fonts", "CommentName", sFont);
            modCommon.iniAmpsFx.SaveSetting("Fonts", "CommentBold", Conversions.ToString(bBold));
            modCommon.iniAmpsFx.SaveSetting("Fonts", "CommentSize", iSize.ToString());
            //commit title
            sFont = uFont5.Text;
            iSize = (int)Math.Round(numFont5.Value);
            if (chkBold5.Checked) { bBold = Conversions.ToBoolean("1"); } else { bBold = Conversions.ToBoolean("0"); }
            modCommon.iniAmpsFx.SaveSetting("Fonts", "TitleName", sFont);
            modCommon.iniAmpsFx.SaveSetting("Fonts", "TitleBold", Conversions.ToString(bBold));
            modCommon.iniAmpsFx.SaveSetting("Fonts", "TitleSize", iSize.ToString());
        }

        /// <summary>
        /// Each style radio button carries its number as a string Tag ("1" to "8"), which becomes
        /// the new iStyleID and is previewed at once.
        /// </summary>
        private void Style_Click(object sender, EventArgs e)
        {
            RadioButton me = (RadioButton)sender;
            iStyleID = Conversions.ToInteger(me.Tag);
            SetStyles(modCommon.StyleButtons(iStyleID));
            TabsLock();
        }

        /// <summary>
        /// Casts every child of the two sample panels to UltraCheckEditor, so adding any other kind
        /// of control to those panels would throw InvalidCastException here.
        /// </summary>
        private void SetStyles(Infragistics.Win.UIElementButtonStyle style)
        {
            foreach (UltraCheckEditor item in panelBankSample.Controls) { item.ButtonStyle = style; }
            foreach (UltraCheckEditor item in panelSectionSample.Controls) { item.ButtonStyle = style; }
        }

        /// <summary>
        /// Toggles the sample bank button by hand and moves focus to OK, so the button only
        /// previews the checked look. Only the chkBank buttons are wired to this handler.
        /// </summary>
        private void SampleCheck_Click(object sender, EventArgs e)
        {
            UltraCheckEditor chk = (UltraCheckEditor)sender;
            if (chk.Checked) { chk.Checked = false; } else { chk.Checked = true; }
            btnClose.Focus();
        }

        private void chkBold5_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessTitleFont();
        }

        private void uFont3_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessButtonFont();
        }

        private void uFont3_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessButtonFont();
        }

        private void numFont3_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessButtonFont();
        }

        private void chkBold3_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessButtonFont();
        }

        private void cmdClear_Click(object sender, EventArgs e)
        {
            txtLogoPath.Text = "";
            SetLogo(null);
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            DoGetFile();
        }

        private void DoGetFile()
        {
            OpenFileDialog dlg = new OpenFileDialog();
            // The filter lists the same "All files" entry twice, and FilterIndex is 1-based, so 2
            // selects the second entry.
            dlg.Title = "Open logo file"; dlg.InitialDirectory = @"c:\"; dlg.Filter = "All files (*.*)|*.*|All files (*.*)|*.*";
            dlg.FilterIndex = 2; dlg.RestoreDirectory = true;
         
            // Only an OK result loads the file; cancelling the dialog leaves the current logo and
            // path unchanged.
            if (dlg.ShowDialog() == DialogResult.OK)
            {
                string localpath = dlg.FileName;
                CheckLoadLogo(localpath);
            }
        }

        /// <summary>
        /// The path text changes only after the image loads. On failure the exception message is
        /// shown in a message box, and the previous logo and path stay as they were.
        /// </summary>
        private void CheckLoadLogo(string fullpath)
        {
            try
            {
                SetLogo(modCommon.LoadImageCopy(fullpath, 0));
                txtLogoPath.Text = fullpath;
            }
            catch (Exception ex) { Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "File Error"); }
        }

        /// <summary>
        /// Moving focus to OK on mouse down keeps the sample buttons from keeping focus.
        /// </summary>
        private void chk_MouseDown(object sender, MouseEventArgs e)
        {
            btnClose.Focus();
        }

        /// <summary>
        /// Disposes the designer container, which owns tmrClock, and then lets the base form
        /// dispose its controls. The finally block makes sure the base call runs even if that
        /// disposal throws.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Builds the layout and wires every handler the form uses: font changes, style clicks,
        /// sample buttons, logo buttons, OK and Cancel, and the Load, FormClosing and FormClosed
        /// events. The tab control gets four tabs: General, Bank Buttons, Track Details and My
        /// Logo. The size boxes set the ranges SetFontSize clamps to: 6..18 for bank buttons and
        /// 6..12 for comments and titles.
        /// </summary>
        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            components = new Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmCustDisplay));
            Infragistics.Win.Appearance appearance31 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
            UltraTab ultraTab1 = new UltraTab();
            UltraTab ultraTab2 = new UltraTab();
            UltraTab ultraTab3 = new UltraTab();
            UltraTab ultraTab4 = new UltraTab();
            UltraTabPageControl10 = new UltraTabPageControl();
            lblScreenInfo00 = new Label();
            lblScreenInfo = new Label();
            UltraTabPageControl13 = new UltraTabPageControl();
            panelSectionSample = new Panel();
            chkSection3 = new UltraCheckEditor();
            chkSection1 = new UltraCheckEditor();
            chkSection2 = new UltraCheckEditor();
            chkSection0 = new UltraCheckEditor();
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
            chkBold3 = new CheckBox();
            uFont3 = new UltraFontNameEditor();
            panelBankSample = new Panel();
            chkBank3 = new UltraCheckEditor();
            chkBank1 = new UltraCheckEditor();
            chkBank2 = new UltraCheckEditor();
            chkBank0 = new UltraCheckEditor();
            UltraTabPageControl9 = new UltraTabPageControl();
            pnlTrack0 = new Panel();
            lblComments0 = new Label();
            lblTrack0 = new Label();
            UltraButton1 = new UltraButton();
            UltraButton15 = new UltraButton();
            UltraButton3 = new UltraButton();
            UltraButton5 = new UltraButton();
            UltraButton13 = new UltraButton();
            UltraButton7 = new UltraButton();
            UltraButton9 = new UltraButton();
            chkBold5 = new CheckBox();
            lblPropHeading = new Label();
            numFont5 = new NumericUpDown();
            uFont5 = new UltraFontNameEditor();
            lblPropertiesFont = new Label();
            numFont4 = new NumericUpDown();
            chkBold4 = new CheckBox();
            uFont4 = new UltraFontNameEditor();
            UltraTabPageControl14 = new UltraTabPageControl();
            cmdClear = new Button();
            btnBrowse = new Button();
            txtLogoPath = new TextBox();
            panelDJLogo = new Panel();
            UltraTabPageControl12 = new UltraTabPageControl();
            pnlClock = new Panel();
            lblTime = new Label();
            lblClockFont = new Label();
            numFont6 = new NumericUpDown();
            chkBold6 = new CheckBox();
            uFont6 = new UltraFontNameEditor();
            UltraTabPageControl8 = new UltraTabPageControl();
            GroupBox2 = new GroupBox();
            lblRedManual = new Label();
            lblRedAutomatic = new Label();
            rbManualRed = new RadioButton();
            rbAutoRed = new RadioButton();
            UltraTabPageControl11 = new UltraTabPageControl();
            GroupBox1 = new GroupBox();
            lblCPRegional = new LinkLabel();
            lblDateOnly = new Label();
            lblDateTime = new Label();
            rbDateOnly = new RadioButton();
            rbDateTime = new RadioButton();
            UltraTabPageControl1 = new UltraTabPageControl();
            grpSlider = new GroupBox();
            sliderAlpha = new TrackBar();
            lblTabFont = new Label();
            numFont2 = new NumericUpDown();
            uFont2 = new UltraFontNameEditor();
            lblLibraryFont = new Label();
            numFont1 = new NumericUpDown();
            chkBold1 = new CheckBox();
            uFont1 = new UltraFontNameEditor();
            iGridSample = new iGrid();
            uTabConfig = new UltraTabControl();
            UltraTabSharedControlsPage1 = new UltraTabSharedControlsPage();
            UltraTabPageControl2 = new UltraTabPageControl();
            UltraTabPageControl3 = new UltraTabPageControl();
            UltraTabPageControl4 = new UltraTabPageControl();
            UltraTabPageControl5 = new UltraTabPageControl();
            UltraTabPageControl6 = new UltraTabPageControl();
            UltraTabPageControl7 = new UltraTabPageControl();
            btnCancel = new Button();
            btnClose = new Button();
            tmrClock = new System.Windows.Forms.Timer(components);
            OpenFileDialog1 = new OpenFileDialog();
            UltraTabPageControl10.SuspendLayout();
            UltraTabPageControl13.SuspendLayout();
            panelSectionSample.SuspendLayout();
            grpStyle.SuspendLayout();
            ((ISupportInitialize)numFont3).BeginInit();
            ((ISupportInitialize)uFont3).BeginInit();
            panelBankSample.SuspendLayout();
            UltraTabPageControl9.SuspendLayout();
            pnlTrack0.SuspendLayout();
            ((ISupportInitialize)numFont5).BeginInit();
            ((ISupportInitialize)uFont5).BeginInit();
            ((ISupportInitialize)numFont4).BeginInit();
            ((ISupportInitialize)uFont4).BeginInit();
            UltraTabPageControl14.SuspendLayout();
            UltraTabPageControl12.SuspendLayout();
            pnlClock.SuspendLayout();
            ((ISupportInitialize)numFont6).BeginInit();
            ((ISupportInitialize)uFont6).BeginInit();
            UltraTabPageControl8.SuspendLayout();
            GroupBox2.SuspendLayout();
            UltraTabPageControl11.SuspendLayout();
            GroupBox1.SuspendLayout();
            UltraTabPageControl1.SuspendLayout();
            grpSlider.SuspendLayout();
            ((ISupportInitialize)sliderAlpha).BeginInit();
            ((ISupportInitialize)numFont2).BeginInit();
            ((ISupportInitialize)uFont2).BeginInit();
            ((ISupportInitialize)numFont1).BeginInit();
            ((ISupportInitialize)uFont1).BeginInit();
            ((ISupportInitialize)iGridSample).BeginInit();
            ((ISupportInitialize)uTabConfig).BeginInit();
            uTabConfig.SuspendLayout();
            SuspendLayout();
            // 
            // UltraTabPageControl10
            // 
            UltraTabPageControl10.Controls.Add(lblScreenInfo00);
            UltraTabPageControl10.Controls.Add(lblScreenInfo);
            UltraTabPageControl10.Location = new Point(2, 23);
            UltraTabPageControl10.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl10.Name = "UltraTabPageControl10";
            UltraTabPageControl10.Size = new Size(712, 366);
            // 
            // lblScreenInfo00
            // 
            lblScreenInfo00.BackColor = Color.Transparent;
            lblScreenInfo00.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblScreenInfo00.Location = new Point(35, 46);
            lblScreenInfo00.Name = "lblScreenInfo00";
            lblScreenInfo00.Size = new Size(625, 27);
            lblScreenInfo00.TabIndex = 9;
            lblScreenInfo00.Text = "1024 x 768";
            // 
            // lblScreenInfo
            // 
            lblScreenInfo.BackColor = Color.Transparent;
            lblScreenInfo.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblScreenInfo.Location = new Point(21, 21);
            lblScreenInfo.Name = "lblScreenInfo";
            lblScreenInfo.Size = new Size(651, 28);
            lblScreenInfo.TabIndex = 8;
            lblScreenInfo.Text = "Your Screen Resolution:";
            // 
            // UltraTabPageControl13
            // 
            UltraTabPageControl13.Controls.Add(panelSectionSample);
            UltraTabPageControl13.Controls.Add(grpStyle);
            UltraTabPageControl13.Controls.Add(lblCatFont);
            UltraTabPageControl13.Controls.Add(numFont3);
            UltraTabPageControl13.Controls.Add(chkBold3);
            UltraTabPageControl13.Controls.Add(uFont3);
            UltraTabPageControl13.Controls.Add(panelBankSample);
            UltraTabPageControl13.Location = new Point(-13333, -12308);
            UltraTabPageControl13.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl13.Name = "UltraTabPageControl13";
            UltraTabPageControl13.Size = new Size(712, 366);
            // 
            // panelSectionSample
            // 
            panelSectionSample.BackColor = Color.Black;
            panelSectionSample.Controls.Add(chkSection3);
            panelSectionSample.Controls.Add(chkSection1);
            panelSectionSample.Controls.Add(chkSection2);
            panelSectionSample.Controls.Add(chkSection0);
            panelSectionSample.Location = new Point(533, 47);
            panelSectionSample.Margin = new Padding(3, 2, 3, 2);
            panelSectionSample.Name = "panelSectionSample";
            panelSectionSample.Size = new Size(67, 199);
            panelSectionSample.TabIndex = 26;
            // 
            // chkSection3
            // 
            appearance1.BackColor = Color.Silver;
            appearance1.BackColor2 = Color.White;
            appearance1.BackGradientAlignment = GradientAlignment.Element;
            appearance1.TextHAlignAsString = "Center";
            appearance1.TextVAlignAsString = "Middle";
            chkSection3.Appearance = appearance1;
            chkSection3.BackColor = Color.Silver;
            chkSection3.BackColorInternal = Color.Silver;
            chkSection3.ButtonStyle = (UIElementButtonStyle)16;
            appearance2.BackColor = Color.LightBlue;
            appearance2.BorderColor = Color.Blue;
            chkSection3.CheckedAppearance = appearance2;
            chkSection3.Location = new Point(0, 150);
            chkSection3.Margin = new Padding(3, 2, 3, 2);
            chkSection3.Name = "chkSection3";
            chkSection3.Size = new Size(67, 48);
            chkSection3.Style = EditCheckStyle.Button;
            chkSection3.TabIndex = 6;
            chkSection3.TabStop = false;
            chkSection3.Text = "3";
            chkSection3.UseOsThemes = DefaultableBoolean.False;
            chkSection3.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // chkSection1
            // 
            appearance3.BackColor = Color.Silver;
            appearance3.BackColor2 = Color.White;
            appearance3.BackGradientAlignment = GradientAlignment.Element;
            appearance3.TextHAlignAsString = "Center";
            appearance3.TextVAlignAsString = "Middle";
            chkSection1.Appearance = appearance3;
            chkSection1.BackColor = Color.Silver;
            chkSection1.BackColorInternal = Color.Silver;
            chkSection1.ButtonStyle = (UIElementButtonStyle)16;
            chkSection1.Checked = true;
            appearance4.BackColor = Color.LightBlue;
            appearance4.BorderColor = Color.Blue;
            chkSection1.CheckedAppearance = appearance4;
            chkSection1.CheckState = CheckState.Checked;
            chkSection1.Location = new Point(0, 50);
            chkSection1.Margin = new Padding(3, 2, 3, 2);
            chkSection1.Name = "chkSection1";
            chkSection1.Size = new Size(67, 48);
            chkSection1.Style = EditCheckStyle.Button;
            chkSection1.TabIndex = 5;
            chkSection1.TabStop = false;
            chkSection1.Text = "1";
            chkSection1.UseOsThemes = DefaultableBoolean.False;
            chkSection1.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // chkSection2
            // 
            appearance5.BackColor = Color.Silver;
            appearance5.BackColor2 = Color.White;
            appearance5.BackGradientAlignment = GradientAlignment.Element;
            appearance5.TextHAlignAsString = "Center";
            appearance5.TextVAlignAsString = "Middle";
            chkSection2.Appearance = appearance5;
            chkSection2.BackColor = Color.Silver;
            chkSection2.BackColorInternal = Color.Silver;
            chkSection2.ButtonStyle = (UIElementButtonStyle)16;
            appearance6.BackColor = Color.LightBlue;
            appearance6.BorderColor = Color.Blue;
            chkSection2.CheckedAppearance = appearance6;
            chkSection2.Location = new Point(0, 100);
            chkSection2.Margin = new Padding(3, 2, 3, 2);
            chkSection2.Name = "chkSection2";
            chkSection2.Size = new Size(67, 48);
            chkSection2.Style = EditCheckStyle.Button;
            chkSection2.TabIndex = 4;
            chkSection2.TabStop = false;
            chkSection2.Text = "2";
            chkSection2.UseOsThemes = DefaultableBoolean.False;
            chkSection2.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // chkSection0
            // 
            appearance7.BackColor = Color.Silver;
            appearance7.BackColor2 = Color.White;
            appearance7.BackGradientAlignment = GradientAlignment.Element;
            appearance7.TextHAlignAsString = "Center";
            appearance7.TextVAlignAsString = "Middle";
            chkSection0.Appearance = appearance7;
            chkSection0.BackColor = Color.Silver;
            chkSection0.BackColorInternal = Color.Silver;
            chkSection0.ButtonStyle = (UIElementButtonStyle)16;
            appearance8.BackColor = Color.LightBlue;
            appearance8.BorderColor = Color.Blue;
            chkSection0.CheckedAppearance = appearance8;
            chkSection0.Location = new Point(0, 0);
            chkSection0.Margin = new Padding(3, 2, 3, 2);
            chkSection0.Name = "chkSection0";
            chkSection0.Size = new Size(67, 48);
            chkSection0.Style = EditCheckStyle.Button;
            chkSection0.TabIndex = 3;
            chkSection0.TabStop = false;
            chkSection0.Text = "0";
            chkSection0.UseOsThemes = DefaultableBoolean.False;
            chkSection0.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // grpStyle
            // 
            grpStyle.BackColor = Color.Transparent;
            grpStyle.Controls.Add(rbStyle8);
            grpStyle.Controls.Add(rbStyle7);
            grpStyle.Controls.Add(rbStyle6);
            grpStyle.Controls.Add(rbStyle5);
            grpStyle.Controls.Add(rbStyle4);
            grpStyle.Controls.Add(rbStyle3);
            grpStyle.Controls.Add(rbStyle2);
            grpStyle.Controls.Add(rbStyle1);
            grpStyle.Font = new Font("Tahoma", 7.8f, FontStyle.Regular, GraphicsUnit.Point, 177);
            grpStyle.Location = new Point(24, 96);
            grpStyle.Margin = new Padding(3, 2, 3, 2);
            grpStyle.Name = "grpStyle";
            grpStyle.Padding = new Padding(3, 2, 3, 2);
            grpStyle.Size = new Size(371, 49);
            grpStyle.TabIndex = 25;
            grpStyle.TabStop = false;
            grpStyle.Text = "Button Style";
            // 
            // rbStyle8
            // 
            rbStyle8.AutoSize = true;
            rbStyle8.Location = new Point(299, 21);
            rbStyle8.Margin = new Padding(3, 2, 3, 2);
            rbStyle8.Name = "rbStyle8";
            rbStyle8.Size = new Size(37, 21);
            rbStyle8.TabIndex = 7;
            rbStyle8.Tag = "8";
            rbStyle8.Text = "8";
            rbStyle8.UseVisualStyleBackColor = true;
            rbStyle8.Click += new EventHandler(Style_Click);
            // 
            // rbStyle7
            // 
            rbStyle7.AutoSize = true;
            rbStyle7.Location = new Point(257, 21);
            rbStyle7.Margin = new Padding(3, 2, 3, 2);
            rbStyle7.Name = "rbStyle7";
            rbStyle7.Size = new Size(37, 21);
            rbStyle7.TabIndex = 6;
            rbStyle7.Tag = "7";
            rbStyle7.Text = "7";
            rbStyle7.UseVisualStyleBackColor = true;
            rbStyle7.Click += new EventHandler(Style_Click);
            // 
            // rbStyle6
            // 
            rbStyle6.AutoSize = true;
            rbStyle6.Location = new Point(216, 21);
            rbStyle6.Margin = new Padding(3, 2, 3, 2);
            rbStyle6.Name = "rbStyle6";
            rbStyle6.Size = new Size(37, 21);
            rbStyle6.TabIndex = 5;
            rbStyle6.Tag = "6";
            rbStyle6.Text = "6";
            rbStyle6.UseVisualStyleBackColor = true;
            rbStyle6.Click += new EventHandler(Style_Click);
            // 
            // rbStyle5
            // 
            rbStyle5.AutoSize = true;
            rbStyle5.Location = new Point(175, 21);
            rbStyle5.Margin = new Padding(3, 2, 3, 2);
            rbStyle5.Name = "rbStyle5";
            rbStyle5.Size = new Size(37, 21);
            rbStyle5.TabIndex = 4;
            rbStyle5.Tag = "5";
            rbStyle5.Text = "5";
            rbStyle5.UseVisualStyleBackColor = true;
            rbStyle5.Click += new EventHandler(Style_Click);
            // 
            // rbStyle4
            // 
            rbStyle4.AutoSize = true;
            rbStyle4.Location = new Point(133, 21);
            rbStyle4.Margin = new Padding(3, 2, 3, 2);
            rbStyle4.Name = "rbStyle4";
            rbStyle4.Size = new Size(37, 21);
            rbStyle4.TabIndex = 3;
            rbStyle4.Tag = "4";
            rbStyle4.Text = "4";
            rbStyle4.UseVisualStyleBackColor = true;
            rbStyle4.Click += new EventHandler(Style_Click);
            // 
            // rbStyle3
            // 
            rbStyle3.AutoSize = true;
            rbStyle3.Location = new Point(93, 21);
            rbStyle3.Margin = new Padding(3, 2, 3, 2);
            rbStyle3.Name = "rbStyle3";
            rbStyle3.Size = new Size(37, 21);
            rbStyle3.TabIndex = 2;
            rbStyle3.Tag = "3";
            rbStyle3.Text = "3";
            rbStyle3.UseVisualStyleBackColor = true;
            rbStyle3.Click += new EventHandler(Style_Click);
            // 
            // rbStyle2
            // 
            rbStyle2.AutoSize = true;
            rbStyle2.Location = new Point(52, 21);
            rbStyle2.Margin = new Padding(3, 2, 3, 2);
            rbStyle2.Name = "rbStyle2";
            rbStyle2.Size = new Size(37, 21);
            rbStyle2.TabIndex = 1;
            rbStyle2.Tag = "2";
            rbStyle2.Text = "2";
            rbStyle2.UseVisualStyleBackColor = true;
            rbStyle2.Click += new EventHandler(Style_Click);
            // 
            // rbStyle1
            // 
            rbStyle1.AutoSize = true;
            rbStyle1.Checked = true;
            rbStyle1.Location = new Point(11, 21);
            rbStyle1.Margin = new Padding(3, 2, 3, 2);
            rbStyle1.Name = "rbStyle1";
            rbStyle1.Size = new Size(37, 21);
            rbStyle1.TabIndex = 0;
            rbStyle1.TabStop = true;
            rbStyle1.Tag = "1";
            rbStyle1.Text = "1";
            rbStyle1.UseVisualStyleBackColor = true;
            rbStyle1.Click += new EventHandler(Style_Click);
            // 
            // lblCatFont
            // 
            lblCatFont.BackColor = Color.Transparent;
            lblCatFont.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblCatFont.Location = new Point(21, 21);
            lblCatFont.Name = "lblCatFont";
            lblCatFont.Size = new Size(373, 20);
            lblCatFont.TabIndex = 24;
            lblCatFont.Text = "Bank Selection Font:";
            // 
            // numFont3
            // 
            numFont3.Location = new Point(249, 46);
            numFont3.Margin = new Padding(3, 2, 3, 2);
            numFont3.Maximum = new decimal(new int[] { 18, 0, 0, 0 });
            numFont3.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont3.Name = "numFont3";
            numFont3.Size = new Size(67, 22);
            numFont3.TabIndex = 23;
            numFont3.Value = new decimal(new int[] { 8, 0, 0, 0 });
            numFont3.ValueChanged += new EventHandler(numFont3_ValueChanged);
            // 
            // chkBold3
            // 
            chkBold3.AutoSize = true;
            chkBold3.BackColor = Color.Transparent;
            chkBold3.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            chkBold3.Location = new Point(323, 47);
            chkBold3.Margin = new Padding(3, 2, 3, 2);
            chkBold3.Name = "chkBold3";
            chkBold3.Size = new Size(56, 21);
            chkBold3.TabIndex = 22;
            chkBold3.Text = "Bold";
            chkBold3.UseVisualStyleBackColor = false;
            chkBold3.CheckedChanged += new EventHandler(chkBold3_CheckedChanged);
            // 
            // uFont3
            // 
            uFont3.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont3.LimitToList = true;
            uFont3.Location = new Point(35, 46);
            uFont3.Margin = new Padding(3, 2, 3, 2);
            uFont3.Name = "uFont3";
            uFont3.ShowFontTypeIndicator = false;
            uFont3.Size = new Size(208, 24);
            uFont3.TabIndex = 21;
            uFont3.Text = "Font1";
            uFont3.SelectionChangeCommitted += new EventHandler(uFont3_SelectionChangeCommitted);
            uFont3.Validated += new EventHandler(uFont3_Validated);
            // 
            // panelBankSample
            // 
            panelBankSample.BackColor = Color.Black;
            panelBankSample.Controls.Add(chkBank3);
            panelBankSample.Controls.Add(chkBank1);
            panelBankSample.Controls.Add(chkBank2);
            panelBankSample.Controls.Add(chkBank0);
            panelBankSample.Location = new Point(461, 47);
            panelBankSample.Margin = new Padding(3, 2, 3, 2);
            panelBankSample.Name = "panelBankSample";
            panelBankSample.Size = new Size(67, 199);
            panelBankSample.TabIndex = 20;
            // 
            // chkBank3
            // 
            appearance9.BackColor = Color.Silver;
            appearance9.BackColor2 = Color.White;
            appearance9.BackGradientAlignment = GradientAlignment.Element;
            appearance9.TextHAlignAsString = "Center";
            appearance9.TextVAlignAsString = "Middle";
            chkBank3.Appearance = appearance9;
            chkBank3.BackColor = Color.Silver;
            chkBank3.BackColorInternal = Color.Silver;
            chkBank3.ButtonStyle = (UIElementButtonStyle)16;
            appearance10.BackColor = Color.LightBlue;
            appearance10.BorderColor = Color.Blue;
            chkBank3.CheckedAppearance = appearance10;
            chkBank3.Location = new Point(0, 150);
            chkBank3.Margin = new Padding(3, 2, 3, 2);
            chkBank3.Name = "chkBank3";
            chkBank3.Size = new Size(67, 48);
            chkBank3.Style = EditCheckStyle.Button;
            chkBank3.TabIndex = 6;
            chkBank3.TabStop = false;
            chkBank3.Text = "3";
            chkBank3.UseOsThemes = DefaultableBoolean.False;
            chkBank3.Click += new EventHandler(SampleCheck_Click);
            chkBank3.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // chkBank1
            // 
            appearance11.BackColor = Color.Silver;
            appearance11.BackColor2 = Color.White;
            appearance11.BackGradientAlignment = GradientAlignment.Element;
            appearance11.TextHAlignAsString = "Center";
            appearance11.TextVAlignAsString = "Middle";
            chkBank1.Appearance = appearance11;
            chkBank1.BackColor = Color.Silver;
            chkBank1.BackColorInternal = Color.Silver;
            chkBank1.ButtonStyle = (UIElementButtonStyle)16;
            appearance12.BackColor = Color.LightBlue;
            appearance12.BorderColor = Color.Blue;
            chkBank1.CheckedAppearance = appearance12;
            chkBank1.Location = new Point(0, 50);
            chkBank1.Margin = new Padding(3, 2, 3, 2);
            chkBank1.Name = "chkBank1";
            chkBank1.Size = new Size(67, 48);
            chkBank1.Style = EditCheckStyle.Button;
            chkBank1.TabIndex = 5;
            chkBank1.TabStop = false;
            chkBank1.Text = "1";
            chkBank1.UseOsThemes = DefaultableBoolean.False;
            chkBank1.Click += new EventHandler(SampleCheck_Click);
            chkBank1.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // chkBank2
            // 
            appearance13.BackColor = Color.Silver;
            appearance13.BackColor2 = Color.White;
            appearance13.BackGradientAlignment = GradientAlignment.Element;
            appearance13.TextHAlignAsString = "Center";
            appearance13.TextVAlignAsString = "Middle";
            chkBank2.Appearance = appearance13;
            chkBank2.BackColor = Color.Silver;
            chkBank2.BackColorInternal = Color.Silver;
            chkBank2.ButtonStyle = (UIElementButtonStyle)16;
            appearance14.BackColor = Color.LightBlue;
            appearance14.BorderColor = Color.Blue;
            chkBank2.CheckedAppearance = appearance14;
            chkBank2.Location = new Point(0, 100);
            chkBank2.Margin = new Padding(3, 2, 3, 2);
            chkBank2.Name = "chkBank2";
            chkBank2.Size = new Size(67, 48);
            chkBank2.Style = EditCheckStyle.Button;
            chkBank2.TabIndex = 4;
            chkBank2.TabStop = false;
            chkBank2.Text = "2";
            chkBank2.UseOsThemes = DefaultableBoolean.False;
            chkBank2.Click += new EventHandler(SampleCheck_Click);
            chkBank2.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // chkBank0
            // 
            appearance15.BackColor = Color.Silver;
            appearance15.BackColor2 = Color.White;
            appearance15.BackGradientAlignment = GradientAlignment.Element;
            appearance15.TextHAlignAsString = "Center";
            appearance15.TextVAlignAsString = "Middle";
            chkBank0.Appearance = appearance15;
            chkBank0.BackColor = Color.Silver;
            chkBank0.BackColorInternal = Color.Silver;
            chkBank0.ButtonStyle = (UIElementButtonStyle)16;
            chkBank0.Checked = true;
            appearance16.BackColor = Color.LightBlue;
            appearance16.BorderColor = Color.Blue;
            chkBank0.CheckedAppearance = appearance16;
            chkBank0.CheckState = CheckState.Checked;
            chkBank0.Location = new Point(0, 0);
            chkBank0.Margin = new Padding(3, 2, 3, 2);
            chkBank0.Name = "chkBank0";
            chkBank0.Size = new Size(67, 48);
            chkBank0.Style = EditCheckStyle.Button;
            chkBank0.TabIndex = 3;
            chkBank0.TabStop = false;
            chkBank0.Text = "0";
            chkBank0.UseOsThemes = DefaultableBoolean.False;
            chkBank0.Click += new EventHandler(SampleCheck_Click);
            chkBank0.MouseDown += new MouseEventHandler(chk_MouseDown);
            // 
            // UltraTabPageControl9
            // 
            UltraTabPageControl9.Controls.Add(pnlTrack0);
            UltraTabPageControl9.Controls.Add(chkBold5);
            UltraTabPageControl9.Controls.Add(lblPropHeading);
            UltraTabPageControl9.Controls.Add(numFont5);
            UltraTabPageControl9.Controls.Add(uFont5);
            UltraTabPageControl9.Controls.Add(lblPropertiesFont);
            UltraTabPageControl9.Controls.Add(numFont4);
            UltraTabPageControl9.Controls.Add(chkBold4);
            UltraTabPageControl9.Controls.Add(uFont4);
            UltraTabPageControl9.Location = new Point(-13333, -12308);
            UltraTabPageControl9.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl9.Name = "UltraTabPageControl9";
            UltraTabPageControl9.Size = new Size(712, 366);
            // 
            // pnlTrack0
            // 
            pnlTrack0.AllowDrop = true;
            pnlTrack0.BackColor = Color.Black;
            pnlTrack0.BorderStyle = BorderStyle.FixedSingle;
            pnlTrack0.Controls.Add(lblComments0);
            pnlTrack0.Controls.Add(lblTrack0);
            pnlTrack0.Controls.Add(UltraButton1);
            pnlTrack0.Controls.Add(UltraButton15);
            pnlTrack0.Controls.Add(UltraButton3);
            pnlTrack0.Controls.Add(UltraButton5);
            pnlTrack0.Controls.Add(UltraButton13);
            pnlTrack0.Controls.Add(UltraButton7);
            pnlTrack0.Controls.Add(UltraButton9);
            pnlTrack0.Location = new Point(433, 46);
            pnlTrack0.Margin = new Padding(3, 2, 3, 2);
            pnlTrack0.Name = "pnlTrack0";
            pnlTrack0.Size = new Size(262, 48);
            pnlTrack0.TabIndex = 46;
            pnlTrack0.Tag = "0";
            // 
            // lblComments0
            // 
            lblComments0.AllowDrop = true;
            lblComments0.Font = new Font("Tahoma", 9f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblComments0.ForeColor = Color.DodgerBlue;
            lblComments0.Location = new Point(3, 25);
            lblComments0.Name = "lblComments0";
            lblComments0.Size = new Size(239, 18);
            lblComments0.TabIndex = 1;
            lblComments0.Tag = "0";
            lblComments0.Text = "track comments";
            // 
            // lblTrack0
            // 
            lblTrack0.AllowDrop = true;
            lblTrack0.Font = new Font("Tahoma", 9f, FontStyle.Bold, GraphicsUnit.Point, 177);
            lblTrack0.ForeColor = Color.DodgerBlue;
            lblTrack0.Location = new Point(3, 2);
            lblTrack0.Name = "lblTrack0";
            lblTrack0.Size = new Size(239, 18);
            lblTrack0.TabIndex = 0;
            lblTrack0.Tag = "0";
            lblTrack0.Text = "Track Title";
            // 
            // UltraButton1
            // 
            UltraButton1.AcceptsFocus = false;
            appearance17.BackColor = Color.Silver;
            appearance17.BackColor2 = Color.Gainsboro;
            appearance17.BackGradientAlignment = GradientAlignment.Element;
            appearance17.BackGradientStyle = GradientStyle.Vertical;
            appearance17.Image = "stop.png";
            appearance17.ImageHAlign = HAlign.Center;
            appearance17.ImageVAlign = VAlign.Middle;
            UltraButton1.Appearance = appearance17;
            UltraButton1.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton1.ImageSize = new Size(24, 24);
            UltraButton1.Location = new Point(0, 58);
            UltraButton1.Margin = new Padding(5, 2, 5, 2);
            UltraButton1.Name = "UltraButton1";
            appearance18.Image = "stop_hot.png";
            UltraButton1.PressedAppearance = appearance18;
            UltraButton1.ShowFocusRect = false;
            UltraButton1.Size = new Size(48, 32);
            UltraButton1.TabIndex = 54;
            UltraButton1.TabStop = false;
            // 
            // UltraButton15
            // 
            UltraButton15.AcceptsFocus = false;
            appearance19.BackColor = Color.Silver;
            appearance19.BackColor2 = Color.Gainsboro;
            appearance19.BackGradientAlignment = GradientAlignment.Element;
            appearance19.BackGradientStyle = GradientStyle.Vertical;
            appearance19.Image = "stop.png";
            appearance19.ImageHAlign = HAlign.Center;
            appearance19.ImageVAlign = VAlign.Middle;
            UltraButton15.Appearance = appearance19;
            UltraButton15.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton15.ImageSize = new Size(24, 24);
            UltraButton15.Location = new Point(0, 405);
            UltraButton15.Margin = new Padding(5, 2, 5, 2);
            UltraButton15.Name = "UltraButton15";
            appearance20.Image = "stop_hot.png";
            UltraButton15.PressedAppearance = appearance20;
            UltraButton15.ShowFocusRect = false;
            UltraButton15.Size = new Size(263, 62);
            UltraButton15.TabIndex = 82;
            UltraButton15.TabStop = false;
            // 
            // UltraButton3
            // 
            UltraButton3.AcceptsFocus = false;
            appearance21.BackColor = Color.Silver;
            appearance21.BackColor2 = Color.Gainsboro;
            appearance21.BackGradientAlignment = GradientAlignment.Element;
            appearance21.BackGradientStyle = GradientStyle.Vertical;
            appearance21.Image = "stop.png";
            appearance21.ImageHAlign = HAlign.Center;
            appearance21.ImageVAlign = VAlign.Middle;
            UltraButton3.Appearance = appearance21;
            UltraButton3.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton3.ImageSize = new Size(24, 24);
            UltraButton3.Location = new Point(0, 110);
            UltraButton3.Margin = new Padding(5, 2, 5, 2);
            UltraButton3.Name = "UltraButton3";
            appearance22.Image = "stop_hot.png";
            UltraButton3.PressedAppearance = appearance22;
            UltraButton3.ShowFocusRect = false;
            UltraButton3.Size = new Size(48, 32);
            UltraButton3.TabIndex = 58;
            UltraButton3.TabStop = false;
            // 
            // UltraButton5
            // 
            UltraButton5.AcceptsFocus = false;
            appearance23.BackColor = Color.Silver;
            appearance23.BackColor2 = Color.Gainsboro;
            appearance23.BackGradientAlignment = GradientAlignment.Element;
            appearance23.BackGradientStyle = GradientStyle.Vertical;
            appearance23.Image = "stop.png";
            appearance23.ImageHAlign = HAlign.Center;
            appearance23.ImageVAlign = VAlign.Middle;
            UltraButton5.Appearance = appearance23;
            UltraButton5.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton5.ImageSize = new Size(24, 24);
            UltraButton5.Location = new Point(0, 162);
            UltraButton5.Margin = new Padding(5, 2, 5, 2);
            UltraButton5.Name = "UltraButton5";
            appearance24.Image = "stop_hot.png";
            UltraButton5.PressedAppearance = appearance24;
            UltraButton5.ShowFocusRect = false;
            UltraButton5.Size = new Size(48, 32);
            UltraButton5.TabIndex = 62;
            UltraButton5.TabStop = false;
            // 
            // UltraButton13
            // 
            UltraButton13.AcceptsFocus = false;
            appearance25.BackColor = Color.Silver;
            appearance25.BackColor2 = Color.Gainsboro;
            appearance25.BackGradientAlignment = GradientAlignment.Element;
            appearance25.BackGradientStyle = GradientStyle.Vertical;
            appearance25.Image = "stop.png";
            appearance25.ImageHAlign = HAlign.Center;
            appearance25.ImageVAlign = VAlign.Middle;
            UltraButton13.Appearance = appearance25;
            UltraButton13.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton13.ImageSize = new Size(24, 24);
            UltraButton13.Location = new Point(0, 213);
            UltraButton13.Margin = new Padding(5, 2, 5, 2);
            UltraButton13.Name = "UltraButton13";
            appearance26.Image = "stop_hot.png";
            UltraButton13.PressedAppearance = appearance26;
            UltraButton13.ShowFocusRect = false;
            UltraButton13.Size = new Size(48, 32);
            UltraButton13.TabIndex = 66;
            UltraButton13.TabStop = false;
            // 
            // UltraButton7
            // 
            UltraButton7.AcceptsFocus = false;
            appearance27.BackColor = Color.Silver;
            appearance27.BackColor2 = Color.Gainsboro;
            appearance27.BackGradientAlignment = GradientAlignment.Element;
            appearance27.BackGradientStyle = GradientStyle.Vertical;
            appearance27.Image = "stop.png";
            appearance27.ImageHAlign = HAlign.Center;
            appearance27.ImageVAlign = VAlign.Middle;
            UltraButton7.Appearance = appearance27;
            UltraButton7.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton7.ImageSize = new Size(24, 24);
            UltraButton7.Location = new Point(0, 369);
            UltraButton7.Margin = new Padding(5, 2, 5, 2);
            UltraButton7.Name = "UltraButton7";
            appearance28.Image = "stop_hot.png";
            UltraButton7.PressedAppearance = appearance28;
            UltraButton7.ShowFocusRect = false;
            UltraButton7.Size = new Size(48, 32);
            UltraButton7.TabIndex = 78;
            UltraButton7.TabStop = false;
            // 
            // UltraButton9
            // 
            UltraButton9.AcceptsFocus = false;
            appearance29.BackColor = Color.Silver;
            appearance29.BackColor2 = Color.Gainsboro;
            appearance29.BackGradientAlignment = GradientAlignment.Element;
            appearance29.BackGradientStyle = GradientStyle.Vertical;
            appearance29.Image = "stop.png";
            appearance29.ImageHAlign = HAlign.Center;
            appearance29.ImageVAlign = VAlign.Middle;
            UltraButton9.Appearance = appearance29;
            UltraButton9.ButtonStyle = (UIElementButtonStyle)16;
            UltraButton9.ImageSize = new Size(24, 24);
            UltraButton9.Location = new Point(0, 318);
            UltraButton9.Margin = new Padding(5, 2, 5, 2);
            UltraButton9.Name = "UltraButton9";
            appearance30.Image = "stop_hot.png";
            UltraButton9.PressedAppearance = appearance30;
            UltraButton9.ShowFocusRect = false;
            UltraButton9.Size = new Size(48, 32);
            UltraButton9.TabIndex = 74;
            UltraButton9.TabStop = false;
            // 
            // chkBold5
            // 
            chkBold5.AutoSize = true;
            chkBold5.BackColor = Color.Transparent;
            chkBold5.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            chkBold5.Location = new Point(323, 46);
            chkBold5.Margin = new Padding(3, 2, 3, 2);
            chkBold5.Name = "chkBold5";
            chkBold5.Size = new Size(56, 21);
            chkBold5.TabIndex = 16;
            chkBold5.Text = "Bold";
            chkBold5.UseVisualStyleBackColor = false;
            chkBold5.CheckedChanged += new EventHandler(chkBold5_CheckedChanged);
            // 
            // lblPropHeading
            // 
            lblPropHeading.BackColor = Color.Transparent;
            lblPropHeading.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblPropHeading.Location = new Point(21, 21);
            lblPropHeading.Name = "lblPropHeading";
            lblPropHeading.Size = new Size(373, 21);
            lblPropHeading.TabIndex = 15;
            lblPropHeading.Text = "Title Font:";
            // 
            // numFont5
            // 
            numFont5.Location = new Point(249, 46);
            numFont5.Margin = new Padding(3, 2, 3, 2);
            numFont5.Maximum = new decimal(new int[] { 12, 0, 0, 0 });
            numFont5.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont5.Name = "numFont5";
            numFont5.Size = new Size(67, 22);
            numFont5.TabIndex = 14;
            numFont5.Value = new decimal(new int[] { 9, 0, 0, 0 });
            numFont5.ValueChanged += new EventHandler(numFont5_ValueChanged);
            // 
            // uFont5
            // 
            uFont5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont5.LimitToList = true;
            uFont5.Location = new Point(35, 46);
            uFont5.Margin = new Padding(3, 2, 3, 2);
            uFont5.Name = "uFont5";
            uFont5.ShowFontTypeIndicator = false;
            uFont5.Size = new Size(208, 24);
            uFont5.TabIndex = 13;
            uFont5.Text = "Font1";
            uFont5.SelectionChangeCommitted += new EventHandler(uFont5_SelectionChangeCommitted);
            uFont5.Validated += new EventHandler(uFont5_Validated);
            // 
            // lblPropertiesFont
            // 
            lblPropertiesFont.BackColor = Color.Transparent;
            lblPropertiesFont.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblPropertiesFont.Location = new Point(21, 96);
            lblPropertiesFont.Name = "lblPropertiesFont";
            lblPropertiesFont.Size = new Size(373, 21);
            lblPropertiesFont.TabIndex = 11;
            lblPropertiesFont.Text = "Comments Font:";
            // 
            // numFont4
            // 
            numFont4.Location = new Point(249, 121);
            numFont4.Margin = new Padding(3, 2, 3, 2);
            numFont4.Maximum = new decimal(new int[] { 12, 0, 0, 0 });
            numFont4.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont4.Name = "numFont4";
            numFont4.Size = new Size(67, 22);
            numFont4.TabIndex = 10;
            numFont4.Value = new decimal(new int[] { 9, 0, 0, 0 });
            numFont4.ValueChanged += new EventHandler(numFont4_ValueChanged);
            // 
            // chkBold4
            // 
            chkBold4.AutoSize = true;
            chkBold4.BackColor = Color.Transparent;
            chkBold4.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            chkBold4.Location = new Point(323, 122);
            chkBold4.Margin = new Padding(3, 2, 3, 2);
            chkBold4.Name = "chkBold4";
            chkBold4.Size = new Size(56, 21);
            chkBold4.TabIndex = 9;
            chkBold4.Text = "Bold";
            chkBold4.UseVisualStyleBackColor = false;
            chkBold4.CheckedChanged += new EventHandler(chkBold4_CheckedChanged);
            // 
            // uFont4
            // 
            uFont4.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont4.LimitToList = true;
            uFont4.Location = new Point(35, 121);
            uFont4.Margin = new Padding(3, 2, 3, 2);
            uFont4.Name = "uFont4";
            uFont4.ShowFontTypeIndicator = false;
            uFont4.Size = new Size(208, 24);
            uFont4.TabIndex = 8;
            uFont4.Text = "Font1";
            uFont4.SelectionChangeCommitted += new EventHandler(uFont4_SelectionChangeCommitted);
            uFont4.Validated += new EventHandler(uFont4_Validated);
            // 
            // UltraTabPageControl14
            // 
            UltraTabPageControl14.Controls.Add(cmdClear);
            UltraTabPageControl14.Controls.Add(btnBrowse);
            UltraTabPageControl14.Controls.Add(txtLogoPath);
            UltraTabPageControl14.Controls.Add(panelDJLogo);
            UltraTabPageControl14.Location = new Point(-13333, -12308);
            UltraTabPageControl14.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl14.Name = "UltraTabPageControl14";
            UltraTabPageControl14.Size = new Size(712, 366);
            // 
            // cmdClear
            // 
            cmdClear.Location = new Point(152, 129);
            cmdClear.Margin = new Padding(4, 4, 4, 4);
            cmdClear.Name = "cmdClear";
            cmdClear.Size = new Size(100, 28);
            cmdClear.TabIndex = 105;
            cmdClear.Text = "Clear";
            cmdClear.UseVisualStyleBackColor = true;
            cmdClear.Click += new EventHandler(cmdClear_Click);
            // 
            // btnBrowse
            // 
            btnBrowse.Location = new Point(44, 129);
            btnBrowse.Margin = new Padding(4, 4, 4, 4);
            btnBrowse.Name = "btnBrowse";
            btnBrowse.Size = new Size(100, 28);
            btnBrowse.TabIndex = 104;
            btnBrowse.Text = "Browse";
            btnBrowse.UseVisualStyleBackColor = true;
            btnBrowse.Click += new EventHandler(btnBrowse_Click);
            // 
            // txtLogoPath
            // 
            txtLogoPath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            txtLogoPath.AutoCompleteSource = AutoCompleteSource.FileSystem;
            txtLogoPath.Location = new Point(44, 100);
            txtLogoPath.Margin = new Padding(3, 2, 3, 2);
            txtLogoPath.Name = "txtLogoPath";
            txtLogoPath.Size = new Size(391, 22);
            txtLogoPath.TabIndex = 103;
            // 
            // panelDJLogo
            // 
            panelDJLogo.BackColor = Color.Black;
            panelDJLogo.BackgroundImageLayout = ImageLayout.Center;
            panelDJLogo.Location = new Point(455, 100);
            panelDJLogo.Margin = new Padding(3, 2, 3, 2);
            panelDJLogo.Name = "panelDJLogo";
            panelDJLogo.Size = new Size(241, 150);
            panelDJLogo.TabIndex = 102;
            // 
            // UltraTabPageControl12
            // 
            UltraTabPageControl12.Controls.Add(pnlClock);
            UltraTabPageControl12.Controls.Add(lblClockFont);
            UltraTabPageControl12.Controls.Add(numFont6);
            UltraTabPageControl12.Controls.Add(chkBold6);
            UltraTabPageControl12.Controls.Add(uFont6);
            UltraTabPageControl12.Location = new Point(-10000, -10000);
            UltraTabPageControl12.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl12.Name = "UltraTabPageControl12";
            UltraTabPageControl12.Size = new Size(712, 366);
            // 
            // pnlClock
            // 
            pnlClock.BackColor = Color.Black;
            pnlClock.BackgroundImage = (Image)resources.GetObject("pnlClock.BackgroundImage");
            pnlClock.BackgroundImageLayout = ImageLayout.None;
            pnlClock.Controls.Add(lblTime);
            pnlClock.Location = new Point(483, 105);
            pnlClock.Margin = new Padding(3, 2, 3, 2);
            pnlClock.Name = "pnlClock";
            pnlClock.Size = new Size(177, 50);
            pnlClock.TabIndex = 34;
            // 
            // lblTime
            // 
            lblTime.BackColor = Color.Transparent;
            lblTime.Font = new Font("Tahoma", 18f, FontStyle.Bold, GraphicsUnit.Point, 0);
            lblTime.ForeColor = Color.Black;
            lblTime.Location = new Point(5, 2);
            lblTime.Name = "lblTime";
            lblTime.Size = new Size(165, 32);
            lblTime.TabIndex = 3;
            lblTime.Text = "CLOCK";
            lblTime.TextAlign = ContentAlignment.MiddleCenter;
            lblTime.UseMnemonic = false;
            // 
            // lblClockFont
            // 
            lblClockFont.BackColor = Color.Transparent;
            lblClockFont.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblClockFont.Location = new Point(17, 95);
            lblClockFont.Name = "lblClockFont";
            lblClockFont.Size = new Size(373, 21);
            lblClockFont.TabIndex = 15;
            lblClockFont.Text = "Clock Font:";
            // 
            // numFont6
            // 
            numFont6.Location = new Point(245, 119);
            numFont6.Margin = new Padding(3, 2, 3, 2);
            numFont6.Maximum = new decimal(new int[] { 24, 0, 0, 0 });
            numFont6.Minimum = new decimal(new int[] { 12, 0, 0, 0 });
            numFont6.Name = "numFont6";
            numFont6.Size = new Size(67, 22);
            numFont6.TabIndex = 14;
            numFont6.Value = new decimal(new int[] { 18, 0, 0, 0 });
            // 
            // chkBold6
            // 
            chkBold6.AutoSize = true;
            chkBold6.BackColor = Color.Transparent;
            chkBold6.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            chkBold6.Location = new Point(317, 121);
            chkBold6.Margin = new Padding(3, 2, 3, 2);
            chkBold6.Name = "chkBold6";
            chkBold6.Size = new Size(56, 21);
            chkBold6.TabIndex = 13;
            chkBold6.Text = "Bold";
            chkBold6.UseVisualStyleBackColor = false;
            // 
            // uFont6
            // 
            uFont6.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont6.LimitToList = true;
            uFont6.Location = new Point(31, 119);
            uFont6.Margin = new Padding(3, 2, 3, 2);
            uFont6.Name = "uFont6";
            uFont6.ShowFontTypeIndicator = false;
            uFont6.Size = new Size(208, 24);
            uFont6.TabIndex = 12;
            uFont6.Text = "Clock Font";
            // 
            // UltraTabPageControl8
            // 
            UltraTabPageControl8.Controls.Add(GroupBox2);
            UltraTabPageControl8.Location = new Point(-10000, -10000);
            UltraTabPageControl8.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl8.Name = "UltraTabPageControl8";
            UltraTabPageControl8.Size = new Size(712, 366);
            // 
            // GroupBox2
            // 
            GroupBox2.BackColor = Color.Transparent;
            GroupBox2.Controls.Add(lblRedManual);
            GroupBox2.Controls.Add(lblRedAutomatic);
            GroupBox2.Controls.Add(rbManualRed);
            GroupBox2.Controls.Add(rbAutoRed);
            GroupBox2.Location = new Point(21, 25);
            GroupBox2.Margin = new Padding(3, 2, 3, 2);
            GroupBox2.Name = "GroupBox2";
            GroupBox2.Padding = new Padding(3, 2, 3, 2);
            GroupBox2.Size = new Size(667, 238);
            GroupBox2.TabIndex = 1;
            GroupBox2.TabStop = false;
            GroupBox2.Text = "Behavior of Red Marks";
            // 
            // lblRedManual
            // 
            lblRedManual.Location = new Point(23, 149);
            lblRedManual.Name = "lblRedManual";
            lblRedManual.Size = new Size(624, 49);
            lblRedManual.TabIndex = 8;
            lblRedManual.Text = "Tracks will turn red when played, and tracks will stay red until manually cleared.";
            // 
            // lblRedAutomatic
            // 
            lblRedAutomatic.Location = new Point(23, 62);
            lblRedAutomatic.Name = "lblRedAutomatic";
            lblRedAutomatic.Size = new Size(624, 60);
            lblRedAutomatic.TabIndex = 4;
            lblRedAutomatic.Text = "Tracks will turn red when played, and tracks will automatically reset after 24 hours of non-use.";
            // 
            // rbManualRed
            // 
            rbManualRed.Location = new Point(27, 126);
            rbManualRed.Margin = new Padding(3, 2, 3, 2);
            rbManualRed.Name = "rbManualRed";
            rbManualRed.Size = new Size(277, 21);
            rbManualRed.TabIndex = 3;
            rbManualRed.Text = "Manual Clear";
            rbManualRed.UseVisualStyleBackColor = true;
            // 
            // rbAutoRed
            // 
            rbAutoRed.Checked = true;
            rbAutoRed.Location = new Point(27, 34);
            rbAutoRed.Margin = new Padding(3, 2, 3, 2);
            rbAutoRed.Name = "rbAutoRed";
            rbAutoRed.Size = new Size(277, 25);
            rbAutoRed.TabIndex = 0;
            rbAutoRed.TabStop = true;
            rbAutoRed.Text = "Automatic Clear";
            rbAutoRed.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl11
            // 
            UltraTabPageControl11.Controls.Add(GroupBox1);
            UltraTabPageControl11.Location = new Point(-10000, -10000);
            UltraTabPageControl11.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl11.Name = "UltraTabPageControl11";
            UltraTabPageControl11.Size = new Size(712, 366);
            // 
            // GroupBox1
            // 
            GroupBox1.BackColor = Color.Transparent;
            GroupBox1.Controls.Add(lblCPRegional);
            GroupBox1.Controls.Add(lblDateOnly);
            GroupBox1.Controls.Add(lblDateTime);
            GroupBox1.Controls.Add(rbDateOnly);
            GroupBox1.Controls.Add(rbDateTime);
            GroupBox1.Location = new Point(20, 39);
            GroupBox1.Margin = new Padding(3, 2, 3, 2);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Padding = new Padding(3, 2, 3, 2);
            GroupBox1.Size = new Size(644, 165);
            GroupBox1.TabIndex = 0;
            GroupBox1.TabStop = false;
            GroupBox1.Text = "Library Date Format";
            // 
            // lblCPRegional
            // 
            lblCPRegional.AutoSize = true;
            lblCPRegional.Location = new Point(23, 101);
            lblCPRegional.Name = "lblCPRegional";
            lblCPRegional.Size = new Size(512, 17);
            lblCPRegional.TabIndex = 8;
            lblCPRegional.TabStop = true;
            lblCPRegional.Text = "Click here to open the control panel and adjust the system regional display rules";
            // 
            // lblDateOnly
            // 
            lblDateOnly.Location = new Point(325, 64);
            lblDateOnly.Name = "lblDateOnly";
            lblDateOnly.Size = new Size(299, 23);
            lblDateOnly.TabIndex = 6;
            lblDateOnly.Text = "sample";
            // 
            // lblDateTime
            // 
            lblDateTime.Location = new Point(325, 39);
            lblDateTime.Name = "lblDateTime";
            lblDateTime.Size = new Size(299, 23);
            lblDateTime.TabIndex = 4;
            lblDateTime.Text = "sample";
            // 
            // rbDateOnly
            // 
            rbDateOnly.Checked = true;
            rbDateOnly.Location = new Point(27, 62);
            rbDateOnly.Margin = new Padding(3, 2, 3, 2);
            rbDateOnly.Name = "rbDateOnly";
            rbDateOnly.Size = new Size(277, 21);
            rbDateOnly.TabIndex = 1;
            rbDateOnly.TabStop = true;
            rbDateOnly.Text = "Date Only";
            rbDateOnly.UseVisualStyleBackColor = true;
            // 
            // rbDateTime
            // 
            rbDateTime.Location = new Point(27, 34);
            rbDateTime.Margin = new Padding(3, 2, 3, 2);
            rbDateTime.Name = "rbDateTime";
            rbDateTime.Size = new Size(277, 25);
            rbDateTime.TabIndex = 0;
            rbDateTime.Text = "Date and Time";
            rbDateTime.UseVisualStyleBackColor = true;
            // 
            // UltraTabPageControl1
            // 
            UltraTabPageControl1.Controls.Add(grpSlider);
            UltraTabPageControl1.Controls.Add(lblTabFont);
            UltraTabPageControl1.Controls.Add(numFont2);
            UltraTabPageControl1.Controls.Add(uFont2);
            UltraTabPageControl1.Controls.Add(lblLibraryFont);
            UltraTabPageControl1.Controls.Add(numFont1);
            UltraTabPageControl1.Controls.Add(chkBold1);
            UltraTabPageControl1.Controls.Add(uFont1);
            UltraTabPageControl1.Controls.Add(iGridSample);
            UltraTabPageControl1.Location = new Point(-10000, -10000);
            UltraTabPageControl1.Margin = new Padding(3, 2, 3, 2);
            UltraTabPageControl1.Name = "UltraTabPageControl1";
            UltraTabPageControl1.Size = new Size(712, 366);
            // 
            // grpSlider
            // 
            grpSlider.BackColor = Color.Transparent;
            grpSlider.Controls.Add(sliderAlpha);
            grpSlider.Font = new Font("Tahoma", 7.8f, FontStyle.Regular, GraphicsUnit.Point, 177);
            grpSlider.Location = new Point(24, 245);
            grpSlider.Margin = new Padding(3, 2, 3, 2);
            grpSlider.Name = "grpSlider";
            grpSlider.Padding = new Padding(3, 2, 3, 2);
            grpSlider.Size = new Size(304, 66);
            grpSlider.TabIndex = 19;
            grpSlider.TabStop = false;
            grpSlider.Text = "Scrollbar Transparency (Alpha):";
            // 
            // sliderAlpha
            // 
            sliderAlpha.AutoSize = false;
            sliderAlpha.LargeChange = 10;
            sliderAlpha.Location = new Point(11, 21);
            sliderAlpha.Margin = new Padding(3, 2, 3, 2);
            sliderAlpha.Maximum = 100;
            sliderAlpha.Name = "sliderAlpha";
            sliderAlpha.Size = new Size(281, 31);
            sliderAlpha.TabIndex = 19;
            sliderAlpha.TickStyle = TickStyle.None;
            // 
            // lblTabFont
            // 
            lblTabFont.BackColor = Color.Transparent;
            lblTabFont.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblTabFont.Location = new Point(21, 21);
            lblTabFont.Name = "lblTabFont";
            lblTabFont.Size = new Size(373, 21);
            lblTabFont.TabIndex = 11;
            lblTabFont.Text = "Library Tabs Font:";
            // 
            // numFont2
            // 
            numFont2.Location = new Point(249, 46);
            numFont2.Margin = new Padding(3, 2, 3, 2);
            numFont2.Maximum = new decimal(new int[] { 24, 0, 0, 0 });
            numFont2.Minimum = new decimal(new int[] { 8, 0, 0, 0 });
            numFont2.Name = "numFont2";
            numFont2.Size = new Size(67, 22);
            numFont2.TabIndex = 10;
            numFont2.Value = new decimal(new int[] { 8, 0, 0, 0 });
            // 
            // uFont2
            // 
            uFont2.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont2.LimitToList = true;
            uFont2.Location = new Point(35, 46);
            uFont2.Margin = new Padding(3, 2, 3, 2);
            uFont2.Name = "uFont2";
            uFont2.ShowFontTypeIndicator = false;
            uFont2.Size = new Size(208, 24);
            uFont2.TabIndex = 8;
            uFont2.Text = "Font1";
            // 
            // lblLibraryFont
            // 
            lblLibraryFont.BackColor = Color.Transparent;
            lblLibraryFont.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            lblLibraryFont.Location = new Point(21, 97);
            lblLibraryFont.Name = "lblLibraryFont";
            lblLibraryFont.Size = new Size(373, 21);
            lblLibraryFont.TabIndex = 6;
            lblLibraryFont.Text = "Library Font:";
            // 
            // numFont1
            // 
            numFont1.Location = new Point(249, 121);
            numFont1.Margin = new Padding(3, 2, 3, 2);
            numFont1.Maximum = new decimal(new int[] { 20, 0, 0, 0 });
            numFont1.Minimum = new decimal(new int[] { 6, 0, 0, 0 });
            numFont1.Name = "numFont1";
            numFont1.Size = new Size(67, 22);
            numFont1.TabIndex = 4;
            numFont1.Value = new decimal(new int[] { 8, 0, 0, 0 });
            // 
            // chkBold1
            // 
            chkBold1.AutoSize = true;
            chkBold1.BackColor = Color.Transparent;
            chkBold1.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            chkBold1.Location = new Point(323, 123);
            chkBold1.Margin = new Padding(3, 2, 3, 2);
            chkBold1.Name = "chkBold1";
            chkBold1.Size = new Size(56, 21);
            chkBold1.TabIndex = 3;
            chkBold1.Text = "Bold";
            chkBold1.UseVisualStyleBackColor = false;
            // 
            // uFont1
            // 
            uFont1.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend;
            uFont1.LimitToList = true;
            uFont1.Location = new Point(35, 121);
            uFont1.Margin = new Padding(3, 2, 3, 2);
            uFont1.Name = "uFont1";
            uFont1.ShowFontTypeIndicator = false;
            uFont1.Size = new Size(208, 24);
            uFont1.TabIndex = 1;
            uFont1.Text = "Font1";
            // 
            // iGridSample
            // 
            iGridSample.ForeColor = SystemColors.WindowText;
            iGridSample.Header.Height = 21;
            iGridSample.Location = new Point(400, 46);
            iGridSample.Margin = new Padding(3, 2, 3, 2);
            iGridSample.Name = "iGridSample";
            iGridSample.Size = new Size(293, 218);
            iGridSample.TabIndex = 0;
            iGridSample.TreeCol = null;
            iGridSample.TreeLines.Color = SystemColors.WindowText;
            // 
            // uTabConfig
            // 
            appearance31.BackColor = Color.Silver;
            appearance31.BackColor2 = Color.White;
            appearance31.BackGradientAlignment = GradientAlignment.Element;
            uTabConfig.Appearance = appearance31;
            uTabConfig.Controls.Add(UltraTabSharedControlsPage1);
            uTabConfig.Controls.Add(UltraTabPageControl9);
            uTabConfig.Controls.Add(UltraTabPageControl10);
            uTabConfig.Controls.Add(UltraTabPageControl13);
            uTabConfig.Controls.Add(UltraTabPageControl14);
            uTabConfig.Location = new Point(12, 11);
            uTabConfig.Margin = new Padding(3, 2, 3, 2);
            uTabConfig.Name = "uTabConfig";
            uTabConfig.SharedControlsPage = UltraTabSharedControlsPage1;
            uTabConfig.Size = new Size(716, 391);
            appearance32.BackColor = SystemColors.Control;
            uTabConfig.TabHeaderAreaAppearance = appearance32;
            uTabConfig.TabIndex = 4;
            ultraTab1.TabPage = UltraTabPageControl10;
            ultraTab1.Text = "General";
            ultraTab2.TabPage = UltraTabPageControl13;
            ultraTab2.Text = "Bank Buttons";
            ultraTab3.TabPage = UltraTabPageControl9;
            ultraTab3.Text = "Track Details";
            ultraTab4.TabPage = UltraTabPageControl14;
            ultraTab4.Text = "My Logo";
            uTabConfig.Tabs.AddRange(new UltraTab[] { ultraTab1, ultraTab2, ultraTab3, ultraTab4 });
            uTabConfig.UseHotTracking = DefaultableBoolean.True;
            uTabConfig.UseMnemonics = DefaultableBoolean.False;
            uTabConfig.UseOsThemes = DefaultableBoolean.True;
            uTabConfig.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage1
            // 
            UltraTabSharedControlsPage1.Location = new Point(-10000, -10000);
            UltraTabSharedControlsPage1.Margin = new Padding(3, 2, 3, 2);
            UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1";
            UltraTabSharedControlsPage1.Size = new Size(712, 366);
            // 
            // UltraTabPageControl2
            // 
            UltraTabPageControl2.Location = new Point(-10000, -10000);
            UltraTabPageControl2.Name = "UltraTabPageControl2";
            UltraTabPageControl2.Size = new Size(700, 375);
            // 
            // UltraTabPageControl3
            // 
            UltraTabPageControl3.Location = new Point(-10000, -10000);
            UltraTabPageControl3.Name = "UltraTabPageControl3";
            UltraTabPageControl3.Size = new Size(700, 375);
            // 
            // UltraTabPageControl4
            // 
            UltraTabPageControl4.Location = new Point(-10000, -10000);
            UltraTabPageControl4.Name = "UltraTabPageControl4";
            UltraTabPageControl4.Size = new Size(700, 375);
            // 
            // UltraTabPageControl5
            // 
            UltraTabPageControl5.Location = new Point(-10000, -10000);
            UltraTabPageControl5.Name = "UltraTabPageControl5";
            UltraTabPageControl5.Size = new Size(700, 375);
            // 
            // UltraTabPageControl6
            // 
            UltraTabPageControl6.Location = new Point(-10000, -10000);
            UltraTabPageControl6.Name = "UltraTabPageControl6";
            UltraTabPageControl6.Size = new Size(700, 375);
            // 
            // UltraTabPageControl7
            // 
            UltraTabPageControl7.Location = new Point(-10000, -10000);
            UltraTabPageControl7.Name = "UltraTabPageControl7";
            UltraTabPageControl7.Size = new Size(700, 375);
            // 
            // btnCancel
            // 
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new Point(653, 418);
            btnCancel.Margin = new Padding(3, 2, 3, 2);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new Size(75, 38);
            btnCancel.TabIndex = 6;
            btnCancel.Text = "Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            btnCancel.Click += new EventHandler(btnCancel_Click);
            // 
            // btnClose
            // 
            btnClose.DialogResult = DialogResult.OK;
            btnClose.Location = new Point(572, 418);
            btnClose.Margin = new Padding(3, 2, 3, 2);
            btnClose.Name = "btnClose";
            btnClose.Size = new Size(75, 38);
            btnClose.TabIndex = 5;
            btnClose.Text = "OK";
            btnClose.UseVisualStyleBackColor = true;
            btnClose.Click += new EventHandler(btnClose_Click);
            // 
            // tmrClock
            // 
            tmrClock.Interval = 1000;
            // 
            // OpenFileDialog1
            // 
            OpenFileDialog1.FileName = "OpenFileDialog1";
            // 
            // frmCustDisplay
            // 
            AutoScaleDimensions = new SizeF(8f, 16f);
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = SystemColors.Control;
            ClientSize = new Size(740, 463);
            Controls.Add(btnCancel);
            Controls.Add(btnClose);
            Controls.Add(uTabConfig);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            Icon = (Icon)resources.GetObject("$this.Icon");
            Margin = new Padding(3, 2, 3, 2);
            Name = "frmCustDisplay";
            RightToLeftLayout = true;
            StartPosition = FormStartPosition.CenterParent;
            Text = "FX Display Settings";
            UltraTabPageControl10.ResumeLayout(false);
            UltraTabPageControl13.ResumeLayout(false);
            UltraTabPageControl13.PerformLayout();
            panelSectionSample.ResumeLayout(false);
            grpStyle.ResumeLayout(false);
            grpStyle.PerformLayout();
            ((ISupportInitialize)numFont3).EndInit();
            ((ISupportInitialize)uFont3).EndInit();
            panelBankSample.ResumeLayout(false);
            UltraTabPageControl9.ResumeLayout(false);
            UltraTabPageControl9.PerformLayout();
            pnlTrack0.ResumeLayout(false);
            ((ISupportInitialize)numFont5).EndInit();
            ((ISupportInitialize)uFont5).EndInit();
            ((ISupportInitialize)numFont4).EndInit();
            ((ISupportInitialize)uFont4).EndInit();
            UltraTabPageControl14.ResumeLayout(false);
            UltraTabPageControl14.PerformLayout();
            UltraTabPageControl12.ResumeLayout(false);
            UltraTabPageControl12.PerformLayout();
            pnlClock.ResumeLayout(false);
            ((ISupportInitialize)numFont6).EndInit();
            ((ISupportInitialize)uFont6).EndInit();
            UltraTabPageControl8.ResumeLayout(false);
            GroupBox2.ResumeLayout(false);
            UltraTabPageControl11.ResumeLayout(false);
            GroupBox1.ResumeLayout(false);
            GroupBox1.PerformLayout();
            UltraTabPageControl1.ResumeLayout(false);
            UltraTabPageControl1.PerformLayout();
            grpSlider.ResumeLayout(false);
            ((ISupportInitialize)sliderAlpha).EndInit();
            ((ISupportInitialize)numFont2).EndInit();
            ((ISupportInitialize)uFont2).EndInit();
            ((ISupportInitialize)numFont1).EndInit();
            ((ISupportInitialize)uFont1).EndInit();
            ((ISupportInitialize)iGridSample).EndInit();
            ((ISupportInitialize)uTabConfig).EndInit();
            uTabConfig.ResumeLayout(false);
            FormClosing += new FormClosingEventHandler(frmCustDisplay_FormClosing);
            FormClosed += new FormClosedEventHandler(frmCustDisplay_FormClosed);
            Load += new EventHandler(frmConfigDisplay_Load);
            ResumeLayout(false);
        }
    }
}
