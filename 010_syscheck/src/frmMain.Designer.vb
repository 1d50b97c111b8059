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
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblWindows = New System.Windows.Forms.Label()
        Me.lblFramework = New System.Windows.Forms.Label()
        Me.txtWindows = New System.Windows.Forms.TextBox()
        Me.txtFramework = New System.Windows.Forms.TextBox()
        Me.txtVisualC = New System.Windows.Forms.TextBox()
        Me.lblVisualC = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(10, 8)
        Me.lblName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(291, 14)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "This program checks your computer's configuration."
        '
        'lblWindows
        '
        Me.lblWindows.AutoSize = True
        Me.lblWindows.Location = New System.Drawing.Point(19, 42)
        Me.lblWindows.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblWindows.Name = "lblWindows"
        Me.lblWindows.Size = New System.Drawing.Size(121, 14)
        Me.lblWindows.TabIndex = 1
        Me.lblWindows.Text = "Windows OS Version"
        '
        'lblFramework
        '
        Me.lblFramework.AutoSize = True
        Me.lblFramework.Location = New System.Drawing.Point(19, 72)
        Me.lblFramework.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFramework.Name = "lblFramework"
        Me.lblFramework.Size = New System.Drawing.Size(142, 14)
        Me.lblFramework.TabIndex = 2
        Me.lblFramework.Text = ".NET Framework Version"
        '
        'txtWindows
        '
        Me.txtWindows.Location = New System.Drawing.Point(194, 40)
        Me.txtWindows.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtWindows.Name = "txtWindows"
        Me.txtWindows.ReadOnly = True
        Me.txtWindows.Size = New System.Drawing.Size(314, 22)
        Me.txtWindows.TabIndex = 3
        '
        'txtFramework
        '
        Me.txtFramework.Location = New System.Drawing.Point(194, 70)
        Me.txtFramework.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtFramework.Name = "txtFramework"
        Me.txtFramework.ReadOnly = True
        Me.txtFramework.Size = New System.Drawing.Size(314, 22)
        Me.txtFramework.TabIndex = 4
        '
        'txtVisualC
        '
        Me.txtVisualC.Location = New System.Drawing.Point(194, 102)
        Me.txtVisualC.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtVisualC.Name = "txtVisualC"
        Me.txtVisualC.ReadOnly = True
        Me.txtVisualC.Size = New System.Drawing.Size(314, 22)
        Me.txtVisualC.TabIndex = 6
        '
        'lblVisualC
        '
        Me.lblVisualC.AutoSize = True
        Me.lblVisualC.Location = New System.Drawing.Point(19, 106)
        Me.lblVisualC.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblVisualC.Name = "lblVisualC"
        Me.lblVisualC.Size = New System.Drawing.Size(108, 14)
        Me.lblVisualC.TabIndex = 5
        Me.lblVisualC.Text = "Visual C++ Version"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(419, 195)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(87, 25)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(520, 233)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtVisualC)
        Me.Controls.Add(Me.lblVisualC)
        Me.Controls.Add(Me.txtFramework)
        Me.Controls.Add(Me.txtWindows)
        Me.Controls.Add(Me.lblFramework)
        Me.Controls.Add(Me.lblWindows)
        Me.Controls.Add(Me.lblName)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmMain"
        Me.Text = "AMPS System Check"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblWindows As System.Windows.Forms.Label
    Friend WithEvents lblFramework As System.Windows.Forms.Label
    Friend WithEvents txtWindows As System.Windows.Forms.TextBox
    Friend WithEvents txtFramework As System.Windows.Forms.TextBox
    Friend WithEvents txtVisualC As System.Windows.Forms.TextBox
    Friend WithEvents lblVisualC As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button

End Class
