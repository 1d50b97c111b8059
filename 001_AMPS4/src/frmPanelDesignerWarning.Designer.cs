using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmPanelDesignerWarning : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblWarning;
        internal CheckBox chkDontShow;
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
            lblWarning = new Label();
            chkDontShow = new CheckBox();
            btnOK = new Button();
            btnOK.Click += new System.EventHandler(btnOK_Click);
            btnCancel = new Button();
            SuspendLayout();
            lblWarning.Location = new System.Drawing.Point(12, 12);
            lblWarning.Name = "lblWarning";
            lblWarning.Size = new System.Drawing.Size(376, 96);
            lblWarning.Text = "The panel size rules are now unlocked: panels can be resized and moved freely, also to sizes " +
                "where their controls no longer fit.\r\n\r\nSave your layout before you change it, so that you can load it again. " +
                "Reset All Panels returns to the standard layout.";
            chkDontShow.AutoSize = true;
            chkDontShow.Location = new System.Drawing.Point(12, 116);
            chkDontShow.Name = "chkDontShow";
            chkDontShow.TabIndex = 2;
            chkDontShow.Text = "Do not show this warning again";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Location = new System.Drawing.Point(208, 148);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(86, 28);
            btnOK.TabIndex = 0;
            btnOK.Text = "&Continue";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(302, 148);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(86, 28);
            btnCancel.TabIndex = 1;
            btnCancel.Text = "Cancel";
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(400, 188);
            Controls.Add(lblWarning);
            Controls.Add(chkDontShow);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmPanelDesignerWarning";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Panel Design Editor";
            Load += new System.EventHandler(AutoApplyTranslation_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
