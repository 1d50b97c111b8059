/*
 * Designer half of the field-selection dialog. It builds a description label docked at the top, an
 * editable iGrid that fills the middle, and a right-to-left bottom panel holding OK and Cancel.
 * Those buttons close the dialog with the matching DialogResult and are also the Enter and Escape
 * buttons. The grid's edit events and the form's Load event are wired here to handlers in the
 * other half of the class.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using Switch;
using PlayProgressBar4;
using static SharpLibrary.DB.SQLiteTableUtils;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using static SharpLibrary.DB.SQLiteTableUtils;
using System.IO.Compression;


namespace AMPS4
{
	[DesignerGenerated()]
	public partial class frmDictionaryFieldSelect : Form
	{

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components is not null)
				{
					components.Dispose();
				}
			}
			finally
			{
				// This runs in finally so the base form still disposes even if disposing the
				// container throws.
				base.Dispose(disposing);
			}
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		internal System.Windows.Forms.Label lblDesc;
		internal TenTec.Windows.iGridLib.iGrid iGridFields;
		internal System.Windows.Forms.FlowLayoutPanel pnlBottom;
		internal System.Windows.Forms.Button btnOK;
		internal System.Windows.Forms.Button btnCancel;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDictionaryFieldSelect));
			this.lblDesc = new System.Windows.Forms.Label();
			this.iGridFields = new TenTec.Windows.iGridLib.iGrid();
			this.iGridFields.RequestEdit += new TenTec.Windows.iGridLib.iGRequestEditEventHandler(this.iGridFields_RequestEdit);
			this.iGridFields.AfterCommitEdit += new TenTec.Windows.iGridLib.iGAfterCommitEditEventHandler(this.iGridFields_AfterCommitEdit);
			this.pnlBottom = new System.Windows.Forms.FlowLayoutPanel();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.iGridFields)).BeginInit();
			this.pnlBottom.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblDesc
			// 
			this.lblDesc.AutoSize = true;
			this.lblDesc.Dock = System.Windows.Forms.DockStyle.Top;
			this.lblDesc.Location = new System.Drawing.Point(0, 0);
			this.lblDesc.Name = "lblDesc";
			this.lblDesc.Padding = new System.Windows.Forms.Padding(10, 10, 10, 8);
			this.lblDesc.Size = new System.Drawing.Size(314, 33);
			this.lblDesc.TabIndex = 0;
			this.lblDesc.Text = "Select which fields to import from the dictionary track.";
			// 
			// iGridFields
			// 
			this.iGridFields.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Flat;
			this.iGridFields.Dock = System.Windows.Forms.DockStyle.Fill;
			this.iGridFields.FocusRect = false;
			this.iGridFields.Location = new System.Drawing.Point(0, 33);
			this.iGridFields.Name = "iGridFields";
			this.iGridFields.RowHeader.Width = 18;
			this.iGridFields.RowMode = true;
			this.iGridFields.Size = new System.Drawing.Size(584, 334);
			this.iGridFields.TabIndex = 1;
			// 
			// pnlBottom
			// 
			this.pnlBottom.Controls.Add(this.btnCancel);
			this.pnlBottom.Controls.Add(this.btnOK);
			this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlBottom.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
			this.pnlBottom.Location = new System.Drawing.Point(0, 367);
			this.pnlBottom.Name = "pnlBottom";
			this.pnlBottom.Padding = new System.Windows.Forms.Padding(0, 6, 8, 0);
			this.pnlBottom.Size = new System.Drawing.Size(584, 45);
			this.pnlBottom.TabIndex = 2;
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(498, 9);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 28);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// btnOK
			// 
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(417, 9);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 28);
			this.btnOK.TabIndex = 0;
			this.btnOK.Text = "OK";
			this.btnOK.UseVisualStyleBackColor = true;
			// 
			// frmDictionaryFieldSelect
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(584, 412);
			this.Controls.Add(this.iGridFields);
			this.Controls.Add(this.lblDesc);
			this.Controls.Add(this.pnlBottom);
			this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(600, 451);
			this.Name = "frmDictionaryFieldSelect";
			this.RightToLeftLayout = true;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Select Fields to Update";
			((System.ComponentModel.ISupportInitialize)(this.iGridFields)).EndInit();
			this.pnlBottom.ResumeLayout(false);
			this.Load += new System.EventHandler(AutoApplyTranslation_Load);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
	}
}
