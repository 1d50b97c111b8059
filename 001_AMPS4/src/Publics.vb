' Keeps a local JSON-lines copy of a dance catalog for one language and refreshes it from a paged
' web API. Load chooses the path. A cache written within the last hour is read as is. An older
' cache whose header has a LastModified value is patched by an incremental request and then
' rewritten. In every other case, or when patching fails, FullDownload fetches every page and
' rewrites the file. Each file holds a header line followed by one JSON record per line, and the
' header's LastModified becomes the startDate of the next incremental request.
Imports System.IO
Imports TalsaLio


Namespace AMPS4

#Region "General Classes"
    ''' <summary>
    ''' Header line of a cache file; readers recognize it only because its text contains the quoted
    ''' "_type" and "header" tokens, so _type must stay "header" when written.
    ''' </summary>
    Public Class JsonlHeader
        Public Property _type As String
        Public Property RowCount As Integer
        Public Property LastModified As String
        Public Property Version As String
    End Class

    ''' <summary>
    ''' Status is a display string that tells which of Load's paths produced the records.
    ''' </summary>
    Public Class CatalogLoadResult
        Public Property Records As List(Of frmDanceKey.CatalogRecord)
        Public Property Header As JsonlHeader
        Public Property Status As String
    End Class

    Public Class CatalogFileResult
        Public Property Records As List(Of frmDanceKey.CatalogRecord)
        Public Property Header As JsonlHeader
    End Class
    Public Class JsonlCatalogService
        Private Const BaseApiUrl As String = "https://dancecatalog.example/api/v2/dancecatalog"
        Private Const CacheDir As String = "C:\AMPS\xml\fenrano\remote"
        ''' <summary>
        ''' FullDownload divides RowCount by the literal 1000.0 to count pages, so that divisor and
        ''' this value are kept equal.
        ''' </summary>
        Private Const PageSize As Integer = 1000
        ''' <summary>
        ''' Compared against the cache file's local last-write time, not against the header's
        ''' LastModified.
        ''' </summary>
        Private Const CacheFreshnessMinutes As Integer = 60

        Private ReadOnly _lang As String
        Private ReadOnly _cacheFilePath As String

        Public Sub New(lang As String)
            _lang = lang
            ' Any language other than "en" uses the he2en file, while the raw lang value is still
            ' sent to the API as is.
            Dim cacheFileName = If(lang = "en", "en2he.jsonl", "he2en.jsonl")
            _cacheFilePath = Path.Combine(CacheDir, cacheFileName)
        End Sub

        Public ReadOnly Property CacheFilePath As String
            Get
                Return _cacheFilePath
            End Get
        End Property

        ''' <summary>
        ''' forceIncrementalSync skips the one-hour freshness check and goes straight to an
        ''' incremental sync when the cache allows it. onProgress may be Nothing, and every callback
        ''' is guarded.
        ''' </summary>
        Public Function Load(Optional forceIncrementalSync As Boolean = False, Optional onProgress As Action(Of String) = Nothing) As CatalogLoadResult
            ' Created up front because both ReadCache and FullDownload's WriteToFile use this
            ' folder.
            If Not Directory.Exists(CacheDir) Then Directory.CreateDirectory(CacheDir)
            Try
                If System.IO.File.Exists(_cacheFilePath) Then
                    Dim fi As New System.IO.FileInfo(_cacheFilePath)
                    If Not forceIncrementalSync Then
                        ' For example, a file written 59 minutes ago is served from cache, while
                        ' one written 60 minutes ago falls through to the sync path.
                        Dim age = DateTime.Now - fi.LastWriteTime
                        If age.TotalMinutes < CacheFreshnessMinutes Then
                            If onProgress IsNot Nothing Then onProgress("Loading Catalog - Fresh Data")
                            Dim cached = ReadCache()
                            ' ReadCache returns Nothing only after it has deleted a file it could
                            ' not parse, so a fresh file that is damaged still leads to a full
                            ' download.
                            If cached Is Nothing Then
                                If onProgress IsNot Nothing Then onProgress("Loading Catalog - Full Download")
                                Dim fresh = FullDownload(onProgress)
                                Return New CatalogLoadResult With {
                                    .Records = fresh.Records,
                                    .Header = fresh.Header,
                                    .Status = "Catalog Ready (Fresh Download)"
                                }
                            End If
                            Return New CatalogLoadResult With {
                                .Records = cached.Records,
                                .Header = cached.Header,
                                .Status = "Catalog Ready (Local Cache)"}
                        End If
                    End If
                    ' An incremental sync needs a non-empty LastModified to use as startDate. A
                    ' file without a header, or one that was deleted as damaged, goes to a full
                    ' download instead.
                    Dim existingData = ReadCache()
                    If existingData IsNot Nothing AndAlso existingData.Header IsNot Nothing AndAlso Not String.IsNullOrEmpty(existingData.Header.LastModified) Then
                        If onProgress IsNot Nothing Then onProgress("Updating Catalog")
                        ' TryIncrementalSync changes these Records and Header objects in place, so
                        ' writing them here saves the merged result.
                        If TryIncrementalSync(existingData.Records, existingData.Header, onProgress) Then
                            WriteToFile(_cacheFilePath, existingData.Records, existingData.Header)
                            Return New CatalogLoadResult With {
                                .Records = existingData.Records,
                                .Header = existingData.Header,
                                .Status = "Catalog Ready (Updated)"}
                        End If
                    End If
                    If onProgress IsNot Nothing Then onProgress("Loading Catalog - Full Download")
                    Dim full = FullDownload(onProgress)
                    Return New CatalogLoadResult With {
                        .Records = full.Records,
                        .Header = full.Header,
                        .Status = "Catalog Ready (Fresh Download)"}
                End If
                If onProgress IsNot Nothing Then onProgress("Loading Catalog - Initial Download")
                Dim first = FullDownload(onProgress)
                Return New CatalogLoadResult With {
                    .Records = first.Records,
                    .Header = first.Header,
                    .Status = "Catalog Ready (Fresh Download)"}
            Catch ex As Net.WebException
                ' Only a WebException gets this fallback. TryIncrementalSync handles its own
                ' errors, and other exception types, including an IOException rethrown by
                ' ReadCache, propagate. If the cache also proves unreadable, the original network
                ' error is rethrown.
                If System.IO.File.Exists(_cacheFilePath) Then
                    If onProgress IsNot Nothing Then onProgress("Network error, loading from local cache...")
                    Dim cached = ReadCache()
                    If cached Is Nothing Then Throw
                    Return New CatalogLoadResult With {
                        .Records = cached.Records,
                        .Header = cached.Header,
                        .Status = "Catalog Ready (Offline mode)"}
                Else
                    Throw
                End If
            End Try
        End Function

        ''' <summary>
        ''' Requests pages by startRow, so page n starts at (n-1)*PageSize+1. totalPages comes from
        ''' the first header seen. For example, RowCount 2500 gives ceiling(2.5) = 3 pages starting
        ''' at rows 1, 1001 and 2001. With no header, the loop stops after page 1.
        ''' </summary>
        Private Function FullDownload(onProgress As Action(Of String)) As CatalogFileResult
            Dim records As New List(Of frmDanceKey.CatalogRecord)
            Dim header As JsonlHeader = Nothing
            Dim currentPage = 1
            Dim totalPages = 1
            ' Taken before the first request, so rows changed while pages are still downloading
            ' fall after this timestamp and are picked up by the next incremental sync.
            Dim syncStart = DateTime.UtcNow
            Do
                Dim startRow = (currentPage - 1) * PageSize + 1
                Dim url = $"{BaseApiUrl}?lang={_lang}&startRow={startRow}&count={PageSize}"
                If onProgress IsNot Nothing Then
                    onProgress(If(totalPages > 1, $"Downloading page {currentPage} of {totalPages}...", $"Downloading page {currentPage}..."))
                End If
                Dim text = DownloadString(url)
                ' Splits on LF only; a trailing CR on each line is removed by the Trim below.
                Dim lines = text.Split(New Char() {vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
                For Each ln In lines
                    Dim trimmed = ln.Trim()
                    If String.IsNullOrEmpty(trimmed) Then Continue For
                    ' Detection is by substring, so any line whose text contains both quoted
                    ' tokens is taken as a header rather than a record.
                    If trimmed.Contains("""_type""") AndAlso trimmed.Contains("""header""") Then
                        Dim h = DeserializeJson(Of JsonlHeader)(trimmed)
                        ' Only the first page's header is kept, which fixes totalPages for the
                        ' whole loop.
                        If h IsNot Nothing AndAlso header Is Nothing Then
                            header = h
                            totalPages = CInt(Math.Ceiling(header.RowCount / 1000.0))
                        End If
                    Else
                        Dim obj = DeserializeJson(Of frmDanceKey.CatalogRecord)(trimmed)
                        If obj IsNot Nothing Then records.Add(obj)
                    End If
                Next
                If header Is Nothing OrElse currentPage >= totalPages Then Exit Do
                currentPage += 1
            Loop
            If header IsNot Nothing Then
                ' The count and timestamp are replaced with the rows actually received and this
                ' machine's UTC time from before the first page; that timestamp becomes the next
                ' incremental sync's startDate.
                header.RowCount = records.Count
                header.LastModified = syncStart.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", System.Globalization.CultureInfo.InvariantCulture)
            End If
            ' The file is written even when no header arrived; in that case WriteToFile creates
            ' one stamped with the current UTC time.
            WriteToFile(_cacheFilePath, records, header)
            If onProgress IsNot Nothing Then onProgress($"Downloaded {records.Count} records.")
            Return New CatalogFileResult With {.Records = records, .Header = header}
        End Function

        ''' <summary>
        ''' Fetches only the rows changed since the stored LastModified and merges them by
        ''' BuildRecordKey. Matching entries are replaced at their position and unknown ones are
        ''' appended. Rows absent from the response are left as they are. Any exception returns
        ''' False, which leads Load to a full download.
        ''' </summary>
        Private Function TryIncrementalSync(existingRecords As List(Of frmDanceKey.CatalogRecord), existingHeader As JsonlHeader, onProgress As Action(Of String)) As Boolean
            Try
                Dim url = $"{BaseApiUrl}?lang={_lang}&startDate={Uri.EscapeDataString(existingHeader.LastModified)}"
                If onProgress IsNot Nothing Then onProgress("Checking for updates...")
                Dim syncStart = DateTime.UtcNow
                Dim text = DownloadString(url)
                Dim lines = text.Split(New Char() {vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
                Dim updatedRecords As New List(Of frmDanceKey.CatalogRecord)
                Dim newHeader As JsonlHeader = Nothing
                For Each ln In lines
                    Dim trimmed = ln.Trim()
                    If String.IsNullOrEmpty(trimmed) Then Continue For
                    If trimmed.Contains("""_type""") AndAlso trimmed.Contains("""header""") Then
                        newHeader = DeserializeJson(Of JsonlHeader)(trimmed)
                    Else
                        Dim obj = DeserializeJson(Of frmDanceKey.CatalogRecord)(trimmed)
                        If obj IsNot Nothing Then updatedRecords.Add(obj)
                    End If
                Next
                If updatedRecords.Count = 0 Then
                    If onProgress IsNot Nothing Then onProgress("No updates found.")
                    ' Touching the file restarts the one-hour freshness window; the header's
                    ' startDate is left unchanged.
                    System.IO.File.SetLastWriteTime(_cacheFilePath, DateTime.Now)
                    Return True
                End If
                ' If two existing records share a key, the later index wins, so an update replaces
                ' only that one.
                Dim lookup As New Dictionary(Of String, Integer)
                For i = 0 To existingRecords.Count - 1
                    Dim key = BuildRecordKey(existingRecords(i))
                    lookup(key) = i
                Next
                Dim updatedCount = 0, newCount = 0
                For Each rec In updatedRecords
                    Dim key = BuildRecordKey(rec)
                    If lookup.ContainsKey(key) Then
                        existingRecords(lookup(key)) = rec
                        updatedCount += 1
                    Else
                        existingRecords.Add(rec)
                        newCount += 1
                    End If
                Next
                ' RowCount is recomputed from the merged list rather than taken from the server.
                existingHeader.RowCount = existingRecords.Count
                ' The server's LastModified is preferred; otherwise this machine's UTC time from
                ' before the request is used.
                If newHeader IsNot Nothing AndAlso Not String.IsNullOrEmpty(newHeader.LastModified) Then
                    existingHeader.LastModified = newHeader.LastModified
                Else
                    existingHeader.LastModified = syncStart.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", System.Globalization.CultureInfo.InvariantCulture)
                End If
                If onProgress IsNot Nothing Then onProgress($"Synced {updatedCount} updated, {newCount} new records.")
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' An IOException, such as a locked file, is rethrown unchanged. Any other failure, such as
        ''' unparsable JSON, deletes the file and returns Nothing so that Load downloads it again.
        ''' </summary>
        Private Function ReadCache() As CatalogFileResult
            Try
                Return ReadFromFile(_cacheFilePath)
            Catch ex As IOException
                Throw
            Catch ex As Exception
                ' Something else – maybe file is corrupt. Let's nuke-n-run,
                ' and pretend that it's not even there.
                Publics.Log("Catalog cache " & _cacheFilePath & " is damaged; downloading it again (" & ex.Message & ")", Publics.LogLevels.Severe)
                Try
                    System.IO.File.Delete(_cacheFilePath)
                Catch
                End Try
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Blank lines are skipped, and lines that deserialize to Nothing are dropped. If several
        ''' header lines are present, the last one wins; if there is none, Header is Nothing.
        ''' </summary>
        Public Shared Function ReadFromFile(ByVal filePath As String) As CatalogFileResult
            Dim records As New List(Of frmDanceKey.CatalogRecord)
            Dim header As JsonlHeader = Nothing
            For Each ln As String In System.IO.File.ReadLines(filePath)
                Dim trimmed = ln.Trim()
                If String.IsNullOrEmpty(trimmed) Then Continue For
                If trimmed.Contains("""_type""") AndAlso trimmed.Contains("""header""") Then
                    header = DeserializeJson(Of JsonlHeader)(trimmed)
                Else
                    Dim obj = DeserializeJson(Of frmDanceKey.CatalogRecord)(trimmed)
                    If obj IsNot Nothing Then records.Add(obj)
                End If
            Next
            Return New CatalogFileResult With {.Records = records, .Header = header}
        End Function

        ''' <summary>
        ''' The lines are written through modCommon.SafeWriteFile's stream callback. Without a
        ''' header, a new one is built with version "2.0", the record count and the current UTC
        ''' time.
        ''' </summary>
        Public Shared Sub WriteToFile(filePath As String, records As List(Of frmDanceKey.CatalogRecord), Optional header As JsonlHeader = Nothing)
            modCommon.SafeWriteFile(filePath, Sub(st)
                                                  Using sw As New System.IO.StreamWriter(st, System.Text.Encoding.UTF8)
                                                      If header Is Nothing Then
                                                          header = New JsonlHeader With {
                                                              ._type = "header",
                                                              .RowCount = records.Count,
                                                              .LastModified = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", System.Globalization.CultureInfo.InvariantCulture),
                                                              .Version = "2.0"}
                                                      End If
                                                      ' Forced even on a header that came from
                                                      ' deserialization, so ReadFromFile and the parsing
                                                      ' loops always recognize this line.
                                                      header._type = "header"
                                                      sw.WriteLine(SerializeJson(header))
                                                      For Each rec In records
                                                          Dim recJson = SerializeJson(rec)
                                                          sw.WriteLine(recJson)
                                                      Next
                                                  End Using
                                              End Sub, False)
        End Sub

        ''' <summary>
        ''' Non-alternate records are matched by DbKey alone, for example "42|False". Alternate
        ''' records also include both names, for example "42|name|name|True", so several alternates
        ''' sharing one DbKey stay distinct.
        ''' </summary>
        Private Shared Function BuildRecordKey(r As frmDanceKey.CatalogRecord) As String
            If r.IsAlt Then Return $"{r.DbKey}|{r.EnName}|{r.HeName}|{r.IsAlt}"
            Return $"{r.DbKey}|{r.IsAlt}"
        End Function

        Private Shared Function DownloadString(url As String) As String
            Using wc As New TimedWebClient(30000)
                wc.Headers.Add("User-Agent", "AMPS4")
                ' WebClient decodes DownloadString with this encoding, so non-ASCII names in the
                ' response come through intact.
                wc.Encoding = System.Text.Encoding.UTF8
                Return wc.DownloadString(url)
            End Using
        End Function

        Private Shared Function DeserializeJson(Of T)(json As String) As T
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            ' Raised from the serializer's default length limit so that unusually long lines are
            ' not rejected.
            serializer.MaxJsonLength = Int32.MaxValue
            Return serializer.Deserialize(Of T)(json)
        End Function

        Private Shared Function SerializeJson(ByVal obj As Object) As String
            Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            serializer.MaxJsonLength = Integer.MaxValue
            Return serializer.Serialize(obj)
        End Function
    End Class

#End Region

End Namespace
