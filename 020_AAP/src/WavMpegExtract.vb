Imports System.IO

''' <summary>
''' A .wav that really holds MPEG audio (such as MP3) - tell such a file apart, and when one is found, copy the MPEG audio out into its own file.
''' Only the wav container is dropped - the audio is copied byte for byte, untouched.
''' </summary>
Public Module WavMpegExtract

    ''' <summary>
    ''' The format tags a wav uses when what it holds is MPEG audio (MPEG-1 audio, or MPEG layer III).
    ''' </summary>
    Public Const WAVE_FORMAT_MPEG As Integer = &H50
    Public Const WAVE_FORMAT_MPEGLAYER3 As Integer = &H55
    Private Const WAVE_FORMAT_EXTENSIBLE As Integer = &HFFFE

    ''' <summary>
    ''' The fewest frames that count as MPEG audio.
    ''' </summary>
    Private Const MinFrames As Integer = 8

    ''' <summary>
    ''' The share of the audio which must be MPEG frames for it to be taken as MPEG.
    ''' </summary>
    Private Const MinCoverage As Double = 0.95

    ''' <summary>
    ''' How far into the data chunk the first MPEG frame may be.
    ''' </summary>
    Private Const FirstFrameSearch As Integer = 4096

    ''' <summary>
    ''' Audio bigger than this is not checked.
    ''' </summary>
    Private Const MaxAudio As Long = 1024 * 1024 * 1024

    ''' <summary>
    ''' The bitrates (in kbps) and the sample rates (in hertz) of an MPEG audio stream.
    ''' </summary>
    Private ReadOnly BitratesV1 As Integer()() = {
        New Integer() {0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448},
        New Integer() {0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384},
        New Integer() {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}}
    Private ReadOnly BitratesV2L1() As Integer = {0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256}
    Private ReadOnly BitratesV2L23() As Integer = {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}
    Private ReadOnly SampleRatesV1() As Integer = {44100, 48000, 32000}

    ''' <summary>
    ''' One MPEG frame header, broken into the things to know about it.
    ''' </summary>
    Private Structure FrameHeader
        Public Valid As Boolean
        Public VersionBits As Integer
        Public Layer As Integer
        Public SampleRate As Integer
        Public Bitrate As Integer
        Public Channels As Integer
        Public Length As Integer
    End Structure

    ''' <summary>
    ''' A file which has been looked at to find out whether what it has inside is MPEG.
    ''' </summary>
    Public Class MpegInWav

        ''' <summary>
        ''' True when the file is really MPEG.
        ''' </summary>
        Public IsMpeg As Boolean

        ''' <summary>
        ''' Why it is NOT MPEG, when it isn't.
        ''' </summary>
        Public Reason As String = ""

        ''' <summary>
        ''' The kind of container the file is in (RIFF/WAVE, or a bare MPEG stream).
        ''' </summary>
        Public Container As String = ""

        ''' <summary>
        ''' The things about the MPEG audio.
        ''' </summary>
        Public Version As String = ""
        Public Layer As Integer
        Public SampleRate As Integer
        Public Channels As Integer
        Public Bitrate As Integer
        Public Vbr As Boolean
        Public Frames As Integer

        ''' <summary>
        ''' Where in the file the MPEG audio is - its first byte and the first byte after it.
        ''' </summary>
        Public AudioStart As Long
        Public AudioEnd As Long

        ''' <summary>
        ''' True when the whole file is the audio - a bare MPEG stream with no wav around the outside, which is just copied.
        ''' </summary>
        Public CopyWholeFile As Boolean

        Public ReadOnly Property Description As String
            Get
                If Not IsMpeg Then Return Reason
                Return "MPEG-" & Version & " Layer " & New String("I"c, Layer) & ", " & If(Vbr, "VBR", Bitrate & " kbps") & ", " & SampleRate & " Hz, " & If(Channels = 1, "mono", "stereo") & " (" & Container & ")"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Read the one MPEG frame header which is at byte i - not valid if there is no frame header there.
    ''' </summary>
    Private Function ParseHeader(b As Byte(), i As Integer) As FrameHeader
        Dim r As New FrameHeader()
        If i + 4 > b.Length Then Return r                                            ' too near the end for a whole header
        If b(i) <> &HFF OrElse (b(i + 1) And &HE0) <> &HE0 Then Return r             ' every frame starts with 11 set bits
        Dim versionBits As Integer = (b(i + 1) >> 3) And 3
        Dim layerBits As Integer = (b(i + 1) >> 1) And 3
        Dim bitrate As Integer = (b(i + 2) >> 4) And 15
        Dim sampleRateBits As Integer = (b(i + 2) >> 2) And 3
        Dim padding As Integer = (b(i + 2) >> 1) And 1
        Dim channelMode As Integer = (b(i + 3) >> 6) And 3
        Dim emphasis As Integer = b(i + 3) And 3
        ' Reserved values, the free-format bitrate 0 and the bad index 15 are rejected, so
        ' free-format streams are never recognised.
        If versionBits = 1 OrElse layerBits = 0 OrElse bitrate = 0 OrElse bitrate = 15 OrElse sampleRateBits = 3 OrElse emphasis = 2 Then Return r                                    ' not a thing that exists
        r.VersionBits = versionBits
        r.Layer = 4 - layerBits
        ' This shifts by 0, 1 or 2 for MPEG-1, MPEG-2 and MPEG-2.5, e.g. index 0 gives 44100,
        ' 22050 or 11025 Hz.
        r.SampleRate = SampleRatesV1(sampleRateBits) >> If(versionBits = 3, 0, If(versionBits = 2, 1, 2))   ' MPEG-2 halves it, and MPEG-2.5 halves it again
        r.Bitrate = If(versionBits = 3, BitratesV1(r.Layer - 1)(bitrate), If(r.Layer = 1, BitratesV2L1(bitrate), BitratesV2L23(bitrate)))
        r.Channels = If(channelMode = 3, 1, 2)                                       ' 3 = mono
        Dim bps As Integer = r.Bitrate * 1000
        If r.Layer = 1 Then
            r.Length = (12 * bps \ r.SampleRate + padding) * 4
        ElseIf r.Layer = 3 AndAlso versionBits <> 3 Then
            ' MPEG-2 and 2.5 Layer III frames hold half as many samples, hence 72 instead of 144.
            r.Length = 72 * bps \ r.SampleRate + padding
        Else
            ' For example, MPEG-1 Layer III at 128 kbps and 44100 Hz gives 144 * 128000 \ 44100 =
            ' 417, plus 1 when padded.
            r.Length = 144 * bps \ r.SampleRate + padding
        End If
        r.Valid = (r.Length >= 24)                                                   ' smaller than that is not a frame
        Return r
    End Function

    ''' <summary>
    ''' True when b is a frame of the same sort of stream as a.
    ''' </summary>
    Private Function SameStream(a As FrameHeader, b As FrameHeader) As Boolean
        ' Bitrate, channels and padding may differ between frames; only version, layer and sample
        ' rate must match.
        Return b.Valid AndAlso a.VersionBits = b.VersionBits AndAlso a.Layer = b.Layer AndAlso a.SampleRate = b.SampleRate
    End Function

    ''' <summary>
    ''' Look at this file and find out whether it holds MPEG audio.
    ''' </summary>
    Public Function Inspect(filePath As String) As MpegInWav
        Dim r As New MpegInWav()
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Return InspectStream(r, fs)
            End Using
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is OutOfMemoryException
            r.Reason = "could not read the file: " & ex.Message
            Return r
        End Try
    End Function

    ''' <summary>
    ''' Some (count) bytes of the file (at offset), never more than what is there.
    ''' </summary>
    Private Function ReadAt(fs As FileStream, offset As Long, count As Long) As Byte()
        ' An offset at or past the end gives an empty array, and a short read trims the array to
        ' what was read.
        Dim toRead As Integer = CInt(Math.Max(0L, Math.Min(count, fs.Length - offset)))
        Dim b(toRead - 1) As Byte
        fs.Position = offset
        Dim total As Integer = 0
        While total < toRead
            Dim n As Integer = fs.Read(b, total, toRead - total)
            If n <= 0 Then Exit While
            total += n
        End While
        If total < toRead Then Array.Resize(b, total)
        Return b
    End Function

    ''' <summary>
    ''' Look at the container and find the audio in it. A wav has a header to read - a bare MPEG stream has none, so the start of the file has to be looked at to know whether it's real MPEG.
    ''' </summary>
    Private Function InspectStream(r As MpegInWav, fs As FileStream) As MpegInWav
        Dim size As Long = fs.Length
        Dim head As Byte() = ReadAt(fs, 0, 12)
        Dim regionStart As Long
        Dim regionEnd As Long                                                        ' first byte after the audio
        Dim searchLimit As Integer

        If head.Length >= 12 AndAlso System.Text.Encoding.ASCII.GetString(head, 0, 4) = "RIFF" Then
            If System.Text.Encoding.ASCII.GetString(head, 8, 4) <> "WAVE" Then
                r.Reason = "a RIFF file, but not WAVE"
                Return r
            End If
            Dim formatTag As Integer = -1
            Dim dataStart As Long = -1
            Dim dataEnd As Long = -1
            Dim at As Long = 12
            While at + 8 <= size                                                     ' walk the chunks: 4 bytes of name, 4 of length
                Dim ch As Byte() = ReadAt(fs, at, 8)
                Dim id As String = System.Text.Encoding.ASCII.GetString(ch, 0, 4)
                ' Reading it unsigned into a Long keeps a size near 4 GB positive.
                Dim csize As Long = BitConverter.ToUInt32(ch, 4)
                Dim body As Long = at + 8
                If id = "fmt " AndAlso csize >= 2 Then
                    Dim f As Byte() = ReadAt(fs, body, Math.Min(csize, 26))
                    If f.Length >= 2 Then formatTag = BitConverter.ToUInt16(f, 0)
                    ' In an extensible fmt chunk the real tag is the first two bytes of the
                    ' SubFormat GUID at offset 24, hence the 26-byte read.
                    If formatTag = WAVE_FORMAT_EXTENSIBLE AndAlso f.Length >= 26 Then formatTag = BitConverter.ToUInt16(f, 24)
                ElseIf id = "data" Then
                    dataStart = body
                    ' A zero size, or one running past the end of the file, is taken as data to
                    ' the end of the file.
                    dataEnd = If(csize = 0 OrElse body + csize > size, size, body + csize)
                    ' Data running to the end means no chunk can follow, so the walk ends here.
                    If dataEnd = size Then Exit While                               ' nothing comes after this
                End If
                ' Odd sizes get one pad byte, e.g. a 5-byte body starting at 20 puts the next
                ' chunk at 26, not 25.
                at = body + csize + (csize And 1)                                   ' chunks are padded to an even length
            End While
            If formatTag < 0 Then
                r.Reason = "WAV without a fmt chunk"
                Return r
            End If
            If formatTag <> WAVE_FORMAT_MPEGLAYER3 AndAlso formatTag <> WAVE_FORMAT_MPEG Then
                r.Reason = "WAV format tag 0x" & formatTag.ToString("X4") & If(formatTag = 1, " (PCM)", "") & ", not MPEG"
                Return r
            End If
            If dataStart < 0 Then
                r.Reason = "MPEG WAV without a data chunk"
                Return r
            End If
            r.Container = "RIFF, format tag 0x" & formatTag.ToString("X4")
            regionStart = dataStart
            regionEnd = dataEnd
            searchLimit = FirstFrameSearch
        Else
            ' With no RIFF header, the file must start with an ID3v2 tag or go straight into the frames
            r.Container = "no RIFF header"
            r.CopyWholeFile = True
            regionStart = 0
            Dim t As Byte() = ReadAt(fs, 0, 10)
            ' Bytes 0-2 must be the ID3v2 marker, and each size byte must be under 128 for the tag
            ' to count.
            If t.Length = 10 AndAlso t(0) = &H49 AndAlso t(1) = &H44 AndAlso t(2) = &H33 AndAlso (t(6) Or t(7) Or t(8) Or t(9)) < 128 Then
                ' ID3v2 sizes are sync-safe with 7 bits per byte, e.g. size bytes 00 00 02 01 give
                ' 2 << 7 Or 1 = 257 tag bytes after the 10-byte header.
                Dim tagSize As Long = CLng(t(6)) << 21 Or CLng(t(7)) << 14 Or CLng(t(8)) << 7 Or t(9)
                ' Flag bit 0x10 marks a 10-byte footer after the tag body, which is skipped too.
                regionStart = 10 + tagSize + If((t(5) And &H10) <> 0, 10, 0)
            End If
            ' A tag size pointing past the end yields fewer than 4 bytes, so this check fails
            ' instead of throwing.
            If Not ParseHeader(ReadAt(fs, regionStart, 4), 0).Valid Then
                r.Reason = "no MPEG frames at the start of the file"
                Return r
            End If
            regionEnd = size
            ' A trailing 128-byte block starting with TAG is an ID3v1 tag and is left out of the
            ' audio region.
            If regionEnd - regionStart >= 128 AndAlso System.Text.Encoding.ASCII.GetString(ReadAt(fs, regionEnd - 128, 3)) = "TAG" Then
                regionEnd -= 128                                                    ' an ID3v1 tag, not MPEG audio
            End If
            searchLimit = 0
        End If

        ' The next line reads the whole region into memory, so this bound also caps that
        ' allocation.
        If regionEnd - regionStart > MaxAudio Then
            r.Reason = "too big to check (over 1 GB)"
            Return r
        End If
        Return Walk(r, ReadAt(fs, regionStart, regionEnd - regionStart), regionStart, searchLimit)
    End Function

    ''' <summary>
    ''' Walk along the audio and find out whether it is MPEG.
    ''' </summary>
    Private Function Walk(r As MpegInWav, region As Byte(), regionStart As Long, searchLimit As Integer) As MpegInWav
        If region.Length < 4 Then
            r.Reason = "no audio data"
            Return r
        End If
        Dim first As New FrameHeader()
        Dim offset As Integer = -1
        For i As Integer = 0 To Math.Min(searchLimit, region.Length - 4)                 ' find the first frame, a bit in if need be
            Dim h As FrameHeader = ParseHeader(region, i)
            ' A header only counts when a second matching header follows right after it, which
            ' filters out stray sync bytes.
            If h.Valid AndAlso i + h.Length + 4 <= region.Length AndAlso SameStream(h, ParseHeader(region, i + h.Length)) Then
                first = h
                offset = i
                Exit For
            End If
        Next
        If offset < 0 Then
            r.Reason = "no MPEG frames at the start of the " & If(r.CopyWholeFile, "file", "data chunk")
            Return r
        End If
        Dim pos As Integer = offset
        Dim audioEnd As Integer = offset                                                ' first byte after the last frame
        Dim count As Integer = 0
        Dim bytes As Long = 0
        Dim vbr As Boolean = False
        While pos + 4 <= region.Length
            Dim h As FrameHeader = ParseHeader(region, pos)
            If SameStream(first, h) Then                                                ' another frame of the same stream
                ' A cut-off last frame is not counted and stays outside AudioEnd.
                If pos + h.Length > region.Length Then Exit While                       ' the last frame runs off the end
                count += 1
                bytes += h.Length
                If h.Bitrate <> first.Bitrate Then vbr = True
                pos += h.Length
                audioEnd = pos
            Else                                                                        ' not a frame - look for where the stream picks up again
                Dim resync As Integer = -1
                For i As Integer = pos + 1 To region.Length - 4
                    Dim ch As FrameHeader = ParseHeader(region, i)
                    ' A candidate is accepted if it ends exactly at the region end or another
                    ' matching header follows it.
                    If SameStream(first, ch) AndAlso (i + ch.Length = region.Length OrElse (i + ch.Length + 4 <= region.Length AndAlso SameStream(first, ParseHeader(region, i + ch.Length)))) Then
                        resync = i
                        Exit For
                    End If
                Next
                ' With no resync point the walk stops, and the rest of the region counts only
                ' against coverage.
                If resync < 0 Then Exit While
                pos = resync
            End If
        End While

        r.Version = If(first.VersionBits = 3, "1", If(first.VersionBits = 2, "2", "2.5"))
        r.Layer = first.Layer
        r.SampleRate = first.SampleRate
        r.Channels = first.Channels
        r.Bitrate = first.Bitrate
        r.Vbr = vbr
        r.Frames = count
        r.AudioStart = regionStart + offset
        r.AudioEnd = regionStart + audioEnd

        ' Junk before the first frame, gaps and a cut-off tail all lower the share, e.g. 960,000
        ' frame bytes in a 1,000,000-byte region gives 0.96.
        Dim coverage As Double = CDbl(bytes) / region.Length                            ' the share of the audio region that is frames
        If count < MinFrames Then
            r.Reason = "only " & count & " MPEG frame(s)"
        ElseIf coverage < MinCoverage Then
            r.Reason = "only " & CInt(coverage * 100) & "% of the audio is in MPEG frames"
        Else
            r.IsMpeg = True
        End If
        Return r
    End Function

    ''' <summary>
    ''' Copy the MPEG audio out of the wav into its own file, then check the new file. When it goes wrong, no file is left behind.
    ''' Returns "" when all went well, else what went wrong.
    ''' </summary>
    Public Function Extract(sourcePath As String, found As MpegInWav, outPath As String) As String
        If found Is Nothing OrElse Not found.IsMpeg Then Return "not an MPEG WAV"
        Try
            If found.CopyWholeFile Then
                ' A bare stream is copied as it is, ID3 tags included.
                File.Copy(sourcePath, outPath, True)
            Else
                Using src As New FileStream(sourcePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using out As New FileStream(outPath, FileMode.Create, FileAccess.Write, FileShare.None)
                        ' AudioStart and AudioEnd are offsets in the whole source file, not in the
                        ' data chunk.
                        src.Position = found.AudioStart
                        Dim left As Long = found.AudioEnd - found.AudioStart            ' the audio is copied, untouched
                        Dim buf(81919) As Byte
                        While left > 0
                            Dim n As Integer = src.Read(buf, 0, CInt(Math.Min(buf.Length, left)))
                            If n <= 0 Then Throw New EndOfStreamException("the file ended early")
                            out.Write(buf, 0, n)
                            left -= n
                        End While
                    End Using
                End Using
            End If
            Dim check As MpegInWav = Inspect(outPath)
            ' The output is re-inspected as a bare stream and must still pass with at least as
            ' many frames.
            If Not check.IsMpeg OrElse check.Frames < found.Frames Then
                TryDeleteOut(outPath)
                Return "the extracted file did not check out (" & check.Description & ")"
            End If
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            ' A partial output is removed here, while Inspect reports its own read errors through
            ' check instead of throwing.
            TryDeleteOut(outPath)
            Return ex.Message
        End Try
        Return ""
    End Function

    Private Sub TryDeleteOut(filePath As String)
        Try
            If File.Exists(filePath) Then File.Delete(filePath)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            ' Nothing more can be done
        End Try
    End Sub

End Module
