Imports AMPS4

' The player panel of AMPS4 (001's AmpsPlayerPanel): it scales from its 310x120 base by its zoom level, and its
' mode buttons raise the panel's events.
Public Class PlayerPanelTests
    <Fact>
    Public Sub ZoomScalesThePanelAndItsControlsAndModeButtonsRaiseTheirEvents()
        Using p As New AmpsPlayerPanel()
            Dim baseSlider As Size = p.SlVolume.Size
            p.ZoomLevel = AmpsZoom.Zoom150
            Assert.Equal(New Size(465, 180), p.Size)
            Assert.InRange(p.SlVolume.Height, CInt(baseSlider.Height * 1.5) - 1, CInt(baseSlider.Height * 1.5) + 1)
            ' Fit keeps the size the host gives.
            p.ZoomLevel = AmpsZoom.Fit
            Assert.Equal(New Size(310, 120), p.Size)

            Dim clicked As String = ""
            AddHandler p.ModeLoopClicked, Sub(s, e) clicked &= "loop"
            AddHandler p.ModeAutoClicked, Sub(s, e) clicked &= "auto"
            p.BtnModeLoop.PerformClick()
            Assert.Equal("loop", clicked)
        End Using
    End Sub
End Class
