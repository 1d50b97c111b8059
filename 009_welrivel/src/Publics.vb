' Holds program-wide state and a file logger. Log writes timestamped UTF-8 lines to a file named
' by date in a fixed folder on drive C. It filters them by a level that GetLogLevel reads from a
' text file beside the logs, and keeps the file handle open between calls only after Debug
' messages. The other fields hold the group ID, the main form, song playback slots, a
' drag-and-drop mark and ID3 option flags.
Imports System.IO
Imports System.Text

Module Publics
    Public GroupID As Integer = 1   'Holds Group ID for working operations. Updated
    Public fMain As welrivel.frmMain = Nothing
    Public Enum LogLevels
        None
        Severe
        Warning
        Information
        Debug
    End Enum

    ''' <summary>
    ''' Joins the exception message and stack trace with a line break and passes them to the string
    ''' overload.
    ''' </summary>
    Public Sub Log(ByVal Ex As Exception, Optional ByVal _LogLevel As LogLevels = LogLevels.Severe)
        Log(Ex.Message & vbCrLf & Ex.StackTrace, _LogLevel)
    End Sub

    Private LogLevel As LogLevels = LogLevels.Severe
    Private bLogLevelRead As Boolean = False

    Dim LogFile As System.IO.FileInfo = Nothing
    Dim LogWriter As FileStream = Nothing
    Public Sub Log(ByVal message As String, Optional ByVal _LogLevel As LogLevels = LogLevels.Severe)
        ' A message is written only when its level number is at most the configured one; with
        ' LogLevel.txt holding 3 (Information), Warning (2) is written and Debug (4) is skipped.
        If _LogLevel <= GetLogLevel() Then
            Dim b() As Byte
            If LogFile Is Nothing Then
                If Not My.Computer.FileSystem.DirectoryExists("C:\AMPS\LOG\") Then
                    My.Computer.FileSystem.CreateDirectory("C:\AMPS\LOG")
                End If
                Dim logPath As New System.IO.DirectoryInfo("c:\AMPS\LOG\")
                ' The file name takes the date of the first logged message and keeps it for the
                ' rest of the run.
                LogFile = New IO.FileInfo("c:\AMPS\LOG\Player-" & Date.Now.ToString("yyyyMMdd") & ".log")
            End If

            If LogWriter Is Nothing Then
                LogWriter = LogFile.Open(IO.FileMode.Append, FileAccess.Write, FileShare.Read)
            End If

            Dim utf8 As New System.Text.UTF8Encoding(True)
            ' GetBytes adds no byte-order mark, so each appended line is plain UTF-8 text.
            b = utf8.GetBytes(Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " &
                                _LogLevel.ToString & " " & message & vbCrLf)
            LogWriter.Write(b, 0, b.Length)

            If _LogLevel < LogLevels.Debug Then ' Close writter on each message only in none debug mode.
                LogWriter.Close()
                LogWriter = Nothing
            End If
        End If

    End Sub

    Private Function GetLogLevel() As LogLevels
        ' A missing file or a line that fails Integer.Parse leaves the default Severe and is
        ' retried on the next call.
        If Not bLogLevelRead Then
            Try
                If IO.File.Exists("C:\AMPS\Log\LogLevel.txt") Then
                    Dim file As New System.IO.FileInfo("C:\AMPS\Log\LogLevel.txt")
                    Using filereader As StreamReader = file.OpenText()
                        LogLevel = CType(Integer.Parse(filereader.ReadLine()), LogLevels)
                    End Using
                    bLogLevelRead = True
                End If
            Catch ex As Exception
            End Try
        End If
        Return LogLevel
    End Function

    ''' <summary>
    ''' Array bound 2 gives three slots, indices 0 to 2.
    ''' </summary>
    Public SongPlaying(2) As SongPlayObject
    Public dtRedMark As Date = Date.Now 'This data is used with drag and drop to mark current position

    Public bID3Capture As Boolean = False
    Public bID3GetTitle As Boolean = False
    Public bID3GetType As Boolean = False
    Public bID3UseV1 As Boolean = False
    Public bID3Advanced As Boolean = False

    Function FormatLastPlayedDate(ByVal v As Object) As String
        Return ""
    End Function
    Function GetDate(ByVal v As Object) As Date
        Return Nothing
    End Function
End Module
