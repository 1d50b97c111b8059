/*
 * Previews one audio track at a time through an audio engine that is created by ProgId, and tracks
 * the live sound by the handle the engine returns, stored in mySoundNumber. PlayPreview stops any
 * current sound, sets the sliders from the stored volume, speed and pitch, and reads the track
 * length. It then starts playback through PlayFile, retrying with an "ffmpeg:1" setting if needed.
 * Slider and label clicks go through the Delta methods, which convert slider positions to engine
 * units, and then through the Update methods, which refresh the labels and adjust the live sound.
 * Engine events for the matching handle reset or advance the progress bar, and a user close only
 * hides the form so it can be reused.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SharpLibrary;
using SharpLibrary.WinControls;

namespace WeltaRel
{
    /// <summary>
    /// Fixed-size tool window that stays on top and is hidden rather than closed when the user
    /// dismisses it.
    /// </summary>
    [DesignerGenerated()]
    public class frmAudio : Form
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // components owns the ToolTip created in InitializeComponent, so it is disposed
            // together with the form.
            if (disposing && components is object)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;
        internal StatusStrip sbBottom;
        internal ToolStripButton btnPause;
        internal ToolStrip tbTop;
        internal ToolStripButton btnPlay;
        internal ToolStripButton btnStop;
        internal ToolStripSeparator ToolStripSeparator1;
        internal ToolStripButton btnClose;
        internal PlayProgressBar4.PlayProgressBar4 PlayProgressBar1;
        internal TextBox txtPath;
        internal ToolTip ToolTips;
        internal Panel panelPlayControls;
        internal Panel PanelPlayer;
        internal Label lblSpeedMinus;
        internal Label lblSpeedPlus;
        internal Label lblSpeedZero;
        internal Label lblPitchMinus;
        internal Label lblPitchPlus;
        internal Label lblPitchZero;
        internal Label lblVolMinus;
        internal Label lblVolPlus;
        internal Label lblVolZero;
        internal Label lblPitchStatus;
        internal VSkinnedSlider slPitchSlider;
        internal Label lblSpeedStatus;
        internal VSkinnedSlider slSpeedSlider;
        internal Label lblVolumeStatus;
        internal VSkinnedSlider slVolSlider;
        internal ImageListEx slImgExGray;
        internal ImageListEx slImgExBlk;
        internal ImageListEx slImgExBlk2;
        internal ImageListEx slImgExRed;
        internal ImageListEx slImgExWht;
        internal ToolStripStatusLabel lblFileName;
        internal ToolStripStatusLabel lblTrackTime;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new ComponentResourceManager(typeof(frmAudio));
            sbBottom = new StatusStrip();
            lblFileName = new ToolStripStatusLabel();
            lblTrackTime = new ToolStripStatusLabel();
            btnPause = new ToolStripButton();
            btnPause.Click += new EventHandler(btnPause_Click);
            tbTop = new ToolStrip();
            btnPlay = new ToolStripButton();
            btnPlay.Click += new EventHandler(btnPlay_Click);
            btnStop = new ToolStripButton();
            btnStop.Click += new EventHandler(btnStop_Click);
            ToolStripSeparator1 = new ToolStripSeparator();
            btnClose = new ToolStripButton();
            btnClose.Click += new EventHandler(btnClose_Click);
            PlayProgressBar1 = new PlayProgressBar4.PlayProgressBar4();
            PlayProgressBar1.MouseClick += new MouseEventHandler(PlayProgressBar1_MouseClick);
            txtPath = new TextBox();
            ToolTips = new ToolTip(components);
            panelPlayControls = new Panel();
            PanelPlayer = new Panel();
            lblSpeedMinus = new Label();
            lblSpeedMinus.Click += new EventHandler(lblSpeedMinus_Click);
            lblSpeedPlus = new Label();
            lblSpeedPlus.Click += new EventHandler(lblSpeedPlus_Click);
            lblSpeedZero = new Label();
            lblSpeedZero.Click += new EventHandler(lblSpeedZero_Click);
            lblPitchMinus = new Label();
            lblPitchMinus.Click += new EventHandler(lblPitchMinus_Click);
            lblPitchPlus = new Label();
            lblPitchPlus.Click += new EventHandler(lblPitchPlus_Click);
            lblPitchZero = new Label();
            lblPitchZero.Click += new EventHandler(lblPitchZero_Click);
            lblVolMinus = new Label();
            lblVolMinus.Click += new EventHandler(lblVolMinus_Click);
            lblVolPlus = new Label();
            lblVolPlus.Click += new EventHandler(lblVolPlus_Click);
            lblVolZero = new Label();
            lblVolZero.Click += new EventHandler(lblVolZero_Click);
            lblPitchStatus = new Label();
            slPitchSlider = new VSkinnedSlider();
            slPitchSlider.ValueChange += new EventHandler(slPitchSlider_ValueChange);
            lblSpeedStatus = new Label();
            slSpeedSlider = new VSkinnedSlider();
            slSpeedSlider.ValueChange += new EventHandler(slSpeedSlider_ValueChange);
            lblVolumeStatus = new Label();
            slVolSlider = new VSkinnedSlider();
            slVolSlider.ValueChange += new EventHandler(slVolSlider_ValueChange);
            slImgExGray = new ImageListEx();
            slImgExBlk = new ImageListEx();
            slImgExBlk2 = new ImageListEx();
            slImgExRed = new ImageListEx();
            slImgExWht = new ImageListEx();
            sbBottom.SuspendLayout();
            tbTop.SuspendLayout();
            panelPlayControls.SuspendLayout();
            PanelPlayer.SuspendLayout();
            SuspendLayout();
            // 
            // sbBottom
            // 
            sbBottom.Items.AddRange(new ToolStripItem[] { lblFileName, lblTrackTime });
            sbBottom.Location = new Point(0, 231);
            sbBottom.Name = "sbBottom";
            sbBottom.Size = new Size(339, 22);
            sbBottom.SizingGrip = false;
            sbBottom.TabIndex = 58;
            sbBottom.Text = "Status";
            // 
            // lblFileName
            // 
            lblFileName.BorderStyle = Border3DStyle.SunkenInner;
            lblFileName.Name = "lblFileName";
            lblFileName.Size = new Size(259, 17);
            lblFileName.Spring = true;
            // 
            // lblTrackTime
            // 
            lblTrackTime.BorderStyle = Border3DStyle.SunkenInner;
            lblTrackTime.Name = "lblTrackTime";
            lblTrackTime.Size = new Size(34, 17);
            lblTrackTime.Text = "00:00";
            // 
            // btnPause
            // 
            btnPause.DisplayStyle = ToolStripItemDisplayStyle.Image;
            btnPause.Image = (Image)resources.GetObject("btnPause.Image");
            btnPause.ImageTransparentColor = Color.Magenta;
            btnPause.Name = "btnPause";
            btnPause.Size = new Size(23, 22);
            btnPause.Text = "Pause";
            // 
            // tbTop
            // 
            tbTop.GripStyle = ToolStripGripStyle.Hidden;
            tbTop.Items.AddRange(new ToolStripItem[] { btnPlay, btnPause, btnStop, ToolStripSeparator1, btnClose });
            tbTop.Location = new Point(0, 0);
            tbTop.Name = "tbTop";
            tbTop.Size = new Size(339, 25);
            tbTop.TabIndex = 59;
            tbTop.Text = "ToolStrip1";
            // 
            // btnPlay
            // 
            btnPlay.DisplayStyle = ToolStripItemDisplayStyle.Image;
            btnPlay.Image = (Image)resources.GetObject("btnPlay.Image");
            btnPlay.ImageTransparentColor = Color.Magenta;
            btnPlay.Name = "btnPlay";
            btnPlay.Size = new Size(23, 22);
            btnPlay.Text = "Play";
            // 
            // btnStop
            // 
            btnStop.DisplayStyle = ToolStripItemDisplayStyle.Image;
            btnStop.Image = (Image)resources.GetObject("btnStop.Image");
            btnStop.ImageTransparentColor = Color.Magenta;
            btnStop.Name = "btnStop";
            btnStop.Size = new Size(23, 22);
            btnStop.Text = "Stop";
            // 
            // ToolStripSeparator1
            // 
            ToolStripSeparator1.Name = "ToolStripSeparator1";
            ToolStripSeparator1.Size = new Size(6, 25);
            // 
            // btnClose
            // 
            btnClose.DisplayStyle = ToolStripItemDisplayStyle.Text;
            btnClose.Image = (Image)resources.GetObject("btnClose.Image");
            btnClose.ImageTransparentColor = Color.Magenta;
            btnClose.Name = "btnClose";
            btnClose.Size = new Size(40, 22);
            btnClose.Text = "Close";
            // 
            // PlayProgressBar1
            // 
            PlayProgressBar1.AutoValidate = AutoValidate.Disable;
            PlayProgressBar1.BackColor = Color.Black;
            PlayProgressBar1.Location = new Point(9, 28);
            PlayProgressBar1.Margin = new Padding(4);
            PlayProgressBar1.Maximum = 100;
            PlayProgressBar1.Minimum = 0;
            PlayProgressBar1.Name = "PlayProgressBar1";
            PlayProgressBar1.ProgressBarColor = Color.Blue;
            PlayProgressBar1.ProgressBarColor2 = Color.Turquoise;
            PlayProgressBar1.ProgressBarText = Color.White;
            PlayProgressBar1.ProgressBarText2 = Color.Yellow;
            PlayProgressBar1.Size = new Size(320, 20);
            PlayProgressBar1.TabIndex = 61;
            PlayProgressBar1.Val1 = 0;
            PlayProgressBar1.Val2 = 0;
            PlayProgressBar1.Value = 0;
            // 
            // txtPath
            // 
            txtPath.Location = new Point(9, 54);
            txtPath.Name = "txtPath";
            txtPath.ReadOnly = true;
            txtPath.Size = new Size(320, 20);
            txtPath.TabIndex = 62;
            // 
            // panelPlayControls
            // 
            panelPlayControls.BackColor = Color.SteelBlue;
            panelPlayControls.Controls.Add(PanelPlayer);
            panelPlayControls.Location = new Point(9, 80);
            panelPlayControls.Name = "panelPlayControls";
            panelPlayControls.Size = new Size(320, 139);
            panelPlayControls.TabIndex = 63;
            // 
            // PanelPlayer
            // 
            PanelPlayer.BackgroundImage = (Image)resources.GetObject("PanelPlayer.BackgroundImage");
            PanelPlayer.Controls.Add(lblSpeedMinus);
            PanelPlayer.Controls.Add(lblSpeedPlus);
            PanelPlayer.Controls.Add(lblSpeedZero);
            PanelPlayer.Controls.Add(lblPitchMinus);
            PanelPlayer.Controls.Add(lblPitchPlus);
            PanelPlayer.Controls.Add(lblPitchZero);
            PanelPlayer.Controls.Add(lblVolMinus);
            PanelPlayer.Controls.Add(lblVolPlus);
            PanelPlayer.Controls.Add(lblVolZero);
            PanelPlayer.Controls.Add(lblPitchStatus);
            PanelPlayer.Controls.Add(slPitchSlider);
            PanelPlayer.Controls.Add(lblSpeedStatus);
            PanelPlayer.Controls.Add(slSpeedSlider);
            PanelPlayer.Controls.Add(lblVolumeStatus);
            PanelPlayer.Controls.Add(slVolSlider);
            PanelPlayer.Location = new Point(5, 5);
            PanelPlayer.Name = "PanelPlayer";
            PanelPlayer.Size = new Size(200, 120);
            PanelPlayer.TabIndex = 6;
            // 
            // lblSpeedMinus
            // 
            lblSpeedMinus.BackColor = Color.Transparent;
            lblSpeedMinus.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblSpeedMinus.ForeColor = Color.AliceBlue;
            lblSpeedMinus.Location = new Point(102, 75);
            lblSpeedMinus.Name = "lblSpeedMinus";
            lblSpeedMinus.Size = new Size(20, 13);
            lblSpeedMinus.TabIndex = 20;
            lblSpeedMinus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblSpeedPlus
            // 
            lblSpeedPlus.BackColor = Color.Transparent;
            lblSpeedPlus.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblSpeedPlus.ForeColor = Color.AliceBlue;
            lblSpeedPlus.Location = new Point(102, 35);
            lblSpeedPlus.Name = "lblSpeedPlus";
            lblSpeedPlus.Size = new Size(20, 13);
            lblSpeedPlus.TabIndex = 19;
            lblSpeedPlus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblSpeedZero
            // 
            lblSpeedZero.BackColor = Color.Transparent;
            lblSpeedZero.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblSpeedZero.ForeColor = Color.AliceBlue;
            lblSpeedZero.Location = new Point(103, 55);
            lblSpeedZero.Name = "lblSpeedZero";
            lblSpeedZero.Size = new Size(20, 13);
            lblSpeedZero.TabIndex = 18;
            lblSpeedZero.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblPitchMinus
            // 
            lblPitchMinus.BackColor = Color.Transparent;
            lblPitchMinus.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblPitchMinus.ForeColor = Color.AliceBlue;
            lblPitchMinus.Location = new Point(170, 75);
            lblPitchMinus.Name = "lblPitchMinus";
            lblPitchMinus.Size = new Size(20, 13);
            lblPitchMinus.TabIndex = 17;
            lblPitchMinus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblPitchPlus
            // 
            lblPitchPlus.BackColor = Color.Transparent;
            lblPitchPlus.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblPitchPlus.ForeColor = Color.AliceBlue;
            lblPitchPlus.Location = new Point(170, 35);
            lblPitchPlus.Name = "lblPitchPlus";
            lblPitchPlus.Size = new Size(20, 13);
            lblPitchPlus.TabIndex = 16;
            lblPitchPlus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblPitchZero
            // 
            lblPitchZero.BackColor = Color.Transparent;
            lblPitchZero.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblPitchZero.ForeColor = Color.AliceBlue;
            lblPitchZero.Location = new Point(171, 55);
            lblPitchZero.Name = "lblPitchZero";
            lblPitchZero.Size = new Size(20, 13);
            lblPitchZero.TabIndex = 15;
            lblPitchZero.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblVolMinus
            // 
            lblVolMinus.BackColor = Color.Transparent;
            lblVolMinus.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblVolMinus.ForeColor = Color.AliceBlue;
            lblVolMinus.Location = new Point(36, 75);
            lblVolMinus.Name = "lblVolMinus";
            lblVolMinus.Size = new Size(20, 13);
            lblVolMinus.TabIndex = 14;
            lblVolMinus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblVolPlus
            // 
            lblVolPlus.BackColor = Color.Transparent;
            lblVolPlus.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblVolPlus.ForeColor = Color.AliceBlue;
            lblVolPlus.Location = new Point(36, 35);
            lblVolPlus.Name = "lblVolPlus";
            lblVolPlus.Size = new Size(20, 13);
            lblVolPlus.TabIndex = 13;
            lblVolPlus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblVolZero
            // 
            lblVolZero.BackColor = Color.Transparent;
            lblVolZero.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblVolZero.ForeColor = Color.AliceBlue;
            lblVolZero.Location = new Point(37, 55);
            lblVolZero.Name = "lblVolZero";
            lblVolZero.Size = new Size(20, 13);
            lblVolZero.TabIndex = 12;
            lblVolZero.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // lblPitchStatus
            // 
            lblPitchStatus.BackColor = Color.Transparent;
            lblPitchStatus.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblPitchStatus.ForeColor = Color.FromArgb(255, 255, 128);
            lblPitchStatus.Location = new Point(166, 14);
            lblPitchStatus.Name = "lblPitchStatus";
            lblPitchStatus.Size = new Size(30, 13);
            lblPitchStatus.TabIndex = 11;
            lblPitchStatus.Text = "100";
            lblPitchStatus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // slPitchSlider
            // 
            slPitchSlider.Location = new Point(139, 12);
            slPitchSlider.Maximum = 150;
            slPitchSlider.Name = "slPitchSlider";
            slPitchSlider.Size = new Size(26, 100);
            slPitchSlider.SliderBackground = (Bitmap)resources.GetObject("slPitchSlider.SliderBackground");
            slPitchSlider.TabIndex = 10;
            slPitchSlider.Value = 75;
            // 
            // lblSpeedStatus
            // 
            lblSpeedStatus.BackColor = Color.Transparent;
            lblSpeedStatus.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblSpeedStatus.ForeColor = Color.FromArgb(255, 255, 128);
            lblSpeedStatus.Location = new Point(102, 14);
            lblSpeedStatus.Name = "lblSpeedStatus";
            lblSpeedStatus.Size = new Size(22, 13);
            lblSpeedStatus.TabIndex = 9;
            lblSpeedStatus.Text = "100";
            lblSpeedStatus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // slSpeedSlider
            // 
            slSpeedSlider.Location = new Point(73, 12);
            slSpeedSlider.Maximum = 20;
            slSpeedSlider.Name = "slSpeedSlider";
            slSpeedSlider.Size = new Size(26, 100);
            slSpeedSlider.SliderBackground = (Bitmap)resources.GetObject("slSpeedSlider.SliderBackground");
            slSpeedSlider.TabIndex = 8;
            slSpeedSlider.Value = 10;
            // 
            // lblVolumeStatus
            // 
            lblVolumeStatus.BackColor = Color.Transparent;
            lblVolumeStatus.Font = new Font("Tahoma", 6.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            lblVolumeStatus.ForeColor = Color.FromArgb(255, 255, 128);
            lblVolumeStatus.Location = new Point(37, 14);
            lblVolumeStatus.Name = "lblVolumeStatus";
            lblVolumeStatus.Size = new Size(22, 13);
            lblVolumeStatus.TabIndex = 7;
            lblVolumeStatus.Text = "100";
            lblVolumeStatus.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // slVolSlider
            // 
            slVolSlider.Location = new Point(7, 12);
            slVolSlider.Maximum = 200;
            slVolSlider.Name = "slVolSlider";
            slVolSlider.Size = new Size(26, 100);
            slVolSlider.SliderBackground = (Bitmap)resources.GetObject("slVolSlider.SliderBackground");
            slVolSlider.TabIndex = 1;
            slVolSlider.Value = 100;
            // 
            // slImgExGray
            // 
            slImgExGray.Images.AddRange(new Image[] { (Image)resources.GetObject("slImgExGray.Images"), (Image)resources.GetObject("slImgExGray.Images1"), (Image)resources.GetObject("slImgExGray.Images2"), (Image)resources.GetObject("slImgExGray.Images3") });
            slImgExGray.ImageSize = new Size(24, 12);
            // 
            // slImgExBlk
            // 
            slImgExBlk.Images.AddRange(new Image[] { (Image)resources.GetObject("slImgExBlk.Images"), (Image)resources.GetObject("slImgExBlk.Images1"), (Image)resources.GetObject("slImgExBlk.Images2"), (Image)resources.GetObject("slImgExBlk.Images3") });
            slImgExBlk.ImageSize = new Size(24, 12);
            // 
            // slImgExBlk2
            // 
            slImgExBlk2.Images.AddRange(new Image[] { (Image)resources.GetObject("slImgExBlk2.Images"), (Image)resources.GetObject("slImgExBlk2.Images1"), (Image)resources.GetObject("slImgExBlk2.Images2"), (Image)resources.GetObject("slImgExBlk2.Images3") });
            slImgExBlk2.ImageSize = new Size(24, 12);
            // 
            // slImgExRed
            // 
            slImgExRed.Images.AddRange(new Image[] { (Image)resources.GetObject("slImgExRed.Images"), (Image)resources.GetObject("slImgExRed.Images1"), (Image)resources.GetObject("slImgExRed.Images2"), (Image)resources.GetObject("slImgExRed.Images3") });
            slImgExRed.ImageSize = new Size(16, 32);
            // 
            // slImgExWht
            // 
            slImgExWht.Images.AddRange(new Image[] { (Image)resources.GetObject("slImgExWht.Images"), (Image)resources.GetObject("slImgExWht.Images1"), (Image)resources.GetObject("slImgExWht.Images2"), (Image)resources.GetObject("slImgExWht.Images3") });
            slImgExWht.ImageSize = new Size(16, 32);
            // 
            // frmAudio
            // 
            AutoScaleMode = AutoScaleMode.None;
            ClientSize = new Size(339, 253);
            Controls.Add(panelPlayControls);
            Controls.Add(txtPath);
            Controls.Add(PlayProgressBar1);
            Controls.Add(sbBottom);
            Controls.Add(tbTop);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            MaximizeBox = false;
            MaximumSize = new Size(345, 277);
            MinimizeBox = false;
            MinimumSize = new Size(345, 277);
            Name = "frmAudio";
            ShowInTaskbar = false;
            SizeGripStyle = SizeGripStyle.Hide;
            Text = "Audio";
            TopMost = true;
            sbBottom.ResumeLayout(false);
            sbBottom.PerformLayout();
            tbTop.ResumeLayout(false);
            tbTop.PerformLayout();
            panelPlayControls.ResumeLayout(false);
            PanelPlayer.ResumeLayout(false);
            FormClosing += new FormClosingEventHandler(frmAudio_FormClosing);
            Load += new EventHandler(frmAudio_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// Set by FontRuler when the default status font is too wide for the labels; Load then
        /// switches the three status labels to a 5 pt font.
        /// </summary>
        private bool bLargeFonts;

        /// <summary>
        /// Engine sound handle, 0 when nothing is playing. Stop, pause, kill and seek treat values
        /// below 10 as no live sound, the Update methods act on any value above 0, and the engine
        /// events are matched against it.
        /// </summary>
        private int mySoundNumber;
        /// <summary>
        /// Matches the volume slider (0 to 200, default 100) and is sent to both channels unless
        /// the audio mode mutes one.
        /// </summary>
        private int iVolume = 100;
        /// <summary>
        /// Set to 90 + speed slider (0 to 20), so it ranges from 90 to 110 with 100 as normal
        /// speed.
        /// </summary>
        private int iSpeed = 100;
        /// <summary>
        /// Set to 850 + 2 × pitch slider (0 to 150), so it ranges from 850 to 1150; the default
        /// slider value of 75 gives 1000.
        /// </summary>
        private short iPitch = 1000;
        private bool bPaused;
        /// <summary>
        /// Track length in milliseconds, or 0 when neither the engine nor the ID3 tag could provide
        /// it; 0 stops progress updates and gives seek position 0.
        /// </summary>
        private int iTrackLength;

        // original path of track, populated by PlayPreview

        public string sMyPath;

        // --- ABX Engine Variables

        public TalsaLio.AbxAudio ABX;
        /// <summary>
        /// Held in a field so the PlayDone and PlayTimeRemaining subscriptions stay attached for
        /// the life of the form.
        /// </summary>
        private TalsaLio._IAbxAudioEvents_EventProvider _abxEventProvider;

        public frmAudio()
        {
            InitializeComponent();
            // Called here and again on Load; the guard in InitABX means the engine is created only
            // once.
            InitABX();
        }

        private void InitABX()
        {
            // An engine already exists, so the event handlers are not attached a second time.
            if (ABX is object)
            {
                return;
            }

            try
            {
                // Creates the engine by its ProgId. On any failure ABX is null and
                // bEngineReady is not set.
                ABX = (TalsaLio.AbxAudio)Interaction.CreateObject("TalsaLio.AbxAudio");
                _abxEventProvider = new TalsaLio._IAbxAudioEvents_EventProvider(ABX);
                _abxEventProvider.PlayDone += ABX_PlayDone;
                _abxEventProvider.PlayTimeRemaining += ABX_PlayTimeRemaining;
                modCommon.bEngineReady = true;
            }
            catch (Exception)
            {
                ABX = null;
            }
        }

        private void KillSound(int sound)
        {
            // The pause flag is cleared even when no sound is discarded.
            bPaused = false;
            if (sound < 10)
            {
                return;
            }

            ABX.Discard((short)sound);
        }

        /// <summary>
        /// The label shows the offset from 100 with a sign: 105 shows "+5", 95 shows "-5", and 100
        /// shows "0".
        /// </summary>
        private void ShowSpeed()
        {
            if (iSpeed > 100)
            {
                lblSpeedStatus.Text = "+" + (iSpeed - 100).ToString();
            }
            else
            {
                lblSpeedStatus.Text = (iSpeed - 100).ToString();
            }
        }

        private void ShowPitch()
        {
            // The label shows (slider - 75) / 5, so each slider step is 0.2. Slider 76 shows
            // "+0.2", 80 shows "+1.0", 70 shows "-1.0" and 75 shows "+0.0".
            double pitchOffset = slPitchSlider.Value;

            // From a range of 0 to 150 with default of 75
            // To a range of - to + as steps of 0.2

            pitchOffset -= 75d;
            // The threshold is -0.1 rather than 0 so that the centre value 75 shows as "+0" and
            // then "+0.0".
            if (pitchOffset > -0.1d)
                lblPitchStatus.Text = "+" + (pitchOffset / 5.0d).ToString();
            else
                lblPitchStatus.Text = (pitchOffset / 5.0d).ToString();
            // Whole steps have ".0" appended so they match the one-decimal steps, for example 80
            // gives "+1" and then "+1.0".
            if ((pitchOffset % 5.0d) == 0.0d)
                lblPitchStatus.Text += ".0";
        }

        /// <summary>
        /// Returns true only when the engine returns a positive handle. On failure, the path and
        /// labels are cleared, so a later Play click passes an empty path.
        /// </summary>
        public bool PlayPreview(string sTrackFullPath, bool forceFFmpeg = false)
        {
            // Discards the previous sound before a new one starts, so only one preview sound
            // exists.
            if (mySoundNumber > 9)
            {
                PlayerStop();
            }

            slVolSlider.Value = iVolume;
            // These lines invert the Delta conversions: iSpeed 100 gives slider 10, and iPitch
            // 1000 gives (1000 - 1000 + 150) / 10 × 5 = 75.
            slSpeedSlider.Value = iSpeed - 90;
            slPitchSlider.Value = (int)Math.Round((iPitch - 1000 + 150) / 10.0d * 5.0d);
            try
            {
                // The engine's file length is multiplied by 1000 to give milliseconds. Any
                // exception here, including a missing engine, falls back to the ID3 duration.
                iTrackLength = ABX.GetFileLength(modCommon.GetSafePath(sTrackFullPath)) * 1000;
            }
            catch (Exception)
            {
                try
                {
                    // Fallback if the engine fails (new WMA, FLAC etc)
                    var id3 = new ID3Tag(sTrackFullPath);
                    iTrackLength = (int)Math.Round(id3.GetDuration() * 1000f);
                }
                catch (Exception)
                {
                    // If both sources fail, the length stays 0, so the progress bar stays empty
                    // and the length label shows VisualTime(0).
                    iTrackLength = 0;
                }
            }

            // If force FFmpeg, use that engine only
            if (forceFFmpeg)
            {
                // forceFFmpeg makes "ffmpeg:1" the eqSettings argument on the only attempt.
                mySoundNumber = PlayFile(modCommon.GetSafePath(sTrackFullPath), iVolume, iPitch, iSpeed, "ffmpeg:1");
            }
            else
            {
                mySoundNumber = PlayFile(modCommon.GetSafePath(sTrackFullPath), iVolume, iPitch, iSpeed);
                // Any result of 0 or below from the default attempt triggers one retry with the
                // "ffmpeg:1" setting.
                if (mySoundNumber <= 0) // If standard engine failed, try FFmpeg
                {
                    mySoundNumber = PlayFile(modCommon.GetSafePath(sTrackFullPath), iVolume, iPitch, iSpeed, "ffmpeg:1");
                }
            }

            bPaused = false;

            if (mySoundNumber > 0)
            {
                var sFileName = "";
                sMyPath = sTrackFullPath;
                txtPath.Text = sMyPath;
                sFileName = new FileInfo(sMyPath).Name;
                Text = sFileName;
                lblFileName.Text = sFileName;
                // VisualTime receives whole seconds, for example 200000 ms becomes 200.
                lblTrackTime.Text = ABX.VisualTime((int)Math.Round(iTrackLength / 1000.0d));
                return true;
            }
            else
            {
                sMyPath = "";
                txtPath.Text = "";
                Text = "";
                lblFileName.Text = "";
                lblTrackTime.Text = "0:00";
                return false;
            }
        }

        /// <summary>
        /// Returns the engine handle, or 0 on any exception or an unlisted audio mode. The audio
        /// mode chooses the left and right volumes, and the split modes mute the other channel by
        /// passing 0.
        /// </summary>
        private int PlayFile(string myPath, int volume, int pitch, int speed, string eqSettings = "")
        {
            try
            {
                switch (modCommon.myAudioMode)
                {
                    case modCommon.AudioMode.Stereo:
                        {
                            return ABX.Play(modCommon.GetSafePath(myPath), (short)volume, (short)volume, (short)pitch, (short)speed, eqSettings);
                        }

                    case modCommon.AudioMode.MonoRecombined:
                        {
                            return ABX.Play(modCommon.GetSafePath(myPath), (short)volume, (short)volume, (short)pitch, (short)speed, eqSettings);
                        }

                    case modCommon.AudioMode.MonoSplitLeft:
                        {
                            return ABX.Play(modCommon.GetSafePath(myPath), (short)volume, 0, (short)pitch, (short)speed, eqSettings);
                        }

                    case modCommon.AudioMode.MonoSplitRight:
                        {
                            return ABX.Play(modCommon.GetSafePath(myPath), 0, (short)volume, (short)pitch, (short)speed, eqSettings);
                        }
                }
            }
            catch (Exception)
            {
                return 0;
            }

            return 0;
        }

        public void DoHidePreview()
        {
            PlayerStop();
            Hide();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            DoHidePreview();
        }

        /// <summary>
        /// Discards through the engine first, then clears the handle and all three progress bar
        /// values.
        /// </summary>
        private void PlayerStop()
        {
            KillSound(mySoundNumber);
            mySoundNumber = 0;
            PlayProgressBar1.Val1 = 0;
            PlayProgressBar1.Val2 = 0;
            PlayProgressBar1.Value = 0;
        }

        /// <summary>
        /// Clears the handle, pause flag and progress bar without calling the engine, unlike
        /// PlayerStop.
        /// </summary>
        public void ForgetSound()
        {
            mySoundNumber = 0;
            bPaused = false;
            PlayProgressBar1.Val1 = 0;
            PlayProgressBar1.Val2 = 0;
            PlayProgressBar1.Value = 0;
        }

        private void btnStop_Click(object sender, EventArgs e)
        {
            if (mySoundNumber < 10)
            {
                return;
            }

            PlayerStop();
            mySoundNumber = 0;
        }

        private void PlayProgressBar1_MouseClick(object sender, MouseEventArgs e)
        {
            // Maps the click's horizontal fraction onto the track length in milliseconds: a click
            // at x = 160 on a 320 px bar for a 200000 ms track gives 100000.
            int position = (int)Math.Round((decimal)(e.X / (double)PlayProgressBar1.Width) * iTrackLength);

            if (ABX == null || mySoundNumber < 10)
            {
                return;
            }

            // The position is only sent when an engine exists and the handle is 10 or more.
            ABX.SetPlayPosition((short)mySoundNumber, position, 1);
        }

        private void btnPlay_Click(object sender, EventArgs e)
        {
            // A paused sound is resumed rather than restarted. A live unpaused sound makes the
            // click do nothing, and otherwise the last path is played again.
            if (bPaused)
            {
                ABX.ResumeSound((short)mySoundNumber);
                bPaused = false;
                return;
            }

            if (mySoundNumber > 0)
            {
                return;
            }

            PlayPreview(sMyPath);
        }

        private void frmAudio_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only user closes are turned into a hide, so other close reasons, such as application
            // exit, still close the form.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                DoHidePreview();
            }
        }

        private void frmAudio_Load(object sender, EventArgs e)
        {
            InitABX();
            FontRuler();
            if (bLargeFonts)
            {
                Font fnt = new Font("Tahoma", 5.0f, FontStyle.Regular);
                lblVolumeStatus.Font = fnt;
                lblSpeedStatus.Font = fnt;
                lblPitchStatus.Font = fnt;
            }

            // Each Load resets volume, speed and pitch to their defaults, and PlayPreview copies
            // these values onto the sliders.
            iSpeed = 100;
            iVolume = 100;
            iPitch = 1000;
            slVolSlider.TrackerImageList = slImgExGray;
            slSpeedSlider.TrackerImageList = slImgExBlk2;
            slPitchSlider.TrackerImageList = slImgExBlk2;
        }

        /// <summary>
        /// The plus and minus labels only change a slider value and rely on its ValueChange
        /// handler. The zero labels for volume and speed also call their Delta method directly,
        /// while the pitch zero label does not.
        /// </summary>
        private void lblVolZero_Click(object sender, EventArgs e)
        {
            slVolSlider.Value = 100;
            DeltaVolume();
        }

        private void lblVolPlus_Click(object sender, EventArgs e)
        {
            // One volume click moves the slider by 2.
            slVolSlider.Value = slVolSlider.Value + 2;
        }

        private void lblVolMinus_Click(object sender, EventArgs e)
        {
            slVolSlider.Value = slVolSlider.Value - 2;
        }

        private void slVolSlider_ValueChange(object sender, EventArgs e)
        {
            DeltaVolume();
        }

        private void lblSpeedZero_Click(object sender, EventArgs e)
        {
            slSpeedSlider.Value = 10;
            DeltaSpeed();
        }

        private void lblSpeedPlus_Click(object sender, EventArgs e)
        {
            slSpeedSlider.Value = slSpeedSlider.Value + 1;
        }

        private void lblSpeedMinus_Click(object sender, EventArgs e)
        {
            slSpeedSlider.Value = slSpeedSlider.Value - 1;
        }

        private void slSpeedSlider_ValueChange(object sender, EventArgs e)
        {
            DeltaSpeed();
        }

        private void slPitchSlider_ValueChange(object sender, EventArgs e)
        {
            DeltaPitch();
        }

        private void lblPitchZero_Click(object sender, EventArgs e)
        {
            slPitchSlider.Value = 75;
        }

        private void lblPitchPlus_Click(object sender, EventArgs e)
        {
            // One pitch click moves the slider by 1, which the label shows as 0.2.
            slPitchSlider.Value = slPitchSlider.Value + 1;
        }

        private void lblPitchMinus_Click(object sender, EventArgs e)
        {
            slPitchSlider.Value = slPitchSlider.Value - 1;
        }

        private void FontRuler()
        {
            int textWidth;
            // The status labels are 22 and 30 px wide, so if "100" measures wider than 20 px in
            // their font, bLargeFonts is set.
            using (var g = CreateGraphics())
                textWidth = (int)Math.Round(g.MeasureString("100", lblSpeedStatus.Font).Width);
            if (textWidth > 20)
            {
                bLargeFonts = true;
            }
        }

        /// <summary>
        /// Toggles between pause and resume on the live sound and keeps bPaused in step. Handles
        /// below 10 are ignored.
        /// </summary>
        private void btnPause_Click(object sender, EventArgs e)
        {
            if (mySoundNumber < 10)
            {
                return;
            }

            if (bPaused)
            {
                ABX.ResumeSound((short)mySoundNumber);
                bPaused = false;
            }
            else
            {
                ABX.PauseSound((short)mySoundNumber);
                bPaused = true;
            }
        }

        private void DeltaVolume()
        {
            iVolume = slVolSlider.Value;
            UpdateVolume();
        }

        private void DeltaPitch()
        {
            // slider / 5 × 10 equals slider × 2, so slider 80 gives 850 + 160 = 1010.
            iPitch = (short)Math.Round(850.0d + slPitchSlider.Value / 5.0d * 10.0d);
            UpdatePitch();
        }

        private void DeltaSpeed()
        {
            iSpeed = 90 + slSpeedSlider.Value;
            UpdateSpeed();
        }

        private void UpdatePitch()
        {
            ShowPitch();
            // Without a live sound, only the label changes; the new value is used by the next
            // PlayPreview.
            if (mySoundNumber > 0)
            {
                ABX.SetPitch((short)mySoundNumber, iPitch);
            }
        }

        private void UpdateSpeed()
        {
            if (iSpeed > 100)
            {
                lblSpeedStatus.Text = "+" + (iSpeed - 100).ToString();
            }
            else
            {
                lblSpeedStatus.Text = (iSpeed - 100).ToString();
            }

            if (mySoundNumber > 0)
            {
                ABX.SetSpeed((short)mySoundNumber, (short)iSpeed);
            }
        }

        private void UpdateVolume()
        {
            lblVolumeStatus.Text = iVolume.ToString();
            if (mySoundNumber > 0)
            {
                // The same volume is sent to both channels here, whatever the audio mode.
                ABX.SetVolume((short)mySoundNumber, (short)iVolume, (short)iVolume);
            }
        }

        private void ABX_PlayDone(int message, short wParam, int lParam)
        {
            // Events for other handles are ignored. A match clears the handle, so the Play button
            // then starts the track again, but bPaused is left as it is.
            if (wParam == mySoundNumber)
            {
                mySoundNumber = 0;
                PlayProgressBar1.Val1 = 0;
                PlayProgressBar1.Val2 = 0;
                PlayProgressBar1.Value = 0;
            }
        }

        private void ABX_PlayTimeRemaining(int message, short wParam, int lParam)
        {
            if (wParam == mySoundNumber)
            {
                // With an unknown length, the bar is zeroed and no division by the track length is
                // done.
                if (iTrackLength > 0)
                {
                    int elapsedSeconds, remainingSeconds;
                    // lParam is the remaining time in seconds. For a 200000 ms track with lParam
                    // 50, 150 seconds have elapsed, 50 remain and the bar is at 75 percent.
                    elapsedSeconds = (int)Math.Round(iTrackLength / 1000.0d - lParam);
                    // Rounding each value separately keeps the two parts summing to the whole
                    // length in seconds, for example 150 + 50 = 200.
                    remainingSeconds = (int)Math.Round(iTrackLength / 1000.0d - elapsedSeconds);
                    PlayProgressBar1.Val1 = elapsedSeconds;
                    PlayProgressBar1.Val2 = remainingSeconds;
                    PlayProgressBar1.Value = (int)Math.Round(Conversion.Int(100.0d - lParam * 1000.0d / iTrackLength * 100.0d));
                }
                else
                {
                    PlayProgressBar1.Val1 = 0;
                    PlayProgressBar1.Val2 = 0;
                    PlayProgressBar1.Value = 0;
                }
            }
        }
    }
}
