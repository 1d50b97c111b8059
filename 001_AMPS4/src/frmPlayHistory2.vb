Namespace AMPS4
''' <summary>
''' The date range of the play history report (Set Range): the plays from Picker1 to Picker2, both
''' days whole.
''' </summary>
Public Class frmPlayHistory2
    Inherits Form

    Friend Picker1 As New DateTimePicker With {.Location = New Point(60, 12), .Size = New Size(200, 24), .Format = DateTimePickerFormat.Short}
    Friend Picker2 As New DateTimePicker With {.Location = New Point(60, 44), .Size = New Size(200, 24), .Format = DateTimePickerFormat.Short}

    Public Sub New()
        Text = "Set Range"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(276, 118)
        Dim btnOK As New Button With {.Location = New Point(96, 80), .Size = New Size(80, 28), .Text = "OK", .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Location = New Point(182, 80), .Size = New Size(80, 28), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {New Label With {.Location = New Point(12, 16), .Size = New Size(46, 20), .Text = "From"}, Picker1,
                                         New Label With {.Location = New Point(12, 48), .Size = New Size(46, 20), .Text = "To"}, Picker2, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub frmPlayHistory2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The range holds the whole of both days.
        Picker1.Value = Picker1.Value.Date
        Picker2.Value = Picker2.Value.Date.AddDays(1).AddSeconds(-1)
    End Sub
End Class
End Namespace
