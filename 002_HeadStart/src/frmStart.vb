' Serves as a start-up screen for choosing the active database and setting options before
' launching AMPS4.exe. On load it requires a Templates folder beside the executable, closing the
' form if there is none. It then prepares the settings, shows the active database and whether its
' file exists, and loads two option checkboxes. The bLoading flag stays True through loading, so
' the checkbox handlers do not write back the values being loaded. The database dialogs change the
' stored name and then re-read it into the label, and the launch buttons start AMPS4.exe and close
' this form.
Imports System.IO

Public Class frmStart
    ' Purpose: prevent weird error handling when loading the form
    Dim bLoading As Boolean = True

    Private Sub frmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting Checked in LoadSystemSettings raises CheckedChanged, and this flag makes those
        ' handlers exit instead of saving the value just read.
        bLoading = True

        ' Verify that Templates folder exists in the Head Start directory
        Dim sTemplatesPath As String = My.Application.Info.DirectoryPath & "\Templates\"
        If Not Directory.Exists(sTemplatesPath) Then
            MessageBox.Show("The Templates directory was not found:" & vbCrLf & vbCrLf &
                sTemplatesPath & vbCrLf & vbCrLf &
                "HeadStart cannot continue.",
                "Missing Templates",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error
            )

            ' Exit Sub skips all later setup, so bLoading stays True while the form closes.
            Me.Close()
            Exit Sub
        End If

        ' If settings files don't exist, create them
        Call InitializeSettings()

        ' Set label to current active database
        Call LoadActiveDatabase()

        Call LoadSystemSettings()

        ' Only after this point do checkbox clicks save to the settings.
        bLoading = False

    End Sub

    Private Sub cmdLanguageEN_Click(sender As Object, e As EventArgs) Handles cmdLanguageEN.Click
        sLang = "EN"
        Call DisplayLanguage(sLang)
    End Sub

    Private Sub cmdLanguageHE_Click(sender As Object, e As EventArgs) Handles cmdLanguageHE.Click
        sLang = "HE"
        Call DisplayLanguage(sLang)
    End Sub

    ''' <summary>
    ''' Changes only the layout direction: "HE" gives right-to-left, and any other value, "EN"
    ''' included, gives left-to-right.
    ''' </summary>
    Private Sub DisplayLanguage(sTarget As String)
        Select Case sTarget
            Case "HE"
                Me.RightToLeft = RightToLeft.Yes
            Case Else
                Me.RightToLeft = RightToLeft.No
        End Select

    End Sub

    Private Sub LoadActiveDatabase()
        ' Falls back to "MyLibrary" when no name is stored, so the check below looks for
        ' C:\AMPS\database\4\MyLibrary.mdb.
        Dim sDatabaseName As String = iniLibrary.GetSetting("General", "Database", "MyLibrary")
        lblDatabaseName.Text = sDatabaseName

        ' Check if database exists
        Dim bDatabaseExists As Boolean = False
        bDatabaseExists = File.Exists("C:\AMPS\database\4\" & sDatabaseName & ".mdb")
        If bDatabaseExists = True Then
            ' Database file found
            lblDatabaseName.ForeColor = Color.Black
            lblDatabaseMissing.Visible = False
        Else
            ' Database file missing
            lblDatabaseName.ForeColor = Color.Red
            lblDatabaseMissing.Visible = True
        End If

        ' Enable the Music Location options if there is a database
        lblMusicPaths.Enabled = bDatabaseExists
        cmdEditPaths.Enabled = bDatabaseExists

    End Sub

    Private Sub cmdChangeDB_Click(sender As Object, e As EventArgs) Handles cmdChangeDB.Click
        ' Open form to select an existing database
        Dim frmChange As New frmChangeDB
        frmChange.CurrentDatabase = lblDatabaseName.Text
        If frmChange.ShowDialog(Me) = DialogResult.OK Then
            ' Save new database name
            iniLibrary.SaveSetting("General", "Database", frmChange.SelectedDatabase)
            ' Commit runs before the reload below, so the label shows the newly saved name.
            iniLibrary.Commit()

            ' Reload the database name to the label
            Call LoadActiveDatabase()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so SelectedDatabase is read
        ' first and the form is freed here.
        frmChange.Dispose()

    End Sub

    Private Sub cmdNewDb_Click(sender As Object, e As EventArgs) Handles cmdNewDb.Click
        ' Open form for entering new database name

        Dim frmAdd As New frmNewDB
        ' This handler saves no setting; after OK it only re-reads whatever name is now stored.
        If frmAdd.ShowDialog(Me) = DialogResult.OK Then

            ' Reload the new database name to the label
            Call LoadActiveDatabase()
        End If
        frmAdd.Dispose()

    End Sub

    Private Sub cmdEditPaths_Click(sender As Object, e As EventArgs) Handles cmdEditPaths.Click
        Dim frm As New frmEditPaths
        frm.DatabaseName = lblDatabaseName.Text

        frm.ShowDialog(Me)
        frm.Dispose()

    End Sub

    ' SYSTEM SETTINGS

    Private Sub LoadSystemSettings()
        ' Multi-language
        Dim nSetting As Double = Val(iniSettings.GetSetting("Options", "MultiLanguage", "0"))
        ' Val gives 0 for non-numeric text, and CBool treats any nonzero value as True, so a
        ' stored "2" also checks the box.
        Dim bSetting As Boolean = CBool(nSetting)
        chkMultiLanguage.Checked = bSetting

        ' VMM display settings
        nSetting = Val(iniSettings.GetSetting("Options", "UseVMM", "0"))
        bSetting = CBool(nSetting)
        chkVMM.Checked = bSetting

    End Sub

    Private Sub chkMultiLanguage_CheckedChanged(sender As Object, e As EventArgs) Handles chkMultiLanguage.CheckedChanged
        If bLoading = True Then Exit Sub

        If chkMultiLanguage.Checked = True Then
            ' Saved as "1" or "0" so that the Val and CBool reading in LoadSystemSettings gets the
            ' same state back.
            iniSettings.SaveSetting("Options", "MultiLanguage", "1")
        Else
            iniSettings.SaveSetting("Options", "MultiLanguage", "0")
        End If
        iniSettings.Commit()

    End Sub

    Private Sub chkVMM_CheckedChanged(sender As Object, e As EventArgs) Handles chkVMM.CheckedChanged
        If bLoading = True Then Exit Sub

        If chkVMM.Checked = True Then
            iniSettings.SaveSetting("Options", "UseVMM", "1")
        Else
            iniSettings.SaveSetting("Options", "UseVMM", "0")
        End If
        iniSettings.Commit()

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()

    End Sub

    Private Sub cmdLaunchAMPS_Click(sender As Object, e As EventArgs) Handles cmdLaunchAMPS.Click
        Try
            ' Shell throws if AMPS4.exe cannot be found, so the form closes only after a
            ' successful start.
            Shell("AMPS4.exe", AppWinStyle.NormalFocus)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Could not launch AMPS4.exe: " & ex.Message,
                "Launch Error",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error
            )
        End Try

    End Sub

    Private Sub cmdLaunchAMPSSkip_Click(sender As Object, e As EventArgs) Handles cmdLaunchAMPSSkip.Click
        Try
            ' Same launch as above, with the /skipvmm argument added to the command line.
            Shell("AMPS4.exe /skipvmm", AppWinStyle.NormalFocus)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Could not launch AMPS4.exe: " & ex.Message,
                "Launch Error",
                MessageBoxButtons.OK,
                MessageBoxIcon.Error
            )
        End Try

    End Sub

End Class
