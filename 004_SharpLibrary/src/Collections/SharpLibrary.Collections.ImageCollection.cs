/*
 * Holds a list of images on top of CollectionBaseEx, so every add, insert and remove goes through
 * List and raises its events. Add and Insert skip an item already present, and Add then returns
 * -1.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;

namespace SharpLibrary.Collections
{
	[TypeConverter(typeof(ImageCollectionConverter))]
	public class ImageCollection : CollectionBaseEx, IList
	{
		/// <summary>
		/// Stores a new Bitmap made from the icon, with MakeTransparent applied before it is added.
		/// </summary>
		public int Add(Icon icon)
		{
			int index = -1;
			if(!InnerList.Contains(icon))
			{
				Bitmap bitmap = icon.ToBitmap();
				bitmap.MakeTransparent();
				index = this.List.Add(bitmap);
			}
			return index;
		}
		public int Add(Image image)
		{
			int index = -1;
			if(!InnerList.Contains(image))
			{
				index = this.List.Add(image);
			}
			return index;
		}
		/// <summary>
		/// Duplicates, whether already stored or repeated in the array, are skipped one by one
		/// through Add.
		/// </summary>
		public void AddRange(Image[] Images)
		{
			foreach(Image image in Images)
			{
				Add(image);
			}
		}		
		public void Remove(Image Image)
		{
			if(!InnerList.Contains(Image))
			{
				return;
			}
			this.List.Remove(Image);
		}
		public void Insert(int index, Image Image)
		{
			if(this.List.Contains(Image))
			{
				return;
			}
			this.List.Insert(index, Image);
		}
		public bool Contains(Image Image)
		{
			return this.List.Contains(Image);
		}
		/// <summary>
		/// The indexer is read-only, and `as` yields null for a stored item that is not an Image.
		/// </summary>
		public Image this[int index]
		{
			get 
			{ 
				return List[index] as Image; 
			}
		}
		public int IndexOf(Image Image)
		{
			return this.List.IndexOf(Image);
		}
	}
}
