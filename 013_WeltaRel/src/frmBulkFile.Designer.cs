using FolderGenieNS;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
    public partial class frmBulkFile : System.Windows.Forms.Form
    {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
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

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.ToolStrip ToolStrip1;
        internal System.Windows.Forms.ToolStripLabel lblCount;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripButton btnClose;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel sbText;
        internal System.Windows.Forms.Panel panelOptions;
        internal TenTec.Windows.iGridLib.iGrid iGridTracks;
        internal System.Windows.Forms.ToolStripProgressBar sbProgress;
        internal System.Windows.Forms.ContextMenuStrip cmChecks;
        internal System.Windows.Forms.ToolStripMenuItem cmImportCheckAll;
        internal System.Windows.Forms.ToolStripMenuItem cmImportUncheckAll;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        internal System.Windows.Forms.ToolStripMenuItem cmImportToggle;
        internal System.Windows.Forms.TableLayoutPanel pnlTopTabs;
        internal System.Windows.Forms.GroupBox grpFile;
        internal System.Windows.Forms.GroupBox grpFolders;
        internal System.Windows.Forms.GroupBox grpBase;
        internal System.Windows.Forms.TextBox txtBasePath;
        internal System.Windows.Forms.ToolStripButton btPreview;
        internal System.Windows.Forms.ToolStripButton btSave;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator3;
        internal System.Windows.Forms.TableLayoutPanel pnlTop2;
        internal System.Windows.Forms.TextBox txtTargetPath;
        internal System.Windows.Forms.Label lblPathInfo;
        internal System.Windows.Forms.Button cmdBrowse;
        internal System.Windows.Forms.PictureBox pbStatus;
        internal System.Windows.Forms.ImageList ImageList1;
        internal FolderGenie FolderBrowser;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmBulkFile));
            ToolStrip1 = new System.Windows.Forms.ToolStrip();
            lblCount = new System.Windows.Forms.ToolStripLabel();
            ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            btPreview = new System.Windows.Forms.ToolStripButton();
            btPreview.Click += new System.EventHandler(btPreview_Click);
            btSave = new System.Windows.Forms.ToolStripButton();
            btSave.Click += new System.EventHandler(btSave_Click);
            ToolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            btnClose = new System.Windows.Forms.ToolStripButton();
            btnClose.Click += new System.EventHandler(btnClose_Click);
            StatusStrip1 = new System.Windows.Forms.StatusStrip();
            sbProgress = new System.Windows.Forms.ToolStripProgressBar();
            sbText = new System.Windows.Forms.ToolStripStatusLabel();
            panelOptions = new System.Windows.Forms.Panel();
            pnlTopTabs = new System.Windows.Forms.TableLayoutPanel();
            grpFile = new System.Windows.Forms.GroupBox();
            grpFile.Layout += new System.Windows.Forms.LayoutEventHandler(grpFile_Layout);
            cbFileName = new System.Windows.Forms.ComboBox();
            cbFileName.SelectedIndexChanged += new System.EventHandler(cbFileName_SelectedIndexChanged);
            grpFolders = new System.Windows.Forms.GroupBox();
            grpFolders.Layout += new System.Windows.Forms.LayoutEventHandler(grpFolders_Layout);
            chkShowDetails = new System.Windows.Forms.CheckBox();
            chkShowDetails.Click += new System.EventHandler(chkShowDetails_Click);
            cbFolder = new System.Windows.Forms.ComboBox();
            cbFolder.SelectedIndexChanged += new System.EventHandler(cbFolder_SelectedIndexChanged);
            grpBase = new System.Windows.Forms.GroupBox();
            grpBase.Layout += new System.Windows.Forms.LayoutEventHandler(grpBase_Layout);
            cmdBrowse = new System.Windows.Forms.Button();
            cmdBrowse.Click += new System.EventHandler(cmdBrowse_Click);
            pbStatus = new System.Windows.Forms.PictureBox();
            txtBasePath = new System.Windows.Forms.TextBox();
            txtBasePath.Validated += new System.EventHandler(txtBasePath_Validated);
            txtBasePath.Validating += new System.ComponentModel.CancelEventHandler(txtBasePath_Validating);
            iGridTracks = new TenTec.Windows.iGridLib.iGrid();
            iGridTracks.Click += new System.EventHandler(iGridTracks_Click);
            iGridTracks.RequestEdit += new TenTec.Windows.iGridLib.iGRequestEditEventHandler(iGridTracks_RequestEdit);
            cmChecks = new System.Windows.Forms.ContextMenuStrip(components);
            cmImportCheckAll = new System.Windows.Forms.ToolStripMenuItem();
            cmImportCheckAll.Click += new System.EventHandler(cmImportCheckAll_Click);
            cmImportUncheckAll = new System.Windows.Forms.ToolStripMenuItem();
            cmImportUncheckAll.Click += new System.EventHandler(cmImportUncheckAll_Click);
            ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            cmImportToggle = new System.Windows.Forms.ToolStripMenuItem();
            cmImportToggle.Click += new System.EventHandler(cmImportToggle_Click);
            pnlTop2 = new System.Windows.Forms.TableLayoutPanel();
            txtTargetPath = new System.Windows.Forms.TextBox();
            lblPathInfo = new System.Windows.Forms.Label();
            ImageList1 = new System.Windows.Forms.ImageList(components);
            FolderBrowser = new FolderGenieNS.FolderGenie();
            ToolStrip1.SuspendLayout();
            StatusStrip1.SuspendLayout();
            panelOptions.SuspendLayout();
            pnlTopTabs.SuspendLayout();
            grpFile.SuspendLayout();
            grpFolders.SuspendLayout();
            grpBase.SuspendLayout();
            (( System.ComponentModel.ISupportInitialize )pbStatus).BeginInit();
            (( System.ComponentModel.ISupportInitialize )iGridTracks).BeginInit();
            cmChecks.SuspendLayout();
            pnlTop2.SuspendLayout();
            SuspendLayout();
            // 
            // ToolStrip1
            // 
            ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            ToolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { lblCount, ToolStripSeparator1, btPreview, btSave, ToolStripSeparator3, btnClose });
            ToolStrip1.Location = new System.Drawing.Point(0, 0);
            ToolStrip1.Name = "ToolStrip1";
            ToolStrip1.Size = new System.Drawing.Size(841, 25);
            ToolStrip1.TabIndex = 3;
            ToolStrip1.Text = "ToolStrip1";
            // 
            // lblCount
            // 
            lblCount.Name = "lblCount";
            lblCount.Size = new System.Drawing.Size(47, 22);
            lblCount.Text = "0 tracks";
            // 
            // ToolStripSeparator1
            // 
            ToolStripSeparator1.Name = "ToolStripSeparator1";
            ToolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // btPreview
            // 
            btPreview.Image = ( System.Drawing.Image )resources.GetObject("btPreview.Image");
            btPreview.ImageTransparentColor = System.Drawing.Color.Magenta;
            btPreview.Name = "btPreview";
            btPreview.Size = new System.Drawing.Size(108, 22);
            btPreview.Text = "Preview Results";
            // 
            // btSave
            // 
            btSave.Image = ( System.Drawing.Image )resources.GetObject("btSave.Image");
            btSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            btSave.Name = "btSave";
            btSave.Size = new System.Drawing.Size(121, 22);
            btSave.Text = "Commit and Save";
            // 
            // ToolStripSeparator3
            // 
            ToolStripSeparator3.Name = "ToolStripSeparator3";
            ToolStripSeparator3.Size = new System.Drawing.Size(6, 25);
            // 
            // btnClose
            // 
            btnClose.Image = ( System.Drawing.Image )resources.GetObject("btnClose.Image");
            btnClose.ImageTransparentColor = System.Drawing.Color.Magenta;
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(45, 22);
            btnClose.Text = "Exit";
            // 
            // StatusStrip1
            // 
            StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { sbProgress, sbText });
            StatusStrip1.Location = new System.Drawing.Point(0, 511);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Size = new System.Drawing.Size(841, 24);
            StatusStrip1.TabIndex = 7;
            StatusStrip1.Text = "StatusStrip1";
            // 
            // sbProgress
            // 
            sbProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            sbProgress.Name = "sbProgress";
            sbProgress.Size = new System.Drawing.Size(101, 18);
            // 
            // sbText
            // 
            sbText.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner;
            sbText.Name = "sbText";
            sbText.Size = new System.Drawing.Size(0, 19);
            sbText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panelOptions
            // 
            panelOptions.BackColor = System.Drawing.SystemColors.ControlLight;
            panelOptions.Controls.Add(pnlTopTabs);
            panelOptions.Dock = System.Windows.Forms.DockStyle.Top;
            panelOptions.Location = new System.Drawing.Point(0, 25);
            panelOptions.Margin = new System.Windows.Forms.Padding(2);
            panelOptions.Name = "panelOptions";
            panelOptions.Size = new System.Drawing.Size(841, 87);
            panelOptions.TabIndex = 8;
            // 
            // pnlTopTabs
            // 
            pnlTopTabs.ColumnCount = 3;
            pnlTopTabs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333f));
            pnlTopTabs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333f));
            pnlTopTabs.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333f));
            pnlTopTabs.Controls.Add(grpFile, 2, 0);
            pnlTopTabs.Controls.Add(grpFolders, 1, 0);
            pnlTopTabs.Controls.Add(grpBase, 0, 0);
            pnlTopTabs.Dock = System.Windows.Forms.DockStyle.Fill;
            pnlTopTabs.Location = new System.Drawing.Point(0, 0);
            pnlTopTabs.Name = "pnlTopTabs";
            pnlTopTabs.RowCount = 1;
            pnlTopTabs.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0f));
            pnlTopTabs.Size = new System.Drawing.Size(841, 87);
            pnlTopTabs.TabIndex = 0;
            // 
            // grpFile
            // 
            grpFile.Controls.Add(cbFileName);
            grpFile.Dock = System.Windows.Forms.DockStyle.Fill;
            grpFile.Location = new System.Drawing.Point(563, 3);
            grpFile.Name = "grpFile";
            grpFile.Size = new System.Drawing.Size(275, 81);
            grpFile.TabIndex = 2;
            grpFile.TabStop = false;
            grpFile.Text = "File Name";
            // 
            // cbFileName
            // 
            cbFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbFileName.FormattingEnabled = true;
            cbFileName.Location = new System.Drawing.Point(12, 21);
            cbFileName.Name = "cbFileName";
            cbFileName.Size = new System.Drawing.Size(250, 22);
            cbFileName.TabIndex = 3;
            // 
            // grpFolders
            // 
            grpFolders.Controls.Add(chkShowDetails);
            grpFolders.Controls.Add(cbFolder);
            grpFolders.Dock = System.Windows.Forms.DockStyle.Fill;
            grpFolders.Location = new System.Drawing.Point(283, 3);
            grpFolders.Name = "grpFolders";
            grpFolders.Size = new System.Drawing.Size(274, 81);
            grpFolders.TabIndex = 1;
            grpFolders.TabStop = false;
            grpFolders.Text = "Folder Name";
            // 
            // chkShowDetails
            // 
            chkShowDetails.Location = new System.Drawing.Point(12, 53);
            chkShowDetails.Name = "chkShowDetails";
            chkShowDetails.Size = new System.Drawing.Size(250, 17);
            chkShowDetails.TabIndex = 3;
            chkShowDetails.Text = "Show Details";
            chkShowDetails.UseVisualStyleBackColor = true;
            // 
            // cbFolder
            // 
            cbFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbFolder.FormattingEnabled = true;
            cbFolder.Location = new System.Drawing.Point(12, 21);
            cbFolder.Name = "cbFolder";
            cbFolder.Size = new System.Drawing.Size(250, 22);
            cbFolder.TabIndex = 2;
            // 
            // grpBase
            // 
            grpBase.Controls.Add(cmdBrowse);
            grpBase.Controls.Add(pbStatus);
            grpBase.Controls.Add(txtBasePath);
            grpBase.Dock = System.Windows.Forms.DockStyle.Fill;
            grpBase.Location = new System.Drawing.Point(3, 3);
            grpBase.Name = "grpBase";
            grpBase.Size = new System.Drawing.Size(274, 81);
            grpBase.TabIndex = 0;
            grpBase.TabStop = false;
            grpBase.Text = "Destination Path";
            // 
            // cmdBrowse
            // 
            cmdBrowse.Location = new System.Drawing.Point(204, 48);
            cmdBrowse.Margin = new System.Windows.Forms.Padding(2);
            cmdBrowse.Name = "cmdBrowse";
            cmdBrowse.Size = new System.Drawing.Size(65, 27);
            cmdBrowse.TabIndex = 1;
            cmdBrowse.Text = "Browse";
            cmdBrowse.UseVisualStyleBackColor = true;
            // 
            // pbStatus
            // 
            pbStatus.Location = new System.Drawing.Point(3, 22);
            pbStatus.Margin = new System.Windows.Forms.Padding(2);
            pbStatus.Name = "pbStatus";
            pbStatus.Size = new System.Drawing.Size(20, 18);
            pbStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            pbStatus.TabIndex = 14;
            pbStatus.TabStop = false;
            // 
            // txtBasePath
            // 
            txtBasePath.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            txtBasePath.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories;
            txtBasePath.Location = new System.Drawing.Point(26, 21);
            txtBasePath.Name = "txtBasePath";
            txtBasePath.Size = new System.Drawing.Size(242, 22);
            txtBasePath.TabIndex = 0;
            // 
            // iGridTracks
            // 
            iGridTracks.ContextMenuStrip = cmChecks;
            iGridTracks.Dock = System.Windows.Forms.DockStyle.Fill;
            iGridTracks.ForeColor = System.Drawing.SystemColors.WindowText;
            iGridTracks.Header.Height = 21;
            iGridTracks.Location = new System.Drawing.Point(0, 141);
            iGridTracks.Margin = new System.Windows.Forms.Padding(2);
            iGridTracks.Name = "iGridTracks";
            iGridTracks.Size = new System.Drawing.Size(841, 370);
            iGridTracks.TabIndex = 4;
            iGridTracks.TreeCol = null;
            iGridTracks.TreeLines.Color = System.Drawing.SystemColors.WindowText;
            // 
            // cmChecks
            // 
            cmChecks.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { cmImportCheckAll, cmImportUncheckAll, ToolStripSeparator2, cmImportToggle });
            cmChecks.Name = "cmImport";
            cmChecks.Size = new System.Drawing.Size(138, 76);
            // 
            // cmImportCheckAll
            // 
            cmImportCheckAll.Name = "cmImportCheckAll";
            cmImportCheckAll.Size = new System.Drawing.Size(137, 22);
            cmImportCheckAll.Text = "Check All";
            // 
            // cmImportUncheckAll
            // 
            cmImportUncheckAll.Name = "cmImportUncheckAll";
            cmImportUncheckAll.Size = new System.Drawing.Size(137, 22);
            cmImportUncheckAll.Text = "Uncheck All";
            // 
            // ToolStripSeparator2
            // 
            ToolStripSeparator2.Name = "ToolStripSeparator2";
            ToolStripSeparator2.Size = new System.Drawing.Size(134, 6);
            // 
            // cmImportToggle
            // 
            cmImportToggle.Name = "cmImportToggle";
            cmImportToggle.Size = new System.Drawing.Size(137, 22);
            cmImportToggle.Text = "Toggle";
            // 
            // pnlTop2
            // 
            pnlTop2.BackColor = System.Drawing.SystemColors.ControlLight;
            pnlTop2.ColumnCount = 2;
            pnlTop2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0f));
            pnlTop2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            pnlTop2.Controls.Add(txtTargetPath, 0, 0);
            pnlTop2.Controls.Add(lblPathInfo, 0, 0);
            pnlTop2.Dock = System.Windows.Forms.DockStyle.Top;
            pnlTop2.Location = new System.Drawing.Point(0, 112);
            pnlTop2.Name = "pnlTop2";
            pnlTop2.RowCount = 1;
            pnlTop2.RowStyles.Add(new System.Windows.Forms.RowStyle());
            pnlTop2.Size = new System.Drawing.Size(841, 29);
            pnlTop2.TabIndex = 11;
            // 
            // txtTargetPath
            // 
            txtTargetPath.Dock = System.Windows.Forms.DockStyle.Fill;
            txtTargetPath.Location = new System.Drawing.Point(73, 3);
            txtTargetPath.Name = "txtTargetPath";
            txtTargetPath.ReadOnly = true;
            txtTargetPath.Size = new System.Drawing.Size(861, 22);
            txtTargetPath.TabIndex = 5;
            txtTargetPath.Text = "c:\\My Music\\%year%\\%year% - %track:000% %artist% - %title%";
            // 
            // lblPathInfo
            // 
            lblPathInfo.Dock = System.Windows.Forms.DockStyle.Left;
            lblPathInfo.Location = new System.Drawing.Point(3, 0);
            lblPathInfo.Name = "lblPathInfo";
            lblPathInfo.Size = new System.Drawing.Size(64, 29);
            lblPathInfo.TabIndex = 4;
            lblPathInfo.Text = "Target:";
            lblPathInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ImageList1
            // 
            ImageList1.ImageStream = ( System.Windows.Forms.ImageListStreamer )resources.GetObject("ImageList1.ImageStream");
            ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            ImageList1.Images.SetKeyName(0, "ok.png");
            ImageList1.Images.SetKeyName(1, "error.png");
            // 
            // frmBulkFile
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(7.0f, 14.0f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(841, 535);
            Controls.Add(iGridTracks);
            Controls.Add(pnlTop2);
            Controls.Add(panelOptions);
            Controls.Add(StatusStrip1);
            Controls.Add(ToolStrip1);
            Font = new System.Drawing.Font("Tahoma", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (( byte )(0)));
            Icon = ( System.Drawing.Icon )resources.GetObject("$this.Icon");
            MinimumSize = new System.Drawing.Size(857, 573);
            Name = "frmBulkFile";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Bulk File Operations";
            ToolStrip1.ResumeLayout(false);
            ToolStrip1.PerformLayout();
            StatusStrip1.ResumeLayout(false);
            StatusStrip1.PerformLayout();
            panelOptions.ResumeLayout(false);
            pnlTopTabs.ResumeLayout(false);
            grpFile.ResumeLayout(false);
            grpFolders.ResumeLayout(false);
            grpBase.ResumeLayout(false);
            grpBase.PerformLayout();
            (( System.ComponentModel.ISupportInitialize )pbStatus).EndInit();
            (( System.ComponentModel.ISupportInitialize )iGridTracks).EndInit();
            cmChecks.ResumeLayout(false);
            pnlTop2.ResumeLayout(false);
            pnlTop2.PerformLayout();
            Load += new System.EventHandler(frmBulkFile_Load);
            ResumeLayout(false);
            PerformLayout();
        }
        internal System.Windows.Forms.ComboBox cbFileName;
        internal System.Windows.Forms.ComboBox cbFolder;
        internal System.Windows.Forms.CheckBox chkShowDetails;
    }
}
