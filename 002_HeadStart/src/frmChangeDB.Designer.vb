<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeDB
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
        Me.lvDatabases = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colSize = New System.Windows.Forms.ColumnHeader()
        Me.colRecords = New System.Windows.Forms.ColumnHeader()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.lblCurrentName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lvDatabases
        '
        Me.lvDatabases.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colSize, Me.colRecords})
        Me.lvDatabases.FullRowSelect = True
        Me.lvDatabases.GridLines = True
        Me.lvDatabases.HideSelection = False
        Me.lvDatabases.Location = New System.Drawing.Point(14, 42)
        Me.lvDatabases.MultiSelect = False
        Me.lvDatabases.Name = "lvDatabases"
        Me.lvDatabases.Size = New System.Drawing.Size(420, 250)
        Me.lvDatabases.TabIndex = 0
        Me.lvDatabases.UseCompatibleStateImageBehavior = False
        Me.lvDatabases.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Database"
        Me.colName.Width = 200
        '
        'colSize
        '
        Me.colSize.Text = "Size"
        Me.colSize.Width = 100
        '
        'colRecords
        '
        Me.colRecords.Text = "Records"
        Me.colRecords.Width = 100
        '
        'lblCurrent
        '
        Me.lblCurrent.AutoSize = True
        Me.lblCurrent.Location = New System.Drawing.Point(14, 14)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(100, 17)
        Me.lblCurrent.TabIndex = 1
        Me.lblCurrent.Text = "Active database:"
        '
        'lblCurrentName
        '
        Me.lblCurrentName.AutoSize = True
        Me.lblCurrentName.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentName.Location = New System.Drawing.Point(120, 14)
        Me.lblCurrentName.Name = "lblCurrentName"
        Me.lblCurrentName.Size = New System.Drawing.Size(71, 17)
        Me.lblCurrentName.TabIndex = 2
        Me.lblCurrentName.Text = ""
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(264, 304)
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(84, 30)
        Me.cmdSelect.TabIndex = 3
        Me.cmdSelect.Text = "Select"
        Me.cmdSelect.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(354, 304)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(84, 30)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmChangeDB
        '
        Me.AcceptButton = Me.cmdSelect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(450, 348)
        Me.Controls.Add(Me.lblCurrentName)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSelect)
        Me.Controls.Add(Me.lvDatabases)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lvDatabases As ListView
    Friend WithEvents colName As ColumnHeader
    Friend WithEvents colSize As ColumnHeader
    Friend WithEvents colRecords As ColumnHeader
    Friend WithEvents cmdSelect As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents lblCurrent As Label
    Friend WithEvents lblCurrentName As Label
End Class
