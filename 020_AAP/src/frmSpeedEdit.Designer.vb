<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpeedEdit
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
    Private Sub InitializeComponent()
        Me.lblSpeedValue = New System.Windows.Forms.Label()
        Me.btnSpeedDown = New System.Windows.Forms.Button()
        Me.btnSpeedReset = New System.Windows.Forms.Button()
        Me.btnSpeedUp = New System.Windows.Forms.Button()
        Me.tbSpeed = New System.Windows.Forms.TrackBar()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.tbSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSpeedValue
        '
        Me.lblSpeedValue.Font = New System.Drawing.Font("Consolas", 14.0!)
        Me.lblSpeedValue.Location = New System.Drawing.Point(0, 15)
        Me.lblSpeedValue.Name = "lblSpeedValue"
        Me.lblSpeedValue.Size = New System.Drawing.Size(320, 25)
        Me.lblSpeedValue.TabIndex = 0
        Me.lblSpeedValue.Text = "100.0%"
        Me.lblSpeedValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSpeedDown
        '
        Me.btnSpeedDown.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnSpeedDown.Location = New System.Drawing.Point(80, 55)
        Me.btnSpeedDown.Name = "btnSpeedDown"
        Me.btnSpeedDown.Size = New System.Drawing.Size(50, 30)
        Me.btnSpeedDown.TabIndex = 1
        Me.btnSpeedDown.Text = "-1%"
        Me.btnSpeedDown.UseVisualStyleBackColor = True
        '
        'btnSpeedReset
        '
        Me.btnSpeedReset.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnSpeedReset.Location = New System.Drawing.Point(135, 55)
        Me.btnSpeedReset.Name = "btnSpeedReset"
        Me.btnSpeedReset.Size = New System.Drawing.Size(50, 30)
        Me.btnSpeedReset.TabIndex = 2
        Me.btnSpeedReset.Text = "100%"
        Me.btnSpeedReset.UseVisualStyleBackColor = True
        '
        'btnSpeedUp
        '
        Me.btnSpeedUp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnSpeedUp.Location = New System.Drawing.Point(190, 55)
        Me.btnSpeedUp.Name = "btnSpeedUp"
        Me.btnSpeedUp.Size = New System.Drawing.Size(50, 30)
        Me.btnSpeedUp.TabIndex = 3
        Me.btnSpeedUp.Text = "+1%"
        Me.btnSpeedUp.UseVisualStyleBackColor = True
        '
        'tbSpeed
        '
        Me.tbSpeed.Location = New System.Drawing.Point(25, 100)
        Me.tbSpeed.Maximum = 20
        Me.tbSpeed.Minimum = -20
        Me.tbSpeed.Name = "tbSpeed"
        Me.tbSpeed.Size = New System.Drawing.Size(270, 45)
        Me.tbSpeed.TabIndex = 4
        Me.tbSpeed.TickFrequency = 5
        Me.tbSpeed.Value = 0
        Me.tbSpeed.LargeChange = 5
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 160)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(165, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSpeedEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(320, 200)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tbSpeed)
        Me.Controls.Add(Me.btnSpeedUp)
        Me.Controls.Add(Me.btnSpeedReset)
        Me.Controls.Add(Me.btnSpeedDown)
        Me.Controls.Add(Me.lblSpeedValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpeedEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Adjust Speed"
        CType(Me.tbSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblSpeedValue As Label
    Friend WithEvents btnSpeedDown As Button
    Friend WithEvents btnSpeedReset As Button
    Friend WithEvents btnSpeedUp As Button
    Friend WithEvents tbSpeed As TrackBar
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
