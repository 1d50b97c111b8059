/*
 * Drawing states numbered from zero: Normal, Hot, Pressed, Disable, Focus.
 */
namespace SharpLibrary.Win32
{
	public enum DrawState
	{
		Normal = 0,
		Hot = 1,
		Pressed = 2,
		Disable = 3,
		Focus = 4
	}
}
