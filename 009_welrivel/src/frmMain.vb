''' <summary>
''' The program's start, missing from the part and written from its callers: it opens ABCS.xml,
''' hosts the ABAX control that the licence check asks, sets the wizard's flags from that check and
''' shows the wizard, whose closing ends the program. The form itself is never shown.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        fMain = Me
        My.Computer.FileSystem.CreateDirectory("C:\AMPS_47")
        iniABCS = New XMLINI("C:\AMPS_47\ABCS.xml")

        ' The control is kept off the form: it needs no window (and Mono's AxHost cannot make one).
        SongPlayObject.ABAX2 = New AxABAXLib.AxABAX()

        ' An expired licence shows its panel; any other failure starts the wizard from the beginning.
        Dim sResult As String = SongPlayObject.Valid()
        frmRegisterWizard.bExpired = (sResult = "License has expired.")
        frmRegisterWizard.bReset = sResult IsNot Nothing AndAlso Not frmRegisterWizard.bExpired
        ' Mono does not shrink a form to the MaximumSize that the wizard sets in its Load, as Windows does.
        frmRegisterWizard.Size = New Size(541, 411)
        frmRegisterWizard.ShowDialog()
    End Sub

    Public Sub DoShutDown()
        SongPlayObject.Kill()
        End
    End Sub
End Class
