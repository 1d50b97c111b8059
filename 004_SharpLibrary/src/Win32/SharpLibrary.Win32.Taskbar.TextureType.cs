/*
 * Themed dialog texture flags; ETDT_ENABLETAB combines 0x2|0x4 into 0x6.
 */
namespace SharpLibrary.Win32
{
	internal enum TextureType
	{
		ETDT_DISABLE = 0x00000001,
		ETDT_ENABLE = 0x00000002,
		ETDT_USETABTEXTURE = 0x00000004,
		ETDT_ENABLETAB = (ETDT_ENABLE  | ETDT_USETABTEXTURE),
	}
}
