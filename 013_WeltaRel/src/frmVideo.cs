/*
 * A single reusable window that plays a video file through Player into a black panel and shows its
 * progress. Callers get it from Instance, which builds a new form only when none exists or the
 * last one was disposed, and then call PlayFile. A user close only hides the form, so the same
 * instance is reused. A 100 ms timer copies the player position into the status label and track
 * bar, and isDraggingProgress, set between MouseDown and MouseUp on the bar, keeps the timer from
 * moving the thumb during a drag and defers seeking until release.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using ABX.VideoPlayer;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
	public class frmVideo : Form
	{
		private Player myPlayer;
		private Panel pnlVideo;
		private Panel pnlControls;
		private Button _btnPause;
		private Button _btnClose;
		private Button _btnRestart;
		private StatusStrip statusStrip;
		private ToolStripStatusLabel lblPosition;
		private ToolStripStatusLabel lblDuration;
		private Timer _tmrUpdate;
		private TrackBar _tbProgress;
		/// <summary>
		/// True while the mouse button is held on the progress bar; it is read by the timer and
		/// Scroll handlers and cleared on release and by PlayFile.
		/// </summary>
		private bool isDraggingProgress;
		private static frmVideo _instance;

				/// <summary>
				/// Each control property moves its handlers from the old control to the new one, so
				/// the handlers stay attached only to the current control.
				/// </summary>
				private Button btnPause
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnPause;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnPause != null)
				{
					_btnPause.Click -= btnPause_Click;
				}
				_btnPause = value;
				if (_btnPause != null)
				{
					_btnPause.Click += btnPause_Click;
				}
			}
		}

				private Button btnClose
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnClose;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnClose != null)
				{
					_btnClose.Click -= btnClose_Click;
				}
				_btnClose = value;
				if (_btnClose != null)
				{
					_btnClose.Click += btnClose_Click;
				}
			}
		}

				private Button btnRestart
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _btnRestart;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_btnRestart != null)
				{
					_btnRestart.Click -= btnRestart_Click;
				}
				_btnRestart = value;
				if (_btnRestart != null)
				{
					_btnRestart.Click += btnRestart_Click;
				}
			}
		}

				private Timer tmrUpdate
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _tmrUpdate;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_tmrUpdate != null)
				{
					_tmrUpdate.Tick -= tmrUpdate_Tick;
				}
				_tmrUpdate = value;
				if (_tmrUpdate != null)
				{
					_tmrUpdate.Tick += tmrUpdate_Tick;
				}
			}
		}

				private TrackBar tbProgress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return _tbProgress;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				if (_tbProgress != null)
				{
					_tbProgress.MouseDown -= tbProgress_MouseDown;
					_tbProgress.MouseUp -= tbProgress_MouseUp;
					_tbProgress.Scroll -= tbProgress_Scroll;
				}
				_tbProgress = value;
				if (_tbProgress != null)
				{
					_tbProgress.MouseDown += tbProgress_MouseDown;
					_tbProgress.MouseUp += tbProgress_MouseUp;
					_tbProgress.Scroll += tbProgress_Scroll;
				}
			}
		}

		public static frmVideo Instance
		{
			get
			{
				if (_instance == null || _instance.IsDisposed)
				{
					_instance = new frmVideo();
				}
				return _instance;
			}
		}

		/// <summary>
		/// The constructor is private so that Instance is the only way to get the form. If FFmpeg
		/// is missing, a message box is shown and the panel is not attached, but the form is still
		/// built.
		/// </summary>
		private frmVideo()
		{
			InitializeComponent();
			myPlayer = new Player();
			if (!Player.FFmpegPresent)
			{
				Interaction.MsgBox("The video player can't start: " + Player.FFmpegError, MsgBoxStyle.OkOnly, "Application Error");
			}
			else
			{
				myPlayer.Display.Window = pnlVideo;
			}
		}

		private void InitializeComponent()
		{
			pnlVideo = new System.Windows.Forms.Panel();
			pnlControls = new System.Windows.Forms.Panel();
			_btnPause = new System.Windows.Forms.Button();
			_btnPause.Click += btnPause_Click;
			_btnClose = new System.Windows.Forms.Button();
			_btnClose.Click += btnClose_Click;
			_btnRestart = new System.Windows.Forms.Button();
			_btnRestart.Click += btnRestart_Click;
			statusStrip = new System.Windows.Forms.StatusStrip();
			lblPosition = new System.Windows.Forms.ToolStripStatusLabel();
			lblDuration = new System.Windows.Forms.ToolStripStatusLabel();
			_tmrUpdate = new System.Windows.Forms.Timer();
			_tmrUpdate.Tick += tmrUpdate_Tick;
			_tbProgress = new System.Windows.Forms.TrackBar();
			_tbProgress.MouseDown += tbProgress_MouseDown;
			_tbProgress.MouseUp += tbProgress_MouseUp;
			_tbProgress.Scroll += tbProgress_Scroll;
			pnlControls.SuspendLayout();
			statusStrip.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)_tbProgress).BeginInit();
			SuspendLayout();
			pnlVideo.BackColor = System.Drawing.Color.Black;
			pnlVideo.Dock = System.Windows.Forms.DockStyle.Fill;
			pnlVideo.Location = new System.Drawing.Point(0, 0);
			pnlVideo.Name = "pnlVideo";
			pnlVideo.Size = new System.Drawing.Size(420, 328);
			pnlVideo.TabIndex = 0x3;
			pnlControls.Controls.Add(_tbProgress);
			pnlControls.Controls.Add(_btnClose);
			pnlControls.Controls.Add(_btnPause);
			pnlControls.Controls.Add(_btnRestart);
			pnlControls.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlControls.Location = new System.Drawing.Point(0, 328);
			pnlControls.Name = "pnlControls";
			pnlControls.Size = new System.Drawing.Size(420, 100);
			pnlControls.TabIndex = 0x6;
			_btnRestart.Location = new System.Drawing.Point(10, 50);
			_btnRestart.Name = "_btnRestart";
			_btnRestart.Size = new System.Drawing.Size(75, 23);
			_btnRestart.TabIndex = 0x2;
			_btnRestart.Text = "Restart";
			_btnPause.Location = new System.Drawing.Point(100, 50);
			_btnPause.Name = "_btnPause";
			_btnPause.Size = new System.Drawing.Size(75, 23);
			_btnPause.TabIndex = 0x1;
			_btnPause.Text = "Pause";
			_btnClose.Location = new System.Drawing.Point(190, 50);
			_btnClose.Name = "_btnClose";
			_btnClose.Size = new System.Drawing.Size(75, 23);
			_btnClose.TabIndex = 0x0;
			_btnClose.Text = "Close";
			statusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[]
			{
				lblPosition,
				lblDuration
			});
			statusStrip.Location = new System.Drawing.Point(0, 388);
			statusStrip.Name = "statusStrip";
			statusStrip.Size = new System.Drawing.Size(420, 22);
			statusStrip.TabIndex = 0x4;
			lblPosition.Name = "lblPosition";
			lblPosition.Size = new System.Drawing.Size(0x64, 0x11);
			lblPosition.Text = "0 ms";
			lblDuration.Name = "lblDuration";
			lblDuration.Size = new System.Drawing.Size(0x64, 0x11);
			lblDuration.Text = "00:00:00";
			_tmrUpdate.Interval = 100;
			_tbProgress.Dock = System.Windows.Forms.DockStyle.Top;
			_tbProgress.Location = new System.Drawing.Point(0, 0);
			_tbProgress.Name = "_tbProgress";
			_tbProgress.Size = new System.Drawing.Size(420, 45);
			_tbProgress.TabIndex = 0x5;
			_tbProgress.TickStyle = System.Windows.Forms.TickStyle.None;
			base.ClientSize = new System.Drawing.Size(420, 450);
			base.Controls.Add(pnlVideo);
			base.Controls.Add(pnlControls);
			base.Controls.Add(statusStrip);
			base.Name = "frmVideo";
			base.RightToLeftLayout = true;
			base.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			Text = "Video Player";
			base.TopMost = true;
			pnlControls.ResumeLayout(false);
			pnlControls.PerformLayout();
			statusStrip.ResumeLayout(false);
			statusStrip.PerformLayout();
			((System.ComponentModel.ISupportInitialize)_tbProgress).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}

		public bool PlayFile(string path)
		{
			// Progress tracking is reset before the old player is stopped and disposed; errors
			// there are ignored so that a new file can still start.
			tmrUpdate.Stop();
			isDraggingProgress = false;
			if (myPlayer != null)
			{
				try
				{
					myPlayer.Stop();
					myPlayer.Dispose();
				}
				catch (Exception ex)
				{
				}
			}
			// Every file gets a fresh Player. The method returns false if FFmpeg is absent or Play
			// sets LastError, and in that case the timer stays stopped.
			myPlayer = new Player();
			if (!Player.FFmpegPresent)
			{
				return false;
			}
			myPlayer.Display.Window = pnlVideo;
			myPlayer.Play(path);
			if (myPlayer.LastError)
			{
				return false;
			}
			TimeSpan totalTime = myPlayer.Media.Duration;
			lblDuration.Text = string.Format("{0:00}:{1:00}:{2:00}", totalTime.Hours, totalTime.Minutes, totalTime.Seconds);
			// The bar range is the duration in milliseconds, e.g. a 90-second clip gives a Maximum
			// of 90000, which matches the units used by the timer and the seek handlers.
			tbProgress.Maximum = Conversions.ToInteger(totalTime.TotalMilliseconds);
			tbProgress.Value = 0;
			tmrUpdate.Start();
			return true;
		}

		private void btnPause_Click(object sender, EventArgs e)
		{
			if (myPlayer != null && myPlayer.Playing)
			{
				if (myPlayer.Paused)
				{
					myPlayer.Resume();
				}
				else
				{
					myPlayer.Pause();
				}
			}
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			if (myPlayer != null && myPlayer.Playing)
			{
				myPlayer.Stop();
			}
			Hide();
		}

		private void btnRestart_Click(object sender, EventArgs e)
		{
			if (myPlayer != null && myPlayer.Playing)
			{
				myPlayer.Position.FromBegin = TimeSpan.Zero;
			}
		}

		private void tmrUpdate_Tick(object sender, EventArgs e)
		{
			if (myPlayer != null && myPlayer.Playing)
			{
				double totalMilliseconds = myPlayer.Position.FromBegin.TotalMilliseconds;
				lblPosition.Text = Math.Floor(totalMilliseconds) + " ms";
				// Positions past Maximum are skipped because setting Value outside the bar's range
				// would throw.
				if (!isDraggingProgress && totalMilliseconds <= (double)tbProgress.Maximum)
				{
					tbProgress.Value = checked((int)Math.Round(totalMilliseconds));
				}
			}
		}

		private void tbProgress_MouseDown(object sender, MouseEventArgs e)
		{
			isDraggingProgress = true;
		}

		private void tbProgress_MouseUp(object sender, MouseEventArgs e)
		{
			isDraggingProgress = false;
			if (myPlayer != null && myPlayer.Playing)
			{
				// Seeking happens once, on release, to the bar's final value in milliseconds.
				myPlayer.Position.FromBegin = TimeSpan.FromMilliseconds(tbProgress.Value);
			}
		}

		private void tbProgress_Scroll(object sender, EventArgs e)
		{
			// Scroll also fires during a mouse drag; the flag limits seeking here to moves made
			// without the mouse held down.
			if (!isDraggingProgress && myPlayer != null && myPlayer.Playing)
			{
				myPlayer.Position.FromBegin = TimeSpan.FromMilliseconds(tbProgress.Value);
			}
		}

		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			// A user close is cancelled and turned into hide, timer stop and playback stop, which
			// keeps the instance alive; other close reasons let the form close.
			if (e.CloseReason == CloseReason.UserClosing)
			{
				e.Cancel = true;
				Hide();
				if (tmrUpdate != null)
				{
					tmrUpdate.Stop();
				}
				if (myPlayer != null && myPlayer.Playing)
				{
					myPlayer.Stop();
				}
			}
			base.OnFormClosing(e);
		}
	}
}
