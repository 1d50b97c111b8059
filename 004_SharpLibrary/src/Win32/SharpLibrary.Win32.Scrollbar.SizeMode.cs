/*
 * Scrollbar size modes; only Normal, value zero, is defined.
 */
namespace SharpLibrary.Win32
{
	public enum SizeMode
	{
		Normal = 0
	}
}
