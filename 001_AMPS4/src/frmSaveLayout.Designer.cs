using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmSaveLayout : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblName;
        internal TextBox txtName;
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
            lblName = new Label();
            txtName = new TextBox();
            btnOK = new Button();
            btnCancel = new Button();
            SuspendLayout();
            lblName.AutoSize = true;
            lblName.Location = new System.Drawing.Point(12, 14);
            lblName.Name = "lblName";
            lblName.Text = "Layout name:";
            txtName.Location = new System.Drawing.Point(12, 36);
            txtName.MaxLength = 64;
            txtName.Name = "txtName";
            txtName.Size = new System.Drawing.Size(296, 23);
            txtName.TabIndex = 0;
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Location = new System.Drawing.Point(128, 72);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(86, 28);
            btnOK.TabIndex = 1;
            btnOK.Text = "&Save";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(222, 72);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(86, 28);
            btnCancel.TabIndex = 2;
            btnCancel.Text = "Cancel";
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(320, 112);
            Controls.Add(lblName);
            Controls.Add(txtName);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmSaveLayout";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Save Panel Layout";
            Load += new System.EventHandler(AutoApplyTranslation_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
