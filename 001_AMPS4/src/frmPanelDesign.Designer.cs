using System.Windows.Forms;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmPanelDesign : Form
    {
        private System.ComponentModel.IContainer components;
        internal DataGridView gridPanels;
        internal DataGridViewTextBoxColumn colPanel;
        internal DataGridViewCheckBoxColumn colShown;
        internal DataGridViewTextBoxColumn colWidth;
        internal DataGridViewTextBoxColumn colHeight;
        internal CheckBox chkResize;
        internal CheckBox chkDrag;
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
            gridPanels = new DataGridView();
            gridPanels.CellValueChanged += new DataGridViewCellEventHandler(gridPanels_CellValueChanged);
            gridPanels.CurrentCellDirtyStateChanged += new System.EventHandler(gridPanels_CurrentCellDirtyStateChanged);
            colPanel = new DataGridViewTextBoxColumn();
            colShown = new DataGridViewCheckBoxColumn();
            colWidth = new DataGridViewTextBoxColumn();
            colHeight = new DataGridViewTextBoxColumn();
            chkResize = new CheckBox();
            chkResize.CheckedChanged += new System.EventHandler(chkResize_CheckedChanged);
            chkDrag = new CheckBox();
            chkDrag.CheckedChanged += new System.EventHandler(chkDrag_CheckedChanged);
            btnSave = new Button();
            btnSave.Click += new System.EventHandler(btnSave_Click);
            btnClose = new Button();
            ((System.ComponentModel.ISupportInitialize)gridPanels).BeginInit();
            SuspendLayout();
            colPanel.HeaderText = "Panel";
            colPanel.Name = "colPanel";
            colPanel.ReadOnly = true;
            colPanel.Width = 170;
            colShown.HeaderText = "Shown";
            colShown.Name = "colShown";
            colShown.Width = 60;
            colWidth.HeaderText = "Width";
            colWidth.Name = "colWidth";
            colWidth.ValueType = typeof(int);
            colWidth.Width = 70;
            colHeight.HeaderText = "Height";
            colHeight.Name = "colHeight";
            colHeight.ValueType = typeof(int);
            colHeight.Width = 70;
            gridPanels.AllowUserToAddRows = false;
            gridPanels.AllowUserToDeleteRows = false;
            gridPanels.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            gridPanels.Columns.AddRange(new DataGridViewColumn[] { colPanel, colShown, colWidth, colHeight });
            gridPanels.Location = new System.Drawing.Point(12, 12);
            gridPanels.Name = "gridPanels";
            gridPanels.RowHeadersVisible = false;
            gridPanels.Size = new System.Drawing.Size(396, 400);
            gridPanels.TabIndex = 0;
            chkResize.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            chkResize.AutoSize = true;
            chkResize.Location = new System.Drawing.Point(12, 422);
            chkResize.Name = "chkResize";
            chkResize.TabIndex = 1;
            chkResize.Text = "Allow Panel Resizing";
            chkDrag.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            chkDrag.AutoSize = true;
            chkDrag.Location = new System.Drawing.Point(12, 446);
            chkDrag.Name = "chkDrag";
            chkDrag.TabIndex = 2;
            chkDrag.Text = "Allow Panel Dragging";
            btnSave.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnSave.Location = new System.Drawing.Point(228, 440);
            btnSave.Name = "btnSave";
            btnSave.Size = new System.Drawing.Size(86, 28);
            btnSave.TabIndex = 3;
            btnSave.Text = "&Save Layout";
            btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnClose.DialogResult = DialogResult.Cancel;
            btnClose.Location = new System.Drawing.Point(322, 440);
            btnClose.Name = "btnClose";
            btnClose.Size = new System.Drawing.Size(86, 28);
            btnClose.TabIndex = 4;
            btnClose.Text = "Close";
            btnClose.Click += new System.EventHandler(btnClose_Click);
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            CancelButton = btnClose;
            ClientSize = new System.Drawing.Size(420, 480);
            Controls.Add(gridPanels);
            Controls.Add(chkResize);
            Controls.Add(chkDrag);
            Controls.Add(btnSave);
            Controls.Add(btnClose);
            Font = new System.Drawing.Font("Segoe UI", 9f, System.Drawing.FontStyle.Regular);
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            Name = "frmPanelDesign";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Panel Design Editor";
            Load += new System.EventHandler(frmPanelDesign_Load);
            Activated += new System.EventHandler(frmPanelDesign_Activated);
            ((System.ComponentModel.ISupportInitialize)gridPanels).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
