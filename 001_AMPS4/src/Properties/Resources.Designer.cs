using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Runtime.CompilerServices;

namespace AMPS4.Properties
{
	[CompilerGenerated]
	[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
	[DebuggerNonUserCode]
	internal static class Resources
	{
		private static ResourceManager resourceMan;

		private static CultureInfo resourceCulture;

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static ResourceManager ResourceManager
		{
			get
			{
				if (Resources.resourceMan == null)
				{
					Resources.resourceMan = new ResourceManager("AMPS4.Resources", typeof(Resources).Assembly);
				}
				return Resources.resourceMan;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static CultureInfo Culture
		{
			get
			{
				return Resources.resourceCulture;
			}
			set
			{
				Resources.resourceCulture = value;
			}
		}

		internal static Icon Books => (Icon)Resources.ResourceManager.GetObject("Books", resourceCulture);

		internal static Icon Books_RTL => (Icon)Resources.ResourceManager.GetObject("Books_RTL", resourceCulture);

		internal static Icon document => (Icon)Resources.ResourceManager.GetObject("document", resourceCulture);

		internal static Icon document_RTL => (Icon)Resources.ResourceManager.GetObject("document_RTL", resourceCulture);

		internal static Bitmap convert => (Bitmap)Resources.ResourceManager.GetObject("convert", resourceCulture);

		internal static Bitmap metadata => (Bitmap)Resources.ResourceManager.GetObject("metadata", resourceCulture);

		internal static Bitmap special => (Bitmap)Resources.ResourceManager.GetObject("special", resourceCulture);

		internal static Bitmap document_RTL_delete => (Bitmap)Resources.ResourceManager.GetObject("document_RTL_delete", resourceCulture);

		internal static Icon DragIcon => (Icon)Resources.ResourceManager.GetObject("DragIcon", resourceCulture);

		internal static Icon music_red => (Icon)Resources.ResourceManager.GetObject("music_red", resourceCulture);
	}
}
