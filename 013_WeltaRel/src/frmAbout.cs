/*
 * Fills an About dialog when it loads: the product title goes into the name label, a trimmed
 * version string into the version label, and a series of credit and license lines is appended to
 * the read-only rich text box. Links in that text are passed to modCommon.MediaPlay when clicked.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
    [DesignerGenerated()]
    public partial class frmAbout : System.Windows.Forms.Form
    {
        public frmAbout()
        {
            this.InitializeComponent();
        }

        private void frmAbout_Load(object sender, EventArgs e)
        {
            this.lblName.Text = AppInfo.Title;
            string s = Application.ProductVersion.ToString();
            if (s.EndsWith(".0"))
                s = s.Remove(s.Length - 2);
            this.lblVersion.Text = "Version " + s;

            // Starting from an empty box means the lines appended below make up the whole text, in
            // the order they are appended.
            this.txtAbout.Clear();
            DoShowText();

        }

        private void btnOK_Click(object sender, EventArgs e)
        {
		}

    	/// <summary>
    	/// Builds the credit text line by line with AppendText. Each string ends in CRLF so the
    	/// next append starts on a new line, and a lone CRLF between groups leaves a blank line
    	/// that separates each credited component. To add a credit, append its lines plus one
    	/// blank-line append at the wanted position.
    	/// </summary>
    	void DoShowText()
        {
            string s;

            s = AppInfo.ProductName + "\r\n";
            txtAbout.AppendText(s);

            s = "AlteNor Media Player System\r\n";
            txtAbout.AppendText(s);

            s = AppInfo.Copyright + "\r\n";
            txtAbout.AppendText(s);

            s = "https://www.altenorinc.example\r\n";
            txtAbout.AppendText(s);
			
            s =  "\r\n";
            txtAbout.AppendText(s);

            s = "Includes AudioGenie, an audio file metadata reader\r\n";
            txtAbout.AppendText(s);
            s = "Copyright © 2007,2008 by Alex Sample\r\n";
            txtAbout.AppendText(s);
            s = "Copyright © 2026 by Chris Example\r\n";
            txtAbout.AppendText(s);

			s =  "\r\n";
            txtAbout.AppendText(s);

            s = "Includes Signalsmith DSP\r\n";
            txtAbout.AppendText(s);
            s = "MIT License (https://signalsmith-audio.co.uk/)\r\n";
            txtAbout.AppendText(s);

			s =  "\r\n";
            txtAbout.AppendText(s);

            s = "Includes ABX.VideoPlayer, an FFmpeg-based audio and video player\r\n";
            txtAbout.AppendText(s);
            s = "Copyright © 2026 AlteNor, Inc.\r\n";
            txtAbout.AppendText(s);
			s = "MIT License (see ABX.VideoPlayer-LICENSE.txt in the program folder)\r\n";
            txtAbout.AppendText(s);
			
			s =  "\r\n";
            txtAbout.AppendText(s);

            s = "libmpg123: MPEG Audio Decoder library\r\n";
            txtAbout.AppendText(s);
            s = "Copyright © 1995-2026 by the mpg123 project https://www.mpg123.de\r\n";
            txtAbout.AppendText(s);

			s =  "\r\n";
            txtAbout.AppendText(s);

            s = "Includes FFmpeg support\r\n";
            txtAbout.AppendText(s);
			s = "This software uses the FFmpeg libraries and the ffprobe and ffmpeg programs to analyze, decode and play additional file types.\r\n";
            txtAbout.AppendText(s);
			s = "FFmpeg Copyright © 2000-2026 Fabrice Bellard, et al.\r\n";
            txtAbout.AppendText(s);
			s = "FFmpeg source code available (https://www.ffmpeg.org/download.html)\r\n";
            txtAbout.AppendText(s);
            s = "Licensed under the LGPLv2.1 (LGPL 2.1) https://www.gnu.org/licenses/old-licenses/lgpl-2.1.html\r\n";
            txtAbout.AppendText(s);
            s = "A copy of the licence is in License-LGPL21.txt in the program folder.\r\n";
            txtAbout.AppendText(s);
			
			s =  "\r\n";
            txtAbout.AppendText(s);

		}

        /// <summary>
        /// The rich text box raises this for text it detected as a link, such as the web addresses
        /// in the credits. e.LinkText is the detected text, passed on unchanged.
        /// </summary>
        private void txtAbout_LinkClicked(object sender, LinkClickedEventArgs e)
        {
            modCommon.MediaPlay(e.LinkText);
        }

        private void txtAbout_TextChanged(object sender, EventArgs e)
        {
        }
    }
}
