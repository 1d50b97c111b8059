using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmCustomPanels : System.Windows.Forms.Form
    {

        // Form overrides dispose to clean up the component list.
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.TableLayoutPanel pnlFooter;
        internal System.Windows.Forms.Button cmdOK;
        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Panel pnlHeader;
        internal TenTec.Windows.iGridLib.iGrid iGridPanels;
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCustomPanels));
            pnlFooter = new System.Windows.Forms.TableLayoutPanel();
            cmdOK = new System.Windows.Forms.Button();
            cmdOK.Click += new System.EventHandler(cmdOK_Click);
            cmdCancel = new System.Windows.Forms.Button();
            pnlHeader = new System.Windows.Forms.Panel();
            iGridPanels = new TenTec.Windows.iGridLib.iGrid();
            iGridPanels.RequestEdit += new TenTec.Windows.iGridLib.iGRequestEditEventHandler(this.iGridPanels_RequestEdit);
            pnlFooter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)iGridPanels).BeginInit();
            base.SuspendLayout();
            pnlFooter.ColumnCount = 3;
            pnlFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
            pnlFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130f));
            pnlFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130f));
            pnlFooter.Controls.Add(cmdOK, 1, 0);
            pnlFooter.Controls.Add(cmdCancel, 2, 0);
            pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom;
            pnlFooter.Location = new System.Drawing.Point(0, 461);
            pnlFooter.Margin = new System.Windows.Forms.Padding(4);
            pnlFooter.Name = "pnlFooter";
            pnlFooter.RowCount = 1;
            pnlFooter.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
            pnlFooter.Size = new System.Drawing.Size(577, 67);
            pnlFooter.TabIndex = 39;
            cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            cmdOK.Location = new System.Drawing.Point(320, 3);
            cmdOK.Name = "cmdOK";
            cmdOK.Size = new System.Drawing.Size(123, 47);
            cmdOK.TabIndex = 28;
            cmdOK.Text = "Save";
            cmdOK.UseVisualStyleBackColor = true;
            cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            cmdCancel.Location = new System.Drawing.Point(450, 3);
            cmdCancel.Name = "cmdCancel";
            cmdCancel.Size = new System.Drawing.Size(123, 47);
            cmdCancel.TabIndex = 29;
            cmdCancel.Text = "Cancel";
            cmdCancel.UseVisualStyleBackColor = true;
            pnlHeader.Dock = System.Windows.Forms.DockStyle.Top;
            pnlHeader.Location = new System.Drawing.Point(0, 0);
            pnlHeader.Margin = new System.Windows.Forms.Padding(4);
            pnlHeader.Name = "pnlHeader";
            pnlHeader.Size = new System.Drawing.Size(577, 54);
            pnlHeader.TabIndex = 40;
            iGridPanels.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.FixedSingle;
            iGridPanels.Dock = System.Windows.Forms.DockStyle.Fill;
            iGridPanels.Header.Height = 23;
            iGridPanels.Location = new System.Drawing.Point(0, 54);
            iGridPanels.Name = "iGridPanels";
            iGridPanels.Size = new System.Drawing.Size(577, 407);
            iGridPanels.TabIndex = 41;
            AcceptButton = cmdOK;
            base.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            base.CancelButton = cmdCancel;
            Font = new System.Drawing.Font("Segoe UI", 12f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            base.ClientSize = new System.Drawing.Size(577, 528);
            base.Controls.Add(iGridPanels);
            base.Controls.Add(pnlHeader);
            base.Controls.Add(pnlFooter);
            base.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            base.Margin = new System.Windows.Forms.Padding(4);
            base.Name = "frmCustomPanels";
            base.RightToLeftLayout = true;
            base.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            base.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            base.Text = "Customize Panel Names";
            pnlFooter.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)iGridPanels).EndInit();
            base.Load += new System.EventHandler(AutoApplyTranslation_Load);
            base.ResumeLayout(false);
        }
    }
}
