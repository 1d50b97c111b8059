/*
 * Orientation choice between vertical and horizontal, with Vertical as zero.
 */
namespace SharpLibrary.General
{
	public enum Direction { Vertical, Horizontal }
}
