using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
namespace AMPS4
{
    [DesignerGenerated()]
    public partial class frmLiveSession : Form
    {
        
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        
        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLiveSession));
            lblLink = new LinkLabel();
            lblLink.LinkClicked += new LinkLabelLinkClickedEventHandler(lblLink_LinkClicked);
            cmdOK = new Button();
            cmdOK.Click += new EventHandler(cmdOK_Click);
            cmdCancel = new Button();
            cmdCancel.Click += new EventHandler(cmdCancel_Click);
            lblSession = new Label();
            Panel1 = new Panel();
            Label1 = new Label();
            txtMagic = new TextBox();
            txtMagic.KeyPress += new KeyPressEventHandler(NumberOnly_KeyPress);
            txtMagic.TextChanged += new EventHandler(txtChanged);
            txtSession = new TextBox();
            txtSession.KeyPress += new KeyPressEventHandler(NumberOnly_KeyPress);
            txtSession.TextChanged += new EventHandler(txtChanged);
            Label2 = new Label();
            lblLabel = new Label();
            txtLabel = new TextBox();
            txtLabel.TextChanged += new EventHandler(txtChanged);
            lblSecurityMode = new Label();
            cmbSecurityMode = new ComboBox();
            cmbSecurityMode.SelectedIndexChanged += new EventHandler(cmbSecurityMode_SelectedIndexChanged);
            Panel2 = new Panel();
            lblExtraCredential = new Label();
            txtExtraCredential = new TextBox();
            txtExtraCredential.KeyPress += new KeyPressEventHandler(NumberOnly_KeyPress);
            txtExtraCredential.TextChanged += new EventHandler(txtChanged);
            Panel1.SuspendLayout();
            Panel2.SuspendLayout();
            SuspendLayout();
            // 
            // lblLink
            // 
            lblLink.Font = new Font("Segoe UI", 9.0f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            lblLink.LinkColor = Color.FromArgb(33, 150, 243);
            lblLink.Location = new Point(12, 220);
            lblLink.Name = "lblLink";
            lblLink.Size = new Size(570, 20);
            lblLink.TabIndex = 5;
            lblLink.Text = "https://livecast.example";
            lblLink.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // cmdOK
            // 
            cmdOK.BackColor = Color.FromArgb(223, 223, 223);
            cmdOK.FlatAppearance.BorderSize = 0;
            cmdOK.FlatStyle = FlatStyle.Flat;
            cmdOK.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            cmdOK.ForeColor = Color.Black;
            cmdOK.Location = new Point(147, 260);
            cmdOK.Name = "cmdOK";
            cmdOK.Size = new Size(140, 38);
            cmdOK.TabIndex = 7;
            cmdOK.Text = "OK";
            cmdOK.UseVisualStyleBackColor = false;
            // 
            // cmdCancel
            // 
            cmdCancel.BackColor = Color.FromArgb(223, 223, 223);
            cmdCancel.DialogResult = DialogResult.Cancel;
            cmdCancel.FlatAppearance.BorderSize = 0;
            cmdCancel.FlatStyle = FlatStyle.Flat;
            cmdCancel.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            cmdCancel.ForeColor = Color.Black;
            cmdCancel.Location = new Point(307, 260);
            cmdCancel.Name = "cmdCancel";
            cmdCancel.Size = new Size(140, 38);
            cmdCancel.TabIndex = 8;
            cmdCancel.Text = "Cancel";
            cmdCancel.UseVisualStyleBackColor = false;
            // 
            // lblSession
            // 
            lblSession.Font = new Font("Segoe UI", 8.25f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            lblSession.ForeColor = Color.FromArgb(80, 80, 80);
            lblSession.Location = new Point(12, 200);
            lblSession.Name = "lblSession";
            lblSession.Size = new Size(570, 20);
            lblSession.TabIndex = 16;
            lblSession.Text = "You can create a new session ID on the website";
            lblSession.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // Panel1
            // 
            Panel1.BackColor = Color.FromArgb(223, 223, 223);
            Panel1.Controls.Add(Label1);
            Panel1.Controls.Add(txtMagic);
            Panel1.Controls.Add(txtSession);
            Panel1.ForeColor = Color.Black;
            Panel1.Location = new Point(140, 52);
            Panel1.Name = "Panel1";
            Panel1.Size = new Size(300, 35);
            Panel1.TabIndex = 1;
            // 
            // Label1
            // 
            Label1.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            Label1.ForeColor = Color.Black;
            Label1.Location = new Point(110, 8);
            Label1.Name = "Label1";
            Label1.Size = new Size(15, 17);
            Label1.TabIndex = 16;
            Label1.Text = "-";
            Label1.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // txtMagic
            // 
            txtMagic.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            txtMagic.Location = new Point(130, 5);
            txtMagic.MaxLength = 3;
            txtMagic.Name = "txtMagic";
            txtMagic.Size = new Size(60, 25);
            txtMagic.TabIndex = 3;
            txtMagic.Text = "000";
            // 
            // txtSession
            // 
            txtSession.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            txtSession.Location = new Point(5, 5);
            txtSession.MaxLength = 6;
            txtSession.Name = "txtSession";
            txtSession.Size = new Size(100, 25);
            txtSession.TabIndex = 2;
            txtSession.Text = "000000";
            // 
            // Label2
            // 
            Label2.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            Label2.ForeColor = Color.Black;
            Label2.Location = new Point(30, 58);
            Label2.Name = "Label2";
            Label2.Size = new Size(100, 21);
            Label2.TabIndex = 18;
            Label2.Text = "Session ID:";
            Label2.TextAlign = ContentAlignment.MiddleRight;
            // 
            // lblLabel
            // 
            lblLabel.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            lblLabel.ForeColor = Color.Black;
            lblLabel.Location = new Point(30, 20);
            lblLabel.Name = "lblLabel";
            lblLabel.Size = new Size(100, 21);
            lblLabel.TabIndex = 24;
            lblLabel.Text = "Session Name:";
            lblLabel.TextAlign = ContentAlignment.MiddleRight;
            // 
            // txtLabel
            // 
            txtLabel.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            txtLabel.Location = new Point(140, 18);
            txtLabel.MaxLength = 40;
            txtLabel.Name = "txtLabel";
            txtLabel.Size = new Size(420, 25);
            txtLabel.TabIndex = 0;
            // 
            // lblSecurityMode
            // 
            lblSecurityMode.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            lblSecurityMode.ForeColor = Color.Black;
            lblSecurityMode.Location = new Point(30, 105);
            lblSecurityMode.Name = "lblSecurityMode";
            lblSecurityMode.Size = new Size(100, 21);
            lblSecurityMode.TabIndex = 19;
            lblSecurityMode.Text = "Security:";
            lblSecurityMode.TextAlign = ContentAlignment.MiddleRight;
            // 
            // cmbSecurityMode
            // 
            cmbSecurityMode.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbSecurityMode.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            cmbSecurityMode.FormattingEnabled = true;
            cmbSecurityMode.Items.AddRange(new object[] { "Open Door", "PIN", "Password", "Access List" });
            cmbSecurityMode.Location = new Point(140, 102);
            cmbSecurityMode.Name = "cmbSecurityMode";
            cmbSecurityMode.Size = new Size(200, 25);
            cmbSecurityMode.TabIndex = 3;
            // 
            // Panel2
            // 
            Panel2.BackColor = Color.FromArgb(223, 223, 223);
            Panel2.Controls.Add(lblExtraCredential);
            Panel2.Controls.Add(txtExtraCredential);
            Panel2.ForeColor = Color.Black;
            Panel2.Location = new Point(0, 142);
            Panel2.Name = "Panel2";
            Panel2.Size = new Size(595, 42);
            Panel2.TabIndex = 5;
            Panel2.Visible = false;
            // 
            // lblExtraCredential
            // 
            lblExtraCredential.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            lblExtraCredential.ForeColor = Color.Black;
            lblExtraCredential.Location = new Point(30, 10);
            lblExtraCredential.Name = "lblExtraCredential";
            lblExtraCredential.Size = new Size(100, 21);
            lblExtraCredential.TabIndex = 22;
            lblExtraCredential.Text = "Extra:";
            lblExtraCredential.TextAlign = ContentAlignment.MiddleRight;
            // 
            // txtExtraCredential
            // 
            txtExtraCredential.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            txtExtraCredential.Location = new Point(140, 8);
            txtExtraCredential.Name = "txtExtraCredential";
            txtExtraCredential.Size = new Size(420, 25);
            txtExtraCredential.TabIndex = 6;

            // 
            // frmLiveSession
            // 
            this.AcceptButton = cmdOK;
            this.AutoScaleDimensions = new SizeF(96.0f, 96.0f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.BackColor = Color.FromArgb(169, 169, 169);
            this.CancelButton = cmdCancel;
            this.ClientSize = new Size(595, 315);
            this.Controls.Add(lblLabel);
            this.Controls.Add(txtLabel);
            this.Controls.Add(Label2);
            this.Controls.Add(Panel1);
            this.Controls.Add(lblSecurityMode);
            this.Controls.Add(cmbSecurityMode);
            this.Controls.Add(Panel2);
            this.Controls.Add(lblSession);
            this.Controls.Add(lblLink);
            this.Controls.Add(cmdOK);
            this.Controls.Add(cmdCancel);
            this.Font = new Font("Segoe UI", 9.75f, FontStyle.Regular, GraphicsUnit.Point, (byte)(0));
            this.ForeColor = Color.Black;
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.Margin = new Padding(3, 4, 3, 4);
            this.MaximizeBox = false;
            this.Name = "frmLiveSession";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "LiveCast.example";
            Panel1.ResumeLayout(false);
            Panel1.PerformLayout();
            Panel2.ResumeLayout(false);
            Panel2.PerformLayout();
            Load += new EventHandler(frmLiveSession_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.LinkLabel lblLink;
        internal System.Windows.Forms.Button cmdOK;
        internal System.Windows.Forms.Button cmdCancel;
        internal System.Windows.Forms.Label lblSession;
        internal System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.TextBox txtMagic;
        internal System.Windows.Forms.TextBox txtSession;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label lblSecurityMode;
        internal System.Windows.Forms.ComboBox cmbSecurityMode;
        internal System.Windows.Forms.Panel Panel2;
        internal System.Windows.Forms.Label lblExtraCredential;
        internal System.Windows.Forms.TextBox txtExtraCredential;
        internal System.Windows.Forms.Label lblLabel;
        internal System.Windows.Forms.TextBox txtLabel;
    }
}
