using System;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace AMPS4
{
    [DesignerGenerated()]
    public partial class frmFileWizardTranscode : System.Windows.Forms.Form
    {
        // Formularüberschreibung bereinigt Komponentenliste.
        [DebuggerNonUserCode()]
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

        // Wird vom Windows Form-Designer benötigt.
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.TableLayoutPanel tlpMain;
        internal System.Windows.Forms.Label lblSourceCaption;
        internal System.Windows.Forms.Label lblSourceFile;
        internal System.Windows.Forms.Label lblSourceInfo;
        internal System.Windows.Forms.Label lblFormatCaption;
        internal System.Windows.Forms.ComboBox cboFormat;
        internal System.Windows.Forms.Label lblQualityCaption;
        internal System.Windows.Forms.ComboBox cboQuality;
        internal System.Windows.Forms.Label lblNewFileCaption;
        internal System.Windows.Forms.Label lblNewFile;
        internal System.Windows.Forms.CheckBox chkAllLinked;
        internal System.Windows.Forms.Label lblOriginalCaption;
        internal System.Windows.Forms.FlowLayoutPanel flpOriginal;
        internal System.Windows.Forms.RadioButton rbKeepOriginal;
        internal System.Windows.Forms.RadioButton rbRecycleOriginal;
        internal System.Windows.Forms.ProgressBar pbProgress;
        internal System.Windows.Forms.Label lblStatus;
        internal System.Windows.Forms.FlowLayoutPanel flpButtons;
        internal System.Windows.Forms.Button btnClose;
        internal System.Windows.Forms.Button btnConvert;
        internal System.Windows.Forms.ToolTip ToolTip1;
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
            this.lblSourceCaption = new System.Windows.Forms.Label();
            this.lblSourceFile = new System.Windows.Forms.Label();
            this.lblSourceInfo = new System.Windows.Forms.Label();
            this.lblFormatCaption = new System.Windows.Forms.Label();
            this.cboFormat = new System.Windows.Forms.ComboBox();
            this.cboFormat.SelectedIndexChanged += new System.EventHandler(this.cboFormat_SelectedIndexChanged);
            this.lblQualityCaption = new System.Windows.Forms.Label();
            this.cboQuality = new System.Windows.Forms.ComboBox();
            this.lblNewFileCaption = new System.Windows.Forms.Label();
            this.lblNewFile = new System.Windows.Forms.Label();
            this.chkAllLinked = new System.Windows.Forms.CheckBox();
            this.lblOriginalCaption = new System.Windows.Forms.Label();
            this.flpOriginal = new System.Windows.Forms.FlowLayoutPanel();
            this.rbKeepOriginal = new System.Windows.Forms.RadioButton();
            this.rbRecycleOriginal = new System.Windows.Forms.RadioButton();
            this.rbRecycleOriginal.CheckedChanged += new System.EventHandler(this.rbRecycleOriginal_CheckedChanged);
            this.pbProgress = new System.Windows.Forms.ProgressBar();
            this.lblStatus = new System.Windows.Forms.Label();
            this.flpButtons = new System.Windows.Forms.FlowLayoutPanel();
            this.btnClose = new System.Windows.Forms.Button();
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.btnConvert = new System.Windows.Forms.Button();
            this.btnConvert.Click += new System.EventHandler(this.btnConvert_Click);
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.tlpMain.SuspendLayout();
            this.flpOriginal.SuspendLayout();
            this.flpButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // tlpMain
            // 
            this.tlpMain.ColumnCount = 2;
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(SizeType.Absolute, 110.0f));
            this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(SizeType.Percent, 100.0f));
            this.tlpMain.Controls.Add(this.lblSourceCaption, 0, 0);
            this.tlpMain.Controls.Add(this.lblSourceFile, 1, 0);
            this.tlpMain.Controls.Add(this.lblSourceInfo, 1, 1);
            this.tlpMain.Controls.Add(this.lblFormatCaption, 0, 2);
            this.tlpMain.Controls.Add(this.cboFormat, 1, 2);
            this.tlpMain.Controls.Add(this.lblQualityCaption, 0, 3);
            this.tlpMain.Controls.Add(this.cboQuality, 1, 3);
            this.tlpMain.Controls.Add(this.lblNewFileCaption, 0, 4);
            this.tlpMain.Controls.Add(this.lblNewFile, 1, 4);
            this.tlpMain.Controls.Add(this.chkAllLinked, 1, 5);
            this.tlpMain.Controls.Add(this.lblOriginalCaption, 0, 6);
            this.tlpMain.Controls.Add(this.flpOriginal, 1, 6);
            this.tlpMain.Controls.Add(this.pbProgress, 0, 7);
            this.tlpMain.Controls.Add(this.lblStatus, 0, 8);
            this.tlpMain.Dock = DockStyle.Fill;
            this.tlpMain.Location = new System.Drawing.Point(0, 0);
            this.tlpMain.Name = "tlpMain";
            this.tlpMain.Padding = new System.Windows.Forms.Padding(12, 10, 12, 4);
            this.tlpMain.RowCount = 10;
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(SizeType.Percent, 100.0f));
            this.tlpMain.Size = new System.Drawing.Size(560, 318);
            this.tlpMain.TabIndex = 0;
            // 
            // lblSourceCaption
            // 
            this.lblSourceCaption.AutoSize = true;
            this.lblSourceCaption.ForeColor = System.Drawing.SystemColors.GrayText;
            this.lblSourceCaption.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.lblSourceCaption.Name = "lblSourceCaption";
            this.lblSourceCaption.TabIndex = 0;
            this.lblSourceCaption.Text = "File";
            // 
            // lblSourceFile
            // 
            this.lblSourceFile.AutoEllipsis = true;
            this.lblSourceFile.Dock = DockStyle.Fill;
            this.lblSourceFile.Font = new System.Drawing.Font("Segoe UI", 10.5f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            this.lblSourceFile.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
            this.lblSourceFile.Name = "lblSourceFile";
            this.lblSourceFile.Size = new System.Drawing.Size(420, 24);
            this.lblSourceFile.TabIndex = 1;
            this.lblSourceFile.UseMnemonic = false;
            // 
            // lblSourceInfo
            // 
            this.lblSourceInfo.AutoSize = true;
            this.lblSourceInfo.ForeColor = System.Drawing.SystemColors.GrayText;
            this.lblSourceInfo.Margin = new System.Windows.Forms.Padding(3, 0, 3, 10);
            this.lblSourceInfo.Name = "lblSourceInfo";
            this.lblSourceInfo.TabIndex = 2;
            this.lblSourceInfo.UseMnemonic = false;
            // 
            // lblFormatCaption
            // 
            this.lblFormatCaption.Anchor = AnchorStyles.Left;
            this.lblFormatCaption.AutoSize = true;
            this.lblFormatCaption.Name = "lblFormatCaption";
            this.lblFormatCaption.TabIndex = 3;
            this.lblFormatCaption.Text = "Convert to";
            // 
            // cboFormat
            // 
            this.cboFormat.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboFormat.Name = "cboFormat";
            this.cboFormat.Size = new System.Drawing.Size(220, 23);
            this.cboFormat.TabIndex = 4;
            // 
            // lblQualityCaption
            // 
            this.lblQualityCaption.Anchor = AnchorStyles.Left;
            this.lblQualityCaption.AutoSize = true;
            this.lblQualityCaption.Name = "lblQualityCaption";
            this.lblQualityCaption.TabIndex = 5;
            this.lblQualityCaption.Text = "Quality";
            // 
            // cboQuality
            // 
            this.cboQuality.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboQuality.Name = "cboQuality";
            this.cboQuality.Size = new System.Drawing.Size(220, 23);
            this.cboQuality.TabIndex = 6;
            // 
            // lblNewFileCaption
            // 
            this.lblNewFileCaption.AutoSize = true;
            this.lblNewFileCaption.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lblNewFileCaption.Name = "lblNewFileCaption";
            this.lblNewFileCaption.TabIndex = 7;
            this.lblNewFileCaption.Text = "New file";
            // 
            // lblNewFile
            // 
            this.lblNewFile.AutoEllipsis = true;
            this.lblNewFile.Dock = DockStyle.Fill;
            this.lblNewFile.Margin = new System.Windows.Forms.Padding(3, 8, 3, 0);
            this.lblNewFile.Name = "lblNewFile";
            this.lblNewFile.Size = new System.Drawing.Size(420, 20);
            this.lblNewFile.TabIndex = 8;
            this.lblNewFile.UseMnemonic = false;
            // 
            // chkAllLinked
            // 
            this.chkAllLinked.AutoSize = true;
            this.chkAllLinked.Checked = true;
            this.chkAllLinked.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkAllLinked.Margin = new System.Windows.Forms.Padding(3, 6, 3, 0);
            this.chkAllLinked.Name = "chkAllLinked";
            this.chkAllLinked.TabIndex = 9;
            this.chkAllLinked.Text = "Also link the other tracks that use this file";
            this.chkAllLinked.UseVisualStyleBackColor = true;
            this.chkAllLinked.Visible = false;
            // 
            // lblOriginalCaption
            // 
            this.lblOriginalCaption.AutoSize = true;
            this.lblOriginalCaption.Margin = new System.Windows.Forms.Padding(3, 10, 3, 0);
            this.lblOriginalCaption.Name = "lblOriginalCaption";
            this.lblOriginalCaption.TabIndex = 10;
            this.lblOriginalCaption.Text = "Original file";
            // 
            // flpOriginal
            // 
            this.flpOriginal.AutoSize = true;
            this.flpOriginal.Controls.Add(this.rbRecycleOriginal);
            this.flpOriginal.Controls.Add(this.rbKeepOriginal);
            this.flpOriginal.FlowDirection = FlowDirection.TopDown;
            this.flpOriginal.Margin = new System.Windows.Forms.Padding(0, 6, 3, 6);
            this.flpOriginal.Name = "flpOriginal";
            this.flpOriginal.TabIndex = 11;
            this.flpOriginal.WrapContents = false;
            // 
            // rbKeepOriginal
            // 
            this.rbKeepOriginal.AutoSize = true;
            this.rbKeepOriginal.Name = "rbKeepOriginal";
            this.rbKeepOriginal.TabIndex = 1;
            this.rbKeepOriginal.Text = "Keep it";
            this.rbKeepOriginal.UseVisualStyleBackColor = true;
            // 
            // rbRecycleOriginal
            // 
            this.rbRecycleOriginal.AutoSize = true;
            this.rbRecycleOriginal.Checked = true;
            this.rbRecycleOriginal.Name = "rbRecycleOriginal";
            this.rbRecycleOriginal.TabIndex = 0;
            this.rbRecycleOriginal.TabStop = true;
            this.rbRecycleOriginal.Text = "Move it to the Recycle Bin";
            this.rbRecycleOriginal.UseVisualStyleBackColor = true;
            // 
            // pbProgress
            // 
            this.tlpMain.SetColumnSpan(this.pbProgress, 2);
            this.pbProgress.Dock = DockStyle.Fill;
            this.pbProgress.Margin = new System.Windows.Forms.Padding(3, 10, 3, 3);
            this.pbProgress.Name = "pbProgress";
            this.pbProgress.Size = new System.Drawing.Size(530, 18);
            this.pbProgress.TabIndex = 12;
            // 
            // lblStatus
            // 
            this.lblStatus.AutoEllipsis = true;
            this.tlpMain.SetColumnSpan(this.lblStatus, 2);
            this.lblStatus.Dock = DockStyle.Fill;
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(530, 40);
            this.lblStatus.TabIndex = 13;
            this.lblStatus.UseMnemonic = false;
            // 
            // flpButtons
            // 
            this.flpButtons.Controls.Add(this.btnClose);
            this.flpButtons.Controls.Add(this.btnConvert);
            this.flpButtons.Dock = DockStyle.Bottom;
            this.flpButtons.FlowDirection = FlowDirection.RightToLeft;
            this.flpButtons.Location = new System.Drawing.Point(0, 318);
            this.flpButtons.Name = "flpButtons";
            this.flpButtons.Padding = new System.Windows.Forms.Padding(8, 6, 8, 6);
            this.flpButtons.Size = new System.Drawing.Size(560, 44);
            this.flpButtons.TabIndex = 1;
            // 
            // btnClose
            // 
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(88, 27);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            // 
            // btnConvert
            // 
            this.btnConvert.Name = "btnConvert";
            this.btnConvert.Size = new System.Drawing.Size(88, 27);
            this.btnConvert.TabIndex = 0;
            this.btnConvert.Text = "Convert";
            this.btnConvert.UseVisualStyleBackColor = true;
            // 
            // frmFileWizardTranscode
            // 
            this.Font = new System.Drawing.Font("Segoe UI", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.ClientSize = new System.Drawing.Size(560, 362);
            this.Controls.Add(this.tlpMain);
            this.Controls.Add(this.flpButtons);
            this.AutoScaleDimensions = new System.Drawing.SizeF(96.0f, 96.0f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.AcceptButton = this.btnConvert;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmFileWizardTranscode";
            this.RightToLeftLayout = true;
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Transcode File";
            this.tlpMain.ResumeLayout(false);
            this.tlpMain.PerformLayout();
            this.flpOriginal.ResumeLayout(false);
            this.flpOriginal.PerformLayout();
            this.flpButtons.ResumeLayout(false);
            this.Load += new System.EventHandler(this.frmFileWizardTranscode_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmFileWizardTranscode_FormClosing);
            this.ResumeLayout(false);
        }
    }
}
