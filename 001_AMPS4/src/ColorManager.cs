using System;
using TenTec.Windows.iGridLib;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// ColorManager manages a color cell. A color value is stored as a Color, but it is displayed
	/// not as a text but as a colored rectangle. Also a dropdown list shows the colors to select
	/// from. Double clicking into the cell, pressing space key or each key, opens the dropdown list.
	/// Double clicking into the dropdown items selects the color. Closing the dropdown list
	/// sets the selected color as the value in the cell. Pressing the Escape key takes back the
    /// color value before reopening the dropdown list.
    /// </summary>
    internal class ColorManager
    {
		#region ColorWrapper class

        // Since Color structure is not ICompareble (it doesn't implement the
        // System.IComparable) interface, the color cell value is stored in a
        // ColorWrapper instance, which is ICompareble.
        // The ColorWrapper.CompareTo function doesn't implement a sophisticated
        // color comparison algorrithm. Instead it first compares the ARGB values numerically,
        // and then if the indexes are equal, the known colors are compared using the KnownColor
        // enums as values, else the named colors come first, and the rest follow.
		public class ColorWrapper : IComparable
        {
			public ColorWrapper(Color color)
			{
				fColor = color;
			}

			/// <summary>
			/// A null or non-ColorWrapper argument throws. With equal ARGB and exactly one side
			/// known, a named side returns 1 and sorts after. If neither side is known, they
			/// compare equal.
			/// </summary>
			public int CompareTo(Object obj)
			{
				ColorWrapper value = (ColorWrapper)obj;
				int index = fColor.ToArgb().CompareTo(value.fColor.ToArgb());
				if (index == 0)
				{
					if (fColor.IsKnownColor || value.fColor.IsKnownColor)
					{
						if (fColor.IsKnownColor && value.fColor.IsKnownColor)
							return fColor.ToKnownColor().CompareTo(value.fColor.ToKnownColor());
						else
						{
							if (fColor.IsNamedColor)
								return 1;
							else
								return -1;
						}
					}
				}
				return index;
			}

			public Color fColor;
		}

		#endregion

		#region ColorFormatProvider class

		private class ColorFormatProvider : ICustomFormatter, IFormatProvider
		{
			public object GetFormat(Type formatType)
			{
				return this;
			}

			/// <summary>
			/// fmt is ignored. The text is whatever ColorConverter yields: a name for named
			/// colours, otherwise the component values.
			/// </summary>
			public string Format(string fmt, Object arg, IFormatProvider formatProvider)
			{
				Color color = ((ColorWrapper)arg).fColor;
				return (string)(TypeDescriptor.GetConverter(typeof(Color)).ConvertTo(color, typeof(string)));
			}
		}

		#endregion

		#region ImageList and dropdown list emulation of color cells

		static private iGDropDownList fDropDownListColors;

		static private ColorDialog fColorDialog;

		/// <summary>
		/// One dropdown list and one dialog are shared by every colour cell.
		/// </summary>
		static ColorManager()
		{
			fDropDownListColors = new iGDropDownList();
			fDropDownListColors.MaxVisibleRowCount = 15;
			fColorDialog = new ColorDialog();
		}

		#region Creation of ImageList

		static private void AddColorToImageList(ImageList imageList, Color color)
		{
			Size size = imageList.ImageSize;
			Image image = new Bitmap(size.Width, size.Height);
			Graphics g = Graphics.FromImage(image);
			try
			{
				g.Clear(color);
				// Width − 1 and Height − 1 keep the border's right and bottom edges inside the
				// bitmap.
				g.DrawRectangle(Pens.Black, 0, 0, size.Width - 1, size.Height - 1);
			}
			finally
			{
				g.Dispose();
			}
            imageList.Images.Add(image);
		}

		static private ImageList CreateImageListFromColors(Color[] colors)
		{
			ImageList imageList = new ImageList();
			imageList.ImageSize = new Size(16, 13);

			foreach (Color color in colors)
				AddColorToImageList(imageList, color);

			// We don't use the returned pointer here.
			// But this call of the Handle property makes sure that
			// the Win32 image list pointer is created correctly.
			IntPtr handle = imageList.Handle;

			return imageList;
		}

		static private Color[] GetColorsFromKnownColors(KnownColor[] knownColors)
		{
			var colors = new Color[knownColors.Length];
			for (int i = 0; i < knownColors.Length; i++)
				colors[i] = Color.FromKnownColor(knownColors[i]);
			return colors;
		}

		#endregion

		static public void InitializeCell(iGCell cell, Color value)
		{
			// The dropdown is filled once, on the first cell. Item i uses image i because both
			// come from the same array.
			if (fDropDownListColors.Items.Count == 0)
			{
				// Initialize dropdown list.
				var knownColors = (KnownColor[])Enum.GetValues(typeof(KnownColor));
				var colors = GetColorsFromKnownColors(knownColors);
				fDropDownListColors.ImageList = CreateImageListFromColors(colors);
				for (int i = 0; i < colors.Length; i++)
					fDropDownListColors.Items.Add(ColorToCellValue(colors[i]), knownColors[i].ToString(), i);
                fDropDownListColors.SearchAsType.MatchRule = iGMatchRule.StartsWith;
            }
			// Setup cell.
			cell.DropDownControl = fDropDownListColors;
			// Each cell gets its own one-image list so its swatch can differ from other cells.
			var imageList = new ImageList();
			imageList.ImageSize = new Size(16, 13);
			imageList.ColorDepth = ColorDepth.Depth24Bit;
			cell.ImageList = imageList;
			cell.Value = ColorToCellValue(value);
			cell.ValueType = typeof(Color);
			cell.ImageAlign = iGContentAlignment.MiddleLeft;
			cell.FormatProvider = new ColorFormatProvider();
            cell.FormatString = "{0}";
			// Must follow setting Value, since the swatch is drawn from the current value.
			AdjustCellImageAfterEdit(cell);
		}

		static public bool IsColorCell(iGCell cell)
		{
			return cell.ValueType == typeof(Color);
		}

		static public void AdjustCellImageAfterEdit(iGCell cell)
		{
			// Keeps exactly one image so ImageIndex 0 always shows the current colour.
			if (cell.ImageList.Images.Count > 0)
				cell.ImageList.Images.Clear();
			AddColorToImageList(cell.ImageList, CellValueToColor(cell));
			cell.ImageIndex = 0;
		}

		static public bool EditCellWithDialog(iGrid grid, iGCell cell)
		{
			fColorDialog.Color = CellValueToColor(cell);
            // Cancelling leaves the cell value unchanged and returns false.
            if (fColorDialog.ShowDialog(grid) == DialogResult.OK)
			{
				cell.Value = ColorToCellValue(fColorDialog.Color);
				grid.Focus();
				return true;
			}
			return false;
		}

		static public Color CellValueToColor(iGCell cell)
		{
			return CellValueToColor(cell.Value);
		}

		static public Color CellValueToColor(object value)
		{
			// Any value that is not a ColorWrapper, null included, yields Black.
			Color color = Color.Black;
		    try
		    {
		        color = ((ColorWrapper) value).fColor;
		    }
		    catch (Exception)
		    {
		    }
			return color;
		}

		static public object ColorToCellValue(Color color)
		{
			return new ColorWrapper(color);
		}

		static public object ParseValue(string text)
		{
			// Text the converter cannot parse throws, and nothing here catches it.
			return ColorToCellValue((Color)(TypeDescriptor.GetConverter(typeof(Color)).ConvertFrom(text)));
		}

		#endregion
	}
}
