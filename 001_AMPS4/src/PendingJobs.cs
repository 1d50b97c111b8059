using System;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The jobs of the main window that later issues write (see README, "AMPS4"): each job's
	/// screen that is in no part stands here with only the members its caller names, so that the
	/// program builds; opening one says that it is not written yet.
	/// </summary>
	internal static class Pending
	{
		public static NotImplementedException Job(string what)
		{
			return new NotImplementedException(what + " is not written yet: it is a job of the main window that a later issue adds.");
		}
	}

	public class frmScanWiz : Form
	{
		public frmScanWiz()
		{
			throw Pending.Job("frmScanWiz");
		}
	}

	public class frmEntryAdd : Form
	{
		public frmEntryAdd()
		{
			throw Pending.Job("frmEntryAdd");
		}
	}

	public class frmDataValidate : Form
	{
		public frmDataValidate()
		{
			throw Pending.Job("frmDataValidate");
		}
	}

	public class frmFI_any : Form
	{
		public frmFI_any()
		{
			throw Pending.Job("frmFI_any");
		}
	}

	public class frmFI_mp3 : Form
	{
		public frmFI_mp3()
		{
			throw Pending.Job("frmFI_mp3");
		}
	}

	public class frmCustSkin : Form
	{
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

	public class frmPickCategories : Form
	{
		public frmPickCategories()
		{
			throw Pending.Job("frmPickCategories");
		}
	}

	public class frmDTWizard : Form
	{
		public frmDTWizard()
		{
			throw Pending.Job("frmDTWizard");
		}
	}

	public class frmPickColor : Form
	{
		public frmPickColor()
		{
			throw Pending.Job("frmPickColor");
		}
	}

	public class frmCustLogo : Form
	{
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
		public frmLoadLayout()
		{
			throw Pending.Job("frmLoadLayout");
		}
	}

	public class frmSaveLayout : Form
	{
		public frmSaveLayout()
		{
			throw Pending.Job("frmSaveLayout");
		}
	}

	public class frmPrint : Form
	{
		public frmPrint()
		{
			throw Pending.Job("frmPrint");
		}
	}

	public class frmPlayHistoryNew : Form
	{
		public frmPlayHistoryNew()
		{
			throw Pending.Job("frmPlayHistoryNew");
		}
	}

	public class frmLive : Form
	{
		public frmLive()
		{
			throw Pending.Job("frmLive");
		}
	}

	public class frmTips : Form
	{
		public frmTips()
		{
			throw Pending.Job("frmTips");
		}
	}

	public class frmFileWizard : Form
	{
		public frmFileWizard()
		{
			throw Pending.Job("frmFileWizard");
		}
	}

	public class frmDancebookFieldSelect : Form
	{
		public frmDancebookFieldSelect()
		{
			throw Pending.Job("frmDancebookFieldSelect");
		}
	}

	public class frmNotify4 : Form
	{
		public frmNotify4()
		{
			throw Pending.Job("frmNotify4");
		}
	}

	public class frmVolumeScan : Form
	{
		public frmVolumeScan()
		{
			throw Pending.Job("frmVolumeScan");
		}
	}

	public class frmVMMTitles : Form
	{
		public frmVMMTitles()
		{
			throw Pending.Job("frmVMMTitles");
		}
	}

	public class frmTranscodeBatch : Form
	{
		public frmTranscodeBatch()
		{
			throw Pending.Job("frmTranscodeBatch");
		}
	}

	public class frmRandomAdd : Form
	{
		public frmRandomAdd()
		{
			throw Pending.Job("frmRandomAdd");
		}
	}

	public class frmParamsWizard : Form
	{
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

	public class frmMetadataLevel : Form
	{
		public frmMetadataLevel()
		{
			throw Pending.Job("frmMetadataLevel");
		}
	}

	public class frmLyricsWiz : Form
	{
		public frmLyricsWiz()
		{
			throw Pending.Job("frmLyricsWiz");
		}
	}

	public class frmHistory : Form
	{
		public frmHistory()
		{
			throw Pending.Job("frmHistory");
		}
	}

	public class frmDateWiz : Form
	{
		public frmDateWiz()
		{
			throw Pending.Job("frmDateWiz");
		}
	}

	public class frmCustMiniFx : Form
	{
		public frmCustMiniFx()
		{
			throw Pending.Job("frmCustMiniFx");
		}
	}

	public class frmConfirm1 : Form
	{
		public frmConfirm1()
		{
			throw Pending.Job("frmConfirm1");
		}
	}

	public class frmBulkFile : Form
	{
		public frmBulkFile()
		{
			throw Pending.Job("frmBulkFile");
		}
	}

	public class frmAnalyticsNew : Form
	{
		public frmAnalyticsNew()
		{
			throw Pending.Job("frmAnalyticsNew");
		}
	}

	public class frmVMMCatalog : Form
	{
		public frmVMMCatalog()
		{
			throw Pending.Job("frmVMMCatalog");
		}
	}

	public class frmTagScan : Form
	{
		public frmTagScan()
		{
			throw Pending.Job("frmTagScan");
		}
	}

	public class frmPlayMedia : Form
	{
		public frmPlayMedia()
		{
			throw Pending.Job("frmPlayMedia");
		}
	}

	public class frmNotes : Form
	{
		public frmNotes()
		{
			throw Pending.Job("frmNotes");
		}
	}

	public class frmMoreInfo : Form
	{
		public frmMoreInfo()
		{
			throw Pending.Job("frmMoreInfo");
		}
	}

	public class frmLyricsBrowse : Form
	{
		public frmLyricsBrowse()
		{
			throw Pending.Job("frmLyricsBrowse");
		}
	}

	public class frmLyrics : Form
	{
		public frmLyrics()
		{
			throw Pending.Job("frmLyrics");
		}
	}
}
