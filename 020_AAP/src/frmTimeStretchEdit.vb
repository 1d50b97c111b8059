''' <summary>
''' Lets the user pick a time-stretch factor between 0.25 and 2.0 and returns it as the integer
''' percentage in Tempo. Tempo must be set before the form loads, because Load reads it once into
''' StretchFactor. The slider and step-button handlers change StretchFactor, then call UpdateUI to
''' bring the trackbar and label into line with it. Only OK writes Tempo back, so Cancel leaves the
''' caller's value as it was.
''' </summary>
Public Class frmTimeStretchEdit
    Public Property Tempo As Integer = 100
    ''' <summary>
    ''' Working factor where 1.0 means unchanged speed.
    ''' </summary>
    Private StretchFactor As Double = 1.0

    Private Sub frmTimeStretchEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StretchFactor = Tempo / 100.0
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        Dim barValue As Integer = 0
        ' The bar scale is uneven: 1000 ticks cover 0.75 below 1.0 but 1.0 above it, so 0.625 maps
        ' to -500 and 1.5 maps to 500.
        If StretchFactor < 1.0 Then
            barValue = CInt(((StretchFactor - 1.0) / 0.75) * 1000)
        ElseIf StretchFactor > 1.0 Then
            barValue = CInt(((StretchFactor - 1.0) / 1.0) * 1000)
        End If
        ' Clamping to the bar's own range stops the Value assignment from throwing.
        If barValue < trkTempo.Minimum Then barValue = trkTempo.Minimum
        If barValue > trkTempo.Maximum Then barValue = trkTempo.Maximum
        If trkTempo.Value <> barValue Then trkTempo.Value = barValue

        ' The label shows the offset from 1.0, so 0.75 reads "- 0.25" and 1.0 reads "+ 0.00".
        Dim displayValue As Double = StretchFactor - 1.0
        Dim sign As String = If(displayValue >= 0, "+ ", "- ")
        lblTempoValue.Text = sign & Math.Abs(displayValue).ToString("0.00")
    End Sub

    Private Sub trkTempo_Scroll(sender As Object, e As EventArgs) Handles trkTempo.Scroll
        Dim val As Double = trkTempo.Value
        ' This reverses UpdateUI's mapping, so -500 gives 1 + (-0.5 × 0.75) = 0.625.
        If val < 0 Then
            StretchFactor = 1.0 + ((val / 1000.0) * 0.75)
        Else
            StretchFactor = 1.0 + ((val / 1000.0) * 1.0)
        End If
        StretchFactor = Math.Max(0.25, Math.Min(2.0, StretchFactor))
        UpdateUI()
    End Sub

    Private Sub btnDownLarge_Click(sender As Object, e As EventArgs) Handles btnDownLarge.Click
        ' A large step down from 1.0 gives 0.0, which is raised to the 0.25 floor.
        StretchFactor = Math.Max(0.25, StretchFactor - 1.0)
        UpdateUI()
    End Sub

    Private Sub btnDownSmall_Click(sender As Object, e As EventArgs) Handles btnDownSmall.Click
        StretchFactor = Math.Max(0.25, StretchFactor - 0.1)
        UpdateUI()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        StretchFactor = 1.0
        UpdateUI()
    End Sub

    Private Sub btnUpSmall_Click(sender As Object, e As EventArgs) Handles btnUpSmall.Click
        StretchFactor = Math.Min(2.0, StretchFactor + 0.1)
        UpdateUI()
    End Sub

    Private Sub btnUpLarge_Click(sender As Object, e As EventArgs) Handles btnUpLarge.Click
        StretchFactor = Math.Min(2.0, StretchFactor + 1.0)
        UpdateUI()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The factor becomes a percentage, so 1.25 gives 125.
        Tempo = CInt(StretchFactor * 100)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
