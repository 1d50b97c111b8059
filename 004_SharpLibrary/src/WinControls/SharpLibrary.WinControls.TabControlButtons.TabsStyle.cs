/*
 * Tab drawing styles, numbered from None zero through OneNoteCustom eleven.
 */
namespace SharpLibrary.WinControls
{
	public enum TabsStyle
	{
		None,
		Standard,
		Document,
		Flat,
		HighContrast,
		Office2003,
		XPTheme,
		CustomImages,
		OneNote,
		OneNoteLuna,
		OneNoteSystem,
		OneNoteCustom
	}
}
