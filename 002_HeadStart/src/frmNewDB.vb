Imports System.IO

''' <summary>
''' Copies the selected template .mdb into the library folder under a cleaned name. On success it
''' stores that name as the current database and sets NewDatabaseName.
''' </summary>
Public Class frmNewDB
    Public NewDatabaseName As String = ""

    Private sTemplateSource As String = ""
    Private sCurrentFileName As String = ""
    ''' <summary>
    ''' Set only when a template is selected. While it is empty, DoSave reports that the template
    ''' was not found.
    ''' </summary>
    Private sFullSourcePath As String = ""

    ' Characters not allowed in filenames
    Private rgPattern As String = "[\\/:\*\?""'<>|],."

    Private Sub frmNewDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Templates live inside the app folder (Templates subfolder)
        sTemplateSource = My.Application.Info.DirectoryPath & "\Templates\"

        If Not Directory.Exists(sTemplateSource) Then
            MessageBox.Show("Templates folder not found:" & vbCrLf & sTemplateSource,
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Return is still needed after Close so the template list is not filled.
            Me.Close()
            Return
        End If

        ' Fill template list
        ReadTemplates()
        ' Setting the index raises SelectedIndexChanged, which loads the description and sets
        ' sFullSourcePath. Create depends on that.
        If lstTemplates.Items.Count > 0 Then lstTemplates.SelectedIndex = 0
        lstTemplates.Focus()
    End Sub

    Private Sub ReadTemplates()
        ' The list comes from the .rtf files. A template .mdb with no .rtf beside it is never
        ' offered, and an .rtf with no .mdb only fails at Create.
        For Each file As String In Directory.GetFiles(sTemplateSource, "*.rtf")
            lstTemplates.Items.Add(Path.GetFileNameWithoutExtension(file))
        Next
    End Sub

    Private Sub lstTemplates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTemplates.SelectedIndexChanged
        If lstTemplates.SelectedIndex >= 0 Then
            sCurrentFileName = lstTemplates.Items(lstTemplates.SelectedIndex).ToString
            DoLoadAbstract(sCurrentFileName)
        End If
    End Sub

    Private Sub DoLoadAbstract(myName As String)
        Dim sourceRTF As String = sTemplateSource & myName & ".rtf"
        sFullSourcePath = sTemplateSource & myName & ".mdb"
        If File.Exists(sourceRTF) Then
            rtfDescription.LoadFile(sourceRTF)
        Else
            rtfDescription.Text = "(No description available)"
        End If
    End Sub

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        DoSave()
    End Sub

    Private Sub DoSave()

        Dim sFileName, sDbPath As String

        ' Get name from textbox
        sFileName = Trim(txtTargetName.Text)
        If sFileName = "" Then
            MessageBox.Show("Please enter a database name.", "Name Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Check input for invalid characters and remove if found
        For Each c As Char In rgPattern
            ' The pattern is stripped one character at a time, not used as a regular expression.
            ' "My.Library, v2" becomes "MyLibrary v2".
            sFileName = sFileName.Replace(c, "")
        Next
        'check again that name is not blank, if so reset to "MyLibrary"
        If sFileName = "" Then
            ' The default name is put back but nothing is created, so the user must press Create
            ' again.
            txtTargetName.Text = "MyLibrary"
            Exit Sub
        Else
            txtTargetName.Text = sFileName 'restore user input without the error characters
        End If
        'check that directory (C:\AMPS\Database\4) exists and if not create it
        sDbPath = "C:\AMPS\database\4\"
        If Not Directory.Exists(sDbPath) Then
            Directory.CreateDirectory(sDbPath)
        End If
        'check that target file name exists
        Dim TargetName As String = sDbPath & sFileName & ".mdb"
        ' An existing library is never overwritten. File.Copy without overwrite would also throw
        ' below.
        If File.Exists(TargetName) Then
            MessageBox.Show("(" & sFileName & ")" & " already exists.",
                "Filename Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Check template file exists
        If Not File.Exists(sFullSourcePath) Then
            MessageBox.Show("Template file not found.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Create new database by copying the template
        Try
            File.Copy(sFullSourcePath, TargetName)
            NewDatabaseName = sFileName
            ' Save as current database in INI
            iniLibrary.SaveSetting("General", "Database", sFileName)
            ' The setting is written only after the copy succeeds.
            iniLibrary.Commit()
            ' The dialog closes only on full success. On an error it stays open for another try.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show("Error creating database:" & vbCrLf & ex.Message,
                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box. Enter fires Create through AcceptButton without leaving it,
    ''' which is why DoSave cleans the name again.
    ''' </summary>
    Private Sub txtTargetName_Validated(sender As Object, e As EventArgs) Handles txtTargetName.Validated
        Dim sName As String = txtTargetName.Text

        ' Remove illegal characters
        For Each c As Char In rgPattern
            sName = sName.Replace(c, "")
        Next

        If sName = "" Then
            txtTargetName.Text = "MyLibrary"
        ElseIf sName <> txtTargetName.Text Then
            txtTargetName.Text = sName
        End If
    End Sub
End Class
