<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOutputFormat
  Inherits System.Windows.Forms.Form

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then components.Dispose()
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  Private components As System.ComponentModel.IContainer

  Private Sub InitializeComponent()
    btnOK = New Button()
    btnCancel = New Button()
    lblSummary = New Label()
    flpCards = New FlowLayoutPanel()
    SuspendLayout()
    ' 
    ' flpCards
    ' 
    flpCards.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
    flpCards.AutoScroll = False
    flpCards.FlowDirection = FlowDirection.LeftToRight
    flpCards.Location = New Point(12, 12)
    flpCards.Name = "flpCards"
    flpCards.Size = New Size(764, 306)
    flpCards.TabIndex = 0
    flpCards.WrapContents = True
    ' 
    ' lblSummary
    ' 
    lblSummary.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
    lblSummary.AutoSize = True
    lblSummary.Font = New Font("Segoe UI", 9.0F)
    lblSummary.Location = New Point(12, 323)
    lblSummary.Name = "lblSummary"
    lblSummary.Size = New Size(100, 15)
    lblSummary.TabIndex = 1
    lblSummary.Text = "Output:"
    ' 
    ' btnOK
    ' 
    btnOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
    btnOK.Location = New Point(620, 348)
    btnOK.Name = "btnOK"
    btnOK.Size = New Size(75, 23)
    btnOK.TabIndex = 2
    btnOK.Text = "OK"
    btnOK.UseVisualStyleBackColor = True
    ' 
    ' btnCancel
    ' 
    btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
    btnCancel.Location = New Point(701, 348)
    btnCancel.Name = "btnCancel"
    btnCancel.Size = New Size(75, 23)
    btnCancel.TabIndex = 3
    btnCancel.Text = "Cancel"
    btnCancel.UseVisualStyleBackColor = True
    ' 
    ' frmOutputFormat
    ' 
    AcceptButton = btnOK
    AutoScaleDimensions = New SizeF(6.0F, 13.0F)
    AutoScaleMode = AutoScaleMode.Font
    CancelButton = btnCancel
    ClientSize = New Size(788, 381)
    Controls.Add(flpCards)
    Controls.Add(lblSummary)
    Controls.Add(btnCancel)
    Controls.Add(btnOK)
    FormBorderStyle = FormBorderStyle.FixedDialog
    MaximizeBox = False
    MinimizeBox = False
    Name = "frmOutputFormat"
    StartPosition = FormStartPosition.CenterParent
    Text = "Output Format"
    ResumeLayout(False)
    PerformLayout()
  End Sub

  Friend WithEvents btnOK As Button
  Friend WithEvents btnCancel As Button
  Friend WithEvents lblSummary As Label
  Friend WithEvents flpCards As FlowLayoutPanel
End Class
