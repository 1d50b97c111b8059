namespace WeltaRel
{
	internal static class AppInfo
	{
		public static string DirectoryPath
		{
			get
			{
				// GetDirectoryName removes the file name, so the path returned is the folder that
				// holds the executable.
				return global::System.IO.Path.GetDirectoryName(global::System.Windows.Forms.Application.ExecutablePath);
			}
		}

		public static string ProductName
		{
			get
			{
				return global::System.Windows.Forms.Application.ProductName;
			}
		}

		public static string Title
		{
			get
			{
				global::System.Reflection.AssemblyTitleAttribute assemblyTitleAttribute = (global::System.Reflection.AssemblyTitleAttribute)global::System.Attribute.GetCustomAttribute(global::System.Reflection.Assembly.GetExecutingAssembly(), typeof(global::System.Reflection.AssemblyTitleAttribute));
				string result;
				// A title attribute that is present but empty counts as missing, so the
				// executable's file name without its extension is used instead.
				if (assemblyTitleAttribute != null && !string.IsNullOrEmpty(assemblyTitleAttribute.Title))
				{
					result = assemblyTitleAttribute.Title;
				}
				else
				{
					result = global::System.IO.Path.GetFileNameWithoutExtension(global::System.Windows.Forms.Application.ExecutablePath);
				}
				return result;
			}
		}

		public static string Copyright
		{
			get
			{
				global::System.Reflection.AssemblyCopyrightAttribute assemblyCopyrightAttribute = (global::System.Reflection.AssemblyCopyrightAttribute)global::System.Attribute.GetCustomAttribute(global::System.Reflection.Assembly.GetExecutingAssembly(), typeof(global::System.Reflection.AssemblyCopyrightAttribute));
				string result;
				if (assemblyCopyrightAttribute != null)
				{
					result = assemblyCopyrightAttribute.Copyright;
				}
				else
				{
					result = "";
				}
				return result;
			}
		}
	}
}
