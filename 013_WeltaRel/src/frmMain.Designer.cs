using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinToolTip;
using TenTec.Windows.iGridLib;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Specialized;
using System.IO;
using System.Text.RegularExpressions;
using System.Threading;

namespace WeltaRel
{
    public partial class frmMain : Form
    {
        private void DoValidate()
        {
            if (iVisibleRows < 1)
            {
                Interaction.MsgBox("Validate only works with visible rows", Constants.vbOKOnly, "Nothing to do");
                return;
            }
            var f = new frmValidateFiles();
            iGridLibrary.CurRow = null;
            DoRowRefresh();
            var restoreWindowState = WindowState;
            PrepareToolWindow(f);
            if (modCommon.bMinimizeTools)
                WindowState = FormWindowState.Minimized;
            f.ShowDialog();
            if (modCommon.bMinimizeTools)
                WindowState = restoreWindowState;
            if (f.bDirty)
            {
                Cursor = Cursors.WaitCursor;
                DoRestartWorld();
                PrepareSearchCollection();
                DoSearchRequest();
                Cursor = Cursors.Default;
            }
            f.Dispose();
            DoSelectFirst();
        }

        private void DoTagScan()
        {
            if (iVisibleRows < 1)
            {
                Interaction.MsgBox("The track analyzer only works on visible tracks", Constants.vbOKOnly, "Nothing to do");
                return;
            }
            if (backgroundDictionary.IsBusy)
            {
                backgroundDictionary.CancelAsync();
                Application.DoEvents();
            }
            iGridLibrary.CurRow = null;
            DoRowRefresh();
            var f = new frmTrackAnalyze();
            PrepareToolWindow(f);
            var restoreWindowState = WindowState;
            if (modCommon.bMinimizeTools)
                WindowState = FormWindowState.Minimized;
            f.ShowDialog();
            if (modCommon.bMinimizeTools)
                WindowState = restoreWindowState;
            if (f.bDirty)
            {
                Cursor = Cursors.WaitCursor;
                DoRestartWorld();
                PrepareSearchCollection();
                DoSearchRequest();
                Cursor = Cursors.Default;
            }
            f.Dispose();
            DoSelectFirst();
        }

        private Icon dragIcon;
        private Cursor dragCursor;
        private IntPtr dragCursorIcon = IntPtr.Zero;
        private int dragCursorCount = -1;

        [System.Runtime.InteropServices.DllImport("user32.dll")]
        private static extern bool DestroyIcon(IntPtr hIcon);

        private void pnlDrag_GiveFeedback(object sender, GiveFeedbackEventArgs e)
        {
            e.UseDefaultCursors = false;
            if (iDragCount < 2)
            {
                // One icon serves every single-track drag.
                if (dragIcon == null)
                    dragIcon = Properties.Resources.music_red;
                Cursor.Current = new Cursor(dragIcon.Handle);
            }
            else if (dragCursor != null && dragCursorCount == iDragCount)
            {
                // GiveFeedback fires all through the drag: the count cursor is made once per count.
                Cursor.Current = dragCursor;
            }
            else
            {
                string sCount = iDragCount.ToString();
                SizeF siz;
                var f = new Font(FontFamily.GenericSansSerif, 8f, FontStyle.Bold);
                try
                {
                    using (var icon = new Bitmap(1, 1))
                    {
                        using (Graphics g = Graphics.FromImage(icon))
                        {
                            siz = g.MeasureString(sCount, f);
                        }
                    }
                    using (Icon ico = Properties.Resources.music_red)
                    using (Bitmap b = Bitmap.FromHicon(ico.Handle))
                    {
                        using (Graphics g = Graphics.FromImage(b))
                        {
                            g.FillRectangle(Brushes.Wheat, 0f, 0f, siz.Width + 1f, siz.Height);
                            g.DrawRectangle(Pens.DarkGoldenrod, 0f, 0f, siz.Width + 1f, siz.Height);
                            g.DrawString(sCount, f, Brushes.Black, 1f, 1f);
                        }
                        // A Cursor made from a handle does not destroy it: the icon handle of the
                        // cursor replaced is destroyed here, once the new one is current (Windows
                        // only; Mono has no user32).
                        IntPtr oldIcon = dragCursorIcon;
                        dragCursorIcon = b.GetHicon();
                        dragCursor = new Cursor(dragCursorIcon);
                        dragCursorCount = iDragCount;
                        Cursor.Current = dragCursor;
                        if (oldIcon != IntPtr.Zero && Environment.OSVersion.Platform == PlatformID.Win32NT)
                            DestroyIcon(oldIcon);
                    }
                }
                finally
                {
                    f.Dispose();
                }
            }
        }

        private void pnlDrag_MouseDown(object sender, MouseEventArgs e)
        {
            if (iGridLibrary.SelectedRows.Count < 1)
                return;
            StringCollection scFile = new StringCollection();
            bool bEmpty = true;
            foreach (iGRow row in iGridLibrary.SelectedRows)
            {
                if (row.Visible & row.Type == iGRowType.Normal)
                {
                    scFile.Add(modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text));
                    bEmpty = false;
                }
            }
            if (bEmpty)
            {
                return;
            }
            string[] filelist = new string[scFile.Count];
            int idx = 0;
            foreach (string s in scFile)
            {
                filelist[idx] = scFile[idx];
                idx = checked(idx + 1);
            }
            iDragCount = scFile.Count;
            DataObject o = new DataObject();
            o.SetData(DataFormats.FileDrop, true, filelist);
            pnlDrag.DoDragDrop(o, DragDropEffects.Copy);
        }

        private void btnFileDetails_Click(object sender, EventArgs e)
        {
            DoGetDetails();
        }

        private void TimerA_Tick(object sender, EventArgs e)
        {
            TimerA.Enabled = false;
            Enabled = true;
            if (modCommon.bAutoFireWizard)
            {
                DoTagScan();
            }
        }

        private void pnlDrag_Paint(object sender, PaintEventArgs e)
        {
        }

        private void mnuHelpAbout_Click(object sender, EventArgs e)
        {
            frmAbout f = new frmAbout();
            f.ShowDialog();
            f.Dispose();
        }

        private void PrepareVisuals()
        {
            bool bShowRows = Conversions.ToBoolean(Properties.Settings.Default["ShowColGroups"]);
            if ((ModifierKeys == Keys.Shift))
                bShowRows = false;
            mnuViewColGroups.Checked = bShowRows;
            iGridLibrary.GroupBox.Visible = bShowRows;
            bUseGrouping = bShowRows;
            DoFixSidePanel();
        }

        private void UpdateID3TagsFromSelection(string TagName, string Value)
        {
            Cursor = Cursors.WaitCursor;
            iGridLibrary.Enabled = false;
            iGridLibrary.BeginUpdate();
            try
            {
                if (iGridLibrary.SelectedRows.Count == 0)
                {
                    if (iGridLibrary.CurRow != null && iGridLibrary.CurRow.Type == iGRowType.Normal)
                    {
                        UpdateID3Tag(iGridLibrary.CurRow, TagName, Value);
                        modTasks.TaskReadTag(iGridLibrary.CurRow, true, true, true);
                    }
                }
                else
                {
                    foreach (iGRow row in iGridLibrary.SelectedRows)
                    {
                        if (row.Type == iGRowType.Normal)
                        {
                            UpdateID3Tag(row, TagName, Value);
                            modTasks.TaskReadTag(row, true, true, true);
                        }
                    }
                }
            }
            finally
            {
                iGridLibrary.EndUpdate();
                iGridLibrary.Enabled = true;
                Cursor = Cursors.Default;
            }
        }

        private void UpdateID3Tag(iGRow row, string TagName, string Value)
        {
            if (row.Cells["FileExt"].Text.ToLower() == ".mp3")
            {
                string key = ID3Tag.ID3v2Key(TagName);
                if (key == null) return;
                var t = new ID3Tag(modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text));
                t.SetValue(key, Value);
                t.DoSaveID3v2();
            }
            else
            {
                string[] saExtendSave = { ".m4a", ".mp4", ".flac", ".ogg", ".opus" };
                if (Array.IndexOf(saExtendSave, row.Cells["FileExt"].Text.ToLower()) >= 0)
                {
                    var t = new ID3Tag(modTasks.BuildFullPath(row.Cells["FilePath"].Text, row.Cells["FileName"].Text));
                    t.DoSaveOtherTag(TagName, Value);
                }
            }
        }

        private void UpdateID3Tag(string Filename, string TagName, string Value)
        {
            var t = new ID3Tag(Filename);
            t.SetValue(TagName, Value);
            t.DoSaveID3v2();
        }

        private void iGridLibrary_AfterCommitEdit(object sender, iGAfterCommitEditEventArgs e)
        {
            iGRow r = iGridLibrary.Rows[e.RowIndex];
            DBStuff.UpdateDB(Conversions.ToInteger(r.Cells["ID"].Value), iGridLibrary.Cols[e.ColIndex].Key, Conversions.ToString(r.Cells[e.ColIndex].Value));
            UpdateID3Tag(r, iGridLibrary.Cols[e.ColIndex].Key, Conversions.ToString(r.Cells[e.ColIndex].Value));
        }

        private void iGridLibrary_AfterContentsSorted(object sender, EventArgs e)
        {
            iGridLayoutVersion = checked(iGridLayoutVersion + 1);
        }

        private void iGridLibrary_AfterContentsGrouped(object sender, EventArgs e)
        {
            iGridLayoutVersion = checked(iGridLayoutVersion + 1);
            if (iGridLibrary.GroupObject.Count > 0)
            {
                foreach (iGRow row in iGridLibrary.Rows)
                {
                    if (row.Type == iGRowType.AutoGroupRow)
                    {
                        row.Tag = row.RowTextCell.Text;
                    }
                }
            }
            PrepareSearchCollection();
            DoSearchRequest();
        }

        private void iGridLibrary_ColHdrMouseEnter(object sender, iGColHdrMouseEnterLeaveEventArgs e)
        {
            iGridLibrary.ContextMenuStrip = null;
        }

        private void iGridLibrary_ColHdrMouseLeave(object sender, iGColHdrMouseEnterLeaveEventArgs e)
        {
            iGridLibrary.ContextMenuStrip = cmRClick;
        }

        private void iGridLibrary_ColHdrMouseUp(object sender, iGColHdrMouseUpEventArgs e)
        {
            if ((e.Button == MouseButtons.Right) && e.ColIndex > 0)
            {
                PrepareRMenu();
                rClickLibrary.Show(iGridLibrary, new Point(e.Bounds.Right, e.Bounds.Top));
            }
        }

        private void iGridLibrary_RequestEdit(object sender, iGRequestEditEventArgs e)
        {
            int col = e.ColIndex;
            e.DoDefault = false;
        }

        private void cmdClearAnywhere_Click(object sender, EventArgs e)
        {
            TextBox t = txtAnywhere;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearFilePath_Click(object sender, EventArgs e)
        {
            TextBox t = txtFilePath;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearFileName_Click(object sender, EventArgs e)
        {
            TextBox t = txtFileName;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearTitle_Click(object sender, EventArgs e)
        {
            TextBox t = txtTitle;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearArtist_Click(object sender, EventArgs e)
        {
            TextBox t = txtArtist;
            t.Text = "";
            t.Focus();
        }

        private void cmdClearAlbum_Click(object sender, EventArgs e)
        {
            TextBox t = txtAlbum;
            t.Text = "";
            t.Focus();
        }

        private void mnuViewColGroups_Click(object sender, EventArgs e)
        {
            if (iGridLibrary.GroupBox.Visible)
            {
                iGridLibrary.GroupBox.Visible = false;
                mnuViewColGroups.Checked = false;
            }
            else
            {
                iGridLibrary.GroupBox.Visible = true;
                mnuViewColGroups.Checked = true;
            }
            bUseGrouping = mnuViewColGroups.Checked;
            DoFixSidePanel();
        }

        private void DoFixSidePanel()
        {
            if (bUseGrouping)
            {
                pnlSideTop.Height = 12 + iGridLibrary.GroupBox.Height;
            }
            else
            {
                pnlSideTop.Height = 12;
                iGridLibrary.GroupObject.Clear();
                iGridLibrary.Group();
                iGridLibrary.Sort();
            }
        }

        private void DoFixGenieTrick()
        {
            string path = AppInfo.DirectoryPath;
            if (!path.EndsWith("\\"))
                path += "\\";
            path += "genie.mp3";
            var file = new FileInfo(path);
            if (file.Exists) new ID3Tag(path);
        }

        private void DoSetHighlight()
        {
            modCommon.bUseAMPSHighlight = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "HighLight", "1"));
            Color color = SystemColors.Highlight;
            if (modCommon.bUseAMPSHighlight)
            {
                color = Color.FromArgb(100, color.R, color.G, color.B);
            }
            iGridLibrary.SelRowsBackColor = color;
            iGridLibrary.SelRowsForeColor = SystemColors.HighlightText;
            modCommon.bMinimizeTools = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "MinTools", "0"));
        }

        private void mnuToolsValidate_Click(object sender, EventArgs e)
        {
            DoValidate();
        }

        private void rmnuClick(object sender, EventArgs e)
        {
            var mnu = (ToolStripMenuItem)sender;
            string key = Conversions.ToString(mnu.Tag);
            if (mnu.Checked)
            {
                iGridLibrary.Cols[key].Visible = false;
            }
            else
            {
                iGridLibrary.Cols[key].Visible = true;
            }
            CheckZeroVisible();
        }

        private void rmnuid3Click(object sender, EventArgs e)
        {
            var mnu = (ToolStripMenuItem)sender;
            string key = Conversions.ToString(mnu.Tag);
            if (mnu.Checked)
            {
                iGridLibrary.Cols[key].Visible = false;
            }
            else
            {
                iGridLibrary.Cols[key].Visible = true;
            }
        }

        private void mnuViewColumns_Click(object sender, EventArgs e)
        {
            var aboutDlg2 = new frmColumns();
            aboutDlg2.ShowDialog();
            aboutDlg2.Dispose();
            CheckZeroVisible();
        }

        private void CheckZeroVisible()
        {
            var visibles = 0;
            foreach (iGCol col in iGridLibrary.Cols)
                if (col.Visible)
                    visibles = checked(visibles + 1);
            if (visibles == 0)
                iGridLibrary.Cols["Filename"].Visible = true;
        }

        private void iGridLibrary_SelectionChanged(object sender, EventArgs e)
        {
            RefreshStatus();
        }

        private void ugTagPanel_Layout(object sender, LayoutEventArgs e)
        {
            int x = checked(ugTagPanel.Width - 6 - (lblTagTitle.Width + (RtlMirror.NearMargin(lblTagTitle))));
            if (x > 1)
            {
                RtlMirror.SetNearWidth(cmbCollection, x);
                RtlMirror.SetNearWidth(txtTagTitle, x);
                RtlMirror.SetNearWidth(txtTagArtist, x);
                RtlMirror.SetNearWidth(txtTagAlbum, x);
                RtlMirror.SetNearWidth(txtTagYear, x);
                RtlMirror.SetNearWidth(txtTagComment, x);
            }
        }

        private void ConnectAutoComplete()
        {
            if (modCommon.bAutoArtist & modCCD.bDictionaryReady)
            {
                txtTagArtist.AutoCompleteCustomSource = modCCD.ccdArtist;
                txtTagArtist.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
                txtTagArtist.AutoCompleteSource = AutoCompleteSource.CustomSource;
            }
            else
            {
                txtTagArtist.AutoCompleteSource = AutoCompleteSource.None;
            }
            if (modCommon.bAutoAlbum & modCCD.bDictionaryReady)
            {
                txtTagAlbum.AutoCompleteCustomSource = modCCD.ccdAlbum;
                txtTagAlbum.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
                txtTagAlbum.AutoCompleteSource = AutoCompleteSource.CustomSource;
            }
            else
            {
                txtTagAlbum.AutoCompleteSource = AutoCompleteSource.None;
            }
            if (modCommon.bAutoYear & modCCD.bDictionaryReady)
            {
                txtTagYear.AutoCompleteCustomSource = modCCD.ccdYear;
                txtTagYear.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
                txtTagYear.AutoCompleteSource = AutoCompleteSource.CustomSource;
            }
            else
            {
                txtTagYear.AutoCompleteSource = AutoCompleteSource.None;
            }
        }

        public void DoRowRefresh()
        {
            if (iGridLibrary.CurRow == null)
            {
                txtFileInfo.Text = "";
                ClearTagDisplay();
                mnuFilterAddArtistContains.Tag = "";
                mnuFilterAddArtistIs.Tag = "";
                mnuFilterAddAlbumIs.Tag = "";
            }
            else
            {
                var r = iGridLibrary.CurRow;
                txtFileInfo.Text = modTasks.BuildFullPath(r.Cells["FilePath"].Text, r.Cells["FileName"].Text);
                mnuFilterAddArtistContains.Tag = r.Cells["tag_artist"].Text;
                mnuFilterAddArtistIs.Tag = r.Cells["tag_artist"].Text;
                mnuFilterAddAlbumIs.Tag = r.Cells["tag_album"].Text;
                DoRefreshArtistFilter();
                bool bDisplayExists;
                if (chkAutoPreview.Checked & iGridLibrary.SelectedRows.Count == 1)
                    DoPlayTrack(true, false);
                bDisplayExists = FillDetail(iGridLibrary.CurRow);
                if (iGridLibrary.SelectedRows.Count > 1)
                {
                    foreach (iGRow row in iGridLibrary.SelectedRows)
                    {
                        if (row.Visible & !bDisplayExists)
                        {
                            bDisplayExists = FillDetail(row, false);
                        }
                    }
                }
            }
        }

        private void ClearTagDisplay()
        {
            lblTagLink.Text = "";
            txtTagTitle.Text = "";
            txtTagArtist.Text = "";
            txtTagAlbum.Text = "";
            txtTagYear.Text = "";
            txtTagComment.Text = "";
            txtFileInfo.Text = "";
        }

        public bool FillDetail(iGRow row, bool first = true)
        {
            if (first)
            {
                var linkT = row.Cells["tag_Type"].Text;
                if (string.IsNullOrEmpty(linkT))
                    linkT = "None";
                lblTagLink.Text = linkT;
                txtTagTitle.Text = row.Cells["tag_Title"].Text;
                txtTagArtist.Text = row.Cells["tag_Artist"].Text;
                txtTagAlbum.Text = row.Cells["tag_Album"].Text;
                txtTagYear.Text = row.Cells["tag_Year"].Text;
                txtTagComment.Text = row.Cells["tag_Comment"].Text;
                return false;
            }
            else
            {
                var linkT = row.Cells["tag_Type"].Text;
                if (string.IsNullOrEmpty(linkT))
                    linkT = "None";
                if ((lblTagLink.Text ?? "") != (linkT ?? ""))
                    lblTagLink.Text = "";
                if ((txtTagTitle.Text ?? "") != (row.Cells["tag_Title"].Text ?? ""))
                    txtTagTitle.Text = "";
                if ((txtTagArtist.Text ?? "") != (row.Cells["tag_Artist"].Text ?? ""))
                    txtTagArtist.Text = "";
                if ((txtTagAlbum.Text ?? "") != (row.Cells["tag_Album"].Text ?? ""))
                    txtTagAlbum.Text = "";
                if ((txtTagYear.Text ?? "") != (row.Cells["tag_Year"].Text ?? ""))
                    txtTagYear.Text = "";
                if ((txtTagComment.Text ?? "") != (row.Cells["tag_Comment"].Text ?? ""))
                    txtTagComment.Text = "";
                return string.IsNullOrEmpty(lblTagLink.Text) && string.IsNullOrEmpty(txtTagTitle.Text) && string.IsNullOrEmpty(txtTagArtist.Text) && string.IsNullOrEmpty(txtTagAlbum.Text) && string.IsNullOrEmpty(txtTagYear.Text) && string.IsNullOrEmpty(txtTagComment.Text);
            }
        }

        private void iGridLibrary_CurRowChanged(object sender, EventArgs e)
        {
            DoRowRefresh();
        }

        private void OptionsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var f = new frmPreferences();
            f.ShowDialog();
            if (f.bDirty)
            {
                ToolTipsMM();
            }
            if (f.bDirtyFonts)
            {
                DoPrepareFonts();
            }
            LoadSettings();
            DoSetHighlight();
            if (bAudioReady)
            {
                bAudioReady = false;
                modCommon.fAudio.ForgetSound();
                modCommon.fAudio.ABX.SoundKill();
                Thread.Sleep(1000);
            }
            if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\WeltaRel\Programs", "AMPSPreview", "1")))
            {
                StartOCX();
            }
            if (f.bDirtyAutoComplete)
            {
                DoConnectAutoComplete();
            }
            f.Dispose();
        }

        private void ToolTipsMM()
        {
            if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Options", "HelpMM", "1")))
            {
                UltraToolTips.Enabled = true;
                UltraToolTips.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.BalloonTip;
                var t1 = new UltraToolTipInfo();
                t1.ToolTipText = "Preview the track with the preferred audio player";
                UltraToolTips.SetUltraToolTip(cmdPreviewPlay, t1);
                var t2 = new UltraToolTipInfo();
                t2.ToolTipText = "Edit the track";
                UltraToolTips.SetUltraToolTip(btnFileEdit, t2);
                var t3 = new UltraToolTipInfo();
                t3.ToolTipText = "View the file details";
                UltraToolTips.SetUltraToolTip(btnFileInfo, t3);
            }
            else
            {
                UltraToolTips.Enabled = false;
            }
        }

        private void DoPrepareFonts()
        {
            ProcessFont1();
            if (Properties.Settings.Default.bCustomRowColor)
            {
                iGridLibrary.BackColorOddRows = Properties.Settings.Default.RowColor1;
                iGridLibrary.BackColorEvenRows = Properties.Settings.Default.RowColor2;
            }
            else
            {
                iGridLibrary.BackColorOddRows = default(Color);
                iGridLibrary.BackColorEvenRows = default(Color);
            }
        }

        private void ProcessFont1()
        {
            Font f;
            string sFont = Conversions.ToString(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Name", "Tahoma"));
            int iSize = Conversions.ToInteger(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Size", "9"));
            bool bBold = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, @"SOFTWARE\SYMEDOR\AMPS4\Fonts", "Font1Bold", "False"));
            FontStyle fs = FontStyle.Regular;
            if (bBold) fs = FontStyle.Bold;
            try
            {
                f = new Font(sFont, iSize, fs);
            }
            catch (Exception)
            {
                f = new Font("Tahoma", 9, FontStyle.Regular);
            }
            iGridLibrary.Font = f;
            modTasks.FixGridFont(iGridLibrary);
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

        private void DoFixupToolbar()
        {
            int iCurrent = Properties.Settings.Default.myToolBar;
            mnuViewTool0.Checked = iCurrent == 0;
            mnuViewTool1.Checked = iCurrent == 1;
            mnuViewTool2.Checked = iCurrent == 2;
            ToolStripItemDisplayStyle what;
            switch (iCurrent)
            {
                case 2:
                    {
                        what = ToolStripItemDisplayStyle.Image;
                        break;
                    }

                case 1:
                    {
                        what = ToolStripItemDisplayStyle.Image;
                        break;
                    }

                default:
                    {
                        what = ToolStripItemDisplayStyle.ImageAndText;
                        break;
                    }
            }

            btnPlay.DisplayStyle = what;
            btnEdit.DisplayStyle = what;
            btnDetails.DisplayStyle = what;
            btnFilterSet.DisplayStyle = what;
            btnFilterClear.DisplayStyle = what;
            btnSideShow.DisplayStyle = what;
            btnSideHide.DisplayStyle = what;
            if (iCurrent == 2)
                ToolStrip1.Visible = false;
            else
                ToolStrip1.Visible = true;
        }
    }
}
