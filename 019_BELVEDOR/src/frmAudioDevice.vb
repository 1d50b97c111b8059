' Fills a combo box with the audio output devices reported by AppForms.frmMain.ABX when the form
' loads, shows a note recommending the primary driver, and preselects the entry whose index is
' myDevice.
Namespace BELVEDOR
Public Class frmAudioDevice
    ''' <summary>
    ''' Device index to preselect, set before the form loads; when it is past the end of the list,
    ''' entry 0 is selected.
    ''' </summary>
    Public myDevice As Int32 = 0

    Private Sub frmAudioDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtInfo.Text = ""

        txtInfo.Text += "It is recommended that you leave the output on PRIMARY SOUND DRIVER unless you know what you are doing..."

        GetDeviceList()
    End Sub

    Private Sub GetDeviceList()
        Dim myCount As Int32
        Dim myDesc As String

        cmbAudioDevice.Items.Clear()
        myCount = 0
        myDesc = AppForms.frmMain.ABX.GetDeviceDescription(CShort(myCount))
        ' Devices are queried from index 0 upward, and the list stops at the first empty
        ' description.
        Do While myDesc <> ""
            Me.cmbAudioDevice.Items.Add(myCount & " - " & myDesc)
            myCount += 1
            myDesc = AppForms.frmMain.ABX.GetDeviceDescription(CShort(myCount))
        Loop
        ' With no devices found, the error is shown and the form closes without selecting
        ' anything.
        If cmbAudioDevice.Items.Count < 1 Then
            MsgBox("Error getting audio device list", MsgBoxStyle.OkOnly, "Error")
            Me.Close()
            Exit Sub
        End If

        If cmbAudioDevice.Items.Count > myDevice Then
            cmbAudioDevice.SelectedIndex = myDevice
        Else : cmbAudioDevice.SelectedIndex = 0
        End If
    End Sub

End Class
End Namespace
