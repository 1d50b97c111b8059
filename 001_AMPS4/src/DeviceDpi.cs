using System;
using System.Drawing;

namespace AMPS4
{
	/// <summary>
	/// The screen's DPI, which the forms read as Control.DeviceDpi (.NET 4.7): Mono's Windows Forms
	/// has no DeviceDpi, so the forms that read it take this one, the system DPI (96 = 100 %).
	/// </summary>
	internal static class ScreenDpi
	{
		private static int dpi;

		public static int Value
		{
			get
			{
				if (dpi == 0)
				{
					try
					{
						using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
							dpi = (int)Math.Round(g.DpiX);
					}
					catch (Exception)
					{
						dpi = 96;
					}
				}
				return dpi;
			}
		}
	}

	public partial class frmMain
	{
		private new int DeviceDpi => ScreenDpi.Value;
	}

	public partial class frmPreferences
	{
		private new int DeviceDpi => ScreenDpi.Value;
	}

	public partial class frmCatalogLookup
	{
		private new int DeviceDpi => ScreenDpi.Value;
	}
}
