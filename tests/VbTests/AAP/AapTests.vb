Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

' AAP's jobs, run through its own classes with Debian's ffmpeg (copied beside the test assembly by the build).
Public Class AapTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own temporary folder, because xUnit makes a new instance for each Fact,
    ''' and Dispose deletes the folder with its contents.
    ''' </summary>
    Private ReadOnly m_dir As String = Path.Combine(Path.GetTempPath(), "aap-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_dir, True)
    End Sub

    ''' <summary>Runs ffmpeg (or ffprobe) from where AAP finds it; returns what it printed.</summary>
    Private Shared Function Tool(exe As String, args As String) As String
        ' Each run begins with -v error, so standard output holds only the requested data, and the
        ' path comes from AAP's own lookup, so the tests use the tool AAP uses.
        Dim psi As New ProcessStartInfo(AAP.modCommon.FfmpegToolPath(exe), "-v error " & args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            ' Output is read to its end before WaitForExit, so a full pipe cannot stall the tool
            ' while the test waits for it.
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' A nonzero exit code fails the test here, so callers never parse the output of a
            ' failed run.
            Assert.Equal(0, p.ExitCode)
            Return text.Trim()
        End Using
    End Function

    ''' <summary>A stereo 44.1 kHz sine of the given length, written by ffmpeg.</summary>
    Private Function MakeFile(name As String, seconds As Integer, Optional codecArgs As String = "") As String
        Dim file = Path.Combine(m_dir, name)
        ' lavfi's sine source makes a 440 Hz tone of the given seconds; codecArgs goes before the
        ' output path, and when it is empty ffmpeg picks the codec from the file's extension.
        Tool("ffmpeg.exe", $"-nostdin -f lavfi -i sine=frequency=440:duration={seconds} -ac 2 -ar 44100 {codecArgs} ""{file}""")
        Return file
    End Function

    Private Shared Function Probe(file As String, entries As String) As String
        ' With noprint_wrappers and nokey each value prints bare on its own line, so
        ' stream=codec_name,channels gives mp3 on one line and 2 on the next.
        Return Tool("ffprobe.exe", $"-show_entries {entries} -of default=noprint_wrappers=1:nokey=1 ""{file}""")
    End Function

    Private Shared Function Seconds(file As String) As Double
        ' Parsed with the invariant culture because ffprobe writes a dot as the decimal mark.
        Return Double.Parse(Probe(file, "format=duration"), CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Find(f As Form, name As String) As Control
        ' Searches all nested containers and takes the first match; if no control has the name,
        ' indexing the empty array throws.
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub CallPrivate(target As Object, method As String, ParamArray args As Object())
        ' Reaches non-public handlers by name; the name must match exactly one method, or
        ' GetMethod returns Nothing or throws.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).Invoke(target, args)
    End Sub

    Private Shared Sub Pump(ms As Integer)
        ' Keeps the message loop running for ms milliseconds, so the form handles control updates
        ' and posted events while the test waits.
        Dim until = DateTime.Now.AddMilliseconds(ms)
        While DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub OpenShowsFormatLengthAndTagsThenPlaysAndSeeks()
        Dim wav = MakeFile("song.wav", 6)
        Using f As New AAP.frmMain()
            f.Show()
            CallPrivate(f, "LoadSourceFile", wav)
            ' 16-bit stereo at 44.1 kHz is 44100 × 16 × 2 = 1,411,200 bit/s, shown as 1411 kbps.
            Assert.Equal("PCM_S16LE 1411 kbps (Stereo)", Find(f, "lblSourceFormatValue").Text)
            Dim bar = DirectCast(Find(f, "pbSource"), PlayProgressBar4.PlayProgressBar4)
            Assert.Equal(6, bar.Val2)
            Assert.True(Find(f, "btnSave").Enabled)

            DirectCast(Find(f, "btnPlay"), Button).PerformClick()
            Pump(700)
            ' The assertions treat Value as thousandths of the length: 700 ms of this 6000 ms file
            ' is about 117, inside 50 to 200, and three quarters of the bar is about 750.
            Assert.InRange(bar.Value, 50, 200)
            ' A click at three quarters of the bar seeks there; playback then ends and resets the bar.
            CallPrivate(f, "pbSource_MouseClick", bar, New MouseEventArgs(MouseButtons.Left, 1, bar.Width * 3 \ 4, 5, 0))
            Assert.InRange(bar.Value, 745, 755)
            ' After the seek about 1.5 s of the 6 s remain, so 2.2 s of pumping is enough for
            ' playback to finish and the bar to return to 0.
            Pump(2200)
            Assert.Equal(0, bar.Value)
            Assert.Equal("▶ Play", Find(f, "btnPlay").Text)

            ' A tagged MP3: its tag kinds and fields are shown.
            CallPrivate(f, "LoadSourceFile", MakeFile("tagged.mp3", 1, "-c:a libmp3lame -metadata title=Song -metadata artist=Band"))
            Dim tags = Find(f, "lblSourceTagValue")
            Assert.Equal("ID3v2", tags.Text)
            ' toolTipTag is read as a non-public instance property, so this lookup works only
            ' while it stays a property.
            Dim tip = DirectCast(f.GetType().GetProperty("toolTipTag", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolTip)
            ' StartsWith leaves room for more lines after title and artist.
            Assert.StartsWith("Title: Song" & vbCrLf & "Artist: Band", tip.GetToolTip(tags))
        End Using
    End Sub

    <Fact>
    Public Sub OpenFailsOnAFileFfprobeCannotRead()
        ' Text saved under an .mp3 name: the extension suggests audio, but ffprobe can read no
        ' format from it.
        Dim junk = Path.Combine(m_dir, "junk.mp3")
        File.WriteAllText(junk, "not audio")
        Using f As New AAP.frmMain()
            f.Show()
            CallPrivate(f, "LoadSourceFile", junk)
            Assert.Equal("Unknown", Find(f, "lblSourceFormatValue").Text)
            Assert.False(Find(f, "btnApply").Enabled)
            Assert.False(Find(f, "btnSave").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnreadableFileOpenedWhileTheWaveformBuildsStopsItsBarAndTheNextFileCanBeStopped()
        ' The 2 s WAV starts the waveform build, and the junk file is loaded straight after it,
        ' before that build can end.
        Dim wav = MakeFile("song.wav", 2)
        Dim junk = Path.Combine(m_dir, "junk.mp3")
        File.WriteAllText(junk, "not audio")
        Using f As New AAP.frmMain()
            f.Show()
            CallPrivate(f, "LoadSourceFile", wav)
            CallPrivate(f, "LoadSourceFile", junk)
            ' 1.5 s gives the first file's background work time to finish or stop before the bar
            ' is checked.
            Pump(1500)
            Dim bar = DirectCast(f.GetType().GetField("m_sourceProgressBar", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Panel)
            Assert.False(bar.Visible)
            ' Stop must still be enabled when the good file is loaded again, so the earlier
            ' failure left nothing that blocks the next file.
            CallPrivate(f, "LoadSourceFile", wav)
            Assert.True(Find(f, "btnStop").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyChangesRateAndKey()
        Dim wav = MakeFile("song.wav", 6)
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True}
        Dim reported As New List(Of Integer)
        AddHandler worker.ProgressChanged, Sub(s, e) reported.Add(e.ProgressPercentage)
        ' Pitch 1.25 plays 25% faster (and higher); +2 semitones shifts the key alone; Force Mono makes one channel.
        Dim job As New AAP.TransformJob With {.SourcePath = wav, .PitchFactor = 1.25, .TimeStretch = 100,
                                               .KeyShiftSemis = 2, .OutputChannels = "Force Mono"}
        Dim applied = AAP.AudioProcessor.ApplyTransform(job, 2, 6000, worker)
        Try
            ' A pitch factor of 1.25 shortens the 6 s input to 6 / 1.25 = 4.8 s, hence the 4.7 to
            ' 4.9 window; TimeStretch 100 adds no change of length.
            Assert.InRange(Seconds(applied), 4.7, 4.9)
            Assert.Equal("1", Probe(applied, "stream=channels"))
            ' The last progress report must be 100, so the transform reports completion at its
            ' end.
            Assert.Equal(100, reported.Last())
        Finally
            File.Delete(applied)
        End Try
    End Sub

    <Fact>
    Public Sub ApplyCancelledFromProgressLeavesNoFile()
        Dim wav = MakeFile("song.wav", 30)
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        ' WAV files in AAP's temp folder are counted before and after, so a cancelled run that
        ' left one behind would change the count.
        Dim temp = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "AAP\Temp")
        Directory.CreateDirectory(temp)
        Dim before = Directory.GetFiles(temp, "*.wav").Length
        ' Cancel as soon as Signalsmith's part has begun (past the 40% decode mark).
        AddHandler worker.ProgressChanged, Sub(s, e) If e.ProgressPercentage > 40 Then worker.CancelAsync()
        ' Stretching a 30 s file to 200 keeps the run going long enough for the cancel to arrive
        ' during it.
        Dim job As New AAP.TransformJob With {.SourcePath = wav, .PitchFactor = 1, .TimeStretch = 200, .OutputChannels = "Copy"}
        ' Cancelling comes out of ApplyTransform as a thrown OperationCanceledException, not as a
        ' returned value.
        Assert.Throws(Of OperationCanceledException)(Sub() AAP.AudioProcessor.ApplyTransform(job, 2, 30000, worker))
        Assert.Equal(before, Directory.GetFiles(temp, "*.wav").Length)
    End Sub

    <Fact>
    Public Sub SaveEncodesMp3AndFlac()
        Dim wav = MakeFile("song.wav", 5)
        For Each kind As String In {"MP3", "FLAC"}
            Dim opts As New AAP.EncodeOptions With {.Format = kind, .Channels = "Stereo"}
            Dim out = Path.Combine(m_dir, "out" & opts.Ext)
            ' Both calls in this loop pass the same arguments, so only the output left by the
            ' first call makes the second one differ.
            Dim result = AAP.AudioProcessor.EncodeFile(wav, wav, out, opts, False, 5000, Nothing, Nothing)
            Assert.True(result.Ok, result.ErrorText)
            ' ffprobe prints codec_name and then channels; CR is removed so the check passes with
            ' either CRLF or LF line ends.
            Assert.Equal(kind.ToLowerInvariant() & vbLf & "2", Probe(out, "stream=codec_name,channels").Replace(vbCr, ""))
            ' A 5 s tone must come out between 4.95 and 5.1 s, which allows a little extra for the
            ' encoder's framing.
            Assert.InRange(Seconds(out), 4.95, 5.1)
            ' Without overwrite an existing output is refused and left alone.
            Assert.False(AAP.AudioProcessor.EncodeFile(wav, wav, out, opts, False, 5000, Nothing, Nothing).Ok)
        Next
        ' No *.aappart-* file may remain after either encode, so partial outputs are gone by the
        ' time EncodeFile returns.
        Assert.Empty(Directory.GetFiles(m_dir, "*.aappart-*"))
    End Sub

    <Fact>
    Public Sub BatchConvertsTwoFilesWithoutOverwriting()
        Dim a = MakeFile("a.wav", 2)
        Dim b = MakeFile("b.flac", 3, "-c:a flac")
        ' Because a.mp3 already exists, the conversion must pick the next free name, a (1).mp3,
        ' and leave this file's text as it was.
        File.WriteAllText(Path.Combine(m_dir, "a.mp3"), "an existing file")
        Dim opts As New AAP.EncodeOptions With {.Format = "MP3"}
        ' These sets go to ConvertOne along with an empty one; they ignore case, as Windows file
        ' names do.
        Dim sources As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {a, b}
        Dim outputs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True}
        ' Four counters, indexes 0 to 3; two successful conversions leave {2, 0, 0, 0}, so index 0
        ' counts the files done.
        Dim counts(3) As Integer
        ' ConvertOne is private and Shared, so it is found by reflection and invoked with Nothing
        ' as its target.
        Dim convert = GetType(AAP.frmBatch).GetMethod("ConvertOne", BindingFlags.NonPublic Or BindingFlags.Static)
        For Each source In {a, b}
            Dim status = CStr(convert.Invoke(Nothing, New Object() {source, 0.0, opts, "", False, sources,
                              New HashSet(Of String), outputs, worker, 0, New ListViewItem(), counts}))
            Assert.StartsWith("Done", status)
        Next
        Assert.Equal({2, 0, 0, 0}, counts)
        Assert.Equal("an existing file", File.ReadAllText(Path.Combine(m_dir, "a.mp3")))
        Assert.InRange(Seconds(Path.Combine(m_dir, "a (1).mp3")), 1.9, 2.1)
        Assert.InRange(Seconds(Path.Combine(m_dir, "b.mp3")), 2.9, 3.1)
    End Sub

    <Fact>
    Public Sub SettingsRoundTripAndOutOfRangeFallsBack()
        ' The test writes the user's real settings file, so its bytes are saved first and in the
        ' Finally block either put back or the file deleted.
        Dim file = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AAP", "Settings.xml")
        Dim saved = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
        Try
            Dim s As New AAP.AppSettings With {.SourceFolder = m_dir, .OutputFormat = "FLAC", .FlacLevel = 8, .Mp3VbrQuality = 3}
            s.Save()
            Dim back = AAP.AppSettings.Load()
            ' Mp3Channels, left at its default, comes back as Mono.
            Assert.Equal({m_dir, "FLAC", "8", "3", "Mono"},
                         {back.SourceFolder, back.OutputFormat, back.FlacLevel.ToString(), back.Mp3VbrQuality.ToString(), back.Mp3Channels})
            ' VorbisQuality 12 is out of range, FlacLevel x is not a number and OutputFormat is
            ' empty; Load replaces them with 6, 5 and MP3.
            IO.File.WriteAllText(file, "<Settings><VorbisQuality>12</VorbisQuality><FlacLevel>x</FlacLevel><OutputFormat></OutputFormat></Settings>")
            back = AAP.AppSettings.Load()
            Assert.Equal({6, 5}, {back.VorbisQuality, back.FlacLevel})
            Assert.Equal("MP3", back.OutputFormat)
        Finally
            If saved Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, saved)
        End Try
    End Sub

    <Fact>
    Public Sub CodecArgumentsPerFormat()
        Dim args = Function(format As String, channels As String) New AAP.EncodeOptions With {
            .Format = format, .Channels = channels, .Mp3BitratePerChannel = "128", .AacBitrate = "16",
            .VorbisQuality = 12, .FlacLevel = -1, .VbrQuality = 4}.CodecArgs
        ' The MP3 bitrate is per channel: 128 × 2 = 256k for stereo, and 128k for mono on the next
        ' line.
        Assert.Equal("-c:a libmp3lame -b:a 256k -ac 2 -joint_stereo 1", args("MP3", "Stereo (Joint)"))
        Assert.Equal("-c:a libmp3lame -b:a 128k -ac 1", args("MP3", "Mono"))
        ' VBR puts VbrQuality 4 in -q:a in place of a bitrate; plain Stereo gives -joint_stereo 0,
        ' where Stereo (Joint) gives 1.
        Assert.Equal("-c:a libmp3lame -q:a 4 -ac 2 -joint_stereo 0", args("MP3 VBR", "Stereo"))
        Assert.Equal("-c:a aac -b:a 256k -ac 2", args("M4A AAC", "Stereo"))
        Assert.Equal("-c:a alac -sample_fmt s16p -ac 1", args("M4A ALAC", "Mono"))
        ' VorbisQuality 12 comes out as 10 here, and FlacLevel -1 as 0 on the next line, each at
        ' the nearer end of its range.
        Assert.Equal("-c:a libvorbis -q:a 10 -ac 2", args("OGG VORBIS", "Stereo"))
        Assert.Equal("-c:a flac -sample_fmt s16 -compression_level 0 -ac 2", args("FLAC", "Stereo"))
        ' WAV gets 16-bit PCM at 44100 Hz with the chosen channel count.
        Assert.Equal("-c:a pcm_s16le -ar 44100 -ac 1", args("WAV", "Mono"))
    End Sub

    <Fact>
    Public Sub Mp3InWavIsExtractedNotReencoded()
        ' An MP3 stream inside a WAV container: ffmpeg writes the libmp3lame frames into a .wav
        ' file.
        Dim mpegWav = MakeFile("mpeg.wav", 4, "-c:a libmp3lame -b:a 128k")
        Assert.True(AAP.WavMpegExtract.Inspect(mpegWav).IsMpeg)
        Dim out = Path.Combine(m_dir, "mpeg.mp3")
        ' With default EncodeOptions the MPEG frames are copied out, and an Info that begins with
        ' quick conversion marks that path.
        Dim result = AAP.AudioProcessor.EncodeFile(mpegWav, mpegWav, out, New AAP.EncodeOptions With {.Format = "MP3"}, False, 0, Nothing, Nothing)
        Assert.True(result.Ok, result.ErrorText)
        Assert.StartsWith("quick conversion", result.Info)
        ' Copied as it was: still 128 kbps stereo, not the 160 kbps mono of a new encode.
        Assert.Equal("mp3" & vbLf & "2" & vbLf & "128000", Probe(out, "stream=codec_name,channels,bit_rate").Replace(vbCr, ""))
        ' A WAV of plain PCM must not be taken for MPEG.
        Assert.False(AAP.WavMpegExtract.Inspect(MakeFile("pcm.wav", 1)).IsMpeg)
    End Sub

    <Fact>
    Public Sub RetimeRewritesBpmKeyAndLengthOfATaggedMp3()
        ' ID3v2.3 tags with BPM, key and length frames plus a title, which the retime must leave
        ' unchanged.
        Dim mp3 = MakeFile("tagged.mp3", 2, "-c:a libmp3lame -id3v2_version 3 -metadata TBPM=120 -metadata TKEY=Am -metadata TLEN=2000 -metadata title=Song")
        ' With TempoRatio 1.5, 120 BPM becomes 180; KeyShift 2 moves Am up two semitones to Bm;
        ' TLEN is emptied rather than scaled, and the returned note is empty.
        Dim note = AAP.TagRetime.RetimeMp3(mp3, New AAP.EncodeOptions With {.TempoRatio = 1.5, .KeyShift = 2})
        Assert.Equal("", note)
        Assert.Equal({"180", "Bm", "", "Song"},
                     {Probe(mp3, "format_tags=TBPM"), Probe(mp3, "format_tags=TKEY"), Probe(mp3, "format_tags=TLEN"), Probe(mp3, "format_tags=title")})
        ' Not retimed: nothing is touched.
        Dim before = File.ReadAllBytes(mp3)
        Assert.Equal("", AAP.TagRetime.RetimeMp3(mp3, New AAP.EncodeOptions()))
        Assert.Equal(before, File.ReadAllBytes(mp3))
    End Sub

End Class
