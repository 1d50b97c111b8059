using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
    [DesignerGenerated()]
    public partial class frmCustAudio : System.Windows.Forms.Form
    {
        public int myDevice;

        public frmCustAudio()
        {
            InitializeComponent();
        }

        void pbMono_Click(object sender, System.EventArgs e)
        {
            rbMono.Checked = true;
        }

        void pbStereo_Click(object sender, System.EventArgs e)
        {
            rbStereo.Checked = true;
        }

        void pbMonoL_Click(object sender, System.EventArgs e)
        {
            rbMonoL.Checked = true;
        }

        void pbMonoR_Click(object sender, System.EventArgs e)
        {
            rbMonoR.Checked = true;
        }

        private void GetDeviceList()
        {
            string tStr;

            cmbAudioDevice.Items.Clear();

            int DevCount = 0;
            tStr = modCommon.fAudio.ABX.GetDeviceDescription(checked((short)DevCount));
            while (!string.IsNullOrEmpty(tStr))
            {
                cmbAudioDevice.Items.Add(DevCount.ToString() + " - " + tStr);
                DevCount = checked(DevCount + 1);
                tStr = modCommon.fAudio.ABX.GetDeviceDescription(checked((short)DevCount));
            }

            if (cmbAudioDevice.Items.Count < 1)
            {
                Interaction.MsgBox("Error getting audio device list", MsgBoxStyle.OkOnly, "Error");
                Close();
                return;
            }
            else
            {
                if (myDevice >= 0 && myDevice < cmbAudioDevice.Items.Count)
                    cmbAudioDevice.SelectedIndex = myDevice;
                else
                    cmbAudioDevice.SelectedIndex = 0;
            }
        }

        private void frmAudio_Load(object sender, System.EventArgs e)
        {
            GetDeviceList();
            pbMono.BackgroundImage = ImageList1.Images[0];
            pbStereo.BackgroundImage = ImageList1.Images[1];
            pbMonoL.BackgroundImage = ImageList1.Images[2];
            pbMonoR.BackgroundImage = ImageList1.Images[3];

            switch (modCommon.myAudioMode)
            {
                case modCommon.AudioMode.Mono:
                    {
                        rbMono.Checked = true;
                        break;
                    }

                case modCommon.AudioMode.Stereo:
                    {
                        rbStereo.Checked = true;
                        break;
                    }

                case modCommon.AudioMode.MonoSplitLeft:
                    {
                        rbMonoL.Checked = true;
                        break;
                    }

                case modCommon.AudioMode.MonoSplitRight:
                    {
                        rbMonoR.Checked = true;
                        break;
                    }
            }

            txtMono.Text = "Input signal is merged.\r\nLEFT and RIGHT channel output.";
            txtStereo.Text = "Input signal is not processed.\r\nOutput is identical to input.";
            txtMonoL.Text = "Input signal is merged.\r\nLEFT channel output.";
            txtMonoR.Text = "Input signal is merged.\r\nRIGHT channel output.";
        }

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCustAudio));
            rbMono = new System.Windows.Forms.RadioButton();
            rbStereo = new System.Windows.Forms.RadioButton();
            rbMonoL = new System.Windows.Forms.RadioButton();
            rbMonoR = new System.Windows.Forms.RadioButton();
            pbMono = new System.Windows.Forms.PictureBox();
            pbMono.Click += new System.EventHandler(pbMono_Click);
            pbStereo = new System.Windows.Forms.PictureBox();
            pbStereo.Click += new System.EventHandler(pbStereo_Click);
            pbMonoL = new System.Windows.Forms.PictureBox();
            pbMonoL.Click += new System.EventHandler(pbMonoL_Click);
            pbMonoR = new System.Windows.Forms.PictureBox();
            pbMonoR.Click += new System.EventHandler(pbMonoR_Click);
            cmdCancel = new System.Windows.Forms.Button();
            cmdOK = new System.Windows.Forms.Button();
            ImageList1 = new System.Windows.Forms.ImageList(components);
            txtMono = new System.Windows.Forms.TextBox();
            txtStereo = new System.Windows.Forms.TextBox();
            txtMonoL = new System.Windows.Forms.TextBox();
            txtMonoR = new System.Windows.Forms.TextBox();
            cmbAudioDevice = new System.Windows.Forms.ComboBox();
            pnlBottom = new System.Windows.Forms.TableLayoutPanel();
            lblBottom = new System.Windows.Forms.Label();
            lblDevice = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)pbMono).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pbStereo).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pbMonoL).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pbMonoR).BeginInit();
            pnlBottom.SuspendLayout();
            SuspendLayout();
            // 
            // rbMono
            // 
            rbMono.AutoSize = true;
            rbMono.Checked = true;
            rbMono.Location = new System.Drawing.Point(36, 94);
            rbMono.Name = "rbMono";
            rbMono.Size = new System.Drawing.Size(57, 20);
            rbMono.TabIndex = 0;
            rbMono.TabStop = true;
            rbMono.Text = "Mono";
            rbMono.UseVisualStyleBackColor = true;
            // 
            // rbStereo
            // 
            rbStereo.AutoSize = true;
            rbStereo.Location = new System.Drawing.Point(29, 163);
            rbStereo.Name = "rbStereo";
            rbStereo.Size = new System.Drawing.Size(64, 20);
            rbStereo.TabIndex = 1;
            rbStereo.Text = "Stereo";
            rbStereo.UseVisualStyleBackColor = true;
            // 
            // rbMonoL
            // 
            rbMonoL.AutoSize = true;
            rbMonoL.Location = new System.Drawing.Point(29, 232);
            rbMonoL.Name = "rbMonoL";
            rbMonoL.Size = new System.Drawing.Size(111, 20);
            rbMonoL.TabIndex = 2;
            rbMonoL.Text = "Mono Split Left";
            rbMonoL.UseVisualStyleBackColor = true;
            // 
            // rbMonoR
            // 
            rbMonoR.AutoSize = true;
            rbMonoR.Location = new System.Drawing.Point(29, 301);
            rbMonoR.Name = "rbMonoR";
            rbMonoR.Size = new System.Drawing.Size(119, 20);
            rbMonoR.TabIndex = 3;
            rbMonoR.Text = "Mono Split Right";
            rbMonoR.UseVisualStyleBackColor = true;
            // 
            // pbMono
            // 
            pbMono.BackColor = System.Drawing.Color.Black;
            pbMono.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            pbMono.Location = new System.Drawing.Point(436, 94);
            pbMono.Name = "pbMono";
            pbMono.Size = new System.Drawing.Size(48, 48);
            pbMono.TabIndex = 65;
            pbMono.TabStop = false;
            // 
            // pbStereo
            // 
            pbStereo.BackColor = System.Drawing.Color.Black;
            pbStereo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            pbStereo.Location = new System.Drawing.Point(436, 163);
            pbStereo.Name = "pbStereo";
            pbStereo.Size = new System.Drawing.Size(48, 48);
            pbStereo.TabIndex = 66;
            pbStereo.TabStop = false;
            // 
            // pbMonoL
            // 
            pbMonoL.BackColor = System.Drawing.Color.Black;
            pbMonoL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            pbMonoL.Location = new System.Drawing.Point(436, 232);
            pbMonoL.Name = "pbMonoL";
            pbMonoL.Size = new System.Drawing.Size(48, 48);
            pbMonoL.TabIndex = 67;
            pbMonoL.TabStop = false;
            // 
            // pbMonoR
            // 
            pbMonoR.BackColor = System.Drawing.Color.Black;
            pbMonoR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            pbMonoR.Location = new System.Drawing.Point(436, 301);
            pbMonoR.Name = "pbMonoR";
            pbMonoR.Size = new System.Drawing.Size(48, 48);
            pbMonoR.TabIndex = 68;
            pbMonoR.TabStop = false;
            // 
            // cmdCancel
            // 
            cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            cmdCancel.Location = new System.Drawing.Point(267, 3);
            cmdCancel.Name = "cmdCancel";
            cmdCancel.Size = new System.Drawing.Size(74, 34);
            cmdCancel.TabIndex = 70;
            cmdCancel.Text = "Cancel";
            cmdCancel.UseVisualStyleBackColor = true;
            // 
            // cmdOK
            // 
            cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            cmdOK.Location = new System.Drawing.Point(187, 3);
            cmdOK.Name = "cmdOK";
            cmdOK.Size = new System.Drawing.Size(74, 34);
            cmdOK.TabIndex = 69;
            cmdOK.Text = "OK";
            cmdOK.UseVisualStyleBackColor = true;
            // 
            // ImageList1
            // 
            ImageList1.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
            ImageList1.TransparentColor = System.Drawing.Color.Transparent;
            ImageList1.Images.SetKeyName(0, "mono.png");
            ImageList1.Images.SetKeyName(1, "stereo.png");
            ImageList1.Images.SetKeyName(2, "monoL.png");
            ImageList1.Images.SetKeyName(3, "monoR.png");
            // 
            // txtMono
            // 
            txtMono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtMono.Location = new System.Drawing.Point(173, 94);
            txtMono.Multiline = true;
            txtMono.Name = "txtMono";
            txtMono.ReadOnly = true;
            txtMono.Size = new System.Drawing.Size(241, 61);
            txtMono.TabIndex = 71;
            // 
            // txtStereo
            // 
            txtStereo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtStereo.Location = new System.Drawing.Point(173, 163);
            txtStereo.Multiline = true;
            txtStereo.Name = "txtStereo";
            txtStereo.ReadOnly = true;
            txtStereo.Size = new System.Drawing.Size(241, 61);
            txtStereo.TabIndex = 72;
            // 
            // txtMonoL
            // 
            txtMonoL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtMonoL.Location = new System.Drawing.Point(173, 232);
            txtMonoL.Multiline = true;
            txtMonoL.Name = "txtMonoL";
            txtMonoL.ReadOnly = true;
            txtMonoL.Size = new System.Drawing.Size(241, 61);
            txtMonoL.TabIndex = 73;
            // 
            // txtMonoR
            // 
            txtMonoR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            txtMonoR.Location = new System.Drawing.Point(173, 301);
            txtMonoR.Multiline = true;
            txtMonoR.Name = "txtMonoR";
            txtMonoR.ReadOnly = true;
            txtMonoR.Size = new System.Drawing.Size(241, 61);
            txtMonoR.TabIndex = 74;
            // 
            // cmbAudioDevice
            // 
            cmbAudioDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cmbAudioDevice.FormattingEnabled = true;
            cmbAudioDevice.Location = new System.Drawing.Point(36, 46);
            cmbAudioDevice.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            cmbAudioDevice.Name = "cmbAudioDevice";
            cmbAudioDevice.Size = new System.Drawing.Size(448, 24);
            cmbAudioDevice.TabIndex = 75;
            // 
            // pnlBottom
            // 
            pnlBottom.BackColor = System.Drawing.SystemColors.Control;
            pnlBottom.ColumnCount = 4;
            pnlBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 184f));
            pnlBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80f));
            pnlBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80f));
            pnlBottom.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            pnlBottom.Controls.Add(cmdOK, 1, 0);
            pnlBottom.Controls.Add(cmdCancel, 2, 0);
            pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            pnlBottom.Location = new System.Drawing.Point(0, 463);
            pnlBottom.Name = "pnlBottom";
            pnlBottom.RowCount = 2;
            pnlBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40f));
            pnlBottom.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24f));
            pnlBottom.Size = new System.Drawing.Size(531, 47);
            pnlBottom.TabIndex = 76;
            // 
            // lblBottom
            // 
            lblBottom.BackColor = System.Drawing.Color.DarkGray;
            lblBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            lblBottom.Location = new System.Drawing.Point(0, 461);
            lblBottom.Name = "lblBottom";
            lblBottom.Size = new System.Drawing.Size(531, 2);
            lblBottom.TabIndex = 77;
            // 
            // lblDevice
            // 
            lblDevice.AutoSize = true;
            lblDevice.Location = new System.Drawing.Point(26, 17);
            lblDevice.Name = "lblDevice";
            lblDevice.Size = new System.Drawing.Size(92, 16);
            lblDevice.TabIndex = 78;
            lblDevice.Text = "Output Device:";
            // 
            // frmCustAudio
            // 
            AcceptButton = cmdOK;
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            BackColor = System.Drawing.Color.White;
            CancelButton = cmdCancel;
            ClientSize = new System.Drawing.Size(531, 510);
            Controls.Add(lblDevice);
            Controls.Add(lblBottom);
            Controls.Add(pnlBottom);
            Controls.Add(cmbAudioDevice);
            Controls.Add(txtMonoR);
            Controls.Add(txtMonoL);
            Controls.Add(txtStereo);
            Controls.Add(txtMono);
            Controls.Add(pbMonoR);
            Controls.Add(pbMonoL);
            Controls.Add(pbStereo);
            Controls.Add(pbMono);
            Controls.Add(rbMonoR);
            Controls.Add(rbMonoL);
            Controls.Add(rbStereo);
            Controls.Add(rbMono);
            Font = new System.Drawing.Font("Tahoma", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)177);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MaximumSize = new System.Drawing.Size(537, 538);
            MinimizeBox = false;
            MinimumSize = new System.Drawing.Size(537, 538);
            Name = "frmCustAudio";
            RightToLeftLayout = true;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            Text = "Audio Output";
            TopMost = true;
            ((System.ComponentModel.ISupportInitialize)pbMono).EndInit();
            ((System.ComponentModel.ISupportInitialize)pbStereo).EndInit();
            ((System.ComponentModel.ISupportInitialize)pbMonoL).EndInit();
            ((System.ComponentModel.ISupportInitialize)pbMonoR).EndInit();
            pnlBottom.ResumeLayout(false);
            Load += new System.EventHandler(frmAudio_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.RadioButton rbMono;
        internal System.Windows.Forms.RadioButton rbStereo;
        internal System.Windows.Forms.RadioButton rbMonoL;
        internal System.Windows.Forms.RadioButton rbMonoR;
        internal System.Windows.Forms.PictureBox pbMono;
        internal System.Windows.Forms.PictureBox pbStereo;
        internal System.Windows.Forms.PictureBox pbMonoL;
        internal System.Windows.Forms.PictureBox pbMonoR;
        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Button cmdOK;
        internal System.Windows.Forms.ImageList ImageList1;
        internal System.Windows.Forms.TextBox txtMono;
        internal System.Windows.Forms.TextBox txtStereo;
        internal System.Windows.Forms.TextBox txtMonoL;
        internal System.Windows.Forms.TextBox txtMonoR;
        internal System.Windows.Forms.ComboBox cmbAudioDevice;
        internal System.Windows.Forms.TableLayoutPanel pnlBottom;
        internal System.Windows.Forms.Label lblBottom;
        internal System.Windows.Forms.Label lblDevice;
    }
}
