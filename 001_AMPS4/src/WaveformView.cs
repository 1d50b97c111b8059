using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The file inspector's waveform: the peaks over the track's length, the leading and trailing
	/// silence shaded, or a message while there is no waveform.
	/// </summary>
	public class WaveformView : Control
	{
		private float[] peaks;
		private int peaksPerSecond;
		private double durationSec;
		private double leadingSec = -1;
		private double trailingStartSec = -1;
		private string message = "";

		public WaveformView()
		{
			DoubleBuffered = true;
			BackColor = Color.FromArgb(30, 30, 30);
			ForeColor = Color.FromArgb(90, 200, 120);
		}

		/// <summary>The text shown while there is no waveform.</summary>
		public string Message
		{
			get { return message; }
			set { message = value ?? ""; Invalidate(); }
		}

		public void Clear()
		{
			peaks = null;
			leadingSec = -1;
			trailingStartSec = -1;
			message = "";
			Invalidate();
		}

		public void SetWaveform(float[] peaks, int peaksPerSecond, double durationSec)
		{
			this.peaks = peaks;
			this.peaksPerSecond = Math.Max(1, peaksPerSecond);
			this.durationSec = durationSec;
			Invalidate();
		}

		/// <summary>Silence up to leadingSec and from trailingStartSec on.</summary>
		public void SetSilence(double leadingSec, double trailingStartSec)
		{
			this.leadingSec = leadingSec;
			this.trailingStartSec = trailingStartSec;
			Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Graphics g = e.Graphics;
			int w = ClientSize.Width, h = ClientSize.Height;
			if (peaks == null || peaks.Length == 0 || w <= 0)
			{
				TextRenderer.DrawText(g, message, Font, ClientRectangle, Color.Silver, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
				return;
			}
			double seconds = durationSec > 0 ? durationSec : peaks.Length / (double)peaksPerSecond;
			using (var shade = new SolidBrush(Color.FromArgb(70, 200, 60, 60)))
			{
				if (leadingSec > 0)
					g.FillRectangle(shade, 0, 0, (float)(w * Math.Min(1, leadingSec / seconds)), h);
				if (trailingStartSec >= 0 && trailingStartSec < seconds)
				{
					float x = (float)(w * trailingStartSec / seconds);
					g.FillRectangle(shade, x, 0, w - x, h);
				}
			}
			using (var pen = new Pen(ForeColor))
			{
				int mid = h / 2;
				for (int x = 0; x < w; x++)
				{
					// Each pixel column shows the largest peak of the time it covers.
					int from = (int)((long)x * peaks.Length / w), to = Math.Max(from + 1, (int)((long)(x + 1) * peaks.Length / w));
					float peak = 0;
					for (int i = from; i < to && i < peaks.Length; i++)
						peak = Math.Max(peak, Math.Abs(peaks[i]));
					int half = (int)(Math.Min(1f, peak) * (mid - 1));
					g.DrawLine(pen, x, mid - half, x, mid + half);
				}
			}
		}
	}
}
