// Stand-in for the FolderGenie folder dialog (FolderGenieNS.FolderGenie, a component that cannot be had): a CommonDialog
// that hands the work to WinForms' FolderBrowserDialog. Only the members the suite calls are here.
using System;
using System.Windows.Forms;

namespace FolderGenieNS
{
    public class FolderGenie : CommonDialog
    {
        /// <summary>The text shown above the folder tree.</summary>
        public string Title { get; set; } = "";

        /// <summary>The folder the dialog opens on.</summary>
        public string RootFolder { get; set; } = "";

        /// <summary>The folder the user chose (empty until OK).</summary>
        public string SelectedFolder { get; private set; } = "";

        public string SelectedPath => SelectedFolder;

        public override void Reset()
        {
            Title = RootFolder = SelectedFolder = "";
        }

        protected override bool RunDialog(IntPtr hwndOwner)
        {
            using (var dialog = new FolderBrowserDialog { Description = Title, SelectedPath = RootFolder, ShowNewFolderButton = true })
            {
                if (dialog.ShowDialog() != DialogResult.OK) return false;
                SelectedFolder = dialog.SelectedPath;
                return true;
            }
        }
    }
}
