''' <summary>
''' Modal dialog that lets the user choose a pitch factor between 0.75 and 1.25 with a slider or
''' step buttons. The caller sets PitchFactor before showing it, then reads PitchFactor back
''' together with DialogResult. The step and reset buttons change PitchFactor and then call UpdateUI
''' to move the slider and label. The slider handler writes PitchFactor directly and refreshes only
''' the label.
''' </summary>
Public Class frmPitchEdit

    ''' <summary>
    ''' Playback-rate factor in the range 0.75 – 1.25.
    ''' </summary>
    Public Property PitchFactor As Double = 1.0

    ''' <summary>
    ''' Sync the controls to whatever PitchFactor the caller assigned before showing the dialog.
    ''' </summary>
    Private Sub frmPitchEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        ' CInt rounds to nearest, so each slider tick is 0.002; for example, 1.004 maps to 502.
        Dim sliderVal As Integer = CInt(PitchFactor * 500) ' 0.75→375, 1.0→500, 1.25→625
        ' Clamp to the trackbar's range so assigning Value cannot throw; the label still shows the
        ' unclamped factor.
        If sliderVal < tbPitch.Minimum Then sliderVal = tbPitch.Minimum
        If sliderVal > tbPitch.Maximum Then sliderVal = tbPitch.Maximum
        ' Setting Value in code does not raise Scroll, so this never loops back into
        ' tbPitch_Scroll.
        If tbPitch.Value <> sliderVal Then tbPitch.Value = sliderVal
        lblPitchValue.Text = (PitchFactor * 100).ToString("0.0") & "%"
    End Sub

    Private Sub tbPitch_Scroll(sender As Object, e As EventArgs) Handles tbPitch.Scroll
        ' Inverse of the UpdateUI mapping: 376 gives 0.752.
        PitchFactor = tbPitch.Value / 500.0
        lblPitchValue.Text = (PitchFactor * 100).ToString("0.0") & "%"
    End Sub

    Private Sub btnFreqDownLarge_Click(sender As Object, e As EventArgs) Handles btnFreqDownLarge.Click
        ' The large step of 0.01 equals five slider ticks, floored at 0.75.
        PitchFactor = Math.Max(0.75, PitchFactor - 0.01)
        UpdateUI()
    End Sub

    Private Sub btnFreqDownSmall_Click(sender As Object, e As EventArgs) Handles btnFreqDownSmall.Click
        PitchFactor = Math.Max(0.75, PitchFactor - 0.002)
        UpdateUI()
    End Sub

    Private Sub btnFreqReset_Click(sender As Object, e As EventArgs) Handles btnFreqReset.Click
        PitchFactor = 1.0
        UpdateUI()
    End Sub

    Private Sub btnFreqUpSmall_Click(sender As Object, e As EventArgs) Handles btnFreqUpSmall.Click
        ' The small step of 0.002 is exactly one slider tick, capped at 1.25.
        PitchFactor = Math.Min(1.25, PitchFactor + 0.002)
        UpdateUI()
    End Sub

    Private Sub btnFreqUpLarge_Click(sender As Object, e As EventArgs) Handles btnFreqUpLarge.Click
        PitchFactor = Math.Min(1.25, PitchFactor + 0.01)
        UpdateUI()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' PitchFactor keeps any edits made before cancelling, so callers must check DialogResult
        ' before using it.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
