' HeadStart (002) through its own forms. tests/run preloads the Windows-paths stand-in with WINDRIVES
' set to a fresh folder, so C:\AMPS\ is $WINDRIVES/c/AMPS/.
Public Class HeadStartTests
    ''' <summary>
    ''' The folder HeadStart's C:\ paths land in, under WINDRIVES.
    ''' </summary>
    Private ReadOnly drive As String = Path.Combine(Environment.GetEnvironmentVariable("WINDRIVES"), "c")
    ''' <summary>
    ''' The backslash form is kept as HeadStart names the folder. File names are appended to it with
    ''' plain concatenation.
    ''' </summary>
    Private ReadOnly templates As String = Path.GetDirectoryName(GetType(HeadStart.frmStart).Assembly.Location) & "\Templates\"

    Public Sub New()
        ' frmStart closes at once unless <appdir>\Templates\ exists.
        Directory.CreateDirectory(templates)
        ' Each test starts without the AMPS tree, so no setting or library from an earlier test is
        ' read.
        If Directory.Exists(Path.Combine(drive, "AMPS")) Then Directory.Delete(Path.Combine(drive, "AMPS"), True)
    End Sub

    Private Shared Function Start() As HeadStart.frmStart
        Dim f As New HeadStart.frmStart()
        f.Show()
        ' DoEvents lets Load and the queued messages run, so the form shows its settings when
        ' Start returns.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        ' Controls.Find searches child controls and takes the first match. A name with no match
        ' throws on the index.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub CheckBoxesAreWrittenToSettingsAmps4AndShownAtNextStart()
        Using f = Start()
            Find(Of CheckBox)(f, "chkMultiLanguage").Checked = True
            Find(Of CheckBox)(f, "chkVMM").Checked = True
            ' The item written just before is overwritten.
            Find(Of CheckBox)(f, "chkVMM").Checked = False
        End Using
        Dim xml As String = File.ReadAllText(Path.Combine(drive, "AMPS", "xml", "SettingsAMPS4.xml"))
        Assert.Contains("<item key=""MultiLanguage"" value=""1"" />", xml)
        Assert.Contains("<item key=""UseVMM"" value=""0"" />", xml)
        ' A new frmStart reads both check boxes back from SettingsAMPS4.xml.
        Using f = Start()
            Assert.True(Find(Of CheckBox)(f, "chkMultiLanguage").Checked)
            Assert.False(Find(Of CheckBox)(f, "chkVMM").Checked)
        End Using
    End Sub

    ' The templates folder is made here with a backslash path, as HeadStart names it.
    <Fact>
    Public Sub NewDatabaseListsTheTemplatesAndCopiesOneUnderCAmps()
        ' One start and close runs frmStart's start-up before the template files are written.
        Start().Dispose()
        For Each name As String In {"Jazz.rtf", "Jazz.mdb", "notes.txt"}
            ' All three files get the same text. Only the .mdb is listed, and it is shown without
            ' its extension.
            File.WriteAllText(templates & name, "{\rtf1 Jazz}")
        Next
        Using f As New HeadStart.frmNewDB()
            f.Show()
            Application.DoEvents()
            Assert.Equal({"Jazz"}, Find(Of ListBox)(f, "lstTemplates").Items.Cast(Of String)())
            ' The colon cannot appear in a file name and is dropped, which gives MyJazz.mdb.
            Find(Of TextBox)(f, "txtTargetName").Text = "My:Jazz"
            Find(Of Button)(f, "cmdCreate").PerformClick()
        End Using
        Assert.True(File.Exists(Path.Combine(drive, "AMPS", "database", "4", "MyJazz.mdb")))
        Using f = Start()
            ' The new library becomes the active one and is found at the next start.
            Assert.Equal("MyJazz", Find(Of Label)(f, "lblDatabaseName").Text)
            Assert.False(Find(Of Label)(f, "lblDatabaseMissing").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveDatabaseIsFoundUnderANameInOtherCase()
        Start().Dispose()
        ' The library is written under a path whose case differs from the names HeadStart uses.
        File.WriteAllText("c:\amps\DATABASE\4\MYLIBRARY.MDB", "")
        Using f = Start()
            Assert.False(Find(Of Label)(f, "lblDatabaseMissing").Visible)
            Assert.True(Find(Of Button)(f, "cmdEditPaths").Enabled)
        End Using
        ' Only one folder named AMPS exists under the drive folder after the start.
        Assert.Equal({"AMPS"}, Directory.GetDirectories(drive, "amps").Select(AddressOf Path.GetFileName))
    End Sub

    <Fact>
    Public Sub HebrewTurnsTheFormRightToLeftAndEnglishBack()
        Using f = Start()
            Find(Of Button)(f, "cmdLanguageHE").PerformClick()
            Assert.Equal(RightToLeft.Yes, f.RightToLeft)
            Find(Of Button)(f, "cmdLanguageEN").PerformClick()
            Assert.Equal(RightToLeft.No, f.RightToLeft)
        End Using
    End Sub

    ' The suite's bin/ (the tests run from tests/VbTests/bin/Debug/net48/), where the build puts AMPS4.exe.
    Private Shared ReadOnly bin As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "bin"))

    ''' <summary>The processes that run welrivel.exe from bin/ (Mono runs an .exe as "mono path").</summary>
    Private Shared Function Welrivel() As Integer()
        ' Each numeric /proc entry is a process, and its cmdline holds the full command, so a
        ' match on welrivel.exe's full path under bin counts. A process that ends between listing
        ' and reading throws, and is counted as no match.
        Return Directory.GetDirectories("/proc").Select(AddressOf Path.GetFileName).Where(
            Function(n)
                Try
                    Return n.All(AddressOf Char.IsDigit) AndAlso File.ReadAllText("/proc/" & n & "/cmdline").Contains(Path.Combine(bin, "welrivel.exe"))
                Catch ex As Exception
                    Return False
                End Try
            End Function).Select(AddressOf Integer.Parse).ToArray()
    End Function

    ' The built AMPS4.exe, started with bin/ as the working folder, goes on to its licence check: without a
    ' registration it starts welrivel.exe beside it and ends.
    <Fact>
    Public Sub LaunchSkipVmmStartsAmps4FromTheWorkingFolderAndCloses()
        ' File.Delete does not throw when the file is missing, so this works whether or not an
        ' earlier run left a registration.
        File.Delete("C:\AMPS_47\Registration.txt")
        ' The processes already running are noted so that only ones started by this launch are
        ' counted.
        Dim before As Integer() = Welrivel()
        Dim f = Start()
        Dim cwd As String = Environment.CurrentDirectory
        Dim errors As List(Of String)
        Try
            ' The launch looks for AMPS4.exe from the working folder. The old folder is restored
            ' in Finally even if the click throws.
            Environment.CurrentDirectory = bin
            ' Any modal box shown during the launch is closed with OK and its caption recorded, so
            ' an error box fails the next assertion.
            errors = HeadStartDatabaseTests.Answering(Sub() Find(Of Button)(f, "cmdLaunchAMPSSkip").PerformClick(), Sub(box) box.DialogResult = DialogResult.OK)
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        Assert.Empty(errors)
        Assert.True(f.IsDisposed)
        Dim started As Integer() = {}
        ' Polls for up to 600 × 100 ms, about a minute, for welrivel.exe to appear.
        For i As Integer = 1 To 600
            started = Welrivel().Except(before).ToArray()
            If started.Length <> 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotEmpty(started)
        For Each pid As Integer In started
            ' The started processes are killed so they do not outlive the test.
            Process.GetProcessById(pid).Kill()
        Next
    End Sub
End Class
