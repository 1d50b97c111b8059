''' <summary>
''' Lets the user pick an .rtf template, shows its text, and copies the .mdb file with the same base
''' name into the database folder under a new name. Load fills the list and selects the first entry,
''' which raises the selection handler that loads the text and sets sFullSourcePath. Saving cleans
''' the typed name, refuses a name that already exists, copies the file, stores the name in the
''' registry and closes with OK.
''' </summary>
Public Class frmPickTemplate
    Dim sCurrentFileName As String = ""
    Dim sFullSourcePath As String = ""

    Private Sub lstTemplates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTemplates.SelectedIndexChanged
        sCurrentFileName = lstTemplates.Items(lstTemplates.SelectedIndex)
        DoLoadAbstract(sCurrentFileName)
    End Sub

    Private Sub frmPickTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadTemplates()
        lstTemplates.SelectedIndex = 0
        lstTemplates.Focus()
    End Sub

    Private Sub ReadTemplates()
        For Each sName As String In My.Computer.FileSystem.GetFiles _
            (sTemplateSource, FileIO.SearchOption.SearchTopLevelOnly, "*.rtf")

            lstTemplates.Items.Add(TrimFSOName(sName))
        Next
    End Sub


    Private Sub DoLoadAbstract(ByVal myName As String)

        Dim sFileToOpen As String = sTemplateSource & myName & ".rtf"
        ' The database sits beside the text file, so "Sales" gives Sales.rtf and Sales.mdb.
        sFullSourcePath = sTemplateSource & myName & ".mdb"

        RichText.LoadFile(sFileToOpen)

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        DoSave()
    End Sub

    Private Sub DoSave()
        Dim bSaveFile As Boolean = False
        Dim targetFileName As String
        Dim sTarget As String

        ' Runs the cleanup directly so the name is cleaned before it is used.
        txtTargetName_Validated(txtTargetName, EventArgs.Empty)
        sTarget = Trim(txtTargetName.Text)
        ' Reached when the cleaned name is only whitespace.
        If sTarget = "" Then Exit Sub

        targetFileName = sRootPath & "database\4\" & sTarget & ".mdb"

        If System.IO.File.Exists(sRootPath & "database\4\" & sTarget & ".mdb") Then
            MsgBox("(" & sTarget & ") Filename already exists", MsgBoxStyle.OkOnly, "Filename error")
            Exit Sub
        End If

        Try
            System.IO.File.Copy(sFullSourcePath, targetFileName)
            ' Set after the copy, so a registry failure shows no message and the dialog still
            ' returns OK.
            bSaveFile = True
            fnSaveRegKey(enRegRoot.HKEY_LOCAL_MACHINE, _
                "SOFTWARE\SYMEDOR\AMPS4\General", "Database", sTarget)
        Catch ex As Exception
            If Not bSaveFile Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Save error")
        End Try

        If bSaveFile Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub txtTargetName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTargetName.Validated
        Dim sTemp As String = txtTargetName.Text

        ' Strips every character in rgPattern from the typed name.
        For Each c As Char In rgPattern
            sTemp = Replace(sTemp, c, "")
        Next

        ' The fallback name is used when nothing is left after stripping.
        If sTemp = "" Then sTemp = "MyLibrary"
        If sTemp <> txtTargetName.Text Then
            txtTargetName.Text = sTemp
        End If
    End Sub

End Class
