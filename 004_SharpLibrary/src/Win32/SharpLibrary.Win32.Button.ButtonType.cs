/*
 * Button kinds numbered from one: push button, radio button, check box.
 */
namespace SharpLibrary.Win32
{
	public enum ButtonType
	{
		PushButton = 1,
		RadioButton = 2,
		CheckBox = 3
	}
}
