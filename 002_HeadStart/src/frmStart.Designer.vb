<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.cmdLanguageEN = New System.Windows.Forms.Button()
        Me.cmdLanguageHE = New System.Windows.Forms.Button()
        Me.cmdLaunchAMPS = New System.Windows.Forms.Button()
        Me.cmdLaunchAMPSSkip = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblTopLine = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.lblDatabaseSettins = New System.Windows.Forms.Label()
        Me.lblSystemSettings = New System.Windows.Forms.Label()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.cmdNewDb = New System.Windows.Forms.Button()
        Me.cmdChangeDB = New System.Windows.Forms.Button()
        Me.chkMultiLanguage = New System.Windows.Forms.CheckBox()
        Me.chkVMM = New System.Windows.Forms.CheckBox()
        Me.lblDatabaseMissing = New System.Windows.Forms.Label()
        Me.lblMusicPaths = New System.Windows.Forms.Label()
        Me.cmdEditPaths = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdLanguageEN
        '
        Me.cmdLanguageEN.Location = New System.Drawing.Point(12, 12)
        Me.cmdLanguageEN.Name = "cmdLanguageEN"
        Me.cmdLanguageEN.Size = New System.Drawing.Size(84, 30)
        Me.cmdLanguageEN.TabIndex = 0
        Me.cmdLanguageEN.Text = "English"
        Me.cmdLanguageEN.UseVisualStyleBackColor = True
        '
        'cmdLanguageHE
        '
        Me.cmdLanguageHE.Location = New System.Drawing.Point(401, 12)
        Me.cmdLanguageHE.Name = "cmdLanguageHE"
        Me.cmdLanguageHE.Size = New System.Drawing.Size(84, 30)
        Me.cmdLanguageHE.TabIndex = 1
        Me.cmdLanguageHE.Text = "Hebrew"
        Me.cmdLanguageHE.UseVisualStyleBackColor = True
        '
        'cmdLaunchAMPS
        '
        Me.cmdLaunchAMPS.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLaunchAMPS.Location = New System.Drawing.Point(90, 420)
        Me.cmdLaunchAMPS.Name = "cmdLaunchAMPS"
        Me.cmdLaunchAMPS.Size = New System.Drawing.Size(317, 45)
        Me.cmdLaunchAMPS.TabIndex = 17
        Me.cmdLaunchAMPS.Text = "Launch AMPS4.exe"
        Me.cmdLaunchAMPS.UseVisualStyleBackColor = True
        '
        'cmdLaunchAMPSSkip
        '
        Me.cmdLaunchAMPSSkip.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLaunchAMPSSkip.Location = New System.Drawing.Point(90, 480)
        Me.cmdLaunchAMPSSkip.Name = "cmdLaunchAMPSSkip"
        Me.cmdLaunchAMPSSkip.Size = New System.Drawing.Size(317, 45)
        Me.cmdLaunchAMPSSkip.TabIndex = 18
        Me.cmdLaunchAMPSSkip.Text = "Launch AMPS4.exe /skipvmm"
        Me.cmdLaunchAMPSSkip.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(206, 574)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(84, 30)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblTopLine
        '
        Me.lblTopLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTopLine.Location = New System.Drawing.Point(10, 67)
        Me.lblTopLine.Name = "lblTopLine"
        Me.lblTopLine.Size = New System.Drawing.Size(469, 2)
        Me.lblTopLine.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(10, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(469, 2)
        Me.Label1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(10, 310)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(469, 2)
        Me.Label2.TabIndex = 5
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Location = New System.Drawing.Point(14, 188)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(63, 17)
        Me.lblDatabase.TabIndex = 6
        Me.lblDatabase.Text = "Database"
        '
        'lblDatabaseSettins
        '
        Me.lblDatabaseSettins.AutoSize = True
        Me.lblDatabaseSettins.Location = New System.Drawing.Point(14, 322)
        Me.lblDatabaseSettins.Name = "lblDatabaseSettins"
        Me.lblDatabaseSettins.Size = New System.Drawing.Size(113, 17)
        Me.lblDatabaseSettins.TabIndex = 7
        Me.lblDatabaseSettins.Text = "Database Settings"
        '
        'lblSystemSettings
        '
        Me.lblSystemSettings.AutoSize = True
        Me.lblSystemSettings.Location = New System.Drawing.Point(14, 80)
        Me.lblSystemSettings.Name = "lblSystemSettings"
        Me.lblSystemSettings.Size = New System.Drawing.Size(99, 17)
        Me.lblSystemSettings.TabIndex = 8
        Me.lblSystemSettings.Text = "System Settings"
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabaseName.Location = New System.Drawing.Point(17, 220)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(71, 17)
        Me.lblDatabaseName.TabIndex = 9
        Me.lblDatabaseName.Text = "MyLibrary"
        '
        'cmdNewDb
        '
        Me.cmdNewDb.Location = New System.Drawing.Point(395, 213)
        Me.cmdNewDb.Name = "cmdNewDb"
        Me.cmdNewDb.Size = New System.Drawing.Size(84, 30)
        Me.cmdNewDb.TabIndex = 10
        Me.cmdNewDb.Text = "New"
        Me.cmdNewDb.UseVisualStyleBackColor = True
        '
        'cmdChangeDB
        '
        Me.cmdChangeDB.Location = New System.Drawing.Point(395, 249)
        Me.cmdChangeDB.Name = "cmdChangeDB"
        Me.cmdChangeDB.Size = New System.Drawing.Size(84, 30)
        Me.cmdChangeDB.TabIndex = 11
        Me.cmdChangeDB.Text = "Change"
        Me.cmdChangeDB.UseVisualStyleBackColor = True
        '
        'chkMultiLanguage
        '
        Me.chkMultiLanguage.AutoSize = True
        Me.chkMultiLanguage.Location = New System.Drawing.Point(17, 110)
        Me.chkMultiLanguage.Name = "chkMultiLanguage"
        Me.chkMultiLanguage.Size = New System.Drawing.Size(372, 21)
        Me.chkMultiLanguage.TabIndex = 13
        Me.chkMultiLanguage.Text = "Complex language support (Name2, Right-to-Left, Hebrew)"
        Me.chkMultiLanguage.UseVisualStyleBackColor = True
        '
        'chkVMM
        '
        Me.chkVMM.AutoSize = True
        Me.chkVMM.Location = New System.Drawing.Point(17, 140)
        Me.chkVMM.Name = "chkVMM"
        Me.chkVMM.Size = New System.Drawing.Size(262, 21)
        Me.chkVMM.TabIndex = 14
        Me.chkVMM.Text = "Send track info to AMPSvmm for display"
        Me.chkVMM.UseVisualStyleBackColor = True
        '
        'lblDatabaseMissing
        '
        Me.lblDatabaseMissing.AutoSize = True
        Me.lblDatabaseMissing.ForeColor = System.Drawing.Color.Red
        Me.lblDatabaseMissing.Location = New System.Drawing.Point(17, 245)
        Me.lblDatabaseMissing.Name = "lblDatabaseMissing"
        Me.lblDatabaseMissing.Size = New System.Drawing.Size(240, 17)
        Me.lblDatabaseMissing.TabIndex = 15
        Me.lblDatabaseMissing.Text = "Warning: Active database file not found."
        Me.lblDatabaseMissing.Visible = False
        '
        'lblMusicPaths
        '
        Me.lblMusicPaths.AutoSize = True
        Me.lblMusicPaths.Location = New System.Drawing.Point(17, 345)
        Me.lblMusicPaths.Name = "lblMusicPaths"
        Me.lblMusicPaths.Size = New System.Drawing.Size(77, 17)
        Me.lblMusicPaths.TabIndex = 12
        Me.lblMusicPaths.Text = "Music Paths"
        '
        'cmdEditPaths
        '
        Me.cmdEditPaths.Location = New System.Drawing.Point(395, 340)
        Me.cmdEditPaths.Name = "cmdEditPaths"
        Me.cmdEditPaths.Size = New System.Drawing.Size(84, 30)
        Me.cmdEditPaths.TabIndex = 16
        Me.cmdEditPaths.Text = "Edit"
        Me.cmdEditPaths.UseVisualStyleBackColor = True
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 616)
        Me.Controls.Add(Me.cmdLaunchAMPSSkip)
        Me.Controls.Add(Me.cmdLaunchAMPS)
        Me.Controls.Add(Me.lblDatabaseMissing)
        Me.Controls.Add(Me.chkVMM)
        Me.Controls.Add(Me.chkMultiLanguage)
        Me.Controls.Add(Me.cmdEditPaths)
        Me.Controls.Add(Me.lblMusicPaths)
        Me.Controls.Add(Me.cmdChangeDB)
        Me.Controls.Add(Me.cmdNewDb)
        Me.Controls.Add(Me.lblDatabaseName)
        Me.Controls.Add(Me.lblSystemSettings)
        Me.Controls.Add(Me.lblDatabaseSettins)
        Me.Controls.Add(Me.lblDatabase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTopLine)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdLanguageHE)
        Me.Controls.Add(Me.cmdLanguageEN)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStart"
        Me.RightToLeftLayout = True
        Me.Text = "AMPS Head Start"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdLanguageEN As Button
    Friend WithEvents cmdLanguageHE As Button
    Friend WithEvents cmdLaunchAMPS As Button
    Friend WithEvents cmdLaunchAMPSSkip As Button
    Friend WithEvents cmdClose As Button
    Friend WithEvents lblTopLine As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblDatabase As Label
    Friend WithEvents lblDatabaseSettins As Label
    Friend WithEvents lblSystemSettings As Label
    Friend WithEvents lblDatabaseName As Label
    Friend WithEvents cmdNewDb As Button
    Friend WithEvents cmdChangeDB As Button
    Friend WithEvents lblMusicPaths As Label
    Friend WithEvents cmdEditPaths As Button
    Friend WithEvents chkMultiLanguage As CheckBox
    Friend WithEvents chkVMM As CheckBox
    Friend WithEvents lblDatabaseMissing As Label
End Class
