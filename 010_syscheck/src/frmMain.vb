''' <summary>
''' Fills the form's text boxes on load with the operating system version, the runtime version and
''' the file version of msvcrt.dll from the system directory, while the close button ends the
''' application.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtWindows.Text = Environment.OSVersion.ToString
        txtFramework.Text = Environment.Version.ToString
        txtVisualC.Text = GetVCVersion()
    End Sub

    Private Function GetVCVersion() As String
        Dim innerErr As System.Exception
        Dim Dir, fileinf As String
        Dim myFVI As FileVersionInfo
        Dir = Environment.SystemDirectory
        fileinf = "msvcrt.dll"
        Dim result As String = ""

        Try
            ' If the file is missing or unreadable, this throws and the text box shows "Error".
            myFVI = FileVersionInfo.GetVersionInfo(Dir & "\" & fileinf)
            With myFVI
                ' FileVersion can be Nothing when the file has no version resource; ToString then
                ' throws, which also yields "Error".
                result = .FileVersion.ToString
            End With
        Catch ex As Exception
            innerErr = ex
            result = "Error"
        End Try

        GetVCVersion = result
    End Function

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Application.Exit()
    End Sub
End Class
