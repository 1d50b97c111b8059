/*
 * Shows a help window whose rich text box is filled on load from an RTF file in the application
 * directory, or with an error message if loading throws. A checkbox is shown only while the
 * bShowHelp setting is on, and unticking it turns that setting off. Closing clears
 * modCommon.bHelpBusy and then disposes the form.
 */
using Infragistics.Win;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace WeltaRel
{
	[DesignerGenerated]
	public class frmHelp : Form
	{
		private System.ComponentModel.IContainer components;

		internal TableLayoutPanel panelBottom;

		internal Button cmdClose;

		internal RichTextBox rText;

		internal CheckBox chkShow;

		public frmHelp()
		{
			InitializeComponent();
		}

		private void cmdClose_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void frmHelp_FormClosed(object sender, FormClosedEventArgs e)
		{
			Dispose();
		}

		private void frmHelp_FormClosing(object sender, FormClosingEventArgs e)
		{
			modCommon.bHelpBusy = false;
		}

		private void frmHelp_Load(object sender, EventArgs e)
		{
			string text = AppInfo.DirectoryPath + "\\weltarel_help.rtf";
			// If the file is missing, the box stays empty and no message is shown.
			if (File.Exists(text))
			{
				try
				{
					rText.LoadFile(text);
				}
				catch (Exception)
				{
					rText.Text = "Error loading help file";
				}
			}
			// When the setting is already off, the checkbox stays hidden, so this form can only
			// switch the setting off.
			if (WeltaRel.Properties.Settings.Default.bShowHelp)
			{
				chkShow.Visible = true;
				chkShow.Checked = true;
			}
			else
			{
				chkShow.Visible = false;
			}
		}

		private void chkShow_CheckedChanged(object sender, EventArgs e)
		{
		}

		private void chkShow_Click(object sender, EventArgs e)
		{
			// Only unticking writes the setting, so ticking the box again in the same session
			// leaves it false.
			if (!chkShow.Checked)
			{
				WeltaRel.Properties.Settings.Default.bShowHelp = false;
			}
		}

		[DebuggerNonUserCode]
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
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager componentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(frmHelp));
			panelBottom = new System.Windows.Forms.TableLayoutPanel();
			cmdClose = new System.Windows.Forms.Button();
			cmdClose.Click += new System.EventHandler(cmdClose_Click);
			chkShow = new System.Windows.Forms.CheckBox();
			chkShow.CheckedChanged += new System.EventHandler(chkShow_CheckedChanged);
			chkShow.Click += new System.EventHandler(chkShow_Click);
			rText = new System.Windows.Forms.RichTextBox();
			panelBottom.SuspendLayout();
			SuspendLayout();
			panelBottom.ColumnCount = 3;
			panelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20f));
			panelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
			panelBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120f));
			panelBottom.Controls.Add(cmdClose, 2, 1);
			panelBottom.Controls.Add(chkShow, 1, 1);
			panelBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			panelBottom.Location = new System.Drawing.Point(0, 341);
			panelBottom.Name = "panelBottom";
			panelBottom.RowCount = 2;
			panelBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15f));
			panelBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
			panelBottom.Size = new System.Drawing.Size(434, 73);
			panelBottom.TabIndex = 0;
			cmdClose.Location = new System.Drawing.Point(317, 18);
			cmdClose.Name = "cmdClose";
			cmdClose.Size = new System.Drawing.Size(85, 36);
			cmdClose.TabIndex = 0;
			cmdClose.Text = "Close";
			cmdClose.UseVisualStyleBackColor = true;
			chkShow.AutoSize = true;
			chkShow.Checked = true;
			chkShow.CheckState = System.Windows.Forms.CheckState.Checked;
			chkShow.Location = new System.Drawing.Point(23, 18);
			chkShow.Name = "chkShow";
			chkShow.Size = new System.Drawing.Size(181, 18);
			chkShow.TabIndex = 1;
			chkShow.Text = "Show this screen on startup";
			chkShow.UseVisualStyleBackColor = true;
			rText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			rText.Dock = System.Windows.Forms.DockStyle.Fill;
			rText.Location = new System.Drawing.Point(0, 0);
			rText.Name = "rText";
			rText.Size = new System.Drawing.Size(434, 341);
			rText.TabIndex = 1;
			rText.Text = "";
			AutoScaleDimensions = new System.Drawing.SizeF(7f, 14f);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			ClientSize = new System.Drawing.Size(434, 414);
			Controls.Add(rText);
			Controls.Add(panelBottom);
			Font = new System.Drawing.Font("Tahoma", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 177);
			Icon = (System.Drawing.Icon)componentResourceManager.GetObject("$this.Icon");
			MaximizeBox = false;
			MaximumSize = new System.Drawing.Size(1024, 768);
			MinimizeBox = false;
			MinimumSize = new System.Drawing.Size(450, 450);
			Name = "frmHelp";
			StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			Text = "AMPS Media Manager Help";
			TopMost = true;
			panelBottom.ResumeLayout(false);
			panelBottom.PerformLayout();
			FormClosed += new System.Windows.Forms.FormClosedEventHandler(frmHelp_FormClosed);
			FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmHelp_FormClosing);
			Load += new System.EventHandler(frmHelp_Load);
			ResumeLayout(false);
		}
	}
}
