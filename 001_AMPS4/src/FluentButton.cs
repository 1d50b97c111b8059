/*
 * Draws a flat button whose colours come from its variant, with an optional glyph. Setting Variant
 * runs ApplyVariant, which sets the back, fore and border colours; the constructor applies the
 * Default look. OnPaint lets the base draw first, then draws the glyph centred in Segoe MDL2
 * Assets when Text is empty.
 */
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	public enum FluentButtonVariant
	{
		Default,
		Standard,
		Primary,
		Secondary,
		Accent,
		Subtle,
	}

	/// <summary>
	/// The flat button of the newer dialogs, coloured by its variant, with an optional icon glyph
	/// (a character of the Segoe MDL2 Assets font) shown when it has no text.
	/// </summary>
	public class FluentButton : Button
	{
		private FluentButtonVariant variant;
		/// <summary>
		/// Never null, because the setter turns null into "", so OnPaint can read its Length.
		/// </summary>
		private string glyph = "";

		public FluentButton()
		{
			FlatStyle = FlatStyle.Flat;
			// Off, so the BackColor that ApplyVariant sets is painted instead of the theme's.
			UseVisualStyleBackColor = false;
			ApplyVariant();
		}

		public FluentButtonVariant Variant
		{
			get { return variant; }
			set { variant = value; ApplyVariant(); }
		}

		public string Glyph
		{
			get { return glyph; }
			set { glyph = value ?? ""; Invalidate(); }
		}

		private void ApplyVariant()
		{
			switch (variant)
			{
				case FluentButtonVariant.Primary:
				case FluentButtonVariant.Accent:
					BackColor = Color.FromArgb(0, 103, 192);
					ForeColor = Color.White;
					// The border takes the back colour, so no outline shows.
					FlatAppearance.BorderColor = BackColor;
					break;
				case FluentButtonVariant.Subtle:
					BackColor = Color.Transparent;
					ForeColor = Color.FromArgb(32, 32, 32);
					FlatAppearance.BorderSize = 0;
					break;
				// Default, Standard and Secondary all come here.
				default:
					BackColor = Color.FromArgb(251, 251, 251);
					ForeColor = Color.FromArgb(32, 32, 32);
					FlatAppearance.BorderColor = Color.FromArgb(210, 210, 210);
					break;
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			// Text wins over the glyph, which is drawn only when Text is empty.
			if (glyph.Length > 0 && string.IsNullOrEmpty(Text))
			{
				using (var font = new Font("Segoe MDL2 Assets", Font.Size))
					TextRenderer.DrawText(e.Graphics, glyph, font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
			}
		}
	}
}
