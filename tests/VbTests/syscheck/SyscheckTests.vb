Public Class SyscheckTests
    <Fact>
    Public Sub WindowShowsOsAndRuntimeVersions()
        Using f As New syscheck.frmMain()
            f.Show()
            Application.DoEvents()
            Assert.Equal(Environment.OSVersion.ToString(), f.Controls.Find("txtWindows", True)(0).Text)
            Assert.Equal(Environment.Version.ToString(), f.Controls.Find("txtFramework", True)(0).Text)
            ' No msvcrt.dll here: the code's own fallback shows "Error" instead of failing the load.
            Assert.Equal("Error", f.Controls.Find("txtVisualC", True)(0).Text)
        End Using
    End Sub
End Class
