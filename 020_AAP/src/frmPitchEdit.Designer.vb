<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPitchEdit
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
        Me.lblPitchValue = New System.Windows.Forms.Label()
        Me.btnFreqDownLarge = New System.Windows.Forms.Button()
        Me.btnFreqDownSmall = New System.Windows.Forms.Button()
        Me.btnFreqReset = New System.Windows.Forms.Button()
        Me.btnFreqUpSmall = New System.Windows.Forms.Button()
        Me.btnFreqUpLarge = New System.Windows.Forms.Button()
        Me.tbPitch = New System.Windows.Forms.TrackBar()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.tbPitch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPitchValue
        '
        Me.lblPitchValue.Font = New System.Drawing.Font("Consolas", 14.0!)
        Me.lblPitchValue.Location = New System.Drawing.Point(0, 15)
        Me.lblPitchValue.Name = "lblPitchValue"
        Me.lblPitchValue.Size = New System.Drawing.Size(320, 25)
        Me.lblPitchValue.TabIndex = 0
        Me.lblPitchValue.Text = "100.0%"
        Me.lblPitchValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFreqDownLarge
        '
        Me.btnFreqDownLarge.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnFreqDownLarge.Location = New System.Drawing.Point(25, 55)
        Me.btnFreqDownLarge.Name = "btnFreqDownLarge"
        Me.btnFreqDownLarge.Size = New System.Drawing.Size(50, 30)
        Me.btnFreqDownLarge.TabIndex = 1
        Me.btnFreqDownLarge.Text = "-1%"
        Me.btnFreqDownLarge.UseVisualStyleBackColor = True
        '
        'btnFreqDownSmall
        '
        Me.btnFreqDownSmall.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnFreqDownSmall.Location = New System.Drawing.Point(80, 55)
        Me.btnFreqDownSmall.Name = "btnFreqDownSmall"
        Me.btnFreqDownSmall.Size = New System.Drawing.Size(50, 30)
        Me.btnFreqDownSmall.TabIndex = 2
        Me.btnFreqDownSmall.Text = "-.2%"
        Me.btnFreqDownSmall.UseVisualStyleBackColor = True
        '
        'btnFreqReset
        '
        Me.btnFreqReset.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnFreqReset.Location = New System.Drawing.Point(135, 55)
        Me.btnFreqReset.Name = "btnFreqReset"
        Me.btnFreqReset.Size = New System.Drawing.Size(50, 30)
        Me.btnFreqReset.TabIndex = 3
        Me.btnFreqReset.Text = "100%"
        Me.btnFreqReset.UseVisualStyleBackColor = True
        '
        'btnFreqUpSmall
        '
        Me.btnFreqUpSmall.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnFreqUpSmall.Location = New System.Drawing.Point(190, 55)
        Me.btnFreqUpSmall.Name = "btnFreqUpSmall"
        Me.btnFreqUpSmall.Size = New System.Drawing.Size(50, 30)
        Me.btnFreqUpSmall.TabIndex = 4
        Me.btnFreqUpSmall.Text = "+.2%"
        Me.btnFreqUpSmall.UseVisualStyleBackColor = True
        '
        'btnFreqUpLarge
        '
        Me.btnFreqUpLarge.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnFreqUpLarge.Location = New System.Drawing.Point(245, 55)
        Me.btnFreqUpLarge.Name = "btnFreqUpLarge"
        Me.btnFreqUpLarge.Size = New System.Drawing.Size(50, 30)
        Me.btnFreqUpLarge.TabIndex = 5
        Me.btnFreqUpLarge.Text = "+1%"
        Me.btnFreqUpLarge.UseVisualStyleBackColor = True
        '
        'tbPitch
        '
        Me.tbPitch.Location = New System.Drawing.Point(25, 100)
        Me.tbPitch.Maximum = 625
        Me.tbPitch.Minimum = 375
        Me.tbPitch.Name = "tbPitch"
        Me.tbPitch.Size = New System.Drawing.Size(270, 45)
        Me.tbPitch.TabIndex = 6
        Me.tbPitch.TickFrequency = 50
        Me.tbPitch.Value = 500
        Me.tbPitch.LargeChange = 50
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 160)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(165, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmPitchEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(320, 200)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tbPitch)
        Me.Controls.Add(Me.btnFreqUpLarge)
        Me.Controls.Add(Me.btnFreqUpSmall)
        Me.Controls.Add(Me.btnFreqReset)
        Me.Controls.Add(Me.btnFreqDownSmall)
        Me.Controls.Add(Me.btnFreqDownLarge)
        Me.Controls.Add(Me.lblPitchValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPitchEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pitch (Sample Rate)"
        CType(Me.tbPitch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblPitchValue As Label
    Friend WithEvents btnFreqDownLarge As Button
    Friend WithEvents btnFreqDownSmall As Button
    Friend WithEvents btnFreqReset As Button
    Friend WithEvents btnFreqUpSmall As Button
    Friend WithEvents btnFreqUpLarge As Button
    Friend WithEvents tbPitch As TrackBar
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
