using System;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmExportVMMPrompt : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label lblMessage;
        internal System.Windows.Forms.Button btnYes;
        internal System.Windows.Forms.Button btnNo;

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
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmExportVMMPrompt));
            lblMessage = new Label();
            btnYes = new Button();
            btnYes.Click += new EventHandler(btnYes_Click);
            btnNo = new Button();
            btnNo.Click += new EventHandler(btnNo_Click);
            SuspendLayout();
            // 
            // lblMessage
            // 
            lblMessage.AutoSize = true;
            lblMessage.Location = new System.Drawing.Point(26, 26);
            lblMessage.Name = "lblMessage";
            lblMessage.Size = new System.Drawing.Size(361, 15);
            lblMessage.TabIndex = 0;
            lblMessage.Text = "Do you want to push a copy of track meta-data to the VMM editor?";
            // 
            // btnYes
            // 
            btnYes.Location = new System.Drawing.Point(223, 69);
            btnYes.Name = "btnYes";
            btnYes.Size = new System.Drawing.Size(86, 26);
            btnYes.TabIndex = 1;
            btnYes.Text = "&Yes";
            btnYes.UseVisualStyleBackColor = true;
            // 
            // btnNo
            // 
            btnNo.Location = new System.Drawing.Point(317, 69);
            btnNo.Name = "btnNo";
            btnNo.Size = new System.Drawing.Size(86, 26);
            btnNo.TabIndex = 2;
            btnNo.Text = "&No";
            btnNo.UseVisualStyleBackColor = true;
            // 
            // frmExportVMMPrompt
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(429, 113);
            Controls.Add(btnNo);
            Controls.Add(btnYes);
            Controls.Add(lblMessage);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmExportVMMPrompt";
            RightToLeftLayout = true;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            Text = "Export VMM data";
            Load += new EventHandler(frmExportVMMPrompt_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
