' Batch conversion form. It collects audio files into the ListView by drag-and-drop (single files
' or whole folder trees) or through a file dialog, probing each one with ffprobe for its format
' and duration. It then converts the pending ones on a BackgroundWorker. The ListView items carry
' the data: subitem 3 holds the duration text, subitem 4 the full path and subitem 5 the status.
' Before the worker starts, btnProcess_Click copies paths and durations into a queue; the worker
' sends each status string back through ReportProgress, and ProgressChanged writes it into the
' item on the UI thread. m_activeWorker and m_closePending let both the Process button and closing
' the form cancel a running batch.
Imports System.ComponentModel
Imports System.IO

Public Class frmBatch

    ' Batch processing panel: build the file list (drag & drop files and
    ' folders, or "Add Files"), configure the output folder, show the output
    ' format (a summary of the current encoding options) and convert
    ' everything in the background.

    Private ReadOnly VALID_EXTENSIONS As String() = {".mp3", ".wav", ".flac", ".aac", ".m4a", ".ogg", ".opus", ".wma"}
    ''' <summary>
    ''' An empty string means each output is written next to its own source file (see ConvertOne).
    ''' </summary>
    Private m_outputFolder As String = ""
    '
    ' the BackgroundWorker running the current batch, Nothing when idle;
    ' the processing is cancelled and awaited before closing the form
    Private m_activeWorker As BackgroundWorker
    ''' <summary>
    ''' Set by FormClosing when the user closes the form during a batch; RunWorkerCompleted then
    ''' closes the form instead of showing the summary.
    ''' </summary>
    Private m_closePending As Boolean

    Private Sub frmBatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Without AllowDrop the DragEnter and DragDrop handlers below are never raised.
        AllowDrop = True

    End Sub

    Private Sub frmBatch_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

        ' batch conversion needs no options dialog of its own: the format
        ' is just a summary of the current encoding options
        lblFormat.Text = EncodeOptions.FromGlobals.Summary

    End Sub

    Private Sub frmBatch_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter

        ' While a batch runs the list is locked, so drops are refused; otherwise only file-list
        ' data (files or folders) is accepted.
        If IsRunning() Then
            e.Effect = DragDropEffects.None
        Else
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If

    End Sub

    Private Sub frmBatch_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop

        ' Checked again because the batch state can change between DragEnter and the drop itself.
        If IsRunning() Then Exit Sub

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            Dim files() As String
            ' The result of GetData is converted implicitly to String(); each entry can be either
            ' a file or a folder.
            files = e.Data.GetData(DataFormats.FileDrop)
            For Each fullPath In files
                ProcessDroppedPath(fullPath)
            Next

        End If

    End Sub

    Private Sub ProcessDroppedPath(path As String)

        ' A path that is neither an existing file nor an existing folder is ignored without a
        ' message.
        If File.Exists(path) Then
            ' simple file drop
            AddFileIfValid(path)
        ElseIf Directory.Exists(path) Then
            ' traverse directory tree recursively (avoiding reparse
            ' points such as symlinks, which could loop or redirect)
            Dim skipped As New List(Of String)
            ' An explicit stack replaces recursion, so a deep tree cannot overflow the call stack;
            ' folders are visited depth-first.
            Dim stack As New Stack(Of String)
            stack.Push(path)
            While stack.Count > 0
                Dim dir = stack.Pop()
                Try
                    For Each filePath In Directory.GetFiles(dir)
                        AddFileIfValid(filePath)
                    Next
                    For Each subDir In Directory.GetDirectories(dir)
                        ' Subfolders that are reparse points are never pushed, but the dropped
                        ' root folder itself is not checked.
                        If (New DirectoryInfo(subDir).Attributes And FileAttributes.ReparsePoint) = 0 Then
                            stack.Push(subDir)
                        End If
                    Next
                Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IOException OrElse TypeOf ex Is Security.SecurityException
                    skipped.Add(dir & ": " & ex.Message)
                End Try
            End While
            If skipped.Count > 0 Then
                ' At most 10 folders are listed; for example, with 14 skipped folders the first 10
                ' appear, followed by "...".
                MsgBox("These folders could not be read and were skipped:" & vbCrLf & String.Join(vbCrLf, skipped.GetRange(0, Math.Min(10, skipped.Count))) & If(skipped.Count > 10, vbCrLf & "...", ""), MsgBoxStyle.Exclamation, "Batch Processing")
            End If
        End If

    End Sub
    ' add a file to the list (if it has a valid extension and is not a duplicate),
    ' compute some info and add it to the ListView
    Private Sub AddFileIfValid(filePath As String)
        ' Lowercasing lets ".MP3" match ".mp3".
        Dim fileExt = Path.GetExtension(filePath).ToLowerInvariant()
        If Array.IndexOf(VALID_EXTENSIONS, fileExt) >= 0 Then
            ' check if file already exists
            For Each item As ListViewItem In lvwFiles.Items
                ' Duplicates are found by a case-insensitive comparison of the full path in
                ' subitem 4. The scan is linear, so adding many files costs time that grows
                ' quadratically with the list.
                If String.Equals(item.SubItems(4).Text, filePath, StringComparison.OrdinalIgnoreCase) Then
                    Return
                End If
            Next

            Dim format_str = "Unknown"
            Dim duration_str = ""
            ' If ffprobe is missing, fails or times out, the defaults stay: "Unknown" format and a
            ' blank duration.
            AnalyzeFile(filePath, format_str, duration_str)

            ' add file to ListView
            Dim item1 As New ListViewItem(Path.GetFileNameWithoutExtension(filePath))
            ' Columns are name, type, format, duration, path and status; indices 3, 4 and 5 are
            ' relied on elsewhere. The type is shown without its dot, e.g. "FLAC".
            item1.SubItems.Add(fileExt.TrimStart(".").ToUpper())
            item1.SubItems.Add(format_str)
            item1.SubItems.Add(duration_str)
            item1.SubItems.Add(filePath)
            item1.SubItems.Add("Ready")
            lvwFiles.Items.Add(item1)
        End If
    End Sub
    ' Analyze audio file using ffprobe (if available), get format and duration
    Private Sub AnalyzeFile(filePath As String, ByRef formatStr As String, ByRef durationStr As String)
        ' Probing is optional: without ffprobe at that path the file is still added.
        Dim ffprobePath = modCommon.FfmpegToolPath("ffprobe.exe")
        If File.Exists(ffprobePath) Then
            Try
                ' With nokey=1 ffprobe prints bare values one per line. The parsing below reads
                ' them by position: 0 codec, 1 sample rate, 2 channels, 3 duration, 4 bit rate.
                Dim psi As New ProcessStartInfo(ffprobePath, $"-v error -select_streams a:0 -show_entries stream=codec_name,sample_rate,channels,bit_rate,duration -of default=noprint_wrappers=1:nokey=1 ""{filePath}""")
                psi.WindowStyle = ProcessWindowStyle.Hidden
                psi.CreateNoWindow = True
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True
                Using proc = Process.Start(psi)
                    ' read the output asynchronously so a large output cannot
                    ' block the calling (UI) thread, and kill ffprobe if it
                    ' hangs on a damaged file
                    Dim outputTask = proc.StandardOutput.ReadToEndAsync()
                    ' Waits at most 10 seconds. On timeout the process is killed and the Exit Sub
                    ' leaves both outputs at their defaults.
                    If Not proc.WaitForExit(10000) Then
                        Try
                            proc.Kill()
                        Catch
                        End Try
                        Exit Sub
                    End If
                    ' Result blocks until the asynchronous read has finished.
                    Dim output As String = outputTask.Result
                    If proc.ExitCode = 0 AndAlso Not String.IsNullOrWhiteSpace(output) Then
                        ' parse complete output from ffprobe
                        Dim parts = output.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        If parts.Length >= 3 Then
                            ' extract format (codec name), sample rate, channels, bitrate (if available), duration (if available)
                            Dim codec = parts(0).ToUpper()
                            Dim sampleRate = parts(1)
                            ' "1" becomes "Mono", "2" becomes "Stereo", and for example "6"
                            ' becomes "6 Channels".
                            Dim channels = If(parts(2) = "1", "Mono", If(parts(2) = "2", "Stereo", parts(2) & " Channels"))
                            Dim bitrate = ""
                            If parts.Length >= 5 AndAlso parts(4) <> "N/A" Then
                                Dim bitrate_value As Integer
                                If Integer.TryParse(parts(4), bitrate_value) Then
                                    ' Integer division truncates, e.g. 320000 gives 320 and 128999
                                    ' gives 128.
                                    Dim bitrate_kbps As Integer = bitrate_value \ 1000 ' convert from bps to kbps and round down
                                    bitrate = bitrate_kbps.ToString() & " kbps "
                                End If
                            End If
                            ' Produces, for example, "MP3 320 kbps (Stereo)", or "FLAC (Stereo)"
                            ' when no bit rate was usable.
                            formatStr = $"{codec} {bitrate}({channels})"
                            ' parse duration if available
                            If parts.Length >= 4 AndAlso parts(3) <> "N/A" Then
                                Dim durationValueSeconds As Double
                                ' The invariant culture makes "215.300000" parse with a dot as the
                                ' decimal separator on any system locale.
                                If Double.TryParse(parts(3), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, durationValueSeconds) Then
                                    Dim ts = TimeSpan.FromSeconds(durationValueSeconds)
                                    ' For example, 3725.4 s gives "1:02:05" and 215.3 s gives
                                    ' "3:35"; seconds are truncated, not rounded.
                                    If ts.Hours > 0 Then
                                        durationStr = Math.Floor(ts.TotalHours).ToString() & ":" & ts.ToString("mm\:ss")
                                    Else
                                        durationStr = ts.ToString("m\:ss")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End Using
            Catch
                ' ignore errors, continue with the file as Unknown format and unknown duration
            End Try
        End If
    End Sub
    Private Sub btnOutputBrowse_Click(sender As Object, e As EventArgs) Handles btnOutputBrowse.Click

        Dim folderDialog As New FolderGenieNS.FolderGenie
        folderDialog.Title = "Select Output Folder"
        If Not String.IsNullOrEmpty(m_outputFolder) Then
            folderDialog.RootFolder = m_outputFolder
        End If
        ' Only OK updates the folder; cancelling keeps the previous choice, including the empty
        ' "next to source" setting.
        If DirectCast(folderDialog, CommonDialog).ShowDialog() = DialogResult.OK Then
            m_outputFolder = folderDialog.SelectedFolder
            lblOutputFolder.Text = m_outputFolder
        End If

    End Sub
    Private Sub btnAddFiles_Click(sender As Object, e As EventArgs) Handles btnAddFiles.Click

        Using openFileDialog = New OpenFileDialog()
            openFileDialog.Title = "Add Files"
            openFileDialog.Multiselect = True
            ' Gives "*.mp3;*.wav;..." and is used both in the filter's label and as its pattern.
            Dim filterOptions = String.Join(";", Array.ConvertAll(VALID_EXTENSIONS, Function(x) "*" & x))
            openFileDialog.Filter = "Audio files (" & filterOptions & ")|" & filterOptions & "|All files (*.*)|*.*"
            If openFileDialog.ShowDialog(Me) = DialogResult.OK Then
                ' Each file is probed synchronously (up to 10 s per file), so the wait cursor
                ' covers the whole loop and Finally restores it.
                Cursor = Cursors.WaitCursor
                Try
                    For Each filePath In openFileDialog.FileNames
                        AddFileIfValid(filePath)
                    Next
                Finally
                    Cursor = Cursors.Default
                End Try
            End If
        End Using

    End Sub
    ' Batch process conversion

    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click

        If lvwFiles.Items.Count = 0 Then
            MsgBox("No files to process.", MsgBoxStyle.Information, "Batch Processing")
            Exit Sub
        End If

        ' a second click during processing cancels the conversion
        If m_activeWorker IsNot Nothing AndAlso m_activeWorker.IsBusy Then
            m_activeWorker.CancelAsync()
            btnProcess.Text = "Cancelling..."
            btnProcess.Enabled = False
            Exit Sub
        End If

        ' files already converted successfully are not going to be
        ' converted again
        Dim items As New List(Of ListViewItem)
        For Each it As ListViewItem In lvwFiles.Items
            ' Both "Done:" and "Done (" statuses are skipped, so errors, skipped files and
            ' cancelled files are tried again on the next run.
            If Not it.SubItems(5).Text.StartsWith("Done") Then items.Add(it)
        Next
        ' When every file is already done, nothing happens and no message is shown.
        If items.Count = 0 Then Exit Sub
        '
        ' queue = list item, file path and expected duration in milliseconds
        Dim queue As New List(Of Tuple(Of ListViewItem, String, Double))
        For Each it As ListViewItem In items
            ' Everything the worker needs is read from the controls here, on the UI thread. The
            ' duration text is turned back into milliseconds, e.g. "3:35" gives 215000.
            queue.Add(Tuple.Create(it, it.SubItems(4).Text, DurationTextToMs(it.SubItems(3).Text)))
        Next
        ' The options, overwrite flag and folder are captured now, so changing them during the run
        ' does not affect this batch.
        Dim opts = EncodeOptions.FromGlobals()
        Dim allowOverwrite As Boolean = chkOverwrite.Checked
        Dim outputFolder As String = m_outputFolder
        ' Covers every list item, including done ones, so all their paths are protected as
        ' sources, not only the queued files.
        Dim filePaths As New List(Of String)
        For Each itm As ListViewItem In lvwFiles.Items
            filePaths.Add(itm.SubItems(4).Text)
        Next
        '
        ' run in background
        btnProcess.Text = "Cancel"
        btnOutputBrowse.Enabled = False
        btnAddFiles.Enabled = False
        chkOverwrite.Enabled = False
        lvwFiles.Enabled = False
        ' Val1 and Val2 hold the completed count and the total; Value holds the percentage
        ' computed in ProgressChanged.
        pbBatchProgress.Value = 0
        pbBatchProgress.Val1 = 0
        pbBatchProgress.Val2 = items.Count
        pbBatchProgress.Text1 = "0/" & items.Count.ToString()
        pbBatchProgress.Text2 = ""
        pbBatchProgress.Text3 = "Processing..."
        '
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        m_activeWorker = worker
        ' counters: converted, converted with warnings, skipped, failed
        Dim counts(3) As Integer
        AddHandler worker.DoWork,
            Sub(s, args)
                ' guard the sources, and the outputs already picked for
                ' this batch, against being chosen as targets
                Dim sourcePaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                ' A second guard keyed by AudioProcessor.FileIdentity instead of by path text;
                ' files for which it returns Nothing are left out.
                Dim sourceIds As New HashSet(Of String)
                For Each f In filePaths
                    Try
                        ' A path that GetFullPath rejects is left out of the path guard only.
                        sourcePaths.Add(Path.GetFullPath(f))
                    Catch
                    End Try
                    Dim id = AudioProcessor.FileIdentity(f)
                    If id IsNot Nothing Then sourceIds.Add(id)
                Next
                Dim outputPaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Dim completed As Integer = 0
                For Each q In queue
                    ' Cancellation is checked between files here, and during a file through the
                    ' callback that ConvertOne passes to EncodeFile.
                    If worker.CancellationPending Then
                        args.Cancel = True
                        Exit Sub
                    End If
                    Dim it As ListViewItem = q.Item1
                    ' The first argument carries the number of completed files, not a percentage;
                    ' ProgressChanged reads it that way.
                    worker.ReportProgress(completed, New Object() {it, "Processing..."})
                    Dim status As String
                    Try
                        status = ConvertOne(q.Item2, q.Item3, opts, outputFolder, allowOverwrite, sourcePaths, sourceIds, outputPaths, worker, completed, it, counts)
                    Catch ex As Exception
                        ' An unexpected exception counts as a failure for this file only, and the
                        ' batch goes on with the next one.
                        counts(3) += 1
                        status = "Error: " & ex.Message
                    End Try
                    ' A cancelled file is counted in no counter and does not advance the completed
                    ' count.
                    If status = "Cancelled" Then
                        worker.ReportProgress(completed, New Object() {it, "Cancelled: not changed"})
                        args.Cancel = True
                        Exit Sub
                    End If
                    completed += 1
                    worker.ReportProgress(completed, New Object() {it, status})
                Next
            End Sub
        AddHandler worker.ProgressChanged,
            Sub(s, args)
                If args.UserState IsNot Nothing Then
                    Dim state = CType(args.UserState, Object())
                    ' UserState is {item, status}; the status goes into column 5 here on the UI
                    ' thread.
                    CType(state(0), ListViewItem).SubItems(5).Text = CType(state(1), String)
                End If
                pbBatchProgress.Val1 = args.ProgressPercentage
                pbBatchProgress.Text1 = args.ProgressPercentage.ToString() & "/" & items.Count.ToString()
                ' For example, 3 of 8 files gives 37.5, which CInt rounds to 38.
                pbBatchProgress.Value = CInt(CDbl(args.ProgressPercentage) / items.Count * 100)
            End Sub
        AddHandler worker.RunWorkerCompleted,
            Sub(s, e2)
                ResetUI()
                ' A close was requested during the batch: the worker is released so IsRunning
                ' turns false, and Close is posted to run after this handler returns.
                If m_closePending Then
                    worker.Dispose()
                    m_activeWorker = Nothing
                    BeginInvoke(New MethodInvoker(AddressOf Close))
                    Exit Sub
                End If
                ' counts(1) is a subset of counts(0), so it is reported as a note rather than as a
                ' separate total.
                Dim summary = String.Format("{0} converted, {1} skipped, {2} failed.", counts(0), counts(2), counts(3)) & If(counts(1) > 0, String.Format(" {0} of the converted files did not get all their tags.", counts(1)), "")
                ' Error is set only by an exception that escapes DoWork outside the per-file Try.
                If e2.Error IsNot Nothing Then
                    MsgBox("Batch processing stopped: " & e2.Error.Message & vbCrLf & summary, MsgBoxStyle.Exclamation, "Batch Processing")
                ElseIf e2.Cancelled Then
                    MsgBox("Batch processing was cancelled." & vbCrLf & summary, MsgBoxStyle.Information, "Cancelled")
                Else
                    MsgBox("Batch processing completed." & vbCrLf & summary, MsgBoxStyle.Information, "Done")
                End If
                worker.Dispose()
                m_activeWorker = Nothing
            End Sub
        worker.RunWorkerAsync()

    End Sub
    ' Convert one audio file; returns the status string. Updates counts(): 0 converted, 1 converted with warnings, 2 skipped, 3 failed
    Private Shared Function ConvertOne(sourcePath As String, durationMs As Double, opts As EncodeOptions, outputFolder As String, allowOverwrite As Boolean, sourcePaths As HashSet(Of String), sourceIds As HashSet(Of String), outputPaths As HashSet(Of String), worker As BackgroundWorker, completed As Integer, item As ListViewItem, counts() As Integer) As String
    
      ' Runs on the worker thread; all state comes in as arguments, and the item is touched only
      ' through ReportProgress.
      If Not File.Exists(sourcePath) Then
          counts(3) += 1
          Return "Error: file not found"
      End If
      ' For example, C:\a\song.flac with opts.Ext ".mp3" and no folder set gives C:\a\song.mp3.
      Dim outFolder As String = If(String.IsNullOrEmpty(outputFolder), Path.GetDirectoryName(sourcePath), outputFolder)
      Dim baseName As String = Path.GetFileNameWithoutExtension(sourcePath)
      Dim out_file As String = Path.GetFullPath(Path.Combine(outFolder, baseName & opts.Ext))
      If Not allowOverwrite Then
          Dim index As Integer = 1
          ' If song.mp3 exists, or was already chosen in this batch, or is a source, "song
          ' (1).mp3" is tried, then "song (2).mp3", and so on.
          While File.Exists(out_file) OrElse outputPaths.Contains(out_file) OrElse sourcePaths.Contains(out_file)
              out_file = Path.GetFullPath(Path.Combine(outFolder, $"{baseName} ({index}){opts.Ext}"))
              index += 1
          End While
      End If
      ' never write onto a file of this batch (source or already chosen
      ' output), never repeat an output of this batch
      Dim existingId = If(File.Exists(out_file), AudioProcessor.FileIdentity(out_file), Nothing)
      If sourcePaths.Contains(out_file) OrElse (existingId IsNot Nothing AndAlso sourceIds.Contains(existingId)) Then
          counts(2) += 1
          Return "Skipped: it would overwrite a file of this batch; choose another output folder"
      End If
      ' Add returns False when the path is already taken, e.g. song.flac and song.wav both mapping
      ' to song.mp3 with overwrite on.
      If Not outputPaths.Add(out_file) Then
          counts(2) += 1
          Return "Skipped: another file of this batch already converts to " & Path.GetFileName(out_file)
      End If

      ' Progress is reported only when the percentage changes, which limits the number of messages
      ' sent to the UI thread.
      Dim lastPct = -1
      Dim res = AudioProcessor.EncodeFile(sourcePath, sourcePath, out_file, opts, allowOverwrite, durationMs,
          Sub(pct)
              If pct <> lastPct Then
                  lastPct = pct
                  worker.ReportProgress(completed, New Object() {item, "Processing " & pct & "%"})
              End If
          End Sub,
          Function() worker.CancellationPending)

      ' A cancelled conversion increments no counter; the caller stops the batch.
      If res.Cancelled Then Return "Cancelled"
      If Not res.Ok Then
          counts(3) += 1
          Return "Error: " & res.ErrorText
      End If
      counts(0) += 1
      ' A warning counts both as converted and in counts(1).
      If res.Warning <> "" Then
          counts(1) += 1
          Return "Done (" & res.Warning & ")"
      End If
      Return "Done: " & Path.GetFileName(out_file) & If(res.Info <> "", " (" & res.Info & ")", "")
    End Function
    ''' <summary>
    ''' Reverses AnalyzeFile's format: "1:02:05" gives ((1×60)+2)×60+5 = 3725 s, i.e. 3725000 ms.
    ''' Blank text, or any part that is not an integer, gives 0.
    ''' </summary>
    Private Shared Function DurationTextToMs(text As String) As Double
        If String.IsNullOrWhiteSpace(text) Then Return 0
        Dim parts = text.Trim().Split(":"c)
        Dim seconds As Double = 0
        For Each part In parts
            Dim value As Integer
            If Not Integer.TryParse(part, value) Then Return 0
            seconds = seconds * 60 + value
        Next
        Return seconds * 1000
    End Function

    Private Function IsRunning() As Boolean
        Return m_activeWorker IsNot Nothing AndAlso m_activeWorker.IsBusy
    End Function
    '
    ' prevent closing the window while a batch is running; the processing
    ' is cancelled and the window closes with the batch (the progress bar
    ' shows "Stopping..." while waiting)
    Private Sub frmBatch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The close is refused while a batch runs; further close requests while one is pending
        ' change nothing more.
        If IsRunning() Then
            e.Cancel = True
            If Not m_closePending Then
                m_closePending = True
                m_activeWorker.CancelAsync()
                btnProcess.Enabled = False
                pbBatchProgress.Text3 = "Stopping..."
            End If
        End If
    End Sub
    '
    ' restore the UI once a batch is over
    Private Sub ResetUI()
        ' Called from RunWorkerCompleted on the UI thread, whatever the outcome of the batch.
        btnProcess.Text = "Start Processing"
        btnProcess.Enabled = True
        btnOutputBrowse.Enabled = True
        btnAddFiles.Enabled = True
        chkOverwrite.Enabled = True
        lvwFiles.Enabled = True
        pbBatchProgress.Text3 = "Ready"
    End Sub

End Class
