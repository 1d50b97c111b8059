<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyMacroEdit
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
        btnOK = New Button()
        btnCancel = New Button()
        flpLeft = New FlowLayoutPanel()
        flpCenter = New FlowLayoutPanel()
        flpRight = New FlowLayoutPanel()
        SuspendLayout()
        ' 
        ' btnOK
        ' 
        btnOK.Anchor = AnchorStyles.Bottom
        btnOK.Location = New Point(172, 405)
        btnOK.Name = "btnOK"
        btnOK.Size = New Size(75, 23)
        btnOK.TabIndex = 2
        btnOK.Text = "OK"
        btnOK.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Anchor = AnchorStyles.Bottom
        btnCancel.Location = New Point(257, 405)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(75, 23)
        btnCancel.TabIndex = 3
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' flpLeft
        ' 
        flpLeft.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        flpLeft.FlowDirection = FlowDirection.TopDown
        flpLeft.Location = New Point(12, 12)
        flpLeft.Name = "flpLeft"
        flpLeft.Size = New Size(155, 380)
        flpLeft.TabIndex = 4
        flpLeft.WrapContents = False
        ' 
        ' flpCenter
        ' 
        flpCenter.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        flpCenter.FlowDirection = FlowDirection.TopDown
        flpCenter.Location = New Point(173, 12)
        flpCenter.Name = "flpCenter"
        flpCenter.Size = New Size(155, 380)
        flpCenter.TabIndex = 5
        flpCenter.WrapContents = False
        ' 
        ' flpRight
        ' 
        flpRight.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        flpRight.FlowDirection = FlowDirection.TopDown
        flpRight.Location = New Point(334, 12)
        flpRight.Name = "flpRight"
        flpRight.Size = New Size(155, 380)
        flpRight.TabIndex = 6
        flpRight.WrapContents = False
        ' 
        ' frmKeyMacroEdit
        ' 
        AcceptButton = btnOK
        AutoScaleDimensions = New SizeF(6.0F, 13.0F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = btnCancel
        ClientSize = New Size(504, 440)
        Controls.Add(flpRight)
        Controls.Add(flpCenter)
        Controls.Add(flpLeft)
        Controls.Add(btnCancel)
        Controls.Add(btnOK)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmKeyMacroEdit"
        StartPosition = FormStartPosition.CenterParent
        Text = "Key Shift Macro"
        ResumeLayout(False)
    End Sub
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents flpLeft As FlowLayoutPanel
    Friend WithEvents flpCenter As FlowLayoutPanel
    Friend WithEvents flpRight As FlowLayoutPanel
End Class
