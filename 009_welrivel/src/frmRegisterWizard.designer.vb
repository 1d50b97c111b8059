<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterWizard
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegisterWizard))
        Me.PanelBody = New System.Windows.Forms.Panel
        Me.lblWelcome = New System.Windows.Forms.Label
        Me.panelMethod = New System.Windows.Forms.Panel
        Me.rbManual = New System.Windows.Forms.RadioButton
        Me.rbWeb = New System.Windows.Forms.RadioButton
        Me.rbInternet = New System.Windows.Forms.RadioButton
        Me.panelSendReg = New System.Windows.Forms.Panel
        Me.lblSendRegMessage = New System.Windows.Forms.Label
        Me.panelUserInfo3 = New System.Windows.Forms.Panel
        Me.panelRegistration = New System.Windows.Forms.Panel
        Me.txtDesc = New System.Windows.Forms.TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.lblUser = New System.Windows.Forms.Label
        Me.lblLicense = New System.Windows.Forms.Label
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.txtProduct = New System.Windows.Forms.TextBox
        Me.cmdReactivate = New System.Windows.Forms.Button
        Me.cmdUpgrade = New System.Windows.Forms.Button
        Me.cmdQuickActivate = New System.Windows.Forms.Button
        Me.lblProduct = New System.Windows.Forms.Label
        Me.panelGetLicense = New System.Windows.Forms.Panel
        Me.lblDescInfo = New System.Windows.Forms.Label
        Me.lblGetDesc = New System.Windows.Forms.Label
        Me.lblGetLicense = New System.Windows.Forms.Label
        Me.txtGetDesc = New System.Windows.Forms.TextBox
        Me.txtGetLicense = New System.Windows.Forms.TextBox
        Me.panelNetworkLink = New System.Windows.Forms.Panel
        Me.lblLink9 = New System.Windows.Forms.Label
        Me.imglstLink = New System.Windows.Forms.ImageList(Me.components)
        Me.lblLink8 = New System.Windows.Forms.Label
        Me.lblLink7 = New System.Windows.Forms.Label
        Me.lblLink6 = New System.Windows.Forms.Label
        Me.lblLink5 = New System.Windows.Forms.Label
        Me.lblLink4 = New System.Windows.Forms.Label
        Me.lblLink3 = New System.Windows.Forms.Label
        Me.lblLink2 = New System.Windows.Forms.Label
        Me.lblLink1 = New System.Windows.Forms.Label
        Me.lblLink0 = New System.Windows.Forms.Label
        Me.pbServer = New System.Windows.Forms.PictureBox
        Me.pbClient = New System.Windows.Forms.PictureBox
        Me.panelUserInfo = New System.Windows.Forms.Panel
        Me.lblPrivacy1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblGetEmail2 = New System.Windows.Forms.Label
        Me.txtGetEmail2 = New System.Windows.Forms.TextBox
        Me.lblGetEmail = New System.Windows.Forms.Label
        Me.lblGetName = New System.Windows.Forms.Label
        Me.txtGetEmail = New System.Windows.Forms.TextBox
        Me.txtGetName = New System.Windows.Forms.TextBox
        Me.panelNetworkCheck = New System.Windows.Forms.Panel
        Me.cmdRetryNetwork = New System.Windows.Forms.Button
        Me.lblNetworkCheck = New System.Windows.Forms.Label
        Me.panelHeader = New System.Windows.Forms.Panel
        Me.lblSubTitle = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmdBegin = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.timerLink = New System.Windows.Forms.Timer(Me.components)
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblOcxName = New System.Windows.Forms.Label
        Me.PanelBody.SuspendLayout()
        Me.panelMethod.SuspendLayout()
        Me.panelSendReg.SuspendLayout()
        Me.panelRegistration.SuspendLayout()
        Me.panelGetLicense.SuspendLayout()
        Me.panelNetworkLink.SuspendLayout()
        CType(Me.pbServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelUserInfo.SuspendLayout()
        Me.panelNetworkCheck.SuspendLayout()
        Me.panelHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBody
        '
        Me.PanelBody.Controls.Add(Me.lblWelcome)
        Me.PanelBody.Controls.Add(Me.panelMethod)
        Me.PanelBody.Controls.Add(Me.panelSendReg)
        Me.PanelBody.Controls.Add(Me.panelUserInfo3)
        Me.PanelBody.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBody.Location = New System.Drawing.Point(0, 58)
        Me.PanelBody.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelBody.Name = "PanelBody"
        Me.PanelBody.Size = New System.Drawing.Size(1980, 270)
        Me.PanelBody.TabIndex = 2
        '
        'lblWelcome
        '
        Me.lblWelcome.BackColor = System.Drawing.Color.White
        Me.lblWelcome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWelcome.Location = New System.Drawing.Point(16, 25)
        Me.lblWelcome.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(491, 217)
        Me.lblWelcome.TabIndex = 0
        Me.lblWelcome.Text = "This is the welcome text..."
        '
        'panelMethod
        '
        Me.panelMethod.BackColor = System.Drawing.Color.LightSteelBlue
        Me.panelMethod.Controls.Add(Me.rbManual)
        Me.panelMethod.Controls.Add(Me.rbWeb)
        Me.panelMethod.Controls.Add(Me.rbInternet)
        Me.panelMethod.Location = New System.Drawing.Point(525, 25)
        Me.panelMethod.Margin = New System.Windows.Forms.Padding(2)
        Me.panelMethod.Name = "panelMethod"
        Me.panelMethod.Size = New System.Drawing.Size(491, 217)
        Me.panelMethod.TabIndex = 3
        Me.panelMethod.Visible = False
        '
        'rbManual
        '
        Me.rbManual.AutoSize = True
        Me.rbManual.Location = New System.Drawing.Point(28, 138)
        Me.rbManual.Margin = New System.Windows.Forms.Padding(2)
        Me.rbManual.Name = "rbManual"
        Me.rbManual.Size = New System.Drawing.Size(330, 18)
        Me.rbManual.TabIndex = 2
        Me.rbManual.Text = "I do not have an Internet connection on this computer"
        Me.rbManual.UseVisualStyleBackColor = True
        Me.rbManual.Visible = False
        '
        'rbWeb
        '
        Me.rbWeb.AutoSize = True
        Me.rbWeb.Location = New System.Drawing.Point(28, 73)
        Me.rbWeb.Margin = New System.Windows.Forms.Padding(2)
        Me.rbWeb.Name = "rbWeb"
        Me.rbWeb.Size = New System.Drawing.Size(174, 18)
        Me.rbWeb.TabIndex = 1
        Me.rbWeb.Text = "I already have a license key"
        Me.rbWeb.UseVisualStyleBackColor = True
        '
        'rbInternet
        '
        Me.rbInternet.AutoSize = True
        Me.rbInternet.Checked = True
        Me.rbInternet.Location = New System.Drawing.Point(28, 34)
        Me.rbInternet.Margin = New System.Windows.Forms.Padding(2)
        Me.rbInternet.Name = "rbInternet"
        Me.rbInternet.Size = New System.Drawing.Size(317, 18)
        Me.rbInternet.TabIndex = 0
        Me.rbInternet.TabStop = True
        Me.rbInternet.Text = "I want to request a new key now using the Internet"
        Me.rbInternet.UseVisualStyleBackColor = True
        '
        'panelSendReg
        '
        Me.panelSendReg.Controls.Add(Me.lblSendRegMessage)
        Me.panelSendReg.Location = New System.Drawing.Point(1054, 16)
        Me.panelSendReg.Margin = New System.Windows.Forms.Padding(2)
        Me.panelSendReg.Name = "panelSendReg"
        Me.panelSendReg.Size = New System.Drawing.Size(491, 217)
        Me.panelSendReg.TabIndex = 4
        Me.panelSendReg.Visible = False
        '
        'lblSendRegMessage
        '
        Me.lblSendRegMessage.Location = New System.Drawing.Point(51, 24)
        Me.lblSendRegMessage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSendRegMessage.Name = "lblSendRegMessage"
        Me.lblSendRegMessage.Size = New System.Drawing.Size(385, 167)
        Me.lblSendRegMessage.TabIndex = 0
        Me.lblSendRegMessage.Text = "message"
        '
        'panelUserInfo3
        '
        Me.panelUserInfo3.Location = New System.Drawing.Point(1196, 237)
        Me.panelUserInfo3.Margin = New System.Windows.Forms.Padding(2)
        Me.panelUserInfo3.Name = "panelUserInfo3"
        Me.panelUserInfo3.Size = New System.Drawing.Size(491, 218)
        Me.panelUserInfo3.TabIndex = 10
        '
        'panelRegistration
        '
        Me.panelRegistration.Controls.Add(Me.txtDesc)
        Me.panelRegistration.Controls.Add(Me.lblDesc)
        Me.panelRegistration.Controls.Add(Me.lblEmail)
        Me.panelRegistration.Controls.Add(Me.txtEmail)
        Me.panelRegistration.Controls.Add(Me.txtUser)
        Me.panelRegistration.Controls.Add(Me.lblUser)
        Me.panelRegistration.Controls.Add(Me.lblLicense)
        Me.panelRegistration.Controls.Add(Me.txtLicense)
        Me.panelRegistration.Controls.Add(Me.txtProduct)
        Me.panelRegistration.Controls.Add(Me.cmdReactivate)
        Me.panelRegistration.Controls.Add(Me.cmdUpgrade)
        Me.panelRegistration.Controls.Add(Me.cmdQuickActivate)
        Me.panelRegistration.Controls.Add(Me.lblProduct)
        Me.panelRegistration.Location = New System.Drawing.Point(525, 338)
        Me.panelRegistration.Margin = New System.Windows.Forms.Padding(2)
        Me.panelRegistration.Name = "panelRegistration"
        Me.panelRegistration.Size = New System.Drawing.Size(491, 235)
        Me.panelRegistration.TabIndex = 7
        Me.panelRegistration.Visible = False
        '
        'txtDesc
        '
        Me.txtDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesc.Enabled = False
        Me.txtDesc.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDesc.Location = New System.Drawing.Point(34, 182)
        Me.txtDesc.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(204, 22)
        Me.txtDesc.TabIndex = 36
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(31, 157)
        Me.lblDesc.Margin = New System.Windows.Forms.Padding(2)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(133, 22)
        Me.lblDesc.TabIndex = 35
        Me.lblDesc.Text = "Computer Description"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(31, 104)
        Me.lblEmail.Margin = New System.Windows.Forms.Padding(2)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(133, 22)
        Me.lblEmail.TabIndex = 34
        Me.lblEmail.Text = "Email"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmail
        '
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Enabled = False
        Me.txtEmail.Location = New System.Drawing.Point(34, 131)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(204, 22)
        Me.txtEmail.TabIndex = 33
        '
        'txtUser
        '
        Me.txtUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUser.Enabled = False
        Me.txtUser.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtUser.Location = New System.Drawing.Point(34, 80)
        Me.txtUser.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(204, 22)
        Me.txtUser.TabIndex = 32
        '
        'lblUser
        '
        Me.lblUser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUser.Location = New System.Drawing.Point(31, 54)
        Me.lblUser.Margin = New System.Windows.Forms.Padding(2)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(133, 22)
        Me.lblUser.TabIndex = 31
        Me.lblUser.Text = "Registered To"
        Me.lblUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLicense
        '
        Me.lblLicense.Location = New System.Drawing.Point(251, 3)
        Me.lblLicense.Margin = New System.Windows.Forms.Padding(2)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Padding = New System.Windows.Forms.Padding(2)
        Me.lblLicense.Size = New System.Drawing.Size(133, 22)
        Me.lblLicense.TabIndex = 30
        Me.lblLicense.Text = "License Key"
        Me.lblLicense.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLicense
        '
        Me.txtLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLicense.Location = New System.Drawing.Point(252, 28)
        Me.txtLicense.Margin = New System.Windows.Forms.Padding(2)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.Size = New System.Drawing.Size(204, 22)
        Me.txtLicense.TabIndex = 29
        '
        'txtProduct
        '
        Me.txtProduct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProduct.Enabled = False
        Me.txtProduct.Location = New System.Drawing.Point(34, 29)
        Me.txtProduct.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.Size = New System.Drawing.Size(204, 22)
        Me.txtProduct.TabIndex = 27
        '
        'cmdReactivate
        '
        Me.cmdReactivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReactivate.Location = New System.Drawing.Point(251, 172)
        Me.cmdReactivate.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdReactivate.Name = "cmdReactivate"
        Me.cmdReactivate.Size = New System.Drawing.Size(204, 38)
        Me.cmdReactivate.TabIndex = 25
        Me.cmdReactivate.Text = "Restart the activation wizard"
        Me.cmdReactivate.UseVisualStyleBackColor = True
        '
        'cmdUpgrade
        '
        Me.cmdUpgrade.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUpgrade.Location = New System.Drawing.Point(252, 121)
        Me.cmdUpgrade.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdUpgrade.Name = "cmdUpgrade"
        Me.cmdUpgrade.Size = New System.Drawing.Size(203, 38)
        Me.cmdUpgrade.TabIndex = 24
        Me.cmdUpgrade.Text = "Purchase a license key "
        Me.cmdUpgrade.UseVisualStyleBackColor = True
        '
        'cmdQuickActivate
        '
        Me.cmdQuickActivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdQuickActivate.Location = New System.Drawing.Point(252, 70)
        Me.cmdQuickActivate.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdQuickActivate.Name = "cmdQuickActivate"
        Me.cmdQuickActivate.Size = New System.Drawing.Size(203, 38)
        Me.cmdQuickActivate.TabIndex = 23
        Me.cmdQuickActivate.Text = "I have a paid license key"
        Me.cmdQuickActivate.UseVisualStyleBackColor = True
        '
        'lblProduct
        '
        Me.lblProduct.Location = New System.Drawing.Point(31, 3)
        Me.lblProduct.Margin = New System.Windows.Forms.Padding(2)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Padding = New System.Windows.Forms.Padding(2)
        Me.lblProduct.Size = New System.Drawing.Size(133, 22)
        Me.lblProduct.TabIndex = 28
        Me.lblProduct.Text = "License Type"
        Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelGetLicense
        '
        Me.panelGetLicense.Controls.Add(Me.lblDescInfo)
        Me.panelGetLicense.Controls.Add(Me.lblGetDesc)
        Me.panelGetLicense.Controls.Add(Me.lblGetLicense)
        Me.panelGetLicense.Controls.Add(Me.txtGetDesc)
        Me.panelGetLicense.Controls.Add(Me.txtGetLicense)
        Me.panelGetLicense.Location = New System.Drawing.Point(515, 593)
        Me.panelGetLicense.Margin = New System.Windows.Forms.Padding(2)
        Me.panelGetLicense.Name = "panelGetLicense"
        Me.panelGetLicense.Size = New System.Drawing.Size(491, 217)
        Me.panelGetLicense.TabIndex = 6
        Me.panelGetLicense.Visible = False
        '
        'lblDescInfo
        '
        Me.lblDescInfo.AutoSize = True
        Me.lblDescInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescInfo.Location = New System.Drawing.Point(183, 126)
        Me.lblDescInfo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDescInfo.Name = "lblDescInfo"
        Me.lblDescInfo.Size = New System.Drawing.Size(231, 14)
        Me.lblDescInfo.TabIndex = 4
        Me.lblDescInfo.Text = "An optional description of this computer."
        '
        'lblGetDesc
        '
        Me.lblGetDesc.AutoSize = True
        Me.lblGetDesc.Location = New System.Drawing.Point(26, 102)
        Me.lblGetDesc.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGetDesc.Name = "lblGetDesc"
        Me.lblGetDesc.Size = New System.Drawing.Size(129, 14)
        Me.lblGetDesc.TabIndex = 3
        Me.lblGetDesc.Text = "Computer Description:"
        '
        'lblGetLicense
        '
        Me.lblGetLicense.AutoSize = True
        Me.lblGetLicense.Location = New System.Drawing.Point(26, 34)
        Me.lblGetLicense.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGetLicense.Name = "lblGetLicense"
        Me.lblGetLicense.Size = New System.Drawing.Size(75, 14)
        Me.lblGetLicense.TabIndex = 2
        Me.lblGetLicense.Text = "License Key:"
        '
        'txtGetDesc
        '
        Me.txtGetDesc.Location = New System.Drawing.Point(187, 99)
        Me.txtGetDesc.Margin = New System.Windows.Forms.Padding(2)
        Me.txtGetDesc.Name = "txtGetDesc"
        Me.txtGetDesc.Size = New System.Drawing.Size(280, 22)
        Me.txtGetDesc.TabIndex = 1
        '
        'txtGetLicense
        '
        Me.txtGetLicense.Location = New System.Drawing.Point(187, 34)
        Me.txtGetLicense.Margin = New System.Windows.Forms.Padding(2)
        Me.txtGetLicense.Name = "txtGetLicense"
        Me.txtGetLicense.Size = New System.Drawing.Size(280, 22)
        Me.txtGetLicense.TabIndex = 0
        '
        'panelNetworkLink
        '
        Me.panelNetworkLink.BackColor = System.Drawing.Color.LightSteelBlue
        Me.panelNetworkLink.Controls.Add(Me.lblLink9)
        Me.panelNetworkLink.Controls.Add(Me.lblLink8)
        Me.panelNetworkLink.Controls.Add(Me.lblLink7)
        Me.panelNetworkLink.Controls.Add(Me.lblLink6)
        Me.panelNetworkLink.Controls.Add(Me.lblLink5)
        Me.panelNetworkLink.Controls.Add(Me.lblLink4)
        Me.panelNetworkLink.Controls.Add(Me.lblLink3)
        Me.panelNetworkLink.Controls.Add(Me.lblLink2)
        Me.panelNetworkLink.Controls.Add(Me.lblLink1)
        Me.panelNetworkLink.Controls.Add(Me.lblLink0)
        Me.panelNetworkLink.Controls.Add(Me.pbServer)
        Me.panelNetworkLink.Controls.Add(Me.pbClient)
        Me.panelNetworkLink.Location = New System.Drawing.Point(1031, 359)
        Me.panelNetworkLink.Margin = New System.Windows.Forms.Padding(2)
        Me.panelNetworkLink.Name = "panelNetworkLink"
        Me.panelNetworkLink.Size = New System.Drawing.Size(491, 217)
        Me.panelNetworkLink.TabIndex = 12
        Me.panelNetworkLink.Visible = False
        '
        'lblLink9
        '
        Me.lblLink9.ImageKey = "ball_grey.png"
        Me.lblLink9.ImageList = Me.imglstLink
        Me.lblLink9.Location = New System.Drawing.Point(356, 98)
        Me.lblLink9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink9.Name = "lblLink9"
        Me.lblLink9.Size = New System.Drawing.Size(22, 22)
        Me.lblLink9.TabIndex = 11
        Me.lblLink9.Visible = False
        '
        'imglstLink
        '
        Me.imglstLink.ImageStream = CType(resources.GetObject("imglstLink.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstLink.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstLink.Images.SetKeyName(0, "grey_square.png")
        Me.imglstLink.Images.SetKeyName(1, "green_square.png")
        '
        'lblLink8
        '
        Me.lblLink8.ImageKey = "ball_grey.png"
        Me.lblLink8.ImageList = Me.imglstLink
        Me.lblLink8.Location = New System.Drawing.Point(329, 98)
        Me.lblLink8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink8.Name = "lblLink8"
        Me.lblLink8.Size = New System.Drawing.Size(22, 22)
        Me.lblLink8.TabIndex = 10
        Me.lblLink8.Visible = False
        '
        'lblLink7
        '
        Me.lblLink7.ImageKey = "ball_grey.png"
        Me.lblLink7.ImageList = Me.imglstLink
        Me.lblLink7.Location = New System.Drawing.Point(302, 98)
        Me.lblLink7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink7.Name = "lblLink7"
        Me.lblLink7.Size = New System.Drawing.Size(22, 22)
        Me.lblLink7.TabIndex = 9
        Me.lblLink7.Visible = False
        '
        'lblLink6
        '
        Me.lblLink6.ImageKey = "ball_grey.png"
        Me.lblLink6.ImageList = Me.imglstLink
        Me.lblLink6.Location = New System.Drawing.Point(275, 98)
        Me.lblLink6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink6.Name = "lblLink6"
        Me.lblLink6.Size = New System.Drawing.Size(22, 22)
        Me.lblLink6.TabIndex = 8
        Me.lblLink6.Visible = False
        '
        'lblLink5
        '
        Me.lblLink5.ImageKey = "ball_grey.png"
        Me.lblLink5.ImageList = Me.imglstLink
        Me.lblLink5.Location = New System.Drawing.Point(247, 98)
        Me.lblLink5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink5.Name = "lblLink5"
        Me.lblLink5.Size = New System.Drawing.Size(22, 22)
        Me.lblLink5.TabIndex = 7
        Me.lblLink5.Visible = False
        '
        'lblLink4
        '
        Me.lblLink4.ImageKey = "ball_grey.png"
        Me.lblLink4.ImageList = Me.imglstLink
        Me.lblLink4.Location = New System.Drawing.Point(220, 98)
        Me.lblLink4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink4.Name = "lblLink4"
        Me.lblLink4.Size = New System.Drawing.Size(22, 22)
        Me.lblLink4.TabIndex = 6
        Me.lblLink4.Visible = False
        '
        'lblLink3
        '
        Me.lblLink3.ImageKey = "ball_grey.png"
        Me.lblLink3.ImageList = Me.imglstLink
        Me.lblLink3.Location = New System.Drawing.Point(194, 98)
        Me.lblLink3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink3.Name = "lblLink3"
        Me.lblLink3.Size = New System.Drawing.Size(22, 22)
        Me.lblLink3.TabIndex = 5
        Me.lblLink3.Visible = False
        '
        'lblLink2
        '
        Me.lblLink2.ImageKey = "ball_grey.png"
        Me.lblLink2.ImageList = Me.imglstLink
        Me.lblLink2.Location = New System.Drawing.Point(166, 98)
        Me.lblLink2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink2.Name = "lblLink2"
        Me.lblLink2.Size = New System.Drawing.Size(22, 22)
        Me.lblLink2.TabIndex = 4
        Me.lblLink2.Visible = False
        '
        'lblLink1
        '
        Me.lblLink1.ImageKey = "ball_grey.png"
        Me.lblLink1.ImageList = Me.imglstLink
        Me.lblLink1.Location = New System.Drawing.Point(139, 98)
        Me.lblLink1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink1.Name = "lblLink1"
        Me.lblLink1.Size = New System.Drawing.Size(22, 22)
        Me.lblLink1.TabIndex = 3
        Me.lblLink1.Visible = False
        '
        'lblLink0
        '
        Me.lblLink0.ImageKey = "ball_grey.png"
        Me.lblLink0.ImageList = Me.imglstLink
        Me.lblLink0.Location = New System.Drawing.Point(112, 98)
        Me.lblLink0.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLink0.Name = "lblLink0"
        Me.lblLink0.Size = New System.Drawing.Size(22, 22)
        Me.lblLink0.TabIndex = 2
        Me.lblLink0.Visible = False
        '
        'pbServer
        '
        Me.pbServer.Image = CType(resources.GetObject("pbServer.Image"), System.Drawing.Image)
        Me.pbServer.InitialImage = Nothing
        Me.pbServer.Location = New System.Drawing.Point(383, 83)
        Me.pbServer.Margin = New System.Windows.Forms.Padding(2)
        Me.pbServer.Name = "pbServer"
        Me.pbServer.Size = New System.Drawing.Size(54, 52)
        Me.pbServer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbServer.TabIndex = 1
        Me.pbServer.TabStop = False
        Me.pbServer.Visible = False
        '
        'pbClient
        '
        Me.pbClient.Image = CType(resources.GetObject("pbClient.Image"), System.Drawing.Image)
        Me.pbClient.InitialImage = Nothing
        Me.pbClient.Location = New System.Drawing.Point(58, 83)
        Me.pbClient.Margin = New System.Windows.Forms.Padding(2)
        Me.pbClient.Name = "pbClient"
        Me.pbClient.Size = New System.Drawing.Size(50, 52)
        Me.pbClient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbClient.TabIndex = 0
        Me.pbClient.TabStop = False
        Me.pbClient.Visible = False
        '
        'panelUserInfo
        '
        Me.panelUserInfo.Controls.Add(Me.lblPrivacy1)
        Me.panelUserInfo.Controls.Add(Me.Label1)
        Me.panelUserInfo.Controls.Add(Me.lblGetEmail2)
        Me.panelUserInfo.Controls.Add(Me.txtGetEmail2)
        Me.panelUserInfo.Controls.Add(Me.lblGetEmail)
        Me.panelUserInfo.Controls.Add(Me.lblGetName)
        Me.panelUserInfo.Controls.Add(Me.txtGetEmail)
        Me.panelUserInfo.Controls.Add(Me.txtGetName)
        Me.panelUserInfo.Location = New System.Drawing.Point(0, 348)
        Me.panelUserInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.panelUserInfo.Name = "panelUserInfo"
        Me.panelUserInfo.Size = New System.Drawing.Size(491, 217)
        Me.panelUserInfo.TabIndex = 2
        Me.panelUserInfo.Visible = False
        '
        'lblPrivacy1
        '
        Me.lblPrivacy1.Location = New System.Drawing.Point(157, 166)
        Me.lblPrivacy1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPrivacy1.Name = "lblPrivacy1"
        Me.lblPrivacy1.Size = New System.Drawing.Size(181, 20)
        Me.lblPrivacy1.TabIndex = 97
        Me.lblPrivacy1.TabStop = True
        Me.lblPrivacy1.Text = "AlteNor privacy statement"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(153, 62)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(285, 14)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Your name or company, must be 3 letters or more"
        '
        'lblGetEmail2
        '
        Me.lblGetEmail2.AutoSize = True
        Me.lblGetEmail2.Location = New System.Drawing.Point(24, 144)
        Me.lblGetEmail2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGetEmail2.Name = "lblGetEmail2"
        Me.lblGetEmail2.Size = New System.Drawing.Size(83, 14)
        Me.lblGetEmail2.TabIndex = 5
        Me.lblGetEmail2.Text = "Confirm Email:"
        '
        'txtGetEmail2
        '
        Me.txtGetEmail2.Location = New System.Drawing.Point(156, 141)
        Me.txtGetEmail2.Margin = New System.Windows.Forms.Padding(2)
        Me.txtGetEmail2.Name = "txtGetEmail2"
        Me.txtGetEmail2.Size = New System.Drawing.Size(280, 22)
        Me.txtGetEmail2.TabIndex = 4
        '
        'lblGetEmail
        '
        Me.lblGetEmail.AutoSize = True
        Me.lblGetEmail.Location = New System.Drawing.Point(24, 113)
        Me.lblGetEmail.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGetEmail.Name = "lblGetEmail"
        Me.lblGetEmail.Size = New System.Drawing.Size(83, 14)
        Me.lblGetEmail.TabIndex = 3
        Me.lblGetEmail.Text = "Email address:"
        '
        'lblGetName
        '
        Me.lblGetName.AutoSize = True
        Me.lblGetName.Location = New System.Drawing.Point(26, 34)
        Me.lblGetName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGetName.Name = "lblGetName"
        Me.lblGetName.Size = New System.Drawing.Size(71, 14)
        Me.lblGetName.TabIndex = 2
        Me.lblGetName.Text = "Register to:"
        '
        'txtGetEmail
        '
        Me.txtGetEmail.Location = New System.Drawing.Point(156, 110)
        Me.txtGetEmail.Margin = New System.Windows.Forms.Padding(2)
        Me.txtGetEmail.Name = "txtGetEmail"
        Me.txtGetEmail.Size = New System.Drawing.Size(280, 22)
        Me.txtGetEmail.TabIndex = 3
        '
        'txtGetName
        '
        Me.txtGetName.Location = New System.Drawing.Point(156, 32)
        Me.txtGetName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtGetName.Name = "txtGetName"
        Me.txtGetName.Size = New System.Drawing.Size(280, 22)
        Me.txtGetName.TabIndex = 1
        '
        'panelNetworkCheck
        '
        Me.panelNetworkCheck.Controls.Add(Me.cmdRetryNetwork)
        Me.panelNetworkCheck.Controls.Add(Me.lblNetworkCheck)
        Me.panelNetworkCheck.Location = New System.Drawing.Point(8, 577)
        Me.panelNetworkCheck.Margin = New System.Windows.Forms.Padding(2)
        Me.panelNetworkCheck.Name = "panelNetworkCheck"
        Me.panelNetworkCheck.Size = New System.Drawing.Size(491, 217)
        Me.panelNetworkCheck.TabIndex = 1
        '
        'cmdRetryNetwork
        '
        Me.cmdRetryNetwork.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRetryNetwork.Location = New System.Drawing.Point(40, 62)
        Me.cmdRetryNetwork.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRetryNetwork.Name = "cmdRetryNetwork"
        Me.cmdRetryNetwork.Size = New System.Drawing.Size(82, 38)
        Me.cmdRetryNetwork.TabIndex = 1
        Me.cmdRetryNetwork.Text = "Try Again"
        Me.cmdRetryNetwork.UseVisualStyleBackColor = True
        '
        'lblNetworkCheck
        '
        Me.lblNetworkCheck.AutoSize = True
        Me.lblNetworkCheck.Location = New System.Drawing.Point(37, 37)
        Me.lblNetworkCheck.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNetworkCheck.Name = "lblNetworkCheck"
        Me.lblNetworkCheck.Size = New System.Drawing.Size(80, 14)
        Me.lblNetworkCheck.TabIndex = 0
        Me.lblNetworkCheck.Text = "Network test"
        '
        'panelHeader
        '
        Me.panelHeader.BackColor = System.Drawing.Color.White
        Me.panelHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelHeader.Controls.Add(Me.lblSubTitle)
        Me.panelHeader.Controls.Add(Me.lblTitle)
        Me.panelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelHeader.Margin = New System.Windows.Forms.Padding(2)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(1980, 58)
        Me.panelHeader.TabIndex = 0
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(27, 27)
        Me.lblSubTitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(493, 19)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "This wizard helps you activate your AlteNor software."
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(12, 6)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(533, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Welcome to the Wizard"
        '
        'cmdBegin
        '
        Me.cmdBegin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBegin.Location = New System.Drawing.Point(432, 326)
        Me.cmdBegin.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBegin.Name = "cmdBegin"
        Me.cmdBegin.Size = New System.Drawing.Size(82, 38)
        Me.cmdBegin.TabIndex = 3
        Me.cmdBegin.Text = "Begin"
        Me.cmdBegin.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNext.Location = New System.Drawing.Point(432, 326)
        Me.cmdNext.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(82, 38)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'timerLink
        '
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.ForeColor = System.Drawing.Color.Gray
        Me.lblVersion.Location = New System.Drawing.Point(13, 338)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(45, 14)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Text = "version"
        '
        'lblOcxName
        '
        Me.lblOcxName.ForeColor = System.Drawing.Color.Gray
        Me.lblOcxName.Location = New System.Drawing.Point(16, 338)
        Me.lblOcxName.Name = "lblOcxName"
        Me.lblOcxName.Size = New System.Drawing.Size(491, 25)
        Me.lblOcxName.TabIndex = 6
        Me.lblOcxName.Text = "name"
        Me.lblOcxName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmRegisterWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1980, 868)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.panelUserInfo)
        Me.Controls.Add(Me.panelGetLicense)
        Me.Controls.Add(Me.panelRegistration)
        Me.Controls.Add(Me.panelNetworkCheck)
        Me.Controls.Add(Me.panelNetworkLink)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.cmdBegin)
        Me.Controls.Add(Me.PanelBody)
        Me.Controls.Add(Me.panelHeader)
        Me.Controls.Add(Me.lblOcxName)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "frmRegisterWizard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RightToLeftLayout = True
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AlteNor Software"
        Me.TopMost = True
        Me.PanelBody.ResumeLayout(False)
        Me.panelMethod.ResumeLayout(False)
        Me.panelMethod.PerformLayout()
        Me.panelSendReg.ResumeLayout(False)
        Me.panelRegistration.ResumeLayout(False)
        Me.panelRegistration.PerformLayout()
        Me.panelGetLicense.ResumeLayout(False)
        Me.panelGetLicense.PerformLayout()
        Me.panelNetworkLink.ResumeLayout(False)
        CType(Me.pbServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelUserInfo.ResumeLayout(False)
        Me.panelUserInfo.PerformLayout()
        Me.panelNetworkCheck.ResumeLayout(False)
        Me.panelNetworkCheck.PerformLayout()
        Me.panelHeader.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelBody As System.Windows.Forms.Panel
    Friend WithEvents lblWelcome As System.Windows.Forms.Label
    Friend WithEvents panelHeader As System.Windows.Forms.Panel
    Friend WithEvents cmdBegin As System.Windows.Forms.Button
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents panelNetworkCheck As System.Windows.Forms.Panel
    Friend WithEvents lblNetworkCheck As System.Windows.Forms.Label
    Friend WithEvents cmdRetryNetwork As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents panelMethod As System.Windows.Forms.Panel
    Friend WithEvents panelUserInfo As System.Windows.Forms.Panel
    Friend WithEvents lblGetName As System.Windows.Forms.Label
    Friend WithEvents txtGetEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtGetName As System.Windows.Forms.TextBox
    Friend WithEvents lblGetEmail As System.Windows.Forms.Label
    Friend WithEvents rbWeb As System.Windows.Forms.RadioButton
    Friend WithEvents rbInternet As System.Windows.Forms.RadioButton
    Friend WithEvents panelSendReg As System.Windows.Forms.Panel
    Friend WithEvents lblSendRegMessage As System.Windows.Forms.Label
    Friend WithEvents rbManual As System.Windows.Forms.RadioButton
    Friend WithEvents panelGetLicense As System.Windows.Forms.Panel
    Friend WithEvents lblGetDesc As System.Windows.Forms.Label
    Friend WithEvents lblGetLicense As System.Windows.Forms.Label
    Friend WithEvents txtGetDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtGetLicense As System.Windows.Forms.TextBox
    Friend WithEvents panelRegistration As System.Windows.Forms.Panel
    Friend WithEvents txtGetEmail2 As System.Windows.Forms.TextBox
    Friend WithEvents panelUserInfo3 As System.Windows.Forms.Panel
    Friend WithEvents lblGetEmail2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panelNetworkLink As System.Windows.Forms.Panel
    Friend WithEvents lblLink9 As System.Windows.Forms.Label
    Friend WithEvents lblLink8 As System.Windows.Forms.Label
    Friend WithEvents lblLink7 As System.Windows.Forms.Label
    Friend WithEvents lblLink6 As System.Windows.Forms.Label
    Friend WithEvents lblLink5 As System.Windows.Forms.Label
    Friend WithEvents lblLink4 As System.Windows.Forms.Label
    Friend WithEvents lblLink3 As System.Windows.Forms.Label
    Friend WithEvents lblLink2 As System.Windows.Forms.Label
    Friend WithEvents lblLink1 As System.Windows.Forms.Label
    Friend WithEvents lblLink0 As System.Windows.Forms.Label
    Friend WithEvents pbServer As System.Windows.Forms.PictureBox
    Friend WithEvents pbClient As System.Windows.Forms.PictureBox
    Friend WithEvents timerLink As System.Windows.Forms.Timer
    Friend WithEvents imglstLink As System.Windows.Forms.ImageList
    Friend WithEvents lblPrivacy1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDescInfo As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblOcxName As System.Windows.Forms.Label
    Friend WithEvents cmdQuickActivate As System.Windows.Forms.Button
    Friend WithEvents cmdUpgrade As System.Windows.Forms.Button
    Friend WithEvents cmdReactivate As System.Windows.Forms.Button
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents txtProduct As System.Windows.Forms.TextBox
    Friend WithEvents lblProduct As System.Windows.Forms.Label

End Class
