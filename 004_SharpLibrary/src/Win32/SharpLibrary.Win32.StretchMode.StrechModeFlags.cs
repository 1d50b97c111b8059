/*
 * Win32 stretch modes; MAXSTRETCHBLTMODE equals HALFTONE, both four.
 */
namespace SharpLibrary.Win32
{
	public enum StrechModeFlags
	{
		BLACKONWHITE = 1,
		WHITEONBLACK = 2,
		COLORONCOLOR = 3,
		HALFTONE = 4,
		MAXSTRETCHBLTMODE = 4
	}
}
