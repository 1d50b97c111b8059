using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmLoadLayout : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblLayouts;
        internal ListBox lstLayouts;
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
            lblLayouts = new Label();
            lstLayouts = new ListBox();
            lstLayouts.SelectedIndexChanged += new System.EventHandler(lstLayouts_SelectedIndexChanged);
            lstLayouts.DoubleClick += new System.EventHandler(lstLayouts_DoubleClick);
            btnOK = new Button();
            btnCancel = new Button();
            SuspendLayout();
            lblLayouts.AutoSize = true;
            lblLayouts.Location = new System.Drawing.Point(12, 12);
            lblLayouts.Name = "lblLayouts";
            lblLayouts.Text = "Saved panel layouts:";
            lstLayouts.IntegralHeight = false;
            lstLayouts.Location = new System.Drawing.Point(12, 34);
            lstLayouts.Name = "lstLayouts";
            lstLayouts.Size = new System.Drawing.Size(296, 180);
            lstLayouts.Sorted = true;
            lstLayouts.TabIndex = 0;
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Enabled = false;
            btnOK.Location = new System.Drawing.Point(128, 224);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(86, 28);
            btnOK.TabIndex = 1;
            btnOK.Text = "&Load";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(222, 224);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(86, 28);
            btnCancel.TabIndex = 2;
            btnCancel.Text = "Cancel";
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(320, 264);
            Controls.Add(lblLayouts);
            Controls.Add(lstLayouts);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmLoadLayout";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Load Panel Layout";
            Load += new System.EventHandler(frmLoadLayout_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
