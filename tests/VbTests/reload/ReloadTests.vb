Public Class ReloadTests
    ' reload waits for no "amps4" process, then starts AMPS4.exe from its own folder. Here AMPS4.exe is a
    ' script of the test's that leaves a marker file when it is started.
    <Fact>
    Public Sub StartsAmps4FromItsFolderWhenNoneRuns()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "reload-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.Copy(Reflection.Assembly.Load("reload").Location, Path.Combine(dir, "reload.exe"))
        Dim target As String = Path.Combine(dir, "AMPS4.exe")
        File.WriteAllText(target, "#!/bin/sh" & vbLf & "echo started > """ & Path.Combine(dir, "marker") & """" & vbLf)
        Process.Start("chmod", "+x """ & target & """").WaitForExit()
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(dir, "reload.exe") & """") With {.UseShellExecute = False})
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
End Class
