using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System;
using System.ComponentModel;

using SharpLibrary.General;
using SharpLibrary.Collections;


namespace SharpLibrary.WinControls
{
	/// <summary>
	/// Manages an image strip or a collection of images.
	/// </summary>
	[DefaultProperty("Images")]
	public class ImageListEx : System.ComponentModel.Component
	{
		Bitmap image=null;		
		int count = 0;
		Size imageSize = Size.Empty;
		ImageCollection images;

		Color transparentColor = Color.Empty;
	
		bool skipOnCollectionChangedHandler = false;
		Orientation stripOrientation = Orientation.Horizontal;

		/// <summary>
        /// Occurs when a ImageListEx property changes
        /// </summary>
        [Category("ImageListEx Events"), Description("Raised when a ImageListExProperty changes")]
        public event ImageListExPropertyChangedHandler PropertyChange;

		public ImageListEx() 
		{
			InternalConstructor(null, Size.Empty);
		}

		public ImageListEx(Bitmap image, Size imageSize)
		{	
			InternalConstructor(image, imageSize); 
		}

		public ImageListEx(System.Windows.Forms.ImageList imageList)
		{
			int count = imageList.Images.Count;
			
			if(count == 0)
				throw new Exception("ImageList passed in the constructor has no images assigned.\n ImageListEx cannot be cloned.");

			int imageWidth = imageList.ImageSize.Width;
			int imageHeight = imageList.ImageSize.Height;
			
			// The cells are laid side by side. Three 16x16 images give a 48x16 strip.
			Bitmap newImage = new Bitmap((imageWidth * count), imageHeight);
	
			this.transparentColor = imageList.TransparentColor;			
			// Transparency is set on the empty bitmap before the images are drawn into it.
			newImage.MakeTransparent(this.transparentColor);
			Graphics g = Graphics.FromImage(newImage);
          
			for(int i=0; i<count; i++)
				imageList.Draw(g, (i*imageWidth), 0, imageWidth, imageHeight, i);
			g.Dispose();
			
			this.InternalConstructor(newImage, new Size(imageWidth, imageHeight));
		}

		private void InternalConstructor(Bitmap image, Size imageSize)
		{
			this.images = new ImageCollection();
			this.images.CollectionChanged += new EventHandler(OnImageCollectionChanged);

			if(image == null)			
				return;

			int width = image.Width;
			
			// imageSize.Width must be non-zero and divide the bitmap width evenly. For example, a
			// 64-pixel strip with 16-pixel icons gives count 4. The strip is treated as horizontal
			// here.
			if((width % imageSize.Width) != 0)
				throw new ArgumentException("Image size is invalid.");
						
			this.imageSize = imageSize;
			this.image = image;
			this.count = width / imageSize.Width;						
		}

		protected virtual void OnPropertyChanged(ImageListExProperty property)
        {
            // With no subscribers the notification is skipped.
            if (PropertyChange == null) return;            
			
			PropertyChange(this, property);
		}

		/// <summary>
        /// Gets the collection of images contained in the ImageListEx control
        /// </summary>
        [Localizable(true), Category("ImageListEx Properties"),
        Description("The collection of images contained in the ImageListEx control")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ImageCollection Images
        {
            get { return this.images; }
		}
		
		[Description("Dimensions of an image in the ImageListEx"), Category("ImageListEx Properties"), Localizable(true), DefaultValue(typeof(Orientation), "Horizontal")]
		public Orientation StripOrientation
		{			
			get
			{
				return stripOrientation;
			}
			set
			{
				if(stripOrientation == value)
					return;

				stripOrientation = value;
				
				// Changing orientation recounts cells along the other axis with the current size.
				// This may throw if that axis does not divide evenly.
				UpdateImageDimensions(imageSize);
            }
        }

		/// <summary>
		/// Gets the image size
		/// </summary>
		[Category("ImageListEx Properties"),
		Description("Dimensions of an image in the ImageListEx"), Localizable(true)]
        public Size ImageSize
        {
			get
			{
				return imageSize;
			}
            set
			{
				if(imageSize != value)
				{
					UpdateImageDimensions(value);
					
					OnPropertyChanged(ImageListExProperty.ImageSize);
				}
            }
        }

		private bool ShouldSerializeImageSize()
		{			
			// This is the designer convention for leaving an empty size out of generated code.
			return( (this.imageSize.Width != 0) || (this.imageSize.Height != 0) );
		}

		private void ResetImageSize()
		{
			ImageSize = Size.Empty;
		}

		/// <summary>
		/// Gets or sets the image being managed
		/// </summary>
		[Category("ImageListEx Properties"),
		DefaultValue(typeof(Bitmap), null),
		Localizable(true),
		Description("Image to be managed")]
        public Bitmap Image
        {
			get
			{
				return image;
			}
            set
			{
				if(image == value)
					return;
				
				UpdateImageSettings(value);
				OnPropertyChanged(ImageListExProperty.Image);
				
            }
        }

		/// <summary>
		/// Get the count of images in image strip being managed
		/// </summary>
		[Category("ImageListEx Properties"),
		DefaultValue(0),
		Description("Count of images in the list"),
		Browsable(false)]
        public int Count
        {
			get
			{
				// With a strip the cell count is returned. Otherwise the collection count is
				// returned.
				if(image!=null)
					return count;
				else
					return images.Count;				
			}			
        }

		/// <summary>
		/// Get or set the transparent color used for the image
		/// </summary>
		[Description ("Transparent color for the image being managed"),
		Category("ImageListEx Properties"),
		Localizable(true)]
		public Color TransparentColor
		{
			get
			{
				return transparentColor;
			}
			set
			{
				if(transparentColor != value)
				{
					if(image != null)
					{
						// Color.Empty is stored but leaves the pixels as they are. Other colors
						// are applied to the bitmaps in place.
						if(value != Color.Empty)
							image.MakeTransparent(value);
					}
					else
					{
						if(value != Color.Empty)
							MakeImageCollectionTransparent(value);
					}
					
					transparentColor = value;
					OnPropertyChanged(ImageListExProperty.TransparentColor);
				}
			}
		}

		private bool ShouldSerializeTransparentColor()
		{
			// An empty color is left out of generated code.
			return (transparentColor != Color.Empty);
		}
		
		private void ResetTransparentColor()
		{
			TransparentColor = Color.Empty;
		}					
		
		/// <summary> 
		/// Draws an image in the manged image strip at the specified position with the given flip.		 
		/// </summary>
		/// <param name="g">The Graphics object that paints the image.</param>
		/// <param name="destX">The destination X position where the image will be drawn.</param>
		/// <param name="destY">The destination Y position where the image will be drawn.</param>
		/// <param name="imageIndex">The index of the image in image strip to be drawn.</param>
		/// <param name="flip">Specified how the image will be drawn.</param>
		public void DrawImage(Graphics g, int destX, int destY, int imageIndex, FlipType flip)
		{	
			int width = imageSize.Width;
			int height = imageSize.Height;
			
			int sourceX = imageIndex * imageSize.Width;
			int sourceY = 0;			

			if(stripOrientation == Orientation.Vertical)
			{
				sourceX = 0;
				sourceY = imageIndex * imageSize.Height;
			}
			
			// Mirroring draws with a negative source width starting from the cell's last pixel.
			// For a 16-pixel cell at index 2, sourceX becomes 32 + 15 = 47 and width -16, so
			// columns 47 down to 32 are read.
			if((flip & FlipType.Horizontal) != FlipType.None)
			{				
				width = width * -1;
				sourceX+=imageSize.Width-1;
			}
			// The vertical flip works the same way on rows, with the source starting at the cell's
			// bottom row.
			if((flip & FlipType.Vertical) != FlipType.None)
			{
				height = height * -1;
				sourceY+=imageSize.Height-1;
			}
			
			// The destination keeps the positive cell size, so flipping mirrors the picture
			// without moving it.
			Rectangle destRect = new Rectangle(destX, destY, imageSize.Width, imageSize.Height);

			if(image != null)
				g.DrawImage(image, destRect, sourceX, sourceY, width, height, GraphicsUnit.Pixel);
			else
			{
				if(images.Count > 0)
				{
					if(imageIndex < images.Count)
					{
						int tempWidth = images[imageIndex].Width;
						int tempHeight = images[imageIndex].Height;
						sourceX = 0;
						sourceY = 0;

						// Separate images are mirrored over their own size, not the cell size.
						// They are then scaled into destRect.
						if((flip & FlipType.Horizontal) != FlipType.None)
						{
							sourceX = tempWidth - 1;
							tempWidth = tempWidth * -1;
						}
						if((flip & FlipType.Vertical) != FlipType.None)
						{
							sourceY = tempHeight - 1;
							tempHeight = tempHeight * -1;
						}

						g.DrawImage(images[imageIndex], destRect, sourceX, sourceY, tempWidth, tempHeight, GraphicsUnit.Pixel);
					}
				}
			}			

		}
		
		/// <summary>
		/// Draws an image in the manged image strip into the specified rectangle.
		/// </summary>
		/// <param name="g">The Graphics object that paints the image.</param>
		/// <param name="destRect">The destination rectangle where the image will be drawn.</param>
		/// <param name="imageIndex">The index of the image in image strip to be drawn.</param>
		public void DrawImage(Graphics g, Rectangle destRect, int imageIndex)
		{
			if(image != null)
			{

				int sourceX ;
				// The source is one cell, which is scaled to fit destRect.
				if(this.stripOrientation == Orientation.Horizontal)
				{
					sourceX = imageIndex * imageSize.Width;
					g.DrawImage(image, destRect, sourceX, 0,
								   imageSize.Width, imageSize.Height, GraphicsUnit.Pixel);
				}
				else
				{
					int sourceY = imageIndex * imageSize.Height;
					g.DrawImage(image, destRect, 0, sourceY,
						imageSize.Width, imageSize.Height, GraphicsUnit.Pixel);
				}
			}
			else
			{
				if(images.Count > 0)
				{
					if(imageIndex < images.Count)
					{
						g.DrawImage(images[imageIndex], destRect, 0, 0, images[imageIndex].Width,
										images[imageIndex].Height, GraphicsUnit.Pixel);
					}
				}
			}			

		}


		/// <summary>
		/// Draws an image in the manged image strip at the specified position.
		/// </summary>
		/// <param name="g">The Graphics object that paints the image.</param>
		/// <param name="destX">The destination X position where the image will be drawn.</param>
		/// <param name="destY">The destination Y position where the image will be drawn.</param>
		/// <param name="imageIndex">The index of the image in image strip to be drawn.</param>
		public void DrawImage(Graphics g, int destX, int destY, int imageIndex)
		{
			if(image != null)
			{
				DrawImage(g, new Rectangle(destX, destY, imageSize.Width, imageSize.Height), imageIndex);

			}
			else
			{
				if(images.Count > 0)
				{
					if(imageIndex < images.Count)
					{
						// Collection images are drawn at the cell size, not at their own size.
						g.DrawImage(images[imageIndex], new Rectangle(destX, destY, imageSize.Width,
							imageSize.Height),
										0, 0, images[imageIndex].Width,
										images[imageIndex].Height, GraphicsUnit.Pixel);
					}
				}
			}			

		}

		public void DrawImage(Graphics g, Point pt, int imageIndex)
		{						
			if(image != null)
			{
				DrawImage(g, pt.X, pt.Y, imageIndex);

			}
			else
			{
				if(images.Count > 0)
				{
					if(imageIndex < images.Count)
					{
						g.DrawImage(images[imageIndex], new Rectangle(pt.X, pt.Y, imageSize.Width,
							imageSize.Height),
										0, 0, images[imageIndex].Width,
										images[imageIndex].Height, GraphicsUnit.Pixel);
					}
				}
			}			
		}

		/// <summary>
		/// Draws a disabled version of the image at the specified position
		/// </summary>
		/// <param name="g">The Graphics object used to paint the image</param>
		/// <param name="left">The x-position where image should be drawn</param>
		/// <param name="top">The y-position where the images should be drawn</param>
		/// <param name="imageIndex">Index of the image to be drawn</param>
		public void DrawImageDisabled(Graphics g, int left, int top, int imageIndex)
		{
			DrawImageDisabled(g, new Point(left, top), imageIndex);
		}

		public void DrawImageDisabled(Graphics g, Point pt, int imageIndex)
		{
			if(image != null)
			{
				// The cell is first copied into a bitmap of its own size, so DrawUtil receives a
				// single icon rather than the whole strip.
				Bitmap tempBmp = new Bitmap(imageSize.Width, imageSize.Height);

				using(Graphics tempGraphics = Graphics.FromImage(tempBmp))
					DrawImage(tempGraphics, 0, 0, imageIndex);
				
				DrawUtil.DrawImageDisabled(g, tempBmp, pt.X, pt.Y, imageSize.Width, imageSize.Height);
				tempBmp.Dispose();
			}
			else
			{
				if((images.Count > 0) && (imageIndex < images.Count))
					DrawUtil.DrawImageDisabled(g, images[imageIndex], pt.X, pt.Y, imageSize.Width, imageSize.Height);
			}			
		}

		/// <summary>
		/// Gets a Bitmap object in the image strip at a given position
		/// </summary>
		/// <param name="index">Index of the image</param>
		/// <returns>The Bitmap object</returns>
		public Bitmap GetImage(int index)
		{
			if(image != null)
			{
				if(stripOrientation == Orientation.Horizontal)
				{									
					// The index is out of range when the end of its cell lies past the strip. For
					// example, index 3 with 16-pixel cells needs a width of 64.
					if(((index + 1) * imageSize.Width) > image.Width)
						return null;

					// The copy is one cell wide and as tall as the strip.
					Bitmap imageStrip = new Bitmap(imageSize.Width, image.Height, image.PixelFormat);					
				
					using(Graphics g = Graphics.FromImage(imageStrip))
						this.DrawImage(g, 0, 0, index);
					return imageStrip;
				}
				else
				{					
					if(((index + 1) * imageSize.Height) > image.Height)
						return null;

					Bitmap imageStrip = new Bitmap(image.Width, imageSize.Height, image.PixelFormat);					
				
					using(Graphics g = Graphics.FromImage(imageStrip))
						this.DrawImage(g, 0, 0, index);
					return imageStrip;
				}
			}
			else
			{
				if(images.Count > 0)				
				{
					if(index < images.Count)
					{
						// This returns the collection's own Bitmap object, not a copy.
						return (Bitmap)images[index];
					}
				}
			}
				
			return null;
		}

		/// <summary>
		/// Gets a ImageList object from the manged image strip.
		/// </summary>
		/// <returns>an ImageList object</returns>
		public System.Windows.Forms.ImageList GetImageList()
		{
			if(image!=null)
			{
				System.Windows.Forms.ImageList imageList = new ImageList();
			
				imageList.ColorDepth = ColorDepth.Depth32Bit;
				if(count > 0)
					imageList.ImageSize = new Size(image.Width/count, image.Height);

				imageList.Images.AddStrip(image);
				return imageList;
			}
			else
			{
				if(images.Count > 0)
				{					
					System.Windows.Forms.ImageList imageList = new ImageList();
			
					imageList.ColorDepth = ColorDepth.Depth32Bit;		
					// Each added image is fitted to the cell size taken from the first image.
					imageList.ImageSize = new Size(imageSize.Width, imageSize.Height);

					for(int i=0;i<images.Count;i++)
					{	
						Image temp = images[i];						
						imageList.Images.Add(temp);
					}
						

					return imageList;
				}
			}

			return null;
		}

		#region Private Methods

		private void OnImageCollectionChanged(object sender, EventArgs e)
		{			
			// Set by UpdateImageSettings while it clears the collection, so that clearing does not
			// raise a second Image notification. The Image setter raises its own.
			if(skipOnCollectionChangedHandler)
				return;
			
			// Adding images to the collection drops the strip. The cell size is then taken from
			// the first image, and later images are scaled to it when drawn.
			if(images.Count > 0)
			{
				image = null;				
				count = 0;
				imageSize = new Size(images[0].Width, images[0].Height);				
			}			
			else if(image == null)
				imageSize = Size.Empty;

			OnPropertyChanged(ImageListExProperty.Image);
		}

		private void MakeImageCollectionTransparent(Color color)
		{
			for(int i=0; i<images.Count; i++)
				((Bitmap)images[i]).MakeTransparent(color);
		}

		private void UpdateImageSettings(Bitmap value)
		{
			if((value != null)  && (image != value))
			{
				// A newly assigned bitmap counts as one image of its full size. Setting ImageSize
				// afterwards splits it into cells.
				image = value;
				imageSize = new Size(image.Width, image.Height);
				count = 1;
				// The flag must be reset after Clear. Otherwise every later collection change
				// would be ignored.
				skipOnCollectionChangedHandler = true;
				images.Clear();
				skipOnCollectionChangedHandler = false;

				return;
			}

			// A non-null value that reaches this point is the current bitmap, so nothing changes.
			if(value != null)  //There is no need to set image to itself.
				return;

			// A null value drops the strip and resets size and count. The collection is left as it
			// is.
			image = value;
			imageSize = System.Drawing.Size.Empty;
			count = 0;
		}

		private void UpdateImageDimensions(Size value)
		{
			if(image != null)
			{	
				// An empty size (the designer's reset) makes the strip one image again, as a newly
				// assigned strip is.
				if(value.IsEmpty)
					value = image.Size;
				if(stripOrientation == Orientation.Horizontal)
				{
					int tempWidth = image.Width;
					// The strip length along the current orientation must be a multiple of the new
					// cell size, or the call throws and leaves the size and count unchanged.
					if((tempWidth % value.Width) != 0)
						throw new ArgumentException("Image size is invalid.");
					
					imageSize = value;				
					count = tempWidth / imageSize.Width;
				}
				else
				{
					int tempHeight = image.Height;
					if((tempHeight % value.Height) != 0)
						throw new ArgumentException("Image size is invalid.");
					
					imageSize = value;				
					count = tempHeight / imageSize.Height;
				}
			}
			else
			{
				// In collection mode only the cell size is stored, and it sets the size each image
				// is drawn at. With no strip and no images, the size stays Size.Empty.
				if(images.Count > 0)
				{					
					imageSize = value;
				}
			}
		}

		#endregion
	}//class ImageListEx

}//namespace
