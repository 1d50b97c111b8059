/*
 * Win32 LoadLibraryEx option bits, which can be combined with bitwise OR.
 */
namespace SharpLibrary.Win32
{
	public enum LoadLibraryFlags
	{
		DONT_RESOLVE_DLL_REFERENCES = 0x1,
		LOAD_LIBRARY_AS_DATAFILE = 0x2,
		LOAD_WITH_ALTERED_SEARCH_PATH = 0x8,
		LOAD_IGNORE_CODE_AUTHZ_LEVEL = 0x10,
	}
}
