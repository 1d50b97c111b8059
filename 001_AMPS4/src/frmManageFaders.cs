/*
 * Builds a dialog that edits all six fader presets on local copies. The constructor copies each
 * preset's name into a text box and its four positions into the Editor arrays. The picture boxes
 * paint from those arrays, mouse drags rewrite them, and Reset puts factory values into one row's
 * copies. Only Save writes the copies back into modFader.FaderPresets, persists them, refreshes
 * the main window's thumbnails and closes, so closing any other way discards the edits. Presets
 * must be loaded before the form is built, because the constructor reads every slot.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
public class frmManageFaders : Form
{
    // --- Window UI components ---
    private TextBox[] txtNames = new TextBox[7]; // Index 1-6
    private PictureBox[] picEditors = new PictureBox[7];
    private Button btnSave;
    private Button[] btnResets = new Button[7]; // Add an array to track buttons

    // --- Internal Editor Variable Tracking (temporary, not yet saved to module) ---
    private int[] EditorRedA = new int[7];
    private int[] EditorRedB = new int[7];
    private int[] EditorBlueA = new int[7];
    private int[] EditorBlueB = new int[7];

    // --- Drawing state ---
    private bool bDrawRed = false;
    private bool bDrawBlue = false;
    private int currentDrawingIndex = 0;

    // DPI scale factor applied to the layout coordinates.
    private double _sf = 1.0;

    public frmManageFaders()
    {
        this.Text = "Manage Fader Presets";
        this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
        this.StartPosition = FormStartPosition.CenterScreen;
        this.BackColor = Color.FromArgb(50, 50, 50);
        this.TopMost = true;

        double sf = FaderScale.FaderDpiScale();
        // Every size and position below is multiplied by sf, so at 1.5 the 420 by 600 window
        // becomes 630 by 900; editor positions are scaled only when drawn and unscaled when read
        // from the mouse.
        _sf = sf;
        this.Size = new Size((int)Math.Round(420 * sf), (int)Math.Round(600 * sf));

        // Fonts use pixel units so their size follows sf in the same units as the layout.
        var fUi = new Font("Segoe UI", (float)(8.25 * sf), FontStyle.Bold, GraphicsUnit.Pixel);
        var fBody = new Font("Segoe UI", (float)(8.25 * sf), FontStyle.Regular, GraphicsUnit.Pixel);

        // --- Draw UI Elements ---
        int rowHeight = (int)Math.Round(80 * sf);
        int editorWidth = (int)Math.Round(150 * sf);   // 2x width for visibility
        int editorHeight = (int)Math.Round(60 * sf);

        for (int i = 1; i <= 6; i++)
        {
            // Rows are 80 scaled units apart: at sf 1 the six rows start at y 10, 90, 170, 250,
            // 330 and 410.
            int yPos = (int)Math.Round(10 * sf) + ((i - 1) * rowHeight);

            // Label
            var lbl = new Label();
            lbl.Text = "Preset " + i.ToString() + ":";
            lbl.Location = new Point((int)Math.Round(10 * sf), yPos + (int)Math.Round(20 * sf));
            lbl.AutoSize = true;
            lbl.ForeColor = Color.White;
            lbl.Font = fUi;
            this.Controls.Add(lbl);

            // Name Textbox
            txtNames[i] = new TextBox();
            txtNames[i].Text = modFader.FaderPresets[i].Name;
            txtNames[i].Location = new Point((int)Math.Round(70 * sf), yPos + (int)Math.Round(18 * sf));
            txtNames[i].Width = (int)Math.Round(100 * sf);
            txtNames[i].MaxLength = 20;
            txtNames[i].Font = fBody;
            this.Controls.Add(txtNames[i]);

            // Draw Area PictureBox
            picEditors[i] = new PictureBox();
            picEditors[i].Location = new Point((int)Math.Round(180 * sf), yPos);
            picEditors[i].Size = new Size(editorWidth, editorHeight);
            picEditors[i].BackColor = Color.Black;
            // The preset number in Tag lets the shared handlers find the matching arrays and
            // controls for whichever box raised the event.
            picEditors[i].Tag = i; // Track which editor we are drawing on

            // Bind Custom Drawing and Mouse Paint Events
            picEditors[i].Paint += new PaintEventHandler(this.picEditor_Paint);
            picEditors[i].MouseDown += new MouseEventHandler(this.picEditor_MouseDown);
            picEditors[i].MouseMove += new MouseEventHandler(this.picEditor_MouseMove);
            picEditors[i].MouseUp += new MouseEventHandler(this.picEditor_MouseUp);
            this.Controls.Add(picEditors[i]);

            // Sync current settings into local editor caches
            EditorRedA[i] = modFader.FaderPresets[i].RedA;
            EditorRedB[i] = modFader.FaderPresets[i].RedB;
            EditorBlueA[i] = modFader.FaderPresets[i].BlueA;
            EditorBlueB[i] = modFader.FaderPresets[i].BlueB;

            // Create individual reset button
            btnResets[i] = new Button();
            btnResets[i].Text = "Reset";
            btnResets[i].Location = new Point((int)Math.Round(340 * sf), yPos + (int)Math.Round(18 * sf));
            btnResets[i].Size = new Size((int)Math.Round(50 * sf), (int)Math.Round(24 * sf));
            btnResets[i].Tag = i;
            btnResets[i].FlatStyle = FlatStyle.Flat;
            btnResets[i].FlatAppearance.BorderSize = 0;
            btnResets[i].BackColor = Color.FromArgb(70, 70, 70);
            btnResets[i].ForeColor = Color.White;
            btnResets[i].Font = fUi;
            btnResets[i].Click += new EventHandler(this.btnReset_Click);
            this.Controls.Add(btnResets[i]);
        }

        // Buttons
        btnSave = new Button();
        btnSave.Text = "Save Changes";
        btnSave.Location = new Point((int)Math.Round(150 * sf), (int)Math.Round(500 * sf));
        btnSave.Size = new Size((int)Math.Round(120 * sf), (int)Math.Round(30 * sf));
        btnSave.FlatStyle = FlatStyle.Flat;
        btnSave.FlatAppearance.BorderSize = 0;
        btnSave.BackColor = Color.FromArgb(0, 120, 212);
        btnSave.ForeColor = Color.White;
        btnSave.Font = fUi;
        btnSave.Click += new EventHandler(this.btnSave_Click);
        this.Controls.Add(btnSave);
    }

    private void btnReset_Click(object sender, EventArgs e)
    {
        int idx = Conversions.ToInteger(((Button)sender).Tag);

        // Factory presets
        var DefaultSettings = new modFader.FaderPreset[7];
        // Only this row's copies and name box change; the stored presets stay untouched until
        // Save, and these factory values repeat those in modFader.
        DefaultSettings[1] = new modFader.FaderPreset("No Fade", 75, 75, 75, 75);
        DefaultSettings[2] = new modFader.FaderPreset("Fade in", 75, 75, 51, 99);
        DefaultSettings[3] = new modFader.FaderPreset("Fade out", 51, 99, 75, 75);
        DefaultSettings[4] = new modFader.FaderPreset("Overlap", 99, 99, 75, 75);
        DefaultSettings[5] = new modFader.FaderPreset("Short cross", 75, 87, 64, 76);
        DefaultSettings[6] = new modFader.FaderPreset("Long cross", 51, 99, 52, 100);

        // Replace values across editor settings
        EditorRedA[idx] = DefaultSettings[idx].RedA;
        EditorRedB[idx] = DefaultSettings[idx].RedB;
        EditorBlueA[idx] = DefaultSettings[idx].BlueA;
        EditorBlueB[idx] = DefaultSettings[idx].BlueB;

        // Update the corresponding on-screen controls
        txtNames[idx].Text = DefaultSettings[idx].Name;
        // Refresh repaints at once so the reset shape shows immediately.
        picEditors[idx].Refresh();
    }

    // =======================================================
    // Interactive Control Logic
    // =======================================================

    private void btnSave_Click(object sender, EventArgs e)
    {
        // Commit the editor values to the presets
        for (int i = 1; i <= 6; i++)
        {
            // Values go into the existing preset objects, so anything holding a reference to them
            // sees the new values.
            modFader.FaderPresets[i].Name = txtNames[i].Text;
            modFader.FaderPresets[i].RedA = EditorRedA[i];
            modFader.FaderPresets[i].RedB = EditorRedB[i];
            modFader.FaderPresets[i].BlueA = EditorBlueA[i];
            modFader.FaderPresets[i].BlueB = EditorBlueB[i];
        }

        modFader.SaveFaderPresets();

        // The main window's tooltips and six fade thumbnails show preset data, so they are redrawn
        // after saving when that window exists.
        if (Publics.fMain != null)
        {
            Publics.fMain.SetTooltipsFaderPresets();
            Publics.fMain.picFade1.Refresh();
            Publics.fMain.picFade2.Refresh();
            Publics.fMain.picFade3.Refresh();
            Publics.fMain.picFade4.Refresh();
            Publics.fMain.picFade5.Refresh();
            Publics.fMain.picFade6.Refresh();
        }

        this.Close();
    }

    private void picEditor_Paint(object sender, PaintEventArgs e)
    {
        int idx = Conversions.ToInteger(((PictureBox)sender).Tag);
        double ps = _sf;

        // Draw background yellow vertical lines at intervals
        var penGray = new Pen(FaderScale.cMyFadeYellow, 1);
        // Tick marks every 12 units from 3 to 147, thirteen in all, are drawn along the bottom
        // band between y 56 and 60.
        for (int lx = 3; lx <= 158; lx += 12)       // Adjusted intervals for 2x scale
        {
            int sx = (int)Math.Round(lx * ps);
            e.Graphics.DrawLine(penGray, sx, (int)Math.Round(56 * ps), sx, (int)Math.Round(60 * ps));
        }
        penGray.Dispose();

        // Enlarged vertical span
        float lineW = (float)Math.Max(1, 3 * ps);
        // Line width scales with the DPI factor but never drops below one pixel.
        var penRed = new Pen(FaderScale.cMyFadeRed, lineW);
        var penBlue = new Pen(FaderScale.cMyFadeBlue, lineW);

        // Draw Red & Blue curve LINES smoothly at doubled resolution
        Point[] blueLine =
        {
            new Point((int)Math.Round((EditorBlueA[idx] + 2) * ps), (int)Math.Round(55 * ps)),
            new Point((int)Math.Round((EditorBlueB[idx] + 2) * ps), (int)Math.Round(25 * ps)),
            new Point((int)Math.Round(148 * ps), (int)Math.Round(25 * ps))
        };
        // Blue rises from (BlueA + 2, 55) to (BlueB + 2, 25) and runs right to 148; red runs along
        // y 25 from 3 to RedA and drops to (RedB, 55); with every value at 75 at ps 1, red turns
        // down at 75 and blue rises at 77.
        Point[] redLine =
        {
            new Point((int)Math.Round(3 * ps), (int)Math.Round(25 * ps)),
            new Point((int)Math.Round(EditorRedA[idx] * ps), (int)Math.Round(25 * ps)),
            new Point((int)Math.Round(EditorRedB[idx] * ps), (int)Math.Round(55 * ps))
        };

        e.Graphics.DrawLines(penBlue, blueLine);
        e.Graphics.DrawLines(penRed, redLine);

        penBlue.Dispose();
        penRed.Dispose();
    }

    private void picEditor_MouseDown(object sender, MouseEventArgs e)
    {
        var pb = (PictureBox)sender;
        // The row is recorded here so MouseMove keeps editing the box where the drag began.
        currentDrawingIndex = Conversions.ToInteger(pb.Tag);

        // Left drags the red line and right drags the blue; other buttons set neither flag, so
        // moves then change nothing.
        if (e.Button == MouseButtons.Left)
            bDrawRed = true;
        if (e.Button == MouseButtons.Right)
            bDrawBlue = true;
    }

    private void picEditor_MouseUp(object sender, MouseEventArgs e)
    {
        this.bDrawRed = false;
        this.bDrawBlue = false;
    }

    private void picEditor_MouseMove(object sender, MouseEventArgs e)
    {
        double ps = _sf;
        // Mouse coordinates are divided back into unscaled units; at sf 1.5, e.X 113 gives 75.
        int X = (int)Math.Round(e.X / ps);
        int Y = (int)Math.Round(e.Y / ps);
        // Only X values divisible by 3 are used, so dragged positions land on multiples of 3
        // except where a clamp sets 148.
        if (X % 3 != 0)
            return; // custom snap interval

        if (this.bDrawRed)
        {
            this.CalculateRedLocal(currentDrawingIndex, X, Y);
            this.picEditors[currentDrawingIndex].Refresh();
        }

        if (this.bDrawBlue)
        {
            this.CalculateBlueLocal(currentDrawingIndex, X, Y);
            this.picEditors[currentDrawingIndex].Refresh();
        }
    }

    private void CalculateRedLocal(int idx, int x, int y)
    {
        // x is limited to 3..148; y below 30 is nearer the top line at 25 and moves RedA, while
        // lower y moves RedB, which may not sit left of 75.
        int targetX = x;
        if (targetX < 3)
        {
            targetX = 3;
        }

        if (targetX > 148) // adjust to fit 150 width
        {
            targetX = 148;
        }

        // Afterwards RedB is kept at or right of RedA: dragging the top to 120 while RedB is 87
        // moves RedB to 120 as well.
        if (y < 30)
        {
            EditorRedA[idx] = targetX;
        }
        else
        {
            // clamps RedB above the pause
            if (targetX < 75)
                targetX = 75;
            EditorRedB[idx] = targetX;
        }

        // Smart duplicate snap logic
        if (EditorRedA[idx] > EditorRedB[idx])
            EditorRedB[idx] = EditorRedA[idx];
        if (EditorRedB[idx] < EditorRedA[idx])
            EditorRedA[idx] = EditorRedB[idx];
    }

    private void CalculateBlueLocal(int idx, int x, int y)
    {
        int targetX = x;
        if (targetX < 3)
        {
            targetX = 3;
        }

        if (targetX > 148)
        {
            targetX = 148;
        }

        // The top half sets BlueB and the bottom half BlueA, the reverse of red; a bottom drag at
        // 99 sets BlueA to 99, which the clamp below brings back to 75.
        if (y < 30)
        {
            EditorBlueB[idx] = targetX;
        }
        else
        {
            EditorBlueA[idx] = targetX;
        }

        // Keep BlueA at or before the 75 mark and BlueB at or after it
        if (EditorBlueA[idx] > 75) EditorBlueA[idx] = 75;
        if (EditorBlueB[idx] < 75) EditorBlueB[idx] = 75;
    }
}
}
