' Shows a modal dialog for editing a key shift in half-semitone steps. The trackbar holds twice
' the semitone value as an integer. Load scales Semitones into the trackbar, each button or scroll
' changes the trackbar and then refreshes the label, and OK halves the trackbar value back into
' Semitones.
Option Strict On

Public Class frmKeyShiftEdit

    Public Property Semitones As Double = 0.0

    Private Sub frmKeyShiftEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' CInt rounds half to even, so 1.25 semitones becomes 2.5, which becomes 2 and shows as 1
        ' semitone.
        trkKeyShift.Value = CInt(Semitones * 2)
        UpdateLabel()
    End Sub

    Private Sub UpdateLabel()
        Dim v = trkKeyShift.Value / 2.0 ' convert back to semitone steps
        ' Zero gets the plus sign. For example, -3 becomes -1.5 and shows as "- 1.5 st", while 4
        ' shows as "+ 2 st" because "0.#" drops a trailing zero.
        Dim sign = If(v >= 0, "+ ", "- ")
        lblKeyValue.Text = sign & Math.Abs(v).ToString("0.#") & " st"
    End Sub

    Private Sub trkKeyShift_Scroll(sender As Object, e As EventArgs) Handles trkKeyShift.Scroll
        UpdateLabel()
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        ' A whole step moves two units, clamped at -24 (-12 semitones), so from -23 it stops at
        ' -24 rather than -25.
        trkKeyShift.Value = Math.Max(-24, trkKeyShift.Value - 2)
        UpdateLabel()
    End Sub

    Private Sub btnDownHalf_Click(sender As Object, e As EventArgs) Handles btnDownHalf.Click
        trkKeyShift.Value = Math.Max(-24, trkKeyShift.Value - 1)
        UpdateLabel()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        trkKeyShift.Value = 0
        UpdateLabel()
    End Sub

    Private Sub btnUpHalf_Click(sender As Object, e As EventArgs) Handles btnUpHalf.Click
        trkKeyShift.Value = Math.Min(24, trkKeyShift.Value + 1)
        UpdateLabel()
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        trkKeyShift.Value = Math.Min(24, trkKeyShift.Value + 2)
        UpdateLabel()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Semitones = trkKeyShift.Value / 2.0
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
