using System;
using System.Drawing;
using System.Windows.Forms;
using SharpLibrary.WinControls;

namespace AMPS4
{
	/// <summary>
	/// The preview player's window and the player of extra sounds (voice intros, MiniFx pads).
	/// The main window drives it: it plays the preview on deck 0 and moves this window's progress
	/// bar on every tick (PreviewTick), skins colour its panels, labels and sliders, and
	/// FxPlay/FxStop play extra sounds on the audio engine beside the decks.
	/// </summary>
	public class frmAudio : Form
	{
		internal Panel PanelPlayer;
		internal Panel panelPlayControls;
		internal PlayProgressBar4.PlayProgressBar4 PlayProgressBar1;
		internal VSkinnedSlider slVolSlider;
		internal VSkinnedSlider slSpeedSlider;
		internal VSkinnedSlider slPitchSlider;
		internal Label lblVolumeStatus;
		internal Label lblSpeedStatus;
		internal Label lblPitchStatus;

		public frmAudio()
		{
			Text = "Preview";
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(300, 190);

			PanelPlayer = new Panel { Dock = DockStyle.Fill, BackgroundImageLayout = ImageLayout.Stretch };
			panelPlayControls = new Panel { Location = new Point(10, 10), Size = new Size(280, 170) };
			PlayProgressBar1 = new PlayProgressBar4.PlayProgressBar4 { Location = new Point(0, 0), Size = new Size(280, 30) };
			panelPlayControls.Controls.Add(PlayProgressBar1);
			slVolSlider = AddSlider(0, 200, 100, out lblVolumeStatus);
			slSpeedSlider = AddSlider(1, 200, 100, out lblSpeedStatus);
			slPitchSlider = AddSlider(2, 150, 75, out lblPitchStatus);
			PanelPlayer.Controls.Add(panelPlayControls);
			Controls.Add(PanelPlayer);

			// The sliders set the preview deck's volume, speed and pitch as the decks' do; a
			// click on the bar moves the play position there.
			slVolSlider.ValueChange += (s, e) => { if (!showingDeck) Publics.SongPlaying[0].Volume = slVolSlider.Value; ShowValues(); };
			slSpeedSlider.ValueChange += (s, e) => { if (!showingDeck) Publics.SongPlaying[0].SetSpeed(slSpeedSlider.Value + (AppState.iUseSsDSP > 0 ? 75 : 90), true); ShowValues(); };
			slPitchSlider.ValueChange += (s, e) =>
			{
				if (showingDeck)
					return;
				SongPlayObject deck = Publics.SongPlaying[0];
				deck.PitchAdjust = slPitchSlider.Value * 2 - 150;
				deck.PitchDelta = deck.PitchAdjust + deck.PitchBend;
				ShowValues();
			};
			PlayProgressBar1.MouseDown += (s, e) =>
				Publics.SongPlaying[0].PlayPosition = (int)Math.Round(e.X / (double)PlayProgressBar1.Width * Publics.SongPlaying[0].Length);
			// Closing the window stops the preview; the window stays for the next one.
			FormClosing += (s, e) =>
			{
				if (e.CloseReason != CloseReason.UserClosing)
					return;
				e.Cancel = true;
				DoHidePreview();
			};
		}

		private bool showingDeck;

		/// <summary>The sliders take the values of the track the preview deck has readied.</summary>
		public void ShowDeck()
		{
			SongPlayObject deck = Publics.SongPlaying[0];
			showingDeck = true;
			modCommon.SetSliderRange(slVolSlider, 200, deck.Volume);
			UpdateSpeedSliderModes();
			modCommon.SetSliderRange(slPitchSlider, 150, (deck.PitchAdjust + 150) / 2);
			showingDeck = false;
			ShowValues();
		}

		private void ShowValues()
		{
			SongPlayObject deck = Publics.SongPlaying[0];
			lblVolumeStatus.Text = deck.VisualVolume;
			lblSpeedStatus.Text = deck.VisualSpeed;
			lblPitchStatus.Text = deck.VisualPitch;
		}

		private VSkinnedSlider AddSlider(int column, int maximum, int value, out Label status)
		{
			var slider = new VSkinnedSlider { Location = new Point(20 + column * 90, 40), Size = new Size(40, 100), Minimum = 0, Maximum = maximum, Value = value };
			status = new Label { Location = new Point(column * 90, 145), Size = new Size(80, 20), TextAlign = ContentAlignment.MiddleCenter, Text = "0" };
			panelPlayControls.Controls.Add(slider);
			panelPlayControls.Controls.Add(status);
			return slider;
		}

		/// <summary>Stops the preview deck and hides the window.</summary>
		public void DoHidePreview()
		{
			if (Publics.SongPlaying[0] != null)
				Publics.SongPlaying[0].StopPlay();
			Hide();
		}

		/// <summary>Plays a sound beside the decks at full volume; gives its sound number, 0 when it cannot play.</summary>
		public int FxPlay(string path)
		{
			return FxPlay(path, 100, 100);
		}

		public int FxPlay(string path, short left, short right)
		{
			try
			{
				return AudioEngine.ABAX2.Play(path, left, right, 1000, 100, "");
			}
			catch (System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
				return 0;
			}
		}

		public void FxStop(int sound)
		{
			if (sound > 0)
				AudioEngine.ABAX2.Discard((short)sound);
		}

		/// <summary>
		/// The speed slider's range follows the engine's DSP choice as the decks' do (frmMain's
		/// UpdateSpeedSliderModes): 50 steps from 75% with the DSP, else 20 steps from 90%.
		/// </summary>
		public void UpdateSpeedSliderModes()
		{
			int speed = Publics.SongPlaying[0] != null ? Publics.SongPlaying[0].Speed : 100;
			if (AppState.iUseSsDSP > 0)
				modCommon.SetSliderRange(slSpeedSlider, 50, speed - 75);
			else
				modCommon.SetSliderRange(slSpeedSlider, 20, speed - 90);
		}
	}
}
