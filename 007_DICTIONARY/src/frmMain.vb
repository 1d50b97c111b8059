' Edits a two-column dictionary of paired values in an iGrid and stores it as UTF-16 XML, with a
' header of document information and one Key element per row. DoLoadFile asks a chooser dialog for
' a file name, DoLoad parses that file into a list of WORD objects, and PrepareList copies the
' list into the grid. DoQuery then filters the rows against the find box. Edits, inserts and
' deletes act directly on the grid, and bDirty records unsaved changes so that DirtySave can
' prompt before a load, a new dictionary or exit. The form-level strings for name, usage, source,
' column captions, realm and file name are shared state: DoLoad or DoNewBook fills them, and
' DoSave writes them back out.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports TenTec.Windows.iGridLib

Public Class frmMain
    ''' <summary>
    ''' Holds "ENG" or "HEB" and selects the layout direction through DoSetLanguage.
    ''' </summary>
    Private sDisplayLanguage As String
    ''' <summary>
    ''' Number of entries in the dictionary, shown in the status strip and checked by DoPreview
    ''' before it opens.
    ''' </summary>
    Private iWordTotal As Integer = 0
    ''' <summary>
    ''' Number of rows left visible by the last DoQuery filter.
    ''' </summary>
    Private iWordCount As Integer = 0
    ''' <summary>
    ''' Written as the NameSpace attribute of the root element; DoSave resets it to "L" before
    ''' writing.
    ''' </summary>
    Private sRealm As String = "L"
    ''' <summary>
    ''' Set by a committed cell edit or a delete and cleared by DoSave; DirtySave reads it to decide
    ''' whether to prompt.
    ''' </summary>
    Public bDirty As Boolean = False
    Private sDictionaryName As String
    Private sUsage As String
    Private sSource As String
    ''' <summary>
    ''' sValue1 and sValue2 are the captions of the two grid columns, stored as Value1 and Value2 in
    ''' DocumentInformation.
    ''' </summary>
    Private sValue1 As String
    Private sValue2 As String
    Private sTimeStamp As String
    ''' <summary>
    ''' File name relative to sDocLoadPath; an empty value means no file was chosen.
    ''' </summary>
    Private sFileName As String
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "AMPS Dictionary Editor"
        CheckPaths()
        sbProgress.Visible = False
        PrepareGrid()
        ' Must come after PrepareGrid, because DoSetLanguage looks up the Value1 and Value2
        ' columns by key.
        sDisplayLanguage = "ENG"
        DoSetLanguage(sDisplayLanguage)
        ' Opens the local file chooser at startup; if it is cancelled, the grid stays empty and
        ' the editing controls are locked.
        DoLoadFile(False)
    End Sub
    ''' <summary>
    ''' Returns True only when there are unsaved changes and the user answers Yes; when nothing is
    ''' dirty, result keeps its default value, which matches no answer, so the function returns
    ''' False.
    ''' </summary>
    Private Function CheckSave() As Boolean
        Dim result As MsgBoxResult

        If bDirty Then
            result = MsgBox("Save current dictionary?", MsgBoxStyle.YesNoCancel, "Save Changes")
        End If

        If result = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub DoShutDown()
        Dim bOK As Boolean = False
        ' A False result means the user cancelled the save prompt, so the application keeps
        ' running; otherwise End stops it at once.
        If Not DirtySave() Then
            Exit Sub
        End If
        End
    End Sub
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        DoShutDown()
    End Sub
    Private Sub mnuLangEng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangEng.Click
        sDisplayLanguage = "ENG"
        DoSetLanguage(sDisplayLanguage)
    End Sub
    Private Sub mnuLangHeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangHeb.Click
        sDisplayLanguage = "HEB"
        DoSetLanguage(sDisplayLanguage)
    End Sub
    ''' <summary>
    ''' Any value other than "HEB" gives a left-to-right layout, and the column headers are centred
    ''' in both cases.
    ''' </summary>
    Private Sub DoSetLanguage(ByVal language As String)
        Select Case language
            Case "HEB"
                'set right to left layout
                Me.RightToLeft = Windows.Forms.RightToLeft.Yes
                mnuLangEng.Checked = False
                mnuLangHeb.Checked = True
            Case Else
                'default to ENG
                'set left to right layout
                Me.RightToLeft = Windows.Forms.RightToLeft.No
                mnuLangEng.Checked = True
                mnuLangHeb.Checked = False
        End Select
        With iGridWords
            'set header text alignment
            .Cols("Value1").ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter
            .Cols("Value2").ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter
        End With
    End Sub
    ''' <summary>
    ''' Replaces any earlier sort criteria with a single column chosen by language, then re-sorts
    ''' the rows.
    ''' </summary>
    Private Sub SortGrid(ByVal sSortLanguage As String)
        iGridWords.SortObject.Clear()
        Select Case sSortLanguage
            Case "HEB"
                iGridWords.SortObject.Add("Hebrew")
            Case Else
                iGridWords.SortObject.Add("English")
        End Select
        iGridWords.Sort()
    End Sub
    Private Sub mnuFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoSave("c:\amps\xml\output2.xml")
    End Sub
    ''' <summary>
    ''' Overwrites fullpath with the header fields and every grid row, including hidden ones.
    ''' UnicodeEncoding makes the writer emit UTF-16.
    ''' </summary>
    Private Sub DoSave(ByVal fullpath As String)

        Dim dtCurrent As Date
        Dim iLoop As Integer
        Dim sSourcePath As String
        Dim XmlWsDocument As XmlTextWriter
        Dim sGenerated As String

        Dim utf = New UnicodeEncoding

        iLoop = 0
        sSourcePath = ""

        ' Source and realm are overwritten on every save, so a file that was loaded with another
        ' realm is saved back with realm "L".
        sSource = "Local"  'force it
        sRealm = "L"

        XmlWsDocument = New XmlTextWriter(fullpath, utf)
        dtCurrent = Now
        ' Local time in sortable form, with no zone offset; DoLoad later reads it back as plain
        ' text.
        sGenerated = dtCurrent.ToString("yyyy-MM-ddTHH:mm:ss")
        'document xml printout
        XmlWsDocument.Formatting = Formatting.Indented
        ' The True argument writes standalone="yes" in the XML declaration.
        XmlWsDocument.WriteStartDocument(True)
        XmlWsDocument.WriteStartElement("AmpsDictionary")
        XmlWsDocument.WriteAttributeString("Generated", sGenerated)
        XmlWsDocument.WriteAttributeString("NameSpace", sRealm)


        'title data
        XmlWsDocument.WriteStartElement("DocumentInformation")
        XmlWsDocument.WriteElementString("Name", sDictionaryName)
        XmlWsDocument.WriteElementString("Usage", sUsage)
        XmlWsDocument.WriteElementString("Source", sSource)
        XmlWsDocument.WriteElementString("Value1", sValue1)
        XmlWsDocument.WriteElementString("Value2", sValue2)
        XmlWsDocument.WriteEndElement()

        Dim row As iGRow
        For Each row In iGridWords.Rows
            XmlWsDocument.WriteStartElement("Key")
            ' Appending "" turns a Nothing cell into an empty string, so a blank row is saved as
            ' V1="" V2="", and DoLoad drops such rows on the next load.
            XmlWsDocument.WriteAttributeString("V1", row.Cells("Value1").Value & "")
            XmlWsDocument.WriteAttributeString("V2", row.Cells("Value2").Value & "")
            XmlWsDocument.WriteEndElement()
        Next
        XmlWsDocument.WriteEndElement()
        XmlWsDocument.Flush()
        XmlWsDocument.Close()
        ' Cleared only after the file has been closed, so an exception while writing leaves the
        ' changes marked as unsaved.
        bDirty = False

    End Sub
    Private Sub PrepareGrid()
        With iGridWords
            ' Two columns and two rows are added only so the grid can measure its preferred row
            ' height; they are cleared before the real columns are defined.
            .Cols.AddRange(2)
            .Rows.AddRange(2)
            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .Rows.Clear()
            .Cols.Clear()

            ' Row mode makes selection and the current position cover whole rows, which DoAddWord
            ' and DoDeleteWord rely on through CurRow.
            .RowMode = True
        End With

        With iGridWords.Cols.Add
            .Key = "Value1"
            .Text = "Value1"
            .Visible = True
        End With

        With iGridWords.Cols.Add
            .Key = "Value2"
            .Text = "Value2"
            .Visible = True
        End With
    End Sub
    ''' <summary>
    ''' Replaces the header fields and grid contents with the contents of the XML file, or shows an
    ''' error box and changes nothing when the file is missing.
    ''' </summary>
    Private Sub DoLoad(ByVal XmlFilePath As String)

        If (File.Exists(XmlFilePath)) Then
            Dim wordList As New List(Of WORD)()

            Dim XmlDoc As New XmlDocument
            Dim parentNode As XmlNode
            Dim nodeList As XmlNodeList
            Dim Node As XmlNode

            XmlDoc.Load(XmlFilePath)
            parentNode = XmlDoc.SelectSingleNode("/AmpsDictionary")
            ' When the root element has any attribute, both NameSpace and Generated are read by
            ' name; with no attributes the realm defaults to "L" and the timestamp to empty.
            If (parentNode.Attributes.Count > 0) Then

                sRealm = parentNode.Attributes("NameSpace").Value
                sTimeStamp = parentNode.Attributes("Generated").Value

            Else
                sRealm = "L"
                sTimeStamp = ""

            End If

            ' The five header values are read by child element name from DocumentInformation.
            parentNode = XmlDoc.SelectSingleNode("/AmpsDictionary/DocumentInformation")
            sDictionaryName = parentNode.Item("Name").InnerText
            sUsage = parentNode.Item("Usage").InnerText
            sSource = parentNode.Item("Source").InnerText
            sValue1 = parentNode.Item("Value1").InnerText
            sValue2 = parentNode.Item("Value2").InnerText

            ' Only Key elements directly under the root are read, in document order, and that
            ' order becomes the grid order.
            nodeList = XmlDoc.SelectNodes("/AmpsDictionary/Key")
            Dim objWord As WORD
            For Each Node In nodeList
                objWord = New WORD()

                If Not (Node.Attributes Is Nothing) Then
                    If (Node.Attributes.Count > 0) Then
                        objWord.V1 = Node.Attributes("V1").InnerText
                        objWord.V2 = Node.Attributes("V2").InnerText
                        ' A pair is kept when either side is non-empty; for example V1="cat" V2=""
                        ' is loaded, but V1="" V2="" is skipped.
                        If ((objWord.V1 <> "") Or (objWord.V2 <> "")) Then
                            wordList.Add(objWord)
                        End If
                    End If
                End If
            Next

            iWordTotal = iGridWords.Rows.Count
            ' The title combines the assembly description with the file name.
            Me.Text = My.Application.Info.Description + " - " + sFileName
            txtDictionary.Text = sDictionaryName
            txtUsage.Text = sUsage
            txtSource.Text = sSource
            txtGenerated.Text = sTimeStamp

            ' PrepareList sets iWordTotal from the list count, so the value assigned above is
            ' replaced.
            PrepareList(wordList)

        Else
            MessageBox.Show(XmlFilePath + " file does not exists", _
                            "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the grid rows from the list, row i taking item i, and renames the column headers to
    ''' the current captions.
    ''' </summary>
    Private Sub PrepareList(ByVal objWordList As List(Of WORD))
        With iGridWords
            .SuspendLayout()
        End With

        Try
            ' idx tracks the index of the newly added row; this works because the rows were
            ' cleared first and each Add appends at the end.
            Dim idx As Integer = 0

            iWordTotal = objWordList.Count

            iGridWords.Rows.Clear()

            iGridWords.Cols("Value1").Text = sValue1
            iGridWords.Cols("Value2").Text = sValue2

            ' If anything here throws, the fill ends early and the exception is discarded, but
            ' ResumeLayout below still runs.
            For Each item In objWordList

                With iGridWords
                    .Rows.Add()
                    .Cells(idx, "Value1").Value = item.V1
                    .Cells(idx, "Value2").Value = item.V2
                End With
                idx = idx + 1

            Next

            Call RefreshStatusStrip()

        Catch ex As Exception

        End Try
        With iGridWords
            .ResumeLayout()

        End With
    End Sub
    ''' <summary>
    ''' Shows the realm, then the totals; for example a total of 1 with 0 shown gives "1 dictionary
    ''' entry, 0 shown".
    ''' </summary>
    Private Sub RefreshStatusStrip()
        lblStatusRealm.Text = sRealm
        If iWordTotal = 1 Then
            lblStatusText.Text = CStr(iWordTotal) & " dictionary entry"
        Else
            lblStatusText.Text = CStr(iWordTotal) & " dictionary entries"
        End If

        If iWordCount = 1 Then
            lblStatusText.Text = lblStatusText.Text & ", " & CStr(iWordCount) & " shown"
        Else
            lblStatusText.Text = lblStatusText.Text & ", " & CStr(iWordCount) & " shown"
        End If
    End Sub
    ''' <summary>
    ''' Shows a row when its Value1 or Value2 contains the find text, ignoring case; an empty find
    ''' box shows every row. iWordCount ends as the number of visible rows.
    ''' </summary>
    Private Sub DoQuery()
        Dim sTestPhrase As String
        Dim bFound As Boolean = False
        Dim bShow As Boolean = False
        Dim iPos As Integer

        sTestPhrase = txtFind.Text
        iWordCount = 0

        Dim row As iGRow
        For Each row In iGridWords.Rows
            bFound = False
            bShow = False

            If sTestPhrase = "" Then
                bFound = True
                bShow = True
            End If

            If Not bFound Then
                Dim sValue As String
                Try
                    ' A Nothing cell casts to Nothing, and InStr then returns 0; a value that is
                    ' not a String throws, and the Catch treats it as no match.
                    sValue = DirectCast(row.Cells("Value1").Value, String)
                    ' InStr gives a 1-based position or 0; for example finding "ab" in "CAB"
                    ' returns 2, so the row is shown.
                    iPos = InStr(sValue, sTestPhrase, CompareMethod.Text)
                Catch ex As Exception
                    sValue = ""
                    iPos = 0
                End Try
                If iPos > 0 Then
                    bFound = True
                    bShow = True
                End If
            End If

            ' Value2 is checked only when Value1 did not match, so each row is counted at most
            ' once.
            If Not bFound Then
                Dim sValue As String
                Try
                    sValue = DirectCast(row.Cells("Value2").Value, String)
                    iPos = InStr(sValue, sTestPhrase, CompareMethod.Text)
                Catch ex As Exception
                    sValue = ""
                    iPos = 0
                End Try
                If iPos > 0 Then
                    bFound = True
                    bShow = True
                End If
            End If

            row.Visible = bShow
            If bShow Then
                iWordCount = iWordCount + 1
            End If
        Next

        Call RefreshStatusStrip()
    End Sub
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        DoAddWord()
    End Sub
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoAddWord()
    End Sub
    ''' <summary>
    ''' With no current row, a blank row is appended and becomes current; otherwise a blank row is
    ''' inserted at the current row's index, which pushes that row down. bDirty is set only once a
    ''' cell edit is committed.
    ''' </summary>
    Private Sub DoAddWord()
        If iGridWords.CurRow Is Nothing Then
            iGridWords.Rows.Add()
            iGridWords.PerformAction(iGActions.GoLastRow)
        Else
            iGridWords.Rows.Insert(iGridWords.CurRow.Index)
            iGridWords.PerformAction(iGActions.DeselectAllRows)
        End If
        iWordTotal = iGridWords.Rows.Count
        lblStatusText.Text = "Entry Added."
    End Sub
    ''' <summary>
    ''' Cancels any open cell edit and then removes the current row. With no current row, reading
    ''' CurRow.Index throws and the method returns without marking the dictionary dirty.
    ''' </summary>
    Private Sub DoDeleteWord()
        Try
            Dim rowIndex As Integer = iGridWords.CurRow.Index

            iGridWords.PerformAction(iGActions.CancelEdit)

            iGridWords.Rows.RemoveAt(rowIndex)
            iWordTotal = iGridWords.Rows.Count
        Catch ex As Exception
            Exit Sub
        End Try
        bDirty = True
        lblStatusText.Text = "Entry Deleted."
    End Sub
   
    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        DoDeleteWord()
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoDeleteWord()
    End Sub
    Private Sub ClearSearch()

        txtFind.Text = ""

    End Sub
    ''' <summary>
    ''' Escape empties the find box, which raises TextChanged and so runs DoQuery again, showing
    ''' every row.
    ''' </summary>
    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ClearSearch()
        End Select
    End Sub
    ''' <summary>
    ''' Filters again on each change of the find text, with layout suspended while row visibility
    ''' changes.
    ''' </summary>
    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFind.TextChanged
        With iGridWords
            .SuspendLayout()
            DoQuery()
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' Any committed cell edit marks the dictionary as changed, so DirtySave will prompt later.
    ''' </summary>
    Private Sub iGridWords_AfterCommitEdit(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGAfterCommitEditEventArgs) Handles iGridWords.AfterCommitEdit
        bDirty = True
    End Sub

    Private Sub mnuEntryAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEntryAdd.Click
        DoAddWord()
    End Sub

    Private Sub mnuEntryDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEntryDelete.Click
        DoDeleteWord()
    End Sub

    Private Sub mnuMain_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuMain.ItemClicked

    End Sub

    Private Sub BuildDictionary(ByVal sSourceLanguage As String)
        Dim row As iGRow
        Dim sLocalKeyE As String
        Dim sLocalKeyH As String
        Dim bContinue As Boolean

        For Each row In iGridWords.Rows
            sLocalKeyE = row.Cells("Value1").Text
            sLocalKeyH = row.Cells("Value2").Text
            bContinue = True

            If sLocalKeyE = "0" Or sLocalKeyH = "0" Then bContinue = False
        Next

    End Sub

    Private Sub mnuFileLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileLoad.Click
        ' DirtySave has to run before DoClearBook, because saving reads the grid rows and would
        ' otherwise write an empty dictionary.
        If Not DirtySave() Then Exit Sub
        DoClearBook()
        DoLoadFile(False)
        Try
            txtFind.Focus()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' network selects the cache folder instead of the local one; sDocLoadPath is the folder that
    ''' later saves also use.
    ''' </summary>
    Private Sub DoLoadFile(ByVal network As Boolean)
        If network Then
            sDocLoadPath = "C:\AMPS\xml\cache\"
        Else
            sDocLoadPath = "C:\AMPS\xml\local\"
        End If
        Dim frmLoad As New frmOpen
        If network Then
            frmLoad.Text = "Load AMPS dictionary - from cache"
        Else
            frmLoad.Text = "Load AMPS dictionary - local"
        End If
        frmLoad.ShowDialog()
        If (frmLoad.DialogResult = Windows.Forms.DialogResult.OK) Then
            sFileName = frmLoad.sFileName
        Else
            sFileName = ""
        End If
        frmLoad.Dispose()
        If Not sFileName = "" Then
            Me.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor appear before a long parse blocks the UI thread.
            Application.DoEvents()
            DoLoad(sDocLoadPath & sFileName)
            iGridWords.Cols("Value1").AutoWidth()
            iGridWords.Cols("Value2").AutoWidth()
            LockMenus(False)
            ' Applies the current find text to the new rows and sets the shown count in the status
            ' strip.
            DoQuery()
            Me.Cursor = Cursors.Default
        Else
            ' When the chooser is cancelled, the grid is emptied and given fixed column widths,
            ' and the editing controls are locked.
            DoClearBook()
            iGridWords.Cols("Value1").Width = 180
            iGridWords.Cols("Value2").Width = 180
            LockMenus(True)
        End If
        ' Always resets to the local folder, so a later Save writes under the same file name in
        ' the local folder even when the file was read from the cache.
        sDocLoadPath = "C:\AMPS\xml\local\"
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        DoSave(sDocLoadPath & sFileName)
    End Sub
   
    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        If Not DirtySave() Then Exit Sub
        DoClearBook()
        DoNewBook()
    End Sub
    ''' <summary>
    ''' Returns False only when the user picks Cancel. Yes saves and then returns True, No discards
    ''' the changes and returns True, and with nothing dirty it returns True without prompting.
    ''' </summary>
    Private Function DirtySave() As Boolean
        If bDirty Then
            Dim result As MsgBoxResult = MsgBox("Save current dictionary?", MsgBoxStyle.YesNoCancel, "Save Changes")
            If result = MsgBoxResult.Cancel Then
                Return False
            End If

            If result = MsgBoxResult.Yes Then
                DoSave(sDocLoadPath & sFileName)
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Clears the grid, counts and header boxes; the form-level header strings and bDirty keep
    ''' their values until the next load, new dictionary or save.
    ''' </summary>
    Private Sub DoClearBook()
        iWordCount = 0
        iWordTotal = 0
        txtDictionary.Text = ""
        txtUsage.Text = ""
        txtSource.Text = ""
        txtGenerated.Text = ""

        iGridWords.Rows.Clear()
        iGridWords.Cols("Value1").Text = ""
        iGridWords.Cols("Value2").Text = ""

    End Sub
    ''' <summary>
    ''' Writes a file holding only the entered header, because the grid was cleared beforehand, and
    ''' then reloads that file so the grid captions and header boxes come from what was written.
    ''' </summary>
    Private Sub DoNewBook()

        Dim frmNewBook As New frmNew

        frmNewBook.ShowDialog()
        If (frmNewBook.DialogResult = Windows.Forms.DialogResult.OK) Then
            sFileName = frmNewBook.sFileName
            sDictionaryName = frmNewBook.sDictionaryName
            sUsage = frmNewBook.sUsage
            sSource = frmNewBook.sSource
            sValue1 = frmNewBook.sValue1
            sValue2 = frmNewBook.sValue2
            DoSave(sDocLoadPath & sFileName)
            DoLoad(sDocLoadPath & sFileName)
            iGridWords.Cols("Value1").Width = 180
            iGridWords.Cols("Value2").Width = 180
            LockMenus(False)
        End If
        frmNewBook.Dispose()

    End Sub
    ''' <summary>
    ''' True disables the add, delete, preview, save and edit controls, the grid and the find box;
    ''' the load menus stay available.
    ''' </summary>
    Private Sub LockMenus(ByVal locked As Boolean)
        Dim bState As Boolean
        bState = Not locked
        btAdd.Enabled = bState
        btDelete.Enabled = bState
        btnPreview.Enabled = bState
        mnuFileSave.Enabled = bState
        mnuFileSaveAs.Enabled = bState
        mnuEdit.Enabled = bState
        iGridWords.Enabled = bState
        txtFind.Enabled = bState
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        DoPreview()
    End Sub
    Private Sub DoPreview()
        ' Guards on iWordTotal rather than on the visible count, so a dictionary filtered down to
        ' no visible rows can still be previewed.
        If iWordTotal < 1 Then
            MsgBox("Nothing to preview", MsgBoxStyle.OkOnly, "Dictionary Empty")
            Exit Sub
        End If
        Dim bReverse As Boolean
        Dim frmSelect As New frmPreview1
        frmSelect.sbText.Text = CStr(iWordTotal) & " entries in dictionary."
        frmSelect.ShowDialog()
        If Not (frmSelect.DialogResult = Windows.Forms.DialogResult.OK) Then
            frmSelect.Dispose()
            Exit Sub
        End If
        bReverse = False
        ' The radio button is read before Dispose; only this reverse flag is passed on to the
        ' preview form.
        If frmSelect.rbReverse.Checked Then
            bReverse = True
        End If
        frmSelect.Dispose()

        Dim ChapterForm As New frmShowPreview
        ChapterForm.bReverse = bReverse
        ChapterForm.ShowDialog()
        ChapterForm.Dispose()
    End Sub

    Private Sub mnuCacheLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCacheLoad.Click
        ' Follows the same prompt-then-clear order as the local load, but chooses a file from the
        ' cache folder.
        If Not DirtySave() Then Exit Sub
        DoClearBook()
        DoLoadFile(True)
        Try
            txtFind.Focus()
        Catch ex As Exception

        End Try
    End Sub
End Class
