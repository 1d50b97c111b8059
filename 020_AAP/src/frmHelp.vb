''' <summary>
''' Shows local HTML help pages from an aap-help folder beside the executable in an embedded
''' browser, and closes as soon as the form loses focus. Links to http or https addresses are
''' cancelled inside the form and opened outside it by the system shell.
''' </summary>
Public Class frmHelp


    Private Sub frmHelp_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Public Sub LoadPage(pageName As String)
        Try
            Dim helpFolder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "aap-help")
            Dim fullPath As String = IO.Path.Combine(helpFolder, pageName)

            ' A missing file produces a generated page that names the full expected path, instead
            ' of a browser error.
            If IO.File.Exists(fullPath) Then
                WebBrowser1.Navigate(fullPath)
            Else
                WebBrowser1.DocumentText = "<html><body><h1>Help page not found</h1><p>Expected to find: " & fullPath & "</p></body></html>"
            End If
        Catch ex As Exception
            ' Any exception raised while building the path or navigating is shown in the browser
            ' rather than passed to the caller.
            WebBrowser1.DocumentText = "<html><body><h1>Error loading help page</h1><p>" & ex.Message & "</p></body></html>"
        End Try
    End Sub

    Private Sub WebBrowser1_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        If e.Url IsNot Nothing Then
            If e.Url.Scheme = "http" OrElse e.Url.Scheme = "https" Then
                ' Cancelling keeps the current help page in place. UseShellExecute is needed so a
                ' URL string launches its default handler.
                e.Cancel = True
                Dim psi As New ProcessStartInfo(e.Url.ToString()) With {
                .UseShellExecute = True
                }
                Process.Start(psi)
            End If
        End If
    End Sub

End Class
