using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.IO;

namespace WeltaRel
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmFolderScan : Form
    {
        public string sScanPath;

        // track whether changes were made
        public bool bDirty;
        private bool bWizardDone = true;
        private bool bWizardCancel;
        private bool bWizardRefresh;
        private ArrayList myFolders = new ArrayList();
        private int iFileCount;
        private int iNewFileCount;
        private int iSkippedFolders;
        private string sFirstSkippedFolder;
        private List<string> TracksFound = new List<string>();
        private string sLastPath = "";

        private IContainer components;
        internal Label lblFolders;
        internal Label lblFolderInfo;
        internal ProgressBar sbProgress;
        internal FolderGenieNS.FolderGenie FolderBrowser;
        internal ImageList ImageList1;
        internal PictureBox pbStatus;
        internal TextBox txtSourcePath;
        internal Button cmdBrowse;
        internal Button cmdCancel;
        internal Button cmdOK;
        internal Label lblFiles;
        internal Label lblFileInfo;
        internal CheckBox chkAutoFire;
        internal Label lblNewFiles;
        internal Panel panelTop;
        internal Label lblLine2;
        internal Label lblSubTitle;
        internal Label lblTitle;
        internal StatusStrip StatusStrip1;
        internal ToolStripStatusLabel sbText;
        internal ProgressBar sbProgress2;

        public frmFolderScan()
        {
            InitializeComponent();
        }

        #region boilerplate

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            // boilerplate - do not edit
            if (bWizardDone)
                Close();
            bWizardCancel = true;
        }


        // the main routine
        private void RunWizard()
        {
            AppForms.frmMain.sbText.Text = "Scanning folders for media...";
            RunScan();
            sbText.Text = "";
            cmdCancel.Text = "Close";
            bWizardDone = true;
        }

        #endregion

        // actual stuff
        private void RunScan()
        {
            Cursor = Cursors.WaitCursor;
            Application.DoEvents();
            modCommon.myFiles = null;
            modCommon.myFiles = new clsFiles();
            var myFile = new clsFile();
            int iPctDone = 0;
            int j = 0;
            int total;

            bWizardDone = false;

            iFileCount = 0;
            iSkippedFolders = 0;
            sFirstSkippedFolder = null;
            TracksFound.Clear();

            Recurse(sScanPath, ref modCommon.myFiles);

            int n;
            j = 0;
            sbProgress.Value = 100;
            sbProgress2.Value = 0;
            sbProgress2.Visible = true;

            total = TracksFound.Count;
            iPctDone = 0;

            // load the existing index once so the new-vs-existing check is
            // an in-memory dictionary lookup instead of a per-file query
            var knownPaths = DBStuff.LoadAccessFileIndex();

            // count files we could not actually read (deleted, locked, or no
            // access) so the user knows the library is incomplete instead of
            // the scan silently looking done (Bug 265)
            int iFilesSkipped = 0;
            string sFirstSkippedFile = null;

            foreach (string sFile in TracksFound)
            {
                if (bWizardCancel)
                    break;

                // build the db file record synchronously per file
                System.IO.FileInfo oFileInfo;
                var backgroundfile = new clsFile();

                // the track can vanish between the directory walk and this
                // read, or turn out to be locked / access-denied. Count it and
                // move on instead of aborting the scan (Bug 265)
                bool bReadable = false;
                try
                {
                    // in the platform's separators, so the folder and name split where they join
                    oFileInfo = new System.IO.FileInfo(sFile.Replace('\\', Path.DirectorySeparatorChar));
                    backgroundfile.GetFSO(oFileInfo);
                    bReadable = true;
                }
                catch (Exception ex)
                {
                    iFilesSkipped += 1;
                    if (sFirstSkippedFile is null)
                        sFirstSkippedFile = sFile + "\r\n" + ex.Message;
                }

                if (bReadable)
                {
                    try
                    {
                        n = DBStuff.AddRowAccess(backgroundfile, knownPaths);
                        if (n > 0)
                            iNewFileCount += n;
                    }
                    catch (Exception ex)
                    {
                        Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "File Error!");
                    }
                }

                iPctDone = (int)Math.Round(j / (double)total * 100d);
                sbProgress2.Value = iPctDone;
                j += 1;
                Application.DoEvents();
            }

            sbProgress2.Value = 100;
            sbText.Text = "";

            // show a centralized tally of everything that went wrong so the
            // scan never peters out without feedback (Bug 265)
            if (iFilesSkipped > 0 || iSkippedFolders > 0)
            {
                string sSkipMsg = "";
                if (iSkippedFolders > 0)
                    sSkipMsg += $"{iSkippedFolders:n0} folder(s) could not be read and were skipped." + "\r\n" + "First one:" + "\r\n" + sFirstSkippedFolder + "\r\n\r\n";
                if (iFilesSkipped > 0)
                    sSkipMsg += $"{iFilesSkipped:n0} file(s) could not be read and were left out of the library." + "\r\n" + "First one:" + "\r\n" + sFirstSkippedFile;
                Interaction.MsgBox(sSkipMsg.TrimEnd(), MsgBoxStyle.Exclamation, "File Error");
            }

            // show file count
            lblFiles.Text = $"{iFileCount:n0}";
            lblNewFiles.Text = FormatCount(iNewFileCount);
            if (bWizardCancel)
                sbProgress2.Visible = false;
            else
                sbProgress2.Value = 100;
            if (bWizardCancel)
                lblFolders.Text = "Canceled";
            else
                lblFolders.Text = FormatFolderCount(myFolders.Count);
            Cursor = Cursors.Default;
            Application.DoEvents();
        }

        private string FormatCount(int count)
        {
            switch (count)
            {
                case 0:
                    {
                        return "";
                    }

                case 1:
                    {
                        return "1 new file";
                    }

                default:
                    {
                        return $"{count:n0}" + " new files";
                    }
            }
        }

        private string FormatFolderCount(int count)
        {
            switch (count)
            {
                case 0:
                    {
                        return "";
                    }

                case 1:
                    {
                        return "1 folder";
                    }

                default:
                    {
                        return $"{count:n0}" + " folders";
                    }
            }
        }

        public void Recurse(string folder, ref clsFiles varFiles)
        {
            int i = 0;
            string[] arrFolders;
            int j = 0;
            int iPctDone;

            // start folder
            myFolders.Clear();
            myFolders.Add(folder);
            sbProgress.Value = 0;

            // force run one
            lblFolders.Text = "Reading folders...";
            sbText.Text = "Analyzing folder structure...";
            Application.DoEvents();
            while (i != myFolders.Count)
            {
                if (bWizardCancel)
                    return;
                try
                {
                    arrFolders = Directory.GetDirectories(Conversions.ToString(myFolders[i]));
                    // add them to the collection
                    myFolders.AddRange(arrFolders);
                }
                catch (Exception ex)
                {
                }

                // continue loop
                i += 1;

                // speed tweak - update the gui only every so often
                if (i < 100 && i % 10 == 0)
                    bWizardRefresh = true;
                else if (i > 99 && i % 25 == 0)
                    bWizardRefresh = true;

                // refresh?
                if (bWizardRefresh)
                {
                    bWizardRefresh = false;
                    lblFolders.Text = "Reading folders..." + $"{i:n0}";
                    Application.DoEvents();
                }
            }

            // make sure they're sorted
            myFolders.Sort();

            // pass two
            bWizardRefresh = false;
            sbProgress.Visible = true;
            sbText.Text = "Processing media files...";

            // files list
            foreach (string Folder in myFolders)
            {
                if (bWizardCancel)
                    return;

                // this time read files
                var bReadItem = true;
                try
                {
                    // directory might be read protected
                    Directory.GetFiles(Folder);
                }
                catch (Exception ex)
                {
                    bReadItem = false;
                }

                // read can pass.. add it
                if (bReadItem)
                    // don't recurse (like we did in the first run)
                    FillFilesList(Folder, ref varFiles);
                iPctDone = (int)Math.Round(j / (double)i * 100d);
                sbProgress.Value = iPctDone;

                // tweak the progress UI
                j += 1;

                // speed tweak - update the gui only every so often
                if (j < 100 && j % 10 == 0)
                    bWizardRefresh = true;
                else if (j > 9 && j % 25 == 0)
                    bWizardRefresh = true;

                // refresh?
                if (bWizardRefresh)
                {
                    bWizardRefresh = false;
                    lblFolders.Text = "Scanning folder " + $"{j:n0}" + " of " + $"{i:n0}";
                    lblFiles.Text = $"{iFileCount:n0}";
                    lblNewFiles.Text = FormatCount(iNewFileCount);
                    Application.DoEvents();
                }
            }

            // final update
            lblFolders.Text = "Scanning folder " + $"{j:n0}" + " of " + $"{i:n0}";
            lblFiles.Text = $"{iFileCount:n0}";
            Application.DoEvents();
        }

        public void FillFilesList(string folder, ref clsFiles varFiles)
        {
            int m = 0;
            var File = new clsFile();

            // scan() will often pass "" for paths (not found, etc.)
            if (!string.IsNullOrEmpty(folder))
            {
                foreach (string sExt in new[] { "*.wav", "*.mp3", "*.m4a", "*.mp4", "*.flac", "*.ogg", "*.opus", "*.wma", "*.avi" })
                {
                    string[] arrFiles;

                    // a folder may vanish or lose permission between the walk and
                    // this read; skip the rest of it rather than aborting (Bug 265)
                    try
                    {
                        arrFiles = Directory.GetFiles(folder, sExt);
                    }
                    catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                    {
                        iSkippedFolders += 1;
                        if (sFirstSkippedFolder is null)
                            sFirstSkippedFolder = folder + "\r\n" + ex.Message;
                        break;
                    }

                    foreach (string sFile in arrFiles)
                    {
                        // tweak the path a bit -- keep it local
                        string sPath = folder;
                        if (sPath.EndsWith(@"\"))
                            sPath = sPath.TrimEnd('\\');
                        File.Path = folder;
                        File.Name = Path.GetFileName(sFile);
                        TracksFound.Add(File.FullPath);
                        m += 1;
                        iFileCount += 1;
                    }
                }
            }

            // mark if needed
            if (iFileCount > 0)
                bDirty = true;
        }

        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            string sImportPath = txtSourcePath.Text;
            FolderBrowser.Title = "Select a folder to scan";
            if (FolderBrowser.ShowDialog() != DialogResult.OK)
            {
                txtSourcePath.Focus();
                return;
            }

            // must select a value
            if (string.IsNullOrEmpty(FolderBrowser.SelectedPath))
            {
                txtSourcePath.Focus();
                return;
            }

            // nothing to do if the same folder was selected again
            if ((FolderBrowser.SelectedPath ?? "") == (sImportPath ?? ""))
            {
                txtSourcePath.Focus();
                return;
            }

            // doesn't throw a validated event so we re-call it here.
            txtSourcePath.Text = FolderBrowser.SelectedPath;
            CheckSourcePath();
        }

        private void frmScan_Load(object sender, EventArgs e)
        {
            sbProgress.Visible = false;
            sbProgress2.Visible = false;
            CheckSourcePath();
            sbText.Text = "";
            lblFolders.Text = "";
            lblFiles.Text = "";
            lblNewFiles.Text = "";
            TracksFound.Clear();
        }

        private void CheckSourcePath()
        {
            // implied
            if (txtSourcePath.Text.Length > 1)
            {
                if (!txtSourcePath.Text.EndsWith(@"\"))
                    txtSourcePath.Text = txtSourcePath.Text + @"\";
            }

            // tests
            string sLocalpath = txtSourcePath.Text;
            if (string.IsNullOrEmpty(sLocalpath))
            {
                modCommon.bSourceOnline = false;
            }
            else
            {
                modCommon.bSourceOnline = Directory.Exists(sLocalpath);
            }

            // error
            if (!modCommon.bSourceOnline)
            {
                // bad - show the X
                pbStatus.Image = ImageList1.Images[1];
                sbText.Text = sLocalpath + " is an invalid directory";
                modCommon.sSourcePath = "";
                FolderBrowser.RootFolder = @"c:\";
            }
            else
            {
                // ok so far
                pbStatus.Image = ImageList1.Images[0];
                sbText.Text = "Ready to scan...";

                // to next step
                modCommon.sSourcePath = sLocalpath;
                FolderBrowser.RootFolder = sLocalpath;
            }
        }

        private void txtSourcePath_Validated(object sender, EventArgs e)
        {

            // clear if needed
            if ((txtSourcePath.Text ?? "") != (sLastPath ?? ""))
                DoClear();

            CheckSourcePath();
        }

        private void DoClear()
        {
            pbStatus.Image = null;
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {

            // make sure it's there
            string sPath = txtSourcePath.Text;
            if (Directory.Exists(sPath))
            {
                // stop any error messages
                if (modCommon.fError.Visible)
                    modCommon.fError.Visible = false;

                // hide preview if shown
                modCommon.fAudio.DoHidePreview();

                // go into progress mode
                chkAutoFire.Enabled = false;
                sScanPath = sPath;
                modCommon.sSourcePath = sPath;
                sScanPath = sPath;
                txtSourcePath.Enabled = false;
                cmdBrowse.Visible = false;
                cmdOK.Visible = false;

                // go
                RunWizard();
                if (modCommon.bAutoFireWizard)
                    Close();
            }
            else
            {
                sScanPath = "";
            }
        }

        private void chkAutoFire_CheckedChanged(object sender, EventArgs e)
        {
            modCommon.bAutoFireWizard = chkAutoFire.Checked;
        }

        private void txtSourcePath_TextChanged(object sender, EventArgs e)
        {
        }

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new ComponentResourceManager(typeof(frmFolderScan));
            lblFolders = new Label();
            lblFolderInfo = new Label();
            sbProgress = new ProgressBar();
            FolderBrowser = new FolderGenieNS.FolderGenie();
            ImageList1 = new ImageList(components);
            pbStatus = new PictureBox();
            txtSourcePath = new TextBox();
            txtSourcePath.Validated += txtSourcePath_Validated;
            txtSourcePath.TextChanged += txtSourcePath_TextChanged;
            cmdBrowse = new Button();
            cmdBrowse.Click += cmdBrowse_Click;
            cmdCancel = new Button();
            cmdCancel.Click += cmdCancel_Click;
            cmdOK = new Button();
            cmdOK.Click += cmdOK_Click;
            lblFiles = new Label();
            lblFileInfo = new Label();
            chkAutoFire = new CheckBox();
            chkAutoFire.CheckedChanged += chkAutoFire_CheckedChanged;
            lblNewFiles = new Label();
            panelTop = new Panel();
            lblLine2 = new Label();
            lblSubTitle = new Label();
            lblTitle = new Label();
            StatusStrip1 = new StatusStrip();
            sbText = new ToolStripStatusLabel();
            sbProgress2 = new ProgressBar();
            ((ISupportInitialize)pbStatus).BeginInit();
            panelTop.SuspendLayout();
            StatusStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // lblFolders
            // 
            lblFolders.AutoSize = true;
            lblFolders.Location = new Point(104, 128);
            lblFolders.Name = "lblFolders";
            lblFolders.Size = new Size(13, 13);
            lblFolders.TabIndex = 4;
            lblFolders.Text = "0";
            // 
            // lblFolderInfo
            // 
            lblFolderInfo.AutoSize = true;
            lblFolderInfo.Location = new Point(43, 128);
            lblFolderInfo.Name = "lblFolderInfo";
            lblFolderInfo.Size = new Size(46, 13);
            lblFolderInfo.TabIndex = 3;
            lblFolderInfo.Text = "Folders:";
            // 
            // sbProgress
            // 
            sbProgress.Location = new Point(46, 152);
            sbProgress.Name = "sbProgress";
            sbProgress.Size = new Size(403, 17);
            sbProgress.TabIndex = 5;
            // 
            // ImageList1
            // 
            ImageList1.ImageStream = (ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
            ImageList1.TransparentColor = Color.Transparent;
            ImageList1.Images.SetKeyName(0, "ok.png");
            ImageList1.Images.SetKeyName(1, "error.png");
            // 
            // pbStatus
            // 
            pbStatus.Location = new Point(23, 93);
            pbStatus.Margin = new Padding(2);
            pbStatus.Name = "pbStatus";
            pbStatus.Size = new Size(20, 18);
            pbStatus.SizeMode = PictureBoxSizeMode.CenterImage;
            pbStatus.TabIndex = 13;
            pbStatus.TabStop = false;
            // 
            // txtSourcePath
            // 
            txtSourcePath.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
            txtSourcePath.AutoCompleteSource = AutoCompleteSource.FileSystemDirectories;
            txtSourcePath.Location = new Point(46, 92);
            txtSourcePath.Margin = new Padding(2);
            txtSourcePath.Name = "txtSourcePath";
            txtSourcePath.Size = new Size(403, 21);
            txtSourcePath.TabIndex = 10;
            // 
            // cmdBrowse
            // 
            cmdBrowse.Location = new Point(384, 117);
            cmdBrowse.Margin = new Padding(2);
            cmdBrowse.Name = "cmdBrowse";
            cmdBrowse.Size = new Size(65, 27);
            cmdBrowse.TabIndex = 9;
            cmdBrowse.Text = "Browse";
            cmdBrowse.UseVisualStyleBackColor = true;
            // 
            // cmdCancel
            // 
            cmdCancel.Location = new Point(384, 241);
            cmdCancel.Margin = new Padding(2);
            cmdCancel.Name = "cmdCancel";
            cmdCancel.Size = new Size(65, 28);
            cmdCancel.TabIndex = 15;
            cmdCancel.Text = "Cancel";
            cmdCancel.UseVisualStyleBackColor = true;
            // 
            // cmdOK
            // 
            cmdOK.Location = new Point(315, 241);
            cmdOK.Margin = new Padding(2);
            cmdOK.Name = "cmdOK";
            cmdOK.Size = new Size(65, 28);
            cmdOK.TabIndex = 14;
            cmdOK.Text = "Scan";
            cmdOK.UseVisualStyleBackColor = true;
            // 
            // lblFiles
            // 
            lblFiles.AutoSize = true;
            lblFiles.Location = new Point(104, 182);
            lblFiles.Name = "lblFiles";
            lblFiles.Size = new Size(13, 13);
            lblFiles.TabIndex = 17;
            lblFiles.Text = "0";
            // 
            // lblFileInfo
            // 
            lblFileInfo.AutoSize = true;
            lblFileInfo.Location = new Point(43, 182);
            lblFileInfo.Name = "lblFileInfo";
            lblFileInfo.Size = new Size(32, 13);
            lblFileInfo.TabIndex = 16;
            lblFileInfo.Text = "Files:";
            // 
            // chkAutoFire
            // 
            chkAutoFire.AutoSize = true;
            chkAutoFire.Location = new Point(46, 248);
            chkAutoFire.Name = "chkAutoFire";
            chkAutoFire.Size = new Size(202, 17);
            chkAutoFire.TabIndex = 18;
            chkAutoFire.Text = "Analyze tracks when scan completed";
            chkAutoFire.UseVisualStyleBackColor = true;
            // 
            // lblNewFiles
            // 
            lblNewFiles.AutoSize = true;
            lblNewFiles.Location = new Point(238, 182);
            lblNewFiles.Name = "lblNewFiles";
            lblNewFiles.Size = new Size(13, 13);
            lblNewFiles.TabIndex = 19;
            lblNewFiles.Text = "0";
            // 
            // panelTop
            // 
            panelTop.BackColor = Color.White;
            panelTop.Controls.Add(lblLine2);
            panelTop.Controls.Add(lblSubTitle);
            panelTop.Controls.Add(lblTitle);
            panelTop.Dock = DockStyle.Top;
            panelTop.Location = new Point(0, 0);
            panelTop.Name = "panelTop";
            panelTop.Size = new Size(484, 72);
            panelTop.TabIndex = 37;
            // 
            // lblLine2
            // 
            lblLine2.BackColor = Color.DimGray;
            lblLine2.Dock = DockStyle.Bottom;
            lblLine2.Location = new Point(0, 71);
            lblLine2.Name = "lblLine2";
            lblLine2.Size = new Size(484, 1);
            lblLine2.TabIndex = 12;
            // 
            // lblSubTitle
            // 
            lblSubTitle.Location = new Point(43, 41);
            lblSubTitle.Name = "lblSubTitle";
            lblSubTitle.Size = new Size(406, 26);
            lblSubTitle.TabIndex = 1;
            lblSubTitle.Text = "Select the folder to scan for supported media files.";
            // 
            // lblTitle
            // 
            lblTitle.Font = new Font("Tahoma", 9f, FontStyle.Bold, GraphicsUnit.Point, 177);
            lblTitle.Location = new Point(23, 9);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new Size(445, 23);
            lblTitle.TabIndex = 0;
            lblTitle.Text = "Media Scanner";
            // 
            // StatusStrip1
            // 
            StatusStrip1.Items.AddRange(new ToolStripItem[] { sbText });
            StatusStrip1.Location = new Point(0, 284);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Size = new Size(484, 22);
            StatusStrip1.SizingGrip = false;
            StatusStrip1.TabIndex = 38;
            StatusStrip1.Text = "StatusStrip1";
            // 
            // sbText
            // 
            sbText.Name = "sbText";
            sbText.Size = new Size(13, 17);
            sbText.Text = "0";
            // 
            // sbProgress2
            // 
            sbProgress2.Location = new Point(46, 205);
            sbProgress2.Name = "sbProgress2";
            sbProgress2.Size = new Size(403, 17);
            sbProgress2.TabIndex = 39;
            // 
            // frmFolderScan
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(484, 306);
            Controls.Add(sbProgress2);
            Controls.Add(StatusStrip1);
            Controls.Add(panelTop);
            Controls.Add(lblNewFiles);
            Controls.Add(chkAutoFire);
            Controls.Add(lblFiles);
            Controls.Add(lblFileInfo);
            Controls.Add(cmdCancel);
            Controls.Add(cmdOK);
            Controls.Add(pbStatus);
            Controls.Add(txtSourcePath);
            Controls.Add(cmdBrowse);
            Controls.Add(sbProgress);
            Controls.Add(lblFolders);
            Controls.Add(lblFolderInfo);
            Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 177);
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MaximumSize = new Size(500, 344);
            MinimizeBox = false;
            MinimumSize = new Size(500, 344);
            Name = "frmFolderScan";
            RightToLeftLayout = true;
            SizeGripStyle = SizeGripStyle.Hide;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Media Scanner";
            ((ISupportInitialize)pbStatus).EndInit();
            panelTop.ResumeLayout(false);
            StatusStrip1.ResumeLayout(false);
            StatusStrip1.PerformLayout();
            Load += frmScan_Load;
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
