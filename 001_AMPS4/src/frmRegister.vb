Namespace AMPS4
''' <summary>
''' Walks a license activation through tabs and keeps its progress in registry values under the
''' Register key: Key holds the license key, System holds the description, and Stage holds the step
''' reached. An online activation posts a request and saves the server reply as the registration
''' file. The offline mode writes the request to disk instead, and a reply can later be pasted in.
''' Validating that file decides whether Stage becomes 10.
''' </summary>
Public Class frmRegister
    ''' <summary>
    ''' Starts true, so activation goes online unless chkNotOnline has been checked.
    ''' </summary>
    Private bOnline As Boolean = True
    ''' <summary>
    ''' Endpoint page names such as Auto.jsp are appended directly, so this base must end with a
    ''' slash.
    ''' </summary>
    Private RegistrationURL As String = "http://www2.licensing.example:8080/Licensing/Registration/"

    ''' <summary>
    ''' Restores the saved key and description, each defaulting to an empty string. Setting
    ''' txtLicenseKey.Text also raises txtLicenseKey_TextChanged, so ValidateInput runs before a tab
    ''' is chosen.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtLicenseKey.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                                "SOFTWARE\SYMEDOR\AMPS4\Register", "Key", "")
        txtDescription.Text = fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                        "SOFTWARE\SYMEDOR\AMPS4\Register", "System", "")
        SelectInitialTab()
    End Sub
    ''' <summary>
    ''' Chooses the starting tab from the saved Stage. It is also called after a failed validation
    ''' to put the form back in a usable state.
    ''' </summary>
    Private Sub SelectInitialTab()
        Dim Stage As Integer
        ' Val reads only the leading number, so a missing or non-numeric value becomes 0 and falls
        ' to Case Else.
        Stage = CInt(Val(fnGetRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                                        "SOFTWARE\SYMEDOR\AMPS4\Register", "Stage", "0")))
        Select Case Stage
            ' This case must stay before Case Is > 1, because 10 also satisfies that test.
            Case 10 'done
                TabControl1.SelectTab("Done")
                ShowRegistration()
            ' Stages 2 to 9, or 11 and above, open Information with Activate enabled; 0 and 1 fall
            ' through to Case Else.
            Case Is > 1 'pasted registration file and checking info
                TabControl1.SelectTab("Information")
                cmdActivate.Enabled = True
            Case Else
                TabControl1.SelectTab("Information")
                cmdActivate.Enabled = False
                ' With no stage stored, Activate ends up enabled only if the restored key is
                ' exactly 29 characters long.
                ValidateInput()
        End Select
    End Sub
    ''' <summary>
    ''' Advances according to the name of the selected tab; "Paste" and any unlisted name do
    ''' nothing.
    ''' </summary>
    Private Sub DoNextClick()
        Select Case TabControl1.SelectedTab.Name
            Case "Information"
                TabControl1.SelectTab("Method")
            Case "Sending"
                TabControl1.SelectTab("Receiving")
                Setting.Set("RegistrationTab", "Receiving")
            Case "Recieving"
                ValidateRegistration()
            Case "Paste"
            Case "Completion"
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Online, the request body is written to the request stream and the response is then read. A
    ''' reply beginning with ERROR is logged and shown; any other reply is saved as the registration
    ''' file and validated at once. Every online outcome, including an exception raised while
    ''' connecting, writing or reading, leaves Activate enabled so the user can retry.
    ''' </summary>
    Private Sub DoRegistration()
        Dim sData As String
        sData = FormatRegistrationRequest()
        If bOnline Then
            Dim RegFile As String = "C:/AMPS/Registration.txt"
            Dim myWebClient As MyWebClient = New MyWebClient(RegistrationURL & "Auto.jsp", RegFile)
            Dim myWriter As System.IO.StreamWriter
            ' Set before the request stream is opened below.
            myWebClient.Request.Method = "POST"
            Dim regResp As String
            Try
                myWriter = New System.IO.StreamWriter(myWebClient.Request.GetRequestStream)
                myWriter.Write(sData)
                ' Closing the writer ends the request body before the response is read.
                myWriter.Close()
                regResp = myWebClient.DownloadString
                If regResp.StartsWith("ERROR") Then
                    Log(regResp, LogLevels.Severe)
                    MsgBox(regResp)
                    TabControl1.SelectTab("Information")
                Else
                    WriteRegFile(regResp)
                    ValidateRegistration()
                End If
                cmdActivate.Enabled = True
            Catch ex As Exception
                Log(ex, LogLevels.Severe)
                MsgBox("Error connecting to registration server.")
                TabControl1.SelectTab("Information")
                cmdActivate.Enabled = True
            End Try
        Else
            Dim myWriter As System.IO.StreamWriter
            ' The old file is deleted first, so the append-mode writer starts from an empty file
            ' instead of adding to an earlier request.
            Dim myFile As New System.IO.FileInfo("C:/AMPS/Registration.Request.txt")
            If myFile.Exists Then
                myFile.Delete()
            End If
            myWriter = New System.IO.StreamWriter("C:/AMPS/Registration.Request.txt", True)
            myWriter.Write(sData)
            myWriter.Close()
        End If
    End Sub
    ''' <summary>
    ''' Uses the same delete-then-append pattern, so the file holds only the latest data.
    ''' ValidateRegistration checks this same path.
    ''' </summary>
    Private Sub WriteRegFile(ByVal data As String)
        Dim myWriter As System.IO.StreamWriter
        Dim myFile As New System.IO.FileInfo("C:/AMPS/Registration.txt")
        If myFile.Exists Then
            myFile.Delete()
        End If
        myWriter = New System.IO.StreamWriter("C:/AMPS/Registration.txt", True)
        myWriter.Write(data)
        myWriter.Close()
    End Sub
    ''' <summary>
    ''' Needs the registration file on disk. A return of Nothing from SongPlayObject.Valid() is
    ''' treated as success, and any string is treated as the failure reason. Success stores Stage
    ''' 10, so the next load opens the Done tab.
    ''' </summary>
    Private Sub ValidateRegistration()
        Dim myFile As New System.IO.FileInfo("c:\AMPS\Registration.txt")
        If Not myFile.Exists Then
            MsgBox("Unable to open c:\AMPS\Registration.txt", , "Error")
            Call SelectInitialTab()
            Exit Sub
        End If
        Dim sValidate As String
        sValidate = SongPlayObject.Valid()
        If sValidate Is Nothing Then
            MsgBox("The software is now activated.", , "Registration Completed")
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\SYMEDOR\AMPS4\Register", "Stage", "10")
            ShowRegistration()
        Else
            Log("Registration did not validate - " & sValidate, LogLevels.Severe)
            MsgBox("Registration did not validate - " & sValidate, , "Error")
            Call SelectInitialTab()
        End If
    End Sub
    ''' <summary>
    ''' The body is the MachineID text followed by key=value lines, each ending in CRLF. For
    ''' example, description "Office" produces the line "Description=Office" plus CRLF, followed by
    ''' the LicenseKey line.
    ''' </summary>
    Private Function FormatRegistrationRequest() As String
        Dim sData As String

        sData = New MachineID().ToString
        sData = sData & "Description=" & txtDescription.Text & vbCrLf
        sData = sData & "LicenseKey=" & txtLicenseKey.Text & vbCrLf

        Return sData
    End Function
    ''' <summary>
    ''' Builds the body for the key-request flow from TextBox4, TextBox3 and TextBox5. It also
    ''' copies TextBox3 into txtDescription, so a later activation sends the same description.
    ''' </summary>
    Private Function FormatRegistrationRequestA() As String
        Dim sData As String
        sData = New MachineID().ToString
        sData = sData & "Email=" & TextBox4.Text & vbCrLf
        sData = sData & "Description=" & TextBox3.Text & vbCrLf
        sData = sData & "Name=" & TextBox5.Text & vbCrLf
        txtDescription.Text = TextBox3.Text
        Return sData
    End Function
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        MediaPlay("http://www2.licensing.example:8080/Licensing/Registration/GetLicenseKey.jsp")
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Accepts an empty field or one of four or more characters; one to three characters brings
        ' a warning and returns the focus.
        If txtDescription.Text.Length > 0 And txtDescription.Text.Length < 4 Then
            MsgBox("The name field is too short.")
            txtDescription.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stores Sending as the registration tab and then ends the whole application, not just this
    ''' form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Setting.Set("RegistrationTab", "Sending")
        Application.Exit()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoNextClick()
    End Sub

    ''' <summary>
    ''' If the registration currently validates, only the form closes, with a Cancel result;
    ''' otherwise the whole application exits.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        If SongPlayObject.Valid() Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            Application.Exit()
        End If
    End Sub

    Private Sub ValidateInput()
        ' Only a key of exactly 29 characters is saved and enables Activate. Any other length
        ' disables Activate but leaves the previously saved key in the registry.
        If txtLicenseKey.Text.Length = 29 Then
            'save keys
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                    "SOFTWARE\SYMEDOR\AMPS4\Register", "Key", txtLicenseKey.Text)
            cmdActivate.Enabled = True
        Else
            cmdActivate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change, so the key is written to the registry whenever the text reaches 29
    ''' characters, including during a paste or a programmatic set.
    ''' </summary>
    Private Sub txtLicenseKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicenseKey.TextChanged
        ValidateInput()
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        ' DoEvents lets the wait cursor repaint before DoRegistration blocks the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        DoRegistration()
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        ' In offline mode the user is taken to the Send tab to deliver the request file.
        If Not bOnline Then
            MsgBox("Request file written to c:\AMPS\registration.request.txt")
            TabControl1.SelectTab("Send")
        End If
    End Sub

    Private Sub chkNotOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotOnline.Click
        If chkNotOnline.Checked Then
            bOnline = False
        Else
            bOnline = True
        End If
    End Sub
    ''' <summary>
    ''' Fills the Done tab with fields read from the validated registration by name.
    ''' </summary>
    Private Sub ShowRegistration()
        txtProduct.Text = SongPlayObject.get_Registration("LicenseType")
        txtLicense.Text = SongPlayObject.get_Registration("LicenseKey")
        txtUser.Text = SongPlayObject.get_Registration("Name")
        txtEmail.Text = SongPlayObject.get_Registration("Email")
        txtDesc.Text = SongPlayObject.get_Registration("Description")
    End Sub

    Private Sub cmdPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPaste.Click
        ' Text shorter than five characters is ignored. Anything longer overwrites the
        ' registration file and is validated at once, the same way as an online reply.
        If txtPasteRegFile.Text.Length < 5 Then
            Exit Sub
        End If
        WriteRegFile(txtPasteRegFile.Text)
        ValidateRegistration()
    End Sub

    ''' <summary>
    ''' Re-checks a registration file already on disk, without sending or pasting anything.
    ''' </summary>
    Private Sub cmdActive3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActive3.Click
        ValidateRegistration()
    End Sub
    ''' <summary>
    ''' Works like DoRegistration but posts to AutoA.jsp and treats a non-ERROR reply as a license
    ''' key. Placing the reply in txtLicenseKey triggers ValidateInput, which saves the key if it is
    ''' 29 characters long. Offline, it overwrites the same request file used by DoRegistration.
    ''' </summary>
    Private Sub DoRegistrationA()
        Dim sData As String
        sData = FormatRegistrationRequestA()
        If bOnline Then
            Dim RegFile As String = "C:/AMPS/Registration.txt"
            Dim myWebClient As MyWebClient = New MyWebClient(RegistrationURL & "AutoA.jsp", RegFile)
            Dim myWriter As System.IO.StreamWriter
            myWebClient.Request.Method = "POST"
            Dim regResp As String
            Try
                myWriter = New System.IO.StreamWriter(myWebClient.Request.GetRequestStream)
                myWriter.Write(sData)
                myWriter.Close()
                regResp = myWebClient.DownloadString
                If regResp.StartsWith("ERROR") Then
                    Log(regResp, LogLevels.Severe)
                    MsgBox(regResp)
                    TabControl1.SelectTab("Information")
                Else
                    txtLicenseKey.Text = regResp
                End If
                cmdActivate.Enabled = True
            Catch ex As Exception
                Log(ex, LogLevels.Severe)
                MsgBox("Error connecting to registration server.")
                TabControl1.SelectTab("Information")
                cmdActivate.Enabled = True
            End Try
        Else
            Dim myWriter As System.IO.StreamWriter
            Dim myFile As New System.IO.FileInfo("C:/AMPS/Registration.Request.txt")
            If myFile.Exists Then
                myFile.Delete()
            End If
            myWriter = New System.IO.StreamWriter("C:/AMPS/Registration.Request.txt", True)
            myWriter.Write(sData)
            myWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same cursor and offline handling as cmdRegister_Click, but for the key-request
    ''' flow.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        DoRegistrationA()
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        If Not bOnline Then
            MsgBox("Request file written to c:\AMPS\registration.request.txt")
            TabControl1.SelectTab("Send")
        End If
    End Sub

    ''' <summary>
    ''' Saves the description once the box passes validation, so frmRegister_Load can restore it on
    ''' the next run.
    ''' </summary>
    Private Sub txtDescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.Validated
        fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                   "SOFTWARE\SYMEDOR\AMPS4\Register", "System", txtDescription.Text)
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub
End Class
End Namespace
