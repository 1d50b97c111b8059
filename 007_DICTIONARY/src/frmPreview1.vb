''' <summary>
''' Its Load handler is empty, so loading adds no behaviour beyond its base class.
''' </summary>
Public Class frmPreview1

    Private Sub frmPreview1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
