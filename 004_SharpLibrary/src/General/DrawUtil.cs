using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SharpLibrary.General
{
	public class DrawUtil
	{
		/// <summary>
		/// Returns true if the control exist and also have a valid window handle
		/// </summary>
		public static bool IsValidWindowObject(Control ctrl)
		{
			// IsHandleCreated is false before the handle exists and after it is destroyed.
			return ctrl != null && ctrl.IsHandleCreated;
		}

		public static void DrawImageDisabled(Graphics g, Image img, int x, int y, int w, int h)
		{
			// A null image draws nothing; any other image is drawn unchanged, scaled to w by h.
			if (img != null)
				g.DrawImage(img, x, y, w, h);
		}
	}
}
