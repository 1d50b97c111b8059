using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmTips : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblTitle;
        internal RichTextBox rtbTip;
        internal CheckBox chkShowTips;
        internal Button btnPrev;
        internal Button btnNext;
        internal Button btnClose;

        [global::System.Diagnostics.DebuggerNonUserCode()]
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

        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            lblTitle = new Label();
            rtbTip = new RichTextBox();
            chkShowTips = new CheckBox();
            btnPrev = new Button();
            btnPrev.Click += new System.EventHandler(btnPrev_Click);
            btnNext = new Button();
            btnNext.Click += new System.EventHandler(btnNext_Click);
            btnClose = new Button();
            btnClose.Click += new System.EventHandler(btnClose_Click);
            SuspendLayout();
            lblTitle.Font = new System.Drawing.Font("Segoe UI", 11f, System.Drawing.FontStyle.Bold);
            lblTitle.Location = new System.Drawing.Point(12, 10);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new System.Drawing.Size(396, 24);
            lblTitle.Text = "Tip of the Day";
            rtbTip.BackColor = System.Drawing.SystemColors.Window;
            rtbTip.Location = new System.Drawing.Point(12, 40);
            rtbTip.Name = "rtbTip";
            rtbTip.ReadOnly = true;
            rtbTip.Size = new System.Drawing.Size(396, 150);
            rtbTip.TabStop = false;
            chkShowTips.AutoSize = true;
            chkShowTips.Location = new System.Drawing.Point(12, 202);
            chkShowTips.Name = "chkShowTips";
            chkShowTips.TabIndex = 3;
            chkShowTips.Text = "Show tips at startup";
            btnPrev.Location = new System.Drawing.Point(12, 230);
            btnPrev.Name = "btnPrev";
            btnPrev.Size = new System.Drawing.Size(86, 28);
            btnPrev.TabIndex = 1;
            btnPrev.Text = "< &Previous";
            btnNext.Location = new System.Drawing.Point(106, 230);
            btnNext.Name = "btnNext";
            btnNext.Size = new System.Drawing.Size(86, 28);
            btnNext.TabIndex = 0;
            btnNext.Text = "&Next >";
            btnClose.DialogResult = DialogResult.Cancel;
            btnClose.Location = new System.Drawing.Point(322, 230);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(86, 28);
            btnClose.TabIndex = 2;
            btnClose.Text = "Close";
            CancelButton = btnClose;
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(420, 270);
            Controls.Add(lblTitle);
            Controls.Add(rtbTip);
            Controls.Add(chkShowTips);
            Controls.Add(btnPrev);
            Controls.Add(btnNext);
            Controls.Add(btnClose);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmTips";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Tip of the Day";
            Load += new System.EventHandler(frmTips_Load);
            FormClosed += new FormClosedEventHandler(frmTips_FormClosed);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
