' Runs database writes one after another on a background task, and lets callers wait until every
' queued write has finished. Enqueue adds a job and starts a single ProcessQueue worker only if
' none is running; _stateLock guards that decision and the worker's final empty check. _idle is
' reset while work is pending and set once the queue drains, and Flush, ExecuteOnConnection and
' Shutdown all wait on it. _lock serializes queued jobs and direct use of the shared connection.
' Initialize supplies the connection string that EnsureOpen reuses to rebuild the connection.
Imports System.Collections.Concurrent
Imports System.Data.OleDb
Imports System.Threading
Imports System.Threading.Tasks

Namespace AMPS4
Public Class BackgroundWriter
    ' A queued write whose attempt fails on a Jet/ACE file-lock conflict (a
    ' concurrent writer still holds the table) is retried a few times with a
    ' short back-off. If the retries are exhausted the write is dropped and
    ' counted as a lost write. Once MAX_FAILED_JOBS_BEFORE_NO_RETRY consecutive
    ' jobs have failed, later lock conflicts are no longer retried and the write
    ' is dropped at once, until a job succeeds again.
    '
    ' Backoff sequence ms.  Total worst-case delay per job is the sum.
    '   100 + 250 + 500 + 1000 = 1850 ms
    Private Const MAX_FAILED_JOBS_BEFORE_NO_RETRY As Integer = 3
    ''' <summary>
    ''' Kept so EnsureOpen can create a new connection if _conn is Nothing.
    ''' </summary>
    Private Shared _connString As String = Nothing
    Private Shared _conn As OleDbConnection = Nothing
    Private Shared _queue As New ConcurrentQueue(Of Action)
    ''' <summary>
    ''' Set to 1 while a ProcessQueue worker is active and changed only under _stateLock, so at most
    ''' one worker exists at a time.
    ''' </summary>
    Private Shared _running As Integer = 0
    Private Shared _stateLock As New Object
    Private Shared _lock As New Object
    ''' <summary>
    ''' Starts signaled, so a Flush before any Enqueue returns at once.
    ''' </summary>
    Private Shared _idle As New ManualResetEventSlim(True)
    ''' <summary>
    ''' The attempt index selects the delay, so four entries allow five attempts in all.
    ''' </summary>
    Private Shared ReadOnly RetryDelaysMs() As Integer = {100, 250, 500, 1000}
    ''' <summary>
    ''' Counts jobs dropped in a row and is reset by any success; once it reaches 3, lock conflicts
    ''' are dropped without retrying.
    ''' </summary>
    Private Shared _consecutiveFailedJobs As Integer = 0
    Private Shared _lostWrites As Integer = 0
    Public Shared Sub Initialize(connectionString As String)
        _connString = connectionString
        _conn = New OleDbConnection(connectionString)
        _conn.Open()
    End Sub
    Public Shared ReadOnly Property Connection As OleDbConnection
        Get
            Return _conn
        End Get
    End Property
    Public Shared Sub Enqueue(action As Action)
        Dim shouldStart As Boolean = False
        SyncLock _stateLock
            ' Reset happens before the enqueue and inside the lock, so a waiter cannot see idle
            ' while this action is still queued.
            _idle.Reset()
            _queue.Enqueue(action)
            If _running = 0 Then
                _running = 1
                shouldStart = True
            End If
        End SyncLock
        If shouldStart Then
            Task.Run(AddressOf ProcessQueue)
        End If
    End Sub
    Public Shared Sub Flush()
        _idle.Wait()
    End Sub
    ''' <summary>
    ''' Waits for the queue to drain, then holds _lock so the caller's action cannot interleave with
    ''' a queued job on the same connection.
    ''' </summary>
    Public Shared Sub ExecuteOnConnection(action As Action)
        _idle.Wait()
        SyncLock _lock
            EnsureOpen()
            action.Invoke()
        End SyncLock
    End Sub
    Public Shared Sub Shutdown()
        _idle.Wait()
        SyncLock _lock
            If _conn IsNot Nothing Then
                Try
                    _conn.Close()
                Catch ex As Exception
                    Log("BackgroundWriter: close at shutdown failed: " & ex.Message, LogLevels.Severe)
                End Try
            End If
        End SyncLock
    End Sub
    Private Shared Sub EnsureOpen()
        If _conn Is Nothing Then
            _conn = New OleDbConnection(_connString)
        End If
        If _conn.State <> ConnectionState.Open Then
            _conn.Open()
        End If
    End Sub
    Public Shared ReadOnly Property LostWrites As Integer
        Get
            Return Threading.Volatile.Read(_lostWrites)
        End Get
    End Property
    Private Shared Function IsLockConflict(ex As Exception) As Boolean
        ' A lock conflict is recognized only by the text "locked" in an OleDbException message,
        ' compared case-insensitively.
        Return TypeOf ex Is OleDbException AndAlso ex.Message.ToLower.Contains("locked")
    End Function
    Private Shared Sub RunWithRetry(job As Action)
        ' Runs for attempts 0 to 4 inclusive; on attempt 4 the retry test fails, so that attempt's
        ' failure is final.
        For attempt As Integer = 0 To RetryDelaysMs.Length
            Try
                EnsureOpen()
                job.Invoke()
                If attempt > 0 Then
                    Log("BackgroundWriter: queued write succeeded on retry " & attempt, LogLevels.Severe)
                End If
                _consecutiveFailedJobs = 0
                Return
            Catch ex As Exception
                ' Example: a lock conflict on attempt 0 with the counter at 0 sleeps 100 ms and
                ' tries again; a failure on attempt 4 is logged, counted as lost and ends the
                ' loop.
                Dim retrying As Boolean = (
                    attempt < RetryDelaysMs.Length _
                    AndAlso IsLockConflict(ex) _
                    AndAlso _consecutiveFailedJobs < MAX_FAILED_JOBS_BEFORE_NO_RETRY
                )
                If Not retrying Then
                    Log("BackgroundWriter: queued write failed" &
                        If(attempt > 0, " after " & attempt & " retries", "") &
                        " (change lost): " & ex.Message & vbCrLf & ex.StackTrace, LogLevels.Severe)
                    _consecutiveFailedJobs += 1
                    Threading.Interlocked.Increment(_lostWrites)
                Else
                    Thread.Sleep(RetryDelaysMs(attempt))
                End If
                ' The connection is reopened after every failed attempt, whether or not it will be
                ' retried; a failed reopen is only logged, and the next EnsureOpen tries again.
                Try
                    _conn.Close()
                    _conn.Open()
                Catch reconnect As Exception
                    Log("BackgroundWriter: reconnect failed: " & reconnect.Message, LogLevels.Severe)
                End Try
                If Not retrying Then Exit For
            End Try
        Next
    End Sub
    Private Shared Sub ProcessQueue()
        Do
            Dim action As Action = Nothing
            Do While _queue.TryDequeue(action)
                SyncLock _lock
                    RunWithRetry(action)
                End SyncLock
            Loop
            ' Rechecks under _stateLock because an Enqueue that arrives after the drain sees
            ' _running = 1 and starts no worker, so this loop must pick up that job.
            SyncLock _stateLock
                If _queue.IsEmpty Then
                    _running = 0
                    _idle.Set()
                    Exit Do
                End If
            End SyncLock
        Loop
    End Sub
End Class
End Namespace
