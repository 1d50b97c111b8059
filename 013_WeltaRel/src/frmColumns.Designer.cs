using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace WeltaRel
{
    public partial class frmColumns
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Button btnOK;
        internal System.Windows.Forms.Button btnCancel;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
        internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle;
        internal System.Windows.Forms.ImageList ImageList1;
        internal System.Windows.Forms.GroupBox grpFile;
        internal System.Windows.Forms.CheckedListBox CheckedList1;
        internal System.Windows.Forms.GroupBox grpTag;
        internal System.Windows.Forms.CheckedListBox CheckedList2;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmColumns));
            this.btnOK = new System.Windows.Forms.Button();
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            this.IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
            this.IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle(true);
            this.IGrid1RowTextColCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
            this.ImageList1 = new System.Windows.Forms.ImageList(this.components);
            this.grpFile = new System.Windows.Forms.GroupBox();
            this.CheckedList1 = new System.Windows.Forms.CheckedListBox();
            this.grpTag = new System.Windows.Forms.GroupBox();
            this.CheckedList2 = new System.Windows.Forms.CheckedListBox();
            this.grpFile.SuspendLayout();
            this.grpTag.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(64, 432);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 32);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(145, 432);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 32);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // ImageList1
            // 
            this.ImageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList1.ImageStream")));
            this.ImageList1.TransparentColor = System.Drawing.Color.Fuchsia;
            this.ImageList1.Images.SetKeyName(0, "ArrowUp.bmp");
            this.ImageList1.Images.SetKeyName(1, "ArrowDown.bmp");
            this.ImageList1.Images.SetKeyName(2, "Delete.bmp");
            // 
            // grpFile
            // 
            this.grpFile.Controls.Add(this.CheckedList1);
            this.grpFile.Location = new System.Drawing.Point(15, 4);
            this.grpFile.Name = "grpFile";
            this.grpFile.Size = new System.Drawing.Size(252, 193);
            this.grpFile.TabIndex = 2;
            this.grpFile.TabStop = false;
            this.grpFile.Text = "File Details";
            // 
            // CheckedList1
            // 
            this.CheckedList1.CheckOnClick = true;
            this.CheckedList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.CheckedList1.FormattingEnabled = true;
            this.CheckedList1.Location = new System.Drawing.Point(3, 17);
            this.CheckedList1.Name = "CheckedList1";
            this.CheckedList1.Size = new System.Drawing.Size(246, 164);
            this.CheckedList1.TabIndex = 1;
            this.CheckedList1.ThreeDCheckBoxes = true;
            // 
            // grpTag
            // 
            this.grpTag.Controls.Add(this.CheckedList2);
            this.grpTag.Location = new System.Drawing.Point(15, 203);
            this.grpTag.Name = "grpTag";
            this.grpTag.Size = new System.Drawing.Size(252, 224);
            this.grpTag.TabIndex = 3;
            this.grpTag.TabStop = false;
            this.grpTag.Text = "File Tag Details";
            // 
            // CheckedList2
            // 
            this.CheckedList2.CheckOnClick = true;
            this.CheckedList2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.CheckedList2.FormattingEnabled = true;
            this.CheckedList2.Location = new System.Drawing.Point(3, 17);
            this.CheckedList2.Name = "CheckedList2";
            this.CheckedList2.Size = new System.Drawing.Size(246, 196);
            this.CheckedList2.TabIndex = 0;
            this.CheckedList2.ThreeDCheckBoxes = true;
            // 
            // frmColumns
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(284, 479);
            this.Controls.Add(this.grpTag);
            this.Controls.Add(this.grpFile);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmColumns";
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.RightToLeftLayout = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Columns";
            this.grpFile.ResumeLayout(false);
            this.grpTag.ResumeLayout(false);
            this.Load += new System.EventHandler(this.frmColumns_Load);
            this.ResumeLayout(false);
        }
    }
}
