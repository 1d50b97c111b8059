' Lists every .mdb file in a fixed folder, showing each one's name, size and a record count, and
' lets the user pick one. The caller sets CurrentDatabase before the form loads; loading shows it
' and preselects the matching row, or the first row if nothing matches. Choosing a row with the
' Select button or a double-click stores the row's name, without extension, in SelectedDatabase
' and returns DialogResult.OK.
Imports System.IO
Imports System.Data.OleDb

Public Class frmChangeDB
    ''' <summary>
    ''' Set by the caller before showing the form; compared with file names without extension,
    ''' ignoring case.
    ''' </summary>
    Public CurrentDatabase As String = ""
    Public SelectedDatabase As String = ""

    Private Sub frmChangeDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblCurrentName.Text = CurrentDatabase
        PopulateDatabases()
    End Sub

    Private Sub PopulateDatabases()
        ' The folder is created if missing, so a fresh install shows an empty list instead of
        ' failing.
        Dim dbPath As String = "C:\AMPS\database\4\"

        ' Create folder if it doesn't exist
        If Not Directory.Exists(dbPath) Then
            Directory.CreateDirectory(dbPath)
        End If

        lvDatabases.Items.Clear()

        For Each file As String In Directory.GetFiles(dbPath, "*.mdb")
            Dim info As New FileInfo(file)
            Dim dbName As String = Path.GetFileNameWithoutExtension(file)
            Dim sSize As String = FormatFileSize(info.Length)
            Dim sRecords As String = GetRecordCount(file)

            Dim item As New ListViewItem(dbName)
            item.SubItems.Add(sSize)
            item.SubItems.Add(sRecords)

            lvDatabases.Items.Add(item)

            If dbName.ToLower() = CurrentDatabase.ToLower() Then
                item.Selected = True
            End If
        Next

        ' Ensure something is selected
        If lvDatabases.Items.Count > 0 AndAlso lvDatabases.SelectedItems.Count = 0 Then
            lvDatabases.Items(0).Selected = True
        End If
    End Sub

    Private Function FormatFileSize(bytes As Long) As String
        ' Worked example: 1,572,864 bytes gives "1.5 MB", 3,000 bytes gives "3 KB" and 500 bytes
        ' gives "500 B".
        If bytes >= 1048576 Then
            Return String.Format("{0:F1} MB", bytes / 1048576.0)
        ElseIf bytes >= 1024 Then
            Return String.Format("{0:F0} KB", bytes / 1024.0)
        Else
            Return bytes.ToString() & " B"
        End If
    End Function

    Private Function GetRecordCount(dbPath As String) As String
        Try
            Dim sConnect As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath
            Using dbConnection As New OleDbConnection(sConnect)
                dbConnection.Open()
                ' The "TABLE" restriction returns only user tables, leaving out system tables and
                ' views.
                Dim schemaTable As DataTable = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                If schemaTable IsNot Nothing AndAlso schemaTable.Rows.Count > 0 Then
                    ' Look for "Songs" table, fall back to first user table
                    Dim sTableName As String = ""
                    For Each row As DataRow In schemaTable.Rows
                        Dim sName As String = row("TABLE_NAME").ToString()
                        If sName.Equals("Songs", StringComparison.OrdinalIgnoreCase) Then
                            sTableName = sName
                            Exit For
                        End If
                    Next
                    ' Second pass: any table whose name contains "song", in any case.
                    If sTableName = "" Then
                        For Each row As DataRow In schemaTable.Rows
                            Dim sName As String = row("TABLE_NAME").ToString()
                            If sName.ToLower().Contains("song") Then
                                sTableName = sName
                                Exit For
                            End If
                        Next
                    End If
                    If sTableName = "" Then
                        ' Last resort: the first user table in schema order.
                        sTableName = schemaTable.Rows(0)("TABLE_NAME").ToString()
                    End If
                    Using cmd As New OleDbCommand("SELECT COUNT(*) FROM [" & sTableName & "]", dbConnection)
                        Return cmd.ExecuteScalar().ToString()
                    End Using
                End If
            End Using
        Catch ex As Exception
            ' Silently handle any database errors
        End Try
        ' Reached when the file cannot be opened, has no user tables or the count query throws.
        Return "-"
    End Function

    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        If lvDatabases.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a database.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        SelectedDatabase = lvDatabases.SelectedItems(0).Text
        ' Setting DialogResult closes the form when it is shown modally.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub lvDatabases_DoubleClick(sender As Object, e As EventArgs) Handles lvDatabases.DoubleClick
        ' Unlike the Select button, a double-click with nothing selected does nothing and shows no
        ' message.
        If lvDatabases.SelectedItems.Count > 0 Then
            SelectedDatabase = lvDatabases.SelectedItems(0).Text
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
