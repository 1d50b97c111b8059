/*
 * Win32 DIB color-table usage: RGB values 0, palette indices 1.
 */
namespace SharpLibrary.Win32
{
	public enum DIBUsage
	{
		DIB_RGB_COLORS = 0,
		DIB_PAL_COLORS = 1
	}
}
