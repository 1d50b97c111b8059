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

	public class frmDataValidate : Form
	{
		internal CheckBox chkFileDir, chkFileExt, chkRecursive, chkPlayLength, chkPlayModf;
		public frmDataValidate()
		{
			throw Pending.Job("frmDataValidate");
		}
	}

	public class frmCustSkin : Form
	{
		public bool bRestart;
		public frmCustSkin()
		{
			throw Pending.Job("frmCustSkin");
		}
	}

	public class frmAbout : Form
	{
		public frmAbout()
		{
			throw Pending.Job("frmAbout");
		}
	}

	public class frmDTWizard : Form
	{
		public frmDTWizard()
		{
			throw Pending.Job("frmDTWizard");
		}
	}

	public class frmCustLogo : Form
	{
		public bool bDirty;
		internal TextBox txtLogoPath;
		public frmCustLogo()
		{
			throw Pending.Job("frmCustLogo");
		}
	}

	public class frmTTCWizard : Form
	{
		public frmTTCWizard()
		{
			throw Pending.Job("frmTTCWizard");
		}
	}

	public class frmToolsOptions : Form
	{
		public bool bUDFDirty, bTypeDirty, bCatsDirty, bGroupDirty;
		internal TenTec.Windows.iGridLib.iGrid iGridUDF, iGridTypes, iGridCats, iGridPaths;
		internal Infragistics.Win.UltraWinTabControl.UltraTabControl uTabOptions;
		public frmToolsOptions()
		{
			throw Pending.Job("frmToolsOptions");
		}
	}

	public class frmExpertSettings : Form
	{
		public frmExpertSettings()
		{
			throw Pending.Job("frmExpertSettings");
		}
	}

	public class frmLoadLayout : Form
	{
		public string myLayout;
		public frmLoadLayout()
		{
			throw Pending.Job("frmLoadLayout");
		}
	}

	public class frmSaveLayout : Form
	{
		internal TextBox txtName;
		public frmSaveLayout()
		{
			throw Pending.Job("frmSaveLayout");
		}
	}

	public class frmPrint : Form
	{
		internal RadioButton rbHistory0, rbHistory2, rbPlaylist2;
		public frmPrint()
		{
			throw Pending.Job("frmPrint");
		}
	}

	public class frmPlayHistoryNew : Form
	{
		internal TenTec.Windows.iGridLib.iGrid iGridHistory;
		public frmPlayHistoryNew()
		{
			throw Pending.Job("frmPlayHistoryNew");
		}
	}

	public class frmTips : Form
	{
		public static void CheckForNewTips(string file) { throw Pending.Job("frmTips"); }
		public frmTips()
		{
			throw Pending.Job("frmTips");
		}
	}

	public class frmNotify4 : Form
	{
		public frmNotify4()
		{
			throw Pending.Job("frmNotify4");
		}
	}

	public class frmVMMTitles : Form
	{
		public frmVMMTitles()
		{
			throw Pending.Job("frmVMMTitles");
		}
	}

	public class frmParamsWizard : Form
	{
		public int GroupCount;
		public int TargetGroupID;
		public string action = "";
		public frmParamsWizard()
		{
			throw Pending.Job("frmParamsWizard");
		}
	}

	public class frmPanelDesignerWarning : Form
	{
		public frmPanelDesignerWarning()
		{
			throw Pending.Job("frmPanelDesignerWarning");
		}
	}

	public class frmPanelDesign : Form
	{
		public frmPanelDesign()
		{
			throw Pending.Job("frmPanelDesign");
		}
	}

	public class frmLyricsWiz : Form
	{
		internal SplitContainer SplitContainer1;
		internal Panel pnlEnglish, pnlHebrew;
		internal RichTextBox rTextLyrics1, rTextNotes1, rTextNotes2;
		public frmLyricsWiz()
		{
			throw Pending.Job("frmLyricsWiz");
		}
	}

	public class frmDateWiz : Form
	{
		public frmDateWiz()
		{
			throw Pending.Job("frmDateWiz");
		}
	}

	public class frmAnalyticsNew : Form
	{
		public bool bReady;
		public void PrepareGrid() { }
		public void GridAddRow(object dbKey, object name, object playHistory) { }
		public frmAnalyticsNew()
		{
			throw Pending.Job("frmAnalyticsNew");
		}
	}

	public class frmVMMCatalog : Form
	{
		public bool bReady;
		public void PrepareGrid() { }
		public void GridAddRow(TenTec.Windows.iGridLib.iGRow row) { }
		public frmVMMCatalog()
		{
			throw Pending.Job("frmVMMCatalog");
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
