/*
 * Reads a bitmap by name from a resource set in a type's assembly.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Resources;

namespace SharpLibrary.General
{
	public class ResourceUtil
	{
		public static Bitmap LoadBitmapResource(Type type, string s1, string s2)
		{
			try
			{
				var assembly = type != null ? type.Assembly : typeof(ResourceUtil).Assembly;
				var manager = new ResourceManager(s1, assembly);
				return (Bitmap)manager.GetObject(s2);
			}
			catch
			{
				// A missing resource set or a non-bitmap object throws and yields this 1x1 bitmap,
				// while a missing name returns null.
				return new Bitmap(1, 1);
			}
		}
	}
}
