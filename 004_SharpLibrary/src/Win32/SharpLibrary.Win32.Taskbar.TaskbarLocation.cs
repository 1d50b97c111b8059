/*
 * Screen edges for the taskbar, from ABE_LEFT 0 through ABE_BOTTOM 3.
 */
namespace SharpLibrary.Win32
{
	public enum TaskBarLocation
	{
		ABE_LEFT = 0,
		ABE_TOP = 1,
		ABE_RIGHT = 2,
		ABE_BOTTOM = 3,
	}
}
