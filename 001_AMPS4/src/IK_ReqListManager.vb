' Links a request-list grid to a playlist grid so that rows can be moved from the first into the
' second. Double-clicking a row moves it into the playlist. The playlist's start times, stops and
' numbering are then rebuilt in that order, and holding Shift asks for a priority placement.
' Delete removes the selected rows, and Escape cancels the current grid action and returns focus.
' Each cell is filled with a brush chosen by its value's type index.
Imports TenTec.Windows.iGridLib

Namespace AMPS4
Public Class IK_ReqListManager
    Private m_grid As iGrid
    Private m_PlaylistGrid As iGrid

    ''' <summary>
    ''' The first grid is the one managed here and gets all three handlers; the second is only the
    ''' move target.
    ''' </summary>
    Public Sub New(ByVal PlaylistGrid As iGrid, ByVal DefaultPlaylistGrid As iGrid)
        m_grid = PlaylistGrid
        m_PlaylistGrid = DefaultPlaylistGrid
        AddHandler m_grid.KeyDown, AddressOf EventSub_KeyDown
        AddHandler m_grid.DoubleClick, AddressOf EventSub_DoubleClick
        AddHandler m_grid.CustomDrawCellForeground, AddressOf EventSub_CustomDrawCellForeground
    End Sub

    Private Sub pCopyCurItemToPlaylist(ByVal pbPriorityAdd As Boolean)
        Dim priority As Integer
        ' With Shift held, priority is 1 when the playlist's IK_GridInfo tag is locked and 0
        ' otherwise; without Shift it is -1.
        If pbPriorityAdd Then
            If TryCast(m_PlaylistGrid.Tag, IK_GridInfo).isLocked Then
                priority = 1
            Else
                priority = 0
            End If
        Else 'ADD TO END
            priority = -1
        End If

        'Move ITEM to PlayListGrid
        IK_GridManagersHelper.MoveGridItem(m_grid, m_grid.CurRow, m_PlaylistGrid, True, priority)
        'adjust play times
        IK_GridManagersHelper.RecalcStartTime(m_PlaylistGrid)
        IK_GridManagersHelper.ProcessStops(m_PlaylistGrid)
        IK_GridManagersHelper.RenumberPlayList(m_PlaylistGrid)
    End Sub

    Private Sub EventSub_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If (Not modCommon.bHeaderClick AndAlso Not modCommon.bUtilityMode) Then
            pCopyCurItemToPlaylist(My.Computer.Keyboard.ShiftKeyDown)
        End If
    End Sub

    Private Sub EventSub_CustomDrawCellForeground(ByVal sender As System.Object, ByVal e As TenTec.Windows.iGridLib.iGCustomDrawCellEventArgs)
        e.Graphics.FillRectangle(CType(Palet.oTypeBrush(IK_GridManagersHelper.GetTypeIndex(m_grid.Cells(e.RowIndex, e.ColIndex).Value)), System.Drawing.Brush), e.Bounds)
    End Sub

    Private Sub EventSub_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Escape : m_grid.PerformAction(iGActions.Cancel) : fMain.FocusGrid()
            ' Stops are reprocessed on this grid after deletion.
            Case Keys.Delete : IK_GridManagersHelper.DelSelItems(m_grid) : IK_GridManagersHelper.ProcessStops(m_grid)
        End Select
    End Sub
End Class
End Namespace
