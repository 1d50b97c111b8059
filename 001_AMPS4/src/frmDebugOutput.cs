/*
 * Shows debug messages in a topmost list, newest first, placed at the bottom-left of the primary
 * screen's working area; a user close only minimizes it, and Kill Process exits the whole process.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4;
public partial class frmDebugOutput
{
    public frmDebugOutput()
    {
        InitializeComponent();
    }

    private void frmDebugOutput_Load(object sender, EventArgs e)
    {
        modTranslation.ApplyTranslation(this);
        lstOutput.Items.Add(DateTime.Now.ToString() + " started");
        StartPosition = FormStartPosition.Manual;
        var area = Screen.PrimaryScreen.WorkingArea;
        // Bottom minus form height puts the lower edge on the working area's bottom; checked
        // throws on overflow.
        Location = new Point(area.Left, checked(area.Bottom - Height));
    }

    public void Message(string sText)
    {
        // Index 0 puts the newest message first.
        lstOutput.Items.Insert(0, sText);
    }

    private void cmdClear_Click(object sender, EventArgs e)
    {
        lstOutput.Items.Clear();
        lstOutput.Items.Add(DateTime.Now.ToString() + " cleared");
    }

    private void frmDebugOutput_FormClosing(object sender, FormClosingEventArgs e)
    {
        if (e.CloseReason == CloseReason.UserClosing)
        {
            e.Cancel = true;
            WindowState = FormWindowState.Minimized;
        }
    }

    private void cmdEnd_Click(object sender, EventArgs e)
    {
        Environment.Exit(0);
    }
}
