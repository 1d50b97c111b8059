<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBatch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatch))
        Me.lvwFiles = New System.Windows.Forms.ListView()
        Me.colFilename = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colExt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFormat = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDuration = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tblBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOutputFolderLabel = New System.Windows.Forms.Label()
        Me.lblOutputFolder = New System.Windows.Forms.Label()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.btnOutputBrowse = New System.Windows.Forms.Button()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.pbBatchProgress = New AAP.PlayProgressBar()
        Me.lblFormatLabel = New System.Windows.Forms.Label()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.btnAddFiles = New System.Windows.Forms.Button()
        Me.lblDropHint = New System.Windows.Forms.Label()
        Me.tblBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwFiles
        '
        Me.lvwFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFilename, Me.colExt, Me.colFormat, Me.colDuration, Me.colPath, Me.colStatus})
        Me.lvwFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFiles.FullRowSelect = True
        Me.lvwFiles.GridLines = True
        Me.lvwFiles.HideSelection = False
        Me.lvwFiles.Location = New System.Drawing.Point(0, 0)
        Me.lvwFiles.Name = "lvwFiles"
        Me.lvwFiles.Size = New System.Drawing.Size(900, 400)
        Me.lvwFiles.TabIndex = 0
        Me.lvwFiles.UseCompatibleStateImageBehavior = False
        Me.lvwFiles.View = System.Windows.Forms.View.Details
        '
        'colFilename
        '
        Me.colFilename.Text = "Filename"
        Me.colFilename.Width = 250
        '
        'colExt
        '
        Me.colExt.Text = "Ext"
        '
        'colFormat
        '
        Me.colFormat.Text = "Format"
        Me.colFormat.Width = 150
        '
        'colDuration
        '
        Me.colDuration.Text = "Duration"
        Me.colDuration.Width = 80
        '
        'colPath
        '
        Me.colPath.Text = "Path"
        Me.colPath.Width = 260
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 80
        '
        'tblBottom
        '
        Me.tblBottom.ColumnCount = 4
        Me.tblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblBottom.Controls.Add(Me.btnAddFiles, 1, 0)
        Me.tblBottom.Controls.Add(Me.lblDropHint, 2, 0)
        Me.tblBottom.Controls.Add(Me.lblOutputFolderLabel, 0, 1)
        Me.tblBottom.Controls.Add(Me.btnOutputBrowse, 1, 1)
        Me.tblBottom.Controls.Add(Me.lblOutputFolder, 2, 1)
        Me.tblBottom.Controls.Add(Me.btnProcess, 3, 0)
        Me.tblBottom.Controls.Add(Me.lblFormatLabel, 0, 2)
        Me.tblBottom.Controls.Add(Me.lblFormat, 1, 2)
        Me.tblBottom.Controls.Add(Me.chkOverwrite, 1, 3)
        Me.tblBottom.Controls.Add(Me.pbBatchProgress, 0, 4)
        Me.tblBottom.SetColumnSpan(Me.lblFormat, 2)
        Me.tblBottom.SetColumnSpan(Me.chkOverwrite, 2)
        Me.tblBottom.SetRowSpan(Me.btnProcess, 4)
        Me.tblBottom.SetColumnSpan(Me.pbBatchProgress, 4)
        Me.tblBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tblBottom.Location = New System.Drawing.Point(0, 366)
        Me.tblBottom.Name = "tblBottom"
        Me.tblBottom.Padding = New System.Windows.Forms.Padding(9, 8, 9, 9)
        Me.tblBottom.RowCount = 5
        Me.tblBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tblBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tblBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.tblBottom.Size = New System.Drawing.Size(900, 175)
        Me.tblBottom.TabIndex = 1
        '
        'lblOutputFolderLabel
        '
        Me.lblOutputFolderLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOutputFolderLabel.AutoSize = True
        Me.lblOutputFolderLabel.Name = "lblOutputFolderLabel"
        Me.lblOutputFolderLabel.TabIndex = 0
        Me.lblOutputFolderLabel.Text = "Output Folder:"
        '
        'lblOutputFolder
        '
        Me.lblOutputFolder.AutoEllipsis = True
        Me.lblOutputFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOutputFolder.Name = "lblOutputFolder"
        Me.lblOutputFolder.TabIndex = 2
        Me.lblOutputFolder.Text = "(Same as Source Folder)"
        Me.lblOutputFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOutputFolder.UseMnemonic = False
        '
        'btnProcess
        '
        Me.btnProcess.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnProcess.Margin = New System.Windows.Forms.Padding(24, 3, 3, 3)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(140, 40)
        Me.btnProcess.TabIndex = 4
        Me.btnProcess.Text = "Start Processing"
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'btnOutputBrowse
        '
        Me.btnOutputBrowse.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOutputBrowse.Margin = New System.Windows.Forms.Padding(3, 3, 9, 3)
        Me.btnOutputBrowse.Name = "btnOutputBrowse"
        Me.btnOutputBrowse.Size = New System.Drawing.Size(84, 28)
        Me.btnOutputBrowse.TabIndex = 1
        Me.btnOutputBrowse.Text = "Browse..."
        Me.btnOutputBrowse.UseVisualStyleBackColor = True
        '
        'chkOverwrite
        '
        Me.chkOverwrite.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.TabIndex = 3
        Me.chkOverwrite.Text = "Overwrite existing files"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'pbBatchProgress
        '
        Me.pbBatchProgress.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pbBatchProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbBatchProgress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pbBatchProgress.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.pbBatchProgress.Maximum = 100
        Me.pbBatchProgress.Minimum = 0
        Me.pbBatchProgress.Name = "pbBatchProgress"
        Me.pbBatchProgress.ProgressBarColor = System.Drawing.Color.Blue
        Me.pbBatchProgress.ProgressBarColor2 = System.Drawing.Color.Turquoise
        Me.pbBatchProgress.ProgressBarText = System.Drawing.Color.White
        Me.pbBatchProgress.ProgressBarText2 = System.Drawing.Color.Yellow
        Me.pbBatchProgress.TabIndex = 5
        Me.pbBatchProgress.Text1 = ""
        Me.pbBatchProgress.Text2 = ""
        Me.pbBatchProgress.Text3 = "Ready"
        Me.pbBatchProgress.Val1 = 0
        Me.pbBatchProgress.Val2 = 0
        Me.pbBatchProgress.Value = 0
        '
        'lblFormatLabel
        '
        Me.lblFormatLabel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFormatLabel.AutoSize = True
        Me.lblFormatLabel.Name = "lblFormatLabel"
        Me.lblFormatLabel.TabIndex = 6
        Me.lblFormatLabel.Text = "Output Format:"
        '
        'lblFormat
        '
        Me.lblFormat.AutoEllipsis = True
        Me.lblFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.TabIndex = 7
        Me.lblFormat.Text = ""
        Me.lblFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAddFiles
        '
        Me.btnAddFiles.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAddFiles.Margin = New System.Windows.Forms.Padding(3, 3, 9, 3)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Size = New System.Drawing.Size(84, 28)
        Me.btnAddFiles.TabIndex = 0
        Me.btnAddFiles.Text = "Add Files..."
        Me.btnAddFiles.UseVisualStyleBackColor = True
        '
        'lblDropHint
        '
        Me.lblDropHint.AutoEllipsis = True
        Me.lblDropHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDropHint.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblDropHint.Name = "lblDropHint"
        Me.lblDropHint.TabIndex = 8
        Me.lblDropHint.Text = "or drag files and folders onto this window"
        Me.lblDropHint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmBatch
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 575)
        Me.Controls.Add(Me.lvwFiles)
        Me.Controls.Add(Me.tblBottom)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBatch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Batch Processing"
        Me.tblBottom.ResumeLayout(False)
        Me.tblBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwFiles As ListView
    Friend WithEvents colFilename As ColumnHeader
    Friend WithEvents colExt As ColumnHeader
    Friend WithEvents colFormat As ColumnHeader
    Friend WithEvents colDuration As ColumnHeader
    Friend WithEvents colPath As ColumnHeader
    Friend WithEvents colStatus As ColumnHeader
    Friend WithEvents tblBottom As TableLayoutPanel
    Friend WithEvents chkOverwrite As CheckBox
    Friend WithEvents btnProcess As Button
    Friend WithEvents pbBatchProgress As AAP.PlayProgressBar
    Friend WithEvents lblOutputFolderLabel As Label
    Friend WithEvents lblOutputFolder As Label
    Friend WithEvents btnOutputBrowse As Button
    Friend WithEvents lblFormatLabel As Label
    Friend WithEvents lblFormat As Label
    Friend WithEvents btnAddFiles As Button
    Friend WithEvents lblDropHint As Label
End Class
