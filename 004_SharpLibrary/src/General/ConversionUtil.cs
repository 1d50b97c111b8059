using System.Drawing;
using System.Windows.Forms;
using SharpLibrary.Win32;

namespace SharpLibrary.General
{
	public class ConversionUtil
	{
		/// <summary>
		/// Only static members, so no instances are made.
		/// </summary>
		private ConversionUtil()
		{
		}

		/// <summary>
		/// Creates a Rectangle object out of a rectangle-struct
		/// </summary>
		public static Rectangle RectangleFromRECT(RECT rc)
		{
			Rectangle bounds;
			// Width is right minus left, so left 10 and right 40 give width 30.
			bounds = new Rectangle(rc.left, rc.top, rc.right - rc.left, rc.bottom - rc.top);
			return bounds;
		}

		/// <summary>
		/// Creates a normalized rectangle object out of a rectangle-struct. The normalized rectangle
		/// have top-left at (0, 0).
		/// </summary>
		public static Rectangle NormalizedRectangleFromRECT(RECT rc)
		{
			Rectangle bounds;
			// Keeps the size but drops the offset, so (5, 5, 25, 15) becomes (0, 0, 20, 10).
			bounds = new Rectangle(0, 0, rc.right - rc.left, rc.bottom - rc.top);
			return bounds;
		}

		/// <summary>
		/// Creates a struct out of a Rectangle object
		/// </summary>
		public static RECT RECTFromRectangle(Rectangle rc)
		{
			RECT bounds = new RECT();

			bounds.left = rc.Left;
			bounds.top = rc.Top;
			// Left plus Width equals rc.Right.
			bounds.right = rc.Left + rc.Width;
			bounds.bottom = rc.Top + rc.Height;

			return bounds;
		}
	}
}
