using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
    /// <summary>
    /// The details of an MP3 file, with its ID3v2 tag to edit and save, and its ID3v1, ID3v2 or APE tag to remove
    /// (each asked first unless its prompt is turned off in Preferences).
    /// </summary>
    public class frmFI_mp3 : frmFI_any
    {
        private static readonly string[] EditFields = { "Title", "Artist", "Album", "Year", "Genre", "Track", "Comments" };
        private readonly TextBox[] txtFields = new TextBox[EditFields.Length];

        public frmFI_mp3()
        {
            ClientSize = new Size(480, 640);
            GroupBox grpTag = new GroupBox { Text = "ID3v2 tag", Dock = DockStyle.Bottom, Height = 230 };
            for (int i = 0; i < EditFields.Length; i++)
            {
                grpTag.Controls.Add(new Label { Text = EditFields[i], Bounds = new Rectangle(12, 24 + i * 28, 80, 20) });
                txtFields[i] = new TextBox { Bounds = new Rectangle(96, 22 + i * 28, 368, 22), Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right };
                grpTag.Controls.Add(txtFields[i]);
            }
            Controls.Add(grpTag);
            grpTag.BringToFront();
            lvDetails.BringToFront();
            Button cmdSave = new Button { Text = "Save Tag", Bounds = new Rectangle(290, 9, 85, 30), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            cmdSave.Click += (s, e) => DoSaveTag();
            pnlBottom.Controls.Add(cmdSave);
            int x = 8;
            foreach (string kind in new[] { "id3v1", "id3v2", "APE" })
            {
                Button cmdRemove = new Button { Text = "Remove " + kind, Bounds = new Rectangle(x, 9, 92, 30) };
                cmdRemove.Click += (s, e) => DoRemoveTag(kind);
                pnlBottom.Controls.Add(cmdRemove);
                x += 94;
            }
        }

        public override void ReadFile()
        {
            base.ReadFile();
            for (int i = 0; i < EditFields.Length; i++)
                txtFields[i].Text = myTag.Items["id3v2" + EditFields[i]];
        }

        private void DoSaveTag()
        {
            for (int i = 0; i < EditFields.Length; i++)
            {
                if (txtFields[i].Text != myTag.Items["id3v2" + EditFields[i]])
                    myTag.SetValue("id3v2" + EditFields[i], txtFields[i].Text);
            }
            try
            {
                myTag.DoSaveID3v2();
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(myPath + "\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Could not save the tag");
            }
            ReadFile();
        }

        private void DoRemoveTag(string kind)
        {
            string option = kind == "APE" ? "apetagPrompt" : kind + "Prompt";
            if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", option, "1")))
            {
                using (frmConfirm1 confirm = new frmConfirm1())
                {
                    confirm.Text = "Remove " + kind + " Tag";
                    confirm.lblInfo.Text = "Remove the " + kind + " tag from the file?\r\n" + myPath;
                    confirm.ShowDialog(this);
                    if (confirm.chkHideDialog.Checked)
                        modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", option, "0");
                    if (confirm.DialogResult != DialogResult.OK)
                        return;
                }
            }
            try
            {
                myTag.RemoveTag(kind);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(myPath + "\r\n" + ex.Message, MsgBoxStyle.OkOnly, "Could not remove the tag");
            }
            ReadFile();
        }
    }
}
