/*
 * Reads tag data for every visible track row in the main window's library grid and reports
 * progress while it works. Load counts the visible rows and seeds the play-length option from
 * settings. DoKickOff runs from the Scan button, or from Activated when modCommon.bAutoFireWizard
 * is set. It copies the checkbox choices into fields, suspends grid updates and calls DoScan.
 * DoScan hands each normal row to modTasks.TaskReadTag, tallies skipped and broken results,
 * refreshes labels and time estimates at intervals, and closes the form. Cancel sets
 * bWizardCancel, which DoScan checks around each row.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace WeltaRel
{
    [DesignerGenerated()]
    public class frmTrackAnalyze : Form
    {

        /// <summary>
        /// Public flag set to true as soon as DoScan starts; nothing in this form clears it.
        /// </summary>
        public bool bDirty;
        /// <summary>
        /// Count of visible grid rows taken in Load, of any row type; DoScan uses it as the
        /// progress total and for the remaining-time estimate.
        /// </summary>
        private int iMaxCount;

        /// <summary>
        /// Seeded from the DoAnalyzeLength setting in Load, then overwritten from the checkbox in
        /// DoKickOff, so the checkbox state at kickoff is what reaches TaskReadTag.
        /// </summary>
        private bool bAnalyzeLength = true;
        private bool bWizardRefresh;
        /// <summary>
        /// Set only by the Cancel button; DoScan tests it before and after each TaskReadTag call
        /// and after each refresh, then returns.
        /// </summary>
        private bool bWizardCancel;

        private bool bForceScan;
        /// <summary>
        /// These tallies are fields and are never reset, so they accumulate for the life of the
        /// form instance.
        /// </summary>
        private int iScanCount;
        private int iSkipCount;
        private int iBrokeCount;

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel sbText;
        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Button cmdOK;
        internal System.Windows.Forms.ProgressBar sbProgress;
        internal System.Windows.Forms.Label lblProgress;
        internal System.Windows.Forms.Label lblProgressInfo;
        internal System.Windows.Forms.Label lblStatus;
        internal System.Windows.Forms.Label lblStatusInfo;
        internal System.Windows.Forms.CheckBox chkForceScan;
        internal System.Windows.Forms.Label lblScanProgress;
        internal System.Windows.Forms.CheckBox chkAnalyzeLength;
        internal System.Windows.Forms.CheckBox chkTagScan;
        internal System.Windows.Forms.Panel panelTop;
        internal System.Windows.Forms.Label lblLine2;
        internal System.Windows.Forms.Label lblSubTitle;
        internal System.Windows.Forms.Label lblTitle;
        internal System.Windows.Forms.ToolTip ToolTip1;

        public frmTrackAnalyze()
        {
            
            // This call is required by the designer.
            this.InitializeComponent();
            
            // Add any initialization after the call to InitializeComponent()

        }

        /// <summary>
        /// DoScan clears modCommon.bAutoFireWizard, so activating the form again after a scan has
        /// started does not launch a second run.
        /// </summary>
        private void frmTagScan_Activated(object sender, EventArgs e)
        {
            if (modCommon.bAutoFireWizard)
            {
                DoKickOff();
            }
        }

        private void frmTrackAnalyze_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        private void frmTrackAnalyze_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        private void frmTagScan_Load(object sender, EventArgs e)
        {
            iMaxCount = 0;

            lblProgressInfo.Visible = false;

            // The stored setting only sets the checkbox; the user can still change it before the
            // scan starts.
            bAnalyzeLength = Conversions.ToBoolean(Properties.Settings.Default["DoAnalyzeLength"]);
            chkAnalyzeLength.Checked = bAnalyzeLength;

            // Count the total number of tracks
            foreach (TenTec.Windows.iGridLib.iGRow iRow1 in AppForms.frmMain.iGridLibrary.Rows)
            {
                if (iRow1.Visible == true)
                    iMaxCount = (int)(iMaxCount + 1L);
            }

            sbText.Text = "Ready to process " + string.Format("{0:n0}", iMaxCount) + " tracks.";

            lblScanProgress.Text = "";

            // With no visible rows a message is shown and Close is requested; the label setup
            // below still runs in this handler.
            if (iMaxCount == 0)
            {
                Interaction.MsgBox("Nothing to do", MsgBoxStyle.OkOnly, "Zero Tracks");
                this.Close();
            }

            lblStatus.Text = "Ready to analyze tracks";
            lblProgress.Text = "";
            sbProgress.Visible = false;
        }

        /// <summary>
        /// Calls DoScan directly, without DoKickOff's option capture or the grid's
        /// BeginUpdate/EndUpdate pairing.
        /// </summary>
        private void cmdScan_Click(object sender, EventArgs e)
        {
            lblStatus.Text = "";
            Application.DoEvents();
            DoScan();
        }

        private void DoScan()
        {
            DateTime startTime = DateTime.Now;
            int iElapsedTime = 0;
            int iRemainingTime = 0;
            float iTimeAvg = 0f;
            int iStatus = 0;

            cmdOK.Visible = false;

            bDirty = true;
            modCommon.bAutoFireWizard = false;

            int iMetaRow = 0;
            int iMetaMaxCount = 0;

            iMetaMaxCount = iMaxCount;

            // Perform Analyze of the browser
            lblStatus.Text = "Working...";
            sbText.Text = "Processing " + string.Format("{0:n0}", iMaxCount) + " tracks for file tags.";
            sbProgress.Visible = true;

            // The grid stays hidden for the whole pass; every exit from the loop, including
            // cancel, makes it visible again.
            AppForms.frmMain.iGridLibrary.Visible = false;
            Application.DoEvents();

            foreach (TenTec.Windows.iGridLib.iGRow iRow1 in AppForms.frmMain.iGridLibrary.Rows)
            {
                // Only visible rows of Normal type are read, while iMaxCount counted visible rows
                // of every type.
                if (iRow1.Visible == true && iRow1.Type == TenTec.Windows.iGridLib.iGRowType.Normal)
                {
                    if (bWizardCancel)
                    {
                        AppForms.frmMain.iGridLibrary.Visible = true;
                        return;
                    }

                    // Any result other than Skipped or Broken is counted only as scanned.
                    iStatus = modTasks.TaskReadTag(iRow1, bForceScan, bAnalyzeLength, false);
                    iScanCount = (int)(iScanCount + 1L);

                    switch (iStatus)
                    {
                        case (int)modTasks.ScanResult.Skipped:
                            {
                                iSkipCount = (int)(iSkipCount + 1L);
                                break;
                            }

                        case (int)modTasks.ScanResult.Broken:
                            {
                                iBrokeCount = (int)(iBrokeCount + 1L);
                                break;
                            }
                    } // End switch

                    if (bWizardCancel)
                    {
                        AppForms.frmMain.iGridLibrary.Visible = true;
                        return;
                    }

                    // The percentage uses iMetaRow before it is incremented, so the first row
                    // shows 0; with 400 tracks, iMetaRow 100 gives 25, within the progress bar's
                    // default 0–100 range.
                    int iPercentage = (int)(Math.Round(iMetaRow / (double)iMetaMaxCount * 100));
                    sbProgress.Value = iPercentage;
                    iMetaRow = (int)(iMetaRow + 1L);
                    
                    // The branches are tested in order. Above 1000 tracks the refresh is every 100
                    // rows; otherwise every 25th row refreshes. Below 501, rows that are multiples
                    // of 10 also refresh, and below 100 every row does. For 50 tracks that means
                    // every row; for 500 it means rows 10, 20, 25, 30 and so on.
                    if (iMetaMaxCount > 1000 & iMetaRow % 100 == 0)
                    {
                        bWizardRefresh = true;
                    } else if (iMetaMaxCount < 1001 & iMetaRow % 25 == 0)
                    {
                        bWizardRefresh = true;
                    }else if (iMetaMaxCount < 501 & iMetaRow % 10 == 0)
                    {
                        bWizardRefresh = true;
                    } else if (iMetaMaxCount < 100)
                    {
                        bWizardRefresh = true;
                    }

                    if (bWizardRefresh)
                    {
                        bWizardRefresh = false;
                        lblProgress.Text = "Processing track " + string.Format("{0:n0}", iMetaRow) + " of " + string.Format("{0:n0}", iMetaMaxCount);
                        // Processed is scanned minus skipped, so broken rows are included there
                        // and also listed separately.
                        lblScanProgress.Text = (iScanCount - iSkipCount).ToString() + " processed";
                        lblScanProgress.Text = lblScanProgress.Text + " + " + string.Format("{0:n0}", iSkipCount) + " skipped";
                        if (iBrokeCount > 0)
                        {
                            lblScanProgress.Text = lblScanProgress.Text + " + " + string.Format("{0:n0}", iBrokeCount) + " broken";
                        }

                        iElapsedTime = (int)(Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Second, startTime, DateTime.Now, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1));
                        // The +1 keeps the divisor at least 1, because iSkipCount never exceeds
                        // iScanCount. With 20 seconds elapsed, 10 scanned and none skipped, the
                        // average is 20/11 ≈ 1.82 s, and remaining is that average times
                        // (iMaxCount − iMetaRow).
                        iTimeAvg = (float)(iElapsedTime / (double)(iScanCount + 1 - iSkipCount));
                        iRemainingTime = (int)(Math.Round(iTimeAvg * ((iMaxCount) - iMetaRow)));

                        // Under 5 seconds of elapsed time the average is too coarse, so a
                        // placeholder is shown instead of an estimate.
                        if (iElapsedTime < 5)
                        {
                            sbText.Text = "Calculating time remaining...";
                        } else
                        {
                            sbText.Text = "Elapsed time = " + PlayTimeFormat(iElapsedTime) + ", estimated remaining = " + PlayTimeFormat(iRemainingTime) + ". (" + Strings.Format(iTimeAvg, "0.0000") + " secs/track)";
                        }

                        // This is the only place in the loop that pumps messages, so a Cancel
                        // click is handled only at refresh points.
                        Application.DoEvents();
                    }

                    if (bWizardCancel)
                        break;
                }
            }


            AppForms.frmMain.iGridLibrary.Visible = true;

            Close();
        }

        /// <summary>
        /// Formats whole seconds as m:ss, or h:mm:ss from one hour up. For example, 125 gives
        /// "2:05", 3725 gives "1:02:05", and anything below 1 gives "0:00".
        /// </summary>
        private string PlayTimeFormat(long iSeconds)
        {
            string iTimeStr = null;

            if (iSeconds < 1)
            {
                iTimeStr = "0:00";
                return iTimeStr;
            }

            if (iSeconds > 3599)
            {
                iTimeStr = string.Format("{0:0}", Conversion.Int(iSeconds / 3600.0)) + ":" + string.Format("{0:00}", Conversion.Int((iSeconds % 3600 / 60.0))) + ":" + string.Format("{0:00}", (iSeconds % 60));
            } else
            {
                iTimeStr = string.Format("{0:0}", Conversion.Int((iSeconds / 60.0))) + ":" + string.Format("{0:00}", (iSeconds % 60));
            }

            return iTimeStr;
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            DoKickOff();
        }

        /// <summary>
        /// Hides the error and audio preview windows and locks both option checkboxes so the
        /// options cannot change mid-run. The try/finally ends the grid update and shows the grid
        /// again even if DoScan throws.
        /// </summary>
        private void DoKickOff()
        {
            if (modCommon.fError.Visible == true)
            {
                modCommon.fError.Visible = false;
            }

            modCommon.fAudio.DoHidePreview();

            lblProgressInfo.Visible = true;
            lblStatus.Text = "";
            chkForceScan.Enabled = false;
            chkAnalyzeLength.Enabled = false;

            bForceScan = chkForceScan.Checked;
            bAnalyzeLength = chkAnalyzeLength.Checked;

            AppForms.frmMain.sbText.Text = "Processing tracks...";
            Application.DoEvents();

            AppForms.frmMain.iGridLibrary.BeginUpdate();

            try
            {
                DoScan();
            }
            finally
            {
                // Perform Update of the browser
                AppForms.frmMain.iGridLibrary.EndUpdate();
                AppForms.frmMain.iGridLibrary.Visible = true;
            }
        }

        /// <summary>
        /// Closing here works together with the cancel checks in DoScan, which return once control
        /// comes back from DoEvents.
        /// </summary>
        private void cmdCancel_Click(object sender, EventArgs e)
        {
            bWizardCancel = true;
            Close();
        }

        /// <summary>
        /// Disposes the designer component container, then always lets the base form dispose, even
        /// if that throws.
        /// </summary>
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Builds a fixed-size dialog and wires the Load, Activated, FormClosing and FormClosed
        /// handlers plus the Scan and Cancel buttons. sbProgress keeps the default Maximum of 100
        /// that DoScan's percentage relies on.
        /// </summary>
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTrackAnalyze));
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbText = new System.Windows.Forms.ToolStripStatusLabel();
            this.cmdCancel = new System.Windows.Forms.Button();
            this.cmdOK = new System.Windows.Forms.Button();
            this.sbProgress = new System.Windows.Forms.ProgressBar();
            this.lblProgress = new System.Windows.Forms.Label();
            this.lblProgressInfo = new System.Windows.Forms.Label();
            this.lblStatus = new System.Windows.Forms.Label();
            this.lblStatusInfo = new System.Windows.Forms.Label();
            this.chkForceScan = new System.Windows.Forms.CheckBox();
            this.lblScanProgress = new System.Windows.Forms.Label();
            this.chkAnalyzeLength = new System.Windows.Forms.CheckBox();
            this.chkTagScan = new System.Windows.Forms.CheckBox();
            this.panelTop = new System.Windows.Forms.Panel();
            this.lblLine2 = new System.Windows.Forms.Label();
            this.lblSubTitle = new System.Windows.Forms.Label();
            this.lblTitle = new System.Windows.Forms.Label();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.StatusStrip1.SuspendLayout();
            this.panelTop.SuspendLayout();
            this.SuspendLayout();
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.sbText });
            this.StatusStrip1.Location = new System.Drawing.Point(0, 300);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Size = new System.Drawing.Size(511, 22);
            this.StatusStrip1.TabIndex = 1;
            this.StatusStrip1.Text = "StatusStrip1";
            // 
            // sbText
            // 
            this.sbText.Name = "sbText";
            this.sbText.Size = new System.Drawing.Size(13, 17);
            this.sbText.Text = "0";
            // 
            // cmdCancel
            // 
            this.cmdCancel.Location = new System.Drawing.Point(403, 254);
            this.cmdCancel.Margin = new System.Windows.Forms.Padding(2);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.Size = new System.Drawing.Size(65, 28);
            this.cmdCancel.TabIndex = 18;
            this.cmdCancel.Text = "Cancel";
            this.cmdCancel.UseVisualStyleBackColor = true;
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            // 
            // cmdOK
            // 
            this.cmdOK.Location = new System.Drawing.Point(334, 254);
            this.cmdOK.Margin = new System.Windows.Forms.Padding(2);
            this.cmdOK.Name = "cmdOK";
            this.cmdOK.Size = new System.Drawing.Size(65, 28);
            this.cmdOK.TabIndex = 17;
            this.cmdOK.Text = "Scan";
            this.cmdOK.UseVisualStyleBackColor = true;
            this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
            // 
            // sbProgress
            // 
            this.sbProgress.Location = new System.Drawing.Point(46, 218);
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new System.Drawing.Size(422, 23);
            this.sbProgress.TabIndex = 16;
            // 
            // lblProgress
            // 
            this.lblProgress.AutoSize = true;
            this.lblProgress.Location = new System.Drawing.Point(104, 119);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new System.Drawing.Size(13, 13);
            this.lblProgress.TabIndex = 22;
            this.lblProgress.Text = "0";
            // 
            // lblProgressInfo
            // 
            this.lblProgressInfo.AutoSize = true;
            this.lblProgressInfo.Location = new System.Drawing.Point(43, 119);
            this.lblProgressInfo.Name = "lblProgressInfo";
            this.lblProgressInfo.Size = new System.Drawing.Size(53, 13);
            this.lblProgressInfo.TabIndex = 21;
            this.lblProgressInfo.Text = "Progress:";
            // 
            // lblStatus
            // 
            this.lblStatus.AutoSize = true;
            this.lblStatus.Location = new System.Drawing.Point(104, 96);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(13, 13);
            this.lblStatus.TabIndex = 20;
            this.lblStatus.Text = "0";
            // 
            // lblStatusInfo
            // 
            this.lblStatusInfo.AutoSize = true;
            this.lblStatusInfo.Location = new System.Drawing.Point(43, 96);
            this.lblStatusInfo.Name = "lblStatusInfo";
            this.lblStatusInfo.Size = new System.Drawing.Size(42, 13);
            this.lblStatusInfo.TabIndex = 19;
            this.lblStatusInfo.Text = "Status:";
            // 
            // chkForceScan
            // 
            this.chkForceScan.AutoSize = true;
            this.chkForceScan.Location = new System.Drawing.Point(46, 190);
            this.chkForceScan.Name = "chkForceScan";
            this.chkForceScan.Size = new System.Drawing.Size(151, 17);
            this.chkForceScan.TabIndex = 24;
            this.chkForceScan.Text = "Force all tracks to analyze";
            this.ToolTip1.SetToolTip(this.chkForceScan, "Tracks are skipped when the modified timestamp of the file matches the database.  Check this box to reload all file data.");
            this.chkForceScan.UseVisualStyleBackColor = true;
            // 
            // lblScanProgress
            // 
            this.lblScanProgress.AutoSize = true;
            this.lblScanProgress.Location = new System.Drawing.Point(43, 262);
            this.lblScanProgress.Name = "lblScanProgress";
            this.lblScanProgress.Size = new System.Drawing.Size(124, 13);
            this.lblScanProgress.TabIndex = 25;
            this.lblScanProgress.Text = "0 processed + 0 skipped";
            // 
            // chkAnalyzeLength
            // 
            this.chkAnalyzeLength.AutoSize = true;
            this.chkAnalyzeLength.Location = new System.Drawing.Point(46, 167);
            this.chkAnalyzeLength.Name = "chkAnalyzeLength";
            this.chkAnalyzeLength.Size = new System.Drawing.Size(169, 17);
            this.chkAnalyzeLength.TabIndex = 26;
            this.chkAnalyzeLength.Text = "Analyze tracks for play length";
            this.ToolTip1.SetToolTip(this.chkAnalyzeLength, "Some compression formats require the file data to be previewed to determine file length.  Check this box to analyze file length.");
            this.chkAnalyzeLength.UseVisualStyleBackColor = true;
            // 
            // chkTagScan
            // 
            this.chkTagScan.AutoSize = true;
            this.chkTagScan.Checked = true;
            this.chkTagScan.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkTagScan.Enabled = false;
            this.chkTagScan.Location = new System.Drawing.Point(46, 144);
            this.chkTagScan.Name = "chkTagScan";
            this.chkTagScan.Size = new System.Drawing.Size(157, 17);
            this.chkTagScan.TabIndex = 27;
            this.chkTagScan.Text = "Analyze tracks for tag data";
            this.chkTagScan.UseVisualStyleBackColor = true;
            // 
            // panelTop
            // 
            this.panelTop.BackColor = System.Drawing.Color.White;
            this.panelTop.Controls.Add(this.lblLine2);
            this.panelTop.Controls.Add(this.lblSubTitle);
            this.panelTop.Controls.Add(this.lblTitle);
            this.panelTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTop.Location = new System.Drawing.Point(0, 0);
            this.panelTop.Name = "panelTop";
            this.panelTop.Size = new System.Drawing.Size(511, 72);
            this.panelTop.TabIndex = 37;
            // 
            // lblLine2
            // 
            this.lblLine2.BackColor = System.Drawing.Color.DimGray;
            this.lblLine2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblLine2.Location = new System.Drawing.Point(0, 71);
            this.lblLine2.Name = "lblLine2";
            this.lblLine2.Size = new System.Drawing.Size(511, 1);
            this.lblLine2.TabIndex = 12;
            // 
            // lblSubTitle
            // 
            this.lblSubTitle.Location = new System.Drawing.Point(43, 41);
            this.lblSubTitle.Name = "lblSubTitle";
            this.lblSubTitle.Size = new System.Drawing.Size(425, 20);
            this.lblSubTitle.TabIndex = 1;
            this.lblSubTitle.Text = "Analyze tracks for meta data, tags, and audio properties.";
            // 
            // lblTitle
            // 
            this.lblTitle.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.lblTitle.Location = new System.Drawing.Point(23, 9);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(465, 23);
            this.lblTitle.TabIndex = 0;
            this.lblTitle.Text = "Analyze Tracks and Process Tags";
            // 
            // frmTrackAnalyze
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(511, 322);
            this.Controls.Add(this.panelTop);
            this.Controls.Add(this.chkTagScan);
            this.Controls.Add(this.chkAnalyzeLength);
            this.Controls.Add(this.lblScanProgress);
            this.Controls.Add(this.chkForceScan);
            this.Controls.Add(this.lblProgress);
            this.Controls.Add(this.lblProgressInfo);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.lblStatusInfo);
            this.Controls.Add(this.cmdCancel);
            this.Controls.Add(this.cmdOK);
            this.Controls.Add(this.sbProgress);
            this.Controls.Add(this.StatusStrip1);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(527, 361);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(527, 361);
            this.Name = "frmTrackAnalyze";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Analyze Tracks";
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.panelTop.ResumeLayout(false);
            this.Activated += new System.EventHandler(this.frmTagScan_Activated);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmTrackAnalyze_FormClosed);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmTrackAnalyze_FormClosing);
            this.Load += new System.EventHandler(this.frmTagScan_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
