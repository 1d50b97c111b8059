/*
 * Win32 background mix modes: TRANSPARENT is 1 and OPAQUE is 2.
 */
namespace SharpLibrary.Win32
{
	public enum BackgroundMode
	{
		TRANSPARENT = 1,
		OPAQUE = 2
	}
}
