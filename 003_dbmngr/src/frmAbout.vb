''' <summary>
''' Help > About: the program's name, version and copyright, from the assembly.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString(3)
        lblDescription.Text = My.Application.Info.Description & vbCrLf & My.Application.Info.Copyright
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Close()
    End Sub

End Class
