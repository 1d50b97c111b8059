''' <summary>
''' Collects a folder path and two display names in a modal dialog, letting the user pick the folder
''' with a folder browser that fills in blank names from the chosen folder. Save trims and validates
''' the path and the first name, copies the results into the public fields and sets DialogResult to
''' OK; the caller reads PathValue, PathName and PathName2 only after ShowDialog returns OK. An
''' empty second name falls back to the first.
''' </summary>
Public Class frmAddPath
    Public PathValue As String = ""
    Public PathName As String = ""
    Public PathName2 As String = ""

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using oBrowser As New FolderBrowserDialog
            oBrowser.Description = "Select a music folder"
            oBrowser.ShowNewFolderButton = True

            'set initial path if one exists
            If txtPath.Text <> "" AndAlso IO.Directory.Exists(txtPath.Text) Then
                ' The browser opens at the typed folder only when it exists, so a mistyped path
                ' simply opens the default location.
                oBrowser.SelectedPath = txtPath.Text
            End If

            If oBrowser.ShowDialog(Me) = DialogResult.OK Then
                txtPath.Text = oBrowser.SelectedPath

                'if name is empty, suggest folder name
                If txtName.Text = "" Then
                    Dim sFolderName As String = IO.Path.GetFileName(oBrowser.SelectedPath)
                    ' GetFileName returns an empty string for a drive root such as "C:\", so the
                    ' whole selected path is used as the name instead.
                    If sFolderName = "" Then sFolderName = oBrowser.SelectedPath
                    ' Long folder names are cut to their first 50 characters, so a 60-character
                    ' name keeps characters 0 to 49.
                    If sFolderName.Length > 50 Then sFolderName = sFolderName.Substring(0, 50)
                    txtName.Text = sFolderName
                End If

                'if name2 is empty, copy name1
                If txtName2.Text = "" Then
                    ' This runs after the first name is filled in, so it also copies a
                    ' just-suggested folder name.
                    txtName2.Text = txtName.Text
                End If
            End If
        End Using
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        'validate
        If Trim(txtPath.Text) = "" Then
            MessageBox.Show("Please enter a folder path.", "Path Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtPath.Focus()
            Exit Sub
        End If

        If Trim(txtName.Text) = "" Then
            MessageBox.Show("Please enter a name.", "Name Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtName.Focus()
            Exit Sub
        End If

        PathValue = Trim(txtPath.Text)
        PathName = Trim(txtName.Text)
        PathName2 = Trim(txtName2.Text)

        If PathName2 = "" Then
            PathName2 = PathName
        End If

        ' Setting DialogResult closes the modal form and returns OK to ShowDialog; each failed
        ' check exits before this line, so the dialog stays open for correction.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
