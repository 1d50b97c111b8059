Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The activation wizard as its start sets it up (ABCS settings, the ABAX control), driven through
''' its buttons against the registration-server stand-in, which it reaches as its HTTP proxy.
''' </summary>
Public Class WelrivelTests
    Implements IClassFixture(Of RegistrationServer)

    ''' <summary>
    ''' One instance of this fixture is shared by every test in the class, so a single server
    ''' process answers all of them, and its Port is where the proxy below points.
    ''' </summary>
    Private ReadOnly server As RegistrationServer

    Public Sub New(ByVal server As RegistrationServer)
        Me.server = server
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & server.Port)
        ' The tests look for Registration.txt and PurchaseActivity.txt in this folder;
        ' CreateDirectory does nothing if the folder already exists.
        Directory.CreateDirectory("C:\AMPS_47")
        ' A new GUID-named file per test keeps Register values from carrying over: Stage=100 and
        ' the License saved by one test would otherwise be read by the next.
        welrivel.iniABCS = New HeadStart.XMLINI(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml"))
        welrivel.SongPlayObject.ABAX2 = New AxABAXLib.AxABAX()
    End Sub

    ''' <summary>
    ''' The tests pass True to start at cmdBegin, and False after saving Register/Stage=100, where
    ''' panelRegistration shows. DoEvents lets the form's load work finish before the test reads its
    ''' controls.
    ''' </summary>
    Private Shared Function Wizard(ByVal bReset As Boolean) As welrivel.frmRegisterWizard
        Dim f As New welrivel.frmRegisterWizard With {.bReset = bReset}
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' The True flag searches nested panels too. An unknown name throws at index 0, so a renamed
    ''' control fails the test at once.
    ''' </summary>
    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' DoEvents after the click lets the messages it queued run before the asserts.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        CType(Find(f, name), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Runs the action, answering each message box as a user would; returns their captions.</summary>
    Private Shared Function Answering(ByVal reply As DialogResult, ByVal action As Action) As List(Of String)
        Dim captions As New List(Of String)
        Using t As New System.Windows.Forms.Timer With {.Interval = 100}
            ' The tick runs on the UI thread, so it fires while a box's own modal loop pumps
            ' messages inside action. Setting DialogResult ends that box's ShowDialog and lets the
            ' code that showed it continue. A box still open on a later tick would be listed
            ' again.
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If box.Modal Then captions.Add(box.Text) : box.DialogResult = reply
                                   Next
                               End Sub
            t.Start()
            ' Disposing the timer when action returns stops it from answering forms that open
            ' later.
            action()
        End Using
        Return captions
    End Function

    ''' <summary>Begin, the connectivity check, Next to the method, Next to the user information.</summary>
    Private Shared Function AtUserInfo() As welrivel.frmRegisterWizard
        ' Begin runs the connectivity check through the proxy. Asserting its text first keeps a
        ' later failure from being blamed on the wrong step.
        Dim f As welrivel.frmRegisterWizard = Wizard(True)
        Click(f, "cmdBegin")
        Assert.Equal("Internet connection confirmed.", Find(f, "lblNetworkCheck").Text)
        Click(f, "cmdNext")
        Click(f, "cmdNext")
        Assert.True(Find(f, "panelUserInfo").Visible)
        Return f
    End Function

    Private Shared Function LogText() As String
        ' There is one log per day, named by the current date, so a run that crosses midnight
        ' reads the new day's file.
        Dim file As String = "C:\AMPS\LOG\Player-" & Date.Now.ToString("yyyyMMdd") & ".log"
        ' FileShare.ReadWrite lets the file open while the program still holds it open for
        ' writing.
        Using r As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub ShortNameAndDifferingEmailsAreRefused()
        Dim f As welrivel.frmRegisterWizard = AtUserInfo()
        ' "Al", at two letters, is refused before the emails are compared; the next attempt fixes
        ' the name and makes the emails differ.
        Find(f, "txtGetName").Text = "Al"
        Find(f, "txtGetEmail").Text = "dana@example.org"
        Find(f, "txtGetEmail2").Text = "dana@example.org"
        Assert.Equal({"Name Error"}, Answering(DialogResult.OK, Sub() Click(f, "cmdNext")))
        Find(f, "txtGetName").Text = "Dana Levi"
        Find(f, "txtGetEmail2").Text = "dana@example.com"
        Assert.Equal({"Email Address Error"}, Answering(DialogResult.OK, Sub() Click(f, "cmdNext")))
        Assert.True(Find(f, "panelUserInfo").Visible)
        ' The name is stored even though the step was refused on the emails.
        Assert.Equal("Dana Levi", welrivel.iniABCS.GetSetting("Register/Name", ""))
        f.Hide()
    End Sub

    <Fact>
    Public Sub WizardShowsTheWholeVersion()
        ' The version here does not end in a ".0" revision, so none of it is cut.
        Assert.False(Application.ProductVersion.EndsWith(".0"))
        Dim f As welrivel.frmRegisterWizard = Wizard(True)
        Assert.Equal(Application.ProductVersion, Find(f, "lblVersion").Text)
        f.Hide()
    End Sub

    <Fact>
    Public Sub RegistrationIsSentWithTheMachineIdAndRefused()
        Dim f As welrivel.frmRegisterWizard = AtUserInfo()
        Find(f, "txtGetName").Text = "Dana Levi"
        Find(f, "txtGetEmail").Text = "dana@example.org"
        Find(f, "txtGetEmail2").Text = "dana@example.org"
        Assert.Equal({"Email Address Verification", "Error"}, Answering(DialogResult.Yes, Sub() Click(f, "cmdNext")))
        ' The stand-in refuses a body that lacks a machine ID field with "the request lacks ...".
        Assert.Contains("ERROR: registration refused for Dana Levi (dana@example.org)", LogText())
        Assert.Equal("dana@example.org", welrivel.iniABCS.GetSetting("Register/Email", ""))
        Assert.Equal("", welrivel.iniABCS.GetSetting("Register/License", ""))
        f.Hide()
    End Sub

    <Fact>
    Public Sub RestartedActivationWithPaidKeyIsRefusedAndLeavesNoRegistration()
        ' Split on "=" gives the key and the value; no value here contains "=".
        For Each kv In {"Stage=100", "Name=Dana Levi", "Email=dana@example.org", "Email2=dana@example.org", "EmailOk=1", "License=AAAAA-BBBBB-CCCCC-DDDDD-EEEEE"}
            welrivel.iniABCS.SaveSetting("Register", kv.Split("="c)(0), kv.Split("="c)(1))
        Next
        Dim f As welrivel.frmRegisterWizard = Wizard(False)
        Assert.True(Find(f, "panelRegistration").Visible)
        Click(f, "cmdReactivate")
        Click(f, "cmdNext")
        Click(f, "cmdNext")
        Assert.True(Find(f, "panelGetLicense").Visible)
        Assert.Equal({"Error"}, Answering(DialogResult.OK, Sub() Click(f, "cmdNext")))
        Assert.Contains("ERROR: activation refused for license key 'AAAAA-BBBBB-CCCCC-DDDDD-EEEEE' of dana@example.org", LogText())
        Assert.False(File.Exists("C:\AMPS_47\Registration.txt"))
        Assert.True(Find(f, "panelRegistration").Visible)
        f.Hide()
    End Sub

    <Fact>
    Public Sub TryAgainRepeatsTheConnectivityCheck()
        ' FreePort has already released its port, so nothing listens there and the check through
        ' the proxy fails.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & RegistrationServer.FreePort())
        Dim f As welrivel.frmRegisterWizard = Wizard(True)
        Click(f, "cmdBegin")
        Assert.Equal("Unable to confirm Internet connection.", Find(f, "lblNetworkCheck").Text)
        Assert.False(Find(f, "cmdNext").Enabled)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & server.Port)
        Click(f, "cmdRetryNetwork")
        Assert.Equal("Internet connection confirmed.", Find(f, "lblNetworkCheck").Text)
        Assert.True(Find(f, "cmdNext").Enabled)
        f.Hide()
    End Sub

    <Fact>
    Public Sub PurchaseRecordsTheActivity()
        ' Stage 100 with bReset False opens on the panel that holds cmdUpgrade.
        welrivel.iniABCS.SaveSetting("Register", "Stage", "100")
        Dim f As welrivel.frmRegisterWizard = Wizard(False)
        Answering(DialogResult.OK, Sub() Click(f, "cmdUpgrade"))
        Assert.Equal("Yes", File.ReadAllText("C:\AMPS_47\PurchaseActivity.txt").Trim())
        f.Hide()
    End Sub
End Class

''' <summary>Runs stubs/RegistrationServer/server.py on a free local port for the tests.</summary>
Public Class RegistrationServer
    Implements IDisposable

    ''' <summary>
    ''' This initializer runs before New, so the server below is started on this port.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly server As Process

    Public Sub New()
        ' The path climbs from the test output folder to the repository root, as builtTemplates
        ' does in DbmngrTests.
        Dim script As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/RegistrationServer/server.py")
        server = Process.Start(New ProcessStartInfo("python3", """" & Path.GetFullPath(script) & """ " & Port) With {.UseShellExecute = False, .RedirectStandardError = True})
        ' Reading stderr asynchronously keeps the server from blocking on a full pipe.
        server.BeginErrorReadLine()
        ' The loop polls every 100 ms, for about ten seconds, until a TCP connect succeeds. If
        ' none does, the constructor returns anyway and the first request fails.
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Port 0 lets the OS pick a free port. Stopping the listener frees it, but nothing reserves it
    ''' until the server binds.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.Dispose()
    End Sub
End Class
