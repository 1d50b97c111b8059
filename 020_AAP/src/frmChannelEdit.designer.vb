<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChannelEdit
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
        Me.optCopy = New System.Windows.Forms.RadioButton()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.optForceMono = New System.Windows.Forms.RadioButton()
        Me.optForceStereo = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'optCopy
        '
        Me.optCopy.AutoSize = True
        Me.optCopy.Location = New System.Drawing.Point(23, 19)
        Me.optCopy.Name = "optCopy"
        Me.optCopy.Size = New System.Drawing.Size(95, 17)
        Me.optCopy.TabIndex = 0
        Me.optCopy.TabStop = True
        Me.optCopy.Text = "Copy (default)"
        Me.optCopy.UseVisualStyleBackColor = True
        '
        'lblSeparator
        '
        Me.lblSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSeparator.Location = New System.Drawing.Point(23, 45)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(167, 2)
        Me.lblSeparator.TabIndex = 5
        '
        'optForceMono
        '
        Me.optForceMono.AutoSize = True
        Me.optForceMono.Location = New System.Drawing.Point(23, 56)
        Me.optForceMono.Name = "optForceMono"
        Me.optForceMono.Size = New System.Drawing.Size(82, 17)
        Me.optForceMono.TabIndex = 1
        Me.optForceMono.TabStop = True
        Me.optForceMono.Text = "Force Mono"
        Me.optForceMono.UseVisualStyleBackColor = True
        '
        'optForceStereo
        '
        Me.optForceStereo.AutoSize = True
        Me.optForceStereo.Location = New System.Drawing.Point(23, 79)
        Me.optForceStereo.Name = "optForceStereo"
        Me.optForceStereo.Size = New System.Drawing.Size(86, 17)
        Me.optForceStereo.TabIndex = 2
        Me.optForceStereo.TabStop = True
        Me.optForceStereo.Text = "Force Stereo"
        Me.optForceStereo.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(34, 116)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(115, 116)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmChannelEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(217, 158)
        Me.Controls.Add(Me.lblSeparator)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.optForceStereo)
        Me.Controls.Add(Me.optForceMono)
        Me.Controls.Add(Me.optCopy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChannelEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Channels"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents optCopy As System.Windows.Forms.RadioButton
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents optForceMono As System.Windows.Forms.RadioButton
    Friend WithEvents optForceStereo As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
