' Edits the MusicPaths table of an Access database named by DatabaseName, which the caller must
' set before the form loads because Load builds the file path and Jet connection string from it.
' LoadPaths fills the list view with one item per row in zOrder order, showing name and path and
' keeping the row ID in the item's Tag. The add and remove handlers each open their own
' short-lived connection, change the table, and then call LoadPaths so the list matches the table
' again. Adding gets its input from frmAddPath, rejects a path already in the list, and appends
' the new row after the highest zOrder.
Imports System.Data.OleDb

Public Class frmEditPaths
    Public DatabaseName As String = ""
    Private sDbPath As String = ""
    Private sConnStr As String = ""

    Private Sub frmEditPaths_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        sDbPath = "C:\AMPS\database\4\" & DatabaseName & ".mdb"
        sConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDbPath
        LoadPaths()
    End Sub

    Private Sub LoadPaths()
        lvPaths.Items.Clear()

        Try
            Using dbConn As New OleDbConnection(sConnStr)
                dbConn.Open()
                Using dbCmd As New OleDbCommand("SELECT ID, Name, Path FROM MusicPaths ORDER BY zOrder", dbConn)
                    Using dbRdr As OleDbDataReader = dbCmd.ExecuteReader()
                        While dbRdr.Read
                            Dim sName As String = dbRdr("Name").ToString
                            Dim sPath As String = dbRdr("Path").ToString
                            Dim lID As Integer = CInt(dbRdr("ID"))

                            Dim oItem As New ListViewItem(sName)
                            oItem.SubItems.Add(sPath)
                            ' Keeping the ID in Tag lets cmdRemove delete by key rather than by
                            ' the displayed text, which may repeat.
                            oItem.Tag = lID

                            lvPaths.Items.Add(oItem)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The list was cleared before the query, so after an error it holds only the rows read
            ' before the failure.
            MessageBox.Show("Error reading music paths:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim frmAddPath As New frmAddPath

        If frmAddPath.ShowDialog(Me) = DialogResult.OK Then
            'check for duplicate path
            For Each oItem As ListViewItem In lvPaths.Items
                ' The duplicate check runs against the loaded list, not the database, and ignores
                ' case, so "D:\Music" matches "d:\music".
                If oItem.SubItems(1).Text.ToLower = frmAddPath.PathValue.ToLower Then
                    MessageBox.Show("This path is already defined.", "Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The dialog is disposed here because this early exit skips the Dispose at the
                    ' end of the method.
                    frmAddPath.Dispose()
                    Exit Sub
                End If
            Next

            'get next order number
            Dim lOrder As Integer = lvPaths.Items.Count

            Try
                Using dbConn As New OleDbConnection(sConnStr)
                    dbConn.Open()
                    Using dbMax As New OleDbCommand("SELECT MAX(zOrder) FROM MusicPaths", dbConn)
                        Dim oMax As Object = dbMax.ExecuteScalar()
                        ' MAX on an empty table returns DBNull, so lOrder keeps the list count,
                        ' which is 0 when no rows are loaded.
                        If oMax IsNot Nothing AndAlso Not IsDBNull(oMax) Then lOrder = CInt(oMax) + 1
                    End Using
                    ' OleDb binds parameters by position, not by name, so the AddWithValue calls
                    ' below must stay in the same order as the placeholders in the SQL.
                    Using dbCmd As New OleDbCommand("INSERT INTO MusicPaths (Name, AltLangName, Path, zOrder) VALUES (@name, @alt, @path, @order)", dbConn)
                        dbCmd.Parameters.AddWithValue("@name", frmAddPath.PathName)
                        dbCmd.Parameters.AddWithValue("@alt", frmAddPath.PathName2)
                        dbCmd.Parameters.AddWithValue("@path", frmAddPath.PathValue)
                        ' Order is one past the highest stored zOrder, so the new row sorts
                        ' last.
                        dbCmd.Parameters.AddWithValue("@order", lOrder)
                        dbCmd.ExecuteNonQuery()
                    End Using
                End Using

                ' Reloading shows the new row in its sorted place and refreshes the list that the
                ' next duplicate check reads.
                LoadPaths()
            Catch ex As Exception
                MessageBox.Show("Error adding path:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        frmAddPath.Dispose()
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        If lvPaths.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select a path to remove.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Only the first selected item is removed, even if several are selected.
        Dim oItem As ListViewItem = lvPaths.SelectedItems(0)
        Dim lID As Integer = CInt(oItem.Tag)
        Dim sPath As String = oItem.SubItems(1).Text

        If MessageBox.Show("Remove this path?" & vbCrLf & vbCrLf & sPath, "Confirm Remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                Using dbConn As New OleDbConnection(sConnStr)
                    dbConn.Open()
                    Using dbCmd As New OleDbCommand("DELETE FROM MusicPaths WHERE ID = @id", dbConn)
                        ' The ID comes from the item's Tag, set in LoadPaths.
                        dbCmd.Parameters.AddWithValue("@id", lID)
                        dbCmd.ExecuteNonQuery()
                    End Using
                End Using

                LoadPaths()
            Catch ex As Exception
                MessageBox.Show("Error removing path:" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
