/*
 * Bit flags for flipping, where Horizontal|Vertical gives 3, flipping both axes.
 */
namespace SharpLibrary.WinControls
{
	using System;

	[Flags] public enum FlipType
	{
		None = 0,
		Horizontal = 1,
		Vertical = 2,
	}
}
