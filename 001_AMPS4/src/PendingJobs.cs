using System;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The screens of the main window's jobs that are in no part and that later issues write (see
	/// README, "AMPS4"): each stands here with only the members its caller names, so that the
	/// program builds; opening one says that its job is not written yet.
	/// </summary>
	internal static class Pending
	{
		public static NotImplementedException Job(string what)
		{
			return new NotImplementedException(what + " is not written yet: it is a job of the main window that a later issue adds.");
		}
	}

	public class frmNotes : Form
	{
		public string sTargetString, sTargetTitle;
		public bool bReadOnly, bSaved;
		internal RichTextBox RichText;
		public frmNotes()
		{
			throw Pending.Job("frmNotes");
		}
	}

	public class frmLyricsBrowse : Form
	{
		public string sTargetString, sTargetTitle, sTargetPath;
		public bool bSavePath;
		public frmLyricsBrowse()
		{
			throw Pending.Job("frmLyricsBrowse");
		}
	}

	public class frmLyrics : Form
	{
		public string sTargetTitle, sTargetPath;
		public frmLyrics()
		{
			throw Pending.Job("frmLyrics");
		}
	}
}
