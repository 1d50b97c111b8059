' Lists the .mdb databases in database\4 under sRootPath and lets the user send one to the recycle
' bin. Each entry shows the name, a readable file size and the row count of its Songs table, which
' is read through the Jet OLE DB provider. The entry whose name matches CurrentDatabase, ignoring
' case, is preselected; otherwise the first entry is. After a delete the list is rebuilt from
' disk.
Imports System.IO
Imports System.Data.OleDb

Public Class frmRemoveDB

    Public CurrentDatabase As String = ""
    Public SelectedDatabase As String = ""

    Private Sub frmRemoveDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblCurrentName.Text = CurrentDatabase
        PopulateDatabases()
    End Sub

    Private Sub PopulateDatabases()
        ' The folder is created if absent, so the GetFiles call below does not fail on a first
        ' run.
        Dim sDbDir As String = sRootPath & "database\4\"

        If Not Directory.Exists(sDbDir) Then
            Directory.CreateDirectory(sDbDir)
        End If

        lvDatabases.Items.Clear()

        Dim files = Directory.GetFiles(sDbDir, "*.mdb")

        For Each sPath In files
            Dim fInfo As New FileInfo(sPath)
            Dim sName = Path.GetFileNameWithoutExtension(sPath)
            Dim sSize = FormatFileSize(fInfo.Length)
            ' Each database is opened in turn, so load time grows with the number of files.
            Dim sRecords = GetRecordCount(sPath)

            Dim lvItem As New ListViewItem(sName)
            lvItem.SubItems.Add(sSize)
            lvItem.SubItems.Add(sRecords)

            lvDatabases.Items.Add(lvItem)

            If sName.ToLower() = CurrentDatabase.ToLower() Then
                lvItem.Selected = True
            End If
        Next

        ' Fallback used when no entry matched CurrentDatabase.
        If lvDatabases.Items.Count > 0 AndAlso lvDatabases.SelectedItems.Count = 0 Then
            lvDatabases.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' The thresholds are binary, with 1048576 = 1024 × 1024; for example, 5242880 gives "5.0 MB",
    ''' 2048 gives "2 KB" and 500 gives "500 B".
    ''' </summary>
    Private Function FormatFileSize(bytes As Long) As String
        If bytes >= 1048576 Then
            Return String.Format("{0:F1} MB", bytes / 1048576.0)
        ElseIf bytes >= 1024 Then
            Return String.Format("{0:F0} KB", bytes / 1024.0)
        Else
            Return bytes.ToString() & " B"
        End If
    End Function

    ''' <summary>
    ''' Any failure, such as a missing provider, a locked or damaged file or no Songs table, returns
    ''' "-" instead of raising, so one bad file does not stop the listing.
    ''' </summary>
    Private Function GetRecordCount(dbPath As String) As String
        Try
            Dim sConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath
            Using conn As New OleDbConnection(sConn)
                conn.Open()
                Using cmd As New OleDbCommand("SELECT COUNT(*) FROM [Songs]", conn)
                    Return cmd.ExecuteScalar().ToString()
                End Using
            End Using
        Catch ex As Exception
            Return "-"
        End Try
    End Function

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If lvDatabases.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a database.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Only the first selected item is acted on.
        Dim sSelectedName As String = lvDatabases.SelectedItems(0).Text

        If MessageBox.Show("Are you sure you want to delete the database """ & sSelectedName & """? This action cannot be undone.", _
            "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Yes Then
            Return
        End If

        ' The path is rebuilt from the listed name, matching the file found by PopulateDatabases.
        ' Path.Combine joins with the system's separator, which FileIO.DeleteFile needs to find the
        ' file's folder (Mono reads "\" as a letter of the name).
        Dim sPath = Path.Combine(sRootPath, "database", "4", sSelectedName & ".mdb")

        Try
            If File.Exists(sPath) Then
                ' The file goes to the recycle bin, and only error dialogs are shown to the user.
                FileIO.FileSystem.DeleteFile(sPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            End If

            ' The rebuild drops the removed entry, and selection falls back as described in
            ' PopulateDatabases.
            PopulateDatabases()

        Catch ex As Exception
            MessageBox.Show("Error deleting database: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
