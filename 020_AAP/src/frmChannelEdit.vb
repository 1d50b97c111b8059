' Shows a modal dialog for choosing how audio channels are handled, stored as one of three
' strings. The caller sets SelectedChannels before showing the form. Load turns it into a checked
' option button, and OK writes the chosen button's string back.
Option Strict On

Public Class frmChannelEdit

    Public Property SelectedChannels As String = "Copy"

    Private Sub frmChannelEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Any value other than the two forced modes falls through to Copy, including an empty or
        ' misspelled string.
        If SelectedChannels = "Force Stereo" Then
            optForceStereo.Checked = True
        ElseIf SelectedChannels = "Force Mono" Then
            optForceMono.Checked = True
        Else
            optCopy.Checked = True
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If optForceStereo.Checked Then
            SelectedChannels = "Force Stereo"
        ElseIf optForceMono.Checked Then
            SelectedChannels = "Force Mono"
        Else
            SelectedChannels = "Copy"
        End If

        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves SelectedChannels as the caller set it, so callers should check
        ' DialogResult before reading it.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
