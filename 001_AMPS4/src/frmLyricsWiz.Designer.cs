namespace AMPS4
{
    partial class frmLyricsWiz
    {
        private System.ComponentModel.IContainer components = null;
        internal System.Windows.Forms.SplitContainer SplitContainer1;
        internal TenTec.Windows.iGridLib.iGrid iGridSongs;
        internal System.Windows.Forms.Panel pnlEnglish;
        internal System.Windows.Forms.Label lblEnglish;
        internal System.Windows.Forms.RichTextBox rTextLyrics1;
        internal System.Windows.Forms.RichTextBox rTextNotes1;
        internal System.Windows.Forms.Panel pnlHebrew;
        internal System.Windows.Forms.Label lblHebrew;
        internal System.Windows.Forms.RichTextBox rTextLyrics2;
        internal System.Windows.Forms.RichTextBox rTextNotes2;
        internal System.Windows.Forms.FlowLayoutPanel pnlButtons;
        internal System.Windows.Forms.Button btnClose;
        internal System.Windows.Forms.Button btnSave;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SplitContainer1 = new System.Windows.Forms.SplitContainer();
            this.iGridSongs = new TenTec.Windows.iGridLib.iGrid();
            this.pnlEnglish = new System.Windows.Forms.Panel();
            this.lblEnglish = new System.Windows.Forms.Label();
            this.rTextLyrics1 = new System.Windows.Forms.RichTextBox();
            this.rTextNotes1 = new System.Windows.Forms.RichTextBox();
            this.pnlHebrew = new System.Windows.Forms.Panel();
            this.lblHebrew = new System.Windows.Forms.Label();
            this.rTextLyrics2 = new System.Windows.Forms.RichTextBox();
            this.rTextNotes2 = new System.Windows.Forms.RichTextBox();
            this.pnlButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)this.SplitContainer1).BeginInit();
            this.SplitContainer1.Panel1.SuspendLayout();
            this.SplitContainer1.Panel2.SuspendLayout();
            this.SplitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.iGridSongs).BeginInit();
            this.SuspendLayout();
            // 
            // SplitContainer1: the songs, and the lyrics and notes of the current one in each language
            // 
            this.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SplitContainer1.Name = "SplitContainer1";
            this.SplitContainer1.Panel1.Controls.Add(this.iGridSongs);
            this.SplitContainer1.Panel2.Controls.Add(this.pnlEnglish);
            this.SplitContainer1.Panel2.Controls.Add(this.pnlHebrew);
            this.SplitContainer1.Size = new System.Drawing.Size(1100, 620);
            this.SplitContainer1.SplitterDistance = 300;
            this.iGridSongs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.iGridSongs.Name = "iGridSongs";
            this.iGridSongs.ReadOnly = true;
            this.iGridSongs.RowMode = true;
            this.iGridSongs.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(this.iGridSongs_CurRowChanged);
            // 
            // pnlEnglish
            // 
            this.pnlEnglish.Controls.Add(this.rTextLyrics1);
            this.pnlEnglish.Controls.Add(this.rTextNotes1);
            this.pnlEnglish.Controls.Add(this.lblEnglish);
            this.pnlEnglish.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlEnglish.Name = "pnlEnglish";
            this.lblEnglish.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblEnglish.Name = "lblEnglish";
            this.lblEnglish.Padding = new System.Windows.Forms.Padding(4);
            this.lblEnglish.Size = new System.Drawing.Size(396, 40);
            this.lblEnglish.Text = "Lyrics";
            this.rTextLyrics1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rTextLyrics1.Name = "rTextLyrics1";
            this.rTextNotes1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.rTextNotes1.Name = "rTextNotes1";
            this.rTextNotes1.Size = new System.Drawing.Size(396, 150);
            // 
            // pnlHebrew
            // 
            this.pnlHebrew.Controls.Add(this.rTextLyrics2);
            this.pnlHebrew.Controls.Add(this.rTextNotes2);
            this.pnlHebrew.Controls.Add(this.lblHebrew);
            this.pnlHebrew.Dock = System.Windows.Forms.DockStyle.Right;
            this.pnlHebrew.Name = "pnlHebrew";
            this.pnlHebrew.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.pnlHebrew.Size = new System.Drawing.Size(396, 620);
            this.lblHebrew.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblHebrew.Name = "lblHebrew";
            this.lblHebrew.Padding = new System.Windows.Forms.Padding(4);
            this.lblHebrew.Size = new System.Drawing.Size(396, 40);
            this.lblHebrew.Text = "מילים";
            this.rTextLyrics2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rTextLyrics2.Name = "rTextLyrics2";
            this.rTextNotes2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.rTextNotes2.Name = "rTextNotes2";
            this.rTextNotes2.Size = new System.Drawing.Size(396, 150);
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.btnClose);
            this.pnlButtons.Controls.Add(this.btnSave);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Padding = new System.Windows.Forms.Padding(6);
            this.pnlButtons.Size = new System.Drawing.Size(1100, 44);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(90, 28);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(90, 28);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // frmLyricsWiz
            // 
            this.ClientSize = new System.Drawing.Size(1100, 664);
            this.Controls.Add(this.SplitContainer1);
            this.Controls.Add(this.pnlButtons);
            this.MinimizeBox = false;
            this.Name = "frmLyricsWiz";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Lyrics Helper";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmLyricsWiz_FormClosing);
            this.Load += new System.EventHandler(this.frmLyricsWiz_Load);
            this.SplitContainer1.Panel1.ResumeLayout(false);
            this.SplitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.SplitContainer1).EndInit();
            this.SplitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)this.iGridSongs).EndInit();
            this.ResumeLayout(false);
        }
    }
}
