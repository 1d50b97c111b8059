' DICTIONARY (007) through its own forms, started as the program starts them (the default frmMain,
' whose grid the preview reads). Each modal dialog is answered from inside its own message loop.
' tests/run preloads the Windows-paths stand-in, so C:\AMPS\ is $WINDRIVES/c/AMPS/.
Imports DICTIONARY
Imports TenTec.Windows.iGridLib

''' <summary>
''' Each test gets a new instance, so the constructor clears the dictionary folders before every
''' test and Dispose releases every timer that test queued.
''' </summary>
Public Class DictionaryTests
    Implements IDisposable

    ''' <summary>
    ''' The folder the editor's C:\AMPS\ paths land in, built from the WINDRIVES variable.
    ''' Path.Combine throws if that variable is unset.
    ''' </summary>
    Private ReadOnly amps As String = Path.Combine(Environment.GetEnvironmentVariable("WINDRIVES"), "c", "AMPS")
    ''' <summary>
    ''' A timer stays in this list after it stops, so Dispose reaches timers whose dialog never
    ''' appeared as well as those that fired.
    ''' </summary>
    Private ReadOnly timers As New List(Of Timer)

    Public Sub New()
        ' Deleting the whole tree means no dictionary, cache folder or setting from an earlier
        ' test is seen. The editor makes its folders again when it starts.
        If Directory.Exists(amps) Then Directory.Delete(amps, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing a WinForms timer stops it, so a timer still polling cannot answer a form in
        ' the next test.
        timers.ForEach(Sub(t) t.Dispose())
    End Sub

    ''' <summary>Runs answer on the next dialog of type T (and title, if given) once it shows.</summary>
    Private Sub WhenShown(Of T As Form)(answer As Action(Of T), Optional title As String = Nothing)
        ' A WinForms timer ticks on the UI thread, including inside the nested message loop of a
        ' modal ShowDialog. That is how the dialog gets answered while the code that opened it is
        ' still blocked. It polls every 20 ms.
        Dim tmr As New Timer With {.Interval = 20}
        AddHandler tmr.Tick, Sub()
                                 ' Requiring Visible skips forms that exist but are not yet shown.
                                 ' The title filter lets a message box be told apart by its
                                 ' caption from other Form instances.
                                 Dim d = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (title Is Nothing OrElse f.Text = title))
                                 If d Is Nothing Then Return
                                 ' Stopping before answer runs means the answer is given once,
                                 ' even if answer pumps messages or the dialog stays open across
                                 ' later ticks.
                                 tmr.Stop()
                                 answer(d)
                             End Sub
        timers.Add(tmr)
        tmr.Start()
    End Sub

    ''' <summary>Starts the editor; its start-up picker opens fileName (Nothing cancels it).</summary>
    Private Function Start(fileName As String) As frmMain
        ' The picker opens modally while frmMain starts, so its answer must be queued before Show.
        ' Otherwise Show would block with no one to answer it.
        WhenShown(Of frmOpen)(Sub(d) Pick(d, fileName))
        ' This is the VB default instance, the same frmMain the program's other forms reach. Once
        ' it is disposed, the next access makes a new one, so each test starts a fresh editor.
        Dim f = DICTIONARY.My.MyProject.Forms.frmMain
        f.Show()
        ' Lets the start-up handlers and the queued picker answer run, so the grid holds the
        ' chosen file when this returns.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Pick(d As frmOpen, fileName As String)
        ' The match is on exact item text. A name that is not listed, or Nothing, selects nothing
        ' and cancels the picker.
        Dim item = d.lvwFiles.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = fileName)
        If item IsNot Nothing Then item.Selected = True
        If item Is Nothing Then d.cmdCancel.PerformClick() Else d.cmdOK.PerformClick()
    End Sub

    ''' <summary>
    ''' The pairs are read two at a time as V1 and V2, and an odd last string is dropped by the
    ''' integer division: ("red","adom","blue") gives 3 \ 2 = 1 Key element. Encoding.Unicode writes
    ''' the UTF-16 byte order mark that the declaration names.
    ''' </summary>
    Private Sub WriteDictionary(folder As String, fileName As String, ParamArray pairs As String())
        Dim keys = String.Concat(Enumerable.Range(0, pairs.Length \ 2).Select(Function(i) $"<Key V1=""{pairs(2 * i)}"" V2=""{pairs(2 * i + 1)}"" />"))
        Directory.CreateDirectory(Path.Combine(amps, "xml", folder))
        File.WriteAllText(Path.Combine(amps, "xml", folder, fileName),
            "<?xml version=""1.0"" encoding=""utf-16"" standalone=""yes""?><AmpsDictionary Generated=""2024-05-01T10:00:00"" NameSpace=""L"">" &
            "<DocumentInformation><Name>Colors</Name><Usage>Color names</Usage><Source>Local</Source><Value1>English</Value1><Value2>Hebrew</Value2></DocumentInformation>" &
            keys & "</AmpsDictionary>", System.Text.Encoding.Unicode)
    End Sub

    ''' <summary>
    ''' Each row becomes "cell0=cell1". With visibleOnly, rows hidden by the find filter are left
    ''' out, while the default reads every row.
    ''' </summary>
    Private Shared Function Pairs(grid As iGrid, Optional visibleOnly As Boolean = False) As String()
        Return grid.Rows.Where(Function(r) r.Visible OrElse Not visibleOnly).Select(Function(r) r.Cells(0).Text & "=" & r.Cells(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub StartMakesTheFoldersAndListsOnlyNonEmptyDictionaries()
        WriteDictionary("local", "colors.xml", "red", "adom")
        ' An empty .xml and a non-XML file sit beside the real dictionary to show which files the
        ' picker leaves out.
        File.WriteAllText(Path.Combine(amps, "xml", "local", "empty.xml"), "")
        File.WriteAllText(Path.Combine(amps, "xml", "local", "notes.txt"), "x")
        Dim listed As String() = Nothing
        WhenShown(Of frmOpen)(Sub(d)
                                  listed = d.lvwFiles.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                                  ' Selecting the item makes the picker show the dictionary's
                                  ' Usage text from its DocumentInformation.
                                  d.lvwFiles.Items(0).Selected = True
                                  Assert.Equal("Color names", d.txtUsage.Text)
                                  d.cmdCancel.PerformClick()
                              End Sub)
        Using f = DICTIONARY.My.MyProject.Forms.frmMain
            f.Show()
            Application.DoEvents()
            Assert.Equal({"colors.xml"}, listed)
            ' The cache folder is made at start even though the picker was cancelled.
            Assert.True(Directory.Exists(Path.Combine(amps, "xml", "cache")))
            ' Cancelled: nothing is open, so nothing can be edited or saved.
            Assert.False(f.mnuFileSave.Enabled)
            Assert.Equal(0, f.iGridWords.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewDictionaryWithEntriesIsSavedAndLoadsBackAfterARestart()
        Using f = Start(Nothing)
            ' frmNew is modal, so its answer is queued before the menu click that shows it.
            ' txtFileName "colors" becomes colors.xml in the local folder.
            WhenShown(Of frmNew)(Sub(n)
                                     n.txtDictionary.Text = "Colors"
                                     n.txtUsage.Text = "Color names"
                                     n.txtValue1.Text = "English"
                                     n.txtValue2.Text = "Hebrew"
                                     n.txtFileName.Text = "colors"
                                     n.cmdOK.PerformClick()
                                 End Sub)
            f.mnuFileNew.PerformClick()
            Assert.Equal("English", f.iGridWords.Cols("Value1").Text)
            ' Add puts a new row above the current one, which the entry is typed into.
            For Each pair In {({"red", "adom"}), ({"blue", "kachol"}), ({"white", "lavan"}), ({"", ""})}
                f.btAdd.PerformClick()
                ' Add inserts above the current row, so the new row is always at index 0. Each
                ' entry is typed there, which leaves the rows in reverse typing order.
                f.iGridWords.SetCurRow(0)
                f.iGridWords.Rows(0).Cells("Value1").Value = pair(0)
                f.iGridWords.Rows(0).Cells("Value2").Value = pair(1)
            Next
            f.mnuFileSave.PerformClick()
        End Using
        Dim xml As String = File.ReadAllText(Path.Combine(amps, "xml", "local", "colors.xml"))
        Assert.Contains("<Value1>English</Value1>", xml)
        Assert.Contains("<Key V1=""blue"" V2=""kachol"" />", xml)
        ' The row left empty is written, but a row empty on both sides is dropped on loading.
        Using f = Start("colors.xml")
            ' The order is reversed from typing because each Add went to the top. The empty row
            ' added last was dropped on load, so three entries remain.
            Assert.Equal({"white=lavan", "blue=kachol", "red=adom"}, Pairs(f.iGridWords))
            Assert.Equal("Colors", f.txtDictionary.Text)
            Assert.Equal("3 dictionary entries, 3 shown", f.lblStatusText.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewDictionaryUnderTheNameOfALocalOneIsRefused()
        WriteDictionary("local", "colors.xml", "red", "adom")
        Dim refused As Boolean
        Using f = Start(Nothing)
            ' The message box is caught by its caption and closed, which lets the frmNew OK click
            ' return.
            WhenShown(Of Form)(Sub(m)
                                   refused = True
                                   m.Close()
                               End Sub, "File Name error")
            WhenShown(Of frmNew)(Sub(n)
                                     n.txtDictionary.Text = "Other"
                                     n.txtUsage.Text = "Other words"
                                     n.txtFileName.Text = "colors"
                                     n.cmdOK.PerformClick()
                                     ' OK raises the error box, which the other timer closes
                                     ' inside OK's click. Cancel then ends frmNew so mnuFileNew
                                     ' returns.
                                     n.cmdCancel.PerformClick()
                                 End Sub)
            f.mnuFileNew.PerformClick()
        End Using
        Assert.True(refused)
        ' The existing local file still holds its original entry, so the refused name wrote
        ' nothing.
        Assert.Contains("V1=""red""", File.ReadAllText(Path.Combine(amps, "xml", "local", "colors.xml")))
    End Sub

    <Fact>
    Public Sub CacheDictionaryIsSavedToTheLocalFolder()
        WriteDictionary("cache", "shared.xml", "red", "adom")
        Using f = Start(Nothing)
            WhenShown(Of frmOpen)(Sub(d) Pick(d, "shared.xml"))
            ' The picker opened from this menu lists the cache folder, and Pick chooses shared.xml
            ' there.
            f.mnuCacheLoad.PerformClick()
            Assert.Equal({"red=adom"}, Pairs(f.iGridWords))
            f.mnuFileSave.PerformClick()
        End Using
        ' Save writes to the local folder under the cached file's name. The cache copy is left
        ' where it was.
        Assert.Contains("V1=""red""", File.ReadAllText(Path.Combine(amps, "xml", "local", "shared.xml")))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCurrentEntryAndMarksTheDictionaryChanged()
        WriteDictionary("local", "colors.xml", "red", "adom", "blue", "kachol", "white", "lavan")
        Using f = Start("colors.xml")
            ' Row 1 is blue, which the delete then removes.
            f.iGridWords.SetCurRow(1)
            f.mnuEntryDelete.PerformClick()
            Assert.Equal({"red=adom", "white=lavan"}, Pairs(f.iGridWords))
            Assert.True(f.bDirty)
            ' The next entry becomes current, so Delete again removes it.
            f.btDelete.PerformClick()
            Assert.Equal({"red=adom"}, Pairs(f.iGridWords))
        End Using
    End Sub

    <Fact>
    Public Sub ExitCancelledAtTheSaveQuestionKeepsTheEditorAndItsChanges()
        WriteDictionary("local", "colors.xml", "red", "adom", "blue", "kachol")
        Dim asked As Boolean
        Using f = Start("colors.xml")
            f.iGridWords.SetCurRow(0)
            f.btDelete.PerformClick()
            ' Setting DialogResult on a modal form closes it, and its ShowDialog returns Cancel.
            WhenShown(Of Form)(Sub(m)
                                   asked = True
                                   m.DialogResult = DialogResult.Cancel
                               End Sub, "Save Changes")
            ' Cancel ends nothing: the editor stays open with the change unsaved (an end here fails the run).
            Dim ended As EventHandler = Sub(s, e) Environment.FailFast("File > Exit ended the editor after Cancel")
            AddHandler AppDomain.CurrentDomain.ProcessExit, ended
            Try
                f.mnuFileExit.PerformClick()
            Finally
                RemoveHandler AppDomain.CurrentDomain.ProcessExit, ended
            End Try
            Assert.True(asked)
            Assert.False(f.IsDisposed)
            Assert.Equal({"blue=kachol"}, Pairs(f.iGridWords))
            Assert.True(f.bDirty)
        End Using
    End Sub

    <Fact>
    Public Sub FindShowsRowsMatchingValue1OrValue2IgnoringCaseAndEscapeClearsIt()
        WriteDictionary("local", "colors.xml", "red", "adom", "blue", "kachol", "green", "yarok", "Adobe", "x")
        Using f = Start("colors.xml")
            f.txtFind.Text = "ADO"
            ' "ADO" matches "adom" in Value2 and "Adobe" in Value1, so the match ignores case and
            ' looks at both columns.
            Assert.Equal({"red=adom", "Adobe=x"}, Pairs(f.iGridWords, True))
            Assert.Equal("4 dictionary entries, 2 shown", f.lblStatusText.Text)
            f.txtFind.Text = "e"
            ' All four entries hold an "e" in one of their values, so all are shown.
            Assert.Equal({"red=adom", "blue=kachol", "green=yarok", "Adobe=x"}, Pairs(f.iGridWords, True))
            f.txtFind.Text = "zz"
            Assert.Empty(Pairs(f.iGridWords, True))
            ' OnKeyDown is protected on Control, so reflection calls it on txtFind to raise
            ' KeyDown as an Escape keystroke would.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.txtFind, {New KeyEventArgs(Keys.Escape)})
            Assert.Equal("", f.txtFind.Text)
            Assert.Equal(4, Pairs(f.iGridWords, True).Length)
        End Using
    End Sub

    <Fact>
    Public Sub HebrewTurnsTheEditorRightToLeftAndEnglishBack()
        Using f = Start(Nothing)
            f.mnuLangHeb.PerformClick()
            Assert.Equal(RightToLeft.Yes, f.RightToLeft)
            Assert.True(f.mnuLangHeb.Checked)
            f.mnuLangEng.PerformClick()
            Assert.Equal(RightToLeft.No, f.RightToLeft)
        End Using
    End Sub

    ''' <summary>Opens Preview Results and returns the good and bad grids' rows and the status texts.</summary>
    Private Function Preview(f As frmMain, reverse As Boolean) As String()()
        ' result stays Nothing if frmShowPreview never appears.
        Dim result As String()() = Nothing
        ' The options dialog is answered first. Its Go click opens the results form, which the
        ' second timer answers inside that click.
        WhenShown(Of frmPreview1)(Sub(p)
                                      p.rbReverse.Checked = reverse
                                      p.cmdGo.PerformClick()
                                  End Sub)
        WhenShown(Of frmShowPreview)(Sub(s)
                                         result = New String()() {Pairs2(s.iGridWordsGood), Pairs2(s.iGridWordsBad),
                                                                  New String() {s.sbText1.Text, s.sbText2.Text, s.sbText3.Text}}
                                         s.cmdClose.PerformClick()
                                     End Sub)
        f.btnPreview.PerformClick()
        Return result
    End Function

    Private Shared Function Pairs2(grid As iGrid) As String()
        ' Column 0 is skipped and the rest are joined with "|". A bad row with three further cells
        ' reads, for example, "blue|?|? value".
        Return grid.Rows.Select(Function(r) String.Join("|", Enumerable.Range(1, grid.Cols.Count - 1).Select(Function(i) r.Cells(i).Text))).ToArray()
    End Function

    <Fact>
    Public Sub PreviewSplitsGoodEntriesFromQuestionMarksBlanksZerosAndRepeatedKeys()
        ' "Red" repeats "red" in other case and is reported as a duplicate key, so keys compare
        ' without case. The first occurrence stays good.
        WriteDictionary("local", "colors.xml", "red", "adom", "blue", "?", "green", "", "black", "0", "Red", "adom2", "white", "lavan")
        Using f = Start("colors.xml")
            Dim r = Preview(f, False)
            Assert.Equal({"red|adom", "white|lavan"}, r(0))
            Assert.Equal({"blue|?|? value", "green||blank value", "black|0|0 value", "Red|adom2|duplicate key"}, r(1))
            Assert.Equal({"6 total", "2 good", "4 errors"}, r(2))
        End Using
    End Sub

    <Fact>
    Public Sub ReversePreviewLooksUpByValue2()
        WriteDictionary("local", "colors.xml", "red", "adom", "crimson", "ADOM", "blue", "kachol")
        Using f = Start("colors.xml")
            ' With reverse set, Value2 is the key and is shown first. "ADOM" repeats "adom"
            ' ignoring case, so crimson is the duplicate.
            Dim r = Preview(f, True)
            Assert.Equal({"adom|red", "kachol|blue"}, r(0))
            Assert.Equal({"ADOM|crimson|duplicate key"}, r(1))
        End Using
    End Sub
End Class
