namespace AMPS4
{
    partial class frmLyrics
    {
        private System.ComponentModel.IContainer components = null;
        internal Microsoft.Web.WebView2.WinForms.WebView2 Browser;
        internal System.Windows.Forms.RichTextBox RichText;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.Browser = new Microsoft.Web.WebView2.WinForms.WebView2();
            this.RichText = new System.Windows.Forms.RichTextBox();
            this.SuspendLayout();
            // 
            // Browser and RichText: the lyrics, in the one the file's type needs
            // 
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Name = "Browser";
            this.RichText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RichText.Name = "RichText";
            this.RichText.ReadOnly = true;
            // 
            // frmLyrics
            // 
            this.ClientSize = new System.Drawing.Size(500, 600);
            this.Controls.Add(this.Browser);
            this.Controls.Add(this.RichText);
            this.Name = "frmLyrics";
            this.Text = "Lyrics";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmLyrics_FormClosed);
            this.Load += new System.EventHandler(this.frmLyrics_Load);
            this.ResumeLayout(false);
        }
    }
}
