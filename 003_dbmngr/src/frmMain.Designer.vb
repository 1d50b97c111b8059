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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        MenuStrip1 = New MenuStrip()
        FToolStripMenuItem = New ToolStripMenuItem()
        mnuFileLaunch = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        mnuFileExit = New ToolStripMenuItem()
        EditToolStripMenuItem = New ToolStripMenuItem()
        mnuEditCreate = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        mnuEditRemove = New ToolStripMenuItem()
        ViewToolStripMenuItem = New ToolStripMenuItem()
        mnuViewAll = New ToolStripMenuItem()
        LanguageToolStripMenuItem = New ToolStripMenuItem()
        mnuLangEng = New ToolStripMenuItem()
        mnuLangHeb = New ToolStripMenuItem()
        HelpToolStripMenuItem = New ToolStripMenuItem()
        mnuHelpAbout = New ToolStripMenuItem()
        cmdNewDb = New Button()
        cmdChangeDB = New Button()
        cmdLaunch = New Button()
        grpLibrary = New GroupBox()
        txtActive = New TextBox()
        lblLine = New Label()
        lblWarning = New Label()
        cmdRepair = New Button()
        lblDataInfo = New Label()
        cmdClose = New Button()
        MenuStrip1.SuspendLayout()
        grpLibrary.SuspendLayout()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Items.AddRange(New ToolStripItem() {FToolStripMenuItem, EditToolStripMenuItem, ViewToolStripMenuItem, LanguageToolStripMenuItem, HelpToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Padding = New Padding(9, 3, 0, 3)
        MenuStrip1.Size = New Size(730, 25)
        MenuStrip1.TabIndex = 0
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' FToolStripMenuItem
        ' 
        FToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuFileLaunch, ToolStripSeparator1, mnuFileExit})
        FToolStripMenuItem.Name = "FToolStripMenuItem"
        FToolStripMenuItem.Size = New Size(37, 19)
        FToolStripMenuItem.Text = "File"
        ' 
        ' mnuFileLaunch
        ' 
        mnuFileLaunch.Name = "mnuFileLaunch"
        mnuFileLaunch.Size = New Size(148, 22)
        mnuFileLaunch.Text = "Launch AMPS"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(145, 6)
        ' 
        ' mnuFileExit
        ' 
        mnuFileExit.Name = "mnuFileExit"
        mnuFileExit.Size = New Size(148, 22)
        mnuFileExit.Text = "Exit"
        ' 
        ' EditToolStripMenuItem
        ' 
        EditToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuEditCreate, ToolStripSeparator2, mnuEditRemove})
        EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        EditToolStripMenuItem.Size = New Size(39, 19)
        EditToolStripMenuItem.Text = "Edit"
        ' 
        ' mnuEditCreate
        ' 
        mnuEditCreate.Name = "mnuEditCreate"
        mnuEditCreate.Size = New Size(169, 22)
        mnuEditCreate.Text = "Create new library"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(166, 6)
        ' 
        ' mnuEditRemove
        ' 
        mnuEditRemove.Name = "mnuEditRemove"
        mnuEditRemove.Size = New Size(169, 22)
        mnuEditRemove.Text = "Remove Library"
        ' 
        ' ViewToolStripMenuItem
        ' 
        ViewToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuViewAll})
        ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        ViewToolStripMenuItem.Size = New Size(44, 19)
        ViewToolStripMenuItem.Text = "View"
        ' 
        ' mnuViewAll
        ' 
        mnuViewAll.Name = "mnuViewAll"
        mnuViewAll.Size = New Size(167, 22)
        mnuViewAll.Text = "Show all columns"
        ' 
        ' LanguageToolStripMenuItem
        ' 
        LanguageToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuLangEng, mnuLangHeb})
        LanguageToolStripMenuItem.Name = "LanguageToolStripMenuItem"
        LanguageToolStripMenuItem.Size = New Size(71, 19)
        LanguageToolStripMenuItem.Text = "Language"
        LanguageToolStripMenuItem.Visible = False
        ' 
        ' mnuLangEng
        ' 
        mnuLangEng.Name = "mnuLangEng"
        mnuLangEng.Size = New Size(115, 22)
        mnuLangEng.Text = "English"
        ' 
        ' mnuLangHeb
        ' 
        mnuLangHeb.Name = "mnuLangHeb"
        mnuLangHeb.Size = New Size(115, 22)
        mnuLangHeb.Text = "Hebrew"
        ' 
        ' HelpToolStripMenuItem
        ' 
        HelpToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuHelpAbout})
        HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        HelpToolStripMenuItem.Size = New Size(44, 19)
        HelpToolStripMenuItem.Text = "Help"
        ' 
        ' mnuHelpAbout
        ' 
        mnuHelpAbout.Name = "mnuHelpAbout"
        mnuHelpAbout.Size = New Size(107, 22)
        mnuHelpAbout.Text = "About"
        ' 
        ' cmdNewDb
        ' 
        cmdNewDb.Location = New Point(531, 42)
        cmdNewDb.Margin = New Padding(4)
        cmdNewDb.Name = "cmdNewDb"
        cmdNewDb.Size = New Size(177, 46)
        cmdNewDb.TabIndex = 0
        cmdNewDb.Text = "New"
        cmdNewDb.UseVisualStyleBackColor = True
        ' 
        ' cmdChangeDB
        ' 
        cmdChangeDB.Location = New Point(531, 183)
        cmdChangeDB.Margin = New Padding(4)
        cmdChangeDB.Name = "cmdChangeDB"
        cmdChangeDB.Size = New Size(177, 46)
        cmdChangeDB.TabIndex = 2
        cmdChangeDB.Text = "Change"
        cmdChangeDB.UseVisualStyleBackColor = True
        ' 
        ' cmdLaunch
        ' 
        cmdLaunch.Location = New Point(531, 110)
        cmdLaunch.Margin = New Padding(4)
        cmdLaunch.Name = "cmdLaunch"
        cmdLaunch.Size = New Size(177, 46)
        cmdLaunch.TabIndex = 1
        cmdLaunch.Text = "Launch AMPS"
        cmdLaunch.UseVisualStyleBackColor = True
        ' 
        ' grpLibrary
        ' 
        grpLibrary.Controls.Add(txtActive)
        grpLibrary.FlatStyle = FlatStyle.Flat
        grpLibrary.Location = New Point(35, 94)
        grpLibrary.Margin = New Padding(4)
        grpLibrary.Name = "grpLibrary"
        grpLibrary.Padding = New Padding(4)
        grpLibrary.Size = New Size(441, 69)
        grpLibrary.TabIndex = 6
        grpLibrary.TabStop = False
        grpLibrary.Text = "Active Library Database"
        ' 
        ' txtActive
        ' 
        txtActive.BackColor = SystemColors.Window
        txtActive.BorderStyle = BorderStyle.None
        txtActive.Location = New Point(8, 29)
        txtActive.Margin = New Padding(4)
        txtActive.Name = "txtActive"
        txtActive.ReadOnly = True
        txtActive.Size = New Size(426, 22)
        txtActive.TabIndex = 0
        txtActive.TabStop = False
        ' 
        ' lblLine
        ' 
        lblLine.Location = New Point(0, 0)
        lblLine.Name = "lblLine"
        lblLine.Size = New Size(100, 23)
        lblLine.TabIndex = 0
        ' 
        ' lblWarning
        ' 
        lblWarning.AutoSize = True
        lblWarning.Location = New Point(39, 167)
        lblWarning.Name = "lblWarning"
        lblWarning.Size = New Size(69, 21)
        lblWarning.TabIndex = 9
        lblWarning.Text = "Warning"
        ' 
        ' cmdRepair
        ' 
        cmdRepair.Location = New Point(35, 357)
        cmdRepair.Margin = New Padding(4)
        cmdRepair.Name = "cmdRepair"
        cmdRepair.Size = New Size(283, 46)
        cmdRepair.TabIndex = 3
        cmdRepair.Text = "Compact & Repair"
        cmdRepair.UseMnemonic = False
        cmdRepair.UseVisualStyleBackColor = True
        ' 
        ' lblDataInfo
        ' 
        lblDataInfo.AutoSize = True
        lblDataInfo.Location = New Point(39, 196)
        lblDataInfo.Name = "lblDataInfo"
        lblDataInfo.Size = New Size(105, 21)
        lblDataInfo.TabIndex = 11
        lblDataInfo.Text = "Database Info"
        ' 
        ' cmdClose
        ' 
        cmdClose.Location = New Point(531, 357)
        cmdClose.Margin = New Padding(4)
        cmdClose.Name = "cmdClose"
        cmdClose.Size = New Size(177, 46)
        cmdClose.TabIndex = 4
        cmdClose.Text = "Close"
        cmdClose.UseVisualStyleBackColor = True
        ' 
        ' frmMain
        ' 
        AutoScaleDimensions = New SizeF(9F, 21F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(730, 449)
        Controls.Add(cmdClose)
        Controls.Add(lblDataInfo)
        Controls.Add(cmdRepair)
        Controls.Add(lblWarning)
        Controls.Add(grpLibrary)
        Controls.Add(cmdChangeDB)
        Controls.Add(cmdNewDb)
        Controls.Add(cmdLaunch)
        Controls.Add(MenuStrip1)
        Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(177))
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MainMenuStrip = MenuStrip1
        Margin = New Padding(4)
        MaximizeBox = False
        MaximumSize = New Size(746, 488)
        MinimizeBox = False
        MinimumSize = New Size(746, 488)
        Name = "frmMain"
        RightToLeftLayout = True
        Text = "AMPS Database Manager"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        grpLibrary.ResumeLayout(False)
        grpLibrary.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuFileExit As ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuEditRemove As ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuViewAll As ToolStripMenuItem
    Friend WithEvents LanguageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuLangEng As ToolStripMenuItem
    Friend WithEvents mnuLangHeb As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As ToolStripMenuItem
    Friend WithEvents cmdLaunch As Button
    Friend WithEvents mnuFileLaunch As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents grpLibrary As GroupBox
    Friend WithEvents txtActive As TextBox
    Friend WithEvents cmdNewDb As Button
    Friend WithEvents cmdChangeDB As Button
    Friend WithEvents mnuEditCreate As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents lblWarning As Label
    Friend WithEvents lblLine As Label
    Friend WithEvents cmdRepair As Button
    Friend WithEvents lblDataInfo As Label
    Friend WithEvents cmdClose As Button

End Class
