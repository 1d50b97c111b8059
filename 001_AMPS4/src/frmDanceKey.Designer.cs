using System;
using System.Collections.Generic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    public partial class frmDanceKey : global::System.Windows.Forms.Form
    {
        internal TenTec.Windows.iGridLib.iGrid iGridLocalHE;

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.FlowLayoutPanel pnlTop;
        internal System.Windows.Forms.Button btScan;
        internal System.Windows.Forms.Label lblDictionaryCaption;
        internal System.Windows.Forms.LinkLabel lblDictionaryName;
        internal System.Windows.Forms.LinkLabel lblDictionarySource;
        internal System.Windows.Forms.LinkLabel lblDictionaryTotal;
        internal System.Windows.Forms.LinkLabel lblArtistsTotal;
        internal System.Windows.Forms.CheckBox chkUpdateSource;
        internal FluentButton cmdMatchNames;
        internal System.Windows.Forms.Button btRescan;
        internal System.Windows.Forms.Button cmdLookupDict;
        internal System.Windows.Forms.ComboBox cbView;
        internal System.Windows.Forms.RadioButton rbAll;
        internal System.Windows.Forms.RadioButton rbTagFound;
        internal System.Windows.Forms.RadioButton rbTagNone;
        internal System.Windows.Forms.RadioButton rbTagSynced;
        internal FluentButton cmdSaveAll;
        internal System.Windows.Forms.Button btnClose;
        internal System.Windows.Forms.Panel pnlColumn1;
        internal TenTec.Windows.iGridLib.iGrid iGridTracks;
        internal System.Windows.Forms.TextBox txtFileTitle;
        internal System.Windows.Forms.Splitter SplitterCol1;
        internal System.Windows.Forms.Panel pnlDictionary;
        internal System.Windows.Forms.Splitter SplitterCol2;
        internal System.Windows.Forms.Panel pnlReviewControls;
        internal System.Windows.Forms.Label lblRemoteKeys;
        internal System.Windows.Forms.ProgressBar prgReview;
        internal System.Windows.Forms.Label lblReviewProgress;
        internal System.Windows.Forms.Button cmdReviewNotDance;
        internal System.Windows.Forms.FlowLayoutPanel pnlReviewNav;
        internal System.Windows.Forms.Button cmdReviewSkip;
        internal System.Windows.Forms.Button cmdReviewLookup;
        internal System.Windows.Forms.Button cmdReviewIgnore;
        internal System.Windows.Forms.Button cmdReviewSave;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel sbText;
        internal System.Windows.Forms.ToolStripProgressBar sbProgress;
        internal System.Windows.Forms.ImageList imgStatus;
        internal TenTec.Windows.iGridLib.iGCellStyle IGrid1DefaultCellStyle;
        internal TenTec.Windows.iGridLib.iGColHdrStyle IGrid1DefaultColHdrStyle;
        // Made in InitializeReviewGrids: the file's path over the two review grids.
        internal System.Windows.Forms.Label lblLocalFile;
        internal TenTec.Windows.iGridLib.iGrid iGridReviewEn;
        internal TenTec.Windows.iGridLib.iGrid iGridReviewHe;

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pnlTop = new System.Windows.Forms.FlowLayoutPanel();
            this.btScan = new System.Windows.Forms.Button();
            this.lblDictionaryCaption = new System.Windows.Forms.Label();
            this.lblDictionaryName = new System.Windows.Forms.LinkLabel();
            this.lblDictionarySource = new System.Windows.Forms.LinkLabel();
            this.lblDictionaryTotal = new System.Windows.Forms.LinkLabel();
            this.lblArtistsTotal = new System.Windows.Forms.LinkLabel();
            this.chkUpdateSource = new System.Windows.Forms.CheckBox();
            this.cmdMatchNames = new FluentButton();
            this.btRescan = new System.Windows.Forms.Button();
            this.cmdLookupDict = new System.Windows.Forms.Button();
            this.cbView = new System.Windows.Forms.ComboBox();
            this.rbAll = new System.Windows.Forms.RadioButton();
            this.rbTagFound = new System.Windows.Forms.RadioButton();
            this.rbTagNone = new System.Windows.Forms.RadioButton();
            this.rbTagSynced = new System.Windows.Forms.RadioButton();
            this.cmdSaveAll = new FluentButton();
            this.btnClose = new System.Windows.Forms.Button();
            this.pnlColumn1 = new System.Windows.Forms.Panel();
            this.iGridTracks = new TenTec.Windows.iGridLib.iGrid();
            this.txtFileTitle = new System.Windows.Forms.TextBox();
            this.SplitterCol1 = new System.Windows.Forms.Splitter();
            this.pnlDictionary = new System.Windows.Forms.Panel();
            this.SplitterCol2 = new System.Windows.Forms.Splitter();
            this.pnlReviewControls = new System.Windows.Forms.Panel();
            this.lblRemoteKeys = new System.Windows.Forms.Label();
            this.prgReview = new System.Windows.Forms.ProgressBar();
            this.lblReviewProgress = new System.Windows.Forms.Label();
            this.cmdReviewNotDance = new System.Windows.Forms.Button();
            this.pnlReviewNav = new System.Windows.Forms.FlowLayoutPanel();
            this.cmdReviewSkip = new System.Windows.Forms.Button();
            this.cmdReviewLookup = new System.Windows.Forms.Button();
            this.cmdReviewIgnore = new System.Windows.Forms.Button();
            this.cmdReviewSave = new System.Windows.Forms.Button();
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbText = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbProgress = new System.Windows.Forms.ToolStripProgressBar();
            this.imgStatus = new System.Windows.Forms.ImageList(this.components);
            this.IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
            this.IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle();
            ((System.ComponentModel.ISupportInitialize)this.iGridTracks).BeginInit();
            this.pnlTop.SuspendLayout();
            this.pnlColumn1.SuspendLayout();
            this.pnlReviewControls.SuspendLayout();
            this.pnlReviewNav.SuspendLayout();
            this.StatusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.AddRange(new System.Windows.Forms.Control[] { this.btScan, this.lblDictionaryCaption, this.lblDictionaryName, this.lblDictionarySource, this.lblDictionaryTotal, this.lblArtistsTotal, this.chkUpdateSource, this.cmdMatchNames, this.btRescan, this.cmdLookupDict, this.cbView, this.rbAll, this.rbTagFound, this.rbTagNone, this.rbTagSynced, this.cmdSaveAll, this.btnClose });
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Padding = new System.Windows.Forms.Padding(4);
            this.pnlTop.Size = new System.Drawing.Size(1280, 42);
            this.pnlTop.AutoSize = true;
            this.btScan.Name = "btScan";
            this.btScan.Size = new System.Drawing.Size(90, 28);
            this.btScan.Text = "Scan Files";
            this.btScan.Click += new System.EventHandler(this.btScan_Click);
            this.lblDictionaryCaption.AutoSize = true;
            this.lblDictionaryCaption.Margin = new System.Windows.Forms.Padding(8, 9, 0, 0);
            this.lblDictionaryCaption.Name = "lblDictionaryCaption";
            this.lblDictionaryCaption.Text = "Catalog:";
            foreach (System.Windows.Forms.LinkLabel link in new[] { this.lblDictionaryName, this.lblDictionarySource, this.lblDictionaryTotal, this.lblArtistsTotal })
            {
                link.AutoSize = true;
                link.Margin = new System.Windows.Forms.Padding(4, 9, 4, 0);
            }
            this.lblDictionaryName.Name = "lblDictionaryName";
            this.lblDictionaryName.Text = "-";
            this.lblDictionaryName.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblDictionaryName_LinkClicked);
            this.lblDictionarySource.Name = "lblDictionarySource";
            this.lblDictionarySource.Text = "";
            this.lblDictionarySource.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lblDictionarySource_LinkClicked);
            this.lblDictionaryTotal.Name = "lblDictionaryTotal";
            this.lblDictionaryTotal.Text = "";
            this.lblDictionaryTotal.Click += new System.EventHandler(this.lblDictionaryTotal_Click);
            this.lblArtistsTotal.Name = "lblArtistsTotal";
            this.lblArtistsTotal.Text = "";
            this.lblArtistsTotal.Click += new System.EventHandler(this.lblArtistsTotal_Click);
            this.chkUpdateSource.AutoSize = true;
            this.chkUpdateSource.Margin = new System.Windows.Forms.Padding(8, 7, 4, 0);
            this.chkUpdateSource.Name = "chkUpdateSource";
            this.chkUpdateSource.Text = "Update source titles";
            this.cmdMatchNames.Enabled = false;
            this.cmdMatchNames.Name = "cmdMatchNames";
            this.cmdMatchNames.Size = new System.Drawing.Size(110, 28);
            this.cmdMatchNames.Text = "Match Names";
            this.cmdMatchNames.Click += new System.EventHandler(this.cmdMatchNames_Click);
            this.btRescan.Enabled = false;
            this.btRescan.Name = "btRescan";
            this.btRescan.Size = new System.Drawing.Size(100, 28);
            this.btRescan.Text = "Match Again";
            this.btRescan.Click += new System.EventHandler(this.btRescan_Click);
            this.cmdLookupDict.Name = "cmdLookupDict";
            this.cmdLookupDict.Size = new System.Drawing.Size(90, 28);
            this.cmdLookupDict.Text = "Lookup...";
            this.cmdLookupDict.Click += new System.EventHandler(this.cmdLookupDict_Click);
            this.cbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbView.Items.AddRange(new object[] { "All", "Ready", "Review", "Skipped" });
            this.cbView.Margin = new System.Windows.Forms.Padding(8, 6, 4, 0);
            this.cbView.Name = "cbView";
            this.cbView.Size = new System.Drawing.Size(90, 24);
            this.cbView.SelectedIndexChanged += new System.EventHandler(this.cbView_SelectedIndexChanged);
            // The tag filters: DoQuery shows the rows whose TagStatus is the button's Tag (0 all).
            this.rbAll.Checked = true;
            this.rbAll.Name = "rbAll";
            this.rbAll.Tag = "0";
            this.rbAll.Text = "All files";
            this.rbTagFound.Name = "rbTagFound";
            this.rbTagFound.Tag = "3";
            this.rbTagFound.Text = "Tagged";
            this.rbTagNone.Name = "rbTagNone";
            this.rbTagNone.Tag = "1";
            this.rbTagNone.Text = "No tag";
            this.rbTagSynced.Name = "rbTagSynced";
            this.rbTagSynced.Tag = "5";
            this.rbTagSynced.Text = "Updated";
            foreach (System.Windows.Forms.RadioButton rb in new[] { this.rbAll, this.rbTagFound, this.rbTagNone, this.rbTagSynced })
            {
                rb.AutoSize = true;
                rb.Margin = new System.Windows.Forms.Padding(4, 7, 0, 0);
                rb.Click += new System.EventHandler(this.FilterClick);
            }
            this.cmdSaveAll.Enabled = false;
            this.cmdSaveAll.Margin = new System.Windows.Forms.Padding(12, 3, 3, 3);
            this.cmdSaveAll.Name = "cmdSaveAll";
            this.cmdSaveAll.Size = new System.Drawing.Size(130, 28);
            this.cmdSaveAll.Text = "Save All Matches";
            this.cmdSaveAll.Click += new System.EventHandler(this.cmdSaveAll_Click);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(80, 28);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // pnlColumn1: the tracks
            // 
            this.pnlColumn1.Controls.Add(this.iGridTracks);
            this.pnlColumn1.Controls.Add(this.txtFileTitle);
            this.pnlColumn1.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlColumn1.Name = "pnlColumn1";
            this.pnlColumn1.Size = new System.Drawing.Size(420, 690);
            this.iGridTracks.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
            this.iGridTracks.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
            this.iGridTracks.Dock = System.Windows.Forms.DockStyle.Fill;
            this.iGridTracks.ImageList = this.imgStatus;
            this.iGridTracks.Name = "iGridTracks";
            this.iGridTracks.ReadOnly = true;
            this.iGridTracks.RowMode = true;
            this.iGridTracks.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(this.iGridTracks_CurRowChanged);
            this.iGridTracks.ColHdrClick += new TenTec.Windows.iGridLib.iGColHdrClickEventHandler(this.iGridTracks_ColHdrClick);
            this.txtFileTitle.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.txtFileTitle.Name = "txtFileTitle";
            this.txtFileTitle.ReadOnly = true;
            this.SplitterCol1.Dock = System.Windows.Forms.DockStyle.Left;
            this.SplitterCol1.Name = "SplitterCol1";
            this.SplitterCol1.Width = 5;
            this.SplitterCol1.SplitterMoving += new System.Windows.Forms.SplitterEventHandler(this.SplitterCol_SplitterMoving);
            // 
            // pnlDictionary: the review grids (InitializeReviewGrids)
            // 
            this.pnlDictionary.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlDictionary.Name = "pnlDictionary";
            this.SplitterCol2.Dock = System.Windows.Forms.DockStyle.Right;
            this.SplitterCol2.Name = "SplitterCol2";
            this.SplitterCol2.Width = 5;
            this.SplitterCol2.SplitterMoving += new System.Windows.Forms.SplitterEventHandler(this.SplitterCol_SplitterMoving);
            // 
            // pnlReviewControls: the review state of the current track and its actions
            // 
            this.pnlReviewControls.BackColor = System.Drawing.Color.White;
            this.pnlReviewControls.Controls.Add(this.cmdReviewNotDance);
            this.pnlReviewControls.Controls.Add(this.pnlReviewNav);
            this.pnlReviewControls.Controls.Add(this.lblReviewProgress);
            this.pnlReviewControls.Controls.Add(this.prgReview);
            this.pnlReviewControls.Controls.Add(this.lblRemoteKeys);
            this.pnlReviewControls.Dock = System.Windows.Forms.DockStyle.Right;
            this.pnlReviewControls.Name = "pnlReviewControls";
            this.pnlReviewControls.Size = new System.Drawing.Size(560, 690);
            this.lblRemoteKeys.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblRemoteKeys.Name = "lblRemoteKeys";
            this.lblRemoteKeys.Padding = new System.Windows.Forms.Padding(6, 6, 6, 0);
            this.lblRemoteKeys.Size = new System.Drawing.Size(430, 28);
            this.prgReview.Dock = System.Windows.Forms.DockStyle.Top;
            this.prgReview.Name = "prgReview";
            this.prgReview.Size = new System.Drawing.Size(430, 12);
            this.lblReviewProgress.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblReviewProgress.Name = "lblReviewProgress";
            this.lblReviewProgress.Size = new System.Drawing.Size(430, 24);
            this.cmdReviewNotDance.Location = new System.Drawing.Point(12, 80);
            this.cmdReviewNotDance.Name = "cmdReviewNotDance";
            this.cmdReviewNotDance.Size = new System.Drawing.Size(140, 28);
            this.cmdReviewNotDance.Text = "Not a Dance";
            this.cmdReviewNotDance.Visible = false;
            this.cmdReviewNotDance.Click += new System.EventHandler(this.cmdReviewNotDance_Click);
            this.pnlReviewNav.Controls.AddRange(new System.Windows.Forms.Control[] { this.cmdReviewSkip, this.cmdReviewLookup, this.cmdReviewIgnore, this.cmdReviewSave });
            this.pnlReviewNav.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlReviewNav.Name = "pnlReviewNav";
            this.pnlReviewNav.Padding = new System.Windows.Forms.Padding(6);
            this.pnlReviewNav.Size = new System.Drawing.Size(430, 44);
            this.cmdReviewSkip.Name = "cmdReviewSkip";
            this.cmdReviewSkip.Size = new System.Drawing.Size(80, 28);
            this.cmdReviewSkip.Text = "Skip";
            this.cmdReviewSkip.Click += new System.EventHandler(this.cmdReviewSkip_Click);
            this.cmdReviewLookup.Name = "cmdReviewLookup";
            this.cmdReviewLookup.Size = new System.Drawing.Size(80, 28);
            this.cmdReviewLookup.Text = "Lookup";
            this.cmdReviewLookup.Click += new System.EventHandler(this.cmdReviewLookup_Click);
            this.cmdReviewIgnore.Name = "cmdReviewIgnore";
            this.cmdReviewIgnore.Size = new System.Drawing.Size(80, 28);
            this.cmdReviewIgnore.Text = "Ignore";
            this.cmdReviewIgnore.Click += new System.EventHandler(this.cmdReviewIgnore_Click);
            this.cmdReviewSave.Name = "cmdReviewSave";
            this.cmdReviewSave.Size = new System.Drawing.Size(100, 28);
            this.cmdReviewSave.Text = "Save && Next";
            this.cmdReviewSave.Click += new System.EventHandler(this.cmdReviewSave_Click);
            // 
            // StatusStrip1
            // 
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.sbText, this.sbProgress });
            this.StatusStrip1.Name = "StatusStrip1";
            this.sbText.Name = "sbText";
            this.sbText.Spring = true;
            this.sbText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.sbProgress.Name = "sbProgress";
            this.sbProgress.Size = new System.Drawing.Size(200, 16);
            this.sbProgress.Visible = false;
            this.imgStatus.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.imgStatus.ImageSize = new System.Drawing.Size(16, 16);
            // 
            // frmDanceKey
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1440, 800);
            this.Controls.Add(this.pnlDictionary);
            this.Controls.Add(this.SplitterCol2);
            this.Controls.Add(this.pnlReviewControls);
            this.Controls.Add(this.SplitterCol1);
            this.Controls.Add(this.pnlColumn1);
            this.Controls.Add(this.pnlTop);
            this.Controls.Add(this.StatusStrip1);
            this.MinimizeBox = false;
            this.Name = "frmDanceKey";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Dance Key Matching Tool";
            this.Load += new System.EventHandler(this.frmDanceKey_Load);
            ((System.ComponentModel.ISupportInitialize)this.iGridTracks).EndInit();
            this.pnlTop.ResumeLayout(false);
            this.pnlTop.PerformLayout();
            this.pnlColumn1.ResumeLayout(false);
            this.pnlColumn1.PerformLayout();
            this.pnlReviewControls.ResumeLayout(false);
            this.pnlReviewNav.ResumeLayout(false);
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private static TitleSuffix[] _titleSuffixes = new TitleSuffix[]
{
    new TitleSuffix { HeSuffix = "מלא", EnSuffix = "Full" },
    new TitleSuffix { HeSuffix = "קצר", EnSuffix = "Short" }
};

        private void ll(TenTec.Windows.iGridLib.iGrid grd, string prop, string val, string fkStr, string cellKey)
        {
            TenTec.Windows.iGridLib.iGRow row = grd.Rows.Add();
            row.Cells[0].Value = prop;
            row.Cells[1].Value = val;
            row.Tag = cellKey;

            // --- Type Dropdown ---
            if (fkStr == "#8" || fkStr == "#43")
            {
                TenTec.Windows.iGridLib.iGDropDownList dDrop = (grd == iGridLocalHE) ? Publics.fMain.TypeDropHebrew : Publics.fMain.TypeDrop;
                row.Cells[1].DropDownControl = dDrop;
                row.Cells[1].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.ComboPreferValue;

                foreach (TenTec.Windows.iGridLib.iGDropDownListItem item in dDrop.Items)
                {
                    if (item.Text != null && val != null && string.Equals(item.Text.Trim(), val.Trim(), StringComparison.OrdinalIgnoreCase))
                    {
                        row.Cells[1].Value = item.Value;
                        break;
                    }
                }
            }
            // --- FIELD AUTOCOMPLETE ---
            else
            {
                Field rawField = Field.GetByKeyValue(fkStr);

                if (rawField != null && Conversions.ToBoolean(rawField.GetColumn("AutoComplete")) && rawField.AutoCompleteList != null)
                {
                    Field f = rawField;

                    row.Cells[1].DropDownControl = f.AutoCompleteList;
                    row.Cells[1].TypeFlags = TenTec.Windows.iGridLib.iGCellTypeFlags.AutoComplete;
                }
            }
        }

        public class ArtistItem
        {
            public int Id { get; set; }
            public string EnName { get; set; }
            public string HeName { get; set; }
            public List<string> AltNames { get; set; }

            public ArtistItem()
            {
            }
        }

        private class TitleSuffix
        {
            public string HeSuffix;
            public string EnSuffix;
        }
    }
}
