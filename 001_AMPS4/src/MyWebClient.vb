' Fetches one URL over HTTP and returns the body either as a file or as a string. The request is
' built lazily on first access to Request; it is a POST if SetPost or SetPostXML was called before
' then, otherwise a GET. Response is also lazy. Each network step runs on a background thread
' through DoThread, which pumps the Windows Forms message loop while it waits. Worker failures are
' stored in LastError, while the public Log methods throw an exception. After Download or
' DownloadString the cached request and response are cleared, so the next access starts a new
' request.
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Object
Imports System.Security.Cryptography
Imports System.Threading

Namespace AMPS4
Public Class MyWebClient


    Private mURL As String
    Private mFile As String
    Private mRequest As System.Net.HttpWebRequest = Nothing
    Private mResponse As System.Net.HttpWebResponse = Nothing
    ''' <summary>
    ''' Raises an exception carrying the message instead of recording it, so any caller that reaches
    ''' Log leaves through that exception.
    ''' </summary>
    Public Sub Log(ByVal message As String)
        ' Here's where the real
        ' log-writing would take place.
        Throw New System.Exception(message)
    End Sub
    ''' <summary>
    ''' Appends the exception's message after a line break and throws in the same way.
    ''' </summary>
    Public Sub Log(ByVal message As String, ByVal e As Exception)
        ' Here's where the real
        ' log-writing would take place.
        Log(message + vbCrLf + e.Message)
    End Sub

    ''' <summary>
    ''' Reading Response here can create the request and fetch the response, so calling Exists
    ''' performs the network call.
    ''' </summary>
    Public Function Exists() As Boolean
        If Response Is Nothing Then
            Exists = False
        Else
            Exists = True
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
    Public ReadOnly Property Request() As HttpWebRequest
        Get
            ' The request is cached and built only once per request/response cycle.
            If mRequest Is Nothing Then
                If mURL Is Nothing Then
                    Log("Request attempted without url ")
                    mRequest = Nothing
                    Request = Nothing
                    Exit Property
                End If
                ' Blocks until DoGetRequest finishes; on failure mRequest stays Nothing and
                ' LastError holds the reason.
                DoThread(AddressOf DoGetRequest)

            End If
            Request = mRequest
        End Get
    End Property
    Private Sub DoGetRequest()
        Try
            mRequest = WebRequest.Create(mURL)
            ' A body that starts with "<" is wrapped in a Request element and leaves ContentType
            ' unset; any other body is sent as form data. For example, SetPost("a","1") then
            ' SetPost("b","2") sends "a=1&b=2".
            If Not mPost Is Nothing Then
                mRequest.Method = "POST"
                Dim body As String = mPost
                If body.StartsWith("<") Then body = "<Request>" & body & "</Request>" Else mRequest.ContentType = "application/x-www-form-urlencoded"
                ' The body is encoded with code page 1252, and ContentLength is set before the
                ' request stream is opened, as HttpWebRequest requires.
                Dim mData() As Byte = Encoding.GetEncoding(1252).GetBytes(body)
                mRequest.ContentLength = mData.Length
                Using requestStream As Stream = mRequest.GetRequestStream
                    requestStream.Write(mData, 0, mData.Length)
                End Using
            End If
        Catch ex As Exception
            mRequest = Nothing
            LastError = "Error getting request " & mURL & vbCrLf & ex.Message
        Finally
            ' Setting ThreadDone in Finally ends DoThread's wait loop even when the worker fails.
            ThreadDone = True
        End Try
    End Sub
    ''' <summary>
    ''' Returns LastError when no response could be obtained, and Nothing otherwise.
    ''' </summary>
    Public Function Check() As String
        If Response Is Nothing Then
            Check = LastError
        Else
            Check = Nothing
        End If
    End Function
    Private ReadOnly Property Response() As HttpWebResponse
        Get
            If Request Is Nothing Then
                mResponse = Nothing
                Response = Nothing
                Exit Property
            End If

            If mResponse Is Nothing Then
                DoThread(AddressOf DoGetResponse)

            End If

            Response = mResponse
        End Get
    End Property
    Private Sub DoGetResponse()
        Try
            mResponse = mRequest.GetResponse()
        Catch ex As Exception
            mResponse = Nothing
            LastError = "Error getting response " & mURL & vbCrLf & ex.Message
        Finally
            ThreadDone = True
        End Try
    End Sub
    Public ReadOnly Property LastModified() As Date
        Get
            If Response Is Nothing Then Log("Bad Request for " & mURL)
            LastModified = Response.LastModified

        End Get
    End Property
    ''' <summary>
    ''' Both fields are shared between the worker thread and the waiting thread; ThreadDone starts
    ''' True so the first DoThread passes its guard.
    ''' </summary>
    Dim fThread As System.Threading.Thread = Nothing
    Dim ThreadDone As Boolean = True
    ''' <summary>
    ''' Throws if a previous step is still running, which a re-entrant call from DoEvents would
    ''' trigger. Otherwise it starts a background thread and polls ThreadDone every 150 ms, pumping
    ''' messages while it waits.
    ''' </summary>
    Private Sub DoThread(ByRef method As ThreadStart)
        If Not ThreadDone Then Throw New Exception("Strange multithreading issue")
        ThreadDone = False
        fThread = New System.Threading.Thread(method)
        fThread.IsBackground = True
        fThread.Start()
        Application.DoEvents()

        While Not ThreadDone
            System.Threading.Thread.Sleep(150)
            Application.DoEvents()
        End While
    End Sub


    Public Function Download(ByVal _file As String) As Boolean
        mFile = _file
        Return Download()
    End Function
    Dim DownloadOK As Boolean = True
    Public Function Download() As Boolean
        If mFile Is Nothing Then
            Log("Download attempted without destination file " & mURL)
            Exit Function
        End If

        If Response Is Nothing Then
            Log("Bad Request for " & mURL)
            Exit Function
        End If
        DoThread(AddressOf DoDownload)
        ' DownloadOK is set by DoDownload; only after a successful copy is the file's last-write
        ' time set to the server's Last-Modified value.
        If DownloadOK Then
            ' Redefine the timestamp
            Dim fil As New FileInfo(mFile)
            fil.LastWriteTime = Response.LastModified
        End If
        ' Clearing both caches forces a fresh request next time; the Last-Modified value has
        ' already been read above.
        mResponse = Nothing
        mRequest = Nothing
        Return DownloadOK
    End Function
    Dim mData As String = Nothing
    Public LastError As String = Nothing
    Public Function DownloadString() As String
        If Response Is Nothing Then
            Log("Bad Request for " & mURL)
            Return Nothing
        End If
        DoThread(AddressOf DoDownloadToString)
        mResponse = Nothing
        mRequest = Nothing
        ' A Nothing result means the worker failed, and Log then throws with the stored error or a
        ' generic message.
        If mData Is Nothing Then
            Log(If(LastError, "Error downloading " & mURL))
        End If
        Return mData
    End Function

    Private Sub DoDownload()
        Try
            ' The response stream is copied into the stream that SafeWriteFile hands to the
            ' callback.
            SafeWriteFile(mFile, Sub(sout)
                                     Using responseStream As Stream = mResponse.GetResponseStream
                                         responseStream.CopyTo(sout)
                                     End Using
                                 End Sub, False)
            DownloadOK = True
        Catch ex As Exception
            DownloadOK = False
            LastError = "Error downloading " & mURL & vbCrLf & ex.Message
            Publics.Log(LastError, LogLevels.Severe)
        Finally
            ThreadDone = True
        End Try
    End Sub
    Private Sub DoDownloadToString()
        Try
            Using responseStream As Stream = mResponse.GetResponseStream
                ' The body is decoded as UTF-8 whatever charset the server declares.
                Using reader As New StreamReader(responseStream, System.Text.Encoding.UTF8)
                    mData = reader.ReadToEnd
                End Using
            End Using

        Catch ex As Exception
            mData = Nothing
            LastError = "Error downloading " & mURL & vbCrLf & ex.Message
        Finally
            ThreadDone = True
        End Try
    End Sub
    Dim mPost As String = Nothing
    ''' <summary>
    ''' Appends Name=Value exactly as given, joining pairs with "&amp;".
    ''' </summary>
    Public Sub SetPost(ByVal Name As String, ByVal Value As String)
        If mPost Is Nothing Then
            mPost = ""
        Else
            mPost = mPost & "&"
        End If
        mPost = mPost & Name & "=" & Value
    End Sub
    ''' <summary>
    ''' Appends &lt;Name&gt;Value&lt;/Name&gt;. The leading "&lt;" makes DoGetRequest wrap the body,
    ''' so SetPostXML("id","5") sends "&lt;Request&gt;&lt;id&gt;5&lt;/id&gt;&lt;/Request&gt;".
    ''' </summary>
    Public Sub SetPostXML(ByVal Name As String, ByVal Value As String)
        If mPost Is Nothing Then
            mPost = ""
        End If
        mPost = mPost & "<" & Name & ">" & Value & "</" & Name & ">"
    End Sub

End Class
End Namespace
