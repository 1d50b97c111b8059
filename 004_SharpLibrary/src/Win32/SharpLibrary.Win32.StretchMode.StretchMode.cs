/*
 * Stretch modes; only Bitmap32Bits, value zero, is defined.
 */
namespace SharpLibrary.Win32
{
	public enum StretchMode
	{
		Bitmap32Bits = 0,
	}
}
