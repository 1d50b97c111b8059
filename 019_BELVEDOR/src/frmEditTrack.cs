/*
 * Edits one track row of the main form's iGridFX grid. On load, ThisTrack's text fields fill the
 * controls, and volume, speed and pitch are read from the grid row. Each slider change updates
 * ThisTrack and pushes the new value to the live sound through frmMain. OK and Save copy
 * everything back into the grid row. Closing any other way re-applies the row's stored values to
 * the live sound. Every method finds the row by joining the bank, section and track numbers as
 * text and parsing the result, so bank 1, section 2, track 3 gives row 123.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using TalsaLio;
using TenTec.Windows.iGridLib;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;
using SharpLibrary.WinControls;

namespace BELVEDOR;

internal partial class frmEditTrack : Form
{
    /// <summary>
    /// FontRuler must run first because it sets bLargeFonts. LoadDisplay fills the text fields
    /// before LoadParams overwrites the three numeric values with the grid's stored ones.
    /// </summary>
    private void frmEditTrack_Load(object sender, System.EventArgs e)
    {
        FontRuler();
        if (this.bLargeFonts)
        {
            var lblFont = new Font("Tahoma", 5.0F, FontStyle.Regular);
            this.lblVolumeStatus.Font = lblFont;
            this.lblSpeedStatus.Font = lblFont;
            this.lblPitchStatus.Font = lblFont;
        }

        this.slVolSlider.TrackerImageList = this.slImgExGray;
        this.slSpeedSlider.TrackerImageList = this.slImgExBlk2;
        this.slPitchSlider.TrackerImageList = this.slImgExBlk2;
        LoadDisplay();
        LoadParams();
    }

    /// <summary>
    /// The replaced image is disposed unless it is the same instance being set. An image passed
    /// here must therefore not be used anywhere else afterwards. Passing null clears the picture
    /// and frees the old image.
    /// </summary>
    private void SetGraphic(System.Drawing.Image? img)
    {
        var previous = this.pbGraphic.BackgroundImage;
        this.pbGraphic.BackgroundImage = img;
        if (previous != null && !System.Object.ReferenceEquals(previous, img))
        {
            previous.Dispose();
        }
    }

    /// <summary>
    /// Cancel, the close box and any result other than OK re-apply the grid's stored values to the
    /// playing sound, undoing slider previews. Values written earlier with Save count as stored.
    /// </summary>
    private void frmEditTrack_FormClosed(object sender, FormClosedEventArgs e)
    {
        if (this.DialogResult != DialogResult.OK)
        {
            RestoreLiveSound();
        }

        SetGraphic(null);
    }

    /// <summary>
    /// Play is enabled only when the track has a path and that path equals the grid row's FullPath.
    /// A file chosen with the browse button therefore cannot be played until it has been written,
    /// because play requests go by row key.
    /// </summary>
    private void UpdatePlayButton()
    {
        int iRow = checked((int)Math.Round(Conversion.Val(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString())));
        string gridPath = AppForms.frmMain.iGridFX.Cells[iRow, "FullPath"].Text ?? "";
        this.btnPlay.Enabled = !string.IsNullOrEmpty(ThisTrack.Path)
            && (ThisTrack.Path ?? "") == (gridPath ?? "");
    }

    /// <summary>
    /// When the graphic text is empty, the existing picture is left as it is, so callers that
    /// change tracks clear it themselves. A graphic that fails to load leaves the picture blank
    /// without reporting an error.
    /// </summary>
    private void LoadDisplay()
    {
        this.txtFullPath.Text = ThisTrack.Path;
        this.txtName.Text = ThisTrack.Name;
        this.txtComment.Text = ThisTrack.Comment;
        this.txtLength.Text = modCommon.PlayTimeFormat(ThisTrack.Length);
        if (ThisTrack.LoopPlay)
        {
            this.chkLoop.Checked = true;
        }
        else
        {
            this.chkLoop.Checked = false;
        }

        this.txtGraphic.Text = modCommon.ParseGraphic(ThisTrack.GraphicPath);
        if (!string.IsNullOrEmpty(this.txtGraphic.Text))
        {
            try
            {
                SetGraphic(modCommon.LoadImageCopy(ThisTrack.GraphicPath, 0));
            }
            catch (System.Exception)
            {
                SetGraphic(null);
            }
        }

        UpdatePlayButton();
    }

    /// <summary>
    /// The numeric values always come from the grid, not from what ThisTrack held. Speed 90..110
    /// maps onto the 0..20 slider, so speed 100 sets the slider to 10.
    /// </summary>
    private void LoadParams()
    {
        int iRow = checked((int)Math.Round(Conversion.Val(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString())));
        ThisTrack.Volume = Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "Volume"].Value);
        ThisTrack.Speed = Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "Speed"].Value);
        ThisTrack.Pitch = Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "Pitch"].Value);
        this.slVolSlider.Value = ThisTrack.Volume;
        this.slSpeedSlider.Value = ThisTrack.Speed - 90;
        this.slPitchSlider.Value = GetPitchSlider(ThisTrack.Pitch);
    }

    /// <summary>
    /// Pitch outside 500..1500 falls back to 1000. The range then maps onto 0..200, so 1250 gives
    /// 250/5 + 100 = 150. UpdatePitch reverses this: 1000 + 150*5 - 500 = 1250.
    /// </summary>
    private int GetPitchSlider(int inPitch)
    {
        if (inPitch > 1500)
        {
            inPitch = 1000;
        }

        if (inPitch < 500)
        {
            inPitch = 1000;
        }

        return checked((int)Math.Round(((double)(inPitch - 1000) / 5D)) + 100);
    }

    /// <summary>
    /// The Delta calls come after the play request. They apply the current, possibly unsaved,
    /// slider values to whatever sound number the row holds at that point.
    /// </summary>
    private void btnPlay_Click(object sender, System.EventArgs e)
    {
        AppForms.frmMain.RequestPlay(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString());
        DeltaVolume();
        DeltaSpeed();
        DeltaPitch();
    }

    private void btnStop_Click(object sender, System.EventArgs e)
    {
        AppForms.frmMain.RequestStop(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString());
    }

    /// <summary>
    /// Only the in-memory track and the controls are reset. The grid row stays unchanged until OK
    /// or Save. The defaults are speed 100 (slider 10) and pitch 1000 (slider 100).
    /// </summary>
    private void btnClear_Click(object sender, System.EventArgs e)
    {
        var response = Interaction.MsgBox((object)"Blank this entry?", MsgBoxStyle.YesNo, (object)"Clear Entry");
        if (response != MsgBoxResult.Yes)
        {
            return;
        }

        ThisTrack.Name = "";
        ThisTrack.Comment = "";
        ThisTrack.Path = "";
        ThisTrack.GraphicPath = "";
        ThisTrack.Length = 0;
        ThisTrack.Volume = 100;
        this.slVolSlider.Value = 100;
        ThisTrack.Speed = 100;
        this.slSpeedSlider.Value = ThisTrack.Speed - 90;
        ThisTrack.Pitch = 1000;
        this.slPitchSlider.Value = 100;
        ThisTrack.LoopPlay = false;
        LoadDisplay();
    }

    /// <summary>
    /// A volume of 100 is the middle of the 0..200 slider and shows as 0 in the status label.
    /// </summary>
    private void lblVolZero_Click(object sender, System.EventArgs e)
    {
        ThisTrack.Volume = 100;
        this.slVolSlider.Value = ThisTrack.Volume;
        UpdateVolume();
    }

    /// <summary>
    /// Volume moves in steps of 2, while speed and pitch move in steps of 1.
    /// </summary>
    private void lblVolPlus_Click(object sender, System.EventArgs e)
    {
        var slider = this.slVolSlider;
        slider.Value += 2;
    }

    private void lblVolMinus_Click(object sender, System.EventArgs e)
    {
        var slider = this.slVolSlider;
        slider.Value -= 2;
    }

    private void lblSpeedZero_Click(object sender, System.EventArgs e)
    {
        ThisTrack.Speed = 100;
        this.slSpeedSlider.Value = ThisTrack.Speed - 90;
    }

    private void lblSpeedPlus_Click(object sender, System.EventArgs e)
    {
        var slider = this.slSpeedSlider;
        slider.Value += 1;
    }

    private void lblSpeedMinus_Click(object sender, System.EventArgs e)
    {
        var slider = this.slSpeedSlider;
        slider.Value -= 1;
    }

    private void slSpeedSlider_ValueChange(object sender, System.EventArgs e)
    {
        UpdateSpeed();
    }

    private void slPitchSlider_ValueChange(object sender, System.EventArgs e)
    {
        UpdatePitch();
    }

    private void lblPitchZero_Click(object sender, System.EventArgs e)
    {
        this.slPitchSlider.Value = 100;
    }

    private void lblPitchPlus_Click(object sender, System.EventArgs e)
    {
        var slider = this.slPitchSlider;
        slider.Value += 1;
    }

    private void lblPitchMinus_Click(object sender, System.EventArgs e)
    {
        var slider = this.slPitchSlider;
        slider.Value -= 1;
    }

    /// <summary>
    /// Measures "100" in the status label font. A width over 20 pixels, where the labels are about
    /// 22 wide, makes Load switch those labels to a 5-point font.
    /// </summary>
    private void FontRuler()
    {
        int strWidth = checked((int)Math.Round((double)this.CreateGraphics().MeasureString("100", this.lblSpeedStatus.Font).Width));
        if (strWidth > 20)
        {
            this.bLargeFonts = true;
        }
    }

    /// <summary>
    /// The label shows the offset from 100, so slider 150 reads "+50" and slider 0 reads "-99"
    /// through CalcVisualVolume.
    /// </summary>
    private void UpdateVolume()
    {
        ThisTrack.Volume = this.slVolSlider.Value;
        this.lblVolumeStatus.Text = CalcVisualVolume(ThisTrack.Volume - 100);
        DeltaVolume();
    }

    /// <summary>
    /// Slider 13 gives speed 103, which is shown as "+3".
    /// </summary>
    private void UpdateSpeed()
    {
        ThisTrack.Speed = 90 + this.slSpeedSlider.Value;
        this.lblSpeedStatus.Text = CalcVisualSpeed(ThisTrack.Speed);
        DeltaSpeed();
    }

    /// <summary>
    /// Slider 101 gives pitch 1005, an offset of 5, which is shown as "+0.5".
    /// </summary>
    private void UpdatePitch()
    {
        ThisTrack.Pitch = 1000 + (this.slPitchSlider.Value * 5) - 500;
        this.lblPitchStatus.Text = CalcVisualPitch(ThisTrack.Pitch - 1000);
        DeltaPitch();
    }

    /// <summary>
    /// The ends ±100 are shown as ±99, which keeps the text to three characters. Zero falls into
    /// the mVolume &lt; 1 branch and shows as "0" with no sign.
    /// </summary>
    public string CalcVisualVolume(int mVolume)
    {
        if (mVolume == 100)
        {
            return "+99";
        }
        else if (mVolume == -100)
        {
            return "-99";
        }
        else if (mVolume < 1)
        {
            return mVolume.ToString();
        }
        else
        {
            return "+" + mVolume.ToString();
        }
    }

    /// <summary>
    /// Speed 100 shows "0" and speed 95 shows "-5". Only values above 100 get a "+".
    /// </summary>
    public string CalcVisualSpeed(int mspeed)
    {
        if (mspeed > 100)
        {
            return "+" + (mspeed - 100).ToString();
        }
        else
        {
            return (mspeed - 100).ToString();
        }
    }

    /// <summary>
    /// The offset is shown in tenths. The -0.1 test gives zero and positive values a "+". Whole
    /// numbers get ".0" appended: 0 becomes "+0.0", 50 becomes "+5.0", 55 becomes "+5.5" and -50
    /// becomes "-5.0".
    /// </summary>
    public string CalcVisualPitch(int mPitchAdjust)
    {
        string strWork = null;
        if (mPitchAdjust > -0.1)
        {
            strWork = "+" + (mPitchAdjust / 10D).ToString();
        }
        else
        {
            strWork = (mPitchAdjust / 10D).ToString();
        }

        if (mPitchAdjust % 10 == 0)
        {
            strWork += ".0";
        }

        return strWork;
    }

    private void slVolSlider_ValueChange(object sender, System.EventArgs e)
    {
        UpdateVolume();
    }

    /// <summary>
    /// Callers treat a value of 0 or less as meaning the row has no live sound and skip every ABX
    /// call.
    /// </summary>
    private int GetSoundID()
    {
        int iRow = checked((int)Math.Round(Conversion.Val(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString())));
        return Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "SoundNumb"].Value);
    }

    /// <summary>
    /// Re-reads Volume, Speed and Pitch from the grid row and sends them to the live sound. The
    /// checked casts throw if a sound number, speed or pitch value does not fit in a short.
    /// </summary>
    private void RestoreLiveSound()
    {
        this.mySoundID = GetSoundID();
        if (this.mySoundID <= 0)
        {
            return;
        }

        int iRow = checked((int)Math.Round(Conversion.Val(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString())));
        int committedVolume = Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "Volume"].Value);
        int committedSpeed = Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "Speed"].Value);
        int committedPitch = Conversions.ToInteger(AppForms.frmMain.iGridFX.Cells[iRow, "Pitch"].Value);

        AppForms.frmMain.SetLiveVolume(this.mySoundID, committedVolume);
        AppForms.frmMain.ABX.SetSpeed(checked((short)this.mySoundID), checked((short)committedSpeed));
        AppForms.frmMain.ABX.SetPitch(checked((short)this.mySoundID), checked((short)committedPitch));
    }

    /// <summary>
    /// Each Delta method re-reads the sound number on every call, because the row's sound can start
    /// or stop while the form is open.
    /// </summary>
    private void DeltaVolume()
    {
        mySoundID = GetSoundID();
        if (mySoundID > 0)
        {
            AppForms.frmMain.SetLiveVolume(mySoundID, ThisTrack.Volume);
        }
    }

    private void DeltaSpeed()
    {
        mySoundID = GetSoundID();
        if (mySoundID > 0)
        {
            AppForms.frmMain.ABX.SetSpeed(checked((short)mySoundID), checked((short)ThisTrack.Speed));
        }
    }

    private void DeltaPitch()
    {
        mySoundID = GetSoundID();
        if (mySoundID > 0)
        {
            AppForms.frmMain.ABX.SetPitch(checked((short)mySoundID), checked((short)ThisTrack.Pitch));
        }
    }

    /// <summary>
    /// A changed path first stops the row's sound, so the old file is not left playing under the
    /// new entry. Name and comment come from the text boxes and loop from the checkbox, while
    /// everything else comes from ThisTrack. bWritten tells the caller that the grid was changed.
    /// </summary>
    private void WriteValues()
    {
        int iRow = checked((int)Math.Round(Conversion.Val(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString())));

        string gridPath = AppForms.frmMain.iGridFX.Cells[iRow, "FullPath"].Text ?? "";
        if (gridPath == null)
        {
            gridPath = "";
        }

        bool bPathChanged = gridPath != (ThisTrack.Path ?? "");
        if (bPathChanged)
        {
            AppForms.frmMain.RequestStop(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString());
        }

        iGrid grid = AppForms.frmMain.iGridFX;
        // Ready is 1 for a row with a path and 0 for a row without one.
        grid.Cells[iRow, "FullPath"].Value = ThisTrack.Path;
        grid.Cells[iRow, "Length"].Value = ThisTrack.Length;
        if (string.IsNullOrEmpty(ThisTrack.Path))
        {
            grid.Cells[iRow, "Ready"].Value = 0;
        }
        else
        {
            grid.Cells[iRow, "Ready"].Value = 1;
        }
        grid.Cells[iRow, "Name"].Value = this.txtName.Text;
        grid.Cells[iRow, "Comment"].Value = this.txtComment.Text;
        grid.Cells[iRow, "Graphic"].Value = ThisTrack.GraphicPath;
        if (this.chkLoop.Checked)
        {
            AppForms.frmMain.iGridFX.Cells[iRow, "Loop"].Value = 1;
            AppForms.frmMain.iGridFX.Cells[iRow, "VisualLength"].Value = "LOOP";
        }
        else
        {
            AppForms.frmMain.iGridFX.Cells[iRow, "Loop"].Value = 0;
            AppForms.frmMain.iGridFX.Cells[iRow, "VisualLength"].Value = modCommon.PlayTimeFormat(ThisTrack.Length);
        }

        grid.Cells[iRow, "Volume"].Value = ThisTrack.Volume;
        grid.Cells[iRow, "Speed"].Value = ThisTrack.Speed;
        grid.Cells[iRow, "Pitch"].Value = ThisTrack.Pitch;

        bWritten = true;
    }

    /// <summary>
    /// The designer gives this button DialogResult.OK. The form closes after the write, and
    /// FormClosed then leaves the live sound as it is.
    /// </summary>
    private void cmdOK_Click(object sender, System.EventArgs e)
    {
        WriteValues();
    }

    /// <summary>
    /// Writes without closing. The grid path now matches, so Play can become enabled.
    /// </summary>
    private void btnSave_Click(object sender, System.EventArgs e)
    {
        WriteValues();
        UpdatePlayButton();
    }

    private void cmdGraphicClear_Click(object sender, System.EventArgs e)
    {
        ThisTrack.GraphicPath = "";
        this.txtGraphic.Text = "";
        SetGraphic(null);
    }

    /// <summary>
    /// With no graphic yet, the dialog opens in the base path's graphics folder; otherwise it
    /// preselects the current file. Only an existing file is accepted. If that file then fails to
    /// load, the path is still kept but the picture stays empty.
    /// </summary>
    private void cmdPick_Click(object sender, System.EventArgs e)
    {
        this.OpenGraphicDialog.Multiselect = false;
        string iniFile = ThisTrack.GraphicPath;
        if (string.IsNullOrEmpty(iniFile))
        {
            this.OpenGraphicDialog.FileName = "";
            this.OpenGraphicDialog.InitialDirectory = modCommon.sBasePath + "graphics\\";
        }
        else
        {
            this.OpenGraphicDialog.FileName = iniFile;
        }

        if (this.OpenGraphicDialog.ShowDialog() != DialogResult.OK)
            return;

        iniFile = this.OpenGraphicDialog.FileName;
        if (string.IsNullOrEmpty(iniFile))
        {
            return;
        }

        if (System.IO.File.Exists(iniFile))
        {
            ThisTrack.GraphicPath = iniFile;
            this.txtGraphic.Text = modCommon.ParseGraphic(iniFile);
            try
            {
                SetGraphic(modCommon.LoadImageCopy(iniFile, 0));
            }
            catch (System.Exception)
            {
                SetGraphic(null);
            }
        }
    }

    /// <summary>
    /// With no track path, the dialog opens in the base path's sounds folder; otherwise it
    /// preselects the current file. Nothing changes unless the chosen file exists and passes
    /// IsPlayableFile.
    /// </summary>
    private void cmdBrowseFile_Click(object sender, System.EventArgs e)
    {
        this.OpenFileDialog.Multiselect = false;
        string iniFile = ThisTrack.Path;
        if (string.IsNullOrEmpty(iniFile))
        {
            this.OpenFileDialog.FileName = "";
            this.OpenFileDialog.InitialDirectory = modCommon.sBasePath + "sounds\\";
        }
        else
        {
            this.OpenFileDialog.FileName = iniFile;
        }

        if (this.OpenFileDialog.ShowDialog() != DialogResult.OK)
            return;

        iniFile = this.OpenFileDialog.FileName;
        if (string.IsNullOrEmpty(iniFile))
        {
            return;
        }

        if (System.IO.File.Exists(iniFile))
        {
            if (!modCommon.IsPlayableFile(iniFile))
            {
                Interaction.MsgBox("This file can't be played:\r\n" + iniFile, MsgBoxStyle.OkOnly, "File Error");
                return;
            }

            // The length is fetched before any ThisTrack field is touched, so a failure here
            // leaves the track as it was.
            int fileLength = Conversions.ToInteger(AppForms.frmMain.ABX.GetFileLength(modCommon.GetSafePath(iniFile)));

            // A new file resets the name from the file and clears the comment, graphic and loop
            // setting. None of this reaches the grid until it is written.
            ThisTrack.Path = iniFile;
            ThisTrack.Name = modCommon.ParseName(iniFile);
            ThisTrack.Comment = "";
            ThisTrack.GraphicPath = "";
            ThisTrack.LoopPlay = false;
            ThisTrack.Length = fileLength;

            SetGraphic(null);
            LoadDisplay();
        }
    }
}
