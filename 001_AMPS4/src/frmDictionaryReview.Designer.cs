using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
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
	public partial class frmDictionaryReview : Form
	{

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		internal TenTec.Windows.iGridLib.iGrid iGridData;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDictionaryReview));
			this.iGridData = new TenTec.Windows.iGridLib.iGrid();
			((System.ComponentModel.ISupportInitialize)this.iGridData).BeginInit();
			this.SuspendLayout();
			// 
			// iGridData
			// 
			this.iGridData.Dock = System.Windows.Forms.DockStyle.Fill;
			this.iGridData.Location = new System.Drawing.Point(0, 0);
			this.iGridData.Name = "iGridData";
			this.iGridData.ReadOnly = true;
			this.iGridData.RowHeader.Width = 18;
			this.iGridData.Size = new System.Drawing.Size(684, 461);
			this.iGridData.TabIndex = 0;
			// 
			// frmDictionaryReview
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(684, 461);
			this.Controls.Add(this.iGridData);
			this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.MinimumSize = new System.Drawing.Size(700, 500);
			this.Name = "frmDictionaryReview";
			this.RightToLeftLayout = true;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Catalog Review";
			((System.ComponentModel.ISupportInitialize)this.iGridData).EndInit();
			this.Load += new System.EventHandler(AutoApplyTranslation_Load);
			this.ResumeLayout(false);

		}
	}
}
