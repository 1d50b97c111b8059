using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
    [DesignerGenerated()]
    public partial class frmSearchDancebook : Form
    {
        // Form overrides dispose to clean up the component list.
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

        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSearchDancebook));
            lblTitle = new Label();
            txtTitle = new TextBox();
            txtTitle.KeyDown += new KeyEventHandler(txtSearch_KeyDown);
            lblArtist = new Label();
            txtArtist = new TextBox();
            txtArtist.KeyDown += new KeyEventHandler(txtSearch_KeyDown);
            cmdLookup = new Button();
            cmdLookup.Click += new EventHandler(cmdLookup_Click);
            cmdReset = new Button();
            cmdReset.Click += new EventHandler(cmdReset_Click);
            flpResults = new FlowLayoutPanel();
            lblSeparator = new Label();
            pnlPreview = new Panel();
            lblPreviewData = new Label();
            lnkMoreResults = new LinkLabel();
            lnkMoreResults.LinkClicked += new LinkLabelLinkClickedEventHandler(lnkMoreResults_LinkClicked);
            cmdConfirmTrack = new Button();
            cmdConfirmTrack.Click += new EventHandler(cmdConfirmTrack_Click);
            cmdCancel = new Button();
            cmdCancel.Click += new EventHandler(cmdCancel_Click);
            statusStrip1 = new StatusStrip();
            sbStatus = new ToolStripStatusLabel();
            pnlPreview.SuspendLayout();
            statusStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // lblTitle
            // 
            lblTitle.AutoSize = true;
            lblTitle.Location = new System.Drawing.Point(12, 15);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new System.Drawing.Size(33, 15);
            lblTitle.TabIndex = 0;
            lblTitle.Text = "Title:";
            // 
            // txtTitle
            // 
            txtTitle.Location = new System.Drawing.Point(54, 12);
            txtTitle.Name = "txtTitle";
            txtTitle.Size = new System.Drawing.Size(200, 23);
            txtTitle.TabIndex = 1;
            // 
            // lblArtist
            // 
            lblArtist.AutoSize = true;
            lblArtist.Location = new System.Drawing.Point(270, 15);
            lblArtist.Name = "lblArtist";
            lblArtist.Size = new System.Drawing.Size(38, 15);
            lblArtist.TabIndex = 2;
            lblArtist.Text = "Artist:";
            // 
            // txtArtist
            // 
            txtArtist.Location = new System.Drawing.Point(314, 12);
            txtArtist.Name = "txtArtist";
            txtArtist.Size = new System.Drawing.Size(200, 23);
            txtArtist.TabIndex = 3;
            // 
            // cmdLookup
            // 
            cmdLookup.Location = new System.Drawing.Point(530, 11);
            cmdLookup.Name = "cmdLookup";
            cmdLookup.Size = new System.Drawing.Size(100, 25);
            cmdLookup.TabIndex = 4;
            cmdLookup.Text = "Search";
            cmdLookup.UseVisualStyleBackColor = true;
            cmdLookup.FlatStyle = FlatStyle.Flat;
            cmdLookup.FlatAppearance.BorderSize = 0;
            // 
            // cmdReset
            // 
            cmdReset.Location = new System.Drawing.Point(638, 11);
            cmdReset.Name = "cmdReset";
            cmdReset.Size = new System.Drawing.Size(100, 25);
            cmdReset.TabIndex = 5;
            cmdReset.Text = "Reset";
            cmdReset.UseVisualStyleBackColor = true;
            cmdReset.FlatStyle = FlatStyle.Flat;
            cmdReset.FlatAppearance.BorderSize = 0;
            // 
            // flpResults
            // 
            flpResults.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            flpResults.AutoScroll = true;
            flpResults.FlowDirection = FlowDirection.TopDown;
            flpResults.WrapContents = false;
            flpResults.Location = new System.Drawing.Point(12, 50);
            flpResults.Name = "flpResults";
            flpResults.Size = new System.Drawing.Size(606, 190);
            flpResults.TabIndex = 6;
            // 
            // lblSeparator
            // 
            lblSeparator.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            lblSeparator.BackColor = System.Drawing.Color.DimGray;
            lblSeparator.Location = new System.Drawing.Point(12, 260);
            lblSeparator.Name = "lblSeparator";
            lblSeparator.Size = new System.Drawing.Size(606, 1);
            lblSeparator.TabIndex = 12;
            // 
            // pnlPreview
            // 
            pnlPreview.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            pnlPreview.Controls.Add(lblPreviewData);
            pnlPreview.Location = new System.Drawing.Point(12, 270);
            pnlPreview.Name = "pnlPreview";
            pnlPreview.Size = new System.Drawing.Size(606, 165);
            pnlPreview.TabIndex = 7;
            // 
            // lblPreviewData
            // 
            lblPreviewData.Dock = DockStyle.Fill;
            lblPreviewData.Font = new System.Drawing.Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(0));
            lblPreviewData.Location = new System.Drawing.Point(0, 0);
            lblPreviewData.Name = "lblPreviewData";
            lblPreviewData.Padding = new Padding(12);
            lblPreviewData.Size = new System.Drawing.Size(606, 165);
            lblPreviewData.TabIndex = 0;
            lblPreviewData.Text = "";
            lblPreviewData.UseMnemonic = false;
            // 
            // lnkMoreResults
            // 
            lnkMoreResults.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            lnkMoreResults.AutoSize = true;
            lnkMoreResults.Location = new System.Drawing.Point(575, 242);
            lnkMoreResults.Name = "lnkMoreResults";
            lnkMoreResults.Size = new System.Drawing.Size(44, 15);
            lnkMoreResults.TabIndex = 8;
            lnkMoreResults.TabStop = true;
            lnkMoreResults.Text = "more...";
            lnkMoreResults.Visible = false;
            // 
            // cmdConfirmTrack
            // 
            cmdConfirmTrack.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            cmdConfirmTrack.Enabled = false;
            cmdConfirmTrack.Location = new System.Drawing.Point(638, 50);
            cmdConfirmTrack.Name = "cmdConfirmTrack";
            cmdConfirmTrack.Size = new System.Drawing.Size(100, 30);
            cmdConfirmTrack.TabIndex = 9;
            cmdConfirmTrack.Text = "Confirm Track";
            cmdConfirmTrack.UseVisualStyleBackColor = true;
            cmdConfirmTrack.FlatStyle = FlatStyle.Flat;
            cmdConfirmTrack.FlatAppearance.BorderSize = 0;
            // 
            // cmdCancel
            // 
            cmdCancel.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            cmdCancel.Location = new System.Drawing.Point(638, 90);
            cmdCancel.Name = "cmdCancel";
            cmdCancel.Size = new System.Drawing.Size(100, 30);
            cmdCancel.TabIndex = 10;
            cmdCancel.Text = "Cancel";
            cmdCancel.UseVisualStyleBackColor = true;
            cmdCancel.FlatStyle = FlatStyle.Flat;
            cmdCancel.FlatAppearance.BorderSize = 0;
            // 
            // statusStrip1
            // 
            statusStrip1.Items.AddRange(new ToolStripItem[] { sbStatus });
            statusStrip1.Location = new System.Drawing.Point(0, 462);
            statusStrip1.Name = "statusStrip1";
            statusStrip1.Size = new System.Drawing.Size(750, 22);
            statusStrip1.TabIndex = 11;
            statusStrip1.Text = "statusStrip1";
            // 
            // sbStatus
            // 
            sbStatus.Name = "sbStatus";
            sbStatus.Size = new System.Drawing.Size(42, 17);
            sbStatus.Text = "Ready.";
            // 
            // frmSearchDancebook
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(750, 484);
            Controls.Add(lnkMoreResults);
            Controls.Add(pnlPreview);
            Controls.Add(lblSeparator);
            Controls.Add(cmdConfirmTrack);
            Controls.Add(flpResults);
            Controls.Add(cmdLookup);
            Controls.Add(cmdReset);
            Controls.Add(txtArtist);
            Controls.Add(lblArtist);
            Controls.Add(txtTitle);
            Controls.Add(lblTitle);
            Controls.Add(cmdCancel);
            Controls.Add(statusStrip1);
            Font = new System.Drawing.Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmSearchDancebook";
            RightToLeftLayout = true;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Search Dancebook";
            pnlPreview.ResumeLayout(false);
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            Load += new EventHandler(frmSearchDancebook_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        internal Label lblTitle;
        internal TextBox txtTitle;
        internal Label lblArtist;
        internal TextBox txtArtist;
        internal Button cmdLookup;
        internal Button cmdReset;
        internal FlowLayoutPanel flpResults;
        internal Label lblSeparator;
        internal Panel pnlPreview;
        internal Label lblPreviewData;
        internal LinkLabel lnkMoreResults;
        internal Button cmdConfirmTrack;
        internal Button cmdCancel;
        internal StatusStrip statusStrip1;
        internal ToolStripStatusLabel sbStatus;
    }
}
