' Wraps an HTTP fetch in background-thread steps while keeping the Windows Forms UI responsive.
' DoThread runs one Do* worker at a time and pumps UI messages until that worker sets ThreadDone.
' The workers must run in order: DoGetRequest fills mRequest, DoGetResponse fills mResponse, then
' DoDownload writes to mFile or DoDownloadToString fills mData. Each worker records a failure in
' LastError instead of throwing, so callers test Exists or Check after the response step.
Imports System.Net

Partial Public Class MyWebClient
    Private mURL As String   'url to download or get from
    Private mFile As String ' for downloading stuff
    Private mRequest As HttpWebRequest = Nothing
    Private mResponse As HttpWebResponse = Nothing
    Private fThread As System.Threading.Thread = Nothing
    Private ThreadDone As Boolean = True
    Private DownloadOK As Boolean = True
    Private mData As String = Nothing

    ''' <summary>
    ''' Holds the message from whichever step failed most recently; successful steps do not clear
    ''' it.
    ''' </summary>
    Public LastError As String = Nothing

    ''' <summary>
    ''' Both Log overloads report by throwing, so any call aborts the caller unless something
    ''' catches it.
    ''' </summary>
    Public Sub Log(ByVal message As String)
        Throw New Exception(message)
    End Sub
    Public Sub Log(ByVal message As String, ByVal e As Exception)
        Log(message & vbNewLine & e.Message)
    End Sub

    Public Function Exists() As Boolean
        If Response Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub New(ByVal url As String, ByVal file As String)
        mURL = url
        mFile = file
    End Sub

    Public Sub New(ByVal url As String)
        mURL = url
        mFile = Nothing
    End Sub
    Private Sub DoGetRequest()
        Try
            mRequest = DirectCast(WebRequest.Create(mURL), HttpWebRequest)
        Catch ex As Exception
            mRequest = Nothing
            LastError = "Error getting request " & mURL & vbCrLf & ex.Message
        Finally
            ' Set in Finally so DoThread's wait loop ends even when the step fails.
            ThreadDone = True
        End Try
    End Sub
    Public Function Check() As String ' checks if URL exists, returns exception msg or nothing
        If Response Is Nothing Then
            Return LastError
        Else
            Return Nothing
        End If
    End Function
    Private Sub DoGetResponse()
        Try
            ' If DoGetRequest failed, mRequest is Nothing and this throws; the Catch turns that
            ' into a Nothing response and a LastError entry.
            mResponse = DirectCast(mRequest.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            mResponse = Nothing
            LastError = "Error getting response " & mURL & vbCrLf & ex.Message
        Finally
            ThreadDone = True
        End Try

    End Sub
    Public ReadOnly Property LastModified As Date
        Get
            Return Response.LastModified
        End Get
    End Property

    ''' <summary>
    ''' ThreadDone doubles as a busy flag. DoEvents can re-enter this method from a UI event while a
    ''' worker is still running, and that second call throws instead of starting a parallel worker.
    ''' The loop polls every 150 ms and ends only when the worker's Finally block sets ThreadDone.
    ''' </summary>
    Private Sub DoThread(ByRef method As Threading.ThreadStart)
        If Not ThreadDone Then
            Throw New Exception("Strange OSN multithreading issue")
        End If
        ThreadDone = False
        fThread = New System.Threading.Thread(method)
        fThread.IsBackground = True
        fThread.Start()
        System.Windows.Forms.Application.DoEvents()
        While Not ThreadDone
            System.Threading.Thread.Sleep(150)
            System.Windows.Forms.Application.DoEvents()
        End While

    End Sub
    Private Sub DoDownload() ' handle downloading from an internet file.
        Dim rStream As IO.Stream = Nothing
        Dim oStream As IO.FileStream = Nothing
        Try
            rStream = mResponse.GetResponseStream()
            ' FileMode.Create overwrites any existing file at mFile.
            oStream = New IO.FileStream(mFile, IO.FileMode.Create, IO.FileAccess.Write)

            ' The array has 1025 elements, but each Read asks for at most 1024 bytes; the loop
            ' ends when Read returns 0 at the end of the stream.
            Dim buffer(1024) As Byte
            Dim length As Integer
            length = rStream.Read(buffer, 0, 1024)
            While length > 0
                oStream.Write(buffer, 0, length)
                length = rStream.Read(buffer, 0, 1024)
            End While

            rStream.Close()
            oStream.Flush()
            oStream.Close()
            oStream.Dispose()

        Catch ex As Exception
            DownloadOK = False
            LastError = "Error downloading " & mURL & vbCrLf & ex.Message
        Finally
            ' Releases the streams when an exception skipped the closes above.
            If oStream IsNot Nothing Then oStream.Dispose()
            If rStream IsNot Nothing Then rStream.Close()
            ThreadDone = True
        End Try
    End Sub
    Private Sub DoDownloadToString() ' read the response into memory as a string
        Try
            ' mData is "" while reading and Nothing after a failure, so callers can tell an empty
            ' body from an error.
            mData = ""
            Dim rStream As IO.Stream = mResponse.GetResponseStream()
            Dim ms As New IO.MemoryStream()

            Dim buffer(1024) As Byte
            Dim length As Integer
            length = rStream.Read(buffer, 0, 1024)
            While length > 0
                ms.Write(buffer, 0, length)
                length = rStream.Read(buffer, 0, 1024)
            End While
            ' Decoding the whole body at once keeps intact any UTF-8 character that straddles two
            ' 1024-byte chunks.
            mData = System.Text.Encoding.UTF8.GetString(ms.ToArray())

            rStream.Close()

        Catch ex As Exception
            mData = Nothing
            LastError = "Error downloading " & mURL & vbCrLf & ex.Message
        Finally
            ThreadDone = True
        End Try
    End Sub
End Class
