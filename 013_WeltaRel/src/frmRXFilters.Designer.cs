using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmRXFilters : Form
    {
        private iGHyperlinkCellManager HCM;
        private System.ComponentModel.IContainer components;

        public frmRXFilters()
        {
            HCM = new iGHyperlinkCellManager();
            HCM.CellIsLink += HCM_CellIsLink;
            HCM.CellLinkClick += HCM_CellLinkClick;

            InitializeComponent();
            this.Disposed += (s, e) => HCM.Dispose();
        }

        private void frmRXFilter_Load(object sender, EventArgs e)
        {
            PrepareGrid();
            HCM.Attach(iGrid);
            DoEnumFilters();
        }

        private void PrepareGrid()
        {
            iGrid.SuspendLayout();
            var withBlock = iGrid;
            withBlock.Cols.AddRange(3);
            withBlock.Rows.AddRange(3);
            withBlock.DefaultRow.Height = withBlock.GetPreferredRowHeight(true, true);
            withBlock.Rows.Clear();
            withBlock.Cols.Clear();

            var withBlock1 = withBlock;
            var withBlock2 = withBlock1.Cols.Add();
            withBlock2.Key = "FilterKey";
            withBlock2.Text = "Key";
            withBlock2.Visible = false;
            var withBlock3 = withBlock1.Cols.Add();
            withBlock3.Key = "FilterName";
            withBlock3.Text = "Data";

            var withBlock4 = withBlock1.Cols.Add();
            withBlock4.Key = "FilterCol";
            withBlock4.Visible = false;

            var withBlock5 = withBlock1.Cols.Add();
            withBlock5.Key = "FilterRule";
            withBlock5.Visible = false;

            var withBlock6 = withBlock1.Cols.Add();
            withBlock6.Key = "FilterValue";
            withBlock6.Visible = false;

            var withBlock7 = withBlock1.Cols.Add();
            withBlock7.Key = "Value";
            withBlock7.Text = "Value";
            var withBlock8 = withBlock1.Cols.Add();
            withBlock8.Key = "Remove";
            withBlock8.Text = "";
            withBlock8.Width = 60;
            withBlock8.AllowSizing = false;

            iGrid.RowMode = true;
            iGrid.AutoResizeCols = true;

            iGrid.ResumeLayout();
        }

        private void HCM_CellIsLink(object sender, iGHyperlinkCellManager.iGHCMCellIsLinkEventArgs e)
        {
            if (e.Cell.ColKey == "Remove")
            {
                e.IsLink = true;
            }
            else
            {
                e.IsLink = false;
            }
        }

        private void HCM_CellLinkClick(object sender, iGHyperlinkCellManager.iGHCMCellLinkClickEventArgs e)
        {
            int iKey = 0;
            iKey = Convert.ToInt32((iGrid.Cells[e.Cell.RowIndex, "filterkey"].Value));
            modFilters.FilterRules.Remove(iKey);
            modFilters.iFilterCount = modFilters.FilterRules.Count;
            DoEnumFilters();

        }

        private void DoAddFilter()
        {
            var frmRxEd = new frmEditRx();
            frmRxEd._FilterRule = 1;

            frmRxEd.ShowDialog();
            if ((frmRxEd.DialogResult == DialogResult.OK))
            {
                var FilterNew = new FilterRule();
                FilterNew.DataName = frmRxEd._FilterName;
                FilterNew.DataCol = frmRxEd._FilterCol;
                FilterNew.Rule = (FilterRuleType)frmRxEd._FilterRule;
                FilterNew.DataValue = frmRxEd._FilterValue;
                FilterNew.Validate();
                modFilters.FilterRules.Add(FilterNew);
                modFilters.iFilterCount = modFilters.FilterRules.Count;
            }

            frmRxEd.Dispose();

            DoEnumFilters();

        }

        private void iGrid_RequestEdit(object sender, iGRequestEditEventArgs e)
        {
            e.DoDefault = false;
        }

        private void cmdRemove_Click(object sender, EventArgs e)
        {
            if ((iGrid.Rows.Count < 1))
            {
                return;
            }
            if ((iGrid.CurRow == null))
            {
                return;
            }
            modFilters.FilterRules.Remove(Convert.ToInt32((iGrid.CurRow.Cells["filterkey"].Value)));
            modFilters.iFilterCount = modFilters.FilterRules.Count;
            DoEnumFilters();

        }

        private void DoEnumFilters()
        {
            iGrid.Rows.Clear();
            string sFull = "";
            if ((modFilters.FilterRules.Count > 0))
            {
                int i = 0;
                var loopTo = modFilters.FilterRules.Count - 1;
                for (i = 0; i <= loopTo; i++)
                {
                    string sDisp;
                    iGRow rowx = iGrid.Rows.Add();
                    rowx.Cells["FilterKey"].Value = i;
                    rowx.Cells["FilterName"].Value = modFilters.FilterRules.GetItem(i).DataName;
                    rowx.Cells["FilterCol"].Value = modFilters.FilterRules.GetItem(i).DataCol;
                    rowx.Cells["FilterRule"].Value = modFilters.FilterRules.GetItem(i).Rule;
                    rowx.Cells["FilterValue"].Value = modFilters.FilterRules.GetItem(i).DataValue;
                    rowx.Cells["Remove"].Value = "Remove";

                    sDisp = modFilters.FilterRules.GetItem(i).DataDesc;
                    rowx.Cells["Value"].Value = sDisp;

                    sDisp = modFilters.FilterRules.GetItem(i).DataName + " " + sDisp;

                    sFull = sFull + sDisp + "\r\n";

                }
                modFilters.sFilterText = sFull;
                modFilters.bFilterNone = false;
            }
            else
            {
                sFull = "No filters defined.";
                modFilters.sFilterText = "";
                modFilters.bFilterNone = true;
            }

        }

        private void DoLoadFilters()
        {
            var myDialogOpen = new OpenFileDialog();
            myDialogOpen.Filter = "XML Files | *.xml";
            myDialogOpen.InitialDirectory = @"c:\amps\mediamanager\filters";

            if ((myDialogOpen.ShowDialog() == DialogResult.OK))
            {
                FilterList NewList;
                try
                {
                    NewList = FilterList.LoadFile(myDialogOpen.FileName);
                }
                catch (Exception ex)
                {
                    Interaction.MsgBox("This filter file could not be loaded:" + "\r\n" + myDialogOpen.FileName + "\r\n\r\n" + ex.Message, MsgBoxStyle.Exclamation, "Load Filters");
                    return;
                }

                modFilters.FilterRules = NewList;
                modFilters.iFilterCount = modFilters.FilterRules.Count;
                DoEnumFilters();

            }

        }

        private void DoSaveFilters()
        {

            var myDialogSave = new SaveFileDialog();
            myDialogSave.Filter = "XML Files | *.xml";
            myDialogSave.InitialDirectory = @"c:\amps\mediamanager\filters";

            if ((myDialogSave.ShowDialog() == DialogResult.OK))
            {
                try
                {
                    using (var sw = new System.IO.StreamWriter(myDialogSave.FileName))
                        sw.Write(modFilters.FilterRules.ToXML());
                }
                catch (Exception ex)
                {
                    Interaction.MsgBox("The filters could not be saved:" + "\r\n" + myDialogSave.FileName + "\r\n\r\n" + ex.Message, MsgBoxStyle.Exclamation, "Save Filters");
                }
            }
        }

        private void btLoad_Click(object sender, EventArgs e)
        {
            DoLoadFilters();
        }

        private void btSave_Click(object sender, EventArgs e)
        {
            DoSaveFilters();
        }

        private void btClear_Click(object sender, EventArgs e)
        {
            DoClearFilters();
        }

        private void DoClearFilters()
        {
            if (modFilters.FilterRules.Count > 0)
            {
                for (int i = modFilters.FilterRules.Count - 1; i >= 0; i += -1)
                {
                    modFilters.FilterRules.Remove(i);
                }
            }
            modFilters.iFilterCount = modFilters.FilterRules.Count;
            DoEnumFilters();
        }

        private void btAdd_Click(object sender, EventArgs e)
        {
            DoAddFilter();
        }


        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if ((disposing && components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }


        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmRXFilters));
            IGrid1DefaultCellStyle = new iGCellStyle(true);
            IGrid1DefaultColHdrStyle = new iGColHdrStyle(true);
            IGrid1RowTextColCellStyle = new iGCellStyle(true);
            ToolStrip1 = new ToolStrip();
            btLoad = new ToolStripButton();
            btLoad.Click += new global::System.EventHandler(this.btLoad_Click);
            btSave = new ToolStripButton();
            btSave.Click += new global::System.EventHandler(this.btSave_Click);
            ToolStripSeparator1 = new ToolStripSeparator();
            btClear = new ToolStripButton();
            btClear.Click += new global::System.EventHandler(this.btClear_Click);
            btAdd = new ToolStripButton();
            btAdd.Click += new global::System.EventHandler(this.btAdd_Click);
            pnlBottom = new TableLayoutPanel();
            cmdOK = new Button();
            pnlBody = new TableLayoutPanel();
            iGrid = new iGrid();
            iGrid.RequestEdit += new iGRequestEditEventHandler(iGrid_RequestEdit);
            ToolStrip1.SuspendLayout();
            pnlBottom.SuspendLayout();
            pnlBody.SuspendLayout();
            ((ISupportInitialize)iGrid).BeginInit();
            SuspendLayout();
            // 
            // ToolStrip1
            // 
            ToolStrip1.BackColor = SystemColors.Control;
            ToolStrip1.GripStyle = ToolStripGripStyle.Hidden;
            ToolStrip1.Items.AddRange(new ToolStripItem[] { btLoad, btSave, ToolStripSeparator1, btClear, btAdd });
            ToolStrip1.Location = new Point(0, 0);
            ToolStrip1.Name = "ToolStrip1";
            ToolStrip1.Padding = new Padding(6, 0, 1, 0);
            ToolStrip1.Size = new Size(536, 25);
            ToolStrip1.TabIndex = 8;
            // 
            // btLoad
            // 
            btLoad.BackColor = SystemColors.Control;
            btLoad.Image = (Image)resources.GetObject("btLoad.Image");
            btLoad.ImageTransparentColor = Color.White;
            btLoad.Name = "btLoad";
            btLoad.Padding = new Padding(3, 0, 3, 0);
            btLoad.Size = new Size(59, 22);
            btLoad.Text = "Load";
            // 
            // btSave
            // 
            btSave.BackColor = SystemColors.Control;
            btSave.Image = (Image)resources.GetObject("btSave.Image");
            btSave.ImageTransparentColor = Color.White;
            btSave.Name = "btSave";
            btSave.Padding = new Padding(3, 0, 3, 0);
            btSave.Size = new Size(57, 22);
            btSave.Text = "Save";
            // 
            // ToolStripSeparator1
            // 
            ToolStripSeparator1.Name = "ToolStripSeparator1";
            ToolStripSeparator1.Padding = new Padding(3, 0, 3, 0);
            ToolStripSeparator1.Size = new Size(6, 25);
            // 
            // btClear
            // 
            btClear.BackColor = SystemColors.Control;
            btClear.Image = (Image)resources.GetObject("btClear.Image");
            btClear.ImageTransparentColor = Color.White;
            btClear.Name = "btClear";
            btClear.Padding = new Padding(3, 0, 3, 0);
            btClear.Size = new Size(110, 22);
            btClear.Text = "Remove Filters";
            // 
            // btAdd
            // 
            btAdd.Image = (Image)resources.GetObject("btAdd.Image");
            btAdd.ImageTransparentColor = Color.White;
            btAdd.Name = "btAdd";
            btAdd.Padding = new Padding(3, 0, 3, 0);
            btAdd.Size = new Size(84, 22);
            btAdd.Text = "Add Filter";
            // 
            // pnlBottom
            // 
            pnlBottom.ColumnCount = 3;
            pnlBottom.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50.0f));
            pnlBottom.ColumnStyles.Add(new ColumnStyle());
            pnlBottom.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50.0f));
            pnlBottom.Controls.Add(cmdOK, 1, 1);
            pnlBottom.Dock = DockStyle.Bottom;
            pnlBottom.Location = new Point(0, 266);
            pnlBottom.Name = "pnlBottom";
            pnlBottom.RowCount = 3;
            pnlBottom.RowStyles.Add(new RowStyle(SizeType.Percent, 50.0f));
            pnlBottom.RowStyles.Add(new RowStyle());
            pnlBottom.RowStyles.Add(new RowStyle(SizeType.Percent, 50.0f));
            pnlBottom.Size = new Size(536, 65);
            pnlBottom.TabIndex = 9;
            // 
            // cmdOK
            // 
            cmdOK.DialogResult = DialogResult.OK;
            cmdOK.Location = new Point(219, 14);
            cmdOK.Name = "cmdOK";
            cmdOK.Size = new Size(98, 36);
            cmdOK.TabIndex = 1;
            cmdOK.Text = "Close";
            cmdOK.UseVisualStyleBackColor = true;
            // 
            // pnlBody
            // 
            pnlBody.ColumnCount = 1;
            pnlBody.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100.0f));
            pnlBody.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 20.0f));
            pnlBody.Controls.Add(iGrid, 0, 0);
            pnlBody.Dock = DockStyle.Fill;
            pnlBody.Location = new Point(0, 25);
            pnlBody.Name = "pnlBody";
            pnlBody.RowCount = 1;
            pnlBody.RowStyles.Add(new RowStyle(SizeType.Percent, 100.0f));
            pnlBody.Size = new Size(536, 241);
            pnlBody.TabIndex = 10;
            // 
            // iGrid
            // 
            iGrid.DefaultCol.CellStyle = IGrid1DefaultCellStyle;
            iGrid.DefaultCol.ColHdrStyle = IGrid1DefaultColHdrStyle;
            iGrid.Dock = DockStyle.Fill;
            iGrid.ForeColor = SystemColors.WindowText;
            iGrid.Header.Height = 21;
            iGrid.Location = new Point(3, 3);
            iGrid.Name = "iGrid";
            iGrid.RowTextCol.CellStyle = IGrid1RowTextColCellStyle;
            iGrid.Size = new Size(530, 235);
            iGrid.TabIndex = 2;
            iGrid.TreeCol = null;
            iGrid.TreeLines.Color = SystemColors.WindowText;
            // 
            // frmRXFilters
            // 
            AutoScaleDimensions = new SizeF(7.0f, 14.0f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(536, 331);
            Controls.Add(pnlBody);
            Controls.Add(pnlBottom);
            Controls.Add(ToolStrip1);
            Font = new Font("Tahoma", 9.0f, FontStyle.Regular, GraphicsUnit.Point, 177);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmRXFilters";
            StartPosition = FormStartPosition.CenterParent;
            Text = "Filters";
            ToolStrip1.ResumeLayout(false);
            ToolStrip1.PerformLayout();
            pnlBottom.ResumeLayout(false);
            pnlBody.ResumeLayout(false);
            ((ISupportInitialize)iGrid).EndInit();
            Load += new System.EventHandler(frmRXFilter_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        internal iGCellStyle IGrid1DefaultCellStyle;
        internal iGColHdrStyle IGrid1DefaultColHdrStyle;
        internal iGCellStyle IGrid1RowTextColCellStyle;
        internal ToolStrip ToolStrip1;
        internal ToolStripButton btLoad;
        internal ToolStripButton btSave;
        internal ToolStripSeparator ToolStripSeparator1;
        internal ToolStripButton btClear;
        internal TableLayoutPanel pnlBottom;
        internal Button cmdOK;
        internal TableLayoutPanel pnlBody;
        internal iGrid iGrid;
        internal ToolStripButton btAdd;
    }
}
