<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPickTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPickTemplate))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.lblCreate = New System.Windows.Forms.ToolStripLabel
        Me.txtTargetName = New System.Windows.Forms.ToolStripTextBox
        Me.cmdSave = New System.Windows.Forms.ToolStripButton
        Me.paneldata = New System.Windows.Forms.Panel
        Me.lstTemplates = New System.Windows.Forms.ListBox
        Me.lblPickTemplate = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.RichText = New System.Windows.Forms.RichTextBox
        Me.ToolStrip1.SuspendLayout()
        Me.paneldata.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblCreate, Me.txtTargetName, Me.cmdSave})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(824, 27)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'lblCreate
        '
        Me.lblCreate.Name = "lblCreate"
        Me.lblCreate.Size = New System.Drawing.Size(194, 24)
        Me.lblCreate.Text = "Create a new library named:"
        '
        'txtTargetName
        '
        Me.txtTargetName.Name = "txtTargetName"
        Me.txtTargetName.Size = New System.Drawing.Size(100, 27)
        Me.txtTargetName.Text = "MyLibrary"
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(60, 24)
        Me.cmdSave.Text = "Save"
        '
        'paneldata
        '
        Me.paneldata.Controls.Add(Me.lstTemplates)
        Me.paneldata.Controls.Add(Me.lblPickTemplate)
        Me.paneldata.Dock = System.Windows.Forms.DockStyle.Left
        Me.paneldata.Location = New System.Drawing.Point(0, 27)
        Me.paneldata.Name = "paneldata"
        Me.paneldata.Size = New System.Drawing.Size(233, 506)
        Me.paneldata.TabIndex = 1
        '
        'lstTemplates
        '
        Me.lstTemplates.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTemplates.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lstTemplates.FormattingEnabled = True
        Me.lstTemplates.ItemHeight = 24
        Me.lstTemplates.Location = New System.Drawing.Point(0, 25)
        Me.lstTemplates.Name = "lstTemplates"
        Me.lstTemplates.Size = New System.Drawing.Size(233, 458)
        Me.lstTemplates.TabIndex = 1
        '
        'lblPickTemplate
        '
        Me.lblPickTemplate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPickTemplate.Location = New System.Drawing.Point(0, 0)
        Me.lblPickTemplate.Name = "lblPickTemplate"
        Me.lblPickTemplate.Size = New System.Drawing.Size(233, 25)
        Me.lblPickTemplate.TabIndex = 0
        Me.lblPickTemplate.Text = "Available Templates"
        Me.lblPickTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDescription
        '
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Location = New System.Drawing.Point(233, 27)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(591, 25)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichText
        '
        Me.RichText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichText.Location = New System.Drawing.Point(233, 52)
        Me.RichText.Name = "RichText"
        Me.RichText.ReadOnly = True
        Me.RichText.Size = New System.Drawing.Size(591, 481)
        Me.RichText.TabIndex = 3
        Me.RichText.Text = ""
        '
        'frmPickTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 533)
        Me.Controls.Add(Me.RichText)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.paneldata)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPickTemplate"
        Me.RightToLeftLayout = True
        Me.Text = "Select a library template"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.paneldata.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblCreate As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents paneldata As System.Windows.Forms.Panel
    Friend WithEvents lstTemplates As System.Windows.Forms.ListBox
    Friend WithEvents lblPickTemplate As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents RichText As System.Windows.Forms.RichTextBox
    Friend WithEvents txtTargetName As System.Windows.Forms.ToolStripTextBox
End Class
