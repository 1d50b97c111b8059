using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace AMPS4
{
	/// <summary>
	/// Picks a colour (the notepad's background, the mark colours of Preferences): the picker and
	/// a sample text in the caller's font and colours, which shows the colour as its background,
	/// or as its text colour in text mode. OK keeps the colour, Cancel drops it.
	/// </summary>
	public class frmPickColor : Form
	{
		public bool IsTextMode;
		internal Label lblSample;
		internal UltraColorPicker UltraColorPicker;

		public frmPickColor()
		{
			bool heb = AppState.sDisplayLanguage == "HEB";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(300, 150);
			if (heb)
				RightToLeft = RightToLeft.Yes;
			UltraColorPicker = new UltraColorPicker { Location = new Point(12, 12), Size = new Size(276, 24) };
			lblSample = new Label { Location = new Point(12, 46), Size = new Size(276, 52), BorderStyle = BorderStyle.FixedSingle, TextAlign = ContentAlignment.MiddleCenter, Text = "AaBbCc 123 אבג" };
			var btnOK = new Button { Location = new Point(118, 110), Size = new Size(80, 28), DialogResult = DialogResult.OK, Text = heb ? modCommon.fTranslate.lblOK.Text : "OK" };
			var btnCancel = new Button { Location = new Point(208, 110), Size = new Size(80, 28), DialogResult = DialogResult.Cancel, Text = heb ? modCommon.fTranslate.lblCancel.Text : "Cancel" };
			UltraColorPicker.ColorChanged += (s, e) => ShowSample();
			Load += (s, e) => ShowSample();
			Controls.AddRange(new Control[] { UltraColorPicker, lblSample, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
		}

		private void ShowSample()
		{
			if (IsTextMode)
				lblSample.ForeColor = UltraColorPicker.Color;
			else
				lblSample.BackColor = UltraColorPicker.Color;
		}
	}
}
