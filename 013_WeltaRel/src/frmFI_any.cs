using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>The details of one media file (myPath): the file, its audio properties and its tags.</summary>
    public class frmFI_any : Form
    {
        public string myPath = "";

        internal ListView lvDetails;
        internal Panel pnlBottom;
        protected ID3Tag myTag;

        public frmFI_any()
        {
            Text = "File Details";
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(480, 420);
            MinimumSize = new Size(400, 300);
            Font = new Font("Tahoma", 9f);
            lvDetails = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HeaderStyle = ColumnHeaderStyle.Nonclickable };
            lvDetails.Columns.Add("Property", 120);
            lvDetails.Columns.Add("Value", 330);
            pnlBottom = new Panel { Dock = DockStyle.Bottom, Height = 48, Width = ClientSize.Width };
            Button cmdClose = new Button { Text = "Close", Bounds = new Rectangle(380, 9, 85, 30), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            cmdClose.Click += (s, e) => Close();
            pnlBottom.Controls.Add(cmdClose);
            Controls.Add(lvDetails);
            Controls.Add(pnlBottom);
            CancelButton = cmdClose;
            FormClosed += (s, e) => Dispose();
        }

        /// <summary>Reads myPath and lists what it holds.</summary>
        public virtual void ReadFile()
        {
            FileInfo fi = new FileInfo(myPath);
            myTag = new ID3Tag(myPath);
            Text = fi.Name;
            lvDetails.Items.Clear();
            Add("File", fi.Name);
            Add("Folder", fi.DirectoryName);
            if (fi.Exists)
            {
                Add("Size", string.Format("{0:n0} bytes", fi.Length));
                Add("Created", fi.CreationTime.ToString());
                Add("Modified", fi.LastWriteTime.ToString());
            }
            Add("Format", myTag.GetFormat());
            Add("Length", TimeSpan.FromSeconds(Math.Round(myTag.GetDuration())).ToString());
            Add("Bitrate", myTag.Items["id3v2BitRate"]);
            Add("Channels", myTag.Items["id3v2Channels"]);
            AddTag("ID3v" + myTag.m_id3v2ver, myTag.m_id3v2, "id3v2");
            AddTag("ID3v" + myTag.m_id3v1ver, myTag.m_id3v1, "id3v1");
            AddTag(myTag.Items["Version"], myTag.Found, "");
        }

        private void AddTag(string name, bool present, string prefix)
        {
            if (!present)
                return;
            foreach (string field in new[] { "Title", "Artist", "Album", "Year", "Genre", "Track", "Comments" })
                Add(name + " " + field, myTag.Items[prefix + field]);
        }

        protected void Add(string name, string value)
        {
            lvDetails.Items.Add(new ListViewItem(new[] { name, value ?? "" }));
        }
    }
}
