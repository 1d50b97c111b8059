/*
 * Mirrors the Win32 ABC character-width layout: A and C signed, B unsigned.
 */
namespace SharpLibrary.Win32
{
	public struct ABC
	{
		public int abcA;
		public uint abcB;
		public int abcC;
	}
}
