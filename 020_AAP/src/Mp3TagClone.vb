''' <summary>
''' Copies the tag blocks from an MP3 to the converted file derived from it. The MP3-related
''' formats keep their metadata in blocks the encoder never touches: ID3v2 at the head, APE
''' (ReplayGain), Lyrics3 and ID3v1 at the tail. We lift those blocks out of the source file and put
''' them on the converted one, around the converted one's audio.
''' 
''' One thing does not move: the LAME info frame at the head of the audio, which belongs to the
''' encoding it describes.
''' 
''' To be safe, we reject anything that isn't a plain MP3 stream with, optionally, its metadata around
''' it.
''' </summary>
Public Module Mp3TagClone

    ''' <summary>
    ''' Called with the temp file's path just before CloneTags or RemoveGainItems creates that file;
    ''' either delegate may be left Nothing, since both are invoked with the null-conditional
    ''' operator.
    ''' </summary>
    Public TempCreated As Action(Of String)
    ''' <summary>
    ''' Called with the same path after the Finally block has tried to delete the temp file, on
    ''' every exit that followed TempCreated, whether the replace succeeded, was refused or threw.
    ''' </summary>
    Public TempFinished As Action(Of String)

    '' An ID3v2 tag is limited by its size to about 256MB and is typically only a few kilobytes;
    '' anything bigger than this has to be junk rather than something we can carry over.
    Private Const MaxBlock As Long = 64 * 1024 * 1024

    '' How far past the tags to look for the first real MPEG audio frame.
    Private Const SyncSearch As Integer = 64 * 1024

    '' MoveFileEx: replace the target, writing through to disk.
    Private Const MOVEFILE_REPLACE_EXISTING As Integer = 1
    Private Const MOVEFILE_WRITE_THROUGH As Integer = 8

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report why a move failed; both callers turn that
    ''' code into their message through Win32Exception.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True)>
    Private Function MoveFileEx(existingFileName As String,
                                newFileName As String,
                                flags As Integer) As Boolean
    End Function

    '' The APE items that are gain data a converting encode throws away.
    Private ReadOnly GainKeys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "REPLAYGAIN_TRACK_GAIN", "REPLAYGAIN_TRACK_PEAK", "REPLAYGAIN_ALBUM_GAIN",
        "REPLAYGAIN_ALBUM_PEAK", "MP3GAIN_UNDO", "MP3GAIN_MINMAX", "MP3GAIN_ALBUM_MINMAX"}

    '' MPEG-1 and MPEG-2 bitrate tables (kbps). Column zero is "free" and column fifteen is bad;
    '' neither is accepted.
    Private ReadOnly BitratesV1 As Integer()() = {
        New Integer() {0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448},
        New Integer() {0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384},
        New Integer() {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}}
    ''' <summary>
    ''' Used for MPEG-2 and MPEG-2.5 alike; in both tables the row is the layer number minus one
    ''' (row zero is Layer I) and the column is the header's four-bit bitrate index.
    ''' </summary>
    Private ReadOnly BitratesV2 As Integer()() = {
        New Integer() {0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256},
        New Integer() {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160},
        New Integer() {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}}

    ''' <summary>
    ''' Outcome of CloneTags. Ok stays False on every early return, and Message then says which step
    ''' stopped the work; on the success paths Message stays empty.
    ''' </summary>
    Public Class CloneResult
        Public Ok As Boolean
        Public Message As String = ""
        ''' <summary>
        ''' Total gain items removed, APE items plus ID3v2 TXXX frames, counted while reading the
        ''' source even if the rebuild later fails.
        ''' </summary>
        Public GainItemsDropped As Integer
        ''' <summary>
        ''' Leading ID3v2 blocks plus the trailing blocks that survived; an APE tag left with no
        ''' items once the gain items go is not counted.
        ''' </summary>
        Public TagBlocks As Integer
    End Class

    '' One of the file's tag blocks: byte range in the source plus, when only the processed version
    '' exists, the processed bytes themselves.
    Private Enum BlockKind
        Id3v2
        ''' <summary>
        ''' An ID3v2.4 tag placed after the audio, found through its "3DI" footer.
        ''' </summary>
        Id3v2Appended
        Ape
        Lyrics3v1
        Lyrics3v2
        ''' <summary>
        ''' The 227-byte block, looked for only directly before an ID3v1 tag.
        ''' </summary>
        TagPlus
        Id3v1
    End Enum

    ''' <summary>
    ''' Bytes is Nothing when the block is copied unchanged from Offset and Length in its file; when
    ''' set, Bytes is written instead and Offset only records where the block came from.
    ''' </summary>
    Private Class Block
        Public Kind As BlockKind
        Public Offset As Long
        Public Length As Long
        Public Bytes As Byte()
    End Class

    ''' <summary>
    ''' An empty Problem means the walk succeeded; otherwise the walk stopped at the first problem
    ''' and the other fields may be partial.
    ''' </summary>
    Private Class Layout
        Public Leading As New List(Of Block)
        ''' <summary>
        ''' Offset of the first confirmed MPEG frame; it can lie after the last leading tag when
        ''' other bytes come between them.
        ''' </summary>
        Public AudioStart As Long
        ''' <summary>
        ''' Exclusive end of the audio: the offset of the first trailing block, or the file length
        ''' when there is none.
        ''' </summary>
        Public AudioEnd As Long
        Public Trailing As New List(Of Block)
        Public Problem As String = ""
    End Class

    ''' <summary>
    ''' Rebuilds target from the source's leading tags, the target's own audio from its first frame
    ''' to its first trailing tag, and the source's trailing tags. The result goes into a temp file
    ''' beside the target, which is checked and then moved over target; target is not written until
    ''' every check has passed.
    ''' </summary>
    Public Function CloneTags(ByVal source As String, ByVal target As String) As CloneResult
        Dim result As New CloneResult

        '' Read and verify both layouts before touching anything.
        Dim sourceLayout As Layout, targetLayout As Layout
        ' Both layouts are validated first, so a source with damaged tags or a target that is not
        ' plain MPEG stops the work before any file is created.
        Try
            sourceLayout = ReadLayout(source)
            If sourceLayout.Problem <> "" Then
                result.Message = "the source's tags could not be read safely (" & sourceLayout.Problem & ")"
                Return result
            End If

            targetLayout = ReadLayout(target)
            If targetLayout.Problem <> "" Then
                result.Message = "the converted file is not a plain MP3 stream (" & targetLayout.Problem & ")"
                Return result
            End If
        Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse
                                   TypeOf ex Is UnauthorizedAccessException
            result.Message = "the files could not be read: " & ex.Message
            Return result
        End Try

        '' The source's trailing blocks, APE minus the gain items.
        Dim trailing As New List(Of Block)
        Try
            ' This pass only reads the source; rebuilt blocks are held in memory, because the gain
            ' items must be gone before the expected length can be computed.
            Using sourceStream As New System.IO.FileStream(source, System.IO.FileMode.Open,
                                                           System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)

                '' The leading ID3v2 tags lose their gain TXXX frames.
                StripLeadingGainFrames(sourceStream, sourceLayout.Leading, result.GainItemsDropped)

                For Each b As Block In sourceLayout.Trailing
                    If b.Kind = BlockKind.Ape Then
                        Dim dropped As Integer = 0
                        ' WithoutGainItems throws InvalidDataException on a malformed item list;
                        ' the Catch below turns that into the message about the APE tag.
                        Dim bytes As Byte() = WithoutGainItems(
                            ReadAt(sourceStream, b.Offset, CInt(b.Length)), dropped)

                        result.GainItemsDropped += dropped
                        ' Nothing means every item was a gain item, so the whole APE tag is left
                        ' out of the rebuilt file.
                        If bytes Is Nothing Then Continue For
                        ' Only a changed tag is held in memory with its new, shorter length; a tag
                        ' that lost nothing falls through and is copied from the source by offset.
                        If dropped > 0 Then
                            trailing.Add(New Block With {.Kind = BlockKind.Ape,
                                                         .Offset = b.Offset,
                                                         .Length = bytes.Length,
                                                         .Bytes = bytes})
                            Continue For
                        End If
                    End If
                    ' Non-APE blocks, and APE tags that lost nothing, stay as read and are copied
                    ' from the source below.
                    trailing.Add(b)
                Next
            End Using
        Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse
                                   TypeOf ex Is UnauthorizedAccessException OrElse
                                   TypeOf ex Is System.IO.InvalidDataException
            result.Message = "the source's APE tag could not be read: " & ex.Message
            Return result
        End Try

        result.TagBlocks = sourceLayout.Leading.Count + trailing.Count

        ' A target with tags of its own, or with any bytes before its first frame, still needs
        ' rewriting even when the source has nothing to bring.
        Dim targetDirty As Boolean = targetLayout.Leading.Count > 0 OrElse
                                     targetLayout.Trailing.Count > 0 OrElse
                                     targetLayout.AudioStart > 0
        ' Neither side has anything to move, so the target already matches what the rebuild would
        ' produce and is left alone.
        If result.TagBlocks = 0 AndAlso Not targetDirty Then
            result.Ok = True
            Return result
        End If

        '' Piece the new file together block by block. The audio is never read whole.
        Dim expectedLength As Long = targetLayout.AudioEnd - targetLayout.AudioStart
        ' Expected size is the audio span plus every block. Example: a 4,096-byte ID3v2 tag,
        ' 3,000,000 bytes of audio and a 128-byte ID3v1 tag give 3,004,224 bytes.
        For Each b As Block In sourceLayout.Leading
            expectedLength += b.Length
        Next
        For Each b As Block In trailing
            expectedLength += b.Length
        Next

        ' The name is the target's base name plus ".tagclone-", eight hex digits of a new GUID and
        ' ".tmp"; sitting in the target's directory puts it on the same volume, so the final move
        ' is a rename.
        Dim tempFile As String = System.IO.Path.Combine(
            System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(target)),
            System.IO.Path.GetFileNameWithoutExtension(target) & ".tagclone-" &
            Guid.NewGuid().ToString("N").Substring(0, 8) & ".tmp")

        ' Announced before creation, so the Finally's TempFinished always pairs with it, even if
        ' CreateNew throws.
        TempCreated?.Invoke(tempFile)
        Try
            ' The target is opened sharing only reads, so no writer can change it while its audio
            ' is copied; CreateNew throws rather than overwrite an existing file of the same name.
            Using sourceStream As New System.IO.FileStream(source, System.IO.FileMode.Open,
                                                          System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite),
                  converted As New System.IO.FileStream(target, System.IO.FileMode.Open,
                                                        System.IO.FileAccess.Read, System.IO.FileShare.Read),
                  outFs As New System.IO.FileStream(tempFile, System.IO.FileMode.CreateNew,
                                                    System.IO.FileAccess.Write, System.IO.FileShare.None, 1024 * 1024,
                                                    System.IO.FileOptions.WriteThrough)

                For Each b As Block In sourceLayout.Leading
                    If b.Bytes IsNot Nothing Then
                        outFs.Write(b.Bytes, 0, b.Bytes.Length)
                    Else
                        CopyRange(sourceStream, b.Offset, b.Length, outFs)
                    End If
                Next

                ' Only the target's audio span is copied, so any tags or bytes the target had
                ' before its first frame or after its audio are dropped.
                CopyRange(converted, targetLayout.AudioStart,
                          targetLayout.AudioEnd - targetLayout.AudioStart, outFs)

                For Each b As Block In trailing
                    If b.Bytes IsNot Nothing Then
                        outFs.Write(b.Bytes, 0, b.Bytes.Length)
                    Else
                        CopyRange(sourceStream, b.Offset, b.Length, outFs)
                    End If
                Next

                ' Flush(True) pushes the data through to disk before the size and layout checks
                ' and the move.
                outFs.Flush(True)
            End Using

            ' A short read would already have thrown; this catches a mismatch between the recorded
            ' block lengths and the bytes written.
            If New System.IO.FileInfo(tempFile).Length <> expectedLength Then
                result.Message = "the rebuilt file has the wrong size"
                Return result
            End If

            ' Re-reads the temp file with the same parser; -1 asks Compare for the audio to start
            ' right after the leading tags, which is where the target's audio was written.
            Dim reason As String = Compare(ReadLayout(tempFile), sourceLayout.Leading, trailing, -1)

            If reason <> "" Then
                result.Message = "the rebuilt file did not check out (" & reason & ")"
                Return result
            End If

            ' Replaces target in one step; if it fails, target is unchanged and the Finally
            ' removes the temp file.
            If Not MoveFileEx(tempFile, target, MOVEFILE_REPLACE_EXISTING Or MOVEFILE_WRITE_THROUGH) Then
                result.Message = "the converted file could not be replaced: " &
                                 New ComponentModel.Win32Exception(System.Runtime.InteropServices.Marshal.GetLastWin32Error()).Message
                Return result
            End If

            result.Ok = True
        Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse
                                   TypeOf ex Is UnauthorizedAccessException
            result.Message = "the tags could not be written: " & ex.Message
        Finally
            Try
                ' After a successful move the temp path no longer exists, so this only removes a
                ' file left by a refused or failed rebuild; a failed delete is ignored so it
                ' cannot replace the result.
                If System.IO.File.Exists(tempFile) Then System.IO.File.Delete(tempFile)
            Catch
            End Try
            TempFinished?.Invoke(tempFile)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Strips the gain items from target's own tags in place. Returns the number removed, 0 when
    ''' there is nothing to remove (the file is then not rewritten), or -1 with problem set when the
    ''' layout is invalid or the rewrite fails.
    ''' </summary>
    Public Function RemoveGainItems(ByVal target As String, ByRef problem As String) As Integer
        problem = ""

        ' Outside any Try: an I/O error here, or an InvalidDataException from a malformed APE item
        ' list below, reaches the caller as an exception.
        Dim layout As Layout = ReadLayout(target)
        If layout.Problem <> "" Then
            problem = layout.Problem
            Return -1
        End If

        Dim dropped As Integer = 0
        Dim trailing As New List(Of Block)

        Using fs As New System.IO.FileStream(target, System.IO.FileMode.Open,
                                             System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)

            ' The same in-memory rewrite as in CloneTags, applied to the file's own leading tags.
            StripLeadingGainFrames(fs, layout.Leading, dropped)

            For Each b As Block In layout.Trailing
                If b.Kind = BlockKind.Ape Then
                    Dim d As Integer = 0
                    Dim bytes As Byte() = WithoutGainItems(ReadAt(fs, b.Offset, CInt(b.Length)), d)

                    dropped += d
                    If bytes Is Nothing Then Continue For
                    If d > 0 Then
                        trailing.Add(New Block With {.Kind = BlockKind.Ape,
                                                     .Offset = b.Offset,
                                                     .Length = bytes.Length,
                                                     .Bytes = bytes})
                        Continue For
                    End If
                End If
                trailing.Add(b)
            Next
        End Using

        ' Nothing to remove, so no temp file is created and the file stays as it is.
        If dropped = 0 Then Return 0

        Dim tempFile As String = System.IO.Path.Combine(
            System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(target)),
            System.IO.Path.GetFileNameWithoutExtension(target) & ".tagclone-" &
            Guid.NewGuid().ToString("N").Substring(0, 8) & ".tmp")

        TempCreated?.Invoke(tempFile)
        Try
            ' target is opened again, this time sharing only reads, so it cannot change while it
            ' is copied into the temp file.
            Using source As New System.IO.FileStream(target, System.IO.FileMode.Open,
                                                     System.IO.FileAccess.Read, System.IO.FileShare.Read),
                  outFs As New System.IO.FileStream(tempFile, System.IO.FileMode.CreateNew,
                                                    System.IO.FileAccess.Write, System.IO.FileShare.None, 1024 * 1024,
                                                    System.IO.FileOptions.WriteThrough)

                For Each b As Block In layout.Leading
                    If b.Bytes IsNot Nothing Then
                        outFs.Write(b.Bytes, 0, b.Bytes.Length)
                    Else
                        CopyRange(source, b.Offset, b.Length, outFs)
                    End If
                Next

                ' Leading blocks run back to back from offset zero, so their summed length is
                ' where the last one ends; everything from there to AudioEnd is copied, including
                ' any bytes before the first frame, and the audio keeps its old offset.
                CopyRange(source, layout.Leading.Sum(Function(x) x.Length),
                          layout.AudioEnd - layout.Leading.Sum(Function(x) x.Length), outFs)

                For Each b As Block In trailing
                    If b.Bytes IsNot Nothing Then
                        outFs.Write(b.Bytes, 0, b.Bytes.Length)
                    Else
                        CopyRange(source, b.Offset, b.Length, outFs)
                    End If
                Next

                outFs.Flush(True)
            End Using

            ' Because those in-between bytes are kept, the audio must reappear at the original
            ' AudioStart rather than right after the tags.
            Dim reason As String = Compare(ReadLayout(tempFile), layout.Leading, trailing, layout.AudioStart)
            If reason <> "" Then
                problem = reason
                Return -1
            End If

            If Not MoveFileEx(tempFile, target, MOVEFILE_REPLACE_EXISTING Or MOVEFILE_WRITE_THROUGH) Then
                problem = New ComponentModel.Win32Exception(System.Runtime.InteropServices.Marshal.GetLastWin32Error()).Message
                Return -1
            End If

            ' dropped counts TXXX frames and APE items together.
            Return dropped
        Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse
                                   TypeOf ex Is UnauthorizedAccessException
            problem = ex.Message
            Return -1
        Finally
            Try
                If System.IO.File.Exists(tempFile) Then System.IO.File.Delete(tempFile)
            Catch
            End Try
            TempFinished?.Invoke(tempFile)
        End Try
    End Function

    ''' <summary>
    ''' True when the file parses as MPEG audio with, at most, recognised tags around it; any
    ''' exception, such as a missing or locked file, counts as False.
    ''' </summary>
    Public Function IsMpegAudio(ByVal [file] As String) As Boolean
        Try
            Return ReadLayout(file).Problem = ""
        Catch
            Return False
        End Try
    End Function

    '' Walks the file's tags, leaving AudioStart at the first MPEG frame after the leading
    '' tags and AudioEnd at the start of the first trailing tag. The audio is examined only around
    '' the first frame.
    Private Function ReadLayout(ByVal [file] As String) As Layout
        Dim result As New Layout

        Using fs As New System.IO.FileStream([file], System.IO.FileMode.Open,
                                             System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)

            ' Every read below stays within this length, so ReadAt's end-of-file exception is not
            ' expected on a file that doesn't change meanwhile.
            Dim length As Long = fs.Length
            Dim pos As Long = 0
            '' Every leading tag - a file could carry several ID3v2 tags back to back.

            Do While pos + 10 <= length
                Dim h As Byte() = ReadAt(fs, pos, 10)

                ' The first header not starting "ID3" ends the leading tags; that alone is not an
                ' error.
                If h(0) <> Asc8("I"c) OrElse h(1) <> Asc8("D"c) OrElse h(2) <> Asc8("3"c) Then Exit Do
                ' A negative total means Id3v2Total rejected the header and has already set
                ' Problem.
                Dim total As Long = Id3v2Total(h, result.Problem)

                If total < 0 Then Return result
                If pos + total > length Then
                    result.Problem = "an ID3v2 tag is bigger than the file"
                    Return result
                End If

                '' A v2.4 tag advertising a footer carries the fixed 10-byte "3DI" tail after it; a
                '' copy which drops or mangles it breaks every player that finds the tag through
                '' that tail, so the pair is checked and cloned as one.
                If h(3) = 4 AndAlso (h(5) And &H10) <> 0 Then
                    ' The footer is the last 10 bytes that Id3v2Total counted, and must repeat the
                    ' header's version and size bytes.
                    Dim f As Byte() = ReadAt(fs, pos + total - 10, 10)

                    If f(0) <> Asc8("3"c) OrElse f(1) <> Asc8("D"c) OrElse f(2) <> Asc8("I"c) OrElse
                       Not SameSize(h, f) Then
                        result.Problem = "an ID3v2.4 footer does not match its header"
                        Return result
                    End If
                End If

                result.Leading.Add(New Block With {.Kind = BlockKind.Id3v2, .Offset = pos, .Length = total})
                pos += total
            Loop

            ' Searches at most SyncSearch bytes past the last leading tag; a file whose first
            ' frame lies further on is rejected.
            result.AudioStart = FindFrameSync(fs, pos, length)
            If result.AudioStart < 0 Then
                result.Problem = "no MPEG audio frame after the tags"
                Return result
            End If

            '' Peel the trailing tags off the end, one at a time, until none is left.
            Dim tail As Long = length
            Dim more As Boolean = True

            ' Each pass removes at most one block, or an ID3v1 tag with its TAG+ block, from the
            ' end; the loop stops on the first pass that recognises nothing at tail. Blocks are
            ' inserted at index 0, so Trailing ends up in file order.
            Do While more
                more = False

                ' Every check first makes sure the candidate block would not reach back before
                ' AudioStart.
                If tail - 128 >= result.AudioStart AndAlso
                   StartsWith(ReadAt(fs, tail - 128, 3), "TAG") Then

                    result.Trailing.Insert(0, New Block With {.Kind = BlockKind.Id3v1,
                                                              .Offset = tail - 128, .Length = 128})
                    tail -= 128

                    ' A TAG+ block is only looked for immediately before an ID3v1 tag.
                    If tail - 227 >= result.AudioStart AndAlso
                       StartsWith(ReadAt(fs, tail - 227, 4), "TAG+") Then

                        result.Trailing.Insert(0, New Block With {.Kind = BlockKind.TagPlus,
                                                                  .Offset = tail - 227, .Length = 227})
                        tail -= 227
                    End If

                    more = True

                Else
                    ' A Lyrics3v2 block ends with six ASCII digits of size and "LYRICS200"; the
                    ' size covers everything from "LYRICSBEGIN" up to those last 15 bytes.
                    If tail - 15 >= result.AudioStart Then
                        Dim lf As Byte() = ReadAt(fs, tail - 15, 15)

                        If Text.Encoding.ASCII.GetString(lf, 6, 9) = "LYRICS200" Then
                            Dim size As Integer

                            ' NumberStyles.None rejects signs, spaces and anything but digits, so
                            ' only six digits parse.
                            If Not Integer.TryParse(Text.Encoding.ASCII.GetString(lf, 0, 6),
                                                    Globalization.NumberStyles.None,
                                                    Globalization.CultureInfo.InvariantCulture, size) Then
                                result.Problem = "a Lyrics3v2 size is not a number"
                                Return result
                            End If

                            ' Example: a size of "000100" puts the block's start 115 bytes before
                            ' tail, and the block is 115 bytes long.
                            Dim begin As Long = tail - 15 - size

                            If begin < result.AudioStart OrElse
                               Not StartsWith(ReadAt(fs, begin, 11), "LYRICSBEGIN") Then

                                result.Problem = "a Lyrics3v2 block does not start where its size says"
                                Return result
                            End If

                            result.Trailing.Insert(0, New Block With {
                                                   .Kind = BlockKind.Lyrics3v2, .Offset = begin, .Length = size + 15})
                            tail = begin
                            more = True

                            Continue Do
                        End If
                    End If

                    If tail - 9 >= result.AudioStart AndAlso
                       StartsWith(ReadAt(fs, tail - 9, 9), "LYRICSEND") Then

                        ' A Lyrics3 v1 block carries no size, so its start is searched for up to
                        ' 5120 bytes back, never before AudioStart.
                        Dim windowSize As Integer = CInt(Math.Min(5120, tail - result.AudioStart))
                        ' The last "LYRICSBEGIN" in the window is taken, which is the one nearest
                        ' the end marker.
                        Dim rel As Integer = LastIndexOf(ReadAt(fs, tail - windowSize, windowSize), "LYRICSBEGIN")

                        If rel < 0 Then
                            result.Problem = "a Lyrics3 block has no beginning"
                            Return result
                        End If

                        Dim begin As Long = tail - windowSize + rel

                        result.Trailing.Insert(0, New Block With {
                                               .Kind = BlockKind.Lyrics3v1, .Offset = begin, .Length = tail - begin})
                        tail = begin
                        more = True

                    ElseIf tail - 32 >= result.AudioStart AndAlso
                           StartsWith(ReadAt(fs, tail - 32, 8), "APETAGEX") Then

                        ' The 32-byte APE footer: version at 8, tag size at 12 (items plus footer,
                        ' header excluded), item count at 16, flags at 20, all little-endian.
                        Dim f As Byte() = ReadAt(fs, tail - 32, 32)
                        Dim version As Integer = BitConverter.ToInt32(f, 8)
                        Dim size As Long = BitConverter.ToUInt32(f, 12)
                        Dim count As Long = BitConverter.ToUInt32(f, 16)
                        Dim flags As UInteger = BitConverter.ToUInt32(f, 20)

                        ' Flag bit 29 marks a header, so a footer carrying it is rejected, as are
                        ' other versions, sizes too small for the footer itself or above MaxBlock,
                        ' and more than 65536 items.
                        If (version <> 1000 AndAlso version <> 2000) OrElse
                           size < 32 OrElse size > MaxBlock OrElse count > 65536 OrElse
                           (flags And &H20000000UI) <> 0 Then

                            result.Problem = "an APE tag footer is not valid"
                            Return result
                        End If

                        ' Only a version 2000 tag with the top flag bit set has a 32-byte header
                        ' before its items. Example: size 200 with a header puts begin 232 bytes
                        ' before tail and makes a 232-byte block.
                        Dim header As Long = If(version = 2000 AndAlso (flags And &H80000000UI) <> 0, 32, 0)
                        Dim begin As Long = tail - size - header

                        If begin < result.AudioStart Then
                            result.Problem = "an APE tag is bigger than the space before it"
                            Return result
                        End If

                        ' The header must repeat the footer's version, size and count and have bit
                        ' 29 set.
                        If header > 0 Then
                            Dim t As Byte() = ReadAt(fs, begin, 32)

                            If Not StartsWith(t, "APETAGEX") OrElse BitConverter.ToInt32(t, 8) <> version OrElse
                               BitConverter.ToUInt32(t, 12) <> size OrElse BitConverter.ToUInt32(t, 16) <> count OrElse
                               (BitConverter.ToUInt32(t, 20) And &H20000000UI) = 0 Then

                                result.Problem = "an APE tag header does not match its footer"
                                Return result
                            End If
                        End If

                        result.Trailing.Insert(0, New Block With {.Kind = BlockKind.Ape,
                                                                  .Offset = begin, .Length = size + header})
                        tail = begin
                        more = True

                    ElseIf tail - 10 >= result.AudioStart Then
                        Dim f As Byte() = ReadAt(fs, tail - 10, 10)

                        ' "3DI" in the last 10 bytes marks an ID3v2.4 tag appended after the
                        ' audio; its footer is parsed like a header.
                        If f(0) = Asc8("3"c) AndAlso f(1) = Asc8("D"c) AndAlso f(2) = Asc8("I"c) Then
                            Dim why As String = ""
                            Dim total As Long = Id3v2Total(f, why)

                            ' Only ID3v2.4 defines a footer, so any other version byte is refused.
                            If total < 0 OrElse f(3) <> 4 Then
                                result.Problem = "an appended ID3v2 footer is not valid" &
                                                 If(why <> "", ": " & why, "")
                                Return result
                            End If

                            ' Id3v2Total counts the footer's 10 bytes only when this footer's
                            ' flags byte carries the footer bit, so total spans header, frames and
                            ' footer.
                            Dim begin As Long = tail - total
                            If begin < result.AudioStart Then
                                result.Problem = "an appended ID3v2 tag is bigger than the space before it"
                                Return result
                            End If

                            Dim head As Byte() = ReadAt(fs, begin, 10)

                            ' The header at begin must be a v2.4 header with the footer flag set
                            ' and the same size bytes.
                            If Not StartsWith(head, "ID3") OrElse head(3) <> 4 OrElse
                               (head(5) And &H10) = 0 OrElse Not SameSize(head, f) Then

                                result.Problem = "an appended ID3v2 header does not match its footer"
                                Return result
                            End If

                            result.Trailing.Insert(0, New Block With {
                                                   .Kind = BlockKind.Id3v2Appended, .Offset = begin, .Length = total})
                            tail = begin
                            more = True
                        End If
                    End If
                End If
            Loop

            ' Whatever lies between AudioStart and tail is taken as audio; it is not examined
            ' beyond the first frame.
            result.AudioEnd = tail

            If result.AudioEnd <= result.AudioStart Then
                result.Problem = "no audio between the tags"
            End If
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Returns the full byte length of the ID3v2 tag whose 10-byte header, or v2.4 footer, is in h,
    ''' or -1 with problem set. Example: size bytes 00 00 02 01 decode to 2 × 128 + 1 = 257, so a
    ''' tag without a footer spans 267 bytes.
    ''' </summary>
    Private Function Id3v2Total(ByVal h As Byte(), ByRef problem As String) As Long
        Dim version As Byte = h(3)
        Dim revision As Byte = h(4)
        Dim flags As Byte = h(5)

        ' Major versions 2 to 4 only, and a revision byte of 0xFF is refused.
        If version < 2 OrElse version > 4 OrElse revision = 255 Then
            problem = "an ID3v2 version is not valid"
            Return -1
        End If

        ' Each size byte holds seven bits, so a set top bit means the size is not syncsafe.
        For i As Integer = 6 To 9
            If (h(i) And &H80) <> 0 Then
                problem = "an ID3v2 size is not a valid syncsafe number"
                Return -1
            End If
        Next

        ' Masks of the flag bits each version leaves undefined: the low five for v2.3, low six for
        ' v2.2, low four for v2.4.
        Dim undefined As Byte
        Select Case version
            Case 3 : undefined = 31
            Case 2 : undefined = 63
            Case Else : undefined = 15
        End Select

        If (flags And undefined) <> 0 Then
            problem = "an ID3v2 header has undefined flags set"
            Return -1
        End If

        ' Four 7-bit groups give at most 2^28 − 1, which MaxBlock caps far lower.
        Dim size As Long = (CLng(h(6)) << 21) Or (CLng(h(7)) << 14) Or (CLng(h(8)) << 7) Or h(9)

        If size > MaxBlock Then
            problem = "an ID3v2 tag is implausibly big"
            Return -1
        End If

        ' The footer's 10 bytes are added only for v2.4 with the footer flag; the size field
        ' itself never includes header or footer.
        Return 10 + size + If(version = 4 AndAlso (flags And &H10) <> 0, 10, 0)
    End Function

    ''' <summary>
    ''' Compares the major version and the four size bytes; revision and flags are not compared.
    ''' </summary>
    Private Function SameSize(ByVal a As Byte(), ByVal b As Byte()) As Boolean
        Return a(3) = b(3) AndAlso a(6) = b(6) AndAlso a(7) = b(7) AndAlso
               a(8) = b(8) AndAlso a(9) = b(9)
    End Function

    '' Looks for an MPEG audio frame sync, confirming it by checking that where the next frame should
    '' be there is another frame, a tag or the end of the file.
    Private Function FindFrameSync(ByVal fs As System.IO.FileStream,
                                   ByVal pos As Long,
                                   ByVal len As Long) As Long
        ' The four extra bytes let every offset up to SyncSearch be tested with its whole header
        ' inside the window; fewer than four bytes left means no header fits.
        Dim window As Integer = CInt(Math.Min(SyncSearch + 4, len - pos))
        If window < 4 Then Return -1

        Dim b As Byte() = ReadAt(fs, pos, window)

        ' A sync is 0xFF followed by a byte with its top three bits set.
        For i As Integer = 0 To window - 4
            If b(i) <> &HFF OrElse (b(i + 1) And &HE0) <> &HE0 Then Continue For

            Dim length As Integer = MpegFrameLength(b, i)
            If length <= 0 Then Continue For

            Dim nextAt As Long = pos + i + length
            ' A frame that reaches the end of the file is accepted without a second frame.
            If nextAt + 4 > len Then Return pos + i

            Dim nf As Byte() = ReadAt(fs, nextAt, 4)
            ' The next frame counts only when its version and layer bits (mask 0x1E) and
            ' sample-rate index (mask 0x0C) match this one; bitrate and padding may differ between
            ' frames.
            If nf(0) = &HFF AndAlso (nf(1) And &HE0) = &HE0 AndAlso
               MpegFrameLength(nf, 0) > 0 AndAlso
               (nf(1) And &H1E) = (b(i + 1) And &H1E) AndAlso
               (nf(2) And &HC) = (b(i + 2) And &HC) Then Return pos + i
            ' A tag signature right after the frame also confirms it, for audio that ends after
            ' this frame.
            If StartsWith(nf, "TAG") OrElse StartsWith(nf, "APET") OrElse
               StartsWith(nf, "LYRI") OrElse StartsWith(nf, "3DI") Then Return pos + i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Returns the byte length of the frame whose header starts at b(i), or 0 when the header holds
    ''' a reserved or unsupported value.
    ''' </summary>
    Private Function MpegFrameLength(ByVal b As Byte(), ByVal i As Integer) As Integer
        ' Version bits: 3 is MPEG-1, 2 is MPEG-2, 0 is MPEG-2.5, 1 is reserved. Layer bits: 3 is
        ' Layer I, 2 Layer II, 1 Layer III, 0 reserved.
        Dim version As Integer = (b(i + 1) >> 3) And 3
        Dim layer As Integer = (b(i + 1) >> 1) And 3
        Dim bitRateIndex As Integer = (b(i + 2) >> 4) And 15
        Dim sampleIndex As Integer = (b(i + 2) >> 2) And 3
        Dim padding As Integer = (b(i + 2) >> 1) And 1

        ' Bitrate index 0 (free format) has no fixed frame length and 15 is invalid; sample index
        ' 3 is reserved.
        If version = 1 OrElse layer = 0 OrElse bitRateIndex = 0 OrElse bitRateIndex = 15 OrElse
           sampleIndex = 3 Then Return 0

        ' Turns the layer bits into the layer number 1 to 3.
        Dim layerIndex As Integer = 4 - layer
        Dim bitRate As Integer = If(version = 3, BitratesV1(layerIndex - 1)(bitRateIndex),
                                                 BitratesV2(layerIndex - 1)(bitRateIndex))
        Dim sampleRate As Integer = If(version = 3, New Integer() {44100, 48000, 32000},
                                       If(version = 2, New Integer() {22050, 24000, 16000},
                                                       New Integer() {11025, 12000, 8000}))(sampleIndex)

        '' Bitrates are in kilobits per second; Layer I counts four-byte slots.
        If layerIndex = 1 Then Return (12 * bitRate * 1000 \ sampleRate + padding) * 4
        ' MPEG-2 and 2.5 Layer III frames hold half the samples, hence 72. Example: 64 kbps at
        ' 22050 Hz gives 72 × 64000 \ 22050 = 208 bytes.
        If layerIndex = 3 AndAlso version <> 3 Then Return 72 * bitRate * 1000 \ sampleRate + padding
        ' Example: MPEG-1 Layer III at 128 kbps and 44100 Hz without padding gives 144 × 128000 \
        ' 44100 = 417 bytes.
        Return 144 * bitRate * 1000 \ sampleRate + padding
    End Function

    '' A rebuilt file's layout compared against what was expected - the source's leading blocks and the
    '' tail as written. The audio must start just where the leading tags end or, when audioAt is
    '' given, just at audioAt.
    Private Function Compare(ByVal check As Layout,
                             ByVal leading As List(Of Block),
                             ByVal tail As List(Of Block),
                             ByVal audioAt As Long) As String
        ' A rebuilt file that doesn't parse at all reports its parser's own reason.
        If check.Problem <> "" Then Return check.Problem
        ' Leading blocks are matched by count and length only; all are Id3v2, so kinds are not
        ' compared.
        If check.Leading.Count <> leading.Count Then Return "the leading tags differ"

        Dim offset As Long = 0
        For i As Integer = 0 To leading.Count - 1
            If check.Leading(i).Length <> leading(i).Length Then Return "a leading tag's size differs"
            offset += leading(i).Length
        Next

        If check.AudioStart <> If(audioAt < 0, offset, audioAt) Then
            Return "the audio does not start right after the tags"
        End If
        If check.Trailing.Count <> tail.Count Then Return "the trailing tags differ"

        ' Trailing blocks must match in order, by kind and length; their contents are not
        ' compared.
        For i As Integer = 0 To tail.Count - 1
            If check.Trailing(i).Kind <> tail(i).Kind OrElse check.Trailing(i).Length <> tail(i).Length Then
                Return "a trailing tag differs"
            End If
        Next

        Return ""
    End Function

    '' The APE tag in the block without the gain items, or Nothing when no item remains
    '' and the whole tag is to be dropped. dropped receives the number of items removed.
    Private Function WithoutGainItems(ByVal block As Byte(), ByRef dropped As Integer) As Byte()
        dropped = 0

        ' block runs from the header, if any, to the end of the footer that ReadLayout already
        ' checked.
        Dim footerAt As Integer = block.Length - 32
        Dim version As Integer = BitConverter.ToInt32(block, footerAt + 8)
        Dim count As Integer = CInt(BitConverter.ToUInt32(block, footerAt + 16))
        Dim flags As UInteger = BitConverter.ToUInt32(block, footerAt + 20)
        Dim hasHeader As Boolean = version = 2000 AndAlso (flags And &H80000000UI) <> 0
        Dim headerSize As Integer = If(hasHeader, 32, 0)

        Dim items As New IO.MemoryStream
        Dim kept As Integer = 0
        ' Items begin right after the 32-byte header when there is one, otherwise at offset zero.
        Dim pos As Integer = headerSize

        ' The footer's count drives the walk; each item is a 4-byte value length, 4 bytes of
        ' flags, a NUL-terminated key and the value.
        For n As Integer = 1 To count
            If pos + 8 > footerAt Then Throw New IO.InvalidDataException(
                "an APE item runs past the tag")

            Dim valueLength As Long = BitConverter.ToUInt32(block, pos)
            Dim keyStart As Integer = pos + 8
            ' The key's NUL is searched for only before the footer, so a key cannot run into it.
            Dim keyEnd As Integer = Array.IndexOf(block, CByte(0), keyStart, footerAt - keyStart)

            If keyEnd < 0 Then Throw New IO.InvalidDataException(
                "an APE item key has no end")

            ' Example: an item at pos 32 with a 21-byte key and a 5-byte value ends at 32 + 8 + 21
            ' + 1 + 5 = 67.
            Dim itemEnd As Long = keyEnd + 1 + valueLength
            If itemEnd > footerAt Then Throw New IO.InvalidDataException(
                "an APE item value runs past the tag")

            Dim key As String = Text.Encoding.ASCII.GetString(block, keyStart, keyEnd - keyStart)

            If GainKeys.Contains(key) Then
                dropped += 1
            Else
                ' Kept items are copied whole, flags included, in their original order.
                items.Write(block, pos, CInt(itemEnd - pos))
                kept += 1
            End If

            pos = CInt(itemEnd)
        Next

        ' Returns the very array passed in when nothing matched.
        If dropped = 0 Then Return block
        If kept = 0 Then Return Nothing

        '' The items without their original padding, the header (when there was one) renewed to
        '' match, and the original footer.
        Dim itemsBytes As Byte() = items.ToArray()
        ' The new size counts items plus footer but not the header, the same rule ReadLayout
        ' applies when reading it.
        Dim newSize As UInteger = CUInt(itemsBytes.Length + 32)

        Dim result As New IO.MemoryStream
        If hasHeader Then
            Dim header As Byte() = New Byte(31) {}

            Array.Copy(block, 0, header, 0, 32)
            ' Header and footer keep their version and flags; only the size at 12 and the item
            ' count at 16 are rewritten, in the byte order BitConverter also read them with.
            Array.Copy(BitConverter.GetBytes(newSize), 0, header, 12, 4)
            Array.Copy(BitConverter.GetBytes(CUInt(kept)), 0, header, 16, 4)
            result.Write(header, 0, 32)
        End If

        result.Write(itemsBytes, 0, itemsBytes.Length)

        Dim footer As Byte() = New Byte(31) {}

        Array.Copy(block, footerAt, footer, 0, 32)
        Array.Copy(BitConverter.GetBytes(newSize), 0, footer, 12, 4)
        Array.Copy(BitConverter.GetBytes(CUInt(kept)), 0, footer, 16, 4)
        result.Write(footer, 0, 32)

        Return result.ToArray()
    End Function

    '' Removes the gain TXXX frames from the leading ID3v2 tags. The blocks touched receive their
    '' new bytes; dropped grows by the number of frames removed.
    Private Sub StripLeadingGainFrames(ByVal fs As System.IO.FileStream,
                                       ByVal leading As List(Of Block),
                                       ByRef dropped As Integer)
        ' Works on the Block objects in the list itself, so the caller's layout sees the new
        ' Bytes.
        For Each b As Block In leading
            ' Blocks longer than MaxBlock are left unchanged, which also keeps the CInt below in
            ' range.
            If b.Length > MaxBlock Then Continue For

            Dim d As Integer = 0
            Dim bytes As Byte() = WithoutGainFrames(ReadAt(fs, b.Offset, CInt(b.Length)), d)

            ' Bytes stays Nothing when nothing was removed, so an unchanged tag is copied from the
            ' file.
            If d > 0 Then
                b.Bytes = bytes
                dropped += d
            End If
        Next
    End Sub

    '' The ID3v2 block without its gain TXXX frames, kept at the same size by zero padding.
    Private Function WithoutGainFrames(ByVal block As Byte(), ByRef dropped As Integer) As Byte()
        dropped = 0

        '' ID3v2.3 and ID3v2.4 only: an ID3v2.2 tag has its own frame IDs.
        If block.Length < 10 OrElse Not StartsWith(block, "ID3") Then Return block

        Dim version As Integer = block(3)
        Dim flags As Integer = block(5)
        ' Tags flagged for unsynchronisation (0x80) or with a footer (0x10) are returned
        ' unchanged.
        If (version <> 3 AndAlso version <> 4) OrElse (flags And &H90) <> 0 Then Return block

        '' The frames end where the tag's size says.
        Dim tagEnd As Integer = 10 + Syncsafe(block, 6)
        ' tagEnd includes the 10-byte header; a size claiming more than the block holds leaves the
        ' tag unchanged.
        If tagEnd > block.Length Then Return block

        Dim pos As Integer = 10

        ' Flag 0x40 marks an extended header, and frames start after it.
        If (flags And &H40) <> 0 Then
            '' The extended header's size excludes itself in ID3v2.3 and includes itself in ID3v2.4.
            If tagEnd < 14 Then Return block
            ' Example: a v2.3 extended header reading 6 skips 10 bytes; in v2.4 the syncsafe value
            ' is already the full length.
            Dim headerSize As Long = If(version = 3, 4 + CLng(BigEndian(block, 10)),
                                                     Syncsafe(block, 10))
            If headerSize < 4 OrElse pos + headerSize > tagEnd Then Return block
            pos += CInt(headerSize)
        End If

        Dim kept As New IO.MemoryStream
        ' The header, and any extended header, are kept as they are; the size field needs no
        ' change because the result is padded back to the same length.
        kept.Write(block, 0, pos)

        ' A zero byte where a frame ID should start marks padding, which ends the frame list.
        Do While pos + 10 <= tagEnd AndAlso block(pos) <> 0
            '' Check the frame ID.

            For n As Integer = 0 To 3
                ' A frame ID byte outside A–Z and 0–9 stops the walk and leaves the tag unchanged.
                Dim c As Byte = block(pos + n)

                If (c < Asc8("A"c) OrElse c > Asc8("Z"c)) AndAlso
                   (c < Asc8("0"c) OrElse c > Asc8("9"c)) Then

                    Return block
                End If
            Next

            ' Frame sizes are syncsafe in v2.4 and plain big-endian in v2.3, and exclude the
            ' 10-byte frame header.
            Dim frameSize As Long = If(version = 4, Syncsafe(block, pos + 4),
                                                    CLng(BigEndian(block, pos + 4)))
            Dim frameEnd As Long = pos + 10 + frameSize

            If frameEnd > tagEnd Then Return block

            ' A TXXX frame is judged by its description only when its format flags show no
            ' compression, encryption or grouping, nor in v2.4 unsynchronisation or a data length;
            ' other frames are always kept.
            Dim isGainTxxx As Boolean = (block(pos + 9) And If(version = 4, &H4F, &HE0)) = 0 AndAlso
                Text.Encoding.ASCII.GetString(block, pos, 4) = "TXXX" AndAlso
                GainKeys.Contains(TxxxDescription(block, pos + 10, CInt(frameSize)))

            If isGainTxxx Then
                dropped += 1
            Else
                kept.Write(block, pos, CInt(frameEnd - pos))
            End If

            pos = CInt(frameEnd)
        Loop

        If dropped = 0 Then Return block

        ' The new array has the original length and starts zeroed, so the space of removed frames
        ' becomes padding and the header's size still holds.
        Dim result As Byte() = New Byte(block.Length - 1) {}
        Dim keptBytes As Byte() = kept.ToArray()

        Array.Copy(keptBytes, result, keptBytes.Length)
        ' Anything the block holds past tagEnd is carried over at its original place.
        Array.Copy(block, tagEnd, result, tagEnd, block.Length - tagEnd)

        Return result
    End Function

    '' The description of a TXXX frame - the string which follows its encoding byte.
    Private Function TxxxDescription(ByVal b As Byte(), ByVal start As Integer, ByVal size As Integer) As String
        ' Fewer than two bytes leave no room for an encoding byte and a character.
        If size < 2 Then Return ""

        Dim enc As Byte = b(start)
        Dim position As Integer = start + 1
        Dim [end] As Integer = start + size
        Dim next_ As Integer = position

        ' Encodings 1 and 2 use two-byte units, so the terminator is a pair of zero bytes checked
        ' on even steps from the text's start.
        If enc = 1 OrElse enc = 2 Then
            Do While next_ + 1 < [end] AndAlso (b(next_) <> 0 OrElse b(next_ + 1) <> 0)
                next_ += 2
            Loop
        Else
            Do While next_ < [end] AndAlso b(next_) <> 0
                next_ += 1
            Loop
        End If

        ' With no terminator the description runs to the end of the frame; Min caps a two-byte
        ' scan that stopped one byte short.
        Dim len As Integer = Math.Min(next_, [end]) - position

        Select Case enc
            ' Encoding 0 is ISO-8859-1, code page 28591; every branch trims whitespace before the
            ' key lookup.
            Case 0 : Return Text.Encoding.GetEncoding(28591).GetString(b, position, len).Trim()
            Case 3 : Return Text.Encoding.UTF8.GetString(b, position, len).Trim()
            Case 2 : Return Text.Encoding.BigEndianUnicode.GetString(b, position, len).Trim()
        End Select

        '' UTF-16 with a byte order mark; little-endian without one.
        If len >= 2 AndAlso b(position) = &HFE AndAlso b(position + 1) = &HFF Then
            Return Text.Encoding.BigEndianUnicode.GetString(b, position + 2, len - 2).Trim()
        End If
        If len >= 2 AndAlso b(position) = &HFF AndAlso b(position + 1) = &HFE Then
            Return Text.Encoding.Unicode.GetString(b, position + 2, len - 2).Trim()
        End If

        ' Encoding 1, and any value not handled above, land here: a byte order mark picks the byte
        ' order, and text without one is read little-endian.
        Return Text.Encoding.Unicode.GetString(b, position, len).Trim()
    End Function

    ''' <summary>
    ''' Four bytes of seven bits each, most significant first; example: 00 00 02 01 gives 257.
    ''' </summary>
    Private Function Syncsafe(ByVal b As Byte(), ByVal i As Integer) As Integer
        Return ((b(i) And &H7F) << 21) Or ((b(i + 1) And &H7F) << 14) Or
               ((b(i + 2) And &H7F) << 7) Or (b(i + 3) And &H7F)
    End Function

    ''' <summary>
    ''' Plain 32-bit big-endian, used for v2.3 frame and extended-header sizes.
    ''' </summary>
    Private Function BigEndian(ByVal b As Byte(), ByVal i As Integer) As UInteger
        Return (CUInt(b(i)) << 24) Or (CUInt(b(i + 1)) << 16) Or
               (CUInt(b(i + 2)) << 8) Or b(i + 3)
    End Function

    ''' <summary>
    ''' Reads exactly count bytes from offset; Read may return fewer, so it loops, and throws
    ''' IOException if the file ends first.
    ''' </summary>
    Private Function ReadAt(ByVal fs As System.IO.FileStream, ByVal offset As Long, ByVal count As Integer) As Byte()
        Dim b As Byte() = New Byte(count - 1) {}
        fs.Seek(offset, System.IO.SeekOrigin.Begin)

        Dim pos As Integer = 0
        Do While pos < count
            Dim r As Integer = fs.Read(b, pos, count - pos)
            If r <= 0 Then Throw New System.IO.IOException("the file ended early")
            pos += r
        Loop

        Return b
    End Function

    Private Sub CopyRange(ByVal fs As System.IO.FileStream,
                          ByVal offset As Long,
                          ByVal length As Long,
                          ByVal outFs As System.IO.Stream)
        ' Each call seeks before reading, so callers can read the same stream elsewhere between
        ' copies.
        Dim buffer As Byte() = New Byte(1024 * 1024 - 1) {}
        fs.Seek(offset, System.IO.SeekOrigin.Begin)

        Dim left As Long = length

        ' A length of zero writes nothing; running out of input throws rather than leaving a short
        ' copy.
        Do While left > 0
            Dim r As Integer = fs.Read(buffer, 0, CInt(Math.Min(buffer.Length, left)))
            If r <= 0 Then Throw New System.IO.IOException("the file ended early")

            outFs.Write(buffer, 0, r)
            left -= r
        Loop
    End Sub

    ''' <summary>
    ''' Low byte of the character's UTF-16 code, which equals its ASCII code for the ASCII
    ''' characters compared here.
    ''' </summary>
    Private Function Asc8(ByVal c As Char) As Byte
        Return CByte(AscW(c) And &HFF)
    End Function

    ''' <summary>
    ''' Byte-wise prefix test against ASCII text; an array shorter than the text never matches.
    ''' </summary>
    Private Function StartsWith(ByVal b As Byte(), ByVal text As String) As Boolean
        If b.Length < text.Length Then Return False

        For i As Integer = 0 To text.Length - 1
            If b(i) <> Asc8(text(i)) Then Return False
        Next

        Return True
    End Function

    Private Function LastIndexOf(ByVal b As Byte(), ByVal text As String) As Integer
        ' Scans from the last position where text fits back to zero, so the last occurrence is
        ' returned; an array shorter than text gives -1 because the loop never runs.
        For i As Integer = b.Length - text.Length To 0 Step -1
            Dim matched As Boolean = True

            For j As Integer = 0 To text.Length - 1
                If b(i + j) <> Asc8(text(j)) Then
                    matched = False
                    Exit For
                End If
            Next

            If matched Then Return i
        Next

        Return -1
    End Function

End Module
