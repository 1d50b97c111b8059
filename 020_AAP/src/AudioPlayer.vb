Imports System.Globalization
Imports System.IO

''' <summary>
''' Plays one loaded file for the source or preview panel. The sound device is the host's, so no
''' sound comes out here: the position follows the clock over the file's real length (read with
''' ffprobe), and PositionChanged and PlaybackStopped are raised from a timer thread, not the UI
''' thread.
''' </summary>
Public Class AudioPlayer
    Implements IDisposable

    Public Event PositionChanged(sender As Object, positionMs As Double, durationMs As Double)
    Public Event PlaybackStopped(sender As Object)

    Private Const TICK_MS As Integer = 100

    Private ReadOnly m_lock As New Object()
    Private ReadOnly m_clock As New Diagnostics.Stopwatch()
    Private m_timer As Threading.Timer
    Private m_filePath As String = ""
    Private m_durationMs As Double = 0
    ' The position when the clock was last started; the clock's time is added while playing.
    Private m_startMs As Double = 0

    Public ReadOnly Property DurationMs As Double
        Get
            Return m_durationMs
        End Get
    End Property

    Public ReadOnly Property IsPlaying As Boolean
        Get
            Return m_clock.IsRunning
        End Get
    End Property

    ''' <summary>
    ''' Opens a file for playback, replacing the loaded one. Throws when the file is missing or its
    ''' length cannot be read.
    ''' </summary>
    Public Sub LoadFile(filePath As String)
        UnloadFile()
        If Not File.Exists(filePath) Then Throw New FileNotFoundException("Audio file not found.", filePath)
        Dim length As Double = ProbeDurationMs(filePath)
        If length <= 0 Then Throw New InvalidDataException("The length of " & Path.GetFileName(filePath) & " could not be read.")
        SyncLock m_lock
            m_filePath = filePath
            m_durationMs = length
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stops and lets go of the loaded file.
    ''' </summary>
    Public Sub UnloadFile()
        StopPlayback()
        SyncLock m_lock
            m_filePath = ""
            m_durationMs = 0
        End SyncLock
    End Sub

    Public Sub Play()
        SyncLock m_lock
            If m_durationMs <= 0 OrElse m_clock.IsRunning Then Return
            ' A finished file starts again from the top.
            If m_startMs >= m_durationMs Then m_startMs = 0
            m_clock.Restart()
            If m_timer Is Nothing Then m_timer = New Threading.Timer(AddressOf Tick, Nothing, TICK_MS, TICK_MS)
        End SyncLock
    End Sub

    Public Sub Pause()
        SyncLock m_lock
            m_startMs = PositionMs()
            m_clock.Reset()
            StopTimer()
        End SyncLock
    End Sub

    Public Sub StopPlayback()
        SyncLock m_lock
            m_clock.Reset()
            m_startMs = 0
            StopTimer()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Moves to a position, clamped to the file; playback goes on from there.
    ''' </summary>
    Public Sub Seek(positionMs As Double)
        SyncLock m_lock
            m_startMs = Math.Max(0, Math.Min(m_durationMs, positionMs))
            If m_clock.IsRunning Then m_clock.Restart()
        End SyncLock
    End Sub

    Private Function PositionMs() As Double
        Return Math.Min(m_durationMs, m_startMs + m_clock.Elapsed.TotalMilliseconds)
    End Function

    Private Sub StopTimer()
        If m_timer IsNot Nothing Then
            m_timer.Dispose()
            m_timer = Nothing
        End If
    End Sub

    Private Sub Tick(state As Object)
        Dim position, length As Double
        Dim finished As Boolean
        SyncLock m_lock
            If Not m_clock.IsRunning Then Return
            position = PositionMs()
            length = m_durationMs
            finished = position >= length
            If finished Then
                m_clock.Reset()
                m_startMs = 0
                StopTimer()
            End If
        End SyncLock
        RaiseEvent PositionChanged(Me, position, length)
        If finished Then RaiseEvent PlaybackStopped(Me)
    End Sub

    ''' <summary>
    ''' The file's length in ms from ffprobe, or 0 when it cannot be read.
    ''' </summary>
    Private Shared Function ProbeDurationMs(filePath As String) As Double
        Dim ffprobe As String = FfmpegToolPath("ffprobe.exe")
        If Not File.Exists(ffprobe) Then Return 0
        Dim psi As New ProcessStartInfo(ffprobe,
            "-v error -show_entries format=duration -of default=noprint_wrappers=1:nokey=1 """ & filePath & """") With {
            .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim outputTask = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(10000) Then
                Try : p.Kill() : Catch : End Try
                Return 0
            End If
            Dim seconds As Double
            If Double.TryParse(outputTask.Result.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, seconds) Then Return seconds * 1000
        End Using
        Return 0
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        UnloadFile()
    End Sub

End Class
