<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsBatchProcessing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopics = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopicSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopicTransform = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopicKeyShift = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopicOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopicMp3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopicMp3Vbr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlSourceContent = New System.Windows.Forms.Panel()
        Me.tblSourceInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSourceFormatLabel = New System.Windows.Forms.Label()
        Me.lblSourceFormatValue = New System.Windows.Forms.Label()
        Me.lblSourceTagLabel = New System.Windows.Forms.Label()
        Me.lblSourceTagValue = New System.Windows.Forms.Label()
        Me.lblSourceFile = New System.Windows.Forms.Label()
        Me.lblSourceLabel = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.pnlWaveContent = New System.Windows.Forms.Panel()
        Me.picWaveform = New System.Windows.Forms.PictureBox()
        Me.pnlPlaybackInfo = New System.Windows.Forms.Panel()
        Me.pbSource = New AAP.PlayProgressBar()
        Me.pnlPlayButtons = New System.Windows.Forms.Panel()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.pnlTransformContent = New System.Windows.Forms.Panel()
        Me.tblTransform = New System.Windows.Forms.TableLayoutPanel()
        Me.pbApplyProgress = New AAP.PlayProgressBar()
        Me.lblChannelsLabel = New System.Windows.Forms.Label()
        Me.lblChannelsValue = New System.Windows.Forms.Label()
        Me.btnChangeChannels = New System.Windows.Forms.Button()
        Me.flpFreqLabel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFreqLabel = New System.Windows.Forms.Label()
        Me.lblFreqSubLabel = New System.Windows.Forms.Label()
        Me.lblFreqValue = New System.Windows.Forms.Label()
        Me.btnChangePitch = New System.Windows.Forms.Button()
        Me.lblSpeedLabel = New System.Windows.Forms.Label()
        Me.lblSpeedValue = New System.Windows.Forms.Label()
        Me.btnChangeSpeed = New System.Windows.Forms.Button()
        Me.lblKeyMacroLabelRight = New System.Windows.Forms.Label()
        Me.lblKeyMacroValueRight = New System.Windows.Forms.Label()
        Me.btnChangeKeyMacro = New System.Windows.Forms.Button()
        Me.lblTempoLabel = New System.Windows.Forms.Label()
        Me.lblTempoValue = New System.Windows.Forms.Label()
        Me.btnChangeTimeStretch = New System.Windows.Forms.Button()
        Me.flpKeyLabel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblKeyLabel = New System.Windows.Forms.Label()
        Me.lblKeySubLabel = New System.Windows.Forms.Label()
        Me.lblKeyValue = New System.Windows.Forms.Label()
        Me.btnChangeKeyShift = New System.Windows.Forms.Button()
        Me.lblTransformLabel = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.lblPreviewLabel = New System.Windows.Forms.Label()
        Me.pnlPreviewWaveContent = New System.Windows.Forms.Panel()
        Me.picWaveformPreview = New System.Windows.Forms.PictureBox()
        Me.pnlPlaybackInfoPreview = New System.Windows.Forms.Panel()
        Me.pbPreview = New AAP.PlayProgressBar()
        Me.pbPreviewBuild = New AAP.PlayProgressBar()
        Me.pnlPlayButtonsPreview = New System.Windows.Forms.Panel()
        Me.btnPlayPreview = New System.Windows.Forms.Button()
        Me.btnStopPreview = New System.Windows.Forms.Button()
        Me.pnlOutputContent = New System.Windows.Forms.Panel()
        Me.pnlOutputPath = New System.Windows.Forms.Panel()
        Me.lblOutputFolder = New System.Windows.Forms.Label()
        Me.btnOutputBrowse = New System.Windows.Forms.Button()
        Me.pbSaveProgress = New AAP.PlayProgressBar()
        Me.pnlOutputOptions = New System.Windows.Forms.Panel()
        Me.btnChangeFormat = New System.Windows.Forms.Button()
        Me.lblCurrentFormat = New System.Windows.Forms.Label()
        Me.lblOutputLabel = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.toolTipTag = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTimeStretchLabelRight = New System.Windows.Forms.Label()
        Me.lblKeyShiftLabelRight = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.mnuMain.SuspendLayout()
        Me.tblMain.SuspendLayout()
        Me.pnlSourceContent.SuspendLayout()
        Me.tblSourceInfo.SuspendLayout()
        Me.pnlWaveContent.SuspendLayout()
        CType(Me.picWaveform, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPlaybackInfo.SuspendLayout()
        Me.pnlPlayButtons.SuspendLayout()
        Me.pnlTransformContent.SuspendLayout()
        Me.tblTransform.SuspendLayout()
        Me.flpFreqLabel.SuspendLayout()
        Me.flpKeyLabel.SuspendLayout()
        Me.pnlPreviewWaveContent.SuspendLayout()
        CType(Me.picWaveformPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPlaybackInfoPreview.SuspendLayout()
        Me.pnlPlayButtonsPreview.SuspendLayout()
        Me.pnlOutputContent.SuspendLayout()
        Me.pnlOutputPath.SuspendLayout()
        Me.pnlOutputOptions.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.mnuMain.Size = New System.Drawing.Size(1050, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileSep1, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileOpen.Text = "&Open File..."
        '
        'mnuFileSep1
        '
        Me.mnuFileSep1.Name = "mnuFileSep1"
        Me.mnuFileSep1.Size = New System.Drawing.Size(173, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsBatchProcessing})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(47, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsBatchProcessing
        '
        Me.mnuToolsBatchProcessing.Name = "mnuToolsBatchProcessing"
        Me.mnuToolsBatchProcessing.Size = New System.Drawing.Size(173, 22)
        Me.mnuToolsBatchProcessing.Text = "Batch &Processing..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTopics, Me.mnuHelpSeparator, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpTopics
        '
        Me.mnuHelpTopics.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTopicSource, Me.mnuHelpTopicTransform, Me.mnuHelpTopicKeyShift, Me.mnuHelpTopicOutput, Me.mnuHelpTopicMp3, Me.mnuHelpTopicMp3Vbr})
        Me.mnuHelpTopics.Name = "mnuHelpTopics"
        Me.mnuHelpTopics.Size = New System.Drawing.Size(142, 22)
        Me.mnuHelpTopics.Text = "&Topics"
        '
        'mnuHelpTopicSource
        '
        Me.mnuHelpTopicSource.Name = "mnuHelpTopicSource"
        Me.mnuHelpTopicSource.Size = New System.Drawing.Size(128, 22)
        Me.mnuHelpTopicSource.Text = "Source"
        '
        'mnuHelpTopicTransform
        '
        Me.mnuHelpTopicTransform.Name = "mnuHelpTopicTransform"
        Me.mnuHelpTopicTransform.Size = New System.Drawing.Size(128, 22)
        Me.mnuHelpTopicTransform.Text = "Transform"
        '
        'mnuHelpTopicKeyShift
        '
        Me.mnuHelpTopicKeyShift.Name = "mnuHelpTopicKeyShift"
        Me.mnuHelpTopicKeyShift.Size = New System.Drawing.Size(128, 22)
        Me.mnuHelpTopicKeyShift.Text = "KeyShift"
        '
        'mnuHelpTopicOutput
        '
        Me.mnuHelpTopicOutput.Name = "mnuHelpTopicOutput"
        Me.mnuHelpTopicOutput.Size = New System.Drawing.Size(128, 22)
        Me.mnuHelpTopicOutput.Text = "Output"
        '
        'mnuHelpTopicMp3
        '
        Me.mnuHelpTopicMp3.Name = "mnuHelpTopicMp3"
        Me.mnuHelpTopicMp3.Size = New System.Drawing.Size(128, 22)
        Me.mnuHelpTopicMp3.Text = "Mp3"
        '
        'mnuHelpTopicMp3Vbr
        '
        Me.mnuHelpTopicMp3Vbr.Name = "mnuHelpTopicMp3Vbr"
        Me.mnuHelpTopicMp3Vbr.Size = New System.Drawing.Size(128, 22)
        Me.mnuHelpTopicMp3Vbr.Text = "Mp3-VBR"
        '
        'mnuHelpSeparator
        '
        Me.mnuHelpSeparator.Name = "mnuHelpSeparator"
        Me.mnuHelpSeparator.Size = New System.Drawing.Size(139, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(142, 22)
        Me.mnuHelpAbout.Text = "&About AAP..."
        '
        'tblMain
        '
        Me.tblMain.ColumnCount = 3
        Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.tblMain.Controls.Add(Me.pnlSourceContent, 0, 0)
        Me.tblMain.Controls.Add(Me.btnBrowse, 2, 0)
        Me.tblMain.Controls.Add(Me.pnlWaveContent, 0, 1)
        Me.tblMain.Controls.Add(Me.pnlPlayButtons, 2, 1)
        Me.tblMain.Controls.Add(Me.pnlTransformContent, 0, 2)
        Me.tblMain.Controls.Add(Me.btnApply, 2, 2)
        Me.tblMain.Controls.Add(Me.lblPreviewLabel, 0, 3)
        Me.tblMain.Controls.Add(Me.pnlPreviewWaveContent, 0, 4)
        Me.tblMain.Controls.Add(Me.pnlPlayButtonsPreview, 2, 4)
        Me.tblMain.Controls.Add(Me.pnlOutputContent, 0, 5)
        Me.tblMain.Controls.Add(Me.btnSave, 2, 5)
        Me.tblMain.Controls.Add(Me.btnCancel, 2, 2)
        Me.tblMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMain.Location = New System.Drawing.Point(0, 24)
        Me.tblMain.Name = "tblMain"
        Me.tblMain.Padding = New System.Windows.Forms.Padding(5, 2, 5, 0)
        Me.tblMain.RowCount = 7
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 138.0!))
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 138.0!))
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMain.Size = New System.Drawing.Size(1050, 704)
        Me.tblMain.TabIndex = 1
        '
        'pnlSourceContent
        '
        Me.pnlSourceContent.Controls.Add(Me.tblSourceInfo)
        Me.pnlSourceContent.Controls.Add(Me.lblSourceFile)
        Me.pnlSourceContent.Controls.Add(Me.lblSourceLabel)
        Me.pnlSourceContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSourceContent.Location = New System.Drawing.Point(8, 5)
        Me.pnlSourceContent.Name = "pnlSourceContent"
        Me.pnlSourceContent.Size = New System.Drawing.Size(898, 77)
        Me.pnlSourceContent.TabIndex = 0
        '
        'tblSourceInfo
        '
        Me.tblSourceInfo.ColumnCount = 5
        Me.tblSourceInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.tblSourceInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblSourceInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tblSourceInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.tblSourceInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSourceInfo.Controls.Add(Me.lblSourceFormatLabel, 0, 0)
        Me.tblSourceInfo.Controls.Add(Me.lblSourceFormatValue, 1, 0)
        Me.tblSourceInfo.Controls.Add(Me.lblSourceTagLabel, 3, 0)
        Me.tblSourceInfo.Controls.Add(Me.lblSourceTagValue, 4, 0)
        Me.tblSourceInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblSourceInfo.Location = New System.Drawing.Point(0, 46)
        Me.tblSourceInfo.Name = "tblSourceInfo"
        Me.tblSourceInfo.Padding = New System.Windows.Forms.Padding(19, 0, 0, 0)
        Me.tblSourceInfo.RowCount = 1
        Me.tblSourceInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblSourceInfo.Size = New System.Drawing.Size(898, 31)
        Me.tblSourceInfo.TabIndex = 0
        '
        'lblSourceFormatLabel
        '
        Me.lblSourceFormatLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSourceFormatLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSourceFormatLabel.Location = New System.Drawing.Point(19, 0)
        Me.lblSourceFormatLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSourceFormatLabel.Name = "lblSourceFormatLabel"
        Me.lblSourceFormatLabel.Size = New System.Drawing.Size(82, 31)
        Me.lblSourceFormatLabel.TabIndex = 0
        Me.lblSourceFormatLabel.Text = "Format:"
        Me.lblSourceFormatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceFormatValue
        '
        Me.lblSourceFormatValue.AutoSize = True
        Me.lblSourceFormatValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSourceFormatValue.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSourceFormatValue.Location = New System.Drawing.Point(101, 0)
        Me.lblSourceFormatValue.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSourceFormatValue.Name = "lblSourceFormatValue"
        Me.lblSourceFormatValue.Size = New System.Drawing.Size(58, 31)
        Me.lblSourceFormatValue.TabIndex = 1
        Me.lblSourceFormatValue.Text = "Unknown"
        Me.lblSourceFormatValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceTagLabel
        '
        Me.lblSourceTagLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSourceTagLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSourceTagLabel.Location = New System.Drawing.Point(194, 0)
        Me.lblSourceTagLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSourceTagLabel.Name = "lblSourceTagLabel"
        Me.lblSourceTagLabel.Size = New System.Drawing.Size(47, 31)
        Me.lblSourceTagLabel.TabIndex = 2
        Me.lblSourceTagLabel.Text = "Tag:"
        Me.lblSourceTagLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceTagValue
        '
        Me.lblSourceTagValue.AutoSize = True
        Me.lblSourceTagValue.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblSourceTagValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSourceTagValue.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSourceTagValue.Location = New System.Drawing.Point(241, 0)
        Me.lblSourceTagValue.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSourceTagValue.Name = "lblSourceTagValue"
        Me.lblSourceTagValue.Size = New System.Drawing.Size(657, 31)
        Me.lblSourceTagValue.TabIndex = 3
        Me.lblSourceTagValue.Text = "None"
        Me.lblSourceTagValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceFile
        '
        Me.lblSourceFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSourceFile.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSourceFile.Location = New System.Drawing.Point(0, 18)
        Me.lblSourceFile.Name = "lblSourceFile"
        Me.lblSourceFile.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lblSourceFile.Size = New System.Drawing.Size(898, 28)
        Me.lblSourceFile.TabIndex = 1
        Me.lblSourceFile.Text = "(no file loaded)"
        Me.lblSourceFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSourceLabel
        '
        Me.lblSourceLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSourceLabel.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSourceLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.lblSourceLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblSourceLabel.Name = "lblSourceLabel"
        Me.lblSourceLabel.Size = New System.Drawing.Size(898, 18)
        Me.lblSourceLabel.TabIndex = 2
        Me.lblSourceLabel.Text = "SOURCE"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnBrowse.Location = New System.Drawing.Point(928, 14)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(117, 42)
        Me.btnBrowse.TabIndex = 0
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'pnlWaveContent
        '
        Me.pnlWaveContent.Controls.Add(Me.picWaveform)
        Me.pnlWaveContent.Controls.Add(Me.pnlPlaybackInfo)
        Me.pnlWaveContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWaveContent.Location = New System.Drawing.Point(24, 88)
        Me.pnlWaveContent.Margin = New System.Windows.Forms.Padding(19, 3, 3, 3)
        Me.pnlWaveContent.Name = "pnlWaveContent"
        Me.pnlWaveContent.Size = New System.Drawing.Size(882, 132)
        Me.pnlWaveContent.TabIndex = 1
        '
        'picWaveform
        '
        Me.picWaveform.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.picWaveform.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picWaveform.Location = New System.Drawing.Point(0, 0)
        Me.picWaveform.Name = "picWaveform"
        Me.picWaveform.Size = New System.Drawing.Size(882, 104)
        Me.picWaveform.TabIndex = 1
        Me.picWaveform.TabStop = False
        '
        'pnlPlaybackInfo
        '
        Me.pnlPlaybackInfo.Controls.Add(Me.pbSource)
        Me.pnlPlaybackInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPlaybackInfo.Location = New System.Drawing.Point(0, 104)
        Me.pnlPlaybackInfo.Name = "pnlPlaybackInfo"
        Me.pnlPlaybackInfo.Size = New System.Drawing.Size(882, 28)
        Me.pnlPlaybackInfo.TabIndex = 2
        '
        'pbSource
        '
        Me.pbSource.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.pbSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbSource.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.pbSource.Location = New System.Drawing.Point(0, 0)
        Me.pbSource.Maximum = 1000
        Me.pbSource.Minimum = 0
        Me.pbSource.Name = "pbSource"
        Me.pbSource.ProgressBarColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.pbSource.ProgressBarColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.pbSource.ProgressBarText = System.Drawing.Color.White
        Me.pbSource.ProgressBarText2 = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pbSource.Size = New System.Drawing.Size(882, 28)
        Me.pbSource.TabIndex = 0
        Me.pbSource.Text1 = Nothing
        Me.pbSource.Text2 = Nothing
        Me.pbSource.Text3 = Nothing
        Me.pbSource.Val1 = 0
        Me.pbSource.Val2 = 0
        Me.pbSource.Value = 0
        '
        'pnlPlayButtons
        '
        Me.pnlPlayButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPlayButtons.Controls.Add(Me.btnPlay)
        Me.pnlPlayButtons.Controls.Add(Me.btnStop)
        Me.pnlPlayButtons.Location = New System.Drawing.Point(928, 97)
        Me.pnlPlayButtons.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlPlayButtons.Name = "pnlPlayButtons"
        Me.pnlPlayButtons.Size = New System.Drawing.Size(117, 88)
        Me.pnlPlayButtons.TabIndex = 2
        '
        'btnPlay
        '
        Me.btnPlay.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPlay.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnPlay.Location = New System.Drawing.Point(0, 0)
        Me.btnPlay.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(117, 42)
        Me.btnPlay.TabIndex = 0
        Me.btnPlay.Text = "▶ Play"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnStop.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnStop.Location = New System.Drawing.Point(0, 46)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(117, 42)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "■ Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'pnlTransformContent
        '
        Me.pnlTransformContent.Controls.Add(Me.tblTransform)
        Me.pnlTransformContent.Controls.Add(Me.lblTransformLabel)
        Me.pnlTransformContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTransformContent.Location = New System.Drawing.Point(8, 226)
        Me.pnlTransformContent.Name = "pnlTransformContent"
        Me.pnlTransformContent.Size = New System.Drawing.Size(898, 184)
        Me.pnlTransformContent.TabIndex = 3
        '
        'tblTransform
        '
        Me.tblTransform.ColumnCount = 8
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTransform.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTransform.Controls.Add(Me.pbApplyProgress, 0, 4)
        Me.tblTransform.Controls.Add(Me.lblChannelsLabel, 0, 0)
        Me.tblTransform.Controls.Add(Me.lblChannelsValue, 2, 0)
        Me.tblTransform.Controls.Add(Me.btnChangeChannels, 1, 0)
        Me.tblTransform.Controls.Add(Me.flpFreqLabel, 0, 1)
        Me.tblTransform.Controls.Add(Me.lblFreqValue, 2, 1)
        Me.tblTransform.Controls.Add(Me.btnChangePitch, 1, 1)
        Me.tblTransform.Controls.Add(Me.lblSpeedLabel, 0, 2)
        Me.tblTransform.Controls.Add(Me.lblSpeedValue, 2, 2)
        Me.tblTransform.Controls.Add(Me.btnChangeSpeed, 1, 2)
        Me.tblTransform.Controls.Add(Me.lblKeyMacroLabelRight, 4, 0)
        Me.tblTransform.Controls.Add(Me.lblKeyMacroValueRight, 6, 0)
        Me.tblTransform.Controls.Add(Me.btnChangeKeyMacro, 5, 0)
        Me.tblTransform.Controls.Add(Me.lblTempoLabel, 4, 2)
        Me.tblTransform.Controls.Add(Me.lblTempoValue, 6, 2)
        Me.tblTransform.Controls.Add(Me.btnChangeTimeStretch, 5, 2)
        Me.tblTransform.Controls.Add(Me.flpKeyLabel, 4, 1)
        Me.tblTransform.Controls.Add(Me.lblKeyValue, 6, 1)
        Me.tblTransform.Controls.Add(Me.btnChangeKeyShift, 5, 1)
        Me.tblTransform.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTransform.Location = New System.Drawing.Point(0, 18)
        Me.tblTransform.Name = "tblTransform"
        Me.tblTransform.Padding = New System.Windows.Forms.Padding(19, 2, 0, 0)
        Me.tblTransform.RowCount = 5
        Me.tblTransform.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblTransform.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblTransform.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblTransform.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTransform.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblTransform.Size = New System.Drawing.Size(898, 166)
        Me.tblTransform.TabIndex = 0
        '
        'pbApplyProgress
        '
        Me.pbApplyProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbApplyProgress.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.tblTransform.SetColumnSpan(Me.pbApplyProgress, 8)
        Me.pbApplyProgress.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pbApplyProgress.Location = New System.Drawing.Point(19, 133)
        Me.pbApplyProgress.Margin = New System.Windows.Forms.Padding(0, 0, 0, 12)
        Me.pbApplyProgress.Maximum = 100
        Me.pbApplyProgress.Minimum = 0
        Me.pbApplyProgress.Name = "pbApplyProgress"
        Me.pbApplyProgress.ProgressBarColor = System.Drawing.Color.LimeGreen
        Me.pbApplyProgress.ProgressBarColor2 = System.Drawing.Color.LimeGreen
        Me.pbApplyProgress.ProgressBarText = System.Drawing.Color.Black
        Me.pbApplyProgress.ProgressBarText2 = System.Drawing.Color.Black
        Me.pbApplyProgress.Size = New System.Drawing.Size(879, 27)
        Me.pbApplyProgress.TabIndex = 0
        Me.pbApplyProgress.Text1 = Nothing
        Me.pbApplyProgress.Text2 = Nothing
        Me.pbApplyProgress.Text3 = Nothing
        Me.pbApplyProgress.Val1 = 0
        Me.pbApplyProgress.Val2 = 0
        Me.pbApplyProgress.Value = 0
        Me.pbApplyProgress.Visible = False
        '
        'lblChannelsLabel
        '
        Me.lblChannelsLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblChannelsLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblChannelsLabel.Location = New System.Drawing.Point(22, 2)
        Me.lblChannelsLabel.Name = "lblChannelsLabel"
        Me.lblChannelsLabel.Size = New System.Drawing.Size(117, 40)
        Me.lblChannelsLabel.TabIndex = 1
        Me.lblChannelsLabel.Text = "Channels:"
        Me.lblChannelsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblChannelsValue
        '
        Me.lblChannelsValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblChannelsValue.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.lblChannelsValue.Location = New System.Drawing.Point(238, 2)
        Me.lblChannelsValue.Name = "lblChannelsValue"
        Me.lblChannelsValue.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblChannelsValue.Size = New System.Drawing.Size(76, 40)
        Me.lblChannelsValue.TabIndex = 2
        Me.lblChannelsValue.Text = "Copy"
        Me.lblChannelsValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangeChannels
        '
        Me.btnChangeChannels.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangeChannels.Location = New System.Drawing.Point(145, 8)
        Me.btnChangeChannels.Name = "btnChangeChannels"
        Me.btnChangeChannels.Size = New System.Drawing.Size(87, 27)
        Me.btnChangeChannels.TabIndex = 2
        Me.btnChangeChannels.Text = "Change..."
        Me.btnChangeChannels.UseVisualStyleBackColor = True
        '
        'flpFreqLabel
        '
        Me.flpFreqLabel.AutoSize = True
        Me.flpFreqLabel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpFreqLabel.ColumnCount = 1
        Me.flpFreqLabel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.flpFreqLabel.Controls.Add(Me.lblFreqLabel, 0, 0)
        Me.flpFreqLabel.Controls.Add(Me.lblFreqSubLabel, 0, 1)
        Me.flpFreqLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpFreqLabel.Location = New System.Drawing.Point(22, 45)
        Me.flpFreqLabel.Name = "flpFreqLabel"
        Me.flpFreqLabel.RowCount = 2
        Me.flpFreqLabel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.flpFreqLabel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.flpFreqLabel.Size = New System.Drawing.Size(117, 34)
        Me.flpFreqLabel.TabIndex = 3
        '
        'lblFreqLabel
        '
        Me.lblFreqLabel.AutoSize = True
        Me.lblFreqLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblFreqLabel.Location = New System.Drawing.Point(0, 3)
        Me.lblFreqLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblFreqLabel.Name = "lblFreqLabel"
        Me.lblFreqLabel.Size = New System.Drawing.Size(37, 15)
        Me.lblFreqLabel.TabIndex = 0
        Me.lblFreqLabel.Text = "Pitch:"
        '
        'lblFreqSubLabel
        '
        Me.lblFreqSubLabel.AutoSize = True
        Me.lblFreqSubLabel.Font = New System.Drawing.Font("Segoe UI", 7.0!)
        Me.lblFreqSubLabel.ForeColor = System.Drawing.Color.Gray
        Me.lblFreqSubLabel.Location = New System.Drawing.Point(0, 18)
        Me.lblFreqSubLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.lblFreqSubLabel.Name = "lblFreqSubLabel"
        Me.lblFreqSubLabel.Size = New System.Drawing.Size(57, 12)
        Me.lblFreqSubLabel.TabIndex = 1
        Me.lblFreqSubLabel.Text = "(Sample Rate)"
        '
        'lblFreqValue
        '
        Me.lblFreqValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFreqValue.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.lblFreqValue.Location = New System.Drawing.Point(238, 42)
        Me.lblFreqValue.Name = "lblFreqValue"
        Me.lblFreqValue.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblFreqValue.Size = New System.Drawing.Size(76, 40)
        Me.lblFreqValue.TabIndex = 4
        Me.lblFreqValue.Text = "100.0%"
        Me.lblFreqValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangePitch
        '
        Me.btnChangePitch.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangePitch.Location = New System.Drawing.Point(145, 48)
        Me.btnChangePitch.Name = "btnChangePitch"
        Me.btnChangePitch.Size = New System.Drawing.Size(87, 27)
        Me.btnChangePitch.TabIndex = 2
        Me.btnChangePitch.Text = "Change..."
        Me.btnChangePitch.UseVisualStyleBackColor = True
        '
        'lblSpeedLabel
        '
        Me.lblSpeedLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSpeedLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblSpeedLabel.Location = New System.Drawing.Point(22, 82)
        Me.lblSpeedLabel.Name = "lblSpeedLabel"
        Me.lblSpeedLabel.Size = New System.Drawing.Size(117, 40)
        Me.lblSpeedLabel.TabIndex = 5
        Me.lblSpeedLabel.Text = "Speed:"
        Me.lblSpeedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpeedValue
        '
        Me.lblSpeedValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSpeedValue.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.lblSpeedValue.Location = New System.Drawing.Point(238, 82)
        Me.lblSpeedValue.Name = "lblSpeedValue"
        Me.lblSpeedValue.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblSpeedValue.Size = New System.Drawing.Size(76, 40)
        Me.lblSpeedValue.TabIndex = 6
        Me.lblSpeedValue.Text = "100.0%"
        Me.lblSpeedValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangeSpeed
        '
        Me.btnChangeSpeed.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangeSpeed.Location = New System.Drawing.Point(145, 88)
        Me.btnChangeSpeed.Name = "btnChangeSpeed"
        Me.btnChangeSpeed.Size = New System.Drawing.Size(87, 27)
        Me.btnChangeSpeed.TabIndex = 2
        Me.btnChangeSpeed.Text = "Change..."
        Me.btnChangeSpeed.UseVisualStyleBackColor = True
        '
        'lblKeyMacroLabelRight
        '
        Me.lblKeyMacroLabelRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblKeyMacroLabelRight.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblKeyMacroLabelRight.Location = New System.Drawing.Point(367, 2)
        Me.lblKeyMacroLabelRight.Name = "lblKeyMacroLabelRight"
        Me.lblKeyMacroLabelRight.Size = New System.Drawing.Size(117, 22)
        Me.lblKeyMacroLabelRight.TabIndex = 7
        Me.lblKeyMacroLabelRight.Text = "Key Shift:"
        Me.lblKeyMacroLabelRight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKeyMacroValueRight
        '
        Me.lblKeyMacroValueRight.AutoSize = True
        Me.lblKeyMacroValueRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblKeyMacroValueRight.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.lblKeyMacroValueRight.Location = New System.Drawing.Point(583, 2)
        Me.lblKeyMacroValueRight.Name = "lblKeyMacroValueRight"
        Me.lblKeyMacroValueRight.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblKeyMacroValueRight.Size = New System.Drawing.Size(117, 22)
        Me.lblKeyMacroValueRight.TabIndex = 8
        Me.lblKeyMacroValueRight.Text = "Original"
        Me.lblKeyMacroValueRight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangeKeyMacro
        '
        Me.btnChangeKeyMacro.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangeKeyMacro.Location = New System.Drawing.Point(490, 2)
        Me.btnChangeKeyMacro.Name = "btnChangeKeyMacro"
        Me.btnChangeKeyMacro.Size = New System.Drawing.Size(87, 27)
        Me.btnChangeKeyMacro.TabIndex = 9
        Me.btnChangeKeyMacro.Text = "Change..."
        Me.btnChangeKeyMacro.UseVisualStyleBackColor = True
        '
        'lblTempoLabel
        '
        Me.lblTempoLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTempoLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblTempoLabel.Location = New System.Drawing.Point(367, 42)
        Me.lblTempoLabel.Name = "lblTempoLabel"
        Me.lblTempoLabel.Size = New System.Drawing.Size(117, 22)
        Me.lblTempoLabel.TabIndex = 10
        Me.lblTempoLabel.Text = "Time Stretch:"
        Me.lblTempoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTempoValue
        '
        Me.lblTempoValue.AutoSize = True
        Me.lblTempoValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTempoValue.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.lblTempoValue.Location = New System.Drawing.Point(583, 42)
        Me.lblTempoValue.Name = "lblTempoValue"
        Me.lblTempoValue.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblTempoValue.Size = New System.Drawing.Size(117, 22)
        Me.lblTempoValue.TabIndex = 11
        Me.lblTempoValue.Text = "1.00x"
        Me.lblTempoValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangeTimeStretch
        '
        Me.btnChangeTimeStretch.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangeTimeStretch.Location = New System.Drawing.Point(490, 42)
        Me.btnChangeTimeStretch.Name = "btnChangeTimeStretch"
        Me.btnChangeTimeStretch.Size = New System.Drawing.Size(87, 27)
        Me.btnChangeTimeStretch.TabIndex = 12
        Me.btnChangeTimeStretch.Text = "Change..."
        Me.btnChangeTimeStretch.UseVisualStyleBackColor = True
        '
        'flpKeyLabel
        '
        Me.flpKeyLabel.AutoSize = True
        Me.flpKeyLabel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpKeyLabel.ColumnCount = 1
        Me.flpKeyLabel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.flpKeyLabel.Controls.Add(Me.lblKeyLabel, 0, 0)
        Me.flpKeyLabel.Controls.Add(Me.lblKeySubLabel, 0, 1)
        Me.flpKeyLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpKeyLabel.Location = New System.Drawing.Point(367, 82)
        Me.flpKeyLabel.Name = "flpKeyLabel"
        Me.flpKeyLabel.RowCount = 2
        Me.flpKeyLabel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.flpKeyLabel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.flpKeyLabel.Size = New System.Drawing.Size(117, 22)
        Me.flpKeyLabel.TabIndex = 13
        '
        'lblKeyLabel
        '
        Me.lblKeyLabel.AutoSize = True
        Me.lblKeyLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblKeyLabel.Location = New System.Drawing.Point(0, 3)
        Me.lblKeyLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblKeyLabel.Name = "lblKeyLabel"
        Me.lblKeyLabel.Size = New System.Drawing.Size(56, 15)
        Me.lblKeyLabel.TabIndex = 0
        Me.lblKeyLabel.Text = "Key Shift:"
        '
        'lblKeySubLabel
        '
        Me.lblKeySubLabel.AutoSize = True
        Me.lblKeySubLabel.Font = New System.Drawing.Font("Segoe UI", 7.0!)
        Me.lblKeySubLabel.ForeColor = System.Drawing.Color.Gray
        Me.lblKeySubLabel.Location = New System.Drawing.Point(0, 18)
        Me.lblKeySubLabel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.lblKeySubLabel.Name = "lblKeySubLabel"
        Me.lblKeySubLabel.Size = New System.Drawing.Size(56, 12)
        Me.lblKeySubLabel.TabIndex = 1
        Me.lblKeySubLabel.Text = "(Semitones)"
        '
        'lblKeyValue
        '
        Me.lblKeyValue.AutoSize = True
        Me.lblKeyValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblKeyValue.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.lblKeyValue.Location = New System.Drawing.Point(583, 82)
        Me.lblKeyValue.Name = "lblKeyValue"
        Me.lblKeyValue.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblKeyValue.Size = New System.Drawing.Size(117, 22)
        Me.lblKeyValue.TabIndex = 14
        Me.lblKeyValue.Text = "+ 0 st"
        Me.lblKeyValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangeKeyShift
        '
        Me.btnChangeKeyShift.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnChangeKeyShift.Location = New System.Drawing.Point(490, 82)
        Me.btnChangeKeyShift.Name = "btnChangeKeyShift"
        Me.btnChangeKeyShift.Size = New System.Drawing.Size(87, 27)
        Me.btnChangeKeyShift.TabIndex = 15
        Me.btnChangeKeyShift.Text = "Change..."
        Me.btnChangeKeyShift.UseVisualStyleBackColor = True
        '
        'lblTransformLabel
        '
        Me.lblTransformLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTransformLabel.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTransformLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.lblTransformLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblTransformLabel.Name = "lblTransformLabel"
        Me.lblTransformLabel.Size = New System.Drawing.Size(898, 18)
        Me.lblTransformLabel.TabIndex = 1
        Me.lblTransformLabel.Text = "TRANSFORM"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnApply.Location = New System.Drawing.Point(5, 413)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(117, 42)
        Me.btnApply.TabIndex = 3
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'lblPreviewLabel
        '
        Me.lblPreviewLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPreviewLabel.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPreviewLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.lblPreviewLabel.Location = New System.Drawing.Point(912, 413)
        Me.lblPreviewLabel.Name = "lblPreviewLabel"
        Me.lblPreviewLabel.Size = New System.Drawing.Size(13, 18)
        Me.lblPreviewLabel.TabIndex = 4
        Me.lblPreviewLabel.Text = "PREVIEW"
        '
        'pnlPreviewWaveContent
        '
        Me.pnlPreviewWaveContent.Controls.Add(Me.picWaveformPreview)
        Me.pnlPreviewWaveContent.Controls.Add(Me.pnlPlaybackInfoPreview)
        Me.pnlPreviewWaveContent.Controls.Add(Me.pbPreviewBuild)
        Me.pnlPreviewWaveContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreviewWaveContent.Location = New System.Drawing.Point(24, 444)
        Me.pnlPreviewWaveContent.Margin = New System.Windows.Forms.Padding(19, 3, 3, 3)
        Me.pnlPreviewWaveContent.Name = "pnlPreviewWaveContent"
        Me.pnlPreviewWaveContent.Size = New System.Drawing.Size(882, 132)
        Me.pnlPreviewWaveContent.TabIndex = 5
        '
        'picWaveformPreview
        '
        Me.picWaveformPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.picWaveformPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picWaveformPreview.Location = New System.Drawing.Point(0, 0)
        Me.picWaveformPreview.Name = "picWaveformPreview"
        Me.picWaveformPreview.Size = New System.Drawing.Size(882, 99)
        Me.picWaveformPreview.TabIndex = 1
        Me.picWaveformPreview.TabStop = False
        '
        'pnlPlaybackInfoPreview
        '
        Me.pnlPlaybackInfoPreview.Controls.Add(Me.pbPreview)
        Me.pnlPlaybackInfoPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPlaybackInfoPreview.Location = New System.Drawing.Point(0, 99)
        Me.pnlPlaybackInfoPreview.Name = "pnlPlaybackInfoPreview"
        Me.pnlPlaybackInfoPreview.Size = New System.Drawing.Size(882, 28)
        Me.pnlPlaybackInfoPreview.TabIndex = 2
        '
        'pbPreview
        '
        Me.pbPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.pbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbPreview.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.pbPreview.Location = New System.Drawing.Point(0, 0)
        Me.pbPreview.Maximum = 1000
        Me.pbPreview.Minimum = 0
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.ProgressBarColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.pbPreview.ProgressBarColor2 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.pbPreview.ProgressBarText = System.Drawing.Color.White
        Me.pbPreview.ProgressBarText2 = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pbPreview.Size = New System.Drawing.Size(882, 28)
        Me.pbPreview.TabIndex = 0
        Me.pbPreview.Text1 = Nothing
        Me.pbPreview.Text2 = Nothing
        Me.pbPreview.Text3 = Nothing
        Me.pbPreview.Val1 = 0
        Me.pbPreview.Val2 = 0
        Me.pbPreview.Value = 0
        '
        'pbPreviewBuild
        '
        Me.pbPreviewBuild.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.pbPreviewBuild.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbPreviewBuild.Location = New System.Drawing.Point(0, 127)
        Me.pbPreviewBuild.Maximum = 100
        Me.pbPreviewBuild.Minimum = 0
        Me.pbPreviewBuild.Name = "pbPreviewBuild"
        Me.pbPreviewBuild.ProgressBarColor = System.Drawing.Color.LimeGreen
        Me.pbPreviewBuild.ProgressBarColor2 = System.Drawing.Color.LimeGreen
        Me.pbPreviewBuild.ProgressBarText = System.Drawing.Color.White
        Me.pbPreviewBuild.ProgressBarText2 = System.Drawing.Color.Yellow
        Me.pbPreviewBuild.Size = New System.Drawing.Size(882, 5)
        Me.pbPreviewBuild.TabIndex = 3
        Me.pbPreviewBuild.Text1 = Nothing
        Me.pbPreviewBuild.Text2 = Nothing
        Me.pbPreviewBuild.Text3 = Nothing
        Me.pbPreviewBuild.Val1 = 0
        Me.pbPreviewBuild.Val2 = 0
        Me.pbPreviewBuild.Value = 0
        Me.pbPreviewBuild.Visible = False
        '
        'pnlPlayButtonsPreview
        '
        Me.pnlPlayButtonsPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPlayButtonsPreview.Controls.Add(Me.btnPlayPreview)
        Me.pnlPlayButtonsPreview.Controls.Add(Me.btnStopPreview)
        Me.pnlPlayButtonsPreview.Location = New System.Drawing.Point(928, 453)
        Me.pnlPlayButtonsPreview.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlPlayButtonsPreview.Name = "pnlPlayButtonsPreview"
        Me.pnlPlayButtonsPreview.Size = New System.Drawing.Size(117, 88)
        Me.pnlPlayButtonsPreview.TabIndex = 2
        '
        'btnPlayPreview
        '
        Me.btnPlayPreview.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnPlayPreview.Enabled = False
        Me.btnPlayPreview.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnPlayPreview.Location = New System.Drawing.Point(0, 0)
        Me.btnPlayPreview.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnPlayPreview.Name = "btnPlayPreview"
        Me.btnPlayPreview.Size = New System.Drawing.Size(117, 42)
        Me.btnPlayPreview.TabIndex = 0
        Me.btnPlayPreview.Text = "▶ Play"
        Me.btnPlayPreview.UseVisualStyleBackColor = True
        '
        'btnStopPreview
        '
        Me.btnStopPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnStopPreview.Enabled = False
        Me.btnStopPreview.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnStopPreview.Location = New System.Drawing.Point(0, 46)
        Me.btnStopPreview.Name = "btnStopPreview"
        Me.btnStopPreview.Size = New System.Drawing.Size(117, 42)
        Me.btnStopPreview.TabIndex = 1
        Me.btnStopPreview.Text = "■ Stop"
        Me.btnStopPreview.UseVisualStyleBackColor = True
        '
        'pnlOutputContent
        '
        Me.pnlOutputContent.Controls.Add(Me.pnlOutputPath)
        Me.pnlOutputContent.Controls.Add(Me.pnlOutputOptions)
        Me.pnlOutputContent.Controls.Add(Me.lblOutputLabel)
        Me.pnlOutputContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOutputContent.Location = New System.Drawing.Point(8, 582)
        Me.pnlOutputContent.Name = "pnlOutputContent"
        Me.pnlOutputContent.Size = New System.Drawing.Size(898, 77)
        Me.pnlOutputContent.TabIndex = 6
        '
        'pnlOutputPath
        '
        Me.pnlOutputPath.Controls.Add(Me.lblOutputFolder)
        Me.pnlOutputPath.Controls.Add(Me.btnOutputBrowse)
        Me.pnlOutputPath.Controls.Add(Me.pbSaveProgress)
        Me.pnlOutputPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlOutputPath.Location = New System.Drawing.Point(0, 48)
        Me.pnlOutputPath.Name = "pnlOutputPath"
        Me.pnlOutputPath.Padding = New System.Windows.Forms.Padding(19, 0, 0, 0)
        Me.pnlOutputPath.Size = New System.Drawing.Size(898, 29)
        Me.pnlOutputPath.TabIndex = 0
        '
        'lblOutputFolder
        '
        Me.lblOutputFolder.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblOutputFolder.Location = New System.Drawing.Point(117, 5)
        Me.lblOutputFolder.Name = "lblOutputFolder"
        Me.lblOutputFolder.Size = New System.Drawing.Size(467, 17)
        Me.lblOutputFolder.TabIndex = 0
        Me.lblOutputFolder.Text = "(same as source)"
        Me.lblOutputFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOutputBrowse
        '
        Me.btnOutputBrowse.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnOutputBrowse.Location = New System.Drawing.Point(19, 0)
        Me.btnOutputBrowse.Name = "btnOutputBrowse"
        Me.btnOutputBrowse.Size = New System.Drawing.Size(87, 27)
        Me.btnOutputBrowse.TabIndex = 0
        Me.btnOutputBrowse.Text = "Folder..."
        Me.btnOutputBrowse.UseVisualStyleBackColor = True
        '
        'pbSaveProgress
        '
        Me.pbSaveProgress.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.pbSaveProgress.Dock = System.Windows.Forms.DockStyle.Right
        Me.pbSaveProgress.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Bold)
        Me.pbSaveProgress.Location = New System.Drawing.Point(373, 0)
        Me.pbSaveProgress.Maximum = 100
        Me.pbSaveProgress.Minimum = 0
        Me.pbSaveProgress.Name = "pbSaveProgress"
        Me.pbSaveProgress.ProgressBarColor = System.Drawing.Color.LimeGreen
        Me.pbSaveProgress.ProgressBarColor2 = System.Drawing.Color.LimeGreen
        Me.pbSaveProgress.ProgressBarText = System.Drawing.Color.Black
        Me.pbSaveProgress.ProgressBarText2 = System.Drawing.Color.Black
        Me.pbSaveProgress.Size = New System.Drawing.Size(525, 29)
        Me.pbSaveProgress.TabIndex = 1
        Me.pbSaveProgress.Text1 = Nothing
        Me.pbSaveProgress.Text2 = Nothing
        Me.pbSaveProgress.Text3 = Nothing
        Me.pbSaveProgress.Val1 = 0
        Me.pbSaveProgress.Val2 = 0
        Me.pbSaveProgress.Value = 0
        Me.pbSaveProgress.Visible = False
        '
        'pnlOutputOptions
        '
        Me.pnlOutputOptions.Controls.Add(Me.btnChangeFormat)
        Me.pnlOutputOptions.Controls.Add(Me.lblCurrentFormat)
        Me.pnlOutputOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOutputOptions.Location = New System.Drawing.Point(0, 18)
        Me.pnlOutputOptions.Name = "pnlOutputOptions"
        Me.pnlOutputOptions.Padding = New System.Windows.Forms.Padding(19, 0, 0, 0)
        Me.pnlOutputOptions.Size = New System.Drawing.Size(898, 30)
        Me.pnlOutputOptions.TabIndex = 1
        '
        'btnChangeFormat
        '
        Me.btnChangeFormat.Location = New System.Drawing.Point(19, 0)
        Me.btnChangeFormat.Name = "btnChangeFormat"
        Me.btnChangeFormat.Size = New System.Drawing.Size(87, 27)
        Me.btnChangeFormat.TabIndex = 2
        Me.btnChangeFormat.Text = "Change..."
        Me.btnChangeFormat.UseVisualStyleBackColor = True
        '
        'lblCurrentFormat
        '
        Me.lblCurrentFormat.AutoSize = True
        Me.lblCurrentFormat.Location = New System.Drawing.Point(117, 5)
        Me.lblCurrentFormat.Name = "lblCurrentFormat"
        Me.lblCurrentFormat.Size = New System.Drawing.Size(123, 15)
        Me.lblCurrentFormat.TabIndex = 3
        Me.lblCurrentFormat.Text = "MP3 160 kbps (Mono)"
        '
        'lblOutputLabel
        '
        Me.lblOutputLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOutputLabel.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblOutputLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.lblOutputLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblOutputLabel.Name = "lblOutputLabel"
        Me.lblOutputLabel.Size = New System.Drawing.Size(898, 18)
        Me.lblOutputLabel.TabIndex = 2
        Me.lblOutputLabel.Text = "OUTPUT"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(928, 591)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(117, 42)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.DarkRed
        Me.btnCancel.Location = New System.Drawing.Point(928, 366)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 42)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False
        '
        'lblTimeStretchLabelRight
        '
        Me.lblTimeStretchLabelRight.Location = New System.Drawing.Point(0, 0)
        Me.lblTimeStretchLabelRight.Name = "lblTimeStretchLabelRight"
        Me.lblTimeStretchLabelRight.Size = New System.Drawing.Size(100, 23)
        Me.lblTimeStretchLabelRight.TabIndex = 0
        '
        'lblKeyShiftLabelRight
        '
        Me.lblKeyShiftLabelRight.Location = New System.Drawing.Point(0, 0)
        Me.lblKeyShiftLabelRight.Name = "lblKeyShiftLabelRight"
        Me.lblKeyShiftLabelRight.Size = New System.Drawing.Size(100, 23)
        Me.lblKeyShiftLabelRight.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 728)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1050, 22)
        Me.StatusStrip1.TabIndex = 2
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(39, 17)
        Me.tsslStatus.Text = "Ready"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Audio Files|*.mp3;*.wav;*.wma;*.flac;*.ogg;*.opus;*.aac;*.m4a|All Files|*.*"
        Me.OpenFileDialog1.Title = "Select Audio File"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Select output folder"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1050, 750)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.mnuMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(814, 629)
        Me.Name = "frmMain"
        Me.Text = "AMPS Audio Pipeline"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tblMain.ResumeLayout(False)
        Me.pnlSourceContent.ResumeLayout(False)
        Me.tblSourceInfo.ResumeLayout(False)
        Me.tblSourceInfo.PerformLayout()
        Me.pnlWaveContent.ResumeLayout(False)
        CType(Me.picWaveform, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPlaybackInfo.ResumeLayout(False)
        Me.pnlPlayButtons.ResumeLayout(False)
        Me.pnlTransformContent.ResumeLayout(False)
        Me.tblTransform.ResumeLayout(False)
        Me.tblTransform.PerformLayout()
        Me.flpFreqLabel.ResumeLayout(False)
        Me.flpFreqLabel.PerformLayout()
        Me.flpKeyLabel.ResumeLayout(False)
        Me.flpKeyLabel.PerformLayout()
        Me.pnlPreviewWaveContent.ResumeLayout(False)
        CType(Me.picWaveformPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPlaybackInfoPreview.ResumeLayout(False)
        Me.pnlPlayButtonsPreview.ResumeLayout(False)
        Me.pnlOutputContent.ResumeLayout(False)
        Me.pnlOutputPath.ResumeLayout(False)
        Me.pnlOutputOptions.ResumeLayout(False)
        Me.pnlOutputOptions.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsBatchProcessing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopicSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopicTransform As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopicKeyShift As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopicOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopicMp3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopicMp3Vbr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tblMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSourceContent As System.Windows.Forms.Panel
    Friend WithEvents lblSourceLabel As System.Windows.Forms.Label
    Friend WithEvents lblSourceFile As System.Windows.Forms.Label
    Friend WithEvents tblSourceInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSourceFormatLabel As System.Windows.Forms.Label
    Friend WithEvents lblSourceFormatValue As System.Windows.Forms.Label
    Friend WithEvents lblSourceTagLabel As System.Windows.Forms.Label
    Friend WithEvents lblSourceTagValue As System.Windows.Forms.Label
    Friend WithEvents toolTipTag As System.Windows.Forms.ToolTip
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlWaveContent As System.Windows.Forms.Panel
    Friend WithEvents picWaveform As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPlaybackInfo As System.Windows.Forms.Panel
    Friend WithEvents pbSource As PlayProgressBar
    Friend WithEvents pnlPlayButtons As System.Windows.Forms.Panel
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents pnlTransformContent As System.Windows.Forms.Panel
    Friend WithEvents lblTransformLabel As System.Windows.Forms.Label
    Friend WithEvents tblTransform As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblChannelsLabel As System.Windows.Forms.Label
    Friend WithEvents lblChannelsValue As System.Windows.Forms.Label
    Friend WithEvents btnChangeChannels As System.Windows.Forms.Button
    Friend WithEvents btnChangePitch As System.Windows.Forms.Button
    Friend WithEvents btnChangeSpeed As System.Windows.Forms.Button
    Friend WithEvents lblKeyMacroLabelRight As System.Windows.Forms.Label
    Friend WithEvents lblKeyMacroValueRight As System.Windows.Forms.Label
    Friend WithEvents btnChangeKeyMacro As System.Windows.Forms.Button
    Friend WithEvents lblTimeStretchLabelRight As System.Windows.Forms.Label
    Friend WithEvents btnChangeTimeStretch As System.Windows.Forms.Button
    Friend WithEvents lblKeyShiftLabelRight As System.Windows.Forms.Label
    Friend WithEvents btnChangeKeyShift As System.Windows.Forms.Button
    Friend WithEvents flpFreqLabel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFreqSubLabel As System.Windows.Forms.Label
    Friend WithEvents flpKeyLabel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblKeySubLabel As System.Windows.Forms.Label
    Friend WithEvents lblFreqLabel As System.Windows.Forms.Label
    Friend WithEvents lblSpeedLabel As System.Windows.Forms.Label
    Friend WithEvents lblSpeedValue As System.Windows.Forms.Label
    Friend WithEvents lblFreqValue As System.Windows.Forms.Label
    Friend WithEvents lblTempoLabel As System.Windows.Forms.Label
    Friend WithEvents lblTempoValue As System.Windows.Forms.Label
    Friend WithEvents lblKeyLabel As System.Windows.Forms.Label
    Friend WithEvents lblKeyValue As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblPreviewLabel As System.Windows.Forms.Label
    Friend WithEvents pnlPreviewWaveContent As System.Windows.Forms.Panel
    Friend WithEvents picWaveformPreview As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPlaybackInfoPreview As System.Windows.Forms.Panel
    Friend WithEvents pbPreview As PlayProgressBar
    Friend WithEvents pbPreviewBuild As PlayProgressBar
    Friend WithEvents pbApplyProgress As PlayProgressBar
    Friend WithEvents pbSaveProgress As PlayProgressBar
    Friend WithEvents pnlPlayButtonsPreview As System.Windows.Forms.Panel
    Friend WithEvents btnPlayPreview As System.Windows.Forms.Button
    Friend WithEvents btnStopPreview As System.Windows.Forms.Button
    Friend WithEvents pnlOutputContent As System.Windows.Forms.Panel
    Friend WithEvents lblOutputLabel As System.Windows.Forms.Label
    Friend WithEvents pnlOutputOptions As System.Windows.Forms.Panel
    Friend WithEvents btnChangeFormat As System.Windows.Forms.Button
    Friend WithEvents lblCurrentFormat As System.Windows.Forms.Label
    Friend WithEvents pnlOutputPath As System.Windows.Forms.Panel
    Friend WithEvents btnOutputBrowse As System.Windows.Forms.Button
    Friend WithEvents lblOutputFolder As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog

End Class
