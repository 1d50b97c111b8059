namespace AMPS4
{
	/// <summary>Helpers the main window and the live forms share.</summary>
	internal static class modMain
	{
		/// <summary>The value of a key in a flat JSON payload (the live events' format), "" when absent.</summary>
		public static string ExtractJsonString(string payload, string key)
		{
			return frmLiveTrackInfo.ExtractJsonString(payload, key);
		}

		/// <summary>A grid column's saved width (Options section "ColumnSize", key "&lt;grid&gt;.&lt;column&gt;").</summary>
		public static int ReadColumnSize(string grid, string column, int defaultWidth)
		{
			int width;
			if (int.TryParse(modReg.ReadSetting("ColumnSize", grid + "." + column, defaultWidth.ToString()), out width) && width > 0)
				return width;
			return defaultWidth;
		}

		public static void SaveColumnSize(string grid, string column, int width)
		{
			modReg.WriteSetting("ColumnSize", grid + "." + column, width.ToString());
		}
	}
}
