namespace SharpLibrary.Win32
{
	/// <summary>
	/// A utility class for doing things dependent on the current OS-version
	/// </summary>
	public class OSVersion
	{	
		/// <summary>
		/// Always returns true, so checks built on it never take a pre-XP branch.
		/// </summary>
		public static bool IsWindowsXPBased() => true;
	}
}
