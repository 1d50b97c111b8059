Namespace AMPS4
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.InformationA = New System.Windows.Forms.TabPage
        Me.Button1 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Information = New System.Windows.Forms.TabPage
        Me.cmdActivate = New System.Windows.Forms.Button
        Me.chkNotOnline = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblLicenseKey = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtLicenseKey = New System.Windows.Forms.TextBox
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Send = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtEmailAddr = New System.Windows.Forms.TextBox
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Receive = New System.Windows.Forms.TabPage
        Me.cmdActive3 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Paste = New System.Windows.Forms.TabPage
        Me.cmdPaste = New System.Windows.Forms.Button
        Me.txtPasteRegFile = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Done = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.pnlRegInfo = New System.Windows.Forms.Panel
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.lblLicense = New System.Windows.Forms.Label
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.lblUser = New System.Windows.Forms.Label
        Me.txtProduct = New System.Windows.Forms.TextBox
        Me.lblProduct = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.InformationA.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Information.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Send.SuspendLayout()
        Me.Receive.SuspendLayout()
        Me.Paste.SuspendLayout()
        Me.Done.SuspendLayout()
        Me.pnlRegInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.InformationA)
        Me.TabControl1.Controls.Add(Me.Information)
        Me.TabControl1.Controls.Add(Me.Send)
        Me.TabControl1.Controls.Add(Me.Receive)
        Me.TabControl1.Controls.Add(Me.Paste)
        Me.TabControl1.Controls.Add(Me.Done)
        Me.TabControl1.Location = New System.Drawing.Point(184, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(450, 305)
        Me.TabControl1.TabIndex = 1
        '
        'InformationA
        '
        Me.InformationA.Controls.Add(Me.Button1)
        Me.InformationA.Controls.Add(Me.CheckBox1)
        Me.InformationA.Controls.Add(Me.GroupBox2)
        Me.InformationA.Location = New System.Drawing.Point(4, 22)
        Me.InformationA.Name = "InformationA"
        Me.InformationA.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.InformationA.Size = New System.Drawing.Size(442, 279)
        Me.InformationA.TabIndex = 7
        Me.InformationA.Text = "Information A"
        Me.InformationA.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(20, 240)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(128, 23)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Register for Trial"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(28, 209)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(398, 17)
        Me.CheckBox1.TabIndex = 18
        Me.CheckBox1.Text = "I don't have an Internet connection and must activate my license key via email."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox5)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TextBox3)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.TextBox4)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 61)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(404, 130)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(141, 91)
        Me.TextBox5.MaxLength = 40
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(258, 20)
        Me.TextBox5.TabIndex = 14
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 94)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Your Name"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Email Address"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(141, 55)
        Me.TextBox3.MaxLength = 40
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(258, 20)
        Me.TextBox3.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 58)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(111, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Computer Description:"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(141, 20)
        Me.TextBox4.MaxLength = 29
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(258, 20)
        Me.TextBox4.TabIndex = 4
        '
        'Information
        '
        Me.Information.Controls.Add(Me.cmdActivate)
        Me.Information.Controls.Add(Me.chkNotOnline)
        Me.Information.Controls.Add(Me.GroupBox1)
        Me.Information.Controls.Add(Me.LinkLabel1)
        Me.Information.Controls.Add(Me.Label1)
        Me.Information.Location = New System.Drawing.Point(4, 22)
        Me.Information.Name = "Information"
        Me.Information.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.Information.Size = New System.Drawing.Size(442, 279)
        Me.Information.TabIndex = 0
        Me.Information.Text = "Information"
        Me.Information.UseVisualStyleBackColor = True
        '
        'cmdActivate
        '
        Me.cmdActivate.Location = New System.Drawing.Point(12, 243)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(67, 23)
        Me.cmdActivate.TabIndex = 14
        Me.cmdActivate.Text = "Activate"
        Me.cmdActivate.UseVisualStyleBackColor = True
        '
        'chkNotOnline
        '
        Me.chkNotOnline.AutoSize = True
        Me.chkNotOnline.Location = New System.Drawing.Point(20, 212)
        Me.chkNotOnline.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkNotOnline.Name = "chkNotOnline"
        Me.chkNotOnline.Size = New System.Drawing.Size(398, 17)
        Me.chkNotOnline.TabIndex = 13
        Me.chkNotOnline.Text = "I don't have an Internet connection and must activate my license key via email."
        Me.chkNotOnline.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblLicenseKey)
        Me.GroupBox1.Controls.Add(Me.txtDescription)
        Me.GroupBox1.Controls.Add(Me.lblDescription)
        Me.GroupBox1.Controls.Add(Me.txtLicenseKey)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(404, 130)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'lblLicenseKey
        '
        Me.lblLicenseKey.AutoSize = True
        Me.lblLicenseKey.Location = New System.Drawing.Point(6, 23)
        Me.lblLicenseKey.Name = "lblLicenseKey"
        Me.lblLicenseKey.Size = New System.Drawing.Size(68, 13)
        Me.lblLicenseKey.TabIndex = 12
        Me.lblLicenseKey.Text = "License Key:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(141, 55)
        Me.txtDescription.MaxLength = 40
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(258, 20)
        Me.txtDescription.TabIndex = 9
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(6, 58)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(111, 13)
        Me.lblDescription.TabIndex = 8
        Me.lblDescription.Text = "Computer Description:"
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(141, 20)
        Me.txtLicenseKey.MaxLength = 29
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(258, 20)
        Me.txtLicenseKey.TabIndex = 4
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(10, 39)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(147, 13)
        Me.LinkLabel1.TabIndex = 3
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "AlteNor Online Registration"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You need to register online for a license key."
        '
        'Send
        '
        Me.Send.Controls.Add(Me.Label3)
        Me.Send.Controls.Add(Me.txtEmailAddr)
        Me.Send.Controls.Add(Me.txtFilePath)
        Me.Send.Controls.Add(Me.Label2)
        Me.Send.Controls.Add(Me.Button2)
        Me.Send.Controls.Add(Me.Label4)
        Me.Send.Location = New System.Drawing.Point(4, 22)
        Me.Send.Name = "Send"
        Me.Send.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.Send.Size = New System.Drawing.Size(442, 279)
        Me.Send.TabIndex = 4
        Me.Send.Text = "Email Send"
        Me.Send.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "To the email address:"
        '
        'txtEmailAddr
        '
        Me.txtEmailAddr.Location = New System.Drawing.Point(12, 90)
        Me.txtEmailAddr.MaxLength = 29
        Me.txtEmailAddr.Name = "txtEmailAddr"
        Me.txtEmailAddr.ReadOnly = True
        Me.txtEmailAddr.Size = New System.Drawing.Size(258, 20)
        Me.txtEmailAddr.TabIndex = 6
        Me.txtEmailAddr.Text = "registration@licensing.example"
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(12, 37)
        Me.txtFilePath.MaxLength = 40
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(258, 20)
        Me.txtFilePath.TabIndex = 5
        Me.txtFilePath.Text = "C:\AMPS\registration.request.txt"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(317, 39)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = vbCrLf & "Please be patient with our manual process and when you receive " & vbCrLf & "the resp" & _
            "onse return the program to complete the process"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 243)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Exit Program"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Please send the file:"
        '
        'Receive
        '
        Me.Receive.Controls.Add(Me.cmdActive3)
        Me.Receive.Controls.Add(Me.Label5)
        Me.Receive.Location = New System.Drawing.Point(4, 22)
        Me.Receive.Name = "Receive"
        Me.Receive.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.Receive.Size = New System.Drawing.Size(442, 279)
        Me.Receive.TabIndex = 5
        Me.Receive.Text = "Email Receive"
        Me.Receive.UseVisualStyleBackColor = True
        '
        'cmdActive3
        '
        Me.cmdActive3.Location = New System.Drawing.Point(12, 243)
        Me.cmdActive3.Name = "cmdActive3"
        Me.cmdActive3.Size = New System.Drawing.Size(67, 23)
        Me.cmdActive3.TabIndex = 16
        Me.cmdActive3.Text = "Activate"
        Me.cmdActive3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(376, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Place the file you received by email (Registration.txt) in the c:\AMPS\ directory"
        '
        'Paste
        '
        Me.Paste.Controls.Add(Me.cmdPaste)
        Me.Paste.Controls.Add(Me.txtPasteRegFile)
        Me.Paste.Controls.Add(Me.Label7)
        Me.Paste.Location = New System.Drawing.Point(4, 22)
        Me.Paste.Name = "Paste"
        Me.Paste.Size = New System.Drawing.Size(442, 279)
        Me.Paste.TabIndex = 6
        Me.Paste.Text = "Paste"
        Me.Paste.UseVisualStyleBackColor = True
        '
        'cmdPaste
        '
        Me.cmdPaste.Location = New System.Drawing.Point(12, 243)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(67, 23)
        Me.cmdPaste.TabIndex = 15
        Me.cmdPaste.Text = "Activate"
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'txtPasteRegFile
        '
        Me.txtPasteRegFile.Location = New System.Drawing.Point(12, 32)
        Me.txtPasteRegFile.Multiline = True
        Me.txtPasteRegFile.Name = "txtPasteRegFile"
        Me.txtPasteRegFile.Size = New System.Drawing.Size(380, 182)
        Me.txtPasteRegFile.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Paste Registration:"
        '
        'Done
        '
        Me.Done.Controls.Add(Me.Label8)
        Me.Done.Location = New System.Drawing.Point(4, 22)
        Me.Done.Name = "Done"
        Me.Done.Size = New System.Drawing.Size(442, 279)
        Me.Done.TabIndex = 3
        Me.Done.Text = "Done"
        Me.Done.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(367, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Thank you for registering the software and completing the activation process"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(568, 322)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(67, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'pnlRegInfo
        '
        Me.pnlRegInfo.Controls.Add(Me.txtLicense)
        Me.pnlRegInfo.Controls.Add(Me.lblLicense)
        Me.pnlRegInfo.Controls.Add(Me.txtDesc)
        Me.pnlRegInfo.Controls.Add(Me.lblDesc)
        Me.pnlRegInfo.Controls.Add(Me.txtEmail)
        Me.pnlRegInfo.Controls.Add(Me.lblEmail)
        Me.pnlRegInfo.Controls.Add(Me.txtUser)
        Me.pnlRegInfo.Controls.Add(Me.lblUser)
        Me.pnlRegInfo.Controls.Add(Me.txtProduct)
        Me.pnlRegInfo.Controls.Add(Me.lblProduct)
        Me.pnlRegInfo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlRegInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlRegInfo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlRegInfo.Name = "pnlRegInfo"
        Me.pnlRegInfo.Size = New System.Drawing.Size(179, 350)
        Me.pnlRegInfo.TabIndex = 2
        '
        'txtLicense
        '
        Me.txtLicense.Enabled = False
        Me.txtLicense.Location = New System.Drawing.Point(11, 84)
        Me.txtLicense.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.Size = New System.Drawing.Size(158, 20)
        Me.txtLicense.TabIndex = 11
        '
        'lblLicense
        '
        Me.lblLicense.Location = New System.Drawing.Point(9, 68)
        Me.lblLicense.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Size = New System.Drawing.Size(160, 19)
        Me.lblLicense.TabIndex = 10
        Me.lblLicense.Text = "License Key"
        '
        'txtDesc
        '
        Me.txtDesc.Enabled = False
        Me.txtDesc.Location = New System.Drawing.Point(11, 232)
        Me.txtDesc.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(158, 20)
        Me.txtDesc.TabIndex = 9
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(9, 216)
        Me.lblDesc.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(160, 19)
        Me.lblDesc.TabIndex = 8
        Me.lblDesc.Text = "Computer Description"
        '
        'txtEmail
        '
        Me.txtEmail.Enabled = False
        Me.txtEmail.Location = New System.Drawing.Point(11, 188)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(158, 20)
        Me.txtEmail.TabIndex = 7
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(9, 171)
        Me.lblEmail.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(160, 19)
        Me.lblEmail.TabIndex = 6
        Me.lblEmail.Text = "Email Address"
        '
        'txtUser
        '
        Me.txtUser.Enabled = False
        Me.txtUser.Location = New System.Drawing.Point(11, 148)
        Me.txtUser.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(158, 20)
        Me.txtUser.TabIndex = 5
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(9, 132)
        Me.lblUser.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(160, 19)
        Me.lblUser.TabIndex = 4
        Me.lblUser.Text = "Registered To:"
        '
        'txtProduct
        '
        Me.txtProduct.Enabled = False
        Me.txtProduct.Location = New System.Drawing.Point(11, 46)
        Me.txtProduct.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.Size = New System.Drawing.Size(158, 20)
        Me.txtProduct.TabIndex = 3
        '
        'lblProduct
        '
        Me.lblProduct.Location = New System.Drawing.Point(9, 29)
        Me.lblProduct.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(160, 19)
        Me.lblProduct.TabIndex = 0
        Me.lblProduct.Text = "Software Product"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "License Key:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(141, 55)
        Me.TextBox1.MaxLength = 40
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(258, 20)
        Me.TextBox1.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Computer Description:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(141, 20)
        Me.TextBox2.MaxLength = 29
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(258, 20)
        Me.TextBox2.TabIndex = 4
        '
        'frmRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(642, 350)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.pnlRegInfo)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register AlteNor Software"
        Me.TabControl1.ResumeLayout(False)
        Me.InformationA.ResumeLayout(False)
        Me.InformationA.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Information.ResumeLayout(False)
        Me.Information.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Send.ResumeLayout(False)
        Me.Send.PerformLayout()
        Me.Receive.ResumeLayout(False)
        Me.Receive.PerformLayout()
        Me.Paste.ResumeLayout(False)
        Me.Paste.PerformLayout()
        Me.Done.ResumeLayout(False)
        Me.Done.PerformLayout()
        Me.pnlRegInfo.ResumeLayout(False)
        Me.pnlRegInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Information As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Done As System.Windows.Forms.TabPage
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Send As System.Windows.Forms.TabPage
    Friend WithEvents Receive As System.Windows.Forms.TabPage
    Friend WithEvents Paste As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPasteRegFile As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblLicenseKey As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents pnlRegInfo As System.Windows.Forms.Panel
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtProduct As System.Windows.Forms.TextBox
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents chkNotOnline As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtEmailAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents cmdActive3 As System.Windows.Forms.Button
    Friend WithEvents InformationA As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
End Class
End Namespace
