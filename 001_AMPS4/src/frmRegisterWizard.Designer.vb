Namespace AMPS4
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegisterWizard))
        Me.PanelBody = New System.Windows.Forms.Panel()
        Me.panelRegistration = New System.Windows.Forms.Panel()
        Me.lblQuickActivate = New System.Windows.Forms.LinkLabel()
        Me.lblReactivate = New System.Windows.Forms.LinkLabel()
        Me.lblUpgrade = New System.Windows.Forms.LinkLabel()
        Me.txtLicense = New System.Windows.Forms.TextBox()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.txtProduct = New System.Windows.Forms.TextBox()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.panelMethod = New System.Windows.Forms.Panel()
        Me.rbManual = New System.Windows.Forms.RadioButton()
        Me.rbWeb = New System.Windows.Forms.RadioButton()
        Me.rbInternet = New System.Windows.Forms.RadioButton()
        Me.panelSendReg = New System.Windows.Forms.Panel()
        Me.lblSendRegMessage = New System.Windows.Forms.Label()
        Me.panelGetLicense = New System.Windows.Forms.Panel()
        Me.lblDescInfo = New System.Windows.Forms.Label()
        Me.lblGetDesc = New System.Windows.Forms.Label()
        Me.lblGetLicense = New System.Windows.Forms.Label()
        Me.txtGetDesc = New System.Windows.Forms.TextBox()
        Me.txtGetLicense = New System.Windows.Forms.TextBox()
        Me.panelNetworkLink = New System.Windows.Forms.Panel()
        Me.lblLink9 = New System.Windows.Forms.Label()
        Me.imglstLink = New System.Windows.Forms.ImageList(Me.components)
        Me.lblLink8 = New System.Windows.Forms.Label()
        Me.lblLink7 = New System.Windows.Forms.Label()
        Me.lblLink6 = New System.Windows.Forms.Label()
        Me.lblLink5 = New System.Windows.Forms.Label()
        Me.lblLink4 = New System.Windows.Forms.Label()
        Me.lblLink3 = New System.Windows.Forms.Label()
        Me.lblLink2 = New System.Windows.Forms.Label()
        Me.lblLink1 = New System.Windows.Forms.Label()
        Me.lblLink0 = New System.Windows.Forms.Label()
        Me.pbServer = New System.Windows.Forms.PictureBox()
        Me.pbClient = New System.Windows.Forms.PictureBox()
        Me.panelUserInfo = New System.Windows.Forms.Panel()
        Me.lblPrivacy1 = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGetEmail2 = New System.Windows.Forms.Label()
        Me.txtGetEmail2 = New System.Windows.Forms.TextBox()
        Me.lblGetEmail = New System.Windows.Forms.Label()
        Me.lblGetName = New System.Windows.Forms.Label()
        Me.txtGetEmail = New System.Windows.Forms.TextBox()
        Me.txtGetName = New System.Windows.Forms.TextBox()
        Me.panelNetworkCheck = New System.Windows.Forms.Panel()
        Me.cmdRetryNetwork = New System.Windows.Forms.Button()
        Me.lblNetworkCheck = New System.Windows.Forms.Label()
        Me.lblWelcome = New System.Windows.Forms.Label()
        Me.panelUserInfo3 = New System.Windows.Forms.Panel()
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.cmdBegin = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.timerLink = New System.Windows.Forms.Timer(Me.components)
        Me.PanelBody.SuspendLayout()
        Me.panelRegistration.SuspendLayout()
        Me.panelMethod.SuspendLayout()
        Me.panelSendReg.SuspendLayout()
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
        Me.PanelBody.Controls.Add(Me.panelRegistration)
        Me.PanelBody.Controls.Add(Me.panelMethod)
        Me.PanelBody.Controls.Add(Me.panelSendReg)
        Me.PanelBody.Controls.Add(Me.panelGetLicense)
        Me.PanelBody.Controls.Add(Me.panelNetworkLink)
        Me.PanelBody.Controls.Add(Me.panelUserInfo)
        Me.PanelBody.Controls.Add(Me.panelNetworkCheck)
        Me.PanelBody.Controls.Add(Me.lblWelcome)
        Me.PanelBody.Controls.Add(Me.panelUserInfo3)
        Me.PanelBody.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBody.Location = New System.Drawing.Point(0, 58)
        Me.PanelBody.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelBody.Name = "PanelBody"
        Me.PanelBody.Size = New System.Drawing.Size(562, 274)
        Me.PanelBody.TabIndex = 2
        '
        'panelRegistration
        '
        Me.panelRegistration.Controls.Add(Me.lblQuickActivate)
        Me.panelRegistration.Controls.Add(Me.lblReactivate)
        Me.panelRegistration.Controls.Add(Me.lblUpgrade)
        Me.panelRegistration.Controls.Add(Me.txtLicense)
        Me.panelRegistration.Controls.Add(Me.lblLicense)
        Me.panelRegistration.Controls.Add(Me.txtProduct)
        Me.panelRegistration.Controls.Add(Me.lblProduct)
        Me.panelRegistration.Controls.Add(Me.txtDesc)
        Me.panelRegistration.Controls.Add(Me.lblDesc)
        Me.panelRegistration.Controls.Add(Me.txtEmail)
        Me.panelRegistration.Controls.Add(Me.lblEmail)
        Me.panelRegistration.Controls.Add(Me.txtUser)
        Me.panelRegistration.Controls.Add(Me.lblUser)
        Me.panelRegistration.Location = New System.Drawing.Point(30, 25)
        Me.panelRegistration.Margin = New System.Windows.Forms.Padding(2)
        Me.panelRegistration.Name = "panelRegistration"
        Me.panelRegistration.Size = New System.Drawing.Size(491, 218)
        Me.panelRegistration.TabIndex = 7
        '
        'lblQuickActivate
        '
        Me.lblQuickActivate.Location = New System.Drawing.Point(254, 96)
        Me.lblQuickActivate.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblQuickActivate.Name = "lblQuickActivate"
        Me.lblQuickActivate.Size = New System.Drawing.Size(183, 20)
        Me.lblQuickActivate.TabIndex = 22
        Me.lblQuickActivate.TabStop = True
        Me.lblQuickActivate.Text = "I have a paid license key"
        Me.lblQuickActivate.Visible = False
        '
        'lblReactivate
        '
        Me.lblReactivate.Location = New System.Drawing.Point(16, 183)
        Me.lblReactivate.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblReactivate.Name = "lblReactivate"
        Me.lblReactivate.Size = New System.Drawing.Size(420, 20)
        Me.lblReactivate.TabIndex = 21
        Me.lblReactivate.TabStop = True
        Me.lblReactivate.Text = "Click here to restart the activation wizard"
        '
        'lblUpgrade
        '
        Me.lblUpgrade.Location = New System.Drawing.Point(16, 159)
        Me.lblUpgrade.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUpgrade.Name = "lblUpgrade"
        Me.lblUpgrade.Size = New System.Drawing.Size(420, 20)
        Me.lblUpgrade.TabIndex = 20
        Me.lblUpgrade.TabStop = True
        Me.lblUpgrade.Text = "Click here purchase a license key online"
        '
        'txtLicense
        '
        Me.txtLicense.Enabled = False
        Me.txtLicense.Location = New System.Drawing.Point(253, 66)
        Me.txtLicense.Margin = New System.Windows.Forms.Padding(2)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.Size = New System.Drawing.Size(184, 22)
        Me.txtLicense.TabIndex = 19
        '
        'lblLicense
        '
        Me.lblLicense.Location = New System.Drawing.Point(250, 50)
        Me.lblLicense.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicense.Name = "lblLicense"
        Me.lblLicense.Size = New System.Drawing.Size(187, 20)
        Me.lblLicense.TabIndex = 18
        Me.lblLicense.Text = "License Key"
        '
        'txtProduct
        '
        Me.txtProduct.Enabled = False
        Me.txtProduct.Location = New System.Drawing.Point(253, 26)
        Me.txtProduct.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.Size = New System.Drawing.Size(184, 22)
        Me.txtProduct.TabIndex = 17
        '
        'lblProduct
        '
        Me.lblProduct.Location = New System.Drawing.Point(250, 6)
        Me.lblProduct.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(187, 20)
        Me.lblProduct.TabIndex = 16
        Me.lblProduct.Text = "Software Product"
        '
        'txtDesc
        '
        Me.txtDesc.Enabled = False
        Me.txtDesc.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDesc.Location = New System.Drawing.Point(19, 115)
        Me.txtDesc.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(184, 22)
        Me.txtDesc.TabIndex = 15
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(16, 98)
        Me.lblDesc.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(187, 20)
        Me.lblDesc.TabIndex = 14
        Me.lblDesc.Text = "Computer Description"
        '
        'txtEmail
        '
        Me.txtEmail.Enabled = False
        Me.txtEmail.Location = New System.Drawing.Point(19, 68)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(184, 22)
        Me.txtEmail.TabIndex = 13
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(16, 50)
        Me.lblEmail.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(187, 20)
        Me.lblEmail.TabIndex = 12
        Me.lblEmail.Text = "Email Address"
        '
        'txtUser
        '
        Me.txtUser.Enabled = False
        Me.txtUser.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtUser.Location = New System.Drawing.Point(19, 25)
        Me.txtUser.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(184, 22)
        Me.txtUser.TabIndex = 11
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(16, 6)
        Me.lblUser.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(187, 20)
        Me.lblUser.TabIndex = 10
        Me.lblUser.Text = "Registered To:"
        '
        'panelMethod
        '
        Me.panelMethod.Controls.Add(Me.rbManual)
        Me.panelMethod.Controls.Add(Me.rbWeb)
        Me.panelMethod.Controls.Add(Me.rbInternet)
        Me.panelMethod.Location = New System.Drawing.Point(30, 25)
        Me.panelMethod.Margin = New System.Windows.Forms.Padding(2)
        Me.panelMethod.Name = "panelMethod"
        Me.panelMethod.Size = New System.Drawing.Size(491, 218)
        Me.panelMethod.TabIndex = 3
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
        Me.panelSendReg.Location = New System.Drawing.Point(30, 25)
        Me.panelSendReg.Margin = New System.Windows.Forms.Padding(2)
        Me.panelSendReg.Name = "panelSendReg"
        Me.panelSendReg.Size = New System.Drawing.Size(491, 218)
        Me.panelSendReg.TabIndex = 4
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
        'panelGetLicense
        '
        Me.panelGetLicense.Controls.Add(Me.lblDescInfo)
        Me.panelGetLicense.Controls.Add(Me.lblGetDesc)
        Me.panelGetLicense.Controls.Add(Me.lblGetLicense)
        Me.panelGetLicense.Controls.Add(Me.txtGetDesc)
        Me.panelGetLicense.Controls.Add(Me.txtGetLicense)
        Me.panelGetLicense.Location = New System.Drawing.Point(30, 25)
        Me.panelGetLicense.Margin = New System.Windows.Forms.Padding(2)
        Me.panelGetLicense.Name = "panelGetLicense"
        Me.panelGetLicense.Size = New System.Drawing.Size(491, 218)
        Me.panelGetLicense.TabIndex = 6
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
        Me.panelNetworkLink.Location = New System.Drawing.Point(30, 25)
        Me.panelNetworkLink.Margin = New System.Windows.Forms.Padding(2)
        Me.panelNetworkLink.Name = "panelNetworkLink"
        Me.panelNetworkLink.Size = New System.Drawing.Size(491, 218)
        Me.panelNetworkLink.TabIndex = 12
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
        Me.panelUserInfo.Location = New System.Drawing.Point(30, 25)
        Me.panelUserInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.panelUserInfo.Name = "panelUserInfo"
        Me.panelUserInfo.Size = New System.Drawing.Size(491, 218)
        Me.panelUserInfo.TabIndex = 2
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
        Me.panelNetworkCheck.Location = New System.Drawing.Point(30, 25)
        Me.panelNetworkCheck.Margin = New System.Windows.Forms.Padding(2)
        Me.panelNetworkCheck.Name = "panelNetworkCheck"
        Me.panelNetworkCheck.Size = New System.Drawing.Size(491, 218)
        Me.panelNetworkCheck.TabIndex = 1
        '
        'cmdRetryNetwork
        '
        Me.cmdRetryNetwork.Location = New System.Drawing.Point(40, 62)
        Me.cmdRetryNetwork.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRetryNetwork.Name = "cmdRetryNetwork"
        Me.cmdRetryNetwork.Size = New System.Drawing.Size(72, 27)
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
        'lblWelcome
        '
        Me.lblWelcome.BackColor = System.Drawing.Color.White
        Me.lblWelcome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWelcome.Location = New System.Drawing.Point(30, 25)
        Me.lblWelcome.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(491, 217)
        Me.lblWelcome.TabIndex = 0
        Me.lblWelcome.Text = "This is the welcome text..."
        '
        'panelUserInfo3
        '
        Me.panelUserInfo3.Location = New System.Drawing.Point(30, 25)
        Me.panelUserInfo3.Margin = New System.Windows.Forms.Padding(2)
        Me.panelUserInfo3.Name = "panelUserInfo3"
        Me.panelUserInfo3.Size = New System.Drawing.Size(491, 218)
        Me.panelUserInfo3.TabIndex = 10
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
        Me.panelHeader.Size = New System.Drawing.Size(562, 58)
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
        Me.cmdBegin.Location = New System.Drawing.Point(447, 336)
        Me.cmdBegin.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBegin.Name = "cmdBegin"
        Me.cmdBegin.Size = New System.Drawing.Size(75, 27)
        Me.cmdBegin.TabIndex = 3
        Me.cmdBegin.Text = "Begin"
        Me.cmdBegin.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(447, 336)
        Me.cmdNext.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 27)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'timerLink
        '
        '
        'frmRegisterWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(562, 375)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdBegin)
        Me.Controls.Add(Me.PanelBody)
        Me.Controls.Add(Me.panelHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(578, 411)
        Me.MinimumSize = New System.Drawing.Size(578, 411)
        Me.Name = "frmRegisterWizard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RightToLeftLayout = True
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "AlteNor Software"
        Me.TopMost = True
        Me.PanelBody.ResumeLayout(False)
        Me.panelRegistration.ResumeLayout(False)
        Me.panelRegistration.PerformLayout()
        Me.panelMethod.ResumeLayout(False)
        Me.panelMethod.PerformLayout()
        Me.panelSendReg.ResumeLayout(False)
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
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents lblLicense As System.Windows.Forms.Label
    Friend WithEvents txtProduct As System.Windows.Forms.TextBox
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblUpgrade As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReactivate As System.Windows.Forms.LinkLabel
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
    Friend WithEvents lblQuickActivate As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPrivacy1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDescInfo As System.Windows.Forms.Label

End Class
End Namespace
