using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace AMPS4
{
	/// <summary>
	/// Small bitmaps for AMPS's custom toolbar buttons, so toggles draw in the standard Windows visual style.
	/// </summary>
	internal static class ToolbarIcons
	{
		public static Bitmap CheckBox(bool isChecked, Size size)
		{
			// A size below 8 in either dimension falls back to 16 by 16.
			if (size.Width < 8 || size.Height < 8)
				size = new Size(16, 16);

			CheckBoxState state = isChecked
				? CheckBoxState.CheckedNormal
				: CheckBoxState.UncheckedNormal;

			var bitmap = new Bitmap(size.Width, size.Height);
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.Transparent);
				Size glyphSize = CheckBoxRenderer.GetGlyphSize(g, state);
				// Centred, but clamped at 0, so a glyph larger than the bitmap is cut off on the
				// right and bottom.
				Point location = new Point(
					System.Math.Max(0, (size.Width - glyphSize.Width) / 2),
					System.Math.Max(0, (size.Height - glyphSize.Height) / 2));
				CheckBoxRenderer.DrawCheckBox(g, location, state);
			}

			return bitmap;
		}
	}
}
