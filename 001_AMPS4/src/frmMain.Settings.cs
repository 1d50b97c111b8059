/*
 * Runs the two decks' transport controls, the library grid's type-to-filter keys, its flag column,
 * the groups menu and the play-history dialog. Deck buttons pass an index (1 or 2) to the Do*
 * methods, which all work on the shared Publics.SongPlaying entry for that index and on its grid,
 * whose Tag holds an IK_GridInfo whose manager's ItemLocked marks the chosen row (-1 means none).
 * DoPlaySong and DoNext ready a PlayListSong, start it and then update the button graphics and
 * send the VMM signals. RefreshPlayer copies a readied track's values into the deck's label,
 * progress bar and sliders, and for deck 1 it also refreshes the lyrics and notes panes. The flag
 * helpers convert between a LetterFlag, its image-list index, its cell colour and its menu item
 * for column "#10".
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
	partial class frmMain : System.Windows.Forms.Form
	{
    /// <summary>
    /// The deck's state picks the path. When paused, the call toggles pause and stops there. When
    /// playing with a nonzero SoundNum, it does nothing. Otherwise it takes the locked row, falling
    /// back to row 0, and makes sure the deck is Ready, using the grid's current row when needed.
    /// It then applies volume, pitch and speed, plays, and on success updates the graphics and
    /// sends the VMM signals.
    /// </summary>
    public void DoPlaySong(int index)
        {
            if (Publics.SongPlaying[index].State == SongPlayState.Paused)
            {
                // is paused, unpause
                Publics.SongPlaying[index].Pause();       // toggles Pause
                // The state is read again after the toggle, so the pause highlight is cleared only
                // if the deck really left Paused.
                SignalVMMPosition(index);
                if (Publics.SongPlaying[index].State != SongPlayState.Paused)
                {
                    DoSetGraphicsPause(Publics.SongPlaying[index].pauseButton, false);
                }
                return;
            }
            else if (Publics.SongPlaying[index].State == SongPlayState.Playing)
            {
                // A deck marked Playing whose SoundNum is 0 is not returned here; it falls through
                // and is started again like a stopped deck.
                if (Publics.SongPlaying[index].SoundNum != 0)
                {
                    return; // Already Playing go away
                }
            }
            // Stopped or None so check if anything Ready
            if (Publics.SongPlaying[index].grid.Rows.Count == 0)
            {
                // Empty List so go Away!
                return;
            }
            int sel = ((Publics.SongPlaying[index].grid.Tag as IK_GridInfo).manager as IK_PlayListManager).ItemLocked;
            // A lock that points past the end of the list (for example ItemLocked 5 with 3 rows
            // left) is treated as no lock at all.
            if (sel >= Publics.SongPlaying[index].grid.Rows.Count)
            {
                sel = -1;
            }
            if (sel == -1)
            {
                // nothing picked send first one
                sel = 0;
                ((Publics.SongPlaying[index].grid.Tag as IK_GridInfo).manager as IK_PlayListManager).ItemLocked = 0;
                // Only this fallback locks row 0 and readies it. A valid locked row is not readied
                // here, so the Ready check below decides whether it can play.
                Publics.SongPlaying[index].ReadyOnSong(Publics.SongPlaying[index].grid.Cells[0, "SongObj"].Value as PlayListSong);
            }
            // Kept so the VMM signal further down has a song to send when the deck's mSong is
            // null.
            var searchSong = Publics.SongPlaying[index].grid.Cells[sel, "SongObj"].Value as PlayListSong;
            // Now make sure its ready to play
            if (Publics.SongPlaying[index].State != SongPlayState.Ready)
            {
                // Can this and check if it was a row in Request List
                if (Publics.SongPlaying[index].grid.CurRow != null
                    && Publics.SongPlaying[index].grid.CurRow.Cells["SongObj"].Value != null
                    && !((Publics.SongPlaying[index].grid.Tag as IK_GridInfo).PlayListMode == PlayListModeEnum.Destructive))
                {
                    // The grid's current row replaces the locked song only outside Destructive
                    // mode. In Destructive mode, or with no usable current row, a deck that is not
                    // Ready does not start.
                    searchSong = Publics.SongPlaying[index].grid.CurRow.Cells["SongObj"].Value as PlayListSong;
                    Publics.SongPlaying[index].ReadyOnSong(searchSong);
                }
                else
                {
                    return;
                }
            }
            // Got a good ready track now play it
            int oldTouchedMask = Publics.SongPlaying[index].UntouchedMask;
            UpdateVolume(index);
            UpdatePitch(index);
            UpdateSpeed(index);
            Publics.SongPlaying[index].AcceptAsCued( oldTouchedMask);
            // Play can leave the deck in a state other than Playing. The graphics, the track label
            // and the signals change only when it really started.
            Publics.SongPlaying[index].Play(index); 
            if (Publics.SongPlaying[index].State == SongPlayState.Playing)
            {
                DoSetGraphicsPlay(Publics.SongPlaying[index].playButton, true);
                Publics.SongPlaying[index].trackLabel.Text = Publics.SongPlaying[index].Title;

                // Write a VMM signal
                Song snPlaying = Publics.SongPlaying[index].mSong ?? (searchSong != null ? searchSong.SongObj : null);
                if (snPlaying != null) WriteVMMSignal(snPlaying, pushLiveJson: true);

                SignalVMMStart(index);
            }
        }


        /// <summary>
        /// The deck-1 and deck-2 button handlers differ only in the index they pass.
        /// </summary>
        private void btnPause_Click(object sender, System.EventArgs e)
        {
            DoPauseBtn(1);
        }
        private void btnPause2_Click(object sender, System.EventArgs e)
        {
            DoPauseBtn(2);
        }

        /// <summary>
        /// Pause toggles, and the button highlight follows the state that results. Only indexes 1
        /// and 2 have a button to update here; any other index still toggles.
        /// </summary>
        public void DoPauseBtn(int index)
        {
            FocusGrid();
            Publics.SongPlaying[index].Pause();
            SignalVMMPosition(index);
            switch (index)
            {
                case 1:
                    {
                        if (Publics.SongPlaying[1].State == SongPlayState.Paused)
                            DoSetGraphicsPause(btnPause, true);
                        else
                            DoSetGraphicsPause(btnPause, false);
                        break;
                    }

                case 2:
                    {
                        if (Publics.SongPlaying[2].State == SongPlayState.Paused)
                            DoSetGraphicsPause(btnPause2, true);
                        else
                            DoSetGraphicsPause(btnPause2, false);
                        break;
                    }
            }
        }

        private void btnStop_Click(object sender, System.EventArgs e)
        {
            DoStopBtn(1);
        }

        private void btnStop2_Click(object sender, System.EventArgs e)
        {
            DoStopBtn(2);
        }

        public void DoStopBtn(int index)
        {
            FocusGrid();
            AppState.Log("Stop Button " + Publics.SongPlaying[index].SoundNum.ToString(), AppState.LogLevels.Debug);
            // Any SoundNum below 10, including 0, is taken as nothing to stop, and the call leaves
            // without touching the pause graphic.
            if (Publics.SongPlaying[index].SoundNum < 10)
                return; // none playing

            // if paused, clear the pause highlight
            if (Publics.SongPlaying[index].State == SongPlayState.Paused)
            {
                DoSetGraphicsPause(Publics.SongPlaying[index].pauseButton, false);
            }
            PlayerStop(index);
        }

        /// <summary>
        /// Restarts the deck's track from its start. PlayerStop runs before DoPlaySong because
        /// DoPlaySong's paused branch would only toggle the pause, and its playing branch returns
        /// when SoundNum is nonzero.
        /// </summary>
        private void DoRePlay(int index)
        {
            // Clear Pause Highlight on button
            if (Publics.SongPlaying[index].State == SongPlayState.Paused)
            {
                switch (index)
                {
                    case 1:
                        {
                            DoSetGraphicsPause(btnPause, false);
                            break;
                        }

                    case 2:
                        {
                            DoSetGraphicsPause(btnPause2, false);
                            break;
                        }
                }
            }
            // restart this same song
            PlayerStop(index);
            DoPlaySong(index);
        }

        /// <summary>
        /// Moves a deck to another track. It records or recolours the outgoing track, optionally
        /// stops the sound, and picks the next song in the GoBack direction. StartPlayingNext is
        /// passed by ref to the grid helpers, which may change it. The new song is then readied and
        /// refreshed, and played when StartPlayingNext is still true. ManualSkip is only forwarded
        /// to RecordPlay.
        /// </summary>
        private void DoNext(int index, bool StartPlayingNext, AdvanceEnum GoBack = AdvanceEnum.Forward, bool StopSound = true, bool ManualSkip = false)
        {
            // first handle the Last Song-- and matching of track
            if (Publics.SongPlaying[index].State == SongPlayState.Playing
                | Publics.SongPlaying[index].State == SongPlayState.Paused)
            {
                // A play is recorded only for a track that was actually playing or paused. A track
                // that was loaded but never started only has its row recoloured.
                Publics.SongPlaying[index].RecordPlay(true, ManualSkip);
            }
            else
            {
                // may need to un color the other grid as the last played one if it was never played
                if (Publics.SongPlaying[index].mSong != null)
                {
                    ColorizeRow(Publics.SongPlaying[index].mSong);
                }
            }
            // Now stop or pause the Sound 
            if (StopSound)
            { 
                // With StopSound false the current sound keeps running, and the deck is still
                // readied on the next song below.
                if (Publics.SongPlaying[index].State == SongPlayState.Playing)
                {
                    PlayerStop(index);
                }
                else if (Publics.SongPlaying[index].State == SongPlayState.Paused)
                {
                    // clear paused highlight
                    DoSetGraphicsPause(Publics.SongPlaying[index].pauseButton, false);
                    PlayerStop(index);
                }
            }
            // See what is next
            PlayListSong nextSong = null;
            switch (GoBack)
            {
                case AdvanceEnum.Back:
                    // Going back with nothing earlier returns at once and leaves the deck as it
                    // is. Going forward with nothing next instead resets the deck further down.
                    nextSong = IK_GridManagersHelper.DoBack(Publics.SongPlaying[index].grid, ref StartPlayingNext);
                    if (nextSong == null)
                    { 
                        return;
                    }
                    break;
                case AdvanceEnum.Forward:
                    nextSong = IK_GridManagersHelper.DoNext(Publics.SongPlaying[index].grid, ref StartPlayingNext);
                    break;
                case AdvanceEnum.Stay:
                    // we just highlight next song
                    IK_GridInfo gridInfo = (Publics.SongPlaying[index].grid.Tag as IK_GridInfo);
                    // Stay re-readies the locked row outside Destructive mode when it is in range;
                    // otherwise it uses row 0. An empty grid leaves nextSong null.
                    int indexSearch = 0;
                    if (gridInfo.PlayListMode != PlayListModeEnum.Destructive)
                    {
                        int lockedRow = (gridInfo.manager as IK_PlayListManager).ItemLocked;
                        if(lockedRow >= 0 && lockedRow < Publics.SongPlaying[index].grid.Rows.Count)
                        indexSearch = lockedRow;
                    }
                    if (Publics.SongPlaying[index].grid.Rows.Count > 0)
                    {
                        nextSong = Publics.SongPlaying[index].grid.Cells[indexSearch, "SongObj"].Value as PlayListSong;
                    }
                    break;

            }
            // With no song to go to, the deck is reinitialised and refreshed, its play graphic is
            // turned off and the grid lock is cleared, so the next play starts from row 0.
            if (nextSong == null)
            {
                Publics.SongPlaying[index].init();
                RefreshPlayer(index);
                DoSetGraphicsPlay(Publics.SongPlaying[index].playButton, false);
                ((Publics.SongPlaying[index].grid.Tag as IK_GridInfo).manager as IK_PlayListManager).ItemLocked = -1;
                return;
            }
            Publics.SongPlaying[index].ReadyOnSong(nextSong);

            // deferLyrics is given StartPlayingNext, so when the next track starts right away the
            // deck-1 lyrics refresh is queued instead of running inline.
            RefreshPlayer(index, StartPlayingNext);
            // now start the sound
            if (StartPlayingNext)
            {
                Publics.SongPlaying[index].Play(index);
                if (Publics.SongPlaying[index].State == SongPlayState.Playing)
                {
                    // Update toolbar play button graphic
                    DoSetGraphicsPlay(Publics.SongPlaying[index].playButton, true);

                    // Write a VMM signal
                    WriteVMMSignal(nextSong.SongObj, pushLiveJson: true);
                    // The VMM signals are sent only when Play really reached Playing; otherwise
                    // the play graphic is turned off.
                    SignalVMMStart(index);
                }
                else
                {
                    // Update toolbar play button graphic
                    DoSetGraphicsPlay(Publics.SongPlaying[index].playButton, false);
                }

            }
            else // if not starting to play or stopping play on this one (countdown),
            {
                DoSetGraphicsPlay(Publics.SongPlaying[index].playButton, false);
                // In Destructive mode a track that is readied but not started gives up the lock,
                // so ItemLocked goes back to -1.
                IK_GridInfo gridInfo = (Publics.SongPlaying[index].grid.Tag as IK_GridInfo);
                if(gridInfo.PlayListMode == PlayListModeEnum.Destructive)
                {
                    (gridInfo.manager as IK_PlayListManager).ItemLocked = -1;
                }
            }
            FocusGrid();
        }

        private void btnNext_Click(object sender, System.EventArgs e)
        {
            DoNextBtn(1);
        }
        private void btnNext2_Click(object sender, System.EventArgs e)
        {
            DoNextBtn(2);
        }

        /// <summary>
        /// A paused deck always starts the next track. Otherwise the next track starts only if the
        /// deck was playing and its PlayMode is not PlayStop; a stopped deck just advances. Both
        /// paths pass ManualSkip true.
        /// </summary>
        public void DoNextBtn(int index)
        {
            FocusGrid();
            if (Publics.SongPlaying[index].State == SongPlayState.Paused)
            {
                DoNext(index, true, AdvanceEnum.Forward, true, true);
            }
            else
            {
                    DoNext(index, (Publics.SongPlaying[index].State == SongPlayState.Playing)
                  & !(Publics.SongPlaying[index].PlayMode == PlayModeEnum.PlayStop), AdvanceEnum.Forward, true, true);
            }
        }

        /// <summary>
        /// Fills the live notes and lyrics panes from deck 1 only, and only when bProPanels is on.
        /// The language chooses the fields: "#24"/"#25" for HEB and "#16"/"#17" otherwise. The
        /// lyrics are reloaded only when their text differs from the cached sLiveLyrics.
        /// </summary>
        public void RefreshLyricsAndNotes()
        {
            if (modCommon.bProPanels)
            {
                if (Publics.SongPlaying[1].mSong == null)
                {
                    if ((AppState.sDisplayLanguage ?? "") == "HEB")
                    {
                        lblLiveNotes.Text = "live notes";
                        lblLiveLyricsTitle.Text = "live lyrics";

                    }
                    else
                    {
                        lblLiveNotes.Text = "Live Notes";
                        lblLiveLyricsTitle.Text = "Live Lyrics";
                    }
                    rTextLiveNotes.Clear();
                    rTextLiveLyrics.Clear();
                    // Clearing both the Tag and the cache means the next song with any lyrics
                    // counts as changed and is loaded.
                    rTextLiveLyrics.Tag = "";
                    sLiveLyrics = "";
                    rTextLiveLyrics2.Visible = true;
                    modRtf.CancelRtfLoad(livePane);
                    livePane.Clear();
                    return;
                }
                if (AppState.sDisplayLanguage == "HEB")
                {
                    lblLiveNotes.Text = Publics.SongPlaying[1].Title;
                    rTextLiveNotes.Text = Conversions.ToString(Publics.SongPlaying[1].mSong.GetExtendedField("#24"));
                    lblLiveLyricsTitle.Text = Publics.SongPlaying[1].Title;
                    rTextLiveLyrics.Tag = Publics.SongPlaying[1].mSong.GetField("#25");
                }
                else
                {
                    lblLiveNotes.Text = Publics.SongPlaying[1].Title;
                    rTextLiveNotes.Text = Conversions.ToString(Publics.SongPlaying[1].mSong.GetExtendedField("#16"));
                    lblLiveLyricsTitle.Text = Publics.SongPlaying[1].Title;
                    rTextLiveLyrics.Tag = Publics.SongPlaying[1].mSong.GetField("#17");
                }

                string tagText = Conversions.ToString(rTextLiveLyrics.Tag);
                // Null is treated as empty on both sides. A cached "" and a new null lyric
                // therefore match, and no reload happens.
                if ((sLiveLyrics ?? "") != (tagText ?? ""))
                {
                    sLiveLyrics = Conversions.ToString(rTextLiveLyrics.Tag);
                    rTextLiveLyrics.BackColor = rTextLiveNotes.BackColor;
                    rTextLiveLyrics2.BackColor = rTextLiveLyrics.BackColor;
                    rTextLiveLyrics2.Visible = true;
                    rTextLiveLyrics.Font = rTextLiveNotes.Font;
                    if (!string.IsNullOrEmpty(Conversions.ToString(rTextLiveLyrics.Tag)))
                    {
                        // The lyrics text is lowercased before it goes to the RTF loader. The task
                        // is not awaited, and only its faults are observed, through the
                        // continuation that logs them.
                        modRtf.PokeRTFContentAsync(rTextLiveLyrics.Tag.ToString().ToLower(), rTextLiveLyrics, livePane).
                            ContinueWith(t => AppState.Log(t.Exception), TaskContinuationOptions.OnlyOnFaulted);
                    }
                    else
                    {
                        // Eliminate white rectangle in rtb control...
                        modRtf.CancelRtfLoad(livePane);
                        livePane.Clear();
                    }

                    var xRTB = rTextLiveLyrics;
                    xRTB.ForeColor = rTextLiveNotes.ForeColor;
                    // Selecting all the text applies the notes font to every character already in
                    // the box; Select(0, 0) then collapses the selection back to the start.
                    xRTB.SelectAll();
                    xRTB.SelectionFont = rTextLiveNotes.Font;
                    xRTB.Select(0, 0);

                    // rTextLiveLyrics2 is shown at the start of this block and hidden here.
                    // Because the load above is not awaited, it can be hidden before the load has
                    // finished.
                    rTextLiveLyrics2.Visible = false;
                }
            }
        }

        /// <summary>
        /// Copies the deck's readied track into its controls: the title and tooltip, a progress
        /// range of 0 to Length/1000 (rounded; 215400 gives 215), and the volume, speed and pitch
        /// sliders. It then applies those values, re-accepts the cue mask and refreshes the deck-1
        /// lyrics, either inline or queued.
        /// </summary>
        public void RefreshPlayer(int index, bool deferLyrics = false)
        {
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                Publics.SongPlaying[index].trackLabel.Text = Publics.SongPlaying[index].Title;
                ToolTips.SetToolTip(Publics.SongPlaying[index].trackLabel, Publics.SongPlaying[index].trackLabel.Text);
            }
            else
            {
                Publics.SongPlaying[index].trackLabel.Text = Publics.SongPlaying[index].Title;
                ToolTips.SetToolTip(Publics.SongPlaying[index].trackLabel, Publics.SongPlaying[index].trackLabel.Text);
            }
            Publics.SongPlaying[index].playProgressBar.Val1 = 0;
            Publics.SongPlaying[index].playProgressBar.Val2 = (int)System.Math.Round(Publics.SongPlaying[index].Length / 1000.0);

            // Save the original mask, because the methods below will reset it and mask
            int oldTouchedMask = Publics.SongPlaying[index].UntouchedMask;
            var vol = Publics.SongPlaying[index].volSlider;
            // The volume is clamped into the slider's own range; a value above Maximum is set to
            // Maximum.
            vol.Value = Math.Max(vol.Minimum, Math.Min(vol.Maximum, Publics.SongPlaying[index].Volume));

            if (AppState.iUseSsDSP > 0)
            {
                // With iUseSsDSP above 0 the slider holds Speed - 75, clamped to 0..50. For
                // example, Speed 100 gives 25, and Speed 130 gives 55, which is cut to 50.
                int speedValue = Publics.SongPlaying[index].Speed - 75;
                if (speedValue < 0)
                    speedValue = 0;
                if (speedValue > 50)
                    speedValue = 50;
                Publics.SongPlaying[index].speedSlider.Value = speedValue;
            }
            else
            {
                // Speed slider value is Speed - 90, clamped to 0..20; e.g. Speed
                // 100 gives 10.
                int speedValue = Publics.SongPlaying[index].Speed - 90;
                if (speedValue < 0)
                    speedValue = 0;
                if (speedValue > 20)
                    speedValue = 20;
                Publics.SongPlaying[index].speedSlider.Value = speedValue;
            }
            if (AppState.iUseSsDSP == 2)
            {
                // Mode 2 maps PitchAdjust to (PitchAdjust + 250) / 2, clamped to 0..250, so 0
                // gives 125. Math.Round rounds a midpoint to even, so PitchAdjust 3 gives 126.5,
                // which becomes 126.
                int pitchValue = (int)System.Math.Round(System.Math.Round((Publics.SongPlaying[index].PitchAdjust + 250) / 10d * 5d));
                if (pitchValue < 0)
                    pitchValue = 0;
                if (pitchValue > 250)
                    pitchValue = 250;
                Publics.SongPlaying[index].pitchSlider.Value = pitchValue;
            }
            else
            {
                // Other modes use (PitchAdjust + 150) / 2, clamped to 0..150, so PitchAdjust 0
                // gives 75 and -150 gives 0.
                int pitchValue = (int)System.Math.Round(System.Math.Round((Publics.SongPlaying[index].PitchAdjust + 150) / 10d * 5d));
                if (pitchValue < 0)
                    pitchValue = 0;
                if (pitchValue > 150)
                    pitchValue = 150;
                Publics.SongPlaying[index].pitchSlider.Value = pitchValue;
            }
            // These run after every slider has been set, and AcceptAsCued then gets the mask that
            // was saved before them.
            UpdateVolume(index);
            UpdatePitch(index);
            UpdateSpeed(index);
            Publics.SongPlaying[index].AcceptAsCued( oldTouchedMask);

            // Only deck 1 feeds the lyrics panes. The deferred path queues the refresh on the
            // form's message loop with BeginInvoke and logs any exception it throws.
            if (index == 1)
            {
                if (deferLyrics)
                {
                    // Defer lyrics/notes refresh to avoid blocking mouse/key events
                    BeginInvoke((MethodInvoker)(() =>
                    {
                        try
                        {
                            RefreshLyricsAndNotes();
                        }
                        catch (Exception ex)
                        {
                            AppState.Log(ex);
                        }
                    }));
                }
                else
                {
                    RefreshLyricsAndNotes();
                }
            }
        }

        /// <summary>
        /// In any mode (bCatAny), the result is true when sScan holds at least one CatChars
        /// character, and iCatFound is where the first one is. In all mode, every character must be
        /// present, and iCatFound is left at the position of the last character checked. For
        /// example, with CatChars A,B and "xBy", all mode returns false but sets iCatFound to 1. An
        /// empty CatChars gives false in any mode and true in all mode.
        /// </summary>
        private bool CatScan(string sScan)
        {
            bool res = false;
            if (bCatAny)  // any
            {
                iCatFound = sScan.IndexOfAny(CatChars); 
                if (iCatFound > -1) res = true;
                else res = false;
            }
            else // all 
            {
                res = true;
                foreach (char lookup in CatChars)
				{
					iCatFound = sScan.IndexOf(lookup);
					if (iCatFound == -1) res = false;
				}
            }
            return res;
        }
        /// <summary>
        /// Fully resets the search: the Escape count, the text, the last query and the sort, which
        /// is "#21" for HEB and "#1" otherwise. bBlockFilter is raised only while the text is
        /// cleared. The sort itself runs only when the library is not loading and no bulk task is
        /// busy, and then DoFilterRequest runs once.
        /// </summary>
        private void ClearSearch1()
        {
            iESCcount = 0;
            bBlockFilter = true;
            txtSearch.Text = "";
            bBlockFilter = false;
            sQueryLast = "*";
            TenTec.Windows.iGridLib.iGrid xGrid = iGridLibrary;
            xGrid.SortObject.Clear();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                xGrid.SortObject.Add("#21", TenTec.Windows.iGridLib.iGSortOrder.Ascending, TenTec.Windows.iGridLib.iGSortType.Alphabetic);
            }
            else
            {
                xGrid.SortObject.Add("#1", TenTec.Windows.iGridLib.iGSortOrder.Ascending, TenTec.Windows.iGridLib.iGSortType.Alphabetic);
            }
            if (!library.Loading)
            {
                if (!AMPS4.modTasks.BulkTaskBusy)
                {
                    xGrid.Sort();
                }
            }
            DoFilterRequest();
        }
        /// <summary>
        /// Each Escape adds to iESCcount, and only ClearSearch1 sets it back to 0. The first Escape
        /// clears the text, and also resets the grid if the text was already empty; a second Escape
        /// before a full clear does the full ClearSearch1.
        /// </summary>
        private void ClearSearch2()
        {
            iESCcount = iESCcount + 1;
            if (iESCcount > 1)
            {
                ClearSearch1(); // long version..
                return;
            }
            if (string.IsNullOrEmpty(txtSearch.Text))
            {
                // click away from Filter cell
                iGridLibrary.PerformAction(TenTec.Windows.iGridLib.iGActions.Reset);
            }
            txtSearch.Text = "";
            sQueryLast = "*";
            FocusGrid();
        }
        private void btSearchRefresh_Click(object sender, System.EventArgs e)
        {
            ClearSearch1();
            FocusGrid();
        }

        /// <summary>
        /// Lets the library grid act as a filter box. Delete and Backspace both remove the last
        /// character of txtSearch (so "abc" becomes "ab"), Return is swallowed, and with bFastKeys
        /// the Left and Right arrows run deck 1's back and next.
        /// </summary>
        private void iGridLibrary_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {

            var KeyCode = e.KeyCode;
            if (KeyCode == System.Windows.Forms.Keys.Escape)
            {
                e.Handled = true;
                ClearSearch2();
                return;
            }
            else if (KeyCode == System.Windows.Forms.Keys.Delete)
            {
                e.Handled = true;
                if (txtSearch.Text.Length > 0)
                {
                    txtSearch.Text = txtSearch.Text.Substring(0, txtSearch.TextLength - 1);
                }
            }
            else if (KeyCode == System.Windows.Forms.Keys.Return)
            {
                e.Handled = true;
                return;
            }
            else if (KeyCode == System.Windows.Forms.Keys.Back)
            {
                e.Handled = true;
                if (txtSearch.Text.Length > 0)
                {
                    txtSearch.Text = txtSearch.Text.Substring(0, txtSearch.TextLength - 1);
                }
            }
            else if (KeyCode == System.Windows.Forms.Keys.Left)
            {
                if (bFastKeys)
                {
                    e.Handled = true;
                    DoBackBtn(1);
                    return;
                }
            }
            else if (KeyCode == System.Windows.Forms.Keys.Right)
            {
                if (bFastKeys)
                {
                    e.Handled = true;
                    DoNextBtn(1);
                    return;
                }
            }
        }
        /// <summary>
        /// Letters, digits and punctuation typed on the grid are added to txtSearch. A space starts
        /// or pauses playback only when the search is empty and bFastKeys is on; any other space is
        /// added to the search text.
        /// </summary>
        private void iGridLibrary_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {

            // these two if statements allow a filter box behavior for these letters and numbers
            char KeyAscii = e.KeyChar;
            if (char.IsLetterOrDigit(e.KeyChar))
            {
                // Filter Box behavior
                txtSearch.Text += e.KeyChar.ToString();
            }
            else if (char.IsPunctuation(e.KeyChar))
            {
                // Filter Box behavior
                txtSearch.Text += e.KeyChar.ToString();
            }
            // keypress for Keys.Space in txtSearch, to the iGrid
            else if ((KeyAscii.ToString() ?? "") == " " & txtSearch.Text.Length == 0 & bFastKeys)
            {
                DoPlayPause();
                e.Handled = true;
                return;
            }
            else if ((KeyAscii.ToString() ?? "") == " ")
            {
                // handled keypress on spacebar, while txtSearch had the focus
                txtSearch.Text += e.KeyChar.ToString();
                return;
            }
        }

        // MARKER: FLAG CODE
        internal System.Drawing.Image FlagImageFor(object value)
        {
            // Returns null whenever FlagImageIndexFor reports -1.
            int index = FlagImageIndexFor(value);
            return index >= 0 ? ImageListLibrary.Images[index] : null;
        }

        internal System.Windows.Forms.ImageList LibraryImageList
        {
            get { return ImageListLibrary; }
        }

        /// <summary>
        /// Turns a stored cell value into an image index. The trimmed text must parse as an integer
        /// from 0 to 5, so " 3" is accepted while "7", "abc", null and DBNull give -1. The flag's
        /// image index must also exist in ImageListLibrary.
        /// </summary>
        internal int FlagImageIndexFor(object value)
        {
            if (value == null || value is System.DBNull || !int.TryParse(value.ToString().Trim(), out var mappedIndex))
                return -1;

            if (mappedIndex < 0 || mappedIndex > 5)
                return -1;

            var index = GetFlagImageIndex((modCommon.LetterFlag)mappedIndex);

            if (ImageListLibrary is null || index >= ImageListLibrary.Images.Count)
                return -1;

            return index;
        }

        /// <summary>
        /// The flags use image-list slots 11 to 16. Any flag other than the five named ones,
        /// including Clear, maps to 16.
        /// </summary>
        private int GetFlagImageIndex(modCommon.LetterFlag flag)
        {
            switch (flag)
            {
                case modCommon.LetterFlag.Red:
                    {
                        return 11;
                    }

                case modCommon.LetterFlag.Blue:
                    {
                        return 12;
                    }

                case modCommon.LetterFlag.Yellow:
                    {
                        return 13;
                    }

                case modCommon.LetterFlag.Green:
                    {
                        return 14;
                    }

                case modCommon.LetterFlag.Complete:
                    {
                        return 15;
                    }

                default:
                    {
                        return 16;
                    }
            }
        }

        /// <summary>
        /// This is the inverse of GetFlagImageIndex for 11 to 15. Every other index, including 16
        /// and -1, becomes Clear, so Clear survives the round trip.
        /// </summary>
        private modCommon.LetterFlag GetFlagFromImageIndex(int imageIndex)
        {
            switch (imageIndex)
            {
                case 11:
                    {
                        return modCommon.LetterFlag.Red;
                    }

                case 12:
                    {
                        return modCommon.LetterFlag.Blue;
                    }

                case 13:
                    {
                        return modCommon.LetterFlag.Yellow;
                    }

                case 14:
                    {
                        return modCommon.LetterFlag.Green;
                    }

                case 15:
                    {
                        return modCommon.LetterFlag.Complete;
                    }

                default:
                    {
                        return modCommon.LetterFlag.Clear;
                    }
            }
        }

        /// <summary>
        /// Complete gets white and every other flag not named here gets Color.Empty. The Clear
        /// colour is also what SelectFlag uses when flag colours are turned off.
        /// </summary>
        private System.Drawing.Color GetFlagBackColor(modCommon.LetterFlag flag)
        {
            switch (flag)
            {
                case modCommon.LetterFlag.Red:
                    {
                        return System.Drawing.Color.FromArgb(207, 93, 96);
                    }

                case modCommon.LetterFlag.Blue:
                    {
                        return System.Drawing.Color.FromArgb(92, 131, 180);
                    }

                case modCommon.LetterFlag.Yellow:
                    {
                        return System.Drawing.Color.FromArgb(255, 193, 96);
                    }

                case modCommon.LetterFlag.Green:
                    {
                        return System.Drawing.Color.FromArgb(139, 180, 103);
                    }

                case modCommon.LetterFlag.Complete:
                    {
                        return System.Drawing.Color.White;
                    }

                default:
                    {
                        return System.Drawing.Color.Empty;
                    }
            }
        }

        /// <summary>
        /// Used to put the check mark on the menu item for a cell's current flag. Unmatched flags
        /// map to the Clear item.
        /// </summary>
        private System.Windows.Forms.MenuItem GetMenuItemFromFlag(modCommon.LetterFlag flag)
        {
            switch (flag)
            {
                case modCommon.LetterFlag.Red:
                    {
                        return fMenuItemFlagRed;
                    }

                case modCommon.LetterFlag.Blue:
                    {
                        return fMenuItemFlagBlue;
                    }

                case modCommon.LetterFlag.Yellow:
                    {
                        return fMenuItemFlagYellow;
                    }

                case modCommon.LetterFlag.Green:
                    {
                        return fMenuItemFlagGreen;
                    }

                case modCommon.LetterFlag.Complete:
                    {
                        return fMenuItemFlagComplete;
                    }

                default:
                    {
                        return fMenuItemFlagClear;
                    }
            }
        }

        /// <summary>
        /// Leaving a "#10" cell repaints that cell, sets fHotRow to -1 and detaches the grid's
        /// context menu strip. The info tip is hidden on leaving any cell.
        /// </summary>
        private void iGridLibrary_CellMouseLeave(System.Object sender, TenTec.Windows.iGridLib.iGCellMouseEnterLeaveEventArgs e)
        {
            int ci = e.ColIndex;
            
            //hot tracking
            if (iGridLibrary.Cols[ci].Key == "#10")
            {
                iGridLibrary.Invalidate(e.Bounds);
                fHotRow = -1;
                iGridLibrary.ContextMenuStrip = null;
            }
            HideLibraryInfoTip();
        }

        private void iGridLibrary_CellMouseUp(System.Object sender, TenTec.Windows.iGridLib.iGCellMouseUpEventArgs e)
        {
            
            modCommon.bHeaderClick = false;
            
            //flag context menu
            if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                if (iGridLibrary.Cols[e.ColIndex].Key == "#10")
                {
                    foreach (System.Windows.Forms.MenuItem item in cmFlags.MenuItems)
                        item.Checked = false;
                    // The check mark comes from the cell's image index, not from its stored value,
                    // so a cell with no flag image shows Clear.
                    GetMenuItemFromFlag(GetFlagFromImageIndex(iGridLibrary.Cells[e.RowIndex, e.ColIndex].ImageIndex)).Checked = true;
                    // The row is remembered here because the flag menu handlers act on fMenuRow
                    // after the menu closes.
                    fMenuRow = e.RowIndex;
                    cmFlags.Show(iGridLibrary, new System.Drawing.Point(e.Bounds.Right, e.Bounds.Top));
                }
            }
        }
        // MARKER: FLAG CONTEXT MENU

        private void SelectFlag(int r, modCommon.LetterFlag Flag, bool write = true)
        {
            // Sets the row's flag image and back colour. When write is true, it also stores the
            // flag as its integer text, the same form FlagImageIndexFor parses.
            TenTec.Windows.iGridLib.iGCell fcell = iGridLibrary.Cells[r, "#10"];
            fcell.ImageIndex = GetFlagImageIndex(Flag);
            if (modCommon.bUseFlagBackColor)
            {
                fcell.BackColor = GetFlagBackColor(Flag);
            }
            else
                fcell.BackColor = GetFlagBackColor(modCommon.LetterFlag.Clear);
            if (write)
                modTasks.AdjustFieldValue(iGridLibrary.Rows[r], "#10", ((int)Flag).ToString());
        }
        private void fMenuItemFlagRed_Click(object sender, System.EventArgs e)
        {
            // Each flag menu item applies its own flag to the row saved when the menu was opened.
            SelectFlag(fMenuRow, modCommon.LetterFlag.Red);
        }

        private void fMenuItemFlagBlue_Click(object sender, System.EventArgs e)
        {
            SelectFlag(fMenuRow, modCommon.LetterFlag.Blue);
        }

        private void fMenuItemFlagYellow_Click(object sender, System.EventArgs e)
        {
            SelectFlag(fMenuRow, modCommon.LetterFlag.Yellow);
        }

        private void fMenuItemFlagGreen_Click(object sender, System.EventArgs e)
        {
            SelectFlag(fMenuRow, modCommon.LetterFlag.Green);
        }
        private void fMenuItemFlagComplete_Click(object sender, System.EventArgs e)
        {
            SelectFlag(fMenuRow, modCommon.LetterFlag.Complete);
        }

        private void fMenuItemFlagClear_Click(object sender, System.EventArgs e)
        {
            SelectFlag(fMenuRow, modCommon.LetterFlag.Clear);
        }
        // Begin code for Groups menu

        private void PrepareGroups()
        {
            while (mnuGroups.DropDownItems.Count != 0) mnuGroups.DropDownItems.RemoveAt(0);
            
            // Rebuilds the groups menu from the active groups and decides the current group. The
            // old GroupID is matched by ID when it is nonzero; otherwise the saved "CurrentGroup"
            // name is matched. The first active group is the fallback. A groups lock can pull the
            // old group back. The chosen name is saved, and the request list is swapped when the
            // group changed.
            iGroupsCount = 0;
            int oldGroupId = AppState.GroupID;
            // GroupID is zeroed so that only a match in the loop below, or the first-group
            // fallback, sets it again.
            AppState.GroupID = 0;
            System.Windows.Forms.ToolStripMenuItem firstItem = null;
            int firstGroupId = 0;

            var CurrentGroupName = Setting.Get("CurrentGroup", null);
            var GroupCollection = Group.GetAll();

            foreach (Group group in GroupCollection)
            {
                if (Conversions.ToBoolean(group.GetColumn("Active")) == true)
                {
                    iGroupsCount = iGroupsCount + 1;
                    var w = new System.Windows.Forms.ToolStripMenuItem(group.GetColumn("Name").ToString());
                    w.Tag = Conversions.ToInteger(group.GetColumn("ID"));
                    mnuGroups.DropDownItems.Add(w);
                    if (oldGroupId != 0 ? Conversions.ToInteger(group.GetColumn("ID")) == oldGroupId : group.GetColumn("Name").Equals(CurrentGroupName))
                    {
                        AppState.GroupID = Conversions.ToInteger(group.GetColumn("ID"));
                        w.Checked = true;
                        sCurrentGroupName = group.GetColumn("Name").ToString();
                    }
                    // The first active group is kept as a fallback, with ID 0 serving as "not set
                    // yet".
                    if (firstGroupId == 0)
                    {
                        firstItem = w;
                        firstGroupId = Conversions.ToInteger(group.GetColumn("ID"));
                    }
                }
            }

            if (firstGroupId != 0 & AppState.GroupID == 0)
            {
                AppState.GroupID = firstGroupId;
                firstItem.Checked = true;
                sCurrentGroupName = firstItem.Text;
            }

            // This search covers every group, active or not, so a locked old group that was
            // switched off is still found.
            bool bWasFound = false;
            foreach (Group group in GroupCollection)
            {
                if (Conversions.ToInteger(group.GetColumn("ID")) == oldGroupId)
                {
                    bWasFound = true;
                    break;
                }
            }
            // When groups are locked, a choice that drifted away from an existing old group is
            // undone. The old ID is restored, every menu item is unchecked and the name reverts to
            // the saved setting.
            if ((bGroupsLocked && oldGroupId != 0 && AppState.GroupID != oldGroupId) & bWasFound)
            {
                AppState.GroupID = oldGroupId;
                // uncheck all
                foreach (var w in mnuGroups.DropDownItems)
                {
                    var xMenuItem = w as System.Windows.Forms.ToolStripMenuItem;
                    if(xMenuItem != null)
                        xMenuItem.Checked = false;
                }
                sCurrentGroupName = CurrentGroupName;

                frmFancyMsgBox.ShowMsg(
                    "The current group was switched off while tracks are loaded on the decks. " +
                    "AMPS keeps using it until you pick another group with the decks free.",
                    Microsoft.VisualBasic.MsgBoxStyle.Information,
                    "Groups");
            }
            // Settings change only when there was a previous group. The old group's request list
            // is saved before the list is cleared, and only when the group actually changed and
            // per-group lists are on.
            if (oldGroupId != 0)
            {
                if (!string.IsNullOrEmpty(sCurrentGroupName))
                {
                    Setting.Set("CurrentGroup", sCurrentGroupName);
                }
                if (AppState.GroupID != oldGroupId && modCommon.bAutoLoadRequestListsPerGroup)
                {
                    SaveGroupRequestList(oldGroupId);
                    IK_GridManagersHelper.ClearList(iGridRequestList1); 
                }
            }

            // The menu appears only when more than one active group exists; otherwise the group
            // label is blank.
            if (iGroupsCount > 1)
            {
                mnuGroups.Visible = true;
                lblGroupName.Text = sCurrentGroupName;
            }
            else
            {
                mnuGroups.Visible = false;
                lblGroupName.Text = "";
            }
            lblGroupName.Font = Properties.Settings.Default.myGroupFont;
            lblGroupName.ForeColor = Properties.Settings.Default.myGroupFontColor;

            LockGroups(bGroupsLocked);
        }

        private void btnMapHistory_Click(object sender, System.EventArgs e)
        {
            DoShowHistory();
        }

        /// <summary>
        /// Returns focus to the grid without doing anything unless txtCalendarInfo has real text
        /// (not empty and not the placeholder), exactly one row is selected with a current row, and
        /// sSelectedHistoryString is not empty. Otherwise it opens frmHistory as a modal dialog at
        /// myWindowPos.
        /// </summary>
        private void DoShowHistory()
        {
            if (string.IsNullOrEmpty(txtCalendarInfo.Text))
            {
                FocusGrid();
                return;
            }
            if (txtCalendarInfo.Text == "Track Name Here")
            {
                FocusGrid();
                return;
            }
            if (iGridLibrary.CurRow == null || iGridLibrary.SelectedRows.Count != 1)
            {
                FocusGrid();
                return;
            }
            if (string.IsNullOrEmpty(sSelectedHistoryString))
            {
                FocusGrid();
                return;
            }
            frmHistory fPH = new frmHistory();
            if (AppState.sDisplayLanguage == "HEB")
            {
                fPH.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
                fPH.btnOK.Text = modCommon.fTranslate.lblClose.Text;
            }

            fPH.strPlayHistory = sSelectedHistoryString;
            fPH.Text = txtCalendarInfo.Text;
            fPH.Location = myWindowPos;
            fPH.ShowDialog(this);
            // A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            fPH.Dispose();
            FocusGrid();
        }
    }
}
