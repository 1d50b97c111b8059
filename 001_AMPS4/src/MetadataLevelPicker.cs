using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The choice of metadata level (Options/MetadataLevel, saved by modTasks.SaveMetadataLevel):
	/// 0 stand-alone, working from the library and the files only (the catalog offline, no
	/// Dancebook lookups), 1 and 2 with the online catalog and Dancebook lookups.
	/// </summary>
	public class MetadataLevelPicker : UserControl
	{
		private static readonly string[] Captions =
		{
			"Stand-alone: the library and the files' tags only",
			"Online: catalog and Dancebook lookups",
			"Online, full: catalog and Dancebook lookups for all tracks",
		};
		private readonly Label lblIntro = new Label { Dock = DockStyle.Top, AutoSize = true };
		private readonly RadioButton[] options = new RadioButton[Captions.Length];

		public MetadataLevelPicker()
		{
			var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false };
			for (int i = 0; i < Captions.Length; i++)
			{
				options[i] = new RadioButton { Text = Captions[i], AutoSize = true, Tag = i };
				flow.Controls.Add(options[i]);
			}
			Controls.Add(flow);
			Controls.Add(lblIntro);
		}

		/// <summary>The text above the choices; none when empty.</summary>
		public string Intro
		{
			get { return lblIntro.Text; }
			set { lblIntro.Text = value ?? ""; lblIntro.Visible = lblIntro.Text.Length > 0; }
		}

		/// <summary>The chosen level, 0 to 2.</summary>
		public int Level
		{
			get
			{
				foreach (RadioButton option in options)
					if (option.Checked)
						return (int)option.Tag;
				return 0;
			}
			set { options[Math.Max(0, Math.Min(options.Length - 1, value))].Checked = true; }
		}

		/// <summary>The picker does its work as the level is read, so it is never busy.</summary>
		public bool Busy
		{
			get { return false; }
		}

		/// <summary>The height that shows the intro and every choice at this width and DPI.</summary>
		public int PreferredHeightFor(int width, int dpi)
		{
			float scale = dpi / 96f;
			int lines = options.Length + (Intro.Length > 0 ? 1 : 0);
			return (int)Math.Ceiling(lines * 28 * scale);
		}
	}
}
