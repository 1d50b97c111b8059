/*
 * Handles the main form's toolbar, view-menu and tools-menu events, and keeps control sizes in
 * step with stored settings. The toolbar and low-profile menu handlers write an integer into
 * Properties.Settings.Default and then call a fixup method that reads it back, so that setting is
 * the one value both the menu check marks and the control sizes come from. The two player panels
 * resize their button strip and player to sizes derived from the panel width, and share one
 * re-entrancy flag while doing so. Most tools-menu handlers do nothing while the library is
 * loading; otherwise they open a modal dialog, mirrored right-to-left for Hebrew, and dispose it
 * afterwards. The analytics handler instead feeds library rows into a modeless window behind a
 * progress form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	public partial class frmMain : Form
    {
        /// <summary>
        /// Builds the path to genie.mp3 in the application directory, adding a backslash separator
        /// when the directory lacks one. If the file exists, an ID3Tag is constructed on it and the
        /// object is not kept, so the only effect is whatever that constructor does with the file.
        /// </summary>
        private void DoFixGenieTrick()
        {
            string path = AppInfo.DirectoryPath;

            if (!path.EndsWith(@"\"))
                path += @"\";

            path += "genie.mp3";

            System.IO.FileInfo fInit = new System.IO.FileInfo(path);

            if (fInit.Exists)
            {
                new ID3Tag(path);
            }
        }

        /// <summary>
        /// A click on the mode button that is already checked does nothing, so the mode switch is
        /// not run again for the mode already shown.
        /// </summary>
        private void btnPlayer_Click(object sender, System.EventArgs e)
        {
            if (btnPlayer.Checked)
                return;
            DoSetModePlayer();
        }

        private void btnTrackMngr_Click(object sender, System.EventArgs e)
        {
            if (btnTrackMngr.Checked)
                return;
            DoSetModeUtility();
        }

        /// <summary>
        /// Both list buttons act on playlist 1 only, then return keyboard focus to the grid.
        /// </summary>
        private void btnListOpen_Click(object sender, System.EventArgs e)
        {
            DoPromptLoadList(MyPlayListID: 1);
            FocusGrid();
        }

        private void btnListSave_Click(object sender, System.EventArgs e)
        {
            DoPromptSaveList(MyPlayListID: 1);
            FocusGrid();
        }

        private void mnuViewTool0_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.myToolBar = 0;
            DoFixupToolbar();
        }

        private void mnuViewTool1_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.myToolBar = 1;
            DoFixupToolbar();
        }

        private void mnuViewTool2_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.myToolBar = 2;
            DoFixupToolbar();
        }

        /// <summary>
        /// Setting 1 selects the compact layout; any other value, including out-of-range ones,
        /// falls through to the full layout, and then neither menu item is checked. In both
        /// branches the button sizes are assigned before the Left positions, because
        /// cmdAddStop1.Left is computed from cmdTrash1.Right, which depends on the new width. For
        /// example, in compact mode cmdTrash1 sits at 2 with width 20, so cmdAddStop1 lands at 2 +
        /// 20 + 4 = 26; in full mode it lands at 2 + 32 + 4 = 38.
        /// </summary>
        private void DoFixupLowProfile()
        {
            int iMode = Properties.Settings.Default.LowProfile;
            mnuViewLowProfile0.Checked = iMode == 0;
            mnuViewLowProfile1.Checked = iMode == 1;

            Size mySizeLow16 = new Size(16, 16);
            Size mySizeLow18 = new Size(18, 18);
            Size mySizeLow20 = new Size(20, 20);
            Size mySize24 = new Size(24, 24);
            Size mySize32 = new Size(32, 32);
            int iTemp;


            if (iMode == 1)
            {
                //micro size
                cmdTrash1.ImageSize = mySizeLow16;
                cmdTrash2.ImageSize = mySizeLow16;
                cmdAddStop1.ImageSize = mySizeLow16;
                cmdAddStop2.ImageSize = mySizeLow16;
                cmdPlayMedia.ImageSize = mySizeLow16;

                // Hebrew display gets the H variant of the stop image and every other language
                // gets the E variant; a null language is treated as the empty string and so gets
                // the E variant.
                if ((AppState.sDisplayLanguage ?? "") == "HEB")
                {
                    cmdAddStop1.Appearance.Image = (object)picStopH16.Image;
                    cmdAddStop2.Appearance.Image = (object)picStopH16.Image;
                }
                else
                {
                    cmdAddStop1.Appearance.Image = (object)picStopE16.Image;
                    cmdAddStop2.Appearance.Image = (object)picStopE16.Image;
                }

                cmdTrash1.Size = mySizeLow20;
                cmdTrash2.Size = mySizeLow20;
                cmdAddStop1.Size = mySizeLow20;
                cmdAddStop2.Size = mySizeLow20;
                cmdPlayMedia.Size = mySizeLow20;

                iTemp = 4;
                cmdTrash1.Left = 2;
                cmdAddStop1.Left = cmdTrash1.Right + iTemp;
                cmdTrash2.Left = 2;
                cmdAddStop2.Left = cmdTrash2.Right + iTemp;

                // Panel heights scale with _baseTargetSf. The inner Math.Round rounds halves away
                // from zero, and the outer Math.Round only sees an already whole value. For
                // example, with a factor of 1.25, 22 becomes 27.5 and rounds to 28, while 20
                // becomes exactly 25.
                pnlPlayList1C.Height = (int)Math.Round(Math.Round(20d * _baseTargetSf, MidpointRounding.AwayFromZero));
                pnlPlayList2C.Height = (int)Math.Round(Math.Round(20d * _baseTargetSf, MidpointRounding.AwayFromZero));
                pnlPlayList1Info.Height = (int)Math.Round(Math.Round(22d * _baseTargetSf, MidpointRounding.AwayFromZero));
                pnlPlayList2Info.Height = (int)Math.Round(Math.Round(22d * _baseTargetSf, MidpointRounding.AwayFromZero));
                return;
            }
            
            // Full-profile heights: at a factor of 1.5 the command panels become 51 and the info
            // panels 45.
            pnlPlayList1C.Height = (int)Math.Round(Math.Round(34d * _baseTargetSf, MidpointRounding.AwayFromZero));
            pnlPlayList2C.Height = (int)Math.Round(Math.Round(34d * _baseTargetSf, MidpointRounding.AwayFromZero));
            cmdTrash1.ImageSize = mySize24;
            cmdTrash2.ImageSize = mySize24;
            cmdAddStop1.ImageSize = mySize24;
            cmdAddStop2.ImageSize = mySize24;
            cmdPlayMedia.ImageSize = mySize24;

            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                cmdAddStop1.Appearance.Image = (object)picStopH24.Image;
                cmdAddStop2.Appearance.Image = (object)picStopH24.Image;
            }
            else
            {
                cmdAddStop1.Appearance.Image = (object)picStopE24.Image;
                cmdAddStop2.Appearance.Image = (object)picStopE24.Image;
            }

            cmdTrash1.Size = mySize32;
            cmdTrash2.Size = mySize32;
            cmdAddStop1.Size = mySize32;
            cmdAddStop2.Size = mySize32;
            cmdPlayMedia.Size = mySize32;

            iTemp = 4;
            cmdTrash1.Left = 2;
            cmdAddStop1.Left = cmdTrash1.Right + iTemp;
            cmdTrash2.Left = 2;
            cmdAddStop2.Left = cmdTrash2.Right + iTemp;

            pnlPlayList1Info.Height = (int)Math.Round(Math.Round(30d * _baseTargetSf, MidpointRounding.AwayFromZero));
            pnlPlayList2Info.Height = (int)Math.Round(Math.Round(30d * _baseTargetSf, MidpointRounding.AwayFromZero));
        }

        /// <summary>
        /// Modes 1 and 2 both show image-only buttons, and only mode 2 also hides the whole
        /// toolsTop strip. Any other value shows image and text and leaves no menu item checked.
        /// </summary>
        private void DoFixupToolbar()
        {
            int iMode = Properties.Settings.Default.myToolBar;


            mnuViewTool0.Checked = iMode == 0;
            mnuViewTool1.Checked = iMode == 1;
            mnuViewTool2.Checked = iMode == 2;

            ToolStripItemDisplayStyle eStyle;

            switch (iMode)
            {
                case 2:
                    eStyle = ToolStripItemDisplayStyle.Image;
                    break;
                case 1:
                    eStyle = ToolStripItemDisplayStyle.Image;
                    break;
                default:
                    eStyle = ToolStripItemDisplayStyle.ImageAndText;
                    break;
            }

            this.btnPlayer.DisplayStyle = eStyle;
            this.btnTrackMngr.DisplayStyle = eStyle;
            this.btnListOpen.DisplayStyle = eStyle;
            this.btnListSave.DisplayStyle = eStyle;
            this.btnMusicScan.DisplayStyle = eStyle;
            this.btnRandomPlay.DisplayStyle = eStyle;

            // Visibility is set on every call, so switching from mode 2 back to 0 or 1 shows the
            // strip again.
            if (iMode == 2)
            {
                toolsTop.Visible = false;
                return;
            }

            toolsTop.Visible = true;
        }

        private void PlayListContainer1_SplitterMoved(object sender, SplitterEventArgs e)
        {
            FocusGrid();
        }

        private void mnuViewLowProfile0_Click(System.Object sender, System.EventArgs e)
        {
            Properties.Settings.Default.LowProfile = 0;
            DoFixupLowProfile();
        }

        private void mnuViewLowProfile1_Click(object sender, System.EventArgs e)
        {
            Properties.Settings.Default.LowProfile = 1;
            DoFixupLowProfile();
        }

        /// <summary>
        /// The cached size is updated before the re-entrancy check, so a repeated layout event with
        /// an unchanged size exits at once. The _bInPlayerLayout flag is shared with
        /// pnlPlayer2_Layout, so while one panel is being resized the other panel's handler returns
        /// without resizing. A return inside the try block leaves the whole method, so the fill
        /// check at the end runs only after a real resize or a caught exception.
        /// </summary>
        private void pnlPlayer_Layout(object sender, EventArgs e)
        {
            if (pnlPlayer.Size == _lastSize_pnlPlayer)
                return;
            _lastSize_pnlPlayer = pnlPlayer.Size;

            if (_bInPlayerLayout)
                return;
            _bInPlayerLayout = true;

            try
            {
                if (this.bSuppressPlayerLayout)
                    return;

                // Target dimensions: width = panel width, height = ~38.7% of width
                int targetW = this.pnlPlayer.Width;
                // Worked example: a 310-pixel-wide panel gives a height of 120, and the scale
                // factor below comes out at 1.0; at 620 pixels the height is 240 and the factor is
                // 2.0.
                int targetH = (int)Math.Round(Math.Round(targetW * 0.3870967741935484, MidpointRounding.AwayFromZero));

                // Skip if already at target size
                if (this.panelButtons.Width == targetW &&
                    this.player1.Width == targetW && this.player1.Height == targetH)
                    return;

                // Layout is suspended so the size and position changes apply as one batch.
                // ResumeLayout(false) then resumes without forcing an immediate layout pass.
                this.pnlPlayer.SuspendLayout();
                try
                {
                    // panelButtons spans full panel width
                    this.panelButtons.Width = targetW;
                    this.panelButtons.Left = 0;

                    double sf = targetW / 310.0;
                    ScaleButtonPanel(this.panelButtons, this.btnBack, this.btnPlay, this.btnPause,
                        this.btnStop, this.btnNext, this.lblTrackName, this.PlayProgressBar1, sf);

                    // Player square
                    this.player1.Width = targetW;
                    this.player1.Height = targetH;
                    this.player1.Left = 0;
                    // The player is positioned after ScaleButtonPanel has run, so it sits directly
                    // under the button strip's final bottom edge.
                    this.player1.Top = this.panelButtons.Bottom;
                }
                finally
                {
                    this.pnlPlayer.ResumeLayout(false);
                }
            }
            catch (Exception ex)
            {
                // Layout errors are logged rather than rethrown, and the finally block still
                // clears the shared flag so later layout events are not blocked.
                AppState.Log(ex, AppState.LogLevels.Error);
            }
            finally
            {
                _bInPlayerLayout = false;
            }

            // Safety net: ensure player child doesn't grow beyond panel bounds
            if (bStartupComplete)
                SchedulePlayerFillCheck();
        }

        /// <summary>
        /// Mirrors pnlPlayer_Layout for the second panel, with its own cached size but the same
        /// shared re-entrancy flag and suppression flag.
        /// </summary>
        private void pnlPlayer2_Layout(object sender, EventArgs e)
        {
            if (pnlPlayer2.Size == _lastSize_pnlPlayer2)
                return;
            _lastSize_pnlPlayer2 = pnlPlayer2.Size;

            if (_bInPlayerLayout)
                return;
            _bInPlayerLayout = true;

            try
            {
                if (this.bSuppressPlayerLayout)
                    return;

                // Target dimensions: width = panel width, height = ~38.7% of width
                int targetW = this.pnlPlayer2.Width;
                int targetH = (int)Math.Round(Math.Round(targetW * 0.3870967741935484, MidpointRounding.AwayFromZero));

                // Skip if already at target size
                if (this.panelButtons2.Width == targetW &&
                    this.player2.Width == targetW && this.player2.Height == targetH)
                    return;

                this.pnlPlayer2.SuspendLayout();
                try
                {
                    // panelButtons2 spans full panel width
                    this.panelButtons2.Width = targetW;
                    this.panelButtons2.Left = 0;

                    double sf = targetW / 310.0;
                    ScaleButtonPanel(this.panelButtons2, this.btnBack2, this.btnPlay2, this.btnPause2,
                        this.btnStop2, this.btnNext2, this.lblTrackName2, this.PlayProgressBar2, sf);

                    // Player square
                    this.player2.Width = targetW;
                    this.player2.Height = targetH;
                    this.player2.Left = 0;
                    this.player2.Top = this.panelButtons2.Bottom;
                }
                finally
                {
                    this.pnlPlayer2.ResumeLayout(false);
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
            }
            finally
            {
                _bInPlayerLayout = false;
            }

            // Safety net: ensure player child doesn't grow beyond panel bounds
            if (bStartupComplete)
                SchedulePlayerFillCheck();
        }

        /// <summary>
        /// Focus always returns to the grid. The find mode changes only when bFLDNQ is false: index
        /// 0 turns find mode on and index 1 turns it off. Any other index, such as -1 when nothing
        /// is selected, leaves the mode as it is.
        /// </summary>
        private void cmbFind_SelectedIndexChanged(object sender, EventArgs e)
        {
            FocusGrid();
            if (!bFLDNQ)
            {
                if (this.cmbFind.SelectedIndex == 0)
                {
                    bFindMode = true;
                    DoSetFindMode();
                }
                if (this.cmbFind.SelectedIndex == 1)
                {
                    bFindMode = false;
                    DoSetFindMode();
                }
            }
        }

        /// <summary>
        /// Pause uses images 2 (released) and 3 (pressed) from the shared image lists, while
        /// DoSetGraphicsPlay uses 0 and 1. The background image changes only when the pause skin
        /// flag is set; otherwise the previous background stays in place.
        /// </summary>
        private void DoSetGraphicsPause(Infragistics.Win.Misc.UltraButton control, bool bPressed)
        {
            if (bPressed)
            {
                control.Appearance.Image = ImageListPlayPause.Images[3];
            }
            else
            {
                control.Appearance.Image = ImageListPlayPause.Images[2];
            }
            if (!modCommon.bSkinPause)
                return;
            if (bPressed)
            {
                control.Appearance.ImageBackground = ImageListPlayPauseBack.Images[3];
            }
            else
            {
                control.Appearance.ImageBackground = ImageListPlayPauseBack.Images[2];
            }
        }

        private void DoSetGraphicsPlay(Infragistics.Win.Misc.UltraButton control, bool bPressed)
        {
            if (bPressed)
            {
                control.Appearance.Image = ImageListPlayPause.Images[1];
            }
            else
            {
                control.Appearance.Image = ImageListPlayPause.Images[0];
            }
            if (!modCommon.bSkinPlay)
                return;
            if (bPressed)
            {
                control.Appearance.ImageBackground = ImageListPlayPauseBack.Images[1];
            }
            else
            {
                control.Appearance.ImageBackground = ImageListPlayPauseBack.Images[0];
            }
        }

        /// <summary>
        /// Modal tool dialogs follow one pattern: return while the library is loading, mirror the
        /// dialog for Hebrew, show it owned by this form, then dispose it once it closes.
        /// </summary>
        private void mnuToolsVolScan_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;

            frmVolumeScan fVolumeScan = new frmVolumeScan();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
                fVolumeScan.RightToLeft = RightToLeft.Yes;

            fVolumeScan.ShowDialog(this);
            fVolumeScan.Dispose();
        }

        private void mnuToolsMp3Trim_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;

            frmMp3Trim fMp3Trim = new frmMp3Trim();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
                fMp3Trim.RightToLeft = RightToLeft.Yes;

            fMp3Trim.ShowDialog(this);
            fMp3Trim.Dispose();
        }

        /// <summary>
        /// Flips the hidden flag; the grid's visibility and the menu check mark are both derived
        /// from it, so they stay consistent.
        /// </summary>
        private void mnuList1Hide_Click(object sender, EventArgs e)
        {
            if (bList1Hidden)
                bList1Hidden = false;
            else
                bList1Hidden = true;
            iGridPlayList1.Visible = !bList1Hidden;
            mnuList1Hide.Checked = bList1Hidden;
        }

        private void mnuList2Hide_Click(object sender, EventArgs e)
        {
            if (bList2Hidden)
                bList2Hidden = false;
            else
                bList2Hidden = true;
            iGridPlayList2.Visible = !bList2Hidden;
            mnuList2Hide.Checked = bList2Hidden;
        }

        private void mnuToolsVMMNames_Click(object sender, EventArgs e)
        {
            modTasks.ExportVMMNames();
        }

        private void mnuToolsVMMTitles_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;

            frmVMMTitles fVMMTitles = new frmVMMTitles();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
                fVMMTitles.RightToLeft = RightToLeft.Yes;

            fVMMTitles.ShowDialog(this);
            fVMMTitles.Dispose();
        }

        private void mnuToolsPHC_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;

            frmDateWiz fDateWiz = new frmDateWiz();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
                fDateWiz.RightToLeft = RightToLeft.Yes;

            fDateWiz.ShowDialog(this);
            fDateWiz.Dispose();
        }

        /// <summary>
        /// In Hebrew the dialog and its second split panel are mirrored, but the two rich text
        /// boxes are kept left-to-right. The notes boxes copy the main notepad's colours and font.
        /// </summary>
        private void mnuToolsLyrics_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;
            frmLyricsWiz fLyrWiz = new frmLyricsWiz();

            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                fLyrWiz.RightToLeft = RightToLeft.Yes;
                fLyrWiz.SplitContainer1.Panel2.RightToLeft = RightToLeft.Yes;
                fLyrWiz.rTextNotes1.RightToLeft = RightToLeft.No;
                fLyrWiz.rTextLyrics1.RightToLeft = RightToLeft.No;
            }

            fLyrWiz.rTextNotes1.BackColor = RichTextNotePad.BackColor;
            fLyrWiz.rTextNotes1.ForeColor = RichTextNotePad.ForeColor;
            fLyrWiz.rTextNotes1.Font = RichTextNotePad.Font;
            fLyrWiz.rTextNotes2.BackColor = RichTextNotePad.BackColor;
            fLyrWiz.rTextNotes2.ForeColor = RichTextNotePad.ForeColor;
            fLyrWiz.rTextNotes2.Font = RichTextNotePad.Font;
            // Outside hybrid-language mode only one language panel stays visible. In Hebrew the
            // English panel is hidden and the Hebrew panel is docked to fill the space it leaves.
            if (!AppState.bHybridLanguage)
            {
                if ((AppState.sDisplayLanguage ?? "") == "HEB")
                {
                    fLyrWiz.pnlEnglish.Visible = false;
                    fLyrWiz.pnlHebrew.Dock = DockStyle.Fill;
                }
                else
                {
                    fLyrWiz.pnlHebrew.Visible = false;
                }
            }
            fLyrWiz.ShowDialog(this);
            fLyrWiz.Dispose();
        }

        private void iGridLibrary_Click(object sender, EventArgs e)
        {

        }

        private void mnuToolsBulk_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;
            frmBulkFile fBulkFile = new frmBulkFile();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
                fBulkFile.RightToLeft = RightToLeft.Yes;

            fBulkFile.ShowDialog(this);
            fBulkFile.Dispose();
        }

        /// <summary>
        /// The using block disposes the dialog even if ShowDialog throws.
        /// </summary>
        private void mnuToolsTranscode_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;
            using (frmTranscodeBatch frmTranscode = new frmTranscodeBatch())
            {
                if (AppState.sDisplayLanguage == "HEB")
                    frmTranscode.RightToLeft = RightToLeft.Yes;
                frmTranscode.ShowDialog(this);
            }
        }

        private void toolsTop_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {

        }

        private void chkCatOr_CheckedChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// In Hebrew the OK and Cancel captions are copied from the labels on modCommon.fTranslate.
        /// </summary>
        private void DoLoadRandomPlaylist(object sender, EventArgs e)
        {
            if (library.Loading)
                return;

            frmRandomAdd fRand = new frmRandomAdd();
            if (AppState.sDisplayLanguage == "HEB")
            {
                fRand.RightToLeft = RightToLeft.Yes;
                fRand.btnOK.Text = modCommon.fTranslate.lblOK.Text;
                fRand.btnCancel.Text = modCommon.fTranslate.lblCancel.Text;
            }
            fRand.ShowDialog(this);
            DialogResult tempVar = fRand.DialogResult;
            fRand.Dispose();
        }

        /// <summary>
        /// bAnalysisBusy and the disabled menu item keep a second analysis from starting. Each
        /// failure path below restores both before returning. On success neither is restored here,
        /// so both stay set after this method returns while the analytics window is shown.
        /// </summary>
        private void mnuToolsAnalytics_Click(object sender, EventArgs e)
        {
            if (library.Loading)
                return;
            if (modCommon.bAnalysisBusy)
                return;

            modCommon.bAnalysisBusy = true;
            mnuToolsAnalytics.Enabled = false;
            frmAnalyticsNew fAnalyticsNew = new frmAnalyticsNew();

            // Prepare grid on UI thread
            try
            {
                fAnalyticsNew.PrepareGrid();
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
                fAnalyticsNew.Dispose();
                modCommon.bAnalysisBusy = false;
                mnuToolsAnalytics.Enabled = true;
                frmFancyMsgBox.ShowMsg("Play history analysis failed: " + ex.Message, MsgBoxStyle.OkOnly, "Analytics", this);
                return;
            }

            // Build progress window
            Form progressForm = new Form();
            progressForm.Text = "Play History Analysis";
            progressForm.Size = new Size(400, 100);
            progressForm.StartPosition = FormStartPosition.CenterScreen;
            progressForm.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            progressForm.ControlBox = false;
            progressForm.TopMost = true;
            Label lblStatus = new Label();
            lblStatus.Text = "Scanning library...";
            lblStatus.AutoSize = true;
            lblStatus.Location = new Point(10, 10);
            progressForm.Controls.Add(lblStatus);
            ProgressBar pbar = new ProgressBar();
            pbar.Location = new Point(10, 30);
            pbar.Size = new Size(360, 20);
            pbar.Minimum = 0;
            pbar.Maximum = iGridLibrary.Rows.Count;
            progressForm.Controls.Add(pbar);
            progressForm.Show();
            Application.DoEvents();

            // Iterate grid rows directly, pushing data to analytics grid
            int rowIdx = 0;
            try
            {
                // Snapshot rows to guard against mid-iteration removal
                System.Collections.Generic.List<TenTec.Windows.iGridLib.iGRow> rowSnapshot = new System.Collections.Generic.List<TenTec.Windows.iGridLib.iGRow>();
                foreach (TenTec.Windows.iGridLib.iGRow snapRow in iGridLibrary.Rows)
                {
                    rowSnapshot.Add(snapRow);
                }

                // A single HistoryRow is reused for every row. Its fields are overwritten before
                // each GridAddRow call, which receives the values one by one.
                modCommon.HistoryRow tmprec = new modCommon.HistoryRow();

                foreach (TenTec.Windows.iGridLib.iGRow row in rowSnapshot)
                {
                    rowIdx += 1;
                    // Update progress every 50 rows and yield
                    if (rowIdx % 50 == 0)
                    {
                        pbar.Value = Math.Min(rowIdx, pbar.Maximum);
                        lblStatus.Text = string.Format("Scanning {0} of {1}...", rowIdx, pbar.Maximum);
                        Application.DoEvents();
                    }

                    // Skip rows that have already been removed
                    int iRowIdx = -1;
                    try { iRowIdx = row.Index; } catch { }
                    if (iRowIdx < 0)
                        continue;
                    if (!row.Visible)
                        continue;
                    if (row.Type != TenTec.Windows.iGridLib.iGRowType.Normal)
                        continue;

                    Song s = row.Cells["SongObj"].Value as Song;
                    if (s == null)
                        continue;

                    tmprec.dbKey = s.ID;
                    tmprec.Name = s.Title;
                    tmprec.sPlayHistory = s.HistoryString;

                    // Only add rows that have actual history data
                    if (tmprec.sPlayHistory != null && tmprec.sPlayHistory.Length > 5)
                        fAnalyticsNew.GridAddRow(tmprec.dbKey, tmprec.Name, tmprec.sPlayHistory);
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Error);
                progressForm.Close();
                progressForm.Dispose();
                fAnalyticsNew.Dispose();
                modCommon.bAnalysisBusy = false;
                mnuToolsAnalytics.Enabled = true;
                frmFancyMsgBox.ShowMsg("Play history analysis failed: " + ex.Message, MsgBoxStyle.OkOnly, "Analytics", this);
                return;
            }

            // Close progress, display analytics window
            progressForm.Close();
            progressForm.Dispose();
            // bReady is set before Show, and the window is shown modeless rather than as a dialog.
            fAnalyticsNew.bReady = true;
            fAnalyticsNew.Show();
        }

        private void mnuToolsVMMCatalog_Click(object sender, EventArgs e)
        {
            modTasks.ExportVMMCatalog();
        }

        private void mnuEditSelectAll_Click(object sender, EventArgs e)
        {
            iGridLibrary.PerformAction(TenTec.Windows.iGridLib.iGActions.SelectAllRows);
        }

        /// <summary>
        /// Also refuses to open while a bulk task is running. The dialog receives the current group
        /// count so a target group can be picked.
        /// </summary>
        private void mnuToolsParams_Click(object sender, EventArgs e)
        {
            if (library.Loading || modTasks.BulkTaskBusy)
                return;

            frmParamsWizard fParamsWizard = new frmParamsWizard();
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
                fParamsWizard.RightToLeft = RightToLeft.Yes;
            fParamsWizard.GroupCount = iGroupsCount;
            fParamsWizard.ShowDialog(this);
            // Each action string is tested separately, so a string that matches no branch does
            // nothing. Both INHERIT and INHERIT_ALL, like SHOW_ALL, pass -1, while the GROUP
            // actions pass the group chosen in the wizard. The wizard is disposed whatever the
            // dialog result.
            if (fParamsWizard.DialogResult == DialogResult.OK)
            {
                if (fParamsWizard.action == "RESETVOLUME")
                {
                    modTasks.BulkResetVolume();
                }
                if (fParamsWizard.action == "INHERIT" | fParamsWizard.action == "INHERIT_ALL")
                {
                    modTasks.BulkInheritParams( - 1);
                }
                if (fParamsWizard.action == "INHERIT_GROUP")
                {
                    modTasks.BulkInheritParams(fParamsWizard.TargetGroupID);
                }
                if (fParamsWizard.action == "RESET_SPEEDPITCH_CURRENT")
                {
                    modTasks.BulkResetSpeedPitch();
                }

                if (fParamsWizard.action == "SHOW_ALL")
                {
                    modTasks.BulkInheritShow( - 1);
                }
                if (fParamsWizard.action == "SHOW_GROUP")
                {
                    modTasks.BulkInheritShow(fParamsWizard.TargetGroupID);
                }
                if (fParamsWizard.action == "RESET_SHOW_CURRENT")
                {
                    modTasks.BulkResetShow();
                }
            }
            fParamsWizard.Dispose();
        }

        private void picFade1_Click(object sender, EventArgs e)
        {

        }

        private void picFade_Click(object sender, EventArgs e)
        {

        }

        private void btnLoadSearchSettings_Click(object sender, EventArgs e)
        {
            DoLoadLastSearchSettings();
        }
    }
}
