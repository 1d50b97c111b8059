using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmCustSkin : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblSkins;
        internal ListBox lstSkins;
        internal Label lblExport;
        internal TextBox txtExport;
        internal Button btnExport;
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
            lblSkins = new Label();
            lstSkins = new ListBox();
            lstSkins.DoubleClick += new System.EventHandler(lstSkins_DoubleClick);
            lblExport = new Label();
            txtExport = new TextBox();
            btnExport = new Button();
            btnExport.Click += new System.EventHandler(btnExport_Click);
            btnOK = new Button();
            btnOK.Click += new System.EventHandler(btnOK_Click);
            btnCancel = new Button();
            SuspendLayout();
            lblSkins.AutoSize = true;
            lblSkins.Location = new System.Drawing.Point(12, 12);
            lblSkins.Name = "lblSkins";
            lblSkins.Text = "Player skins:";
            lstSkins.IntegralHeight = false;
            lstSkins.Location = new System.Drawing.Point(12, 34);
            lstSkins.Name = "lstSkins";
            lstSkins.Size = new System.Drawing.Size(316, 170);
            lstSkins.TabIndex = 0;
            lblExport.AutoSize = true;
            lblExport.Location = new System.Drawing.Point(12, 214);
            lblExport.Name = "lblExport";
            lblExport.Text = "Save the current look as a skin:";
            txtExport.Location = new System.Drawing.Point(12, 236);
            txtExport.Name = "txtExport";
            txtExport.Size = new System.Drawing.Size(222, 23);
            txtExport.TabIndex = 1;
            btnExport.Location = new System.Drawing.Point(242, 234);
            btnExport.Name = "btnExport";
            btnExport.Size = new System.Drawing.Size(86, 28);
            btnExport.TabIndex = 2;
            btnExport.Text = "&Export";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Location = new System.Drawing.Point(148, 276);
            btnOK.Name = "btnOK";
            btnOK.Size = new System.Drawing.Size(86, 28);
            btnOK.TabIndex = 3;
            btnOK.Text = "&Apply";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new System.Drawing.Point(242, 276);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(86, 28);
            btnCancel.TabIndex = 4;
            btnCancel.Text = "Cancel";
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(340, 316);
            Controls.Add(lblSkins);
            Controls.Add(lstSkins);
            Controls.Add(lblExport);
            Controls.Add(txtExport);
            Controls.Add(btnExport);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmCustSkin";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Skins";
            Load += new System.EventHandler(frmCustSkin_Load);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
