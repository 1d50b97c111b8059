' Lets the user create a new database by copying a template .mdb from the Templates folder beside
' the executable into the database\4 folder under sRootPath. On load, the list box is filled with
' the names of the .rtf files in that folder. Selecting a name shows that file as the description
' and stores the matching .mdb path in sFullSourcePath, which DoSave later copies. The typed name
' has the characters in rgPattern stripped, both when the text box is validated and again at save.
' A successful copy sets NewDatabaseName, passes the name to frmMain.SaveActiveDatabase and sets
' DialogResult to OK.
Imports System.IO

Public Class frmNewDB

    Public NewDatabaseName As String = ""
    Private sTemplateSource As String = ""
    Private sCurrentFileName As String = ""
    Private sFullSourcePath As String = ""
    ''' <summary>
    ''' The string is walked one character at a time, and each character is removed wherever it
    ''' appears; it is never used as a regular expression.
    ''' </summary>
    Private rgPattern As String = "[\\/:\*\?""'<>|],."

    Private Sub frmNewDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        sTemplateSource = My.Application.Info.DirectoryPath & "\Templates\"

        ' Without the folder the form closes before any list is built.
        If Not Directory.Exists(sTemplateSource) Then
            MessageBox.Show("Templates folder not found:" & vbCrLf & _
                sTemplateSource, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Close()
            Return
        End If

        ReadTemplates()

        ' Setting the index raises SelectedIndexChanged, so the first template's description and
        ' source path are loaded at once.
        If lstTemplates.Items.Count > 0 Then
            lstTemplates.SelectedIndex = 0
        End If

        lstTemplates.Focus()
    End Sub

    Private Sub ReadTemplates()
        ' Only templates that have an .rtf description are listed; whether the .mdb beside it
        ' exists is not checked until DoSave.
        Dim files = Directory.GetFiles(sTemplateSource, "*.rtf")

        For Each sFileName In files
            lstTemplates.Items.Add(Path.GetFileNameWithoutExtension(sFileName))
        Next
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplates.SelectedIndexChanged
        If lstTemplates.SelectedIndex >= 0 Then
            sCurrentFileName = lstTemplates.Items(lstTemplates.SelectedIndex).ToString()
            DoLoadAbstract(sCurrentFileName)
        End If
    End Sub

    Private Sub DoLoadAbstract(myName As String)
        Dim sSourcePath As String = sTemplateSource & myName & ".rtf"
        ' sFullSourcePath stays empty if nothing was ever selected, in which case DoSave reports
        ' the template as not found.
        sFullSourcePath = sTemplateSource & myName & ".mdb"

        If File.Exists(sSourcePath) Then
            Try
                rtfDescription.LoadFile(sSourcePath)
            Catch
                rtfDescription.Text = "(No description available)"
            End Try
        Else
            rtfDescription.Text = "(No description available)"
        End If
    End Sub

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        DoSave()
    End Sub

    Private Sub DoSave()
        Dim sTargetName As String = Trim(txtTargetName.Text)

        If sTargetName = "" Then
            MessageBox.Show("Please enter a database name.", "Name Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' For example, "My.Songs?" becomes "MySongs".
        For Each c In rgPattern
            sTargetName = sTargetName.Replace(c, "")
        Next

        ' If nothing is left, the box is reset to the default name and nothing is saved; the user
        ' must click Create again.
        If sTargetName = "" Then
            txtTargetName.Text = "MyLibrary"
            Return
        End If

        txtTargetName.Text = sTargetName

        Dim sDestDir As String = sRootPath & "database\4\"
        If Not Directory.Exists(sDestDir) Then
            Directory.CreateDirectory(sDestDir)
        End If

        Dim sDestPath = sDestDir & sTargetName & ".mdb"

        ' An existing database is never overwritten.
        If File.Exists(sDestPath) Then
            MessageBox.Show("(" & sTargetName & ") already exists.", "Filename Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If Not File.Exists(sFullSourcePath) Then
            MessageBox.Show("Template file not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Try
            File.Copy(sFullSourcePath, sDestPath)
            ' Clears any attributes carried over from the template, such as read-only, so the new
            ' database can be written.
            File.SetAttributes(sDestPath, FileAttributes.Normal)

            NewDatabaseName = sTargetName
            frmMain.SaveActiveDatabase(sTargetName)

            DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MessageBox.Show("Error creating database:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same stripping as DoSave when focus leaves the box, and reassigns the text only
    ''' if it changed.
    ''' </summary>
    Private Sub txtTargetName_Validated(sender As Object, e As EventArgs) Handles txtTargetName.Validated
        Dim sTempName As String = txtTargetName.Text

        For Each c In rgPattern
            sTempName = sTempName.Replace(c, "")
        Next

        If sTempName = "" Then
            txtTargetName.Text = "MyLibrary"
            Return
        End If

        If sTempName <> txtTargetName.Text Then
            txtTargetName.Text = sTempName
        End If
    End Sub

End Class
