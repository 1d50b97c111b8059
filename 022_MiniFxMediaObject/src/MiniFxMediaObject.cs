/*
 * A WinForms user control that stands for one audio track, with Play and Stop buttons, a name link
 * label and a time label. It plays nothing itself. Clicks on the buttons, clicks on the name link
 * and file drops onto the name label are passed on to the host as events. The host then pushes
 * state back through DisplayName, ProgressUpdate, DisplayActive and DisplayReset. LayoutControls
 * places the child controls again on load, on resize and when RightToLeft changes. The Locked flag
 * turns off drag feedback and DropEvent.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win.Misc;


// This control is a small component used for playing audio.
// It has two buttons (Play and Stop) and two labels (Name and Time).
// We build it so we can have multiple copies of it on our program, and easily
// add it (to a panel for example) with the ability to change some of it's
// features (name, time, progress, etc) as needed by our programs.
// To be easily used with for loops and loading up small programs.

namespace MiniFxMediaObject
{
  public class MiniFxMediaObject : System.Windows.Forms.UserControl
  {
    //    E v e n t s
    //////////////////
    public delegate void ClickPlayEventHandler(object sender, System.EventArgs e);
    public event ClickPlayEventHandler ClickPlay;

    public delegate void ClickStopEventHandler(object sender, System.EventArgs e);
    public event ClickStopEventHandler ClickStop;

    public delegate void ClickEditEventHandler(object sender, System.EventArgs e);
    public event ClickEditEventHandler ClickEdit;

    public delegate void DropEventEventHandler(object sender, System.Windows.Forms.DragEventArgs e);
    public event DropEventEventHandler DropEvent;

    //    F i e l d s
    ////////////////////

    int mObjId;
    /// <summary>
    /// Sound, FullPath and SafePath are only stored and returned for the host; nothing in this
    /// control reads them.
    /// </summary>
    int mSoundNumber;
    string mFullPath;
    string mSafePath;
    string mDisplayName;

    /// <summary>
    /// Read by the DragEnter, DragOver and DragDrop handlers to ignore drags while locked.
    /// </summary>
    bool bLocked;

    System.ComponentModel.IContainer components;
    internal UltraButton btnStop;
    internal ImageList ImageListPlay;
    internal UltraButton btnPlay;
    internal System.Windows.Forms.LinkLabel lblName;
    internal System.Windows.Forms.Label lblTime;

    //    P r o p e r t i e s
    ////////////////////////////

    public int objID
    {
      get { return this.mObjId; }
      set { this.mObjId = value; }
    }

    public System.Drawing.Font TrackFont
    {
      get { return  lblName.Font; }
      set { lblName.Font = value; }
    }

    public System.Drawing.Font TimeFont
    {
      get { return  lblTime.Font; }
      set { lblTime.Font = value; }
    }

    public string DisplayName
    {
      // The getter reads the label text, not mDisplayName. The setter also clears the time label,
      // so a new track starts with no time shown.
      get { return (string) lblName.Text;  }
      set 
      { 
        mDisplayName = value;
        lblName.Text = mDisplayName;
        lblTime.Text = "";
      }
    }

    public string ProgressUpdate
    {
      // The getter always returns "0" whatever the label shows; only the setter has an effect,
      // writing straight into lblTime.
      get  { return (0).ToString(); }
      set { lblTime.Text = value; }
    }


    public int Sound
    {
      get { return this.mSoundNumber; }
      set { this.mSoundNumber = value; }
    }

    public string FullPath
    {
      get { return  mFullPath; }
      set { mFullPath = value; }
    }

    public string SafePath
    {
      get { return mSafePath; }
      set { mSafePath = value; }
    }

    // If locked we don't allow drag/drop
    public bool Locked
    {
      get { return this.bLocked; }
      set { this.bLocked = value; }
    }


    //  m e t h o d s
    ///////////////////


    // Constructor
    public MiniFxMediaObject()
    {
      InitializeComponent();
    }

    public void DisplayActive()
    {
      // Set the button as playing.
      DoSetGraphicsPlay(false);
    }
 

    public void DisplayReset()
    {
      lblTime.Text = "";
      DoSetGraphicsPlay(true);
    }

    /// <summary>
    /// True shows image index 2 and false shows index 3. These indices depend on the key order set
    /// up for ImageListPlay in InitializeComponent. DisplayActive passes false and DisplayReset
    /// passes true.
    /// </summary>
    private void DoSetGraphicsPlay(bool bPressed)
    {
      if (bPressed)
      {
        btnPlay.Appearance.Image = ImageListPlay.Images[2];
      }
      else
      {
        btnPlay.Appearance.Image = ImageListPlay.Images[3];
      }
    }

    public void LayoutControls()
    {
      int iWidthRemaining = Width;

      // Play buttons
      int kPlaybuttonsWidth = 55 + 3 + 55;

      // Clears the 155x36 MaximumSize cap set by the designer, so the widths assigned below are
      // not clamped.
      lblName.MaximumSize = new System.Drawing.Size(0, 0);

      // Adjust
      if (this.RightToLeft == System.Windows.Forms.RightToLeft.Yes)
      {
        // Right-to-left mirrors the row from the right edge. For a width of 280, Stop sits at 222,
        // Play at 164, and both labels get a width of Max(10, 158) = 158.
        btnStop.Left = (iWidthRemaining - 3 - 55);
        btnStop.Top = 4;
        btnStop.Width = 55;

        btnPlay.Left = btnStop.Left - 3 - 55;
        btnPlay.Top = 4;
        btnPlay.Width = 55;

        lblName.Left = (3);
        lblName.Top = 2;
        lblName.Width = Math.Max(10, btnPlay.Left - 3 - 3);
        lblName.Height = 36;
        lblName.TextAlign = ContentAlignment.MiddleLeft;

        // In right-to-left mode the time label gets a fixed width so it stays at the left. In
        // left-to-right mode it autosizes from its left edge.
        lblTime.AutoSize = false;
        lblTime.Left = (3);
        lblTime.Width = Math.Max(10, btnPlay.Left - 3 - 3);
        lblTime.Height = 14;
        lblTime.Top = 28;
      }
      else
      {
        btnPlay.Left = 3;
        btnPlay.Top = 4;
        btnPlay.Width = 55;

        btnStop.Left = 61;
        btnStop.Top = 4;
        btnStop.Width = 55;

        // 3 + 113 + 3 = 119 is the space taken by the two 55-pixel buttons and their gaps. At a
        // width of 280 the name label gets 280 - 119 - 3 = 158. Max keeps it at least 10 on very
        // narrow controls.
        int kLeftEdges = 3 + kPlaybuttonsWidth + 3;

        lblName.Left = 3 + kPlaybuttonsWidth + 3;
        lblName.Top = 2;
        lblName.Width = Math.Max(10, Width - kLeftEdges - 3);
        lblName.Height = 36;
        lblName.TextAlign = ContentAlignment.MiddleLeft;

        lblTime.AutoSize = true;
        lblTime.Left = (3 + kPlaybuttonsWidth + 3);
        lblTime.Top = 28;
      }

    }

    private void btnPlay_Click(object sender, System.EventArgs e)
    {
      // Skipped when there are no subscribers. The sender is this control, not the button, so one
      // handler shared by many copies can tell which copy fired.
      if (null != ClickPlay)
        ClickPlay(this, e);
    }

    private void btnStop_Click(object sender, System.EventArgs e)
    {
      if (null != ClickStop)
        ClickStop(this, e);
    }

    private void lblName_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
    {
      // The background is reset before the lock check, so any DragOver highlight is cleared
      // whether or not the drop is forwarded.
      lblName.BackColor = this.BackColor;

      if (bLocked)
        return;
      
      if (null != DropEvent)
        DropEvent(this, e);
     }

    private void lblName_DragEnter(object sender, System.Windows.Forms.DragEventArgs e)
    {
      if (bLocked)
        return;

      // Only file-drop data gets the Copy effect; for other data Effect is left unchanged.
      if (e.Data.GetDataPresent(DataFormats.FileDrop))
        e.Effect = DragDropEffects.Copy;
    }

    private void lblName_DragLeave(object sender, System.EventArgs e)
    {
      lblName.BackColor = this.BackColor;
    }

    private void lblName_DragOver(object sender, System.Windows.Forms.DragEventArgs e)
    {
      if (bLocked)
        return;

      lblName.BackColor = Color.DarkGray;
    }

    private void lblName_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
    {
      if (null != ClickEdit)
        ClickEdit(this, e);
    }

    /// <summary>
    /// Load, Resize and RightToLeftChanged all call LayoutControls, so positions follow every size
    /// or direction change.
    /// </summary>
    private void MiniFxMediaObject_Load(object sender, System.EventArgs e)
    {
      LayoutControls();
    }

    private void MiniFxMediaObject_Resize(object sender, System.EventArgs e)
    {
      LayoutControls();
    }

    private void MiniFxMediaObject_RightToLeftChanged(object sender, System.EventArgs e)
    {
      LayoutControls();
    }

    [System.Diagnostics.DebuggerNonUserCode]
    protected override void Dispose(bool disposing)
    {
      try
      {
        // The components container owns ImageListPlay, so it is disposed here before the base
        // class cleanup.
        if (disposing && components != null)
          components.Dispose();
      }
      finally
      {
        base.Dispose(disposing);
      }
    }

    /// <summary>
    /// Designer setup. The button images are chosen by key names in ImageListPlay. The AllowDrop
    /// and drag handlers on lblName feed the drag/drop logic above.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      Infragistics.Win.Appearance appearanceStop = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance appearanceStopPressed = new Infragistics.Win.Appearance();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MiniFxMediaObject));
      Infragistics.Win.Appearance appearancePlay = new Infragistics.Win.Appearance();
      Infragistics.Win.Appearance appearancePlayPressed = new Infragistics.Win.Appearance();
      this.btnStop = new Infragistics.Win.Misc.UltraButton();
      this.ImageListPlay = new System.Windows.Forms.ImageList(this.components);
      this.btnPlay = new Infragistics.Win.Misc.UltraButton();
      this.lblName = new System.Windows.Forms.LinkLabel();
      this.lblTime = new System.Windows.Forms.Label();
      this.SuspendLayout();
      // 
      // btnStop
      // 
      this.btnStop.AcceptsFocus = false;
      appearanceStop.BackColor = System.Drawing.Color.Silver;
      appearanceStop.BackColor2 = System.Drawing.Color.Gainsboro;
      appearanceStop.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
      appearanceStop.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
      appearanceStop.Image = "stop.png";
      appearanceStop.ImageHAlign = Infragistics.Win.HAlign.Center;
      appearanceStop.ImageVAlign = Infragistics.Win.VAlign.Middle;
      this.btnStop.Appearance = appearanceStop;
      this.btnStop.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
      this.btnStop.ImageList = this.ImageListPlay;
      this.btnStop.ImageSize = new System.Drawing.Size(32, 32);
      this.btnStop.Location = new System.Drawing.Point(60, 4);
      this.btnStop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
      this.btnStop.Name = "btnStop";
      appearanceStopPressed.Image = "stop_hot.png";
      this.btnStop.PressedAppearance = appearanceStopPressed;
      this.btnStop.ShowFocusRect = false;
      this.btnStop.Size = new System.Drawing.Size(55, 32);
      this.btnStop.TabIndex = 16;
      this.btnStop.TabStop = false;
      this.btnStop.Click += new System.EventHandler(this.btnStop_Click);
      // 
      // ImageListPlay
      // 
      this.ImageListPlay.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageListPlay.ImageStream")));
      this.ImageListPlay.TransparentColor = System.Drawing.Color.Transparent;
      this.ImageListPlay.Images.SetKeyName(0, "back.png");
      this.ImageListPlay.Images.SetKeyName(1, "back_hot.png");
      this.ImageListPlay.Images.SetKeyName(2, "play.png");
      this.ImageListPlay.Images.SetKeyName(3, "play_hot.png");
      this.ImageListPlay.Images.SetKeyName(4, "pause.png");
      this.ImageListPlay.Images.SetKeyName(5, "pause_hot.png");
      this.ImageListPlay.Images.SetKeyName(6, "stop.png");
      this.ImageListPlay.Images.SetKeyName(7, "stop_hot.png");
      this.ImageListPlay.Images.SetKeyName(8, "next.png");
      this.ImageListPlay.Images.SetKeyName(9, "next_hot.png");
      // 
      // btnPlay
      // 
      this.btnPlay.AcceptsFocus = false;
      appearancePlay.BackColor = System.Drawing.Color.Silver;
      appearancePlay.BackColor2 = System.Drawing.Color.Gainsboro;
      appearancePlay.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
      appearancePlay.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
      appearancePlay.Image = "play.png";
      appearancePlay.ImageHAlign = Infragistics.Win.HAlign.Center;
      appearancePlay.ImageVAlign = Infragistics.Win.VAlign.Middle;
      this.btnPlay.Appearance = appearancePlay;
      this.btnPlay.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
      this.btnPlay.ImageList = this.ImageListPlay;
      this.btnPlay.ImageSize = new System.Drawing.Size(32, 32);
      this.btnPlay.Location = new System.Drawing.Point(3, 4);
      this.btnPlay.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
      this.btnPlay.Name = "btnPlay";
      appearancePlayPressed.Image = "play_hot.png";
      this.btnPlay.PressedAppearance = appearancePlayPressed;
      this.btnPlay.ShowFocusRect = false;
      this.btnPlay.Size = new System.Drawing.Size(55, 32);
      this.btnPlay.TabIndex = 15;
      this.btnPlay.TabStop = false;
      this.btnPlay.Click += new System.EventHandler(this.btnPlay_Click);
      // 
      // lblName
      // 
      this.lblName.AllowDrop = true;
      this.lblName.AutoEllipsis = true;
      this.lblName.Font = new System.Drawing.Font("Tahoma", 9F);
      this.lblName.Location = new System.Drawing.Point(122, 2);
      this.lblName.MaximumSize = new System.Drawing.Size(155, 36);
      this.lblName.Name = "lblName";
      this.lblName.Size = new System.Drawing.Size(155, 36);
      this.lblName.TabIndex = 18;
      this.lblName.TabStop = true;
      this.lblName.Text = "<...>";
      this.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      this.lblName.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblName_LinkClicked);
      this.lblName.DragDrop += new System.Windows.Forms.DragEventHandler(this.lblName_DragDrop);
      this.lblName.DragEnter += new System.Windows.Forms.DragEventHandler(this.lblName_DragEnter);
      this.lblName.DragOver += new System.Windows.Forms.DragEventHandler(this.lblName_DragOver);
      this.lblName.DragLeave += new System.EventHandler(this.lblName_DragLeave);
      // 
      // lblTime
      // 
      this.lblTime.AutoSize = true;
      this.lblTime.BackColor = System.Drawing.Color.Transparent;
      this.lblTime.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblTime.Location = new System.Drawing.Point(122, 28);
      this.lblTime.Name = "lblTime";
      this.lblTime.Size = new System.Drawing.Size(29, 13);
      this.lblTime.TabIndex = 19;
      this.lblTime.Text = "0:00";
      // 
      // MiniFxMediaObject
      // 
      this.AllowDrop = true;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 14F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      this.BackColor = System.Drawing.Color.Gainsboro;
      this.Controls.Add(this.lblTime);
      this.Controls.Add(this.lblName);
      this.Controls.Add(this.btnStop);
      this.Controls.Add(this.btnPlay);
      this.Font = new System.Drawing.Font("Calibri", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.Name = "MiniFxMediaObject";
      this.Size = new System.Drawing.Size(280, 42);
      this.Load += new System.EventHandler(this.MiniFxMediaObject_Load);
      this.Resize += new System.EventHandler(this.MiniFxMediaObject_Resize);
      this.RightToLeftChanged += new System.EventHandler(this.MiniFxMediaObject_RightToLeftChanged);
      this.ResumeLayout(false);
      this.PerformLayout();
    }
  }
}
