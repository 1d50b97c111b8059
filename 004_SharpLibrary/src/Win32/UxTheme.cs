/*
 * Imports uxtheme.dll calls and paints theme parts for a track and its thumb onto a GDI+ Graphics
 * through its device context, using a theme handle the caller opens and closes.
 */
using System;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Windows.Forms;

namespace SharpLibrary.Win32
{
	public class UxTheme
	{
		[DllImport("uxtheme.dll", EntryPoint="OpenThemeData")]
		public static extern IntPtr OpenThemeData(IntPtr hwnd, [MarshalAs(UnmanagedType.LPWStr)] string pszClassList);

		[DllImport("uxtheme.dll", EntryPoint="CloseThemeData")]
		public static extern int CloseThemeData(IntPtr hTheme);

		[DllImport("uxtheme.dll", EntryPoint="DrawThemeBackground")]
		public static extern int DrawThemeBackground(IntPtr hTheme, IntPtr hdc, int iPartId,
			int iStateId, ref RECT pRect, ref RECT pClipRect);

		public static RECT RECTFromRectangle(Rectangle rect)
		{
			RECT r = new RECT();
			r.left = rect.Left;
			r.top = rect.Top;
			r.right = rect.Right;
			r.bottom = rect.Bottom;
			return r;
		}
		public static void DrawTrackBackBackground(IntPtr hTheme, Graphics g, Rectangle bounds, Orientation orientation)
		{
			// GetHdc locks the Graphics for GDI+ drawing until ReleaseHdc, so the release must
			// follow the native draw.
			IntPtr hdc = g.GetHdc();
			RECT r = RECTFromRectangle(bounds);
			DrawThemeBackground(hTheme, hdc, (orientation == Orientation.Horizontal ? 1 : 2), 1, ref r, ref r);
			g.ReleaseHdc(hdc);
		}
		public static void DrawTrackBackThumb(IntPtr hTheme, Graphics g, Rectangle bounds, Orientation orientation, DrawState drawState)
		{
			// State id is the enum ordinal plus one, with Disable bumped one further, so it skips
			// the id after its position.
			int state = (int)drawState + 1;
			if (drawState == DrawState.Disable)
				state++;

			int part = (orientation == Orientation.Horizontal ? 4 : 8);
			// A thumb thinner than 24 pixels across picks an alternate part, e.g. horizontal with
			// height 20 gives part 3.
			if (orientation == Orientation.Horizontal && bounds.Height < 24)
				part = 3;
			else if (orientation == Orientation.Vertical && bounds.Width < 24)
				part = 6;

			IntPtr hdc = g.GetHdc();
			RECT r = RECTFromRectangle(bounds);
			DrawThemeBackground(hTheme, hdc, part, state, ref r, ref r);
			g.ReleaseHdc(hdc);
		}

	}
}
