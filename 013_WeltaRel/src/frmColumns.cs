/*
 * Lets the user choose which columns of the main form's library grid are shown. On load, two
 * checked lists are filled, one for file details and one for tag details, and each item's check
 * state is copied from the Visible flag of a grid column. OK writes the check states back to those
 * columns and closes, while Cancel closes without touching the grid. Each list item is linked to
 * its column only by position, so the order of Items.Add calls in frmColumns_Load must match the
 * indexes read in DoCommitChanges.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
    [DesignerGenerated()]
    public partial class frmColumns : System.Windows.Forms.Form
    {
        public bool bSuccess;

        public frmColumns()
        {
            this.InitializeComponent();
        }

        void btnOK_Click(object sender, EventArgs e)
        {
            // The commit runs before Close so the grid is updated while the lists still hold the
            // user's choices.
            this.DoCommitChanges();
            this.Close();
        }

        void btnCancel_Click(object sender, EventArgs e)
        {
            // Leaves every grid column as it was; the checks made in this dialog are discarded
            // with the form.
            this.Close();
        }

        void frmColumns_Load(object sender, EventArgs e)
        {
            // setup file details list
            var file = this.CheckedList1;
            // Items.Add(item, bool) adds the item with its check state set from the bool, so a
            // column that is visible now starts checked. This first item is index 0 in
            // DoCommitChanges.
            file.Items.Add("Path", AppForms.frmMain.iGridLibrary.Cols["FilePath"].Visible);
            file.Items.Add("Filename", AppForms.frmMain.iGridLibrary.Cols["FileName"].Visible);
            file.Items.Add("Extension", AppForms.frmMain.iGridLibrary.Cols["FileExt"].Visible);
            file.Items.Add("Created", AppForms.frmMain.iGridLibrary.Cols["Created"].Visible);
            file.Items.Add("Modified", AppForms.frmMain.iGridLibrary.Cols["Modified"].Visible);
            file.Items.Add("Size", AppForms.frmMain.iGridLibrary.Cols["FileSize"].Visible);
            file.Items.Add("Play Length", AppForms.frmMain.iGridLibrary.Cols["FileLength"].Visible);
            file.Items.Add("Format", AppForms.frmMain.iGridLibrary.Cols["FileFormat"].Visible);
            file.Items.Add("Bitrate", AppForms.frmMain.iGridLibrary.Cols["Bitrate"].Visible);
            file.Items.Add("Channels", AppForms.frmMain.iGridLibrary.Cols["Channels"].Visible);

            // setup tag details list
            var tags = this.CheckedList2;
            // The tag list follows the same scheme, with indexes 0 to 10 in the order the items
            // are added.
            tags.Items.Add("TimeStamp", AppForms.frmMain.iGridLibrary.Cols["tag_stamp"].Visible);
            tags.Items.Add("Tag", AppForms.frmMain.iGridLibrary.Cols["tag_type"].Visible);
            tags.Items.Add("Title", AppForms.frmMain.iGridLibrary.Cols["tag_title"].Visible);
            tags.Items.Add("Artist", AppForms.frmMain.iGridLibrary.Cols["tag_artist"].Visible);
            tags.Items.Add("Album", AppForms.frmMain.iGridLibrary.Cols["tag_album"].Visible);
            tags.Items.Add("Track", AppForms.frmMain.iGridLibrary.Cols["tag_track"].Visible);
            tags.Items.Add("Year", AppForms.frmMain.iGridLibrary.Cols["tag_year"].Visible);
            tags.Items.Add("Genre", AppForms.frmMain.iGridLibrary.Cols["tag_genre"].Visible);
            tags.Items.Add("BPM", AppForms.frmMain.iGridLibrary.Cols["tag_bpm"].Visible);
            tags.Items.Add("Comment", AppForms.frmMain.iGridLibrary.Cols["tag_comment"].Visible);
            tags.Items.Add("Encoder", AppForms.frmMain.iGridLibrary.Cols["tag_encoder"].Visible);
        }

        /// <summary>
        /// Sets each listed column's Visible from whether its list item is among the checked items.
        /// Unchecked items hide their columns and checked ones show them, whatever their state
        /// before. For example, if "Size", added sixth, is unchecked, Items[5] is not in
        /// CheckedItems and the FileSize column is hidden.
        /// </summary>
        void DoCommitChanges()
        {
            // apply changes to visible columns
            var file = this.CheckedList1;
            // CheckedItems.Contains compares items by value, and the labels are distinct strings,
            // so each check maps to exactly one column.
            AppForms.frmMain.iGridLibrary.Cols["FilePath"].Visible = file.CheckedItems.Contains(CheckedList1.Items[0]);
            AppForms.frmMain.iGridLibrary.Cols["FileName"].Visible = file.CheckedItems.Contains(CheckedList1.Items[1]);
            AppForms.frmMain.iGridLibrary.Cols["FileExt"].Visible = file.CheckedItems.Contains(CheckedList1.Items[2]);
            AppForms.frmMain.iGridLibrary.Cols["Created"].Visible = file.CheckedItems.Contains(CheckedList1.Items[3]);
            AppForms.frmMain.iGridLibrary.Cols["Modified"].Visible = file.CheckedItems.Contains(CheckedList1.Items[4]);
            AppForms.frmMain.iGridLibrary.Cols["FileSize"].Visible = file.CheckedItems.Contains(CheckedList1.Items[5]);
            AppForms.frmMain.iGridLibrary.Cols["FileLength"].Visible = file.CheckedItems.Contains(CheckedList1.Items[6]);
            AppForms.frmMain.iGridLibrary.Cols["FileFormat"].Visible = file.CheckedItems.Contains(CheckedList1.Items[7]);
            AppForms.frmMain.iGridLibrary.Cols["bitrate"].Visible = file.CheckedItems.Contains(CheckedList1.Items[8]);
            AppForms.frmMain.iGridLibrary.Cols["Channels"].Visible = file.CheckedItems.Contains(CheckedList1.Items[9]);

            // Same pattern for tags; Items[10] exists only because eleven tag items were added at
            // load.
            var tags = this.CheckedList2;
            AppForms.frmMain.iGridLibrary.Cols["tag_Stamp"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[0]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Type"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[1]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Title"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[2]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Artist"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[3]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Album"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[4]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Track"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[5]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Year"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[6]);
            AppForms.frmMain.iGridLibrary.Cols["tag_Genre"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[7]);
            AppForms.frmMain.iGridLibrary.Cols["tag_BPM"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[8]);
            AppForms.frmMain.iGridLibrary.Cols["tag_comment"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[9]);
            AppForms.frmMain.iGridLibrary.Cols["tag_encoder"].Visible = tags.CheckedItems.Contains(CheckedList2.Items[10]);
        }
    }
}
