using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmExpertSettings : Form
    {
        private System.ComponentModel.IContainer components;
        internal Label lblInfo;
        internal DataGridView gridSettings;
        internal DataGridViewTextBoxColumn colSection;
        internal DataGridViewTextBoxColumn colKey;
        internal DataGridViewTextBoxColumn colValue;
        internal Button btnSave;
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
            lblInfo = new Label();
            gridSettings = new DataGridView();
            colSection = new DataGridViewTextBoxColumn();
            colKey = new DataGridViewTextBoxColumn();
            colValue = new DataGridViewTextBoxColumn();
            btnSave = new Button();
            btnSave.Click += new System.EventHandler(btnSave_Click);
            btnClose = new Button();
            btnClose.Click += new System.EventHandler(btnClose_Click);
            ((System.ComponentModel.ISupportInitialize)gridSettings).BeginInit();
            SuspendLayout();
            lblInfo.Location = new System.Drawing.Point(12, 8);
            lblInfo.Name = "lblInfo";
            lblInfo.Size = new System.Drawing.Size(536, 36);
            lblInfo.Text = "Every setting of the program as it is stored. Change only what you know; some settings take effect at the next start.";
            colSection.HeaderText = "Section";
            colSection.Name = "colSection";
            colSection.ReadOnly = true;
            colSection.Width = 130;
            colKey.HeaderText = "Setting";
            colKey.Name = "colKey";
            colKey.ReadOnly = true;
            colKey.Width = 180;
            colValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            colValue.HeaderText = "Value";
            colValue.Name = "colValue";
            gridSettings.AllowUserToAddRows = false;
            gridSettings.AllowUserToDeleteRows = false;
            gridSettings.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            gridSettings.Columns.AddRange(new DataGridViewColumn[] { colSection, colKey, colValue });
            gridSettings.Location = new System.Drawing.Point(12, 48);
            gridSettings.Name = "gridSettings";
            gridSettings.RowHeadersVisible = false;
            gridSettings.Size = new System.Drawing.Size(536, 380);
            gridSettings.TabIndex = 0;
            btnSave.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnSave.Location = new System.Drawing.Point(368, 438);
            btnSave.Name = "btnSave";
            btnSave.Size = new System.Drawing.Size(86, 28);
            btnSave.TabIndex = 1;
            btnSave.Text = "&Save";
            btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnClose.Location = new System.Drawing.Point(462, 438);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(86, 28);
            btnClose.TabIndex = 2;
            btnClose.Text = "Close";
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(560, 476);
            Controls.Add(lblInfo);
            Controls.Add(gridSettings);
            Controls.Add(btnSave);
            Controls.Add(btnClose);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            Name = "frmExpertSettings";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Expert Settings";
            Load += new System.EventHandler(frmExpertSettings_Load);
            FormClosed += new FormClosedEventHandler(frmExpertSettings_FormClosed);
            ((System.ComponentModel.ISupportInitialize)gridSettings).EndInit();
            ResumeLayout(false);
        }
    }
}
