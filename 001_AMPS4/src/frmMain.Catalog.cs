using System;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// Tools menu: the dance catalog's key matching (for the selected tracks) and batch update (for
	/// every track the library shows), and the duplicate finder.
	/// </summary>
	public partial class frmMain
	{
		private void mnuToolsDanceKeys_Click(object sender, EventArgs e)
		{
			ShowDanceKeyTool(false);
		}

		private void mnuToolsDanceKeyBulk_Click(object sender, EventArgs e)
		{
			ShowDanceKeyTool(true);
		}

		private void ShowDanceKeyTool(bool bulk)
		{
			if (library.Loading)
				return;

			using (var fDanceKey = new frmDanceKey(bulk))
			{
				if ((AppState.sDisplayLanguage ?? "") == "HEB")
					fDanceKey.RightToLeft = RightToLeft.Yes;
				fDanceKey.ShowDialog(this);
			}
		}

		private void mnuToolsDuplicates_Click(object sender, EventArgs e)
		{
			if (library.Loading)
				return;

			using (var fDuplicates = new frmDuplicates())
			{
				if ((AppState.sDisplayLanguage ?? "") == "HEB")
					fDuplicates.RightToLeft = RightToLeft.Yes;
				fDuplicates.ShowDialog(this);
			}
		}
	}
}
