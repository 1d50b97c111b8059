/*
 * Modal dialog for editing a single song ID string. The constructor picks the right-to-left
 * setting from the display language and stores the starting value. The Load handler translates the
 * controls and shows that value. Update returns the trimmed text with OK, while Close or Escape
 * returns Cancel and leaves SongId unchanged.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
namespace AMPS4
{
    [DesignerGenerated()]
    public class frmEditSongId : Form
    {
        // Stores the song ID being edited
        private string _songId;

        private IContainer components;
        internal Label lblDesc;
        internal TextBox txtSongId;
        internal FlowLayoutPanel pnlBottom;
        internal Button btnClear;
        internal Button btnUpdate;
        internal Button btnClose;

        /// <summary>
        /// Reflects the textbox only after Update. Before that, and after Cancel, it holds the
        /// constructor's value or whatever was last assigned here.
        /// </summary>
        public string SongId
        {
            get
            {
                return _songId;
            }

            set
            {
                _songId = value;
            }
        }

        public frmEditSongId(string initialSongId)
        {
          

            // A null language falls through to the left-to-right branch. InitializeComponent later
            // sets RightToLeftLayout to true in both cases, but that only mirrors the form when
            // RightToLeft is Yes.
            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                RightToLeft = RightToLeft.Yes;   // Request RTL
                this.RightToLeftLayout = true;  // Enable RTL layout for all controls
            }
            else
            {
                RightToLeft = RightToLeft.No;
                this.RightToLeftLayout = false;
            }

            InitializeComponent();
            // This value reaches the textbox only in the Load handler, so a value assigned through
            // SongId before the form is shown also appears there.
            _songId = initialSongId;
            
        }

        private void frmEditSongId_Load(object sender, EventArgs e)
        {
            // Apply translation to form controls
            modTranslation.ApplyTranslation(this);
            // Set the initial value in the txtSongId TextBox
            txtSongId.Text = _songId;
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            // Clear the Song ID TextBox
            txtSongId.Clear();
            txtSongId.Focus(); // Return focus to the textbox
        }

        private void btnUpdate_Click(object sender, EventArgs e)
        {
            // Retrieve the entered Song ID and close the form
            _songId = txtSongId.Text.Trim();
            // The caller sees OK and reads SongId. An empty or all-space entry yields an empty
            // string.
            DialogResult = DialogResult.OK;
            base.Close();
        }
        private void btnClose_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            // Close the form without updating
            base.Close();
        }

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

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmEditSongId));
            txtSongId = new TextBox();
            btnUpdate = new Button();
            btnUpdate.Click += new EventHandler(btnUpdate_Click);
            btnClear = new Button();
            btnClear.Click += new EventHandler(btnClear_Click);
            btnClose = new Button();
            btnClose.Click += new EventHandler(btnClose_Click);
            lblDesc = new Label();
            pnlBottom = new FlowLayoutPanel();
            pnlBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // txtSongId
            // 
            txtSongId.Location = new Point(15, 33);
            txtSongId.Name = "txtSongId";
            txtSongId.Size = new Size(350, 23);
            txtSongId.TabIndex = 1;
            // 
            // btnUpdate
            // 
            btnUpdate.Location = new Point(214, 9);
            btnUpdate.Margin = new Padding(4, 3, 4, 3);
            btnUpdate.Name = "btnUpdate";
            btnUpdate.Size = new Size(75, 28);
            btnUpdate.TabIndex = 1;
            btnUpdate.Text = "Update";
            btnUpdate.UseVisualStyleBackColor = true;
            // 
            // btnClear
            // 
            btnClear.Location = new Point(131, 9);
            btnClear.Margin = new Padding(4, 3, 4, 3);
            btnClear.Name = "btnClear";
            btnClear.Size = new Size(75, 28);
            btnClear.TabIndex = 0;
            btnClear.Text = "Clear";
            btnClear.UseVisualStyleBackColor = true;
            // 
            // btnClose
            // 
            btnClose.DialogResult = DialogResult.Cancel;
            btnClose.Location = new Point(297, 9);
            btnClose.Margin = new Padding(4, 3, 4, 3);
            btnClose.Name = "btnClose";
            btnClose.Size = new Size(75, 28);
            btnClose.TabIndex = 2;
            btnClose.Text = "Close";
            btnClose.UseVisualStyleBackColor = true;
            // 
            // lblDesc
            // 
            lblDesc.AutoSize = true;
            lblDesc.Location = new Point(12, 15);
            lblDesc.Name = "lblDesc";
            lblDesc.Size = new Size(51, 15);
            lblDesc.TabIndex = 0;
            lblDesc.Text = "Song ID:";
            // 
            // pnlBottom
            // 
            pnlBottom.Controls.Add(btnClose);
            pnlBottom.Controls.Add(btnUpdate);
            pnlBottom.Controls.Add(btnClear);
            pnlBottom.Dock = DockStyle.Bottom;
            pnlBottom.FlowDirection = FlowDirection.RightToLeft;
            pnlBottom.Location = new Point(0, 75);
            pnlBottom.Name = "pnlBottom";
            pnlBottom.Padding = new Padding(0, 6, 8, 0);
            pnlBottom.Size = new Size(384, 45);
            pnlBottom.TabIndex = 2;
            // 
            // frmEditSongId
            // 
            AcceptButton = btnUpdate;
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            CancelButton = btnClose;
            ClientSize = new Size(384, 120);
            this.Controls.Add(txtSongId);
            this.Controls.Add(lblDesc);
            this.Controls.Add(pnlBottom);
            this.Font = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            this.Name = "frmEditSongId";
            this.RightToLeftLayout = true;
            StartPosition = FormStartPosition.CenterParent;
            this.Text = "Edit Song ID";
            pnlBottom.ResumeLayout(false);
            Load += new EventHandler(frmEditSongId_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
