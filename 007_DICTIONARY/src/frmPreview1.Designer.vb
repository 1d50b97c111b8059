<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreview1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreview1))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.sbText = New System.Windows.Forms.ToolStripStatusLabel
        Me.cmdGo = New System.Windows.Forms.Button
        Me.rbForward = New System.Windows.Forms.RadioButton
        Me.rbReverse = New System.Windows.Forms.RadioButton
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbText})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 235)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(422, 25)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbText
        '
        Me.sbText.Name = "sbText"
        Me.sbText.Size = New System.Drawing.Size(151, 20)
        Me.sbText.Text = "0 entries in dictionary"
        '
        'cmdGo
        '
        Me.cmdGo.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdGo.Location = New System.Drawing.Point(139, 180)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(144, 39)
        Me.cmdGo.TabIndex = 1
        Me.cmdGo.Text = "Show Values"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'rbForward
        '
        Me.rbForward.AutoSize = True
        Me.rbForward.Checked = True
        Me.rbForward.Location = New System.Drawing.Point(139, 58)
        Me.rbForward.Name = "rbForward"
        Me.rbForward.Size = New System.Drawing.Size(151, 21)
        Me.rbForward.TabIndex = 2
        Me.rbForward.TabStop = True
        Me.rbForward.Text = "Use forward lookup"
        Me.rbForward.UseVisualStyleBackColor = True
        '
        'rbReverse
        '
        Me.rbReverse.AutoSize = True
        Me.rbReverse.Location = New System.Drawing.Point(139, 115)
        Me.rbReverse.Name = "rbReverse"
        Me.rbReverse.Size = New System.Drawing.Size(152, 21)
        Me.rbReverse.TabIndex = 3
        Me.rbReverse.Text = "Use reverse lookup"
        Me.rbReverse.UseVisualStyleBackColor = True
        '
        'frmPreview1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 260)
        Me.Controls.Add(Me.rbReverse)
        Me.Controls.Add(Me.rbForward)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreview1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preview Dictionary Values"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents rbForward As System.Windows.Forms.RadioButton
    Friend WithEvents rbReverse As System.Windows.Forms.RadioButton
End Class
