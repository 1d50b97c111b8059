using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmCustLogo : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblLogo;
        internal TextBox txtLogoPath;
        internal Button btnBrowse;
        internal Button btnClear;
        internal PictureBox picLogo;
        internal Button btnOK;
        internal Button btnCancel;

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
            lblLogo = new Label();
            txtLogoPath = new TextBox();
            txtLogoPath.TextChanged += new System.EventHandler(txtLogoPath_TextChanged);
            btnBrowse = new Button();
            btnBrowse.Click += new System.EventHandler(btnBrowse_Click);
            btnClear = new Button();
            btnClear.Click += new System.EventHandler(btnClear_Click);
            picLogo = new PictureBox();
            btnOK = new Button();
            btnOK.Click += new System.EventHandler(btnOK_Click);
            btnCancel = new Button();
            ((System.ComponentModel.ISupportInitialize)picLogo).BeginInit();
            SuspendLayout();
            lblLogo.AutoSize = true;
            lblLogo.Location = new System.Drawing.Point(12, 12);
            lblLogo.Name = "lblLogo";
            lblLogo.Text = "DJ logo picture:";
            txtLogoPath.Location = new System.Drawing.Point(12, 34);
            txtLogoPath.Name = "txtLogoPath";
            txtLogoPath.Size = new System.Drawing.Size(316, 23);
            txtLogoPath.TabIndex = 0;
            btnBrowse.Location = new System.Drawing.Point(336, 32);
            btnBrowse.Name = "btnBrowse";
            btnBrowse.Size = new System.Drawing.Size(86, 28);
            btnBrowse.TabIndex = 1;
            btnBrowse.Text = "&Browse...";
            btnClear.Location = new System.Drawing.Point(336, 66);
            btnClear.Name = "btnClear";
            btnClear.Size = new System.Drawing.Size(86, 28);
            btnClear.TabIndex = 2;
            btnClear.Text = "C&lear";
            picLogo.BackgroundImageLayout = ImageLayout.Zoom;
            picLogo.BorderStyle = BorderStyle.FixedSingle;
            picLogo.Location = new System.Drawing.Point(12, 66);
            picLogo.Name = "picLogo";
            picLogo.Size = new System.Drawing.Size(316, 160);
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Location = new System.Drawing.Point(242, 238);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(86, 28);
            btnOK.TabIndex = 3;
            btnOK.Text = "OK";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(336, 238);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(86, 28);
            btnCancel.TabIndex = 4;
            btnCancel.Text = "Cancel";
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(434, 278);
            Controls.Add(lblLogo);
            Controls.Add(txtLogoPath);
            Controls.Add(btnBrowse);
            Controls.Add(btnClear);
            Controls.Add(picLogo);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmCustLogo";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "DJ Logo";
            Load += new System.EventHandler(frmCustLogo_Load);
            ((System.ComponentModel.ISupportInitialize)picLogo).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
