/*
 * Keeps six fader presets, each a name plus two red and two blue horizontal positions, in one
 * shared static array read by preset number 1 to 6. LoadFaderPresets fills factory values, then
 * overlays stored values read through modReg. SaveFaderPresets writes every field back under the
 * same keys, and ResetFaderPreset restores one slot and saves. PaintPresetButton draws one preset
 * as a small thumbnail. A load or factory fill must run before any slot is read, since every slot
 * starts null.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
    internal static class modFader
    {

		/// <summary>
		/// Positions are in the editor's unscaled units, 3 to 148, with 75 as the middle mark; each
		/// colour's A and B values are the two corners of its line.
		/// </summary>
		public class FaderPreset
		{
			public string Name;
			public int RedA;
			public int RedB;
			public int BlueA;
			public int BlueB;

			public FaderPreset(string name, int rA, int rB, int bA, int bB)
			{
				Name = name;
				RedA = rA;
				RedB = rB;
				BlueA = bA;
				BlueB = bB;
			}
		}

		/// <summary>
		/// Seven slots so preset numbers index directly; no method here fills slot 0, so it stays
		/// null.
		/// </summary>
		public static FaderPreset[] FaderPresets = new FaderPreset[7]; // 1 to 6

		public static void FactoryFaderPresets()
		{
			
			// In No Fade all four positions are 75, so both lines turn vertically at the middle
			// mark.
			FaderPresets[1] = new FaderPreset("No Fade", 75, 75, 75, 75);
			FaderPresets[2] = new FaderPreset("Fade in", 75, 75, 51, 99);
			FaderPresets[3] = new FaderPreset("Fade out", 51, 99, 75, 75);
			FaderPresets[4] = new FaderPreset("Overlap", 99, 99, 75, 75);
			FaderPresets[5] = new FaderPreset("Short cross", 75, 87, 64, 76);
			FaderPresets[6] = new FaderPreset("Long cross", 51, 99, 52, 100);
		}

		public static void LoadFaderPresets()
		{
			FactoryFaderPresets(); // initialize
			
			for (int i = 1; i <= 6; i++)
			{
				// The try sits inside the loop, so a value ToInteger cannot parse ends only the
				// current preset's reads and the next preset still loads.
				try
				{
					FaderPresets[i].Name = modReg.ReadSetting("FaderPresets", "Name" + i.ToString(), FaderPresets[i].Name);
					FaderPresets[i].RedA = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(modReg.ReadSetting("FaderPresets", "RedA" + i.ToString(), FaderPresets[i].RedA.ToString()));
					FaderPresets[i].RedB = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(modReg.ReadSetting("FaderPresets", "RedB" + i.ToString(), FaderPresets[i].RedB.ToString()));
					FaderPresets[i].BlueA = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(modReg.ReadSetting("FaderPresets", "BlueA" + i.ToString(), FaderPresets[i].BlueA.ToString()));
					FaderPresets[i].BlueB = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(modReg.ReadSetting("FaderPresets", "BlueB" + i.ToString(), FaderPresets[i].BlueB.ToString()));
				}
				catch (Exception)
				{
					// If reading fails (first run or bad registry), the remaining values keep their factory defaults
				}
			}
		}

		public static void SaveFaderPresets()
		{
			// Only slot 1 is checked: if it is null the presets were never filled and nothing is
			// written.
			if (FaderPresets[1] == null)
			{
				return;
			}
			
			for (int i = 1; i <= 6; i++)
			{
				modReg.WriteSetting("FaderPresets", "Name" + i.ToString(), FaderPresets[i].Name);
				modReg.WriteSetting("FaderPresets", "RedA" + i.ToString(), FaderPresets[i].RedA.ToString());
				modReg.WriteSetting("FaderPresets", "RedB" + i.ToString(), FaderPresets[i].RedB.ToString());
				modReg.WriteSetting("FaderPresets", "BlueA" + i.ToString(), FaderPresets[i].BlueA.ToString());
				modReg.WriteSetting("FaderPresets", "BlueB" + i.ToString(), FaderPresets[i].BlueB.ToString());
				
			}
		}

		public static void ResetFaderPreset(int index)
		{
			FaderPreset[] DefaultSettings = new FaderPreset[7];
			DefaultSettings[1] = new FaderPreset("No Fade", 75, 75, 75, 75);
			DefaultSettings[2] = new FaderPreset("Fade in", 75, 75, 51, 99);
			DefaultSettings[3] = new FaderPreset("Fade out", 51, 99, 75, 75);
			DefaultSettings[4] = new FaderPreset("Overlap", 99, 99, 75, 75);
			DefaultSettings[5] = new FaderPreset("Short cross", 75, 87, 64, 76);
			DefaultSettings[6] = new FaderPreset("Long cross", 51, 99, 52, 100);

			// An index outside 1 to 6 does nothing; otherwise the slot gets a new object and all
			// six presets are saved, not only this one.
			if (index >= 1 & index <= 6)
			{
				FaderPresets[index] = DefaultSettings[index];
				SaveFaderPresets(); // Persist to Registry
			}
		}

		public static void PaintPresetButton(PaintEventArgs e, FaderPreset preset)
		{
			Pen penBlue = new Pen(FaderScale.cMyFadeBlue, 1);
			Pen penRed = new Pen(FaderScale.cMyFadeRed, 1);

			if (preset == null) return;

			// Scale the full-size editor coordinates down to the preset thumbnail.
			float s = 0.28275862f;
			// s equals 41/145, mapping editor x 3..148 onto thumbnail x 3..44: 75 gives 3 + 72 × s
			// ≈ 23.36, rounded to 23, and 148 gives exactly 44, the lines' right end.
			int blueA = (int)Math.Round(Math.Round(3f + (preset.BlueA - 3) * s));
			int blueB = (int)Math.Round(Math.Round(3f + (preset.BlueB - 3) * s));
			int redA = (int)Math.Round(Math.Round(3f + (preset.RedA - 3) * s));
			int redB = (int)Math.Round(Math.Round(3f + (preset.RedB - 3) * s));
			Point[] blueLinePoints = { new Point(blueA, 15), new Point(blueB, 8), new Point(44, 8) };
			Point[] redLinePoints = { new Point(3, 8), new Point(redA, 8), new Point(redB, 15) };
			// Saving and restoring the Graphics state keeps the ScaleTransform from affecting
			// anything painted on the same surface afterwards.
			var gs = e.Graphics.Save();
			e.Graphics.ScaleTransform(FaderScale.FaderPresetScale, FaderScale.FaderPresetScale);
			e.Graphics.DrawLines(penBlue, blueLinePoints);
			e.Graphics.DrawLines(penRed, redLinePoints);
			e.Graphics.Restore(gs);

			penBlue.Dispose();
			penRed.Dispose();
		}
	}
}
