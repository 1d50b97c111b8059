' Main window of a database manager. On load it reads the active library name from an XML settings
' file and resolves it to an .mdb file under the root path, then shows that file's row count, size
' and modified time, or shows a warning if the file is missing. When even the fallback library is
' missing, it runs a first-run sequence: a notice dialog, then a new-database dialog. Menus and
' buttons open child dialogs that choose, create or remove databases, and the active library is
' re-read afterwards. Other buttons compact the active file in place, or launch the main
' application and then end this process.
Option Explicit On

Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms

Public Class frmMain
    ''' <summary>
    ''' Set only by GetActiveLibrary: True when neither the configured nor the fallback database
    ''' file exists. It is read once by the load handler to decide whether to run the first-run
    ''' sequence.
    ''' </summary>
    Dim bFirstRun As Boolean = False
    ''' <summary>
    ''' Replaced in the load handler by an instance bound to the settings file. Every later read and
    ''' save goes through that instance.
    ''' </summary>
    Public iniLibrary As New XMLINI


    ''' <summary>
    ''' End stops the program at once, so form closing events do not run.
    ''' </summary>
    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        End
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        mnuEditRemove.Enabled = True

        ' get settings file.
        iniLibrary = New XMLINI("C:\AMPS\xml\SettingsLibrary.xml")
        ' The root path must be set before GetActiveLibrary, which builds the database path from
        ' it.
        GetActiveRootPath()
        GetActiveSourcePath()

        ' check connected database
        GetActiveLibrary()

        ' Initial Setup
        If bFirstRun Then
            DoFirstRun()
        End If

    End Sub

    Private Sub GetActiveSourcePath()
        sTemplateSource = My.Application.Info.DirectoryPath
        sTemplateSource += "\templates\"
    End Sub

    Private Sub GetActiveRootPath()
        sRootPath = "C:\AMPS\"
    End Sub

    Private Sub GetActiveLibrary()

        ' Falls back to "MyLibrary" when no setting exists. For example, a setting of "Jazz"
        ' resolves to C:\AMPS\database\4\Jazz.mdb.
        Dim sActiveDB As String = iniLibrary.GetSetting("General", "Database", "MyLibrary")
        Dim sActivePath As String = sRootPath & "database\4\" & sActiveDB & ".mdb"

        ' Verify the database file exists before attempting to open a connection
        If Not File.Exists(sActivePath) Then
            ' The comparison ignores case. If the configured name is already MyLibrary, nothing is
            ' saved and the path stays as it is. Otherwise the setting is rewritten so the next
            ' start uses MyLibrary directly.
            If Not sActiveDB.ToLower = "mylibrary" Then
                sActiveDB = "MyLibrary"
                sActivePath = sRootPath & "database\4\" & sActiveDB & ".mdb"
                SaveActiveDatabase(sActiveDB)
            End If
        End If

        ' This is checked again because the fallback path may also be missing, which is the
        ' first-run case.
        If File.Exists(sActivePath) Then
            lblWarning.Visible = False
            Dim fInfo As New FileInfo(sActivePath)
            Dim sDbSize As String = FormatFileSize(fInfo.Length)
            ' GetRecordCount returns "-" when the count fails, so the label is still filled.
            Dim sRecCount As String = GetRecordCount(sActivePath)
            Dim sDbModified As String = fInfo.LastWriteTime.ToString("g")
            lblDataInfo.Text =
                $"Rows: {sRecCount}" & vbCrLf &
                $"Size: {sDbSize}" & vbCrLf &
                $"Modified: {sDbModified}"
            lblDataInfo.Visible = True
            bFirstRun = False
        Else
            ' active db does not exist.
            lblWarning.Text = "Warning: Active database file not found."
            lblWarning.Visible = True
            lblDataInfo.Visible = False
            bFirstRun = True
        End If

        ' show the db in the textbox.
        txtActive.Text = sActiveDB

    End Sub

    ''' <summary>
    ''' Returns the result of Commit, or False after showing the error message.
    ''' </summary>
    Public Function SaveActiveDatabase(sName As String) As Boolean
        ' save the active database setting.
        Try
            iniLibrary.SaveSetting("General", "Database", sName)
            ' Creates the settings folder before Commit writes the file. The folder is the same
            ' one the load handler reads from.
            Directory.CreateDirectory("C:\AMPS\xml")
            Return iniLibrary.Commit
        Catch ex As Exception
            MessageBox.Show("Could not save the active database setting:" & vbCrLf & ex.Message, "Settings Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' The results of both dialogs are ignored, and the library is re-read whether or not a
    ''' database was created.
    ''' </summary>
    Private Sub DoFirstRun()

        Dim frmFirstRun1 As New frmNotify1
        frmFirstRun1.ShowDialog()
        frmFirstRun1.Dispose()

        Dim frmFirstRun2 As New frmNewDB
        frmFirstRun2.ShowDialog()
        frmFirstRun2.Dispose()

        RefreshLibraries()

    End Sub

    Private Sub RefreshLibraries()
        GetActiveLibrary()
    End Sub


    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click

        Dim frmAbout As New frmAbout

        frmAbout.ShowDialog()

        frmAbout.Dispose()

    End Sub

    ''' <summary>
    ''' The active library is re-read even if the dialog was cancelled. If the active file was
    ''' removed, GetActiveLibrary applies its MyLibrary fallback and warning.
    ''' </summary>
    Private Sub mnuEditRemove_Click(sender As Object, e As EventArgs) Handles mnuEditRemove.Click
        Dim removeForm As New frmRemoveDB()
        removeForm.CurrentDatabase = txtActive.Text
        removeForm.ShowDialog(Me)
        removeForm.Dispose()
        GetActiveLibrary()
    End Sub

    Private Sub mnuEditCreate_Click(sender As Object, e As EventArgs) Handles mnuEditCreate.Click

        Dim newDbForm As New frmNewDB()
        If newDbForm.ShowDialog(Me) = DialogResult.OK Then
            RefreshLibraries()
        End If

        newDbForm.Dispose()

    End Sub

    ''' <summary>
    ''' The selection is saved and shown only when the dialog returns OK.
    ''' </summary>
    Private Sub cmdChangeDB_Click(sender As Object, e As EventArgs) Handles cmdChangeDB.Click

        Dim changeLibForm As New frmChangeDB
        changeLibForm.CurrentDatabase = txtActive.Text
        If changeLibForm.ShowDialog(Me) = DialogResult.OK Then
            SaveActiveDatabase(changeLibForm.SelectedDatabase)
            GetActiveLibrary()
        End If
        changeLibForm.Dispose()

    End Sub


    Private Sub cmdNewDb_Click(sender As Object, e As EventArgs) Handles cmdNewDb.Click
        Dim newDbForm As New frmNewDB()
        If newDbForm.ShowDialog(Me) = DialogResult.OK Then
            GetActiveLibrary()
        End If
        newDbForm.Dispose()
    End Sub

    Private Sub cmdLaunch_Click(sender As Object, e As EventArgs) Handles cmdLaunch.Click
        DoLaunchAmps()
    End Sub

    ''' <summary>
    ''' The form is disabled while it polls every 200 ms for up to 15 seconds, and DoEvents keeps
    ''' the window painting. For example, a process that exits after 3 seconds ends the wait after
    ''' about 15 polls. After the start attempt, End runs even if the start failed.
    ''' </summary>
    Private Sub DoLaunchAmps()
        Dim appPath As String = My.Application.Info.DirectoryPath & "\AMPS4.exe"
        Dim timeout As DateTime = DateTime.Now.AddSeconds(15)
        ' Wait for any running AMPS process to exit (up to 15 seconds)
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        While IsAmpsRunning() AndAlso DateTime.Now < timeout
            Application.DoEvents()
            Thread.Sleep(200)
        End While
        Me.Cursor = Cursors.Default
        Me.Enabled = True

        If IsAmpsRunning() Then
            MessageBox.Show("AMPS is still running." & vbCrLf & vbCrLf & "Close AMPS, then click Launch again.",
                            "AMPS Running", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            Process.Start(appPath)
        Catch ex As Exception
            MsgBox("Could not launch AMPS4.exe", MsgBoxStyle.OkOnly, "Error")
        End Try
        End

    End Sub

    ''' <summary>
    ''' Only processes in the current session count. If reading a process's properties throws, that
    ''' process is treated as running, so launching waits rather than risking a second instance.
    ''' Each process object is disposed after it is checked.
    ''' </summary>
    Private Function IsAmpsRunning() As Boolean
        Dim currentSessionId As Integer = Process.GetCurrentProcess().SessionId
        Dim isRunning As Boolean = False
        For Each proc As Process In Process.GetProcessesByName("AMPS4")
            Try
                If proc.SessionId = currentSessionId AndAlso Not proc.HasExited Then isRunning = True
            Catch
                isRunning = True
            End Try
            proc.Dispose()
        Next
        Return isRunning
    End Function

    ''' <summary>
    ''' For example, 1572864 bytes gives "1.5 MB", 2048 gives "2 KB" because F0 rounds to whole
    ''' numbers, and 500 gives "500 B".
    ''' </summary>
    Private Function FormatFileSize(bytes As Long) As String
        If bytes >= 1048576 Then
            Return $"{bytes / 1048576.0:F1} MB"
        ElseIf bytes >= 1024 Then
            Return $"{bytes / 1024.0:F0} KB"
        Else
            Return $"{bytes} B"
        End If
    End Function

    ''' <summary>
    ''' Counts rows in the Songs table through the Jet provider. Any failure, such as a missing
    ''' table or a locked file, yields "-".
    ''' </summary>
    Private Function GetRecordCount(dbPath As String) As String
        Try
            Dim connString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath
            Using conn As New OleDbConnection(connString)
                conn.Open()
                Using cmd As New OleDbCommand("SELECT COUNT(*) FROM [Songs]", conn)
                    Return cmd.ExecuteScalar().ToString
                End Using
            End Using
        Catch ex As Exception
        End Try
        Return "-"
    End Function

    Private Sub cmdRepair_Click(sender As Object, e As EventArgs) Handles cmdRepair.Click
        Dim dbName As String = txtActive.Text
        If String.IsNullOrEmpty(dbName) Then Exit Sub

        Dim dbPath As String = sRootPath & "database\4\" & dbName & ".mdb"
        If Not File.Exists(dbPath) Then Exit Sub

        ' Jet keeps a .ldb lock file beside an open database. If deleting it fails, another
        ' process still holds the database open, so the compact is abandoned.
        Dim lockPath As String = Path.ChangeExtension(dbPath, ".ldb")
        If File.Exists(lockPath) Then
            Try
                File.Delete(lockPath)
            Catch
                MessageBox.Show("The database is in use. Close AMPS and try again.",
                                "Database In Use", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If

        Dim sTempPath As String = dbPath & ".compact.tmp"
        Dim sBackupPath As String = dbPath & ".compact.bak"

        Try
            Cursor = Cursors.WaitCursor

            ' The compacted copy is written to a new file, so a leftover temporary file from an
            ' earlier run is removed first.
            If File.Exists(sTempPath) Then File.Delete(sTempPath)

            Dim sSourceConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPath
            Dim sDestinationConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sTempPath

            ' The engine is created late-bound by its COM name. The original file is not touched
            ' until the compacted copy is complete.
            Dim dbEngine = CreateObject("JRO.JetEngine")
            dbEngine.CompactDatabase(sSourceConnection, sDestinationConnection)

            ' Replace moves the compacted file over the original and keeps the old original as a
            ' backup. The backup is deleted only after the swap succeeds.
            File.Replace(sTempPath, dbPath, sBackupPath)
            File.Delete(sBackupPath)

            MessageBox.Show("Compact and Repair completed successfully.",
                            "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            GetActiveLibrary()

        Catch ex As Exception
            Try
                ' Cleanup errors are swallowed so the original error is still reported.
                If File.Exists(sTempPath) Then File.Delete(sTempPath)
            Catch
            End Try

            Dim sMsg As String = "Error during Compact & Repair: " & ex.Message
            ' The backup location is reported only when the original is gone and a backup remains.
            If Not File.Exists(dbPath) AndAlso File.Exists(sBackupPath) Then
                sMsg &= vbCrLf & vbCrLf & "The original database was saved as:" & vbCrLf & sBackupPath
            End If
            MessageBox.Show(sMsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Closing ends the whole program in the same way as File, Exit.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        End
    End Sub

End Class
