' HeadStart (002) through its own forms. tests/run preloads the Windows-paths stand-in with WINDRIVES
' set to a fresh folder, so C:\AMPS\ is $WINDRIVES/c/AMPS/.
Public Class HeadStartTests
    Private ReadOnly drive As String = Path.Combine(Environment.GetEnvironmentVariable("WINDRIVES"), "c")
    Private ReadOnly templates As String = Path.GetDirectoryName(GetType(HeadStart.frmStart).Assembly.Location) & "\Templates\"

    Public Sub New()
        ' frmStart closes at once unless <appdir>\Templates\ exists.
        Directory.CreateDirectory(templates)
        If Directory.Exists(Path.Combine(drive, "AMPS")) Then Directory.Delete(Path.Combine(drive, "AMPS"), True)
    End Sub

    Private Shared Function Start() As HeadStart.frmStart
        Dim f As New HeadStart.frmStart()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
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
        Using f = Start()
            Assert.True(Find(Of CheckBox)(f, "chkMultiLanguage").Checked)
            Assert.False(Find(Of CheckBox)(f, "chkVMM").Checked)
        End Using
    End Sub

    ' The templates folder is made here with a backslash path, as HeadStart names it.
    <Fact>
    Public Sub NewDatabaseListsTheTemplatesAndCopiesOneUnderCAmps()
        Start().Dispose()
        For Each name As String In {"Jazz.rtf", "Jazz.mdb", "notes.txt"}
            File.WriteAllText(templates & name, "{\rtf1 Jazz}")
        Next
        Using f As New HeadStart.frmNewDB()
            f.Show()
            Application.DoEvents()
            Assert.Equal({"Jazz"}, Find(Of ListBox)(f, "lstTemplates").Items.Cast(Of String)())
            Find(Of TextBox)(f, "txtTargetName").Text = "My:Jazz"
            Find(Of Button)(f, "cmdCreate").PerformClick()
        End Using
        Assert.True(File.Exists(Path.Combine(drive, "AMPS", "database", "4", "MyJazz.mdb")))
        Using f = Start()
            Assert.Equal("MyJazz", Find(Of Label)(f, "lblDatabaseName").Text)
            Assert.False(Find(Of Label)(f, "lblDatabaseMissing").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveDatabaseIsFoundUnderANameInOtherCase()
        Start().Dispose()
        File.WriteAllText("c:\amps\DATABASE\4\MYLIBRARY.MDB", "")
        Using f = Start()
            Assert.False(Find(Of Label)(f, "lblDatabaseMissing").Visible)
            Assert.True(Find(Of Button)(f, "cmdEditPaths").Enabled)
        End Using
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

    ' AMPS4.exe is a script of the test's, in the working folder, where Shell looks for it.
    <Fact>
    Public Sub LaunchSkipVmmStartsAmps4FromTheWorkingFolderAndCloses()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "headstart-" & Guid.NewGuid().ToString("N"))
        Dim marker As String = Path.Combine(dir, "marker")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "AMPS4.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & marker & ".tmp""; mv """ & marker & ".tmp"" """ & marker & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(dir, "AMPS4.exe") & """").WaitForExit()
        Dim f = Start()
        Dim cwd As String = Environment.CurrentDirectory
        Try
            Environment.CurrentDirectory = dir
            Find(Of Button)(f, "cmdLaunchAMPSSkip").PerformClick()
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        For i As Integer = 1 To 50
            If File.Exists(marker) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("/skipvmm", File.ReadAllText(marker).Trim())
        Assert.True(f.IsDisposed)
        Directory.Delete(dir, True)
    End Sub
End Class
