using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

namespace BELVEDOR
{
	public partial class frmAbout
    {
		public frmAbout() {
			InitializeComponent();
		}
		private void frmAbout_Load(System.Object sender, System.EventArgs e) {
			lblTitle.Text = "AMPSfx";
			var sVersion = Application.ProductVersion.ToString();
			// Trim any trailing ".0" revision so the version string matches the friendly
			// "4.2.0" form rather than "4.2.0.0".
			if (sVersion.EndsWith(".0"))
				sVersion = sVersion.Remove(sVersion.Length - 2);
			lblVersion.Text = "Version " + sVersion;
			// Emptying the box first means the notices that follow start from blank text rather
			// than being added after existing content.
			this.txtAbout.Clear();
			DoShowText();
		}

        private void btnOK_Click(System.Object sender, System.EventArgs e) {
		}

		private void DoShowText() {
			string sTmp = "";

			// Each notice line is appended on its own, and a lone CRLF appended between groups
			// leaves a blank separating line.
			sTmp = AppInfo.ProductName + "\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "AlteNor Media Player System\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = AppInfo.Copyright + "\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "https://www.altenorinc.com\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "Includes Signalsmith DSP\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "MIT License (https://signalsmith-audio.co.uk/)\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "\r\n";
			this.txtAbout.AppendText(sTmp);

			sTmp = "libmpg123: MPEG Audio Decoder library\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "Copyright © 1995-2026 by the mpg123 project https://www.mpg123.de\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "\r\n";
			this.txtAbout.AppendText(sTmp);

			sTmp = "Includes FFmpeg support\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "This software can use ffprobe and ffmpeg to analyze and decode additional file types.\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "FFmpeg Copyright © 2000-2026 Fabrice Bellard, et al.\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "FFmpeg source code available (https://www.ffmpeg.org/download.html)\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "Licensed under the LGPLv2.1 (LGPL 2.1) https://www.gnu.org/licenses/old-licenses/lgpl-2.1.html\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "A copy of the licence is in License-LGPL21.txt in the program folder.\r\n";
			this.txtAbout.AppendText(sTmp);
			sTmp = "\r\n";
			this.txtAbout.AppendText(sTmp);
		}

		/// <summary>
		/// e.LinkText is the URL the box detected in the appended notices, passed on unchanged.
		/// </summary>
		private void txtAbout_LinkClicked(System.Object sender, LinkClickedEventArgs e) {
            modCommon.MediaPlay(e.LinkText);
		}

        private void txtAbout_TextChanged(object sender, EventArgs e)
        {
            
        }
    }
}
