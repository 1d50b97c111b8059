''' <summary>
''' Drives a single-file audio workflow: a chosen file is probed for format and tags, loaded into a
''' player with a waveform, transformed on a background worker into a temporary file that gets its
''' own preview player and waveform, and then encoded into the output folder on a second worker.
''' Transform and output settings live in shared globals in modCommon; the edit dialogs read and
''' write them, and Apply and Save take a snapshot of them when they start. The source and preview
''' halves mirror each other, each with a generator whose completion callbacks are marshalled to the
''' UI thread and checked against the current path, a renderer, a player and a position bar scaled 0
''' to 1000. One running worker at a time is tracked in m_activeWorker: opening a file is refused
''' while it is busy, and closing the form waits until it finishes. Folders and output-format
''' choices are restored at load and written back when the form actually closes.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Resolved once, when the class is first used, through the same modCommon helper that
    ''' UpdateSourceInfo uses to locate ffprobe.
    ''' </summary>
    Private Shared ReadOnly FFMPEG_PATH As String = modCommon.FfmpegToolPath("ffmpeg.exe")
    ''' <summary>
    ''' Per-user temporary folder under the roaming application data folder; frmMain_Load creates it
    ''' when it is absent.
    ''' </summary>
    Private Shared ReadOnly AAP_TEMP As String =
        IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AAP", "Temp")

    ' Source waveform
    Private m_waveGen As New WaveformGenerator()
    Private m_waveRender As New WaveformRenderer()
    Private m_player As New AudioPlayer()
    ''' <summary>
    ''' Empty until LoadSourceFile runs. Apply, Save and the stale-callback check in
    ''' OnWaveformComplete all compare against this path, so it is set before waveform generation
    ''' starts.
    ''' </summary>
    Private m_sourceFilePath As String = ""
    ''' <summary>
    ''' Reset to zero on each load and set from the source waveform callback. Apply and the output
    ''' format dialog receive whatever value it holds when they start, so they see 0 until that
    ''' callback has run.
    ''' </summary>
    Private m_sourceChannelCount As Integer = 0

    ' Preview waveform (post-transform)
    Friend m_waveGenPreview As New WaveformGenerator()
    Friend m_waveRenderPreview As New WaveformRenderer()
    Friend m_playerPreview As New AudioPlayer()
    ''' <summary>
    ''' Temporary file from the last successful Apply, or empty. CleanupAppliedFile deletes it and
    ''' resets the two values below, and Save chooses it over the source file whenever it exists.
    ''' </summary>
    Friend m_appliedFilePath As String = ""
    ''' <summary>
    ''' Overall rate change contained in the applied file, combining tempo and pitch factor; it goes
    ''' to the encoder only when the applied file is the one being saved.
    ''' </summary>
    Friend m_appliedTempoRatio As Double = 1.0
    ''' <summary>
    ''' Total semitone shift contained in the applied file: the key shift plus the shift implied by
    ''' the pitch factor.
    ''' </summary>
    Friend m_appliedKeyShift As Double = 0.0

    ' Per-operation cancellation state
    Friend m_cancelRequested As Boolean = False
    ''' <summary>
    ''' The Apply or Save worker that is currently running. Each completion handler clears this
    ''' field only while it still points to that handler's own worker.
    ''' </summary>
    Friend m_activeWorker As ComponentModel.BackgroundWorker = Nothing

    ' Source progress bar (0.95 width)
    Private m_sourceProgressBar As Panel

    ' Set while Me.Close has been deferred until the in-flight worker finishes
    Private m_closePending As Boolean = False

    ' Progress bar timers for waveform generation
    Private WithEvents m_previewBuildTimer As New Timer()
    ''' <summary>
    ''' Ticks only from the start of source waveform generation until its completion or failure
    ''' callback stops it.
    ''' </summary>
    Private WithEvents m_sourceBuildTimer As New Timer()

    ' Default folders (persisted in settings)
    Private m_sourceFolder As String = ""
    ''' <summary>
    ''' Empty until settings, the output Browse button or the first loaded file supply a folder;
    ''' Save falls back to the source file's folder when it is empty or missing.
    ''' </summary>
    Private m_outputFolder As String = ""

    ' ---------------------------------------------------------------
    '  Constructor
    ' ---------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        ' The 50 ms interval sets the pace of both simulated progress animations; for example, the
        ' preview bar needs about 4.75 seconds to reach its 95% cap.
        m_previewBuildTimer.Interval = 50
        m_sourceBuildTimer.Interval = 50
    End Sub

    ' ---------------------------------------------------------------
    '  Form load
    ' ---------------------------------------------------------------
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Add help buttons to section labels
        AddHelpButton(lblSourceLabel, "source.html")
        AddHelpButton(lblTransformLabel, "transform.html")
        AddHelpButton(lblPreviewLabel, "preview.html")
        AddHelpButton(lblOutputLabel, "output.html")
        ' The key macro label gets a help button, but unlike the four section labels it gets no
        ' painted rule.
        AddHelpButton(lblKeyMacroLabelRight, "keyshift.html")

        ' Draw a grey rule after each section label
        AddHandler lblSourceLabel.Paint, AddressOf SectionLabel_Paint
        AddHandler lblTransformLabel.Paint, AddressOf SectionLabel_Paint
        AddHandler lblPreviewLabel.Paint, AddressOf SectionLabel_Paint
        AddHandler lblOutputLabel.Paint, AddressOf SectionLabel_Paint

        ' Wire up waveform generator + renderer for source
        AddHandler m_waveGen.GenerationComplete, AddressOf OnWaveformComplete
        AddHandler m_waveGen.GenerationFailed, AddressOf OnWaveformFailed
        AddHandler m_waveRender.SeekRequested, AddressOf OnWaveformSeek

        ' Wire up player callbacks for source
        AddHandler m_player.PositionChanged, AddressOf OnPlayerPositionChanged
        AddHandler m_player.PlaybackStopped, AddressOf OnPlayerStopped

        ' Wire up waveform generator + renderer for preview
        AddHandler m_waveGenPreview.GenerationComplete, AddressOf OnWaveformCompletePreview
        AddHandler m_waveGenPreview.GenerationFailed, AddressOf OnWaveformFailedPreview
        AddHandler m_waveRenderPreview.SeekRequested, AddressOf OnWaveformSeekPreview

        ' Wire up player callbacks for preview
        AddHandler m_playerPreview.PositionChanged, AddressOf OnPlayerPositionChangedPreview
        AddHandler m_playerPreview.PlaybackStopped, AddressOf OnPlayerStoppedPreview

        ' Ensure temp folder exists; clean stale waveform cache
        If Not IO.Directory.Exists(AAP_TEMP) Then IO.Directory.CreateDirectory(AAP_TEMP)
        WaveformGenerator.CleanupOldCache()

        ' Clean up any orphaned temp files from previous crash/exit
        AudioProcessor.SweepTemp()

        ' Show startup message
        LogMessage("AMPS Audio Pipeline v2.0 started")

        ' Wire up click-to-seek on progress bars
        AddHandler pbPreview.MouseClick, AddressOf pbPreview_MouseClick
        ' Clicks on the custom position bars seek the matching player, in the same way as clicks
        ' on the waveforms.
        AddHandler pbSource.MouseClick, AddressOf pbSource_MouseClick

        ' Create source progress bar (0.95 width)
        m_sourceProgressBar = New Panel()
        m_sourceProgressBar.Height = 4
        m_sourceProgressBar.Width = 0
        m_sourceProgressBar.BackColor = Color.LimeGreen
        m_sourceProgressBar.Visible = False
        picWaveform.Controls.Add(m_sourceProgressBar)
        ' Keep the bar anchored to the bottom of the source waveform
        AddHandler picWaveform.Resize, Sub(s, ev) m_sourceProgressBar.Top = picWaveform.Height - 4

        ' Restore persisted settings
        LoadSettings()
    End Sub

    ' ---------------------------------------------------------------
    '  Add small help button to the upper right corner of a label
    ' ---------------------------------------------------------------
    Private Sub AddHelpButton(lbl As Label, helpTopic As String)
        ' Builds a 16-pixel clickable icon inside the label and stores the help page name in Tag
        ' for HelpButton_Click. The bitmap is loaded again on each call; if the file is missing or
        ' unreadable, the exception is swallowed and the box has no image.
        Dim pic As New PictureBox()

        Try
            Dim bmp As New Bitmap(IO.Path.Combine(Application.StartupPath, "img\bmp16\info.bmp"))
            ' Black pixels become transparent, so the label's background shows through the icon.
            bmp.MakeTransparent(Color.Black)
            pic.Image = bmp
        Catch ex As Exception
            ' If image not found, pic.Image will be Nothing
        End Try

        pic.SizeMode = PictureBoxSizeMode.AutoSize
        pic.Cursor = Cursors.Hand
        ' Places a 16-pixel icon 2 pixels from the right edge and centres it vertically; a 200×20
        ' label puts it at left 182, top 2. The right anchor keeps that gap when the label is
        ' resized.
        pic.Left = lbl.Width - 16 - 2
        pic.Top = (lbl.Height - 16) \ 2
        pic.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        pic.Tag = helpTopic
        AddHandler pic.Click, AddressOf HelpButton_Click
        lbl.Controls.Add(pic)
    End Sub

    ''' <summary>
    ''' Opens a new modeless help window on each click and loads the page name that AddHelpButton
    ''' stored in Tag.
    ''' </summary>
    Private Sub HelpButton_Click(sender As Object, e As EventArgs)
        Dim pic As PictureBox = DirectCast(sender, PictureBox)
        If pic.Tag IsNot Nothing Then
            Dim frm As New frmHelp()
            frm.Text = "Help"
            frm.LoadPage(pic.Tag.ToString())
            frm.Show()
        End If
    End Sub

    ' ---------------------------------------------------------------
    '  Section label paint handler - draws grey line
    ' ---------------------------------------------------------------
    Private Sub SectionLabel_Paint(sender As Object, e As PaintEventArgs)
        ' Draws the rule from 2 pixels past the text to 22 pixels short of the right edge, which
        ' leaves room for the help icon. For example, a 300-pixel label with 80-pixel text gets a
        ' line from x 82 to x 278; if the text is wider than that span, nothing is drawn.
        Dim lbl As Label = DirectCast(sender, Label)
        Dim textSize As Size = TextRenderer.MeasureText(lbl.Text, lbl.Font)
        Dim lineY As Integer = CInt(lbl.Height / 2)
        Dim x1 As Integer = textSize.Width + 2
        Dim x2 As Integer = lbl.Width - 22

        If x2 > x1 Then
            Using pen As New Pen(Color.FromArgb(200, 200, 200))
                e.Graphics.DrawLine(pen, x1, lineY, x2, lineY)
            End Using
        End If
    End Sub

    ' ---------------------------------------------------------------
    '  Shutdown
    ' ---------------------------------------------------------------
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' While a worker is running, the close is cancelled and turned into a cancellation
        ' request. CloseWhenStopped retries the close after the worker completes; by then the
        ' worker's own completion handler has cleared m_activeWorker, so this check passes.
        If m_activeWorker IsNot Nothing AndAlso m_activeWorker.IsBusy Then
            e.Cancel = True
            ' m_closePending stops repeated close attempts from calling CancelAsync and logging
            ' again.
            If Not m_closePending Then
                m_closePending = True
                m_cancelRequested = True
                m_activeWorker.CancelAsync()
                LogMessage("Stopping before closing...")
            End If
            Return
        End If

        ' Reached only when no worker is busy; settings are saved, the applied temp file is
        ' deleted and both players are disposed.
        SaveSettings()
        CleanupAppliedFile()
        m_player.Dispose()
        m_playerPreview.Dispose()

    End Sub

    ''' <summary>
    ''' Attached to every Apply and Save worker after its main completion handler, so it runs
    ''' second. It does nothing unless a close was deferred; BeginInvoke then posts Close to run
    ''' after the current handler chain returns.
    ''' </summary>
    Private Sub CloseWhenStopped(sender As Object,
                                 e As ComponentModel.RunWorkerCompletedEventArgs)
        If m_closePending Then BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    ' ---------------------------------------------------------------
    '  Menu handlers
    ' ---------------------------------------------------------------
    Private Sub mnuFileOpen_Click(sender As Object, e As EventArgs) Handles mnuFileOpen.Click
        OpenSourceFile()
    End Sub

    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        ' Goes through FormClosing, so a running worker delays the exit.
        Me.Close()
    End Sub

    Private Sub mnuToolsBatchProcessing_Click(sender As Object, e As EventArgs) Handles mnuToolsBatchProcessing.Click
        ' Batch processing runs modally, and Using disposes the form after it closes. Apply and
        ' Save disable this menu item while their worker runs.
        Using batchForm As New frmBatch()
            batchForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuHelpTopicSource_Click(sender As Object, e As EventArgs) Handles mnuHelpTopicSource.Click
        ' Each help menu entry opens a fresh modeless help window titled after its topic.
        Dim helpForm As New frmHelp()
        helpForm.Text = "Source"
        helpForm.LoadPage("source.html")
        helpForm.Show()
    End Sub

    Private Sub mnuHelpTopicTransform_Click(sender As Object, e As EventArgs) Handles mnuHelpTopicTransform.Click
        Dim helpForm As New frmHelp()
        helpForm.Text = "Transform"
        helpForm.LoadPage("transform.html")
        helpForm.Show()
    End Sub

    Private Sub mnuHelpTopicKeyShift_Click(sender As Object, e As EventArgs) Handles mnuHelpTopicKeyShift.Click
        Dim helpForm As New frmHelp()
        helpForm.Text = "KeyShift"
        helpForm.LoadPage("keyshift.html")
        helpForm.Show()
    End Sub

    Private Sub mnuHelpTopicOutput_Click(sender As Object, e As EventArgs) Handles mnuHelpTopicOutput.Click
        Dim helpForm As New frmHelp()
        helpForm.Text = "Output"
        helpForm.LoadPage("output.html")
        helpForm.Show()
    End Sub

    Private Sub mnuHelpTopicMp3_Click(sender As Object, e As EventArgs) Handles mnuHelpTopicMp3.Click
        Dim helpForm As New frmHelp()
        helpForm.Text = "Mp3"
        helpForm.LoadPage("mp3.html")
        helpForm.Show()
    End Sub

    Private Sub mnuHelpTopicMp3Vbr_Click(sender As Object, e As EventArgs) Handles mnuHelpTopicMp3Vbr.Click
        Dim helpForm As New frmHelp()
        helpForm.Text = "Mp3-VBR"
        helpForm.LoadPage("mp3-vbr.html")
        helpForm.Show()
    End Sub

    Private Sub mnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        Dim helpForm As New frmHelp()
        helpForm.Text = "About"
        helpForm.LoadPage("about.html")
        helpForm.Show()
    End Sub

    ' ---------------------------------------------------------------
    '  Browse button handler
    ' ---------------------------------------------------------------
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        OpenSourceFile()
    End Sub

    ' ---------------------------------------------------------------
    '  Open source file dialog and load
    ' ---------------------------------------------------------------
    Private Sub OpenSourceFile()
        ' Refuses to open a new file while Apply or Save is running, because both depend on the
        ' current source path and players.
        If m_activeWorker IsNot Nothing AndAlso m_activeWorker.IsBusy Then Return

        ' Starts the dialog in the last folder used while that folder still exists; otherwise the
        ' dialog keeps its own default.
        If Not String.IsNullOrEmpty(m_sourceFolder) AndAlso IO.Directory.Exists(m_sourceFolder) Then
            OpenFileDialog1.InitialDirectory = m_sourceFolder
        End If

        If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' This folder is persisted by SaveSettings on close.
            m_sourceFolder = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            LoadSourceFile(OpenFileDialog1.FileName)
        End If
    End Sub

    ' ---------------------------------------------------------------
    '  Update source info labels + tag tooltip
    ' ---------------------------------------------------------------
    Private Sub UpdateSourceInfo(filePath As String)
        ' Both labels are reset first. The format label keeps the exact text 'Unknown' unless
        ' ffprobe succeeds, and LoadSourceFile uses that text to decide whether the file can be
        ' used.
        lblSourceFormatValue.Text = "Unknown"
        lblSourceTagValue.Text = "None"
        toolTipTag.SetToolTip(lblSourceTagValue, "")

        ' ffprobe is optional here; if the tool is missing, the probe is skipped and the format
        ' stays 'Unknown'.
        Dim ffprobePath As String = modCommon.FfmpegToolPath("ffprobe.exe")
        If IO.File.Exists(ffprobePath) Then
            Try
                ' Requests the first audio stream only and prints bare values one per line; the
                ' parsing below reads them by position.
                Dim psi As New ProcessStartInfo(ffprobePath,
                    $"-v error -select_streams a:0 -show_entries stream=codec_name,sample_rate,channels,bit_rate -of default=noprint_wrappers=1:nokey=1 ""{filePath}""")
                psi.WindowStyle = ProcessWindowStyle.Hidden
                psi.CreateNoWindow = True
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True

                Using p As Process = Process.Start(psi)
                    ' Reading stdout synchronously can wedge the GUI thread if the pipe
                    ' backs up. ReadToEndAsync then bounded WaitForExit keeps the timeout honest.
                    Dim outputTask = p.StandardOutput.ReadToEndAsync()
                    ' Ten-second limit. On timeout the process is killed and the failure is
                    ' logged; the jump leaves the Using block, which disposes the process, and tag
                    ' analysis still runs.
                    If Not p.WaitForExit(10000) Then
                        ' Kill can throw if the process exits between the wait and the call; that
                        ' exception is ignored.
                        Try : p.Kill() : Catch : End Try
                        LogMessage("ffprobe did not answer within 10 s: " & filePath)
                        GoTo SkipFFProbe
                    End If
                    ' The process has exited at this point, so the read task already holds the
                    ' whole output when Result is taken.
                    Dim output As String = outputTask.Result

                    If p.ExitCode = 0 AndAlso Not String.IsNullOrWhiteSpace(output) Then
                        ' Output order: codec, sample_rate, channels, bit_rate
                        Dim lines() As String = output.Split(New Char() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        ' With fewer than three values the format stays 'Unknown'.
                        If lines.Length >= 3 Then
                            Dim codec As String = lines(0).ToUpper()
                            ' Sample rate (line 1) is read but not displayed
                            Dim sampleRate As String = lines(1)
                            ' A value of 1 gives Mono and 2 gives Stereo; anything else, such as
                            ' 6, gives '6 Channels'.
                            Dim chStr As String = If(lines(2) = "1", "Mono", If(lines(2) = "2", "Stereo", lines(2) & " Channels"))
                            Dim brStr As String = ""
                            Dim bitRate As Integer
                            ' A missing bit rate, 'N/A', or a value that is not an integer leaves
                            ' out the kbps part.
                            If lines.Length >= 4 AndAlso lines(3) <> "N/A" AndAlso Integer.TryParse(lines(3), bitRate) Then
                                brStr = (bitRate \ 1000).ToString() & " kbps "
                            End If
                            ' Trace: mp3/44100/2/192000 gives 'MP3 192 kbps (Stereo)'; with 'N/A'
                            ' as the bit rate it gives 'MP3 (Stereo)'.
                            lblSourceFormatValue.Text = $"{codec} {brStr}({chStr})"
                        End If
                    End If
                End Using
            Catch
            End Try
        End If
' Reached when the probe finishes, is skipped or times out, so tag analysis runs in each case.
SkipFFProbe:

        ' Any exception from the tag library is swallowed, which leaves the tag label and tooltip
        ' as reset at the top.
        Try
            ' AudioGenie4's AUDIOAnalyzeFile uses process-wide global state; the lock keeps
            ' two concurrent calls from trampling each other's tag buffers.
            SyncLock AudioProcessor.AudioGenieLock
                ' Statuses -1 and 0 count as a failed analysis and leave the tag label at 'None'.
                Dim status As Short = AudioGenie4.AUDIOAnalyzeFile(filePath)

                If status <> -1 AndAlso status <> 0 Then
                    Dim tags As New List(Of String)
                    If AudioGenie4.ID3V2Exists() Then tags.Add("ID3v2")
                    If AudioGenie4.ID3V1Exists() Then tags.Add("ID3v1")
                    If AudioGenie4.APEExists() Then tags.Add("APE")

                    ' Tag types are listed in the order ID3v2, ID3v1, APE. For each tooltip field,
                    ' the value is taken from ID3v2 first, then APE, then ID3v1.
                    If tags.Count > 0 Then
                        lblSourceTagValue.Text = String.Join(", ", tags)

                        Dim artist As String = AudioGenie4.ID3V2Artist
                        If String.IsNullOrEmpty(artist) Then artist = AudioGenie4.APEArtist
                        If String.IsNullOrEmpty(artist) Then artist = AudioGenie4.ID3V1Artist

                        Dim title As String = AudioGenie4.ID3V2Title
                        If String.IsNullOrEmpty(title) Then title = AudioGenie4.APETitle
                        If String.IsNullOrEmpty(title) Then title = AudioGenie4.ID3V1Title

                        Dim album As String = AudioGenie4.ID3V2Album
                        If String.IsNullOrEmpty(album) Then album = AudioGenie4.APEAlbum
                        If String.IsNullOrEmpty(album) Then album = AudioGenie4.ID3V1Album

                        Dim year As String = AudioGenie4.ID3V2Year
                        If String.IsNullOrEmpty(year) Then year = AudioGenie4.APEYear
                        If String.IsNullOrEmpty(year) Then year = AudioGenie4.ID3V1Year

                        ' A field that is empty in all three tags still appears, with nothing
                        ' after its caption.
                        Dim meta As String = $"Title: {title}{vbCrLf}Artist: {artist}{vbCrLf}Album: {album}{vbCrLf}Year: {year}"
                        toolTipTag.SetToolTip(lblSourceTagValue, meta.Trim())
                    End If
                End If
            End SyncLock
        Catch
        End Try
    End Sub

    ' ---------------------------------------------------------------
    '  Load audio file into source player + generate waveform
    ' ---------------------------------------------------------------
    Private Sub LoadSourceFile(filePath As String)
        ' Stop any playback
        m_player.StopPlayback()
        m_playerPreview.StopPlayback()
        btnPlay.Text = "▶ Play"
        btnPlayPreview.Text = "▶ Play"

        ' Clean up applied file and clear preview
        CleanupAppliedFile()
        ' The source waveform and both position bars are cleared before the new file is probed, so
        ' a load that fails leaves them empty.
        m_waveRender.Clear()
        picWaveform.Invalidate()
        pbSource.Value = 0
        pbSource.Val1 = 0
        pbSource.Val2 = 0
        ' Preview controls stay disabled until a new Apply succeeds, because the applied file was
        ' just deleted.
        btnPlayPreview.Enabled = False
        btnStopPreview.Enabled = False

        ' Clear preview waveform
        m_waveRenderPreview.Clear()
        picWaveformPreview.Invalidate()
        pbPreview.Value = 0
        pbPreview.Val1 = 0
        pbPreview.Val2 = 0

        ' Stop preview generation animation
        m_previewBuildTimer.Stop()
        pbPreviewBuild.Visible = False

        ' Once the path is set here, a late waveform callback for the previous file fails the path
        ' check in OnWaveformComplete.
        m_sourceFilePath = filePath
        ' Stays zero until the new waveform reports its channel count.
        m_sourceChannelCount = 0

        ' Show source file path in UI
        lblSourceFile.Text = filePath

        ' Analyze file metadata before generating waveform
        UpdateSourceInfo(filePath)

        ' If format is unknown, show error and disable buttons
        If lblSourceFormatValue.Text = "Unknown" Then
            ' An unreadable file disables playback, Apply and Save but keeps Browse available. No
            ' waveform is generated, and the path label still shows the file.
            m_sourceBuildTimer.Stop()
            m_sourceProgressBar.Visible = False
            btnPlay.Enabled = False
            btnStop.Enabled = False
            btnBrowse.Enabled = True
            btnApply.Enabled = False
            btnSave.Enabled = False
            Return
        End If

        btnPlay.Enabled = True
        btnStop.Enabled = True

        ' Enable Apply/Save buttons
        btnApply.Enabled = True

        btnSave.Enabled = True

        ' The first loaded file supplies the output folder when none was restored from settings;
        ' later loads leave it unchanged.
        If String.IsNullOrEmpty(m_outputFolder) Then
            m_outputFolder = IO.Path.GetDirectoryName(filePath)
            lblOutputFolder.Text = m_outputFolder
        End If

        ' Load into player for playback
        Try
            ' A failed load is only logged; waveform generation still starts below and Play stays
            ' enabled.
            m_player.LoadFile(filePath)

            ' Initialize progress bar to duration (rounded up to nearest second)
            Dim durationSecs As Integer = CInt(Math.Ceiling(m_player.DurationMs / 1000))
            ' pbSource shows position in per-mille against a Maximum of 1000, while Val2 holds the
            ' total length in whole seconds rounded up; for example, 180400 ms gives 181.
            pbSource.Maximum = 1000
            pbSource.Value = 0
            pbSource.Val1 = 0
            pbSource.Val2 = durationSecs

        Catch ex As Exception
            LogMessage("Error loading audio: " & ex.Message)
        End Try

        ' Start waveform generation
        LogMessage("Generating waveform for " & IO.Path.GetFileName(filePath) & "...")

        ' Start progress bar
        m_sourceProgressBar.Width = 0
        ' Repositioned in case the picture box was resized while the bar was hidden.
        m_sourceProgressBar.Top = picWaveform.Height - 4
        m_sourceProgressBar.Visible = True
        m_sourceBuildTimer.Start()

        ' The result arrives through OnWaveformComplete or OnWaveformFailed, possibly on another
        ' thread.
        m_waveGen.GenerateAsync(filePath)
    End Sub

    ' ---------------------------------------------------------------
    '  Waveform generation callbacks (marshal to UI thread)
    ' ---------------------------------------------------------------
    Private Sub OnWaveformComplete(sender As Object, peaks As Single()(), channelCount As Integer, durationSeconds As Double, wasCached As Boolean, mediaFilePath As String)
        ' Invoke makes the generator's thread wait until this handler has run on the UI thread.
        If InvokeRequired Then
            Invoke(New Action(Of Object, Single()(), Integer, Double, Boolean, String)(AddressOf OnWaveformComplete), sender, peaks, channelCount, durationSeconds, wasCached, mediaFilePath)
            Return
        End If

        ' Guard against stale callback from a previous file
        If Not String.Equals(mediaFilePath, m_sourceFilePath, StringComparison.OrdinalIgnoreCase) Then Return

        ' Past the case-insensitive path check, so this result belongs to the file that is loaded
        ' now; the animation stops and the bar is hidden.
        m_sourceBuildTimer.Stop()
        m_sourceProgressBar.Width = picWaveform.Width   ' complete
        m_sourceProgressBar.Visible = False

        ' The channel count recorded here is what Apply and the output format dialog use for this
        ' file.
        m_sourceChannelCount = channelCount
        m_waveRender.Initialize(peaks, channelCount, durationSeconds, m_waveGen.PeaksPerSecond, picWaveform)

        Dim cacheLabel As String = If(wasCached, " (cached)", "")
        Dim stereoLabel As String = If(channelCount >= 2, " (stereo)", " (mono)")
        ' For example, 185.04 seconds is logged as '3:05.0 (stereo)'; any count of two or more is
        ' reported as stereo.
        LogMessage("Source waveform ready: " & FormatTime(durationSeconds * 1000) & stereoLabel & cacheLabel)
    End Sub

    Private Sub OnWaveformFailed(sender As Object, errorMessage As String)
        If InvokeRequired Then
            Invoke(New Action(Of Object, String)(AddressOf OnWaveformFailed), sender, errorMessage)
            Return
        End If
        ' Only stops the animation and logs the error; the waveform stays cleared and the playback
        ' buttons keep their state.
        m_sourceBuildTimer.Stop()
        m_sourceProgressBar.Visible = False
        LogMessage("Source waveform error: " & errorMessage)
    End Sub

    Private Sub OnWaveformSeek(sender As Object, positionMs As Double)
        ' Clicks on the source waveform seek the source player directly.
        m_player.Seek(positionMs)
    End Sub

    ' ---------------------------------------------------------------
    '  Source playback controls
    ' ---------------------------------------------------------------
    Private Sub btnPlay_Click(sender As Object, e As EventArgs) Handles btnPlay.Click
        ' The button text is the only record of the toggle. It follows IsPlaying at the moment of
        ' the click and is reset by Stop and by the stop callback.
        If m_player.IsPlaying Then
            m_player.Pause()
            btnPlay.Text = "▶ Play"
        Else
            m_player.Play()
            btnPlay.Text = "⏸ Pause"
        End If
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        m_player.StopPlayback()
        btnPlay.Text = "▶ Play"
        ' Stop resets the waveform cursor and position bar at once instead of waiting for a player
        ' callback.
        m_waveRender.UpdatePosition(0)
        pbSource.Value = 0
        pbSource.Val1 = 0
    End Sub

    Private Sub OnPlayerPositionChanged(sender As Object, positionMs As Double, durationMs As Double)
        If InvokeRequired Then
            ' BeginInvoke keeps frequent position updates from blocking the player's thread on the
            ' UI.
            BeginInvoke(New Action(Of Object, Double, Double)(AddressOf OnPlayerPositionChanged), sender, positionMs, durationMs)
            Return
        End If
        ' Update progress bar percentage
        If durationMs > 0 Then
            ' Per-mille of duration, clamped to 0..1000: 45000 of 180000 ms gives 250, and Val1
            ' below shows 45 seconds.
            Dim percent As Integer = CInt(positionMs / durationMs * 1000)
            pbSource.Value = Math.Min(1000, Math.Max(0, percent))
        End If
        ' Update elapsed time in seconds
        pbSource.Val1 = CInt(positionMs / 1000)
        m_waveRender.UpdatePosition(positionMs)
    End Sub

    Private Sub pbSource_MouseClick(sender As Object, e As MouseEventArgs)
        ' Ignored until a file with a known duration is loaded.
        If m_player.DurationMs <= 0 Then Return
        ' Calculate percentage from click position
        Dim percent As Double = CDbl(e.X) / pbSource.Width
        ' Clamped because a click can land on the edge. For example, x 150 on a 600-pixel bar
        ' gives 0.25, so a 180000 ms file seeks to 45000 ms, and the bar shows 45 s and 250.
        percent = Math.Max(0, Math.Min(1, percent))
        Dim seekMs As Double = percent * m_player.DurationMs
        m_player.Seek(seekMs)
        m_waveRender.UpdatePosition(seekMs)
        ' Update progress bar immediately
        pbSource.Val1 = CInt(seekMs / 1000)
        pbSource.Value = CInt(percent * 1000)
    End Sub

    Private Sub OnPlayerStopped(sender As Object)
        If InvokeRequired Then
            BeginInvoke(New Action(Of Object)(AddressOf OnPlayerStopped), sender)
            Return
        End If
        ' Runs when playback ends by itself, and resets the button, cursor and bar in the same way
        ' as btnStop_Click.
        btnPlay.Text = "▶ Play"
        m_waveRender.UpdatePosition(0)
        ' Reset progress bar immediately
        pbSource.Value = 0
        pbSource.Val1 = 0
    End Sub

    ' ---------------------------------------------------------------
    '  Transform controls
    ' ---------------------------------------------------------------
    Private Sub UpdatePitchValue()
        ' Shows the pitch factor as a percentage with one decimal; for example, 1.059 becomes
        ' '105.9%'.
        lblFreqValue.Text = (modCommon.g_pitchFactor * 100).ToString("0.0") & "%"
    End Sub

    Private Sub btnChangePitch_Click(sender As Object, e As EventArgs) Handles btnChangePitch.Click
        ' The shared factor changes only on OK. Tempo, key shift and the key macro label are left
        ' as they were.
        Using pitchForm As New frmPitchEdit()
            pitchForm.PitchFactor = modCommon.g_pitchFactor
            If pitchForm.ShowDialog(Me) = DialogResult.OK Then
                modCommon.g_pitchFactor = pitchForm.PitchFactor
                UpdatePitchValue()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Puts every transform global back to neutral. Key macro index 12 is the 'Original' entry,
    ''' because the semitone shift is 12 minus the index. Called after a save has overwritten the
    ''' source file.
    ''' </summary>
    Private Sub ResetTransforms()
        modCommon.g_pitchFactor = 1.0
        modCommon.g_speedFactor = 1.0
        modCommon.g_timeStretch = 100
        modCommon.g_keyShiftSemis = 0.0
        modCommon.g_keyMacroIndex = 12
        modCommon.g_transformChannels = "Copy"

        UpdatePitchValue()
        UpdateSpeedValue()
        lblTempoValue.Text = "1.00x"
        lblKeyValue.Text = "+ 0 st"
        lblKeyMacroValueRight.Text = "Original"
        lblChannelsValue.Text = "Copy"
    End Sub

    ''' <summary>
    ''' Tempo is derived as the inverse of speed and written into g_timeStretch. For example, speed
    ''' 0.8 gives 125 (1.25x), 0.2 gives 500, clamped to 400 (4.00x), and 5.0 gives 20, clamped to
    ''' 25 (0.25x).
    ''' </summary>
    Private Sub UpdateSpeedValue()
        lblSpeedValue.Text = (modCommon.g_speedFactor * 100).ToString("0.0") & "%"
        ' Calculate the effective tempo from speed factor and clamp it for UI display.
        ' The requested speed remains the source of truth; tempo is only a clamped display value.
        Dim effectiveTempo As Integer = CInt(1.0 / modCommon.g_speedFactor * 100)

        ' Clamp tempo to [25, 400] range
        effectiveTempo = Math.Max(25, Math.Min(400, effectiveTempo))

        ' Update time stretch value with clamped value
        modCommon.g_timeStretch = effectiveTempo

        ' Calculate the effective tempo from clamped value and update UI with 2 decimal places
        Dim effectiveTempoRatio As Double = Math.Max(25, modCommon.g_timeStretch) / 100.0
        lblTempoValue.Text = effectiveTempoRatio.ToString("0.00") & "x"
    End Sub

    Private Sub btnChangeKeyMacro_Click(sender As Object, e As EventArgs) Handles btnChangeKeyMacro.Click
        Using keyMacroForm As New frmKeyMacroEdit()
            ' If currently custom, reset to original (index 12)
            If lblKeyMacroValueRight.Text = "(Custom)" Then
                modCommon.g_keyMacroIndex = 12
            End If
            ' The dialog opens on the stored index, which the step above sets to 12 after a custom
            ' edit.
            keyMacroForm.SelectedIndex = modCommon.g_keyMacroIndex
            If keyMacroForm.ShowDialog(Me) = DialogResult.OK Then
                modCommon.g_keyMacroIndex = keyMacroForm.SelectedIndex
                ' Convert index to keyShift and auto-calculate speed/tempo
                Dim semitones As Integer = 12 - modCommon.g_keyMacroIndex
                ' Index 12 means no shift; lower indices shift up and higher ones shift down, so
                ' index 7 gives +5 and index 24 gives -12.
                modCommon.g_keyShiftSemis = semitones
                ' Update key value display
                lblKeyValue.Text = If(semitones >= 0, "+ ", "- ") & Math.Abs(semitones).ToString() & " st"
                ' Update info label: show note name with semitone value
                If semitones = 0 Then
                    lblKeyMacroValueRight.Text = "Original"
                Else
                    Dim noteName As String = GetKeyShiftName(semitones)
                    lblKeyMacroValueRight.Text = $"{noteName} ({If(semitones >= 0, "+ ", "- ")}{Math.Abs(semitones)} st)"
                End If
                ' Auto-calculate speed and tempo from semitones
                modCommon.g_speedFactor = 1.0
                lblSpeedValue.Text = "100.0%"
                ' Tempo becomes 2^(-semitones/12) × 100: +5 gives 74.9, rounded to 75 (0.75x), -12
                ' gives 200 (2.00x) and +12 gives 50. Speed is reset to 100%, which leaves tempo
                ' as the only rate setting.
                modCommon.g_timeStretch = CInt(Math.Pow(2, -semitones / 12) * 100)
                ' Clamp tempo to [25, 400]
                modCommon.g_timeStretch = Math.Max(25, Math.Min(400, modCommon.g_timeStretch))
                Dim effectiveTempoRatio As Double = modCommon.g_timeStretch / 100.0
                lblTempoValue.Text = effectiveTempoRatio.ToString("0.00") & "x"
            End If
        End Using
    End Sub

    ' ---------------------------------------------------------------
    '  Helper methods
    ' ---------------------------------------------------------------
    ' Get the key shift name from semitones
    Private Function GetKeyShiftName(st As Integer) As String
        ' The interval name depends only on the size of the shift, so +5 and -5 both read 'Perfect
        ' 4th'; sizes beyond 12 give an empty name.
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

    Private Sub btnChangeTimeStretch_Click(sender As Object, e As EventArgs) Handles btnChangeTimeStretch.Click
        Using tempoForm As New frmTimeStretchEdit()
            ' Initialize with current tempo value (100 = 1.00x)
            tempoForm.Tempo = modCommon.g_timeStretch
            ' Only on OK is g_timeStretch replaced. Speed and key shift stay as they were, and the
            ' macro label switches to '(Custom)'.
            If tempoForm.ShowDialog(Me) = DialogResult.OK Then
                ' User entered new tempo value (100 = 1.00x)
                modCommon.g_timeStretch = tempoForm.Tempo
                ' Update tempo display
                Dim effectiveTempoRatio As Double = modCommon.g_timeStretch / 100.0
                lblTempoValue.Text = effectiveTempoRatio.ToString("0.00") & "x"
                ' Mark key macro as custom
                lblKeyMacroValueRight.Text = "(Custom)"
            End If
        End Using
    End Sub

    Private Sub btnChangeKeyShift_Click(sender As Object, e As EventArgs) Handles btnChangeKeyShift.Click
        Using keyShiftForm As New frmKeyShiftEdit()
            ' User entered a custom key shift value - use it as-is
            keyShiftForm.Semitones = modCommon.g_keyShiftSemis
            ' The key shift may be fractional, and the label shows at most one decimal; for
            ' example, -2.5 gives '- 2.5 st'. The macro index itself is not changed, only its
            ' label.
            If keyShiftForm.ShowDialog(Me) = DialogResult.OK Then
                modCommon.g_keyShiftSemis = keyShiftForm.Semitones
                lblKeyValue.Text = If(modCommon.g_keyShiftSemis >= 0, "+ ", "- ") & Math.Abs(modCommon.g_keyShiftSemis).ToString("0.#") & " st"
                ' Mark key macro as custom
                lblKeyMacroValueRight.Text = "(Custom)"
            End If
        End Using
    End Sub

    Private Sub btnChangeChannels_Click(sender As Object, e As EventArgs) Handles btnChangeChannels.Click
        Using channelForm As New frmChannelEdit()
            ' The channel setting is a string, and Apply treats any value other than 'Copy' as a
            ' change.
            channelForm.SelectedChannels = modCommon.g_transformChannels
            If channelForm.ShowDialog(Me) = DialogResult.OK Then
                modCommon.g_transformChannels = channelForm.SelectedChannels
                lblChannelsValue.Text = modCommon.g_transformChannels
            End If
        End Using
    End Sub

    Private Sub btnChangeSpeed_Click(sender As Object, e As EventArgs) Handles btnChangeSpeed.Click
        Using speedForm As New frmSpeedEdit()
            speedForm.SpeedFactor = modCommon.g_speedFactor
            ' UpdateSpeedValue also rewrites g_timeStretch from the new speed.
            If speedForm.ShowDialog(Me) = DialogResult.OK Then
                modCommon.g_speedFactor = speedForm.SpeedFactor
                UpdateSpeedValue()
                ' Exact comparison: only a speed of exactly 1.0 resets key shift and the key macro
                ' to Original; any other value marks the macro '(Custom)'.
                If modCommon.g_speedFactor = 1.0 Then
                    modCommon.g_timeStretch = 100
                    lblTempoValue.Text = "1.00x"
                    modCommon.g_keyShiftSemis = 0
                    lblKeyValue.Text = "+ 0 st"
                    modCommon.g_keyMacroIndex = 12
                    lblKeyMacroValueRight.Text = "Original"
                Else
                    lblKeyMacroValueRight.Text = "(Custom)"
                End If
            End If
        End Using
    End Sub

    ' ---------------------------------------------------------------
    '  Apply button handler - starts background processing
    ' ---------------------------------------------------------------
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click

        ' This check also catches a source file deleted since it was loaded.
        If String.IsNullOrEmpty(m_sourceFilePath) OrElse Not IO.File.Exists(m_sourceFilePath) Then
            MsgBox("Please load a source audio file first.", MsgBoxStyle.Information, "No Source File")
            Return
        End If

        ' Derived transform values
        Dim pitchCents As Single = CSng(12 * Math.Log(modCommon.g_pitchFactor, 2))
        Dim tempoRatio As Single = CSng(100 / Math.Max(25, modCommon.g_timeStretch))
        Dim keyShiftCents As Single = CSng(modCommon.g_keyShiftSemis)

        ' Determine if there are any changes to the source file
        Dim hasChanges As Boolean = Math.Abs(modCommon.g_pitchFactor - 1.0) > 0.001 OrElse
                                     modCommon.g_timeStretch <> 100 OrElse
                                     Math.Abs(keyShiftCents) > 0.01 OrElse
                                     modCommon.g_transformChannels <> "Copy"

        ' Speed is not tested directly; it reaches Apply through g_timeStretch. Speed 1.004 gives
        ' 1/1.004 × 100 = 99.6, rounded to 100, so it counts as no change.
        If Not hasChanges Then
            MsgBox("No transform values set — nothing to apply.", MsgBoxStyle.Information, "No Changes")
            Return
        End If

        ' Stop any playback
        m_player.StopPlayback()
        ' Both players stop before the cleanup below deletes the previous applied file.
        m_playerPreview.StopPlayback()

        ' Clean up previous applied file if exists
        CleanupAppliedFile()
        btnPlay.Text = "▶ Play"
        btnPlayPreview.Text = "▶ Play"

        ' Disable play buttons during processing
        btnPlayPreview.Enabled = False
        btnStopPreview.Enabled = False

        ' Swap Apply button for Cancel during the run
        btnApply.Visible = False
        ' Cancel takes the place of Apply for the duration of the run, and the completion handler
        ' swaps them back.
        btnCancel.Visible = True

        ' Disable controls during processing
        btnBrowse.Enabled = False
        ' File open and batch processing are disabled while the worker uses the source file.
        mnuFileOpen.Enabled = False
        mnuToolsBatchProcessing.Enabled = False

        ' Clear preview
        If m_waveRenderPreview IsNot Nothing Then
            m_waveRenderPreview.Clear()
        End If
        pbPreview.Value = 0
        pbPreview.Val1 = 0
        pbPreview.Val2 = 0

        ' Disable play buttons during processing
        btnPlay.Enabled = False
        btnStop.Enabled = False
        btnSave.Enabled = False

        ' Begin processing
        m_cancelRequested = False
        ' The bar starts at 0 and shows 'Applying 0%' until the first progress report replaces
        ' Text3.
        pbApplyProgress.Value = 0
        pbApplyProgress.Text1 = ""
        pbApplyProgress.Text2 = ""
        pbApplyProgress.Text3 = "Applying 0%"
        pbApplyProgress.Visible = True
        pbApplyProgress.BringToFront()

        ' Settings are copied into the job now, so dialog changes made while the worker runs do
        ' not affect this run.
        Dim job As New TransformJob With {
            .SourcePath = m_sourceFilePath,
            .PitchFactor = modCommon.g_pitchFactor,
            .TimeStretch = modCommon.g_timeStretch,
            .KeyShiftSemis = modCommon.g_keyShiftSemis,
            .OutputChannels = modCommon.g_transformChannels
        }

        ' Channel count and duration are captured on the UI thread, so the worker reads locals
        ' instead of form fields.
        Dim sourceChannels As Integer = m_sourceChannelCount
        Dim sourceDurationMs As Double = m_player.DurationMs
        Dim worker As New ComponentModel.BackgroundWorker With {
            .WorkerReportsProgress = True,
            .WorkerSupportsCancellation = True
        }
        ' Registered before the run starts, so Cancel and FormClosing can reach it.
        m_activeWorker = worker

        AddHandler worker.DoWork,
            Sub(s, args)
                ' An OperationCanceledException from ApplyTransform marks the run as cancelled.
                ' Any other exception becomes an 'Error: ...' string, which the completion handler
                ' tells apart from a path by checking whether the file exists.
                Try
                    Dim result As String = AudioProcessor.ApplyTransform(job, sourceChannels, sourceDurationMs, worker)
                    args.Result = result
                Catch ex As OperationCanceledException
                    args.Cancel = True
                Catch ex As Exception
                    args.Result = "Error: " & ex.Message
                End Try
            End Sub
        ' BackgroundWorker raises this on the UI thread, so the bar is updated directly.
        AddHandler worker.ProgressChanged, Sub(s, args)
                                               pbApplyProgress.Value = args.ProgressPercentage
                                               pbApplyProgress.Text3 = args.ProgressPercentage.ToString() & "%"
                                           End Sub
        AddHandler worker.RunWorkerCompleted,
            Sub(s, args)
                ' Controls are restored first on every outcome, including cancellation and errors.
                btnApply.Visible = True
                btnCancel.Visible = False
                btnBrowse.Enabled = True
                mnuFileOpen.Enabled = True
                mnuToolsBatchProcessing.Enabled = True
                btnPlay.Enabled = True
                btnStop.Enabled = True
                btnSave.Enabled = True

                pbApplyProgress.Visible = False
                pbApplyProgress.Text3 = Nothing

                ' A newer worker may already be registered, so only this run's own reference is
                ' cleared; FormClosing depends on this when CloseWhenStopped retries the close.
                If m_activeWorker Is worker Then
                    m_activeWorker = Nothing
                End If

                ' Covers both a real cancellation and a Cancel that came after the transform had
                ' already finished; in the second case the finished result file is deleted.
                If args.Cancelled OrElse m_cancelRequested Then
                    m_cancelRequested = False
                    ' Order matters here: reading Result throws when the run was cancelled or
                    ' failed, so Cancelled and Error are tested first.
                    If Not args.Cancelled AndAlso args.Error Is Nothing AndAlso args.Result IsNot Nothing AndAlso IO.File.Exists(args.Result.ToString()) Then
                        AudioProcessor.CleanupTemp(args.Result.ToString())
                    End If
                    CleanupAppliedFile()
                    LogMessage("Apply cancelled.")
                    worker.Dispose()
                    Return
                End If

                ' From here on, the result is either a temp file path or an error string.
                Dim result As String = If(args.Result IsNot Nothing, args.Result.ToString(), "Unknown error")

                ' Drop the result if another source was loaded meanwhile
                If Not String.Equals(job.SourcePath, m_sourceFilePath, StringComparison.OrdinalIgnoreCase) Then
                    If IO.File.Exists(result) Then
                        AudioProcessor.CleanupTemp(result)
                    End If
                    LogMessage("Apply result dropped: the source changed while it ran.")
                    worker.Dispose()
                    Return
                End If

                If IO.File.Exists(result) Then
                    ' The old applied file is deleted before the new path is assigned; doing it
                    ' afterwards would make CleanupAppliedFile delete the fresh result.
                    CleanupAppliedFile()
                    m_appliedFilePath = result
                    ' Example: TimeStretch 80 and PitchFactor 1.0 give a tempo ratio of 100/80 =
                    ' 1.25 and a key shift equal to KeyShiftSemis; a PitchFactor of 2.0 doubles
                    ' the ratio and adds 12 semitones.
                    m_appliedTempoRatio = 100 / Math.Max(25.0, job.TimeStretch) * job.PitchFactor
                    m_appliedKeyShift = job.KeyShiftSemis + 12 * Math.Log(job.PitchFactor, 2)
                    LogMessage("Transform applied — preparing preview...")

                    Try
                        ' If the preview fails to load, only a warning is logged; the preview
                        ' waveform is still generated, and the preview buttons stay disabled.
                        m_playerPreview.LoadFile(m_appliedFilePath)
                        Dim durationSecs As Integer = CInt(Math.Ceiling(m_playerPreview.DurationMs / 1000))
                        pbPreview.Maximum = 1000
                        pbPreview.Value = 0
                        pbPreview.Val1 = 0
                        pbPreview.Val2 = durationSecs
                        btnPlayPreview.Enabled = True
                        ' The preview buttons are enabled only after the applied file has loaded.
                        btnStopPreview.Enabled = True
                    Catch ex As Exception
                        LogMessage("Warning: Could not load preview audio")
                    End Try

                    ' Start preview waveform generation
                    pbPreviewBuild.Value = 0
                    pbPreviewBuild.Visible = True
                    m_previewBuildTimer.Start()
                    ' The completion callback is accepted only while m_appliedFilePath still names
                    ' this file.
                    m_waveGenPreview.GenerateAsync(m_appliedFilePath)
                Else
                    ' A path that does not exist here is either the error string from DoWork or
                    ' 'Unknown error'.
                    LogMessage("Apply failed: " & result)
                    MsgBox("Apply failed: " & result, MsgBoxStyle.Critical, "Error")
                End If
                ' Disposed once the handler is finished with it; CloseWhenStopped still runs
                ' afterwards as the next handler.
                worker.Dispose()
            End Sub
        ' Added after the main handler, so a deferred close happens only once that handler has
        ' restored state.
        AddHandler worker.RunWorkerCompleted, AddressOf CloseWhenStopped
        worker.RunWorkerAsync()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancellation is cooperative: the flag and CancelAsync only ask ApplyTransform to stop,
        ' and the completion handler later deletes whatever the run produced.
        m_cancelRequested = True
        If m_activeWorker IsNot Nothing AndAlso m_activeWorker.IsBusy Then
            m_activeWorker.CancelAsync()
        End If
        pbApplyProgress.Text3 = "Cancelling..."
    End Sub

    ' ---------------------------------------------------------------
    '  Preview completion callbacks
    ' ---------------------------------------------------------------
    Private Sub OnWaveformCompletePreview(sender As Object, peaks As Single()(), channelCount As Integer,
                                         durationSeconds As Double, wasCached As Boolean,
                                         mediaFilePath As String)
        ' Uses the same Invoke marshalling and path guard as the source callback, but checks
        ' against the applied file.
        If InvokeRequired Then
            Invoke(New Action(Of Object, Single()(), Integer, Double, Boolean, String)(AddressOf OnWaveformCompletePreview),
                        sender, peaks, channelCount, durationSeconds, wasCached, mediaFilePath)
            Return
        End If

        ' Guard against stale callback from a previous file
        If Not String.Equals(mediaFilePath, m_appliedFilePath, StringComparison.OrdinalIgnoreCase) Then Return

        ' Only the waveform of the current applied file reaches this point; the bar jumps to 100
        ' and is hidden.
        m_previewBuildTimer.Stop()
        pbPreviewBuild.Value = 100 ' Set to 100% when complete
        pbPreviewBuild.Visible = False

        m_waveRenderPreview.Initialize(peaks, channelCount, durationSeconds, m_waveGenPreview.PeaksPerSecond, picWaveformPreview)

        Dim cacheLabel As String = If(wasCached, " (cached)", "")
        LogMessage("Preview waveform ready: " & FormatTime(durationSeconds * 1000) & cacheLabel)
    End Sub

    Private Sub OnWaveformFailedPreview(sender As Object, errorMessage As String)
        If InvokeRequired Then
            Invoke(New Action(Of Object, String)(AddressOf OnWaveformFailedPreview), sender, errorMessage)
            Return
        End If
        ' Stops the animation and logs the error; the preview player, if it loaded, stays usable
        ' without a waveform.
        m_previewBuildTimer.Stop()
        pbPreviewBuild.Visible = False
        LogMessage("Preview waveform error: " & errorMessage)
    End Sub

    ' ---------------------------------------------------------------
    '  Preview build timer callback
    ' ---------------------------------------------------------------
    Private Sub m_previewBuildTimer_Tick(sender As Object, e As EventArgs) Handles m_previewBuildTimer.Tick
        ' Increment progress by 1% each 50ms tick, cap at 95% until complete
        If pbPreviewBuild.Value < 95 Then
            ' Starting from 0, the bar reaches 95 after 95 ticks, about 4.75 seconds, and stays
            ' there until the completion callback sets it to 100.
            pbPreviewBuild.Value += 1
        End If
    End Sub

    Private Sub m_sourceBuildTimer_Tick(sender As Object, e As EventArgs) Handles m_sourceBuildTimer.Tick
        ' Progress bar animates to 95% width (simulated progress)
        Dim picWidth As Integer = picWaveform.Width
        Dim currentWidth As Integer = m_sourceProgressBar.Width
        ' Example: a 600-pixel picture box gives a 570-pixel target and steps of 6 + 1 = 7 pixels,
        ' so the cap is reached after 82 ticks, about 4.1 seconds. The +1 keeps the bar moving on
        ' narrow boxes where 1% rounds to zero.
        Dim targetWidth As Integer = CInt(picWidth * 0.95)

        ' Increment width by 1% per 50ms tick, cap at 95%
        If currentWidth < targetWidth Then
            m_sourceProgressBar.Width = Math.Min(targetWidth, currentWidth + CInt(picWidth * 0.01) + 1)
        End If
    End Sub

    ' ---------------------------------------------------------------
    '  Preview waveform callbacks
    ' ---------------------------------------------------------------
    Private Sub OnWaveformSeekPreview(sender As Object, positionMs As Double)
        ' Clicks on the preview waveform seek the preview player directly.
        m_playerPreview.Seek(positionMs)
    End Sub

    ' ---------------------------------------------------------------
    '  Preview playback controls
    ' ---------------------------------------------------------------
    Private Sub btnPlayPreview_Click(sender As Object, e As EventArgs) Handles btnPlayPreview.Click
        If m_playerPreview.IsPlaying Then
            m_playerPreview.Pause()
            btnPlayPreview.Text = "▶ Play"
        Else
            m_playerPreview.Play()
            btnPlayPreview.Text = "⏸ Pause"
        End If
    End Sub

    Private Sub btnStopPreview_Click(sender As Object, e As EventArgs) Handles btnStopPreview.Click
        ' Mirrors btnStop_Click for the preview player, bar and waveform.
        m_playerPreview.StopPlayback()
        btnPlayPreview.Text = "▶ Play"
        m_waveRenderPreview.UpdatePosition(0)
        pbPreview.Value = 0
        pbPreview.Val1 = 0
    End Sub

    ''' <summary>
    ''' Same per-mille mapping as the source handler, applied to the preview bar and waveform.
    ''' </summary>
    Private Sub OnPlayerPositionChangedPreview(sender As Object, positionMs As Double, durationMs As Double)
        If InvokeRequired Then
            BeginInvoke(New Action(Of Object, Double, Double)(AddressOf OnPlayerPositionChangedPreview), sender, positionMs, durationMs)
            Return
        End If
        ' Update progress bar percentage
        If durationMs > 0 Then
            Dim percent As Integer = CInt(positionMs / durationMs * 1000)
            pbPreview.Value = Math.Min(1000, Math.Max(0, percent))
        End If
        ' Update elapsed time in seconds
        pbPreview.Val1 = CInt(positionMs / 1000)
        m_waveRenderPreview.UpdatePosition(positionMs)
    End Sub

    Private Sub OnPlayerStoppedPreview(sender As Object)
        If InvokeRequired Then
            BeginInvoke(New Action(Of Object)(AddressOf OnPlayerStoppedPreview), sender)
            Return
        End If
        btnPlayPreview.Text = "▶ Play"
        m_waveRenderPreview.UpdatePosition(0)
        ' Reset progress bar immediately
        pbPreview.Value = 0
        pbPreview.Val1 = 0
    End Sub

    Private Sub pbPreview_MouseClick(sender As Object, e As MouseEventArgs)
        ' Same click-to-seek mapping as pbSource_MouseClick, but based on the preview player's
        ' duration, which can differ from the source's after a tempo change.
        If m_playerPreview.DurationMs <= 0 Then Return
        ' Calculate percentage from click position
        Dim percent As Double = CDbl(e.X) / pbPreview.Width
        percent = Math.Max(0, Math.Min(1, percent))
        Dim seekMs As Double = percent * m_playerPreview.DurationMs
        m_playerPreview.Seek(seekMs)
        m_waveRenderPreview.UpdatePosition(seekMs)
        ' Update progress bar immediately
        pbPreview.Val1 = CInt(seekMs / 1000)
        pbPreview.Value = CInt(percent * 1000)
    End Sub

    ' ---------------------------------------------------------------
    '  Output Change button handler
    ' ---------------------------------------------------------------
    Private Sub btnChangeFormat_Click(sender As Object, e As EventArgs) Handles btnChangeFormat.Click
        Using outputFormatForm As New frmOutputFormat()
            ' Load current settings from globals
            outputFormatForm.OutputFormat = modCommon.g_outputFormatType
            outputFormatForm.Mp3VbrQuality = modCommon.g_outputMp3VbrQuality
            outputFormatForm.Mp3CbrBitrate = modCommon.g_outputMp3Bitrate
            outputFormatForm.Mp3Channels = modCommon.g_outputMp3Channels
            outputFormatForm.AacBitrate = modCommon.g_outputAacBitrate
            outputFormatForm.OpusBitrate = modCommon.g_outputOpusBitrate
            outputFormatForm.VorbisQuality = modCommon.g_outputVorbisQuality
            outputFormatForm.FlacLevel = modCommon.g_outputFlacLevel
            ' The source channel count is passed along; it is 0 until the source waveform has
            ' reported it.
            outputFormatForm.SourceChannelCount = m_sourceChannelCount

            ' Globals are copied back only on OK, so cancelling leaves every output setting
            ' unchanged.
            If outputFormatForm.ShowDialog() = DialogResult.OK Then
                ' Save selected settings to globals
                modCommon.g_outputFormatType = outputFormatForm.OutputFormat
                modCommon.g_outputMp3VbrQuality = outputFormatForm.Mp3VbrQuality
                modCommon.g_outputMp3Bitrate = outputFormatForm.Mp3CbrBitrate
                modCommon.g_outputMp3Channels = outputFormatForm.Mp3Channels
                modCommon.g_outputAacBitrate = outputFormatForm.AacBitrate
                modCommon.g_outputOpusBitrate = outputFormatForm.OpusBitrate
                modCommon.g_outputVorbisQuality = outputFormatForm.VorbisQuality
                modCommon.g_outputFlacLevel = outputFormatForm.FlacLevel

                ' Update the label with the format summary
                lblCurrentFormat.Text = EncodeOptions.FromGlobals().Summary
            End If
        End Using
    End Sub

    ' ---------------------------------------------------------------
    '  Output folder Browse button handler
    ' ---------------------------------------------------------------
    Private Sub btnOutputBrowse_Click(sender As Object, e As EventArgs) Handles btnOutputBrowse.Click
        ' Starts from the current output folder when one is set. The chosen folder is kept in
        ' memory and persisted by SaveSettings on close.
        Dim folderDlg As New FolderGenieNS.FolderGenie()
        folderDlg.Title = "Select Output Folder"
        If Not String.IsNullOrEmpty(m_outputFolder) Then
            folderDlg.RootFolder = m_outputFolder
        End If
        If DirectCast(folderDlg, CommonDialog).ShowDialog() = DialogResult.OK Then
            m_outputFolder = folderDlg.SelectedFolder
            lblOutputFolder.Text = m_outputFolder
        End If
    End Sub

    ' ---------------------------------------------------------------
    '  Save button handler
    ' ---------------------------------------------------------------
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim fileToSave As String = ""

        ' Saves the applied result when it exists and otherwise the untouched source; in both
        ' cases the output name comes from the source file.
        If Not String.IsNullOrEmpty(m_appliedFilePath) AndAlso IO.File.Exists(m_appliedFilePath) Then
            fileToSave = m_appliedFilePath
        ElseIf Not String.IsNullOrEmpty(m_sourceFilePath) AndAlso IO.File.Exists(m_sourceFilePath) Then
            fileToSave = m_sourceFilePath
        Else
            MsgBox("No file to save. Load a source file first.", MsgBoxStyle.Information, "No File")
            Return
        End If

        ' Use the output folder, else the source folder
        Dim targetFolder As String = m_outputFolder
        ' Falls back from the output folder to the source file's folder, and from there to a fixed
        ' folder created on demand; if that creation fails, the save is abandoned.
        If String.IsNullOrEmpty(targetFolder) OrElse Not IO.Directory.Exists(targetFolder) Then
            targetFolder = IO.Path.GetDirectoryName(m_sourceFilePath)
        End If
        If Not IO.Directory.Exists(targetFolder) Then
            ' Fallback to a standard folder if source folder is also unavailable
            targetFolder = "C:\My Music"
            If Not IO.Directory.Exists(targetFolder) Then
                Try
                    IO.Directory.CreateDirectory(targetFolder)
                Catch ex As Exception
                    MsgBox("Output folder does not exist and fallback 'C:\My Music' could not be created.", MsgBoxStyle.Critical, "Error")
                    Return
                End Try
            End If
        End If

        ' The output name is the source's base name plus the extension that EncodeOptions reports
        ' for the chosen format.
        Dim baseName As String = IO.Path.GetFileNameWithoutExtension(m_sourceFilePath)
        Dim ext As String = EncodeOptions.FromGlobals().Ext
        Dim targetPath As String = IO.Path.Combine(targetFolder, baseName & ext)

        ' An existing target needs a Yes, and No is the default button. The message is worded
        ' differently when the target resolves to the source file itself, for example when an MP3
        ' source is saved as MP3 into its own folder.
        If IO.File.Exists(targetPath) Then
            Dim msg As String
            If String.Equals(IO.Path.GetFullPath(targetPath), IO.Path.GetFullPath(m_sourceFilePath), StringComparison.OrdinalIgnoreCase) Then
                msg = "Output file will overwrite the source file:" & vbCrLf & vbCrLf & IO.Path.GetFileName(targetPath) & vbCrLf & vbCrLf & "Continue?"
            Else
                msg = "The file '" & IO.Path.GetFileName(targetPath) & "' already exists in the output folder." & vbCrLf & vbCrLf & "Do you want to overwrite it?"
            End If
            If MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirm Overwrite") <> MsgBoxResult.Yes Then Return
        End If

        ' Duration passed to the encoder: the preview's length when the applied file is saved,
        ' since a tempo change makes it differ from the source; otherwise the source's length. It
        ' is read before the players are unloaded below.
        Dim effectiveDurationMs As Double = If(fileToSave = m_appliedFilePath AndAlso m_playerPreview.DurationMs > 0, m_playerPreview.DurationMs, m_player.DurationMs)

        ' Release locks before encoding to allow the encoder to read the files
        m_player.UnloadFile()
        m_playerPreview.UnloadFile()

        btnPlay.Text = "▶ Play"
        btnPlayPreview.Text = "▶ Play"

        ' Apply, Save, Browse, file open, batch processing and source playback are disabled until
        ' the completion handler restores them; the preview play buttons are left as they are.
        btnSave.Enabled = False
        btnApply.Enabled = False
        btnBrowse.Enabled = False

        mnuFileOpen.Enabled = False
        mnuToolsBatchProcessing.Enabled = False

        btnPlay.Enabled = False
        btnStop.Enabled = False

        ' Cleared before the run. Save shows no Cancel button, but FormClosing can still request
        ' cancellation through CancelAsync.
        m_cancelRequested = False
        pbSaveProgress.Value = 0
        pbSaveProgress.Text1 = ""
        pbSaveProgress.Text2 = ""
        pbSaveProgress.Text3 = "Saving 0%"
        pbSaveProgress.Visible = True
        pbSaveProgress.BringToFront()

        Dim worker As New ComponentModel.BackgroundWorker With {
            .WorkerReportsProgress = True,
            .WorkerSupportsCancellation = True
        }
        m_activeWorker = worker

        ' A fresh snapshot of the output globals; the applied tempo ratio and key shift are added
        ' only when the applied file is saved.
        Dim opts = EncodeOptions.FromGlobals()
        If fileToSave = m_appliedFilePath Then
            opts.TempoRatio = m_appliedTempoRatio
            opts.KeyShift = m_appliedKeyShift
        End If
        ' Locals captured by the DoWork lambda. tags and info are written on the worker thread and
        ' read only in the completion handler, after the worker has finished.
        Dim sourcePath = m_sourceFilePath
        Dim dstPath = targetPath
        Dim tags As String = ""
        Dim info As String = ""

        AddHandler worker.DoWork,
            Sub(s, args)
                Try
                    worker.ReportProgress(0)
                    ' Progress and the cancellation poll are passed as delegates bound to this
                    ' worker; CancelAsync from FormClosing makes the poll return True.
                    Dim res = AudioProcessor.EncodeFile(
                        fileToSave, sourcePath, dstPath, opts,
                        True,
                        effectiveDurationMs,
                        Sub(pct) worker.ReportProgress(pct),
                        Function() worker.CancellationPending)
                    ' On success, Result is the target path; on failure it is the encoder's error
                    ' text, which the completion handler recognises because no such file exists.
                    If res.Ok Then
                        tags = res.Warning
                        info = res.Info
                        args.Result = dstPath
                    Else
                        args.Result = res.ErrorText
                    End If
                Catch ex As Exception
                    args.Result = "Error: " & ex.Message
                End Try
            End Sub
        AddHandler worker.ProgressChanged,
            Sub(s, args)
                pbSaveProgress.Value = args.ProgressPercentage
                pbSaveProgress.Text3 = "Saving " & args.ProgressPercentage.ToString() & "%"
            End Sub
        AddHandler worker.RunWorkerCompleted,
            Sub(sender2, args)
                ' Restores the controls disabled before the run, on every outcome.
                btnSave.Enabled = True
                btnApply.Enabled = True
                btnBrowse.Enabled = True

                mnuFileOpen.Enabled = True
                btnPlay.Enabled = True
                btnStop.Enabled = True
                mnuToolsBatchProcessing.Enabled = True

                pbSaveProgress.Visible = False
                pbSaveProgress.Text3 = Nothing

                ' Same ownership check as in Apply, so a deferred close finds no busy worker.
                If m_activeWorker Is worker Then
                    m_activeWorker = Nothing
                End If

                ' During a deferred close, the result is not reported and the players are not
                ' reloaded; CloseWhenStopped closes the form next.
                If m_closePending Then
                    worker.Dispose()
                    Return
                End If

                Dim result As String = If(args.Result IsNot Nothing, args.Result.ToString(), "Unknown error")
                Dim isOverwrite As Boolean = False
                ' Overwrite detection compares full paths; if normalising a path throws, the save
                ' is treated as an ordinary one.
                Try
                    If IO.File.Exists(result) AndAlso String.Equals(IO.Path.GetFullPath(result), IO.Path.GetFullPath(m_sourceFilePath), StringComparison.OrdinalIgnoreCase) Then
                        isOverwrite = True
                    End If
                Catch
                End Try

                ' When EncodeFile returns a warning, it is logged under 'Tags:' and the success
                ' message is shown as a warning.
                If IO.File.Exists(result) Then
                    LogMessage("Saved: " & result)
                    If tags <> "" Then LogMessage("Tags: " & tags)
                    If info <> "" Then LogMessage("Note: " & info)
                    MsgBox("File saved!" & vbCrLf & result & If(tags <> "", vbCrLf & vbCrLf & "Note: " & tags, ""), If(tags <> "", MsgBoxStyle.Exclamation, MsgBoxStyle.Information), "Done")

                    ' After the source has been overwritten, transforms are reset and the new file
                    ' is reloaded as the source, which also deletes the applied file. Otherwise
                    ' the players unloaded before encoding get their previous files back.
                    If isOverwrite Then
                        ResetTransforms()
                        LoadSourceFile(result)
                    Else
                        m_player.LoadFile(m_sourceFilePath)
                        If Not String.IsNullOrEmpty(m_appliedFilePath) AndAlso IO.File.Exists(m_appliedFilePath) Then
                            m_playerPreview.LoadFile(m_appliedFilePath)
                        End If
                    End If
                Else
                    ' On failure both players are reloaded as well, so playback works again.
                    LogMessage("Save failed: " & result)
                    MsgBox("Save failed: " & result, MsgBoxStyle.Critical, "Error")
                    m_player.LoadFile(m_sourceFilePath)
                    If Not String.IsNullOrEmpty(m_appliedFilePath) AndAlso IO.File.Exists(m_appliedFilePath) Then
                        m_playerPreview.LoadFile(m_appliedFilePath)
                    End If
                End If
                worker.Dispose()
            End Sub
        AddHandler worker.RunWorkerCompleted, AddressOf CloseWhenStopped

        worker.RunWorkerAsync()
    End Sub

    Private Sub LogMessage(msg As String)
        ' Only the latest message stays visible, prefixed with the local time in 24-hour format.
        tsslStatus.Text = DateTime.Now.ToString("HH:mm:ss") & "  " & msg
    End Sub

    Private Function FormatTime(ms As Double) As String
        ' Rounds to tenths of a second first and then splits off minutes: 65430 ms gives 65.4 s,
        ' shown as '1:05.4', and 59960 ms rounds to 60.0, shown as '1:00.0'.
        Dim totalSecs As Double = Math.Round(ms / 1000, 1, MidpointRounding.AwayFromZero)
        Dim minutes As Integer = CInt(Math.Floor(totalSecs / 60))
        Dim secs As Double = totalSecs - (minutes * 60)
        Return $"{minutes}:{secs:00.0}"
    End Function

    Private Sub CleanupTemp(path As String)
        Try
            If IO.File.Exists(path) Then
                ' A 100 ms pause comes before the delete; any failure is swallowed, and the file
                ' then stays on disk.
                Threading.Thread.Sleep(100)
                IO.File.Delete(path)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CleanupAppliedFile()
        ' Does nothing when no applied file is recorded. Otherwise the preview player is unloaded
        ' before the delete so it no longer holds the file, and then the path, ratio and shift
        ' return to neutral.
        If Not String.IsNullOrEmpty(m_appliedFilePath) Then
            m_playerPreview.UnloadFile()
            CleanupTemp(m_appliedFilePath)
            m_appliedFilePath = ""
            m_appliedTempoRatio = 1.0
            m_appliedKeyShift = 0.0
        End If
    End Sub

    ' ---------------------------------------------------------------
    '  Settings persistence
    ' ---------------------------------------------------------------
    Private Sub LoadSettings()
        ' Paths are validated before the folders are taken over.
        Dim s = AppSettings.Load()
        s.ValidatePaths()

        m_sourceFolder = s.SourceFolder
        m_outputFolder = s.OutputFolder
        modCommon.g_outputFormatType = s.OutputFormat
        modCommon.g_outputMp3Bitrate = s.Mp3Bitrate
        modCommon.g_outputMp3Channels = s.Mp3Channels
        modCommon.g_outputMp3VbrQuality = s.Mp3VbrQuality
        modCommon.g_outputAacBitrate = s.AacBitrate
        modCommon.g_outputOpusBitrate = s.OpusBitrate
        modCommon.g_outputVorbisQuality = s.VorbisQuality
        modCommon.g_outputFlacLevel = s.FlacLevel

        ' An empty stored output folder leaves the label as designed and lets the first loaded
        ' file supply the folder.
        If Not String.IsNullOrEmpty(m_outputFolder) Then
            lblOutputFolder.Text = m_outputFolder
        End If

        ' The summary is built from the globals that were just restored, so it must come after the
        ' assignments above.
        lblCurrentFormat.Text = EncodeOptions.FromGlobals().Summary
    End Sub

    Private Sub SaveSettings()
        ' Only folders and output-format options are persisted; transform settings are not saved.
        Dim s As New AppSettings With {
            .SourceFolder = m_sourceFolder,
            .OutputFolder = m_outputFolder,
            .OutputFormat = modCommon.g_outputFormatType,
            .Mp3Bitrate = modCommon.g_outputMp3Bitrate,
            .Mp3Channels = modCommon.g_outputMp3Channels,
            .Mp3VbrQuality = modCommon.g_outputMp3VbrQuality,
            .AacBitrate = modCommon.g_outputAacBitrate,
            .OpusBitrate = modCommon.g_outputOpusBitrate,
            .VorbisQuality = modCommon.g_outputVorbisQuality,
            .FlacLevel = modCommon.g_outputFlacLevel
        }
        s.Save()
    End Sub

End Class
