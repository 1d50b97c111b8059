using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The metadata level (Options/MetadataLevel), asked the first time a job needs it (adding
	/// tracks, the music scan, a Dancebook lookup): OK saves the level chosen, Cancel leaves it
	/// undecided.
	/// </summary>
	public class frmMetadataLevel : Form
	{
		internal MetadataLevelPicker picker;

		public frmMetadataLevel(bool firstUse)
		{
			Name = "frmMetadataLevel";
			Text = "Functional Metadata Level";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(440, 200);
			picker = new MetadataLevelPicker { Location = new Point(12, 12), Size = new Size(416, 140) };
			if (firstUse)
				picker.Intro = "How should AMPS get details for the tracks you add?";
			picker.Level = AppState.MetadataLevel >= 0 ? AppState.MetadataLevel : 1;
			var btnOK = new Button { Location = new Point(242, 162), Size = new Size(90, 28), Text = "OK", DialogResult = DialogResult.OK };
			var btnCancel = new Button { Location = new Point(338, 162), Size = new Size(90, 28), Text = "Cancel", DialogResult = DialogResult.Cancel };
			btnOK.Click += (s, e) => modTasks.SaveMetadataLevel(picker.Level);
			Controls.AddRange(new Control[] { picker, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			Load += (s, e) => modTranslation.ApplyTranslation(this);
		}
	}
}
