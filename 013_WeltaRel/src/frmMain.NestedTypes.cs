/*
 * Helper types nested in the main form: two identically shaped pairs of album and artist string
 * lists, a borderless, top-most form kept out of the taskbar that is named as a splitter preview
 * bar, and a struct of four ints in Left, Top, Right, Bottom order.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Security.AccessControl;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.Win32;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
	public partial class frmMain : Form
	{
		private sealed class DictionarySnapshot
		{
			public List<string> Albums = new List<string>();

			public List<string> Artists = new List<string>();
		}

		private sealed class DictionaryResult
		{
			public List<string> Albums = new List<string>();

			public List<string> Artists = new List<string>();
		}

		private sealed class SplitterPreviewBar : Form
		{
			public SplitterPreviewBar()
			{
				base.FormBorderStyle = FormBorderStyle.None;
				base.ShowInTaskbar = false;
				base.StartPosition = FormStartPosition.Manual;
				base.MinimumSize = new Size(1, 1);
				base.TopMost = true;
			}

			/// <summary>
			/// Show then leaves the currently active window focused instead of activating this bar.
			/// </summary>
			protected override bool ShowWithoutActivation => true;

			protected override CreateParams CreateParams
			{
				get
				{
					CreateParams createParams = base.CreateParams;
					// Extra extended window-style bits are OR'd onto the base CreateParams before
					// the window handle is created.
					createParams.ExStyle |= 134217856;
					createParams.ExStyle |= 32;
					return createParams;
				}
			}
		}

		private struct RECT
		{
			public int Left;

			public int Top;

			public int Right;

			public int Bottom;
		}
	}
}
