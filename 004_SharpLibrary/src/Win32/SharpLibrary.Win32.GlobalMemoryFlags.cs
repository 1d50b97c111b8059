/*
 * Win32 global memory allocation flag bits, meant to be combined with bitwise OR.
 */
namespace SharpLibrary.Win32
{
	public enum GlobalMemoryFlags
	{
		GMEM_FIXED = 0X0000,
		GMEM_MOVEABLE = 0X0002,
		GMEM_NOCOMPACT = 0X0010,
		GMEM_NODISCARD = 0X0020,
		GMEM_ZEROINIT = 0X0040,
		/// <summary>
		/// Combined values: GPTR is 0x0000|0x0040 = 0x0040, and GHND is 0x0002|0x0040 = 0x0042.
		/// </summary>
		GPTR = (GMEM_FIXED | GMEM_ZEROINIT),
		GHND = (GMEM_MOVEABLE | GMEM_ZEROINIT),
		GMEM_MODIFY = 0X0080,
		GMEM_LOCKCOUNT = 0X00ff,
		GMEM_DISCARDABLE = 0x0100,
		GMEM_LOWER = 0x1000,
		/// <summary>
		/// Shares 0x1000 with GMEM_LOWER, as the 0x2000 and 0x4000 pairs below also do, so
		/// converting such a value to text may yield either name.
		/// </summary>
		GMEM_NOT_BANKED = 0X1000,
		GMEM_DDESHARE = 0x2000,
		GMEM_SHARE = 0x2000,
		GMEM_DISCARDED = 0X4000,
		GMEM_NOTIFY = 0X4000,
		GMEM_VALID_FLAGS = 0x7f72,
		GMEM_INVALID_HANDLE = 0x8000
	}
}
