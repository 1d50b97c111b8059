using System;
using System.IO;
using System.Windows.Forms;
using System.Reflection;

namespace BELVEDOR
{
    static class AppInfo
    {
        public static string DirectoryPath
        {
            get { return Path.GetDirectoryName(Application.ExecutablePath); }
        }

        public static string ProductName
        {
            get { return Application.ProductName; }
        }

        public static string Title
        {
            get
            {
                // Looks up the title attribute on the executing assembly; a missing or empty title
                // falls through to the executable's name.
                var attr = (AssemblyTitleAttribute)Attribute.GetCustomAttribute(
                    Assembly.GetExecutingAssembly(), typeof(AssemblyTitleAttribute));
                if (attr != null && !string.IsNullOrEmpty(attr.Title))
                    return attr.Title;

                // Fallback to EXE file name
                return Path.GetFileNameWithoutExtension(Application.ExecutablePath);
            }
        }

        public static string Copyright
        {
            get
            {
                var attr = (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(
                    Assembly.GetExecutingAssembly(), typeof(AssemblyCopyrightAttribute));
                return attr == null ? "" : attr.Copyright;
            }
        }
    }
}
