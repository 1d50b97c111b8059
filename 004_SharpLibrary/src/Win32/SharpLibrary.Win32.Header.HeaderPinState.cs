/*
 * Header pin drawing states numbered one to six, with the selected variants last.
 */
namespace SharpLibrary.Win32
{
	public enum HeaderPinState
	{
		Normal = 1,
		Hot = 2,
		Pressed = 3,
		SelectedNormal = 4,
		SelectedHot = 5,
		SelectedPressed = 6
	}
}
