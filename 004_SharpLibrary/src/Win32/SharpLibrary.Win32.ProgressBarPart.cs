/*
 * Progress bar parts to draw: background zero, foreground one.
 */
namespace SharpLibrary.Win32
{
	public enum ProgressBarPart
	{
		Background = 0,
		Foreground = 1
	}
}
