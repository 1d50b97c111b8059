using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmParamWizShow : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Button cmdClose;
        internal System.Windows.Forms.Button cmdCopyAll;
        internal System.Windows.Forms.Button cmdResetCurrent;
        internal System.Windows.Forms.Button cmdCopySelected;
        internal System.Windows.Forms.ComboBox cmbGroups;
        internal System.Windows.Forms.ProgressBar progress;
        internal System.Windows.Forms.Label lblStatus;
        internal TenTec.Windows.iGridLib.iGrid iGridStatus;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
        internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmParamWizShow));
            cmdClose = new Button();
            cmdClose.Click += cmdClose_Click;
            cmdCopyAll = new Button();
            cmdCopyAll.Click += cmdCopyAll_Click;
            cmdResetCurrent = new Button();
            cmdResetCurrent.Click += cmdResetCurrent_Click;
            cmdCopySelected = new Button();
            cmdCopySelected.Click += cmdCopySelected_Click;
            cmbGroups = new ComboBox();
            progress = new ProgressBar();
            lblStatus = new Label();
            iGridStatus = new iGrid();
            IGrid1DefaultCellStyle = new iGCellStyle();
            IGrid1DefaultColHdrStyle = new iGColHdrStyle();
            ((System.ComponentModel.ISupportInitialize)iGridStatus).BeginInit();
            SuspendLayout();
            // 
            // cmdClose
            // 
            cmdClose.DialogResult = DialogResult.Cancel;
            cmdClose.Location = new System.Drawing.Point(396, 495);
            cmdClose.Name = "cmdClose";
            cmdClose.Size = new Size(120, 40);
            cmdClose.TabIndex = 0;
            cmdClose.Text = "Close";
            cmdClose.UseVisualStyleBackColor = true;
            // 
            // cmdCopyAll
            // 
            cmdCopyAll.Location = new System.Drawing.Point(12, 345);
            cmdCopyAll.Name = "cmdCopyAll";
            cmdCopyAll.Size = new Size(504, 40);
            cmdCopyAll.TabIndex = 1;
            cmdCopyAll.Text = "Copy to All Groups";
            cmdCopyAll.UseVisualStyleBackColor = true;
            // 
            // cmdResetCurrent
            // 
            cmdResetCurrent.Location = new System.Drawing.Point(12, 445);
            cmdResetCurrent.Name = "cmdResetCurrent";
            cmdResetCurrent.Size = new Size(504, 40);
            cmdResetCurrent.TabIndex = 6;
            cmdResetCurrent.Text = "Reset current group";
            cmdResetCurrent.UseVisualStyleBackColor = true;
            // 
            // cmbGroups
            // 
            cmbGroups.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbGroups.Location = new System.Drawing.Point(12, 404);
            cmbGroups.Name = "cmbGroups";
            cmbGroups.Size = new Size(240, 23);
            cmbGroups.TabIndex = 4;
            // 
            // cmdCopySelected
            // 
            cmdCopySelected.Location = new System.Drawing.Point(264, 395);
            cmdCopySelected.Name = "cmdCopySelected";
            cmdCopySelected.Size = new Size(252, 40);
            cmdCopySelected.TabIndex = 5;
            cmdCopySelected.Text = "Copy to Selected Group";
            cmdCopySelected.UseVisualStyleBackColor = true;
            // 
            // progress
            // 
            progress.Location = new System.Drawing.Point(12, 12);
            progress.Name = "progress";
            progress.Size = new Size(504, 17);
            progress.TabIndex = 2;
            // 
            // lblStatus
            // 
            lblStatus.Location = new System.Drawing.Point(12, 545);
            lblStatus.Name = "lblStatus";
            lblStatus.Size = new Size(504, 20);
            lblStatus.TabIndex = 7;
            lblStatus.Text = "";
            lblStatus.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // iGridStatus
            // 
            iGridStatus.DefaultCol.CellStyle = IGrid1DefaultCellStyle;
            iGridStatus.DefaultCol.ColHdrStyle = IGrid1DefaultColHdrStyle;
            iGridStatus.Header.Height = 18;
            iGridStatus.Location = new System.Drawing.Point(12, 35);
            iGridStatus.Name = "iGridStatus";
            iGridStatus.RowHeader.Width = 18;
            iGridStatus.Size = new Size(504, 300);
            iGridStatus.TabIndex = 3;
            iGridStatus.ReadOnly = true;
            // 
            // frmParamWizShow
            // 
            Font = new System.Drawing.Font("Segoe UI", 9.0f, FontStyle.Regular, GraphicsUnit.Point, 0);
            ClientSize = new Size(528, 575);
            Controls.Add(lblStatus);
            Controls.Add(progress);
            Controls.Add(iGridStatus);
            Controls.Add(cmdResetCurrent);
            Controls.Add(cmdCopySelected);
            Controls.Add(cmbGroups);
            Controls.Add(cmdCopyAll);
            Controls.Add(cmdClose);
            AutoScaleDimensions = new SizeF(96.0f, 96.0f);
            AutoScaleMode = AutoScaleMode.Dpi;
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmParamWizShow";
            RightToLeftLayout = true;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Play Parameters Wizard";
            ((System.ComponentModel.ISupportInitialize)iGridStatus).EndInit();
            Load += frmParamWizShow_Load;
            Shown += frmParamWizShow_Shown;
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
