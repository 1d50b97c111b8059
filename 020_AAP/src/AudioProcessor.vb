Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml

Public Class AudioProcessor

    ''' <summary>
    ''' The pattern in CleanStaleParts hard-codes this text, so the two must change together.
    ''' </summary>
    Private Const PART_MARK As String = ".aappart-"

    '''<summary> Path of the bundled ffmpeg. </summary>
    Private Shared ReadOnly FFMPEG_PATH As String = FfmpegToolPath("ffmpeg.exe")

    '''<summary> Scratch files live here, out of the collection folder. </summary>
    Private Shared ReadOnly AAP_TEMP As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AAP\Temp")

    '''<summary>Every call into AudioGenie takes this lock, so no two run at once.</summary>
    Public Shared ReadOnly AudioGenieLock As New Object

    '''<summary>The mp3gain / ReplayGain tags. They describe the old audio's loudness, so they are left out when a file is written; every other tag is carried forward as-is.</summary>
    Private Shared ReadOnly GainTags As String() = {
        "REPLAYGAIN_TRACK_GAIN", "REPLAYGAIN_TRACK_PEAK",
        "REPLAYGAIN_ALBUM_GAIN", "REPLAYGAIN_ALBUM_PEAK",
        "MP3GAIN_UNDO", "MP3GAIN_MINMAX", "MP3GAIN_ALBUM_MINMAX"}

    '''<summary>Tags that describe the encoding or the container (encoder, brands, creation time, iTunes gapless / normalisation data) rather than the sound; they are not added onto a newly encoded file.</summary>
    Private Shared ReadOnly NotCopiedTags As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "encoder", "major_brand", "minor_version", "compatible_brands",
        "handler_name", "vendor_id", "creation_time", "language",
        "iTunSMPB", "iTunNORM", "iTunPGAP"}

    ''' <summary>
    ''' With WRITE_THROUGH, MoveFileEx returns only once the move is flushed to disk. Without
    ''' REPLACE_EXISTING the move fails if the target exists. That repeats the allowOverwrite check
    ''' at the moment of the move.
    ''' </summary>
    Private Const MOVEFILE_REPLACE_EXISTING As Integer = &H1
    Private Const MOVEFILE_WRITE_THROUGH As Integer = &H8

    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function MoveFileEx(existingFileName As String, newFileName As String, flags As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The field order and sizes must match the Win32 BY_HANDLE_FILE_INFORMATION structure, because
    ''' the call fills it by layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure BY_HANDLE_FILE_INFORMATION
        Public FileAttributes As UInteger
        Public CreationTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public LastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public LastWriteTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Public VolumeSerialNumber As UInteger
        Public FileSizeHigh As UInteger
        Public FileSizeLow As UInteger
        Public NumberOfLinks As UInteger
        Public FileIndexHigh As UInteger
        Public FileIndexLow As UInteger
    End Structure

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function GetFileInformationByHandle(handle As Microsoft.Win32.SafeHandles.SafeFileHandle, ByRef info As BY_HANDLE_FILE_INFORMATION) As Boolean
    End Function

    '''<summary>Gets an identifier of the file <i>right now at this path</i>:
    '''volume serial number + file index. Returns Nothing when the file cannot be
    '''opened for querying.</summary>
    Public Shared Function FileIdentity(path As String) As String
        Try
            ' The share flags let the identity be read while another process has the file open,
            ' even for writing or deleting.
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read,
                                       FileShare.ReadWrite Or FileShare.Delete)
                Dim info As BY_HANDLE_FILE_INFORMATION
                If GetFileInformationByHandle(fs.SafeFileHandle, info) Then
                    ' Example: a FileIndexHigh of 1 and a FileIndexLow of 5 give
                    ' "serial:4294967301". Any failure to open or query returns Nothing.
                    Return info.VolumeSerialNumber.ToString() & ":" &
                           ((CULng(info.FileIndexHigh) << 32) Or info.FileIndexLow).ToString()
                End If
            End Using
        Catch
        End Try
        Return Nothing
    End Function

    Private Shared ReadOnly TimeRx As New Regex("time=(\d+):(\d{2}):(\d{2})(?:\.(\d+))?", RegexOptions.Compiled)
    Private Shared ReadOnly DurationRx As New Regex("Duration:\s+(\d+):(\d{2}):(\d{2})(?:\.(\d+))?", RegexOptions.Compiled)

    ''' <summary>
    ''' Runs before any scratch path is used, so ApplyTransform can write to AAP_TEMP without
    ''' checking.
    ''' </summary>
    Shared Sub New()
        If Not Directory.Exists(AAP_TEMP) Then Directory.CreateDirectory(AAP_TEMP)
    End Sub

    '''<summary>Decodes the job's source, applies its pitch, tempo and key
    '''changes with Signalsmith and returns the path of the processed WAV.
    '''Throws <see cref="OperationCanceledException"/> when the worker is cancelled.</summary>
    Public Shared Function ApplyTransform(job As TransformJob, sourceChannels As Integer,
                                          durationMs As Double, Worker As BackgroundWorker) As String
        Worker.ReportProgress(10)
        Dim inWav As String = Path.Combine(AAP_TEMP, Guid.NewGuid().ToString() & "_in.wav")
        Dim channels As Integer
        If job.OutputChannels = "Force Mono" Then
            channels = 1
        ElseIf job.OutputChannels = "Force Stereo" Then
            channels = 2
        Else
            ' A successful probe overrides the passed-in count, which is used only when the probe
            ' returns 0. Anything other than mono is then decoded as stereo, so a 6-channel source
            ' becomes 2.
            Dim probed As Integer = ProbeChannels(job.SourcePath)
            channels = If(probed > 0, probed, sourceChannels)
            channels = If(channels = 1, 1, 2)
        End If
        If Not DecodeToWav(job.SourcePath, inWav, channels, Worker, 10, 40, durationMs) Then
            CleanupTemp(inWav)
            ' DecodeToWav returns False for both cancel and error. The pending flag tells them
            ' apart.
            If Worker.CancellationPending Then Throw New OperationCanceledException("Cancelled")
            Throw New Exception("FFmpeg decode failed.")
        End If
        If Worker.CancellationPending Then
            CleanupTemp(inWav)
            Throw New OperationCanceledException("Cancelled")
        End If
        Worker.ReportProgress(40)
        Dim outWav As String = Path.Combine(AAP_TEMP, Guid.NewGuid().ToString() & "_applied.wav")
        Dim progress As Action(Of Integer) =
            Sub(pct)
                ' The exception is thrown from inside Signalsmith's progress callback, so
                ' cancelling stops ProcessFile itself. The Catch below deletes the partial output,
                ' and the Finally deletes the decoded input.
                If Worker.CancellationPending Then Throw New OperationCanceledException("Cancelled")
                ' Maps Signalsmith's 0..100 onto 40..100. Example: 50 gives 40 + 30 = 70.
                Worker.ReportProgress(40 + CInt(pct * 0.6))
            End Sub
        ' For a factor above 0: 2 gives -12 semitones, 0.5 gives +12, and 1 gives 0.
        Dim pitchSemis As Single = -CSng(12 * Math.Log(job.PitchFactor, 2))
        ' TimeStretch 200 gives a tempo of 0.5, and 50 gives 2. Values below 25 are clamped, so
        ' the tempo never exceeds 4.
        Dim tempo As Single = CSng(100 / Math.Max(25, job.TimeStretch))
        Dim keySemis As Single = CSng(job.KeyShiftSemis)
        Dim ok As Boolean
        Try
            ok = SignalsmithBridge.Processor.ProcessFile(inWav, outWav, keySemis, tempo, pitchSemis, progress)
        Catch ex As Exception
            CleanupTemp(outWav)
            Throw
        Finally
            CleanupTemp(inWav)
        End Try
        If Not ok Then
            CleanupTemp(outWav)
            Throw New Exception("Signalsmith processing failed.")
        End If
        Worker.ReportProgress(100)
        Return outWav
    End Function

    Private Shared Function ClockMs(m As Match) As Double
        Dim s As Double = (CInt(m.Groups(1).Value) * 3600 + CInt(m.Groups(2).Value) * 60 + CInt(m.Groups(3).Value)) * 1000.0
        ' Prefixing the digits with "0." makes any number of fraction digits work. Example:
        ' 01:02:03.25 gives 3723 s * 1000 + 250 = 3723250 ms.
        If m.Groups(4).Success Then s += Double.Parse("0." & m.Groups(4).Value, CultureInfo.InvariantCulture) * 1000
        Return s
    End Function

    Private Class FfmpegRun
        ''' <summary>
        ''' ExitCode stays -1 unless the process ran to its end, so cancelled or failed starts never
        ''' read as 0.
        ''' </summary>
        Public ExitCode As Integer = -1
        Public Cancelled As Boolean
        Public ErrorText As String = ""
    End Class

    '''<summary>Runs ffmpeg, reporting progress and honoring cancellation; the
    '''process is kept so it can be killed. The caller owns <paramref name="args"/> in
    '''full.</summary>
    Private Shared Function RunFfmpeg(args As String, DurationMs As Double,
                                      Progress As Action(Of Integer),
                                      isCancelled As Func(Of Boolean)) As FfmpegRun
        Dim res As New FfmpegRun
        Dim RecentErrors As New Queue(Of String)()
        Dim LastPercent As Integer = -1
        Dim StateLock As New Object()
        Dim Finished As Boolean = False

        Dim psi As New ProcessStartInfo(FFMPEG_PATH, args) With {
            .UseShellExecute = False, .CreateNoWindow = True,
            .WindowStyle = ProcessWindowStyle.Hidden,
            .RedirectStandardError = True}

        ' This check runs before the start, so a job already cancelled never launches ffmpeg.
        If isCancelled IsNot Nothing AndAlso isCancelled() Then
            res.Cancelled = True : Return res
        End If

        Try
            Using proc As New Process With {.StartInfo = psi}
                AddHandler proc.ErrorDataReceived,
                    Sub(sender, e)
                        If e.Data Is Nothing Then Return
                        Dim line As String = e.Data.Trim()
                        ' When the caller passes no duration, ffmpeg's own "Duration:" header line
                        ' supplies it. The handler writes to the captured parameter, and later
                        ' lines use that value.
                        If DurationMs <= 0 Then
                            Dim dMatch = DurationRx.Match(line)
                            If dMatch.Success Then DurationMs = ClockMs(dMatch)
                        End If
                        Dim m = TimeRx.Match(line)
                        If m.Success Then
                            If Progress IsNot Nothing AndAlso DurationMs > 0 Then
                                ' Example: a "time=" of 00:01:30.50 in a 180000 ms file gives
                                ' 90500 / 180000 * 100 = 50.27, which is reported as 50. The value
                                ' is clamped to 0..100, and a percent is reported only when it
                                ' changes.
                                Dim pct As Integer = CInt(Math.Max(0, Math.Min(100, ClockMs(m) / DurationMs * 100)))
                                SyncLock StateLock
                                    If Not Finished AndAlso pct <> LastPercent Then
                                        LastPercent = pct
                                        Progress(pct)
                                    End If
                                End SyncLock
                            End If
                        ElseIf line.Length > 0 AndAlso Not Char.IsWhiteSpace(e.Data(0)) AndAlso
                               Not line.StartsWith("frame=") AndAlso
                               Not line.StartsWith("size=") AndAlso
                               line <> "Conversion failed!" Then
                            SyncLock RecentErrors
                                RecentErrors.Enqueue(line)
                                If RecentErrors.Count > 3 Then RecentErrors.Dequeue()
                            End SyncLock
                        End If
                    End Sub
                proc.Start()
                proc.BeginErrorReadLine()
                While Not proc.WaitForExit(100)
                    If isCancelled IsNot Nothing AndAlso isCancelled() Then
                        Try
                            proc.Kill()
                            ' The second, untimed WaitForExit runs only once the process has
                            ' exited, and it also waits for the redirected stderr to be read to
                            ' the end. The error handler has therefore seen every line before
                            ' Finished is set.
                            If proc.WaitForExit(5000) Then proc.WaitForExit()
                        Catch
                        End Try
                        SyncLock StateLock : Finished = True : End SyncLock
                        res.Cancelled = True
                        Return res
                    End If
                End While
                ' WaitForExit(100) returning True does not mean the async stderr reading is done.
                ' This untimed wait lets RecentErrors receive ffmpeg's last lines before they are
                ' joined below.
                proc.WaitForExit()
                res.ExitCode = proc.ExitCode
            End Using
        Catch ex As Exception
            ' A start failure, such as a missing executable, returns with ExitCode still -1 and
            ' the exception's message.
            res.ErrorText = ex.Message
            Return res
        Finally
            ' Runs on every exit path, so a progress line still being handled after the return
            ' cannot call Progress.
            SyncLock StateLock : Finished = True : End SyncLock
        End Try

        SyncLock RecentErrors
            res.ErrorText = String.Join(" | ", RecentErrors)
        End SyncLock
        Return res
    End Function

    '''<summary>Decodes the first audio stream of <paramref name="inputPath"/>
    '''to a 16-bit 44.1 kHz WAV at <paramref name="outputWavPath"/> for Signalsmith.
    '''Returns false on cancel / error. <paramref name="channelCount"/> &gt; 0 maps the output
    '''to that many channels (1 = mono, 2 = stereo); 0 leaves it to ffmpeg.</summary>
    ''' <param name="inputPath">Source audio.</param>
    ''' <param name="outputWavPath">WAV to write.</param>
    ''' <param name="channelCount">0 = keep, 1 = mono, 2 = stereo.</param>
    ''' <param name="Worker">For progress / cancel; may be Nothing.</param>
    ''' <param name="StartPercent">Worker percent at the start of decode.</param>
    ''' <param name="EndPercent">Worker percent at the end of decode.</param>
    ''' <remarks>Uses <see cref="RunFfmpeg"/> for progress reporting and cancellation.</remarks>
    Public Shared Function DecodeToWav(inputPath As String, outputWavPath As String,
                                       Optional channelCount As Integer = 0,
                                       Optional Worker As BackgroundWorker = Nothing,
                                       Optional StartPercent As Integer = 0,
                                       Optional EndPercent As Integer = 0,
                                       Optional durationMs As Double = 0) As Boolean
        Dim ch As String = If(channelCount > 0, " -ac " & channelCount.ToString(), "")
        ' Only the first audio stream is decoded, and -vn drops cover art. -nostdin keeps ffmpeg
        ' from waiting on console input.
        Dim args As String =
            "-nostdin -hide_banner -y -i """ & inputPath &
            """ -map 0:a:0 -vn -ar 44100" & ch & " -sample_fmt s16 -f wav """ & outputWavPath & """"
        Dim progress As Action(Of Integer) = Nothing
        ' Progress is reported only for a rising range. Example: with 10..40, an ffmpeg value of
        ' 50 gives 10 + 15 = 25.
        If Worker IsNot Nothing AndAlso EndPercent > StartPercent Then
            progress = Sub(pct) Worker.ReportProgress(StartPercent + CInt(pct / 100 * (EndPercent - StartPercent)))
        End If
        Dim run = RunFfmpeg(args, durationMs, progress, If(Worker Is Nothing, Nothing, Function() Worker.CancellationPending))
        If run.Cancelled OrElse run.ExitCode <> 0 Then
            CleanupTemp(outputWavPath)
            Return False
        End If
        ' A 100-byte limit rejects a file that holds a WAV header and little or no audio.
        Return File.Exists(outputWavPath) AndAlso New FileInfo(outputWavPath).Length > 100
    End Function

    '''<summary>Probes the channel count of <paramref name="filePath"/>'s first
    '''audio stream via ffprobe (lives next to ffmpeg.exe). Returns 0 when it
    '''cannot be obtained.</summary>
    Private Shared Function ProbeChannels(filePath As String) As Integer
        Dim ffprobe = FfmpegToolPath("ffprobe.exe")
        If Not File.Exists(ffprobe) OrElse Not File.Exists(filePath) Then Return 0
        Try
            Dim psi As New ProcessStartInfo(ffprobe,
                "-v error -select_streams a:0 -show_entries stream=channels -of default=noprint_wrappers=1:nokey=1 """ &
                filePath & """") With {.UseShellExecute = False, .CreateNoWindow = True,
                                       .WindowStyle = ProcessWindowStyle.Hidden, .RedirectStandardOutput = True}
            Using p = Process.Start(psi)
                ' Stdout is read asynchronously before waiting, so a full pipe cannot block
                ' ffprobe while this thread waits for it to exit.
                Dim outTask = p.StandardOutput.ReadToEndAsync()
                If Not p.WaitForExit(10000) Then
                    Try : p.Kill() : Catch : End Try
                    Return 0
                End If
                Dim n As Integer
                ' A missing, non-numeric or zero answer returns 0, and the caller then falls back.
                If Integer.TryParse(outTask.Result.Trim(), n) AndAlso n > 0 Then Return n
            End Using
        Catch ex As Exception
        End Try
        Return 0
    End Function

    '''<summary>ffmpeg arguments that clear every mp3gain / ReplayGain tag at file and stream level (an empty value removes the tag).</summary>
    Private Shared Function NoGainTagArgs() As String
        Dim sb As New StringBuilder()
        For Each k In GainTags
            ' For each tag this appends " -metadata K= -metadata:s:a:0 K=", clearing it at both
            ' container and stream level.
            sb.Append(" -metadata ").Append(k).Append("= -metadata:s:a:0 ") _
              .Append(k).Append("=")
        Next
        Return sb.ToString()
    End Function

    '''<summary>Reads the tags of <paramref name="filePath"/>'s container and first
    '''audio stream with ffprobe, or Nothing when the file could not be read. Keys
    '''are compared case-insensitively; the first value of a key wins.</summary>
    Private Shared Function ProbeTags(filePath As String) As Dictionary(Of String, String)
        Dim ffprobe = FfmpegToolPath("ffprobe.exe")
        If Not File.Exists(ffprobe) OrElse Not File.Exists(filePath) Then Return Nothing
        Try
            ' XML output serializes tag values correctly (newlines / odd chars); plain text would not.
            Dim psi As New ProcessStartInfo(ffprobe,
                "-v error -select_streams a:0 -show_entries format_tags:stream_tags -of xml """ &
                filePath & """") With {.UseShellExecute = False, .CreateNoWindow = True,
                                       .WindowStyle = ProcessWindowStyle.Hidden, .RedirectStandardOutput = True,
                                       .StandardOutputEncoding = Encoding.UTF8}
            Using p = Process.Start(psi)
                Dim outTask = p.StandardOutput.ReadToEndAsync()
                If Not p.WaitForExit(10000) Then
                    Try : p.Kill() : Catch : End Try
                    Return Nothing
                End If
                If p.ExitCode <> 0 Then Return Nothing
                Dim doc As New XmlDocument()
                doc.LoadXml(outTask.Result)
                ' Both levels (format + stream); a key seen twice keeps its first value.
                Dim tags As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                ' When container and stream both hold a key, the one listed first in the XML is
                ' kept. A tag without a value is stored as "".
                For Each node As XmlNode In doc.SelectNodes("//tag")
                    Dim k = node.Attributes("key")?.Value
                    If String.IsNullOrEmpty(k) OrElse tags.ContainsKey(k) Then Continue For
                    tags(k) = If(node.Attributes("value")?.Value, "")
                Next
                Return tags
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '''<summary>Adds to the finished M4A <paramref name="target"/>, through AudioGenie, the tags of <paramref name="tagSource"/> (with the <paramref name="retimed"/> values put in) that the file does not have yet, leaving out the encoding and gain tags. Returns "" on success; otherwise a human-readable reason.</summary>
    Private Shared Function AddM4aCustomTags(tagSource As String, target As String,
                                             retimed As Dictionary(Of String, String)) As String
        Dim sourceTags = ProbeTags(tagSource)
        ' A source whose tags cannot be read means nothing to add, not a warning.
        If sourceTags Is Nothing Then Return ""
        ' The retimed values replace the source's own.
        For Each o In retimed
            ' Only keys the source already holds are replaced. A retimed key the source lacks is
            ' not added here.
            If sourceTags.ContainsKey(o.Key) Then sourceTags(o.Key) = o.Value
        Next
        ' Only what the written file does not already hold is added.
        Dim finalTags = ProbeTags(target)
        If finalTags Is Nothing Then Return "the M4A's tags could not be read back, so the custom tags were not added"
        Dim toAdd As New List(Of KeyValuePair(Of String, String))()
        For Each o In sourceTags
            If o.Value.Trim() = "" OrElse finalTags.ContainsKey(o.Key) OrElse
               NotCopiedTags.Contains(o.Key) OrElse Array.IndexOf(GainTags, o.Key.ToUpperInvariant()) >= 0 Then Continue For
            toAdd.Add(o)
        Next
        If toAdd.Count = 0 Then Return ""
        ' The same lock every AudioGenie call takes.
        SyncLock AudioGenieLock
            Try
                ' Analyze, set and save all run under one lock, so no other AudioGenie call comes
                ' between them.
                If AudioGenie4.AUDIOAnalyzeFile(target) <= 0 Then Return "the custom tags could not be added: " & AudioGenieError()
                For Each o In toAdd
                    AudioGenie4.MP4SetiTuneFrame(o.Key, o.Value)
                Next
                If Not AudioGenie4.MP4SaveChanges() Then Return "the custom tags could not be saved: " & AudioGenieError()
                Return ""
            Catch ex As Exception
                Return "the custom tags could not be added: " & ex.Message
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' If the error text is empty, the error number is used instead. If even reading the error
    ''' throws, this returns "unknown error".
    ''' </summary>
    Private Shared Function AudioGenieError() As String
        Try
            Dim m As String = If(AudioGenie4.AUDIOGetLastErrorText(), "").Trim()
            Return If(m <> "", m, "error " & AudioGenie4.AUDIOGetLastErrorNumber())
        Catch
            Return "unknown error"
        End Try
    End Function

    '''<summary>Deletes partial files older than an hour that a hard-crashed
    '''run may have stranded.</summary>
    Private Shared Sub CleanStaleParts(folder As String)
        Try
            ' Only parts not written for an hour are deleted, so a part another run is writing now
            ' is kept. Each delete has its own Try, so one locked file does not stop the rest.
            For Each sf In Directory.EnumerateFiles(folder, "*.aappart-*")
                Try
                    If File.GetLastWriteTimeUtc(sf) < DateTime.UtcNow.AddHours(-1) Then File.Delete(sf)
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    '''<summary>Deletes <paramref name="path"/> if it exists, retrying for a while when it is still in use.</summary>
    Private Shared Sub DeleteWithRetry(path As String)
        ' This makes 20 tries 250 ms apart, about 5 s in all, and then gives up silently.
        For attempt = 0 To 19
            Try
                If File.Exists(path) Then File.Delete(path)
                Return
            Catch
                Thread.Sleep(250)
            End Try
        Next
    End Sub

    ''' <summary>Encodes <paramref name="AudioIn"/> to <paramref name="outputPath"/> per
    ''' <paramref name="Options"/>, copying the tags of <paramref name="tagSource"/>
    ''' (or of <paramref name="AudioIn"/> when there is none).</summary>
    ''' <remarks>The new file is built at a temporary path beside
    ''' <paramref name="outputPath"/> and moved over it only once the tag work is done;
    ''' <paramref name="allowOverwrite"/> lets that move replace an existing file. A problem
    ''' copying the tags is reported in the result's Warning, not as a failure, except for
    ''' an MP3 whose tags could not be copied at all.</remarks>
    Public Shared Function EncodeFile(AudioIn As String, tagSource As String, outputPath As String,
                                      Options As EncodeOptions, allowOverwrite As Boolean,
                                      durationMs As Double,
                                      progress As Action(Of Integer),
                                      isCancelled As Func(Of Boolean)) As EncodeResult
        Dim result As New EncodeResult

        If Not File.Exists(FFMPEG_PATH) Then
            result.ErrorText = "ffmpeg.exe was not found: " & FFMPEG_PATH : Return result
        End If
        If Not File.Exists(AudioIn) Then
            result.ErrorText = "The file to save is not there: " & AudioIn : Return result
        End If
        If Not allowOverwrite AndAlso File.Exists(outputPath) Then
            result.ErrorText = "The output file already exists: " & outputPath : Return result
        End If

        ' GetFullPath makes a bare file name resolve to the current folder instead of an empty
        ' folder name.
        Dim outputFolder As String = Path.GetDirectoryName(Path.GetFullPath(outputPath))
        Try
            Directory.CreateDirectory(outputFolder)
        Catch ex As Exception
            result.ErrorText = "The output folder could not be created: " & ex.Message : Return result
        End Try

        CleanStaleParts(outputFolder)
        ' Example: "Song.mp3" becomes "Song.aappart-1a2b3c4d.mp3". It is built in the same folder,
        ' so the final MoveFileEx is a rename on one volume. It keeps the extension, so ffmpeg
        ' picks the container from it.
        Dim WorkPath As String = Path.Combine(outputFolder,
            Path.GetFileNameWithoutExtension(outputPath) & PART_MARK & Guid.NewGuid().ToString("N").Substring(0, 8) & Options.Ext)
        ' The input's own tags are used when the tag source is empty or missing.
        Dim TagSourcePath As String =
            If(Not String.IsNullOrEmpty(tagSource) AndAlso File.Exists(tagSource), tagSource, AudioIn)
        Try
            ' A WAV that only wraps MPEG audio: the MP3 data is extracted instead of re-encoded.
            If Options.IsMp3 AndAlso String.Equals(Path.GetExtension(AudioIn), ".wav", StringComparison.OrdinalIgnoreCase) Then
                Dim wav = WavMpegExtract.Inspect(AudioIn)
                ' If the WAV is not MPEG or the extraction fails, the code falls through to a
                ' normal encode. The -y flag lets ffmpeg overwrite anything left at WorkPath.
                If wav.IsMpeg AndAlso WavMpegExtract.Extract(AudioIn, wav, WorkPath) = "" Then
                    Dim retagged = TagQuickMp3(WorkPath, TagSourcePath, isCancelled, result)
                    If result.Cancelled Then Return result
                    ' retagged is either WorkPath or the separate tagged copy. The Finally removes
                    ' only WorkPath, so a failed move deletes the tagged copy here.
                    If Not MoveFileEx(retagged, outputPath, MOVEFILE_WRITE_THROUGH Or (If(allowOverwrite, MOVEFILE_REPLACE_EXISTING, 0))) Then
                        result.ErrorText = "The output file could not be written: " & New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error()).Message
                        If retagged <> WorkPath Then DeleteWithRetry(retagged)
                        Return result
                    End If
                    If progress IsNot Nothing Then progress(100)
                    result.Info = "quick conversion, not re-encoded: " & wav.Description
                    result.Ok = True : Return result
                End If
            End If

            ' When both paths name the same file, ffmpeg gets a single input and every tag map
            ' refers to input 0.
            Dim HasSeparateTagSource As Boolean = Not String.Equals(Path.GetFullPath(TagSourcePath), Path.GetFullPath(AudioIn), StringComparison.OrdinalIgnoreCase)
            Dim TagInputIndex As String = If(HasSeparateTagSource, "1", "0")
            ' When the output and the tag source are both MP3, ffmpeg writes no tags at all.
            ' Mp3TagClone copies them afterwards, so no retimed values are computed for ffmpeg.
            Dim CloneMp3Tags As Boolean =
                Options.IsMp3 AndAlso String.Equals(Path.GetExtension(TagSourcePath), ".mp3", StringComparison.OrdinalIgnoreCase)
            Dim RetimedTags = If(TagRetime.Needed(Options) AndAlso Not CloneMp3Tags, TagRetime.NewValues(ProbeTags(TagSourcePath), Options),
                                 New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase))
            Dim BuildArgs As Func(Of Boolean, String) =
                Function(withArt As Boolean) As String
                    Dim tail As String
                    If CloneMp3Tags Then
                        tail = " -map_metadata -1 -map_chapters -1 " & Options.CodecArgs &
                               " -id3v2_version 0 -write_id3v1 0"
                    Else
                        ' The trailing "?" makes the art map optional, so a source without art
                        ' does not fail. The art is copied, not re-encoded.
                        tail = (If(withArt, " -map " & TagInputIndex & ":v:disp:attached_pic? -c:v copy -disposition:v attached_pic", "")) &
                               " -map_metadata " & TagInputIndex & " -map_metadata " & TagInputIndex & ":s:a:0" &
                               NoGainTagArgs() & TagRetime.FfmpegArgs(RetimedTags) & " " & Options.CodecArgs &
                               If(Options.IsMp3, " -id3v2_version 3", "")
                    End If
                    Return "-nostdin -hide_banner -y -i """ & AudioIn & """" &
                           If(HasSeparateTagSource, " -i """ & TagSourcePath & """", "") & " -map 0:a:0" &
                           tail & " """ & WorkPath & """"
                End Function

            Dim r = RunFfmpeg(BuildArgs(Options.KeepsArt AndAlso Not CloneMp3Tags),
                              durationMs, progress, isCancelled)
            Dim artLost As Boolean = False
            ' When the file cannot be made with its art, it is made again without it.
            If Options.KeepsArt AndAlso Not CloneMp3Tags AndAlso Not r.Cancelled AndAlso Not OutputMade(r, WorkPath) Then
                ' The retry restarts progress at 0. If the retry also fails, the first run's error
                ' is reported, because that run had the fuller argument set.
                Dim losing = r : DeleteWithRetry(WorkPath)
                If progress IsNot Nothing Then progress(0)
                r = RunFfmpeg(BuildArgs(False), durationMs, progress, isCancelled)
                If OutputMade(r, WorkPath) Then artLost = True Else If Not r.Cancelled Then r = losing
            End If
            If r.Cancelled Then result.Cancelled = True : result.ErrorText = "Cancelled." : Return result
            If Not OutputMade(r, WorkPath) Then _
                result.ErrorText = "ffmpeg could not convert the file" & If(r.ExitCode <> 0, " (exit " & r.ExitCode & ")", " (no output)") & If(r.ErrorText <> "", ": " & r.ErrorText, ".") : Return result
            If artLost Then result.Info = "the album art could not be kept"

            ' Tags, copied onto the finished file in place.
            If CloneMp3Tags Then
                Dim cloned = Mp3TagClone.CloneTags(TagSourcePath, WorkPath)
                If cloned.Ok Then
                    If cloned.GainItemsDropped > 0 Then
                        result.Info = cloned.GainItemsDropped & " mp3gain / ReplayGain item(s) left out (they describe the old audio)"
                    End If
                Else
                    ' The byte-for-byte clone did not work; AudioGenie copies the tags instead.
                    Dim problem = CopyTagsSameFormat(TagSourcePath, WorkPath, Options.Ext)
                    ' An empty result does not prove success. A target without ID3v2 frames, when
                    ' the source has them, counts as a failure.
                    If problem = "" AndAlso Id3v2HasFrames(TagSourcePath) AndAlso Not Id3v2HasFrames(WorkPath) Then _
                        problem = "AudioGenie could not read the ID3v2 tag: the copy came out empty"
                    If problem <> "" Then
                        ' The return happens before the move, so the existing output is untouched,
                        ' and the Finally deletes the new file.
                        result.ErrorText = "The tags could not be copied (" & cloned.Message & "; " & problem & "), so nothing was saved and the existing file was left as it was."
                        Return result
                    End If
                    ' The AudioGenie copy is not filtered, so the gain items are removed from it
                    ' here.
                    Dim gainNote As String = "" : Mp3TagClone.RemoveGainItems(WorkPath, gainNote)
                    result.Warning = "the tags were not cloned byte for byte (" & cloned.Message & "); AudioGenie copied them"
                End If
                ' Retiming runs after either clone path, because ffmpeg wrote no tags for this
                ' case.
                Dim problem2 As String = TagRetime.RetimeMp3(WorkPath, Options)
                If problem2 <> "" Then result.Warning = If(result.Warning = "", problem2, result.Warning & "; " & problem2)
            Else
                ' Copying tags through AudioGenie is a warning, not an error: the file itself is fine.
                result.Warning = CopyTagsSameFormat(TagSourcePath, WorkPath, Options.Ext)
                If Options.Ext = ".m4a" Then
                    Dim problem = AddM4aCustomTags(TagSourcePath, WorkPath, RetimedTags)
                    If problem <> "" Then result.Warning = If(result.Warning = "", problem, result.Warning & "; " & problem)
                End If
            End If

            ' The move happens only after all tag work, so the existing file is replaced in one
            ' step, if at all.
            If Not MoveFileEx(WorkPath, outputPath, MOVEFILE_WRITE_THROUGH Or If(allowOverwrite, MOVEFILE_REPLACE_EXISTING, 0)) Then
                result.ErrorText = "The output file could not be written: " & New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error()).Message : Return result
            End If
            If progress IsNot Nothing Then progress(100)
            result.Ok = True
            Return result
        Finally
            ' After a successful move WorkPath no longer exists. On every other exit, including
            ' early returns, this removes the partial file.
            DeleteWithRetry(WorkPath)
        End Try
    End Function

    '''<summary>Whether <paramref name="filePath"/> starts with an ID3v2 tag that
    '''holds any data: a non-zero size and, unless an extended header follows, a
    '''first frame byte that is not padding.</summary>
    Private Shared Function Id3v2HasFrames(filePath As String) As Boolean
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim h(10) As Byte
                If fs.Read(h, 0, 11) < 11 OrElse h(0) <> 73 OrElse h(1) <> 68 OrElse h(2) <> 51 Then Return False ' no ID3v2 tag
                ' Seven bits are used per byte. Example: bytes 00 00 02 01 give (2 << 7) Or 1 =
                ' 257.
                Dim n As Integer = ((h(6) And &H7F) << 21) Or ((h(7) And &H7F) << 14) Or
                    ((h(8) And &H7F) << 7) Or (h(9) And &H7F) ' the tag's syncsafe size
                If n <= 0 Then Return False
                ' Without an extended header, byte 10 starts the first frame. A zero there means
                ' padding begins at once.
                If (h(5) And &H40) = 0 Then Return h(10) <> 0
                Return True ' an extended header follows the header
            End Using
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return False
        End Try
    End Function

    '''<summary>Copies <paramref name="tagSource"/>'s tags onto <paramref name="target"/>
    '''through AudioGenie when both are the same format (mp3 or wav). Returns "" on
    '''success or when there is nothing to do; otherwise the reason.</summary>
    Private Shared Function CopyTagsSameFormat(tagSource As String, target As String,
                                               ext As String) As String
        ' A format mismatch, or a format other than mp3 or wav, returns "" because there is
        ' nothing to do.
        If Not String.Equals(Path.GetExtension(tagSource), ext, StringComparison.OrdinalIgnoreCase) _
            OrElse (ext <> ".mp3" AndAlso ext <> ".wav") Then Return ""
        ' The same lock every AudioGenie call takes.
        SyncLock AudioGenieLock
            Try
                If AudioGenie4.AUDIOAnalyzeFile(tagSource) <= 0 Then Return "the tags could not be read from the source: " & AudioGenieError()
                If ext = ".wav" Then
                    If Not AudioGenie4.WAVSaveChangesToFile(target) Then Return "the tags could not be saved: " & AudioGenieError()
                    Return ""
                End If
                ' mp3: each tag kind the source has (ID3v2, ID3v1, APE) is saved to the target.
                If Not AudioGenie4.ID3V2Exists() AndAlso Not AudioGenie4.ID3V1Exists() AndAlso Not AudioGenie4.APEExists() Then Return "AudioGenie found no readable tags either: none were copied"
                Dim problems As New List(Of String)()
                ' This call reports failure as 0, while the other two return a Boolean. Every tag
                ' kind is attempted, and the problems are collected instead of stopping at the
                ' first.
                If AudioGenie4.ID3V2Exists() AndAlso AudioGenie4.ID3V2SaveChangesToFile(target) = 0 Then problems.Add("ID3v2: " & AudioGenieError())
                If AudioGenie4.ID3V1Exists() AndAlso Not AudioGenie4.ID3V1SaveChangesToFile(target) Then problems.Add("ID3v1: " & AudioGenieError())
                If AudioGenie4.APEExists() AndAlso Not AudioGenie4.APESaveChangesToFile(target) Then problems.Add("APE: " & AudioGenieError())
                Return If(problems.Count = 0, "", "the tags could not all be saved (" & String.Join("; ", problems) & ")")
            Catch ex As Exception
                Return "the tags could not be copied: " & ex.Message
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' A zero-length file counts as no output even when the exit code is 0.
    ''' </summary>
    Private Shared Function OutputMade(run As FfmpegRun, outFile As String) As Boolean
        Return Not run.Cancelled AndAlso run.ExitCode = 0 _
            AndAlso File.Exists(outFile) AndAlso New FileInfo(outFile).Length > 0
    End Function

    '''<summary>Gives the extracted MP3 the tags of <paramref name="tagSource"/> with
    '''an ffmpeg stream copy, when it has any worth copying. Returns the file to keep:
    '''the tagged copy, or <paramref name="extracted"/> itself when tagging was skipped,
    '''failed or was cancelled.</summary>
    Private Shared Function TagQuickMp3(extracted As String, tagSource As String,
                                        isCancelled As Func(Of Boolean),
                                        result As EncodeResult) As String
        Dim srcTags = ProbeTags(tagSource)
        ' Tagging is worth a second ffmpeg run only if the source has some tag besides the
        ' encoding and gain tags.
        If srcTags IsNot Nothing AndAlso srcTags.Keys.Any(Function(k) Not NotCopiedTags.Contains(k) _
                AndAlso Array.IndexOf(GainTags, k.ToUpperInvariant()) < 0) Then
            ' Example: "Song.aappart-1a2b3c4d" becomes "Song.aappart-1a2b3c4dt.mp3". It still
            ' contains PART_MARK, so CleanStaleParts also catches a stranded copy.
            Dim tagged As String = Path.Combine(Path.GetDirectoryName(extracted),
                Path.GetFileNameWithoutExtension(extracted) & "t.mp3")
            Dim tr = RunFfmpeg("-nostdin -hide_banner -y -i """ & extracted & """ -i """ & tagSource & """" &
                               " -map 0:a -c:a copy -map_metadata 1 -map_metadata 1:s:a:0" & NoGainTagArgs() &
                               " -id3v2_version 3 """ & tagged & """", 0,
                               Nothing, isCancelled)
            If tr.Cancelled Then
                ' The untagged file is returned on cancel. The caller sees result.Cancelled and
                ' returns, and its Finally deletes it.
                DeleteWithRetry(tagged) : result.Cancelled = True : result.ErrorText = "Cancelled." : Return extracted
            End If
            If OutputMade(tr, tagged) Then DeleteWithRetry(extracted) : Return tagged
            DeleteWithRetry(tagged)
            ' On failure the untagged extraction is kept and the problem becomes a warning.
            result.Warning = "the tags could not be added to the quick conversion" _
                & If(tr.ErrorText <> "", " (" & tr.ErrorText & ")", "")
        End If
        Return extracted
    End Function

    '''<summary>Deletes scratch WAVs (..._in.wav / ..._applied.wav) older than an hour from the temp folder.</summary>
    Public Shared Sub SweepTemp()
        Try
            ' These suffixes match the scratch names ApplyTransform builds. The hour margin spares
            ' files of a run that is still working.
            For Each f In Directory.GetFiles(AAP_TEMP, "*.wav")
                Dim n = Path.GetFileName(f)
                If (n.EndsWith("_in.wav", StringComparison.OrdinalIgnoreCase) OrElse n.EndsWith("_applied.wav", StringComparison.OrdinalIgnoreCase)) AndAlso
                   File.GetLastWriteTimeUtc(f) <= DateTime.UtcNow.AddHours(-1) Then CleanupTemp(f)
            Next
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
        End Try
    End Sub

    Public Shared Sub CleanupTemp(path As String)
        Try
            If File.Exists(path) Then File.Delete(path)
        Catch : End Try
    End Sub

End Class
