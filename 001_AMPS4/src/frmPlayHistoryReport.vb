' Shows a report of songs played between two dates, starting with the last seven days. The range
' is held in dtBegin and dtEnd and can be changed through the frmPlayHistory2 dialog, which
' updates only the From/To labels. The grid fills only when Preview is pressed, which reads
' PlayListSong.GetHistory for the current range. Print and Clipboard then work on whatever rows
' the grid holds at that moment.
Imports TenTec.Windows.iGridLib
Namespace AMPS4
Public Class frmPlayHistoryReport

    ''' <summary>
    ''' Inclusive report range; Load sets it to now minus seven days through now.
    ''' </summary>
    Public dtBegin As Date
    Public dtEnd As Date

    Private Sub btnSetRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetRange.Click
        DoSetRange()
    End Sub
    ''' <summary>
    ''' The dialog starts from the current range. Its picker values are copied back only on OK, and
    ''' the dialog is disposed whichever button closed it.
    ''' </summary>
    Private Sub DoSetRange()
        Dim fRange As New frmPlayHistory2
        fRange.Picker1.Value = dtBegin
        fRange.Picker2.Value = dtEnd
        fRange.ShowDialog()

        If fRange.DialogResult = Windows.Forms.DialogResult.OK Then
            dtBegin = fRange.Picker1.Value
            dtEnd = fRange.Picker2.Value
            ' Only the labels change here; the grid keeps old rows until Preview runs again.
            DoRefreshRange()
        End If
        fRange.Dispose()
    End Sub

    Private Sub frmPlayHistoryReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrepareGrid()
        dtEnd = Now
        dtBegin = dtEnd.AddDays(-7)
        DoRefreshRange()
        txtHeader.Text = "AMPS Play History Report"
        ' The footer records the time the form loaded, not the time it is printed.
        txtFooter.Text = Format(Now, "Long Time")
    End Sub
    Private Sub PrepareGrid()
        With iGridHistory
            ' Temporary rows and columns exist while the default row height is taken, and are
            ' cleared before the real columns are defined.
            .rows.addRange(2)
            .cols.addRange(2)

            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .rows.Clear()
            .cols.Clear()

            .ReadOnly = True
            .RowMode = True


            ' Hidden column holding the song object itself, so it is neither shown nor copied.
            With .Cols.Add("SongObj", "SongObj")
                .visible = False

            End With

            With .Cols.Add("Title", "Title")
                .SortType = iGSortType.None
            End With

            With .Cols.Add("Played", "Played")
                .SortType = iGSortType.None
            End With

            With .Cols.Add("Comments", "Comments")
                .SortType = iGSortType.None
            End With
            .AutoResizeCols = True
        End With
    End Sub
    Private Sub DoRefreshRange()
        ' Both language branches produce the same label text.
        Dim sLanguage As String = sDisplayLanguage
        If sLanguage = "HEB" Then
            lblFrom.Text = "From " & Format(dtBegin, "Short Date")
            lblTo.Text = "To " & Format(dtEnd, "Short Date")
        Else

            lblFrom.Text = "From " & Format(dtBegin, "Short Date")
            lblTo.Text = "To " & Format(dtEnd, "Short Date")
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        DoGetData()
    End Sub
    Private Sub DoGetData()
        ' Clearing first stops a second Preview from appending duplicate rows.
        iGridHistory.Rows.Clear()
        Dim fSongs As Collection = PlayListSong.GetHistory(dtBegin, dtEnd, 0)
        Dim aSong As PlayListSong
        For Each aSong In fSongs
            With iGridHistory.rows.add
                .Cells("SongObj").Value = aSong.SongObj
                ' AuxValue keeps the raw Date while Value holds the formatted date and time text.
                .Cells("Played").AuxValue = aSong.Played
                .Cells("Played").Value = Format(aSong.Played, "Short Date") & " " & Format(aSong.Played, "Short Time")

                .Cells("Title").Value = aSong.SongObj.Title
            End With
        Next
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        DoPrint()
    End Sub
    Private Sub DoPrint()
        IGPrintManager.PageHeader.MiddleSection.Text = txtHeader.Text
        IGPrintManager.PageFooter.MiddleSection.Text = txtFooter.Text
        ' The form is hidden while the grid's print preview runs and is shown again afterwards.
        Me.Hide()
        IGPrintManager.PrintPreview(iGridHistory)
        Me.Show()
    End Sub

    Private Sub DoCopy(ByVal fGrid As iGrid)
        Dim sb As New System.Text.StringBuilder
        Dim row As iGRow
        Dim col As iGCol

        For Each row In fGrid.Rows
            If row.Visible Then
                For Each col In fGrid.Cols
                    If col.Visible Then
                        With fGrid.Cells(row.Index, col.Index)
                            ' A tab goes before every visible cell, so each line starts with a
                            ' tab. For example, "Song A" played at 10:00 gives tab, Song A, tab,
                            ' the date and time, tab, then an empty Comments cell.
                            sb.Append(vbTab)
                            sb.Append(.Text)
                        End With
                    End If
                Next
                sb.Append(vbNewLine)
            End If
        Next
        ' Passing True keeps the text on the clipboard after the application exits.
        Clipboard.SetDataObject(sb.ToString, True)
    End Sub

    Private Sub btnClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard.Click
        DoCopy(iGridHistory)
        MsgBox("Report results copied to clipboard.", MsgBoxStyle.OkOnly, "Copy to Clipboard")
    End Sub
End Class
End Namespace
