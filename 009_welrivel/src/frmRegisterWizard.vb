#Region "Imports"
Imports System.Management
Imports System.IO
Imports System
Imports System.Diagnostics
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Environment
#End Region

Public Class frmRegisterWizard

#Region "Declarations"

    Public bReset As Boolean = False
    Public bExpired As Boolean = False
    Public bFullCycle As Boolean = False
    Public bEmailConfirmed As Boolean = False
    Public bEmailNotVerifiedYet As Boolean = True
    Public bTryingToActivate As Boolean = False

    Dim iStage As Integer = 0
    Dim iStageOld As Integer = 0
    Dim bNetworkGood As Boolean = False
    Dim bActivateGood As Boolean = False
    Dim bOnline As Boolean = True

    Dim RegistrationURL As String = "http://www2.vendor.example/Registration/"

    Dim sGetUsage As String
    Dim sGetLanguage As String
    Dim sGetFrequency As String
    Dim sExpirationDate As String = ""
    Dim sProductName As String = ""
    Dim bRegFlag As Boolean = False
    Dim bWorking As Boolean
    Dim iLinkDot As Integer
    Dim sUsername As String = ""
    Dim sOSVersion As String = ""
    Dim sDrives As String = ""
    Dim sFonts As String = ""
    Dim sResolution As String = ""
    Dim sDPI As String = ""

    Dim USA_ABBR() As String = {"AL", "AK", "AZ", "AR", "CA", "CO", "CT", "DE", "DC", "FL", "GA", "HI", "ID", "IL", _
        "IN", "IA", "KS", "KY", "LA", "ME", "MD", "MA", "MI", "MN", "MS", "MO", "MT", "NE", "NV", "NH", "NJ", "NM", _
        "NY", "NC", "ND", "OH", "OK", "OR", "PA", "RI", "SC", "SD", "TN", "TX", "UT", "VT", "VA", "WV", "WI", "WY"}

    Dim USA_NAME() As String = {"Alabama", "Alaska", "Arizona", "Arkansas", "California", "Colorado", "Connecticut", _
        "Delaware", "District of Columbia", "Florida", "Georgia", "Hawaii", "Idaho", "Illinois", "Indiana", "Iowa", _
        "Kansas", "Kentucky", "Louisiana", "Maine", "Maryland", "Massachusetts", "Michigan", "Minnesota", "Mississippi", _
        "Missouri", "Montana", "Nebraska", "Nevada", "New Hampshire", "New Jersey", "New Mexico", "New York", _
        "North Carolina", "North Dakota", "Ohio", "Oklahoma", "Oregon", "Pennsylvania", "Rhode Island", "South Carolina", _
        "South Dakota", "Tennessee", "Texas", "Utah", "Vermont", "Virginia", "West Virginia", "Wisconsin", "Wyoming"}

    Dim CAN_ABBR() As String = {"AB", "BC", "MB", "NB", "NF", "NT", "NS", "NU", "ON", "PE", "QC", "SK", "YT"}

    Dim CAN_NAME() As String = {"Alberta", "British Columbia", "Manitoba", "New Brunswick", "Newfoundland", _
        "Northwest Territories", "Nova Scotia", "Nunavut", "Ontario", "Prince Edward Island", "Quebec", _
        "Saskatchewan", "Yukon"}

#End Region

#Region "Activation"

    Private Sub cmdBegin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBegin.Click

        panelNetworkCheck.Visible = True
        MaskWelcome()

        iStage = 0

        DrawTitle(iStage)
        DoShowNetworkCheck()

    End Sub
    Private Sub MaskWelcome()

        cmdBegin.Visible = False
        lblWelcome.Visible = False
        cmdNext.Visible = True

    End Sub
    Private Sub frmRegisterWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing Then
            If bFullCycle Then
            Else
                DoCommitAndCopy()
                End
            End If
        End If

        If e.CloseReason = CloseReason.WindowsShutDown Then
            If bFullCycle Then
            Else
                DoCommitAndCopy()
                End
            End If
        End If

        End

    End Sub
    Private Sub DoCommitAndCopy()
        iniABCS.Commit()
    End Sub
    Private Sub FixPosition(ByVal pPanel As Panel)
        pPanel.Left = 10
        pPanel.Top = 60
    End Sub
    Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.MaximumSize = New Size(541, 411)
        Me.MinimumSize = Me.MaximumSize

        Dim bGood As Boolean

        sRegTmpPath = "C:/AMPS_47/Temp.txt"
        sRegTxtPath = "C:/AMPS_47/Registration.txt"

        panelMethod.Left = 10
        FixPosition(panelUserInfo)
        FixPosition(panelRegistration)
        FixPosition(panelNetworkCheck)
        FixPosition(panelNetworkLink)
        FixPosition(panelGetLicense)
        FixPosition(panelSendReg)

        lblTitle.Text = ""
        lblSubTitle.Text = ""

        lblVersion.Text = GetVerInfo()
        lblOcxName.Text = ""

        If bReset Then

            iStage = -1

        Else

            iStage = CInt(Val(iniABCS.GetSetting("Register/Stage", "-1")))
            iStageOld = iStage

            If iStage = 7 Then iStage = 100
            If iStage = 10 Then iStage = 100

        End If

        txtGetLicense.Text = iniABCS.GetSetting("Register/License", "")
        txtGetLicense.ReadOnly = True
        txtGetDesc.Text = iniABCS.GetSetting("Register/System", "")
        txtGetName.Text = iniABCS.GetSetting("Register/Name", "")
        txtGetEmail.Text = iniABCS.GetSetting("Register/Email", "")
        txtGetEmail2.Text = iniABCS.GetSetting("Register/Email2", "")

        If iniABCS.GetSetting("Register/EmailOk", "0") = "0" Then

            bEmailConfirmed = False

            If txtGetEmail.Text = txtGetEmail2.Text Then
                If Not String.IsNullOrWhiteSpace(txtGetEmail.Text) Then

                    bEmailConfirmed = True
                    bEmailNotVerifiedYet = True
                    iniABCS.SaveSetting("Register", "EmailOK", "1")
                    iniABCS.Commit()

                End If
            End If

        Else

            bEmailConfirmed = True
            bEmailNotVerifiedYet = False

        End If

        PrepareWelcomeMessage()

        cmdNext.Visible = False
        lblWelcome.Visible = False
        panelNetworkCheck.Visible = False
        panelMethod.Visible = False
        panelUserInfo.Visible = False
        panelUserInfo3.Visible = False
        panelSendReg.Visible = False
        panelGetLicense.Visible = False
        panelRegistration.Visible = False
        panelNetworkLink.Visible = False

        If iStage = 100 Then

            bFullCycle = True
            DrawTitle(iStage)

        Else

            DrawTitle(-1)

        End If

        If iStage = 100 Then

            MaskWelcome()
            ShowRegistration()
            DoNextButton()

            If bExpired Then
                MsgBox("Your AMPS trial license has expired!", MsgBoxStyle.OkOnly, "Expired Trial License")
            End If

        Else

            lblWelcome.Visible = True
            Me.Text = "AlteNor Software Activation Wizard"

        End If

    End Sub
    Private Sub DoShowNetworkCheck()

        DoNetworkCheck()

    End Sub
    Private Sub DrawTitle(ByVal myStage As Integer)

        Select Case myStage

            Case -1

                lblTitle.Text = "Welcome to the Activation Wizard"
                lblSubTitle.Text = "This wizard helps you activate your AlteNor software."

            Case 0

                lblTitle.Text = "Internet connection"
                lblSubTitle.Text = "The wizard is testing your network connection"

            Case 20

                lblTitle.Text = "License Key"
                lblSubTitle.Text = "How do you want to get your license key?"

            Case 25

                lblTitle.Text = "User Information"
                lblSubTitle.Text = "Please provide your name and a valid email address."

            Case 3

                lblTitle.Text = "User Address"
                lblSubTitle.Text = "Please provide your address."

            Case 4

                lblTitle.Text = "More User Information"
                lblSubTitle.Text = "Please answer these brief questions to help improve the software."

            Case 15

                lblTitle.Text = "Sending Information"
                lblSubTitle.Text = "Please wait while the software communicates with the server."

            Case 35

                lblTitle.Text = "Internet Activation"
                lblSubTitle.Text = "Your information has been sent to the server."

            Case 50

                lblTitle.Text = "License Activation"
                lblSubTitle.Text = "Please provide a valid license key and computer system description."

            Case 70

                lblTitle.Text = "License Activated"
                lblSubTitle.Text = "Congratulations, your license key is activated on this computer."

            Case Is > 90

                If bExpired Then

                    lblTitle.Text = "Trial License Expired"
                    lblSubTitle.Text = "You must purchase a license to continue to use the software."

                Else

                    lblTitle.Text = "Software Activated"
                    lblSubTitle.Text = "The system is ready to use."

                End If

        End Select

    End Sub
    Private Sub DoNetworkCheck()

        Dim bNet As Boolean = False

        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        lblNetworkCheck.Text = ""
        cmdRetryNetwork.Visible = False

        bNet = IsConnectionAvailable("http://www.google.com")

        If bNet Then
            bNet = IsConnectionAvailable("http://www2.vendor.example")
        End If

        If bNet Then
            lblNetworkCheck.Text = "Internet connection confirmed."
            cmdRetryNetwork.Visible = False
            bNetworkGood = True
            cmdNext.Enabled = True
        Else
            lblNetworkCheck.Text = "Unable to confirm Internet connection."
            cmdRetryNetwork.Visible = True
            cmdNext.Enabled = False
        End If

        If bNetworkGood Then
            rbInternet.Enabled = True
            rbWeb.Enabled = True
            rbManual.Enabled = False
        End If

        Cursor = Cursors.Default

    End Sub
    Private Function IsConnectionAvailable(ByVal sTarget As String) As Boolean

        Dim iReturn As Boolean

        Dim u As New System.Uri(sTarget)
        Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(u)
        Dim resp As System.Net.WebResponse

        Try

            resp = req.GetResponse()
            resp.Close()
            req = Nothing
            iReturn = True

        Catch ex As Exception

            req = Nothing
            iReturn = False

        End Try

        Return iReturn

    End Function
    Private Sub cmdRetryNetwork_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRetryNetwork.Click

        DoNetworkCheck()

    End Sub
    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        DoNextButton()

    End Sub
    Private Sub DoRecordStage(ByVal v As Integer)

        iniABCS.SaveSetting("Register", "Stage", v.ToString)
        DoCommitAndCopy()

    End Sub
    Private Sub DoNextButton()

        Dim bResults As Boolean
        Dim bSend As Boolean
        Dim bGotActivationKey As Boolean
        Dim result As MsgBoxResult
        Dim sMsg As String

        cmdNext.Visible = True

        Select Case iStage

            Case 0  'network check
                If Not bNetworkGood Then
                    MsgBox("You must have an Internet connection to register the software.", MsgBoxStyle.OkOnly, "Network Error")
                    Exit Sub
                End If
                panelNetworkCheck.Visible = False
                iStage = 20
                DrawTitle(iStage)

                If Not bEmailConfirmed Then
                    rbInternet.Enabled = True
                    rbInternet.Checked = True
                    If My.Computer.Keyboard.ShiftKeyDown Then
                        rbWeb.Enabled = True
                    Else
                        rbWeb.Enabled = False
                    End If
                Else
                    If txtGetLicense.Text.Length > 0 Then
                        rbWeb.Checked = True
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            rbInternet.Enabled = True
                            bFullCycle = False
                        Else
                            rbInternet.Enabled = False
                        End If
                    End If
                End If

                panelMethod.Visible = True

            Case 20  'select method
                panelMethod.Visible = False

                CheckOS()

                If rbManual.Checked Then
                    iStage = 26
                    DoNextButton()

                ElseIf rbWeb.Checked Then
                    iStage = 25
                    DoNextButton()

                Else
                    panelUserInfo.Visible = True
                    iStage = 25
                    DrawTitle(iStage)
                    txtGetName.Focus()
                End If

            Case 25  'user info
                If Not CheckName(txtGetName.Text) Then
                    MsgBox("Your REGISTER TO name needs to be at least 3 letters long", vbOKOnly, "Name Error") : txtGetName.Focus() : Exit Sub
                End If
                If Not CheckEmail(txtGetEmail.Text) Then
                    MsgBox("Please check your email address", vbOKOnly, "Email Address Error") : txtGetEmail.Focus() : Exit Sub
                End If
                If Not confirmEmailMatch() Then
                    MsgBox("The email addresses that you have provided do not match", vbOKOnly, "Email Address Error") : txtGetEmail.Focus() : Exit Sub
                End If
                If bEmailNotVerifiedYet Then
                    sMsg = ""
                    sMsg = txtGetEmail.Text
                    result = MsgBox("The registration server will send an email to the address that you have provided. If you are unable to open and validate this email message, the software will not work." & vbCrLf & vbCrLf & "You provided " & sMsg & vbCrLf & vbCrLf & "Is this your correct email address?", MsgBoxStyle.YesNoCancel, "Email Address Verification")
                    If result <> MsgBoxResult.Yes Then
                        txtGetEmail.Focus() : Exit Sub
                    End If
                End If

                panelUserInfo.Visible = False
                iStage = 30
                DrawTitle(iStage)
                DoNextButton()
                Exit Sub

            Case 30
                cmdNext.Enabled = False
                Cursor = Cursors.WaitCursor
                DrawTitle(15)
                DrawUplink(True)

                Application.DoEvents()

                bSend = False
                If bFullCycle Then bSend = True Else bSend = DoRegistrationA()
                cmdNext.Enabled = True
                Cursor = Cursors.Default
                DrawUplink(False)
                Application.DoEvents()
                If bSend = False Then
                    panelUserInfo3.Visible = True : DrawTitle(iStage)
                Else
                    If bEmailNotVerifiedYet Then
                        iStage = 35
                        DrawTitle(iStage)
                        lblSendRegMessage.Text = "A confirmation email has been sent to " & txtGetEmail.Text & vbCrLf & vbCrLf & "Please click NEXT after clicking the link in the email."
                        If Not bFullCycle Then DoRecordStage(iStage)
                        panelSendReg.Visible = True
                    Else
                        iStage = 45
                        iStage = 45
                        If Not bFullCycle Then DoRecordStage(iStage)
                        DoNextButton()
                    End If
                End If

            Case 35  'verify email confirmation
                result = MsgBox("Did you click the activation link in the email?", MsgBoxStyle.YesNo, "Email Verification")
                If result <> MsgBoxResult.Yes Then Exit Sub
                bEmailConfirmed = True
                iniABCS.SaveSetting("Register", "EmailOk", "1")
                iStage = 45
                If Not bFullCycle Then DoRecordStage(iStage)
                DoNextButton()

            Case 40  'prepare user 3
                panelUserInfo.Visible = False
                iStage = 45
                DrawTitle(iStage)
                PrepareUser3()
                panelUserInfo3.Visible = True

            Case 45
                panelSendReg.Visible = False
                iStage = 50
                DrawTitle(iStage)
                panelGetLicense.Visible = True
                txtGetDesc.Focus()

            Case 50  'download activation
                panelGetLicense.Visible = False
                DrawTitle(15)
                DrawUplink(True)

                bGotActivationKey = False
                bGotActivationKey = DoTryActivation()

                DrawUplink(False)

                If bGotActivationKey = False Then ' something did not work
                    If bFullCycle Then
                        iStage = 100
                        DoNextButton()
                        Exit Sub
                    End If
                    If bRegFlag Then
                        Application.DoEvents()
                        Me.Close()
                    Else
                        panelGetLicense.Visible = True
                        DrawTitle(iStage)
                        Application.DoEvents()
                    End If
                Else
                    ' got valid key
                    iStage = 100
                    bFullCycle = True
                    iniABCS.SaveSetting("Register", "License", txtGetLicense.Text)
                    iniABCS.SaveSetting("Register", "System", txtGetDesc.Text)
                    DoRecordStage(iStage)
                    DrawTitle(iStage)
                    cmdNext.Text = "Done"
                    If bTryingToActivate Then
                        bTryingToActivate = False
                        MsgBox("Your new license type is " & txtProduct.Text & vbCrLf & vbCrLf & "Please close and re-open the software to see configuration changes.", MsgBoxStyle.OkOnly, "Activation Successful")
                    End If
                    DoNextButton()
                End If
                Exit Sub

            Case 8

            Case 9  'exit program?
                Me.Close()
                Exit Sub

            Case 100  'registered already
                Me.Text = "AlteNor Software"
                DrawTitle(iStage)
                iStage = 101
                If sProductName.Contains("Trial") Then
                    cmdQuickActivate.Visible = True
                End If
                cmdNext.Text = "Close"
                panelRegistration.Visible = True

            Case 101  'registered already
                If sProductName = "Trial" Then
                    MsgBox("Your trial key expires on " & sExpirationDate, vbOKOnly, "Trial Software")
                End If
                Me.DialogResult = DialogResult.OK
                Me.Close()

        End Select


    End Sub
    Private Sub DrawUplink(ByVal bVisible As Boolean)
        panelNetworkLink.Visible = bVisible

        If bVisible Then
            iLinkDot = 0
            DoLinkDraw()
            timerLink.Interval = 350
            bWorking = True
            DoLinkSetup(True)
            timerLink.Enabled = True
        Else
            bWorking = False
            iLinkDot = 0
            timerLink.Enabled = False
            DoLinkSetup(False)
        End If
    End Sub
    Private Sub PrepareWelcomeMessage()

        Dim msg As String

        msg = "AMPS requires an activated license key to run on this computer." & vbCrLf & vbCrLf
        msg = msg & "First you will need to register your email address to generate a license key." & vbCrLf & vbCrLf
        msg = msg & "Then you can activate your key on this computer and run the software." & vbCrLf & vbCrLf
        msg = msg & "An Internet connection is required to register." & vbCrLf & vbCrLf
        msg = msg & "Click BEGIN to start." & vbCrLf & vbCrLf

        lblWelcome.Text = msg

    End Sub
    Private Function DoTryActivation() As Boolean

        bActivateGood = False

        cmdNext.Enabled = False
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        DoRegistration()

        cmdNext.Enabled = True
        Cursor = Cursors.Default
        Application.DoEvents()

        Return bActivateGood

    End Function
    Private Function DoRegistrationA() As Boolean

        Dim bReturn As Boolean
        Dim myData As String

        Dim myClient As MyWebClient
        Dim streamWriter As StreamWriter

        Dim fileStream As System.IO.FileStream

        Dim iError As Integer

        myData = FormatRegistrationRequestA()
        iError = 0

        If bOnline Then

            myClient = New MyWebClient(RegistrationURL & "AutoA.jsp", sRegTxtPath)

            myClient.Request.Method = "POST"

            Try

                Dim regResults As String

                streamWriter = New StreamWriter(myClient.Request.GetRequestStream())
                streamWriter.Write(myData)
                streamWriter.Close()

                regResults = myClient.DownloadString

                If regResults.StartsWith("ERROR") Then
                    Log(regResults, LogLevels.Severe)
                    MsgBox(regResults, MsgBoxStyle.OkOnly, "Error")
                    Return False
                End If

                Dim sNewKey As String = regResults

                iError = 1
                iniABCS.SaveSetting("Register", "License", sNewKey)
                iniABCS.SaveSetting("Register", "Stage", iStage.ToString)
                iniABCS.Commit()

                txtGetLicense.Text = sNewKey

                bReturn = True

            Catch ex As Exception

                Log(ex, LogLevels.Severe)

                Select Case iError
                    Case 1
                        MsgBox("Error saving configuration data.", MsgBoxStyle.Critical, "Update Error")
                    Case 2
                        MsgBox("Error connecting to registration server.", MsgBoxStyle.Critical, "Connection Error")
                    Case Else
                        MsgBox("Error connecting to registration server.", MsgBoxStyle.Critical, "Connection Error")
                End Select

                bReturn = False

            End Try

        Else

            Dim fileInfo As New FileInfo("C:/AMPS_47/Registration.Request.txt")
            If fileInfo.Exists Then fileInfo.Delete()
            streamWriter = New StreamWriter("C:/AMPS_47/Registration.Request.txt", True)
            streamWriter.Write(myData)
            streamWriter.Close()

        End If

        Return bReturn

    End Function
    Private Function GetVerInfo() As String

        Dim v As String = System.Windows.Forms.Application.ProductVersion.ToString

        If v.EndsWith(".0") Then v = v.Remove(v.Length - 2)

        Return v

    End Function
    Private Function FormatRegistrationRequestA() As String

        Dim rData As String

        rData = (New MachineID()).ToString

        rData = rData & "Email=" & txtGetEmail.Text & vbCrLf
        rData = rData & "Name=" & txtGetName.Text & vbCrLf
        rData = rData & "Version=" & GetVerInfo() & vbCrLf
        rData = rData & "Username=" & sUsername & vbCrLf
        rData = rData & "OS=" & sOSVersion & vbCrLf
        rData = rData & "Drives=" & sDrives & vbCrLf
        rData = rData & "Fonts=" & sFonts & vbCrLf
        rData = rData & "Resolution=" & sResolution & vbCrLf
        rData = rData & "DPI=" & sDPI & vbCrLf

        Return rData

    End Function
    Private Function FormatRegistrationRequest() As String

        Dim rData As String

        rData = FormatRegistrationRequestA()
        rData = rData & "Description=" & txtGetDesc.Text & vbCrLf
        rData = rData & "LicenseKey=" & txtGetLicense.Text & vbCrLf

        Return rData

    End Function
    Private Sub ShowRegistration()

        Dim pX As DateTime

        txtProduct.Text = SongPlayObject.Registration("LicenseType")
        sProductName = txtProduct.Text
        txtLicense.Text = SongPlayObject.Registration("LicenseKey")
        txtLicense.ReadOnly = True
        lblUser.Tag = iniABCS.GetSetting("Register/Name", "")
        txtUser.Tag = SongPlayObject.Registration("Name")
        txtUser.Text = lblUser.Tag
        txtEmail.Text = SongPlayObject.Registration("Email")
        txtDesc.Text = SongPlayObject.Registration("Description")

        sExpirationDate = SongPlayObject.Registration("Expires")

        Try
            sExpirationDate = sExpirationDate.Replace("\:", ":")
            sExpirationDate = Format(sExpirationDate, "Long Date")
        Catch ex As Exception
            sExpirationDate = ""
        End Try

        Select Case sProductName

            Case "AMPS"
                cmdUpgrade.Text = "Upgrade my software license"

            Case "AMPS Pro"
                cmdUpgrade.Text = "Upgrade my software license"

            Case "AMPSpro"
                cmdUpgrade.Text = "Upgrade my software license"

            Case Else
                cmdUpgrade.Text = "Purchase a software license"

        End Select

        lblOcxName.Text = sValidName
    End Sub
    Private Sub ValidateInput()

        If txtGetLicense.Text.Length = 29 Then
            cmdNext.Enabled = True
        Else
            cmdNext.Enabled = False
        End If

    End Sub
    Private Sub txtGetLicense_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetLicense.DoubleClick

    End Sub
    Private Sub txtGetLicense_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetLicense.Validated

        ValidateInput()

    End Sub
    Private Sub DoRegistration()

        Dim myData As String

        Dim myClient As MyWebClient
        Dim streamWriter As StreamWriter

        Dim fileStream As System.IO.FileStream

        myData = FormatRegistrationRequest()

        If bOnline Then

            myClient = New MyWebClient(RegistrationURL & "Auto.jsp", sRegTmpPath)

            myClient.Request.Method = "POST"

            Try

                Dim regResults As String

                streamWriter = New StreamWriter(myClient.Request.GetRequestStream())
                streamWriter.Write(myData)
                streamWriter.Close()

                regResults = myClient.DownloadString

                If regResults.StartsWith("ERROR") Then
                    Log(regResults, LogLevels.Severe)
                    MsgBox(regResults, MsgBoxStyle.Critical, "Error")
                    bActivateGood = False
                    Exit Sub
                End If

                WriteRegFile(regResults)
                ValidateRegistration()

                bActivateGood = True

                If Not bFullCycle Then
                    DoRecordStage(iStage)
                End If

                bExpired = False

            Catch ex As Exception

                Log(ex, LogLevels.Severe)
                MsgBox("Error downloading registration from license server!", MsgBoxStyle.Critical, "Connection Error")

            End Try

        Else

            Dim fileInfo As New FileInfo("C:/AMPS_47/Registration.Request.txt")
            If fileInfo.Exists Then fileInfo.Delete()
            streamWriter = New StreamWriter("C:/AMPS_47/Registration.Request.txt", True)
            streamWriter.Write(myData)
            streamWriter.Close()

        End If

    End Sub
    Private Sub WriteRegFile(ByVal data As String)
        Dim fileInfo As New FileInfo(sRegTmpPath)
        If fileInfo.Exists Then fileInfo.Delete()

        Dim writer As StreamWriter
        writer = New StreamWriter(sRegTmpPath, True)
        writer.Write(data)
        writer.Close()

        File.Copy(sRegTmpPath, sRegTxtPath, True)
        File.Delete(sRegTmpPath)

    End Sub
    Private Sub ValidateRegistration()

        Dim results As String

        Dim fileInfo As New FileInfo(sRegTxtPath)
        If Not fileInfo.Exists Then
            MsgBox("Unable to open Registration.txt", MsgBoxStyle.Critical, "File System Error")
            Exit Sub
        End If

        results = SongPlayObject.Valid

        If results Is Nothing Then
            If Not bFullCycle Then
                DoRecordStage(iStage)
            End If
            ShowRegistration()
        Else
            Log("Registration did not validate - " & results, LogLevels.Severe)
            MsgBox("Registration did not validate - " & results, MsgBoxStyle.Critical, "Validation Error")
        End If

    End Sub
    Private Function CheckName(ByVal myName As String) As Boolean

        Dim iReturn As Boolean = True

        If myName.Length < 3 Then iReturn = False

        If iReturn Then iniABCS.SaveSetting("Register", "Name", txtGetName.Text)

        Return iReturn

    End Function
    Private Function CheckEmail(ByVal myEmail As String) As Boolean

        Dim iReturn As Boolean = True

        If myEmail.Length < 5 Then Return False
        If myEmail.IndexOf("@") < 1 Then Return False
        If myEmail.IndexOf(".") < 1 Then Return False

        If iReturn Then iniABCS.SaveSetting("Register", "Email", txtGetEmail.Text)

        Return iReturn

    End Function
    Private Sub txtGetDesc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetDesc.Validated

        iniABCS.SaveSetting("Register", "System", txtGetDesc.Text)

    End Sub
    Private Sub txtGetEmail_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetEmail.Validated

        iniABCS.SaveSetting("Register", "Email", txtGetEmail.Text)

    End Sub
    Private Sub txtGetEmail2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetEmail2.Validated

        iniABCS.SaveSetting("Register", "Email2", txtGetEmail2.Text)

    End Sub
    Private Function confirmEmailMatch() As Boolean

        If txtGetEmail.Text.Length < 4 Then Return False
        If txtGetEmail2.Text.Length < 4 Then Return False
        If txtGetEmail.Text = txtGetEmail2.Text Then Return True Else Return False

    End Function
    Private Sub LoadCountryList()

        Dim items As Web.UI.WebControls.ListItemCollection = New  _
                Web.UI.WebControls.ListItemCollection() ' Collection that will have all the items

        Dim AFG As New Web.UI.WebControls.ListItem   ' New object for each item
        Dim ALA As New Web.UI.WebControls.ListItem
        Dim ALB As New Web.UI.WebControls.ListItem
        Dim DZA As New Web.UI.WebControls.ListItem
        Dim [AND] As New Web.UI.WebControls.ListItem
        Dim AGO As New Web.UI.WebControls.ListItem
        Dim ATG As New Web.UI.WebControls.ListItem
        Dim ARG As New Web.UI.WebControls.ListItem
        Dim ARM As New Web.UI.WebControls.ListItem
        Dim AUS As New Web.UI.WebControls.ListItem
        Dim AUT As New Web.UI.WebControls.ListItem
        Dim AZE As New Web.UI.WebControls.ListItem
        Dim BHS As New Web.UI.WebControls.ListItem
        Dim BHR As New Web.UI.WebControls.ListItem
        Dim BGD As New Web.UI.WebControls.ListItem
        Dim BRB As New Web.UI.WebControls.ListItem
        Dim BLR As New Web.UI.WebControls.ListItem
        Dim BEL As New Web.UI.WebControls.ListItem
        Dim BLZ As New Web.UI.WebControls.ListItem
        Dim BEN As New Web.UI.WebControls.ListItem
        Dim BTN As New Web.UI.WebControls.ListItem
        Dim BOL As New Web.UI.WebControls.ListItem
        Dim BIH As New Web.UI.WebControls.ListItem
        Dim BWA As New Web.UI.WebControls.ListItem
        Dim BRA As New Web.UI.WebControls.ListItem
        Dim BRN As New Web.UI.WebControls.ListItem
        Dim BGR As New Web.UI.WebControls.ListItem
        Dim BFA As New Web.UI.WebControls.ListItem
        Dim BDI As New Web.UI.WebControls.ListItem
        Dim KHM As New Web.UI.WebControls.ListItem
        Dim CMR As New Web.UI.WebControls.ListItem
        Dim CAN As New Web.UI.WebControls.ListItem
        Dim CPV As New Web.UI.WebControls.ListItem
        Dim CAF As New Web.UI.WebControls.ListItem
        Dim TCD As New Web.UI.WebControls.ListItem
        Dim CHL As New Web.UI.WebControls.ListItem
        Dim CHN As New Web.UI.WebControls.ListItem
        Dim COL As New Web.UI.WebControls.ListItem
        Dim COM As New Web.UI.WebControls.ListItem
        Dim COG As New Web.UI.WebControls.ListItem
        Dim COD As New Web.UI.WebControls.ListItem
        Dim CRI As New Web.UI.WebControls.ListItem
        Dim HRV As New Web.UI.WebControls.ListItem
        Dim CUB As New Web.UI.WebControls.ListItem
        Dim CYP As New Web.UI.WebControls.ListItem
        Dim CZE As New Web.UI.WebControls.ListItem
        Dim CIV As New Web.UI.WebControls.ListItem
        Dim DNK As New Web.UI.WebControls.ListItem
        Dim DJI As New Web.UI.WebControls.ListItem
        Dim DMA As New Web.UI.WebControls.ListItem
        Dim DOM As New Web.UI.WebControls.ListItem
        Dim TLS As New Web.UI.WebControls.ListItem
        Dim ECU As New Web.UI.WebControls.ListItem
        Dim EGY As New Web.UI.WebControls.ListItem
        Dim SLV As New Web.UI.WebControls.ListItem
        Dim GNQ As New Web.UI.WebControls.ListItem
        Dim ERI As New Web.UI.WebControls.ListItem
        Dim EST As New Web.UI.WebControls.ListItem
        Dim ETH As New Web.UI.WebControls.ListItem
        Dim FJI As New Web.UI.WebControls.ListItem
        Dim FIN As New Web.UI.WebControls.ListItem
        Dim FRA As New Web.UI.WebControls.ListItem
        Dim GAB As New Web.UI.WebControls.ListItem
        Dim GMB As New Web.UI.WebControls.ListItem
        Dim GEO As New Web.UI.WebControls.ListItem
        Dim DEU As New Web.UI.WebControls.ListItem
        Dim GHA As New Web.UI.WebControls.ListItem
        Dim GRC As New Web.UI.WebControls.ListItem
        Dim GRD As New Web.UI.WebControls.ListItem
        Dim GTM As New Web.UI.WebControls.ListItem
        Dim GIN As New Web.UI.WebControls.ListItem
        Dim GNB As New Web.UI.WebControls.ListItem
        Dim GUY As New Web.UI.WebControls.ListItem
        Dim HTI As New Web.UI.WebControls.ListItem
        Dim HND As New Web.UI.WebControls.ListItem
        Dim HUN As New Web.UI.WebControls.ListItem
        Dim ISL As New Web.UI.WebControls.ListItem
        Dim IND As New Web.UI.WebControls.ListItem
        Dim IDN As New Web.UI.WebControls.ListItem
        Dim IRN As New Web.UI.WebControls.ListItem
        Dim IRQ As New Web.UI.WebControls.ListItem
        Dim IRL As New Web.UI.WebControls.ListItem
        Dim ISR As New Web.UI.WebControls.ListItem
        Dim ITA As New Web.UI.WebControls.ListItem
        Dim JAM As New Web.UI.WebControls.ListItem
        Dim JPN As New Web.UI.WebControls.ListItem
        Dim JOR As New Web.UI.WebControls.ListItem
        Dim KAZ As New Web.UI.WebControls.ListItem
        Dim KEN As New Web.UI.WebControls.ListItem
        Dim KIR As New Web.UI.WebControls.ListItem
        Dim PRK As New Web.UI.WebControls.ListItem
        Dim KOR As New Web.UI.WebControls.ListItem
        Dim KWT As New Web.UI.WebControls.ListItem
        Dim KGZ As New Web.UI.WebControls.ListItem
        Dim LAO As New Web.UI.WebControls.ListItem
        Dim LVA As New Web.UI.WebControls.ListItem
        Dim LBN As New Web.UI.WebControls.ListItem
        Dim LSO As New Web.UI.WebControls.ListItem
        Dim LBR As New Web.UI.WebControls.ListItem
        Dim LBY As New Web.UI.WebControls.ListItem
        Dim LIE As New Web.UI.WebControls.ListItem
        Dim LTU As New Web.UI.WebControls.ListItem
        Dim LUX As New Web.UI.WebControls.ListItem
        Dim MKD As New Web.UI.WebControls.ListItem
        Dim MDG As New Web.UI.WebControls.ListItem
        Dim MWI As New Web.UI.WebControls.ListItem
        Dim MYS As New Web.UI.WebControls.ListItem
        Dim MDV As New Web.UI.WebControls.ListItem
        Dim MLI As New Web.UI.WebControls.ListItem
        Dim MLT As New Web.UI.WebControls.ListItem
        Dim MHL As New Web.UI.WebControls.ListItem
        Dim MRT As New Web.UI.WebControls.ListItem
        Dim MUS As New Web.UI.WebControls.ListItem
        Dim MEX As New Web.UI.WebControls.ListItem
        Dim FSM As New Web.UI.WebControls.ListItem
        Dim MDA As New Web.UI.WebControls.ListItem
        Dim MCO As New Web.UI.WebControls.ListItem
        Dim MNG As New Web.UI.WebControls.ListItem
        Dim MAR As New Web.UI.WebControls.ListItem
        Dim MOZ As New Web.UI.WebControls.ListItem
        Dim MMR As New Web.UI.WebControls.ListItem
        Dim NAM As New Web.UI.WebControls.ListItem
        Dim NRU As New Web.UI.WebControls.ListItem
        Dim NPL As New Web.UI.WebControls.ListItem
        Dim NLD As New Web.UI.WebControls.ListItem
        Dim NZL As New Web.UI.WebControls.ListItem
        Dim NIC As New Web.UI.WebControls.ListItem
        Dim NER As New Web.UI.WebControls.ListItem
        Dim NGA As New Web.UI.WebControls.ListItem
        Dim NOR As New Web.UI.WebControls.ListItem
        Dim OMN As New Web.UI.WebControls.ListItem
        Dim PAK As New Web.UI.WebControls.ListItem
        Dim PAN As New Web.UI.WebControls.ListItem
        Dim PNG As New Web.UI.WebControls.ListItem
        Dim PRY As New Web.UI.WebControls.ListItem
        Dim PER As New Web.UI.WebControls.ListItem
        Dim PHL As New Web.UI.WebControls.ListItem
        Dim POL As New Web.UI.WebControls.ListItem
        Dim PRT As New Web.UI.WebControls.ListItem
        Dim QAT As New Web.UI.WebControls.ListItem
        Dim ROU As New Web.UI.WebControls.ListItem
        Dim RUS As New Web.UI.WebControls.ListItem
        Dim RWA As New Web.UI.WebControls.ListItem
        Dim KNA As New Web.UI.WebControls.ListItem
        Dim LCA As New Web.UI.WebControls.ListItem
        Dim VCT As New Web.UI.WebControls.ListItem
        Dim WSM As New Web.UI.WebControls.ListItem
        Dim SMR As New Web.UI.WebControls.ListItem
        Dim STP As New Web.UI.WebControls.ListItem
        Dim SAU As New Web.UI.WebControls.ListItem
        Dim SEN As New Web.UI.WebControls.ListItem
        Dim SYC As New Web.UI.WebControls.ListItem
        Dim SLE As New Web.UI.WebControls.ListItem
        Dim SGP As New Web.UI.WebControls.ListItem
        Dim SVK As New Web.UI.WebControls.ListItem
        Dim SVN As New Web.UI.WebControls.ListItem
        Dim SLB As New Web.UI.WebControls.ListItem
        Dim SOM As New Web.UI.WebControls.ListItem
        Dim ZAF As New Web.UI.WebControls.ListItem
        Dim ESP As New Web.UI.WebControls.ListItem
        Dim LKA As New Web.UI.WebControls.ListItem
        Dim SDN As New Web.UI.WebControls.ListItem
        Dim SUR As New Web.UI.WebControls.ListItem
        Dim SWZ As New Web.UI.WebControls.ListItem
        Dim SWE As New Web.UI.WebControls.ListItem
        Dim CHE As New Web.UI.WebControls.ListItem
        Dim SYR As New Web.UI.WebControls.ListItem
        Dim TWN As New Web.UI.WebControls.ListItem
        Dim TJK As New Web.UI.WebControls.ListItem
        Dim TZA As New Web.UI.WebControls.ListItem
        Dim THA As New Web.UI.WebControls.ListItem
        Dim TGO As New Web.UI.WebControls.ListItem
        Dim TTO As New Web.UI.WebControls.ListItem
        Dim TUN As New Web.UI.WebControls.ListItem
        Dim TUR As New Web.UI.WebControls.ListItem
        Dim TKM As New Web.UI.WebControls.ListItem
        Dim TUV As New Web.UI.WebControls.ListItem
        Dim UGA As New Web.UI.WebControls.ListItem
        Dim UKR As New Web.UI.WebControls.ListItem
        Dim ARE As New Web.UI.WebControls.ListItem
        Dim GBR As New Web.UI.WebControls.ListItem
        Dim USA As New Web.UI.WebControls.ListItem
        Dim URY As New Web.UI.WebControls.ListItem
        Dim UZB As New Web.UI.WebControls.ListItem
        Dim VUT As New Web.UI.WebControls.ListItem
        Dim VAT As New Web.UI.WebControls.ListItem
        Dim VEN As New Web.UI.WebControls.ListItem
        Dim VNM As New Web.UI.WebControls.ListItem
        Dim ESH As New Web.UI.WebControls.ListItem
        Dim YEM As New Web.UI.WebControls.ListItem
        Dim ZMB As New Web.UI.WebControls.ListItem
        Dim ZWE As New Web.UI.WebControls.ListItem

        Dim selectCountry As New Web.UI.WebControls.ListItem

        selectCountry.Text = "--- Select a Country ---"
        selectCountry.Value = ""
        items.Add(selectCountry)

        AFG.Text = "Afghanistan"  ' Assigning text 
        AFG.Value = "AFG"         ' Assigning value  
        items.Add(AFG)            ' Adding items to the Collection 

        ALB.Text = "Albania"  ' Assigning text 
        ALB.Value = "ALB"         ' Assigning value  
        items.Add(ALB)            ' Adding items to the Collection 

        DZA.Text = "Algeria"  ' Assigning text 
        DZA.Value = "DZA"         ' Assigning value  
        items.Add(DZA)            ' Adding items to the Collection 

        [AND].Text = "Andorra"  ' Assigning text 
        [AND].Value = "AND"         ' Assigning value  
        items.Add([AND])            ' Adding items to the Collection 

        AGO.Text = "Angola"  ' Assigning text 
        AGO.Value = "AGO"         ' Assigning value  
        items.Add(AGO)            ' Adding items to the Collection 

        ATG.Text = "Antigua and Barbuda"  ' Assigning text 
        ATG.Value = "ATG"         ' Assigning value  
        items.Add(ATG)            ' Adding items to the Collection 

        ARG.Text = "Argentina"  ' Assigning text 
        ARG.Value = "ARG"         ' Assigning value  
        items.Add(ARG)            ' Adding items to the Collection 

        ARM.Text = "Armenia"  ' Assigning text 
        ARM.Value = "ARM"         ' Assigning value  
        items.Add(ARM)            ' Adding items to the Collection 

        AUS.Text = "Australia"  ' Assigning text 
        AUS.Value = "AUS"         ' Assigning value  
        items.Add(AUS)            ' Adding items to the Collection 

        AUT.Text = "Austria"  ' Assigning text 
        AUT.Value = "AUT"         ' Assigning value  
        items.Add(AUT)            ' Adding items to the Collection 

        AZE.Text = "Azerbaijan"  ' Assigning text 
        AZE.Value = "AZE"         ' Assigning value  
        items.Add(AZE)            ' Adding items to the Collection 

        BHS.Text = "Bahamas"  ' Assigning text 
        BHS.Value = "BHS"         ' Assigning value  
        items.Add(BHS)            ' Adding items to the Collection 

        BHR.Text = "Bahrain"  ' Assigning text 
        BHR.Value = "BHR"         ' Assigning value  
        items.Add(BHR)            ' Adding items to the Collection 

        BGD.Text = "Bangladesh"  ' Assigning text 
        BGD.Value = "BGD"         ' Assigning value  
        items.Add(BGD)            ' Adding items to the Collection 

        BRB.Text = "Barbados"  ' Assigning text 
        BRB.Value = "BRB"         ' Assigning value  
        items.Add(BRB)            ' Adding items to the Collection 

        BLR.Text = "Belarus"  ' Assigning text 
        BLR.Value = "BLR"         ' Assigning value  
        items.Add(BLR)            ' Adding items to the Collection 

        BEL.Text = "Belgium"  ' Assigning text 
        BEL.Value = "BEL"         ' Assigning value  
        items.Add(BEL)            ' Adding items to the Collection 

        BLZ.Text = "Belize"  ' Assigning text 
        BLZ.Value = "BLZ"         ' Assigning value  
        items.Add(BLZ)            ' Adding items to the Collection 

        BEN.Text = "Benin"  ' Assigning text 
        BEN.Value = "BEN"         ' Assigning value  
        items.Add(BEN)            ' Adding items to the Collection 

        BTN.Text = "Bhutan"  ' Assigning text 
        BTN.Value = "BTN"         ' Assigning value  
        items.Add(BTN)            ' Adding items to the Collection 

        BOL.Text = "Bolivia"  ' Assigning text 
        BOL.Value = "BOL"         ' Assigning value  
        items.Add(BOL)            ' Adding items to the Collection 

        BIH.Text = "Bosnia and Herzogovina"  ' Assigning text 
        BIH.Value = "BIH"         ' Assigning value  
        items.Add(BIH)            ' Adding items to the Collection 

        BWA.Text = "Botswana"  ' Assigning text 
        BWA.Value = "BWA"         ' Assigning value  
        items.Add(BWA)            ' Adding items to the Collection 

        BRA.Text = "Brazil"  ' Assigning text 
        BRA.Value = "BRA"         ' Assigning value  
        items.Add(BRA)            ' Adding items to the Collection 

        BRN.Text = "Brunei"  ' Assigning text 
        BRN.Value = "BRN"         ' Assigning value  
        items.Add(BRN)            ' Adding items to the Collection 

        BGR.Text = "Bulgaria"  ' Assigning text 
        BGR.Value = "BGR"         ' Assigning value  
        items.Add(BGR)            ' Adding items to the Collection 

        BFA.Text = "Burkina Faso"  ' Assigning text 
        BFA.Value = "BFA"         ' Assigning value  
        items.Add(BFA)            ' Adding items to the Collection 

        BDI.Text = "Burundi"  ' Assigning text 
        BDI.Value = "BDI"         ' Assigning value  
        items.Add(BDI)            ' Adding items to the Collection 

        KHM.Text = "Cambodia"  ' Assigning text 
        KHM.Value = "KHM"         ' Assigning value  
        items.Add(KHM)            ' Adding items to the Collection 

        CMR.Text = "Cameroon"  ' Assigning text 
        CMR.Value = "CMR"         ' Assigning value  
        items.Add(CMR)            ' Adding items to the Collection 

        CAN.Text = "Canada"  ' Assigning text 
        CAN.Value = "CAN"         ' Assigning value  
        items.Add(CAN)            ' Adding items to the Collection 

        CPV.Text = "Cape Verde"  ' Assigning text 
        CPV.Value = "CPV"         ' Assigning value  
        items.Add(CPV)            ' Adding items to the Collection 

        CAF.Text = "Central African Republic"  ' Assigning text 
        CAF.Value = "CAF"         ' Assigning value  
        items.Add(CAF)            ' Adding items to the Collection 

        TCD.Text = "Chad"  ' Assigning text 
        TCD.Value = "TCD"         ' Assigning value  
        items.Add(TCD)            ' Adding items to the Collection 

        CHL.Text = "Chile"  ' Assigning text 
        CHL.Value = "CHL"         ' Assigning value  
        items.Add(CHL)            ' Adding items to the Collection 

        CHN.Text = "China"  ' Assigning text 
        CHN.Value = "CHN"         ' Assigning value  
        items.Add(CHN)            ' Adding items to the Collection 

        COL.Text = "Colombia"  ' Assigning text 
        COL.Value = "COL"         ' Assigning value  
        items.Add(COL)            ' Adding items to the Collection 

        COM.Text = "Comoros"  ' Assigning text 
        COM.Value = "COM"         ' Assigning value  
        items.Add(COM)            ' Adding items to the Collection 

        COG.Text = "Congo (Brazzaville)"  ' Assigning text 
        COG.Value = "COG"         ' Assigning value  
        items.Add(COG)            ' Adding items to the Collection 

        COD.Text = "Congo, Democratic Republic of the"  ' Assigning text 
        COD.Value = "COD"         ' Assigning value  
        items.Add(COD)            ' Adding items to the Collection 

        CRI.Text = "Costa Rica"  ' Assigning text 
        CRI.Value = "CRI"         ' Assigning value  
        items.Add(CRI)            ' Adding items to the Collection 

        HRV.Text = "Croatia"  ' Assigning text 
        HRV.Value = "HRV"         ' Assigning value  
        items.Add(HRV)            ' Adding items to the Collection 

        CUB.Text = "Cuba"  ' Assigning text 
        CUB.Value = "CUB"         ' Assigning value  
        items.Add(CUB)            ' Adding items to the Collection 

        CYP.Text = "Cyprus"  ' Assigning text 
        CYP.Value = "CYP"         ' Assigning value  
        items.Add(CYP)            ' Adding items to the Collection 

        CZE.Text = "Czech Republic"  ' Assigning text 
        CZE.Value = "CZE"         ' Assigning value  
        items.Add(CZE)            ' Adding items to the Collection 

        CIV.Text = "Cote DIvoire"  ' Assigning text 
        CIV.Value = "CIV"         ' Assigning value  
        items.Add(CIV)            ' Adding items to the Collection 

        DNK.Text = "Denmark"  ' Assigning text 
        DNK.Value = "DNK"         ' Assigning value  
        items.Add(DNK)            ' Adding items to the Collection 

        DJI.Text = "Djibouti"  ' Assigning text 
        DJI.Value = "DJI"         ' Assigning value  
        items.Add(DJI)            ' Adding items to the Collection 

        DMA.Text = "Dominica"  ' Assigning text 
        DMA.Value = "DMA"         ' Assigning value  
        items.Add(DMA)            ' Adding items to the Collection 

        DOM.Text = "Dominican Republic"  ' Assigning text 
        DOM.Value = "DOM"         ' Assigning value  
        items.Add(DOM)            ' Adding items to the Collection 

        TLS.Text = "East Timor"  ' Assigning text 
        TLS.Value = "TLS"         ' Assigning value  
        items.Add(TLS)            ' Adding items to the Collection 

        ECU.Text = "Ecuador"  ' Assigning text 
        ECU.Value = "ECU"         ' Assigning value  
        items.Add(ECU)            ' Adding items to the Collection 

        EGY.Text = "Egypt"  ' Assigning text 
        EGY.Value = "EGY"         ' Assigning value  
        items.Add(EGY)            ' Adding items to the Collection 

        SLV.Text = "El Salvador"  ' Assigning text 
        SLV.Value = "SLV"         ' Assigning value  
        items.Add(SLV)            ' Adding items to the Collection 

        GNQ.Text = "Equatorial Guinea"  ' Assigning text 
        GNQ.Value = "GNQ"         ' Assigning value  
        items.Add(GNQ)            ' Adding items to the Collection 

        ERI.Text = "Eritrea"  ' Assigning text 
        ERI.Value = "ERI"         ' Assigning value  
        items.Add(ERI)            ' Adding items to the Collection 

        EST.Text = "Estonia"  ' Assigning text 
        EST.Value = "EST"         ' Assigning value  
        items.Add(EST)            ' Adding items to the Collection 

        ETH.Text = "Ethiopia"  ' Assigning text 
        ETH.Value = "ETH"         ' Assigning value  
        items.Add(ETH)            ' Adding items to the Collection 

        FJI.Text = "Fiji"  ' Assigning text 
        FJI.Value = "FJI"         ' Assigning value  
        items.Add(FJI)            ' Adding items to the Collection 

        FIN.Text = "Finland"  ' Assigning text 
        FIN.Value = "FIN"         ' Assigning value  
        items.Add(FIN)            ' Adding items to the Collection 

        FRA.Text = "France"  ' Assigning text 
        FRA.Value = "FRA"         ' Assigning value  
        items.Add(FRA)            ' Adding items to the Collection 

        GAB.Text = "Gabon"  ' Assigning text 
        GAB.Value = "GAB"         ' Assigning value  
        items.Add(GAB)            ' Adding items to the Collection 

        GMB.Text = "Gambia"  ' Assigning text 
        GMB.Value = "GMB"         ' Assigning value  
        items.Add(GMB)            ' Adding items to the Collection 

        GEO.Text = "Georgia"  ' Assigning text 
        GEO.Value = "GEO"         ' Assigning value  
        items.Add(GEO)            ' Adding items to the Collection 

        DEU.Text = "Germany"  ' Assigning text 
        DEU.Value = "DEU"         ' Assigning value  
        items.Add(DEU)            ' Adding items to the Collection 

        GHA.Text = "Ghana"  ' Assigning text 
        GHA.Value = "GHA"         ' Assigning value  
        items.Add(GHA)            ' Adding items to the Collection 

        GRC.Text = "Greece"  ' Assigning text 
        GRC.Value = "GRC"         ' Assigning value  
        items.Add(GRC)            ' Adding items to the Collection 

        GRD.Text = "Grenada"  ' Assigning text 
        GRD.Value = "GRD"         ' Assigning value  
        items.Add(GRD)            ' Adding items to the Collection 

        GTM.Text = "Guatemala"  ' Assigning text 
        GTM.Value = "GTM"         ' Assigning value  
        items.Add(GTM)            ' Adding items to the Collection 

        GIN.Text = "Guinea"  ' Assigning text 
        GIN.Value = "GIN"         ' Assigning value  
        items.Add(GIN)            ' Adding items to the Collection 

        GNB.Text = "Guinea-Bissau"  ' Assigning text 
        GNB.Value = "GNB"         ' Assigning value  
        items.Add(GNB)            ' Adding items to the Collection 

        GUY.Text = "Guyana"  ' Assigning text 
        GUY.Value = "GUY"         ' Assigning value  
        items.Add(GUY)            ' Adding items to the Collection 

        HTI.Text = "Haiti"  ' Assigning text 
        HTI.Value = "HTI"         ' Assigning value  
        items.Add(HTI)            ' Adding items to the Collection 

        HND.Text = "Honduras"  ' Assigning text 
        HND.Value = "HND"         ' Assigning value  
        items.Add(HND)            ' Adding items to the Collection 

        HUN.Text = "Hungary"  ' Assigning text 
        HUN.Value = "HUN"         ' Assigning value  
        items.Add(HUN)            ' Adding items to the Collection 

        ISL.Text = "Iceland"  ' Assigning text 
        ISL.Value = "ISL"         ' Assigning value  
        items.Add(ISL)            ' Adding items to the Collection 

        IND.Text = "India"  ' Assigning text 
        IND.Value = "IND"         ' Assigning value  
        items.Add(IND)            ' Adding items to the Collection 

        IDN.Text = "Indonesia"  ' Assigning text 
        IDN.Value = "IDN"         ' Assigning value  
        items.Add(IDN)            ' Adding items to the Collection 

        IRN.Text = "Iran"  ' Assigning text 
        IRN.Value = "IRN"         ' Assigning value  
        items.Add(IRN)            ' Adding items to the Collection 

        IRQ.Text = "Iraq"  ' Assigning text 
        IRQ.Value = "IRQ"         ' Assigning value  
        items.Add(IRQ)            ' Adding items to the Collection 

        IRL.Text = "Ireland"  ' Assigning text 
        IRL.Value = "IRL"         ' Assigning value  
        items.Add(IRL)            ' Adding items to the Collection 

        ISR.Text = "Israel"  ' Assigning text 
        ISR.Value = "ISR"         ' Assigning value  
        items.Add(ISR)            ' Adding items to the Collection 

        ITA.Text = "Italy"  ' Assigning text 
        ITA.Value = "ITA"         ' Assigning value  
        items.Add(ITA)            ' Adding items to the Collection 

        JAM.Text = "Jamaica"  ' Assigning text 
        JAM.Value = "JAM"         ' Assigning value  
        items.Add(JAM)            ' Adding items to the Collection 

        JPN.Text = "Japan"  ' Assigning text 
        JPN.Value = "JPN"         ' Assigning value  
        items.Add(JPN)            ' Adding items to the Collection 

        JOR.Text = "Jordan"  ' Assigning text 
        JOR.Value = "JOR"         ' Assigning value  
        items.Add(JOR)            ' Adding items to the Collection 

        KAZ.Text = "Kazakhstan"  ' Assigning text 
        KAZ.Value = "KAZ"         ' Assigning value  
        items.Add(KAZ)            ' Adding items to the Collection 

        KEN.Text = "Kenya"  ' Assigning text 
        KEN.Value = "KEN"         ' Assigning value  
        items.Add(KEN)            ' Adding items to the Collection 

        KIR.Text = "Kiribati"  ' Assigning text 
        KIR.Value = "KIR"         ' Assigning value  
        items.Add(KIR)            ' Adding items to the Collection 

        PRK.Text = "Korea, North"  ' Assigning text 
        PRK.Value = "PRK"         ' Assigning value  
        items.Add(PRK)            ' Adding items to the Collection 

        KOR.Text = "Korea, South"  ' Assigning text 
        KOR.Value = "KOR"         ' Assigning value  
        items.Add(KOR)            ' Adding items to the Collection 

        KWT.Text = "Kuwait"  ' Assigning text 
        KWT.Value = "KWT"         ' Assigning value  
        items.Add(KWT)            ' Adding items to the Collection 

        KGZ.Text = "Kyrgyzstan"  ' Assigning text 
        KGZ.Value = "KGZ"         ' Assigning value  
        items.Add(KGZ)            ' Adding items to the Collection 

        LAO.Text = "Laos"  ' Assigning text 
        LAO.Value = "LAO"         ' Assigning value  
        items.Add(LAO)            ' Adding items to the Collection 

        LVA.Text = "Latvia"  ' Assigning text 
        LVA.Value = "LVA"         ' Assigning value  
        items.Add(LVA)            ' Adding items to the Collection 

        LBN.Text = "Lebanon"  ' Assigning text 
        LBN.Value = "LBN"         ' Assigning value  
        items.Add(LBN)            ' Adding items to the Collection 

        LSO.Text = "Lesotho"  ' Assigning text 
        LSO.Value = "LSO"         ' Assigning value  
        items.Add(LSO)            ' Adding items to the Collection 

        LBR.Text = "Liberia"  ' Assigning text 
        LBR.Value = "LBR"         ' Assigning value  
        items.Add(LBR)            ' Adding items to the Collection 

        LBY.Text = "Libya"  ' Assigning text 
        LBY.Value = "LBY"         ' Assigning value  
        items.Add(LBY)            ' Adding items to the Collection 

        LIE.Text = "Liechtenstein"  ' Assigning text 
        LIE.Value = "LIE"         ' Assigning value  
        items.Add(LIE)            ' Adding items to the Collection 

        LTU.Text = "Lithuania"  ' Assigning text 
        LTU.Value = "LTU"         ' Assigning value  
        items.Add(LTU)            ' Adding items to the Collection 

        LUX.Text = "Luxembourg"  ' Assigning text 
        LUX.Value = "LUX"         ' Assigning value  
        items.Add(LUX)            ' Adding items to the Collection 

        MKD.Text = "Macedonia"  ' Assigning text 
        MKD.Value = "MKD"         ' Assigning value  
        items.Add(MKD)            ' Adding items to the Collection 

        MDG.Text = "Madagascar"  ' Assigning text 
        MDG.Value = "MDG"         ' Assigning value  
        items.Add(MDG)            ' Adding items to the Collection 

        MWI.Text = "Malawi"  ' Assigning text 
        MWI.Value = "MWI"         ' Assigning value  
        items.Add(MWI)            ' Adding items to the Collection 

        MYS.Text = "Malaysia"  ' Assigning text 
        MYS.Value = "MYS"         ' Assigning value  
        items.Add(MYS)            ' Adding items to the Collection 

        MDV.Text = "Maldives"  ' Assigning text 
        MDV.Value = "MDV"         ' Assigning value  
        items.Add(MDV)            ' Adding items to the Collection 

        MLI.Text = "Mali"  ' Assigning text 
        MLI.Value = "MLI"         ' Assigning value  
        items.Add(MLI)            ' Adding items to the Collection 

        MLT.Text = "Malta"  ' Assigning text 
        MLT.Value = "MLT"         ' Assigning value  
        items.Add(MLT)            ' Adding items to the Collection 

        MHL.Text = "Marshall Islands"  ' Assigning text 
        MHL.Value = "MHL"         ' Assigning value  
        items.Add(MHL)            ' Adding items to the Collection 

        MRT.Text = "Mauritania"  ' Assigning text 
        MRT.Value = "MRT"         ' Assigning value  
        items.Add(MRT)            ' Adding items to the Collection 

        MUS.Text = "Mauritius"  ' Assigning text 
        MUS.Value = "MUS"         ' Assigning value  
        items.Add(MUS)            ' Adding items to the Collection 

        MEX.Text = "Mexico"  ' Assigning text 
        MEX.Value = "MEX"         ' Assigning value  
        items.Add(MEX)            ' Adding items to the Collection 

        FSM.Text = "Micronesia"  ' Assigning text 
        FSM.Value = "FSM"         ' Assigning value  
        items.Add(FSM)            ' Adding items to the Collection 

        MDA.Text = "Moldova"  ' Assigning text 
        MDA.Value = "MDA"         ' Assigning value  
        items.Add(MDA)            ' Adding items to the Collection 

        MCO.Text = "Monaco"  ' Assigning text 
        MCO.Value = "MCO"         ' Assigning value  
        items.Add(MCO)            ' Adding items to the Collection 

        MNG.Text = "Mongolia"  ' Assigning text 
        MNG.Value = "MNG"         ' Assigning value  
        items.Add(MNG)            ' Adding items to the Collection 

        MAR.Text = "Morocco"  ' Assigning text 
        MAR.Value = "MAR"         ' Assigning value  
        items.Add(MAR)            ' Adding items to the Collection 

        MOZ.Text = "Mozambique"  ' Assigning text 
        MOZ.Value = "MOZ"         ' Assigning value  
        items.Add(MOZ)            ' Adding items to the Collection 

        MMR.Text = "Myanmar"  ' Assigning text 
        MMR.Value = "MMR"         ' Assigning value  
        items.Add(MMR)            ' Adding items to the Collection 

        NAM.Text = "Namibia"  ' Assigning text 
        NAM.Value = "NAM"         ' Assigning value  
        items.Add(NAM)            ' Adding items to the Collection 

        NRU.Text = "Nauru"  ' Assigning text 
        NRU.Value = "NRU"         ' Assigning value  
        items.Add(NRU)            ' Adding items to the Collection 

        NPL.Text = "Nepal"  ' Assigning text 
        NPL.Value = "NPL"         ' Assigning value  
        items.Add(NPL)            ' Adding items to the Collection 

        NLD.Text = "Netherlands"  ' Assigning text 
        NLD.Value = "NLD"         ' Assigning value  
        items.Add(NLD)            ' Adding items to the Collection 

        NZL.Text = "New Zealand"  ' Assigning text 
        NZL.Value = "NZL"         ' Assigning value  
        items.Add(NZL)            ' Adding items to the Collection 

        NIC.Text = "Nicaragua"  ' Assigning text 
        NIC.Value = "NIC"         ' Assigning value  
        items.Add(NIC)            ' Adding items to the Collection 

        NER.Text = "Niger"  ' Assigning text 
        NER.Value = "NER"         ' Assigning value  
        items.Add(NER)            ' Adding items to the Collection 

        NGA.Text = "Nigeria"  ' Assigning text 
        NGA.Value = "NGA"         ' Assigning value  
        items.Add(NGA)            ' Adding items to the Collection 

        NOR.Text = "Norway"  ' Assigning text 
        NOR.Value = "NOR"         ' Assigning value  
        items.Add(NOR)            ' Adding items to the Collection 

        OMN.Text = "Oman"  ' Assigning text 
        OMN.Value = "OMN"         ' Assigning value  
        items.Add(OMN)            ' Adding items to the Collection 

        PAK.Text = "Pakistan"  ' Assigning text 
        PAK.Value = "PAK"         ' Assigning value  
        items.Add(PAK)            ' Adding items to the Collection 

        PAN.Text = "Panama"  ' Assigning text 
        PAN.Value = "PAN"         ' Assigning value  
        items.Add(PAN)            ' Adding items to the Collection 

        PNG.Text = "Papua New Guinea"  ' Assigning text 
        PNG.Value = "PNG"         ' Assigning value  
        items.Add(PNG)            ' Adding items to the Collection 

        PRY.Text = "Paraguay"  ' Assigning text 
        PRY.Value = "PRY"         ' Assigning value  
        items.Add(PRY)            ' Adding items to the Collection 

        PER.Text = "Peru"  ' Assigning text 
        PER.Value = "PER"         ' Assigning value  
        items.Add(PER)            ' Adding items to the Collection 

        PHL.Text = "Philippines"  ' Assigning text 
        PHL.Value = "PHL"         ' Assigning value  
        items.Add(PHL)            ' Adding items to the Collection 

        POL.Text = "Poland"  ' Assigning text 
        POL.Value = "POL"         ' Assigning value  
        items.Add(POL)            ' Adding items to the Collection 

        PRT.Text = "Portugal"  ' Assigning text 
        PRT.Value = "PRT"         ' Assigning value  
        items.Add(PRT)            ' Adding items to the Collection 

        QAT.Text = "Quatar"  ' Assigning text 
        QAT.Value = "QAT"         ' Assigning value  
        items.Add(QAT)            ' Adding items to the Collection 

        ROU.Text = "Romania"  ' Assigning text 
        ROU.Value = "ROU"         ' Assigning value  
        items.Add(ROU)            ' Adding items to the Collection 

        RUS.Text = "Russia"  ' Assigning text 
        RUS.Value = "RUS"         ' Assigning value  
        items.Add(RUS)            ' Adding items to the Collection 

        RWA.Text = "Rwanda"  ' Assigning text 
        RWA.Value = "RWA"         ' Assigning value  
        items.Add(RWA)            ' Adding items to the Collection 

        KNA.Text = "Saint Kitts and Nevis"  ' Assigning text 
        KNA.Value = "KNA"         ' Assigning value  
        items.Add(KNA)            ' Adding items to the Collection 

        LCA.Text = "Saint Lucia"  ' Assigning text 
        LCA.Value = "LCA"         ' Assigning value  
        items.Add(LCA)            ' Adding items to the Collection 

        VCT.Text = "Saint Vincent and The Grenadines"  ' Assigning text 
        VCT.Value = "VCT"         ' Assigning value  
        items.Add(VCT)            ' Adding items to the Collection 

        WSM.Text = "Samoa"  ' Assigning text 
        WSM.Value = "WSM"         ' Assigning value  
        items.Add(WSM)            ' Adding items to the Collection 

        SMR.Text = "San Marino"  ' Assigning text 
        SMR.Value = "SMR"         ' Assigning value  
        items.Add(SMR)            ' Adding items to the Collection 

        STP.Text = "Sao Tome and Principe"  ' Assigning text 
        STP.Value = "STP"         ' Assigning value  
        items.Add(STP)            ' Adding items to the Collection 

        SAU.Text = "Saudi Arabia"  ' Assigning text 
        SAU.Value = "SAU"         ' Assigning value  
        items.Add(SAU)            ' Adding items to the Collection 

        SEN.Text = "Senegal"  ' Assigning text 
        SEN.Value = "SEN"         ' Assigning value  
        items.Add(SEN)            ' Adding items to the Collection 

        SYC.Text = "Seychelles"  ' Assigning text 
        SYC.Value = "SYC"         ' Assigning value  
        items.Add(SYC)            ' Adding items to the Collection 

        SLE.Text = "Sierra Leone"  ' Assigning text 
        SLE.Value = "SLE"         ' Assigning value  
        items.Add(SLE)            ' Adding items to the Collection 

        SGP.Text = "Singapore"  ' Assigning text 
        SGP.Value = "SGP"         ' Assigning value  
        items.Add(SGP)            ' Adding items to the Collection 

        SVK.Text = "Slovakia"  ' Assigning text 
        SVK.Value = "SVK"         ' Assigning value  
        items.Add(SVK)            ' Adding items to the Collection 

        SVN.Text = "Slovenia"  ' Assigning text 
        SVN.Value = "SVN"         ' Assigning value  
        items.Add(SVN)            ' Adding items to the Collection 

        SLB.Text = "Solomon Islands"  ' Assigning text 
        SLB.Value = "SLB"         ' Assigning value  
        items.Add(SLB)            ' Adding items to the Collection 

        SOM.Text = "Somalia"  ' Assigning text 
        SOM.Value = "SOM"         ' Assigning value  
        items.Add(SOM)            ' Adding items to the Collection 

        ZAF.Text = "South Africa"  ' Assigning text 
        ZAF.Value = "ZAF"         ' Assigning value  
        items.Add(ZAF)            ' Adding items to the Collection 

        ESP.Text = "Spain"  ' Assigning text 
        ESP.Value = "ESP"         ' Assigning value  
        items.Add(ESP)            ' Adding items to the Collection 

        LKA.Text = "Sri Lanka"  ' Assigning text 
        LKA.Value = "LKA"         ' Assigning value  
        items.Add(LKA)            ' Adding items to the Collection 

        SDN.Text = "Sudan"  ' Assigning text 
        SDN.Value = "SDN"         ' Assigning value  
        items.Add(SDN)            ' Adding items to the Collection 

        SUR.Text = "Suriname"  ' Assigning text 
        SUR.Value = "SUR"         ' Assigning value  
        items.Add(SUR)            ' Adding items to the Collection 

        SWZ.Text = "Swaziland"  ' Assigning text 
        SWZ.Value = "SWZ"         ' Assigning value  
        items.Add(SWZ)            ' Adding items to the Collection 

        SWE.Text = "Sweden"  ' Assigning text 
        SWE.Value = "SWE"         ' Assigning value  
        items.Add(SWE)            ' Adding items to the Collection 

        CHE.Text = "Switzerland"  ' Assigning text 
        CHE.Value = "CHE"         ' Assigning value  
        items.Add(CHE)            ' Adding items to the Collection 

        SYR.Text = "Syria"  ' Assigning text 
        SYR.Value = "SYR"         ' Assigning value  
        items.Add(SYR)            ' Adding items to the Collection 

        TWN.Text = "Taiwan"  ' Assigning text 
        TWN.Value = "TWN"         ' Assigning value  
        items.Add(TWN)            ' Adding items to the Collection 

        TJK.Text = "Tajikistan"  ' Assigning text 
        TJK.Value = "TJK"         ' Assigning value  
        items.Add(TJK)            ' Adding items to the Collection 

        TZA.Text = "Tanzania"  ' Assigning text 
        TZA.Value = "TZA"         ' Assigning value  
        items.Add(TZA)            ' Adding items to the Collection 

        THA.Text = "Thailand"  ' Assigning text 
        THA.Value = "THA"         ' Assigning value  
        items.Add(THA)            ' Adding items to the Collection 

        TGO.Text = "Togo"  ' Assigning text 
        TGO.Value = "TGO"         ' Assigning value  
        items.Add(TGO)            ' Adding items to the Collection 

        TTO.Text = "Trinidad and Tobago"  ' Assigning text 
        TTO.Value = "TTO"         ' Assigning value  
        items.Add(TTO)            ' Adding items to the Collection 

        TUN.Text = "Tunisia"  ' Assigning text 
        TUN.Value = "TUN"         ' Assigning value  
        items.Add(TUN)            ' Adding items to the Collection 

        TUR.Text = "Turkey"  ' Assigning text 
        TUR.Value = "TUR"         ' Assigning value  
        items.Add(TUR)            ' Adding items to the Collection 

        TKM.Text = "Turkmenistan"  ' Assigning text 
        TKM.Value = "TKM"         ' Assigning value  
        items.Add(TKM)            ' Adding items to the Collection 

        TUV.Text = "Tuvalu"  ' Assigning text 
        TUV.Value = "TUV"         ' Assigning value  
        items.Add(TUV)            ' Adding items to the Collection 

        UGA.Text = "Uganda"  ' Assigning text 
        UGA.Value = "UGA"         ' Assigning value  
        items.Add(UGA)            ' Adding items to the Collection 

        UKR.Text = "Ukraine"  ' Assigning text 
        UKR.Value = "UKR"         ' Assigning value  
        items.Add(UKR)            ' Adding items to the Collection 

        ARE.Text = "United Arab Emirates"  ' Assigning text 
        ARE.Value = "ARE"         ' Assigning value  
        items.Add(ARE)            ' Adding items to the Collection 

        GBR.Text = "United Kingdom"  ' Assigning text 
        GBR.Value = "GBR"         ' Assigning value  
        items.Add(GBR)            ' Adding items to the Collection 

        USA.Text = "United States"  ' Assigning text 
        USA.Value = "USA"         ' Assigning value  
        items.Add(USA)            ' Adding items to the Collection 

        URY.Text = "Uruguay"  ' Assigning text 
        URY.Value = "URY"         ' Assigning value  
        items.Add(URY)            ' Adding items to the Collection 

        UZB.Text = "Uzbekistan"  ' Assigning text 
        UZB.Value = "UZB"         ' Assigning value  
        items.Add(UZB)            ' Adding items to the Collection 

        VUT.Text = "Vanuatu"  ' Assigning text 
        VUT.Value = "VUT"         ' Assigning value  
        items.Add(VUT)            ' Adding items to the Collection 

        VAT.Text = "Vatican City"  ' Assigning text 
        VAT.Value = "VAT"         ' Assigning value  
        items.Add(VAT)            ' Adding items to the Collection 

        VEN.Text = "Venezuela"  ' Assigning text 
        VEN.Value = "VEN"         ' Assigning value  
        items.Add(VEN)            ' Adding items to the Collection 

        VNM.Text = "Vietnam"  ' Assigning text 
        VNM.Value = "VNM"         ' Assigning value  
        items.Add(VNM)            ' Adding items to the Collection 

        ESH.Text = "Western Sahara"  ' Assigning text 
        ESH.Value = "ESH"         ' Assigning value  
        items.Add(ESH)            ' Adding items to the Collection 

        YEM.Text = "Yemen"  ' Assigning text 
        YEM.Value = "YEM"         ' Assigning value  
        items.Add(YEM)            ' Adding items to the Collection 

        ZMB.Text = "Zambia"  ' Assigning text 
        ZMB.Value = "ZMB"         ' Assigning value  
        items.Add(ZMB)            ' Adding items to the Collection 

        ZWE.Text = "Zimbabwe"  ' Assigning text 
        ZWE.Value = "ZWE"         ' Assigning value  
        items.Add(ZWE)            ' Adding items to the Collection 

        For Each x As Web.UI.WebControls.ListItem In items
        Next

    End Sub
    Private Sub PrepareUser3()

        ' not using this for now

    End Sub
    Private Sub timerLink_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerLink.Tick

        If bWorking = False Then Exit Sub
        DoLinkDraw()

    End Sub
    Private Sub DoLinkSetup(ByVal value As Boolean)
        pbClient.Visible = True
        pbServer.Visible = True
        lblLink0.Visible = value
        lblLink1.Visible = value
        lblLink2.Visible = value
        lblLink3.Visible = value
        lblLink4.Visible = value
        lblLink5.Visible = value
        lblLink6.Visible = value
        lblLink7.Visible = value
        lblLink8.Visible = value
        lblLink9.Visible = value
    End Sub
    Private Sub DoLinkDraw()

        iLinkDot += 1
        If iLinkDot > 12 Then iLinkDot = 3

        Select Case iLinkDot

            Case 0
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 1
                lblLink0.ImageIndex = 1
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 2
                lblLink0.ImageIndex = 1
                lblLink1.ImageIndex = 1
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 3
                lblLink0.ImageIndex = 1
                lblLink1.ImageIndex = 1
                lblLink2.ImageIndex = 1
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 4
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 1
                lblLink2.ImageIndex = 1
                lblLink3.ImageIndex = 1
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 5
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 1
                lblLink3.ImageIndex = 1
                lblLink4.ImageIndex = 1
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 6
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 1
                lblLink4.ImageIndex = 1
                lblLink5.ImageIndex = 1
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 7
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 1
                lblLink5.ImageIndex = 1
                lblLink6.ImageIndex = 1
                lblLink7.ImageIndex = 1
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 0

            Case 8
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 1
                lblLink6.ImageIndex = 1
                lblLink7.ImageIndex = 1
                lblLink8.ImageIndex = 1
                lblLink9.ImageIndex = 0

            Case 9
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 1
                lblLink7.ImageIndex = 1
                lblLink8.ImageIndex = 1
                lblLink9.ImageIndex = 0

            Case 10
                lblLink0.ImageIndex = 0
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 1
                lblLink8.ImageIndex = 1
                lblLink9.ImageIndex = 1

            Case 11
                lblLink0.ImageIndex = 1
                lblLink1.ImageIndex = 0
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 1
                lblLink9.ImageIndex = 1

            Case 12
                lblLink0.ImageIndex = 1
                lblLink1.ImageIndex = 1
                lblLink2.ImageIndex = 0
                lblLink3.ImageIndex = 0
                lblLink4.ImageIndex = 0
                lblLink5.ImageIndex = 0
                lblLink6.ImageIndex = 0
                lblLink7.ImageIndex = 0
                lblLink8.ImageIndex = 0
                lblLink9.ImageIndex = 1

        End Select

        Application.DoEvents()

    End Sub
    Private Sub DoLinkClear()
        pbClient.Visible = False
        pbServer.Visible = False
    End Sub

    Private Sub lblPrivacy2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim s As String = ""
        Dim b As String = ""
        b = "http://www.vendor.example/rights.html"
        s = "?address=1"
        Try
            Process.Start(b & s)
        Catch ex As Exception
            Log(ex, LogLevels.Severe)
            MsgBox("Error opening Internet browser", vbOKOnly, "Internet Error")
        End Try
    End Sub
    Private Sub lblPrivacy1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPrivacy1.LinkClicked
        Dim s As String = ""
        Dim b As String = ""
        b = "http://www.vendor.example/rights.html"
        s = "?email=1"
        Try
            Process.Start(b & s)
        Catch ex As Exception
            Log(ex, LogLevels.Severe)
            MsgBox("Error opening Internet browser", vbOKOnly, "Internet Error")
        End Try
    End Sub
    Private Sub cmdQuickActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuickActivate.Click
        cmdNext.Text = "Next"
        panelRegistration.Visible = False
        bRegFlag = True
        iStage = 50
        bTryingToActivate = True
        DoNextButton()
    End Sub
    Private Sub cmdUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpgrade.Click
        Dim result As MsgBoxResult
        result = MsgBox("This will open a browser window to complete an online transaction.", MsgBoxStyle.OkCancel, "Launch Browser")
        If result = MsgBoxResult.Ok Then DoOnlinePurchase()
    End Sub
    Private Sub DoOnlinePurchase()
        ' log activity
        DoRecordPurchaseActivity()
        ' send them to the purchase page
        Dim s As String = ""
        Dim b As String = ""
        b = "http://www.google.com"
        s = ""
        b = "http://www2.vendor.example/Registration/Activate.jsp?Key="
        s = SongPlayObject.Registration("ActivationKey")
        Try
            Process.Start(b & s)
        Catch ex As Exception
            Log(ex, LogLevels.Severe)
            MsgBox("Error opening Internet browser", vbOKOnly, "Internet Error")
        End Try

    End Sub
    Private Sub cmdReactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReactivate.Click

        panelRegistration.Visible = False

        panelNetworkCheck.Visible = True
        cmdNext.Text = "Next"
        cmdNext.Enabled = False
        iStage = 0

        DrawTitle(iStage)
        rbWeb.Checked = True
        Application.DoEvents()
        DoShowNetworkCheck()
    End Sub
    Private Sub CheckOS()
        Dim tOS As String = ""

        sOSVersion = System.Environment.OSVersion.ToString
        Dim oColl As System.Drawing.Text.InstalledFontCollection
        Dim aFamilies() As System.Drawing.FontFamily
        Dim iNum As Integer
        Dim myFam As System.Drawing.FontFamily
        Dim width, height As Integer

        oColl = New System.Drawing.Text.InstalledFontCollection

        aFamilies = oColl.Families
        iNum = 0
        iNum = aFamilies.Length
        sFonts = iNum.ToString

        width = Screen.PrimaryScreen.Bounds.Width
        height = Screen.PrimaryScreen.Bounds.Height
        sResolution = width & "x" & height
        Dim dpi As Integer = 0

        Using g As Graphics = Me.CreateGraphics()
            dpi = CInt(g.DpiX)
        End Using
        sDPI = dpi.ToString

        Dim dlist() As DriveInfo
        Dim d As DriveInfo

        sDrives = ""

        dlist = System.IO.DriveInfo.GetDrives()
        For Each d In dlist
            sDrives = sDrives & d.Name
        Next
        sDrives = sDrives & vbCr

        sUsername = System.Environment.UserName
    End Sub
    Private Sub DoRecordPurchaseActivity()
        Dim sPath As String = ""
        sPath = Path.Combine("C:\AMPS_47", "PurchaseActivity.txt")
        Try
            If File.Exists(sPath) Then
                File.Delete(sPath)
            End If
        Catch ex As Exception
        End Try
        Try
            Using sw As StreamWriter = File.CreateText(sPath)
                sw.WriteLine("Yes")
            End Using
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DoLaunchKeyOverride()
        Dim sKey As String = ""
        sKey = InputBox("Please provide a new license key for this system.", "Manual License Key Entry", txtGetLicense.Text)
        If String.IsNullOrWhiteSpace(sKey) Then Exit Sub
        If sKey.Length <> 29 Then Exit Sub
        txtGetLicense.Text = sKey
    End Sub
    Private Sub lblGetLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGetLicense.Click
        If My.Computer.Keyboard.CtrlKeyDown Then
            DoLaunchKeyOverride()
            Exit Sub
        End If
    End Sub
    Private Sub lblUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblUser.Click
        If txtUser.Text = lblUser.Tag Then txtUser.Text = txtUser.Tag : Exit Sub
        If txtUser.Text = txtUser.Tag Then txtUser.Text = lblUser.Tag : Exit Sub
    End Sub
#End Region

End Class
