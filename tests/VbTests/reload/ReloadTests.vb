Public Class ReloadTests
    ' reload waits for no "amps4" process, then starts AMPS4.exe from its own folder. Here AMPS4.exe is a
    ' script of the test's that leaves a marker file when it is started. Returns the folder of reload.exe.
    Private Shared Function Folder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "reload-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.Copy(Reflection.Assembly.Load("reload").Location, Path.Combine(dir, "reload.exe"))
        Dim target As String = Path.Combine(dir, "AMPS4.exe")
        File.WriteAllText(target, "#!/bin/sh" & vbLf & "echo started > """ & Path.Combine(dir, "marker") & """" & vbLf)
        Process.Start("chmod", "+x """ & target & """").WaitForExit()
        Return dir
    End Function

    Private Shared Function Reload(dir As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(dir, "reload.exe") & """") With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub StartsAmps4FromItsFolderWhenNoneRuns()
        Dim dir As String = Folder()
        Using p As Process = Reload(dir)
            Assert.True(p.WaitForExit(20000))
        End Using
        Dim marker As String = Path.Combine(dir, "marker")
        For i As Integer = 1 To 20
            If File.Exists(marker) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(marker))
        Directory.Delete(dir, True)
    End Sub

    ' A process named AMPS4 runs all through the wait: a native one, as under Mono a managed AMPS4.exe runs as
    ' mono-sgen. Other processes start and end meanwhile, as on a busy machine.
    <Fact>
    Public Sub WarnsThatAmps4StillRunsAfterTheWait()
        Dim dir As String = Folder()
        File.Copy("/bin/sleep", Path.Combine(dir, "AMPS4"))
        Using running As Process = Process.Start(New ProcessStartInfo(Path.Combine(dir, "AMPS4"), "60") With {.UseShellExecute = False}),
              busy As Process = Process.Start(New ProcessStartInfo("sh", "-c ""while :; do /bin/true; done""") With {.UseShellExecute = False}),
              p As Process = Reload(dir)
            Dim window As String = ""
            For i As Integer = 1 To 150
                window = DbmngrTests.Xdo("search --onlyvisible --name ""^File Error$""").Trim()
                If window <> "" OrElse p.HasExited Then Exit For
                Threading.Thread.Sleep(200)
            Next
            busy.Kill()
            running.Kill()
            Assert.NotEqual("", window)
            p.Kill()
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "marker")))
        Directory.Delete(dir, True)
    End Sub
End Class
