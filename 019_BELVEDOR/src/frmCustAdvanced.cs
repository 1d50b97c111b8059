/*
 * Edits two options kept in modCommon.iniAmpsFx: exit confirmation and a library file to load at
 * start. Load copies stored values into the controls; OK saves them and closes, Cancel just
 * closes. Browse and Clear change only the path box, so nothing is stored until OK.
 */
using Infragistics.Win.Misc;
using Microsoft.VisualBasic;
using System;
using System.Windows.Forms;


namespace BELVEDOR
{
	public partial class frmCustAdvanced
    {
		public frmCustAdvanced() {
			InitializeComponent();
		}
		private void cmdCancel_Click(System.Object sender, System.EventArgs e) {
			this.Close();
		}

        private void cmdOK_Click(System.Object sender, System.EventArgs e) {
			SaveValues();
			this.Close();
		}


		private void frmCustAdvanced_Load(System.Object sender, System.EventArgs e) {
			LoadValues();
		}

		private void LoadValues() {
			bool bPromptExit = true;

			// A missing setting reads as true, so the box starts checked.
			bPromptExit = modCommon.iniAmpsFx.GetBoolean("Options/ExitPrompt", true);
			chkPromptExit.Checked = bPromptExit;

			string strLoadLibName = modCommon.iniAmpsFx.GetSetting("Options/Library", "");
			txtLoadLibrary.Text = strLoadLibName;


		}

		private void SaveValues() {

			// The checkbox is stored as "1" or "0" under section Options, key ExitPrompt.
			if (chkPromptExit.Checked) {
				modCommon.iniAmpsFx.SaveSetting("Options", "ExitPrompt", "1");
			} else {
				modCommon.iniAmpsFx.SaveSetting("Options", "ExitPrompt", "0");
			}

			// After Clear this stores an empty string, matching the default that LoadValues reads.
			modCommon.iniAmpsFx.SaveSetting("Options", "Library", txtLoadLibrary.Text);


		}

		private void btnBrowse_Click(object sender, EventArgs e) {
			DoPickLibrary();
		}

		private void DoPickLibrary() {

			OpenFileDialog fDialog = new OpenFileDialog();
			fDialog.Title = "Open logo file";
			fDialog.InitialDirectory = modCommon.sBasePath + @"xml\";
			fDialog.Filter = "All files (*.*)|*.*|All files (*.*)|*.*";
			fDialog.FilterIndex = 2;
			fDialog.RestoreDirectory = true;

			// The path changes only on OK; cancelling keeps the previous text.
			if (fDialog.ShowDialog() == DialogResult.OK) {
				txtLoadLibrary.Text = fDialog.FileName;
			}

		}

		private void cmdClear_Click(object sender, EventArgs e) {
			txtLoadLibrary.Text = "";
		}
    }
}
