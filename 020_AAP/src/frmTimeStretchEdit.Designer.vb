<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeStretchEdit
    Inherits System.Windows.Forms.Form

    'Form fjeriri deshton ne liste Dispose për të pastruar listën e komponentëve.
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

    'E nevojshme nga Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'KËRKON procedurën Windows Form Designer
    'Mund të modifikohet duke përdorur Windows Form Designer.  
    'Mos ndryshoni me editorin e kodit.
    Private Sub InitializeComponent()
        Me.lblTempoValue = New System.Windows.Forms.Label()
        Me.btnDownLarge = New System.Windows.Forms.Button()
        Me.btnDownSmall = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnUpSmall = New System.Windows.Forms.Button()
        Me.btnUpLarge = New System.Windows.Forms.Button()
        Me.trkTempo = New System.Windows.Forms.TrackBar()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.trkTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTempoValue
        '
        Me.lblTempoValue.Font = New System.Drawing.Font("Consolas", 14.0!)
        Me.lblTempoValue.Location = New System.Drawing.Point(0, 15)
        Me.lblTempoValue.Name = "lblTempoValue"
        Me.lblTempoValue.Size = New System.Drawing.Size(320, 25)
        Me.lblTempoValue.TabIndex = 0
        Me.lblTempoValue.Text = "+ 0.00"
        Me.lblTempoValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'trkTempo
        '
        Me.trkTempo.Location = New System.Drawing.Point(25, 55)
        Me.trkTempo.Maximum = 1000
        Me.trkTempo.Minimum = -1000
        Me.trkTempo.Name = "trkTempo"
        Me.trkTempo.Size = New System.Drawing.Size(270, 45)
        Me.trkTempo.TabIndex = 1
        Me.trkTempo.TickFrequency = 100
        Me.trkTempo.Value = 0
        Me.trkTempo.LargeChange = 100
        '
        'btnDownLarge
        '
        Me.btnDownLarge.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnDownLarge.Location = New System.Drawing.Point(25, 105)
        Me.btnDownLarge.Name = "btnDownLarge"
        Me.btnDownLarge.Size = New System.Drawing.Size(50, 30)
        Me.btnDownLarge.TabIndex = 2
        Me.btnDownLarge.Text = "-1"
        Me.btnDownLarge.UseVisualStyleBackColor = True
        '
        'btnDownSmall
        '
        Me.btnDownSmall.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnDownSmall.Location = New System.Drawing.Point(80, 105)
        Me.btnDownSmall.Name = "btnDownSmall"
        Me.btnDownSmall.Size = New System.Drawing.Size(50, 30)
        Me.btnDownSmall.TabIndex = 3
        Me.btnDownSmall.Text = "-0.1"
        Me.btnDownSmall.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnReset.Location = New System.Drawing.Point(135, 105)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(50, 30)
        Me.btnReset.TabIndex = 4
        Me.btnReset.Text = "0.00"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnUpSmall
        '
        Me.btnUpSmall.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnUpSmall.Location = New System.Drawing.Point(190, 105)
        Me.btnUpSmall.Name = "btnUpSmall"
        Me.btnUpSmall.Size = New System.Drawing.Size(50, 30)
        Me.btnUpSmall.TabIndex = 5
        Me.btnUpSmall.Text = "+0.1"
        Me.btnUpSmall.UseVisualStyleBackColor = True
        '
        'btnUpLarge
        '
        Me.btnUpLarge.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.btnUpLarge.Location = New System.Drawing.Point(245, 105)
        Me.btnUpLarge.Name = "btnUpLarge"
        Me.btnUpLarge.Size = New System.Drawing.Size(50, 30)
        Me.btnUpLarge.TabIndex = 6
        Me.btnUpLarge.Text = "+1"
        Me.btnUpLarge.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 155)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(165, 155)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmTimeStretchEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(320, 200)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnUpLarge)
        Me.Controls.Add(Me.btnUpSmall)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnDownSmall)
        Me.Controls.Add(Me.btnDownLarge)
        Me.Controls.Add(Me.trkTempo)
        Me.Controls.Add(Me.lblTempoValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimeStretchEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time Stretch"
        CType(Me.trkTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTempoValue As Label
    Friend WithEvents trkTempo As TrackBar
    Friend WithEvents btnDownLarge As Button
    Friend WithEvents btnDownSmall As Button
    Friend WithEvents btnReset As Button
    Friend WithEvents btnUpSmall As Button
    Friend WithEvents btnUpLarge As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
