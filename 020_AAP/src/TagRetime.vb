Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports ABX.VideoPlayer
Imports ABX.VideoPlayer.AudioGenie4

''' <summary>
''' Retiming-aware tagging: when an encode speeds the file up or down, the
''' embedded metadata has to follow it — BPM scales with the tempo and the
''' musical key shifts with the pitch change, so genuine tags keep derived
''' data (DJ charts, analysis plugins) correct.
'''
''' The pure helpers (Needed / NewValues / ScaleBpm / ShiftKey / FfmpegArgs)
''' hold no native calls and are unit-testable.  RetimeMp3 rewrites the
''' BPM, key and length tags of a finished MP3 in place through AudioGenie4
''' and shifts ID3v2 SYLT/ETCO event times directly on disk.
''' Every decision derives from the tags it reads back, never from a filename.
''' </summary>
Public Module TagRetime

    ' BPM is the only tag whose VALUE scales with tempo.
    Private ReadOnly BpmTags As New HashSet(Of String)(
        {"TBPM", "BPM"}, StringComparer.OrdinalIgnoreCase)

    Private ReadOnly KeyTags As New HashSet(Of String)(
        {"TKEY", "INITIALKEY", "INITIAL KEY", "KEY"}, StringComparer.OrdinalIgnoreCase)

    ' A recorded length goes stale on any rate change, so it is blanked.
    Private ReadOnly LengthTags As New HashSet(Of String)(
        {"TLEN"}, StringComparer.OrdinalIgnoreCase)

    Private ReadOnly Sharps() As String = {"C", "C#", "D", "D#", "E", "F", "F#", "G", "G#", "A", "A#", "B"}
    Private ReadOnly Flats() As String = {"C", "Db", "D", "Eb", "E", "F", "Gb", "G", "Ab", "A", "Bb", "B"}

    ''' <summary>True when the encode retimes the audio at all.</summary>
    Public Function Needed(opts As EncodeOptions) As Boolean
        ' The same thresholds are repeated in NewValues and RetimeMp3. They must stay in step,
        ' or a tag could be blanked with no matching change.
        Return Math.Abs(opts.TempoRatio - 1.0) > 0.0001 OrElse Math.Abs(opts.KeyShift) > 0.001
    End Function

    ''' <summary>
    ''' The tag values the encode should leave behind, given the source
    ''' file's current tags: length blanked on any retime, BPM scaled by the
    ''' tempo ratio, and key shifted by the key change.  Tags not yet
    ''' present are left alone, so this never fattens an untagged file.
    ''' Tag names stay as keys.
    ''' </summary>
    Public Function NewValues(tags As Dictionary(Of String, String), opts As EncodeOptions) As Dictionary(Of String, String)
        Dim scaled As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' The result is never Nothing; it is empty when there are no tags or no retime.
        If tags Is Nothing OrElse Not Needed(opts) Then Return scaled
        For Each pair As KeyValuePair(Of String, String) In tags
            If LengthTags.Contains(pair.Key) Then
                ' An empty value means "remove". RetimeMp3 deletes the frame, and FfmpegArgs
                ' writes a blank field. A BPM or key that cannot be converted is therefore
                ' removed rather than kept.
                scaled(pair.Key) = ""
            ElseIf BpmTags.Contains(pair.Key) AndAlso Math.Abs(opts.TempoRatio - 1.0) > 0.0001 Then
                scaled(pair.Key) = ScaleBpm(pair.Value, opts.TempoRatio)
            ElseIf KeyTags.Contains(pair.Key) AndAlso Math.Abs(opts.KeyShift) > 0.001 Then
                scaled(pair.Key) = ShiftKey(pair.Value, opts.KeyShift)
            End If
        Next
        Return scaled
    End Function

    ''' <summary>"120" * 2.0 → "240", "89.5" * 4/3 → "119.3", garbage → ""</summary>
    Public Function ScaleBpm(text As String, ratio As Double) As String
        Dim t As String = If(text, "").Trim()
        Dim bpm As Double
        If Not Double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, bpm) OrElse bpm <= 0 Then Return ""
        Dim scaled As Double = bpm * ratio
        ' An input with a decimal point keeps one decimal place; a whole-number input stays
        ' whole, so 120 * 1.1 gives "132".
        If t.Contains(".") Then Return Math.Round(scaled, 1).ToString("0.0", CultureInfo.InvariantCulture)
        Return CInt(scaled).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Shifts a musical key by N semitones.  The two dominant conventions
    ''' are recognised — letter keys ("F#", "Bbm") keep their sharp/flat
    ''' spelling, numeric keys ("8A") move around the Camelot wheel (+7
    ''' semitones = +1 step).  A key_shift that is not a whole number of
    ''' semitones (asymmetric syllable stretch) leaves the key wrong at any
    ''' value, so — like an unknown key — it returns "" rather than kept.
    ''' </summary>
    Public Function ShiftKey(text As String, semitones As Double) As String
        ' CInt rounds to the nearest whole number, so 1.96 is accepted as 2 but 2.5 fails the
        ' 0.05 tolerance and yields "".
        Dim n As Integer = CInt(semitones)
        If Math.Abs(semitones - n) > 0.05 Then Return ""  ' non-integer pitch ratio -> the key has changed to some unknown interval
        Dim t As String = If(text, "").Trim()
        If n = 0 Then Return t
        Dim m As Match = Regex.Match(t, "^([A-Ga-g])([#b]?)(\s*(m|min|minor|maj|major|M))?$")
        If m.Success Then                        ' C / F# / Bbm
            Dim idx As Integer = Array.IndexOf(Sharps, m.Groups(1).Value.ToUpperInvariant())
            If m.Groups(2).Value = "#" Then idx += 1
            If m.Groups(2).Value = "b" Then idx -= 1
            ' VB Mod keeps the sign of the dividend, so adding 12 and taking Mod again keeps
            ' the index in 0..11. C shifted by -1 gives ((-1 Mod 12)+12) Mod 12 = 11, which is
            ' B. This also absorbs "Cb" (-1) and "B#" (12).
            Dim newIdx As Integer = ((idx + n) Mod 12 + 12) Mod 12
            ' Flat spelling is used only when the input was flat, and the mode suffix is
            ' copied unchanged.
            Return (If(m.Groups(2).Value = "b", Flats, Sharps))(newIdx) & m.Groups(3).Value
        End If
        m = Regex.Match(t, "^(\d{1,2})([ABabdmDM])$")
        If m.Success Then                        ' Camelot: one step is 7 semitones
            Dim n2 As Integer = Integer.Parse(m.Groups(1).Value)
            If n2 < 1 OrElse n2 > 12 Then Return ""
            ' One Camelot step is 7 semitones, so 8A shifted +2 gives ((7 + 14) Mod 12) + 1 =
            ' 10, which is 10A. The letter suffix is kept as written.
            Return (((n2 - 1 + 7 * n) Mod 12 + 12) Mod 12 + 1).ToString() & m.Groups(2).Value
        End If
        Return ""                                    ' unknown key: deliberately unknown, not kept
    End Function

    ''' <summary>
    ''' Builds the ffmpeg -metadata overrides (container and first audio
    ''' stream) for the computed tag values.  Explicit blanks remove the
    ''' field.
    ''' </summary>
    Public Function FfmpegArgs(values As Dictionary(Of String, String)) As String
        Dim sb As New StringBuilder()
        For Each pair As KeyValuePair(Of String, String) In values
            ' The same pair is written to the container and to the first audio stream.
            Dim kv As String = QuoteArg(pair.Key & "=" & pair.Value.Replace("""", ""))
            sb.Append(" -metadata ").Append(kv).Append(" -metadata:s:a:0 ").Append(kv)
        Next
        Return sb.ToString()
    End Function

    ' Quotes one command-line argument: quotes are dropped and trailing
    ' backslashes doubled, so the closing quote cannot be escaped.
    Private Function QuoteArg(text As String) As String
        Dim body As String = text.Replace("""", "")
        ' Trailing backslashes are doubled, so `a\` becomes "a\\" and the closing quote stays
        ' a quote.
        Dim trailing As Integer = body.Length - body.TrimEnd("\"c).Length
        Return """" & body & New String("\"c, trailing) & """"
    End Function

    ''' <summary>
    ''' Shifts a finished, tag-normalised MP3's BPM and key frames and
    ''' synchronised-lyrics event times in place.  A recorded length (TLEN)
    ''' is removed, since it goes stale on a rate change.
    ''' Tag failures degrade to a returned note — the retimed file is still
    ''' a playable file.
    ''' </summary>
    Public Function RetimeMp3(target As String, opts As EncodeOptions) As String
        If Not Needed(opts) Then Return ""

        ' -- Scalar tags (BPM / key / length), AudioGenie4 in place --------
        Dim result As String = ""
        ' AudioGenie works on one current file, so analysis and every frame call must stay
        ' inside this lock.
        SyncLock AudioProcessor.AudioGenieLock
            Try
                If CShort(AUDIOAnalyzeFile(target)) > 0 AndAlso ID3V2Exists() Then
                    Dim tags As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each f As KeyValuePair(Of String, ID3V2FRAMES) In
                        {New KeyValuePair(Of String, ID3V2FRAMES)("TBPM", ID3V2FRAMES.ID3F_TBPM),
                         New KeyValuePair(Of String, ID3V2FRAMES)("TKEY", ID3V2FRAMES.ID3F_TKEY),
                         New KeyValuePair(Of String, ID3V2FRAMES)("TLEN", ID3V2FRAMES.ID3F_TLEN)}
                        ' Only frames already present are read, so NewValues can only rewrite
                        ' or remove them and never adds a new one.
                        If ID3V2GetFrameCount(f.Value) > 0 Then tags(f.Key) = If(ID3V2GetTextFrame(f.Value), "")
                    Next
                    Dim changed = NewValues(tags, opts)
                    If changed.Count > 0 Then
                        For Each pair As KeyValuePair(Of String, String) In changed
                            ' Keys can only be TBPM, TKEY or TLEN here, because changed is
                            ' built from the tags read above.
                            Dim frame As ID3V2FRAMES = If(pair.Key = "TBPM", ID3V2FRAMES.ID3F_TBPM,
                                                       If(pair.Key = "TKEY", ID3V2FRAMES.ID3F_TKEY, ID3V2FRAMES.ID3F_TLEN))
                            If pair.Value = "" Then
                                ID3V2DeleteAllFrames(frame)
                            Else
                                ID3V2SetTextFrame(frame, pair.Value)
                            End If
                        Next
                        If ID3V2SaveChanges() = 0 Then result = "BPM / key / length not updated: " & AUDIOGetLastErrorText()
                    End If
                End If
            Catch ex As Exception
                result = "BPM / key / length not updated: " & ex.Message
            End Try
        End SyncLock

        ' -- Synchronised lyrics: timings retimed in place on disk ---------
        If Math.Abs(opts.TempoRatio - 1.0) > 0.0001 Then
            ' This runs after AudioGenie has saved and released the file, because it opens the
            ' file with FileShare.None. Key shifts alone do not move event times.
            Dim r As String = ScaleId3Timestamps(target, opts.TempoRatio)
            If r <> "" Then result = If(result = "", r, result & "; " & r)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Scales every ID3v2 synchronised timestamp (SYLT / ETCO event times)
    ''' in place, in the file's own byte order (ratio > 1 runs faster, so
    ''' times shrink).  The tag is rewritten at the same byte length, so no
    ''' other frame's sizes or the MP3 audio change.  A file that cannot be
    ''' opened or written returns a note; a tag that cannot be parsed is
    ''' left untouched — missing data beats corrupt data.
    ''' </summary>
    Public Function ScaleId3Timestamps(filePath As String, ratio As Double) As String
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Dim head(9) As Byte
                If fs.Read(head, 0, 10) < 10 OrElse head(0) <> 73 OrElse head(1) <> 68 OrElse head(2) <> 51 Then Return ""
                Dim versionByte As Integer = head(3)
                Dim flags As Integer = head(5)
                If (versionByte <> 3 AndAlso versionByte <> 4) OrElse (flags And &H80) <> 0 Then Return "" ' id3v2.2 / unsynchronised-whole-tag: too rare or not worth the gamble
                ' ID3v2 sizes are syncsafe, seven bits per byte: bytes 00 00 02 01 give
                ' 2*128+1 = 257. The size excludes the 10-byte header just read.
                Dim tagSize As Integer = ((head(6) And &H7F) << 21) Or ((head(7) And &H7F) << 14) Or ((head(8) And &H7F) << 7) Or (head(9) And &H7F)
                If tagSize <= 0 OrElse tagSize > 64 * 1024 * 1024 OrElse 10 + CLng(tagSize) > fs.Length Then Return ""

                ' Offsets in tag are relative to the end of the 10-byte header, which is why
                ' it is written back at offset 10.
                Dim tag(tagSize - 1) As Byte
                Dim gotBytes As Integer = 0
                While gotBytes < tagSize
                    Dim chunk As Integer = fs.Read(tag, gotBytes, tagSize - gotBytes)
                    If chunk <= 0 Then Return ""
                    gotBytes += chunk
                End While

                Dim pos As Integer = 0
                If (flags And &H40) <> 0 Then                                    ' extended header, skipped
                    If tagSize < 4 Then Return ""
                    ' A v2.3 extended-header size excludes its own 4 bytes, while a v2.4 size
                    ' is syncsafe and includes them.
                    Dim ext As Long = If(versionByte = 3, 4 + CLng(BigEndian(tag, 0)), Syncsafe(tag, 0))
                    If ext < 4 OrElse ext > tagSize Then Return ""
                    pos = CInt(ext)
                End If

                Dim changed As Boolean = False
                ' A zero byte where a frame ID should be marks the start of padding.
                While pos + 10 <= tagSize AndAlso tag(pos) <> 0
                    Dim id As String = Encoding.ASCII.GetString(tag, pos, 4)
                    ' v2.4 frame sizes are syncsafe, while v2.3 sizes are plain big-endian.
                    Dim fsize As Long = CLng(If(versionByte = 4, Syncsafe(tag, pos + 4), BigEndian(tag, pos + 4)))
                    If fsize < 0 OrElse pos + 10 + fsize > tagSize Then Exit While ' corrupt size: keep what is already written back
                    ' Compressed, encrypted, grouped or otherwise transformed bodies do not
                    ' hold raw timestamps at fixed offsets, so they are skipped.
                    Dim compressed As Boolean = If(versionByte = 4, (tag(pos + 9) And &H4F) <> 0, (tag(pos + 9) And &HE0) <> 0)
                    Dim bodyStart As Integer = pos + 10
                    Dim bodyLimit As Integer = CInt(pos + 10 + fsize)
                    If Not compressed Then
                        If id = "SYLT" Then
                            changed = ScaleSylt(tag, bodyStart, bodyLimit, ratio) OrElse changed
                        ElseIf id = "ETCO" Then
                            ' The first body byte is the timestamp format. Each event is one
                            ' type byte followed by a 4-byte time, hence the time sits at i +
                            ' 1.
                            Dim i As Integer = bodyStart + 1
                            While i + 5 <= bodyLimit
                                ScaleTime(tag, i + 1, ratio)
                                changed = True
                                i += 5
                            End While
                        End If
                    End If
                    pos = bodyLimit
                End While

                ' When no timestamp changed, the file is not rewritten at all.
                If Not changed Then Return ""
                fs.Seek(10, SeekOrigin.Begin)
                fs.Write(tag, 0, tagSize)
                ' Flush(True) pushes the bytes through to disk before the handle closes.
                fs.Flush(True)
            End Using
            Return ""
        Catch ex As IOException
            Return "synchronised lyrics not retimed: " & ex.Message
        Catch ex As UnauthorizedAccessException
            Return "synchronised lyrics not retimed: " & ex.Message
        End Try
    End Function

    ' SYLT: encoding + language(3) + timestamp-format(1) + content-type(1),
    ' then text/timestamp pairs until the frame body is exhausted.
    Private Function ScaleSylt(tag As Byte(), start As Integer, limit As Integer, ratio As Double) As Boolean
        If limit - start < 6 Then Return False
        Dim enc As Byte = tag(start)
        ' The 6 header bytes are followed by the content descriptor text. After that, entries
        ' are text, a terminator and a 4-byte time.
        Dim i As Integer = SkipText(tag, start + 6, limit, enc)
        Dim any As Boolean = False
        While i < limit
            i = SkipText(tag, i, limit, enc)
            If i + 4 > limit Then Exit While
            ScaleTime(tag, i, ratio)
            any = True
            i += 4
        End While
        Return any
    End Function

    ' The next text terminator (UTF-16: 00 00 on an even offset) after p.
    Private Function SkipText(b As Byte(), p As Integer, limit As Integer, enc As Byte) As Integer
        If enc = 1 OrElse enc = 2 Then
            ' UTF-16 text is scanned in 2-byte steps, so a terminator is only found on the
            ' same alignment as p.
            While p + 1 < limit AndAlso Not (b(p) = 0 AndAlso b(p + 1) = 0)
                p += 2
            End While
            ' Clamping to limit guarantees the caller's loop ends even when no terminator
            ' exists.
            Return Math.Min(p + 2, limit)
        End If
        While p < limit AndAlso b(p) <> 0
            p += 1
        End While
        Return Math.Min(p + 1, limit)
    End Function

    Private Sub ScaleTime(b As Byte(), i As Integer, ratio As Double)
        Dim v As UInteger = BigEndian(b, i)
        ' Dividing by the ratio shrinks times when the audio plays faster: 1000 ms at ratio
        ' 1.25 becomes 800. The result is clamped into the 32-bit unsigned range before being
        ' written back big-endian.
        Dim s As UInteger = CUInt(Math.Min(CDbl(UInteger.MaxValue), Math.Max(0, Math.Round(v / ratio))))
        b(i) = CByte(s >> 24)
        b(i + 1) = CByte((s >> 16) And &HFF)
        b(i + 2) = CByte((s >> 8) And &HFF)
        b(i + 3) = CByte(s And &HFF)
    End Sub

    Private Function Syncsafe(b As Byte(), i As Integer) As Integer
        Return ((b(i) And &H7F) << 21) Or ((b(i + 1) And &H7F) << 14) Or ((b(i + 2) And &H7F) << 7) Or (b(i + 3) And &H7F)
    End Function

    Private Function BigEndian(b As Byte(), i As Integer) As UInteger
        Return (CUInt(b(i)) << 24) Or (CUInt(b(i + 1)) << 16) Or (CUInt(b(i + 2)) << 8) Or CUInt(b(i + 3))
    End Function

End Module
