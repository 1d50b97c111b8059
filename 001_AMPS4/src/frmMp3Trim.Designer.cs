namespace AMPS4
{
    partial class frmMp3Trim
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.ImageList ImageList1;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusRed;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusSplit1;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusYellow;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusSplit2;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusGreen;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusSplit3;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusNone;
        internal System.Windows.Forms.ToolStripStatusLabel lblStatusSplit4;
        internal System.Windows.Forms.ToolStripStatusLabel sbText;
        internal System.Windows.Forms.ToolStripProgressBar sbProgress;
        internal System.Windows.Forms.ToolStrip ToolStrip1;
        internal System.Windows.Forms.ToolStripLabel lblCount;
        internal System.Windows.Forms.ToolStripButton btScan;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        internal System.Windows.Forms.ToolStripButton btnClose;
        internal System.Windows.Forms.ToolTip ToolTip1;
        internal System.Windows.Forms.Panel panelTagData;
        internal System.Windows.Forms.GroupBox grpDisplay;
        internal System.Windows.Forms.RadioButton rbSyncOK;
        internal System.Windows.Forms.RadioButton rbSyncBad;
        internal System.Windows.Forms.RadioButton rbNoFileTag;
        internal System.Windows.Forms.RadioButton rbAll;
        internal System.Windows.Forms.RadioButton rbNoTag;
        internal TenTec.Windows.iGridLib.iGrid iGridFiles;
        internal System.Windows.Forms.ToolStripButton btBatchCommit;

        [System.Diagnostics.DebuggerNonUserCode]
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

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMp3Trim));
            this.ImageList1 = new System.Windows.Forms.ImageList(this.components);
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbProgress = new System.Windows.Forms.ToolStripProgressBar();
            this.lblStatusRed = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusSplit1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusYellow = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusSplit2 = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusGreen = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusSplit3 = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusNone = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblStatusSplit4 = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbText = new System.Windows.Forms.ToolStripStatusLabel();
            this.ToolStrip1 = new System.Windows.Forms.ToolStrip();
            this.lblCount = new System.Windows.Forms.ToolStripLabel();
            this.btScan = new System.Windows.Forms.ToolStripButton();
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btBatchCommit = new System.Windows.Forms.ToolStripButton();
            this.ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnClose = new System.Windows.Forms.ToolStripButton();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.panelTagData = new System.Windows.Forms.Panel();
            this.grpDisplay = new System.Windows.Forms.GroupBox();
            this.rbSyncOK = new System.Windows.Forms.RadioButton();
            this.rbSyncBad = new System.Windows.Forms.RadioButton();
            this.rbNoFileTag = new System.Windows.Forms.RadioButton();
            this.rbAll = new System.Windows.Forms.RadioButton();
            this.rbNoTag = new System.Windows.Forms.RadioButton();
            this.iGridFiles = new TenTec.Windows.iGridLib.iGrid();
            this.StatusStrip1.SuspendLayout();
            this.ToolStrip1.SuspendLayout();
            this.panelTagData.SuspendLayout();
            this.grpDisplay.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.iGridFiles)).BeginInit();
            this.SuspendLayout();
            // 
            // ImageList1
            // 
            this.ImageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList1.ImageStream")));
            this.ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList1.Images.SetKeyName(0, "green");
            this.ImageList1.Images.SetKeyName(1, "yellow");
            this.ImageList1.Images.SetKeyName(2, "red");
            this.ImageList1.Images.SetKeyName(3, "grey");
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.sbProgress,
            this.lblStatusRed,
            this.lblStatusSplit1,
            this.lblStatusYellow,
            this.lblStatusSplit2,
            this.lblStatusGreen,
            this.lblStatusSplit3,
            this.lblStatusNone,
            this.lblStatusSplit4,
            this.sbText});
            this.StatusStrip1.Location = new System.Drawing.Point(0, 518);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 12, 0);
            this.StatusStrip1.Size = new System.Drawing.Size(762, 23);
            this.StatusStrip1.TabIndex = 5;
            this.StatusStrip1.Text = "StatusStrip1";
            // 
            // sbProgress
            // 
            this.sbProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new System.Drawing.Size(87, 17);
            // 
            // lblStatusRed
            // 
            this.lblStatusRed.Image = ((System.Drawing.Image)(resources.GetObject("lblStatusRed.Image")));
            this.lblStatusRed.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.lblStatusRed.Name = "lblStatusRed";
            this.lblStatusRed.Size = new System.Drawing.Size(29, 18);
            this.lblStatusRed.Text = "0";
            this.lblStatusRed.Visible = false;
            // 
            // lblStatusSplit1
            // 
            this.lblStatusSplit1.Name = "lblStatusSplit1";
            this.lblStatusSplit1.Size = new System.Drawing.Size(10, 18);
            this.lblStatusSplit1.Text = " ";
            // 
            // lblStatusYellow
            // 
            this.lblStatusYellow.Image = ((System.Drawing.Image)(resources.GetObject("lblStatusYellow.Image")));
            this.lblStatusYellow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.lblStatusYellow.Name = "lblStatusYellow";
            this.lblStatusYellow.Size = new System.Drawing.Size(29, 18);
            this.lblStatusYellow.Text = "0";
            this.lblStatusYellow.Visible = false;
            // 
            // lblStatusSplit2
            // 
            this.lblStatusSplit2.Name = "lblStatusSplit2";
            this.lblStatusSplit2.Size = new System.Drawing.Size(10, 18);
            this.lblStatusSplit2.Text = " ";
            // 
            // lblStatusGreen
            // 
            this.lblStatusGreen.Image = ((System.Drawing.Image)(resources.GetObject("lblStatusGreen.Image")));
            this.lblStatusGreen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.lblStatusGreen.Name = "lblStatusGreen";
            this.lblStatusGreen.Size = new System.Drawing.Size(29, 18);
            this.lblStatusGreen.Text = "0";
            this.lblStatusGreen.Visible = false;
            // 
            // lblStatusSplit3
            // 
            this.lblStatusSplit3.Name = "lblStatusSplit3";
            this.lblStatusSplit3.Size = new System.Drawing.Size(10, 18);
            this.lblStatusSplit3.Text = " ";
            // 
            // lblStatusNone
            // 
            this.lblStatusNone.Image = ((System.Drawing.Image)(resources.GetObject("lblStatusNone.Image")));
            this.lblStatusNone.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.lblStatusNone.Name = "lblStatusNone";
            this.lblStatusNone.Size = new System.Drawing.Size(29, 18);
            this.lblStatusNone.Text = "0";
            this.lblStatusNone.Visible = false;
            // 
            // lblStatusSplit4
            // 
            this.lblStatusSplit4.Name = "lblStatusSplit4";
            this.lblStatusSplit4.Size = new System.Drawing.Size(10, 18);
            this.lblStatusSplit4.Text = " ";
            // 
            // sbText
            // 
            this.sbText.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner;
            this.sbText.Name = "sbText";
            this.sbText.Size = new System.Drawing.Size(0, 18);
            this.sbText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ToolStrip1
            // 
            this.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblCount,
            this.btScan,
            this.ToolStripSeparator1,
            this.btBatchCommit,
            this.ToolStripSeparator2,
            this.btnClose});
            this.ToolStrip1.Location = new System.Drawing.Point(0, 0);
            this.ToolStrip1.Name = "ToolStrip1";
            this.ToolStrip1.Size = new System.Drawing.Size(762, 25);
            this.ToolStrip1.TabIndex = 4;
            this.ToolStrip1.Text = "ToolStrip1";
            // 
            // lblCount
            // 
            this.lblCount.Name = "lblCount";
            this.lblCount.Size = new System.Drawing.Size(47, 22);
            this.lblCount.Text = "0 tracks";
            // 
            // btScan
            // 
            this.btScan.Image = ((System.Drawing.Image)(resources.GetObject("btScan.Image")));
            this.btScan.ImageTransparentColor = System.Drawing.Color.White;
            this.btScan.Name = "btScan";
            this.btScan.Size = new System.Drawing.Size(88, 22);
            this.btScan.Text = "Scan Tracks";
            this.btScan.Click += new System.EventHandler(this.btScan_Click);
            // 
            // ToolStripSeparator1
            // 
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // btBatchCommit
            // 
            this.btBatchCommit.Image = ((System.Drawing.Image)(resources.GetObject("btBatchCommit.Image")));
            this.btBatchCommit.ImageTransparentColor = System.Drawing.Color.White;
            this.btBatchCommit.Name = "btBatchCommit";
            this.btBatchCommit.Size = new System.Drawing.Size(172, 22);
            this.btBatchCommit.Text = "Commit Track Adjustments";
            this.btBatchCommit.Click += new System.EventHandler(this.btnBatchCommit_Click);
            // 
            // ToolStripSeparator2
            // 
            this.ToolStripSeparator2.Name = "ToolStripSeparator2";
            this.ToolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // btnClose
            // 
            this.btnClose.Image = ((System.Drawing.Image)(resources.GetObject("btnClose.Image")));
            this.btnClose.ImageTransparentColor = System.Drawing.Color.White;
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(45, 22);
            this.btnClose.Text = "Exit";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // panelTagData
            // 
            this.panelTagData.BackColor = System.Drawing.SystemColors.ControlLight;
            this.panelTagData.Controls.Add(this.grpDisplay);
            this.panelTagData.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTagData.Location = new System.Drawing.Point(0, 25);
            this.panelTagData.Margin = new System.Windows.Forms.Padding(2);
            this.panelTagData.Name = "panelTagData";
            this.panelTagData.Size = new System.Drawing.Size(762, 163);
            this.panelTagData.TabIndex = 6;
            // 
            // grpDisplay
            // 
            this.grpDisplay.Controls.Add(this.rbSyncOK);
            this.grpDisplay.Controls.Add(this.rbSyncBad);
            this.grpDisplay.Controls.Add(this.rbNoFileTag);
            this.grpDisplay.Controls.Add(this.rbAll);
            this.grpDisplay.Controls.Add(this.rbNoTag);
            this.grpDisplay.Location = new System.Drawing.Point(10, 2);
            this.grpDisplay.Margin = new System.Windows.Forms.Padding(2);
            this.grpDisplay.Name = "grpDisplay";
            this.grpDisplay.Padding = new System.Windows.Forms.Padding(2);
            this.grpDisplay.Size = new System.Drawing.Size(221, 148);
            this.grpDisplay.TabIndex = 0;
            this.grpDisplay.TabStop = false;
            this.grpDisplay.Text = "View";
            // 
            // rbSyncOK
            // 
            this.rbSyncOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rbSyncOK.ImageIndex = 0;
            this.rbSyncOK.ImageList = this.ImageList1;
            this.rbSyncOK.Location = new System.Drawing.Point(7, 66);
            this.rbSyncOK.Margin = new System.Windows.Forms.Padding(2);
            this.rbSyncOK.Name = "rbSyncOK";
            this.rbSyncOK.Size = new System.Drawing.Size(191, 24);
            this.rbSyncOK.TabIndex = 5;
            this.rbSyncOK.Tag = "5";
            this.rbSyncOK.Text = "No Silence";
            this.rbSyncOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rbSyncOK.UseVisualStyleBackColor = true;
            this.rbSyncOK.Click += new System.EventHandler(this.FilterClick);
            // 
            // rbSyncBad
            // 
            this.rbSyncBad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rbSyncBad.ImageIndex = 2;
            this.rbSyncBad.ImageList = this.ImageList1;
            this.rbSyncBad.Location = new System.Drawing.Point(7, 114);
            this.rbSyncBad.Margin = new System.Windows.Forms.Padding(2);
            this.rbSyncBad.Name = "rbSyncBad";
            this.rbSyncBad.Size = new System.Drawing.Size(191, 24);
            this.rbSyncBad.TabIndex = 4;
            this.rbSyncBad.Tag = "6";
            this.rbSyncBad.Text = "Error";
            this.rbSyncBad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rbSyncBad.UseVisualStyleBackColor = true;
            this.rbSyncBad.Click += new System.EventHandler(this.FilterClick);
            // 
            // rbNoFileTag
            // 
            this.rbNoFileTag.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rbNoFileTag.ImageIndex = 1;
            this.rbNoFileTag.ImageList = this.ImageList1;
            this.rbNoFileTag.Location = new System.Drawing.Point(7, 90);
            this.rbNoFileTag.Margin = new System.Windows.Forms.Padding(2);
            this.rbNoFileTag.Name = "rbNoFileTag";
            this.rbNoFileTag.Size = new System.Drawing.Size(191, 24);
            this.rbNoFileTag.TabIndex = 2;
            this.rbNoFileTag.Tag = "4";
            this.rbNoFileTag.Text = "Silence Detected";
            this.rbNoFileTag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rbNoFileTag.UseVisualStyleBackColor = true;
            this.rbNoFileTag.Click += new System.EventHandler(this.FilterClick);
            // 
            // rbAll
            // 
            this.rbAll.Checked = true;
            this.rbAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rbAll.ImageList = this.ImageList1;
            this.rbAll.Location = new System.Drawing.Point(7, 18);
            this.rbAll.Margin = new System.Windows.Forms.Padding(2);
            this.rbAll.Name = "rbAll";
            this.rbAll.Size = new System.Drawing.Size(191, 24);
            this.rbAll.TabIndex = 1;
            this.rbAll.TabStop = true;
            this.rbAll.Tag = "0";
            this.rbAll.Text = "All";
            this.rbAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rbAll.UseVisualStyleBackColor = true;
            this.rbAll.Click += new System.EventHandler(this.FilterClick);
            // 
            // rbNoTag
            // 
            this.rbNoTag.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rbNoTag.ImageIndex = 3;
            this.rbNoTag.ImageList = this.ImageList1;
            this.rbNoTag.Location = new System.Drawing.Point(7, 42);
            this.rbNoTag.Margin = new System.Windows.Forms.Padding(2);
            this.rbNoTag.Name = "rbNoTag";
            this.rbNoTag.Size = new System.Drawing.Size(191, 24);
            this.rbNoTag.TabIndex = 0;
            this.rbNoTag.Tag = "1";
            this.rbNoTag.Text = "No Data";
            this.rbNoTag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rbNoTag.UseVisualStyleBackColor = true;
            this.rbNoTag.Click += new System.EventHandler(this.FilterClick);
            // 
            // iGridFiles
            // 
            this.iGridFiles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.iGridFiles.ImageList = this.ImageList1;
            this.iGridFiles.Location = new System.Drawing.Point(0, 188);
            this.iGridFiles.Margin = new System.Windows.Forms.Padding(2);
            this.iGridFiles.Name = "iGridFiles";
            this.iGridFiles.RowHeader.Width = 18;
            this.iGridFiles.Size = new System.Drawing.Size(762, 330);
            this.iGridFiles.TabIndex = 7;
            this.iGridFiles.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(this.iGridFiles_CurRowChanged);
            // 
            // frmMp3Trim
            // 
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ClientSize = new System.Drawing.Size(762, 541);
            this.Controls.Add(this.iGridFiles);
            this.Controls.Add(this.panelTagData);
            this.Controls.Add(this.StatusStrip1);
            this.Controls.Add(this.ToolStrip1);
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmMp3Trim";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "MP3 Trim Silence Removal";
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.ToolStrip1.ResumeLayout(false);
            this.ToolStrip1.PerformLayout();
            this.panelTagData.ResumeLayout(false);
            this.grpDisplay.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.iGridFiles)).EndInit();
            this.Load += new System.EventHandler(this.frmTagScan_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMp3Trim_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
