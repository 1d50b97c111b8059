/*
 * Edits one Mini FX pad through public fields: the caller sets sFullPath, sDisplayName, mCount and
 * bLocked before showing the dialog, and Load copies them into the controls. OK runs Accept, which
 * checks the file, writes the trimmed path, a display name and a rounded pad count back into those
 * fields and sets DialogResult to OK, which closes the dialog. Cancel closes it through its own
 * DialogResult and leaves the fields as they were. The name "<...>" stands for "no name": Clear
 * sets it, Browse replaces it and Accept falls back to it.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Edits one Mini FX pad: its sound file and the name it shows; also the number of pads
    /// (3 to 10, or whole banks of ten up to 100) and whether the pads are locked against dropped
    /// files. The main window takes the values back when the dialog ends with OK.
    /// </summary>
    public sealed class frmCustMiniFx : Form
    {
        public int index;
        public string sFullPath = "", sDisplayName = "";
        public int mCount;
        public bool bLocked;
        internal CheckBox chkLock = new CheckBox { AutoSize = true };
        readonly TextBox _txtPath = new TextBox { Width = 300 };
        readonly TextBox _txtName = new TextBox { Width = 300, MaxLength = 60 };
        readonly NumericUpDown _numCount = new NumericUpDown { Minimum = 3, Maximum = 100, Width = 70 };

        /// <summary>
        /// Returns the translated text for this key, or the English text when the translation is
        /// null or empty.
        /// </summary>
        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmCustMiniFx", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        public frmCustMiniFx()
        {
            Text = T("Me", "Mini FX Player");
            Font = new Font("Segoe UI", 9.75f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(470, 210);

            var lblPath = new Label { Text = T("lblPath", "Sound file:"), AutoSize = true, Location = new Point(12, 18) };
            _txtPath.Location = new Point(110, 14);
            var btnBrowse = new FluentButton { Text = "...", Size = new Size(36, 26), Location = new Point(416, 13) };
            var lblName = new Label { Text = T("lblName", "Name:"), AutoSize = true, Location = new Point(12, 54) };
            _txtName.Location = new Point(110, 50);
            var btnClear = new FluentButton { Text = T("btnClear", "Clear"), Size = new Size(70, 26), Location = new Point(110, 82) };
            var lblCount = new Label { Text = T("lblCount", "Number of players:"), AutoSize = true, Location = new Point(12, 126) };
            _numCount.Location = new Point(150, 122);
            chkLock.Text = T("chkLock", "Lock the players");
            chkLock.Location = new Point(240, 124);
            var btnOK = new FluentButton { Text = T("btnOK", "OK"), Variant = FluentButtonVariant.Accent, Size = new Size(100, 30), Location = new Point(246, 168) };
            var btnCancel = new FluentButton { Text = T("btnCancel", "Cancel"), Size = new Size(100, 30), Location = new Point(354, 168), DialogResult = DialogResult.Cancel };
            Controls.AddRange(new Control[] { lblPath, _txtPath, btnBrowse, lblName, _txtName, btnClear, lblCount, _numCount, chkLock, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;

            btnBrowse.Click += (s, e) => Browse();
            // Clearing the path also resets the name to the placeholder, so the next Browse fills
            // in the new file's name.
            btnClear.Click += (s, e) => { _txtPath.Text = ""; _txtName.Text = "<...>"; };
            btnOK.Click += (s, e) => Accept();
            // Load runs after the caller has set the public fields, so the controls show the
            // caller's values rather than the defaults.
            Load += (s, e) =>
            {
                _txtPath.Text = sFullPath;
                _txtName.Text = sDisplayName;
                // NumericUpDown throws when Value is outside Minimum and Maximum, so the count is
                // clamped first: 0 shows as 3, and 150 shows as 100.
                _numCount.Value = Math.Max(3, Math.Min(100, mCount));
                chkLock.Checked = bLocked;
            };
        }

        private void Browse()
        {
            using (var dlg = new OpenFileDialog())
            {
                dlg.Filter = T("filter", "Sound files|*.mp3;*.wav;*.wma;*.m4a;*.ogg;*.flac|All files|*.*");
                // The browse dialog starts on the current file only when that file still exists.
                if (File.Exists(_txtPath.Text))
                    dlg.FileName = _txtPath.Text;
                if (dlg.ShowDialog(this) != DialogResult.OK)
                    return;
                // Browse treats the name as not typed when it is empty, is the placeholder, or is
                // the file name of the path the dialog opened with. For example, with sFullPath
                // "C:\fx\horn.wav" and name "horn", choosing "bell.wav" renames the pad to "bell".
                _txtPath.Text = dlg.FileName;
                // A new file brings its own name unless one was typed for this pad.
                if (_txtName.Text.Length == 0 || _txtName.Text == "<...>" || _txtName.Text == Path.GetFileNameWithoutExtension(sFullPath))
                    _txtName.Text = Path.GetFileNameWithoutExtension(dlg.FileName);
            }
        }

        private void Accept()
        {
            string path = _txtPath.Text.Trim();
            // An empty path is allowed and clears the pad. A path to a missing file shows a
            // message and returns before DialogResult is set, so the dialog stays open.
            if (path.Length > 0 && !File.Exists(path))
            {
                frmFancyMsgBox.ShowMsg(T("msgNoFile", "The sound file is not there."), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, Text, null);
                return;
            }
            sFullPath = path;
            // The name falls back first to the file's name without its extension, then, with no
            // path, to the placeholder.
            sDisplayName = _txtName.Text.Trim().Length > 0 ? _txtName.Text.Trim() : path.Length > 0 ? Path.GetFileNameWithoutExtension(path) : "<...>";
            // More than ten pads come in whole banks of ten, as the main window lays them out.
            int count = (int)_numCount.Value;
            // Counts from 11 to 100 round up to the next multiple of ten: 11 gives 20, 95 gives
            // 100, and 100 stays 100. Counts up to 10 are kept as they are.
            mCount = count > 10 ? Math.Min(100, (count + 9) / 10 * 10) : count;
            // The OK button has no DialogResult of its own, so only this line closes the dialog
            // with OK, after the checks above.
            DialogResult = DialogResult.OK;
        }
    }
}
