' Lends out wrapper objects, each holding its own OleDbCommand on one shared Jet connection to an
' .mdb file whose path is built from settings. MakeNew takes the oldest wrapper from Pool or
' creates one, then records it in Outstanding by ID together with a stack trace of the caller.
' Release closes any reader, clears the command and returns the wrapper to Pool. A Mutex guards
' both collections. The static helpers borrow a wrapper, run a single statement and release it in
' Finally, and the update helpers retry when the error message contains "locked". Opening the
' shared connection also passes its connection string to BackgroundWriter.
Imports System.Data.OleDb

Namespace AMPS4
Public Class PooledConnection
    Private command As OleDbCommand = Nothing
    Private reader As OleDbDataReader = Nothing
    ''' <summary>
    ''' These are 1-based VB Collections, so Pool(1) is the wrapper released earliest.
    ''' </summary>
    Private Shared Pool As New Collection
    Private Shared Outstanding As New Collection
    Private Shared nextID As Integer = 1
    Private ID As Integer
    ''' <summary>
    ''' Captured each time the wrapper is checked out; together with Outstanding it shows where
    ''' wrappers were taken that are not yet released.
    ''' </summary>
    Private st As Diagnostics.StackTrace = Nothing
    Private Shared DBConn1 As OleDbConnection = Nothing
    Private Shared mutex As New Threading.Mutex
    Private Sub OpenDatabase()
        Dim myDatabase As String = ""
        Dim DBFolder As String = ReadSetting("General", "RootPath", "C:\AMPS\")
        Dim DBName As String = iniLibrary.GetSetting("General/Database", "MyLibrary")
        ' The database file is RootPath followed by "database\4\", then the configured name and
        ' ".mdb".
        myDatabase = DBFolder & "database\4\" & DBName & ".mdb"
        ' The connection is opened once per process and reused by every later instance; the
        ' settings are read on every construction but used only the first time.
        If DBConn1 Is Nothing Then
            Dim conn As New OleDbConnection()
            conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & myDatabase & ";persist security info=False"
            conn.Open()
            DBConn1 = conn
            BackgroundWriter.Initialize(DBConn1.ConnectionString)
        End If
    End Sub
    ''' <summary>
    ''' Private constructor, so instances are created only by MakeNew under the mutex, which also
    ''' keeps nextID unique.
    ''' </summary>
    Private Sub New()
        OpenDatabase()
        command = DBConn1.CreateCommand()
        ID = nextID
        nextID = nextID + 1
    End Sub
    Public Shared Function MakeNew() As PooledConnection
        mutex.WaitOne()
        Dim PC As PooledConnection = Nothing
        Try
        If Pool.Count > 0 Then
            PC = CType(Pool(1), PooledConnection)
            Pool.Remove(1)
        Else
            PC = New PooledConnection
        End If
        PC.st = New Diagnostics.StackTrace()
        ' The ID string is the key, and IDs are unique, so Add cannot collide.
        Outstanding.Add(PC, PC.ID.ToString())
        Finally
            mutex.ReleaseMutex()
        End Try
        Return PC
    End Function
    Public Function GetCommand() As OleDbCommand
        Return command
    End Function
    Public Function GetReader(ByVal Sql As String) As OleDbDataReader
        command.CommandText = Sql
        reader = command.ExecuteReader()
        Return reader
    End Function
    Public Function GetReader(ByVal Sql As String, ByVal Value As Object, ByVal type As OleDbType) As OleDbDataReader
        command.CommandText = Sql
        command.Parameters.Add("@p1", type).Value = Value
        reader = command.ExecuteReader()
        Return reader
    End Function
    Public Shared Function ExecuteUpdate(ByVal sql As String) As Integer
        Dim c As Integer = 1
        Dim pc As PooledConnection = Nothing
        ' Makes up to 25 attempts, 200 ms apart, on "locked" errors; on the 25th attempt the
        ' filter is false and the exception propagates. Finally releases the wrapper each time, so
        ' every attempt borrows again.
        While c <= 25
            Try
                pc = PooledConnection.MakeNew()
                Dim cmd As OleDbCommand = pc.GetCommand()
                cmd.CommandText = sql
                Return cmd.ExecuteNonQuery()
            Catch ex As OleDbException When c < 25 AndAlso ex.Message.ToLower.Contains("locked")
                Threading.Thread.Sleep(200)
            Finally
                If Not pc Is Nothing Then
                    pc.Release()
                End If
            End Try
            c = c + 1
        End While
        Return 0
    End Function

    Public Shared Function ExecuteInteger(ByVal sql As String) As Integer
        Dim S As Object = ExecuteScaler(sql)
        ' Nothing becomes 0; any other value goes through VB's implicit conversion to Integer.
        If S Is Nothing Then Return 0
        Return S
    End Function
    Public Shared Function ExecuteScaler(ByVal sql As String) As Object
        Dim pc As PooledConnection = Nothing
        Try
            pc = PooledConnection.MakeNew()
            Dim cmd As OleDbCommand = pc.GetCommand()
            cmd.CommandText = sql
            Dim S As Object = cmd.ExecuteScalar()
            ' DBNull is detected by its type name, so both null and DBNull reach callers as
            ' Nothing.
            If S Is Nothing OrElse S.GetType.Name.Equals("DBNull") Then
                Return Nothing
            Else
                ExecuteScaler = S
            End If
        Finally
            If Not pc Is Nothing Then
                pc.Release()
            End If
        End Try
    End Function

    Public Shared Function ExecuteInteger(ByVal sql As String, ByVal Value As Object, ByVal type As OleDbType) As Integer
        Dim S As Object = ExecuteScaler(sql, Value, type)
        If S Is Nothing Then Return 0
        Return S
    End Function
    Public Shared Function ExecuteScaler(ByVal sql As String, ByVal Value As Object, ByVal type As OleDbType) As Object
        Dim pc As PooledConnection = Nothing
        Try
            pc = PooledConnection.MakeNew()
            Dim cmd As OleDbCommand = pc.GetCommand()
            cmd.CommandText = sql
            ' OleDb binds parameters by position, so the name only labels the single "?"
            ' placeholder.
            cmd.Parameters.Add("@p1", type).Value = Value
            Dim S As Object = cmd.ExecuteScalar()
            If S Is Nothing OrElse S.GetType.Name.Equals("DBNull") Then
                Return Nothing
            Else
                ExecuteScaler = S
            End If
        Finally
            If Not pc Is Nothing Then
                pc.Release()
            End If
        End Try
    End Function
    Public Shared Function ExecuteUpdate(ByVal sql As String, ByVal Value As Object, ByVal type As OleDbType) As Integer
        Dim c As Integer = 1
        Dim pc As PooledConnection = Nothing
        ' Makes up to five attempts, sleeping 50, 100, 200 and 400 ms between them; the match on
        ' "locked" here is case-sensitive.
        While c <= 5
            Try
                pc = PooledConnection.MakeNew()
                Dim cmd As OleDbCommand = pc.GetCommand()
                cmd.CommandText = sql
                cmd.Parameters.Add("@p1", type).Value = Value
                Return cmd.ExecuteNonQuery()
            Catch ex As OleDbException When c < 5 AndAlso ex.Message.Contains("locked")
                System.Threading.Thread.Sleep(50 * CInt(Math.Pow(2, c - 1)))
            Finally
                If Not pc Is Nothing Then
                    pc.Release()
                End If
            End Try
            c = c + 1
        End While
        Return 0
    End Function
    Public Shared ReadOnly Property ConnectionString() As String
        Get
            ' Borrowing and releasing a wrapper forces the shared connection to open.
            If DBConn1 Is Nothing Then MakeNew.Release()
            Return DBConn1.ConnectionString
        End Get
    End Property
    Public Function GetAdapter(ByVal SQL As String) As OleDbDataAdapter
        ' The adapter uses the shared connection directly, not this wrapper's command.
        Return New OleDbDataAdapter(SQL, DBConn1)
    End Function

    Public Sub Release()
        mutex.WaitOne()
        Try
            If Outstanding.Contains(ID.ToString) Then
                Outstanding.Remove(ID.ToString)
            End If
        Catch ex As Exception
        End Try
        If Not (reader Is Nothing) Then
            Try
                reader.Close()
            Catch
            End Try
            reader = Nothing
        End If
        ' The command is cleared because each parameterized call adds @p1 again, and the next
        ' borrower must start with no parameters.
        command.Parameters.Clear()
        command.CommandText = ""
        Pool.Add(Me)
        mutex.ReleaseMutex()
    End Sub
End Class
End Namespace
