/*
 * Keeps shared, static per-type colors, brushes and "Type-n" labels, indexed by song type ID.
 * LoadImages must run before these arrays are read; until then, brushes and labels are null.
 */
using System.Drawing;

namespace AMPS4
{
	internal static class Palet
	{
		// Song type colors, indexed by song type ID
		public const int TYPE_COLOR_COUNT = 10;
		/// <summary>
		/// Each array has TYPE_COLOR_COUNT + 1 slots, indexes 0 to 10.
		/// </summary>
		public static Color[] cTypeColor = new Color[TYPE_COLOR_COUNT + 1];
		public static SolidBrush[] oTypeBrush = new SolidBrush[TYPE_COLOR_COUNT + 1];
		public static string[] sTypeText = new string[TYPE_COLOR_COUNT + 1];

		public static void LoadImages()
		{
			cTypeColor[0] = Color.Black;
			cTypeColor[1] = Color.Red;			// type 1
			cTypeColor[2] = Color.GreenYellow;	// type 2
			cTypeColor[3] = Color.Blue;			// type 3
			cTypeColor[4] = Color.Yellow;		// type 4
			cTypeColor[5] = Color.Black;		// type 5
			cTypeColor[6] = Color.HotPink;		// type 6
			cTypeColor[7] = Color.Purple;		// type 7
			cTypeColor[8] = Color.Beige;		// type 8
			cTypeColor[9] = Color.Salmon;		// type 9

			// Fills indexes 0 to 9; for example, i = 3 gives a blue brush and "Type-3".
			for (int i = 0; i < TYPE_COLOR_COUNT; i++)
			{
				oTypeBrush[i] = new SolidBrush(cTypeColor[i]);
				sTypeText[i] = "Type-" + i;
			}
		}
	}
}
