using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;

namespace AMPS4
{
    public partial class frmPreferences
    {
        /// <summary>
        /// The Mini FX Fonts page of the fonts tabs, laid out as the Details Fonts page: the bank and
        /// track fonts of the Mini FX panel (Fonts/FontFx*), which TabsPrepare fills and CommitChanges
        /// saves; the main window applies them through ApplyFxFonts.
        /// </summary>
        private void InitializeFxFontsTab()
        {
            UltraTabPageControlFxFonts = new UltraTabPageControl { Name = "UltraTabPageControlFxFonts" };
            UltraTabPageControlFxFonts.Controls.AddRange(new Control[]
            {
                new Label { Name = "lblFxBankFont", Text = "Mini FX Bank Font:", Location = new Point(19, 18), AutoSize = true, BackColor = Color.Transparent },
                uFontFxBank = new UltraFontNameEditor { Name = "uFontFxBank", LimitToList = true, Location = new Point(30, 44), Size = new Size(182, 26) },
                numFontFxBank = new NumericUpDown { Name = "numFontFxBank", Minimum = 6, Maximum = 20, Value = 8, Location = new Point(218, 44), Size = new Size(58, 25) },
                new Label { Name = "lblFxTrackFont", Text = "Mini FX Track Font:", Location = new Point(19, 88), AutoSize = true, BackColor = Color.Transparent },
                uFontFxTrack = new UltraFontNameEditor { Name = "uFontFxTrack", LimitToList = true, Location = new Point(30, 114), Size = new Size(182, 26) },
                numFontFxTrack = new NumericUpDown { Name = "numFontFxTrack", Minimum = 6, Maximum = 20, Value = 9, Location = new Point(218, 114), Size = new Size(58, 25) }
            });
            uTabFonts.Controls.Add(UltraTabPageControlFxFonts);
            uTabFonts.Tabs.AddRange(new[] { new UltraTab("FxFonts", "Mini FX Fonts") { TabPage = UltraTabPageControlFxFonts } });
        }

        private void FxFonts_ValueChanged(object sender, EventArgs e)
        {
            TabsLock();
        }

        /// <summary>
        /// The Fonts section opens on its menu (the "Menu" tab that the navigation selects), as the
        /// tag import section does: a card for each fonts page, whose Edit button shows that page.
        /// </summary>
        private void RefactorFontsLayout()
        {
            Color pageBg = Color.FromArgb(243, 243, 243);
            var menu = new UltraTabPageControl { BackColor = pageBg };
            var flpMenu = new FlowLayoutPanel
            {
                Dock = DockStyle.Fill,
                FlowDirection = FlowDirection.TopDown,
                AutoScroll = true,
                WrapContents = false,
                Padding = new Padding(0, 0, 20, 0),
                BackColor = pageBg
            };
            flpMenu.Resize += delegate
            {
                foreach (Control c in flpMenu.Controls)
                    c.Width = flpMenu.ClientSize.Width - 40;
            };
            foreach (UltraTab tab in uTabFonts.Tabs)
            {
                UltraTab page = tab;
                var button = new FluentButton();
                button.Click += delegate { uTabFonts.SelectedTab = page; };
                flpMenu.Controls.Add(BuildSettingsItemAction(tab.Text, "The fonts and sizes of this part of the window", button, "Edit"));
            }
            menu.Controls.Add(flpMenu);
            uTabFonts.Tabs.Insert(0, "Menu").TabPage = menu;
            uTabFonts.Controls.Add(menu);
            uTabFonts.SelectedTab = uTabFonts.Tabs["Menu"];
        }
    }
}
