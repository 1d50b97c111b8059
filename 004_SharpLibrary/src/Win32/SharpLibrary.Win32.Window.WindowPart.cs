/*
 * Window parts to draw; SmallCloseButton jumps straight to nineteen.
 */
namespace SharpLibrary.Win32
{
	public enum WindowPart
	{
		Caption = 1,
		SmallCaption = 2,
		SmallCloseButton = 19
	}
}
