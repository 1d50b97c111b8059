''' <summary>
''' The first-run notice: frmMain shows it when no library exists yet, before frmNewDB creates the
''' first one.
''' </summary>
Public Class frmNotify1

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Close()
    End Sub

End Class
