using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AMPS4
{
	public partial class frmFileInspect : Form
	{
		public bool FileChanged { get; private set; }

		// ---- Native ------------------------------------------------------------------

		[DllImport("dwmapi.dll", SetLastError = false)]
		private static extern int DwmSetWindowAttribute(IntPtr hwnd, int attribute, ref int value, int size);

		private const int DWMWA_USE_IMMERSIVE_DARK_MODE = 20;

		// ---- Designer state ----------------------------------------------------------

		private IContainer components;

		internal FlowLayoutPanel pnlTopRibbon;
		internal Button btnAnalyze;
		internal Button btnTrimSilence;
		internal Button btnGainVolume;
		internal Panel pnlBody;
		internal WaveformView waveView;
		internal Panel pnlInfo;
		internal TableLayoutPanel tlpInfo;
		internal Label lblStatus;
		internal ToolTip ToolTip1;

		// ---- Designer ----------------------------------------------------------------

		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components is not null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			components = new Container();
			pnlTopRibbon = new FlowLayoutPanel();
			btnAnalyze = new Button();
			btnAnalyze.Click += new EventHandler(btnAnalyze_Click);
			btnTrimSilence = new Button();
			btnTrimSilence.Click += new EventHandler(btnTrimSilence_Click);
			btnGainVolume = new Button();
			btnGainVolume.Click += new EventHandler(btnGainVolume_Click);
			pnlBody = new Panel();
			waveView = new WaveformView();
			pnlInfo = new Panel();
			tlpInfo = new TableLayoutPanel();
			lblStatus = new Label();
			ToolTip1 = new ToolTip(components);
			pnlTopRibbon.SuspendLayout();
			pnlBody.SuspendLayout();
			pnlInfo.SuspendLayout();
			SuspendLayout();
			// 
			// pnlTopRibbon
			// 
			pnlTopRibbon.BackColor = Color.FromArgb(40, 40, 40);
			pnlTopRibbon.Controls.Add(btnAnalyze);
			pnlTopRibbon.Controls.Add(btnTrimSilence);
			pnlTopRibbon.Controls.Add(btnGainVolume);
			pnlTopRibbon.Dock = DockStyle.Top;
			pnlTopRibbon.Location = new Point(0, 0);
			pnlTopRibbon.Name = "pnlTopRibbon";
			pnlTopRibbon.Padding = new Padding(6, 10, 0, 0);
			pnlTopRibbon.Size = new Size(1084, 57);
			pnlTopRibbon.TabIndex = 0;
			pnlTopRibbon.WrapContents = false;
			// 
			// btnAnalyze
			// 
			btnAnalyze.BackColor = Color.FromArgb(0, 120, 215);
			btnAnalyze.FlatAppearance.BorderSize = 0;
			btnAnalyze.FlatStyle = FlatStyle.Flat;
			btnAnalyze.ForeColor = Color.White;
			btnAnalyze.Margin = new Padding(10, 3, 10, 3);
			btnAnalyze.Name = "btnAnalyze";
			btnAnalyze.Size = new Size(120, 30);
			btnAnalyze.TabIndex = 0;
			btnAnalyze.Text = "Analyze";
			btnAnalyze.UseVisualStyleBackColor = false;
			// 
			// btnTrimSilence
			// 
			btnTrimSilence.BackColor = Color.FromArgb(60, 60, 60);
			btnTrimSilence.FlatAppearance.BorderSize = 0;
			btnTrimSilence.FlatStyle = FlatStyle.Flat;
			btnTrimSilence.ForeColor = Color.WhiteSmoke;
			btnTrimSilence.Margin = new Padding(10, 3, 10, 3);
			btnTrimSilence.Name = "btnTrimSilence";
			btnTrimSilence.Size = new Size(120, 30);
			btnTrimSilence.TabIndex = 1;
			btnTrimSilence.Text = "Trim silence";
			btnTrimSilence.UseVisualStyleBackColor = false;
			// 
			// btnGainVolume
			// 
			btnGainVolume.BackColor = Color.FromArgb(60, 60, 60);
			btnGainVolume.FlatAppearance.BorderSize = 0;
			btnGainVolume.FlatStyle = FlatStyle.Flat;
			btnGainVolume.ForeColor = Color.WhiteSmoke;
			btnGainVolume.Margin = new Padding(10, 3, 10, 3);
			btnGainVolume.Name = "btnGainVolume";
			btnGainVolume.Size = new Size(120, 30);
			btnGainVolume.TabIndex = 2;
			btnGainVolume.Text = "Gain volume";
			btnGainVolume.UseVisualStyleBackColor = false;
			// 
			// pnlBody
			// 
			pnlBody.BackColor = Color.FromArgb(28, 28, 28);
			pnlBody.Controls.Add(waveView);
			pnlBody.Controls.Add(pnlInfo);
			pnlBody.Controls.Add(lblStatus);
			pnlBody.Dock = DockStyle.Fill;
			pnlBody.Location = new Point(0, 57);
			pnlBody.Name = "pnlBody";
			pnlBody.Size = new Size(1084, 284);
			pnlBody.TabIndex = 1;
			// 
			// waveView
			// 
			waveView.Dock = DockStyle.Fill;
			waveView.Name = "waveView";
			waveView.TabIndex = 1;
			// 
			// pnlInfo
			// 
			pnlInfo.Controls.Add(tlpInfo);
			pnlInfo.Dock = DockStyle.Left;
			pnlInfo.Name = "pnlInfo";
			pnlInfo.Padding = new Padding(14, 8, 6, 4);
			pnlInfo.Size = new Size(340, 260);
			pnlInfo.TabIndex = 0;
			// 
			// tlpInfo
			// 
			tlpInfo.AutoSize = true;
			tlpInfo.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			tlpInfo.ColumnCount = 2;
			tlpInfo.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
			tlpInfo.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
			tlpInfo.Dock = DockStyle.Top;
			tlpInfo.Name = "tlpInfo";
			tlpInfo.TabIndex = 0;
			// 
			// lblStatus
			// 
			lblStatus.AutoEllipsis = true;
			lblStatus.BackColor = Color.FromArgb(36, 36, 36);
			lblStatus.Dock = DockStyle.Bottom;
			lblStatus.ForeColor = Color.Silver;
			lblStatus.Name = "lblStatus";
			lblStatus.Padding = new Padding(14, 0, 6, 0);
			lblStatus.Size = new Size(1084, 24);
			lblStatus.TabIndex = 2;
			lblStatus.TextAlign = ContentAlignment.MiddleLeft;
			lblStatus.UseMnemonic = false;
			// 
			// frmFileInspect
			// 
			AutoScaleDimensions = new SizeF(7f, 15f);
			AutoScaleMode = AutoScaleMode.Font;
			BackColor = Color.FromArgb(28, 28, 28);
			ClientSize = new Size(1084, 341);
			Controls.Add(pnlBody);
			Controls.Add(pnlTopRibbon);
			Font = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
			ForeColor = Color.Gainsboro;
			KeyPreview = true;
			MaximizeBox = false;
			MinimizeBox = false;
			MinimumSize = new Size(700, 280);
			Name = "frmFileInspect";
			ShowIcon = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			Text = "Inspect File";
			pnlTopRibbon.ResumeLayout(false);
			pnlInfo.ResumeLayout(false);
			pnlInfo.PerformLayout();
			pnlBody.ResumeLayout(false);
			Load += new EventHandler(frmFileInspect_Load);
			KeyDown += new KeyEventHandler(frmFileInspect_KeyDown);
			FormClosing += new FormClosingEventHandler(frmFileInspect_FormClosing);
			FormClosed += new FormClosedEventHandler(frmFileInspect_FormClosed);
			ResumeLayout(false);
		}
	}
}
