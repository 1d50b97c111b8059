/*
 * Win32 bitmap header compression codes, from BI_RGB 0 to BI_PNG 5.
 */
namespace SharpLibrary.Win32
{
	public enum BitmapCompression
	{
		BI_RGB = 0,
		BI_RLE8 = 1,
		BI_RLE4 = 2,
		BI_BITFIELDS = 3,
		BI_JPEG = 4,
		BI_PNG = 5
	}
}
