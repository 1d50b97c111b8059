<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShowPreview))
        Me.panelBottom = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.sbText1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSpacer = New System.Windows.Forms.ToolStripStatusLabel
        Me.sbText2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.sbText3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.IGrid1DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.IGrid1DefaultColHdrStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.IGrid1RowTextColCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.iGridWordsGood = New TenTec.Windows.iGridLib.iGrid
        Me.IGrid1DefaultCellStyle1 = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.IGrid1DefaultColHdrStyle1 = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.IGrid1RowTextColCellStyle1 = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.iGridWordsBad = New TenTec.Windows.iGridLib.iGrid
        Me.panelBottom.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.iGridWordsGood, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iGridWordsBad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelBottom
        '
        Me.panelBottom.Controls.Add(Me.TableLayoutPanel1)
        Me.panelBottom.Controls.Add(Me.StatusStrip1)
        Me.panelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelBottom.Location = New System.Drawing.Point(0, 472)
        Me.panelBottom.Name = "panelBottom"
        Me.panelBottom.Size = New System.Drawing.Size(644, 72)
        Me.panelBottom.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdClose, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(462, 10)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(171, 36)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(89, 4)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(78, 28)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbText1, Me.lblSpacer, Me.sbText2, Me.ToolStripStatusLabel1, Me.sbText3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 43)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 12, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(644, 29)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbText1
        '
        Me.sbText1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.sbText1.Name = "sbText1"
        Me.sbText1.Size = New System.Drawing.Size(56, 24)
        Me.sbText1.Text = "0 total"
        '
        'lblSpacer
        '
        Me.lblSpacer.Name = "lblSpacer"
        Me.lblSpacer.Size = New System.Drawing.Size(17, 24)
        Me.lblSpacer.Text = "  "
        '
        'sbText2
        '
        Me.sbText2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.sbText2.Name = "sbText2"
        Me.sbText2.Size = New System.Drawing.Size(61, 24)
        Me.sbText2.Text = "0 good"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(17, 24)
        Me.ToolStripStatusLabel1.Text = "  "
        '
        'sbText3
        '
        Me.sbText3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.sbText3.Name = "sbText3"
        Me.sbText3.Size = New System.Drawing.Size(63, 24)
        Me.sbText3.Text = "0 errors"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.iGridWordsGood)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.iGridWordsBad)
        Me.SplitContainer1.Size = New System.Drawing.Size(644, 472)
        Me.SplitContainer1.SplitterDistance = 250
        Me.SplitContainer1.TabIndex = 1
        '
        'iGridWordsGood
        '
        Me.iGridWordsGood.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle1
        Me.iGridWordsGood.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle1
        Me.iGridWordsGood.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iGridWordsGood.ForeColor = System.Drawing.SystemColors.WindowText
        Me.iGridWordsGood.Header.Height = 22
        Me.iGridWordsGood.ImageList = Me.ImageList1
        Me.iGridWordsGood.Location = New System.Drawing.Point(0, 0)
        Me.iGridWordsGood.Name = "iGridWordsGood"
        Me.iGridWordsGood.RowTextCol.CellStyle = Me.IGrid1RowTextColCellStyle1
        Me.iGridWordsGood.Size = New System.Drawing.Size(644, 250)
        Me.iGridWordsGood.TabIndex = 1
        Me.iGridWordsGood.TreeCol = Nothing
        Me.iGridWordsGood.TreeLines.Color = System.Drawing.SystemColors.WindowText
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "green")
        Me.ImageList1.Images.SetKeyName(1, "yellow")
        Me.ImageList1.Images.SetKeyName(2, "red")
        Me.ImageList1.Images.SetKeyName(3, "grey")
        '
        'iGridWordsBad
        '
        Me.iGridWordsBad.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle1
        Me.iGridWordsBad.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle1
        Me.iGridWordsBad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iGridWordsBad.ForeColor = System.Drawing.SystemColors.WindowText
        Me.iGridWordsBad.Header.Height = 22
        Me.iGridWordsBad.ImageList = Me.ImageList1
        Me.iGridWordsBad.Location = New System.Drawing.Point(0, 0)
        Me.iGridWordsBad.Name = "iGridWordsBad"
        Me.iGridWordsBad.RowTextCol.CellStyle = Me.IGrid1RowTextColCellStyle1
        Me.iGridWordsBad.Size = New System.Drawing.Size(644, 218)
        Me.iGridWordsBad.TabIndex = 0
        Me.iGridWordsBad.TreeCol = Nothing
        Me.iGridWordsBad.TreeLines.Color = System.Drawing.SystemColors.WindowText
        '
        'frmShowPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 544)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.panelBottom)
        Me.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmShowPreview"
        Me.Text = "Dictionary Values"
        Me.panelBottom.ResumeLayout(False)
        Me.panelBottom.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.iGridWordsGood, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iGridWordsBad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelBottom As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents IGrid1DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents IGrid1RowTextColCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents iGridWordsGood As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents IGrid1DefaultCellStyle1 As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle1 As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents IGrid1RowTextColCellStyle1 As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents iGridWordsBad As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents sbText1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbText2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbText3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSpacer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
