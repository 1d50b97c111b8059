using System;
using System.Drawing;
using System.Drawing.Text;
using System.Linq;
using System.Text;
using System.Windows.Forms;


namespace PlayProgressBar4 {
    public partial class PlayProgressBar4 : UserControl {
        // currently 'shown' value
        private Int32 min = 0;
        private Int32 max = 100;
        private Int32 val = 0;

        // main colour of progressbar
        private Color barColor = Color.Blue;
        private Color barColor2 = Color.Turquoise;
        // text colour of progressbar
        private Color myTextColor1 = Color.White;
        private Color myTextColor2 = Color.Yellow;

        private Bitmap _BackBuffer;

        private int vTime1 = 0;
        private int vTime2 = 0;

        private string myText1 = "0:00";
        private string myText2 = "0:00";
        private string myText3 = "";

        private System.IO.FileInfo LogFile = null;
        private System.IO.FileStream LogWriter = null;


        public PlayProgressBar4() {
            InitializeComponent();
        }
        /// <summary>
        /// Dropping the buffer here makes OnPaint build a new one at the new size.
        /// </summary>
        protected override void OnSizeChanged(EventArgs e) {
            if (_BackBuffer != null) {
                _BackBuffer.Dispose();
                _BackBuffer = null;
            }
            base.OnSizeChanged(e);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e) {
            if (_BackBuffer == null) {
                _BackBuffer = new Bitmap(ClientSize.Width, ClientSize.Height);
            }

            // The fill width is the client width times (val - min) / (max - min). For example, min
            // 0, max 200 and val 50 on a 400-pixel control fill 100 pixels. Equal min and max give
            // an empty fill instead of a division by zero.
            try {
                Graphics gfx = Graphics.FromImage(_BackBuffer);
                // Clear the working image
                gfx.Clear(BackColor);

                // Define bars
                System.Drawing.Drawing2D.LinearGradientBrush brsh = new System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, barColor, barColor2, System.Drawing.Drawing2D.LinearGradientMode.Horizontal); // The gradient
                SolidBrush brushes1 = new SolidBrush(myTextColor1);
                SolidBrush brushes2 = new SolidBrush(myTextColor2);

                // Calculate the percentage complete
                decimal dividend = max == min ? 0m : (decimal)((double)(val - min) / (double)(max - min));

                // The size of the fill
                Rectangle fillArea = ClientRectangle;
                // based on the ClientRectangle width and the percentage of COmpletness
                fillArea.Width = (Int32)Math.Round(((decimal)fillArea.Width * dividend));

                // Draw the fill area                  
                gfx.FillRectangle(brsh, fillArea);

                // Draw 3D borders
                Draw3DBorder(gfx);
                brsh.Dispose();

                // Define font and measure text
                Font fntFont = Font;
                // Both texts use the same font, so one measured height serves both.
                int intTextHeight = (Int32)Math.Round(gfx.MeasureString(myText2, fntFont).Height); // We just need the height and only the text height using a string
                // This centres the text vertically. For example, height 30 and text height 13 give
                // 8.5, which Math.Round takes to 8.
                intTextHeight = (Int32)Math.Round((_BackBuffer.Height - intTextHeight) / 2.0f); // You should always calculate the position of the text based on the pixelsize of the Y
                gfx.DrawString(myText1, fntFont, brushes1, 5.0f, intTextHeight); // We use 5.0f on the X because we want text 5 from the total X size
                int intTextWidth = (int)Math.Round(gfx.MeasureString(myText2, fntFont).Width);
                // The right text ends 5 pixels from the right edge, matching the 5-pixel left
                // margin.
                gfx.DrawString(myText2, fntFont, brushes2, Width - 5 - intTextWidth, intTextHeight);
                // The centre caption (e.g. "Saving 40%") is drawn in the left text colour.
                int intText3Width = (int)Math.Round(gfx.MeasureString(myText3, fntFont).Width);
                gfx.DrawString(myText3, fntFont, brushes1, (Width - intText3Width) / 2, intTextHeight);

                //Freeing Resources
                brushes1.Dispose();
                brushes2.Dispose();
                // The frame is copied only after all drawing is done, so a half-drawn bar never
                // shows.
                e.Graphics.DrawImageUnscaled(_BackBuffer, 0, 0);   // Copy the back buffer to the screen

                gfx.Dispose();
            } catch (Exception Ex) {
                // A drawing error is logged instead of escaping OnPaint, and that frame is not
                // copied to the screen.
                Log(Ex);
            }
        }

        public void Log(Exception Ex) {
            Log(Ex.Message + "\r\n" + Ex.StackTrace);
        }

        public void Log(string message) {
            if (LogFile == null) {
                var LogDirectory = new System.IO.DirectoryInfo(@"c:\AMPS\LOG\");
                LogDirectory.Create();
                // The file name is fixed by the first call, so later messages go to that day's
                // file even after midnight.
                LogFile = new System.IO.FileInfo(@"c:\AMPS\LOG\PlayProgress-" + DateTime.Now.ToString("yyyyMMdd") + ".log");
            }

            if (LogWriter == null) {
                // The file is opened for append and can be read by others while this write is in
                // progress.
                LogWriter = LogFile.Open(System.IO.FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.Read);
            }
            byte[] bytes = new UTF8Encoding(true).GetBytes(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " " + message + "\r\n");
            LogWriter.Write(bytes, 0, bytes.Length);
            // The file is closed after every message, so nothing stays buffered and the file is
            // not held open between calls.
            LogWriter.Close();
            LogWriter = null;
        }

        public Int32 Minimum {
            //get min
            get { return min; }

            //set min
            set {
                //validation, make sure the value is 0 or positive
                if (value < 0) min = 0;
                else if (value <= max) min = value;

                // A minimum above the maximum is kept as given, and max is not moved.
                if (value > max) {
                    min = value;
                    min = value;
                }

                //make sure the value is between the min and max values
                if (val < min) val = min;

                //redraw the control with new min value
                Invalidate();
            }
        }

        public Int32 Maximum {
            //get max
            get { return max; }
            //set max
            set {
                //if the minimum value is larger than the maximum value then 
                //move the minimum to the new maximim value
                if (value < min) min = value;


                // Lowering max below min has already pulled min down with it.
                max = value;

                //make sure the value is not above the max
                if (val > max) val = max;

                //redraw the control
                Invalidate();
            }
        }

        /// <summary>
        /// Values outside min..max are clamped to the nearest bound, never rejected.
        /// </summary>
        public Int32 Value {
            //get the current value
            get { return val; }
            //set new value
            set {
                //check the value is between the min and max
                if (value < min) {
                    val = min;//it is not so set to minimum
                } else {
                    if (value > max) {
                        val = max;//it is not so set to the maximum
                    } else {
                        val = value;//it is ok so use it
                    }
                }
                //redraw the control with the new value
                Invalidate();
            }
        }

        public Color ProgressBarText {
            //get the text color
            get { return myTextColor1; }
            //set the new text color and update the control text
            set {
                myTextColor1 = value;
                Invalidate();
            }
        }

        public Color ProgressBarText2 {
            //get the text color
            get { return myTextColor2; }
            //set the new text color and update the control text
            set {
                myTextColor2 = value;
                Invalidate();
            }
        }

        public Color ProgressBarColor {
            //get the bar color
            get { return barColor; }
            //set the bar color and redraw control
            set {
                barColor = value;
                Invalidate();
            }
        }

        public Color ProgressBarColor2 {
            //get the bar color
            get { return barColor2; }
            //set the bar color and redraw control
            set {
                barColor2 = value;
                Invalidate();
            }
        }

        /// <summary>
        /// These setters do not call Invalidate, so a new time appears only on the next repaint.
        /// </summary>
        public int Val1 {
            get { return vTime1; }
            set
            {
                vTime1 = value;
                myText1 =  PlayTimeFormat(value);
            }
        }

        public int Val2 {
            get { return vTime2; }
            set
            {
                vTime2 = value;
                myText2 = PlayTimeFormat(Val2);
            }
        }

        /// <summary>
        /// The left and right captions. Val1 and Val2 set them to a play time; these set any text
        /// (Nothing shows as empty).
        /// </summary>
        public string Text1 {
            get { return myText1; }
            set { myText1 = value ?? ""; Invalidate(); }
        }

        public string Text2 {
            get { return myText2; }
            set { myText2 = value ?? ""; Invalidate(); }
        }

        /// <summary>
        /// A caption in the middle of the bar, empty by default.
        /// </summary>
        public string Text3 {
            get { return myText3; }
            set { myText3 = value ?? ""; Invalidate(); }
        }

        /// <summary>
        /// Top and left edges are dark gray, bottom and right are white. The stock pens are one
        /// pixel wide, so the far edges land on Width - 1 and Height - 1.
        /// </summary>
        private void Draw3DBorder(Graphics g) {
            // Get the pixel size of the pen
            Int32 mul = (Int32)Math.Round(Pens.White.Width);

            // Draw border
            g.DrawLine(Pens.DarkGray, new Point(ClientRectangle.Left, ClientRectangle.Top), new Point(ClientRectangle.Width - mul, ClientRectangle.Top)); // top N
            g.DrawLine(Pens.DarkGray, new Point(ClientRectangle.Left, ClientRectangle.Top), new Point(ClientRectangle.Left, ClientRectangle.Height - mul)); // left N
            g.DrawLine(Pens.White, new Point(ClientRectangle.Left, ClientRectangle.Height - mul), new Point(ClientRectangle.Width - mul, ClientRectangle.Height - mul)); // bottom W
            g.DrawLine(Pens.White, new Point(ClientRectangle.Width - mul, ClientRectangle.Top), new Point(ClientRectangle.Width - mul, ClientRectangle.Height - mul)); // right W
        }

        private void PlayProgressBar_Load(object sender, EventArgs e) {

        }

        /// <summary>
        /// Zero or negative gives "0:00", 75 gives "1:15", and 3725 gives "1:02:05". Hours are
        /// shown from 3600 seconds on.
        /// </summary>
        private string PlayTimeFormat(int iSeconds)
        {
            string sInfo = null;
            if (iSeconds < 1) { sInfo = "0:00"; return sInfo; }
            if (iSeconds > 3599) { sInfo = String.Format("{0:0}", iSeconds / 60 / 60) + ":" + String.Format("{0:00}", (iSeconds / 60) % 60) + ":" + String.Format("{0:00}", iSeconds % 60); }
            else { sInfo = String.Format("{0:0}", iSeconds / 60) + ":" + String.Format("{0:00}", iSeconds % 60); }
            return sInfo;
        }
    }
}
