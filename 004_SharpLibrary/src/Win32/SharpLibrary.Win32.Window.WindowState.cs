/*
 * Window caption states: Active is one and Inactive is two.
 */
namespace SharpLibrary.Win32
{
	public enum WindowState
	{
		Active = 1,
		Inactive = 2
	}
}
