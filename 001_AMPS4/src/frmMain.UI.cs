/*
 * Event handlers for the two player decks and the fader panel of the main form. Each deck's
 * volume, speed, pitch and pitch-bend slider has step and reset labels that only move the slider;
 * the slider's ValueChange handler then forwards to UpdateVolume, UpdateSpeed or UpdatePitch with
 * deck index 1 or 2, which is also the index into Publics.SongPlaying. Stop, seek and play-mode
 * code work on that same SongPlaying entry and keep its buttons and progress bar in step with it.
 * Tab changes re-run the library filter. The fader editor keeps four iFade fields that mouse
 * dragging, presets and painting share, and CalcFader runs after each change.
 */
using PlayProgressBar4;
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;
using SharpLibrary.WinControls;

namespace AMPS4
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        /// <summary>
        /// Sets the stored volume to 100 first and then copies it into the slider, so the slider
        /// shows the value that was just stored.
        /// </summary>
        private void lblVolZero_Click(object sender, EventArgs e)
        {
            Publics.SongPlaying[1].Volume = 100;
            slVolSlider.Value = Publics.SongPlaying[1].Volume;
        }

        private void lblVolZero2_Click(object sender, EventArgs e)
        {
            Publics.SongPlaying[2].Volume = 100;
            slVolSlider2.Value = Publics.SongPlaying[2].Volume;
        }

        /// <summary>
        /// Returns early while bFLDNQ or AmpsPlayerPanel.RefreshingSliders is set, so slider values
        /// written in those phases never reach UpdateVolume. The other ValueChange handlers here
        /// use the same guard.
        /// </summary>
        private void slVolSlider_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdateVolume(1);
        }

        private void slVolSlider2_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdateVolume(2);
        }

        /// <summary>
        /// The plus and minus labels only move the slider, in steps of 2 for volume. Any update of
        /// the song comes through the ValueChange handler and its guard.
        /// </summary>
        private void lblVolPlus_Click(object sender, EventArgs e)
        {
            slVolSlider.Value += 2;
        }

        private void lblVolMinus_Click(object sender, EventArgs e)
        {
            slVolSlider.Value -= 2;
        }

        private void lblVolPlus2_Click(object sender, EventArgs e)
        {
            slVolSlider2.Value += 2;
        }

        private void lblVolMinus2_Click(object sender, EventArgs e)
        {
            slVolSlider2.Value -= 2;
        }

        private void slSpeedSlider_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdateSpeed(1, true);
        }

        private void slSpeedSlider2_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdateSpeed(2, true);
        }

        /// <summary>
        /// The reset position depends on AppState.iUseSsDSP. Any positive value gives 25, and zero
        /// or a negative value gives 10. Speed is also written straight to the song, while the
        /// slider change goes through the guarded handler.
        /// </summary>
        private void lblSpeedZero_Click(object sender, EventArgs e)
        {
            Publics.SongPlaying[1].Speed = 100;
            if (AppState.iUseSsDSP > 0)
            {
                slSpeedSlider.Value = 25;
            }
            else
            {
                slSpeedSlider.Value = 10;
            }
        }

        /// <summary>
        /// Speed, pitch and pitch-bend labels step by 1, where volume steps by 2.
        /// </summary>
        private void lblSpeedPlus_Click(object sender, EventArgs e)
        {
            slSpeedSlider.Value += 1;
        }

        private void lblSpeedMinus_Click(object sender, EventArgs e)
        {
            slSpeedSlider.Value -= 1;
        }

        private void lblSpeedZero2_Click(object sender, EventArgs e)
        {
            Publics.SongPlaying[2].Speed = 100;
            if (AppState.iUseSsDSP > 0)
            {
                slSpeedSlider2.Value = 25;
            }
            else
            {
                slSpeedSlider2.Value = 10;
            }
        }

        private void lblSpeedPlus2_Click(object sender, EventArgs e)
        {
            slSpeedSlider2.Value += 1;
        }

        private void lblSpeedMinus2_Click(object sender, EventArgs e)
        {
            slSpeedSlider2.Value -= 1;
        }

        /// <summary>
        /// Pitch and pitch-bend sliders both call UpdatePitch for the same deck, so that method has
        /// to read both sliders together.
        /// </summary>
        private void slPitchSlider_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdatePitch(1);
        }

        private void slPitchSlider2_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdatePitch(2);
        }

        private void lblPitchPlus_Click(object sender, EventArgs e)
        {
            slPitchSlider.Value += 1;
        }

        /// <summary>
        /// Here only iUseSsDSP equal to 2 selects 125, and every other value gives 75. This differs
        /// from the speed reset, where 1 already selects the alternative position.
        /// </summary>
        private void lblPitchZero_Click(object sender, EventArgs e)
        {
            if (AppState.iUseSsDSP == 2)
            {
                slPitchSlider.Value = 125;
            }
            else
            {
                slPitchSlider.Value = 75;
            }
        }

        private void lblPitchMinus_Click(object sender, EventArgs e)
        {
            slPitchSlider.Value -= 1;
        }

        private void lblPitchPlus2_Click(object sender, EventArgs e)
        {
            slPitchSlider2.Value += 1;
        }

        private void lblPitchZero2_Click(object sender, EventArgs e)
        {
            if (AppState.iUseSsDSP == 2)
            {
                slPitchSlider2.Value = 125;
            }
            else
            {
                slPitchSlider2.Value = 75;
            }
        }

        private void lblPitchMinus2_Click(object sender, EventArgs e)
        {
            slPitchSlider2.Value -= 1;
        }

        /// <summary>
        /// Stops the deck at index, which must be 1 or 2, and then resets its progress bar, its
        /// playlist lock, its play graphic and, if configured, its pitch bend. The grid's Tag must
        /// hold an IK_GridInfo, or the cast throws.
        /// </summary>
        private void PlayerStop(int index)
        {
            Publics.SongPlaying[index].StopPlay();
            // Called with true on stop, while the progress-bar seek handlers pass false.
            SignalVMMPosition(index, true);
            
            Publics.SongPlaying[index].playProgressBar.Val1 = 0;
            // Val2 is Length divided by 1000 and rounded with Math.Round's default to-even rule.
            // For example, 215400 gives 215 and 2500 gives 2.
            Publics.SongPlaying[index].playProgressBar.Val2 = (int)Math.Round(Publics.SongPlaying[index].Length / 1000.0);
            Publics.SongPlaying[index].playProgressBar.Value = 0;

            // stop locking the songlist row
            if (((IK_GridInfo)Publics.SongPlaying[index].grid.Tag).PlayListMode == PlayListModeEnum.Destructive)
            {
                ((IK_PlayListManager)((IK_GridInfo)Publics.SongPlaying[index].grid.Tag).manager).ItemLocked = -1;
            }
            // Only Destructive playlists lock a row, and writing -1 releases the lock.
            DoSetGraphicsPlay(Publics.SongPlaying[index].playButton, false);
            
            // released the pitchbend back to center on play stop
            if (modCommon.bPitchSnap)
            {
                // Each deck only snaps its own bend slider back to 75, and only when the slider
                // sits elsewhere. The slider change then goes through slPitchBend_ValueChange like
                // any other change.
                if (index == 1 && slPitchBend.Value != 75)
                {
                    slPitchBend.Value = 75;
                }
                else if (index == 2 && slPitchBend2.Value != 75)
                {
                    slPitchBend2.Value = 75;
                }
            }
        }

        /// <summary>
        /// Maps the click's x position in proportion to the song length.
        /// </summary>
        private void PlayProgressBar1_MouseDown(object sender, MouseEventArgs e)
        {
            // The decimal cast keeps the division from being integer division, which would give 0
            // for any click short of the right edge. For example, X 50 on a width of 200 with
            // Length 180000 gives 0.25 * 180000 = 45000.
            int val = (int)Math.Round(e.X / (decimal)PlayProgressBar1.Width * Publics.SongPlaying[1].Length);
            Publics.SongPlaying[1].PlayPosition = val;
            SignalVMMPosition(1, false);
        }

        private void PlayProgressBar2_MouseDown(object sender, MouseEventArgs e)
        {
            int val = (int)Math.Round(e.X / (decimal)PlayProgressBar2.Width * Publics.SongPlaying[2].Length);
            Publics.SongPlaying[2].PlayPosition = val;
            SignalVMMPosition(2, false);
        }

        /// <summary>
        /// 75 is the same centre value that PlayerStop snaps to.
        /// </summary>
        private void lblPitchBendZero_Click(object sender, EventArgs e)
        {
            slPitchBend.Value = 75;
        }

        private void lblPitchBendZero2_Click(object sender, EventArgs e)
        {
            slPitchBend2.Value = 75;
        }

        /// <summary>
        /// Shares the guard of the other sliders and ends in the same UpdatePitch call as the pitch
        /// slider.
        /// </summary>
        private void slPitchBend_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdatePitch(1);
        }

        private void slPitchBend2_ValueChange(object sender, EventArgs e)
        {
            if (bFLDNQ || AmpsPlayerPanel.RefreshingSliders)
                return;

            UpdatePitch(2);
        }

        private void lblPitchBPlus_Click(object sender, EventArgs e)
        {
            slPitchBend.Value += 1;
        }

        private void lblPitchBMinus_Click(object sender, EventArgs e)
        {
            slPitchBend.Value -= 1;
        }

        private void lblPitchBPlus2_Click(object sender, EventArgs e)
        {
            slPitchBend2.Value += 1;
        }

        private void lblPitchBMinus2_Click(object sender, EventArgs e)
        {
            slPitchBend2.Value -= 1;
        }

        /// <summary>
        /// The three mode buttons of deck 1 all go through LockPlayer1Mode. Deck 2 uses
        /// LockPlayer2Mode.
        /// </summary>
        private void btnModeAuto_Click(object sender, EventArgs e)
        {
            LockPlayer1Mode(PlayModeEnum.AutoPlay);
        }

        private void btnModePlay_Click(object sender, EventArgs e)
        {
            LockPlayer1Mode(PlayModeEnum.PlayStop);
        }

        private void btnModeLoop_Click(object sender, EventArgs e)
        {
            LockPlayer1Mode(PlayModeEnum.PlayLoop);
        }

        /// <summary>
        /// Stores the mode and repaints the three mode buttons of deck 1. It returns without doing
        /// anything when the mode is unchanged, so callers that need a repaint must first change
        /// PlayMode, as RefreshSkinButtons does.
        /// </summary>
        public void LockPlayer1Mode(PlayModeEnum iMode)
        {
            if (iMode == Publics.SongPlaying[1].PlayMode)
                return;
            
            Publics.SongPlaying[1].PlayMode = iMode;

            // The image list holds a pair per button: 0 and 1 for auto, 2 and 3 for play, 4 and 5
            // for loop. The higher index goes on the button whose mode is selected. Other modes,
            // such as Undefined, are stored but change no images.
            switch (iMode)
            {
                case PlayModeEnum.AutoPlay:
                    btnModeAuto.Appearance.Image = ImageListPlayMode.Images[1];
                    btnModePlay.Appearance.Image = ImageListPlayMode.Images[2];
                    btnModeLoop.Appearance.Image = ImageListPlayMode.Images[4];
                    break;
                case PlayModeEnum.PlayStop:
                    btnModeAuto.Appearance.Image = ImageListPlayMode.Images[0];
                    btnModePlay.Appearance.Image = ImageListPlayMode.Images[3];
                    btnModeLoop.Appearance.Image = ImageListPlayMode.Images[4];
                    break;
                case PlayModeEnum.PlayLoop:
                    btnModeAuto.Appearance.Image = ImageListPlayMode.Images[0];
                    btnModePlay.Appearance.Image = ImageListPlayMode.Images[2];
                    btnModeLoop.Appearance.Image = ImageListPlayMode.Images[5];
                    break;
            }
            // Backgrounds change only when bSkinPlayMode is set. Otherwise they keep whatever they
            // already had, and they follow the same index pairs as the foreground images.
            if (modCommon.bSkinPlayMode)
            {
                switch (iMode)
                {
                    case PlayModeEnum.AutoPlay:
                        btnModeAuto.Appearance.ImageBackground = ImageListPlayModeBack.Images[1];
                        btnModePlay.Appearance.ImageBackground = ImageListPlayModeBack.Images[2];
                        btnModeLoop.Appearance.ImageBackground = ImageListPlayModeBack.Images[4];
                        break;
                    case PlayModeEnum.PlayStop:
                        btnModeAuto.Appearance.ImageBackground = ImageListPlayModeBack.Images[0];
                        btnModePlay.Appearance.ImageBackground = ImageListPlayModeBack.Images[3];
                        btnModeLoop.Appearance.ImageBackground = ImageListPlayModeBack.Images[4];
                        break;
                    case PlayModeEnum.PlayLoop:
                        btnModeAuto.Appearance.ImageBackground = ImageListPlayModeBack.Images[0];
                        btnModePlay.Appearance.ImageBackground = ImageListPlayModeBack.Images[2];
                        btnModeLoop.Appearance.ImageBackground = ImageListPlayModeBack.Images[5];
                        break;
                }
            }
        }
        
        /// <summary>
        /// Reapplies the mode images and play and pause graphics for both decks after
        /// RebuildModeIcons. Any exception stops the remaining steps and is logged at Error level
        /// without being rethrown.
        /// </summary>
        public void RefreshSkinButtons()
        {
            try
            {
                RebuildModeIcons();
                PlayModeEnum mode1 = Publics.SongPlaying[1].PlayMode;
                // Setting the mode to Undefined gets past the unchanged-mode check in
                // LockPlayer1Mode, so the saved mode is painted again with the rebuilt icons.
                Publics.SongPlaying[1].PlayMode = PlayModeEnum.Undefined;
                LockPlayer1Mode(mode1);

                PlayModeEnum mode2 = Publics.SongPlaying[2].PlayMode;
                Publics.SongPlaying[2].PlayMode = PlayModeEnum.Undefined;
                LockPlayer2Mode(mode2);

                // A deck with no playButton is skipped. When playButton is set, pauseButton is
                // used as well.
                if (Publics.SongPlaying[1].playButton != null)
                {
                    DoSetGraphicsPlay(Publics.SongPlaying[1].playButton, Publics.SongPlaying[1].State == SongPlayState.Playing);
                    DoSetGraphicsPause(Publics.SongPlaying[1].pauseButton, Publics.SongPlaying[1].State == SongPlayState.Paused);
                }
                if (Publics.SongPlaying[2].playButton != null)
                {
                    DoSetGraphicsPlay(Publics.SongPlaying[2].playButton, Publics.SongPlaying[2].State == SongPlayState.Playing);
                    DoSetGraphicsPause(Publics.SongPlaying[2].pauseButton, Publics.SongPlaying[2].State == SongPlayState.Paused);
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
            }
        }
        
        /// <summary>
        /// Mirrors LockPlayer1Mode for deck 2, using the same image indices on the btnMode...2
        /// buttons.
        /// </summary>
        private void LockPlayer2Mode(PlayModeEnum iMode)
        {
            if (iMode == Publics.SongPlaying[2].PlayMode)
                return;
            
            Publics.SongPlaying[2].PlayMode = iMode;
            switch (iMode)
            {
                case PlayModeEnum.AutoPlay:
                    btnModeAuto2.Appearance.Image = ImageListPlayMode.Images[1];
                    btnModePlay2.Appearance.Image = ImageListPlayMode.Images[2];
                    btnModeLoop2.Appearance.Image = ImageListPlayMode.Images[4];
                    break;
                case PlayModeEnum.PlayStop:
                    btnModeAuto2.Appearance.Image = ImageListPlayMode.Images[0];
                    btnModePlay2.Appearance.Image = ImageListPlayMode.Images[3];
                    btnModeLoop2.Appearance.Image = ImageListPlayMode.Images[4];
                    break;
                case PlayModeEnum.PlayLoop:
                    btnModeAuto2.Appearance.Image = ImageListPlayMode.Images[0];
                    btnModePlay2.Appearance.Image = ImageListPlayMode.Images[2];
                    btnModeLoop2.Appearance.Image = ImageListPlayMode.Images[5];
                    break;
            }
            if (modCommon.bSkinPlayMode)
            {
                switch (iMode)
                {
                    case PlayModeEnum.AutoPlay:
                        btnModeAuto2.Appearance.ImageBackground = ImageListPlayModeBack.Images[1];
                        btnModePlay2.Appearance.ImageBackground = ImageListPlayModeBack.Images[2];
                        btnModeLoop2.Appearance.ImageBackground = ImageListPlayModeBack.Images[4];
                        break;
                    case PlayModeEnum.PlayStop:
                        btnModeAuto2.Appearance.ImageBackground = ImageListPlayModeBack.Images[0];
                        btnModePlay2.Appearance.ImageBackground = ImageListPlayModeBack.Images[3];
                        btnModeLoop2.Appearance.ImageBackground = ImageListPlayModeBack.Images[4];
                        break;
                    case PlayModeEnum.PlayLoop:
                        btnModeAuto2.Appearance.ImageBackground = ImageListPlayModeBack.Images[0];
                        btnModePlay2.Appearance.ImageBackground = ImageListPlayModeBack.Images[2];
                        btnModeLoop2.Appearance.ImageBackground = ImageListPlayModeBack.Images[5];
                        break;
                }
            }
        }

        
        private void uTabsTop_SelectedTabChanged(object sender, Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs e)
        {
            // cancel processing only during form load
            if (bFLDNQ) return;

            DoSetNewTab(true);
        }

        /// <summary>
        /// Re-runs the library filter for the selected tab. When bReload is true it first rebuilds
        /// the sub tabs and tries to reselect the previous sub tab by its text. It does nothing
        /// while the library is loading or while an earlier call is still running.
        /// </summary>
        private void DoSetNewTab(bool bReload)
        {
            // allow the LIBRARY initialization to complete
            if (library.Loading) return;

            // reentry during prior processing?
            if (bProcessingTabs) return;

            // Selecting sub tabs below may raise tab events that call back in. The flag turns
            // those calls away, and the finally block clears it even on an exception.
            bProcessingTabs = true;

            try
            {
                // exit multi-item selection
                if (iGridLibrary.SelectedRows.Count > 1)
                    iGridLibrary.PerformAction(iGActions.ClearSelection);

                // keep track of SELECTED main tabs, so we know what to RESELECT
                if (uTabsTop.SelectedTab != null)
                    iTabLevel = uTabsTop.SelectedTab.Index;

                // Only a reload rebuilds the sub tabs, and the first tab is selected as a fallback
                // before any restore.
                if (bReload)
                {
                    //change of primary tab requires we remember the original sub tabs selection
                    //if possible we use the original sub tabs selection after the change
                    string sBackupSubTab = null;
                    // No sub tab is remembered when bShowSubTabs is off, so the first sub tab
                    // stays selected.
                    if (bShowSubTabs)
                    {
                        if (uTabsBtm.SelectedTab != null)
                            sBackupSubTab = uTabsBtm.SelectedTab.Text;
                    }

                    DoPopulateSubTabs();

                    // make sure there is always at least one button selected
                    if (uTabsBtm.Tabs.Count > 0)
                        uTabsBtm.Tabs[0].Selected = true;

                    if (sBackupSubTab != null)
                    {
                        // The single | evaluates both sides. The old sub tab is restored unless
                        // top tab 0 is selected and bForceTabReset is set. uTabsTop must have at
                        // least one tab for this index.
                        if (!uTabsTop.Tabs[0].Selected |
                            !modCommon.bForceTabReset)
                        {
                            // Matches by text, and the first tab with equal text wins. The ?? ""
                            // treats a null tab text as empty.
                            foreach (UltraTab Tt in uTabsBtm.Tabs)
                            {
                                if ((Tt.Text ?? "") == (sBackupSubTab ?? ""))
                                {
                                    Tt.Selected = true;
                                    break;
                                }
                            }
                        }
                    }
                }

                // Skipped while bFLDNQ is set, even when this method is called directly rather
                // than from the tab event.
                if (!bFLDNQ)
                {
                    // result of earlier codebase logic, forces a refresh regardless of existing query text
                    sQueryLast = "*";
                    DoFilterRequest(false);
                    FocusGrid();
                }
            }
            finally
            {
                bProcessingTabs = false;
            }
        }

        
        /// <summary>
        /// Left button drags the red line and right button drags the blue line. Pressing both sets
        /// both flags.
        /// </summary>
        private void picFade_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                bDrawRed = true;

            if (e.Button == MouseButtons.Right)
                bDrawBlue = true;
        }

        /// <summary>
        /// Draws the two fade polylines in unscaled coordinates, where y 25 is the top level and y
        /// 55 the bottom. ScaleTransform enlarges them by FaderBoxScale, and the saved Graphics
        /// state is restored so the transform does not stay in effect after this handler.
        /// </summary>
        private void picFade_Paint(object sender, PaintEventArgs e)
        {
            var cRedPen = new Pen(FaderScale.cMyFadeRed, 3);
            var cBluePen = new Pen(FaderScale.cMyFadeBlue, 3);
            // Blue rises from the bottom at BlueA to the top at BlueB and runs on to x 148, both
            // points shifted right by 2. Red runs along the top from x 3 to RedA and then falls to
            // the bottom at RedB.
            var cBlu = new Point[] { new Point(iFadeBlueA + 2, 55), new Point(iFadeBlueB + 2, 25), new Point(148, 25) };
            var cRed = new Point[] { new Point(3, 25), new Point(iFadeRedA, 25), new Point(iFadeRedB, 55) };
            var saveState = e.Graphics.Save();
            e.Graphics.ScaleTransform(FaderScale.FaderBoxScale, FaderScale.FaderBoxScale);
            e.Graphics.DrawLines(cBluePen, cBlu);
            e.Graphics.DrawLines(cRedPen, cRed);
            e.Graphics.Restore(saveState);
            cRedPen.Dispose();
            cBluePen.Dispose();
        }

        /// <summary>
        /// Both flags are cleared on any button release, and CalcFader runs once per drag rather
        /// than on every move.
        /// </summary>
        private void picFade_MouseUp(object sender, MouseEventArgs e)
        {
            bDrawRed = false;
            bDrawBlue = false;
            CalcFader();
        }

        private void picFade_MouseMove(object sender, MouseEventArgs e)
        {
            // Converts the mouse position back to the unscaled coordinates used by Paint and the
            // Calculate methods. For example, with a scale of 2, e.X 90 becomes 45.
            int x = (int)Math.Round(e.X / FaderScale.FaderBoxScale);
            int y = (int)Math.Round(e.Y / FaderScale.FaderBoxScale);
            // Only every third unscaled x is processed, so x 45 is handled and 46 and 47 are
            // ignored. This cuts recalculations and repaints.
            if ((x % 3) != 0) return;
            if (bDrawRed)
            {
                CalculateRed(x, y);
                picFade.Refresh();
            }
            if (bDrawBlue)
            {
                CalculateBlue(x, y);
                picFade.Refresh();
            }
        }

        /// <summary>
        /// Clamps x to 3..148. A point above y 30 moves the top corner RedA, and otherwise it moves
        /// the bottom corner RedB, which also has a floor of 75.
        /// </summary>
        private void CalculateRed(int x, int y)
        {
            int i = x;
            if (i < 3)
                i = 3;
            if (i > 148)
                i = 148;
            if (y < 30)
            {
                iFadeRedA = i;
            }
            else
            {
                if (i < 75)
                    i = 75;
                iFadeRedB = i;
            }
            // Keeps RedA at or below RedB. For example, with RedA 100, dragging the bottom to x 60
            // gives 75, and then RedB is raised to 100. Dragging the top to 140 while RedB is 120
            // pushes RedB to 140.
            if (iFadeRedA > iFadeRedB)
                iFadeRedB = iFadeRedA;
            if (iFadeRedB < iFadeRedA)
                iFadeRedA = iFadeRedB;
        }

        /// <summary>
        /// Clamps x to 3..148 like red, but without the ordering step.
        /// </summary>
        private void CalculateBlue(int x, int y)
        {
            int i = x;
            if (i < 3)
                i = 3;
            if (i > 148)
                i = 148;
            // The top corner BlueB is kept within 75..148 and the bottom corner BlueA within
            // 3..75, so BlueA can never pass BlueB.
            if (y < 30)
            {
                if (i < 75)
                    i = 75;
                iFadeBlueB = i;
            }
            else
            {
                if (i > 75)
                    i = 75;
                iFadeBlueA = i;
            }
        }

        /// <summary>
        /// Copies a stored preset into the four fade fields, repaints, then recalculates as a mouse
        /// release would. Preset values do not pass through the Calculate clamps, and index is not
        /// range-checked.
        /// </summary>
        public void ApplyFaderPreset(int index)
        {
            // An empty preset slot leaves the current fade unchanged.
            if (modFader.FaderPresets[index] == null) return;

            iFadeRedA = modFader.FaderPresets[index].RedA;
            iFadeRedB = modFader.FaderPresets[index].RedB;
            iFadeBlueA = modFader.FaderPresets[index].BlueA;
            iFadeBlueB = modFader.FaderPresets[index].BlueB;
            picFade.Refresh();
            CalcFader();
        }

        /// <summary>
        /// Only a left click applies preset 1. Each of the six preset boxes follows this pattern,
        /// with painting delegated to modFader.PaintPresetButton for its own slot.
        /// </summary>
        private void picFade1_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ApplyFaderPreset(1);
        }

        private void picFade1_Paint(object sender, PaintEventArgs e)
        {
            modFader.PaintPresetButton(e, modFader.FaderPresets[1]);
        }

        private void picFade2_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ApplyFaderPreset(2);
        }

        private void picFade2_Paint(object sender, PaintEventArgs e)
        {
            modFader.PaintPresetButton(e, modFader.FaderPresets[2]);
        }

        private void picFade3_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ApplyFaderPreset(3);
        }

        private void picFade3_Paint(object sender, PaintEventArgs e)
        {
            modFader.PaintPresetButton(e, modFader.FaderPresets[3]);
        }

        private void picFade4_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ApplyFaderPreset(4);
        }
        
        private void picFade4_Paint(object sender, PaintEventArgs e)
        {
            modFader.PaintPresetButton(e, modFader.FaderPresets[4]);
        }

        private void picFade5_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ApplyFaderPreset(5);
        }

        private void picFade5_Paint(object sender, PaintEventArgs e)
        {
            modFader.PaintPresetButton(e, modFader.FaderPresets[5]);
        }

        private void picFade6_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ApplyFaderPreset(6);
        }

        private void picFade6_Paint(object sender, PaintEventArgs e)
        {
            modFader.PaintPresetButton(e, modFader.FaderPresets[6]);
        }

        /// <summary>
        /// The display-language code is compared exactly with "HEB". For that language the text
        /// comes from the lblHakol label of modCommon.fTranslate, and for every other language it
        /// is the literal "All".
        /// </summary>
        private static string RequestTabsAllText()
        {
            if (AppState.sDisplayLanguage == "HEB")
            {
                return modCommon.fTranslate.lblHakol.Text;
            }
            else
            {
                return "All";
            }
        }
    }
}
