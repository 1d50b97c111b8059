/*
 * Names which image list setting changed; the handler delegate receives it together with the list.
 */
namespace SharpLibrary.WinControls
{
	public enum ImageListExProperty
	{
		ImageSize,
		Image,
		TransparentColor,
		StripOrientation
	}

	public delegate void ImageListExPropertyChangedHandler(ImageListEx imageList, ImageListExProperty prop);
}
