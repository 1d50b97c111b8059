<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewDB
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
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.lstTemplates = New System.Windows.Forms.ListBox()
        Me.rtfDescription = New System.Windows.Forms.RichTextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtTargetName = New System.Windows.Forms.TextBox()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(14, 14)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(121, 17)
        Me.lblTemplate.TabIndex = 0
        Me.lblTemplate.Text = "Choose a template:"
        '
        'lstTemplates
        '
        Me.lstTemplates.FormattingEnabled = True
        Me.lstTemplates.ItemHeight = 17
        Me.lstTemplates.Location = New System.Drawing.Point(14, 36)
        Me.lstTemplates.Name = "lstTemplates"
        Me.lstTemplates.Size = New System.Drawing.Size(651, 106)
        Me.lstTemplates.TabIndex = 1
        '
        'rtfDescription
        '
        Me.rtfDescription.BackColor = System.Drawing.SystemColors.Window
        Me.rtfDescription.Location = New System.Drawing.Point(14, 150)
        Me.rtfDescription.Name = "rtfDescription"
        Me.rtfDescription.ReadOnly = True
        Me.rtfDescription.Size = New System.Drawing.Size(651, 319)
        Me.rtfDescription.TabIndex = 2
        Me.rtfDescription.Text = ""
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(14, 487)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(105, 17)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "Database Name:"
        '
        'txtTargetName
        '
        Me.txtTargetName.Location = New System.Drawing.Point(134, 484)
        Me.txtTargetName.MaxLength = 50
        Me.txtTargetName.Name = "txtTargetName"
        Me.txtTargetName.Size = New System.Drawing.Size(300, 25)
        Me.txtTargetName.TabIndex = 4
        Me.txtTargetName.Text = "MyLibrary"
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(491, 548)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(84, 30)
        Me.cmdCreate.TabIndex = 5
        Me.cmdCreate.Text = "Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(581, 548)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(84, 30)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmNewDB
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(677, 590)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.txtTargetName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.rtfDescription)
        Me.Controls.Add(Me.lstTemplates)
        Me.Controls.Add(Me.lblTemplate)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create New Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTemplate As Label
    Friend WithEvents lstTemplates As ListBox
    Friend WithEvents rtfDescription As RichTextBox
    Friend WithEvents lblName As Label
    Friend WithEvents txtTargetName As TextBox
    Friend WithEvents cmdCreate As Button
    Friend WithEvents cmdCancel As Button
End Class
