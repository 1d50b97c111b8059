''' <summary>
''' Builds a dialog of clickable format cards, one per output encoding, each holding combo boxes for
''' that encoding's settings, and hands the chosen format and settings back through public
''' properties. The caller sets the properties before showing it, and the Load handler uses them to
''' preselect each combo and the matching card. Clicks, hovers and combo events on any part of a
''' card go through GetCardPanel to find the outer card panel. They then update m_selectedCard, the
''' card colours and the summary line. CurrentOptions reads every combo at once, so it and
''' UpdateSummary must not run until m_loading is cleared at the end of Load. On OK, only the
''' selected format's own setting, plus format and channels, is written back to the properties.
''' </summary>
Public Class frmOutputFormat
  Public Property OutputFormat As String = "WAV"
  Public Property Mp3Channels As String = "Mono"
  Public Property Mp3VbrQuality As Integer = 0
  Public Property Mp3CbrBitrate As String = "160"
  Public Property AacBitrate As String = "256"
  Public Property OpusBitrate As String = "160"
  Public Property VorbisQuality As Integer = 6
  Public Property FlacLevel As Integer = 5
  ''' <summary>
  ''' Used only as a fallback when Mp3Channels matches no item in a channel combo: a count of 1 or
  ''' less picks Mono, anything higher picks Stereo.
  ''' </summary>
  Public Property SourceChannelCount As Integer = 2
  ''' <summary>
  ''' Starts True so that combo events and UpdateSummary do nothing while Load is still building
  ''' cards whose controls they read.
  ''' </summary>
  Private m_loading As Boolean = True
  ''' <summary>
  ''' Cards in the order they were added; GetCardPanel uses it to tell outer card panels apart from
  ''' their child panels.
  ''' </summary>
  Private m_cards As List(Of Panel) = New List(Of Panel)
  Private m_selectedCard As Panel
  ''' <summary>
  ''' Maps each card to the format string that CurrentOptions and btnOK_Click switch on, so these
  ''' values must match their Case labels exactly.
  ''' </summary>
  Private m_formatOf As Dictionary(Of Panel, String) = New Dictionary(Of Panel, String)
  Private pnlMp3, pnlMp3Vbr, pnlWav, pnlAac, pnlAlac, pnlOpus, pnlVorbis, pnlFlac As Panel
  Private cmbMp3Bitrate, cmbMp3Chan, cmbMp3VbrQuality, cmbMp3VbrChan As ComboBox
  Private lblMp3VbrRange As Label
  Private cmbWavSample, cmbWavChan As ComboBox
  Private cmbAacBitrate, cmbAacChan, cmbAlacChan As ComboBox
  Private cmbOpusBitrate, cmbOpusChan As ComboBox
  Private cmbVorbisQuality, cmbVorbisChan As ComboBox
  Private lblVorbisRange As Label
  Private cmbFlacLevel, cmbFlacChan As ComboBox
  Private lblFlacNote As Label

  Private Sub frmOutputFormat_Load(sender As Object, e As EventArgs) Handles Me.Load
    m_loading = True
    ' Layout is deferred until ResumeLayout below, so the flow panel does not re-lay itself out
    ' after every card is added.
    flpCards.SuspendLayout()
    ' Cards are square; CreateCard derives a content area of 128 by 108 from this (148-20,
    ' 148-40).
    Dim cardSize As Integer = 148

    'MP3
    pnlMp3 = CreateCard(cardSize, "MP3", "mp3")
    ' CreateCard stores the inner content panel in the card's Tag, and all settings controls go
    ' into that panel.
    Dim cMp3 As Panel = DirectCast(pnlMp3.Tag, Panel)
    Dim lbl1 As New Label() : lbl1.Text = "Bitrate (per ch):" : lbl1.AutoSize = True : lbl1.Font = New Font("Segoe UI", 8.25F) : lbl1.Location = New Point(0, 0) : cMp3.Controls.Add(lbl1)
    cmbMp3Bitrate = New ComboBox() : cmbMp3Bitrate.DropDownStyle = ComboBoxStyle.DropDownList : cmbMp3Bitrate.Size = New Size(115, 21) : cmbMp3Bitrate.Location = New Point(0, 17) : cmbMp3Bitrate.Items.AddRange({"160", "128", "112", "96", "80", "64", "48", "32"})
    If cmbMp3Bitrate.Items.Contains(Mp3CbrBitrate) Then cmbMp3Bitrate.SelectedItem = Mp3CbrBitrate Else cmbMp3Bitrate.SelectedIndex = 0
    cMp3.Controls.Add(cmbMp3Bitrate)
    Dim lbl2 As New Label() : lbl2.Text = "Channels:" : lbl2.AutoSize = True : lbl2.Font = New Font("Segoe UI", 8.25F) : lbl2.Location = New Point(0, 44) : cMp3.Controls.Add(lbl2)
    cmbMp3Chan = New ComboBox() : cmbMp3Chan.DropDownStyle = ComboBoxStyle.DropDownList : cmbMp3Chan.Size = New Size(115, 21) : cmbMp3Chan.Location = New Point(0, 61) : cmbMp3Chan.Items.AddRange({"Stereo", "Joint Stereo", "Mono"})
    ' MP3 keeps "Joint Stereo" as its own item. For an unmatched value, index 2 is Mono and index
    ' 0 is Stereo, chosen by SourceChannelCount.
    If cmbMp3Chan.Items.Contains(Mp3Channels) Then cmbMp3Chan.SelectedItem = Mp3Channels Else cmbMp3Chan.SelectedIndex = If(SourceChannelCount <= 1, 2, 0)
    cMp3.Controls.Add(cmbMp3Chan)
    AddHandler cmbMp3Bitrate.SelectedIndexChanged, AddressOf cmb_Changed : AddHandler cmbMp3Chan.SelectedIndexChanged, AddressOf cmb_Changed
    AddHandler cmbMp3Bitrate.GotFocus, AddressOf cmb_GotFocus : AddHandler cmbMp3Chan.GotFocus, AddressOf cmb_GotFocus
    flpCards.Controls.Add(pnlMp3) : m_cards.Add(pnlMp3) : m_formatOf(pnlMp3) = "MP3"

    'MP3 VBR
    pnlMp3Vbr = CreateCard(cardSize, "MP3 VBR", "mp3vbr")
    Dim cVbr As Panel = DirectCast(pnlMp3Vbr.Tag, Panel)
    Dim lbl3 As New Label() : lbl3.Text = "Quality:" : lbl3.AutoSize = True : lbl3.Font = New Font("Segoe UI", 8.25F) : lbl3.Location = New Point(0, 0) : cVbr.Controls.Add(lbl3)
    cmbMp3VbrQuality = New ComboBox() : cmbMp3VbrQuality.DropDownStyle = ComboBoxStyle.DropDownList : cmbMp3VbrQuality.Size = New Size(60, 21) : cmbMp3VbrQuality.Location = New Point(0, 17)
    For i As Integer = 0 To 9 : cmbMp3VbrQuality.Items.Add(i.ToString()) : Next
    ' Items are the digits 0 to 9 in order, so an item's index equals its quality value, which
    ' CurrentOptions and UpdateSummary rely on.
    If cmbMp3VbrQuality.Items.Contains(Mp3VbrQuality.ToString()) Then cmbMp3VbrQuality.SelectedItem = Mp3VbrQuality.ToString() Else cmbMp3VbrQuality.SelectedIndex = 0
    cVbr.Controls.Add(cmbMp3VbrQuality)
    ' Initial text only; UpdateSummary replaces it with the range for the selected quality once
    ' loading ends.
    lblMp3VbrRange = New Label() : lblMp3VbrRange.AutoSize = True : lblMp3VbrRange.Font = New Font("Segoe UI", 7.0F, FontStyle.Italic) : lblMp3VbrRange.ForeColor = Color.Gray : lblMp3VbrRange.Location = New Point(65, 20) : lblMp3VbrRange.Text = "220-260k" : cVbr.Controls.Add(lblMp3VbrRange)
    Dim lbl4 As New Label() : lbl4.Text = "Channels:" : lbl4.AutoSize = True : lbl4.Font = New Font("Segoe UI", 8.25F) : lbl4.Location = New Point(0, 44) : cVbr.Controls.Add(lbl4)
    cmbMp3VbrChan = New ComboBox() : cmbMp3VbrChan.DropDownStyle = ComboBoxStyle.DropDownList : cmbMp3VbrChan.Size = New Size(115, 21) : cmbMp3VbrChan.Location = New Point(0, 61) : cmbMp3VbrChan.Items.AddRange({"Stereo", "Joint Stereo", "Mono"})
    If cmbMp3VbrChan.Items.Contains(Mp3Channels) Then cmbMp3VbrChan.SelectedItem = Mp3Channels Else cmbMp3VbrChan.SelectedIndex = If(SourceChannelCount <= 1, 2, 0)
    cVbr.Controls.Add(cmbMp3VbrChan)
    AddHandler cmbMp3VbrQuality.SelectedIndexChanged, AddressOf cmb_Changed : AddHandler cmbMp3VbrChan.SelectedIndexChanged, AddressOf cmb_Changed
    AddHandler cmbMp3VbrQuality.GotFocus, AddressOf cmb_GotFocus : AddHandler cmbMp3VbrChan.GotFocus, AddressOf cmb_GotFocus
    flpCards.Controls.Add(pnlMp3Vbr) : m_cards.Add(pnlMp3Vbr) : m_formatOf(pnlMp3Vbr) = "MP3 VBR"

    'M4A AAC
    pnlAac = CreateCard(cardSize, "M4A AAC", "m4a")
    Dim cAac As Panel = DirectCast(pnlAac.Tag, Panel)
    AddCaption(cAac, "Bitrate (kbps):", 0) : cmbAacBitrate = AddCombo(cAac, {"320", "256", "192", "160", "128", "96"}, AacBitrate, 115, 17)
    AddCaption(cAac, "Channels:", 44) : cmbAacChan = AddChannelCombo(cAac)
    AddCard(pnlAac, "M4A AAC")

    'OGG Opus
    pnlOpus = CreateCard(cardSize, "OGG Opus", "opus")
    Dim cOpus As Panel = DirectCast(pnlOpus.Tag, Panel)
    AddCaption(cOpus, "Bitrate (kbps):", 0) : cmbOpusBitrate = AddCombo(cOpus, {"192", "160", "128", "96", "64"}, OpusBitrate, 115, 17)
    AddCaption(cOpus, "Channels:", 44) : cmbOpusChan = AddChannelCombo(cOpus)
    AddCard(pnlOpus, "OGG OPUS")

    'OGG Vorbis
    pnlVorbis = CreateCard(cardSize, "OGG Vorbis", "ogg")
    Dim cVorbis As Panel = DirectCast(pnlVorbis.Tag, Panel)
    ' The setting is matched as text, so a stored quality of 7, which is not in the list, falls
    ' back to the first item, "10".
    AddCaption(cVorbis, "Quality:", 0) : cmbVorbisQuality = AddCombo(cVorbis, {"10", "8", "6", "5", "4", "3"}, VorbisQuality.ToString(), 60, 17)
    lblVorbisRange = AddNote(cVorbis) : AddCaption(cVorbis, "Channels:", 44) : cmbVorbisChan = AddChannelCombo(cVorbis)
    ' Starts a new row after the Vorbis card, so WAV, ALAC and FLAC share the second row.
    AddCard(pnlVorbis, "OGG VORBIS") : flpCards.SetFlowBreak(pnlVorbis, True)

    'WAV
    pnlWav = CreateCard(cardSize, "WAV", "wav")
    Dim cWav As Panel = DirectCast(pnlWav.Tag, Panel)
    Dim lbl5 As New Label() : lbl5.Text = "Sample Rate:" : lbl5.AutoSize = True : lbl5.Font = New Font("Segoe UI", 8.25F) : lbl5.Location = New Point(0, 0) : cWav.Controls.Add(lbl5)
    cmbWavSample = New ComboBox() : cmbWavSample.DropDownStyle = ComboBoxStyle.DropDownList : cmbWavSample.Size = New Size(115, 21) : cmbWavSample.Location = New Point(0, 17) : cmbWavSample.Items.Add("44.1k") : cmbWavSample.SelectedIndex = 0
    cWav.Controls.Add(cmbWavSample)
    Dim lbl6 As New Label() : lbl6.Text = "Channels:" : lbl6.AutoSize = True : lbl6.Font = New Font("Segoe UI", 8.25F) : lbl6.Location = New Point(0, 44) : cWav.Controls.Add(lbl6)
    cmbWavChan = New ComboBox() : cmbWavChan.DropDownStyle = ComboBoxStyle.DropDownList : cmbWavChan.Size = New Size(115, 21) : cmbWavChan.Location = New Point(0, 61) : cmbWavChan.Items.AddRange({"Stereo", "Mono"})
    ' WAV has no Joint Stereo item, and unlike AddChannelCombo this line does not map it to
    ' Stereo. A stored "Joint Stereo" therefore falls to the source-count fallback: index 1 (Mono)
    ' for a mono source, otherwise index 0.
    If cmbWavChan.Items.Contains(Mp3Channels) Then cmbWavChan.SelectedItem = Mp3Channels Else cmbWavChan.SelectedIndex = If(SourceChannelCount <= 1, 1, 0)
    cWav.Controls.Add(cmbWavChan)
    AddHandler cmbWavSample.SelectedIndexChanged, AddressOf cmb_Changed : AddHandler cmbWavChan.SelectedIndexChanged, AddressOf cmb_Changed
    AddHandler cmbWavSample.GotFocus, AddressOf cmb_GotFocus : AddHandler cmbWavChan.GotFocus, AddressOf cmb_GotFocus
    flpCards.Controls.Add(pnlWav) : m_cards.Add(pnlWav) : m_formatOf(pnlWav) = "WAV"

    'M4A ALAC
    pnlAlac = CreateCard(cardSize, "M4A ALAC", "m4a")
    Dim cAlac As Panel = DirectCast(pnlAlac.Tag, Panel)
    ' Single fixed choice; the combo is not kept in a field and nothing reads it.
    AddCaption(cAlac, "Sample Format:", 0) : AddCombo(cAlac, {"16-bit"}, "16-bit", 115, 17)
    AddCaption(cAlac, "Channels:", 44) : cmbAlacChan = AddChannelCombo(cAlac)
    AddCard(pnlAlac, "M4A ALAC")

    'FLAC
    pnlFlac = CreateCard(cardSize, "FLAC", "flac")
    Dim cFlac As Panel = DirectCast(pnlFlac.Tag, Panel)
    AddCaption(cFlac, "Compression:", 0) : cmbFlacLevel = AddCombo(cFlac, {"0", "2", "5", "8"}, FlacLevel.ToString(), 60, 17)
    lblFlacNote = AddNote(cFlac) : AddCaption(cFlac, "Channels:", 44) : cmbFlacChan = AddChannelCombo(cFlac)
    AddCard(pnlFlac, "FLAC")

    ' WAV is the default when OutputFormat matches no card's format string, e.g. an empty or
    ' unknown value.
    m_selectedCard = pnlWav
    For Each kvp As KeyValuePair(Of Panel, String) In m_formatOf
      If kvp.Value = OutputFormat Then m_selectedCard = kvp.Key
    Next
    flpCards.ResumeLayout()
    ' Must be cleared before UpdateSummary, which returns at once while loading.
    m_loading = False
    UpdateAllCardVisuals()
    UpdateSummary()
  End Sub

  Private Sub AddCaption(content As Panel, text As String, y As Integer)
    Dim lbl As New Label() : lbl.Text = text : lbl.AutoSize = True : lbl.Font = New Font("Segoe UI", 8.25F) : lbl.Location = New Point(0, y) : content.Controls.Add(lbl)
  End Sub

  ''' <summary>
  ''' Creates a drop-down-only combo on the content panel and preselects `selected` if it is in the
  ''' list, otherwise the first item. Handlers are attached only after that initial selection, so
  ''' building the combo does not raise cmb_Changed.
  ''' </summary>
  Private Function AddCombo(content As Panel, items() As String, selected As String, width As Integer, y As Integer) As ComboBox
    Dim cmb As New ComboBox() : cmb.DropDownStyle = ComboBoxStyle.DropDownList : cmb.Size = New Size(width, 21) : cmb.Location = New Point(0, y)
    cmb.Items.AddRange(items)
    If cmb.Items.Contains(selected) Then cmb.SelectedItem = selected Else cmb.SelectedIndex = 0
    content.Controls.Add(cmb)
    AddHandler cmb.SelectedIndexChanged, AddressOf cmb_Changed : AddHandler cmb.GotFocus, AddressOf cmb_GotFocus
    Return cmb
  End Function

  ''' <summary>
  ''' Channel combos for the newer cards offer only Stereo and Mono. "Joint Stereo" is mapped to
  ''' "Stereo", and any other unknown value falls back on SourceChannelCount.
  ''' </summary>
  Private Function AddChannelCombo(content As Panel) As ComboBox
    Dim sel As String = If(Mp3Channels = "Joint Stereo", "Stereo", Mp3Channels)
    If sel <> "Stereo" AndAlso sel <> "Mono" Then sel = If(SourceChannelCount <= 1, "Mono", "Stereo")
    Return AddCombo(content, {"Stereo", "Mono"}, sel, 115, 61)
  End Function

  ''' <summary>
  ''' Note label placed at x 65, to the right of a 60-wide combo. Its text is filled in by
  ''' UpdateSummary.
  ''' </summary>
  Private Function AddNote(content As Panel) As Label
    Dim lbl As New Label() : lbl.AutoSize = True : lbl.Font = New Font("Segoe UI", 7.0F, FontStyle.Italic) : lbl.ForeColor = Color.Gray : lbl.Location = New Point(65, 20)
    content.Controls.Add(lbl) : Return lbl
  End Function

  Private Sub AddCard(pnl As Panel, format As String)
    flpCards.Controls.Add(pnl) : m_cards.Add(pnl) : m_formatOf(pnl) = format
  End Sub

  ''' <summary>
  ''' Reads every combo on every card, not just the selected one, so all combo and card fields must
  ''' already exist. Only the channel value is taken from the selected card's own channel combo.
  ''' </summary>
  Private Function CurrentOptions() As EncodeOptions
    Dim fmt As String = m_formatOf(m_selectedCard)
    Dim o As New EncodeOptions() With {
      .Format = fmt,
      .Mp3BitratePerChannel = CStr(cmbMp3Bitrate.SelectedItem),
      .VbrQuality = cmbMp3VbrQuality.SelectedIndex,
      .AacBitrate = CStr(cmbAacBitrate.SelectedItem),
      .OpusBitrate = CStr(cmbOpusBitrate.SelectedItem),
      .VorbisQuality = CInt(cmbVorbisQuality.SelectedItem),
      .FlacLevel = CInt(cmbFlacLevel.SelectedItem)
    }
    Dim chan As ComboBox
    Select Case fmt
      Case "MP3" : chan = cmbMp3Chan
      Case "MP3 VBR" : chan = cmbMp3VbrChan
      Case "M4A AAC" : chan = cmbAacChan
      Case "M4A ALAC" : chan = cmbAlacChan
      Case "OGG OPUS" : chan = cmbOpusChan
      Case "OGG VORBIS" : chan = cmbVorbisChan
      Case "FLAC" : chan = cmbFlacChan
      ' Covers WAV, and any format string not listed above, with the WAV channel combo.
      Case Else : chan = cmbWavChan
    End Select
    o.Channels = CStr(chan.SelectedItem)
    Return o
  End Function

  ''' <summary>
  ''' Returns the outer card, which holds a 4-pixel left strip named "highlight", a bold title label
  ''' and a content panel stored in the card's Tag. The strip's name and the two Tag links are how
  ''' GetCardPanel and UpdateCardVisuals find these parts.
  ''' </summary>
  Private Function CreateCard(ByVal cardSize As Integer, ByVal title As String, ByVal tag As String) As Panel
    Dim pnl As New Panel() With {.Width = cardSize, .Height = cardSize, .Margin = New Padding(2), .BackColor = SystemColors.Control, .Cursor = Cursors.Hand}
    Dim hl As New Panel() With {.Width = 4, .Dock = DockStyle.Left, .BackColor = SystemColors.Control, .Name = "highlight"}
    pnl.Controls.Add(hl)
    Dim lbl As New Label() With {.Text = title, .AutoSize = True, .Font = New Font("Segoe UI Semibold", 10.0F, FontStyle.Bold), .Location = New Point(12, 6), .Cursor = Cursors.Hand}
    pnl.Controls.Add(lbl)
    Dim content As New Panel() With {.Location = New Point(12, 32), .Size = New Size(cardSize - 20, cardSize - 40), .BackColor = Color.Transparent}
    pnl.Controls.Add(content)
    pnl.Tag = content
    ' Clicks on every visible part select the card. Hover handlers go only on the card, title and
    ' strip, not the content panel.
    AddHandler pnl.Click, AddressOf Card_Click : AddHandler lbl.Click, AddressOf Card_Click : AddHandler hl.Click, AddressOf Card_Click : AddHandler content.Click, AddressOf Card_Click
    AddHandler pnl.MouseEnter, AddressOf Card_MouseEnter : AddHandler pnl.MouseLeave, AddressOf Card_MouseLeave
    AddHandler lbl.MouseEnter, AddressOf Card_MouseEnter : AddHandler lbl.MouseLeave, AddressOf Card_MouseLeave
    AddHandler hl.MouseEnter, AddressOf Card_MouseEnter : AddHandler hl.MouseLeave, AddressOf Card_MouseLeave
    AddHandler pnl.Paint, AddressOf Card_Paint
    ' Lets GetCardPanel resolve a title click straight to its card.
    lbl.Tag = pnl
    Return pnl
  End Function

  ''' <summary>
  ''' Maps an event sender back to its outer card. The strip resolves to its parent, a card to
  ''' itself, the content panel to its parent, the title label through its Tag, and a combo through
  ''' parent then grandparent. For example, the AAC bitrate combo resolves to content, then pnlAac.
  ''' Caption labels inside the content panel resolve to Nothing.
  ''' </summary>
  Private Function GetCardPanel(ByVal sender As Object) As Panel
    If TypeOf sender Is Panel Then
      Dim src As Panel = DirectCast(sender, Panel)
      If src.Name = "highlight" Then Return DirectCast(src.Parent, Panel)
      If m_cards.Contains(src) Then Return src
      If src.Parent IsNot Nothing AndAlso m_cards.Contains(DirectCast(src.Parent, Panel)) Then Return DirectCast(src.Parent, Panel)
      Return Nothing
    ElseIf TypeOf sender Is Label Then
      Dim lbl As Label = DirectCast(sender, Label)
      If TypeOf lbl.Tag Is Panel Then Return DirectCast(lbl.Tag, Panel)
      If lbl.Parent IsNot Nothing AndAlso m_cards.Contains(DirectCast(lbl.Parent, Panel)) Then Return DirectCast(lbl.Parent, Panel)
      Return Nothing
    ElseIf TypeOf sender Is ComboBox Then
      Dim cmb As ComboBox = DirectCast(sender, ComboBox)
      If cmb.Parent IsNot Nothing AndAlso cmb.Parent.Parent IsNot Nothing AndAlso m_cards.Contains(DirectCast(cmb.Parent.Parent, Panel)) Then Return DirectCast(cmb.Parent.Parent, Panel)
      Return Nothing
    End If
    Return Nothing
  End Function

  Private Sub Card_Click(ByVal sender As Object, ByVal e As EventArgs)
    Dim pnl As Panel = GetCardPanel(sender)
    If pnl IsNot Nothing Then m_selectedCard = pnl : UpdateAllCardVisuals() : UpdateSummary()
  End Sub

  Private Sub Card_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
    Dim pnl As Panel = GetCardPanel(sender)
    If pnl IsNot Nothing Then UpdateCardVisuals(pnl)
  End Sub

  Private Sub Card_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
    Dim pnl As Panel = GetCardPanel(sender)
    If pnl IsNot Nothing Then UpdateCardVisuals(pnl)
  End Sub

  Private Sub UpdateAllCardVisuals()
    For Each pnl As Panel In m_cards
      UpdateCardVisuals(pnl)
    Next
  End Sub

  ''' <summary>
  ''' Hover is worked out from the current mouse position rather than from which event fired. That
  ''' lets MouseEnter and MouseLeave share this method, and a leave into the card's own title still
  ''' counts as hovered. Combos are enabled only on the selected card.
  ''' </summary>
  Private Sub UpdateCardVisuals(ByVal pnl As Panel)
    Dim isSelected As Boolean = (pnl Is m_selectedCard)
    Dim isHovered As Boolean = pnl.ClientRectangle.Contains(pnl.PointToClient(Control.MousePosition))
    If isSelected Then
      'Selected always shows as selected, hover is only effective on non-selected cards
      pnl.BackColor = Color.White
    ElseIf isHovered Then
      pnl.BackColor = SystemColors.ControlLight
    Else
      pnl.BackColor = SystemColors.Control
    End If
    For Each c As Control In pnl.Controls
      If TypeOf c Is Panel AndAlso c.Name = "highlight" Then c.BackColor = If(isSelected, Color.DodgerBlue, Color.DimGray)
      ' The content panel copies the card colour so the settings area matches the card's
      ' background.
      If TypeOf c Is Panel AndAlso c Is pnl.Tag Then c.BackColor = pnl.BackColor
    Next
    Dim content As Panel = DirectCast(pnl.Tag, Panel)
    If content IsNot Nothing Then
      For Each c As Control In content.Controls
        If TypeOf c Is ComboBox Then c.Enabled = isSelected
      Next
    End If
  End Sub

  ''' <summary>
  ''' Changing BackColor in UpdateCardVisuals repaints the card, so the border colour follows the
  ''' selection.
  ''' </summary>
  Private Sub Card_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
    Dim pnl As Panel = DirectCast(sender, Panel)
    Dim borderColor As Color = If(pnl Is m_selectedCard, Color.DodgerBlue, SystemColors.ControlDark)
    ControlPaint.DrawBorder(e.Graphics, pnl.ClientRectangle, borderColor, ButtonBorderStyle.Solid)
  End Sub

  ''' <summary>
  ''' Changing a combo on another card moves the selection to that card. The summary is refreshed
  ''' either way, because a setting value changed.
  ''' </summary>
  Private Sub cmb_Changed(ByVal sender As Object, ByVal e As EventArgs)
    If m_loading Then Return
    Dim src As Panel = GetCardPanel(sender)
    If src IsNot Nothing AndAlso src IsNot m_selectedCard Then m_selectedCard = src : UpdateAllCardVisuals()
    UpdateSummary()
  End Sub

  ''' <summary>
  ''' Only a change of card needs a refresh here, since focus alone changes no setting.
  ''' </summary>
  Private Sub cmb_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    If m_loading Then Return
    Dim src As Panel = GetCardPanel(sender)
    If src IsNot Nothing AndAlso src IsNot m_selectedCard Then
      m_selectedCard = src
      UpdateAllCardVisuals()
      UpdateSummary()
    End If
  End Sub

  ''' <summary>
  ''' Refreshes the three note labels and the summary line from the current combo values. It is
  ''' skipped while loading because the note labels and combos it reads are not all created yet.
  ''' </summary>
  Private Sub UpdateSummary()
    If m_loading Then Return
    If cmbMp3VbrQuality IsNot Nothing AndAlso cmbMp3VbrQuality.SelectedIndex >= 0 Then
      Dim v As Integer = cmbMp3VbrQuality.SelectedIndex
      Dim r As String = ""
      ' Index equals quality value; e.g. quality 3 gives index 3 and the text "Range: 150-195
      ' kbps". An index outside 0 to 9 would leave r empty.
      Select Case v
        Case 0 : r = "220-260"
        Case 1 : r = "190-250"
        Case 2 : r = "170-210"
        Case 3 : r = "150-195"
        Case 4 : r = "140-185"
        Case 5 : r = "120-150"
        Case 6 : r = "100-130"
        Case 7 : r = "80-120"
        Case 8 : r = "70-105"
        Case 9 : r = "45-85"
      End Select
      lblMp3VbrRange.Text = String.Format("Range: {0} kbps", r)
    End If
    Select Case CStr(cmbVorbisQuality.SelectedItem)
      Case "10" : lblVorbisRange.Text = "~500 kbps"
      Case "8" : lblVorbisRange.Text = "~256 kbps"
      Case "6" : lblVorbisRange.Text = "~192 kbps"
      Case "5" : lblVorbisRange.Text = "~160 kbps"
      Case "4" : lblVorbisRange.Text = "~128 kbps"
      ' Covers "3", the only other item in the Vorbis list.
      Case Else : lblVorbisRange.Text = "~112 kbps"
    End Select
    Select Case CStr(cmbFlacLevel.SelectedItem)
      Case "0" : lblFlacNote.Text = "Fastest"
      Case "5" : lblFlacNote.Text = "Default"
      Case "8" : lblFlacNote.Text = "Smallest"
      ' Level 2 has no note, so the label is blanked.
      Case Else : lblFlacNote.Text = ""
    End Select
    lblSummary.Text = "Output: " & CurrentOptions().Summary
  End Sub

  ''' <summary>
  ''' Format and channels are always stored. Of the per-format settings, only the selected format's
  ''' one is updated, and WAV and ALAC have none, so the others keep the values the caller passed
  ''' in. The channel choice of any format goes into Mp3Channels, which seeds every channel combo
  ''' the next time the dialog opens.
  ''' </summary>
  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    Dim opts As EncodeOptions = CurrentOptions()
    Me.OutputFormat = opts.Format
    Me.Mp3Channels = opts.Channels
    Select Case opts.Format
      Case "MP3" : Me.Mp3CbrBitrate = opts.Mp3BitratePerChannel
      Case "MP3 VBR" : Me.Mp3VbrQuality = opts.VbrQuality
      Case "M4A AAC" : Me.AacBitrate = opts.AacBitrate
      Case "OGG OPUS" : Me.OpusBitrate = opts.OpusBitrate
      Case "OGG VORBIS" : Me.VorbisQuality = opts.VorbisQuality
      Case "FLAC" : Me.FlacLevel = opts.FlacLevel
    End Select
    Me.DialogResult = DialogResult.OK
    Me.Close()
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub
End Class
