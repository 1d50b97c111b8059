namespace AMPS4
{
    public partial class frmPreferences : global::System.Windows.Forms.Form
    {
        private void InitializeWindows11Style()
        {
            // Window sizing and borders
            this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.Sizable;
            if (this.WindowState != global::System.Windows.Forms.FormWindowState.Maximized)
            {
                this.WindowState = global::System.Windows.Forms.FormWindowState.Maximized;
            }
            this.BackColor = global::System.Drawing.Color.FromArgb(243, 243, 243);

            float dpiScale = (float)this.DeviceDpi / 96f;

            // Bottom panel
            int bottomFooterHeight = ScaledCardHeight(64, dpiScale);
            var pnlBottom = new global::System.Windows.Forms.Panel { 
                Dock = global::System.Windows.Forms.DockStyle.Bottom, 
                Height = bottomFooterHeight,
                BackColor = global::System.Drawing.Color.FromArgb(235, 235, 235)
            };

            pnlBottom.Paint += (s, e) => {
                using (var pen = new global::System.Drawing.Pen(global::System.Drawing.Color.FromArgb(218, 218, 218))) { 
                    e.Graphics.DrawLine(pen, 0, 0, pnlBottom.Width, 0); 
                }
            };

            int buttonWidth = (int)global::System.Math.Round(120 * dpiScale);
            int buttonHeight = (int)global::System.Math.Round(32 * dpiScale);
            int buttonMargin = (int)global::System.Math.Round(4 * dpiScale);
            
            ((FluentButton)btnClose).Variant = FluentButtonVariant.Primary;
            ((FluentButton)btnCancel).Variant = FluentButtonVariant.Secondary;

            global::System.Windows.Forms.Button[] footerButtons = new global::System.Windows.Forms.Button[] { btnClose, btnCancel };
            foreach (var btn in footerButtons)
            {
                btn.Size = new global::System.Drawing.Size(buttonWidth, buttonHeight);
                btn.Margin = new global::System.Windows.Forms.Padding(buttonMargin, 0, buttonMargin, 0);
            }

            var pnlFooterButtons = new global::System.Windows.Forms.FlowLayoutPanel {
                AutoSize = true,
                WrapContents = false,
                Padding = new global::System.Windows.Forms.Padding((int)global::System.Math.Round(20 * dpiScale), (bottomFooterHeight - buttonHeight) / 2, (int)global::System.Math.Round(20 * dpiScale), 0)
            };

            if (this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes)
            {
                pnlFooterButtons.Dock = global::System.Windows.Forms.DockStyle.Left;
                pnlFooterButtons.FlowDirection = global::System.Windows.Forms.FlowDirection.LeftToRight;
            }
            else
            {
                pnlFooterButtons.Dock = global::System.Windows.Forms.DockStyle.Right;
                pnlFooterButtons.FlowDirection = global::System.Windows.Forms.FlowDirection.RightToLeft;
            }

            // Ensure explicit anchors don't fight the FlowLayoutPanel
            btnCancel.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left;
            btnClose.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left;

            // Controls Added in FlowLayout (Direction handles order)
            if (this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes)
            {
                // LTR Layout: Close first (Left), Cancel second (Right)
                pnlFooterButtons.Controls.Add(btnClose);
                pnlFooterButtons.Controls.Add(btnCancel);
            }
            else
            {
                // RTL Layout: Cancel first (Right), Close second (Left side of Cancel)
                pnlFooterButtons.Controls.Add(btnCancel);
                pnlFooterButtons.Controls.Add(btnClose);
            }
            pnlBottom.Controls.Add(pnlFooterButtons);

            // Main container
            var pnlMainContainer = new global::System.Windows.Forms.Panel { 
                Dock = global::System.Windows.Forms.DockStyle.Fill, 
                BackColor = global::System.Drawing.Color.FromArgb(243, 243, 243)
            };

            // Floating Header
            var pnlFloatingHeader = new global::System.Windows.Forms.Panel {
                Dock = global::System.Windows.Forms.DockStyle.Top,
                Height = ScaledCardHeight(80, dpiScale),
                BackColor = global::System.Drawing.Color.FromArgb(243, 243, 243)
            };

            lblModernTitle = new global::System.Windows.Forms.LinkLabel {
                Text = "Settings",
                Font = new global::System.Drawing.Font("Segoe UI Semibold", 24f),
                ForeColor = global::System.Drawing.Color.Black,
                LinkColor = global::System.Drawing.Color.Black,
                ActiveLinkColor = global::System.Drawing.Color.FromArgb(0, 95, 184),
                LinkBehavior = global::System.Windows.Forms.LinkBehavior.HoverUnderline,
                AutoSize = true,
                UseCompatibleTextRendering = true,
                Location = new global::System.Drawing.Point((int)global::System.Math.Round(30 * dpiScale), (int)global::System.Math.Round(20 * dpiScale))
            };

            if (AppState.sDisplayLanguage == "HEB")
            {
                lblModernTitle.RightToLeft = global::System.Windows.Forms.RightToLeft.No;
                lblModernTitle.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
            }

            lblModernTitle.LinkClicked += (s, e) => {
                if (uTabMain != null && uTabMain.SelectedTab != null)
                {
                    string currentKey = uTabMain.SelectedTab.Key;
                    if (currentKey == "Fonts" && uTabFonts.Tabs.Count > 0) uTabFonts.SelectedTab = uTabFonts.Tabs["Menu"];
                    else if (currentKey == "Advanced" && uTabAdvanced.Tabs.Count > 0) uTabAdvanced.SelectedTab = uTabAdvanced.Tabs[0];
                    else if (currentKey == "id3 Rules" && uTabTagImport.Tabs.Count > 0) uTabTagImport.SelectedTab = uTabTagImport.Tabs["Menu"];
                    else if (currentKey == "Interface" && uTabInterfaceCtrl != null && uTabInterfaceCtrl.Tabs.Count > 0) uTabInterfaceCtrl.SelectedTab = uTabInterfaceCtrl.Tabs["Menu"];
                }
            };

            pnlFloatingHeader.Controls.Add(lblModernTitle);
            uTabMain.Dock = global::System.Windows.Forms.DockStyle.Fill;
            uTabMain.Style = global::Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;
            pnlMainContainer.Controls.Add(uTabMain);
            uTabMain.BringToFront();
            uTabAdvanced.Style = global::Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;

            // iGrid styling
            iGridPrefs.BackColor = global::System.Drawing.Color.FromArgb(243, 243, 243);
            iGridPrefs.ForeColor = global::System.Drawing.Color.Black;
            iGridPrefs.Font = new global::System.Drawing.Font("Segoe UI", 11f, global::System.Drawing.FontStyle.Regular);
            iGridPrefs.DefaultRow.Height = 40;
            iGridPrefs.SelCellsBackColor = global::System.Drawing.Color.FromArgb(235, 235, 235);
            iGridPrefs.SelCellsForeColor = global::System.Drawing.Color.Black;

            // Modern Layout: Consistent Sidebar (1:4 ratio) via SplitContainer
            int mainWidth = System.Math.Max(this.Width, 1024);
            var scMain = new System.Windows.Forms.SplitContainer {
                Dock = global::System.Windows.Forms.DockStyle.Fill,
                FixedPanel = global::System.Windows.Forms.FixedPanel.Panel1,
                IsSplitterFixed = true, 
                SplitterWidth = 1,
                SplitterDistance = (int)global::System.Math.Round(mainWidth * 0.2), 
                BackColor = global::System.Drawing.Color.FromArgb(230, 230, 230) // Subtle divider
            };
            
            scMain.Resize += (s, e) => {
                if (scMain.Width > 0)
                {
                    try { scMain.SplitterDistance = (int)global::System.Math.Round(scMain.Width * 0.2); } catch (System.Exception) { }
                }
            };

            // Normalize hidden tab areas
            var modernBg = global::System.Drawing.Color.FromArgb(243, 243, 243);
            uTabMain.Appearance.BackColor = modernBg;
            var internalGroups = new global::Infragistics.Win.UltraWinTabControl.UltraTabControl[] { uTabAdvanced, uTabDisplay, uTabFonts, uTabDateDisplay, uTabAudioEditor, uTabAudioOutput, uTabTagImport, uTabRedMarks };
            foreach (var t in internalGroups)
            {
                if (t != null)
                {
                    t.Appearance.BackColor = modernBg;
                    t.Style = global::Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Wizard;
                }
            }

            // Left Pane (Menu) - Dock to SplitContainer's Panel1
            scMain.Panel1.Controls.Add(iGridPrefs);
            iGridPrefs.Dock = global::System.Windows.Forms.DockStyle.Fill;

            // Right Pane (Content) - Dock to SplitContainer's Panel2
            scMain.Panel2.Controls.Add(pnlMainContainer);
            pnlMainContainer.Dock = global::System.Windows.Forms.DockStyle.Fill;
            scMain.Panel2.Controls.Add(pnlFloatingHeader);
            pnlFloatingHeader.SendToBack();
            pnlMainContainer.BringToFront();

            // Add SplitContainer to Form
            this.Controls.Add(scMain);
            this.Controls.Add(pnlBottom);
            pnlBottom.SendToBack();
            scMain.BringToFront();

            // Sync selection
            uTabMain.SelectedTabChanged += (s, e) => {
                if (uTabMain.SelectedTab != null) {
                    if (uTabMain.SelectedTab.Key == "Advanced" && uTabAdvanced.Tabs.Count > 0) uTabAdvanced.SelectedTab = uTabAdvanced.Tabs[0];
                    else if (uTabMain.SelectedTab.Key == "Fonts" && uTabFonts.Tabs.Count > 0) uTabFonts.SelectedTab = uTabFonts.Tabs["Menu"];
                    else if (uTabMain.SelectedTab.Key == "id3 Rules" && uTabTagImport.Tabs.Count > 0) uTabTagImport.SelectedTab = uTabTagImport.Tabs["Menu"];
                }
            };

            iGridPrefs.MouseUp += (s, e) => {
                if (uTabMain != null && iGridPrefs.CurRow != null) {
                    string rowKey = iGridPrefs.CurRow.RowTextCell.Text;
                    if (rowKey == "Fonts" && uTabFonts.Tabs.Count > 0) uTabFonts.SelectedTab = uTabFonts.Tabs["Menu"];
                    else if (rowKey == "Advanced" && uTabAdvanced.Tabs.Count > 0) uTabAdvanced.SelectedTab = uTabAdvanced.Tabs[0];
                    else if (rowKey == "id3 Rules" && uTabTagImport.Tabs.Count > 0) uTabTagImport.SelectedTab = uTabTagImport.Tabs["Menu"];
                    else if (rowKey == "Interface" && uTabInterfaceCtrl != null && uTabInterfaceCtrl.Tabs.Count > 0) uTabInterfaceCtrl.SelectedTab = uTabInterfaceCtrl.Tabs["Menu"];
                }
            };

            // Initial Content & Title Logic
            uTabMain.SelectedTabChanged += UpdateModernTitle;
            uTabDisplay.SelectedTabChanged += UpdateModernTitle;
            uTabFonts.SelectedTabChanged += UpdateModernTitle;
            uTabDateDisplay.SelectedTabChanged += UpdateModernTitle;
            uTabAdvanced.SelectedTabChanged += UpdateModernTitle;
            uTabAudioEditor.SelectedTabChanged += UpdateModernTitle;
            uTabAudioOutput.SelectedTabChanged += UpdateModernTitle;
            uTabTagImport.SelectedTabChanged += UpdateModernTitle;
            uTabRedMarks.SelectedTabChanged += UpdateModernTitle;

            RefactorInterfaceLayout();
            RefactorCards();
            RefactorDisplayLayout();
            RefactorAdvancedLayout();
            RefactorDateDisplayLayout();
            RefactorRedMarksLayout();
            RefactorAudioEditorLayout();
            RefactorAudioOutputLayout();
            RefactorTagImportLayout();
            RefactorFontLayouts();
            RefactorMetadataLayout();
            RefactorSpecialLayout();
            UpdateModernTitle(null, null);
        }

        private void RefactorCards()
        {
            ApplyCardStyle(utppnlDisplay, pnlDisplay);
            ApplyCardStyle(utppnlFonts, pnlFonts);
            ApplyCardStyle(utppnlRedMarks, pnlRedMarks);
            ApplyCardStyle(utppnlDateDisplay, pnlDateDisplay);
            ApplyCardStyle(utppnlAudioEditor, pnlAudioEditor);
            ApplyCardStyle(utppnlAudioOutput, pnlAudioOutput);
            ApplyCardStyle(utppnlid3Tags, pnlid3Tags);
            ApplyCardStyle(utppnlAdvanced, pnlAdvanced);
        }

        private void ApplyCardStyle(global::System.Windows.Forms.Control container, global::System.Windows.Forms.Panel innerPanel)
        {
            if (container == null || innerPanel == null) return;
            container.BackColor = global::System.Drawing.Color.FromArgb(243, 243, 243);
            container.Padding = new global::System.Windows.Forms.Padding(30);
            innerPanel.BackColor = global::System.Drawing.Color.White;
            innerPanel.BorderStyle = global::System.Windows.Forms.BorderStyle.None;
            innerPanel.Dock = global::System.Windows.Forms.DockStyle.Fill;
            
            // Recursively fix colors for all controls in the card
            ApplyThemeToControls(innerPanel);
        }

        private void RefactorDisplayLayout()
        {
            if (flpDisplay == null) return;
            
            bool isRTL = (this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes);
            
            System.Action fixLayout = () => {
                var clientSize = flpDisplay.ClientSize;
                int cardWidth = clientSize.Width - 20;
                if (cardWidth < 100) return;
                
                foreach (global::System.Windows.Forms.Control c in flpDisplay.Controls)
                {
                    if (c is SettingsCardPanel)
                    {
                        c.Width = cardWidth;
                        foreach (global::System.Windows.Forms.Control inner in c.Controls)
                        {
                            if (inner is Switch.ToggleSwitch || (inner is global::System.Windows.Forms.Label && (inner.Name == "lblScreenInfo00" || inner.Name == "lblScaleData")))
                            {
                                if (isRTL)
                                {
                                    inner.RightToLeft = global::System.Windows.Forms.RightToLeft.No;
                                    inner.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left;
                                    inner.Left = 20;
                                }
                                else
                                {
                                    inner.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left;
                                    inner.Left = c.Width - inner.Width - 20;
                                }
                            }
                            else if (isRTL && inner is global::System.Windows.Forms.Label)
                            {
                                inner.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
                                inner.Left = c.Width - inner.Width - 20;
                            }
                        }
                    }
                }
            };

            flpDisplay.Resize += (s, e) => 
            {
                fixLayout();
            };
            
            // Initial fix
            fixLayout();
        }

        private void ApplyThemeToControls(global::System.Windows.Forms.Control parent)
        {
            if (parent is global::System.Windows.Forms.Label || 
                parent is global::System.Windows.Forms.CheckBox || 
                parent is global::System.Windows.Forms.RadioButton ||
                parent is global::System.Windows.Forms.GroupBox)
            {
                parent.ForeColor = global::System.Drawing.Color.Black;
            }
            foreach (global::System.Windows.Forms.Control child in parent.Controls)
            {
                ApplyThemeToControls(child);
            }
        }

        private global::System.Windows.Forms.Panel CreateContainerFromControls(global::System.Windows.Forms.Control parent)
        {
            var container = new global::System.Windows.Forms.Panel
            {
                BackColor = global::System.Drawing.Color.White,
                Size = parent.Size,
                Location = new global::System.Drawing.Point(0, 0)
            };

            // Move all children to container
            var children = new global::System.Windows.Forms.Control[parent.Controls.Count];
            parent.Controls.CopyTo(children, 0);

            foreach (var child in children)
            {
                container.Controls.Add(child);
            }

            ApplyThemeToControls(container);
            return container;
        }

        private global::System.Windows.Forms.Panel BuildSettingsItemContainer(string title, string subtitle, global::System.Windows.Forms.Control content, int cardHeight)
        {
            float dpiScale = (float)this.DeviceDpi / 96f;
            bool isRTL = this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes;
            int padding = (int)global::System.Math.Round(20 * dpiScale);
            
            var card = new SettingsCardPanel {
                Width = 800,
                Height = ScaledCardHeight(cardHeight, dpiScale),
                BackColor = global::System.Drawing.Color.White,
                Margin = new global::System.Windows.Forms.Padding(10, 5, 10, 5),
                CornerRadius = 8
            };

            var lblTitle = new global::System.Windows.Forms.Label {
                Text = title,
                Font = new global::System.Drawing.Font("Segoe UI Semibold", 11f),
                ForeColor = global::System.Drawing.Color.Black,
                AutoSize = true
            };

            var lblSub = new global::System.Windows.Forms.Label {
                Text = subtitle,
                Font = new global::System.Drawing.Font("Segoe UI", 9f),
                ForeColor = global::System.Drawing.Color.FromArgb(107, 107, 107),
                AutoSize = true
            };

            if (isRTL)
            {
                int titleWidth = global::System.Windows.Forms.TextRenderer.MeasureText(title, lblTitle.Font).Width;
                int subWidth = global::System.Windows.Forms.TextRenderer.MeasureText(subtitle, lblSub.Font).Width;
                lblTitle.Location = new global::System.Drawing.Point(card.Width - titleWidth - padding, (int)global::System.Math.Round(15 * dpiScale));
                lblTitle.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
                lblSub.Location = new global::System.Drawing.Point(card.Width - subWidth - padding, (int)global::System.Math.Round(40 * dpiScale));
                lblSub.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
            }
            else
            {
                lblTitle.Location = new global::System.Drawing.Point(padding, (int)global::System.Math.Round(15 * dpiScale));
                lblSub.Location = new global::System.Drawing.Point(padding, (int)global::System.Math.Round(40 * dpiScale));
            }

            if (content != null)
            {
                content.Location = new global::System.Drawing.Point((int)global::System.Math.Round(20 * dpiScale), (int)global::System.Math.Round(70 * dpiScale));
                content.Width = card.Width - (int)global::System.Math.Round(40 * dpiScale);
                content.Height = (int)global::System.Math.Round(cardHeight * dpiScale) - (int)global::System.Math.Round(90 * dpiScale);
                content.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Bottom | global::System.Windows.Forms.AnchorStyles.Left | global::System.Windows.Forms.AnchorStyles.Right;
                card.Controls.Add(content);
            }

            card.Controls.Add(lblTitle);
            card.Controls.Add(lblSub);
            
            return card;
        }

        private void RefactorInterfaceLayout()
        {
            var modernBg = global::System.Drawing.Color.FromArgb(243, 243, 243);
            utppnlInterface.BackColor = modernBg;
            utppnlInterfaceMenu.BackColor = modernBg;
            utppnlInterfaceMenu.Padding = new global::System.Windows.Forms.Padding(30);
            
            if (UltraTabPageControl24 != null)
            {
                UltraTabPageControl24.Padding = new global::System.Windows.Forms.Padding(30);
            }

            float dpiScale = (float)this.DeviceDpi / 96f;

            var pnlInterfaceContainer = new global::System.Windows.Forms.Panel {
                Dock = global::System.Windows.Forms.DockStyle.Fill
            };

            // 4-Card Style FlowLayout (Interface)
            var flpInterface = new global::System.Windows.Forms.FlowLayoutPanel {
                Dock = global::System.Windows.Forms.DockStyle.Fill,
                FlowDirection = global::System.Windows.Forms.FlowDirection.TopDown,
                AutoScroll = true,
                WrapContents = false,
                Padding = new global::System.Windows.Forms.Padding(0, 0, 20, 0),
                BackColor = modernBg
            };

            flpInterface.Resize += (s, e) => {
                foreach (global::System.Windows.Forms.Control c in flpInterface.Controls) 
                    c.Width = flpInterface.ClientSize.Width - 40;
            };

            flpInterface.Controls.Add(BuildSettingsItem(modTranslation.GetText("frmPreferences", "cardRaisedButtons") ?? "Raised Buttons", chk3dButtons.Text, chk3dButtons));
            flpInterface.Controls.Add(BuildSettingsItem(modTranslation.GetText("frmPreferences", "cardMultiSelect") ?? "Multi-Select", chkMultiSelect.Text, chkMultiSelect));
            flpInterface.Controls.Add(BuildSettingsItem(modTranslation.GetText("frmPreferences", "cardFlagColors") ?? "Flag Colors", chkFlagColors.Text, chkFlagColors));
            flpInterface.Controls.Add(BuildSettingsItem(modTranslation.GetText("frmPreferences", "cardAMPSHighlight") ?? "AMPS Highlight", chkAMPSHighLight.Text, chkAMPSHighLight));
            
            var btnPrompts = new FluentButton();
            btnPrompts.Click += (s, e) => {
                this.BeginInvoke(new System.Action(() => {
                    uTabInterfaceCtrl.SelectedTab = uTabInterfaceCtrl.Tabs["Prompts"];
                }));
            };
            flpInterface.Controls.Add(BuildSettingsItemAction(modTranslation.GetText("frmPreferences", "cardPrompts") ?? "Display Prompts", modTranslation.GetText("frmPreferences", "cardPromptsSubtitle") ?? "Manage application prompts and confirmations", btnPrompts, "Edit"));

            pnlInterfaceContainer.Controls.Add(flpInterface);
            utppnlInterfaceMenu.Controls.Add(pnlInterfaceContainer);

            if (UltraTabPageControl24 != null)
            {
                WrapPageInCard(UltraTabPageControl24, modTranslation.GetText("frmPreferences", "cardPrompts") ?? "Display Prompts", modTranslation.GetText("frmPreferences", "cardPromptsSubtitle") ?? "Manage application prompts and confirmations", 450);
            }

            uTabInterfaceCtrl.SelectedTabChanged += UpdateModernTitle;
            if (uTabInterfaceCtrl.Tabs.Count > 0)
            {
                uTabInterfaceCtrl.SelectedTab = uTabInterfaceCtrl.Tabs["Menu"];
            }
        }
    }
}
