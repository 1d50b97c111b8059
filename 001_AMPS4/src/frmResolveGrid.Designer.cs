using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmResolveGrid : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        internal Label lblTitle;
        internal Label lblContextName;
        internal Label lblContextChor;
        internal iGrid iGridOptions;
        internal Button btnSearchCatalog;
        internal Button btnSkip;
        internal Button btnSelect;
        internal Button btnBack;
        internal Button btnNotADance;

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

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmResolveGrid));
            lblTitle = new Label();
            lblContextName = new Label();
            lblContextChor = new Label();
            iGridOptions = new iGrid();
            iGridOptions.CellDoubleClick += new iGCellDoubleClickEventHandler(iGridOptions_CellDoubleClick);
            btnSelect = new Button();
            btnSelect.Click += new EventHandler(btnSelect_Click);
            btnBack = new Button();
            btnBack.Click += new EventHandler(btnBack_Click);
            btnNotADance = new Button();
            btnNotADance.Click += new EventHandler(btnNotADance_Click);
            ((ISupportInitialize)iGridOptions).BeginInit();
            SuspendLayout();
            // 
            // lblTitle
            // 
            lblTitle.AutoSize = true;
            lblTitle.Font = new Font("Segoe UI", 12F, FontStyle.Bold);
            lblTitle.Location = new Point(16, 12);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new Size(164, 21);
            lblTitle.Text = "Select Version/Alias";
            // 
            // lblContextName
            // 
            lblContextName.AutoSize = true;
            lblContextName.Font = new Font("Segoe UI", 11F, FontStyle.Bold);
            lblContextName.Location = new Point(16, 42);
            lblContextName.Name = "lblContextName";
            lblContextName.Size = new Size(50, 20);
            lblContextName.Text = "Name";
            // 
            // lblContextChor
            // 
            lblContextChor.AutoSize = true;
            lblContextChor.Font = new Font("Segoe UI", 9F, FontStyle.Regular);
            lblContextChor.ForeColor = Color.FromArgb(100, 100, 100);
            lblContextChor.Location = new Point(16, 66);
            lblContextChor.Name = "lblContextChor";
            lblContextChor.Size = new Size(80, 15);
            lblContextChor.Text = "Choreographer";
            // 
            // iGridOptions
            // 
            iGridOptions.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            iGridOptions.Location = new Point(16, 90);
            iGridOptions.Name = "iGridOptions";
            iGridOptions.Size = new Size(618, 340);
            iGridOptions.TabIndex = 0;
            iGridOptions.ReadOnly = true;
            iGridOptions.RowMode = true;
            btnSearchCatalog = new Button();
            btnSearchCatalog.Click += new EventHandler(btnSearchCatalog_Click);
            btnSkip = new Button();
            btnSkip.Click += new EventHandler(btnSkip_Click);
            // 
            // btnSearchCatalog
            // 
            btnSearchCatalog.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnSearchCatalog.Location = new Point(232, 440);
            btnSearchCatalog.Name = "btnSearchCatalog";
            btnSearchCatalog.Size = new Size(120, 30);
            btnSearchCatalog.Text = "Search Catalog";
            btnSearchCatalog.UseVisualStyleBackColor = true;
            // 
            // btnNotADance
            // 
            btnNotADance.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnNotADance.Location = new Point(358, 440);
            btnNotADance.Name = "btnNotADance";
            btnNotADance.Size = new Size(100, 30);
            btnNotADance.Text = "Not a Dance";
            btnNotADance.UseVisualStyleBackColor = true;
            // 
            // btnSkip
            // 
            btnSkip.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnSkip.Location = new Point(464, 440);
            btnSkip.Name = "btnSkip";
            btnSkip.Size = new Size(84, 30);
            btnSkip.Text = "Skip";
            btnSkip.UseVisualStyleBackColor = true;
            // 
            // btnSelect
            // 
            btnSelect.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnSelect.Location = new Point(554, 440);
            btnSelect.Name = "btnSelect";
            btnSelect.Size = new Size(80, 30);
            btnSelect.Text = "Select";
            btnSelect.UseVisualStyleBackColor = true;
            // 
            // btnBack
            // 
            btnBack.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            btnBack.Location = new Point(16, 440);
            btnBack.Name = "btnBack";
            btnBack.Size = new Size(80, 30);
            btnBack.Text = "Back";
            btnBack.UseVisualStyleBackColor = true;
            // 
            // frmResolveGrid
            // 
            AutoScaleDimensions = new SizeF(7F, 15F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(650, 480);
            Controls.Add(lblTitle);
            Controls.Add(lblContextName);
            Controls.Add(lblContextChor);
            Controls.Add(iGridOptions);
            Controls.Add(btnSearchCatalog);
            Controls.Add(btnNotADance);
            Controls.Add(btnSkip);
            Controls.Add(btnSelect);
            Controls.Add(btnBack);
            Font = new Font("Segoe UI", 9F);
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmResolveGrid";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Resolve Match - All Options";
            ((ISupportInitialize)iGridOptions).EndInit();
            Load += new EventHandler(frmResolveGrid_Load);
            FormClosed += new FormClosedEventHandler(frmResolveGrid_FormClosed);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
