namespace AMPS4
{
	/// <summary>The program's folder and title, as My.Application.Info gives them to VB code.</summary>
	internal static class AppInfo
	{
		public static string DirectoryPath
		{
			get { return System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath); }
		}

		/// <summary>The assembly's title, or the executable's name when it has none.</summary>
		public static string Title
		{
			get
			{
				var title = (System.Reflection.AssemblyTitleAttribute)System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), typeof(System.Reflection.AssemblyTitleAttribute));
				if (title != null && !string.IsNullOrEmpty(title.Title))
					return title.Title;
				return System.IO.Path.GetFileNameWithoutExtension(System.Windows.Forms.Application.ExecutablePath);
			}
		}
	}
}
