/*
 * Handles the main form's menu commands, play and stop buttons, file drops and save prompts, and
 * runs the license check at startup. Fonts for the bank, section, comment and title controls come
 * from the modCommon settings object, each with a hard-coded fallback. Play, stop and drop
 * handlers build a slot key by joining the current bank, the current section and the control's Tag
 * digit. Registration reads the reg collection that Valid fills, so LoadRegistration calls Valid
 * before asking for LicenseType and Expires. Dialog handlers persist choices through
 * CommitSettings, SaveSetting or SaveOptionToggle.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.IO;
using WeltaRel;
using TalsaLio;

namespace BELVEDOR
{

    public partial class frmMain : Form
    {
        /// <summary>
        /// Builds one Font from the ButtonName, ButtonSize and ButtonBold settings. That single
        /// instance is shared by all ten bank controls, all ten section controls and, through
        /// StyleTrackButtons, the track buttons. Missing keys give a 12-point bold face.
        /// </summary>
        private void ProcessButtonFont()
        {
            Font btnFont;
            string btnName = modCommon.iniAmpsFx.GetSetting(@"Fonts/ButtonName", "Segoe UI");
            int btnSize = modCommon.iniAmpsFx.GetInteger(@"Fonts/ButtonSize", 12);
            bool btnBold = modCommon.iniAmpsFx.GetBoolean(@"Fonts/ButtonBold", true);
            var style = FontStyle.Regular;
            if (btnBold) style = FontStyle.Bold;
            // If the Font constructor throws, for example because the stored size is zero or
            // negative, the hard-coded 12-point bold face is used, so the controls always get a
            // font.
            try
            {
                btnFont = new Font(btnName, btnSize, style);
            }
            catch (Exception ex)
            {
                btnFont = new Font("Segoe UI", 12, FontStyle.Bold);
            }
            this.Bank0.Font = btnFont;
            this.Bank1.Font = btnFont;
            this.Bank2.Font = btnFont;
            this.Bank3.Font = btnFont;
            this.Bank4.Font = btnFont;
            this.Bank5.Font = btnFont;
            this.Bank6.Font = btnFont;
            this.Bank7.Font = btnFont;
            this.Bank8.Font = btnFont;
            this.Bank9.Font = btnFont;
            this.Section0.Font = btnFont;
            this.Section1.Font = btnFont;
            this.Section2.Font = btnFont;
            this.Section3.Font = btnFont;
            this.Section4.Font = btnFont;
            this.Section5.Font = btnFont;
            this.Section6.Font = btnFont;
            this.Section7.Font = btnFont;
            this.Section8.Font = btnFont;
            this.Section9.Font = btnFont;

            this.StyleTrackButtons(btnFont);
        }

        /// <summary>
        /// Same pattern as the button font, applied to the ten comment labels, with defaults of 9
        /// point and not bold.
        /// </summary>
        private void ProcessCommentFont()
        {
            Font myFont;
            string cName = modCommon.iniAmpsFx.GetSetting(@"Fonts/CommentName", "Tahoma");
            int cSize = modCommon.iniAmpsFx.GetInteger(@"Fonts/CommentSize", 9);
            bool cBold = modCommon.iniAmpsFx.GetBoolean(@"Fonts/CommentBold", false);
            var style = FontStyle.Regular;
            if (cBold) style = FontStyle.Bold;
            try
            {
                myFont = new Font(cName, cSize, style);
            }
            catch (Exception ex)
            {
                myFont = new Font("Tahoma", 9, FontStyle.Regular);
            }
            this.lblComments0.Font = myFont;
            this.lblComments1.Font = myFont;
            this.lblComments2.Font = myFont;
            this.lblComments3.Font = myFont;
            this.lblComments4.Font = myFont;
            this.lblComments5.Font = myFont;
            this.lblComments6.Font = myFont;
            this.lblComments7.Font = myFont;
            this.lblComments8.Font = myFont;
            this.lblComments9.Font = myFont;
        }

        /// <summary>
        /// Same pattern, applied to the ten track title labels, with defaults of 10 point and not
        /// bold.
        /// </summary>
        private void ProcessTitleFont()
        {
            Font myFont;
            string cName = modCommon.iniAmpsFx.GetSetting(@"Fonts/TitleName", "Tahoma");
            int cSize = modCommon.iniAmpsFx.GetInteger(@"Fonts/TitleSize", 10);
            bool cBold = modCommon.iniAmpsFx.GetBoolean(@"Fonts/TitleBold", false);
            var style = FontStyle.Regular;
            if (cBold) style = FontStyle.Bold;
            try
            {
                myFont = new Font(cName, cSize, style);
            }
            catch (Exception ex)
            {
                myFont = new Font("Tahoma", 10, FontStyle.Regular);
            }
            this.lblTrack0.Font = myFont;
            this.lblTrack1.Font = myFont;
            this.lblTrack2.Font = myFont;
            this.lblTrack3.Font = myFont;
            this.lblTrack4.Font = myFont;
            this.lblTrack5.Font = myFont;
            this.lblTrack6.Font = myFont;
            this.lblTrack7.Font = myFont;
            this.lblTrack8.Font = myFont;
            this.lblTrack9.Font = myFont;
        }

        /// <summary>
        /// Shows the advanced settings dialog on top. Only an OK result commits settings. The
        /// dialog is disposed and focus returns to the grid either way.
        /// </summary>
        private void mnuCustAdvanced_Click(object sender, EventArgs e)
        {
            var f = new frmCustAdvanced() { TopMost = true };
            if (f.ShowDialog() == DialogResult.OK)
            {
                CommitSettings();
            }
            f.Dispose();
            FocusGrid();
        }

        /// <summary>
        /// Each foreach casts every child of its panel to the named Infragistics type, so any other
        /// kind of control placed in these panels would throw InvalidCastException here.
        /// </summary>
        private void SetButtonStyles(Infragistics.Win.UIElementButtonStyle style)
        {
            foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor banker in panelBank.Controls)
                banker.ButtonStyle = style;
            foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor sectioner in panelSection.Controls)
                sectioner.ButtonStyle = style;
            foreach (Infragistics.Win.Misc.UltraButton buttoner in panelButtons.Controls)
                buttoner.ButtonStyle = style;
            foreach (Infragistics.Win.Misc.UltraButton stopper in panelStops.Controls)
                stopper.ButtonStyle = style;
        }

        /// <summary>
        /// Always asks for a name. The dialog starts in the xml folder under the base path and
        /// pre-fills the current short name, and cancelling leaves the library untouched.
        /// </summary>
        private void mnuFileSaveAs_Click(object sender, EventArgs e)
        {
            var sfd = new SaveFileDialog();
            sfd.InitialDirectory = modCommon.sBasePath + @"xml\";
            sfd.Filter = "XML files (*.xml)|*.xml";
            if (!string.IsNullOrEmpty(sMyShortName))
                sfd.FileName = sMyShortName;
            if (sfd.ShowDialog() != DialogResult.OK)
                return;
            DoSaveFile(sfd.FileName, false);
        }

        private void mnuFileSave_Click(object sender, EventArgs e)
        {
            PromptSaveFile();
        }

        /// <summary>
        /// Saves to the current file when one is known, and otherwise asks for a name first. It
        /// returns false when that dialog is cancelled and otherwise whatever DoSaveFile reports,
        /// so callers can abort an action that needs a saved library.
        /// </summary>
        private bool PromptSaveFile()
        {
            string f = sMyFileName;
            if (string.IsNullOrEmpty(f))
            {
                var fd = new SaveFileDialog();
                fd.InitialDirectory = modCommon.sBasePath + @"xml\";
                fd.Filter = "XML files (*.xml)|*.xml";
                if (fd.ShowDialog() == DialogResult.OK)
                    f = fd.FileName;
                else
                    return false;
            }
            return DoSaveFile(f, false);
        }

        private void StopClick(object sender, EventArgs e)
        {
            // Uh oh, a UI control event...
            //  Get proper tag, convert and forward to sub
            int index = Conversions.ToInteger(((Control)sender).Tag);
            this.FocusGrid();
            // The slot key is the three numbers joined as text, so bank 2, section 3 and a button
            // Tag of 4 give "234".
            this.RequestStop(iCurrentBank.ToString() + iCurrentSection.ToString() + index.ToString());
        }

        /// <summary>
        /// Stops every live sound. Each pass asks RequestStop to stop the first entry. If the count
        /// is unchanged after the call, that entry is removed here, so the loop cannot spin forever
        /// on a sound that did not go away.
        /// </summary>
        private void ClearAllSounds()
        {
            while (LiveSounds.Count > 0)
            {
                int _old = LiveSounds.Count;
                this.RequestStop(LiveSounds[1].ToString());
                if (LiveSounds.Count == _old)
                {
                    LiveSounds.Remove(1);
                }
            }
        }

        /// <summary>
        /// A dirty library goes through ConfirmDiscard, and a clean one still needs a Yes to the
        /// prompt. After that, sounds are stopped, the grid is reset, both file names are cleared,
        /// the dirty flag is reset and bank 0, section 0 is loaded.
        /// </summary>
        private void mnuFileNewLibrary_Click(object sender, EventArgs e)
        {
            if (bDirtyLibrary)
            {
                if (!ConfirmDiscard()) return;
            }
            else
            {
                if (Interaction.MsgBox("Blank sound library?", MsgBoxStyle.YesNo, "New") != MsgBoxResult.Yes)
                    return;
            }
            {
                ClearAllSounds();
                ResetGrid();
                sMyShortName = "";
                sMyFileName = "";
                this.bDirtyLibrary = false;
                this.LoadTracks(0, 0);
                DoRefreshCaption();
            }
        }

        /// <summary>
        /// The caption is the base title plus the short name, or Untitled when there is none, with
        /// a trailing asterisk while there are unsaved changes. For example, a dirty untitled
        /// library ends in " - Untitled*".
        /// </summary>
        void DoRefreshCaption()
        {
            string t = "AMPSfx";
            if (this.bDirtyLibrary)
            {
                if (string.IsNullOrEmpty(sMyShortName)) t += " - Untitled*";
                else t = t + " - " + sMyShortName + "*";
            }
            else
            {
                if (string.IsNullOrEmpty(sMyShortName)) t += " - Untitled";
                else t = t + " - " + sMyShortName;
            }
            this.Text = t;
        }

        private void PlayClick(object sender, EventArgs e)
        {
            // Uh oh, a UI control event...
            //  Get proper tag, convert and forward to sub
            int index = Conversions.ToInteger(((Control)sender).Tag);
            this.FocusGrid();
            this.RequestPlay(iCurrentBank.ToString() + iCurrentSection.ToString() + index.ToString());
        }

        private void Button_DragDrop(object sender, DragEventArgs e)
        {
            Infragistics.Win.Misc.UltraButton b = (Infragistics.Win.Misc.UltraButton)sender;
            // Conversion.Val reads the joined digits as a number, so bank 0, section 3 and Tag 4
            // give "034", which becomes slot 34.
            int i = (int)Math.Round(Conversion.Val(iCurrentBank.ToString() + iCurrentSection.ToString() + b.Tag));
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                // The FileDrop payload is an array of path strings, handed to DoProcessDrop
                // together with the target slot.
                System.Array a = (System.Array)e.Data.GetData(DataFormats.FileDrop, true);
                DoProcessDrop(i, (string[])a);
            }
            // The current bank and section are reloaded even when the drop carried no files, so
            // the buttons show whatever DoProcessDrop changed.
            LoadTracks(iCurrentBank, iCurrentSection);
            this.FocusGrid();
        }

        /// <summary>
        /// Shows the copy cursor only for file drops and only while bAllowTrackDrag is set.
        /// Anything else gets DragDropEffects.None.
        /// </summary>
        private void Button_DragOver(object sender, DragEventArgs e)
        {
            if (bAllowTrackDrag && e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                e.Effect = DragDropEffects.Copy;
                return;
            }
            e.Effect = DragDropEffects.None;
        }

        private void lblTrack0_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Flips the flag, mirrors it in the menu check mark and persists it through
        /// SaveOptionToggle. The drag toggle below works the same way.
        /// </summary>
        private void mnuEditTrackEdit_Click(object sender, EventArgs e)
        {
            bAllowTrackEdit = !bAllowTrackEdit;
            mnuEditTrackEdit.Checked = bAllowTrackEdit;
            this.SaveOptionToggle();
        }

        private void mnuEditTrackDrag_Click(object sender, EventArgs e)
        {
            bAllowTrackDrag = !bAllowTrackDrag;
            mnuEditTrackDrag.Checked = bAllowTrackDrag;
            this.SaveOptionToggle();
        }

        private void LaunchSoftReg()
        {
            string s = "";
            {
                // welrivel.exe is looked for next to the application; any failure to start it is
                // silently ignored.
                s = AppInfo.DirectoryPath + @"\welrivel.exe";
                if (File.Exists(s))
                {
                    try
                    {
                        Process.Start(s);
                    }
                    catch (Exception ex)
                    {
                    }
                }
                else
                {
                    // When the helper executable is absent, a system-modal message asks the user
                    // to reinstall instead.
                    Interaction.MsgBox("Missing critical files\r\n\r\nPlease install AMPS again", MsgBoxStyle.SystemModal, "Application Error");
                }
            }
        }

        /// <summary>
        /// Startup license gate. A missing registration file launches the registration helper and
        /// ends the process at once. Otherwise Valid must return null; any message it returns is
        /// shown and Application.Exit is called. The expiry text is reformatted as a long date for
        /// the trial notice, or becomes empty if it cannot be parsed.
        /// </summary>
        private void LoadRegistration()
        {
            if (!File.Exists("C:\\AMPS_47\\" + "registration.txt"))
            {
                LaunchSoftReg();
                Environment.Exit(0);
            }
            string s = this.Valid();
            if (s != null)
            {
                Interaction.MsgBox(s, MsgBoxStyle.SystemModal, null);
                Application.Exit();
            }
            string sLicType = this.Registration("LicenseType");
            string sExpDate = this.Registration("Expires");
            try
            {
                sExpDate = Strings.Format(ParseLicenceDate(sExpDate), "Long Date");
            }
            catch (Exception ex)
            {
                sExpDate = "";
            }
            // CheckProduct matches substrings of the license type, so both an unmatched type and
            // an empty one from Registration lead to this error message.
            if (!this.CheckProduct(sLicType))
            {
                Interaction.MsgBox("Your Audio Box license key doesn't include this program.", MsgBoxStyle.SystemModal, "AMPSfx : License Key Error");
                Application.Exit();
            }
            // Only an exact, case-sensitive "Trial" type shows the expiry notice, while
            // CheckProduct accepts any type that contains "trial" in any case.
            if (sLicType == "Trial")
            {
                Interaction.MsgBox("Your trial key expires on " + sExpDate, MsgBoxStyle.SystemModal, "AMPSfx : Trial Software");
            }
        }

        /// <summary>
        /// Lower-cases the type and accepts it if it contains any of four substrings. For example,
        /// "Professional" becomes "professional", which contains "pro", so it passes. Empty or
        /// unrelated text returns false.
        /// </summary>
        private bool CheckProduct(string test)
        {
            test = Strings.LCase(test);
            if (test.Contains("trial")) return true;
            if (test.Contains("pro")) return true;
            if (test.Contains("fx")) return true;
            if (test.Contains("vmm")) return true;
            return false;
        }

        /// <summary>
        /// Pre-selects the saved device index in the audio dialog, falling back to 0 when the
        /// stored text is not a whole number. On OK, the chosen device and mode are saved and the
        /// sound engine is restarted.
        /// </summary>
        private void mnuCustAudio_Click(object sender, EventArgs e)
        {
            var f = new frmCustAudio();
            int dev = 0;
            if (!int.TryParse(modCommon.iniAmpsFx.GetSetting("Options/AudioDevice", "0"), out dev))
            {
                dev = 0;
            }
            f.myDevice = dev;
            f.TopMost = true;
            f.ShowDialog();
            if (f.DialogResult == DialogResult.OK)
            {
                dev = f.cmbAudioDevice.SelectedIndex;
                // SelectedIndex is -1 when nothing is chosen, and then the previous device setting
                // is kept. Reads use the combined "Options/AudioDevice" path, while writes pass
                // section and key separately.
                if (dev >= 0)
                {
                    modCommon.iniAmpsFx.SaveSetting("Options", "AudioDevice", dev.ToString());
                }
                // Determine what the mode is from the rb's ...
                string mode = "";
                // Later checks overwrite earlier ones, so if no button is checked the saved mode
                // is an empty string.
                if (f.rbMono.Checked) mode = "Mono";
                if (f.rbStereo.Checked) mode = "Stereo";
                if (f.rbMonoL.Checked) mode = "MonoL";
                if (f.rbMonoR.Checked) mode = "MonoR";
                modCommon.iniAmpsFx.SaveSetting("Options", "AudioMode", mode);
                // ok, now that we've change mode/device, close/reopen connection
                this.CommitSettings();
                this.ClearAllSounds();
                this.ABX.SoundKill();
                this.StartOCX();
            }
            f.Dispose();
        }

        /// <summary>
        /// Turns escaped colons back into plain ones, then tries US English parsing; for example,
        /// "11\:30 PM" becomes "11:30 PM". If that fails, DateTime.Parse with the current culture
        /// is tried, and it throws on text it cannot read, which both callers catch.
        /// </summary>
        private System.DateTime ParseLicenceDate(string value)
        {
            value = value.Replace("\\:", ":");
            if (System.DateTime.TryParse(value, System.Globalization.CultureInfo.GetCultureInfo("en-US"), System.Globalization.DateTimeStyles.None, out System.DateTime result))
                return result;

            return System.DateTime.Parse(value);
        }

        /// <summary>
        /// Returns null when the license is usable and otherwise a message for the user. It checks
        /// for the registration file, asks ABX.CheckSecurity, parses ABX.RegProperties into a fresh
        /// reg collection and compares Expires with the current time. Any exception, including a
        /// repeated key in the properties text, yields the generic load error.
        /// </summary>
        public string Valid()
        {
            try
            {
                if (!(new FileInfo(@"c:\AMPS_47\Registration.txt")).Exists)
                {
                    return "Could not find the Registration file.";
                }
                if (Conversions.ToBoolean(ABX.CheckSecurity()))
                {
                    string txt = Conversions.ToString(ABX.RegProperties());
                    reg = new Microsoft.VisualBasic.Collection();
                    {
                        // Conversions.ToChar keeps only the first character of "\r\n", so the text
                        // is split on carriage returns and each following line feed stays at the
                        // start of the next line.
                        var loopTo = txt.Split(Conversions.ToChar("\r\n"));
                        foreach (string s in loopTo)
                        {
                            string r = s;
                            // Comment lines starting with # and empty lines are skipped.
                            if (!r.StartsWith("#") & r.Length > 0)
                            {
                                // That leftover line feed, or any other leading control character,
                                // is dropped before the key is read.
                                if (char.IsControl(r.ToCharArray()[0]))
                                {
                                    r = r.Substring(1);
                                }
                                int q = r.IndexOf("=");  // First pos of "="
                                // Splitting at the first "=" keeps any later ones in the value, so
                                // "A=b=c" gives key "A" and value "b=c". A line starting with "="
                                // has q of 0 and is skipped.
                                if (q > 0)
                                {
                                    string k = r.Substring(0, q);
                                    string v = r.Substring(q + 1);
                                    // Collection.Add takes the item first and the key second. A
                                    // repeated key throws, which ends in the catch below.
                                    reg.Add(v, k);
                                }
                            }
                        }
                    }
                    {
                        if (!reg.Contains("Expires"))
                        {
                            return "Could not locate Expiration Date";
                        }
                        System.DateTime expD = ParseLicenceDate(reg["Expires"].ToString());
                        // The license counts as expired only once the current local time passes
                        // the parsed moment, so an Expires value with no time part runs out at the
                        // start of that day.
                        if (System.DateTime.Now > expD)
                        {
                            return "License has expired.";
                        }
                        return null;
                    }
                }
                // Reached when CheckSecurity reports false.
                return "The Registration file could not be read.";
            }
            catch (Exception ex)
            {
                return "Error loading registration.";
            }
        }

        // Returns empty string if not found
        public string Registration(string Key)
        {
            // Returns empty text when reg has not been built, when the key is not one of the seven
            // listed names, or when that key was absent from the properties. A null key is treated
            // as empty and falls through to the same result. Key lookup in a VB Collection ignores
            // case.
            if (reg is null)
                return "";
            string argvalue = Key ?? "";
            switch (argvalue)
            {
                case "Name":
                case "Email":
                case "LicenseKey":
                case "LicenseType":
                case "Description":
                case "ActivationKey":
                case "Expires":
                    {
                        if (reg.Contains(Key))
                        {
                            return Conversions.ToString(reg[Key]);
                        }
                        break;
                    }
            }
            return "";
        }

        /// <summary>
        /// Toggles always-on-top, applies it to the form, mirrors it in the menu check mark and
        /// persists it.
        /// </summary>
        private void mnuWindowTop_Click(object sender, EventArgs e)
        {
            if (bTopWindow)
                bTopWindow = false;
            else
                bTopWindow = true;
            this.TopMost = bTopWindow;
            mnuWindowTop.Checked = bTopWindow;
            this.SaveOptionToggle();
        }

        /// <summary>
        /// Accepting the bank editor marks the library dirty, calls SetBank and SetSection and
        /// refreshes the caption. Cancelling changes nothing here.
        /// </summary>
        private void mnuEditBank_Click(object sender, EventArgs e)
        {
            var f = new frmEditBank();
            f.ShowDialog();
            if (f.DialogResult == DialogResult.OK)
            {
                bDirtyLibrary = true;
                this.SetBank();
                this.SetSection();
                this.DoRefreshCaption();
            }
            f.Dispose();
        }

        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes sure base.Dispose runs even if disposing the component list
            // throws.
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
    }
}
