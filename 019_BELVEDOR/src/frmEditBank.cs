/*
 * Edits ten bank names and ten section names for each bank, read from and written back to the
 * "Bank" and "Section" columns of frmMain.iGridFX. On load the names are copied into sBank (10
 * entries) and sSection (100 entries); the bank boxes show sBank and the section boxes show the
 * ten sections of the current bank, starting with bank 0. Focusing a bank box makes that bank
 * current and reloads the section boxes from sSection. Each box's Validated handler stores its
 * text back into the lists, and only the OK button copies the lists into the grid, so Cancel
 * leaves the grid unchanged.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Diagnostics;
using System.Windows.Forms;

namespace BELVEDOR
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public class frmEditBank : System.Windows.Forms.Form
	{
		
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				// Only managed components are released when called from Dispose(); the base call
				// in finally runs even if that throws.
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
		
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmEditBank));
			this.IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
			this.IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle(true);
			this.IGrid1RowTextColCellStyle = new TenTec.Windows.iGridLib.iGCellStyle(true);
			this.cmdCancel = new System.Windows.Forms.Button();
			this.cmdOK = new System.Windows.Forms.Button();
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			this.txtSection0 = new System.Windows.Forms.TextBox();
			this.txtSection0.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection1 = new System.Windows.Forms.TextBox();
			this.txtSection1.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection2 = new System.Windows.Forms.TextBox();
			this.txtSection2.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection3 = new System.Windows.Forms.TextBox();
			this.txtSection3.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection7 = new System.Windows.Forms.TextBox();
			this.txtSection7.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection6 = new System.Windows.Forms.TextBox();
			this.txtSection6.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection5 = new System.Windows.Forms.TextBox();
			this.txtSection5.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection4 = new System.Windows.Forms.TextBox();
			this.txtSection4.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection9 = new System.Windows.Forms.TextBox();
			this.txtSection9.Validated += new System.EventHandler(this.SectionValidate);
			this.txtSection8 = new System.Windows.Forms.TextBox();
			this.txtSection8.Validated += new System.EventHandler(this.SectionValidate);
			this.txtBank9 = new System.Windows.Forms.TextBox();
			this.txtBank9.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank9.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank8 = new System.Windows.Forms.TextBox();
			this.txtBank8.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank8.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank7 = new System.Windows.Forms.TextBox();
			this.txtBank7.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank7.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank6 = new System.Windows.Forms.TextBox();
			this.txtBank6.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank6.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank5 = new System.Windows.Forms.TextBox();
			this.txtBank5.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank5.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank4 = new System.Windows.Forms.TextBox();
			this.txtBank4.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank4.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank3 = new System.Windows.Forms.TextBox();
			this.txtBank3.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank3.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank2 = new System.Windows.Forms.TextBox();
			this.txtBank2.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank2.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank1 = new System.Windows.Forms.TextBox();
			this.txtBank1.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank1.Validated += new System.EventHandler(this.BankValidate);
			this.txtBank0 = new System.Windows.Forms.TextBox();
			this.txtBank0.GotFocus += new System.EventHandler(this.BankFocus);
			this.txtBank0.Validated += new System.EventHandler(this.BankValidate);
			this.lblBank = new System.Windows.Forms.Label();
			this.lblSection = new System.Windows.Forms.Label();
			this.SuspendLayout();
			//
			//cmdCancel
			//
			this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cmdCancel.Location = new System.Drawing.Point(230, 292);
			this.cmdCancel.Name = "cmdCancel";
			this.cmdCancel.Size = new System.Drawing.Size(75, 34);
			this.cmdCancel.TabIndex = 21;
			this.cmdCancel.Text = "Cancel";
			this.cmdCancel.UseVisualStyleBackColor = true;
			//
			//cmdOK
			//
			this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.cmdOK.Location = new System.Drawing.Point(149, 292);
			this.cmdOK.Name = "cmdOK";
			this.cmdOK.Size = new System.Drawing.Size(75, 34);
			this.cmdOK.TabIndex = 20;
			this.cmdOK.Text = "OK";
			this.cmdOK.UseVisualStyleBackColor = true;
			//
			//txtSection0
			//
			this.txtSection0.Location = new System.Drawing.Point(274, 50);
			this.txtSection0.Name = "txtSection0";
			this.txtSection0.Size = new System.Drawing.Size(98, 22);
			this.txtSection0.TabIndex = 10;
			this.txtSection0.Tag = "0";
			this.txtSection0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection1
			//
			this.txtSection1.Location = new System.Drawing.Point(274, 72);
			this.txtSection1.Name = "txtSection1";
			this.txtSection1.Size = new System.Drawing.Size(98, 22);
			this.txtSection1.TabIndex = 11;
			this.txtSection1.Tag = "1";
			this.txtSection1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection2
			//
			this.txtSection2.Location = new System.Drawing.Point(274, 94);
			this.txtSection2.Name = "txtSection2";
			this.txtSection2.Size = new System.Drawing.Size(98, 22);
			this.txtSection2.TabIndex = 12;
			this.txtSection2.Tag = "2";
			this.txtSection2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection3
			//
			this.txtSection3.Location = new System.Drawing.Point(274, 116);
			this.txtSection3.Name = "txtSection3";
			this.txtSection3.Size = new System.Drawing.Size(98, 22);
			this.txtSection3.TabIndex = 13;
			this.txtSection3.Tag = "3";
			this.txtSection3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection7
			//
			this.txtSection7.Location = new System.Drawing.Point(274, 204);
			this.txtSection7.Name = "txtSection7";
			this.txtSection7.Size = new System.Drawing.Size(98, 22);
			this.txtSection7.TabIndex = 17;
			this.txtSection7.Tag = "7";
			this.txtSection7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection6
			//
			this.txtSection6.Location = new System.Drawing.Point(274, 182);
			this.txtSection6.Name = "txtSection6";
			this.txtSection6.Size = new System.Drawing.Size(98, 22);
			this.txtSection6.TabIndex = 16;
			this.txtSection6.Tag = "6";
			this.txtSection6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection5
			//
			this.txtSection5.Location = new System.Drawing.Point(274, 160);
			this.txtSection5.Name = "txtSection5";
			this.txtSection5.Size = new System.Drawing.Size(98, 22);
			this.txtSection5.TabIndex = 15;
			this.txtSection5.Tag = "5";
			this.txtSection5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection4
			//
			this.txtSection4.Location = new System.Drawing.Point(274, 138);
			this.txtSection4.Name = "txtSection4";
			this.txtSection4.Size = new System.Drawing.Size(98, 22);
			this.txtSection4.TabIndex = 14;
			this.txtSection4.Tag = "4";
			this.txtSection4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection9
			//
			this.txtSection9.Location = new System.Drawing.Point(274, 248);
			this.txtSection9.Name = "txtSection9";
			this.txtSection9.Size = new System.Drawing.Size(98, 22);
			this.txtSection9.TabIndex = 19;
			this.txtSection9.Tag = "9";
			this.txtSection9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtSection8
			//
			this.txtSection8.Location = new System.Drawing.Point(274, 226);
			this.txtSection8.Name = "txtSection8";
			this.txtSection8.Size = new System.Drawing.Size(98, 22);
			this.txtSection8.TabIndex = 18;
			this.txtSection8.Tag = "8";
			this.txtSection8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank9
			//
			this.txtBank9.Location = new System.Drawing.Point(82, 248);
			this.txtBank9.Name = "txtBank9";
			this.txtBank9.Size = new System.Drawing.Size(98, 22);
			this.txtBank9.TabIndex = 9;
			this.txtBank9.Tag = "9";
			this.txtBank9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank8
			//
			this.txtBank8.Location = new System.Drawing.Point(82, 226);
			this.txtBank8.Name = "txtBank8";
			this.txtBank8.Size = new System.Drawing.Size(98, 22);
			this.txtBank8.TabIndex = 8;
			this.txtBank8.Tag = "8";
			this.txtBank8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank7
			//
			this.txtBank7.Location = new System.Drawing.Point(82, 204);
			this.txtBank7.Name = "txtBank7";
			this.txtBank7.Size = new System.Drawing.Size(98, 22);
			this.txtBank7.TabIndex = 7;
			this.txtBank7.Tag = "7";
			this.txtBank7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank6
			//
			this.txtBank6.Location = new System.Drawing.Point(82, 182);
			this.txtBank6.Name = "txtBank6";
			this.txtBank6.Size = new System.Drawing.Size(98, 22);
			this.txtBank6.TabIndex = 6;
			this.txtBank6.Tag = "6";
			this.txtBank6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank5
			//
			this.txtBank5.Location = new System.Drawing.Point(82, 160);
			this.txtBank5.Name = "txtBank5";
			this.txtBank5.Size = new System.Drawing.Size(98, 22);
			this.txtBank5.TabIndex = 5;
			this.txtBank5.Tag = "5";
			this.txtBank5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank4
			//
			this.txtBank4.Location = new System.Drawing.Point(82, 138);
			this.txtBank4.Name = "txtBank4";
			this.txtBank4.Size = new System.Drawing.Size(98, 22);
			this.txtBank4.TabIndex = 4;
			this.txtBank4.Tag = "4";
			this.txtBank4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank3
			//
			this.txtBank3.Location = new System.Drawing.Point(82, 116);
			this.txtBank3.Name = "txtBank3";
			this.txtBank3.Size = new System.Drawing.Size(98, 22);
			this.txtBank3.TabIndex = 3;
			this.txtBank3.Tag = "3";
			this.txtBank3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank2
			//
			this.txtBank2.Location = new System.Drawing.Point(82, 94);
			this.txtBank2.Name = "txtBank2";
			this.txtBank2.Size = new System.Drawing.Size(98, 22);
			this.txtBank2.TabIndex = 2;
			this.txtBank2.Tag = "2";
			this.txtBank2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank1
			//
			this.txtBank1.Location = new System.Drawing.Point(82, 72);
			this.txtBank1.Name = "txtBank1";
			this.txtBank1.Size = new System.Drawing.Size(98, 22);
			this.txtBank1.TabIndex = 1;
			this.txtBank1.Tag = "1";
			this.txtBank1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//txtBank0
			//
			this.txtBank0.Location = new System.Drawing.Point(82, 50);
			this.txtBank0.Name = "txtBank0";
			this.txtBank0.Size = new System.Drawing.Size(98, 22);
			this.txtBank0.TabIndex = 0;
			this.txtBank0.Tag = "0";
			this.txtBank0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//lblBank
			//
			this.lblBank.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblBank.Location = new System.Drawing.Point(82, 22);
			this.lblBank.Name = "lblBank";
			this.lblBank.Size = new System.Drawing.Size(98, 25);
			this.lblBank.TabIndex = 28;
			this.lblBank.Text = "Bank";
			this.lblBank.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//lblSection
			//
			this.lblSection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.lblSection.Location = new System.Drawing.Point(274, 22);
			this.lblSection.Name = "lblSection";
			this.lblSection.Size = new System.Drawing.Size(98, 25);
			this.lblSection.TabIndex = 29;
			this.lblSection.Text = "Section";
			this.lblSection.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			//
			//frmEditBank
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(7.0f, 14.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(455, 338);
			this.Controls.Add(this.lblSection);
			this.Controls.Add(this.lblBank);
			this.Controls.Add(this.txtBank9);
			this.Controls.Add(this.txtBank8);
			this.Controls.Add(this.txtBank7);
			this.Controls.Add(this.txtBank6);
			this.Controls.Add(this.txtBank5);
			this.Controls.Add(this.txtBank4);
			this.Controls.Add(this.txtBank3);
			this.Controls.Add(this.txtBank2);
			this.Controls.Add(this.txtBank1);
			this.Controls.Add(this.txtBank0);
			this.Controls.Add(this.txtSection9);
			this.Controls.Add(this.txtSection8);
			this.Controls.Add(this.txtSection7);
			this.Controls.Add(this.txtSection6);
			this.Controls.Add(this.txtSection5);
			this.Controls.Add(this.txtSection4);
			this.Controls.Add(this.txtSection3);
			this.Controls.Add(this.txtSection2);
			this.Controls.Add(this.txtSection1);
			this.Controls.Add(this.txtSection0);
			this.Controls.Add(this.cmdCancel);
			this.Controls.Add(this.cmdOK);
			this.Font = new System.Drawing.Font("Tahoma", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Margin = new System.Windows.Forms.Padding(2);
			this.Name = "frmEditBank";
			this.Text = "Bank and Section Names";
			this.TopMost = true;
			this.Load += new System.EventHandler(this.frmEditBank_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
		internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;
		internal TenTec.Windows.iGridLib.iGCellStyle IGrid1RowTextColCellStyle;
		internal System.Windows.Forms.Button cmdCancel;
		internal System.Windows.Forms.Button cmdOK;
		internal System.Windows.Forms.TextBox txtSection0;
		internal System.Windows.Forms.TextBox txtSection1;
		internal System.Windows.Forms.TextBox txtSection2;
		internal System.Windows.Forms.TextBox txtSection3;
		internal System.Windows.Forms.TextBox txtSection7;
		internal System.Windows.Forms.TextBox txtSection6;
		internal System.Windows.Forms.TextBox txtSection5;
		internal System.Windows.Forms.TextBox txtSection4;
		internal System.Windows.Forms.TextBox txtSection9;
		internal System.Windows.Forms.TextBox txtSection8;
		internal System.Windows.Forms.TextBox txtBank9;
		internal System.Windows.Forms.TextBox txtBank8;
		internal System.Windows.Forms.TextBox txtBank7;
		internal System.Windows.Forms.TextBox txtBank6;
		internal System.Windows.Forms.TextBox txtBank5;
		internal System.Windows.Forms.TextBox txtBank4;
		internal System.Windows.Forms.TextBox txtBank3;
		internal System.Windows.Forms.TextBox txtBank2;
		internal System.Windows.Forms.TextBox txtBank1;
		internal System.Windows.Forms.TextBox txtBank0;
		internal System.Windows.Forms.Label lblBank;
		public System.Collections.Generic.List<string> sBank = new System.Collections.Generic.List<string>();
		public System.Collections.Generic.List<string> sSection = new System.Collections.Generic.List<string>();
		internal System.Windows.Forms.Label lblSection;
		public frmEditBank()
		{
			InitializeComponent();
		}
		/// <summary>
		/// The lists must be filled before PokeNames and DoShowBankNames index into them;
		/// iCurrentBank is set to 0 so the section boxes first show bank 0.
		/// </summary>
		private void frmEditBank_Load(object sender, System.EventArgs e)
		{
			LoadArrayFromGrid();
			iCurrentBank = 0;
			PokeNames();
			DoShowBankNames();
		}
		/// <summary>
		/// Grid rows are spaced so that bank i lives at row i*100 and its section ii at row
		/// i*100+ii*10; for bank 3, section 4 that is row 340, stored at list index 34.
		/// </summary>
		private void LoadArrayFromGrid()
		{
			int i = 0;
			
			// load up banks
			for (i = 0; i <= 9; i++)
			{
				sBank.Add(Microsoft.VisualBasic.CompilerServices.Conversions.ToString(AppForms.frmMain.iGridFX.Cells[i * 100, "Bank"].Value));
			}
			// get blank sections in place
			for (i = 0; i <= 99; i++)
			{
				sSection.Add(" ");
			}
			// load up sections
			for (i = 0; i <= 9; i++)
			{
				for (int ii = 0; ii <= 9; ii++)
				{
					sSection[i * 10 + ii] = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(AppForms.frmMain.iGridFX.Cells[i * 100 + ii * 10, "Section"].Value);
				}
			}
			
		}
		/// <summary>
		/// Uses the same row mapping as LoadArrayFromGrid, so each list entry returns to the cell
		/// it came from.
		/// </summary>
		private void SaveArrayToGrid()
		{
			int i = 0;
			
			// save banks
			for (i = 0; i <= 9; i++)
			{
				AppForms.frmMain.iGridFX.Cells[i * 100, "Bank"].Value = sBank[i];
			}
			// save sections
			for (i = 0; i <= 9; i++)
			{
				for (int ii = 0; ii <= 9; ii++)
				{
					AppForms.frmMain.iGridFX.Cells[i * 100 + ii * 10, "Section"].Value = sSection[i * 10 + ii];
				}
			}
			
		}
		/// <summary>
		/// Section box k shows entry iCurrentBank*10+k; for bank 2 the boxes show indexes 20 to 29.
		/// </summary>
		private void PokeNames()
		{
			txtSection0.Text = sSection[iCurrentBank * 10];
			txtSection1.Text = sSection[iCurrentBank * 10 + 1];
			txtSection2.Text = sSection[iCurrentBank * 10 + 2];
			txtSection3.Text = sSection[iCurrentBank * 10 + 3];
			txtSection4.Text = sSection[iCurrentBank * 10 + 4];
			txtSection5.Text = sSection[iCurrentBank * 10 + 5];
			txtSection6.Text = sSection[iCurrentBank * 10 + 6];
			txtSection7.Text = sSection[iCurrentBank * 10 + 7];
			txtSection8.Text = sSection[iCurrentBank * 10 + 8];
			txtSection9.Text = sSection[iCurrentBank * 10 + 9];
		}
		private void DoShowBankNames()
		{
			txtBank0.Text = sBank[0];
			txtBank1.Text = sBank[1];
			txtBank2.Text = sBank[2];
			txtBank3.Text = sBank[3];
			txtBank4.Text = sBank[4];
			txtBank5.Text = sBank[5];
			txtBank6.Text = sBank[6];
			txtBank7.Text = sBank[7];
			txtBank8.Text = sBank[8];
			txtBank9.Text = sBank[9];
		}
		/// <summary>
		/// The box's Tag holds its bank index as text, read with Val; "7" gives 7.
		/// </summary>
		private void BankFocus(object sender, System.EventArgs e)
		{
			TextBox t = (TextBox) sender;
			int i = (int) Math.Round(Microsoft.VisualBasic.Conversion.Val(t.Tag));
			iCurrentBank = i;
			// All bank boxes are locked, then only the focused one is unlocked, so at most one
			// bank name is editable at a time.
			txtBank0.ReadOnly = true;
			txtBank1.ReadOnly = true;
			txtBank2.ReadOnly = true;
			txtBank3.ReadOnly = true;
			txtBank4.ReadOnly = true;
			txtBank5.ReadOnly = true;
			txtBank6.ReadOnly = true;
			txtBank7.ReadOnly = true;
			txtBank8.ReadOnly = true;
			txtBank9.ReadOnly = true;
			t.ReadOnly = false;
			t.SelectAll();
			PokeNames();
		}
		private void SectionValidate(object sender, System.EventArgs e)
		{
			TextBox t = (TextBox) sender;
			int i = (int) Math.Round(Microsoft.VisualBasic.Conversion.Val(t.Tag));
			// An emptied box is refilled with its own index, so a blank name is stored as "0" to
			// "9" rather than an empty string.
			if (string.IsNullOrEmpty(t.Text))
			{
				t.Text = i.ToString();
			}
			// The entry written depends on iCurrentBank at the moment of validation, so the edit
			// goes to whichever bank is current then.
			sSection[iCurrentBank * 10 + i] = t.Text;
		}
		private void BankValidate(object sender, System.EventArgs e)
		{
			TextBox t = (TextBox) sender;
			int i = (int) Math.Round(Microsoft.VisualBasic.Conversion.Val(t.Tag));
			if (string.IsNullOrEmpty(t.Text))
			{
				t.Text = i.ToString();
			}
			sBank[i] = t.Text;
		}
		/// <summary>
		/// cmdOK also carries DialogResult.OK, which closes the dialog after this handler has saved
		/// the lists into the grid.
		/// </summary>
		private void cmdOK_Click(object sender, System.EventArgs e)
		{
			SaveArrayToGrid();
		}
		/// <summary>
		/// Selects which block of ten entries in sSection the section boxes show and edit; it is
		/// set on load and by BankFocus.
		/// </summary>
		private int iCurrentBank;
	}
}
