using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace WeltaRel
{
    public partial class frmAbout
    {
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label lblBetaRelease;
        internal System.Windows.Forms.Button btnOK;
        internal System.Windows.Forms.Label lblVersion;
        internal System.Windows.Forms.Label lblName;
        internal System.Windows.Forms.RichTextBox txtAbout;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAbout));
            this.lblBetaRelease = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            this.lblVersion = new System.Windows.Forms.Label();
            this.lblName = new System.Windows.Forms.Label();
            this.txtAbout = new System.Windows.Forms.RichTextBox();
            this.txtAbout.LinkClicked += new System.Windows.Forms.LinkClickedEventHandler(this.txtAbout_LinkClicked);
            this.txtAbout.TextChanged += new System.EventHandler(this.txtAbout_TextChanged);
            this.SuspendLayout();
            // 
            // lblBetaRelease
            // 
            this.lblBetaRelease.AutoSize = true;
            this.lblBetaRelease.Location = new System.Drawing.Point(23, 39);
            this.lblBetaRelease.Name = "lblBetaRelease";
            this.lblBetaRelease.Size = new System.Drawing.Size(236, 13);
            this.lblBetaRelease.TabIndex = 1;
            this.lblBetaRelease.Text = "AlteNor Media Player System - Media Manager";
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(178, 392);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            // 
            // lblVersion
            // 
            this.lblVersion.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVersion.Location = new System.Drawing.Point(23, 63);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(208, 23);
            this.lblVersion.TabIndex = 6;
            this.lblVersion.Text = "Version 4.0.0";
            // 
            // lblName
            // 
            this.lblName.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblName.Location = new System.Drawing.Point(23, 16);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(208, 23);
            this.lblName.TabIndex = 5;
            this.lblName.Text = "AMPS";
            // 
            // txtAbout
            // 
            this.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtAbout.Location = new System.Drawing.Point(13, 101);
            this.txtAbout.Margin = new System.Windows.Forms.Padding(2);
            this.txtAbout.Name = "txtAbout";
            this.txtAbout.ReadOnly = true;
            this.txtAbout.Size = new System.Drawing.Size(408, 268);
            this.txtAbout.TabIndex = 8;
            this.txtAbout.Text = "";
            // 
            // frmAbout
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnOK;
            this.ClientSize = new System.Drawing.Size(433, 425);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.lblBetaRelease);
            this.Controls.Add(this.txtAbout);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmAbout";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "About";
            this.Load += new System.EventHandler(this.frmAbout_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
