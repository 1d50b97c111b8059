Imports System.Data.OleDb

' The Database Manager (003) through its own forms, started as the program starts: frmMain is the default
' instance, which frmNewDB saves the new library through. tests/run preloads the Windows-paths stand-in, so
' C:\AMPS\ is $WINDRIVES/c/AMPS/. Libraries are copied from the template that the build makes from the
' shipped schema; "Launch AMPS" and "Close" end the program, so they are tried on a started dbmngr.exe.
Public Class DbmngrTests
    Implements IDisposable
    Private ReadOnly drive As String = Path.Combine(Environment.GetEnvironmentVariable("WINDRIVES"), "c")
    Private ReadOnly libraries As String = Path.Combine(drive, "AMPS", "database", "4")
    Private Shared ReadOnly appDir As String = Path.GetDirectoryName(GetType(dbmngr.frmMain).Assembly.Location)
    ' The suite's bin/Templates (the tests run from tests/VbTests/bin/Debug/net48/).
    Private Shared ReadOnly builtTemplates As String = Path.GetFullPath(Path.Combine(appDir, "..", "..", "..", "..", "..", "bin", "Templates"))

    Public Sub New()
        ' frmNewDB lists <appdir>\Templates\, as it stands beside dbmngr.exe in bin/.
        Directory.CreateDirectory(Path.Combine(appDir, "Templates"))
        For Each name As String In {"Standard.mdb", "Standard.rtf"}
            File.Copy(Path.Combine(builtTemplates, name), Path.Combine(appDir, "Templates", name), True)
        Next
        If Directory.Exists(Path.Combine(drive, "AMPS")) Then Directory.Delete(Path.Combine(drive, "AMPS"), True)
        Directory.CreateDirectory(libraries)
    End Sub

    ' The template folder is shared with HeadStart's tests, which list it whole.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name As String In {"Standard.mdb", "Standard.rtf"}
            File.Delete(Path.Combine(appDir, "Templates", name))
        Next
    End Sub

    ''' <summary>A library copied from the template, holding the given number of songs.</summary>
    Private Function MakeLibrary(name As String, songs As Integer) As String
        Dim file As String = Path.Combine(libraries, name & ".mdb")
        IO.File.Copy(Path.Combine(builtTemplates, "Standard.mdb"), file)
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            cn.Open()
            For i As Integer = 1 To songs
                Using cmd As New OleDbCommand("insert into Songs (FileName, SongAdded) values (?, Now())", cn)
                    cmd.Parameters.AddWithValue("@p1", "song" & i)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return file
    End Function

    Private Function SongCount(file As String) As Integer
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            cn.Open()
            Return CInt(New OleDbCommand("select count(*) from Songs", cn).ExecuteScalar())
        End Using
    End Function

    Private Sub Activate(name As String)
        Directory.CreateDirectory(Path.Combine(drive, "AMPS", "xml"))
        Dim ini As New HeadStart.XMLINI(Path.Combine(drive, "AMPS", "xml", "SettingsLibrary.xml"))
        ini.SaveSetting("General", "Database", name)
        ini.Commit()
    End Sub

    Private Function ActiveSetting() As String
        Return New HeadStart.XMLINI(Path.Combine(drive, "AMPS", "xml", "SettingsLibrary.xml")).GetSetting("General", "Database", "")
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Runs the action; each modal form that opens meanwhile (a dialog or a message box) is handed
    ''' once to answer, as a user would meet it, after the timer's tick (an answer may open another box).
    ''' Returns their captions.</summary>
    Private Shared Function Answering(action As Action, answer As Action(Of Form)) As List(Of String)
        Dim captions As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If box.Modal AndAlso seen.Add(box) Then captions.Add(box.Text) : box.BeginInvoke(answer, box)
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return captions
    End Function

    ''' <summary>Answers a frmNewDB with the template Standard and the given name; any other box with OK.</summary>
    Private Shared Function CreateAs(name As String) As Action(Of Form)
        Return Sub(box)
                   If TypeOf box Is dbmngr.frmNewDB Then
                       Find(Of ListBox)(box, "lstTemplates").SelectedItem = "Standard"
                       Find(Of TextBox)(box, "txtTargetName").Text = name
                       Find(Of Button)(box, "cmdCreate").PerformClick()
                   Else
                       box.DialogResult = DialogResult.OK
                   End If
               End Sub
    End Function

    ''' <summary>Shows frmMain, the default instance, as the program's start does.</summary>
    Private Shared Function Start(Optional answer As Action(Of Form) = Nothing) As dbmngr.frmMain
        Dim f As dbmngr.frmMain = dbmngr.My.MyProject.Forms.frmMain
        Answering(Sub() f.Show(), If(answer, Sub(box) box.DialogResult = DialogResult.OK))
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub FirstRunShowsTheNoticeThenMakesTheFirstLibraryUnderACleanName()
        Dim captions As New List(Of String)
        Using f = Start(Sub(box)
                            captions.Add(box.Text)
                            If TypeOf box Is dbmngr.frmNotify1 Then Find(Of Button)(box, "cmdOK").PerformClick() Else CreateAs("Jazz.Band?")(box)
                        End Sub)
            Assert.Equal({"AMPS Database Manager", "Create New Database"}, captions)
            Assert.Equal("JazzBand", Find(Of TextBox)(f, "txtActive").Text)
            Assert.False(Find(Of Label)(f, "lblWarning").Visible)
            Assert.StartsWith("Rows: 0", Find(Of Label)(f, "lblDataInfo").Text)
        End Using
        Assert.Equal({"JazzBand.mdb"}, Directory.GetFiles(libraries).Select(AddressOf Path.GetFileName))
        Assert.Equal("JazzBand", ActiveSetting())
    End Sub

    <Fact>
    Public Sub CreateNewLibraryMakesASecondOneActiveButNeverOverAnExistingOne()
        Dim mine As String = MakeLibrary("MyLibrary", 2)
        Using f = Start()
            Dim refused As New List(Of String)
            Answering(Sub() f.mnuEditCreate.PerformClick(),
                      Sub(box)
                          refused.Add(box.Text)
                          If TypeOf box Is dbmngr.frmNewDB Then
                              CreateAs("mylibrary")(box)
                              box.DialogResult = DialogResult.Cancel
                          Else
                              box.DialogResult = DialogResult.OK
                          End If
                      End Sub)
            Assert.Equal({"Create New Database", "Filename Error"}, refused)
            Assert.Equal(2, SongCount(mine))
            Answering(Sub() f.mnuEditCreate.PerformClick(), CreateAs("Rock"))
            Assert.Equal("Rock", Find(Of TextBox)(f, "txtActive").Text)
        End Using
        Assert.Equal("Rock", ActiveSetting())
        Assert.Equal(0, SongCount(Path.Combine(libraries, "Rock.mdb")))
    End Sub

    <Fact>
    Public Sub ChangeListsTheLibrariesAndSwitchesToTheChosenOne()
        MakeLibrary("MyLibrary", 0)
        MakeLibrary("Jazz", 3)
        Dim listed As New List(Of String)
        Using f = Start()
            Answering(Sub() Find(Of Button)(f, "cmdChangeDB").PerformClick(),
                      Sub(dialog)
                          For Each item As ListViewItem In Find(Of ListView)(dialog, "lvDatabases").Items
                              listed.Add(item.Text & " " & item.SubItems(2).Text)
                              item.Selected = (item.Text = "Jazz")
                          Next
                          Find(Of Button)(dialog, "cmdSelect").PerformClick()
                      End Sub)
            Assert.Equal("Jazz", Find(Of TextBox)(f, "txtActive").Text)
            Assert.StartsWith("Rows: 3", Find(Of Label)(f, "lblDataInfo").Text)
        End Using
        Assert.Equal({"Jazz 3", "MyLibrary 0"}, listed.OrderBy(Function(s) s))
        Assert.Equal("Jazz", ActiveSetting())
    End Sub

    ' Mono's FileIO.DeleteFile has no recycle bin on Linux: it deletes the file.
    <Fact>
    Public Sub RemoveListsTheLibrariesDeletesTheChosenOneAndTheActiveOneFallsBackToMyLibrary()
        MakeLibrary("MyLibrary", 1)
        Dim jazz As String = MakeLibrary("Jazz", 3)
        Dim jazzSize As String = String.Format("{0:F0} KB", New FileInfo(jazz).Length / 1024.0)
        Activate("Jazz")
        Dim rows As New List(Of String)
        Using f = Start()
            Dim captions = Answering(Sub() f.mnuEditRemove.PerformClick(),
                                     Sub(box)
                                         If TypeOf box Is dbmngr.frmRemoveDB Then
                                             For Each item As ListViewItem In Find(Of ListView)(box, "lvDatabases").Items
                                                 rows.Add(item.Text & " " & item.SubItems(1).Text & " " & item.SubItems(2).Text & If(item.Selected, " selected", ""))
                                             Next
                                             Find(Of Button)(box, "cmdDelete").PerformClick()
                                             box.DialogResult = DialogResult.Cancel
                                         Else
                                             box.DialogResult = DialogResult.Yes
                                         End If
                                     End Sub)
            Assert.Equal({"Remove Library", "Confirm Delete"}, captions)
            Assert.False(File.Exists(jazz))
            Assert.Equal("MyLibrary", Find(Of TextBox)(f, "txtActive").Text)
            Assert.StartsWith("Rows: 1", Find(Of Label)(f, "lblDataInfo").Text)
        End Using
        ' The active library is the one selected.
        Assert.Contains("Jazz " & jazzSize & " 3 selected", rows)
        Assert.Contains("MyLibrary", rows.Select(Function(r) r.Split(" "c)(0)))
        Assert.Equal("MyLibrary", ActiveSetting())
    End Sub

    <Fact>
    Public Sub CompactKeepsTheRowsAndLeavesNoLockTempOrBackupFile()
        Dim library As String = MakeLibrary("MyLibrary", 4)
        File.WriteAllText(Path.ChangeExtension(library, ".ldb"), "")
        Using f = Start()
            Assert.Equal({"Success"}, Answering(Sub() Find(Of Button)(f, "cmdRepair").PerformClick(), Sub(box) box.DialogResult = DialogResult.OK))
        End Using
        Assert.Equal(4, SongCount(library))
        Assert.Equal({"MyLibrary.mdb"}, Directory.GetFiles(libraries).Select(AddressOf Path.GetFileName))
    End Sub

    ' On Linux a lock file that a process holds can still be deleted: here it is one that cannot be
    ' (immutable where chattr works, else in a write-protected folder), as Jet's .ldb is while AMPS runs.
    <Fact>
    Public Sub CompactIsRefusedWhileTheLockFileIsInUse()
        Dim library As String = MakeLibrary("MyLibrary", 2)
        Dim before As Byte() = File.ReadAllBytes(library)
        Dim lock As String = Path.ChangeExtension(library, ".ldb")
        File.WriteAllText(lock, "")
        Dim run = Function(tool As String, args As String)
                      Try
                          Using p As Process = Process.Start(New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardError = True})
                              p.WaitForExit()
                              Return p.ExitCode = 0
                          End Using
                      Catch ex As ComponentModel.Win32Exception
                          Return False
                      End Try
                  End Function
        Dim immutable As Boolean = run("chattr", "+i """ & lock & """")
        If Not immutable Then run("chmod", "a-w """ & libraries & """")
        Try
            Using f = Start()
                Assert.Equal({"Database In Use"}, Answering(Sub() Find(Of Button)(f, "cmdRepair").PerformClick(), Sub(box) box.DialogResult = DialogResult.OK))
            End Using
        Finally
            If immutable Then run("chattr", "-i """ & lock & """") Else run("chmod", "u+w """ & libraries & """")
        End Try
        Assert.Equal(before, File.ReadAllBytes(library))
        Assert.Equal({"MyLibrary.ldb", "MyLibrary.mdb"}, Directory.GetFiles(libraries).Select(AddressOf Path.GetFileName).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramNameAndVersion()
        MakeLibrary("MyLibrary", 0)
        Dim shown As String = ""
        Using f = Start()
            Answering(Sub() f.mnuHelpAbout.PerformClick(),
                      Sub(box)
                          shown = Find(Of Label)(box, "lblTitle").Text & " " & Find(Of Label)(box, "lblVersion").Text
                          Find(Of Button)(box, "cmdOK").PerformClick()
                      End Sub)
        End Using
        Assert.Equal("AMPS Database Manager Version 1.0.0", shown)
    End Sub

    ''' <summary>Starts dbmngr.exe from a copy of its folder (with AMPS4.exe, a script that leaves a marker),
    ''' runs the action once its window is up, then puts the pointer on the window and types the keys.
    ''' Returns the folder; the process is in program.</summary>
    Private Function StartProgram(keys As String, before As Action, ByRef program As Process) As String
        MakeLibrary("MyLibrary", 0)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dbmngr-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each file As String In {"dbmngr.exe", "HeadStart.exe", "Jet.dll"}.Concat(Directory.GetFiles(appDir, "System.*.dll").Select(AddressOf Path.GetFileName))
            IO.File.Copy(Path.Combine(appDir, file), Path.Combine(dir, file))
        Next
        IO.File.WriteAllText(Path.Combine(dir, "AMPS4.exe"), "#!/bin/sh" & vbLf & "echo started > """ & Path.Combine(dir, "marker") & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(dir, "AMPS4.exe") & """").WaitForExit()
        ' Its window is the one that was not there before (the forms of this process may leave theirs).
        Dim windows = Function() Xdo("search --onlyvisible --name ""^AMPS Database Manager$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim others As String() = windows()
        program = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(dir, "dbmngr.exe") & """") With {.UseShellExecute = False})
        Dim window As String = Nothing
        For i As Integer = 1 To 100
            window = windows().Except(others).FirstOrDefault()
            If window IsNot Nothing Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Threading.Thread.Sleep(500)
        before()
        ' With no window manager the keys go to the window that the pointer enters.
        Xdo("mousemove 1279 1023")
        Xdo("mousemove --window " & window & " 5 300")
        Xdo("key --delay 100 " & keys)
        Return dir
    End Function

    Friend Shared Function Xdo(args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(20000))
            Return output
        End Using
    End Function

    Private Shared Function WaitFor(file As String) As Boolean
        For i As Integer = 1 To 20
            If IO.File.Exists(file) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub LaunchWaitsWhileAmps4RunsThenStartsItFromItsFolderAndEnds()
        Dim program As Process = Nothing
        Dim running As Process = Nothing
        Dim sleeper As String = Path.Combine(Path.GetTempPath(), "AMPS4")
        File.Copy("/bin/sleep", sleeper, True)
        ' Tab from New to Launch AMPS, while a process named AMPS4 runs for two seconds.
        Dim folder As String = StartProgram("Tab space", Sub() running = Process.Start(New ProcessStartInfo(sleeper, "2") With {.UseShellExecute = False}), program)
        Using program
            Assert.True(program.WaitForExit(20000))
        End Using
        Using running
            Assert.True(running.HasExited)
        End Using
        Assert.True(WaitFor(Path.Combine(folder, "marker")))
        Directory.Delete(folder, True)
        File.Delete(sleeper)
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        Dim program As Process = Nothing
        ' Tab from New past Launch AMPS, Change and Compact & Repair to Close.
        Dim folder As String = StartProgram("Tab Tab Tab Tab space", Sub()
                                                                   End Sub, program)
        Using program
            Assert.True(program.WaitForExit(20000))
        End Using
        Assert.False(File.Exists(Path.Combine(folder, "marker")))
        Directory.Delete(folder, True)
    End Sub
End Class
