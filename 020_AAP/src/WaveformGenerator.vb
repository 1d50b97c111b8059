' Turns a media file's audio into per-channel peak arrays for drawing a waveform, and caches them
' on disk. GenerateAsync runs GeneratePeaks on a BackgroundWorker, which works in this order:
' ffprobe for the channel count, then a cache lookup, and only on a miss ffmpeg to make a
' temporary 8 kHz 16-bit WAV, which ReadWavAndComputePeaks reduces to normalized peaks. The worker
' sets _durationSeconds during the read or the cache load, and the completion handler copies the
' peaks and channel count into the instance before raising an event. While one run is active, only
' the newest request is kept, and it starts once the current run ends.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Class WaveformGenerator

    ' -------------------- EVENTS --------------------

    Public Event GenerationComplete(sender As Object, peaks As Single()(), channelCount As Integer, durationSeconds As Double, wasCached As Boolean, mediaFilePath As String)
    ''' <summary>
    ''' Raised from the completion handler with the exception message when GeneratePeaks throws, or
    ''' directly from GenerateAsync when the worker cannot start.
    ''' </summary>
    Public Event GenerationFailed(sender As Object, errorMessage As String)

    ' -------------------- CONSTANTS --------------------

    Private Const PEAKS_PER_SECOND As Integer = 200
    ' Target sample rate for extracted audio (8kHz is plenty for waveform visualization)
    Private Const SAMPLE_RATE As Integer = 8000

    ' -------------------- SHORT PATH THROUGH API --------------------
    ' ffmpeg's Windows code page encoding chokes on certain Unicode characters
    ' (emoji, symbols) in filenames when passed via -i. Converting to an 8.3
    ' short path avoids the issue entirely — ffmpeg needs no Unicode support.

    Private Declare Auto Function GetShortPathName Lib "kernel32.dll" (ByVal lpszLongPath As String, ByVal lpszShortPath As StringBuilder, ByVal cchBuffer As Integer) As Integer

    ' -------------------- CACHE STORAGE --------------------

    Private Shared ReadOnly CACHE_FOLDER As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AAP", "Cache")

    ' -------------------- STATE --------------------

    Private _peaks As Single()()
    Private _channelCount As Integer
    Private _durationSeconds As Double
    Private _isGenerating As Boolean
    ''' <summary>
    ''' Holds a single waiting path, so a burst of calls during one run leaves only the last one to
    ''' run next.
    ''' </summary>
    Private _pendingPath As String

    ' -------------------- FFMPEG PATH --------------------

    Private Shared ReadOnly FFMPEG_PATH As String = FfmpegToolPath("ffmpeg.exe")
    ''' <summary>
    ''' Both tool paths are resolved once, when the type initializes, and then shared by every
    ''' instance.
    ''' </summary>
    Private Shared ReadOnly FFPROBE_PATH As String = FfmpegToolPath("ffprobe.exe")

    ' -------------------- PROPERTIES --------------------

    Public ReadOnly Property Peaks As Single()()
        Get
            Return _peaks
        End Get
    End Property

    Public ReadOnly Property ChannelCount As Integer
        Get
            Return _channelCount
        End Get
    End Property

    Public ReadOnly Property DurationSeconds As Double
        Get
            Return _durationSeconds
        End Get
    End Property

    ''' <summary>
    ''' Each peak covers 1/200 of a second of audio, so a caller maps peak index i to time i / 200
    ''' seconds.
    ''' </summary>
    Public ReadOnly Property PeaksPerSecond As Integer
        Get
            Return PEAKS_PER_SECOND
        End Get
    End Property

    Public ReadOnly Property IsGenerating As Boolean
        Get
            Return _isGenerating
        End Get
    End Property

    ' -------------------- CACHE CLEANUP --------------------

    ' Removes cache files older than 60 minutes
    Public Shared Sub CleanupOldCache()
        ' Runs on a thread-pool thread and swallows every error, so a locked or vanished file
        ' skips only itself. Because LoadPeaksFromCache refreshes the write time on each hit, only
        ' entries left unused for an hour are deleted.
        Threading.ThreadPool.QueueUserWorkItem(Sub(state)
                                                   Try
                                                       If Directory.Exists(CACHE_FOLDER) Then
                                                           Dim cutoff As DateTime = DateTime.UtcNow.AddMinutes(-60)
                                                           For Each f As String In Directory.GetFiles(CACHE_FOLDER, "*.peaks")
                                                               Try
                                                                   Dim fi As New FileInfo(f)
                                                                   If fi.LastWriteTimeUtc < cutoff Then fi.Delete()
                                                               Catch ex As Exception
                                                               End Try
                                                           Next
                                                       End If
                                                   Catch ex As Exception
                                                   End Try
                                               End Sub)
    End Sub

    ' -------------------- ASYNC GENERATION --------------------

    Public Sub GenerateAsync(mediaFilePath As String)
        ' Not reentrant: during a run the request is only recorded, and no event fires for it
        ' until the current run finishes.
        If _isGenerating Then
            _pendingPath = mediaFilePath
            Return
        End If
        _isGenerating = True

        Dim bw As New BackgroundWorker()

        AddHandler bw.DoWork, Sub(s, e)
                                  Dim path As String = CStr(e.Argument)
                                  e.Result = GeneratePeaks(path)
                              End Sub

        ' BackgroundWorker raises this on the starting thread when that thread has a
        ' synchronization context, such as a UI thread. The busy flag is cleared and the pending
        ' path is taken before any event is raised, so a handler that calls GenerateAsync starts a
        ' new run instead of being queued.
        AddHandler bw.RunWorkerCompleted, Sub(s, e)
                                              _isGenerating = False
                                              Dim staleRequest As String = _pendingPath
                                              _pendingPath = Nothing

                                              If e.Error IsNot Nothing Then
                                                  RaiseEvent GenerationFailed(Me, e.Error.Message)
                                              ElseIf TypeOf e.Result Is GenerationResult Then
                                                  Dim result As GenerationResult = CType(e.Result, GenerationResult)
                                                  _peaks = result.Peaks
                                                  _channelCount = result.ChannelCount
                                                  ' _durationSeconds was already set on the worker
                                                  ' thread by the WAV read or the cache load, so the
                                                  ' event carries the duration that belongs to this
                                                  ' result.
                                                  RaiseEvent GenerationComplete(Me, _peaks, _channelCount, _durationSeconds, result.WasCached, result.MediaFilePath)
                                              End If

                                              bw.Dispose()

                                              ' Chaining here runs the pending path only after
                                              ' this worker is finished and disposed.
                                              If staleRequest IsNot Nothing Then
                                                  GenerateAsync(staleRequest)
                                              End If
                                          End Sub

        Try
            bw.RunWorkerAsync(mediaFilePath)
        Catch ex As Exception
            _isGenerating = False
            RaiseEvent GenerationFailed(Me, "Failed to start generation thread: " & ex.Message)
        End Try
    End Sub

    ' Get the 8.3 short path so ffmpeg never sees Unicode characters in the filename
    Private Function GetSafePath(path As String) As String
        ' Linux has no kernel32 and no 8.3 names; ffmpeg there takes the name as UTF-8.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return path
        ' GetShortPathName returns 0 on failure and the needed size when the buffer is too small,
        ' so only a result strictly between 0 and the capacity is a usable path; otherwise the
        ' original path is returned.
        Dim sb As New StringBuilder(1024)
        Dim result As Integer = GetShortPathName(path, sb, sb.Capacity)
        If result > 0 AndAlso result < sb.Capacity Then
            Return sb.ToString()
        End If
        Return path
    End Function

    ' Uses ffprobe to get the audio channel count
    Private Function DetectChannelCount(mediaFilePath As String) As Integer
        Try
            Dim safePath As String = GetSafePath(mediaFilePath)
            ' ffprobe prints only the channel count of the first audio stream as a bare number,
            ' for example "2", with no key or section wrapper.
            Dim args As String = $"-v error -select_streams a:0 -show_entries stream=channels -of default=noprint_wrappers=1:nokey=1 ""{safePath}"""
            Dim psi As New ProcessStartInfo(FFPROBE_PATH, args)
            psi.WindowStyle = ProcessWindowStyle.Hidden
            psi.CreateNoWindow = True
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True

            Using p As Process = Process.Start(psi)
                ' Both redirected streams are drained at the same time so ffprobe cannot stall on
                ' a full pipe while this thread waits for it to exit.
                Dim outputTask As Task(Of String) = p.StandardOutput.ReadToEndAsync()
                Dim errorTask As Task(Of String) = p.StandardError.ReadToEndAsync()

                ' A hang past 10 seconds, unparsable output or any exception all fall back to
                ' stereo.
                If Not p.WaitForExit(10000) Then
                    Try : p.Kill() : Catch : End Try
                    Return 2
                End If

                Dim output As String = outputTask.Result

                Dim chCount As Integer
                If Integer.TryParse(output.Trim(), chCount) Then
                    Return chCount
                End If
            End Using
        Catch ex As Exception
        End Try
        Return 2
    End Function

    ' -------------------- PEAK EXTRACTION --------------------

    Private Function GeneratePeaks(mediaFilePath As String) As GenerationResult
        Dim result As New GenerationResult With {.MediaFilePath = mediaFilePath}

        ' Detect channel count (2 = stereo, 1 = mono)
        Dim channels As Integer = DetectChannelCount(mediaFilePath)
        ' Any count of 2 or more becomes 2, for example 6 channels from a 5.1 stream; 0 or 1
        ' becomes 1. This value goes into both the cache key and ffmpeg's -ac, so the cache entry
        ' always matches the downmix.
        If channels >= 2 Then channels = 2 Else channels = 1
        result.ChannelCount = channels

        Dim cacheFile As String = GetCacheFilePath(mediaFilePath, channels)
        If File.Exists(cacheFile) Then
            Dim cached As Object = LoadPeaksFromCache(cacheFile)
            ' An unreadable or invalid cache file gives Nothing and falls through to a fresh
            ' extraction, which overwrites it.
            If cached IsNot Nothing Then
                result.Peaks = cached.Peaks
                result.ChannelCount = cached.ChannelCount
                result.WasCached = True
                Return result
            End If
        End If

        ' A GUID name keeps concurrent or leftover temp files from colliding.
        Dim tempWav As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".wav")

        Try
            If Not File.Exists(FFMPEG_PATH) Then
                Throw New FileNotFoundException("ffmpeg.exe not found at " & FFMPEG_PATH)
            End If

            Dim safePath As String = GetSafePath(mediaFilePath)
            ' Drops video (-vn), resamples to 8000 Hz signed 16-bit WAV with the chosen channel
            ' count, and overwrites the target (-y). ReadWavAndComputePeaks relies on this 16-bit
            ' format.
            Dim ffargs As String = $"-i ""{safePath}"" -vn -ac {channels} -ar {SAMPLE_RATE} -sample_fmt s16 -f wav ""{tempWav}"" -y"

            Dim psi As New ProcessStartInfo(FFMPEG_PATH, ffargs)
            psi.WindowStyle = ProcessWindowStyle.Hidden
            psi.CreateNoWindow = True
            psi.UseShellExecute = False
            psi.RedirectStandardError = True
            psi.StandardErrorEncoding = Encoding.UTF8

            Using proc As Process = Process.Start(psi)
                Dim stderrTask As Task(Of String) = proc.StandardError.ReadToEndAsync()

                ' ffmpeg gets 5 minutes. On timeout it is killed and the error goes to the worker,
                ' which reports it through GenerationFailed.
                If Not proc.WaitForExit(300000) Then
                    Try
                        proc.Kill()
                        proc.WaitForExit(5000)
                    Catch
                    End Try
                    Throw New TimeoutException("ffmpeg did not finish the waveform within 5 minutes.")
                End If
                proc.WaitForExit()
            End Using

            ' A header alone is about 44 bytes, so anything under 100 bytes counts as no usable
            ' output.
            If Not File.Exists(tempWav) OrElse New FileInfo(tempWav).Length < 100 Then
                Throw New Exception("ffmpeg failed to produce output WAV file.")
            End If

            Dim peaks As Single()() = ReadWavAndComputePeaks(tempWav, channels)
            SavePeaksToCache(cacheFile, peaks, channels)

            result.Peaks = peaks
            result.WasCached = False
            Return result

        Finally
            ' Cleanup runs on success and on failure. A short pause comes before the delete, and a
            ' failed delete is ignored.
            Try
                If File.Exists(tempWav) Then
                    Threading.Thread.Sleep(100)
                    File.Delete(tempWav)
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Returns one array per channel. Each entry is the largest absolute sample in a window of
    ''' sampleRate / 200 frames, divided by that channel's largest window value, so the loudest
    ''' window becomes 1.0. As a side effect it sets _durationSeconds.
    ''' </summary>
    Private Function ReadWavAndComputePeaks(wavPath As String, expectedChannels As Integer) As Single()()
        Using fs As New FileStream(wavPath, FileMode.Open, FileAccess.Read)
            Dim reader As New BinaryReader(fs)

            Dim chunkId As String = New String(reader.ReadChars(4))
            reader.ReadUInt32()
            Dim formType As String = New String(reader.ReadChars(4))

            If chunkId <> "RIFF" OrElse formType <> "WAVE" Then
                Throw New Exception("Not a valid WAV file.")
            End If

            Dim sampleRate As Integer = 0
            Dim bitsPerSample As Integer = 0
            Dim numChannels As Integer = 0
            Dim dataSize As Integer = 0
            Dim dataStart As Long = 0

            ' Walks the RIFF subchunks while a full 8-byte header still fits, and stops at the
            ' first "data" chunk. Chunks before it are skipped by their declared size.
            While fs.Position < fs.Length - 8
                Dim subId As String = New String(reader.ReadChars(4))
                Dim subSize As UInteger = reader.ReadUInt32()

                ' The fmt fields are read in order: format tag (skipped), channels, sample rate,
                ' byte rate (skipped), block align (skipped), bits per sample. Any bytes past the
                ' basic 16 are skipped so the next header lines up.
                If subId = "fmt " Then
                    reader.ReadInt16()
                    numChannels = reader.ReadInt16()
                    sampleRate = reader.ReadInt32()
                    reader.ReadInt32()
                    reader.ReadInt16()
                    bitsPerSample = reader.ReadInt16()
                    If subSize > 16 Then fs.Seek(CLng(subSize) - 16, SeekOrigin.Current)
                ElseIf subId = "data" Then
                    dataSize = CInt(subSize)
                    dataStart = fs.Position
                    Exit While
                Else
                    fs.Seek(CLng(subSize), SeekOrigin.Current)
                End If
            End While

            ' A missing data chunk, or a missing fmt chunk (sampleRate still 0), stops here before
            ' the division by sampleRate below.
            If dataSize = 0 OrElse sampleRate = 0 Then
                Throw New Exception("WAV file has no data chunk.")
            End If

            Dim bytesPerSample As Integer = bitsPerSample \ 8
            ' totalSamples counts frames, not individual samples. For example, 160000 data bytes
            ' of 16-bit stereo give 160000 \ (2 * 2) = 40000 frames, which is 5 seconds at 8000
            ' Hz.
            Dim totalSamples As Long = dataSize \ (bytesPerSample * numChannels)
            _durationSeconds = totalSamples / sampleRate

            fs.Position = dataStart
            Dim audioData(dataSize - 1) As Byte
            Dim bytesRead As Integer = fs.Read(audioData, 0, dataSize)

            ' At 8000 Hz this is 8000 \ 200 = 40 frames per peak, so 40000 frames give
            ' Ceiling(40000 / 40) = 1000 peaks. Math.Max keeps the window at least 1 frame for
            ' rates below 200 Hz.
            Dim samplesPerPeak As Integer = Math.Max(1, sampleRate \ PEAKS_PER_SECOND)
            Dim numPeaks As Integer = CInt(Math.Ceiling(CDbl(totalSamples) / samplesPerPeak))

            Dim peaks(numChannels - 1)() As Single
            Dim globalPeakMax(numChannels - 1) As Single

            For ch As Integer = 0 To numChannels - 1
                ReDim peaks(ch)(numPeaks - 1)
                globalPeakMax(ch) = 0.0F
            Next

            For p As Integer = 0 To numPeaks - 1
                Dim sampleStart As Integer = p * samplesPerPeak
                ' The last window is cut off at the final frame. For example, 1010 frames with
                ' 40-frame windows give 26 peaks, and the last one covers frames 1000 to 1009.
                Dim sampleEnd As Integer = Math.Min(sampleStart + samplesPerPeak - 1, CInt(totalSamples) - 1)

                Dim chunkMax(numChannels - 1) As Integer

                For s As Integer = sampleStart To sampleEnd
                    For ch As Integer = 0 To numChannels - 1
                        ' Samples are interleaved by frame. Frame 3, channel 1 of 16-bit stereo
                        ' starts at (3 * 2 + 1) * 2 = byte 14.
                        Dim byteOffset As Integer = (s * numChannels + ch) * bytesPerSample

                        ' Any sample past the bytes actually read is skipped, so a short read
                        ' leaves the remaining windows at 0.
                        If byteOffset + 1 < bytesRead Then
                            ' The widening to Integer comes before Math.Abs, so -32768 becomes
                            ' 32768.
                            Dim sample As Integer = Math.Abs(CInt(BitConverter.ToInt16(audioData, byteOffset)))
                            If sample > chunkMax(ch) Then chunkMax(ch) = sample
                        End If
                    Next
                Next

                For ch As Integer = 0 To numChannels - 1
                    peaks(ch)(p) = chunkMax(ch)
                    If peaks(ch)(p) > globalPeakMax(ch) Then globalPeakMax(ch) = peaks(ch)(p)
                Next
            Next

            ' A silent channel (max 0) keeps its zeros, with no division.
            For ch As Integer = 0 To numChannels - 1
                If globalPeakMax(ch) > 0 Then
                    For i As Integer = 0 To peaks(ch).Length - 1
                        peaks(ch)(i) = peaks(ch)(i) / globalPeakMax(ch)
                    Next
                End If
            Next

            Return peaks
        End Using
    End Function

    ' -------------------- CACHE HELPERS --------------------

    Private Function GetCacheFilePath(mediaFilePath As String, channelCount As Integer) As String
        If Not Directory.Exists(CACHE_FOLDER) Then Directory.CreateDirectory(CACHE_FOLDER)
        Dim fi As New FileInfo(mediaFilePath)
        ' The key combines the file name (without its folder), size, modification ticks, peak rate
        ' and channel count. Editing the file or changing either setting gives a new entry. The
        ' same name, size and time in another folder share one entry.
        Dim key As String = fi.Name & "|" & fi.Length.ToString() & "|" & fi.LastWriteTimeUtc.Ticks.ToString() & "|" & PEAKS_PER_SECOND.ToString() & "|ch" & channelCount.ToString()
        Using md As MD5 = MD5.Create()
            ' Hashing gives a fixed 32-hex-character file name, whatever characters the media name
            ' holds.
            Dim hash As String = BitConverter.ToString(md.ComputeHash(Encoding.UTF8.GetBytes(key))).Replace("-", "")
            Return Path.Combine(CACHE_FOLDER, hash & ".peaks")
        End Using
    End Function

    Private Sub SavePeaksToCache(cacheFile As String, peaks As Single()(), channelCount As Integer)
        Try
            ' The layout is Int32 channel count, Double duration, then for each channel an Int32
            ' length followed by that many Singles. LoadPeaksFromCache reads fields in this same
            ' order. Write errors are ignored, so the result is still returned without a cache
            ' entry.
            Using fs As New FileStream(cacheFile, FileMode.Create)
                Dim writer As New BinaryWriter(fs)
                writer.Write(channelCount)
                writer.Write(_durationSeconds)
                For ch As Integer = 0 To channelCount - 1
                    writer.Write(peaks(ch).Length)
                    For Each f As Single In peaks(ch)
                        writer.Write(CType(f, Single))
                    Next
                Next
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Function LoadPeaksFromCache(cacheFile As String) As CachedPeakData
        Try
            Using fs As New FileStream(cacheFile, FileMode.Open, FileAccess.Read)
                Dim reader As New BinaryReader(fs)
                Dim chCount As Integer = reader.ReadInt32()
                ' The duration is stored before the channel count is checked, so a rejected file
                ' still changes _durationSeconds; the fresh extraction that follows sets it again.
                _durationSeconds = reader.ReadDouble()

                ' Only 1 or 2 channels are accepted, which matches what GeneratePeaks can produce.
                If chCount < 1 OrElse chCount > 2 Then Return Nothing

                Dim peaks(chCount - 1)() As Single
                For ch As Integer = 0 To chCount - 1
                    Dim count As Integer = reader.ReadInt32()
                    ReDim peaks(ch)(count - 1)
                    For i As Integer = 0 To count - 1
                        peaks(ch)(i) = reader.ReadSingle()
                    Next
                Next

                ' Refreshing the write time marks the entry as recently used, so CleanupOldCache
                ' spares it for another hour.
                Try : File.SetLastWriteTimeUtc(cacheFile, DateTime.UtcNow) : Catch : End Try

                Return New CachedPeakData With {.Peaks = peaks, .ChannelCount = chCount}
            End Using
        Catch ex As Exception
            ' A truncated or corrupt file throws while reading and ends up here, which makes the
            ' caller regenerate.
            Return Nothing
        End Try
    End Function

    ' -------------------- INTERNAL CLASSES --------------------

    Private Class GenerationResult
        ''' <summary>
        ''' GeneratePeaks fills this on the worker thread and returns it as the worker's result.
        ''' MediaFilePath lets event handlers match results to requests when queued calls finish in
        ''' turn.
        ''' </summary>
        Public Peaks As Single()()
        Public ChannelCount As Integer
        Public WasCached As Boolean
        Public MediaFilePath As String
    End Class

    ''' <summary>
    ''' Holds only what the cache file restores. The duration goes directly into _durationSeconds
    ''' instead.
    ''' </summary>
    Private Class CachedPeakData
        Public Peaks As Single()()
        Public ChannelCount As Integer
    End Class

End Class
