/*
 * Loads the Preferences form's settings into its controls, spaces the controls out for high DPI,
 * and writes the settings back. frmPreferences_Load runs the startup steps in a fixed order with
 * layout suspended and the form fully transparent, then shows the form again. The form reads and
 * writes plain values through modReg (the Options and Display sections) and row colours through
 * Properties.Settings. SaveValues and SaveAudioEngine also set the fields bDirty, bDirtyFormat and
 * bDirtyAudioDevice. AddEngineChoice records the engine and output mode in use in engineBefore and
 * exclusiveBefore, and SaveAudioEngine compares the user's choice against those two fields.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabs;
using TenTec.Windows.iGridLib;
using System.Windows.Forms;

namespace AMPS4
{
    public partial class frmPreferences : Form
    {

        // --------------- Audio Engine choice ---------------
        // Added at runtime in the Audio output tab. A change takes effect at the next AMPS restart;
        // each engine keeps its own output device.

        private void AddEngineChoice()
        {
            // The combo doubles as a built-once flag, so a second call adds no second panel to
            // Panel5.
            if (cmbAudioEngine != null)
                return;
            // These two values are the baseline that SaveAudioEngine compares against, so they
            // must be read before the user can change either combo.
            this.engineBefore = AudioEngine.Requested();
            this.exclusiveBefore = AudioEngine.ExclusiveRequested();
            // Does this PC even have ABX5? When not, say so, because the choice would otherwise seem broken.
            bool abx5Installed = File.Exists(AudioEngine.Abx5Path());
            double sf = (double)this.DeviceDpi / 96.0;
            // Scales a 96-DPI design value to the form's DPI. At 144 DPI sf is 1.5, so s(110)
            // gives 165, and s(31) gives 46 because Math.Round rounds 46.5 to the even number.
            // checked makes an out-of-range result throw instead of wrapping.
            Func<int, int> s = v => checked((int)Math.Round((double)v * sf));

            pnlAudioEngine = new Panel();
            pnlAudioEngine.BackColor = Color.Transparent; // sit on the tab Panel5 gradient, like the device row

            Label lblEngine = new Label();
            lblEngine.Text = "Engine";
            lblEngine.AutoSize = true;
            lblEngine.Location = new Point(s(31), s(14));
            lblEngine.BackColor = Color.Transparent;

            cmbAudioEngine = new ComboBox();
            cmbAudioEngine.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbAudioEngine.Location = new Point(s(110), s(10));
            cmbAudioEngine.Width = s(260);
            // Same font / colours as the Audio device combo, so both read alike on the gradient.
            cmbAudioEngine.Font = cmbAudioDevice.Font;
            cmbAudioEngine.BackColor = Color.White;
            cmbAudioEngine.ForeColor = Color.Black;
            cmbAudioEngine.Items.Add("ABX (DirectSound)");
            cmbAudioEngine.Items.Add("ABX5 (WASAPI)" + (abx5Installed ? "" : " - not installed"));
            // Any requested engine other than exactly "ABX5" selects index 0, the DirectSound
            // entry.
            cmbAudioEngine.SelectedIndex = (string.Equals(engineBefore, "ABX5") ? 1 : 0);

            Label lblMode = new Label();
            lblMode.Text = "Output";
            lblMode.AutoSize = true;
            lblMode.Location = new Point(s(31), s(50));
            lblMode.BackColor = Color.Transparent;

            cmbOutputMode = new ComboBox();
            cmbOutputMode.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbOutputMode.Location = new Point(s(110), s(46));
            cmbOutputMode.Width = s(160);
            cmbOutputMode.Font = cmbAudioDevice.Font;
            cmbOutputMode.BackColor = Color.White;
            cmbOutputMode.ForeColor = Color.Black;
            cmbOutputMode.Items.Add("Shared");
            cmbOutputMode.Items.Add("Exclusive");
            cmbOutputMode.SelectedIndex = (exclusiveBefore ? 1 : 0);

            Label lblMode_ = new Label();
            lblMode_.Text = "ABX5 only";
            lblMode_.AutoSize = true;
            lblMode_.Location = new Point(s(280), s(50));
            lblMode_.ForeColor = Color.DimGray;
            lblMode_.BackColor = Color.Transparent;

            Label lblNote = new Label();
            lblNote.AutoSize = true;
            lblNote.Location = new Point(s(31), s(86));
            lblNote.MaximumSize = new Size(s(700), 0);
            lblNote.ForeColor = Color.DimGray;
            lblNote.BackColor = Color.Transparent;
            lblNote.UseMnemonic = false;
            // UseMnemonic is off, so an ampersand in the text returned by Describe shows as
            // written.
            lblNote.Text = "Current Setting: " + AudioEngine.Describe() + "\r\nChange requires restart.";

            ToolTip tt = new ToolTip();
            tt.SetToolTip(cmbAudioEngine, "A change takes effect when AMPS restarts. Each engine keeps its own output device.");
            tt.SetToolTip(cmbOutputMode, "ABX5 only. Exclusive: AMPS alone uses the output device, with the lowest latency; no other\r\nprogram can play through it, and the master volume has no effect. When another program has\r\nthe device or Windows doesn't allow exclusive control, ABX5 plays in shared mode.");

            // Only the output-mode label and combo follow the engine choice; the "ABX5 only" hint
            // stays enabled. Calling the action once right away makes the initial state match the
            // preselected engine.
            Action showMode = () =>
            {
                bool abx5 = (cmbAudioEngine.SelectedIndex == 1);
                lblMode.Enabled = abx5;
                cmbOutputMode.Enabled = abx5;
            };
            cmbAudioEngine.SelectedIndexChanged += (_s, _e) => showMode();
            showMode();

            pnlAudioEngine.Controls.AddRange(new Control[] { lblEngine, cmbAudioEngine, lblMode, cmbOutputMode, lblMode_, lblNote });
            // lblNote wraps at s(700) wide with no height limit, so the panel height follows the
            // note's wrapped height plus a scaled margin.
            pnlAudioEngine.Height = lblNote.Top + lblNote.PreferredHeight + s(10);

            // The panel stops short of the page right edge so it neither covers nor collides with the
            // column of Change buttons on the right side of the text boxes.
            Panel5.Controls.Add(pnlAudioEngine);
            // Bounds are set after the panel is added to Panel5. At 144 DPI the panel sits at x
            // 765 and is as wide as its widest control.
            int engineWidth = Math.Max(cmbAudioEngine.Right, Math.Max(lblMode_.Left + lblMode_.PreferredWidth, lblNote.Left + lblNote.PreferredWidth)) + s(10);
            // The panel sits at the top of Panel5, and its width comes from the rightmost of the
            // combo, the hint label and the note.
            pnlAudioEngine.SetBounds(s(510), 0, engineWidth, pnlAudioEngine.Height);
        }

        // Stores the chosen engine and output mode when they differ from the ones in use.
        private void SaveAudioEngine()
        {
            // Nothing is stored when the engine panel was never built.
            if (cmbAudioEngine == null)
                return;
            // Index 1 maps to "ABX5" and every other index to "ABX", the same strings
            // AddEngineChoice compares against.
            string chosen = (cmbAudioEngine.SelectedIndex == 1 ? "ABX5" : "ABX");
            bool exclusive = (cmbOutputMode.SelectedIndex == 1);
            // ABX5 selected while ABX5.dll is not on this PC: keep the current engine, AMPS would
            // never start against it.
            if (string.Equals(chosen, "ABX5") && !string.Equals(chosen, engineBefore) && !File.Exists(AudioEngine.Abx5Path()))
            {
                frmFancyMsgBox.ShowMsg("ABX5 is not installed (abx5\\ABX5.dll is missing): AMPS stays on ABX.", MsgBoxStyle.OkOnly, "Audio engine");
                // Falling back to engineBefore makes the next comparison false, so no engine is
                // written. The output mode is still handled below against the old engine. For
                // example, with ABX in use and ABX5 plus Exclusive chosen but the DLL missing,
                // Exclusive is stored but no device prompt is raised.
                chosen = engineBefore;
            }
            if (!string.Equals(chosen, engineBefore))
            {
                AudioEngine.SetRequested(chosen);
                // Updating the baseline means a second save with no new change writes nothing and
                // raises no second prompt.
                engineBefore = chosen;
                // Each engine keeps its own output device, so prompt for a device on the new engine.
                bDirtyAudioDevice = true;
            }
            // On ABX the output mode has no effect, so changing it there does not prompt for a device.
            if (exclusive != exclusiveBefore)
            {
                AudioEngine.SetExclusiveRequested(exclusive);
                exclusiveBefore = exclusive;
                // chosen here is the engine after any fallback, so only a mode change under ABX5
                // marks the device dirty.
                if (string.Equals(chosen, "ABX5"))
                    bDirtyAudioDevice = true;
            }
        }

        private void GetDeviceList()
        {
            // The saved device index is read under a setting name supplied by AudioEngine, which
            // lets each engine keep its own device. Val returns 0 for text that is not a number.
            myDevice = (int)Math.Round(Conversion.Val(modReg.ReadSetting("Options", AudioEngine.DeviceSettingName(), "0")));
            cmbAudioDevice.Items.Clear();

            int DeviceCount = 0;
            // Devices are listed from index 0 upward until GetDeviceDescription returns null or an
            // empty string. Each item reads "index - description", so an item's position equals
            // its device number.
            string sDeviceDesc = SongPlayObject.GetDeviceDescription(DeviceCount);
            while (!(string.IsNullOrEmpty(sDeviceDesc)))
            {
                cmbAudioDevice.Items.Add(DeviceCount + " - " + sDeviceDesc);
                DeviceCount += 1;
                sDeviceDesc = SongPlayObject.GetDeviceDescription(DeviceCount);
            }

            // An empty list shows an error and closes the form. A stored index outside 0 to
            // Count-1 falls back to the first device, so a stored 5 with three devices selects
            // index 0.
            if (cmbAudioDevice.Items.Count < 1)
            {
                frmFancyMsgBox.ShowMsg("Error getting audio device list", MsgBoxStyle.OkOnly, "Error");
                Close();
            }
            else if (this.myDevice >= 0 && this.myDevice < cmbAudioDevice.Items.Count)
                cmbAudioDevice.SelectedIndex = this.myDevice;
            else
                cmbAudioDevice.SelectedIndex = 0;
        }

        /// <summary>
        /// The order of these steps matters. Translation comes before any measuring, the preference
        /// grids are built before the highlight is applied, and the Windows 11 styling runs last.
        /// </summary>
        private void frmPreferences_Load(object eventSender, System.EventArgs eventArgs)
        {
            // Each LoadMark call follows the step whose name it carries.
            LoadMark("Load start");
            // Set form invisible to prevent ghosting.  Form will re-show when opacity set to 1
            Opacity = 0;

            // Optimize the load to reduce flicker issues
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            // Layout stays suspended until the finally block, so the many position changes below
            // trigger no intermediate layouts.
            SuspendLayout();

            try
            {
                // Translate the page before anything is measured from its controls.
                modTranslation.ApplyTranslation(this);
                LoadMark("ApplyTranslation");

                // On a high-DPI system, shrink the form to fit the working area and re-space the controls.
                try
                {
                    // 96 DPI is the unscaled baseline. At 144 DPI the factor is 1.5, and the form
                    // is also clamped to 40 pixels less than the screen's working area in each
                    // direction.
                    uint systemDpi = GetDpiForSystem();
                    if (systemDpi > 96)
                    {
                        double scaleFactor = (double)systemDpi / 96.0;
                        Rectangle wa = Screen.GetWorkingArea(this);
                        if (Height > wa.Height - 40) Height = wa.Height - 40;
                        if (Width > wa.Width - 40) Width = wa.Width - 40;
                        FixScaleSpacing(scaleFactor);
                    }
                }
                catch (Exception) { }
                LoadMark("DPI fit + FixScaleSpacing");

                PreparePrefGrid();
                LoadMark("PreparePrefGrid");

                // AMPS highlighting
                modCommon.bUseAMPSHighlight = Conversions.ToBoolean(modReg.ReadSetting("Options", "Highlight", "1"));
                // Conversions.ToBoolean turns the stored "1" or "0" into true or false, and any
                // non-zero number counts as true. DoSetHighlight is called directly only in the
                // unchecked case.
                if (modCommon.bUseAMPSHighlight)
                    chkAMPSHighLight.Checked = true;
                else
                    DoSetHighlight();
                LoadMark("highlight setting");

                CheckSetLanguage();
                LoadMark("CheckSetLanguage");

                LoadValues();
                LoadMark("LoadValues");

                TabsPrepareStartup();
                LoadMark("TabsPrepareStartup");

                InitializeFxFontsTab();
                LoadMark("InitializeFxFontsTab");

                TabsPrepare(0);
                LoadMark("TabsPrepare(0)");

                PrepareAudioEditor();
                LoadMark("PrepareAudioEditor");
                PrepareAudio();
                LoadMark("PrepareAudio");
                PrepareAdvanced();
                LoadMark("PrepareAdvanced");

                LoadFileTagCombos();
                PrepareFileTags();
                PrepareFileTagGrid();
                FillFileTagGrid();
                modTasks.FixGridFont(iGridTags);
                LoadMark("file tag combos + grids");

                pnlClock.BackgroundImage = Publics.fMain.pnlClockFace.BackgroundImage;
                lblTime.Text = "";
                tmrClock.Interval = 1000;
                tmrClock.Enabled = true;
                // bLoading is cleared here, so the slider assignment and the later steps run with
                // it false.
                bLoading = false;

                // Scroll Alpha
                sliderAlpha.Value = modTasks.GetScrollAlpha();
                LoadMark("clock + scroll alpha");

                // In case the font sizes have been updated
                RefactorFontLayouts();
                LoadMark("RefactorFontLayouts");

                // Must be the very last command, after all elements have been loaded.
                InitializeWindows11Style();
                LoadMark("InitializeWindows11Style");
            }
            finally
            {
                // ResumeLayout(true) runs the pending layout once, and the finally block makes
                // sure layout resumes even if a step throws.
                ResumeLayout(true);
                LoadMark("ResumeLayout");
            }
            // Opacity is restored only when the try block finished without an exception.
            Opacity = 1;  // reshows form
        }

        /// <summary>
        /// Controls are stacked top to bottom, each placed from the Bottom of the one above plus a
        /// scaled gap, so every control must be positioned after the one it hangs from. At sf 1.5
        /// the gap is 6 and iFont2Move is 15.
        /// </summary>
        private void FixScaleSpacing(double sf)
        {

            // Font 2
            int iFont2Move = (int)Math.Round(10 * sf);
            int gap = (int)Math.Round(4 * sf);
            uFont2.Top = lblTabFont.Bottom + gap;
            numFont2.Top = uFont2.Top;

            // Font 1
            lblLibraryFont.Top = uFont2.Bottom + (int)Math.Round(8 * sf);
            uFont1.Top = lblLibraryFont.Bottom + gap;
            numFont1.Top = uFont1.Top;
            chkBold1.Top = uFont1.Top;

            // Copy Style
            rbNormal.Top = uFont1.Bottom + (int)Math.Round(12 * sf);
            rbCustomColor.Top = rbNormal.Bottom + gap;
            Label6.Top = rbCustomColor.Bottom + gap;
            UltraColorPicker1.Top = Label6.Top;
            Label7.Top = UltraColorPicker1.Bottom + gap;
            UltraColorPicker2.Top = Label7.Top;

            lblScrollAlpha.Top = UltraColorPicker2.Bottom + (int)Math.Round(12 * sf);
            sliderAlpha.Top = lblScrollAlpha.Bottom + gap;

            // Sample and Continue
            iGridSample.Top = UltraColorPicker2.Bottom + (int)Math.Round(12 * sf);

            // Properties font (possibly move down)
            int iPropertiesMove = (int)(iFont2Move);

            // Frames
            grpStyle.Top = uFont3.Bottom + (int)Math.Round(12 * sf);
            panelCatSample.Top = grpStyle.Bottom + (int)Math.Round(12 * sf);

            // Properties
            lblPropertiesFont.Top += iPropertiesMove;
            uFont4.Top += iPropertiesMove;
            numFont4.Top += iPropertiesMove;
            chkBold4.Top += iPropertiesMove;

            ugBox1.Top = uFont4.Bottom + (int)Math.Round(12 * sf);

            // Audio output
            cmbAudioDevice.Width = (int)Math.Round(466 * sf);

            // Scale the output-choice rows: each row holds a radio button, a text box and a picture.
            int OW_WIDTH = (int)Math.Round(322 * sf);
            int OW_HEIGHT = (int)Math.Round(48 * sf);
            int OW_SZ = (int)Math.Round(48 * sf);
            int OW_TXT_X = (int)Math.Round(175 * sf);
            int OW_X = (int)Math.Round(31 * sf);
            int OW_FLAG_X = OW_TXT_X + OW_WIDTH + (int)Math.Round(8 * sf);
            int OW_STEP = OW_HEIGHT + (int)Math.Round(10 * sf);
            int OW_TOP0 = (int)Math.Round(50 * sf);
            int iK = 0;
            // The five triples fix the top-to-bottom order of the rows, and c[0], c[1] and c[2]
            // are always the radio button, text box and picture box.
            foreach (Control[] c in new Control[][] {
                    new Control[] { rbMono, txtMono, pbMono },
                    new Control[] { rbStereo, txtStereo, pbStereo },
                    new Control[] { rbMonoL, txtMonoL, pbMonoL },
                    new Control[] { rbMonoR, txtMonoR, pbMonoR },
                    new Control[] { rbMonoPro, txtMonoPro, pbMonoPro } })
            {
                int top = OW_TOP0 + iK * OW_STEP;
                c[0].Left = OW_X;
                c[0].Top = top;
                c[1].Left = OW_TXT_X;
                c[1].Top = top;
                c[1].Size = new Size(OW_WIDTH, OW_HEIGHT);
                c[2].Left = OW_FLAG_X;
                c[2].Top = top;
                c[2].Size = new Size(OW_SZ, OW_SZ);
                iK++;
            }
            int iPrefMove = iFont2Move;

            // Advanced
            chkForceTabReset.Top += iPrefMove;
            chkPlayAdvance.Top += iPrefMove;
            int iJointMove = iPrefMove * 2;
            chkAMPSHighLight.Top += iJointMove;
            chkPlaySignals.Top += iJointMove;
            iJointMove = iPrefMove * 3;
            chkFlagColors.Top += iJointMove;
            chkMultiSelect.Top += iJointMove;
            iJointMove = iPrefMove * 4;
            chkMultiLang.Top += iJointMove;
            chkVMM.Top += iJointMove;
            iJointMove = iPrefMove * 5;
            cmdExpert.Top += iJointMove;

            // Close and Cancel - bring back to window, fit the DPI
            int OW = (int)Math.Round(65 * sf);
            int OH = (int)Math.Round(33 * sf);
            btnClose.Size = new Size(OW, OH);
            btnCancel.Size = new Size(OW, OH);
            btnCancel.Left = ClientSize.Width - btnCancel.Width - (int)Math.Round(10 * sf);
            btnClose.Left = btnCancel.Left - btnClose.Width - (int)Math.Round(6 * sf);

        }

        private void DoSetHighlight()
        {
            // Each grid goes through a local variable because DoApplyHighlight takes it by ref,
            // and the local is assigned back afterwards.
            iGrid gridPrefs = iGridPrefs;
            DoApplyHighlight(ref gridPrefs, chkAMPSHighLight.Checked);
            iGridPrefs = gridPrefs;
            iGrid gridSample = iGridSample;
            DoApplyHighlight(ref gridSample, chkAMPSHighLight.Checked);
            iGridSample = gridSample;
            iGrid gridFields = iGridFields;
            DoApplyHighlight(ref gridFields, chkAMPSHighLight.Checked);
            iGridFields = gridFields;
            iGrid gridTags = iGridTags;
            DoApplyHighlight(ref gridTags, chkAMPSHighLight.Checked);
            iGridTags = gridTags;
        }

        private void DoApplyHighlight(ref iGrid iGridTarget, bool CustomColor)
        {
            // Get system highlight color
            Color highlightColor = SystemColors.Highlight;
            Color highlightColorNoFocus = Color.Empty;
            // Make a custom colors
            if (CustomColor)
            {
                highlightColor = Color.FromArgb(100, highlightColor.R, highlightColor.G, highlightColor.B);
                highlightColorNoFocus = Color.FromArgb(40, highlightColor.R, highlightColor.G, highlightColor.B);
            };

            iGridTarget.SelRowsBackColor = highlightColor;
            // Selected-cell text colours are reset to Color.Empty in both cases.
            iGridTarget.SelCellsForeColor = Color.Empty;
            iGridTarget.SelRowsBackColorNoFocus = highlightColorNoFocus;
            iGridTarget.SelCellsForeColorNoFocus = Color.Empty;
        }

        private void LoadValues()
        {
            bool bTrueFalse;
            bTrueFalse = Conversions.ToBoolean(modReg.ReadSetting("Options", "MaxWindow", "1"));
            tsMaximize.Checked = bTrueFalse;

            bTrueFalse = Conversions.ToBoolean(modReg.ReadSetting("Options", "Splash", "1"));
            tsSplashScreen.Checked = bTrueFalse;

            tsHelpPlayer.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "HelpPlayer", "1"));
            tsHelpUtility.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "HelpUtility", "1"));

            tsPopupHover.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "PopupHover", "1"));
            tsPopupKeyboard.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "PopupKeyboard", "1"));
            tsPopupHoverPlaylist.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "PopupHoverPlaylist", "0"));

            // Any stored value other than "Auto" selects manual red marks, which matches
            // SaveValues writing "0" for manual.
            if (modReg.ReadSetting("Display", "RedMarks", "Auto") == "Auto")
                rbAutoRed.Checked = true;
            else
                rbManualRed.Checked = true;
            if (modReg.ReadSetting("Display", "Date", "DateOnly") == "DateOnly")
                rbDateOnly.Checked = true;
            else
                rbDateTime.Checked = true;
            // Values 2 to 8 check their own button. Anything else, including 1, 0 or text Val
            // turns into 0, checks rbStyle1, while iStyleID keeps the number as read and is passed
            // on to SetStyles.
            iStyleID = (int)Math.Round(Conversion.Val(modReg.ReadSetting("Display", "CatStyle", "1")));
            switch (iStyleID)
            {
                case 2:
                    {
                        rbStyle2.Checked = true;
                        break;
                    }

                case 3:
                    {
                        rbStyle3.Checked = true;
                        break;
                    }

                case 4:
                    {
                        rbStyle4.Checked = true;
                        break;
                    }

                case 5:
                    {
                        rbStyle5.Checked = true;
                        break;
                    }
                case 6:
                    {
                        rbStyle6.Checked = true;
                        break;
                    }
                case 7:
                    {
                        rbStyle7.Checked = true;
                        break;
                    }
                case 8:
                    {
                        rbStyle8.Checked = true;
                        break;
                    }

                default:
                    {
                        rbStyle1.Checked = true;
                        break;
                    }
            }

            SetStyles(modSkins.StyleButtons(iStyleID));
        }

        private void SaveValues()
        {
            // bDirty is set on every save, whether or not any value changed.
            bDirty = true;
            if (tsMaximize.Checked)
                modReg.WriteSetting("Options", "MaxWindow", "1");
            else
                modReg.WriteSetting("Options", "MaxWindow", "0");

            if (tsSplashScreen.Checked)
                modReg.WriteSetting("Options", "Splash", "1");
            else
                modReg.WriteSetting("Options", "Splash", "0");

            if (tsHelpPlayer.Checked)
                modReg.WriteSetting("Options", "HelpPlayer", "1");
            else
                modReg.WriteSetting("Options", "HelpPlayer", "0");

            if (tsHelpUtility.Checked)
                modReg.WriteSetting("Options", "HelpUtility", "1");
            else
                modReg.WriteSetting("Options", "HelpUtility", "0");

            if (tsPopupHover.Checked)
                modReg.WriteSetting("Options", "PopupHover", "1");
            else
                modReg.WriteSetting("Options", "PopupHover", "0");

            if (tsPopupKeyboard.Checked)
                modReg.WriteSetting("Options", "PopupKeyboard", "1");
            else
                modReg.WriteSetting("Options", "PopupKeyboard", "0");

            modReg.WriteSetting("Options", "PopupHoverPlaylist", tsPopupHoverPlaylist.Checked ? "1" : "0");

            if (rbAutoRed.Checked)
                modReg.WriteSetting("Display", "RedMarks", "Auto");
            else
                modReg.WriteSetting("Display", "RedMarks", "0");
            // The old date format is read before it is overwritten, so bDirtyFormat is raised only
            // on a real change between DateOnly and DateTime.
            string sFormerDateFormat = modReg.ReadSetting("Display", "Date", "DateOnly");
            string sNewDateFormat = rbDateTime.Checked ? "DateTime" : "DateOnly";
            if (sFormerDateFormat != sNewDateFormat)
                bDirtyFormat = true;
            modReg.WriteSetting("Display", "Date", sNewDateFormat);
            modReg.WriteSetting("Options", "ScrollAlpha", sliderAlpha.Value.ToString());
            modReg.WriteSetting("Display", "CatStyle", iStyleID.ToString());
            // Both row colours are stored even when the custom option is off; bCustomRowColor
            // decides whether they apply. Save persists all three Properties.Settings values.
            Properties.Settings.Default.RowColor1 = UltraColorPicker1.Color;
            Properties.Settings.Default.RowColor2 = UltraColorPicker2.Color;
            if (rbCustomColor.Checked)
                Properties.Settings.Default.bCustomRowColor = true;
            else
                Properties.Settings.Default.bCustomRowColor = false;
            Properties.Settings.Default.Save();
        }

        private void CheckSetLanguage()
        {
            // Set Hebrew mode - reversed
            if (AppState.sDisplayLanguage == "HEB")
            {
                uTabDisplay.TabOrientation = TabOrientation.TopRight;
                uTabFonts.TabOrientation = TabOrientation.TopRight;
                uTabRedMarks.TabOrientation = TabOrientation.TopRight;
                uTabDateDisplay.TabOrientation = TabOrientation.TopRight;
                uTabTagImport.TabOrientation = TabOrientation.TopRight;
                uTabAudioEditor.TabOrientation = TabOrientation.TopRight;
                uTabAudioOutput.TabOrientation = TabOrientation.TopRight;
                uTabAdvanced.TabOrientation = TabOrientation.TopRight;
                uTabFonts.TabOrientation = TabOrientation.TopRight;
                uFont1.DropDownButtonAlignment = ButtonAlignment.Left;
                uFont2.DropDownButtonAlignment = ButtonAlignment.Left;
                uFont3.DropDownButtonAlignment = ButtonAlignment.Left;
                uFont4.DropDownButtonAlignment = ButtonAlignment.Left;
            }
            else
            {
                uFont1.DropDownButtonAlignment = ButtonAlignment.Right;
                uFont2.DropDownButtonAlignment = ButtonAlignment.Right;
                uFont3.DropDownButtonAlignment = ButtonAlignment.Right;
                uFont4.DropDownButtonAlignment = ButtonAlignment.Right;
            }
        }

        // -- Header Styles to be used for a particular page tab
        private void TabsPrepareStartup()
        {
            // Sample tab
            iGrid g = iGridSample;
            g.FocusRect = false;
            g.ReadOnly = true;
            g.RowMode = true;
            // Two temporary rows and columns exist only so GetPreferredRowHeight can measure a row
            // height for DefaultRow. They are cleared before the real content is added.
            g.Rows.AddRange(2);
            g.Cols.AddRange(2);
            g.DefaultRow.Height = g.GetPreferredRowHeight(true, true);
            g.Rows.Clear();
            g.Cols.Clear();

            // Displays all columns
            if (Publics.fMain.iGridLibrary != null && Publics.fMain.iGridLibrary.Rows.Count > 0)
            {
                foreach (iGCol col in Publics.fMain.iGridLibrary.Cols)
                {
                    iGCol newCol = g.Cols.Add(col.Key, Conversions.ToString(col.Text));
                    newCol.Width = col.Width;
                    newCol.Visible = col.Visible;
                    newCol.CellStyle.ImageAlign = col.CellStyle.ImageAlign;
                    newCol.CellStyle.TextAlign = col.CellStyle.TextAlign;
                }

                int iRows = Math.Min(100, Publics.fMain.iGridLibrary.Rows.Count);
                g.Rows.AddRange(iRows);
                for (int iRow = 0, loopTo = iRows - 1; iRow <= loopTo; iRow++)
                {
                    iGRow newRow = Publics.fMain.iGridLibrary.Rows[iRow];
                    iGRow rowSample = g.Rows[iRow];
                    for (int iCol = 0, loopTo1 = g.Cols.Count - 1; iCol <= loopTo1; iCol++)
                    {
                        // Cells are copied by column index, which works because the sample's
                        // columns were added in the library grid's column order.
                        rowSample.Cells[iCol].Value = newRow.Cells[iCol].Value;
                        rowSample.Cells[iCol].ImageIndex = newRow.Cells[iCol].ImageIndex;
                    }
                }

                // The library's ImageList is shared so that the copied ImageIndex values show the
                // same pictures.
                g.ImageList = Publics.fMain.iGridLibrary.ImageList;
            }
            else
            {
                // Without library rows, the sample falls back to one "Title" column with ten rows
                // of fixed letter and number text.
                g.Cols.Add();
                g.Rows.AddRange(10);
                g.Cols[0].Text = "Title";
                g.Cells[0, 0].Value = "Letters AaEeIiOoUu";
                g.Cells[1, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
                g.Cells[2, 0].Value = "Numbers 1234567890123456789012345678901234567890";
                g.Cells[3, 0].Value = "Letters AaEeIiOoUu";
                g.Cells[4, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
                g.Cells[5, 0].Value = "Numbers 1234567890123456789012345678901234567890";
                g.Cells[6, 0].Value = "Letters AaEeIiOoUu";
                g.Cells[7, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
                g.Cells[8, 0].Value = "Numbers 1234567890123456789012345678901234567890";
                g.Cells[9, 0].Value = "Letters AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz";
            }

            // Runs for both branches and sizes the first column to its content.
            g.Cols[0].AutoWidth();

            // Signals
            iGrid i = iGridFields;
            i.Header.Visible = false;
            i.FocusRect = false;
            i.ReadOnly = true;
            i.RowMode = true;
            iGCol xCol = i.Cols.Add("Name", "Name");
            // Fix cell style, not allow editing
            xCol.CellStyle.ReadOnly = iGBool.True;
            // Don't allow selection or sizing
            xCol.IncludeInSelect = false;
            xCol.AllowSizing = false;
            xCol.AllowMoving = false;
            xCol.Visible = true;

            iGCol yCol = i.Cols.Add("Value", "Value");
            yCol.CellStyle.SingleClickEdit = iGBool.True;
            yCol.AllowMoving = false;
            yCol.Visible = true;

            i.Rows.AddRange(3);
            i.Cells[0, 0].Value = "Letters";
            i.Cells[0, 1].Value = "AaEeIiOoUu";
            i.Cells[1, 0].Value = "Letters";
            i.Cells[1, 1].Value = "AaBbSsTtXxYy";
            i.Cells[2, 0].Value = "Numbers";
            i.Cells[2, 1].Value = "1234567890";

            // Auto-resizing is turned off while the Name column is sized to its content and turned
            // back on afterwards.
            i.AutoResizeCols = false;
            iGCol z = i.Cols["name"];
            z.Width = 90;
            z.AutoWidth();
            i.AutoResizeCols = true;
        }
    }
}
