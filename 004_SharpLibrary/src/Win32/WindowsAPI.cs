using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace SharpLibrary.Win32
{
	/// <summary>
	/// A whole bunch of dll-imports to use in the explorerbar code
	/// </summary>
	public class WindowsAPI
	{
		#region DLL Imports

		[DllImport("kernel32.dll")]
		public static extern IntPtr LoadLibrary(string libraryName);

		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr LoadLibraryEx(string path, IntPtr hFile, LoadLibraryFlags flags);

		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr FindResource(IntPtr hModule, IntPtr resourceID, IntPtr type);

		/// <summary>
		/// This overload passes the type as a string name instead of an integer id.
		/// </summary>
		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr FindResource(IntPtr hModule, IntPtr resourceID, string resourceName);

		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern int SizeofResource(IntPtr hModule, IntPtr hResource);

		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr LoadResource(IntPtr hModule, IntPtr hResource);

		/// <summary>
		/// Copies size bytes; both pointers must cover at least that many bytes.
		/// </summary>
		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern void RtlMoveMemory(IntPtr pDest, IntPtr pSource, int size);

		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern int FreeLibrary(IntPtr hModule);

		[DllImport("kernel32.dll", CharSet=CharSet.Auto)]
		public static extern int FreeResource(IntPtr hResource);

		[DllImport("gdi32.dll")]
		public static extern int SelectClipRgn(IntPtr hDC, IntPtr hRgn);

		[DllImport("uxtheme.dll")]
		public static extern int SetWindowTheme(IntPtr hWnd, StringBuilder AppID, StringBuilder ClassID);

		[DllImport("uxtheme.dll")]
		public static extern int IsThemeActive();

		[DllImport("uxtheme.dll")]
		public static extern int IsAppThemed();

		/// <summary>
		/// bitmapID should be a value from MAKEINTRESOURCE.
		/// </summary>
		[DllImport("user32.dll", CharSet=CharSet.Auto)]
		public static extern IntPtr LoadBitmap(IntPtr hInstance, int bitmapID);

		#endregion
		#region Static members
		/// <summary>
		/// Converts a resource-id to a valid argument to methods
		/// accepting a resource id. Corresponds to the c-macro MAKEINTRESOURCE
		/// </summary>
		public static int MAKEINTRESOURCE(int res)
		{
			// Keeps only the low 16 bits, so 65541 becomes 5.
			return 65535 & res;
		}

		/// <summary>
		/// Loaded once and kept for the life of the process; nothing here frees it.
		/// </summary>
		private static IntPtr hThemeDLL = IntPtr.Zero;
 
		/// <summary>
		/// True only when Uxtheme.dll loads and both the theme is active and the app is themed.
		/// </summary>
		public static bool IsWindowsXPThemeEnabled()
		{
			// go straight off if an OS that doesn't have XP Themes!
			if (!OSVersion.IsWindowsXPBased())
				return false;
 
			// Load Uxtheme.dll and retrieve handle
			if (hThemeDLL == IntPtr.Zero)
				hThemeDLL = WindowsAPI.LoadLibrary("Uxtheme.dll");
 
			// A failed load is not cached, so the next call tries again.
			if (hThemeDLL == IntPtr.Zero)
				return false;
 
			// call two uxtheme.dll methods to determine status.
			return (WindowsAPI.IsThemeActive() != 0) && (WindowsAPI.IsAppThemed() != 0);
		}
		#endregion
	}
}
