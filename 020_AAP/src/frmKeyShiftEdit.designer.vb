<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyShiftEdit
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
        Me.lblKeyValue = New System.Windows.Forms.Label()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDownHalf = New System.Windows.Forms.Button()
        Me.btnUpHalf = New System.Windows.Forms.Button()
        Me.trkKeyShift = New System.Windows.Forms.TrackBar()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.trkKeyShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblKeyValue
        '
        Me.lblKeyValue.Font = New System.Drawing.Font("Consolas", 14.0!)
        Me.lblKeyValue.Location = New System.Drawing.Point(0, 15)
        Me.lblKeyValue.Name = "lblKeyValue"
        Me.lblKeyValue.Size = New System.Drawing.Size(320, 25)
        Me.lblKeyValue.TabIndex = 0
        Me.lblKeyValue.Text = "+ 0 st"
        Me.lblKeyValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDown
        '
        Me.btnDown.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnDown.Location = New System.Drawing.Point(30, 105)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(45, 30)
        Me.btnDown.TabIndex = 2
        Me.btnDown.Text = "-1"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnReset.Location = New System.Drawing.Point(140, 105)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(40, 30)
        Me.btnReset.TabIndex = 3
        Me.btnReset.Text = "0"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnUp.Location = New System.Drawing.Point(245, 105)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(45, 30)
        Me.btnUp.TabIndex = 4
        Me.btnUp.Text = "+1"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDownHalf
        '
        Me.btnDownHalf.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnDownHalf.Location = New System.Drawing.Point(85, 105)
        Me.btnDownHalf.Name = "btnDownHalf"
        Me.btnDownHalf.Size = New System.Drawing.Size(45, 30)
        Me.btnDownHalf.TabIndex = 7
        Me.btnDownHalf.Text = "-.5"
        Me.btnDownHalf.UseVisualStyleBackColor = True
        '
        'btnUpHalf
        '
        Me.btnUpHalf.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnUpHalf.Location = New System.Drawing.Point(190, 105)
        Me.btnUpHalf.Name = "btnUpHalf"
        Me.btnUpHalf.Size = New System.Drawing.Size(45, 30)
        Me.btnUpHalf.TabIndex = 8
        Me.btnUpHalf.Text = "+.5"
        Me.btnUpHalf.UseVisualStyleBackColor = True
        '
        'trkKeyShift
        '
        Me.trkKeyShift.Location = New System.Drawing.Point(25, 55)
        Me.trkKeyShift.Maximum = 24
        Me.trkKeyShift.Minimum = -24
        Me.trkKeyShift.Name = "trkKeyShift"
        Me.trkKeyShift.Size = New System.Drawing.Size(270, 45)
        Me.trkKeyShift.TabIndex = 1
        Me.trkKeyShift.Value = 0
        Me.trkKeyShift.LargeChange = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 155)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(165, 155)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmKeyShiftEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(320, 200)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnUpHalf)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnDownHalf)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.trkKeyShift)
        Me.Controls.Add(Me.lblKeyValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKeyShiftEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Key Shift Semitones"
        CType(Me.trkKeyShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblKeyValue As System.Windows.Forms.Label
    Friend WithEvents trkKeyShift As System.Windows.Forms.TrackBar
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnDownHalf As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnUpHalf As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
