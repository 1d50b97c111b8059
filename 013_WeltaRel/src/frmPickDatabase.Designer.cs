using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
    [DesignerGenerated()]
    public partial class frmPickDatabase : System.Windows.Forms.Form
    {
        public frmPickDatabase()
        {
            InitializeComponent();
        }

        // inherits form.dispose to clean up the component list.
        [DebuggerNonUserCode()]
        override protected void Dispose(bool disposing)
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

        // required by the windows form designer
        private System.ComponentModel.IContainer components;

        // note: the windows form designer may modify this procedure.
        // it can be modified using the windows form designer.  
        // do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPickDatabase));
            panelTop = new Panel();
            lblLine2 = new Label();
            lblSubTitle = new Label();
            lblTitle = new Label();
            btnCancel = new Button();
            btnCancel.Click += new EventHandler(btnCancel_Click);
            btnOK = new Button();
            btnOK.Click += new EventHandler(btnOK_Click);
            iGrid = new iGrid();
            iGrid.Click += new EventHandler(iGrid_Click);
            iGrid.CurRowChanged += new iGCurRowChangedEventHandler(iGrid_CurRowChanged);
            iGrid.DoubleClick += new EventHandler(iGrid_DoubleClick);
            panelTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)iGrid).BeginInit();
            SuspendLayout();
            // 
            // panelTop
            // 
            panelTop.BackColor = Color.White;
            panelTop.Controls.Add(lblLine2);
            panelTop.Controls.Add(lblSubTitle);
            panelTop.Controls.Add(lblTitle);
            panelTop.Dock = DockStyle.Top;
            panelTop.Location = new Point(0, 0);
            panelTop.Name = "panelTop";
            panelTop.Size = new Size(485, 72);
            panelTop.TabIndex = 38;
            // 
            // lblLine2
            // 
            lblLine2.BackColor = Color.DimGray;
            lblLine2.Dock = DockStyle.Bottom;
            lblLine2.Location = new Point(0, 71);
            lblLine2.Name = "lblLine2";
            lblLine2.Size = new Size(485, 1);
            lblLine2.TabIndex = 12;
            // 
            // lblSubTitle
            // 
            lblSubTitle.Location = new Point(45, 40);
            lblSubTitle.Name = "lblSubTitle";
            lblSubTitle.Size = new Size(363, 25);
            lblSubTitle.TabIndex = 1;
            lblSubTitle.Text = "Pick the media library to load.";
            // 
            // lblTitle
            // 
            lblTitle.Font = new Font("Tahoma", 9.0f, FontStyle.Bold, GraphicsUnit.Point, Convert.ToByte(177));
            lblTitle.Location = new Point(23, 5);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new Size(400, 27);
            lblTitle.TabIndex = 0;
            lblTitle.Text = "Select Database";
            lblTitle.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // btnCancel
            // 
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new Point(399, 119);
            btnCancel.Margin = new Padding(2);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new Size(65, 33);
            btnCancel.TabIndex = 48;
            btnCancel.Text = "Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Location = new Point(399, 82);
            btnOK.Margin = new Padding(2);
            btnOK.Name = "btnOK";
            btnOK.Size = new Size(65, 33);
            btnOK.TabIndex = 49;
            btnOK.Text = "OK";
            btnOK.UseVisualStyleBackColor = true;
            // 
            // iGrid
            // 
            iGrid.BorderStyle = iGBorderStyle.Flat3D;
            iGrid.FocusRect = false;
            iGrid.Font = new Font("Tahoma", 9.75f, FontStyle.Regular, GraphicsUnit.Point, Convert.ToByte(177));
            iGrid.ForeColor = SystemColors.WindowText;
            iGrid.Header.Height = 22;
            iGrid.Location = new Point(26, 84);
            iGrid.Name = "iGrid";
            iGrid.SelRowsBackColor = SystemColors.Highlight;
            iGrid.SelRowsBackColorNoFocus = SystemColors.Highlight;
            iGrid.SelRowsForeColor = SystemColors.WindowText;
            iGrid.SelRowsForeColorNoFocus = SystemColors.WindowText;
            iGrid.Size = new Size(352, 216);
            iGrid.TabIndex = 50;
            iGrid.TreeCol = null;
            iGrid.TreeLines.Color = SystemColors.WindowText;
            // 
            // frmPickDatabase
            // 
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(485, 312);
            Controls.Add(iGrid);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            Controls.Add(panelTop);
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MaximumSize = new Size(501, 348);
            MinimizeBox = false;
            MinimumSize = new Size(501, 348);
            Name = "frmPickDatabase";
            StartPosition = FormStartPosition.Manual;
            Text = "Select Database";
            panelTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)iGrid).EndInit();
            Load += new EventHandler(frmPickDatabase_Load);
            ResumeLayout(false);
        }

        internal Label lblLine2;
        internal Label lblSubTitle;
        internal Label lblTitle;
        internal Button btnCancel;
        internal Button btnOK;
        internal iGrid iGrid;
        internal Panel panelTop;

    }
}
