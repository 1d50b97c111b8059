/*
 * Drives the main window of a sound-effects player: ten on-screen slots show rows of the iGridFX
 * grid chosen by bank, section and digit, and digit keys, file drops and menu commands act on
 * those rows. iGridFX is the shared state: each row holds a track's name, path, levels, loop flag
 * and Ready flag, and while a sound plays it also holds the engine sound number (0 when idle) and
 * status text. StartOCX must run before playback, because it sets the audio mode that PlayFile and
 * SetLiveVolume branch on and the bAudioReady flag that RequestPlay checks. Playback runs from
 * RequestPlay into PlayFile. The engine's PlayDone and PlayTimeRemaining events come back through
 * LiveSounds, which maps sound numbers to grid rows, and CleanUpDisplay ends each sound's display.
 * Options are kept in an ini store and written when a toggle changes or at shutdown.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace BELVEDOR
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        #region UI ROUTINES
        
        /// <summary>
        /// Fills the ten visible slots from grid rows for one bank and section, then refreshes the
        /// buttons and timers that depend on those rows.
        /// </summary>
        private void LoadTracks(int Bank, int Section)
        {
            int i, j;
            string s, c, g, t, l;
            bool isReady = false;
            
            // One pass per slot digit 0 to 9; each pass reads one grid row and writes the matching
            // numbered labels and picture box.
            for (i = 0; i <= 9; i++)
            {
                // The row index is the decimal digits of bank, section and slot joined and parsed.
                // For example, bank 1, section 2, slot 3 gives "123", which is row 123, and bank
                // 0, section 0, slot 5 gives "005", which is row 5. This only matches
                // bank*100+section*10+slot while bank and section are single digits.
                j = (int)Math.Round(Conversion.Val(Bank.ToString() + Section.ToString() + i.ToString()));
                s = iGridFX.Cells[j, "Name"].Text;
                c = iGridFX.Cells[j, "Comment"].Text;
                l = iGridFX.Cells[j, "Graphic"].Text;
                // The time label is always cleared here; the slot's live time text is left to
                // RefreshTrackTimers after the loop.
                t = "";
                g = iGridFX.Cells[j, "VisualLength"].Text;
                isReady = false;
                // Ready is stored as text, and only a value of exactly 1 counts as ready. Any
                // other number draws the slot in the not-ready colors.
                if (Conversions.ToDouble(iGridFX.Cells[j, "Ready"].Text) == 1d)
                    isReady = true;

                switch (i)
                {
                    case 0:
                        lblTrack0.Text = s;
                        lblComments0.Text = c;
                        lblTime0.Text = t;
                        lblEnds0.Text = g;
                        SetPicture(pbTrack0, l);
                        lblTrack0.ForeColor = this.GetTitleColor(isReady);
                        lblComments0.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 1:
                        lblTrack1.Text = s;
                        lblComments1.Text = c;
                        lblTime1.Text = t;
                        lblEnds1.Text = g;
                        SetPicture(pbTrack1, l);
                        lblTrack1.ForeColor = this.GetTitleColor(isReady);
                        lblComments1.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 2:
                        lblTrack2.Text = s;
                        lblComments2.Text = c;
                        lblTime2.Text = t;
                        lblEnds2.Text = g;
                        SetPicture(pbTrack2, l);
                        lblTrack2.ForeColor = this.GetTitleColor(isReady);
                        lblComments2.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 3:
                        lblTrack3.Text = s;
                        lblComments3.Text = c;
                        lblTime3.Text = t;
                        lblEnds3.Text = g;
                        SetPicture(pbTrack3, l);
                        lblTrack3.ForeColor = this.GetTitleColor(isReady);
                        lblComments3.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 4:
                        lblTrack4.Text = s;
                        lblComments4.Text = c;
                        lblTime4.Text = t;
                        lblEnds4.Text = g;
                        SetPicture(pbTrack4, l);
                        lblTrack4.ForeColor = this.GetTitleColor(isReady);
                        lblComments4.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 5:
                        lblTrack5.Text = s;
                        lblComments5.Text = c;
                        lblTime5.Text = t;
                        lblEnds5.Text = g;
                        SetPicture(pbTrack5, l);
                        lblTrack5.ForeColor = this.GetTitleColor(isReady);
                        lblComments5.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 6:
                        lblTrack6.Text = s;
                        lblComments6.Text = c;
                        lblTime6.Text = t;
                        lblEnds6.Text = g;
                        SetPicture(pbTrack6, l);
                        lblTrack6.ForeColor = this.GetTitleColor(isReady);
                        lblComments6.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 7:
                        lblTrack7.Text = s;
                        lblComments7.Text = c;
                        lblTime7.Text = t;
                        lblEnds7.Text = g;
                        SetPicture(pbTrack7, l);
                        lblTrack7.ForeColor = this.GetTitleColor(isReady);
                        lblComments7.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 8:
                        lblTrack8.Text = s;
                        lblComments8.Text = c;
                        lblTime8.Text = t;
                        lblEnds8.Text = g;
                        SetPicture(pbTrack8, l);
                        lblTrack8.ForeColor = this.GetTitleColor(isReady);
                        lblComments8.ForeColor = this.GetCommentColor(isReady);
                        break;
                    case 9:
                        lblTrack9.Text = s;
                        lblComments9.Text = c;
                        lblTime9.Text = t;
                        lblEnds9.Text = g;
                        SetPicture(pbTrack9, l);
                        lblTrack9.ForeColor = this.GetTitleColor(isReady);
                        lblComments9.ForeColor = this.GetCommentColor(isReady);
                        break;
                }
            }

            // Both refreshes run once after all ten slots are written, so they see the new labels.
            RefreshTrackButtons();
            RefreshTrackTimers();
        }

        private void SetPicture(System.Windows.Forms.PictureBox pb, string sGraphic)
        {
            // The larger side of the picture box is passed as the size, so one cached picture can
            // serve both wide and tall boxes.
            pb.Image = PictureCache.GetTrackPicture(sGraphic, Math.Max(pb.Width, pb.Height));
        }

        /// <summary>
        /// Flips the shared right-to-left flag, redraws the slot layout for the new direction, and
        /// then writes and commits the options at once rather than waiting for shutdown.
        /// </summary>
        private void mnuWindowRTL_Click(object sender, System.EventArgs e)
        {
            if (modCommon.bRTL)
            {
                modCommon.bRTL = false;
                DrawRTL();
            }
            else
            {
                modCommon.bRTL = true;
                DrawRTL();
            }
            SaveOptionToggle();
        }

        /// <summary>
        /// Moves every slot's labels to the side that matches modCommon.bRTL and sets the form's
        /// RightToLeft and the menu check mark to agree.
        /// </summary>
        private void DrawRTL()
        {
            int w = 0;
            int r = 0;
            // In left-to-right mode, titles and comments sit at x 0 and times and end labels sit
            // at the right edge of the slot panel. In right-to-left mode the two groups swap
            // sides.
            if (modCommon.bRTL == false)
            {
                mnuWindowRTL.Checked = modCommon.bRTL;
		        RightToLeft = System.Windows.Forms.RightToLeft.No;
	            w = 0;
	            // The offset comes from slot 0's panel and label widths and is applied to all ten
	            // slots, so every slot panel and its labels must keep the same widths as slot 0.
	            r = pnlTrack0.Width - lblEnds0.Width;
            }
            else
            {
                mnuWindowRTL.Checked = modCommon.bRTL;
                RightToLeft = System.Windows.Forms.RightToLeft.Yes;
	            w = pnlTrack0.Width - lblTrack0.Width;
	            r = 0;
            }

            lblTrack0.Left = w;
            lblTrack1.Left = w;
            lblTrack2.Left = w;
            lblTrack3.Left = w;
            lblTrack4.Left = w;
            lblTrack5.Left = w;
            lblTrack6.Left = w;
            lblTrack7.Left = w;
            lblTrack8.Left = w;
            lblTrack9.Left = w;
            lblComments0.Left = w;
            lblComments1.Left = w;
            lblComments2.Left = w;
            lblComments3.Left = w;
            lblComments4.Left = w;
            lblComments5.Left = w;
            lblComments6.Left = w;
            lblComments7.Left = w;
            lblComments8.Left = w;
            lblComments9.Left = w;
            lblTime0.Left = r;
            lblTime1.Left = r;
            lblTime2.Left = r;
            lblTime3.Left = r;
            lblTime4.Left = r;
            lblTime5.Left = r;
            lblTime6.Left = r;
            lblTime7.Left = r;
            lblTime8.Left = r;
            lblTime9.Left = r;
            lblEnds0.Left = r;
            lblEnds1.Left = r;
            lblEnds2.Left = r;
            lblEnds3.Left = r;
            lblEnds4.Left = r;
            lblEnds5.Left = r;
            lblEnds6.Left = r;
            lblEnds7.Left = r;
            lblEnds8.Left = r;
            lblEnds9.Left = r;
        }

        /// <summary>
        /// Shows the About box as a modal dialog, mirrored when right-to-left is on. It is disposed
        /// as soon as ShowDialog returns.
        /// </summary>
        private void mnuHelpAbout_Click(object sender, System.EventArgs e)
        {
            frmAbout frm = new frmAbout();
            frm.TopMost = true;
	        if (modCommon.bRTL) {
                frm.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
	        }
            frm.ShowDialog();
            frm.Dispose();
        }
        #endregion
        
        #region SOUND ENGINE ROUTINES
        
        /// <summary>
        /// Starts the audio engine on the configured device and mode, and records whether it came
        /// up in bAudioReady, which gates playback and the engine shutdown call.
        /// </summary>
        public void StartOCX()
        {
            bool Playable = false;

            Playable = ((Convert.ToBoolean(((TalsaLio.IAbxAudio)ABX).CheckSecurity())));
            // The device number is cast to short for every engine call, so values outside 0..32767
            // are reset to 0 before use. For example, a stored 40000 becomes device 0.
            int deviceID = modCommon.iniAmpsFx.GetInteger("Options/AudioDevice", 0);
            if (deviceID < 0 || deviceID > short.MaxValue) deviceID = 0;
            string deviceName = Convert.ToString(((TalsaLio.IAbxAudio)ABX).GetDeviceDescription((short)deviceID));
            // An empty description is taken to mean the device is missing. Device 0 is then
            // written back to the settings so the next start does not try the missing device
            // again.
            if (String.IsNullOrEmpty(deviceName))
            {
                HistoryEvent("Device error (" + deviceID + ")");
                Logger.Log("Audio device " + deviceID + " not found, using device 0", Logger.LogLevels.Warning);
                HistoryEvent("Reset to Primary Sound Driver (0)");
                modCommon.iniAmpsFx.SaveSetting("Options", "AudioDevice", "0");
                deviceID = 0;
                deviceName = "Primary Sound Driver";
            }

            // Unknown or missing mode strings fall through to the default branch, which uses plain
            // mono. The chosen mode is stored in modCommon.myAudioMode, which later calls rely on.
            string ps = modCommon.iniAmpsFx.GetSetting("Options/AudioMode", "Mono");
            switch (ps ?? "")
            {
                case "Stereo":
                    // Stereo starts the engine with 2048 as the second argument, while the three
                    // mono variants pass 1024.
                    Playable = ((Convert.ToBoolean(((TalsaLio.IAbxAudio)ABX).SoundInit((short)deviceID, 2048, 12))));
                    modCommon.myAudioMode = modCommon.AudioMode.Stereo;
                    HistoryEvent("Output Stereo (" + deviceName + ")");
                    break;
                case "MonoL":
                    Playable = ((Convert.ToBoolean(((TalsaLio.IAbxAudio)ABX).SoundInit((short)deviceID, 1024, 12))));
                    modCommon.myAudioMode = modCommon.AudioMode.MonoSplitLeft;
                    HistoryEvent("Output to Left (" + deviceName + ")");
                    break;
                case "MonoR":
                    Playable = ((Convert.ToBoolean(((TalsaLio.IAbxAudio)ABX).SoundInit((short)deviceID, 1024, 12))));
                    modCommon.myAudioMode = modCommon.AudioMode.MonoSplitRight;
                    HistoryEvent("Output to Right (" + deviceName + ")");
                    break;
                default:
                    Playable = ((Convert.ToBoolean(((TalsaLio.IAbxAudio)ABX).SoundInit((short)deviceID, 1024, 12))));
                    modCommon.myAudioMode = modCommon.AudioMode.Mono;
                    HistoryEvent("Output to L & R (" + deviceName + ")");
                    break;
            }

            // Playable here holds only the result of the SoundInit call from whichever branch ran.
            bAudioReady = Playable;
            if (! bAudioReady)
            {
                HistoryEvent("Audio Error");
                Logger.Log("Audio engine failed to start on device " + deviceID, Logger.LogLevels.Severe);
                StartOCXError();
            }
        }

        public void StartOCXError()
        {
            // A critical, system-modal message box, so the failure is shown above other windows.
            Interaction.MsgBox("Audio engine could not start.", Microsoft.VisualBasic.MsgBoxStyle.Critical | Microsoft.VisualBasic.MsgBoxStyle.SystemModal, "Init Audio Failed");
        }

        /// <summary>
        /// The engine reports the end of a sound and its time left through these events.
        /// </summary>
        private void HookEngineEvents()
        {
            // Both handlers may be called off the UI thread, and each one reposts itself with
            // BeginInvoke before touching controls.
            ABX.PlayDone += ABX_PlayDone;
            ABX.PlayTimeRemaining += ABX_PlayTimeRemaining;
        }

        private void tmrClock_Tick(object sender, EventArgs e)
        {
            // Guards against a tick that is already queued when the timer is switched off, as
            // DoShutDown does.
            if (!tmrClock.Enabled)
                return;
            dtNow = DateTime.Now;
            // Keeps both the full time and a text copy in the named "Medium Time" format for other
            // parts of the form to read.
            dtShort = Strings.Format(dtNow, "Medium Time");
        }

        /// <summary>
        /// Ends the program: stops the clock, saves options if startup finished, shuts the engine
        /// down if it started, and then exits the process directly.
        /// </summary>
        public void DoShutDown()
        {
            tmrClock.Enabled = false;
            // Disabling the clock first and pumping messages lets queued ticks and BeginInvoke
            // callbacks run before settings are written and the engine is stopped.
            System.Windows.Forms.Application.DoEvents();
            System.Windows.Forms.Application.DoEvents();
            System.Windows.Forms.Application.DoEvents();
            // When startup did not finish, options are not saved, so a half-loaded state cannot
            // overwrite the stored settings.
            if (!bStartupComplete)
            {
                Logger.Log("Shutdown before startup finished; settings not saved", Logger.LogLevels.Severe);
            }
            else
            {
                SaveOptionFlags();
                modCommon.iniAmpsFx.Commit();
            }
            // SoundKill is called only when SoundInit succeeded.
            if (bAudioReady)
                ((TalsaLio.IAbxAudio)ABX).SoundKill();
            System.Windows.Forms.Application.DoEvents();
            // Environment.Exit ends the process with code 0 without going through the normal
            // form-closing path.
            Environment.Exit(0);
        }

        /// <summary>
        /// Writes each boolean option as "1" or "0" under Options. Nothing is committed here, so
        /// callers must follow it with Commit or CommitSettings.
        /// </summary>
        private void SaveOptionFlags()
        {
	        if (bTopWindow == true) {
                modCommon.iniAmpsFx.SaveSetting("Options", "OnTop", "1");
	        } else {
                modCommon.iniAmpsFx.SaveSetting("Options", "OnTop", "0");
	        }

	        if (modCommon.bRTL == true) {
                modCommon.iniAmpsFx.SaveSetting("Options", "RTL", "1");
	        } else {
                modCommon.iniAmpsFx.SaveSetting("Options", "RTL", "0");
	        }

	        if (bAllowTrackEdit == true) {
                modCommon.iniAmpsFx.SaveSetting("Options", "TrackEdit", "1");
	        } else {
                modCommon.iniAmpsFx.SaveSetting("Options", "TrackEdit", "0");
	        }

	        if (bAllowTrackDrag == true) {
                modCommon.iniAmpsFx.SaveSetting("Options", "TrackDrag", "1");
	        } else {
                modCommon.iniAmpsFx.SaveSetting("Options", "TrackDrag", "0");
	        }
        }

        /// <summary>
        /// Used when a single option changes during a session: it writes all flags and commits them
        /// right away.
        /// </summary>
        private void SaveOptionToggle()
        {
            SaveOptionFlags();
            CommitSettings();
        }

        /// <summary>
        /// Fills rows 0, 5 and 7 with sample tracks; row 0 is a loop with "LOOP" as its shown
        /// length. Volume, Speed and Pitch are not set on these rows.
        /// </summary>
        private void DoMockUpData()
        {
            TenTec.Windows.iGridLib.iGrid g = iGridFX;

            g.Cells[0, "Name"].Value = "Jet Engine";
            g.Cells[0, "Comment"].Value = "An airplane warming up";
            g.Cells[0, "Graphic"].Value = "airplane.png";
            g.Cells[0, "Fullpath"].Value = @"c:\amps\fx\sounds\applause.mp3";
            g.Cells[0, "Loop"].Value = 1;
            g.Cells[0, "Length"].Value = 14;
            g.Cells[0, "VisualLength"].Value = "LOOP";
            g.Cells[0, "Ready"].Value = 1;

            g.Cells[5, "Name"].Value = "Ring Ring";
            g.Cells[5, "Comment"].Value = "A very noisy alarm";
            g.Cells[5, "Graphic"].Value = "alarmclock.png";
            g.Cells[5, "Fullpath"].Value = @"c:\amps\fx\sounds\Back In Time.mp3";
            g.Cells[5, "Loop"].Value = 0;
            g.Cells[5, "Length"].Value = 6;
            g.Cells[5, "VisualLength"].Value = modCommon.PlayTimeFormat(30);
            g.Cells[5, "Ready"].Value = 1;

            g.Cells[7, "Name"].Value = "Footsteps";
            g.Cells[7, "Comment"].Value = "Steps in a long hallway";
            g.Cells[7, "Graphic"].Value = "step.png";
            g.Cells[7, "Fullpath"].Value = @"c:\amps\fx\sounds\This is a dream.mp3";
            g.Cells[7, "Loop"].Value = 0;
            g.Cells[7, "Length"].Value = 3;
            g.Cells[7, "VisualLength"].Value = modCommon.PlayTimeFormat(12);
            g.Cells[7, "Ready"].Value = 1;
        }

        /// <summary>
        /// Ready tracks are drawn in DodgerBlue and others in gray.
        /// </summary>
        private System.Drawing.Color GetTitleColor(bool ready)
        {
            if (!ready)
                return System.Drawing.Color.Gray;
            else
                return System.Drawing.Color.DodgerBlue;
        }

        /// <summary>
        /// Currently returns the same colors as GetTitleColor.
        /// </summary>
        private System.Drawing.Color GetCommentColor(bool ready)
        {
            if (!ready)
                return System.Drawing.Color.Gray;
            else
                return System.Drawing.Color.DodgerBlue;
        }

        private void iGridHotList_Click(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Turns a digit key into a slot action: a plain digit plays the slot, and Ctrl with a
        /// digit stops it. Keys that are not digits leave the event unhandled.
        /// </summary>
        private void CatchKey(ref System.Windows.Forms.KeyEventArgs e)
        {
            int sPos = -1;
            // KeyCode, which is KeyValue without the modifier bits that Mono leaves in KeyValue.
            switch ((int)e.KeyCode)
            {
                // 48 to 57 are Keys.D0 to Keys.D9 and 96 to 105 are Keys.NumPad0 to Keys.NumPad9,
                // so the top-row digits and the keypad digits pick the same slot.
                case 48:
                    sPos = 0;
                    e.Handled = true;
                    break;
                case 49:
                    sPos = 1;
                    e.Handled = true;
                    break;
                case 50:
                    sPos = 2;
                    e.Handled = true;
                    break;
                case 51:
                    sPos = 3;
                    e.Handled = true;
                    break;
                case 52:
                    sPos = 4;
                    e.Handled = true;
                    break;
                case 53:
                    sPos = 5;
                    e.Handled = true;
                    break;
                case 54:
                    sPos = 6;
                    e.Handled = true;
                    break;
                case 55:
                    sPos = 7;
                    e.Handled = true;
                    break;
                case 56:
                    sPos = 8;
                    e.Handled = true;
                    break;
                case 57:
                    sPos = 9;
                    e.Handled = true;
                    break;
                case 96:
                    sPos = 0;
                    e.Handled = true;
                    break;
                case 97:
                    sPos = 1;
                    e.Handled = true;
                    break;
                case 98:
                    sPos = 2;
                    e.Handled = true;
                    break;
                case 99:
                    sPos = 3;
                    e.Handled = true;
                    break;
                case 100:
                    sPos = 4;
                    e.Handled = true;
                    break;
                case 101:
                    sPos = 5;
                    e.Handled = true;
                    break;
                case 102:
                    sPos = 6;
                    e.Handled = true;
                    break;
                case 103:
                    sPos = 7;
                    e.Handled = true;
                    break;
                case 104:
                    sPos = 8;
                    e.Handled = true;
                    break;
                case 105:
                    sPos = 9;
                    e.Handled = true;
                    break;
            }
            // The slot id uses the same bank, section and digit joining as LoadTracks. For
            // example, bank 2, section 0 and keypad 7 give "207".
            if (sPos > -1)
            {
                if ((e.Modifiers & System.Windows.Forms.Keys.Control) == System.Windows.Forms.Keys.Control)
                {
                    this.RequestStop(iCurrentBank.ToString() + iCurrentSection.ToString() + sPos.ToString());
                }
                else
                {
                    this.RequestPlay(iCurrentBank.ToString() + iCurrentSection.ToString() + sPos.ToString());
                }
            }
        }

        /// <summary>
        /// Starts the sound for one grid row, restarting it if it is already playing. On success
        /// the row's live fields and LiveSounds are filled in.
        /// </summary>
        public void RequestPlay(string sID)
        {
            // The id string is parsed as a number, so "005" and "5" both address row 5.
            int S_ID = (int)System.Math.Round(Conversion.Val(sID));

            // A row whose Ready value is 0 is ignored without any message. This check comes before
            // the audio check, so empty slots never report an audio error.
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(iGridFX.Cells[S_ID, "Ready"].Value, 0, false)))
                return;
            if (!bAudioReady)
            {
                this.HistoryEvent("No audio: check Customize > Audio Output");
                return;
            }

            string MyName = iGridFX.Cells[S_ID, "Name"].Text ?? "";
            string MyPath = iGridFX.Cells[S_ID, "FullPath"].Text ?? "";
            int MyVolume = Conversions.ToInteger(iGridFX.Cells[S_ID, "Volume"].Value);
            int MySpeed = Conversions.ToInteger(iGridFX.Cells[S_ID, "Speed"].Value);
            int MyPitch = Conversions.ToInteger(iGridFX.Cells[S_ID, "Pitch"].Value);

            int MySoundNumb = 0;

            //see if the track is in play and stop it!
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectGreater(iGridFX.Cells[S_ID, "SoundNumb"].Value, 0, false)))
            {
                // Killing the old sound first makes a second press restart the track instead of
                // layering a second copy. KillSound also hides the row and drops its LiveSounds
                // entry.
                KillSound(Conversions.ToInteger(iGridFX.Cells[S_ID, "SoundNumb"].Value));
                iGridFX.Cells[S_ID, "SoundNumb"].Value = 0;
            }

            MySoundNumb = this.PlayFile(MyPath, MyVolume, MyPitch, MySpeed);

            //if we are not playing a file then we should trap that error
            if (MySoundNumb <= 0)
            {
                this.HistoryEvent("Can't play " + MyName);
                Logger.Log("Can't play " + MyName + ": " + MyPath, Logger.LogLevels.Severe);
                this.RefreshTrackButtons();
                return;
            }

            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(iGridFX.Cells[S_ID, "Loop"].Value, 1, false)))
            {
                this.HistoryEvent("Loop " + MyName);
            }
            else
            {
                this.HistoryEvent("Play " + MyName);
            }

            if (MySoundNumb > 0)
            {
                iGridFX.Cells[S_ID, "SoundNumb"].Value = MySoundNumb;
                iGridFX.Cells[S_ID, "Status"].Value = "0:00";
                // LoopStart is the base for the elapsed time a loop shows, and dtLoopRestart is
                // the base for RequestLoop's too-fast check; both start at this moment.
                iGridFX.Cells[S_ID, "LoopStart"].Value = DateTime.UtcNow;
                dtLoopRestart[S_ID] = DateTime.UtcNow;
                // A visible row marks a live sound; CleanUpDisplay hides it again.
                iGridFX.Rows[S_ID].Visible = true;
                string callkey = MySoundNumb.ToString();
                // In this collection the item is the slot id and the key is the engine sound
                // number, so engine events can find the row from the number. Adding a key that is
                // already present raises an error.
                LiveSounds.Add(sID, callkey, null, null);
                this.RefreshTrackButtons();
            }
        }
        
        /// <summary>
        /// Restarts a looping slot after the engine reports it finished. It returns true when a new
        /// sound took over, and false when the caller must clean up the display.
        /// </summary>
        private bool RequestLoop(string sID, string oldkey)
        {
            int S_ID = (int)System.Math.Round(Conversion.Val(sID));
            int MySoundNumb = 0;
            string MyName = iGridFX.Cells[S_ID, "Name"].Text ?? "";
            string MyPath = iGridFX.Cells[S_ID, "FullPath"].Text ?? "";

            //loop that does not play will crash, so stop the loop instead
            if ((DateTime.UtcNow - dtLoopRestart[S_ID]).TotalMilliseconds < 200)
            {
                this.HistoryEvent("Loop stopped: " + MyName + " ended immediately");
                Logger.Log("Loop stopped, file ended immediately: " + MyPath, Logger.LogLevels.Severe);
                return false;
            }
            dtLoopRestart[S_ID] = DateTime.UtcNow;

            int MyVolume = Conversions.ToInteger(iGridFX.Cells[S_ID, "Volume"].Value);
            int MySpeed = Conversions.ToInteger(iGridFX.Cells[S_ID, "Speed"].Value);
            int MyPitch = Conversions.ToInteger(iGridFX.Cells[S_ID, "Pitch"].Value);
            // While this row is open in the edit preview, its live edit values are used instead of
            // the stored grid values.
            if (editPreview != null && editPreview.GridRow == S_ID)
            {
                MyVolume = editPreview.ThisTrack.Volume;
                MySpeed = editPreview.ThisTrack.Speed;
                MyPitch = editPreview.ThisTrack.Pitch;
            }
            
            MySoundNumb = this.PlayFile(MyPath, MyVolume, MyPitch, MySpeed);
            if (MySoundNumb > 0) {
		        iGridFX.Cells[S_ID, "SoundNumb"].Value = MySoundNumb;
                string callkey = MySoundNumb.ToString();
                // The LiveSounds entry moves from the finished sound number to the new one.
                // LoopStart is not reset, so the elapsed time shown keeps counting from the first
                // start.
                LiveSounds.Remove(oldkey);
                LiveSounds.Add(sID, callkey, null, null);
                return true;
            }            
	        this.HistoryEvent("Loop ended, can't play " + MyName);
	        Logger.Log("Loop ended, can't play " + MyName + ": " + MyPath, Logger.LogLevels.Severe);
	        return false;
        }

        /// <summary>
        /// Changes the level of a playing sound. The split modes give the level to one side and 0
        /// to the other, in the same order PlayFile uses.
        /// </summary>
        public void SetLiveVolume(int sound, int volume)
        {
            switch (modCommon.myAudioMode)
            {
                case modCommon.AudioMode.MonoSplitLeft:
                    ((TalsaLio.IAbxAudio)ABX).SetVolume((short)sound, (short)volume, (short)0);
                    break;
                case modCommon.AudioMode.MonoSplitRight:
                    ((TalsaLio.IAbxAudio)ABX).SetVolume((short)sound, (short)0, (short)volume);
                    break;
                default:
                    ((TalsaLio.IAbxAudio)ABX).SetVolume((short)sound, (short)volume, (short)volume);
                    break;
            }
        }
        
        /// <summary>
        /// plays a file with the specified volume pitch and speed
        /// </summary>
        /// <returns>the sound number assigned by the engine</returns>
        private int PlayFile(string myPath, int volume, int pitch, int speed)
        {
            switch (modCommon.myAudioMode)
            {
                case modCommon.AudioMode.Stereo:
                    return Conversions.ToInteger(((TalsaLio.IAbxAudio)ABX).Play(modCommon.GetSafePath(myPath), (short)volume, (short)volume, (short)pitch, (short)speed, ""));
                case modCommon.AudioMode.Mono:
                    return Conversions.ToInteger(((TalsaLio.IAbxAudio)ABX).Play(modCommon.GetSafePath(myPath), (short)volume, (short)volume, (short)pitch, (short)speed, ""));
                case modCommon.AudioMode.MonoSplitLeft:
                    return Conversions.ToInteger(((TalsaLio.IAbxAudio)ABX).Play(modCommon.GetSafePath(myPath), (short)volume, (short)0, (short)pitch, (short)speed, ""));
                case modCommon.AudioMode.MonoSplitRight:
                    return Conversions.ToInteger(((TalsaLio.IAbxAudio)ABX).Play(modCommon.GetSafePath(myPath), (short)0, (short)volume, (short)pitch, (short)speed, ""));
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Removes the display state before discarding the sound in the engine, so a later PlayDone
        /// for this number finds no LiveSounds entry and does nothing.
        /// </summary>
        private void KillSound(int sound)
        {
            string callkey = sound.ToString();
            if (LiveSounds.Contains(callkey))
                CleanUpDisplay(callkey);
            ((TalsaLio.IAbxAudio)ABX).Discard((short)sound);
        }
        
        /// <summary>
        /// Stops one slot's sound on request; a SoundNumb of 0 marks an idle slot, and such a slot
        /// is left alone.
        /// </summary>
        public void RequestStop(string sID)
        {
            int S_ID = (int)System.Math.Round(Conversion.Val(sID));
            //don't try to stop a null sound or we crash
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(iGridFX.Cells[S_ID, "SoundNumb"].Value, 0, false)))
                return;
            this.HistoryEvent("Stop " + iGridFX.Cells[S_ID, "Name"].Text);
            string callkey = Conversions.ToString(iGridFX.Cells[S_ID, "SoundNumb"].Value);
            KillSound(Conversions.ToInteger(callkey));
            iGridFX.Cells[S_ID, "Status"].Value = "";
            if (LiveSounds.Contains(callkey))
                CleanUpDisplay(callkey);
            this.RefreshTrackTimers();
        }

        //OCX Notifies us that a sound just finished playing
        private void ABX_PlayDone(int message, short wParam, int lParam)
        {
            if (this.InvokeRequired)
            {
                // BeginInvoke queues the call on the UI thread and returns at once, so the grid is
                // only changed on the thread that owns it.
                this.BeginInvoke(new Action(() => ABX_PlayDone(message, wParam, lParam)));
                return;
            }
            try
            {
                string callkey = wParam.ToString();
                if (!LiveSounds.Contains(callkey))
                    return;
                int sid = Conversions.ToInteger(LiveSounds[callkey]);
                if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(iGridFX.Cells[sid, "Loop"].Value, 1, false)))
                {
                    // When a loop restarts, its row stays live. When it does not restart, or the
                    // track is not a loop, the display is cleared below.
                    if (RequestLoop(sid.ToString(), callkey))
                        return; // loop restarted
                }
                if (LiveSounds.Contains(callkey))
                    CleanUpDisplay(callkey);
            }
            catch (System.Exception ex)
            {
                Logger.Log("ABX_PlayDone failed: " + ex.ToString(), Logger.LogLevels.Severe);
            }
        }
        
        //Notifies us the playtime left whenever playtime changes
        private void ABX_PlayTimeRemaining(int message, short wParam, int lParam)
        {
            if (this.InvokeRequired)
            {
                this.BeginInvoke(new Action(() => ABX_PlayTimeRemaining(message, wParam, lParam)));
                return;
            }
            try
            {
	            string callkey = wParam.ToString();
	            if (LiveSounds.Contains(callkey))
	            {
	                int sid = Conversions.ToInteger(LiveSounds[callkey]);
	                if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(iGridFX.Cells[sid, "Loop"].Value, 1, false)))
	                {
	                    // Loops show the time elapsed since LoopStart, which RequestLoop does not
	                    // reset. For example, 65.6 seconds since the first start rounds to 66 and
	                    // is formatted by PlayTimeFormat.
	                    _ABX_PlayTimeRemaining_start_time = Conversions.ToDate(iGridFX.Cells[sid, "LoopStart"].Value);
	                    _ABX_PlayTimeRemaining_now_time = DateTime.UtcNow;
	                    _ABX_PlayTimeRemaining_elapsed_time = _ABX_PlayTimeRemaining_now_time.Subtract(_ABX_PlayTimeRemaining_start_time);
	
	                    int Elapsed = (int)System.Math.Round(_ABX_PlayTimeRemaining_elapsed_time.TotalSeconds);
	                    iGridFX.Cells[sid, "Status"].Value = modCommon.PlayTimeFormat(Elapsed);
	                }
	                else
	                {
	                    // Sounds that do not loop show the seconds left that the engine passes in
	                    // lParam.
	                    int Remain = lParam;
	                    iGridFX.Cells[sid, "Status"].Value = modCommon.PlayTimeFormat(Remain);
	                }
	
	                this.RefreshTrackTimers();
	            }
            }
            catch (System.Exception ex)
            {
                Logger.Log("ABX_PlayTimeRemaining failed: " + ex.ToString(), Logger.LogLevels.Severe);
            }
        }

        private void frmMain_KeyDown(System.Object sender, System.Windows.Forms.KeyEventArgs e)
        {
            CatchKey(ref e);
        }

        // The key of the last key-down message, until its key-up.
        private System.Windows.Forms.Keys heldKey;

        /// <summary>
        /// A held key sends its key-down again with no key-up between. Held digit keys are swallowed
        /// so a held key does not retrigger a slot. Other repeated keys pass through.
        /// </summary>
        private bool IsHotkeyRepeat(ref System.Windows.Forms.Message m)
        {
            // For key messages WParam holds the virtual key code, which matches the Keys values.
            System.Windows.Forms.Keys k = (System.Windows.Forms.Keys)m.WParam.ToInt32();
            // WM_KEYUP (0x101) and WM_SYSKEYUP (0x105) end the hold. Bit 30 of lParam can't tell a repeat:
            // Mono sets it on a first press too.
            if ((m.Msg == 0x101 || m.Msg == 0x105) && k == heldKey) heldKey = System.Windows.Forms.Keys.None;
            // WM_KEYDOWN (0x100) and WM_SYSKEYDOWN (0x104); the key held = auto-repeat
            if (m.Msg == 0x100 || m.Msg == 0x104)
            {
                // For example, holding 5: the first WM_KEYDOWN stores D5 and passes, each repeated
                // WM_KEYDOWN returns true and is dropped, and WM_KEYUP clears the stored key.
                // Pressing another key while 5 is held replaces the stored key.
                if (k == heldKey)
                {
                    return (k >= System.Windows.Forms.Keys.D0 && k <= System.Windows.Forms.Keys.D9) || (k >= System.Windows.Forms.Keys.NumPad0 && k <= System.Windows.Forms.Keys.NumPad9);
                }
                heldKey = k;
            }
            return false;
        }

        /// <summary>
        /// Returning true ends processing, so a swallowed repeat never reaches KeyDown or CatchKey.
        /// </summary>
        protected override bool ProcessKeyPreview(ref System.Windows.Forms.Message m)
        {
            if (IsHotkeyRepeat(ref m)) return true;
            return base.ProcessKeyPreview(ref m);
        }

        /// <summary>
        /// The same repeat filter for key messages that reach the form directly instead of through
        /// a child control's preview.
        /// </summary>
        protected override bool ProcessKeyMessage(ref System.Windows.Forms.Message m)
        {
            if (IsHotkeyRepeat(ref m)) return true;
            return base.ProcessKeyMessage(ref m);
        }

        private void GridKeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {

        }

        /// <summary>
        /// Ends a sound's display: hides its row, removes its LiveSounds entry and resets Status
        /// and SoundNumb. The key must be present, so callers check Contains first.
        /// </summary>
        private void CleanUpDisplay(string soundkey)
        {
            // The row is read before the key is removed, because the entry is the only link from
            // the sound number back to the row.
            int gridrow = Conversions.ToInteger(LiveSounds[soundkey]);
            iGridFX.Rows[gridrow].Visible = false;
            LiveSounds.Remove(soundkey);
            iGridFX.Cells[gridrow, "Status"].Value = "";
            // SoundNumb 0 is the idle marker that RequestPlay, RequestStop and ProcessFileAdd
            // test.
            iGridFX.Cells[gridrow, "SoundNumb"].Value = 0;
            this.RefreshTrackButtons();
            this.RefreshTrackTimers();
        }

        /// <summary>
        /// Puts a file into grid row index with default settings and marks it ready. It returns
        /// false without changing the row when the file is not playable or the engine reports a
        /// negative length.
        /// </summary>
        public bool ProcessFileAdd(int index, string filename)
        {
            string name, comment, graph;

            if (!modCommon.IsPlayableFile(filename))
            {
                this.HistoryEvent("Can't play " + modCommon.ParseName(filename));
                return false;
            }
            int duration = Conversions.ToInteger(((TalsaLio.IAbxAudio)(ABX)).GetFileLength(modCommon.GetSafePath(filename)));
            if (duration < 0)
            {
                return false;
            }

            // A slot that is playing is stopped first, so its sound does not keep running after
            // the row's data is replaced.
            if (Conversions.ToBoolean(Operators.ConditionalCompareObjectGreater(iGridFX.Cells[index, "SoundNumb"].Value, 0, false))) this.RequestStop(index.ToString());

            name = modCommon.ParseName(filename);
            comment = "";
            graph = ""; //no graphic upon new add

            var g = (TenTec.Windows.iGridLib.iGrid)iGridFX;

            g.Cells[index, "Name"].Value = name;
            g.Cells[index, "Comment"].Value = comment;
            g.Cells[index, "Graphic"].Value = graph;
            g.Cells[index, "Fullpath"].Value = filename;
            // New tracks start with volume 100, speed 100, pitch 1000 and no loop.
            g.Cells[index, "Volume"].Value = 100;
            g.Cells[index, "Speed"].Value = 100;
            g.Cells[index, "Pitch"].Value = 1000;
            g.Cells[index, "Loop"].Value = 0;
            g.Cells[index, "Length"].Value = duration;
            g.Cells[index, "VisualLength"].Value = modCommon.PlayTimeFormat(duration);
            g.Cells[index, "Ready"].Value = 1;
            // Marks the library as changed.
            bDirtyLibrary = true;
            return true;
        }
        
        private void Label_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
        {
            System.Windows.Forms.Label tThis = (System.Windows.Forms.Label)sender;

            // The target label's Tag supplies the slot digit. For example, bank 1, section 4 and
            // Tag "6" give row 146.
            int gridIndex = (int)System.Math.Round(Conversion.Val((((iCurrentBank.ToString() + iCurrentSection.ToString()) ?? "") + tThis.Tag)));

            if (e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop))
            {
                string[] files = (string[])e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop, true);

                this.DoProcessDrop(gridIndex, files);
            }
            // The slots are reloaded and the grid refocused whether or not the drop held files.
            this.LoadTracks(iCurrentBank, iCurrentSection);
            this.FocusGrid();
        }

        private void Label_DragOver(object sender, System.Windows.Forms.DragEventArgs e)
        {
            // Copy is offered only when track dragging is enabled and files are being dragged;
            // with DragDropEffects.None the drop is refused.
            if (bAllowTrackDrag == true && e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop))
            {
                e.Effect = System.Windows.Forms.DragDropEffects.Copy;
            }
            else
            {
                e.Effect = System.Windows.Forms.DragDropEffects.None;
            }
        }

        #endregion
    }
}
