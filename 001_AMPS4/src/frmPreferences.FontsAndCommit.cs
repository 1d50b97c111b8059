/*
 * Loads the font, date and display preferences from stored settings into this form's controls, and
 * redraws sample controls as each font is edited. Every font edit marks the fonts as dirty. On
 * close, the fonts are written back only if dirty, and then a fixed sequence of other save
 * routines runs. The font handlers all follow one path: mark dirty, rebuild a Font from the name
 * box, size box and optional bold box, apply it to the editor and its preview target, and resize
 * grid rows where needed. The file also loads the Advanced options, maps the navigation grid to
 * tab pages, ticks the sample clock and styles the sample buttons.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using AMPS4;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SharpLibrary;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmPreferences : Form
    {
        /// <summary>
        /// Only index 0 does any work: it fills the general and font controls. Each font group
        /// reads its name (the default comes from GetDefaultConfigFont), its bold flag and its
        /// size, then runs its ProcessFont method to preview it. A stored size or bold value that
        /// Conversions cannot convert throws out of this method.
        /// </summary>
        private void TabsPrepare(int index)
        {
            if (index == 0)
            // grab general tab
            {
                string F;
                bool bF;
                int iFontSize;
                // Conversion.Str reserves a leading space for the sign of non-negative numbers. At
                // 1920x1080 and 32 bits per pixel the label reads "1920 x 1080  32 bit color",
                // with two spaces.
                string sDepth = " " + Conversion.Str(Screen.PrimaryScreen.BitsPerPixel) + " bit color";
                var wa = Screen.PrimaryScreen.WorkingArea;
                string sResolution = wa.Width.ToString() + " x " + wa.Height.ToString();
                lblScreenInfo00.Text = sResolution + sDepth;

                F = modReg.ReadSetting("Fonts", "Font1Name", modTasks.GetDefaultConfigFont());
                // Conversions.ToBoolean accepts "True"/"False" and also numeric text such as
                // "1"/"0", so either form of stored value loads.
                bF = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font1Bold", "False"));
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font1Size", "9"));
                this.uFont1.Text = F;
                // The stored size is clamped into the control's range before it is assigned. With
                // a range of 6 to 72, a stored 200 shows as 72 and a stored 2 shows as 6.
                this.numFont1.Value = System.Math.Max(this.numFont1.Minimum, System.Math.Min(this.numFont1.Maximum, (decimal)iFontSize));
                this.chkBold1.Checked = bF;
                ProcessFont1();

                F = modReg.ReadSetting("Fonts", "Font2Name", modTasks.GetDefaultConfigFont());
                // Font 2 has no bold option: only its name and size are loaded, and no bold
                // checkbox is set.
                bF = Conversions.ToBoolean(false);
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font2Size", "8"));
                this.uFont2.Text = F;
                this.numFont2.Value = System.Math.Max(this.numFont2.Minimum, System.Math.Min(this.numFont2.Maximum, (decimal)iFontSize));
                ProcessFont2();

                F = modReg.ReadSetting("Fonts", "Font3Name", modTasks.GetDefaultConfigFont());
                bF = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font3Bold", "False"));
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font3Size", "8"));
                this.uFont3.Text = F;
                this.numFont3.Value = System.Math.Max(this.numFont3.Minimum, System.Math.Min(this.numFont3.Maximum, (decimal)iFontSize));
                this.chkBold3.Checked = bF;
                ProcessFont3();

                // The two Fx fonts default to a fixed family name rather than the configured
                // default. They have no ProcessFont call, so they are only displayed here and
                // saved by CommitChanges.
                F = modReg.ReadSetting("Fonts", "FontFxBankName", "Segoe UI");
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "FontFxBankSize", "8"));
                this.uFontFxBank.Text = F;
                this.numFontFxBank.Value = System.Math.Max(this.numFontFxBank.Minimum, System.Math.Min(this.numFontFxBank.Maximum, (decimal)iFontSize));

                F = modReg.ReadSetting("Fonts", "FontFxTrackName", "Segoe UI");
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "FontFxTrackSize", "9"));
                this.uFontFxTrack.Text = F;
                this.numFontFxTrack.Value = System.Math.Max(this.numFontFxTrack.Minimum, System.Math.Min(this.numFontFxTrack.Maximum, (decimal)iFontSize));

                F = modReg.ReadSetting("Fonts", "Font4Name", modTasks.GetDefaultConfigFont());
                bF = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font4Bold", "False"));
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font4Size", "9"));
                this.uFont4.Text = F;
                this.numFont4.Value = System.Math.Max(this.numFont4.Minimum, System.Math.Min(this.numFont4.Maximum, (decimal)iFontSize));
                this.chkBold4.Checked = bF;
                ProcessFont4();

                F = modReg.ReadSetting("Fonts", "Font5Name", modTasks.GetDefaultConfigFont());
                // Font 5 has no bold option either: only its name and size are applied.
                bF = Conversions.ToBoolean(false);
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font5Size", "8"));
                this.uFont5.Text = F;
                this.numFont5.Value = System.Math.Max(this.numFont5.Minimum, System.Math.Min(this.numFont5.Maximum, (decimal)iFontSize));
                ProcessFont5();

                F = modReg.ReadSetting("Fonts", "Font6Name", modTasks.GetDefaultConfigFont());
                // Font 6 defaults to bold at size 18, which matches the fallback font in
                // ProcessFont6.
                bF = Conversions.ToBoolean(modReg.ReadSetting("Fonts", "Font6Bold", "True"));
                iFontSize = Conversions.ToInteger(modReg.ReadSetting("Fonts", "Font6Size", "18"));
                this.uFont6.Text = F;
                this.numFont6.Value = System.Math.Max(this.numFont6.Minimum, System.Math.Min(this.numFont6.Maximum, (decimal)iFontSize));
                this.chkBold6.Checked = bF;
                ProcessFont6();

                DateTime d = DateTime.Now;
                // "d" and "t" are the short date and short time patterns of the current culture,
                // so the samples show how dates will look under the user's regional settings.
                this.lblDateTime.Text = d.ToString("d") + " " + d.ToString("t");
                this.lblDateOnly.Text = d.ToString("d");

                this.UltraColorPicker1.Color = AMPS4.Properties.Settings.Default.RowColor1;
                this.UltraColorPicker2.Color = AMPS4.Properties.Settings.Default.RowColor2;
                // The custom and normal radio buttons reflect the stored bCustomRowColor flag. The
                // two pickers are loaded whichever mode is active.
                if (AMPS4.Properties.Settings.Default.bCustomRowColor == true)
                {
                    this.rbCustomColor.Checked = true;
                }
                else
                {
                    this.rbNormal.Checked = true;
                }
            }
        }

        /// <summary>
        /// Builds the font from the size box, the bold box and the typed or picked family name, and
        /// shows the font in its own editor. It then applies the font to iGridSample and recomputes
        /// row heights for both grids.
        /// </summary>
        private void ProcessFont1()
        {
            Font F;
            int iFontSize;
            FontStyle fs;
            // Math.Round on a decimal rounds to even, so 8.5 becomes 8 and 9.5 becomes 10.
            // CommitChanges rounds the same way, so the saved size matches the preview.
            iFontSize = (int)System.Math.Round(this.numFont1.Value);
            fs = FontStyle.Regular;
            if (this.chkBold1.Checked)
            {
                fs = FontStyle.Bold;
            }
            // If the Font constructor throws, the preview falls back to the configured default
            // family at 9pt regular instead of leaving the previous font in place.
            try
            {
                F = new Font(this.uFont1.Text, iFontSize, fs);
            }
            catch (Exception ex)
            {
                F = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
            }
            this.uFont1.Font = F;
            // The editor's height follows its new font, so the size box is resized after the
            // editor to keep the two the same height.
            this.numFont1.Height = this.uFont1.Height;
            this.numFont1.Font = this.uFont1.Font;

            this.iGridSample.Font = this.uFont1.Font;
            AdjustRowHeight();
        }

        /// <summary>
        /// Previews the tab font. The tab strips take the font, while each tab page and shared page
        /// is set back to the form's own Font. Setting those pages explicitly stops them from
        /// inheriting the tab font from their parent tab control.
        /// </summary>
        private void ProcessFont2()
        {
            Font F;
            int iFontSize;
            FontStyle fs;
            iFontSize = (int)System.Math.Round(this.numFont2.Value);
            fs = FontStyle.Regular;
            try
            {
                F = new Font(this.uFont2.Text, iFontSize, fs);
            }
            catch (Exception ex)
            {
                F = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
            }
            this.uFont2.Font = F;
            this.numFont2.Height = this.uFont2.Height;
            this.numFont2.Font = this.uFont2.Font;

            this.uTabFonts.Font = this.uFont2.Font;
            // uTabPreview is null-checked because it may not exist when this runs.
            if (this.uTabPreview is not null)
                this.uTabPreview.Font = this.uFont2.Font;
            // Only the tab controls in this array follow the tab font. A new tab control must be
            // added here to take part.
            UltraTabControl[] _uTabs = { uTabDisplay, uTabFonts, uTabRedMarks, uTabDateDisplay, uTabAudioEditor, uTabAudioOutput, uTabTagImport, uTabAdvanced };
            foreach (UltraTabControl tabControl in _uTabs)
            {
                tabControl.Font = this.uFont2.Font;
                // Tab pages
                foreach (UltraTab tabItem in tabControl.Tabs)
                {
                    if (tabItem.TabPage is not null)
                    {
                        tabItem.TabPage.Font = this.Font;
                    }
                }
                // Shared content panel
                if (tabControl.SharedControlsPage is not null)
                {
                    tabControl.SharedControlsPage.Font = this.Font;
                }
            }

            // The audio editor page is laid out again only when _audioEditorLaidOut is set. Before
            // its first layout, a font change does not trigger one here.
            if (_audioEditorLaidOut) LayoutAudioEditorPage();
        }

        /// <summary>
        /// Previews font 3 on every control inside panelCatSample. The fallback is 8pt regular,
        /// which matches this font's stored default size.
        /// </summary>
        private void ProcessFont3()
        {
            Font F;
            int iFontSize;
            FontStyle fs;
            iFontSize = (int)System.Math.Round(this.numFont3.Value);
            fs = FontStyle.Regular;
            if (this.chkBold3.Checked)
            {
                fs = FontStyle.Bold;
            }
            try
            {
                F = new Font(this.uFont3.Text, iFontSize, fs);
            }
            catch (Exception ex)
            {
                F = new Font(modTasks.GetDefaultConfigFont(), 8f, FontStyle.Regular);
            }
            this.uFont3.Font = F;
            this.numFont3.Height = this.uFont3.Height;
            this.numFont3.Font = this.uFont3.Font;

            // Adjust button panel visual settings
            foreach (Control ctl in panelCatSample.Controls)
            {
                // The same Font instance is assigned to every control in the panel.
                ctl.Font = (F);
            }
        }
        /// <summary>
        /// Previews font 4 on iGridFields. AdjustRowHeight then recomputes row heights for both
        /// grids, not only this one.
        /// </summary>
        private void ProcessFont4()
        {
            Font F;
            int iFontSize;
            FontStyle fs;
            iFontSize = (int)System.Math.Round(this.numFont4.Value);
            fs = FontStyle.Regular;
            if (this.chkBold4.Checked)
            {
                fs = FontStyle.Bold;
            }
            try
            {
                F = new Font(this.uFont4.Text, iFontSize, fs);
            }
            catch (Exception ex)
            {
                F = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
            }
            this.uFont4.Font = F;
            this.numFont4.Height = this.uFont4.Height;
            this.numFont4.Font = this.uFont4.Font;

            this.iGridFields.Font = this.uFont4.Font;
            AdjustRowHeight();
        }
        /// <summary>
        /// Previews font 5 on ugBox1. Like font 2, it is always regular.
        /// </summary>
        private void ProcessFont5()
        {
            Font F;
            int iFontSize;
            FontStyle fs;
            iFontSize = (int)System.Math.Round(this.numFont5.Value);
            fs = FontStyle.Regular;
            try
            {
                F = new Font(this.uFont5.Text, iFontSize, fs);
            }
            catch (Exception ex)
            {
                F = new Font(modTasks.GetDefaultConfigFont(), 9f, FontStyle.Regular);
            }
            this.uFont5.Font = F;
            this.numFont5.Height = this.uFont5.Height;
            this.numFont5.Font = this.uFont5.Font;

            this.ugBox1.Font = this.uFont5.Font;
        }
        /// <summary>
        /// Previews font 6 on lblTime, the label that tmrClock_Tick updates. The fallback is 18pt
        /// bold, the same as the defaults in TabsPrepare.
        /// </summary>
        private void ProcessFont6()
        {
            Font F;
            int iFontSize;
            FontStyle fs;
            iFontSize = (int)System.Math.Round(this.numFont6.Value);
            fs = FontStyle.Regular;
            if (this.chkBold6.Checked)
            {
                fs = FontStyle.Bold;
            }
            try
            {
                F = new Font(this.uFont6.Text, iFontSize, fs);
            }
            catch (Exception ex)
            {
                F = new Font(modTasks.GetDefaultConfigFont(), 18f, FontStyle.Bold);
            }
            this.uFont6.Font = F;
            this.numFont6.Height = this.uFont6.Height;
            this.numFont6.Font = this.uFont6.Font;

            this.lblTime.Font = this.uFont6.Font;
        }
        /// <summary>
        /// Recomputes the preferred row height for both sample grids, whichever font changed.
        /// BeginUpdate and EndUpdate sit in try/finally, so drawing resumes even if a step throws.
        /// </summary>
        private void AdjustRowHeight()
        {
            iGridSample.BeginUpdate();
            try
            {
                iGridSample.DefaultRow.Height = iGridSample.GetPreferredRowHeight(true, true);
                // Existing rows are set one by one as well as the default row, so rows that
                // already exist also take the new height.
                foreach (iGRow row in iGridSample.Rows)
                {
                    row.Height = iGridSample.DefaultRow.Height;
                }
            }
            finally
            {
                iGridSample.EndUpdate();
            }
            iGridFields.BeginUpdate();
            try
            {
                iGridFields.DefaultRow.Height = iGridFields.GetPreferredRowHeight(true, true);
                foreach (iGRow row in iGridFields.Rows)
                {
                    row.Height = iGridFields.DefaultRow.Height;
                }
            }
            finally
            {
                iGridFields.EndUpdate();
            }
        }

        /// <summary>
        /// Every font editor has matching handlers for size change, committed selection, validation
        /// after typing and, where present, the bold toggle. Each handler marks the fonts dirty and
        /// then reruns that font's preview.
        /// </summary>
        private void numFont1_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont1();
        }

        private void uFont1_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont1();
        }

        private void uFont1_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont1();
        }

        private void uFont2_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont2();
        }

        private void uFont2_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont2();
        }

        private void numFont2_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont2();
        }

        private void numFont3_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont3();
        }

        private void numFont4_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont4();
        }

        private void uFont3_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont3();
        }

        private void uFont3_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont3();
        }

        private void uFont4_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont4();
        }

        private void uFont4_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont4();
        }

        private void chkBold3_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont3();
        }

        private void chkBold4_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont4();
        }

        /// <summary>
        /// Only sets bDirtyFonts. btnClose_Click reads that flag to decide whether CommitChanges
        /// runs. Style_Click sets it too.
        /// </summary>
        private void TabsLock()
        {
            bDirtyFonts = true;
        }

        private void chkBold1_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont1();
        }

        /// <summary>
        /// Sets bPrefsOK first. The fonts are committed only when dirty, and the remaining saves
        /// then always run in this order before the form closes.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            bPrefsOK = true;
            if (bDirtyFonts)
            {
                CommitChanges();
            }
            SaveValues();
            SaveAudioEditor();
            // Persist metadata grid level change (if any)
            if (_metaPicker is not null && _metaPicker.Level != AMPS4.AppState.MetadataLevel)
            {
                modTasks.SaveMetadataLevel(_metaPicker.Level);
            }
            // Writes the value currently held in AppState, not a control on this form, so whatever
            // AppState holds at close time is what gets stored.
            modReg.WriteSetting("Options", "UseSsDSP", AMPS4.AppState.iUseSsDSP.ToString());
            SaveAudio();
            SaveAdvanced();
            SaveFileTags();
            this.Close();
        }

        /// <summary>
        /// Closes without writing any setting and without setting bPrefsOK. Font previews changed
        /// only controls on this form.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void uFont5_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont5();
        }

        private void uFont5_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont5();
        }

        private void numFont5_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont5();
        }
        /// <summary>
        /// Writes every font group, not just the ones that changed, so a single edit rewrites all
        /// eight names and sizes.
        /// </summary>
        private void CommitChanges()
        {
            // called when fonts have changed
            string F;
            int iFontSize;
            bool bFontSetting;

            F = uFont1.Text;
            iFontSize = (int)System.Math.Round(numFont1.Value);
            if (chkBold1.Checked)
            {
                // ToBoolean("1") gives true and ToBoolean("0") gives false. The value is stored as
                // "True" or "False", which TabsPrepare reads back through the same conversion.
                bFontSetting = Conversions.ToBoolean("1");
            }
            else
            {
                bFontSetting = Conversions.ToBoolean("0");
            }
            modReg.WriteSetting("Fonts", "Font1Name", F);
            modReg.WriteSetting("Fonts", "Font1Bold", bFontSetting.ToString());
            modReg.WriteSetting("Fonts", "Font1Size", iFontSize.ToString());

            // Fonts 2 and 5 store no bold key, which matches how they are loaded.
            F = uFont2.Text;
            iFontSize = (int)System.Math.Round(numFont2.Value);
            modReg.WriteSetting("Fonts", "Font2Name", F);
            modReg.WriteSetting("Fonts", "Font2Size", iFontSize.ToString());

            F = uFont3.Text;
            iFontSize = (int)System.Math.Round(numFont3.Value);
            if (chkBold3.Checked)
            {
                bFontSetting = Conversions.ToBoolean("1");
            }
            else
            {
                bFontSetting = Conversions.ToBoolean("0");
            }
            modReg.WriteSetting("Fonts", "Font3Name", F);
            modReg.WriteSetting("Fonts", "Font3Bold", bFontSetting.ToString());
            modReg.WriteSetting("Fonts", "Font3Size", iFontSize.ToString());

            F = uFont4.Text;
            iFontSize = (int)System.Math.Round(numFont4.Value);
            if (chkBold4.Checked)
            {
                bFontSetting = Conversions.ToBoolean("1");
            }
            else
            {
                bFontSetting = Conversions.ToBoolean("0");
            }
            modReg.WriteSetting("Fonts", "Font4Name", F);
            modReg.WriteSetting("Fonts", "Font4Bold", bFontSetting.ToString());
            modReg.WriteSetting("Fonts", "Font4Size", iFontSize.ToString());

            F = uFont5.Text;
            iFontSize = (int)System.Math.Round(numFont5.Value);
            modReg.WriteSetting("Fonts", "Font5Name", F);
            modReg.WriteSetting("Fonts", "Font5Size", iFontSize.ToString());

            F = uFont6.Text;
            iFontSize = (int)System.Math.Round(numFont6.Value);
            if (chkBold6.Checked)
            {
                bFontSetting = Conversions.ToBoolean("1");
            }
            else
            {
                bFontSetting = Conversions.ToBoolean("0");
            }
            modReg.WriteSetting("Fonts", "Font6Name", F);
            modReg.WriteSetting("Fonts", "Font6Bold", bFontSetting.ToString());
            modReg.WriteSetting("Fonts", "Font6Size", iFontSize.ToString());

            // The Fx fonts are saved straight from their controls even though this file never
            // previews them.
            F = uFontFxBank.Text;
            iFontSize = (int)System.Math.Round(numFontFxBank.Value);
            modReg.WriteSetting("Fonts", "FontFxBankName", F);
            modReg.WriteSetting("Fonts", "FontFxBankSize", iFontSize.ToString());

            F = uFontFxTrack.Text;
            iFontSize = (int)System.Math.Round(numFontFxTrack.Value);
            modReg.WriteSetting("Fonts", "FontFxTrackName", F);
            modReg.WriteSetting("Fonts", "FontFxTrackSize", iFontSize.ToString());
        }

        /// <summary>
        /// Opens a Control Panel applet through rundll32. Shell is called without waiting, so the
        /// form stays responsive. A failure to start the process is logged at the Error_Inform
        /// level rather than shown as an unhandled exception.
        /// </summary>
        private void lblCPRegional_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                Interaction.Shell("rundll32.exe shell32.dll,Control_RunDLL intl.cpl,,0", AppWinStyle.NormalFocus, false, -1);
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error_Inform);
            }
        }

        /// <summary>
        /// Date format radio clicks only set bDirtyFormat. Nothing in this file writes the format
        /// itself.
        /// </summary>
        private void rbDateTime_Click(object sender, EventArgs e)
        {
            bDirtyFormat = true;
        }

        private void rbDateOnly_Click(object sender, EventArgs e)
        {
            bDirtyFormat = true;

        }

        private void numFont6_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont6();
        }

        private void chkBold6_CheckedChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont6();
        }

        private void uFont6_SelectionChangeCommitted(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont6();
        }

        private void uFont6_Validated(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont6();
        }

        /// <summary>
        /// Refreshes lblTime with the culture's long time pattern ("T"), so the sample clock shows
        /// seconds in font 6.
        /// </summary>
        private void tmrClock_Tick(object sender, EventArgs e)
        {
            // Returns early when the timer is disabled, so a tick that arrives while the clock is
            // switched off does not change the label.
            if (!tmrClock.Enabled)
            {
                return;
            }
            DateTime d = DateTime.Now;
            this.lblTime.Text = d.ToString("T");
        }

        private void sliderAlpha_ValueChanged(object sender, EventArgs e)
        {
            // The slider value is inverted into an opacity fraction. A slider value of 25 gives
            // (100 - 25) / 100 = 0.75, a value of 0 gives fully opaque 1.0, and 100 gives 0.
            float cValue = 100 - sliderAlpha.Value;
            cValue = cValue / 100;
            iGridSample.ScrollBarSettings.Opacity = (double)cValue;
        }

        /// <summary>
        /// The radio button's Tag holds the style id, and a Tag that is not numeric makes ToInteger
        /// throw. The id is mapped to a button style through modSkins and applied to the sample
        /// panel. Marking the fonts dirty makes btnClose run CommitChanges.
        /// </summary>
        private void Style_Click(object sender, EventArgs e)
        {
            var rb = (RadioButton)sender;
            iStyleID = (Conversions.ToInteger(rb.Tag));
            this.SetStyles(modSkins.StyleButtons(iStyleID));
            TabsLock();
        }

        /// <summary>
        /// The foreach casts each control in panelCatSample to UltraCheckEditor, so every control
        /// in that panel must be one. Any other type throws InvalidCastException.
        /// </summary>
        private void SetStyles(UIElementButtonStyle style)
        {
            foreach (UltraCheckEditor ub in panelCatSample.Controls)
            {
                ub.ButtonStyle = style;
            }
        }

        /// <summary>
        /// Flips the sample box's Checked state by hand and then moves focus to the close button.
        /// </summary>
        private void SampleCheck_Click(object sender, EventArgs e)
        {
            var sampleCheck = (UltraCheckEditor)sender;
            if (sampleCheck.Checked == true)
            {
                sampleCheck.Checked = false;
            }
            else
            {
                sampleCheck.Checked = true;
            }
            btnClose.Focus();
        }

        /// <summary>
        /// The text of the current navigation row names a tab key in uTabMain. If that tab exists
        /// it is selected, and the section's inner tab control is reset to its first tab. A name
        /// with no case below selects only the main tab.
        /// </summary>
        private void iGridPrefs_CurRowChanged(object sender, EventArgs e)
        {
            if (uTabMain is not null && iGridPrefs.CurRow is not null)
            {
                var sTabName = iGridPrefs.CurRow.RowTextCell.Text;
                if (this.uTabMain.Tabs.Exists(sTabName))
                {
                    this.uTabMain.SelectedTab = this.uTabMain.Tabs[sTabName];
                    // The ?? "" guards the switch against a null cell text.
                    switch (sTabName ?? "")
                    {
                        case "Display":
                            {
                                if (this.uTabDisplay.Tabs.Count > 0)
                                {
                                    this.uTabDisplay.SelectedTab = this.uTabDisplay.Tabs[0];
                                }

                                break;
                            }
                        case "Fonts":
                            {
                                if (this.uTabFonts.Tabs.Count > 0)
                                {
                                    this.uTabFonts.SelectedTab = this.uTabFonts.Tabs[0];
                                }

                                break;
                            }
                        case "Date Display":
                            {
                                if (this.uTabDateDisplay.Tabs.Count > 0)
                                {
                                    this.uTabDateDisplay.SelectedTab = this.uTabDateDisplay.Tabs[0];
                                }

                                break;
                            }
                        case "Advanced":
                            {
                                if (this.uTabAdvanced.Tabs.Count > 0)
                                {
                                    this.uTabAdvanced.SelectedTab = this.uTabAdvanced.Tabs[0];
                                }

                                break;
                            }
                        case "Audio Editor":
                            {
                                if (this.uTabAudioEditor.Tabs.Count > 0)
                                {
                                    this.uTabAudioEditor.SelectedTab = this.uTabAudioEditor.Tabs[0];
                                }

                                break;
                            }
                        case "Audio Output":
                            {
                                if (this.uTabAudioOutput.Tabs.Count > 0)
                                {
                                    this.uTabAudioOutput.SelectedTab = this.uTabAudioOutput.Tabs[0];
                                }

                                break;
                            }
                        case "ID3 Tags":
                            {
                                if (this.uTabTagImport.Tabs.Count > 0)
                                {
                                    this.uTabTagImport.SelectedTab = this.uTabTagImport.Tabs[0];
                                }

                                break;
                            }
                        case "Red Marks":
                            {
                                if (this.uTabRedMarks.Tabs.Count > 0)
                                {
                                    this.uTabRedMarks.SelectedTab = this.uTabRedMarks.Tabs[0];
                                }

                                break;
                            }
                        case "Interface":
                            {
                                // uTabInterfaceCtrl is null-checked as well as tab-counted,
                                // because it may not exist.
                                if (this.uTabInterfaceCtrl is not null && this.uTabInterfaceCtrl.Tabs.Count > 0)
                                    this.uTabInterfaceCtrl.SelectedTab = this.uTabInterfaceCtrl.Tabs[0];
                                break;
                            }
                    }
                }
            }

        }

        /// <summary>
        /// Loads the Advanced options from the "Options" settings section. Most flags go through
        /// Conversions.ToBoolean, so a stored "0", "1", "True" or "False" all load.
        /// </summary>
        private void PrepareAdvanced()
        {
            // Multi-select is always shown as checked and disabled; the stored settings are not
            // read for it.
            chkMultiSelect.Enabled = false;
            var bValue = true;
            chkMultiSelect.Checked = bValue;
            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "RaisedButtons", "0"));
            chk3dButtons.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "Highlight", "1"));
            chkAMPSHighLight.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "ExitPrompt", "1"));
            chkPromptExit.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "PanelDesignerPrompt", "1"));
            chkPromptPanelDesigner.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "FlagColors", "0"));
            chkFlagColors.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "AutoLoadSettings", "0"));
            chkAutoLoadSettings.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "UseVMM", "0"));
            chkVMM.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "ListenForPlaySignals", "0"));
            chkPlaySignals.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "PlayAdvance", "1"));
            chkPlayAdvance.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "ForceTabReset", "1"));
            chkForceTabReset.Checked = bValue;

            chkRequestTabs.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "RequestTabs", "0"));

            // Voice intro is checked only when the trimmed stored text is exactly "1", the main
            // form exists and it reports a license. A stored " 1 " therefore shows checked when
            // licensed, while a stored "True" shows unchecked.
            chkVoiceIntro.Checked = ((modReg.ReadSetting("Options", "VoiceIntro", "0") ?? "").Trim() == "1")
                && Publics.fMain != null && Publics.fMain.VoiceIntroLicensed();

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "MultiLanguage", "0"));
            chkMultiLang.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "id3v1Prompt", "1"));
            chkPromptid3v1.Checked = bValue;
            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "id3v2Prompt", "1"));
            chkPromptid3v2.Checked = bValue;
            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "apetagPrompt", "1"));
            chkPromptAPEtags.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "RemovePrompt", "1"));
            chkPromptRemove.Checked = bValue;

            bValue = Conversions.ToBoolean(modReg.ReadSetting("Options", "DeletePrompt", "1"));
            chkPromptDelete.Checked = bValue;
        }
    }
}
