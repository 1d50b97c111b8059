/*
 * Runs part of the main window's docking layout, the Mini-FX sound-effect panel and a startup
 * config check. Mini-FX track data lives in modCommon.FxBoss.Tracks, which is loaded from and
 * saved to AppState.iniMiniFx. Up to ten MiniFxMediaObject controls on pnlMiniFxCanvas show one
 * bank of ten tracks at a time. PrepareMiniFx runs first: it builds the track list, creates the
 * controls and wires the bank buttons; ShowFxBank then maps each control slot to an absolute track
 * index stored in the control's objID. The play, stop, edit and drop handlers find their track
 * through objID, update both the control and the track, start and stop audio through
 * modCommon.fAudio, and persist changes through SaveMiniFxNow.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinDock;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Lifts the layout lock by clearing the size limits on a fixed set of dock panes and
        /// letting the player and logo panes resize, then opens the panel designer or reuses one
        /// that is already open.
        /// </summary>
        private void mnuWindowUnlock_Click(object sender, EventArgs e)
        {
            Size size = new Size(0, 0);

            // A positive maximum height means the player pane was held to a fixed height, so the
            // pane is stretched to that height before the limits below are cleared.
            if (DockManager.ControlPanes[pnlPlayer].MaximumSize.Height > 0)
            {
                DockManager.ControlPanes[pnlPlayer].Size = new Size(DockManager.ControlPanes[pnlPlayer].Size.Width, DockManager.ControlPanes[pnlPlayer].MaximumSize.Height);
            }

            DockManager.ControlPanes[pnlPlayer].MinimumSize = size;
            DockManager.ControlPanes[pnlPlayer].MaximumSize = size;
            DockManager.ControlPanes[pnlPlayer].Settings.AllowResize = DefaultableBoolean.True;

            if (DockManager.ControlPanes[pnlPlayer2].MaximumSize.Height > 0)
            {
                DockManager.ControlPanes[pnlPlayer2].Size = new Size(DockManager.ControlPanes[pnlPlayer2].Size.Width, DockManager.ControlPanes[pnlPlayer2].MaximumSize.Height);
            }

            DockManager.ControlPanes[pnlPlayer2].MinimumSize = size;
            DockManager.ControlPanes[pnlPlayer2].MaximumSize = size;
            DockManager.ControlPanes[pnlSearch].MinimumSize = size;
            DockManager.ControlPanes[pnlSearch].MaximumSize = size;
            DockManager.ControlPanes[pnlShow].MinimumSize = size;
            DockManager.ControlPanes[pnlShow].MaximumSize = size;
            DockManager.ControlPanes[pnlFader].MinimumSize = size;
            DockManager.ControlPanes[pnlFader].MaximumSize = size;
            DockManager.ControlPanes[pnlFadePre].MinimumSize = size;
            DockManager.ControlPanes[pnlFadePre].MaximumSize = size;
            DockManager.ControlPanes[pnlClock].MinimumSize = size;
            DockManager.ControlPanes[pnlClock].MaximumSize = size;
            DockManager.ControlPanes[pnlCalendar].MinimumSize = size;
            DockManager.ControlPanes[pnlCalendar].MaximumSize = size;
            DockManager.ControlPanes[pnlSpacer0].MinimumSize = size;
            DockManager.ControlPanes[pnlSpacer0].MaximumSize = size;
            DockManager.ControlPanes[pnlSpacer1].MinimumSize = size;
            DockManager.ControlPanes[pnlSpacer1].MaximumSize = size;
            DockManager.ControlPanes[pnlSpacer2].MinimumSize = size;
            DockManager.ControlPanes[pnlSpacer2].MaximumSize = size;
            DockManager.ControlPanes[pnlSpacer3].MinimumSize = size;
            DockManager.ControlPanes[pnlSpacer3].MaximumSize = size;
            DockManager.ControlPanes[pnlSpacer4].MinimumSize = size;
            DockManager.ControlPanes[pnlSpacer4].MaximumSize = size;

            DockManager.ControlPanes[pnlLogo].MinimumSize = size;
            DockManager.ControlPanes[pnlLogo].MaximumSize = size;
            // Only the logo pane is also allowed to dock as a tab; the other panes just have their
            // limits cleared.
            DockManager.ControlPanes[pnlLogo].Settings.AllowDockAsTab = DefaultableBoolean.True;
            DockManager.ControlPanes[pnlLogo].Settings.AllowResize = DefaultableBoolean.True;

            // Only one designer window is kept: an open frmPanelDesign is brought to the front
            // instead of a second being created.
            bool bExists = false;
            foreach (Form f in Application.OpenForms)
                if (f is frmPanelDesign)
                {
                    bExists = true;
                    f.BringToFront();
                    break;
                }

            if (!bExists)
            {
                // The warning appears unless the registry setting PanelDesignerPrompt converts to
                // false, and a missing setting defaults to "1". Any result other than OK leaves
                // the designer closed, although the pane limits above have already been lifted.
                if (Conversions.ToBoolean(modReg.ReadSetting("Options", "PanelDesignerPrompt", "1")))
                {
                    using (frmPanelDesignerWarning dlg = new frmPanelDesignerWarning())
                    {
                        if (dlg.ShowDialog(this) != DialogResult.OK) return;
                    }
                }

                // The designer is shown modeless with this form as owner, so the main window stays
                // usable while panels are arranged.
                new frmPanelDesign().Show(this);
            }
        }

        private void iGridPlayList1_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Switches the Mini-FX pane on its Closed state and keeps the menu check mark matching the
        /// pane after the switch.
        /// </summary>
        private void mnuWinProShowPlayerFx_Click(object sender, EventArgs e)
        {
            var pane = DockManager.ControlPanes[pnlMiniFx];

            if (pane.Closed) // if is hidden, show
            {
                pane.Show();
                DockManager.ControlPanes[pnlMiniFx].Show();
                mnuWinProShowPlayerFx.Checked = true;
            }

            else  //if it is visible, hide
            {
                pane.Close();
                DockManager.ControlPanes[pnlMiniFx].Close();
                mnuWinProShowPlayerFx.Checked = false;
            }
        }

        /// <summary>
        /// Uses the same show or hide switch as the Mini-FX menu item, here for the group-info
        /// pane.
        /// </summary>
        private void mnuWinProShowGroupInfo_Click(object sender, EventArgs e)
        {
            var pane = DockManager.ControlPanes[pnlGroupInfo];

            if (pane.Closed) // if is hidden, show
            {
                pane.Show();
                DockManager.ControlPanes[pnlGroupInfo].Show();
                mnuWinProShowGroupInfo.Checked = true;
            }
            else  //if it is visible, hide
            {
                pane.Close();
                DockManager.ControlPanes[pnlGroupInfo].Close();
                mnuWinProShowGroupInfo.Checked = false;
            }
        }

        private void pnlGroupInfo_Resize(object sender, EventArgs e)
        {
            // The label keeps a 4 pixel margin on each side; sizes at or below 20
            // are skipped.
            if (pnlGroupInfo.Width > 20) {
                // For example, a 200 by 60 panel gives a 192 by 52 label.
                lblGroupName.Width = pnlGroupInfo.Width - 8;
            }

            if (pnlGroupInfo.Height > 20) {
                lblGroupName.Height = pnlGroupInfo.Height - 8;
            }
        }

        private void pnlGroupInfo_Paint(object sender, PaintEventArgs e)
        {

        }

        /// <summary>
        /// Opens the font dialog loaded with the label's current font and colour. Any result other
        /// than Cancel applies both to the label and writes them into the myGroupFont and
        /// myGroupFontColor settings entries.
        /// </summary>
        private void lblGroupName_Click(object sender, EventArgs e)
        {
            FontDialog1.Font = lblGroupName.Font;
            FontDialog1.Color = lblGroupName.ForeColor;
            if (FontDialog1.ShowDialog(this) != DialogResult.Cancel)
            {
                lblGroupName.Font = FontDialog1.Font;
                lblGroupName.ForeColor = FontDialog1.Color;
                AMPS4.Properties.Settings.Default["myGroupFontColor"] = FontDialog1.Color;
                AMPS4.Properties.Settings.Default["myGroupFont"] = FontDialog1.Font;
            }
        }

        /// <summary>
        /// Builds the Mini-FX state from the ini file: it reads the player count, creates one
        /// FXhandler per player with its stored path and name, adds display controls for a single
        /// bank, and shows bank 0.
        /// </summary>
        private void PrepareMiniFx()
        {
            // Right-to-left is switched off on the canvas itself; each control gets its own
            // direction from the display language in AddFxObject.
            pnlMiniFxCanvas.RightToLeft = RightToLeft.No;
            pnlMiniFxCanvas.AutoScroll = false;

            // Conversion.Val reads the leading number of the setting and yields 0 for text that is
            // not numeric, which the clamp below raises to 3. A fractional value is rounded to the
            // nearest whole number.
            int count = checked((int)System.Math.Round(Conversion.Val(AppState.iniMiniFx.GetSetting("General/PlayerCount", "3"))));
            if (count < 3)
            {
                count = 3;
            }

            if (count > 100)
            {
                count = 100;
            }

            // Counts above ten are padded to whole banks so every bank is full: 25 becomes
            // ceil(2.5) * 10 = 30 and 91 becomes 100, while 7 stays 7 because it fits in one bank.
            if (count > 10)
            {
                // Round up to whole banks of ten.
                count = checked((int)System.Math.Round(System.Math.Ceiling(count / 10d) * 10d));
                if (count > 100)
                {
                    count = 100;
                }
            }

            modCommon.iFXMiniPlayerCount = count;
            // Conversions.ToBoolean accepts numeric strings, so "0" reads as unlocked and any
            // other number as locked.
            modCommon.bFXLocked = Conversions.ToBoolean(AppState.iniMiniFx.GetSetting("General/Locked", "0"));
            // The list is rebuilt from scratch. A track's position in it is its absolute index,
            // and objID holds the same value.
            modCommon.FxBoss.Tracks = new List<FXhandler>();

            for (int index = 0; index <= checked(modCommon.iFXMiniPlayerCount - 1); index = checked(index + 1))
            {
                var track = new FXhandler();
                track.objID = index;
                modCommon.FxBoss.Tracks.Add(track);

                // Ini sections are one-based, so track 0 reads Player1/FullPath and
                // Player1/DisplayName, the same names DoSaveMiniFx writes.
                string id = "Player" + checked(index + 1).ToString();
                string fullPath = AppState.iniMiniFx.GetSetting(id + "/FullPath", "");
                // A track with no stored path keeps FullPath and SafePath unset; ShowFxBank shows
                // such a track with empty paths, and MiniFx_ClickPlay ignores it.
                if (!string.IsNullOrEmpty(fullPath))
                {
                    track.FullPath = fullPath;
                    track.DisplayName = AppState.iniMiniFx.GetSetting(id + "/DisplayName", "<...>");
                    if (string.IsNullOrEmpty(track.DisplayName))
                    {
                        track.DisplayName = "<...>";
                    }

                    // A file that is not found keeps its FullPath and name, so the entry survives
                    // the next save, but SafePath stays unset and the slot cannot play. Exceptions
                    // from the file check or from GetSafePath are dropped, so one bad path does
                    // not stop the remaining tracks from loading.
                    try
                    {
                        if (System.IO.File.Exists(fullPath))
                        {
                            track.SafePath = FileHelpers.GetSafePath(fullPath);
                        }
                        else
                        {
                            AppState.Log("Mini-FX: " + fullPath + " not found; kept for the next start", AppState.LogLevels.Warning);
                        }
                    }
                    catch (Exception)
                    {
                    }
                }

                // This also covers tracks with no stored path, so every track ends up with the
                // placeholder name at least.
                if (string.IsNullOrEmpty(track.DisplayName))
                {
                    track.DisplayName = "<...>";
                }
            }

            // Controls are created for one bank only; with more than ten tracks, the same ten
            // controls are reused for every bank.
            int displayTarget = System.Math.Min(modCommon.iFXMiniPlayerCount, 10);
            for (int i = 0; i <= checked(displayTarget - 1); i = checked(i + 1))
            {
                AddFxObject(i);
            }

            modCommon.iFXCurrentBank = 0;
            // The bank strip with the up and down buttons is shown only when there is more than
            // one bank.
            pnlFXtop.Visible = modCommon.iFXMiniPlayerCount > 10;
            btnFxBankDown.Click += FxBankDown;
            btnFxBankUp.Click += FxBankUp;
            ShowFxBank(0);
        }

        /// <summary>
        /// Creates one hidden display control for a canvas slot and hooks its events to this form.
        /// Its objID starts as the slot number, and ShowFxBank later replaces it with the absolute
        /// track index and makes the control visible.
        /// </summary>
        private void AddFxObject(int slotIndex)
        {
            var mfx = new MiniFxMediaObject.MiniFxMediaObject();
            pnlMiniFxCanvas.Controls.Add(mfx);
            mfx.objID = slotIndex;
            mfx.Locked = modCommon.bFXLocked;

            // With the Hebrew display language the control uses right-to-left layout.
            if (AppState.sDisplayLanguage == "HEB")
            {
                mfx.RightToLeft = RightToLeft.Yes;
            }
            else
            {
                mfx.RightToLeft = RightToLeft.No;
            }

            mfx.Visible = false;
            mfx.ClickPlay += MiniFx_ClickPlay;
            mfx.ClickStop += MiniFx_ClickStop;
            mfx.ClickEdit += MiniFx_ClickEdit;
            mfx.DropEvent += MiniFx_DropEvent;
        }

        /// <summary>
        /// Shows one bank by reusing the canvas controls in their collection order, so slot n shows
        /// track bankIndex * 10 + n. With 25 tracks and bank 2, bankStart is 20 and shown is
        /// min(10, 5) = 5; slots 0 to 4 show tracks 20 to 24, and slots 5 to 9 are hidden.
        /// </summary>
        private void ShowFxBank(int bankIndex)
        {
            modCommon.iFXCurrentBank = bankIndex;
            int bankStart = checked(bankIndex * 10);
            int shown = System.Math.Min(10, checked(modCommon.iFXMiniPlayerCount - bankStart));
            if (shown < 0)
            {
                shown = 0;
            }

            // Control width is the canvas width less 2 pixels, with a floor of 100, the same rule
            // pnlMiniFxCanvas_Resize uses.
            int w = checked(pnlMiniFxCanvas.Width - 2);
            if (w < 100)
            {
                w = 100;
            }

            int slot = 0;
            foreach (Control ctl in pnlMiniFxCanvas.Controls)
            {
                var mfx = (MiniFxMediaObject.MiniFxMediaObject)ctl;
                int trackIndex = checked(bankStart + slot);
                if (slot < shown && trackIndex < modCommon.FxBoss.Tracks.Count)
                {
                    var track = modCommon.FxBoss.Tracks[trackIndex];
                    // objID is set to the absolute track index, which the play, stop, edit and
                    // drop handlers and FxPlayerProgress and FxPlayerReset all use to find the
                    // track.
                    mfx.objID = trackIndex;
                    mfx.FullPath = track.FullPath ?? "";
                    mfx.SafePath = track.SafePath ?? "";
                    mfx.DisplayName = track.DisplayName ?? "<...>";

                    // The active look follows the track's stored play state, so a sound that kept
                    // playing while another bank was shown appears active when its bank returns.
                    if (track.PlayStatus == FXPlayState.isPlaying)
                    {
                        mfx.DisplayActive();
                    }
                    else
                    {
                        mfx.DisplayReset();
                    }

                    // Rows are 42 pixels tall on a 46-pixel pitch, leaving a 4-pixel gap between
                    // them; slot 3 sits at top 138.
                    int top = checked(slot * 46);
                    mfx.Size = new Size(w, 42);
                    mfx.Location = new Point(0, top);
                    mfx.LayoutControls();
                    mfx.Visible = true;
                }
                else
                {
                    mfx.Visible = false;
                }

                slot = checked(slot + 1);
            }

            if (modCommon.iFXMiniPlayerCount > 10)
            {
                // lastBank is the zero-based index of the last bank, so 25 tracks give ceil(2.5) -
                // 1 = 2. The label is one-based, so bank 2 of 25 reads "Bank 3: 21-25", and the
                // button states stop paging past either end.
                int lastBank = checked((int)System.Math.Round(System.Math.Ceiling(modCommon.iFXMiniPlayerCount / 10d)) - 1);
                lblFxBank.Text = "Bank " + checked(bankIndex + 1).ToString() + ": " + checked(bankStart + 1).ToString() + "-" + System.Math.Min(checked(bankStart + 10), modCommon.iFXMiniPlayerCount).ToString();
                btnFxBankDown.Enabled = bankIndex > 0;
                btnFxBankUp.Enabled = bankIndex < lastBank;
            }
        }

        /// <summary>
        /// Steps forward one bank. The last bank is recomputed from the current count because the
        /// edit dialog can change that count.
        /// </summary>
        private void FxBankUp(object sender, EventArgs e)
        {
            int lastBank = checked((int)System.Math.Round(System.Math.Ceiling(modCommon.iFXMiniPlayerCount / 10d)) - 1);
            if (modCommon.iFXCurrentBank < lastBank)
            {
                ShowFxBank(checked(modCommon.iFXCurrentBank + 1));
            }
        }

        /// <summary>
        /// Steps back one bank and stops at bank 0.
        /// </summary>
        private void FxBankDown(object sender, EventArgs e)
        {
            if (modCommon.iFXCurrentBank > 0)
            {
                ShowFxBank(checked(modCommon.iFXCurrentBank - 1));
            }
        }

        /// <summary>
        /// Lays out the Mini-FX panel. The canvas keeps a 2-pixel margin on each side with a
        /// minimum width of 16, and it sits below the bank strip whenever that strip is shown.
        /// </summary>
        private void pnlMiniFx_Resize(object sender, EventArgs e)
        {
            int panelW = checked(pnlMiniFx.ClientSize.Width - 4);
            if (panelW < 16)
            {
                panelW = 16;
            }

            pnlMiniFxCanvas.Width = panelW;
            pnlMiniFxCanvas.Left = 2;

            // The canvas fills from below the bank strip to the bottom of the panel.
            int topOffset = 0;
            if (pnlFXtop.Visible)
            {
                topOffset = pnlFXtop.Height;
            }

            // Height is only set when the panel is taller than 20, so the
            // subtraction cannot make the canvas height negative for tiny panels.
            if (pnlMiniFx.Height > 20)
            {
                pnlMiniFxCanvas.Top = topOffset;
                // For example, a 400-pixel panel with a 30-pixel strip gives a canvas 400 - 30 - 4
                // = 366 pixels tall.
                pnlMiniFxCanvas.Height = checked(pnlMiniFx.Height - topOffset - 4);
            }

            if (pnlFXtop.Visible)
            {
                // The up button is pinned 2 pixels from the strip's right edge, and the bank label
                // fills the space between the two buttons with a 2-pixel gap on each side.
                btnFxBankUp.Left = checked(pnlFXtop.Width - btnFxBankUp.Width - 2);
                lblFxBank.Left = btnFxBankDown.Right + 2;
                lblFxBank.Width = checked(btnFxBankUp.Left - lblFxBank.Left - 2);
            }
        }

        /// <summary>
        /// Sets every Mini-FX control to the canvas width less 2, with a floor of 100, and a fixed
        /// height of 42; ShowFxBank handles their positions.
        /// </summary>
        private void pnlMiniFxCanvas_Resize(object sender, EventArgs e)
        {
            int w = checked(pnlMiniFxCanvas.Width - 2);
            if (w < 100)
            {
                w = 100;
            }

            foreach (Control ctl in pnlMiniFxCanvas.Controls)
                if (ctl is MiniFxMediaObject.MiniFxMediaObject)
                {
                    ctl.Size = new Size(w, 42);
                }
        }

        /// <summary>
        /// Wraps the save so that a failure is logged at error level instead of being thrown out of
        /// the calling UI handler.
        /// </summary>
        private void SaveMiniFxNow()
        {
            try
            {
                DoSaveMiniFx();
            }
            catch (Exception ex)
            {
                AppState.Log("Mini-FX save failed: " + ex.Message, AppState.LogLevels.Error);
            }
        }

        /// <summary>
        /// Writes the count, the lock flag as "1" or "0", and each track's name and path under
        /// one-based PlayerN sections, then commits the ini file. PrepareMiniFx reads the same
        /// values back using "Section/Key" names.
        /// </summary>
        private void DoSaveMiniFx()
        {
            AppState.iniMiniFx.SaveSetting("General", "PlayerCount", modCommon.iFXMiniPlayerCount.ToString());

            if (modCommon.bFXLocked)
            {
                AppState.iniMiniFx.SaveSetting("General", "Locked", "1");
            }
            else
            {
                AppState.iniMiniFx.SaveSetting("General", "Locked", "0");
            }

            for (int index = 0; index <= checked(modCommon.FxBoss.Tracks.Count - 1); index = checked(index + 1))
            {
                var track = modCommon.FxBoss.Tracks[index];
                string id = "Player" + checked(index + 1).ToString();
                AppState.iniMiniFx.SaveSetting(id, "DisplayName", track.DisplayName ?? "<...>");
                AppState.iniMiniFx.SaveSetting(id, "FullPath", track.FullPath ?? "");
            }

            AppState.iniMiniFx.Commit();
        }

        /// <summary>
        /// Plays the sound of the clicked slot, and does nothing when the slot has no SafePath. The
        /// control shows as active only when the audio layer returned a valid handle.
        /// </summary>
        private void MiniFx_ClickPlay(object sender, System.EventArgs e)
        {
            var pi = (MiniFxMediaObject.MiniFxMediaObject)sender;

            if (string.IsNullOrEmpty(pi.SafePath))
                return;

            //Attempt to play
            if (RequestFxPlay(pi.objID, pi.SafePath))
            {
                pi.DisplayActive(); //If the action is successful, then make the button active.
            }
            else
            {
                pi.DisplayReset(); //If the action is unsuccessful, then set it back to standard.
            }
        }

        /// <summary>
        /// Stops the sound only when the track is marked as playing, but resets the control's look
        /// in every case.
        /// </summary>
        private void MiniFx_ClickStop(object sender, System.EventArgs e)
        {
            var pi = (MiniFxMediaObject.MiniFxMediaObject)sender;

            if (modCommon.FxBoss.Tracks[pi.objID].PlayStatus == FXPlayState.isPlaying)
            {
                modCommon.fAudio.FxStop(modCommon.FxBoss.Tracks[pi.objID].Sound);
                modCommon.FxBoss.Tracks[pi.objID].PlayStatus = FXPlayState.isStopped;
            }

            pi.DisplayReset();
        }

        /// <summary>
        /// Opens the edit dialog for the absolute track index held by the clicked control.
        /// </summary>
        private void MiniFx_ClickEdit(object sender, System.EventArgs e)
        {
            var pi = (MiniFxMediaObject.MiniFxMediaObject)sender;
            DoEditFx(pi.objID);
        }

        /// <summary>
        /// Assigns a dropped file to the slot. Any sound the slot was playing is stopped first, and
        /// only the first dropped file is used; if that file does not exist, nothing else changes.
        /// </summary>
        private void MiniFx_DropEvent(object sender, DragEventArgs e)
        {
            var pi = (MiniFxMediaObject.MiniFxMediaObject)sender;
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                DoFxSafeStop(pi.objID); //Of the player playing this object prior to drop, stop it.

                var files = (string[])e.Data.GetData(DataFormats.FileDrop);
                foreach (string filename in files)
                {

                    //Validate that the file exists
                    if (!System.IO.File.Exists(filename)) break;

                    //First - update the UserControl
                    pi.FullPath = filename;
                    // The control is updated first and the track then copies from it, so both hold
                    // the same path, safe path and name. The name is the file name without its
                    // extension.
                    pi.SafePath = FileHelpers.GetSafePath(filename);
                    pi.DisplayName = System.IO.Path.GetFileNameWithoutExtension(filename);
                    pi.DisplayReset();

                    //Second - update the FXhandler list
                    if (pi.objID >= 0 && pi.objID < modCommon.FxBoss.Tracks.Count)
                    {
                        var track = modCommon.FxBoss.Tracks[pi.objID];
                        track.FullPath = pi.FullPath;
                        track.SafePath = pi.SafePath;
                        track.DisplayName = pi.DisplayName;
                        track.PlayStatus = FXPlayState.isStopped;
                    }

                    // Each successful drop is saved immediately.
                    SaveMiniFxNow();
                    break; //Drop occurs, break
                }
            }
        }

        /// <summary>
        /// Runs the edit dialog for one track, then applies in order the lock flag, the slot's new
        /// path and name, and any change in track count, and saves the result. Any result other
        /// than OK disposes the dialog and changes nothing.
        /// </summary>
        private void DoEditFx(int index)
        {
            frmCustMiniFx dlg = new frmCustMiniFx();
            dlg.index = index;

            var track = modCommon.FxBoss.Tracks[index];
            dlg.sFullPath = track.FullPath ?? "";
            dlg.sDisplayName = track.DisplayName ?? "<...>";
            // The dialog receives the current count and lock state so it can change them, and
            // mCount returns the new count.
            dlg.mCount = modCommon.iFXMiniPlayerCount;
            dlg.bLocked = modCommon.bFXLocked;

            dlg.ShowDialog(this);
            if (dlg.DialogResult != DialogResult.OK)
            {
                dlg.Dispose();
                return;
            }

            // The lock comes from the dialog's check box and is applied to every control,
            // including hidden ones.
            modCommon.bFXLocked = dlg.chkLock.Checked;

            // Reflect the lock state onto every live control.
            foreach (Control ctl in pnlMiniFxCanvas.Controls)
                if (ctl is MiniFxMediaObject.MiniFxMediaObject lock_target)
                {
                    lock_target.Locked = modCommon.bFXLocked;
                }

            // Re-shape the bank the dialog chose.
            int oldCount = modCommon.iFXMiniPlayerCount;
            int newCount = dlg.mCount;

            foreach (Control ctl in pnlMiniFxCanvas.Controls)
            {
                var mfx = (MiniFxMediaObject.MiniFxMediaObject)ctl;
                // Only the control that currently shows the edited track matches. Its sound is
                // stopped before the path changes, and the track record then copies its values
                // from the control.
                if (mfx.objID == dlg.index)
                {
                    DoFxSafeStop(mfx.objID);

                    mfx.FullPath = dlg.sFullPath;
                    // SafePath is recomputed from the dialog's path even when that path did not
                    // change.
                    mfx.SafePath = FileHelpers.GetSafePath(mfx.FullPath);
                    mfx.DisplayName = dlg.sDisplayName;

                    modCommon.FxBoss.Tracks[mfx.objID].FullPath = mfx.FullPath;
                    modCommon.FxBoss.Tracks[mfx.objID].SafePath = mfx.SafePath;
                    modCommon.FxBoss.Tracks[mfx.objID].DisplayName = mfx.DisplayName;
                    modCommon.FxBoss.Tracks[mfx.objID].PlayStatus = FXPlayState.isStopped;
                }
            }

            if (newCount != oldCount)
            {
                modCommon.iFXMiniPlayerCount = newCount;

                // Growing from 3 to 20 appends tracks 3 to 19 named "<...>" and adds controls for
                // slots 3 to 9, so the canvas again holds ten. Growing from 12 to 20 adds tracks
                // only, because ten controls already exist.
                if (newCount > oldCount)
                {
                    // Growing: append storage tracks, then add controls for them.
                    for (int i = oldCount; i <= checked(newCount - 1); i = checked(i + 1))
                    {
                        var newTrack = new FXhandler();
                        newTrack.objID = i;
                        newTrack.DisplayName = "<...>";
                        modCommon.FxBoss.Tracks.Add(newTrack);
                    }

                    int displayTarget = System.Math.Min(10, newCount);
                    for (int i = pnlMiniFxCanvas.Controls.Count; i <= checked(displayTarget - 1); i = checked(i + 1))
                    {
                        AddFxObject(i);
                    }
                }
                else if (newCount < oldCount)
                {
                    // Shrinking: silence and drop the tail.
                    for (int i = newCount; i <= checked(System.Math.Min(oldCount, modCommon.FxBoss.Tracks.Count) - 1); i = checked(i + 1))
                    {
                        // Each track about to be removed is stopped first, while its audio handle
                        // is still reachable through the list.
                        DoFxSafeStop(i);
                    }

                    // Tracks are removed from the end downwards so that lower indexes stay valid;
                    // shrinking from 30 to 5 stops and then removes tracks 29 down to 5.
                    for (int i = checked(System.Math.Min(oldCount, modCommon.FxBoss.Tracks.Count) - 1); i >= newCount; i = checked(i - 1))
                    {
                        modCommon.FxBoss.Tracks.RemoveAt(i);
                    }

                    int surplus = System.Math.Min(10, newCount);
                    // Surplus controls are removed from the end and disposed. Going from ten
                    // controls to 5 tracks removes controls 9 to 5, and any new count of ten or
                    // more keeps all ten controls.
                    for (int i = checked(pnlMiniFxCanvas.Controls.Count - 1); i >= surplus; i = checked(i - 1))
                    {
                        var doomed = (MiniFxMediaObject.MiniFxMediaObject)pnlMiniFxCanvas.Controls[i];
                        pnlMiniFxCanvas.Controls.RemoveAt(i);
                        doomed.Dispose();
                    }
                }

                //Bank visibility is recomputed wholesale on every change.
                pnlFXtop.Visible = modCommon.iFXMiniPlayerCount > 10;
                // A change in count returns to bank 0, because the current bank may no longer
                // exist. Otherwise the current bank is redrawn to show the edited slot.
                ShowFxBank(0);
            }
            else
            {
                ShowFxBank(modCommon.iFXCurrentBank);
            }

            dlg.Dispose();
            SaveMiniFxNow();
        }

        /// <summary>
        /// Stops a track only when it is marked as playing, using its stored audio handle, and then
        /// resets its control if that track is in the bank on screen. A call for a track that is
        /// not playing does nothing.
        /// </summary>
        private void DoFxSafeStop(int index)
        {
            if (modCommon.FxBoss.Tracks[index].PlayStatus == FXPlayState.isPlaying)
            {
                modCommon.fAudio.FxStop(modCommon.FxBoss.Tracks[index].Sound);
                modCommon.FxBoss.Tracks[index].PlayStatus = FXPlayState.isStopped;
                FxPlayerReset(index);
            }
        }

        /// <summary>
        /// Starts a track's sound from the beginning, first stopping any earlier playback of the
        /// same track so that sounds do not overlap. A handle above 0 counts as success. The handle
        /// is stored even on failure, and in that case the track is left not marked as playing.
        /// </summary>
        private bool RequestFxPlay(int index, string SoundPath)
        {
            DoFxSafeStop(index);

            int miniFxMain = 0;

            //Set Sound Path
            modCommon.FxBoss.Tracks[index].SafePath = SoundPath;

            //Attempt to play
            miniFxMain = modCommon.fAudio.FxPlay(SoundPath);

            //Set Play Status
            modCommon.FxBoss.Tracks[index].Sound = miniFxMain;

            if (miniFxMain > 0)
            {
                modCommon.FxBoss.Tracks[index].PlayStatus = FXPlayState.isPlaying;
                return true;
            }
            return false;
        }

        // Both map the absolute track index onto the slot of the bank on
        // screen and ignore tracks that are not currently shown.
        public void FxPlayerProgress(int index, int value)
        {
            // With bank 1 shown, track 13 maps to slot 3; the objID check confirms that control
            // holds track 13 before the time text from DisplayFormat.PlayTimeFormat is set.
            int bankStart = checked(modCommon.iFXCurrentBank * 10);
            int slot = checked(index - bankStart);

            if (slot >= 0 && slot < pnlMiniFxCanvas.Controls.Count)
            {
                var pi = (MiniFxMediaObject.MiniFxMediaObject)pnlMiniFxCanvas.Controls[slot];
                if (pi.objID == index)
                {
                    pi.ProgressUpdate = DisplayFormat.PlayTimeFormat(value);
                }
            }
        }

        public void FxPlayerReset(int index)
        {
            // The stored play state is cleared even when the track is off screen, so its control
            // appears reset the next time its bank is shown.
            if (index >= 0 && index < modCommon.FxBoss.Tracks.Count)
            {
                modCommon.FxBoss.Tracks[index].PlayStatus = FXPlayState.isStopped;
            }

            int bankStart = checked(modCommon.iFXCurrentBank * 10);
            int slot = checked(index - bankStart);

            if (slot >= 0 && slot < pnlMiniFxCanvas.Controls.Count)
            {
                var pi = (MiniFxMediaObject.MiniFxMediaObject)pnlMiniFxCanvas.Controls[slot];
                if (pi.objID == index)
                {
                    pi.DisplayReset();
                }
            }
        }

        /// <summary>
        /// Showing the pane navigator is cancelled unless bProDrag is set.
        /// </summary>
        private void DockManager_BeforeNavigatorDisplayed(object sender, BeforeNavigatorDisplayedEventArgs e)
        {
            if (!bProDrag) e.Cancel = true;
        }

        /// <summary>
        /// Toggling a pane's dock state uses the same bProDrag check as the navigator.
        /// </summary>
        private void DockManager_BeforeToggleDockState(object sender, CancelablePaneEventArgs e)
        {
            if (!bProDrag) e.Cancel = true;
        }

        /// <summary>
        /// Re-applies PanelsLock after every dock change and swallows any exception it throws, so
        /// the dock change itself is not interrupted.
        /// </summary>
        private void DockManager_AfterDockChange(object sender, PaneEventArgs e)
        {
            try
            {
                PanelsLock();
            }
            catch (Exception e2)
            {
            }
        }

        /// <summary>
        /// Repaints the dock layout in two steps with a debounce. Each call increments
        /// _dockRepaintVersion, and only the latest call continues after 300 ms. That call inverts
        /// bProResize and applies PanelsLock and PublishPanels, waits another 300 ms, restores the
        /// original value, applies both again and refreshes the two player panes.
        /// </summary>
        private async void ScheduleDockRepaintFix()
        {
            try
            {
                _dockRepaintVersion = checked(_dockRepaintVersion + 1);
                int currentVersion = _dockRepaintVersion;

                await System.Threading.Tasks.Task.Delay(300);

                if (currentVersion != _dockRepaintVersion) return;

                // The original bProResize is saved only when no flip is pending, so a run that
                // overlaps an earlier flip does not save the inverted value as the original.
                if (!_dockRepaintFlipped)
                {
                    _dockRepaintOrigResize = bProResize;
                    _dockRepaintFlipped = true;
                }

                bProResize = !_dockRepaintOrigResize;
                PanelsLock();
                PublishPanels(myDisplayMode, false);

                await System.Threading.Tasks.Task.Delay(300);

                // If a newer call arrives during the second wait, this run stops with the value
                // still inverted. _dockRepaintFlipped stays set, so the newer run restores from
                // the saved original.
                if (currentVersion != _dockRepaintVersion) return;

                bProResize = _dockRepaintOrigResize;
                _dockRepaintFlipped = false;
                PanelsLock();
                PublishPanels(myDisplayMode, false);

                pnlPlayer.Refresh();
                pnlPlayer2.Refresh();
            }
            catch (Exception ex)
            {
                // On an error, the original bProResize is restored if a flip is pending, and
                // PanelsLock is retried with its own errors ignored.
                if (_dockRepaintFlipped)
                {
                    bProResize = _dockRepaintOrigResize;
                    _dockRepaintFlipped = false;
                    try { PanelsLock(); } catch { }
                }
            }
        }

        private void DockManager_Disposed(object sender, System.EventArgs e) { }

        /// <summary>
        /// Treats the settings as valid only when configPass reads exactly "Pass". If reading it
        /// throws, ConfigErrorFile derives brokenFile from the exception; if the read succeeds with
        /// any other value, brokenFile stays null. In both cases DoPurgeConfig runs.
        /// </summary>
        private void DoValidateConfig()
        {
            string configPass = "fail";
            string brokenFile = null;

            try
            {
                configPass = AMPS4.Properties.Settings.Default.configPass;
            }
            catch (Exception ex)
            {
                brokenFile = ConfigErrorFile(ex);
            }

            if (configPass != "Pass")
            {
                DoPurgeConfig(brokenFile);
            }
        }
    }
}
