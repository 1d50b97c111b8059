''' <summary>
''' Previews the word pairs held in the main form's grid and splits them into accepted and rejected
''' rows before they are used as a dictionary. On load, both result grids get their columns, then
''' ProcessWords reads each source row (swapping the two values when bReverse is set), checks it,
''' and fills either the good grid and WordList or the bad grid with a reason. Counters filled
''' during that pass feed the status bar. A caller must set bReverse before the form loads, and can
''' read WordList once loading has finished.
''' </summary>
Public Class frmShowPreview

    Public bReverse As Boolean = False
    Private iCountTotal As Integer = 0
    Private iCountGood As Integer = 0
    Private iCountBad As Integer = 0

    ''' <summary>
    ''' Keys compare case-insensitively under the current culture, so "Apple" and "apple" count as
    ''' the same key in the duplicate check.
    ''' </summary>
    Public WordList As New Dictionary(Of String, String)(StringComparer.CurrentCultureIgnoreCase)


    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub


    ''' <summary>
    ''' The grids must be prepared first, because ProcessWords writes cells by column index 0 to 3.
    ''' </summary>
    Private Sub frmShowPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrepareGridWordsGood()
        PrepareGridWordsBad()
        ProcessWords(bReverse)
    End Sub

    ''' <summary>
    ''' The grid's default row height is taken while three temporary rows and columns exist, and
    ''' those are then cleared. The fourth column holds the reason text written by ProcessWords.
    ''' </summary>
    Private Sub PrepareGridWordsBad()
        iGridWordsBad.SuspendLayout()
        With iGridWordsBad
            .Cols.AddRange(3)
            .Rows.AddRange(3)
            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .Rows.Clear()
            .Cols.Clear()
        End With
        'settings columns
        iGridWordsBad.Cols.AddRange(4)
        With iGridWordsBad
            .ReadOnly = True
            .RowMode = True
            .SelectionMode = TenTec.Windows.iGridLib.iGSelectionMode.One
            .Cols(0).Text = ""
            .Cols(0).Key = "Status"
            .Cols(0).Width = 17
            .Cols(0).Visible = True
            .Cols(0).ColHdrStyle.Flags = TenTec.Windows.iGridLib.iGColHdrFlags.DrawNothing
            .Cols(0).CellStyle.ImageAlign = TenTec.Windows.iGridLib.iGContentAlignment.TopRight
            .Cols(0).ImageIndex = "3"

            .Cols(1).Text = "Lookup"
            .Cols(1).Key = "Lookup"
            .Cols(1).Width = 200
            .Cols(1).Visible = True

            .Cols(2).Text = "Result"
            .Cols(2).Key = "Result"
            .Cols(2).Width = 200
            .Cols(2).Visible = True

            .Cols(3).Text = ""
            .Cols(3).Key = "Error"
            .Cols(3).Width = 150
            .Cols(3).Visible = True

        End With
        iGridWordsBad.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Same layout as the bad grid, but with only three columns, since accepted rows carry no error
    ''' text.
    ''' </summary>
    Private Sub PrepareGridWordsGood()
        iGridWordsGood.SuspendLayout()
        With iGridWordsGood
            .Cols.AddRange(3)
            .Rows.AddRange(3)
            .DefaultRow.Height = .GetPreferredRowHeight(True, True)
            .Rows.Clear()
            .Cols.Clear()
        End With

        'settings columns
        iGridWordsGood.Cols.AddRange(3)
        With iGridWordsGood
            .ReadOnly = True
            .RowMode = True
            .SelectionMode = TenTec.Windows.iGridLib.iGSelectionMode.One

            .Cols(0).Text = ""
            .Cols(0).Key = "Status"
            .Cols(0).Width = 17
            .Cols(0).Visible = True
            .Cols(0).ColHdrStyle.Flags = TenTec.Windows.iGridLib.iGColHdrFlags.DrawNothing
            .Cols(0).CellStyle.ImageAlign = TenTec.Windows.iGridLib.iGContentAlignment.TopRight
            .Cols(0).ImageIndex = "3"

            .Cols(1).Text = "Lookup"
            .Cols(1).Key = "Lookup"
            .Cols(1).Width = 200
            .Cols(1).Visible = True

            .Cols(2).Text = "Result"
            .Cols(2).Key = "Result"
            .Cols(2).Width = 200
            .Cols(2).Visible = True

        End With
        iGridWordsGood.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Clearing WordList and the counters first keeps totals and keys from a previous pass from
    ''' carrying over.
    ''' </summary>
    Private Sub ProcessWords(ByVal reverse As Boolean)

        Dim bHasError As Boolean = False
        WordList.Clear()
        iCountTotal = 0
        iCountGood = 0
        iCountBad = 0

        For Each orow As TenTec.Windows.iGridLib.iGRow In frmMain.iGridWords.Rows

            Dim errmsg As String = ""

            Dim sValue1 As String
            Dim sValue2 As String

            ' When reversing, the second column becomes the key and the first becomes the result.
            If reverse Then
                sValue1 = orow.Cells("Value2").Text & ""
                sValue2 = orow.Cells("Value1").Text & ""
            Else
                sValue1 = orow.Cells("Value1").Text & ""
                sValue2 = orow.Cells("Value2").Text & ""
            End If

            ' The flag starts True and each failing check sets it False, so True marks a row that
            ' is accepted.
            bHasError = True

            ' All the checks run, and each failure overwrites errmsg, so the last failing check
            ' names the reason. For example, a blank key already present in WordList is reported
            ' as "duplicate key".
            If sValue1 = "?" Or sValue2 = "?" Then
                bHasError = False
                errmsg = "? value"
            End If

            If sValue1 = "" Or sValue2 = "" Then
                bHasError = False
                errmsg = "blank value"
            End If

            If sValue1 = "0" Or sValue2 = "0" Then
                bHasError = False
                errmsg = "0 value"
            End If

            ' Only accepted rows are added to WordList, so a key repeats only against an earlier
            ' accepted row. Because of the comparer, "Cat" after an accepted "cat" is rejected.
            If WordList.ContainsKey(sValue1) Then
                bHasError = False
                errmsg = "duplicate key"
            End If


            'if there is an error add it to the bad group
            If Not bHasError Then
                iCountBad += 1
                With iGridWordsBad.Rows.Add()
                    .Cells(0).ImageIndex = 2
                    .Cells(1).Value = sValue1
                    .Cells(2).Value = sValue2
                    .Cells(3).Value = errmsg
                End With
            End If

            'else add it to the good group
            If bHasError Then
                iCountGood += 1
                With iGridWordsGood.Rows.Add()
                    .Cells(0).ImageIndex = 0
                    .Cells(1).Value = sValue1
                    .Cells(2).Value = sValue2
                End With
                ' The ContainsKey check above guarantees this Add never meets an existing key.
                WordList.Add(sValue1, sValue2)
            End If

            iCountTotal += 1

        Next

        PublishStatus()
    End Sub

    ''' <summary>
    ''' Writes the three counts, for example "5 total", "4 good" and "1 errors", to the status bar.
    ''' </summary>
    Private Sub PublishStatus()
        sbText1.Text = iCountTotal & " total"
        sbText2.Text = iCountGood & " good"
        sbText3.Text = iCountBad & " errors"
    End Sub

End Class
