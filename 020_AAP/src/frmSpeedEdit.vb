''' <summary>
''' Modal dialog for choosing a playback speed multiplier between 0.8 and 1.2 with a slider or 1%
''' step buttons, returned through SpeedFactor. The buttons change SpeedFactor and then call
''' UpdateUI, while the slider handler writes SpeedFactor directly and refreshes only the label.
''' </summary>
Public Class frmSpeedEdit

    ' SpeedFactor is a multiplier, e.g. 0.8 = 80%, 1.0 = 100%, 1.2 = 120%
    Public Property SpeedFactor As Double = 1.0

    Private Sub frmSpeedEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        ' Slider value = percent above 100 (e.g. 0.8 -> -20, 1.2 -> +20)
        Dim sliderVal As Integer = CInt((SpeedFactor - 1.0) * 100)
        ' Clamp to the trackbar range so assigning Value cannot throw; the label still reports the
        ' unclamped factor.
        If sliderVal < tbSpeed.Minimum Then sliderVal = tbSpeed.Minimum
        If sliderVal > tbSpeed.Maximum Then sliderVal = tbSpeed.Maximum
        If tbSpeed.Value <> sliderVal Then tbSpeed.Value = sliderVal
        lblSpeedValue.Text = (SpeedFactor * 100).ToString("0.0") & "%"
    End Sub

    Private Sub tbSpeed_Scroll(sender As Object, e As EventArgs) Handles tbSpeed.Scroll
        ' Inverse mapping: a slider value of -5 gives 0.95.
        SpeedFactor = 1.0 + (tbSpeed.Value / 100.0)
        lblSpeedValue.Text = (SpeedFactor * 100).ToString("0.0") & "%"
    End Sub

    Private Sub btnSpeedDown_Click(sender As Object, e As EventArgs) Handles btnSpeedDown.Click
        ' Math.Max makes the lower bound exactly 0.8 even after repeated steps have drifted.
        SpeedFactor = Math.Max(0.8, SpeedFactor - 0.01)
        UpdateUI()
    End Sub

    Private Sub btnSpeedUp_Click(sender As Object, e As EventArgs) Handles btnSpeedUp.Click
        SpeedFactor = Math.Min(1.2, SpeedFactor + 0.01)
        UpdateUI()
    End Sub

    Private Sub btnSpeedReset_Click(sender As Object, e As EventArgs) Handles btnSpeedReset.Click
        SpeedFactor = 1.0
        UpdateUI()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' SpeedFactor still holds any edits, so callers should check DialogResult before using it.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
