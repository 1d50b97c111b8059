using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
    /// <summary>
    /// The pages' values: each is read from the setting that the rest of the program reads, and written back
    /// when the window is closed with OK. Cancel keeps the settings as they were.
    /// </summary>
    public partial class frmPreferences
    {
        private const string KeyOptions = "SOFTWARE\\SYMEDOR\\AMPS4\\Options";
        private const string KeyFonts = "SOFTWARE\\SYMEDOR\\AMPS4\\Fonts";
        private const string KeyPrograms = "SOFTWARE\\SYMEDOR\\AMPS4\\Programs";
        private const string KeyMMOptions = "SOFTWARE\\SYMEDOR\\WeltaRel\\Options";
        private const string KeyMMPrograms = "SOFTWARE\\SYMEDOR\\WeltaRel\\Programs";

        /// <summary>The output mode chosen in Configure Audio, as StartOCX reads it (Mono, Stereo, MonoL, MonoR).</summary>
        private string sAudioMode;

        /// <summary>The screen's dots per inch, which the layout scales by (Mono's WinForms has no Control.DeviceDpi).</summary>
        private new int DeviceDpi
        {
            get
            {
                using (Graphics g = CreateGraphics())
                    return (int)Math.Round(g.DpiX);
            }
        }

        private static string Read(string key, string item, string def)
        {
            return modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, key, item, def);
        }

        private static void Save(string key, string item, string value)
        {
            modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, key, item, value);
        }

        private static void Save(string key, string item, bool value)
        {
            Save(key, item, value ? "1" : "0");
        }

        /// <summary>Fills the Display and Fonts pages (index 0); other indexes change nothing.</summary>
        private void TabsPrepare(int index)
        {
            if (index != 0)
                return;
            Rectangle wa = Screen.PrimaryScreen.WorkingArea;
            lblScreenInfo00.Text = wa.Width + " x " + wa.Height;
            uFont1.Text = Read(KeyFonts, "Font1Name", "Tahoma");
            numFont1.Value = Math.Max(numFont1.Minimum, Math.Min(numFont1.Maximum, (decimal)Conversions.ToInteger(Read(KeyFonts, "Font1Size", "9"))));
            chkBold1.Checked = Conversions.ToBoolean(Read(KeyFonts, "Font1Bold", "False"));
            ProcessFont1();
            UltraColorPicker1.Color = Properties.Settings.Default.RowColor1;
            UltraColorPicker2.Color = Properties.Settings.Default.RowColor2;
            if (Properties.Settings.Default.bCustomRowColor)
                rbCustomColor.Checked = true;
            else
                rbNormal.Checked = true;
            DoShowGridColors();
            bDirtyFonts = false;
        }

        private void PrepareAutoComplete()
        {
            chkAutoArtist.Checked = Conversions.ToBoolean(Read(KeyMMOptions, "AutoArtist", "1"));
            chkAutoAlbum.Checked = Conversions.ToBoolean(Read(KeyMMOptions, "AutoAlbum", "1"));
            chkAutoYear.Checked = Conversions.ToBoolean(Read(KeyMMOptions, "AutoYear", "1"));
            bDirtyAutoComplete = false;
        }

        private void PrepareAudioEditor()
        {
            bool editor = Conversions.ToBoolean(Read(KeyPrograms, "SoundEditor", "0"));
            rbEditor.Checked = editor;
            rbNone.Checked = !editor;
            txtPath.Text = Read(KeyPrograms, "ProgramPath", "");
            txtParams.Text = Read(KeyPrograms, "Params", "");
            txtTargetCommand.Text = Read(KeyPrograms, "Target", "");
        }

        private void PrepareAudioPlayer()
        {
            chkAmpsPreview.Checked = Conversions.ToBoolean(Read(KeyMMPrograms, "AMPSPreview", "1"));
            chkSecondTry.Checked = Conversions.ToBoolean(Read(KeyMMPrograms, "SecondTry", "1"));
            // DoPlayTrack runs the program below for Player 2, and the file's own player otherwise.
            bool external = Read(KeyMMPrograms, "Player", "0") == "2";
            rbExternalPlayer.Checked = external;
            rbDefaultPlayer.Checked = !external;
            txtPlayerPath.Text = Read(KeyMMPrograms, "PlayerPath", "");
            txtPlayParams.Text = Read(KeyMMPrograms, "PlayParams", "\"%file%\"");
            GenerateTargetPlayer();
            myDevice = (int)Conversion.Val(Read(KeyMMOptions, "AudioDevice", "0"));
            sAudioMode = Read(KeyMMOptions, "AudioMode", "Mono");
        }

        private void PrepareAdvanced()
        {
            chkAMPSHighLight.Checked = Conversions.ToBoolean(Read(KeyOptions, "HighLight", "1"));
            chkMinTools.Checked = Conversions.ToBoolean(Read(KeyOptions, "MinTools", "0"));
            chkPromptExit.Checked = Conversions.ToBoolean(Read(KeyOptions, "ExitPrompt", "1"));
            chkPromptid3v1.Checked = Conversions.ToBoolean(Read(KeyOptions, "id3v1Prompt", "1"));
            chkPromptid3v2.Checked = Conversions.ToBoolean(Read(KeyOptions, "id3v2Prompt", "1"));
            chkPromptAPEtags.Checked = Conversions.ToBoolean(Read(KeyOptions, "apetagPrompt", "1"));
            chkPromptRemove.Checked = Conversions.ToBoolean(Read(KeyOptions, "RemovePrompt", "1"));
            chkPromptDelete.Checked = Conversions.ToBoolean(Read(KeyOptions, "DeletePrompt", "1"));
        }

        /// <summary>The library font as chosen, shown on the preview grid.</summary>
        private void ProcessFont1()
        {
            Font font;
            try
            {
                font = new Font(uFont1.Text, (float)Math.Round(numFont1.Value), chkBold1.Checked ? FontStyle.Bold : FontStyle.Regular);
            }
            catch (Exception)
            {
                font = new Font("Tahoma", 9f, FontStyle.Regular);
            }
            iGridSample.Font = font;
            AdjustRowHeight();
        }

        /// <summary>Fits the preview grid's rows to its font.</summary>
        private void AdjustRowHeight()
        {
            iGridSample.BeginUpdate();
            try
            {
                iGridSample.DefaultRow.Height = iGridSample.GetPreferredRowHeight(true, true);
                foreach (TenTec.Windows.iGridLib.iGRow row in iGridSample.Rows)
                    row.Height = iGridSample.DefaultRow.Height;
            }
            finally
            {
                iGridSample.EndUpdate();
            }
        }

        private void DoShowGridColors()
        {
            iGridSample.BackColorOddRows = rbCustomColor.Checked ? UltraColorPicker1.Color : default(Color);
            iGridSample.BackColorEvenRows = rbCustomColor.Checked ? UltraColorPicker2.Color : default(Color);
        }

        /// <summary>A font control changed: the fonts are written on OK.</summary>
        private void TabsLock()
        {
            bDirtyFonts = true;
        }

        private void GenerateTargetAE()
        {
            txtTargetCommand.Text = txtPath.Text + " \"%file%\" " + txtParams.Text;
        }

        private void GenerateTargetPlayer()
        {
            txtPlayTarget.Text = txtPlayerPath.Text + " " + txtPlayParams.Text;
        }

        private void SetEditor(string path, string parameters)
        {
            rbEditor.Checked = true;
            txtPath.Text = path;
            txtParams.Text = parameters;
            GenerateTargetAE();
        }

        private void SetPlayer(string path, string parameters)
        {
            rbExternalPlayer.Checked = true;
            txtPlayerPath.Text = path;
            txtPlayParams.Text = parameters;
            GenerateTargetPlayer();
        }

        private void cmdAmpsAudio_Click(object sender, EventArgs e)
        {
            using (frmCustAudio f = new frmCustAudio { myDevice = myDevice })
            {
                if (f.ShowDialog(this) != DialogResult.OK)
                    return;
                myDevice = Math.Max(0, f.cmbAudioDevice.SelectedIndex);
                sAudioMode = f.rbStereo.Checked ? "Stereo" : f.rbMonoL.Checked ? "MonoL" : f.rbMonoR.Checked ? "MonoR" : "Mono";
                bDirtyAudioDevice = true;
            }
        }

        private void cmdSetMediaPlayer_Click(object sender, EventArgs e)
        {
            SetPlayer("C:\\Program Files\\Windows Media Player\\wmplayer.exe", "\"%file%\"");
        }

        private void cmdSetWinAmp_Click(object sender, EventArgs e)
        {
            SetPlayer("C:\\Program Files\\Winamp\\winamp.exe", "\"%file%\"");
        }

        private void cmdSetFooBar_Click(object sender, EventArgs e)
        {
            SetPlayer("C:\\Program Files\\Zinf\\zinf.exe", "\"%file%\"");
        }

        private void cmdAudition_Click(object sender, EventArgs e)
        {
            SetEditor("C:\\Program Files\\Adobe\\Adobe Audition 2.0\\audition.exe", "/autoplay:n");
        }

        private void cmdAudacity_Click(object sender, EventArgs e)
        {
            SetEditor("C:\\Program Files\\Audacity\\audacity.exe", "");
        }

        private void cmdGoldWave_Click(object sender, EventArgs e)
        {
            SetEditor("C:\\Program Files\\GoldWave\\GoldWave.exe", "-nosplash");
        }

        private void cmdCE2000_Click(object sender, EventArgs e)
        {
            SetEditor("C:\\Program Files\\Cool2000\\Cool2000.exe", "/autoplay:n");
        }

        private void txtPlayParams_Validated(object sender, EventArgs e)
        {
            GenerateTargetPlayer();
        }

        private void txtPlayerPath_Validated(object sender, EventArgs e)
        {
            GenerateTargetPlayer();
        }

        private void txtParams_Validated(object sender, EventArgs e)
        {
            GenerateTargetAE();
        }

        private void txtPath_Validated(object sender, EventArgs e)
        {
            GenerateTargetAE();
        }

        private void UltraColorPicker1_ColorChanged(object sender, EventArgs e)
        {
            rbCustomColor.Checked = true;
            DoShowGridColors();
        }

        private void UltraColorPicker2_ColorChanged(object sender, EventArgs e)
        {
            rbCustomColor.Checked = true;
            DoShowGridColors();
        }

        private void rbCustomColor_CheckedChanged(object sender, EventArgs e)
        {
            DoShowGridColors();
        }

        private void rbNormal_CheckedChanged(object sender, EventArgs e)
        {
            DoShowGridColors();
        }

        private void sliderAlpha_ValueChanged(object sender, EventArgs e)
        {
            // As modTasks.FixGridAlpha does for the library: 30 gives opacity 0.7.
            iGridSample.ScrollBarSettings.Opacity = (100 - sliderAlpha.Value) / 100.0;
        }

        private void numFont1_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
            ProcessFont1();
        }

        private void chkBold1_CheckedChanged(object sender, EventArgs e)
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

        // The category and details fonts belong to AMPS4's pages, which this window does not show.
        private void numFont3_ValueChanged(object sender, EventArgs e) { }
        private void numFont4_ValueChanged(object sender, EventArgs e) { }
        private void numFont5_ValueChanged(object sender, EventArgs e) { }
        private void chkBold3_CheckedChanged(object sender, EventArgs e) { }
        private void chkBold4_CheckedChanged(object sender, EventArgs e) { }
        private void uFont3_SelectionChangeCommitted(object sender, EventArgs e) { }
        private void uFont4_SelectionChangeCommitted(object sender, EventArgs e) { }
        private void uFont5_SelectionChangeCommitted(object sender, EventArgs e) { }
        private void uFont3_Validated(object sender, EventArgs e) { }
        private void uFont4_Validated(object sender, EventArgs e) { }
        private void uFont5_Validated(object sender, EventArgs e) { }

        private void chkAutoArtist_CheckedChanged(object sender, EventArgs e)
        {
            bDirtyAutoComplete = true;
        }

        private void chkAutoAlbum_CheckedChanged(object sender, EventArgs e)
        {
            bDirtyAutoComplete = true;
        }

        private void chkAutoYear_CheckedChanged(object sender, EventArgs e)
        {
            bDirtyAutoComplete = true;
        }

        private void iGridPrefs_CurRowChanged(object sender, EventArgs e)
        {
            if (iGridPrefs.CurRow != null)
                ShowPanel(iGridPrefs.CurRow.RowTextCell.Text);
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            SaveValues();
            if (bDirtyFonts)
            {
                Save(KeyFonts, "Font1Name", uFont1.Text);
                Save(KeyFonts, "Font1Size", ((int)Math.Round(numFont1.Value)).ToString());
                Save(KeyFonts, "Font1Bold", chkBold1.Checked.ToString());
            }
            // The row colours are part of the library's look, which DoPrepareFonts applies.
            bDirtyFonts = true;
            Save(KeyMMOptions, "AutoArtist", chkAutoArtist.Checked);
            Save(KeyMMOptions, "AutoAlbum", chkAutoAlbum.Checked);
            Save(KeyMMOptions, "AutoYear", chkAutoYear.Checked);
            Save(KeyPrograms, "SoundEditor", rbEditor.Checked);
            Save(KeyPrograms, "ProgramPath", txtPath.Text);
            Save(KeyPrograms, "Params", txtParams.Text);
            Save(KeyPrograms, "Target", txtTargetCommand.Text);
            Save(KeyMMPrograms, "AMPSPreview", chkAmpsPreview.Checked);
            Save(KeyMMPrograms, "SecondTry", chkSecondTry.Checked);
            modCommon.bDoSecondTry = chkSecondTry.Checked;
            Save(KeyMMPrograms, "Player", rbExternalPlayer.Checked ? "2" : "0");
            Save(KeyMMPrograms, "PlayerPath", txtPlayerPath.Text);
            Save(KeyMMPrograms, "PlayParams", txtPlayParams.Text);
            Save(KeyMMOptions, "AudioDevice", myDevice.ToString());
            Save(KeyMMOptions, "AudioMode", sAudioMode);
            Save(KeyOptions, "HighLight", chkAMPSHighLight.Checked);
            Save(KeyOptions, "MinTools", chkMinTools.Checked);
            Save(KeyOptions, "ExitPrompt", chkPromptExit.Checked);
            Save(KeyOptions, "id3v1Prompt", chkPromptid3v1.Checked);
            Save(KeyOptions, "id3v2Prompt", chkPromptid3v2.Checked);
            Save(KeyOptions, "apetagPrompt", chkPromptAPEtags.Checked);
            Save(KeyOptions, "RemovePrompt", chkPromptRemove.Checked);
            Save(KeyOptions, "DeletePrompt", chkPromptDelete.Checked);
            // The settings file is written now, so the choices survive a crash as well as a restart.
            modCommon.iniLibrary.Commit();
            Close();
        }
    }
}
