/*
 * Builds a modal Yes/No confirmation dialog entirely in code, with the caller supplying the
 * message, the title and a language code. Every pixel size is written for 96 DPI and multiplied by
 * a scale factor read from the screen at construction. The message label fills the top of the
 * form, and a two-column bottom panel holds the Yes and No buttons. Each button carries a
 * DialogResult, so when the form is shown modally a click closes it with Yes or No.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
    public class frmExitPrompt : Form
    {
        private Button btnYes;
        private Button btnNo;
        private Label lblMessage;
        
        public frmExitPrompt(string language, string msgText, string titleText)
        {
            // Calculate DPI scale factor to support 125% and 150% Windows scaling
            var g = this.CreateGraphics();
            // DpiX divided by 96 gives the scale factor, for example 144 / 96 = 1.5, which turns
            // the 500x250 client area into 750x375; the Graphics object is only needed for this
            // reading, so it is disposed straight away.
            float scale = g.DpiX / 96f;
            g.Dispose();
            
            this.Text = titleText;
            this.ClientSize = new Size((int)Math.Round(500f * scale), (int)Math.Round(250f * scale));
            this.StartPosition = FormStartPosition.CenterParent;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.BackColor = Color.Black;
            this.ForeColor = Color.White;
            // The font size is given in points, so Windows already scales it with DPI and it is
            // not multiplied by scale.
            this.Font = new Font("Segoe UI Semibold", 14f);
            
            // Support RTL layout for Hebrew
            if (language == "HEB")
            {
                // RightToLeft is an ambient property, so the label and both buttons inherit the
                // text direction, and RightToLeftLayout mirrors the form's layout.
                this.RightToLeft = RightToLeft.Yes;
                this.RightToLeftLayout = true;
            }
            else
            {
                this.RightToLeft = RightToLeft.No;
                this.RightToLeftLayout = false;
            }
            
            // Create Label
            lblMessage = new Label();
            lblMessage.Text = msgText;
            lblMessage.AutoSize = false;
            // Fill takes whatever space the bottom-docked panel leaves, but only because the
            // BringToFront call further down makes this label the last control to be docked.
            lblMessage.Dock = DockStyle.Fill;
            lblMessage.TextAlign = ContentAlignment.MiddleCenter;
            
            // Use a TableLayoutPanel for stable button placement regardless of RTL
            TableLayoutPanel tableLayout = new TableLayoutPanel();
            tableLayout.Dock = DockStyle.Bottom;
            tableLayout.Height = (int)Math.Round(90f * scale);
            tableLayout.BackColor = Color.FromArgb(30, 30, 30);
            tableLayout.ColumnCount = 2;
            tableLayout.RowCount = 1;
            // Two 50% columns split the row; Yes is anchored right in the left column and No left
            // in the right column, so the pair meet near the middle.
            tableLayout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50f));
            tableLayout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50f));
            
            // Create Buttons
            btnYes = new Button();
            // Only the exact code "HEB" switches the captions to Hebrew; any other value gives
            // English.
            btnYes.Text = (language == "HEB") ? ("כן") : ("Yes");
            btnYes.Size = new Size((int)Math.Round(180f * scale), (int)Math.Round(60f * scale));
            btnYes.DialogResult = DialogResult.Yes;
            btnYes.Anchor = AnchorStyles.Right;
            // The 15 + 15 vertical margins around the 60-high button exactly fill the 90-high row,
            // and the 10 inner margin on each button gives a 20-unit gap between them before
            // scaling.
            btnYes.Margin = new Padding(0, (int)Math.Round(15f * scale), (int)Math.Round(10f * scale), (int)Math.Round(15f * scale));
            
            btnYes.BackColor = Color.FromArgb(0, 120, 215);
            btnYes.ForeColor = Color.White;
            btnYes.FlatStyle = FlatStyle.Flat;
            btnYes.FlatAppearance.BorderSize = 0;
            btnYes.FlatAppearance.MouseOverBackColor = Color.FromArgb(0, 140, 255);

            btnNo = new Button();
            btnNo.Text = (language == "HEB") ? ("לא") : ("No");
            btnNo.Size = new Size((int)Math.Round(180f * scale), (int)Math.Round(60f * scale));
            btnNo.DialogResult = DialogResult.No;
            btnNo.Anchor = AnchorStyles.Left;
            btnNo.Margin = new Padding((int)Math.Round(10f * scale), (int)Math.Round(15f * scale), 0, (int)Math.Round(15f * scale));
            
            btnNo.BackColor = Color.FromArgb(30, 30, 30);
            btnNo.ForeColor = Color.Gray;
            btnNo.FlatStyle = FlatStyle.Flat;
            btnNo.FlatAppearance.BorderSize = 0;
            btnNo.FlatAppearance.MouseOverBackColor = Color.FromArgb(60, 60, 60);
            
            tableLayout.Controls.Add(btnYes, 0, 0);
            tableLayout.Controls.Add(btnNo, 1, 0);
            
            this.Controls.Add(tableLayout);
            this.Controls.Add(lblMessage);
            // Docking runs in reverse z-order, so without this call the Fill label would be docked
            // first and the bottom panel would be laid over it.
            lblMessage.BringToFront();
            
            // Enter triggers Yes and Escape triggers No, which return the same results as clicking
            // the buttons.
            this.AcceptButton = btnYes;
            this.CancelButton = btnNo;
        }
    }
}
