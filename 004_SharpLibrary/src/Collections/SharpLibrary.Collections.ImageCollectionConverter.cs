using System.ComponentModel;

namespace SharpLibrary.Collections
{
	/// <summary>
	/// Shows an ImageCollection as "(Collection)" in a property grid, as the framework's collections are shown.
	/// </summary>
	public class ImageCollectionConverter : CollectionConverter
	{
	}
}
