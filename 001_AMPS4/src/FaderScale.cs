using System;
using System.Drawing;
using Infragistics.Win.UltraWinEditors;

namespace AMPS4
{
	/// <summary>
	/// The fader's colours and scales: the curve box (150 x 60 units, drawn by picFade_Paint at
	/// FaderBoxScale), the six preset boxes (drawn at FaderPresetScale) and the screen's DPI factor.
	/// Skins replace the colours (fade0.png to fade3.png).
	/// </summary>
	internal static class FaderScale
	{
		public static Color cMyFadeBlack = Color.Black;
		public static Color cMyFadeYellow = Color.Olive;
		public static Color cMyFadeRed = Color.Red;
		public static Color cMyFadeBlue = Color.DodgerBlue;

		public static float FaderBoxScale = 1f;
		public static float FaderPresetScale = 1f;

		/// <summary>System DPI over 96, e.g. 1.5 at 144 DPI.</summary>
		public static float FaderDpiScale()
		{
			return ScreenDpi.Value / 96f;
		}

		/// <summary>
		/// Paints the curve box's background at the box scale: the base colour and the tick marks
		/// every 12 units along the bottom, where the curves' ends are dragged.
		/// </summary>
		public static void ApplyFaderLayout(UltraPictureBox picFade)
		{
			if (picFade == null || picFade.Width <= 0 || picFade.Height <= 0)
				return;
			picFade.BackColor = cMyFadeBlack;
			var bmp = new Bitmap(picFade.Width, picFade.Height);
			using (Graphics g = Graphics.FromImage(bmp))
			using (var pen = new Pen(cMyFadeYellow, 1))
			{
				g.Clear(cMyFadeBlack);
				g.ScaleTransform(FaderBoxScale, FaderBoxScale);
				for (int x = 3; x <= 147; x += 12)
					g.DrawLine(pen, x, 56, x, 60);
			}
			Image old = picFade.BackgroundImage;
			picFade.BackgroundImage = bmp;
			if (old != null)
				old.Dispose();
		}
	}
}
