Imports System.Data.OleDb

' HeadStart's database jobs (change, new, music paths) through its forms, on libraries copied from the
' template that the build makes from the shipped schema (001_AMPS4/src/Templates/Standard.sql).
' tests/run preloads the Windows-paths stand-in, so C:\AMPS\ is $WINDRIVES/c/AMPS/.
Public Class HeadStartDatabaseTests
    ''' <summary>
    ''' The folder HeadStart's C:\ paths land in, under WINDRIVES.
    ''' </summary>
    Private ReadOnly drive As String = Path.Combine(Environment.GetEnvironmentVariable("WINDRIVES"), "c")
    ''' <summary>
    ''' The folder whose .mdb files HeadStart lists as libraries.
    ''' </summary>
    Private ReadOnly libraries As String = Path.Combine(drive, "AMPS", "database", "4")
    ''' <summary>
    ''' HeadStart's assembly folder, under which its Templates folder must exist.
    ''' </summary>
    Private Shared ReadOnly appDir As String = Path.GetDirectoryName(GetType(HeadStart.frmStart).Assembly.Location)
    ' The suite's bin/, where the build puts Templates/Standard.mdb (the tests run from tests/VbTests/bin/Debug/net48/).
    Private Shared ReadOnly template As String = Path.GetFullPath(Path.Combine(appDir, "..", "..", "..", "..", "..", "bin", "Templates", "Standard.mdb"))

    Public Sub New()
        ' frmStart and frmNewDB close at once unless <appdir>\Templates\ exists.
        Directory.CreateDirectory(Path.Combine(appDir, "Templates"))
        ' Removing the AMPS tree drops libraries and settings files from earlier tests. The
        ' libraries folder is then made again, empty.
        If Directory.Exists(Path.Combine(drive, "AMPS")) Then Directory.Delete(Path.Combine(drive, "AMPS"), True)
        Directory.CreateDirectory(libraries)
    End Sub

    ''' <summary>A library copied from the template, holding the given number of songs.</summary>
    Private Function MakeLibrary(name As String, songs As Integer) As String
        ' File.Copy without overwrite throws if a library of this name already exists, so each
        ' name is used once per test.
        Dim file As String = Path.Combine(libraries, name & ".mdb")
        IO.File.Copy(template, file)
        ' The Jet OLE DB 4.0 provider opens the copied library directly, outside HeadStart's own
        ' code.
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            cn.Open()
            For i As Integer = 1 To songs
                ' Jet binds ? parameters by position, so the name "@p1" is not used to match. With
                ' songs = 0 the loop does not run and the library stays as the template left it.
                Using cmd As New OleDbCommand("insert into Songs (FileName, SongAdded) values (?, Now())", cn)
                    cmd.Parameters.AddWithValue("@p1", "song" & i)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return file
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        ' Controls.Find searches child controls too and the first match is taken. A name with no
        ' match throws on the index.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Runs the action; each modal form that opens meanwhile (a dialog or a message box) is
    ''' handed once to answer, as a user would meet it. Returns their captions.</summary>
    Friend Shared Function Answering(action As Action, answer As Action(Of Form)) As List(Of String)
        Dim captions As New List(Of String)
        Dim seen As New HashSet(Of Form)
        ' The timer ticks on the UI thread, so it runs inside the nested loop of whatever modal
        ' form action opens. Leaving Using disposes it, which stops the polling.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' ToList takes a snapshot because answer may close forms, and
                                   ' closing them changes OpenForms while it is being walked.
                                   ' Forms that are not modal, such as the form under test, are
                                   ' skipped.
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' seen.Add is false for a form met before, so a form still
                                       ' open on later ticks is answered and recorded once.
                                       ' Captions come back in the order the forms were first met.
                                       If box.Modal AndAlso seen.Add(box) Then captions.Add(box.Text) : answer(box)
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return captions
    End Function

    Private Shared Sub Reply(box As Form, result As DialogResult)
        ' Setting DialogResult on a modal form closes it, and its ShowDialog returns that result.
        box.DialogResult = result
    End Sub

    <Fact>
    Public Sub ChangeListsTheLibrariesWithSizeAndSongCountAndSavesTheChoice()
        MakeLibrary("Alpha", 3)
        MakeLibrary("Beta", 0)
        ' Not a database: it is listed, its song count "-".
        File.WriteAllText(Path.Combine(libraries, "Broken.mdb"), "not a database")
        Dim rows As New Dictionary(Of String, String())
        Using f As New HeadStart.frmStart()
            f.Show()
            Application.DoEvents()
            Answering(Sub() Find(Of Button)(f, "cmdChangeDB").PerformClick(),
                      Sub(dialog)
                          For Each item As ListViewItem In Find(Of ListView)(dialog, "lvDatabases").Items
                              ' For each listed library, subitem 1 is the size and subitem 2 the
                              ' song count.
                              rows(item.Text) = {item.SubItems(1).Text, item.SubItems(2).Text}
                              ' Only Alpha ends up selected, so Select picks it.
                              item.Selected = (item.Text = "Alpha")
                          Next
                          Find(Of Button)(dialog, "cmdSelect").PerformClick()
                      End Sub)
            Assert.Equal("Alpha", Find(Of Label)(f, "lblDatabaseName").Text)
        End Using
        Assert.Equal({"Alpha", "Beta", "Broken"}, rows.Keys.OrderBy(Function(k) k))
        ' The size is bytes / 1024 shown with no decimals, so a 204800-byte file reads "200 KB".
        Assert.Equal({String.Format("{0:F0} KB", New FileInfo(Path.Combine(libraries, "Alpha.mdb")).Length / 1024.0), "3"}, rows("Alpha"))
        Assert.Equal("0", rows("Beta")(1))
        ' A file this small shows its size in bytes rather than KB, and "-" stands where the count
        ' could not be read.
        Assert.Equal({"14 B", "-"}, rows("Broken"))
        ' The choice is kept in SettingsLibrary.xml and shown at the next start.
        Assert.Contains("<item key=""Database"" value=""Alpha"" />", File.ReadAllText(Path.Combine(drive, "AMPS", "xml", "SettingsLibrary.xml")))
        ' A new frmStart reads the saved choice back from SettingsLibrary.xml.
        Using f As New HeadStart.frmStart()
            f.Show()
            Application.DoEvents()
            Assert.Equal("Alpha", Find(Of Label)(f, "lblDatabaseName").Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewNeverCopiesOverAnExistingLibraryNorUnderAnEmptyName()
        Dim alpha As String = MakeLibrary("Alpha", 2)
        ' The bytes are kept to prove later that the existing library was not rewritten.
        Dim before As Byte() = File.ReadAllBytes(alpha)
        Using f As New HeadStart.frmNewDB()
            f.Show()
            Application.DoEvents()
            Dim name As TextBox = Find(Of TextBox)(f, "txtTargetName")
            Dim create As Button = Find(Of Button)(f, "cmdCreate")
            ' "alpha" collides with Alpha.mdb, so the existing-name check ignores case.
            name.Text = "alpha"
            Assert.Equal({"Filename Error"}, Answering(Sub() create.PerformClick(), Sub(box) Reply(box, DialogResult.OK)))
            name.Text = "   "
            Assert.Equal({"Name Required"}, Answering(Sub() create.PerformClick(), Sub(box) Reply(box, DialogResult.OK)))
            ' Only characters that a file name may not hold: the default name is put back, nothing made.
            name.Text = "<:*?>"
            ' Answering returns no captions here, so no message box was shown.
            Assert.Empty(Answering(Sub() create.PerformClick(), Sub(box) Reply(box, DialogResult.OK)))
            Assert.Equal("MyLibrary", name.Text)
            Assert.False(f.DialogResult = DialogResult.OK)
        End Using
        ' Only the one library made by this test exists, so no attempt created a file.
        Assert.Equal({"Alpha.mdb"}, Directory.GetFiles(libraries).Select(AddressOf Path.GetFileName))
        Assert.Equal(before, File.ReadAllBytes(alpha))
    End Sub

    <Fact>
    Public Sub MusicPathsAreAddedInOrderRefusedTwiceRemovedAndKept()
        Dim library As String = MakeLibrary("MyLibrary", 0)
        Using f As New HeadStart.frmStart()
            f.Show()
            Application.DoEvents()
            ' cmdEditPaths is enabled because MyLibrary exists.
            Assert.True(Find(Of Button)(f, "cmdEditPaths").Enabled)
        End Using
        Using f As New HeadStart.frmEditPaths With {.DatabaseName = "MyLibrary"}
            f.Show()
            Application.DoEvents()
            ' Fills and saves frmAddPath. Any other modal form met during the click, such as the
            ' refusal box for a repeated folder, is acknowledged with OK.
            Dim add = Sub(folder As String, name As String, name2 As String)
                          Answering(Sub() Find(Of Button)(f, "cmdAdd").PerformClick(),
                                    Sub(dialog)
                                        If TypeOf dialog Is HeadStart.frmAddPath Then
                                            Find(Of TextBox)(dialog, "txtPath").Text = folder
                                            Find(Of TextBox)(dialog, "txtName").Text = name
                                            Find(Of TextBox)(dialog, "txtName2").Text = name2
                                            Find(Of Button)(dialog, "cmdSave").PerformClick()
                                        Else
                                            Reply(dialog, DialogResult.OK)
                                        End If
                                    End Sub)
                      End Sub
            add("C:\Music\Rock", "Rock", "")
            add("C:\Music\Folk", "Folk", "Folk 2")
            ' The same folder in other case is refused.
            add("c:\music\ROCK", "Again", "")
            Dim list As ListView = Find(Of ListView)(f, "lvPaths")
            ' Paths are listed in the order they were added. The other-case Rock folder was not
            ' added.
            Assert.Equal({"Rock|C:\Music\Rock", "Folk|C:\Music\Folk"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
            list.Items(0).Selected = True
            ' The removal asks for confirmation, and Yes lets it go ahead.
            Assert.Equal({"Confirm Remove"}, Answering(Sub() Find(Of Button)(f, "cmdRemove").PerformClick(), Sub(box) Reply(box, DialogResult.Yes)))
        End Using
        ' A new dialog reads the rows again from the library.
        Using f As New HeadStart.frmEditPaths With {.DatabaseName = "MyLibrary"}
            f.Show()
            Application.DoEvents()
            Assert.Equal({"Folk"}, Find(Of ListView)(f, "lvPaths").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
        Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & library)
            cn.Open()
            Using r As OleDbDataReader = New OleDbCommand("select Name, AltLangName, Path, zOrder from MusicPaths", cn).ExecuteReader()
                Assert.True(r.Read())
                ' Folk keeps zOrder 1 after Rock is removed, so removing a path does not renumber
                ' the rest.
                Assert.Equal({"Folk", "Folk 2", "C:\Music\Folk", "1"}, Enumerable.Range(0, 4).Select(Function(i) r(i).ToString()))
                Assert.False(r.Read())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub APathAddedAfterRemovalsIsListedLast()
        MakeLibrary("MyLibrary", 0)
        Using f As New HeadStart.frmEditPaths With {.DatabaseName = "MyLibrary"}
            f.Show()
            Application.DoEvents()
            Dim list As ListView = Find(Of ListView)(f, "lvPaths")
            ' "-" removes the first listed path: Jazz is left with zOrder 2, one row listed.
            For Each name As String In {"Rock", "Folk", "Jazz", "-", "-", "Blues"}
                If name = "-" Then
                    ' Items(0) is always the first listed path, so each "-" removes whatever heads
                    ' the list at that point.
                    list.Items(0).Selected = True
                    Answering(Sub() Find(Of Button)(f, "cmdRemove").PerformClick(), Sub(box) Reply(box, DialogResult.Yes))
                Else
                    Answering(Sub() Find(Of Button)(f, "cmdAdd").PerformClick(),
                              Sub(dialog)
                                  Find(Of TextBox)(dialog, "txtPath").Text = "C:\Music\" & name
                                  Find(Of TextBox)(dialog, "txtName").Text = name
                                  Find(Of Button)(dialog, "cmdSave").PerformClick()
                              End Sub)
                End If
            Next
            Assert.Equal({"Jazz", "Blues"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
    End Sub
End Class
