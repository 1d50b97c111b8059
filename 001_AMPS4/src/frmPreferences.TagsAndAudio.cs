/*
 * Loads and saves the advanced, audio editor, file tag and audio pages of the preferences form,
 * and rebuilds its font tab at run time. Advanced check boxes go through modTasks.SaveOption, the
 * external audio editor through registry settings, and ID3 mappings through Setting keys such as
 * ID3Adv_ plus the tag label. PrepareFileTagGrid has to build the rows of iGridTags before
 * FillFileTagGrid fills them, and SaveFileTags writes them back in the same shape, storing Ignore
 * as an empty value. The device combo box and SaveAudio set bDirtyAudioDevice when the device or
 * the audio mode differs from its starting value. RefactorFontLayouts moves existing designer
 * controls into a split container and replaces the font inputs with cards that open a font dialog.
 */
using AMPS4;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace AMPS4
{
    public partial class frmPreferences : Form
    {
        /// <summary>
        /// Copies each advanced check box into a named option through modTasks.SaveOption; renaming
        /// a key here leaves the value already stored under the old key untouched.
        /// </summary>
        private void SaveAdvanced()
        {
            bool f;
            f = chk3dButtons.Checked;
            modTasks.SaveOption("RaisedButtons", f);
            f = chkAMPSHighLight.Checked;
            modTasks.SaveOption("Highlight", f);
            f = chkPromptExit.Checked;
            modTasks.SaveOption("ExitPrompt", f);
            f = chkPromptPanelDesigner.Checked;
            modTasks.SaveOption("PanelDesignerPrompt", f);
            f = chkPromptid3v1.Checked;
            modTasks.SaveOption("id3v1Prompt", f);
            f = chkPromptid3v2.Checked;
            modTasks.SaveOption("id3v2Prompt", f);
            f = chkPromptAPEtags.Checked;
            modTasks.SaveOption("apetagPrompt", f);
            f = chkPromptRemove.Checked;
            modTasks.SaveOption("RemovePrompt", f);
            f = chkPromptDelete.Checked;
            modTasks.SaveOption("DeletePrompt", f);
            f = chkFlagColors.Checked;
            modTasks.SaveOption("FlagColors", f);
            f = chkAutoLoadSettings.Checked;
            modTasks.SaveOption("AutoLoadSettings", f);
            f = chkVMM.Checked;
            modTasks.SaveOption("UseVMM", f);
            f = chkPlaySignals.Checked;
            modTasks.SaveOption("ListenForPlaySignals", f);
            f = chkPlayAdvance.Checked;
            modTasks.SaveOption("PlayAdvance", f);
            f = chkForceTabReset.Checked;
            modTasks.SaveOption("ForceTabReset", f);

            modTasks.SaveOption("RequestTabs", chkRequestTabs.Checked);
            // Voice Intro — persist toggle only when licensed
            if (Publics.fMain != null && Publics.fMain.VoiceIntroLicensed())
            {
                // When fMain is null or the feature is not licensed, the stored VoiceIntro value
                // is left as it was rather than overwritten with the check box state.
                modTasks.SaveOption("VoiceIntro", chkVoiceIntro.Checked);
            }

            f = chkMultiLang.Checked;
            modTasks.SaveOption("MultiLanguage", f);
        }

        // save advanced options

        private void PrepareAudioEditor()
        {
            // The registry holds "1" or "0" as written by SaveAudioEditor; Conversions.ToBoolean
            // turns that string into true or false, and the "0" default leaves rbEditor unchecked
            // when nothing has been saved yet.
            bool audioEditor = Conversions.ToBoolean(modReg.ReadSetting("Programs", "SoundEditor", "0"));
            rbEditor.Checked = audioEditor;
            string path = modReg.ReadSetting("Programs", "ProgramPath", "");
            txtPath.Text = path;
            path = modReg.ReadSetting("Programs", "Params", "");
            txtParams.Text = path;
            // The saved target command is shown as stored, not rebuilt from path and parameters,
            // so a hand-edited target stays until one of those boxes is validated again.
            path = modReg.ReadSetting("Programs", "Target", "");
            txtTargetCommand.Text = path;
        }

        // target our audio editor from config file

        private void SaveAudioEditor()
        {
            // Only the editor choice is stored as a flag; the three text fields are written either
            // way, so they are kept when the editor is switched off.
            if (rbEditor.Checked)
            {
                modReg.WriteSetting("Programs", "SoundEditor", "1");
            }
            else
            {
                modReg.WriteSetting("Programs", "SoundEditor", "0");
            }

            // save our settings
            modReg.WriteSetting("Programs", "ProgramPath", txtPath.Text);
            modReg.WriteSetting("Programs", "Params", txtParams.Text);
            modReg.WriteSetting("Programs", "Target", txtTargetCommand.Text);
        }

        // save our audio tuner settings

        private void cmdGoldWave_Click(object sender, EventArgs e)
        {
            // Each preset button fills path and parameters and then rebuilds the target itself,
            // because setting Text in code does not raise the Validated events that would
            // otherwise do it.
            txtPath.Text = @"C:\Program Files\Goldwave\Goldwave.exe filename";
            txtParams.Text = "-nosplash";
            GenerateTargetAE();
        }

        private void cmdAudacity_Click(object sender, EventArgs e)
        {
            txtPath.Text = @"C:\Program Files\Audacity 4\bin\audacity4.exe";
            txtParams.Text = "";
            GenerateTargetAE();
        }

        private void cmdAudition_Click(object sender, EventArgs e)
        {
            txtPath.Text = @"C:\Program Files\Adobe\Adobe Audition 2.0\audition.exe";
            txtParams.Text = "/autoplay:n";
            GenerateTargetAE();
        }

        private void cmdCE2000_Click(object sender, EventArgs e)
        {
            txtPath.Text = @"C:\Program Files\Cool2000\Cool2000.exe";
            txtParams.Text = "/autoplay:n";
            GenerateTargetAE();
        }

        private void GenerateTargetAE()
        {
            // Quotes the file placeholder between program and parameters; path C:\Tools\ed.exe and
            // parameters -q give C:\Tools\ed.exe "%file%" -q, while empty parameters leave a
            // trailing space.
            txtTargetCommand.Text = txtPath.Text + " \"%file%\" " + txtParams.Text;
        }

        /// <summary>
        /// Rebuilding on Validated means that editing the path or parameter box overwrites any
        /// manual change to the target command once focus leaves the box.
        /// </summary>
        private void txtPath_Validated(object sender, EventArgs e)
        {
            GenerateTargetAE();
        }

        private void txtParams_Validated(object sender, EventArgs e)
        {
            GenerateTargetAE();
        }

        private void PrepareFileTags()
        {
            // need to manually load up our tag data
            modTasks.PrepareID3Tags();

            chkCaptureID3.Checked = AppState.bID3Capture;
            chkID3Advanced.Checked = AppState.bID3Advanced;

            // load catalog-update toggles
            chkCatalogUpdatesDb.Checked = AppState.bCatalogUpdatesDatabase;
            chkCatalogUpdatesFile.Checked = AppState.bCatalogUpdatesFile;

            // make up our optional drop downs

            TenTec.Windows.iGridLib.iGDropDownList dropDownList = new TenTec.Windows.iGridLib.iGDropDownList();
            // One list with Ignore, Genre and Comment, attached only to the last row, so that
            // row's source tag can be picked while the fixed rows stay read-only.
            dropDownList.Items.Add("Ignore");
            dropDownList.Items.Add("Genre");
            dropDownList.Items.Add("Comment");

            // prepare our import grid
            var igGrid = iGridTagImport;
            // Clearing columns and rows first lets the method be rerun without duplicating rows.
            igGrid.Cols.Clear();
            igGrid.Rows.Clear();

            igGrid.Cols.Add("ID3Tag", "ID3 Tag Value");
            igGrid.Cols["ID3Tag"].Width = 150;

            igGrid.Cols.Add("DBField", "Database Value");
            igGrid.Cols["DBField"].Width = 250;

            // Each fixed row shows the name of the Field found by the key "#" plus a number, for
            // example "#31" for the Title row.
            var igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Title";
            igr.Cells["ID3Tag"].ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
            igr.Cells["DBField"].Value = Field.GetByKeyValue("#" + Conversions.ToString(31)).Name;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Artist";
            igr.Cells["ID3Tag"].ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
            igr.Cells["DBField"].Value = Field.GetByKeyValue("#" + Conversions.ToString(32)).Name;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Album";
            igr.Cells["ID3Tag"].ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
            igr.Cells["DBField"].Value = Field.GetByKeyValue("#" + Conversions.ToString(36)).Name;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Genre";
            igr.Cells["ID3Tag"].ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
            igr.Cells["DBField"].Value = Field.GetByKeyValue("#" + Conversions.ToString(33)).Name;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Comment";
            igr.Cells["ID3Tag"].ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
            igr.Cells["DBField"].Value = Field.GetByKeyValue("#" + Conversions.ToString(35)).Name;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Tempo";
            igr.Cells["ID3Tag"].ReadOnly = TenTec.Windows.iGridLib.iGBool.True;
            // Tempo is the one fixed row that tolerates a missing field, showing id3_BPM instead.
            var tempoField = Field.GetByKeyValue("#" + Conversions.ToString(41));
            igr.Cells["DBField"].Value = tempoField != null ? tempoField.Name : "id3_BPM";

            igr = igGrid.Rows.Add();
            // This Type row must stay last: SaveFileTags reads the chosen source from the final
            // row of iGridTagImport, so any row added after it would change what gets saved.
            igr.Cells["ID3Tag"].Value = AppState.sID3GetTypeValue;
            igr.Cells["ID3Tag"].DropDownControl = dropDownList;
            igr.Cells["DBField"].Value = "Type";
        }

        // prepare our grid that stores certain advanced file tag

        private void PrepareFileTagGrid()
        {
            // make up our drop downs
            TenTec.Windows.iGridLib.iGDropDownList dropDownList = new TenTec.Windows.iGridLib.iGDropDownList();
            dropDownList.Items.Add("Ignore");
            // Field.GetAll(false) supplies the names offered for every optional tag; the same list
            // object is shared by all six rows, so an item added to it shows up in each.
            foreach (Field f in Field.GetAll(false))
            {
                dropDownList.Items.Add(f.Name);
            }

            // prepare our grids
            var igGrid = iGridTags;
            igGrid.Cols.Clear();
            igGrid.Rows.Clear();

            igGrid.Cols.Add("ID3Tag", "ID3 Tag");
            igGrid.Cols["ID3Tag"].Width = 150;

            igGrid.Cols.Add("SongField", "Song Field");
            igGrid.Cols["SongField"].Width = 250;

            // Row labels double as setting keys: FillFileTagGrid and SaveFileTags use ID3Adv_ plus
            // this text, such as ID3Adv_Comments, so changing a label moves the setting to a new
            // key.
            var igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Title";
            igr.Cells["SongField"].DropDownControl = dropDownList;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Genre";
            igr.Cells["SongField"].DropDownControl = dropDownList;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Year";
            igr.Cells["SongField"].DropDownControl = dropDownList;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Artist";
            igr.Cells["SongField"].DropDownControl = dropDownList;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Album";
            igr.Cells["SongField"].DropDownControl = dropDownList;

            igr = igGrid.Rows.Add();
            igr.Cells["ID3Tag"].Value = "Comments";
            igr.Cells["SongField"].DropDownControl = dropDownList;
        }

        private void FillFileTagGrid()
        {
            // Walks the rows made by PrepareFileTagGrid; if that has not run, the grid is empty
            // and nothing is filled.
            foreach (TenTec.Windows.iGridLib.iGRow igr in iGridTags.Rows)
            {
                string dataitem = Setting.Get("ID3Adv_" + System.Convert.ToString(igr.Cells["ID3Tag"].Value), null);
                // A missing or empty setting shows as Ignore, which mirrors SaveFileTags storing
                // Ignore as an empty string.
                if ((dataitem is null) | string.IsNullOrEmpty(dataitem))
                {
                    igr.Cells["SongField"].Value = "Ignore";
                }
                else
                {
                    igr.Cells["SongField"].Value = Setting.Get("ID3Adv_" + System.Convert.ToString(igr.Cells["ID3Tag"].Value), null);
                }
            }
        }

        private void LoadFileTagCombos()
        {
        }

        private void SaveFileTags()
        {
            // save our fixed ones
            Setting.Set("ID3_ImportTagData", chkCaptureID3.Checked ? "1" : "0");
            // Flags are stored as the strings "1" and "0".
            Setting.Set("ID3_SpecialRouting", chkID3Advanced.Checked ? "1" : "0");

            // Library Auto-Update + File Auto-Update
            Setting.Set("Catalog_UpdateDatabase", chkCatalogUpdatesDb.Checked ? "1" : "0");
            Setting.Set("Catalog_UpdateFile", chkCatalogUpdatesFile.Checked ? "1" : "0");

            // save our type source
            if (iGridTagImport.Rows.Count > 0)
            {
                // Takes the tag chosen in the last grid row, the Type row built by
                // PrepareFileTags, and treats an empty cell as Ignore.
                string typeSource = (iGridTagImport.Rows[checked(iGridTagImport.Rows.Count - 1)].Cells["ID3Tag"].Value ?? "Ignore").ToString();
                // Anything other than Genre or Comment is saved as Ignore, so a value typed into
                // the cell cannot reach ID3_TypeSource.
                if (typeSource != "Genre" && typeSource != "Comment")
                    typeSource = "Ignore";
                Setting.Set("ID3_TypeSource", typeSource);
            }

            // save all the optional ones now
            foreach (TenTec.Windows.iGridLib.iGRow igr in iGridTags.Rows)
            {
                string dataitem = System.Convert.ToString(igr.Cells["SongField"].Value);
                // Empty cells and Ignore both clear the key by writing an empty string rather than
                // removing it, and FillFileTagGrid reads that back as Ignore.
                if ((dataitem is null) | string.IsNullOrEmpty(dataitem) || dataitem == "Ignore")
                {
                    Setting.Set("ID3Adv_" + System.Convert.ToString(igr.Cells["ID3Tag"].Value), "");
                }
                else
                {
                    Setting.Set("ID3Adv_" + System.Convert.ToString(igr.Cells["ID3Tag"].Value), System.Convert.ToString(igr.Cells["SongField"].Value));
                }
            }

            // reload these
            modTasks.PrepareID3Tags();
        }

        private void SaveAudio()
        {
            // always save
            modReg.WriteSetting("Options", AudioEngine.DeviceSettingName(), cmbAudioDevice.SelectedIndex.ToString());
            // The device was saved as a combo box index just above, so its meaning depends on the
            // device list keeping the same order between runs.
            SaveAudioEngine();

            // and the audio mode options
            if (rbMono.Checked)
            {
                // The radio checks run in order and each checked one overwrites myAudioMode; if
                // none is checked, the mode keeps its earlier value and that value is still
                // written below.
                modCommon.myAudioMode = AudioMode.Mono;
            }

            if (rbStereo.Checked)
            {
                modCommon.myAudioMode = AudioMode.Stereo;
            }

            if (rbMonoL.Checked)
            {
                modCommon.myAudioMode = AudioMode.MonoSplitLeft;
            }

            if (rbMonoR.Checked)
            {
                modCommon.myAudioMode = AudioMode.MonoSplitRight;
            }

            if (rbMonoPro.Checked)
            {
                modCommon.myAudioMode = AudioMode.MonoSplitPro;
            }

            // The mode is saved as its short enum value, and the same cast is compared with
            // myAudioModeBefore to decide whether the device must be marked dirty.
            modReg.WriteSetting("Options", "AudioMode", ((short)modCommon.myAudioMode).ToString());

            // if we changed audio-modes, especially going to or from Pro
            if ((short)modCommon.myAudioMode != myAudioModeBefore)
            {
                // force a reload/reset of sequence
                bDirtyAudioDevice = true;
            }
        }

        /// <summary>
        /// Ignored while bLoading is set, so filling the combo during load does not mark the device
        /// dirty; after that, choosing the original myDevice again clears the flag.
        /// </summary>
        private void cmbAudioDevice_SelectedIndexChanged(object sender, EventArgs e)
        {
            // stop during loads
            if (!bLoading)
            {
                // we did? did we pick a non active one?
                if (cmbAudioDevice.SelectedIndex == myDevice)
                {
                    bDirtyAudioDevice = false;
                }
                // new one
                else
                {
                    bDirtyAudioDevice = true;
                }
            }
        }

        #region - earlier code, low level customization for iGrid

        private void rbNormal_CheckedChanged(object sender, EventArgs e)
        {
            DoShowGridColors();
        }

        private void rbCustomColor_CheckedChanged(object sender, EventArgs e)
        {
            DoShowGridColors();
        }

        private void UltraColorPicker1_ColorChanged(object sender, EventArgs e)
        {
            // Picking either colour switches to custom colours first, so the sample shows the pick
            // even when normal colours were selected; changing Checked can also raise the radio
            // handlers, and the explicit call covers the case where it was already checked.
            rbCustomColor.Checked = true;
            DoShowGridColors();
        }

        private void UltraColorPicker2_ColorChanged(object sender, EventArgs e)
        {
            rbCustomColor.Checked = true;
            DoShowGridColors();
        }

        /// <summary>
        /// Previews library row colours on iGridSample: normal mode takes them from skin images and
        /// custom mode from the two pickers, while the base back colour always comes from the main
        /// form's library grid, so fMain must exist.
        /// </summary>
        private void DoShowGridColors()
        {
            // use file background colors
            if (rbNormal.Checked == true)
            {
                string cskin = modReg.ReadSetting("Options", "Skin", "");
                // With no skin set, cskin stays empty and the images are looked up as
                // \libraryeven_back.png, at the root of the current drive.
                if (cskin.Length > 0)
                    cskin = @"C:\AMPS\custom\4800\skins\" + cskin;
                Color clr1 = modTasks.DoGetColorFromFile(cskin + @"\libraryeven_back.png");
                Color clr2 = modTasks.DoGetColorFromFile(cskin + @"\libraryodd_back.png");
                var igGrid = iGridSample;
                igGrid.BackColor = Publics.fMain.iGridLibrary.BackColor;
                igGrid.BackColorOddRows = clr2;
                igGrid.BackColorEvenRows = clr1;
            }
            else
            {
                var igGrid = iGridSample;
                igGrid.BackColor = Publics.fMain.iGridLibrary.BackColor;
                // Picker 1 drives odd rows and picker 2 drives even rows.
                igGrid.BackColorOddRows = UltraColorPicker1.Color;
                igGrid.BackColorEvenRows = UltraColorPicker2.Color;
            }
        }

        #endregion

        // highlight routines

        private void uTabAdvanced_SelectedTabChanged(object sender, Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs e)
        {
        }

        /// <summary>
        /// Setting DialogResult on a modally shown form closes it; bExpertSettings lets a caller
        /// tell this Cancel apart from an ordinary one.
        /// </summary>
        private void cmdExpert_Click(object sender, EventArgs e)
        {
            // we want to jump to another option
            bExpertSettings = true;

            // gracefully make sure we can punt
            DialogResult = DialogResult.Cancel;
        }

        private void chkAMPSHighLight_CheckedChanged(object sender, EventArgs e)
        {
            DoSetHighlight();
        }

        /// <summary>
        /// Call it once per form instance, because each call adds another split container to
        /// UltraTabPageControl1; the splitter starts at 70 percent of the page width, so a
        /// 600-pixel page gives 420, with checked arithmetic throwing on overflow.
        /// </summary>
        private void RefactorFontLayouts()
        {
            // 1. create our split container
            var mainSplit = new SplitContainer
            {
                Dock = DockStyle.Fill,
                SplitterDistance = checked((int)Math.Round(UltraTabPageControl1.Width * 0.7))
            };

            // 2. create the left-side flow panel for controls
            var ctrlFlow = new FlowLayoutPanel
            {
                Dock = DockStyle.Fill,
                FlowDirection = FlowDirection.TopDown,
                AutoScroll = true,
                WrapContents = false
            };

            mainSplit.Panel1.Controls.Add(ctrlFlow);

            // 3. move the sample grid
            iGridSample.Dock = DockStyle.Fill;
            // Adding iGridSample to Panel2 removes it from its designer parent, since a control
            // has one parent at a time.
            mainSplit.Panel2.Controls.Add(iGridSample);

            // 4. reorganize the controls into custom panels with FluentButton
            // Box 1: Library Font
            ctrlFlow.Controls.Add(BuildFontPanel("Library Main Font", uFont1, numFont1, chkBold1, ProcessFont1));

            // Box 2: Tab Font
            ctrlFlow.Controls.Add(BuildFontPanel("Tab Font", uFont2, numFont2, null, ProcessFont2));

            // Box 3: Color Themes
            Panel pnlColors = new Panel { Width = 400, Height = 130 };
            // These positions are relative to pnlColors once the controls are added to it below.
            rbNormal.Location = new Point(10, 10);
            rbCustomColor.Location = new Point(10, 40);
            Label6.Location = new Point(30, 70);
            UltraColorPicker1.Location = new Point(100, 65);
            Label7.Location = new Point(30, 100);
            UltraColorPicker2.Location = new Point(100, 95);
            // AddRange moves these controls out of their old container, and the colour handlers
            // above keep working on the same instances in their new place.
            pnlColors.Controls.AddRange(new Control[] { rbNormal, rbCustomColor, Label6, UltraColorPicker1, Label7, UltraColorPicker2 });
            ctrlFlow.Controls.Add(pnlColors);

            // Box 4: Scroll Lead Level
            Panel pnlAlpha = new Panel { Width = 400, Height = 60 };
            lblScrollAlpha.Location = new Point(10, 10);
            sliderAlpha.Location = new Point(10, 30);
            pnlAlpha.Controls.AddRange(new Control[] { lblScrollAlpha, sliderAlpha });
            ctrlFlow.Controls.Add(pnlAlpha);

            // Hide the original labels
            lblLibraryFont.Visible = false;
            lblTabFont.Visible = false;

            // Added last, once every moved control is in place; Dock fill makes it cover the tab
            // page.
            UltraTabPageControl1.Controls.Add(mainSplit);
        }

        /// <summary>
        /// Builds a card with a title, a summary and a Change button over existing font controls,
        /// which stay as the store of the font so load and save code can still read them; chkCtrl
        /// may be null for a font with no bold option, and then the style is always Regular.
        /// </summary>
        private Panel BuildFontPanel(string title, Control uFontCtrl, NumericUpDown numCtrl, CheckBox chkCtrl, Action updateAction)
        {
            Panel card = new Panel { Width = 400, Height = 90 };
            Label lbl = new Label
            {
                Text = title,
                Font = new Font("Segoe UI", 9f, FontStyle.Bold),
                Location = new Point(10, 10),
                AutoSize = true
            };

            string styleString = "Regular";
            if (chkCtrl != null && chkCtrl.Checked) styleString = "Bold";

            // The summary is taken from the hidden controls when the card is built and reads like
            // Segoe UI, 10pt, Bold.
            Label lblCurrent = new Label
            {
                Text = string.Format("{0}, {1}pt, {2}", uFontCtrl.Text, (object)numCtrl.Value, styleString),
                Location = new Point(20, 35),
                AutoSize = true
            };

            FluentButton btnChange = new FluentButton
            {
                Text = "Change...",
                Location = new Point(20, 55),
                AutoSize = true
            };

            // The handler captures this card's controls and lblCurrent, so each card updates only
            // its own font.
            btnChange.Click += (s, e) =>
            {
                using (FontDialog fd = new FontDialog())
                {
                    // The starting font is set inside a try, so an unusable name or size in the
                    // hidden controls leaves the dialog at its default font instead of failing.
                    try
                    {
                        FontStyle style = FontStyle.Regular;
                        if (chkCtrl != null && chkCtrl.Checked) style = FontStyle.Bold;
                        fd.Font = new Font(uFontCtrl.Text, (float)numCtrl.Value, style);
                    }
                    catch (Exception) { }

                    if (fd.ShowDialog() == DialogResult.OK)
                    {
                        uFontCtrl.Text = fd.Font.Name;
                        // The size is clamped into the NumericUpDown range, because assigning a
                        // value outside it throws; a 72pt pick with a Maximum of 48 stores 48.
                        numCtrl.Value = Math.Max(numCtrl.Minimum, Math.Min(numCtrl.Maximum, (decimal)fd.Font.Size));
                        // When there is no check box, the bold choice from the dialog is dropped.
                        if (chkCtrl != null) chkCtrl.Checked = fd.Font.Bold;

                        string newStyle = "Regular";
                        if (fd.Font.Bold) newStyle = "Bold";

                        // The summary uses the clamped value, so it can differ from the size
                        // picked in the dialog.
                        lblCurrent.Text = string.Format("{0}, {1}pt, {2}", fd.Font.Name, (object)numCtrl.Value, newStyle);

                        // Live update
                        TabsLock();
                        // TabsLock runs before the update action, which for these cards is
                        // ProcessFont1 or ProcessFont2 as passed in by RefactorFontLayouts.
                        if (updateAction != null) updateAction.Invoke();
                    }
                }
            };

            card.Controls.Add(lbl);
            card.Controls.Add(lblCurrent);
            card.Controls.Add(btnChange);

            // Hide legacy inputs but keep them in the form so general Load/Save routines can pull them
            uFontCtrl.Visible = false;
            numCtrl.Visible = false;
            if (chkCtrl != null) chkCtrl.Visible = false;

            return card;
        }
    }
}
