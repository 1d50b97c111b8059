/*
 * Spin arrow directions numbered one to four: up, down, right, left.
 */
namespace SharpLibrary.Win32
{
	public enum SpinType
	{
		Up = 1,
		Down = 2,
		Right = 3,
		Left = 4
	}
}
