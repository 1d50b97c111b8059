Imports System.IO
Imports System.Net
Imports System.Management
Imports System.Web.UI.WebControls

Namespace AMPS4
''' <summary>
''' Form that walks the user through getting and activating a license as a numbered stage machine.
''' iStage selects which panel is visible and what the Next button does, DoNextButton advances it,
''' and DrawTitle sets the headings for a stage. Entered values are written to the Register registry
''' key as they are accepted, so a later run can refill them. Reaching stage 10 is also stored, so a
''' later run opens directly on the license summary.
''' </summary>
Public Class frmRegisterWizard
    ''' <summary>
    ''' Set by the caller before the form loads. When True, Load starts at stage -1 and ignores the
    ''' stage stored in the registry, but stored field values are still reloaded into the text
    ''' boxes.
    ''' </summary>
    Public bReset As Boolean = False

    ''' <summary>
    ''' Current wizard stage. DoNextButton handles 0 through 11, and -1 is the reset welcome.
    ''' FormClosing treats any value of 10 or more as a finished activation when it decides whether
    ''' closing ends the process.
    ''' </summary>
    Private iStage As Integer
    ''' <summary>
    ''' Set True by DoNetworkCheck once both probe requests succeed. Stage 0 refuses to advance
    ''' while it is False.
    ''' </summary>
    Private bNetworkGood As Boolean = False
    ''' <summary>
    ''' Result slot for DoRegistration. DoTryActivation clears it before each attempt and returns it
    ''' afterwards.
    ''' </summary>
    Private bActivateGood As Boolean = False
    ''' <summary>
    ''' Chooses between posting to the server and writing the request text to a local file, in both
    ''' DoRegistrationA and DoRegistration.
    ''' </summary>
    Private bOnline As Boolean = True
    ''' <summary>
    ''' Base address for the server requests. DoRegistrationA and DoRegistration each append their
    ''' endpoint page name to it.
    ''' </summary>
    Private RegistrationURL As String = "http://www2.AlteNorInc.example/AlteNor/Registration/"
    Private sGetUsage As String
    Private sGetLanguage As String
    Private sGetFrequency As String

    ''' <summary>
    ''' Filled by ShowRegistration and shown in the trial reminder at stage 11. It is left empty if
    ''' the stored expiry cannot be formatted.
    ''' </summary>
    Private sExpirationDate As String = ""
    ''' <summary>
    ''' License type read back by ShowRegistration. The exact value "Trial" makes the quick-activate
    ''' link visible and triggers the expiry reminder at stage 11.
    ''' </summary>
    Private sProductName As String = ""
    ''' <summary>
    ''' Set by the quick-activate link, so a failed activation at stage 7 closes the form instead of
    ''' reopening the license entry panel.
    ''' </summary>
    Private bRegFlag As Boolean = False

    ' Link diagram
    Private bWorking As Boolean
    ''' <summary>
    ''' Animation state for the uplink diagram. bWorking gates timer ticks, and iLinkDot is the
    ''' current frame number, reset to 0 by DrawUplink and advanced by DoLinkDraw.
    ''' </summary>
    Private iLinkDot As Integer

    ''' <summary>
    ''' Postal codes paired by index with USA_NAME, which has the same 50 entries. USA_ABBR(i) is
    ''' the code for USA_NAME(i): index 8 pairs "DC" with "District of Columbia". Any edit must keep
    ''' both arrays in the same order.
    ''' </summary>
    Private USA_ABBR() As String = New String() {"AL", "AK", "AZ", "AR", "CA", _
    "CO", "CT", "DE", "DC", "FL", "GA", "HI", "ID", "IL", "IN", "IA", "KS", _
    "KY", "LA", "ME", "MD", "MA", "MI", "MN", "MS", "MO", "MT", "NE", "NV", _
    "NH", "NJ", "NM", "NY", "NC", "ND", "OH", "OK", "OR", "PA", "RI", "SC", _
    "SD", "TN", "TX", "UT", "VT", "VA", "WV", "WI", "WY"}
    Private USA_NAME() As String = New String() {"Alabama", "Alaska", "Arizona", "Arkansas", "California", _
    "Colorado", "Connecticut", "Delaware", "District of Columbia", "Florida", "Georgia", "Hawaii", "Idaho", "Illinois", "Indiana", "Iowa", "Kansas", _
    "Kentucky", "Louisiana", "Maine", "Maryland", "Massachusetts", "Michigan", "Minnesota", "Mississippi", "Missouri", "Montana", "Nebraska", "Nevada", _
    "New Hampshire", "New Jersey", "New Mexico", "New York", "North Carolina", "North Dakota", "Ohio", "Oklahoma", "Oregon", "Pennsylvania", "Rhode Island", "South Carolina", _
    "South Dakota", "Tennessee", "Texas", "Utah", "Vermont", "Virginia", "West Virginia", "Wisconsin", "Wyoming"}

    ''' <summary>
    ''' Province and territory codes paired by index with CAN_NAME, 13 entries each. Index 0 pairs
    ''' "AB" with "Alberta", so the two arrays must stay aligned when either one changes.
    ''' </summary>
    Private CAN_ABBR() As String = New String() {"AB", "BC", "MB", "NB", "NF", _
    "NT", "NS", "NU", "ON", "PE", "QC", "SK", "YT"}
    Private CAN_NAME() As String = New String() {"Alberta", "British Columbia", "Manitoba", "New Brunswick", "Newfoundland", _
    "Northwest Territories", "Nova Scotia", "Nunavut", "Ontario", "Prince Edward Island", "Quebec", _
    "Saskatchewan", "Yukon"}

    ''' <summary>
    ''' Starts the wizard from the welcome screen. The network panel is made visible before the
    ''' check runs, so its result label is already on screen when the blocking check finishes.
    ''' </summary>
    Private Sub cmdBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBegin.Click
        panelNetworkCheck.Visible = True
        MaskWelcome()
        iStage = 0
        DrawTitle(iStage)
        DoShowNetworkCheck()
    End Sub
    ''' <summary>
    ''' Swaps the welcome text and Begin button for the Next button. Both the Begin button and Load
    ''' use it, Load doing so when a finished activation is being shown.
    ''' </summary>
    Private Sub MaskWelcome()
        cmdBegin.Visible = False
        lblWelcome.Visible = False
        cmdNext.Visible = True
    End Sub
    ''' <summary>
    ''' If the user or a Windows shutdown closes the form before stage 10, Environment.Exit(0) ends
    ''' the whole process instead of returning to the caller. From stage 10 on, the form closes
    ''' normally and the caller sees its DialogResult.
    ''' </summary>
    Private Sub frmRegisterWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            If iStage < 10 Then
                Environment.Exit(0)
            End If
        End If
        If e.CloseReason = CloseReason.WindowsShutDown Then
            If iStage < 10 Then
                Environment.Exit(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the stage and the earlier entries from the registry and hides every step panel. It
    ''' then shows either the license summary, for a stored stage of 10, or the welcome text.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = ""
        lblSubTitle.Text = ""

        If bReset = True Then
            iStage = -1
        Else
            ' Val reads the leading number of the stored text, and CInt converts it to an Integer.
            ' A stored "10" gives 10, a missing value falls back to "0", and text with no leading
            ' digits also gives 0.
            iStage = CInt(Val(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Stage", "0")))
        End If

        ' Saved entries refill the boxes, so a user who stopped partway does not retype them. A
        ' stored key also makes stage 0 preselect the web method.
        txtGetLicense.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Key", "")
        txtGetDesc.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "System", "")
        txtGetName.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Name", "")
        txtGetEmail.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Email", "")
        txtGetEmail2.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Email2", "")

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

        ' While the welcome text is displayed, the title shows the heading of the stored stage.
        ' With bReset it shows the stage -1 welcome heading.
        DrawTitle(iStage)

        ' Only a stored stage of exactly 10 skips the welcome. DoNextButton at stage 10 then moves
        ' to 11 and shows the registration panel with a Close button.
        If iStage = 10 Then
            MaskWelcome()
            ShowRegistration()
            DoNextButton()
        Else
            lblWelcome.Visible = True
            Me.Text = "AlteNor Software Activation Wizard"
        End If
    End Sub
    ''' <summary>
    ''' Entry point for the network check, used by the Begin button and the reactivate link. The
    ''' retry button calls DoNetworkCheck directly.
    ''' </summary>
    Private Sub DoShowNetworkCheck()
        DoNetworkCheck()
    End Sub
    ''' <summary>
    ''' Maps a stage number to heading text. Stages 4 and 7 also draw stage 5 as a temporary sending
    ''' heading while their server request runs, then redraw their own stage afterwards. Stage 9,
    ''' and any value below -1, leaves the labels unchanged.
    ''' </summary>
    Private Sub DrawTitle(ByVal myStage As Integer)
        Select Case myStage
            Case -1
                lblTitle.Text = "Welcome to the Activation Wizard"
                lblSubTitle.Text = "This wizard helps you activate your AlteNor software."

            Case 0
                lblTitle.Text = "Internet connection"
                lblSubTitle.Text = "The wizard is testing your network connection"

            Case 1
                lblTitle.Text = "License Key"
                lblSubTitle.Text = "How you want to get your license key?"

            Case 2
                lblTitle.Text = "User Information"
                lblSubTitle.Text = "Please provide your name and a valid email address."

            Case 3
                lblTitle.Text = "User Address"
                lblSubTitle.Text = "Please provide your address."

            Case 4
                lblTitle.Text = "More User Information"
                lblSubTitle.Text = "Please answer these brief questions to help improve the software."

            Case 5
                lblTitle.Text = "Sending Information"
                lblSubTitle.Text = "Please wait while the software communicates with the server."

            Case 6
                lblTitle.Text = "Internet Activation"
                lblSubTitle.Text = "Your information has been sent to the server."

            Case 7
                lblTitle.Text = "License Activation"
                lblSubTitle.Text = "Please provide a valid license key and computer system description."

            Case 8
                lblTitle.Text = "License Activated"
                lblSubTitle.Text = "Congratulations, your license key is activated on this computer."

            Case 9
                ' Never get here..

            Case Is > 9
                lblTitle.Text = "Software Activated"
                lblSubTitle.Text = "The system is ready to use."

        End Select
    End Sub
    ''' <summary>
    ''' Probes a public site, then the registration host; the second request runs only if the first
    ''' succeeded. Success enables Next, and failure shows the Retry button and disables Next. The
    ''' wait cursor and DoEvents let the cursor change paint before the blocking requests start.
    ''' </summary>
    Private Sub DoNetworkCheck()
        Dim bWork As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        lblNetworkCheck.Text = ""
        cmdRetryNetwork.Visible = False

        bWork = IsConnectionAvailable("http://www.google.com")
        If bWork Then
            bWork = IsConnectionAvailable("http://www2.altenorinc.example")
        End If

        If bWork Then
            lblNetworkCheck.Text = "Internet connection confirmed."
            cmdRetryNetwork.Visible = False
            bNetworkGood = True
            cmdNext.Enabled = True
        Else
            lblNetworkCheck.Text = "Unable to confirm Internet connection."
            cmdRetryNetwork.Visible = True
            cmdNext.Enabled = False
        End If
        ' This method only ever sets bNetworkGood to True. Once a check has passed, the internet
        ' and web choices stay enabled even if a later retry fails, and the manual choice is
        ' disabled whenever the check has passed.
        If bNetworkGood Then
            rbInternet.Enabled = True
            rbWeb.Enabled = True
            rbManual.Enabled = False
        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns True when a request to sTarget gets any response. GetResponse throws a WebException
    ''' for an HTTP error status or a timeout, and every exception inside the Try returns False.
    ''' sTarget must be a well-formed absolute URI, because the Uri and the request are built before
    ''' the Try.
    ''' </summary>
    Private Function IsConnectionAvailable(ByVal sTarget As String) As Boolean
        Dim oURI As Uri
        Dim oSocket As WebRequest
        Dim oResponse As WebResponse

        oURI = New Uri(sTarget)
        oSocket = WebRequest.Create(oURI)
        Try
            oResponse = oSocket.GetResponse()
            ' Closing the response frees the connection. The whole call blocks the UI thread until
            ' the server answers or the request times out.
            oResponse.Close()
            oSocket = Nothing
            Return True
        Catch ex As Exception
            oSocket = Nothing
            Return False
        End Try
    End Function
    Private Sub cmdRetryNetwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetryNetwork.Click
        DoNetworkCheck()
    End Sub
    ''' <summary>
    ''' Routes through DoNextButton, which the wizard also calls directly, and recursively, to
    ''' advance stages without a click.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        DoNextButton()
    End Sub
    ''' <summary>
    ''' Advances the stage machine by one step for the current iStage. Several cases set a new stage
    ''' and call DoNextButton again at once, so one click can pass through several stages: the web
    ''' method goes 1 to 6 to 7 and shows the license panel. A failed check returns without changing
    ''' iStage, so the same step repeats on the next click.
    ''' </summary>
    Private Sub DoNextButton()
        Dim sResult As MsgBoxResult

        ' Load may have hidden Next, so every step shows it again.
        cmdNext.Visible = True

        Select Case iStage
            ' Stage 0, the network check. Next cannot pass until bNetworkGood is True. A stored
            ' license key preselects the web method, so the user lands on license entry.
            Case 0
                If Not bNetworkGood Then
                    MsgBox("You must have an Internet connection to register the software.", MsgBoxStyle.OkOnly, "Network Error")
                    Return
                End If
                panelNetworkCheck.Visible = False
                iStage = 1
                DrawTitle(iStage)

                If txtGetLicense.Text.Length > 0 Then
                    rbWeb.Checked = True
                End If

                panelMethod.Visible = True

            ' Stage 1, the method choice. Manual goes to 9, which closes the form. Web goes
            ' through 6 to license entry at 7. Otherwise the internet method continues to the user
            ' information panel at stage 2.
            Case 1
                panelMethod.Visible = False
                ' Manual is tested before web, and the internet method is the fall-through when
                ' neither is checked.
                If rbManual.Checked Then
                    iStage = 9
                    DoNextButton()
                    Return
                End If

                If rbWeb.Checked Then
                    iStage = 6
                    DoNextButton()
                    Return
                End If

                panelUserInfo.Visible = True
                iStage = 2
                DrawTitle(iStage)
                txtGetName.Focus()

            Case 2 ' We are getting info
                ' Each check stops at the first failure and puts focus on the field. CheckName and
                ' CheckEmail also save an accepted value to the registry, so a name can be stored
                ' even when the email check then fails.
                If Not CheckName(txtGetName.Text) Then
                    MsgBox("Your REGISTER TO name needs to be at least 3 letters long", MsgBoxStyle.OkOnly, "Name Error")
                    txtGetName.Focus()
                    Return
                End If

                If Not CheckEmail(txtGetEmail.Text) Then
                    MsgBox("Please check your email address", MsgBoxStyle.OkOnly, "Email Address Error")
                    txtGetEmail.Focus()
                    Return
                End If

                If Not confirmEmailMatch() Then
                    MsgBox("The email addresses you provided do not match", MsgBoxStyle.OkOnly, "Email Address Error")
                    txtGetEmail.Focus()
                    Return
                End If

                ' Passing validation sets stage 4 and recurses straight into the server request,
                ' so this path passes over the address step at stage 3.
                panelUserInfo.Visible = False
                iStage = 4
                DrawTitle(iStage)
                DoNextButton()

            Case 3 ' We are getting address
                ' Moves to stage 4 and shows the extra-information panel, so the next click sends
                ' the registration request.
                panelUserInfo.Visible = False
                iStage = 4
                DrawTitle(iStage)
                PrepareUser3()
                panelUserInfo3.Visible = True

            Case 4 ' Prepare to try and contact the registration server (address info)
                ' Next is disabled and the uplink animation shown while DoRegistrationA blocks.
                ' DoEvents lets these changes paint before the request starts.
                cmdNext.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                DrawTitle(5)
                DrawUplink(True)
                Application.DoEvents()
                Dim bReg As Boolean = False
                bReg = DoRegistrationA()
                cmdNext.Enabled = True
                Me.Cursor = Cursors.Default
                DrawUplink(False)
                Application.DoEvents()
                ' On failure iStage stays 4, so Next repeats the request. The heading drawn as 5
                ' during sending is put back to stage 4.
                If Not bReg Then
                    panelUserInfo3.Visible = True
                    DrawTitle(iStage)
                    Return
                End If
                ' Success means the server returned a key, which DoRegistrationA has already
                ' stored. The user must now confirm the address through the emailed link before
                ' activating.
                iStage = 5
                DrawTitle(iStage)
                lblSendRegMessage.Text = "A confirmation email has been sent to " + txtGetEmail.Text + vbCrLf + vbCrLf + "Please click NEXT after clicking the link in the email."
                panelSendReg.Visible = True

            ' Stage 5. Any answer but Yes keeps the wizard here. Yes goes through stage 6 straight
            ' to license entry at 7.
            Case 5
                sResult = MsgBox("Did you click the activation link in the email?", MsgBoxStyle.YesNo, "Email Verification")
                If sResult <> MsgBoxResult.Yes Then
                    Return
                End If
                iStage = 6
                DoNextButton()

            Case 6 ' User has confirmed email, get license info
                ' Shared landing point for the web method and the confirmed email. It shows the
                ' license and description boxes, whose Validated handlers save them as the user
                ' leaves each one.
                panelSendReg.Visible = False
                iStage = 7
                DrawTitle(iStage)
                panelGetLicense.Visible = True
                txtGetDesc.Focus()


            Case 7 ' Try activation
                ' DrawTitle(5) shows the sending heading while iStage stays 7. A failure can then
                ' redraw the license heading and reshow the panel for another try.
                panelGetLicense.Visible = False
                DrawTitle(5)
                DrawUplink(True)
                Dim bAct As Boolean = False
                bAct = DoTryActivation()
                DrawUplink(False)
                If Not bAct Then
                    ' When the quick-activate link started the activation, a failure closes the
                    ' form instead of returning to license entry.
                    If bRegFlag Then
                        Application.DoEvents()
                        Me.Close()
                        Return
                    End If
                    panelGetLicense.Visible = True
                    DrawTitle(iStage)
                    Application.DoEvents()
                    Return
                End If
                ' Stage 10 is set and DoNextButton called again at once. The "Done" text is
                ' therefore replaced within the same click by stage 10's "Close".
                iStage = 10
                DrawTitle(iStage)
                cmdNext.Text = "Done"
                iStage = 10
                DoNextButton()

            Case 8
                ' Never get here..

            Case 9
                ' Stage 9, the manual method, closes the form with iStage at 9, which is below the
                ' 10 that FormClosing tests.
                Me.Close()

            Case 10 ' Give user registration info
                ' Stage 10 shows the summary that ShowRegistration filled and moves to 11, so the
                ' next click finishes. The quick-activate link is made visible only for a Trial
                ' license.
                Me.Text = "AlteNor Software"
                DrawTitle(iStage)
                iStage = 11
                If sProductName = "Trial" Then
                    lblQuickActivate.Visible = True
                End If
                cmdNext.Text = "Close"
                panelRegistration.Visible = True

            Case 11 ' Clean up wizard
                ' Trial users see the expiry date, which is empty if ShowRegistration could not
                ' format it. DialogResult OK is set before Close, and at stage 11 FormClosing does
                ' not end the process.
                If sProductName = "Trial" Then
                    MsgBox("Your trial key expires on " & sExpirationDate, MsgBoxStyle.OkOnly, "Trial Software")
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

        End Select
    End Sub
    ''' <summary>
    ''' Shows or hides the client-server animation. Showing resets the frame, draws the first frame
    ''' at once and starts a 350 ms timer. Hiding stops the timer and hides the dot labels but
    ''' leaves the two end pictures visible.
    ''' </summary>
    Private Sub DrawUplink(ByVal bVisible As Boolean)
        panelNetworkLink.Visible = bVisible
        If bVisible Then
            iLinkDot = 0
            DoLinkDraw()
            timerLink.Interval = 350
            bWorking = True
            DoLinkSetup(True)
            ' The timer is enabled last, so its first tick draws frame 2 after the frame 1 drawn
            ' just above.
            timerLink.Enabled = True
        Else
            bWorking = False
            iLinkDot = 0
            timerLink.Enabled = False
            DoLinkSetup(False)
        End If
    End Sub
    ''' <summary>
    ''' Builds the welcome text with a blank line between paragraphs. Load sets it once.
    ''' </summary>
    Private Sub PrepareWelcomeMessage()
        Dim sMessage As String = ""

        sMessage = "To run AMPS you need to activate a license key on this computer." & vbCrLf & vbCrLf
        sMessage += "It is a two step process." & vbCrLf & vbCrLf
        sMessage += "First you will need get a license key and confirm your email address to validate the key." & vbCrLf & vbCrLf
        sMessage += "Then you record your license key on this computer and activate the software." & vbCrLf & vbCrLf
        sMessage += "It is required that you have this computer connected to the Internet to complete this wizard." & vbCrLf & vbCrLf
        sMessage += "Click BEGIN to start." & vbCrLf & vbCrLf

        lblWelcome.Text = sMessage

    End Sub
    ''' <summary>
    ''' Wraps DoRegistration in the busy UI state and reports its outcome through bActivateGood. The
    ''' flag is cleared first, so any path that does not set it returns False.
    ''' </summary>
    Private Function DoTryActivation() As Boolean
        bActivateGood = False
        cmdNext.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        DoRegistration()
        cmdNext.Enabled = True
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        Return bActivateGood
    End Function
    ''' <summary>
    ''' Sends the name and email request and returns True only when the server answers with text not
    ''' starting with "ERROR". That whole answer is taken as the license key, saved to the registry
    ''' Key value and put in txtGetLicense for the later activation request. Any exception, such as
    ''' a network failure, is logged and reported and returns False.
    ''' </summary>
    Private Function DoRegistrationA() As Boolean
        Dim sForm As String = FormatRegistrationRequestA()

        If bOnline Then
            Dim myWeb As MyWebClient
            ' MyWebClient gets the endpoint address and a local file path. The POST method must be
            ' set before the body is written to the request stream, and the body must be written
            ' before DownloadString reads the answer.
            myWeb = New MyWebClient(RegistrationURL & "AutoA.jsp", "C:/AMPS/Registration.txt")
            myWeb.Request.Method = "POST"
            Try
                Dim oswPost As StreamWriter = New StreamWriter(myWeb.Request.GetRequestStream)
                oswPost.Write(sForm)
                oswPost.Close()
                Dim sData As String = myWeb.DownloadString()
                ' StartsWith is case-sensitive, so only answers beginning with exactly "ERROR"
                ' count as rejections. The text is logged and shown to the user as it came.
                If sData.StartsWith("ERROR") Then
                    Log(sData, LogLevels.Severe)
                    MsgBox(sData)
                    Return False
                End If
                ' Save license key
                Dim sKey As String = sData
                fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Key", sKey)
                txtGetLicense.Text = sKey

                Return True
            Catch ex As Exception
                Log(ex, LogLevels.Severe)
                MsgBox("Error connecting to registration server.", MsgBoxStyle.Critical, "Connection Error")
                Return False
            End Try
        End If

        ' Not on line, write the form data to disk so the server data can be mailed later.
        Dim ofi As FileInfo
        Dim osw As StreamWriter
        ' Offline branch. The old request file is deleted, so the append-mode writer produces a
        ' file holding only this request. Execution then reaches End Function, which returns False
        ' and keeps the wizard on stage 4.
        ofi = New FileInfo("C:/AMPS/Registration.Request.txt")
        If ofi.Exists Then
            ofi.Delete()
        End If
        osw = New StreamWriter("C:/AMPS/Registration.Request.txt", True)
        osw.Write(sForm)
        osw.Close()
    End Function
    Private Function FormatRegistrationRequestA() As String
        Dim oForm As New MachineID
        Dim sForm As String = oForm.ToString

        ' Add form parts
        sForm += "Email=" + txtGetEmail.Text + vbCrLf
        sForm += "Name=" + txtGetName.Text + vbCrLf

        Return sForm

    End Function
    ''' <summary>
    ''' Activation body: the registration body from FormatRegistrationRequestA, followed by the
    ''' Description and LicenseKey lines in that order.
    ''' </summary>
    Private Function FormatRegistrationRequest() As String
        Dim sForm As String = FormatRegistrationRequestA()

        ' Add form parts
        sForm += "Description=" + txtGetDesc.Text + vbCrLf
        sForm += "LicenseKey=" + txtGetLicense.Text + vbCrLf

        Return sForm

    End Function
    ''' <summary>
    ''' Fills the summary panel from the values SongPlayObject returns for named registration
    ''' fields. It also sets sProductName and sExpirationDate for stages 10 and 11 and chooses the
    ''' upgrade or purchase link text.
    ''' </summary>
    Private Sub ShowRegistration()
        txtProduct.Text = SongPlayObject.get_Registration("LicenseType")
        sProductName = txtProduct.Text

        txtLicense.Text = SongPlayObject.get_Registration("LicenseKey")
        txtUser.Text = SongPlayObject.get_Registration("Name")
        txtEmail.Text = SongPlayObject.get_Registration("Email")
        txtDesc.Text = SongPlayObject.get_Registration("Description")

        sExpirationDate = SongPlayObject.get_Registration("Expires")
        ' The stored expiry has each "\:" turned into a plain colon before it is formatted as a
        ' long date. Any exception leaves the date empty, so the trial reminder shows no date
        ' instead of failing.
        Try
            sExpirationDate = sExpirationDate.Replace("\:", ":")
            sExpirationDate = Format(sExpirationDate, "Long Date")
        Catch ex As Exception
            sExpirationDate = ""
        End Try

        ' The three listed license types get upgrade text. Every other value, including "Trial"
        ' and an empty string, gets purchase text.
        Select Case sProductName
            Case "AMPS"
                lblUpgrade.Text = "Click here to upgrade your software license"

            Case "AMPS Pro"
                lblUpgrade.Text = "Click here to upgrade your software license"

            Case "AMPSpro"
                lblUpgrade.Text = "Click here to upgrade your software license"

            Case Else
                lblUpgrade.Text = "Click here to purchase a software license"
        End Select
    End Sub
    ''' <summary>
    ''' Accepts only a key of exactly 29 characters, which is saved to the registry and enables
    ''' Next. Any other length, such as 28 or 30, disables Next.
    ''' </summary>
    Private Sub ValidateInput()
        ' Verify that the key is entered change
        If txtGetLicense.Text.Length = 29 Then
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Key", txtGetLicense.Text)
            cmdNext.Enabled = True
        Else
            cmdNext.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Runs when focus leaves the license box, so the state of Next follows the key's length.
    ''' </summary>
    Private Sub txtGetLicense_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetLicense.Validated
        ValidateInput()
    End Sub
    ''' <summary>
    ''' Posts the full activation request. An answer not starting with "ERROR" is written to the
    ''' local registration file and checked by ValidateRegistration, after which bActivateGood is
    ''' set. A rejection, or an exception caught before that point, leaves the flag False, as
    ''' DoTryActivation cleared it.
    ''' </summary>
    Private Sub DoRegistration()
        Dim sForm As String = FormatRegistrationRequest()

        If bOnline Then
            Dim myWeb As MyWebClient
            myWeb = New MyWebClient(RegistrationURL & "Auto.jsp", "C:/AMPS/Registration.txt")
            myWeb.Request.Method = "POST"
            Try
                Dim oswPost As StreamWriter = New StreamWriter(myWeb.Request.GetRequestStream)
                oswPost.Write(sForm)
                oswPost.Close()
                Dim sData As String = myWeb.DownloadString()
                If sData.StartsWith("ERROR") Then
                    Log(sData, LogLevels.Severe)
                    MsgBox(sData, MsgBoxStyle.Critical, "Error")
                    bActivateGood = False
                    Return
                End If
                ' Order matters: ValidateRegistration reads the file WriteRegFile has just
                ' replaced. ValidateRegistration reports its own result by message box and returns
                ' nothing to this method.
                WriteRegFile(sData)
                ValidateRegistration()
                bActivateGood = True
            Catch ex As Exception
                Log(ex, LogLevels.Severe)
                MsgBox("Error connecting to registration server.", MsgBoxStyle.Critical, "Connection Error")
            End Try
            Return
        End If

        ' Not on line, write the form data to disk so the server data can be mailed later.
        Dim ofi As FileInfo
        Dim osw As StreamWriter
        ' Offline branch, mirroring DoRegistrationA. The request file is replaced with this body
        ' and bActivateGood stays False.
        ofi = New FileInfo("C:/AMPS/Registration.Request.txt")
        If ofi.Exists Then
            ofi.Delete()
        End If
        osw = New StreamWriter("C:/AMPS/Registration.Request.txt", True)
        osw.Write(sForm)
        osw.Close()

    End Sub
    ''' <summary>
    ''' Replaces the registration file with the server answer. Deleting first makes the append-mode
    ''' writer start from an empty file.
    ''' </summary>
    Private Sub WriteRegFile(ByVal data As String)
        Dim ofi As FileInfo
        Dim osw As StreamWriter

        ofi = New FileInfo("C:/AMPS/Registration.txt")
        If ofi.Exists Then
            ofi.Delete()
        End If
        osw = New StreamWriter("C:/AMPS/Registration.txt", True)
        osw.Write(data)
        osw.Close()
    End Sub
    ''' <summary>
    ''' Checks that the registration file exists, then asks SongPlayObject.Valid for a verdict:
    ''' Nothing means valid, and any string is the reason for failure. A valid registration stores
    ''' stage 10 in the registry, so the next launch opens on the summary, and refreshes the summary
    ''' fields. The backslash path names the same file that WriteRegFile writes with forward
    ''' slashes.
    ''' </summary>
    Private Sub ValidateRegistration()
        Dim ofi As New FileInfo("c:\AMPS\Registration.txt")
        If ofi.Exists = False Then
            MsgBox("Unable to open c:\AMPS\Registration.txt", MsgBoxStyle.Critical, "File System Error")
            Return
        End If

        Dim sError As String = SongPlayObject.Valid()

        If sError Is Nothing Then
            ' All is well, update the stage
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Stage", "10")
            ShowRegistration()
        Else
            Log("Registration did not validate - " + sError, LogLevels.Severe)
            MsgBox("Registration did not validate - " + sError, MsgBoxStyle.Critical, "Validation Error")
        End If
    End Sub
    ''' <summary>
    ''' Requires at least 3 characters, spaces included: "Al" fails and "Ann" passes. A passing name
    ''' is saved from txtGetName, the same box DoNextButton passes in.
    ''' </summary>
    Private Function CheckName(ByVal myName As String) As Boolean
        Dim bGood As Boolean

        bGood = True

        If myName.Length < 3 Then
            bGood = False
        End If

        If bGood Then
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Name", txtGetName.Text)
        End If
        Return bGood
    End Function
    Private Function CheckEmail(ByVal myEmail As String) As Boolean
        Dim bGood As Boolean
        Dim iX As Integer
        bGood = True

        If myEmail.Length < 5 Then
            Return False
        End If
        iX = myEmail.IndexOf("@")
        If iX < 1 Then
            Return False
        End If
        iX = myEmail.IndexOf(".")
        If iX < 1 Then
            Return False
        End If

        If bGood Then
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Email", txtGetEmail.Text)
        End If
        Return bGood
    End Function
    ''' <summary>
    ''' Opens the activation page in the default browser, with the ActivationKey registration value
    ''' appended unencoded as the Key query value. A failure to start the browser is reported by
    ''' message box instead of being thrown.
    ''' </summary>
    Private Sub lblUpgrade_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblUpgrade.LinkClicked
        Dim sQuery As String = ""
        Dim sBrowser As String = ""
        sBrowser = "http://www.google.com"
        sQuery = ""

        sBrowser = "http://www2.altenorinc.example/AlteNor/Registration/Activate.jsp?Key="
        sQuery = SongPlayObject.get_Registration("ActivationKey")

        Try
            System.Diagnostics.Process.Start(sBrowser & sQuery)
        Catch ex As Exception
            MsgBox("Error opening Internet browser", MsgBoxStyle.OkOnly, "Internet Error")
        End Try

    End Sub
    ''' <summary>
    ''' Restarts the flow from the network check with the web method preselected. After a passed
    ''' check, Next leads through stage 1 straight to license entry. Next stays disabled until the
    ''' check succeeds.
    ''' </summary>
    Private Sub lblReactivate_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblReactivate.LinkClicked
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

    ''' <summary>
    ''' Each Validated handler saves its box to the Register registry key as soon as focus leaves
    ''' it, so Load can restore partial input on a later run.
    ''' </summary>
    Private Sub txtGetDesc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetDesc.Validated
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "System", txtGetDesc.Text)
    End Sub
    Private Sub txtGetEmail_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetEmail.Validated
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Email", txtGetEmail.Text)
    End Sub
    Private Sub txtGetEmail2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGetEmail2.Validated
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Email2", txtGetEmail2.Text)
    End Sub
    ''' <summary>
    ''' Both addresses must be at least 4 characters long and equal. CheckEmail runs first at stage
    ''' 2, so the first address already has 5 or more characters.
    ''' </summary>
    Private Function confirmEmailMatch() As Boolean

        If txtGetEmail.Text.Length < 4 Then
            Return False
        End If
        If txtGetEmail2.Text.Length < 4 Then
            Return False
        End If
        If txtGetEmail.Text = txtGetEmail2.Text Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds a local ListItemCollection. A prompt item with an empty Value comes first, then the
    ''' countries in list order, each with a three-letter code as its Value.
    ''' </summary>
    Private Sub LoadCountryList()
        Dim ccountry As New ListItemCollection

        Dim fred As ListItem
        Dim q1 As New ListItem
        q1.Text = "--- Select a Country ---"
        q1.Value = ""
        ccountry.Add(q1)
        Dim Afghanistan As New ListItem
        Afghanistan.Text = "Afghanistan"
        Afghanistan.Value = "AFG"
        ccountry.Add(Afghanistan)
        Dim Albania As New ListItem
        Albania.Text = "Albania"
        Albania.Value = "ALB"
        ccountry.Add(Albania)
        Dim Algeria As New ListItem
        Algeria.Text = "Algeria"
        Algeria.Value = "DZA"
        ccountry.Add(Algeria)
        Dim Andorra As New ListItem
        Andorra.Text = "Andorra"
        Andorra.Value = "AND"
        ccountry.Add(Andorra)
        Dim Angola As New ListItem
        Angola.Text = "Angola"
        Angola.Value = "AGO"
        ccountry.Add(Angola)
        Dim AntiguaandBarbuda As New ListItem
        AntiguaandBarbuda.Text = "Antigua and Barbuda"
        AntiguaandBarbuda.Value = "ATG"
        ccountry.Add(AntiguaandBarbuda)
        Dim Argentina As New ListItem
        Argentina.Text = "Argentina"
        Argentina.Value = "ARG"
        ccountry.Add(Argentina)
        Dim Armenia As New ListItem
        Armenia.Text = "Armenia"
        Armenia.Value = "ARM"
        ccountry.Add(Armenia)
        Dim Australia As New ListItem
        Australia.Text = "Australia"
        Australia.Value = "AUS"
        ccountry.Add(Australia)
        Dim Austria As New ListItem
        Austria.Text = "Austria"
        Austria.Value = "AUT"
        ccountry.Add(Austria)
        Dim Azerbaijan As New ListItem
        Azerbaijan.Text = "Azerbaijan"
        Azerbaijan.Value = "AZE"
        ccountry.Add(Azerbaijan)
        Dim Bahamas As New ListItem
        Bahamas.Text = "Bahamas"
        Bahamas.Value = "BHS"
        ccountry.Add(Bahamas)
        Dim Bahrain As New ListItem
        Bahrain.Text = "Bahrain"
        Bahrain.Value = "BHR"
        ccountry.Add(Bahrain)
        Dim Bangladesh As New ListItem
        Bangladesh.Text = "Bangladesh"
        Bangladesh.Value = "BGD"
        ccountry.Add(Bangladesh)
        Dim Barbados As New ListItem
        Barbados.Text = "Barbados"
        Barbados.Value = "BRB"
        ccountry.Add(Barbados)
        Dim Belarus As New ListItem
        Belarus.Text = "Belarus"
        Belarus.Value = "BLR"
        ccountry.Add(Belarus)
        Dim Belgium As New ListItem
        Belgium.Text = "Belgium"
        Belgium.Value = "BEL"
        ccountry.Add(Belgium)
        Dim Belize As New ListItem
        Belize.Text = "Belize"
        Belize.Value = "BLZ"
        ccountry.Add(Belize)
        Dim Benin As New ListItem
        Benin.Text = "Benin"
        Benin.Value = "BEN"
        ccountry.Add(Benin)
        Dim Bhutan As New ListItem
        Bhutan.Text = "Bhutan"
        Bhutan.Value = "BTN"
        ccountry.Add(Bhutan)
        Dim Bolivia As New ListItem
        Bolivia.Text = "Bolivia"
        Bolivia.Value = "BOL"
        ccountry.Add(Bolivia)
        Dim BosniaandHerzogovina As New ListItem
        BosniaandHerzogovina.Text = "Bosnia and Herzogovina"
        BosniaandHerzogovina.Value = "BIH"
        ccountry.Add(BosniaandHerzogovina)
        Dim Botswana As New ListItem
        Botswana.Text = "Botswana"
        Botswana.Value = "BWA"
        ccountry.Add(Botswana)
        Dim Brazil As New ListItem
        Brazil.Text = "Brazil"
        Brazil.Value = "BRA"
        ccountry.Add(Brazil)
        Dim Brunei As New ListItem
        Brunei.Text = "Brunei"
        Brunei.Value = "BRN"
        ccountry.Add(Brunei)
        Dim Bulgaria As New ListItem
        Bulgaria.Text = "Bulgaria"
        Bulgaria.Value = "BGR"
        ccountry.Add(Bulgaria)
        Dim BurkinaFaso As New ListItem
        BurkinaFaso.Text = "Burkina Faso"
        BurkinaFaso.Value = "BFA"
        ccountry.Add(BurkinaFaso)
        Dim Burundi As New ListItem
        Burundi.Text = "Burundi"
        Burundi.Value = "BDI"
        ccountry.Add(Burundi)
        Dim Cambodia As New ListItem
        Cambodia.Text = "Cambodia"
        Cambodia.Value = "KHM"
        ccountry.Add(Cambodia)
        Dim Cameroon As New ListItem
        Cameroon.Text = "Cameroon"
        Cameroon.Value = "CMR"
        ccountry.Add(Cameroon)
        Dim Canada As New ListItem
        Canada.Text = "Canada"
        Canada.Value = "CAN"
        ccountry.Add(Canada)
        Dim CapeVerde As New ListItem
        CapeVerde.Text = "Cape Verde"
        CapeVerde.Value = "CPV"
        ccountry.Add(CapeVerde)
        Dim CentralAfricanRepublic As New ListItem
        CentralAfricanRepublic.Text = "Central African Republic"
        CentralAfricanRepublic.Value = "CAF"
        ccountry.Add(CentralAfricanRepublic)
        Dim Chad As New ListItem
        Chad.Text = "Chad"
        Chad.Value = "TCD"
        ccountry.Add(Chad)
        Dim Chile As New ListItem
        Chile.Text = "Chile"
        Chile.Value = "CHL"
        ccountry.Add(Chile)
        Dim China As New ListItem
        China.Text = "China"
        China.Value = "CHN"
        ccountry.Add(China)
        Dim Colombia As New ListItem
        Colombia.Text = "Colombia"
        Colombia.Value = "COL"
        ccountry.Add(Colombia)
        Dim Comoros As New ListItem
        Comoros.Text = "Comoros"
        Comoros.Value = "COM"
        ccountry.Add(Comoros)
        Dim CongoBrazzaville As New ListItem
        CongoBrazzaville.Text = "Congo (Brazzaville)"
        CongoBrazzaville.Value = "COG"
        ccountry.Add(CongoBrazzaville)
        Dim CongoDemocraticRepublic As New ListItem
        CongoDemocraticRepublic.Text = "Congo, Democratic Republic of the"
        CongoDemocraticRepublic.Value = "COD"
        ccountry.Add(CongoDemocraticRepublic)
        Dim CostaRica As New ListItem
        CostaRica.Text = "Costa Rica"
        CostaRica.Value = "CRI"
        ccountry.Add(CostaRica)
        Dim Croatia As New ListItem
        Croatia.Text = "Croatia"
        Croatia.Value = "HRV"
        ccountry.Add(Croatia)
        Dim Cuba As New ListItem
        Cuba.Text = "Cuba"
        Cuba.Value = "CUB"
        ccountry.Add(Cuba)
        Dim Cyprus As New ListItem
        Cyprus.Text = "Cyprus"
        Cyprus.Value = "CYP"
        ccountry.Add(Cyprus)
        Dim CzechRepublic As New ListItem
        CzechRepublic.Text = "Czech Republic"
        CzechRepublic.Value = "CZE"
        ccountry.Add(CzechRepublic)
        Dim CoteDIvoire As New ListItem
        CoteDIvoire.Text = "Cote DIvoire"
        CoteDIvoire.Value = "CIV"
        ccountry.Add(CoteDIvoire)
        Dim Denmark As New ListItem
        Denmark.Text = "Denmark"
        Denmark.Value = "DNK"
        ccountry.Add(Denmark)
        Dim Djibouti As New ListItem
        Djibouti.Text = "Djibouti"
        Djibouti.Value = "DJI"
        ccountry.Add(Djibouti)
        Dim Dominica As New ListItem
        Dominica.Text = "Dominica"
        Dominica.Value = "DMA"
        ccountry.Add(Dominica)
        Dim DominicanRepublic As New ListItem
        DominicanRepublic.Text = "Dominican Republic"
        DominicanRepublic.Value = "DOM"
        ccountry.Add(DominicanRepublic)

        Dim EastTimor As New ListItem
        EastTimor.Text = "East Timor"
        EastTimor.Value = "TLS"
        ccountry.Add(EastTimor)
        Dim Ecuador As New ListItem
        Ecuador.Text = "Ecuador"
        Ecuador.Value = "ECU"
        ccountry.Add(Ecuador)
        Dim Egypt As New ListItem
        Egypt.Text = "Egypt"
        Egypt.Value = "EGY"
        ccountry.Add(Egypt)
        Dim ElSalvador As New ListItem
        ElSalvador.Text = "El Salvador"
        ElSalvador.Value = "SLV"
        ccountry.Add(ElSalvador)
        Dim EquatorialGuinea As New ListItem
        EquatorialGuinea.Text = "Equatorial Guinea"
        EquatorialGuinea.Value = "GNQ"
        ccountry.Add(EquatorialGuinea)
        Dim Eritrea As New ListItem
        Eritrea.Text = "Eritrea"
        Eritrea.Value = "ERI"
        ccountry.Add(Eritrea)
        Dim Estonia As New ListItem
        Estonia.Text = "Estonia"
        Estonia.Value = "EST"
        ccountry.Add(Estonia)
        Dim Ethiopia As New ListItem
        Ethiopia.Text = "Ethiopia"
        Ethiopia.Value = "ETH"
        ccountry.Add(Ethiopia)
        Dim Fiji As New ListItem
        Fiji.Text = "Fiji"
        Fiji.Value = "FJI"
        ccountry.Add(Fiji)
        Dim Finland As New ListItem
        Finland.Text = "Finland"
        Finland.Value = "FIN"
        ccountry.Add(Finland)
        Dim France As New ListItem
        France.Text = "France"
        France.Value = "FRA"
        ccountry.Add(France)
        Dim Gabon As New ListItem
        Gabon.Text = "Gabon"
        Gabon.Value = "GAB"
        ccountry.Add(Gabon)
        Dim Gambia As New ListItem
        Gambia.Text = "Gambia"
        Gambia.Value = "GMB"
        ccountry.Add(Gambia)
        Dim Georgia As New ListItem
        Georgia.Text = "Georgia"
        Georgia.Value = "GEO"
        ccountry.Add(Georgia)
        Dim Germany As New ListItem
        Germany.Text = "Germany"
        Germany.Value = "DEU"
        ccountry.Add(Germany)
        Dim Ghana As New ListItem
        Ghana.Text = "Ghana"
        Ghana.Value = "GHA"
        ccountry.Add(Ghana)
        Dim Greece As New ListItem
        Greece.Text = "Greece"
        Greece.Value = "GRC"
        ccountry.Add(Greece)
        Dim Grenada As New ListItem
        Grenada.Text = "Grenada"
        Grenada.Value = "GRD"
        ccountry.Add(Grenada)
        Dim Guatemala As New ListItem
        Guatemala.Text = "Guatemala"
        Guatemala.Value = "GTM"
        ccountry.Add(Guatemala)
        Dim Guinea As New ListItem
        Guinea.Text = "Guinea"
        Guinea.Value = "GIN"
        ccountry.Add(Guinea)
        Dim GuineaBissau As New ListItem
        GuineaBissau.Text = "Guinea-Bissau"
        GuineaBissau.Value = "GNB"
        ccountry.Add(GuineaBissau)
        Dim Guyana As New ListItem
        Guyana.Text = "Guyana"
        Guyana.Value = "GUY"
        ccountry.Add(Guyana)
        Dim Haiti As New ListItem
        Haiti.Text = "Haiti"
        Haiti.Value = "HTI"
        ccountry.Add(Haiti)
        Dim Honduras As New ListItem
        Honduras.Text = "Honduras"
        Honduras.Value = "HND"
        ccountry.Add(Honduras)
        Dim Hungary As New ListItem
        Hungary.Text = "Hungary"
        Hungary.Value = "HUN"
        ccountry.Add(Hungary)
        Dim Iceland As New ListItem
        Iceland.Text = "Iceland"
        Iceland.Value = "ISL"
        ccountry.Add(Iceland)
        Dim India As New ListItem
        India.Text = "India"
        India.Value = "IND"
        ccountry.Add(India)
        Dim Indonesia As New ListItem
        Indonesia.Text = "Indonesia"
        Indonesia.Value = "IDN"
        ccountry.Add(Indonesia)
        Dim Iran As New ListItem
        Iran.Text = "Iran"
        Iran.Value = "IRN"
        ccountry.Add(Iran)
        Dim Iraq As New ListItem
        Iraq.Text = "Iraq"
        Iraq.Value = "IRQ"
        ccountry.Add(Iraq)
        Dim Ireland As New ListItem
        Ireland.Text = "Ireland"
        Ireland.Value = "IRL"
        ccountry.Add(Ireland)
        Dim Israel As New ListItem
        Israel.Text = "Israel"
        Israel.Value = "ISR"
        ccountry.Add(Israel)
        Dim Italy As New ListItem
        Italy.Text = "Italy"
        Italy.Value = "ITA"
        ccountry.Add(Italy)
        Dim Jamaica As New ListItem
        Jamaica.Text = "Jamaica"
        Jamaica.Value = "JAM"
        ccountry.Add(Jamaica)
        Dim Japan As New ListItem
        Japan.Text = "Japan"
        Japan.Value = "JPN"
        ccountry.Add(Japan)
        Dim Jordan As New ListItem
        Jordan.Text = "Jordan"
        Jordan.Value = "JOR"
        ccountry.Add(Jordan)
        Dim Kazakhstan As New ListItem
        Kazakhstan.Text = "Kazakhstan"
        Kazakhstan.Value = "KAZ"
        ccountry.Add(Kazakhstan)
        Dim Kenya As New ListItem
        Kenya.Text = "Kenya"
        Kenya.Value = "KEN"
        ccountry.Add(Kenya)
        Dim Kiribati As New ListItem
        Kiribati.Text = "Kiribati"
        Kiribati.Value = "KIR"
        ccountry.Add(Kiribati)
        Dim KoreaNorth As New ListItem
        KoreaNorth.Text = "Korea, North"
        KoreaNorth.Value = "PRK"
        ccountry.Add(KoreaNorth)
        Dim KoreaSouth As New ListItem
        KoreaSouth.Text = "Korea, South"
        KoreaSouth.Value = "KOR"
        ccountry.Add(KoreaSouth)
        Dim Kuwait As New ListItem
        Kuwait.Text = "Kuwait"
        Kuwait.Value = "KWT"
        ccountry.Add(Kuwait)
        Dim Kyrgyzstan As New ListItem
        Kyrgyzstan.Text = "Kyrgyzstan"
        Kyrgyzstan.Value = "KGZ"
        ccountry.Add(Kyrgyzstan)
        Dim Laos As New ListItem
        Laos.Text = "Laos"
        Laos.Value = "LAO"
        ccountry.Add(Laos)
        Dim Latvia As New ListItem
        Latvia.Text = "Latvia"
        Latvia.Value = "LVA"
        ccountry.Add(Latvia)
        Dim Lebanon As New ListItem
        Lebanon.Text = "Lebanon"
        Lebanon.Value = "LBN"
        ccountry.Add(Lebanon)
        Dim Lesotho As New ListItem
        Lesotho.Text = "Lesotho"
        Lesotho.Value = "LSO"
        ccountry.Add(Lesotho)
        Dim Liberia As New ListItem
        Liberia.Text = "Liberia"
        Liberia.Value = "LBR"
        ccountry.Add(Liberia)
        Dim Libya As New ListItem
        Libya.Text = "Libya"
        Libya.Value = "LBY"
        ccountry.Add(Libya)
        Dim Liechtenstein As New ListItem
        Liechtenstein.Text = "Liechtenstein"
        Liechtenstein.Value = "LIE"
        ccountry.Add(Liechtenstein)
        Dim Lithuania As New ListItem
        Lithuania.Text = "Lithuania"
        Lithuania.Value = "LTU"
        ccountry.Add(Lithuania)
        Dim Luxembourg As New ListItem
        Luxembourg.Text = "Luxembourg"
        Luxembourg.Value = "LUX"
        ccountry.Add(Luxembourg)
        Dim Macedonia As New ListItem
        Macedonia.Text = "Macedonia"
        Macedonia.Value = "MKD"
        ccountry.Add(Macedonia)
        Dim Madagascar As New ListItem
        Madagascar.Text = "Madagascar"
        Madagascar.Value = "MDG"
        ccountry.Add(Madagascar)
        Dim Malawi As New ListItem
        Malawi.Text = "Malawi"
        Malawi.Value = "MWI"
        ccountry.Add(Malawi)
        Dim Malaysia As New ListItem
        Malaysia.Text = "Malaysia"
        Malaysia.Value = "MYS"
        ccountry.Add(Malaysia)
        Dim Maldives As New ListItem
        Maldives.Text = "Maldives"
        Maldives.Value = "MDV"
        ccountry.Add(Maldives)
        Dim Mali As New ListItem
        Mali.Text = "Mali"
        Mali.Value = "MLI"
        ccountry.Add(Mali)
        Dim Malta As New ListItem
        Malta.Text = "Malta"
        Malta.Value = "MLT"
        ccountry.Add(Malta)
        Dim MarshallIslands As New ListItem
        MarshallIslands.Text = "Marshall Islands"
        MarshallIslands.Value = "MHL"
        ccountry.Add(MarshallIslands)
        Dim Mauritania As New ListItem
        Mauritania.Text = "Mauritania"
        Mauritania.Value = "MRT"
        ccountry.Add(Mauritania)
        Dim Mauritius As New ListItem
        Mauritius.Text = "Mauritius"
        Mauritius.Value = "MUS"
        ccountry.Add(Mauritius)
        Dim Mexico As New ListItem
        Mexico.Text = "Mexico"
        Mexico.Value = "MEX"
        ccountry.Add(Mexico)
        Dim Micronesia As New ListItem
        Micronesia.Text = "Micronesia"
        Micronesia.Value = "FSM"
        ccountry.Add(Micronesia)
        Dim Moldova As New ListItem
        Moldova.Text = "Moldova"
        Moldova.Value = "MDA"
        ccountry.Add(Moldova)
        Dim Monaco As New ListItem
        Monaco.Text = "Monaco"
        Monaco.Value = "MCO"
        ccountry.Add(Monaco)
        Dim Mongolia As New ListItem
        Mongolia.Text = "Mongolia"
        Mongolia.Value = "MNG"
        ccountry.Add(Mongolia)
        Dim Morocco As New ListItem
        Morocco.Text = "Morocco"
        Morocco.Value = "MAR"
        ccountry.Add(Morocco)
        Dim Mozambique As New ListItem
        Mozambique.Text = "Mozambique"
        Mozambique.Value = "MOZ"
        ccountry.Add(Mozambique)
        Dim Myanmar As New ListItem
        Myanmar.Text = "Myanmar"
        Myanmar.Value = "MMR"
        ccountry.Add(Myanmar)
        Dim Namibia As New ListItem
        Namibia.Text = "Namibia"
        Namibia.Value = "NAM"
        ccountry.Add(Namibia)
        Dim Nauru As New ListItem
        Nauru.Text = "Nauru"
        Nauru.Value = "NRU"
        ccountry.Add(Nauru)
        Dim Nepal As New ListItem
        Nepal.Text = "Nepal"
        Nepal.Value = "NPL"
        ccountry.Add(Nepal)
        Dim Netherlands As New ListItem
        Netherlands.Text = "Netherlands"
        Netherlands.Value = "NLD"
        ccountry.Add(Netherlands)
        Dim NewZealand As New ListItem
        NewZealand.Text = "New Zealand"
        NewZealand.Value = "NZL"
        ccountry.Add(NewZealand)
        Dim Nicaragua As New ListItem
        Nicaragua.Text = "Nicaragua"
        Nicaragua.Value = "NIC"
        ccountry.Add(Nicaragua)
        Dim Niger As New ListItem
        Niger.Text = "Niger"
        Niger.Value = "NER"
        ccountry.Add(Niger)
        Dim Nigeria As New ListItem
        Nigeria.Text = "Nigeria"
        Nigeria.Value = "NGA"
        ccountry.Add(Nigeria)
        Dim Norway As New ListItem
        Norway.Text = "Norway"
        Norway.Value = "NOR"
        ccountry.Add(Norway)
        Dim Oman As New ListItem
        Oman.Text = "Oman"
        Oman.Value = "OMN"
        ccountry.Add(Oman)
        Dim Pakistan As New ListItem
        Pakistan.Text = "Pakistan"
        Pakistan.Value = "PAK"
        ccountry.Add(Pakistan)
        Dim Panama As New ListItem
        Panama.Text = "Panama"
        Panama.Value = "PAN"
        ccountry.Add(Panama)
        Dim PapuaNewGuinea As New ListItem
        PapuaNewGuinea.Text = "Papua New Guinea"
        PapuaNewGuinea.Value = "PNG"
        ccountry.Add(PapuaNewGuinea)
        Dim Paraguay As New ListItem
        Paraguay.Text = "Paraguay"
        Paraguay.Value = "PRY"
        ccountry.Add(Paraguay)
        Dim Peru As New ListItem
        Peru.Text = "Peru"
        Peru.Value = "PER"
        ccountry.Add(Peru)
        Dim Philippines As New ListItem
        Philippines.Text = "Philippines"
        Philippines.Value = "PHL"
        ccountry.Add(Philippines)
        Dim Poland As New ListItem
        Poland.Text = "Poland"
        Poland.Value = "POL"
        ccountry.Add(Poland)
        Dim Portugal As New ListItem
        Portugal.Text = "Portugal"
        Portugal.Value = "PRT"
        ccountry.Add(Portugal)
        Dim Qatar As New ListItem
        Qatar.Text = "Quatar"
        Qatar.Value = "QAT"
        ccountry.Add(Qatar)
        Dim Romania As New ListItem
        Romania.Text = "Romania"
        Romania.Value = "ROU"
        ccountry.Add(Romania)
        Dim Russia As New ListItem
        Russia.Text = "Russia"
        Russia.Value = "RUS"
        ccountry.Add(Russia)
        Dim Rwanda As New ListItem
        Rwanda.Text = "Rwanda"
        Rwanda.Value = "RWA"
        ccountry.Add(Rwanda)
        Dim SaintKittsandNevis As New ListItem
        SaintKittsandNevis.Text = "Saint Kitts and Nevis"
        SaintKittsandNevis.Value = "KNA"
        ccountry.Add(SaintKittsandNevis)

        Dim SaintLucia As New ListItem
        SaintLucia.Text = "Saint Lucia"
        SaintLucia.Value = "LCA"
        ccountry.Add(SaintLucia)
        Dim SaintVincentandTheGrenadines As New ListItem
        SaintVincentandTheGrenadines.Text = "Saint Vincent and The Grenadines"
        SaintVincentandTheGrenadines.Value = "VCT"
        ccountry.Add(SaintVincentandTheGrenadines)
        Dim Samoa As New ListItem
        Samoa.Text = "Samoa"
        Samoa.Value = "WSM"
        ccountry.Add(Samoa)
        Dim SanMarino As New ListItem
        SanMarino.Text = "San Marino"
        SanMarino.Value = "SMR"
        ccountry.Add(SanMarino)
        Dim SaoTomeandPrincipe As New ListItem
        SaoTomeandPrincipe.Text = "Sao Tome and Principe"
        SaoTomeandPrincipe.Value = "STP"
        ccountry.Add(SaoTomeandPrincipe)
        Dim SaudiArabia As New ListItem
        SaudiArabia.Text = "Saudi Arabia"
        SaudiArabia.Value = "SAU"
        ccountry.Add(SaudiArabia)
        Dim Senegal As New ListItem
        Senegal.Text = "Senegal"
        Senegal.Value = "SEN"
        ccountry.Add(Senegal)
        Dim Seychelles As New ListItem
        Seychelles.Text = "Seychelles"
        Seychelles.Value = "SYC"
        ccountry.Add(Seychelles)
        Dim SierraLeone As New ListItem
        SierraLeone.Text = "Sierra Leone"
        SierraLeone.Value = "SLE"
        ccountry.Add(SierraLeone)
        Dim Singapore As New ListItem
        Singapore.Text = "Singapore"
        Singapore.Value = "SGP"
        ccountry.Add(Singapore)
        Dim Slovakia As New ListItem
        Slovakia.Text = "Slovakia"
        Slovakia.Value = "SVK"
        ccountry.Add(Slovakia)
        Dim Slovenia As New ListItem
        Slovenia.Text = "Slovenia"
        Slovenia.Value = "SVN"
        ccountry.Add(Slovenia)
        Dim SolomonIslands As New ListItem
        SolomonIslands.Text = "Solomon Islands"
        SolomonIslands.Value = "SLB"
        ccountry.Add(SolomonIslands)
        Dim Somalia As New ListItem
        Somalia.Text = "Somalia"
        Somalia.Value = "SOM"
        ccountry.Add(Somalia)
        Dim SouthAfrica As New ListItem
        SouthAfrica.Text = "South Africa"
        SouthAfrica.Value = "ZAF"
        ccountry.Add(SouthAfrica)
        Dim Spain As New ListItem
        Spain.Text = "Spain"
        Spain.Value = "ESP"
        ccountry.Add(Spain)
        Dim SriLanka As New ListItem
        SriLanka.Text = "Sri Lanka"
        SriLanka.Value = "LKA"
        ccountry.Add(SriLanka)
        Dim Sudan As New ListItem
        Sudan.Text = "Sudan"
        Sudan.Value = "SDN"
        ccountry.Add(Sudan)
        Dim Suriname As New ListItem
        Suriname.Text = "Suriname"
        Suriname.Value = "SUR"
        ccountry.Add(Suriname)
        Dim Swaziland As New ListItem
        Swaziland.Text = "Swaziland"
        Swaziland.Value = "SWZ"
        ccountry.Add(Swaziland)
        Dim Sweden As New ListItem
        Sweden.Text = "Sweden"
        Sweden.Value = "SWE"
        ccountry.Add(Sweden)
        Dim Switzerland As New ListItem
        Switzerland.Text = "Switzerland"
        Switzerland.Value = "CHE"
        ccountry.Add(Switzerland)
        Dim Syria As New ListItem
        Syria.Text = "Syria"
        Syria.Value = "SYR"
        ccountry.Add(Syria)
        Dim Taiwan As New ListItem
        Taiwan.Text = "Taiwan"
        Taiwan.Value = "TWN"
        ccountry.Add(Taiwan)
        Dim Tajikistan As New ListItem
        Tajikistan.Text = "Tajikistan"
        Tajikistan.Value = "TJK"
        ccountry.Add(Tajikistan)
        Dim Tanzania As New ListItem
        Tanzania.Text = "Tanzania"
        Tanzania.Value = "TZA"
        ccountry.Add(Tanzania)
        Dim Thailand As New ListItem
        Thailand.Text = "Thailand"
        Thailand.Value = "THA"
        ccountry.Add(Thailand)
        Dim Togo As New ListItem
        Togo.Text = "Togo"
        Togo.Value = "TGO"
        ccountry.Add(Togo)
        Dim TrinidadandTobago As New ListItem
        TrinidadandTobago.Text = "Trinidad and Tobago"
        TrinidadandTobago.Value = "TTO"
        ccountry.Add(TrinidadandTobago)
        Dim Tunisia As New ListItem
        Tunisia.Text = "Tunisia"
        Tunisia.Value = "TUN"
        ccountry.Add(Tunisia)
        Dim Turkey As New ListItem
        Turkey.Text = "Turkey"
        Turkey.Value = "TUR"
        ccountry.Add(Turkey)
        Dim Turkmenistan As New ListItem
        Turkmenistan.Text = "Turkmenistan"
        Turkmenistan.Value = "TKM"
        ccountry.Add(Turkmenistan)
        Dim Tuvalu As New ListItem
        Tuvalu.Text = "Tuvalu"
        Tuvalu.Value = "TUV"
        ccountry.Add(Tuvalu)
        Dim Uganda As New ListItem
        Uganda.Text = "Uganda"
        Uganda.Value = "UGA"
        ccountry.Add(Uganda)
        Dim Ukraine As New ListItem
        Ukraine.Text = "Ukraine"
        Ukraine.Value = "UKR"
        ccountry.Add(Ukraine)
        Dim UnitedArabEmirates As New ListItem
        UnitedArabEmirates.Text = "United Arab Emirates"
        UnitedArabEmirates.Value = "ARE"
        ccountry.Add(UnitedArabEmirates)
        Dim UnitedKingdom As New ListItem
        UnitedKingdom.Text = "United Kingdom"
        UnitedKingdom.Value = "GBR"
        ccountry.Add(UnitedKingdom)
        Dim UnitedStates As New ListItem
        UnitedStates.Text = "United States"
        UnitedStates.Value = "USA"
        ccountry.Add(UnitedStates)
        Dim Uruguay As New ListItem
        Uruguay.Text = "Uruguay"
        Uruguay.Value = "URY"
        ccountry.Add(Uruguay)
        Dim Uzbekistan As New ListItem
        Uzbekistan.Text = "Uzbekistan"
        Uzbekistan.Value = "UZB"
        ccountry.Add(Uzbekistan)
        Dim Vanuatu As New ListItem
        Vanuatu.Text = "Vanuatu"
        Vanuatu.Value = "VUT"
        ccountry.Add(Vanuatu)
        Dim VaticanCity As New ListItem
        VaticanCity.Text = "Vatican City"
        VaticanCity.Value = "VAT"
        ccountry.Add(VaticanCity)
        Dim Venezuela As New ListItem
        Venezuela.Text = "Venezuela"
        Venezuela.Value = "VEN"
        ccountry.Add(Venezuela)
        Dim Vietnam As New ListItem
        Vietnam.Text = "Vietnam"
        Vietnam.Value = "VNM"
        ccountry.Add(Vietnam)
        Dim WesternSahara As New ListItem
        WesternSahara.Text = "Western Sahara"
        WesternSahara.Value = "ESH"
        ccountry.Add(WesternSahara)
        Dim Yemen As New ListItem
        Yemen.Text = "Yemen"
        Yemen.Value = "YEM"
        ccountry.Add(Yemen)
        Dim Zambia As New ListItem
        Zambia.Text = "Zambia"
        Zambia.Value = "ZMB"
        ccountry.Add(Zambia)
        Dim Zimbabwe As New ListItem
        Zimbabwe.Text = "Zimbabwe"
        Zimbabwe.Value = "ZWE"
        ccountry.Add(Zimbabwe)

        For Each fred In ccountry
        Next

    End Sub
    Private Sub PrepareUser3()

    End Sub
    ''' <summary>
    ''' Each 350 ms tick advances the animation by one frame. The bWorking test makes a tick that
    ''' arrives after DrawUplink(False) do nothing.
    ''' </summary>
    Private Sub timerLink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerLink.Tick
        If Not bWorking Then
            Return
        End If
        DoLinkDraw()
    End Sub
    ''' <summary>
    ''' The client and server pictures are always shown here. value toggles only the ten dot labels
    ''' between them.
    ''' </summary>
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
    ''' <summary>
    ''' Advances iLinkDot and lights the matching labels, using ImageIndex 1 for lit and 0 for dark.
    ''' From the reset value 0 the frames run 1, 2, then 3 through 12. Frames 1 and 2 grow the lit
    ''' run from the first label, and frames 3 to 12 slide the run along the ten labels. At the 350
    ''' ms interval, one loop of ten frames takes 3.5 seconds.
    ''' </summary>
    Private Sub DoLinkDraw()
        iLinkDot += 1
        ' Wrapping to 3 rather than 1 keeps the run at full length after the first pass: frame 12
        ' is followed by 13, which becomes 3.
        If iLinkDot > 12 Then
            iLinkDot = 3
        End If
        Select Case iLinkDot
            ' All dots dark. iLinkDot is incremented before this Select, so after DrawUplink's
            ' reset the first frame drawn is 1.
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

            ' Frame 7 lights four labels, 4 through 7, where its neighbouring frames light three.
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

            ' Frames 11 and 12 carry the lit run past label 9 and around to label 0.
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
        ' DoEvents repaints the labels at once. This matters when DrawUplink calls DoLinkDraw just
        ' before a blocking request.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Hides the two end pictures that DoLinkSetup always shows.
    ''' </summary>
    Private Sub DoLinkClear()
        pbClient.Visible = False
        pbServer.Visible = False
    End Sub
    ''' <summary>
    ''' Made visible at stage 10 for a Trial license. It retries activation at stage 7 with the key
    ''' and description already in the boxes, skipping the license entry panel. bRegFlag makes a
    ''' failure close the form.
    ''' </summary>
    Private Sub lblQuickActivate_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblQuickActivate.LinkClicked
        cmdNext.Text = "Next"
        panelRegistration.Visible = False
        bRegFlag = True
        iStage = 7
        DoNextButton()
    End Sub

    ''' <summary>
    ''' Opens the rights page in the default browser with a query value for the address section. A
    ''' failure to start the browser is reported by message box.
    ''' </summary>
    Private Sub lblPrivacy2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Dim sQuery As String = ""
        Dim sBrowser As String = ""
        sBrowser = "http://www.altenorinc.example/rights.html"
        sQuery = "?address=1"
        Try
            System.Diagnostics.Process.Start(sBrowser & sQuery)
        Catch ex As Exception
            MsgBox("Error opening Internet browser", MsgBoxStyle.OkOnly, "Internet Error")
        End Try
    End Sub

    ''' <summary>
    ''' Same as lblPrivacy2_LinkClicked but with the email query value. Its Handles clause wires it
    ''' to lblPrivacy1.
    ''' </summary>
    Private Sub lblPrivacy1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPrivacy1.LinkClicked
        Dim sQuery As String = ""
        Dim sBrowser As String = ""
        sBrowser = "http://www.altenorinc.example/rights.html"
        sQuery = "?email=1"
        Try
            System.Diagnostics.Process.Start(sBrowser & sQuery)
        Catch ex As Exception
            MsgBox("Error opening Internet browser", MsgBoxStyle.OkOnly, "Internet Error")
        End Try

    End Sub


End Class
End Namespace
