using Infragistics.Win.Misc;
using Microsoft.VisualBasic;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabControl;

namespace BELVEDOR {
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class frmCustAdvanced : System.Windows.Forms.Form {
		// Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing) {
			try {
				if (disposing && components != null) {
					components.Dispose();
				}
			} finally {
				base.Dispose(disposing);
			}
		}

		// Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent() {
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab8 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCustAdvanced));
			this.UltraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.panelAdvanced = new System.Windows.Forms.Panel();
			this.lblLoadLibrary = new System.Windows.Forms.Label();
			this.cmdClear = new System.Windows.Forms.Button();
			this.cmdClear.Click += new System.EventHandler(this.cmdClear_Click);
			this.btnBrowse = new System.Windows.Forms.Button();
			this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
			this.txtLoadLibrary = new System.Windows.Forms.TextBox();
			this.chkPromptExit = new System.Windows.Forms.CheckBox();
			this.cmdCancel = new System.Windows.Forms.Button();
			this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
			this.cmdOK = new System.Windows.Forms.Button();
			this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
			this.uTabAdvanced = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
			this.UltraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
			this.UltraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.UltraTabPageControl1.SuspendLayout();
			this.panelAdvanced.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.uTabAdvanced)).BeginInit();
			this.uTabAdvanced.SuspendLayout();
			this.SuspendLayout();
			// 
			// UltraTabPageControl1
			// 
			this.UltraTabPageControl1.Controls.Add(this.panelAdvanced);
			this.UltraTabPageControl1.Location = new System.Drawing.Point(2, 21);
			this.UltraTabPageControl1.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.UltraTabPageControl1.Name = "UltraTabPageControl1";
			this.UltraTabPageControl1.Size = new System.Drawing.Size(533, 295);
			// 
			// panelAdvanced
			// 
			this.panelAdvanced.BackColor = System.Drawing.Color.Transparent;
			this.panelAdvanced.Controls.Add(this.lblLoadLibrary);
			this.panelAdvanced.Controls.Add(this.cmdClear);
			this.panelAdvanced.Controls.Add(this.btnBrowse);
			this.panelAdvanced.Controls.Add(this.txtLoadLibrary);
			this.panelAdvanced.Controls.Add(this.chkPromptExit);
			this.panelAdvanced.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelAdvanced.Location = new System.Drawing.Point(0, 0);
			this.panelAdvanced.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.panelAdvanced.Name = "panelAdvanced";
			this.panelAdvanced.Size = new System.Drawing.Size(533, 295);
			this.panelAdvanced.TabIndex = 0;
			// 
			// lblLoadLibrary
			// 
			this.lblLoadLibrary.AutoSize = true;
			this.lblLoadLibrary.Location = new System.Drawing.Point(24, 59);
			this.lblLoadLibrary.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
			this.lblLoadLibrary.Name = "lblLoadLibrary";
			this.lblLoadLibrary.Size = new System.Drawing.Size(254, 13);
			this.lblLoadLibrary.TabIndex = 109;
			this.lblLoadLibrary.Text = "Filename of AMPS FX library to load on program start";
			// 
			// cmdClear
			// 
			this.cmdClear.Location = new System.Drawing.Point(107, 99);
			this.cmdClear.Name = "cmdClear";
			this.cmdClear.Size = new System.Drawing.Size(75, 23);
			this.cmdClear.TabIndex = 108;
			this.cmdClear.Text = "Clear";
			this.cmdClear.UseVisualStyleBackColor = true;
			// 
			// btnBrowse
			// 
			this.btnBrowse.Location = new System.Drawing.Point(26, 99);
			this.btnBrowse.Name = "btnBrowse";
			this.btnBrowse.Size = new System.Drawing.Size(75, 23);
			this.btnBrowse.TabIndex = 107;
			this.btnBrowse.Text = "Browse";
			this.btnBrowse.UseVisualStyleBackColor = true;
			// 
			// txtLoadLibrary
			// 
			this.txtLoadLibrary.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
			this.txtLoadLibrary.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem;
			this.txtLoadLibrary.Location = new System.Drawing.Point(26, 76);
			this.txtLoadLibrary.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.txtLoadLibrary.Name = "txtLoadLibrary";
			this.txtLoadLibrary.Size = new System.Drawing.Size(294, 20);
			this.txtLoadLibrary.TabIndex = 106;
			// 
			// chkPromptExit
			// 
			this.chkPromptExit.Location = new System.Drawing.Point(11, 22);
			this.chkPromptExit.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.chkPromptExit.Name = "chkPromptExit";
			this.chkPromptExit.Size = new System.Drawing.Size(508, 20);
			this.chkPromptExit.TabIndex = 6;
			this.chkPromptExit.Text = "Prompt user to confirm program exit";
			this.chkPromptExit.UseVisualStyleBackColor = true;
			// 
			// cmdCancel
			// 
			this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cmdCancel.Location = new System.Drawing.Point(490, 340);
			this.cmdCancel.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.cmdCancel.Name = "cmdCancel";
			this.cmdCancel.Size = new System.Drawing.Size(56, 31);
			this.cmdCancel.TabIndex = 13;
			this.cmdCancel.Text = "Cancel";
			this.cmdCancel.UseVisualStyleBackColor = true;
			// 
			// cmdOK
			// 
			this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.cmdOK.Location = new System.Drawing.Point(430, 340);
			this.cmdOK.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.cmdOK.Name = "cmdOK";
			this.cmdOK.Size = new System.Drawing.Size(56, 31);
			this.cmdOK.TabIndex = 12;
			this.cmdOK.Text = "OK";
			this.cmdOK.UseVisualStyleBackColor = true;
			// 
			// uTabAdvanced
			// 
			appearance1.BackColor = System.Drawing.Color.Silver;
			appearance1.BackColor2 = System.Drawing.Color.White;
			appearance1.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			this.uTabAdvanced.Appearance = appearance1;
			this.uTabAdvanced.Controls.Add(this.UltraTabSharedControlsPage1);
			this.uTabAdvanced.Controls.Add(this.UltraTabPageControl1);
			this.uTabAdvanced.Location = new System.Drawing.Point(9, 9);
			this.uTabAdvanced.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.uTabAdvanced.Name = "uTabAdvanced";
			this.uTabAdvanced.SharedControlsPage = this.UltraTabSharedControlsPage1;
			this.uTabAdvanced.Size = new System.Drawing.Size(537, 318);
			appearance2.BackColor = System.Drawing.SystemColors.Control;
			this.uTabAdvanced.TabHeaderAreaAppearance = appearance2;
			this.uTabAdvanced.TabIndex = 16;
			ultraTab8.TabPage = this.UltraTabPageControl1;
			ultraTab8.Text = "General";
			this.uTabAdvanced.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab8});
			this.uTabAdvanced.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.uTabAdvanced.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
			this.uTabAdvanced.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2007;
			// 
			// UltraTabSharedControlsPage1
			// 
			this.UltraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
			this.UltraTabSharedControlsPage1.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1";
			this.UltraTabSharedControlsPage1.Size = new System.Drawing.Size(533, 295);
			// 
			// UltraTabPageControl2
			// 
			this.UltraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
			this.UltraTabPageControl2.Margin = new System.Windows.Forms.Padding(2);
			this.UltraTabPageControl2.Name = "UltraTabPageControl2";
			this.UltraTabPageControl2.Size = new System.Drawing.Size(532, 302);
			// 
			// frmCustAdvanced
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(555, 376);
			this.Controls.Add(this.uTabAdvanced);
			this.Controls.Add(this.cmdCancel);
			this.Controls.Add(this.cmdOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "frmCustAdvanced";
			this.RightToLeftLayout = true;
			this.Text = "Advanced";
			this.UltraTabPageControl1.ResumeLayout(false);
			this.panelAdvanced.ResumeLayout(false);
			this.panelAdvanced.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.uTabAdvanced)).EndInit();
			this.uTabAdvanced.ResumeLayout(false);
			this.Load += new System.EventHandler(this.frmCustAdvanced_Load);
			this.ResumeLayout(false);
		}
        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Button cmdOK;
		internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabAdvanced;
		internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl2;
		internal System.Windows.Forms.Panel panelAdvanced;
		internal System.Windows.Forms.CheckBox chkPromptExit;
		internal System.Windows.Forms.Label lblLoadLibrary;
		internal System.Windows.Forms.Button cmdClear;
		internal System.Windows.Forms.Button btnBrowse;
		internal System.Windows.Forms.TextBox txtLoadLibrary;
    }
}
