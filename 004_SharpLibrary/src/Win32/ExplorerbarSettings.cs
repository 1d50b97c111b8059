using System.Drawing;
using System.Windows.Forms;

namespace SharpLibrary.Win32
{
	/// <summary>
	/// Holds settings for certain bitmaps used in the explorerbar rendering
	/// </summary>
	public class ExplorerBarSettings
	{
		/// <summary>
		/// Each bitmap setting is null until assigned; this class never creates them.
		/// </summary>
		public BitmapSettings BackgroundBitmapSettings;
		public BitmapSettings SpecialHeaderPanelBitmapSettings;
		public BitmapSettings NormalHeaderPanelBitmapSettings;



	}

	/// <summary>
	/// Holds info about bitmaps shown in the explorer bar
	/// </summary>
	public class BitmapSettings
	{
		public int BitmapID;
		public StretchMode StretchMode;
		public Bitmap Bitmap;
		public Color TransparentColor;
		public int Width;
		public int Height;
		public SizeMode SizeMode;
		public bool Mirrored;
	}
}
