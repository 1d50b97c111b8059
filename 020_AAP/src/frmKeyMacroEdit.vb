''' <summary>
''' Lets the user pick one pitch shift from 25 clickable cards, -12 to +12 semitones, and reports
''' the choice through SelectedIndex, where shift s maps to index 12 - s (for example +12 gives 0, 0
''' gives 12, -12 gives 24). Load builds the cards with CreateCard and places them in three flow
''' panels, negative shifts on the left, zero in the center and positive shifts on the right. Click
''' and hover handlers on every part of a card resolve back to the card's outer panel through
''' GetRootPanel. UpdateCardVisuals then recolors that card from the shared m_selectedCard and the
''' current cursor position. OK and Cancel only set DialogResult, so after the form closes
''' SelectedIndex holds the last card clicked, or its starting value.
''' </summary>
Public Class frmKeyMacroEdit
    Public Property SelectedIndex As Integer = 12
    Dim m_cards As New List(Of Panel)
    Dim m_selectedCard As Panel
    Private Sub frmKeyMacroEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        flpLeft.SuspendLayout()
        flpCenter.SuspendLayout()
        flpRight.SuspendLayout()

        ' All three columns use the left column's width, less 8 pixels to cover the card's 2-pixel
        ' margin on each side with some slack.
        Dim cardWidth As Integer = flpLeft.ClientSize.Width - 8

        For i As Integer = -1 To -12 Step -1
            Dim pnl As Object = CreateCard(i, cardWidth)
            flpLeft.Controls.Add(pnl)
            If pnl.Tag = SelectedIndex Then m_selectedCard = pnl
        Next

        Dim pnlO As Object = CreateCard(0, cardWidth)
        flpCenter.Controls.Add(pnlO)
        If pnlO.Tag = SelectedIndex Then m_selectedCard = pnlO

        For i As Integer = 1 To 12
            Dim pnl As Object = CreateCard(i, cardWidth)
            flpRight.Controls.Add(pnl)
            If pnl.Tag = SelectedIndex Then m_selectedCard = pnl
        Next

        flpLeft.ResumeLayout()
        flpCenter.ResumeLayout()
        flpRight.ResumeLayout()

        ' Runs after layout resumes, because the hover test in UpdateCardVisuals reads each card's
        ' on-screen position.
        For Each card In m_cards
            UpdateCardVisuals(card)
        Next
    End Sub

    Private Function CreateCard(shift As Integer, cardWidth As Integer) As Panel
        Dim title As String = GetKeyShiftName(shift)
        ' Stored in the Tag of both the outer panel and the content panel, and copied into
        ' SelectedIndex when the card is clicked.
        Dim idx As Integer = 12 - shift

        Dim pnl = New Panel With {
            .Width = cardWidth, .Height = 24,
            .Margin = New Padding(2), .BackColor = Color.LightGray,
            .Padding = New Padding(1), .Cursor = Cursors.Hand, .Tag = idx
        }

        Dim pnlContent = New Panel With {
            .Dock = DockStyle.Fill, .BackColor = SystemColors.Control,
            .Cursor = Cursors.Hand, .Tag = idx
        }

        Dim pnlHighlight = New Panel With {
            .Width = 4, .Dock = DockStyle.Left,
            .BackColor = SystemColors.Control, .Tag = "highlight"
        }
        pnlContent.Controls.Add(pnlHighlight)

        ' The sign is written only for zero and positive shifts, since negative numbers format
        ' with their own minus sign, for example 5 gives "+5 st" and -3 gives "-3 st".
        Dim lblST = New Label With {
            .Text = String.Format("{0}{1} st", If(shift >= 0, "+", ""), shift),
            .AutoSize = False, .Width = 50, .Dock = DockStyle.Right,
            .TextAlign = ContentAlignment.MiddleRight,
            .Padding = New Padding(0, 0, 8, 0),
            .Font = New Font("Segoe UI", 9), .Cursor = Cursors.Hand, .Tag = pnl
        }

        ' The Tag points to the outer card panel, which lets GetRootPanel map a label click
        ' straight to its card.
        Dim lblTitle = New Label With {
            .Text = title, .AutoSize = False, .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleLeft,
            .Padding = New Padding(8, 0, 0, 0),
            .Font = New Font("Segoe UI", 9), .Cursor = Cursors.Hand, .Tag = pnl
        }

        pnlContent.Controls.Add(lblTitle)
        pnlContent.Controls.Add(lblST)
        ' Docking is applied from the back of the z-order forward, so bringing the Fill label to
        ' the front makes it take only the space left after the highlight strip and the right
        ' label.
        lblTitle.BringToFront()
        pnl.Controls.Add(pnlContent)

        AddHandler pnl.Click, AddressOf Card_Click
        AddHandler pnlContent.Click, AddressOf Card_Click
        AddHandler lblTitle.Click, AddressOf Card_Click
        AddHandler lblST.Click, AddressOf Card_Click
        AddHandler pnlHighlight.Click, AddressOf Card_Click

        AddHandler pnl.MouseEnter, AddressOf Card_MouseEnter
        AddHandler pnl.MouseLeave, AddressOf Card_MouseLeave
        AddHandler pnlContent.MouseEnter, AddressOf Card_MouseEnter
        AddHandler pnlContent.MouseLeave, AddressOf Card_MouseLeave
        AddHandler lblTitle.MouseEnter, AddressOf Card_MouseEnter
        AddHandler lblTitle.MouseLeave, AddressOf Card_MouseLeave
        AddHandler lblST.MouseEnter, AddressOf Card_MouseEnter
        AddHandler lblST.MouseLeave, AddressOf Card_MouseLeave
        AddHandler pnlHighlight.MouseEnter, AddressOf Card_MouseEnter
        AddHandler pnlHighlight.MouseLeave, AddressOf Card_MouseLeave

        m_cards.Add(pnl)
        If idx = SelectedIndex Then m_selectedCard = pnl
        Return pnl
    End Function

    ''' <summary>
    ''' Maps any part of a card to its outer panel, or returns Nothing for an unknown sender. A
    ''' FlowLayoutPanel is also a Panel, so the FlowLayoutPanel test must come before the plain
    ''' Panel test, or the outer card would resolve to its column.
    ''' </summary>
    Private Function GetRootPanel(sender As Object) As Panel
        If TypeOf sender Is Panel Then
            Dim p As Object = DirectCast(sender, Panel)
            If p.Tag IsNot Nothing AndAlso p.Tag.ToString = "highlight" Then
                ' The highlight strip sits two levels down, strip to content panel to card.
                Return DirectCast(p.Parent.Parent, Panel)
            ElseIf p.Parent IsNot Nothing AndAlso TypeOf p.Parent Is FlowLayoutPanel Then
                Return p
            ElseIf p.Parent IsNot Nothing AndAlso TypeOf p.Parent Is Panel Then
                Return DirectCast(p.Parent, Panel)
            End If
        ElseIf TypeOf sender Is Label Then
            Return DirectCast(DirectCast(sender, Label).Tag, Panel)
        End If
        Return Nothing
    End Function

    Private Sub Card_Click(sender As Object, e As EventArgs)
        Dim root = GetRootPanel(sender)
        If root IsNot Nothing Then
            m_selectedCard = root
            ' Tag is an Object holding the integer set in CreateCard.
            SelectedIndex = root.Tag
            ' Every card is redrawn, so the card that was selected before loses its selected look.
            For Each card In m_cards
                UpdateCardVisuals(card)
            Next
        End If
    End Sub

    Private Sub UpdateCardVisuals(pnlBorder As Panel)
        Dim isSelected As Boolean = (pnlBorder Is m_selectedCard)
        Dim rect As Rectangle = pnlBorder.ClientRectangle
        ' Hover comes from the cursor position, not from which event fired. Moving between a
        ' card's child controls raises MouseLeave, but the card stays lit while the cursor is
        ' still inside it.
        Dim isMouseOver As Boolean = rect.Contains(pnlBorder.PointToClient(Cursor.Position))

        Dim highlightColor As Color
        Dim borderColor As Color

        If isSelected Then
            highlightColor = Color.White
            borderColor = Color.White
        ElseIf isMouseOver Then
            highlightColor = Color.White
            borderColor = Color.White
        Else
            highlightColor = SystemColors.Control
            borderColor = Color.LightGray
        End If

        pnlBorder.BackColor = borderColor
        ' The content panel is the only child that CreateCard adds to the outer card.
        Dim pnlContent As Panel = DirectCast(pnlBorder.Controls(0), Panel)
        pnlContent.BackColor = highlightColor

        For Each ctrl As Control In pnlContent.Controls
            If TypeOf ctrl Is Panel AndAlso ctrl.Tag IsNot Nothing AndAlso ctrl.Tag.ToString() = "highlight" Then
                ' Only the selected card shows a blue strip. A hovered card's strip blends in with
                ' its white content.
                ctrl.BackColor = If(isSelected, Color.DodgerBlue, highlightColor)
            End If
        Next
    End Sub

    Private Sub Card_MouseEnter(sender As Object, e As EventArgs)
        Dim root = GetRootPanel(sender)
        If root IsNot Nothing Then UpdateCardVisuals(root)
    End Sub

    Private Sub Card_MouseLeave(sender As Object, e As EventArgs)
        Dim root = GetRootPanel(sender)
        If root IsNot Nothing Then UpdateCardVisuals(root)
    End Sub

    Private Function GetKeyShiftName(st As Integer) As String
        ' The absolute value lets opposite shifts share a name, so +7 and -7 are both "Perfect
        ' 5th". Values beyond 12 give an empty title, but the cards only use -12 to 12.
        Select Case Math.Abs(st)
            Case 0 : Return "Original"
            Case 1 : Return "Minor 2nd"
            Case 2 : Return "Major 2nd"
            Case 3 : Return "Minor 3rd"
            Case 4 : Return "Major 3rd"
            Case 5 : Return "Perfect 4th"
            Case 6 : Return "Tritone"
            Case 7 : Return "Perfect 5th"
            Case 8 : Return "Minor 6th"
            Case 9 : Return "Major 6th"
            Case 10 : Return "Minor 7th"
            Case 11 : Return "Major 7th"
            Case 12 : Return "Octave"
            Case Else : Return ""
        End Select
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
