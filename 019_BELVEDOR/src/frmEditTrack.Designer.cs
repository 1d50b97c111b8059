using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace BELVEDOR;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
internal partial class frmEditTrack : global::System.Windows.Forms.Form
{
	public struct FXTrack
	{
		public string Name;

		public string Comment;

		public string Path;

		public string GraphicPath;

		public int Volume;

		public int Speed;

		public int Pitch;

		public int iBank;

		public int iSection;

		public int iTrack;

		public bool LoopPlay;

		public int Length;

		public string VisualLength;

		public int myGridRow;
	}

	public frmEditTrack()
	{
		InitializeComponent();
	}

	[global::System.Diagnostics.DebuggerNonUserCode()]
	protected override void Dispose(bool disposing)
	{
		try
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
		}
		finally
		{
			base.Dispose(disposing);
		}
	}

	[global::System.Diagnostics.DebuggerStepThrough()]
	private void InitializeComponent()
	{
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BELVEDOR.frmEditTrack));
		this.cmdOK = new System.Windows.Forms.Button();
		this.cmdOK.Click += new System.EventHandler(cmdOK_Click);
		this.cmdCancel = new System.Windows.Forms.Button();
		this.txtFullPath = new System.Windows.Forms.TextBox();
		this.txtName = new System.Windows.Forms.TextBox();
		this.txtComment = new System.Windows.Forms.TextBox();
		this.chkLoop = new System.Windows.Forms.CheckBox();
		this.txtLength = new System.Windows.Forms.TextBox();
		this.PanelPlayer = new System.Windows.Forms.Panel();
		this.lblSpeedMinus = new System.Windows.Forms.Label();
		this.lblSpeedMinus.Click += new System.EventHandler(lblSpeedMinus_Click);
		this.lblSpeedPlus = new System.Windows.Forms.Label();
		this.lblSpeedPlus.Click += new System.EventHandler(lblSpeedPlus_Click);
		this.lblSpeedZero = new System.Windows.Forms.Label();
		this.lblSpeedZero.Click += new System.EventHandler(lblSpeedZero_Click);
		this.lblPitchMinus = new System.Windows.Forms.Label();
		this.lblPitchMinus.Click += new System.EventHandler(lblPitchMinus_Click);
		this.lblPitchPlus = new System.Windows.Forms.Label();
		this.lblPitchPlus.Click += new System.EventHandler(lblPitchPlus_Click);
		this.lblPitchZero = new System.Windows.Forms.Label();
		this.lblPitchZero.Click += new System.EventHandler(lblPitchZero_Click);
		this.lblVolMinus = new System.Windows.Forms.Label();
		this.lblVolMinus.Click += new System.EventHandler(lblVolMinus_Click);
		this.lblVolPlus = new System.Windows.Forms.Label();
		this.lblVolPlus.Click += new System.EventHandler(lblVolPlus_Click);
		this.lblVolZero = new System.Windows.Forms.Label();
		this.lblVolZero.Click += new System.EventHandler(lblVolZero_Click);
		this.lblPitchStatus = new System.Windows.Forms.Label();
		this.slPitchSlider = new SharpLibrary.WinControls.VSkinnedSlider();
		this.slPitchSlider.ValueChange += new System.EventHandler(slPitchSlider_ValueChange);
		this.lblSpeedStatus = new System.Windows.Forms.Label();
		this.slSpeedSlider = new SharpLibrary.WinControls.VSkinnedSlider();
		this.slSpeedSlider.ValueChange += new System.EventHandler(slSpeedSlider_ValueChange);
		this.lblVolumeStatus = new System.Windows.Forms.Label();
		this.slVolSlider = new SharpLibrary.WinControls.VSkinnedSlider();
		this.slVolSlider.ValueChange += new System.EventHandler(slVolSlider_ValueChange);
		this.lblName = new System.Windows.Forms.Label();
		this.lblComment = new System.Windows.Forms.Label();
		this.tbTop = new System.Windows.Forms.ToolStrip();
		this.btnPlay = new System.Windows.Forms.ToolStripButton();
		this.btnPlay.Click += new System.EventHandler(btnPlay_Click);
		this.btnStop = new System.Windows.Forms.ToolStripButton();
		this.btnStop.Click += new System.EventHandler(btnStop_Click);
		this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
		this.btnSave = new System.Windows.Forms.ToolStripButton();
		this.btnSave.Click += new System.EventHandler(btnSave_Click);
		this.lblSpacer = new System.Windows.Forms.ToolStripLabel();
		this.btnClear = new System.Windows.Forms.ToolStripButton();
		this.btnClear.Click += new System.EventHandler(btnClear_Click);
		this.ToolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
		this.slImgExGray = new SharpLibrary.WinControls.ImageListEx();
		this.slImgExBlk = new SharpLibrary.WinControls.ImageListEx();
		this.slImgExBlk2 = new SharpLibrary.WinControls.ImageListEx();
		this.slImgExRed = new SharpLibrary.WinControls.ImageListEx();
		this.slImgExWht = new SharpLibrary.WinControls.ImageListEx();
		this.cmdBrowseFile = new System.Windows.Forms.Button();
		this.cmdBrowseFile.Click += new System.EventHandler(cmdBrowseFile_Click);
		this.GroupBox1 = new System.Windows.Forms.GroupBox();
		this.txtGraphic = new System.Windows.Forms.TextBox();
		this.pbGraphic = new System.Windows.Forms.PictureBox();
		this.cmdGraphicClear = new System.Windows.Forms.Button();
		this.cmdGraphicClear.Click += new System.EventHandler(cmdGraphicClear_Click);
		this.cmdPick = new System.Windows.Forms.Button();
		this.cmdPick.Click += new System.EventHandler(cmdPick_Click);
		this.OpenGraphicDialog = new System.Windows.Forms.OpenFileDialog();
		this.OpenFileDialog = new System.Windows.Forms.OpenFileDialog();
		this.PanelPlayer.SuspendLayout();
		this.tbTop.SuspendLayout();
		this.GroupBox1.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)this.pbGraphic).BeginInit();
		this.SuspendLayout();
		//
		//cmdOK
		//
		this.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
		this.cmdOK.Location = new System.Drawing.Point(187, 348);
		this.cmdOK.Name = "cmdOK";
		this.cmdOK.Size = new System.Drawing.Size(75, 34);
		this.cmdOK.TabIndex = 3;
		this.cmdOK.Text = "OK";
		this.cmdOK.UseVisualStyleBackColor = true;
		//
		//cmdCancel
		//
		this.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		this.cmdCancel.Location = new System.Drawing.Point(268, 348);
		this.cmdCancel.Name = "cmdCancel";
		this.cmdCancel.Size = new System.Drawing.Size(75, 34);
		this.cmdCancel.TabIndex = 4;
		this.cmdCancel.Text = "Cancel";
		this.cmdCancel.UseVisualStyleBackColor = true;
		//
		//txtFullPath
		//
		this.txtFullPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.txtFullPath.Location = new System.Drawing.Point(23, 45);
		this.txtFullPath.Name = "txtFullPath";
		this.txtFullPath.ReadOnly = true;
		this.txtFullPath.Size = new System.Drawing.Size(426, 22);
		this.txtFullPath.TabIndex = 2;
		//
		//txtName
		//
		this.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.txtName.Location = new System.Drawing.Point(103, 77);
		this.txtName.MaxLength = 30;
		this.txtName.Name = "txtName";
		this.txtName.Size = new System.Drawing.Size(266, 22);
		this.txtName.TabIndex = 0;
		//
		//txtComment
		//
		this.txtComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.txtComment.Location = new System.Drawing.Point(103, 109);
		this.txtComment.MaxLength = 30;
		this.txtComment.Name = "txtComment";
		this.txtComment.Size = new System.Drawing.Size(266, 22);
		this.txtComment.TabIndex = 1;
		//
		//chkLoop
		//
		this.chkLoop.AutoSize = true;
		this.chkLoop.Location = new System.Drawing.Point(103, 141);
		this.chkLoop.Name = "chkLoop";
		this.chkLoop.Size = new System.Drawing.Size(53, 18);
		this.chkLoop.TabIndex = 2;
		this.chkLoop.Text = "Loop";
		this.chkLoop.UseVisualStyleBackColor = true;
		//
		//txtLength
		//
		this.txtLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.txtLength.Location = new System.Drawing.Point(388, 77);
		this.txtLength.Name = "txtLength";
		this.txtLength.ReadOnly = true;
		this.txtLength.Size = new System.Drawing.Size(61, 22);
		this.txtLength.TabIndex = 6;
		this.txtLength.Text = "0:00";
		this.txtLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
		//
		//PanelPlayer
		//
		this.PanelPlayer.BackgroundImage = ((System.Drawing.Image)resources.GetObject("PanelPlayer.BackgroundImage"));
		this.PanelPlayer.Controls.Add(this.lblSpeedMinus);
		this.PanelPlayer.Controls.Add(this.lblSpeedPlus);
		this.PanelPlayer.Controls.Add(this.lblSpeedZero);
		this.PanelPlayer.Controls.Add(this.lblPitchMinus);
		this.PanelPlayer.Controls.Add(this.lblPitchPlus);
		this.PanelPlayer.Controls.Add(this.lblPitchZero);
		this.PanelPlayer.Controls.Add(this.lblVolMinus);
		this.PanelPlayer.Controls.Add(this.lblVolPlus);
		this.PanelPlayer.Controls.Add(this.lblVolZero);
		this.PanelPlayer.Controls.Add(this.lblPitchStatus);
		this.PanelPlayer.Controls.Add(this.slPitchSlider);
		this.PanelPlayer.Controls.Add(this.lblSpeedStatus);
		this.PanelPlayer.Controls.Add(this.slSpeedSlider);
		this.PanelPlayer.Controls.Add(this.lblVolumeStatus);
		this.PanelPlayer.Controls.Add(this.slVolSlider);
		this.PanelPlayer.Location = new System.Drawing.Point(23, 179);
		this.PanelPlayer.Name = "PanelPlayer";
		this.PanelPlayer.Size = new System.Drawing.Size(200, 120);
		this.PanelPlayer.TabIndex = 7;
		//
		//lblSpeedMinus
		//
		this.lblSpeedMinus.BackColor = System.Drawing.Color.Transparent;
		this.lblSpeedMinus.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblSpeedMinus.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblSpeedMinus.Location = new System.Drawing.Point(102, 75);
		this.lblSpeedMinus.Name = "lblSpeedMinus";
		this.lblSpeedMinus.Size = new System.Drawing.Size(20, 13);
		this.lblSpeedMinus.TabIndex = 20;
		this.lblSpeedMinus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblSpeedPlus
		//
		this.lblSpeedPlus.BackColor = System.Drawing.Color.Transparent;
		this.lblSpeedPlus.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblSpeedPlus.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblSpeedPlus.Location = new System.Drawing.Point(102, 35);
		this.lblSpeedPlus.Name = "lblSpeedPlus";
		this.lblSpeedPlus.Size = new System.Drawing.Size(20, 13);
		this.lblSpeedPlus.TabIndex = 19;
		this.lblSpeedPlus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblSpeedZero
		//
		this.lblSpeedZero.BackColor = System.Drawing.Color.Transparent;
		this.lblSpeedZero.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblSpeedZero.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblSpeedZero.Location = new System.Drawing.Point(103, 55);
		this.lblSpeedZero.Name = "lblSpeedZero";
		this.lblSpeedZero.Size = new System.Drawing.Size(20, 13);
		this.lblSpeedZero.TabIndex = 18;
		this.lblSpeedZero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblPitchMinus
		//
		this.lblPitchMinus.BackColor = System.Drawing.Color.Transparent;
		this.lblPitchMinus.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblPitchMinus.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblPitchMinus.Location = new System.Drawing.Point(170, 75);
		this.lblPitchMinus.Name = "lblPitchMinus";
		this.lblPitchMinus.Size = new System.Drawing.Size(20, 13);
		this.lblPitchMinus.TabIndex = 17;
		this.lblPitchMinus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblPitchPlus
		//
		this.lblPitchPlus.BackColor = System.Drawing.Color.Transparent;
		this.lblPitchPlus.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblPitchPlus.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblPitchPlus.Location = new System.Drawing.Point(170, 35);
		this.lblPitchPlus.Name = "lblPitchPlus";
		this.lblPitchPlus.Size = new System.Drawing.Size(20, 13);
		this.lblPitchPlus.TabIndex = 16;
		this.lblPitchPlus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblPitchZero
		//
		this.lblPitchZero.BackColor = System.Drawing.Color.Transparent;
		this.lblPitchZero.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblPitchZero.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblPitchZero.Location = new System.Drawing.Point(171, 55);
		this.lblPitchZero.Name = "lblPitchZero";
		this.lblPitchZero.Size = new System.Drawing.Size(20, 13);
		this.lblPitchZero.TabIndex = 15;
		this.lblPitchZero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblVolMinus
		//
		this.lblVolMinus.BackColor = System.Drawing.Color.Transparent;
		this.lblVolMinus.Font = new System.Drawing.Font("Tahoma", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblVolMinus.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblVolMinus.Location = new System.Drawing.Point(36, 75);
		this.lblVolMinus.Name = "lblVolMinus";
		this.lblVolMinus.Size = new System.Drawing.Size(20, 13);
		this.lblVolMinus.TabIndex = 14;
		this.lblVolMinus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblVolPlus
		//
		this.lblVolPlus.BackColor = System.Drawing.Color.Transparent;
		this.lblVolPlus.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblVolPlus.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblVolPlus.Location = new System.Drawing.Point(36, 35);
		this.lblVolPlus.Name = "lblVolPlus";
		this.lblVolPlus.Size = new System.Drawing.Size(20, 13);
		this.lblVolPlus.TabIndex = 13;
		this.lblVolPlus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblVolZero
		//
		this.lblVolZero.BackColor = System.Drawing.Color.Transparent;
		this.lblVolZero.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblVolZero.ForeColor = System.Drawing.Color.AliceBlue;
		this.lblVolZero.Location = new System.Drawing.Point(37, 55);
		this.lblVolZero.Name = "lblVolZero";
		this.lblVolZero.Size = new System.Drawing.Size(20, 13);
		this.lblVolZero.TabIndex = 12;
		this.lblVolZero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//lblPitchStatus
		//
		this.lblPitchStatus.BackColor = System.Drawing.Color.Transparent;
		this.lblPitchStatus.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblPitchStatus.ForeColor = System.Drawing.Color.FromArgb(255, 255, 128);
		this.lblPitchStatus.Location = new System.Drawing.Point(166, 14);
		this.lblPitchStatus.Name = "lblPitchStatus";
		this.lblPitchStatus.Size = new System.Drawing.Size(30, 13);
		this.lblPitchStatus.TabIndex = 11;
		this.lblPitchStatus.Text = "100";
		this.lblPitchStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//slPitchSlider
		//
		this.slPitchSlider.Location = new System.Drawing.Point(139, 12);
		this.slPitchSlider.Maximum = 200;
		this.slPitchSlider.Name = "slPitchSlider";
		this.slPitchSlider.Size = new System.Drawing.Size(26, 100);
		this.slPitchSlider.SliderBackground = ((System.Drawing.Bitmap)resources.GetObject("slPitchSlider.SliderBackground"));
		this.slPitchSlider.TabIndex = 10;
		this.slPitchSlider.Value = 100;
		//
		//lblSpeedStatus
		//
		this.lblSpeedStatus.BackColor = System.Drawing.Color.Transparent;
		this.lblSpeedStatus.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblSpeedStatus.ForeColor = System.Drawing.Color.FromArgb(255, 255, 128);
		this.lblSpeedStatus.Location = new System.Drawing.Point(102, 14);
		this.lblSpeedStatus.Name = "lblSpeedStatus";
		this.lblSpeedStatus.Size = new System.Drawing.Size(22, 13);
		this.lblSpeedStatus.TabIndex = 9;
		this.lblSpeedStatus.Text = "100";
		this.lblSpeedStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//slSpeedSlider
		//
		this.slSpeedSlider.Location = new System.Drawing.Point(73, 12);
		this.slSpeedSlider.Maximum = 20;
		this.slSpeedSlider.Name = "slSpeedSlider";
		this.slSpeedSlider.Size = new System.Drawing.Size(26, 100);
		this.slSpeedSlider.SliderBackground = ((System.Drawing.Bitmap)resources.GetObject("slSpeedSlider.SliderBackground"));
		this.slSpeedSlider.TabIndex = 8;
		this.slSpeedSlider.Value = 10;
		//
		//lblVolumeStatus
		//
		this.lblVolumeStatus.BackColor = System.Drawing.Color.Transparent;
		this.lblVolumeStatus.Font = new System.Drawing.Font("Tahoma", 6.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(0));
		this.lblVolumeStatus.ForeColor = System.Drawing.Color.FromArgb(255, 255, 128);
		this.lblVolumeStatus.Location = new System.Drawing.Point(37, 14);
		this.lblVolumeStatus.Name = "lblVolumeStatus";
		this.lblVolumeStatus.Size = new System.Drawing.Size(22, 13);
		this.lblVolumeStatus.TabIndex = 7;
		this.lblVolumeStatus.Text = "100";
		this.lblVolumeStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
		//
		//slVolSlider
		//
		this.slVolSlider.Location = new System.Drawing.Point(7, 12);
		this.slVolSlider.Maximum = 200;
		this.slVolSlider.Name = "slVolSlider";
		this.slVolSlider.Size = new System.Drawing.Size(26, 100);
		this.slVolSlider.SliderBackground = ((System.Drawing.Bitmap)resources.GetObject("slVolSlider.SliderBackground"));
		this.slVolSlider.TabIndex = 1;
		this.slVolSlider.Value = 100;
		//
		//lblName
		//
		this.lblName.Location = new System.Drawing.Point(20, 77);
		this.lblName.Name = "lblName";
		this.lblName.Size = new System.Drawing.Size(77, 26);
		this.lblName.TabIndex = 8;
		this.lblName.Text = "Name";
		this.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		//lblComment
		//
		this.lblComment.Location = new System.Drawing.Point(20, 109);
		this.lblComment.Name = "lblComment";
		this.lblComment.Size = new System.Drawing.Size(77, 26);
		this.lblComment.TabIndex = 9;
		this.lblComment.Text = "Comment";
		this.lblComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		//tbTop
		//
		this.tbTop.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.btnPlay,
			this.btnStop,
			this.ToolStripSeparator1,
			this.btnSave,
			this.lblSpacer,
			this.btnClear,
			this.ToolStripLabel1
		});
		this.tbTop.Location = new System.Drawing.Point(0, 0);
		this.tbTop.Name = "tbTop";
		this.tbTop.Size = new System.Drawing.Size(531, 25);
		this.tbTop.TabIndex = 60;
		this.tbTop.Text = "ToolStrip1";
		//
		//btnPlay
		//
		this.btnPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.btnPlay.Image = ((System.Drawing.Image)resources.GetObject("btnPlay.Image"));
		this.btnPlay.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnPlay.Name = "btnPlay";
		this.btnPlay.Size = new System.Drawing.Size(23, 22);
		this.btnPlay.Text = "Play";
		//
		//btnStop
		//
		this.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
		this.btnStop.Image = ((System.Drawing.Image)resources.GetObject("btnStop.Image"));
		this.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnStop.Name = "btnStop";
		this.btnStop.Size = new System.Drawing.Size(23, 22);
		this.btnStop.Text = "Stop";
		//
		//ToolStripSeparator1
		//
		this.ToolStripSeparator1.Name = "ToolStripSeparator1";
		this.ToolStripSeparator1.Size = new System.Drawing.Size(6, 25);
		//
		//btnSave
		//
		this.btnSave.Image = ((System.Drawing.Image)resources.GetObject("btnSave.Image"));
		this.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnSave.Name = "btnSave";
		this.btnSave.Size = new System.Drawing.Size(51, 22);
		this.btnSave.Text = "Save";
		//
		//lblSpacer
		//
		this.lblSpacer.Name = "lblSpacer";
		this.lblSpacer.Size = new System.Drawing.Size(31, 22);
		this.lblSpacer.Text = "        ";
		//
		//btnClear
		//
		this.btnClear.Image = ((System.Drawing.Image)resources.GetObject("btnClear.Image"));
		this.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta;
		this.btnClear.Name = "btnClear";
		this.btnClear.Size = new System.Drawing.Size(54, 22);
		this.btnClear.Text = "Clear";
		//
		//ToolStripLabel1
		//
		this.ToolStripLabel1.Name = "ToolStripLabel1";
		this.ToolStripLabel1.Size = new System.Drawing.Size(31, 22);
		this.ToolStripLabel1.Text = "        ";
		//
		//slImgExGray
		//
		this.slImgExGray.Images.AddRange(new System.Drawing.Image[] {
			((System.Drawing.Image)resources.GetObject("slImgExGray.Images")),
			((System.Drawing.Image)resources.GetObject("slImgExGray.Images1")),
			((System.Drawing.Image)resources.GetObject("slImgExGray.Images2")),
			((System.Drawing.Image)resources.GetObject("slImgExGray.Images3"))
		});
		this.slImgExGray.ImageSize = new System.Drawing.Size(24, 12);
		//
		//slImgExBlk
		//
		this.slImgExBlk.Images.AddRange(new System.Drawing.Image[] {
			((System.Drawing.Image)resources.GetObject("slImgExBlk.Images")),
			((System.Drawing.Image)resources.GetObject("slImgExBlk.Images1")),
			((System.Drawing.Image)resources.GetObject("slImgExBlk.Images2")),
			((System.Drawing.Image)resources.GetObject("slImgExBlk.Images3"))
		});
		this.slImgExBlk.ImageSize = new System.Drawing.Size(24, 12);
		//
		//slImgExBlk2
		//
		this.slImgExBlk2.Images.AddRange(new System.Drawing.Image[] {
			((System.Drawing.Image)resources.GetObject("slImgExBlk2.Images")),
			((System.Drawing.Image)resources.GetObject("slImgExBlk2.Images1")),
			((System.Drawing.Image)resources.GetObject("slImgExBlk2.Images2")),
			((System.Drawing.Image)resources.GetObject("slImgExBlk2.Images3"))
		});
		this.slImgExBlk2.ImageSize = new System.Drawing.Size(24, 12);
		//
		//slImgExRed
		//
		this.slImgExRed.Images.AddRange(new System.Drawing.Image[] {
			((System.Drawing.Image)resources.GetObject("slImgExRed.Images")),
			((System.Drawing.Image)resources.GetObject("slImgExRed.Images1")),
			((System.Drawing.Image)resources.GetObject("slImgExRed.Images2")),
			((System.Drawing.Image)resources.GetObject("slImgExRed.Images3"))
		});
		this.slImgExRed.ImageSize = new System.Drawing.Size(16, 32);
		//
		//slImgExWht
		//
		this.slImgExWht.Images.AddRange(new System.Drawing.Image[] {
			((System.Drawing.Image)resources.GetObject("slImgExWht.Images")),
			((System.Drawing.Image)resources.GetObject("slImgExWht.Images1")),
			((System.Drawing.Image)resources.GetObject("slImgExWht.Images2")),
			((System.Drawing.Image)resources.GetObject("slImgExWht.Images3"))
		});
		this.slImgExWht.ImageSize = new System.Drawing.Size(16, 32);
		//
		//cmdBrowseFile
		//
		this.cmdBrowseFile.Location = new System.Drawing.Point(466, 45);
		this.cmdBrowseFile.Name = "cmdBrowseFile";
		this.cmdBrowseFile.Size = new System.Drawing.Size(34, 26);
		this.cmdBrowseFile.TabIndex = 61;
		this.cmdBrowseFile.Text = "...";
		this.cmdBrowseFile.UseVisualStyleBackColor = true;
		//
		//GroupBox1
		//
		this.GroupBox1.Controls.Add(this.txtGraphic);
		this.GroupBox1.Controls.Add(this.pbGraphic);
		this.GroupBox1.Controls.Add(this.cmdGraphicClear);
		this.GroupBox1.Controls.Add(this.cmdPick);
		this.GroupBox1.Location = new System.Drawing.Point(268, 179);
		this.GroupBox1.Name = "GroupBox1";
		this.GroupBox1.Size = new System.Drawing.Size(251, 120);
		this.GroupBox1.TabIndex = 62;
		this.GroupBox1.TabStop = false;
		this.GroupBox1.Text = "Graphic";
		//
		//txtGraphic
		//
		this.txtGraphic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
		this.txtGraphic.Location = new System.Drawing.Point(25, 86);
		this.txtGraphic.MaxLength = 30;
		this.txtGraphic.Name = "txtGraphic";
		this.txtGraphic.Size = new System.Drawing.Size(207, 22);
		this.txtGraphic.TabIndex = 65;
		//
		//pbGraphic
		//
		this.pbGraphic.BackColor = System.Drawing.Color.Black;
		this.pbGraphic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
		this.pbGraphic.Location = new System.Drawing.Point(27, 25);
		this.pbGraphic.Name = "pbGraphic";
		this.pbGraphic.Size = new System.Drawing.Size(48, 48);
		this.pbGraphic.TabIndex = 64;
		this.pbGraphic.TabStop = false;
		//
		//cmdGraphicClear
		//
		this.cmdGraphicClear.Location = new System.Drawing.Point(145, 35);
		this.cmdGraphicClear.Name = "cmdGraphicClear";
		this.cmdGraphicClear.Size = new System.Drawing.Size(52, 26);
		this.cmdGraphicClear.TabIndex = 63;
		this.cmdGraphicClear.Text = "Clear";
		this.cmdGraphicClear.UseVisualStyleBackColor = true;
		//
		//cmdPick
		//
		this.cmdPick.Location = new System.Drawing.Point(87, 35);
		this.cmdPick.Name = "cmdPick";
		this.cmdPick.Size = new System.Drawing.Size(52, 26);
		this.cmdPick.TabIndex = 62;
		this.cmdPick.Text = "Pick";
		this.cmdPick.UseVisualStyleBackColor = true;
		//
		//frmEditTrack
		//
		this.AcceptButton = this.cmdOK;
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
		this.CancelButton = this.cmdCancel;
		this.ClientSize = new System.Drawing.Size(531, 394);
		this.Controls.Add(this.GroupBox1);
		this.Controls.Add(this.cmdBrowseFile);
		this.Controls.Add(this.tbTop);
		this.Controls.Add(this.lblComment);
		this.Controls.Add(this.lblName);
		this.Controls.Add(this.PanelPlayer);
		this.Controls.Add(this.txtLength);
		this.Controls.Add(this.chkLoop);
		this.Controls.Add(this.txtComment);
		this.Controls.Add(this.txtName);
		this.Controls.Add(this.txtFullPath);
		this.Controls.Add(this.cmdCancel);
		this.Controls.Add(this.cmdOK);
		this.Font = new System.Drawing.Font("Tahoma", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, System.Convert.ToByte(177));
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
		this.Icon = ((System.Drawing.Icon)resources.GetObject("$this.Icon"));
		this.Name = "frmEditTrack";
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = "Edit Track";
		this.PanelPlayer.ResumeLayout(false);
		this.tbTop.ResumeLayout(false);
		this.tbTop.PerformLayout();
		this.GroupBox1.ResumeLayout(false);
		this.GroupBox1.PerformLayout();
		((System.ComponentModel.ISupportInitialize)this.pbGraphic).EndInit();
		this.Load += new System.EventHandler(frmEditTrack_Load);
		this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(frmEditTrack_FormClosed);
		this.ResumeLayout(false);
		this.PerformLayout();
	}

	public int iLength;

	private bool bLargeFonts;

	public frmEditTrack.FXTrack ThisTrack;

	private int mySoundID;

	public bool bWritten;

	private global::System.ComponentModel.IContainer components;

	public int GridRow
	{
		get
		{
			return checked((int)Math.Round(Conversion.Val(ThisTrack.iBank.ToString() + ThisTrack.iSection.ToString() + ThisTrack.iTrack.ToString())));
		}
	}

	internal global::System.Windows.Forms.Button cmdOK;

	internal global::System.Windows.Forms.Button cmdCancel;

	internal global::System.Windows.Forms.TextBox txtFullPath;

	internal global::System.Windows.Forms.TextBox txtName;

	internal global::System.Windows.Forms.TextBox txtComment;

	internal global::System.Windows.Forms.CheckBox chkLoop;

	internal global::System.Windows.Forms.TextBox txtLength;

	internal global::System.Windows.Forms.Panel PanelPlayer;

	internal global::System.Windows.Forms.Label lblSpeedMinus;

	internal global::System.Windows.Forms.Label lblSpeedPlus;

	internal global::System.Windows.Forms.Label lblSpeedZero;

	internal global::System.Windows.Forms.Label lblPitchMinus;

	internal global::System.Windows.Forms.Label lblPitchPlus;

	internal global::System.Windows.Forms.Label lblPitchZero;

	internal global::System.Windows.Forms.Label lblVolMinus;

	internal global::System.Windows.Forms.Label lblVolPlus;

	internal global::System.Windows.Forms.Label lblVolZero;

	internal global::System.Windows.Forms.Label lblPitchStatus;

	internal global::SharpLibrary.WinControls.VSkinnedSlider slPitchSlider;

	internal global::System.Windows.Forms.Label lblSpeedStatus;

	internal global::SharpLibrary.WinControls.VSkinnedSlider slSpeedSlider;

	internal global::System.Windows.Forms.Label lblVolumeStatus;

	internal global::SharpLibrary.WinControls.VSkinnedSlider slVolSlider;

	internal global::System.Windows.Forms.Label lblName;

	internal global::System.Windows.Forms.Label lblComment;

	internal global::System.Windows.Forms.ToolStrip tbTop;

	internal global::System.Windows.Forms.ToolStripButton btnPlay;

	internal global::System.Windows.Forms.ToolStripButton btnStop;

	internal global::System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;

	internal global::System.Windows.Forms.ToolStripButton btnClear;

	internal global::System.Windows.Forms.ToolStripLabel lblSpacer;

	internal global::System.Windows.Forms.ToolStripLabel ToolStripLabel1;

	internal global::SharpLibrary.WinControls.ImageListEx slImgExGray;

	internal global::SharpLibrary.WinControls.ImageListEx slImgExBlk;

	internal global::SharpLibrary.WinControls.ImageListEx slImgExBlk2;

	internal global::SharpLibrary.WinControls.ImageListEx slImgExRed;

	internal global::SharpLibrary.WinControls.ImageListEx slImgExWht;

	internal global::System.Windows.Forms.ToolStripButton btnSave;

	internal global::System.Windows.Forms.Button cmdBrowseFile;

	internal global::System.Windows.Forms.GroupBox GroupBox1;

	internal global::System.Windows.Forms.PictureBox pbGraphic;

	internal global::System.Windows.Forms.Button cmdGraphicClear;

	internal global::System.Windows.Forms.Button cmdPick;

	internal global::System.Windows.Forms.TextBox txtGraphic;

	internal global::System.Windows.Forms.OpenFileDialog OpenGraphicDialog;

	internal global::System.Windows.Forms.OpenFileDialog OpenFileDialog;
}
