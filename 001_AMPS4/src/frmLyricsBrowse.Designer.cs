namespace AMPS4
{
    partial class frmLyricsBrowse
    {
        private System.ComponentModel.IContainer components = null;
        internal System.Windows.Forms.Panel pnlPath;
        internal System.Windows.Forms.TextBox txtPath;
        internal System.Windows.Forms.Button btnBrowse;
        internal System.Windows.Forms.RichTextBox RichText;
        internal System.Windows.Forms.FlowLayoutPanel pnlButtons;
        internal System.Windows.Forms.Button btnCancel;
        internal System.Windows.Forms.Button btnSave;
        internal System.Windows.Forms.OpenFileDialog dlgOpen;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.pnlPath = new System.Windows.Forms.Panel();
            this.txtPath = new System.Windows.Forms.TextBox();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.RichText = new System.Windows.Forms.RichTextBox();
            this.pnlButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.dlgOpen = new System.Windows.Forms.OpenFileDialog();
            this.SuspendLayout();
            // 
            // pnlPath: the lyrics file and the button that picks another
            // 
            this.pnlPath.Controls.Add(this.txtPath);
            this.pnlPath.Controls.Add(this.btnBrowse);
            this.pnlPath.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlPath.Name = "pnlPath";
            this.pnlPath.Padding = new System.Windows.Forms.Padding(6);
            this.pnlPath.Size = new System.Drawing.Size(500, 38);
            this.txtPath.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtPath.Name = "txtPath";
            this.btnBrowse.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(90, 26);
            this.btnBrowse.Text = "Browse...";
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // RichText
            // 
            this.RichText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RichText.Name = "RichText";
            this.RichText.ReadOnly = true;
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.btnCancel);
            this.pnlButtons.Controls.Add(this.btnSave);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Padding = new System.Windows.Forms.Padding(6);
            this.pnlButtons.Size = new System.Drawing.Size(500, 44);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(90, 28);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(90, 28);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // dlgOpen
            // 
            this.dlgOpen.Filter = "Lyrics (*.txt;*.lrc;*.rtf)|*.txt;*.lrc;*.rtf|All files (*.*)|*.*";
            // 
            // frmLyricsBrowse
            // 
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(500, 450);
            this.Controls.Add(this.RichText);
            this.Controls.Add(this.pnlPath);
            this.Controls.Add(this.pnlButtons);
            this.MinimizeBox = false;
            this.Name = "frmLyricsBrowse";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Lyrics";
            this.Load += new System.EventHandler(this.frmLyricsBrowse_Load);
            this.ResumeLayout(false);
        }
    }
}
