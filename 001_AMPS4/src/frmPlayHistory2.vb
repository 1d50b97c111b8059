Namespace AMPS4
    ''' <summary>The date range of the play history report: from Picker1 to Picker2, OK or Cancel.</summary>
    Public Class frmPlayHistory2
        Inherits Form

        ''' <summary>
        ''' Friend, so code in the same assembly can read both chosen dates after the dialog closes.
        ''' </summary>
        Friend Picker1 As New DateTimePicker With {.Location = New Point(12, 12), .Width = 220}
        Friend Picker2 As New DateTimePicker With {.Location = New Point(12, 44), .Width = 220}

        Public Sub New()
            Text = "Date Range"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ' The client area holds both pickers and the button row at y 78.
            ClientSize = New Size(244, 112)
            ' Setting DialogResult on each button closes a modal ShowDialog with that result, with
            ' no Click handler needed.
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(76, 78)}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(157, 78)}
            Controls.AddRange(New Control() {Picker1, Picker2, btnOK, btnCancel})
            ' Enter presses OK and Escape presses Cancel.
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub
    End Class
End Namespace
