using System;
using System.Drawing;
using System.Windows.Forms;

using SharpLibrary.General;
using SharpLibrary.Win32;

namespace SharpLibrary.WinControls
{
	/// <summary>
	/// A slider drawn from skin images: SliderBackground is stretched over the control and the tracker is
	/// drawn from TrackerImageList (cell 0 normal, 1 under the mouse, 2 pressed, 3 disabled). Value runs
	/// from Minimum to Maximum; the tracker follows the mouse while it is dragged (a press beside the tracker
	/// moves it there first), the arrow, page, Home and End keys and the wheel. ValueChange is raised once
	/// for each change of Value, whether made by the user or by code; setting the current value raises nothing.
	/// </summary>
	public abstract class SkinnedSlider : Control
	{
		readonly Direction direction;
		int value;
		int minimum;
		int maximum = 100;
		Bitmap sliderBackground;
		ImageListEx trackerImageList;
		DrawState state = DrawState.Normal;
		bool dragging;
		// Distance from the tracker's leading edge to the point where the mouse holds it.
		int grabOffset;

		public event EventHandler ValueChange;

		protected SkinnedSlider(Direction direction)
		{
			this.direction = direction;
			SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
				ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.SupportsTransparentBackColor, true);
		}

		/// <summary>
		/// The smallest value. Raising it above Value (or Maximum) brings that up to it.
		/// </summary>
		public int Minimum
		{
			get { return minimum; }
			set
			{
				minimum = value;
				if (maximum < minimum)
					maximum = minimum;
				Value = this.value;
				Invalidate();
			}
		}

		/// <summary>
		/// The largest value. Lowering it below Value (or Minimum) brings that down to it.
		/// </summary>
		public int Maximum
		{
			get { return maximum; }
			set
			{
				maximum = value;
				if (minimum > maximum)
					minimum = maximum;
				Value = this.value;
				Invalidate();
			}
		}

		/// <summary>
		/// A value outside Minimum..Maximum is clamped to the nearer end.
		/// </summary>
		public int Value
		{
			get { return value; }
			set
			{
				int v = Math.Max(minimum, Math.Min(maximum, value));
				if (v == this.value)
					return;
				this.value = v;
				Invalidate();
				OnValueChange(EventArgs.Empty);
			}
		}

		public Bitmap SliderBackground
		{
			get { return sliderBackground; }
			set
			{
				sliderBackground = value;
				Invalidate();
			}
		}

		public ImageListEx TrackerImageList
		{
			get { return trackerImageList; }
			set
			{
				if (trackerImageList != null)
					trackerImageList.PropertyChange -= OnTrackerImagesChanged;
				trackerImageList = value;
				if (trackerImageList != null)
					trackerImageList.PropertyChange += OnTrackerImagesChanged;
				Invalidate();
			}
		}

		protected virtual void OnValueChange(EventArgs e)
		{
			if (ValueChange != null)
				ValueChange(this, e);
		}

		void OnTrackerImagesChanged(ImageListEx imageList, ImageListExProperty prop)
		{
			Invalidate();
		}

		bool Vertical
		{
			get { return direction == Direction.Vertical; }
		}

		/// <summary>
		/// The tracker cell size of the image list, narrowed to the control (keeping its shape); without
		/// images, a plain tracker half as long as the control is thick.
		/// </summary>
		Size TrackerSize
		{
			get
			{
				int thick = Vertical ? Width : Height;
				Size s = trackerImageList != null ? trackerImageList.ImageSize : Size.Empty;
				if (s.Width <= 0 || s.Height <= 0)
					return Vertical ? new Size(Math.Max(1, thick - 4), Math.Max(8, thick / 2)) : new Size(Math.Max(8, thick / 2), Math.Max(1, thick - 4));
				int across = Vertical ? s.Width : s.Height;
				if (across > thick && thick > 0)
					s = new Size(s.Width * thick / across, s.Height * thick / across);
				return s;
			}
		}

		/// <summary>
		/// How far the tracker's leading edge can move: the control's length less the tracker's.
		/// </summary>
		int Travel
		{
			get { return Math.Max(0, Vertical ? Height - TrackerSize.Height : Width - TrackerSize.Width); }
		}

		/// <summary>
		/// Maximum is at the top of a vertical slider and at the right of a horizontal one.
		/// </summary>
		Rectangle TrackerRect
		{
			get
			{
				Size s = TrackerSize;
				int range = maximum - minimum;
				int pos = range == 0 ? 0 : (int)Math.Round((double)Travel * (value - minimum) / range);
				if (Vertical)
					return new Rectangle((Width - s.Width) / 2, Travel - pos, s.Width, s.Height);
				return new Rectangle(pos, (Height - s.Height) / 2, s.Width, s.Height);
			}
		}

		/// <summary>
		/// The value that puts the tracker's leading edge at the given coordinate.
		/// </summary>
		int ValueAt(int leading)
		{
			int travel = Travel;
			if (travel == 0)
				return value;
			int pos = Math.Max(0, Math.Min(travel, leading));
			if (Vertical)
				pos = travel - pos;
			return minimum + (int)Math.Round((double)pos * (maximum - minimum) / travel);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			if (sliderBackground != null)
				g.DrawImage(sliderBackground, ClientRectangle);

			Rectangle tracker = TrackerRect;
			DrawState shown = Enabled ? state : DrawState.Disable;
			if (trackerImageList != null && trackerImageList.Count > 0)
				trackerImageList.DrawImage(g, tracker, Math.Min((int)shown, trackerImageList.Count - 1));
			else
				ControlPaint.DrawButton(g, tracker, shown == DrawState.Pressed ? ButtonState.Pushed : shown == DrawState.Disable ? ButtonState.Inactive : ButtonState.Normal);

			if (Focused && ShowFocusCues)
				ControlPaint.DrawFocusRectangle(g, ClientRectangle);
			base.OnPaint(e);
		}

		void SetState(DrawState newState)
		{
			if (state == newState)
				return;
			state = newState;
			Invalidate();
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (e.Button != MouseButtons.Left)
				return;
			Focus();
			Rectangle tracker = TrackerRect;
			int at = Vertical ? e.Y : e.X;
			if (tracker.Contains(e.Location))
				grabOffset = at - (Vertical ? tracker.Top : tracker.Left);
			else
			{
				// A press beside the tracker centres it under the mouse, then it is dragged from there.
				grabOffset = (Vertical ? tracker.Height : tracker.Width) / 2;
				Value = ValueAt(at - grabOffset);
			}
			dragging = true;
			Capture = true;
			SetState(DrawState.Pressed);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (dragging)
				Value = ValueAt((Vertical ? e.Y : e.X) - grabOffset);
			else
				SetState(TrackerRect.Contains(e.Location) ? DrawState.Hot : DrawState.Normal);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			dragging = false;
			Capture = false;
			SetState(TrackerRect.Contains(e.Location) ? DrawState.Hot : DrawState.Normal);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			if (!dragging)
				SetState(DrawState.Normal);
		}

		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);
			Value += Math.Sign(e.Delta);
		}

		protected override bool IsInputKey(Keys keyData)
		{
			switch (keyData & Keys.KeyCode)
			{
				case Keys.Up:
				case Keys.Down:
				case Keys.Left:
				case Keys.Right:
					return true;
			}
			return base.IsInputKey(keyData);
		}

		/// <summary>
		/// Up and Right raise the value by one, Down and Left lower it; PageUp and PageDown move a tenth of
		/// the range; Home goes to Minimum and End to Maximum.
		/// </summary>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			int page = Math.Max(1, (maximum - minimum) / 10);
			switch (e.KeyCode)
			{
				case Keys.Up:
				case Keys.Right:
					Value += 1;
					break;
				case Keys.Down:
				case Keys.Left:
					Value -= 1;
					break;
				case Keys.PageUp:
					Value += page;
					break;
				case Keys.PageDown:
					Value -= page;
					break;
				case Keys.Home:
					Value = minimum;
					break;
				case Keys.End:
					Value = maximum;
					break;
				default:
					return;
			}
			e.Handled = true;
		}

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			Invalidate();
		}

		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);
			Invalidate();
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);
			Invalidate();
		}
	}

	/// <summary>
	/// A skinned slider whose tracker moves left (Minimum) to right (Maximum).
	/// </summary>
	public class HSkinnedSlider : SkinnedSlider
	{
		public HSkinnedSlider() : base(Direction.Horizontal)
		{
			Size = new Size(100, 26);
		}
	}

	/// <summary>
	/// A skinned slider whose tracker moves bottom (Minimum) to top (Maximum).
	/// </summary>
	public class VSkinnedSlider : SkinnedSlider
	{
		public VSkinnedSlider() : base(Direction.Vertical)
		{
			Size = new Size(26, 100);
		}
	}
}
