/*
 * Field order matches the Win32 RECT layout, so keep left, top, right, bottom in sequence.
 */
namespace SharpLibrary.Win32
{
	public struct RECT
	{
		public int left;
		public int top;
		public int right;
		public int bottom;
	}
}
