' Represents one song record as two in-memory Collections: fields holds Songs and SongGroup
' columns keyed by column name, and userFields holds extra field values keyed as "@name" or
' "#key". The constructors fill these from a data reader, a DataRowView or cached collections.
' They use the shared FieldReader, GroupData and FieldData when a bulk load has set them, and
' otherwise query per song. GetField overloads read from the cache by field or FieldKeyValue.
' SetField overloads route each key to UpdateSong, UpdateSongGroup or UpdateUserField, which
' change the cache at once and queue the database write on BackgroundWriter. Play history, row
' colour, grid cells and XML/JSON export are built on these accessors.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.IO

Namespace AMPS4
Public Class Song

#Region "Fields"
    ''' <summary>
    ''' Backing store for Onlist; its setter clamps negative values to zero, and Color treats any
    ''' value above zero as "on a list".
    ''' </summary>
    Dim _OnList As Integer
    ''' <summary>
    ''' Column values from Songs (and SongGroup when filled) keyed by column name. A VB Collection
    ''' key cannot be overwritten and lookups are case-insensitive, so every writer removes an
    ''' existing key before adding it again.
    ''' </summary>
    Private fields As New Collection
    ''' <summary>
    ''' Extra field values keyed "@" plus the trimmed field name when the field's key is 0, or "#"
    ''' plus the numeric key otherwise. GetField falls back to this collection for keys it does not
    ''' map to a column.
    ''' </summary>
    Private userFields As New Collection
    ' Remote Play/PlaySubMix events recorded for this song
    Public ReadOnly RemotePlayEvents As New List(Of RemotePlayEvent)

    ''' <summary>
    ''' Summarises remote plays. No events gives an empty string and one event gives that event's
    ''' own text. Otherwise the distinct machine IDs are joined by commas and the total count is
    ''' appended.
    ''' </summary>
    Public ReadOnly Property RemotePlaySummary As String
        Get
            If RemotePlayEvents.Count = 0 Then Return ""
            If RemotePlayEvents.Count = 1 Then Return RemotePlayEvents(0).ToString()

            ' Collect distinct machine IDs
            Dim machines As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each rpe In RemotePlayEvents
                machines.Add(rpe.MachineId)
            Next
            Return String.Join(", ", machines) & " (" & RemotePlayEvents.Count & ")"
        End Get
    End Property

    ''' <summary>
    ''' When set, Color shows the song as red-marked even if it has not been played recently.
    ''' Setting ID_DK or ID_VK clears it.
    ''' </summary>
    Public IsAssociatedMark As Boolean = False

    ' Public Fields and methods

    Public Shared FieldReader As OleDbDataReader = Nothing
    ''' <summary>
    ''' Shared across all songs. When not Nothing, FillGroupFields looks rows up here with
    ''' DataView.Find by song ID instead of querying, so its Sort must be on the SongID column and
    ''' that column must come first.
    ''' </summary>
    Public Shared GroupData As DataView = Nothing
    ''' <summary>
    ''' Shared across all songs. When not Nothing and no FieldReader is active, FillUserFields uses
    ''' FindRows by song ID, reading name from column 0, data from column 1 and key from column 3.
    ''' </summary>
    Public Shared FieldData As DataView = Nothing

    ' --- Constructors ---

    Public Sub New(ByVal myReader As OleDbDataReader)
        ' Copies every column of the reader's current row into fields under its column name. A
        ' duplicate column name would make Collection.Add throw.
        For i As Integer = 0 To myReader.FieldCount - 1
            fields.Add(myReader.GetValue(i), myReader.GetName(i))
        Next
        ' Group columns are not filled here, so group-only values are present only if the reader's
        ' query returned them. Readers such as GetField use MyItem for those keys.
        FillUserFields(fields("ID"))
    End Sub

    Public Sub New(ByVal datarow As DataRowView)
        ' Copies the row's columns, then appends the SongGroup columns and the user fields. Both
        ' of those look up by the ID column, so the row must include "ID".
        For i As Integer = 0 To datarow.DataView.Table.Columns.Count - 1
            fields.Add(datarow(i), datarow.DataView.Table.Columns(i).ColumnName)
        Next
        FillGroupFields(fields("ID"))
        FillUserFields(fields("ID"))
    End Sub

    ''' <summary>
    ''' Builds a song from cached field collections.
    ''' </summary>
    Friend Sub New(ByVal cachedFields As Collection, ByVal cachedUserFields As Collection, ByVal fromCache As Boolean)
        ' fromCache is only used to distinguish this overload from the others at compile time.
        fields = cachedFields
        ' The passed collections are shared, not copied. The cache and this song see each other's
        ' later Add/Remove calls.
        userFields = cachedUserFields
    End Sub

    ''' <summary>
    ''' Returns the internal fields Collection for caching.
    ''' Do not modify the returned collection.
    ''' </summary>
    Friend Function GetFieldsCollection() As Collection
        ' Hands out the live collection, so a caller that changes it changes this song's cached
        ' values.
        Return fields
    End Function

    ''' <summary>
    ''' Returns the internal userFields Collection for caching.
    ''' Do not modify the returned collection.
    ''' </summary>
    Friend Function GetUserFieldsCollection() As Collection
        Return userFields
    End Function
    ''' <summary>
    ''' Appends the SongGroup columns for this song and the current GroupID to fields. It uses the
    ''' shared GroupData view when loaded and a direct query otherwise.
    ''' </summary>
    Private Sub FillGroupFields(ByVal ID As Integer)
        If GroupData Is Nothing Then
            Dim myConn As PooledConnection = PooledConnection.MakeNew()
            Try
                ' The SELECT lists the group columns that later accessors read through MyItem:
                ' Show, LastPlayed, LastMarked, TotalPlays, BPM and the two adjustments.
                Dim strSQL As String = "select SongGroup.PitchAdjustment, SongGroup.SpeedAdjustment," &
                 " SongGroup.Show, SongGroup.LastPlayed, " &
                 " SongGroup.LastMarked, SongGroup.TotalPlays, SongGroup.BPM" &
                 " from SongGroup " &
                 " where " & ID & "=SongGroup.SongID " &
                 " AND SongGroup.GroupID=" & (GroupID.ToString)
                Dim reader As OleDbDataReader = myConn.GetReader(strSQL)

                ' Each returned column is added under its name. With no matching SongGroup row
                ' nothing is added, and MyItem later returns Nothing for these keys.
                If reader.HasRows Then
                    While reader.Read()
                        For i As Integer = 0 To reader.FieldCount - 1
                            fields.Add(reader.GetValue(i), reader.GetName(i))
                        Next
                    End While
                End If
            Finally
                ' Releases the pooled connection even when the query or an Add throws.
                If myConn IsNot Nothing Then myConn.Release()
            End Try
        Else
            ' DataView.Find returns the row index for the sort key, or -1 when this song has no
            ' group row.
            Dim ret As Integer = GroupData.Find(ID)
            If ret >= 0 Then
                ' The Group Data field starts with SongID
                ' So we ignore the SongID
                For i As Integer = 1 To GroupData.Table.Columns.Count - 1
                    fields.Add(GroupData(ret)(i), GroupData.Table.Columns(i).ColumnName)
                Next
            Else
                ' With no group row, each group column is still added with Nothing so later
                ' lookups by fields(name) do not throw for a missing key.
                For i As Integer = 1 To GroupData.Table.Columns.Count - 1
                    fields.Add(Nothing, GroupData.Table.Columns(i).ColumnName)
                Next
            End If
        End If
    End Sub
    ' This just carries forward the field reader so individual songs can
    ' fill in their corresponding user fields
    Public Sub New(ByVal myReader As OleDbDataReader, ByVal _FieldReader As OleDbDataReader)
        ' Used for bulk loads: songs are built in the same order that the field reader is sorted
        ' by song ID, and each one consumes its own run of field rows.
        For i As Integer = 0 To myReader.FieldCount - 1
            fields.Add(myReader.GetValue(i), myReader.GetName(i))
        Next
        ' Stored in the shared field, so it also stays active for every Song built afterwards
        ' until FillUserFields reaches the reader's end.
        FieldReader = _FieldReader
        FillUserFields(fields("ID"))
    End Sub
    ''' <summary>
    ''' Fills userFields for one song ID. It takes the first source that is available: the shared
    ''' FieldReader, then the shared FieldData view, then a per-song query.
    ''' </summary>
    Public Sub FillUserFields(ByVal ID As Integer)
        If Not FieldReader Is Nothing Then
            ' The reader must already be on a row. Rows are consumed while column 2 equals this
            ' ID, and the first row of the next song is left for that song's constructor. If the
            ' current row belongs to another ID, nothing is consumed.
            While FieldReader.GetInt32(2) = ID
                Dim name As String
                If FieldReader.GetInt32(3) = 0 Then
                    ' This is a user key or deleted system key
                    name = "@" & FieldReader.GetString(0).Trim()
                Else
                    name = "#" & FieldReader.GetInt32(3).ToString
                End If
                ' The first value seen for a name wins; later duplicates are ignored instead of
                ' making Collection.Add throw.
                If Not userFields.Contains(name) Then
                    userFields.Add(FieldReader.GetString(1), name)
                End If
                ' At the end of the reader it is closed and the shared field cleared, so later
                ' songs fall back to FieldData or per-song queries.
                If Not FieldReader.Read() Then
                    FieldReader.Close()
                    FieldReader = Nothing
                    Return
                End If
            End While
        Else
            If FieldData Is Nothing Then
                Dim myconn As PooledConnection = PooledConnection.MakeNew()
                Try
                    ' Joins Fields to FieldData for this song. Column 0 is the field name, 1 the
                    ' stored data and 2 the field key, giving the same "@"/"#" naming as the
                    ' reader path.
                    Dim reader As OleDbDataReader = myconn.GetReader("select Fields.Name, FieldData.Data, Fields.Key" &
                                                     " from Fields, FieldData" &
                                                     " where FieldData.FieldID=Fields.ID" &
                                                     " and FieldData.SongID=" & ID.ToString)
                    If reader.HasRows Then
                        While reader.Read()
                            Dim name As String
                            If reader.GetInt32(2) = 0 Then
                                ' This is a user key or deleted system key
                                name = "@" & reader.GetString(0).Trim()
                            Else
                                name = "#" & reader.GetInt32(2).ToString
                            End If
                            If Not userFields.Contains(name) Then
                                userFields.Add(reader.GetString(1), name)
                            End If
                        End While
                    End If
                Finally
                    If myconn IsNot Nothing Then myconn.Release()
                End Try
            Else
                ' FindRows needs FieldData sorted by the song ID column. An ID with no rows gives
                ' an empty array and adds nothing.
                Dim drv As DataRowView() = FieldData.FindRows(ID)
                For i As Integer = 0 To drv.Length - 1
                    Dim key As DataRowView = drv(i)
                    Dim name As String
                    ' Compared late-bound under Option Strict Off, so the key column is converted
                    ' for the comparison with 0.
                    If key(3) = 0 Then
                        ' This is a user key or deleted system key
                        name = "@" & key(0).ToString.Trim()
                    Else
                        name = "#" & key(3).ToString
                    End If
                    If Not userFields.Contains(name) Then
                        userFields.Add(key(1), name)
                    End If
                Next
            End If
        End If
    End Sub

    ' --- Accessors 1 ---

    Public ReadOnly Property Title() As String
        Get
            Dim ret As String
            ' Display language "HEB" reads the Hebrew title key; any other language reads the main
            ' title. A missing field gives Nothing.
            Select Case sDisplayLanguage
                Case "HEB"
                    ret = GetField("#" & CStr(FieldKeyValue.TitleHEB))
                Case Else
                    ret = GetField("#" & CStr(FieldKeyValue.Title))
            End Select
            Return ret
        End Get
    End Property
    Public ReadOnly Property VMMTitle() As String
        Get
            ' A "-" in either name line makes the whole title "-". A field that returns Nothing
            ' compares as not equal to "-".
            If GetField("#" & CStr(FieldKeyValue.NameLine1)) = "-" Or GetField("#" & CStr(FieldKeyValue.NameLine2)) = "-" Then
                Return "-"
            End If
            Select Case sDisplayLanguage
                Case "HEB"
                    Return GetField("#" & CStr(FieldKeyValue.TitleHEB))
                Case Else
                    Return GetField("#" & CStr(FieldKeyValue.Title))
            End Select
        End Get
    End Property

    ' --- VID (discography ID) accessors ---
    ' Stored in the Name column as "ID_Custom;ID_DK;ID_VK;SongID"
    Private Sub ParseNameField(ByRef idCustom As Integer, ByRef idDK As Long, ByRef idVK As Long, ByRef sID As String)
        ' All four outputs are reset first, so a missing, DBNull or short Name leaves the
        ' remaining parts as 0 or "".
        idCustom = 0 : idDK = 0 : idVK = 0 : sID = ""
        Dim raw = MyItem("Name")
        If raw Is Nothing OrElse IsDBNull(raw) Then Return
        ' Example: "5;123;0;abc" gives idCustom 5, idDK 123, idVK 0 and sID "abc". A part that
        ' does not parse leaves its output at 0, because TryParse writes 0 on failure.
        Dim parts = raw.ToString.Split(";"c)
        If parts.Length > 0 Then Integer.TryParse(parts(0), idCustom)
        If parts.Length > 1 Then Long.TryParse(parts(1), idDK)
        If parts.Length > 2 Then Long.TryParse(parts(2), idVK)
        If parts.Length > 3 Then sID = parts(3)
    End Sub
    ''' <summary>
    ''' Always writes all four parts. A Name that was not in this format, such as plain text, is
    ''' replaced by "0;..." parts after any setter runs.
    ''' </summary>
    Private Sub BuildAndSaveNameField(idCustom As Integer, idDK As Long, idVK As Long, sID As String)
        Dim raw As String = idCustom.ToString & ";" & idDK.ToString & ";" & idVK.ToString & ";" & sID
        UpdateSong("Name", raw, "", OleDbType.VarWChar)
    End Sub
    Public Property ID_Custom As Integer
        Get
            ' Every getter and setter re-parses Name from the cache, so the four parts are never
            ' held separately and cannot drift from the column.
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            Return id
        End Get
        Set(value As Integer)
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            ' Read-modify-write: the other three parts are kept as parsed and only this part is
            ' replaced before the whole Name column is saved.
            BuildAndSaveNameField(value, idDK, idVK, sID)
        End Set
    End Property

    Public Property ID_DK As Long
        Get
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            Return idDK
        End Get
        Set(value As Long)
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            BuildAndSaveNameField(id, value, idVK, sID)
            ' A changed discography ID drops the red association mark until something sets it
            ' again.
            Me.IsAssociatedMark = False
        End Set
    End Property
    Public Property ID_VK() As Long
        Get
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            Return idVK
        End Get
        Set(value As Long)
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            BuildAndSaveNameField(id, idDK, value, sID)
            Me.IsAssociatedMark = False
        End Set
    End Property

    ' --- DancebookSongID accessors ---
    ' Stored as the fourth part of the Name column
    Public Property DancebookSongID() As String
        Get
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            ' An empty fourth part of Name falls back to the "@SongID" user field, so older
            ' records that only have the user field still report an ID.
            If String.IsNullOrEmpty(sID) Then
                ' Fall back to the @SongID field
                Dim raw = GetField("@SongID")
                If raw IsNot Nothing AndAlso Not IsDBNull(raw) Then sID = raw.ToString()
            End If
            Return sID
        End Get
        Set(value As String)
            Dim id As Integer, idDK, idVK As Long, sID As String = ""
            ParseNameField(id, idDK, idVK, sID)
            ' Writes the ID both into Name and into the "@SongID" user field, so the getter finds
            ' it whichever source it reads.
            BuildAndSaveNameField(id, idDK, idVK, value)
            SetField("@SongID", value, "ENG")
        End Set
    End Property

    Public Function GetLastPlayed() As Date
        Dim MyConn As PooledConnection = PooledConnection.MakeNew
        Try
            ' Returns the newest History time for the song across all groups. The count is read as
            ' well because max() of no rows is NULL.
            Dim rReader As OleDbDataReader =
            MyConn.GetReader("select max([At]), count(*) from History where SongID=" & fields("ID"))
            If rReader.HasRows Then
                While rReader.Read()
                    ' No history rows give Date.MinValue instead of reading a NULL date.
                    If rReader.GetInt32(1) = 0 Then
                        Return Date.MinValue
                    End If
                    Return rReader.GetDateTime(0)

                End While
            End If
            Return Date.MinValue
        Finally
            If MyConn IsNot Nothing Then MyConn.Release()
        End Try
    End Function

    ''' <summary>
    ''' Copies file-location fields (FilePath, FileName, FileExt) from another song into
    ''' this song's in-memory record.
    ''' </summary>
    Public Sub CopyFileFieldsFrom(other As Song)
        ' Nothing to copy from a missing song or from itself. Removing and re-adding a key of its
        ' own would be wasted work.
        If other Is Nothing OrElse other Is Me Then Return
        Dim keys() As String = {"FilePath", "FileName", "FileExt"}
        For Each key In keys
            ' Keys the other song lacks are left unchanged here. Remove-then-Add is needed because
            ' Collection keys cannot be overwritten.
            If other.fields.Contains(key) Then
                If Me.fields.Contains(key) Then Me.fields.Remove(key)
                Me.fields.Add(other.fields(key), key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies play-state fields (LastPlayed, TotalPlays, SongLastPlayed, Show, LastMarked) from another
    ''' song instance into this one. Used for dual-record updates where both the scratch
    ''' and Library records should be kept consistent.
    ''' </summary>
    Public Sub CopyPlayStateFrom(other As Song)
        If other Is Nothing OrElse other Is Me Then Return
        ' Copies only the cached values; no database write is queued, because the caller is
        ' expected to have written them through this song already.
        Dim keys() As String = {"LastPlayed", "TotalPlays", "SongLastPlayed", "Show", "LastMarked"}
        For Each key In keys
            If other.fields.Contains(key) Then
                If Me.fields.Contains(key) Then Me.fields.Remove(key)
                Me.fields.Add(other.fields(key), key)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Records a play of this song.
    '''
    ''' <paramref name="SongStart"/> — the wall-clock time the play began.
    ''' <paramref name="ManualSkip"/> — Play ended because the user pressed Skip / Preview.
    ''' <paramref name="NoEarlier"/> — when true, this call is backfilling a play event
    ''' reported by an external source rather than actively played. In that mode:
    '''   • A new [At] row is always inserted with the explicit SongStart moniker.
    '''   • SongGroup.LastPlayed is still updated with SongStart, but only if newer than
    '''     the existing stored value.
    '''   • TotalPlays is incremented unconditionally (every play counts).
    '''   • SongLastPlayed is updated only if newer than the existing stored value.
    ''' </summary>
    Public Sub SetLastPlayed(ByVal SongStart As Date, Optional ManualSkip As Boolean = False, Optional NoEarlier As Boolean = False)
        ' Steps run in order: History row, twin lookup, LastPlayed, TotalPlays, SongLastPlayed,
        ' optional auto-mark, twin sync and then row colouring. An exception is logged and stops
        ' the remaining steps, but writes already queued stay queued.
        Try
            ' --- [At] row ---------------------------------------------------------
            If NoEarlier Then
                ' Backfill uses the given start time as a parameter. Normal mode uses the
                ' database's now(), so the History time can differ slightly from SongStart.
                PooledConnection.ExecuteUpdate("insert into History (SongID, [At], GroupID) values (" &
                                               fields("ID") & ", ?, " & GroupID & ")", SongStart, OleDbType.Date)
            Else
                PooledConnection.ExecuteUpdate("insert into History (SongID, [At], GroupID) values (" &
                                               fields("ID") & ",now(), " & GroupID & ")")
            End If

            ' The other in-memory instance of the same song, if any. Treating a self-match as no
            ' twin avoids comparing and copying the song to itself.
            Dim twin As Song = frmMain.LibraryInstanceOf(Me)
            If twin Is Me Then twin = Nothing

            ' --- SongGroup.LastPlayed ---------------------------------------------
            ' In NoEarlier mode, only update LastPlayed if SongStart is newer than
            ' what is already stored (or nothing is stored yet). In normal mode, always update.
            If Not NoEarlier OrElse Not IsLaterDate(GetField(FieldKeyValue.LastPlayed), SongStart) Then
                ' Example in backfill mode: stored 10:00 and SongStart 09:30 means IsLaterDate is
                ' True and the write is skipped. Stored 09:00 or no stored value means the write
                ' happens.
                UpdateSongGroup("LastPlayed", SongStart, "#" & FieldKeyValue.LastPlayed, OleDbType.Date)
            End If

            ' --- TotalPlays -------------------------------------------------------
            ' Always increments. When there is a twin (scratch vs. Library), the two
            ' instances may have diverged, so we use the larger of their two counts.
            Dim newCount As Integer = PlayCountOf(Me)
            ' Example: this instance holds 4 and the twin holds 6, so 7 is written here and later
            ' copied to the twin by CopyPlayStateFrom.
            If twin IsNot Nothing Then newCount = Math.Max(newCount, PlayCountOf(twin))
            UpdateSongGroup("TotalPlays", newCount + 1, "#" & FieldKeyValue.TotalPlays, OleDbType.Integer)

            ' --- SongLastPlayed ---------------------------------------------------
            If Not NoEarlier OrElse Not IsLaterDate(GetField(FieldKeyValue.SongLastPlayed), SongStart) Then
                UpdateSong("SongLastPlayed", SongStart, "#" & FieldKeyValue.SongLastPlayed, OleDbType.Date)
            End If

            ' AUTO MARK
            ' Autonomously Mark play'd songs ShowForGroup to true
            If bAutoMarkShowOnPlay AndAlso Not ManualSkip Then
                ' Auto-mark only applies to plays that were not ended by Skip or Preview. It
                ' records both the Show flag and the mark time.
                UpdateSongGroup("Show", True, "#" & FieldKeyValue.ShowForGroup, OleDbType.Boolean)
                UpdateSongGroup("LastMarked", Now, "#" & FieldKeyValue.LastMarked, OleDbType.Date)
            End If

            ' Keep the twin record's play state in step
            If twin IsNot Nothing Then twin.CopyPlayStateFrom(Me)

            '  Update the proper row in the table
            frmMain.ColorizeRow(Me)
        Catch ex As Exception
            ' Errors are logged and swallowed, so callers cannot tell a failed play record from a
            ' successful one.
            Log(ex, LogLevels.Severe)
        End Try
    End Sub

    ' Returns True when the stored DB value represents a date/time later than (or equal to) than.
    ' A null, empty, or unparseable stored value always returns False (safe to overwrite).
    Private Shared Function IsLaterDate(stored As Object, than As Date) As Boolean
        ' Missing or DBNull stored values return False, so the caller overwrites them.
        If stored Is Nothing OrElse TypeOf stored Is DBNull Then Return False
        ' Equal times count as later, so a backfill with the same time as the stored one does not
        ' rewrite it.
        If TypeOf stored Is Date Then Return CDate(stored) >= than
        Dim dt As Date
        ' Text values are parsed with current-culture rules; text that does not parse returns
        ' False.
        Return Date.TryParse(stored.ToString(), dt) AndAlso dt >= than
    End Function

    ' Returns the stored TotalPlays count for a song, treating null/DBNull as zero.
    Private Shared Function PlayCountOf(s As Song) As Integer
        ' Reads the cached TotalPlays group value. It may be absent or DBNull when the song has no
        ' SongGroup row, and then counts as zero.
        Dim raw = s.GetField(FieldKeyValue.TotalPlays)
        If raw Is Nothing OrElse raw.GetType.Name.Equals("DBNull") Then Return 0
        Dim i As Integer = 0
        ' Non-numeric text also yields zero, because TryParse leaves i at 0.
        Integer.TryParse(raw.ToString(), i)
        Return i
    End Function

    Public Sub SetField(ByVal name As String, ByVal Value As String, Optional ByVal Language As String = "ENG")
        Dim fd As Field
        If name.StartsWith("@") Then
            fd = Field.GetByKeyValue(name)
        ElseIf name.StartsWith("#") Then
            fd = Field.GetByKeyValue(name)
            ' An unknown "#" key stops here without creating anything, because numeric keys cannot
            ' be created from a name.
            If fd Is Nothing Then Return
        Else
            fd = Field.GetByKeyValue("@" & name)
        End If
        If fd Is Nothing Then
            ' Try to find the field by name
            For Each f As Field In Field.GetAll(False)
                ' Exact, case-sensitive match on the raw name passed in, including any "@" prefix.
                If f.Name.Equals(name) Then
                    fd = f
                    Exit For
                End If
            Next
            If fd Is Nothing Then
                ' As a last resort a new field is created in the given language, so writing to an
                ' unknown name adds a field to the whole library.
                fd = Field.MakeNew(name, Language)
            End If
        End If
        SetField(fd, Value)
    End Sub

    ' --- Updaters ---

    Private Sub UpdateSong(ByVal name As String, ByVal value As String, ByVal KeyValue As String)
        ' Text overload; the value is sent as VarWChar.
        UpdateSong(name, value, KeyValue, OleDbType.VarWChar)
    End Sub
    Private Sub UpdateSong(ByVal name As String, ByVal value As Integer, ByVal KeyValue As String)
        UpdateSong(name, value, KeyValue, OleDbType.Integer)
    End Sub

    ''' <summary>
    ''' Writes one Songs column. The cache is updated immediately, and the UPDATE runs later on
    ''' BackgroundWriter's connection.
    ''' </summary>
    Private Sub UpdateSong(ByVal name As String, ByVal value As Object, ByVal KeyValue As String, ByVal dbtype As OleDbType)
        ' Nothing becomes "" so the cache and the parameter never hold a null reference.
        If value Is Nothing Then value = ""
        ' Strings are cut to 255 characters before being cached, so the cache matches what the
        ' column can hold.
        If TypeOf (value) Is String AndAlso CType(value, String).Length > 255 Then
            value = CType(value, String).Substring(0, 255)
        End If
        ' Place at front of memory cache so if the same song is needed again
        ' the data will be ready.
        If fields.Contains(name) Then
            fields.Remove(name)
        End If
        fields.Add(value, name)
        ' The column name is concatenated into the SQL, so it must be a real Songs column.
        ' SongChanged is set by the database, but the cached SongChanged is not refreshed.
        Dim sql As String = "update songs set " & name & "=?,SongChanged=Now() where ID=" & fields("ID").ToString
        Dim v = value ' capture to avoid ByRef/lambda issues
        BackgroundWriter.Enqueue(Sub()
                                     Using cmd As New OleDbCommand(sql, BackgroundWriter.Connection)
                                         cmd.Parameters.Add("@p1", dbtype).Value = v
                                         cmd.ExecuteNonQuery()
                                     End Using
                                 End Sub)
    End Sub


    Private Sub UpdateSongGroup(ByVal name As String, ByVal value As String, ByVal keyValue As String)
        UpdateSongGroup(name, value, keyValue, OleDbType.VarWChar)
    End Sub

    Private Sub UpdateSongGroup(ByVal name As String, ByVal value As Integer, ByVal keyValue As String)
        UpdateSongGroup(name, value, keyValue, OleDbType.Integer)
    End Sub
    ''' <summary>
    ''' Writes one SongGroup column for the given group. As with UpdateSong, the cache changes at
    ''' once and the database write is queued.
    ''' </summary>
    Public Sub UpdateSongGroup(ByVal name As String, ByVal value As Object, ByVal keyValue As String, ByVal dbtype As OleDbType, ByVal mGroupID As Integer)
        If value Is Nothing Then value = ""
        If TypeOf (value) Is String AndAlso CType(value, String).Length > 255 Then
            value = CType(value, String).Substring(0, 255)
        End If
        ' Place at front of memory cache so if the same song is needed again
        ' the data will be ready.
        If fields.Contains(name) Then
            fields.Remove(name)
        End If
        ' The cache holds one value per column name, so writing for a group other than the current
        ' one still replaces the cached current-group value.
        fields.Add(value, name)

        Dim id As String = fields("ID").ToString
        Dim cond = " WHERE SongID=" & id & " AND GroupID=" & CStr(mGroupID)
        Dim partSql As String = name
        Dim v = value ' capture

        ' Insert vs. update is decided on the background thread.
        BackgroundWriter.Enqueue(Sub()
                                     Dim resolvedSql As String
                                     Using exc As New OleDbCommand("Select count(*) from SongGroup" & cond, BackgroundWriter.Connection)
                                         ' The row count is taken when the queued work runs, not
                                         ' when it is queued. A row inserted by an earlier queued
                                         ' write therefore leads to an UPDATE here.
                                         If CInt(exc.ExecuteScalar()) = 0 Then
                                             ' An inserted row carries only this column plus
                                             ' SongID and GroupID; its other columns take the
                                             ' table defaults.
                                             resolvedSql = "insert into SongGroup (" & partSql & ", SongID, GroupID) Values (?," & id & "," & CStr(mGroupID) & ")"
                                         Else
                                             resolvedSql = "update songGroup set " & partSql & "=? " & cond
                                         End If
                                     End Using
                                     Using cmd As New OleDbCommand(resolvedSql, BackgroundWriter.Connection)
                                         cmd.Parameters.Add("@p1", dbtype).Value = v
                                         cmd.ExecuteNonQuery()
                                     End Using
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Uses the current GroupID; every private and SetField path writes through this overload.
    ''' </summary>
    Private Sub UpdateSongGroup(ByVal name As String, ByVal value As Object, ByVal keyValue As String, ByVal dbtype As OleDbType)
        UpdateSongGroup(name, value, keyValue, dbtype, GroupID)
    End Sub

    ''' <summary>
    ''' Stores memo text in MemoData and returns the ID of the row used. The caller saves that ID as
    ''' the field's value.
    ''' </summary>
    Private Function UpdateMemo(ByVal MemoID As String, ByVal data As Object) As String
        ' Change the contents of a MemoData record
        Dim sql As String
        ' An empty ID, or an ID whose row no longer exists, leads to an insert instead of an
        ' update.
        If MemoID Is Nothing OrElse MemoID.Length = 0 OrElse
              PooledConnection.ExecuteInteger("Select count(*) from MemoData where ID=" & MemoID) = 0 Then

            ' Insert record
            sql = "insert into memodata (data, SongID) values (?, " & ID & ")"
            ' Cleared so the check after the write knows a new row was created.
            MemoID = Nothing
        Else
            ' Update record
            sql = "update MemoData set Data=? where id=" & MemoID
        End If
        PooledConnection.ExecuteUpdate(sql, data, OleDbType.LongVarChar)
        ' If this is a new record, get the max ID for the new record
        If MemoID = Nothing Then
            ' The new row's ID is taken as the largest MemoData ID. This assumes no other insert
            ' into MemoData happened in between.
            MemoID = CStr(PooledConnection.ExecuteInteger("Select Max(ID) from MemoData"))
        End If
        Return MemoID
    End Function

    ''' <summary>
    ''' Writes a value to FieldData for this song. For memo fields, the text goes to MemoData and
    ''' FieldData keeps only the memo row ID.
    ''' </summary>
    Private Sub UpdateUserField(ByVal name As String, ByVal value As String, ByVal f As Field)
        ' Update the in memory collection. If this is a system field,
        ' this may not be filled in, so create the entry if necessary
        ' Also, this is called by SetField for the field specific
        ' processing of user fields, this unconditional add will reset
        ' any processing that that did to Value. So it is not a concern
        ' if the userFields are processed before allFields if that
        ' has specific processing for a field as well.
        If Not Field.GetAll(False).Contains(f.KeyValue) Then
            ' Only fields in the current field list can be written; anything else throws to the
            ' caller.
            Throw New Exception("Could not find Field " & name & " in field list")
        End If
        Dim FID As String = f.GetColumn("ID").ToString
        Dim SID As String = fields("ID").ToString
        If f.DataSource = DataSource.MemoData Then
            Dim MemoID As Object = GetField(f)
            ' With no cached memo ID, queued writes are flushed first so the direct read of
            ' FieldData sees an ID that is still waiting in the queue.
            If MemoID Is Nothing OrElse MemoID.ToString.Length = 0 Then
                BackgroundWriter.Flush()
                Dim obj As Object = PooledConnection.ExecuteScaler("select Data from FieldData where FieldID=" & FID & " and SongID=" & SID)
                If obj IsNot Nothing AndAlso Not TypeOf (obj) Is DBNull Then MemoID = obj.ToString()
            End If
            ' From here value is the memo row ID, not the memo text, so both the cache and
            ' FieldData store the ID.
            value = UpdateMemo(If(MemoID Is Nothing, Nothing, MemoID.ToString()), value)
        End If
        If userFields.Contains(f.KeyValue) Then
            userFields.Remove(f.KeyValue)
        End If
        ' The cache keeps the untruncated value, while the database receives at most 255
        ' characters.
        userFields.Add(value, f.KeyValue)
        If value Is Nothing Then value = ""
        If value.Length > 255 Then
            value = value.Substring(0, 255)
        End If
        Dim sqlUpdate As String = "update Fielddata set data=? where fieldID=" & FID & " and songID=" & SID
        Dim sqlInsert As String = "insert into Fielddata (FieldID, SongID, Data) Values (" & FID & "," & SID & ",?)"
        Dim v = value
        ' Upsert: UPDATE first, then INSERT only when no row was affected. A field's first write
        ' creates its FieldData row.
        BackgroundWriter.Enqueue(Sub()
                                     Dim n As Integer
                                     Using cmd As New OleDbCommand(sqlUpdate, BackgroundWriter.Connection)
                                         cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = v
                                         n = cmd.ExecuteNonQuery()
                                     End Using
                                     If n = 0 Then
                                         Using cmd As New OleDbCommand(sqlInsert, BackgroundWriter.Connection)
                                             cmd.Parameters.Add("@p1", OleDbType.VarWChar).Value = v
                                             cmd.ExecuteNonQuery()
                                         End Using
                                     End If
                                 End Sub)
    End Sub

    ' --- Accessors 2 ---

    Public Sub SetField(ByVal key As FieldKeyValue, ByVal value As String)
        ' Sets the field value by key
        ' If the field is not found, makes a new field
        ' This allows users to create custom fields such as @Title
        ' then clear that field and build their own from
        ' their own imported data
        Dim fd As Field = Field.GetByKeyValue("#" & CInt(key))
        ' A missing keyed field is created under the enum's name and given the key. It is fetched
        ' again by key so the key mapping is in place, and the method returns silently if the
        ' lookup still fails.
        If fd Is Nothing Then
            fd = Field.MakeNew(key.ToString, "ENG")
            ' Set the key so future reads will work
            fd.SetColumn("Key", CInt(key))
            fd = Field.GetByKeyValue("#" & CInt(key))
            If fd Is Nothing Then Return
        End If
        SetField(fd, value)
    End Sub
    ''' <summary>
    ''' Same lookup and creation as the String overload; the integer is sent on as text and parsed
    ''' back by the keyed cases in SetField(Field, String).
    ''' </summary>
    Public Sub SetFieldInt(ByVal key As FieldKeyValue, ByVal value As Integer)
        ' Sets the field value by key
        ' If the field is not found, makes a new field
        ' This allows users to create custom fields such as @Title
        ' then clear that field and build their own from
        ' their own imported data
        Dim fd As Field = Field.GetByKeyValue("#" & CInt(key))
        If fd Is Nothing Then
            fd = Field.MakeNew(key.ToString, "ENG")
            ' Set the key so future reads will work
            fd.SetColumn("Key", CInt(key))
            fd = Field.GetByKeyValue("#" & CInt(key))
            If fd Is Nothing Then Return
        End If
        SetField(fd, CStr(value))
    End Sub

    ' --- Category accessors ---

    Public ReadOnly Property CategoriesAsString() As String
        Get
            ' Joins the category names in Categories order with ", ". Under "HEB" each name is
            ' replaced by its AltLangName when that is non-blank.
            Dim ret As String = ""
            Dim prompt As Boolean = sDisplayLanguage = "HEB"
            For Each cat As Category In Categories
                Dim cn As String = cat.GetColumn("Name").ToString
                If prompt Then
                    Dim val As Object = cat.GetColumn("AltLangName")
                    If Not val Is Nothing AndAlso
                        Not val.GetType.Name.Equals("DBNull") AndAlso
                        val.ToString.Trim().Length > 0 Then
                        cn = val.ToString.Trim()
                    End If
                End If
                If ret.Length = 0 Then
                    ret = cn
                Else
                    ret &= ", " & cn
                End If
            Next
            Return ret
        End Get
    End Property

    Public Property Categories() As Collection
        Get
            ' The Categories column is a string of category CharIDs, one per category, in no
            ' required order.
            Dim cats As String = GetField(FieldKeyValue.Categories)

            Dim list As New Collection
            If Not cats Is Nothing Then
                For Each cat As Category In Category.GetAll
                    Dim s As String = cat.GetColumn("CharID")
                    ' Ordinal substring test: every category whose CharID appears anywhere in the
                    ' string is returned, in Category.GetAll order.
                    If cats.IndexOf(s, StringComparison.Ordinal) >= 0 Then
                        list.Add(cat)
                    End If
                Next cat
            End If
            Return list
        End Get
        Set(ByVal Value As Collection)
            ' Concatenates the CharIDs in collection order and writes them through SetField, so
            ' the value reaches the Songs column.
            Dim s As String = ""
            For Each cat As Category In Value
                s &= cat.GetColumn("CharID")
            Next
            SetField(FieldKeyValue.Categories, s)
        End Set
    End Property

    Public Function HasCategory(ByVal Categories As Collection,
            Optional ByVal isAnd As Boolean = True) As Boolean

        ' An empty filter matches every song, even one with no categories.
        If Categories.Count = 0 Then Return True
        Dim cats As String = GetField(FieldKeyValue.Categories)
        If cats Is Nothing Then Return False
        ' Starts False, so an OR test with no hits returns False. An AND test returns True only
        ' when every category was found.
        Dim ret As Object = False
        For Each cat As Category In Categories
            If cats.IndexOf(cat.GetColumn("CharID")) = -1 Then
                If isAnd Then Return False
            Else
                ret = True
            End If
        Next
        Return ret
    End Function

    Public Function HasCategory(ByVal CategoryCharIDs As String,
            Optional ByVal isAnd As Boolean = True) As Boolean

        ' Each character of CategoryCharIDs is one category ID. Example: for stored "ACF", "AF"
        ' with AND gives True, "AZ" with AND gives False, and "AZ" with OR gives True.
        If CategoryCharIDs.Length = 0 Then Return True
        ' The categories string is a string of char IDs that directly corresponds to this
        ' dates categories
        Dim Categories As String = GetField(FieldKeyValue.Categories)
        If Categories Is Nothing Then Return False
        If isAnd Then
            ' All topicids specified must be in the categories for this date
            Dim ret As Object = False
            For i As Integer = 0 To CategoryCharIDs.Length - 1
                If Categories.IndexOf(CategoryCharIDs(i)) = -1 Then
                    ' Matching categorie id not found
                    Return False
                End If
                ret = True
            Next i
            Return ret
        Else
            ' just find one match
            Return Categories.IndexOfAny(CategoryCharIDs) > -1
        End If
    End Function

    ''' <summary>
    ''' Only LastPlayed (a SongGroup column) and FileModified (a Songs column) are written. Any
    ''' other date key is ignored.
    ''' </summary>
    Public Sub SetField(ByVal key As FieldKeyValue, ByVal value As DateTime)
        ' Sets the field value by key
        ' If the field is not found, makes a new field
        ' This allows users to create custom fields such as @Title
        ' then clear that field and build their own from
        ' their own imported data
        Dim fd As Field = Field.GetByKeyValue("#" & CInt(key))
        If fd Is Nothing Then
            ' When the field has to be created, this call only creates it; the date itself is not
            ' written.
            fd = Field.MakeNew(key.ToString, "ENG")
            ' Set the key so future reads will work
            fd.SetColumn("Key", CInt(key))
        Else
            Select Case fd.Key
                Case FieldKeyValue.LastPlayed
                    UpdateSongGroup("LastPlayed", value,
                        fd.KeyValue, OleDbType.Date)
                Case FieldKeyValue.FileModified
                    UpdateSong("FileModified", value,
                        fd.KeyValue, OleDbType.Date)
            End Select
        End If
    End Sub

    ' Only sets data values. The type field must be set using SetFieldByKey(FieldKeyValue.Type, value)
    ' The type name field is handled with SetType
    Public Sub SetField(ByVal fd As Field, ByVal value As String)
        ' Any write to an auto-complete field drops its cached suggestion list so it is rebuilt
        ' with the new value.
        If fd.GetColumn("AutoComplete") Then
            fd.ClearAutoCompleteList()
        End If
        ' Keyed system fields map to fixed table columns. Fields with key 0 are user fields and go
        ' to FieldData.
        If fd.GetColumn("Key") > 0 Then
            Select Case fd.Key
                Case FieldKeyValue.Title
                    ' The title is stored as a user field in FieldData, not as a Songs column.
                    UpdateUserField(fd.GetColumn("name"), value, fd)
                    Exit Sub
                Case FieldKeyValue.FileName
                    UpdateSong("FileName", value, fd.KeyValue)
                Case FieldKeyValue.FilePath
                    UpdateSong("FilePath", value, fd.KeyValue)
                Case FieldKeyValue.FileExtension
                    UpdateSong("FileExt", value, fd.KeyValue)
                Case FieldKeyValue.FullPath
                    ' Splits a full path into three columns. Example: "C:\Music\song.mp3" gives
                    ' FileExt "mp3", FileName "song" and FilePath "C:\Music".
                    Dim sExt As String = ""
                    Dim sFile As String = ""
                    Dim i As Integer = value.LastIndexOf(".")
                    ' A dot counts as starting an extension only when it is not at index 0 and the
                    ' extension is at most six characters, so a dot inside a folder name further
                    ' back is ignored.
                    If i > 0 AndAlso value.Length - i <= 7 Then
                        ' Is Extension
                        sExt = value.Substring(i + 1, -1 + value.Length - i)
                        value = value.Substring(0, i)
                    End If
                    i = value.LastIndexOf("\")
                    Dim i1 = value.LastIndexOf("/")
                    If i1 > i Then i = i1
                    ' A separator at index 0, or no separator at all, leaves FileName empty and
                    ' keeps the whole rest as FilePath.
                    If i > 0 Then
                        sFile = value.Substring(i + 1, -1 + value.Length - i)
                        value = value.Substring(0, i)
                    End If
                    UpdateSong("FileExt", sExt, "#" & CInt(FieldKeyValue.FileExtension))
                    UpdateSong("FileName", sFile, "#" & CInt(FieldKeyValue.FileName))
                    UpdateSong("FilePath", value, "#" & CInt(FieldKeyValue.FilePath))
                Case FieldKeyValue.Length
                    ' Integer.Parse throws on empty or non-numeric text; the exception goes to the
                    ' caller.
                    UpdateSong("Length", Integer.Parse(value), fd.KeyValue)
                Case FieldKeyValue.Type, FieldKeyValue.TypeHebrew
                    ' The key can match any of:
                    ' 0 - user, no key
                    ' the unique AMPSTypeID
                    ' the name field of any type of this name
                    ' Check if it is the unique ID
                    Dim sType As SongType = Nothing
                    Dim i As Integer
                    ' Numeric text is tried as a type ID first, so a type whose name is a number
                    ' is found by ID instead of by name.
                    If Integer.TryParse(value, i) Then
                        sType = SongType.GetSongTypeByID(i)
                    End If
                    If sType Is Nothing Then
                        sType = SongType.GetSongTypeByName(value)
                    End If
                    ' An unknown type leaves TypeID unchanged without any error.
                    If sType Is Nothing Then
                        Exit Sub
                    End If
                    UpdateSong("TypeID", DirectCast(sType.GetColumn("ID"), Integer), "#" & CInt(FieldKeyValue.TypeID))
                Case FieldKeyValue.ShowForGroup
                    ' Only the exact text "True" sets the flag; "true" or "1" store False. The
                    ' mark time is refreshed in both cases.
                    UpdateSongGroup("Show", value.Equals("True"), fd.KeyValue, OleDbType.Boolean)
                    UpdateSongGroup("LastMarked", Now, "#" & CInt(FieldKeyValue.LastMarked), OleDbType.Date)
                Case FieldKeyValue.FlagMark
                    ' The flag value must be an integer. LastFlagged is stamped with the local
                    ' time of the change.
                    UpdateSong("Flag", Integer.Parse(value), fd.KeyValue)
                    UpdateSong("LastFlagged", Now, "#" & CInt(FieldKeyValue.LastFlagged), OleDbType.Date)
                Case FieldKeyValue.BPM
                    If Not value Is Nothing Then
                        ' BPM is stored in the group row as text, without being parsed.
                        UpdateSongGroup("BPM", value, fd.KeyValue)
                    End If
                Case FieldKeyValue.SpeedAdjustment
                    ' Empty text is ignored here rather than parsed, so clearing the box leaves
                    ' the old adjustment in place.
                    If Not value Is Nothing AndAlso value.Length > 0 Then
                        UpdateSongGroup("SpeedAdjustment",
                        Integer.Parse(value), fd.KeyValue)
                    End If
                Case FieldKeyValue.PitchAdjustment
                    If Not value Is Nothing AndAlso value.Length > 0 Then
                        UpdateSongGroup("PitchAdjustment",
                        Integer.Parse(value), fd.KeyValue)
                    End If
                Case FieldKeyValue.VolumeAdjustment
                    If Not value Is Nothing AndAlso value.Length > 0 Then
                        UpdateSong("VolumeAdjustment",
                        Integer.Parse(value), fd.KeyValue)
                    End If
                Case FieldKeyValue.Valid
                    If Not value Is Nothing AndAlso value.Length > 0 Then
                        UpdateSong("Valid",
                        Integer.Parse(value), fd.KeyValue)
                    End If
                Case FieldKeyValue.Categories
                    UpdateSong("Categories", value, fd.KeyValue)
                ' Keyed fields without a dedicated column are stored like user fields in
                ' FieldData.
                Case Else
                    ' All other fields, typically user created fields
                    UpdateUserField(fd.GetColumn("Name"), value, fd)
            End Select
        Else
            UpdateUserField(fd.GetColumn("Name"), value, fd)
        End If
    End Sub

    Public Function GetField(ByVal name As String) As Object
        ' TypeID is read straight from the cached column without looking up a Field.
        If name = "#" & CInt(FieldKeyValue.TypeID) Then
            Return fields("TypeID")
        Else
            ' Any other name must be a known key value; an unknown one returns Nothing.
            Dim fd As Field = Field.GetByKeyValue(name)
            If fd Is Nothing Then Return Nothing
            Return GetField(fd)
        End If
    End Function
    Public Function GetExtendedField(ByVal keyValue As String) As Object
        Dim fld As Field = Field.GetByKeyValue(keyValue)
        Return GetExtendedField(fld)
    End Function
    ''' <summary>
    ''' Returns the data behind a field according to its data source: the stored value itself, the
    ''' MemoData text it points to, or the contents of the file whose path it holds.
    ''' </summary>
    Public Function GetExtendedField(ByVal f As Field) As Object
        ' Returns the data for a field
        Select Case f.DataSource
            Case DataSource.StringData
                Return GetField(f)
            Case DataSource.MemoData
                If GetField(f) Is Nothing OrElse GetField(f).ToString.Length = 0 Then Return ""
                ' The cached field value is the MemoData row ID; a missing row gives "".
                Dim ret As Object = PooledConnection.ExecuteScaler("Select Data from MemoData where ID=" &
                        GetField(f))
                If ret Is Nothing Then
                    Return ""
                End If
                Return ret
            Case DataSource.FileData
                ' The memo ID in the field points to a file name
                ' with the actual data
                Try
                    ' An empty stored path gives "" without touching the file system.
                    If GetField(f) Is Nothing OrElse GetField(f).ToString.Length = 0 Then Return ""
                    Dim sr As New System.IO.StreamReader(GetField(f).ToString)
                    Dim ret As String = ""
                    If Not sr.EndOfStream Then
                        ret = sr.ReadToEnd()
                    End If
                    sr.Close()
                    Return ret
                Catch ex As Exception
                    Log(ex, LogLevels.Severe)
                    ' Read errors are logged, and the exception message is returned as if it were
                    ' the field's content.
                    Return ex.Message
                End Try
        End Select
        ' Any other data source gives Nothing.
        Return Nothing
    End Function
    Public Function GetField(ByVal key As FieldKeyValue) As Object
        ' TypeHebrew is answered even when no Field with that key exists: AltLangName when
        ' non-blank, otherwise Name, otherwise "?".
        If key = FieldKeyValue.TypeHebrew Then
            Dim stype = fields("TypeID")
            If Not stype Is Nothing AndAlso Not stype.GetType.Name.Equals("DBNull") Then
                ' Will fetch type by value only if not already fetched
                Dim _songType = SongType.GetSongTypeByID(CInt(stype))
                If Not _songType Is Nothing Then
                    Dim cotype = _songType.GetColumn("AltLangName")
                    If Not cotype Is Nothing AndAlso Not cotype.GetType.Name.Equals("DBNull") AndAlso Not String.IsNullOrWhiteSpace(cotype.ToString) Then
                        Return cotype.ToString
                    End If
                    Dim cname = _songType.GetColumn("Name")
                    If Not cname Is Nothing AndAlso Not cname.GetType.Name.Equals("DBNull") Then Return cname.ToString
                End If
            End If
            Return "?"
        End If
        ' Other keys need a Field with that key. If the field list has none, the result is
        ' Nothing.
        Dim fd = Field.GetByKeyValue("#" & CInt(key))
        If fd Is Nothing Then Return Nothing
        Return GetField(fd)
    End Function
    Public ReadOnly Property ID() As Integer
        Get
            ' Converted late-bound from the cached ID column; a song without "ID" throws here.
            Return fields("ID")
        End Get
    End Property
    Private Function IfNull(value As Object, def As Object) As Object
        ' Nothing and DBNull both map to the default.
        If value Is Nothing Then Return def
        If value.GetType.Name.Equals("DBNull") Then Return def
        Return value
    End Function
    Private Function MyItem(name As String) As Object
        ' Returns Nothing for a missing key, whereas indexing the Collection directly would throw.
        ' It is used for SongGroup columns that may not have been loaded.
        If fields.Contains(name) Then
            Return fields(name)
        Else
            Return Nothing
        End If
    End Function
    Public Function GetField(ByVal f As Field) As Object
        If f Is Nothing Then Return Nothing
        Dim name As String = f.GetColumn("Name")
        Dim ret As Object
        Dim key As FieldKeyValue = f.Key
        ' Keyed fields read their fixed column from fields; fields without such a column fall
        ' through to userFields at the end.
        Select Case key
            Case FieldKeyValue.ID
                Return fields("ID")
            Case FieldKeyValue.Categories
                Return IfNull(fields("Categories"), Nothing)
            Case FieldKeyValue.FileName
                Return fields("FileName")
            Case FieldKeyValue.FilePath
                Return fields("FilePath")
            Case FieldKeyValue.FileExtension
                ' We are told there were problems with reading/
                ' writing the extension. Fix here if it ever becomes
                ' a problem
                Dim ext As String = fields("FileExt")
                ' Trailing dots are stripped, so "mp3.." reads as "mp3".
                While ext.EndsWith(".")
                    ext = ext.Substring(0, ext.Length - 1)
                End While
                Return ext
            Case FieldKeyValue.DisplayTitle2
                Return ""
            Case FieldKeyValue.FullPath
                ' Example: path "C:\Music", name "song" and ext "mp3" give "C:\Music\song.mp3". No
                ' separator is added when one is already there, and no dot when the extension
                ' starts with one.
                Dim s As String = fields("FilePath")
                Dim n As String = fields("FileName")
                If s.EndsWith("\") Or s.EndsWith("/") Or
                       n.StartsWith("\") Or n.StartsWith("/") Then
                    s = s & n
                Else
                    s = s & "\" & n
                End If
                n = fields("FileExt")
                If Not n.StartsWith(".") Then
                    Return s & "." & n
                Else
                    Return s & n
                End If
            Case FieldKeyValue.Length
                ' A missing length reads as 0 so display formatting can convert it.
                Return IfNull(fields("Length"), 0)
            Case FieldKeyValue.LastPlayed
                Return MyItem("LastPlayed")
            Case FieldKeyValue.FileModified
                Return fields("FileModified")
            Case FieldKeyValue.LastFlagged
                Return fields("LastFlagged")
            Case FieldKeyValue.SongAdded
                Return fields("SongAdded")
            Case FieldKeyValue.SongChanged
                Return fields("SongChanged")
            Case FieldKeyValue.LastMarked
                Return MyItem("LastMarked")
            Case FieldKeyValue.TotalPlays
                Return MyItem("TotalPlays")
            Case FieldKeyValue.SongLastPlayed
                Return fields("SongLastPlayed")
            Case FieldKeyValue.Type
                ' An unknown or missing type gives "?" instead of Nothing.
                Dim _songType = SongType.GetSongTypeByID(fields("TypeID"))
                If Not _songType Is Nothing Then
                    ret = _songType.GetColumn("Name")
                    If Not ret Is Nothing AndAlso
                       Not ret.GetType.Name.Equals("DBNull") AndAlso
                       ret.ToString.Length > 0 Then Return ret.ToString
                End If
                Return "?"
            Case FieldKeyValue.TypeHebrew
                Dim t As Object
                Dim _songType = SongType.GetSongTypeByID(fields("TypeID"))
                If Not _songType Is Nothing Then
                    t = _songType.GetColumn("AltLangName")
                    If Not t Is Nothing AndAlso
                     Not t.GetType.Name.Equals("DBNull") AndAlso
                     Not String.IsNullOrWhiteSpace(t.ToString) Then Return t.ToString
                    t = _songType.GetColumn("Name")
                    If Not t Is Nothing AndAlso
                       Not t.GetType.Name.Equals("DBNull") Then Return t.ToString
                End If
                Return "?"
            Case FieldKeyValue.TypeID
                Return fields("TypeID")
            Case FieldKeyValue.ShowForGroup
                Return MyItem("Show")
            Case FieldKeyValue.BPM
                Return MyItem("BPM")
            Case FieldKeyValue.FlagMark
                Return fields("Flag")
            Case FieldKeyValue.SpeedAdjustment
                Return IfNull(MyItem("SpeedAdjustment"), 0)
            Case FieldKeyValue.PitchAdjustment
                Return IfNull(MyItem("PitchAdjustment"), 0)
            Case FieldKeyValue.VolumeAdjustment
                Return IfNull(MyItem("VolumeAdjustment"), 0)
            Case FieldKeyValue.Valid
                Return fields("Valid")
            Case Else
                ' Tried first by field name, then by its "@name"/"#key" key value as built by
                ' FillUserFields. Keys are compared case-insensitively by the Collection.
                If userFields.Contains(f.GetColumn("Name")) Then
                    Return userFields(f.GetColumn("Name"))
                ElseIf userFields.Contains(f.KeyValue) Then
                    Return userFields(f.KeyValue)
                Else
                    Return Nothing
                End If

        End Select
    End Function

    Public Sub Delete()
        ' The log records the ID, full path and a short caller chain before anything is removed.
        Call Log("Song.Delete ID=" & fields("ID") & " """ & GetField(FieldKeyValue.FullPath) & """ from " & DescribeCallers(4))
        ' A lot of these should be enforced at the
        ' database level but for now...
        ' Delete all saved FieldData
        BackgroundWriter.Flush()  ' safe: deletes are infrequent and need write visibility
        ' Dependent rows are removed before the Songs row; the Songs row goes last.
        PooledConnection.ExecuteUpdate("delete from FieldData where SongID=" &
                                        fields("ID"))
        PooledConnection.ExecuteUpdate("delete from History where SongID=" &
                                        fields("ID"))
        ' Delete all playlist entries
        PooledConnection.ExecuteUpdate("delete from PlayListSongs where SongID=" &
                                        fields("ID"))
        ' Delete all grouped entries
        PooledConnection.ExecuteUpdate("delete from SongGroup where SongID=" &
                                        fields("ID"))
        PooledConnection.ExecuteUpdate("delete from MemoData where SongID=" &
                                        fields("ID"))
        PooledConnection.ExecuteUpdate("delete from Songs where ID=" &
                                        fields("ID"))

    End Sub

    ''' <summary>Returns the last <paramref name="depth"/> callers as a compact breadcrumb string.</summary>
    Private Shared Function DescribeCallers(depth As Integer) As String
        Dim frames As New List(Of String)
        ' Skip DescribeCallers and its caller
        Dim st As New StackTrace(2, False)
        For i As Integer = 0 To Math.Min(depth, st.FrameCount) - 1
            Dim m = st.GetFrame(i).GetMethod()
            If m IsNot Nothing Then
                frames.Add(If(m.DeclaringType IsNot Nothing, m.DeclaringType.Name & ".", "") & m.Name)
            End If
        Next
        ' Produces "Type.Method < Type.Method ..." with the nearest caller first.
        Return String.Join(" < ", frames)
    End Function
    Public Function ExistsInDatabase() As Boolean
        Return 0 < PooledConnection.ExecuteInteger(
        "select count(*) from Songs where ID=" & fields("ID"))
    End Function

    ''' <summary>
    ''' Builds a Song from the first row only; the Return inside the loop ends it after that row.
    ''' </summary>
    Private Shared Function GetSong(ByVal sql As String) As Object
        Dim MyConn As PooledConnection = PooledConnection.MakeNew
        Try
            Dim rReader As OleDbDataReader =
            MyConn.GetReader(sql)
            If rReader.HasRows Then
                While rReader.Read()
                    ' The single-reader constructor also consumes the shared FieldReader when one
                    ' is still active.
                    Return New Song(rReader)
                End While
            End If
            Return Nothing
        Finally
            If MyConn IsNot Nothing Then MyConn.Release()
        End Try
    End Function


    Public Shared Function MakeNew(ByVal ID As Integer) As Song
        ' Uses the library's song query narrowed to one ID; an unknown ID gives Nothing.
        Return GetSong(Library.SongSQLA & Library.SongSQLB &
        " where songs.ID=" & ID)
    End Function

    Public Shared Function MakeNew(Optional ByVal filePath As String = "",
                Optional ByVal fileName As String = "",
                Optional ByVal fileExt As String = "") As Song
        Dim result As Song = Nothing
        ' The insert and the re-read run on BackgroundWriter's connection, so they follow any
        ' writes already queued there.
        BackgroundWriter.ExecuteOnConnection(Sub()
                                                 Using c As New OleDbCommand("insert into Songs (filepath, filename, fileext, songadded) values (?,?,?,now())", BackgroundWriter.Connection)
                                                     c.Parameters.Add("@fp", OleDbType.VarWChar).Value = filePath
                                                     c.Parameters.Add("@fn", OleDbType.VarWChar).Value = fileName
                                                     c.Parameters.Add("@fe", OleDbType.VarWChar).Value = fileExt
                                                     c.ExecuteNonQuery()
                                                 End Using
                                                 ' The new song is taken to be the row with the
                                                 ' largest ID.
                                                 Dim sql = Library.SongSQLA & Library.SongSQLB & " where songs.ID in (select max(songs.ID) from songs)"
                                                 Using c As New OleDbCommand(sql, BackgroundWriter.Connection)
                                                     Using reader = c.ExecuteReader
                                                         If reader.HasRows Then
                                                             reader.Read()
                                                             result = New Song(reader)
                                                         End If
                                                     End Using
                                                 End Using
                                             End Sub)
        ' Set inside the action, so this is Nothing if the action did not run or the re-read found
        ' no row.
        Return result
    End Function

    Public Shared Function MakeNew(ByVal FullFilePath As String) As Song
        Dim fileExt As String = ""
        Dim fileName As String = ""
        Dim filePath As String = FullFilePath
        ' Check for extension
        Dim i As Integer = filePath.LastIndexOf(".")
        ' Same split rule as the FullPath case of SetField: extensions of up to six characters,
        ' and separators after index 0.
        If i > 0 AndAlso (filePath.Length - i) <= 7 Then
            ' Is Extension
            fileExt = filePath.Substring(i + 1, -1 + filePath.Length - i)
            filePath = filePath.Substring(0, i)
        End If
        ' Find first backslash from end
        i = filePath.LastIndexOf("\")
        Dim i1 As Integer = filePath.LastIndexOf("/")
        If i1 > i Then i = i1
        If i > 0 Then
            fileName = filePath.Substring(i + 1, -1 + filePath.Length - i)
            filePath = filePath.Substring(0, i)
        End If

        ' Set both title fields to the file name
        Dim newSong = Song.MakeNew(filePath, fileName, fileExt)
        ' The file name becomes both the main and the Hebrew title until the user edits them.
        newSong.SetField(FieldKeyValue.Title, newSong.GetField(FieldKeyValue.FileName))
        newSong.SetField(FieldKeyValue.TitleHEB, newSong.GetField(FieldKeyValue.FileName))

        ' Type attribute:
        Dim st As SongType = SongType.GetDefault()
        ' The type is set by name, so SetField resolves it through SongType and stores its ID in
        ' TypeID.
        newSong.SetField(FieldKeyValue.Type, st.Name)

        ' Length controls
        Dim len As Integer = SongPlayObject.GetFileLength(GetSafePath(FullFilePath))
        newSong.SetField(FieldKeyValue.Length, len.ToString)

        ' Not valid yet
        newSong.SetField(FieldKeyValue.Valid, "0")

        ' Get the modification time of the file
        Dim fi As FileInfo
        Dim nd As Date
        Try
            ' A missing file or any error reading its info leaves FileModified at the current
            ' time.
            fi = My.Computer.FileSystem.GetFileInfo(FullFilePath)
            If Not fi.Exists Then
                nd = Now
            Else
                nd = fi.LastWriteTime
            End If
        Catch ex As Exception
            nd = Now
        End Try
        newSong.SetField(FieldKeyValue.FileModified, nd)

        Return newSong
    End Function


    Public Delegate Sub _ProcessHistory(ByVal _date As DateTime)

    ''' <summary>
    ''' Calls the delegate once per History time for this song in the current group, newest first,
    ''' while the reader is still open.
    ''' </summary>
    Public Sub ProcessHistory(ByVal __ProcessHistory As _ProcessHistory)
        ' Call the sub back for each history entry moniker
        Dim MyConn As PooledConnection = PooledConnection.MakeNew
        Try
            Dim rReader As System.Data.OleDb.OleDbDataReader =
                MyConn.GetReader("select [At] from History where SongID=" & fields("ID") &
                                   " AND GroupID=" & GroupID &
                                   " order by [At] desc")
            If rReader.HasRows Then
                While rReader.Read()
                    Dim dat As Date = rReader.GetDateTime(0)
                    __ProcessHistory.Invoke(dat)
                End While
            End If
        Finally
            If MyConn IsNot Nothing Then MyConn.Release()
        End Try
    End Sub

    Public ReadOnly Property HistoryString() As String
        Get
            Dim s As String = ""
            Dim MyConn As PooledConnection = PooledConnection.MakeNew
            Try
                Dim rReader As System.Data.OleDb.OleDbDataReader =
                    MyConn.GetReader("select [At] from History where SongID=" & fields("ID") &
                                   " AND GroupID=" & GroupID &
                                   " order by [At] desc")
                If rReader.HasRows Then
                    While rReader.Read()
                        Dim dt As Date = rReader.GetDateTime(0)
                        ' Each play adds "@" plus its OLE Automation date number, newest first,
                        ' with no other separator. The number is written with CStr, so the decimal
                        ' mark follows the current culture.
                        s &= ("@" & CStr(dt.ToOADate()))
                    End While
                End If
                Return s
            Finally
                If MyConn IsNot Nothing Then MyConn.Release()
            End Try
        End Get
    End Property

    Public Sub SetHistory()
        ' Uses the database clock. Unlike SetLastPlayed, it changes no counters or cached values.
        PooledConnection.ExecuteUpdate("Insert into History (SongID, GroupID, [At]) VALUES (" &
                       fields("ID") & "," & GroupID & ",NOW())")
    End Sub
    Public Function IncrementGridColumn(ByVal key As String) As TenTec.Windows.iGridLib.iGRow
        ' Null reference warning!
        Dim ThisRow As TenTec.Windows.iGridLib.iGRow =
            fMain.library.FindGridRowByID(fields("ID"))
        ' A null cell converts to 0 through CInt, so the first increment gives 1.
        Dim i As Integer = CInt(ThisRow.Cells(key).Value)
        ThisRow.Cells(key).Value = i + 1
        Return ThisRow
    End Function
    Public Function DecrementGridColumn(ByVal key As String) As TenTec.Windows.iGridLib.iGRow
        ' Null reference warning
        Dim ThisRow As TenTec.Windows.iGridLib.iGRow =
            fMain.library.FindGridRowByID(fields("ID"))
        ' Generates warning for null cell values w/ ctypes
        Dim i As Integer = CInt(ThisRow.Cells(key).Value)
        ' Nothing stops the count going below zero.
        ThisRow.Cells(key).Value = i - 1
        Return ThisRow
    End Function
    Public Function SetGridColumn(ByVal key As String, ByVal Value As Object) As TenTec.Windows.iGridLib.iGRow
        ' Finds the grid row by song ID and sets the cell directly; no database write happens.
        Dim ThisRow As TenTec.Windows.iGridLib.iGRow = fMain.library.FindGridRowByID(fields("ID"))
        ThisRow.Cells(key).Value = Value
        Return ThisRow
    End Function

    Property Onlist() As Integer
        Get
            Return _OnList
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are stored as 0.
            If Value >= 0 Then
                _OnList = Value
            Else
                _OnList = 0
            End If
        End Set
    End Property

    Public ReadOnly Property Color() As CellColor
        Get
            ' Checked first: a Valid value that converts to True returns Invalid before any play
            ' or list state is considered.
            If GetField(FieldKeyValue.Valid) Then
                Return CellColor.Invalid
            End If
            Dim redMark As Boolean = False
            If Not GetField(FieldKeyValue.SongLastPlayed) Is Nothing AndAlso
            Not GetField(FieldKeyValue.SongLastPlayed).GetType.Name.Equals("DBNull") Then
                ' Red when the last play is newer than the shared threshold in ticks; a missing or
                ' DBNull last play is never red by time.
                If CDate(GetField(FieldKeyValue.SongLastPlayed)).Ticks > lRedMarkTicks Then redMark = True
            End If
            ' Associated songs are always marked red
            If redMark = False AndAlso IsAssociatedMark Then redMark = True
            ' Priority order: Invalid, then on a list and red gives Purple, on a list only gives
            ' Blue, red only gives Red, otherwise Normal.
            If Onlist > 0 AndAlso redMark <> False Then
                Return CellColor.Purple
            ElseIf Onlist > 0 Then
                Return CellColor.Blue
            End If
            If redMark Then
                Return CellColor.Red
            End If
            Return CellColor.Normal
        End Get

    End Property

    Public Function GetFieldDisplayValue(ByVal fd As Field) As String
        Dim val As Object = GetField(fd)
        ' Null values become "" so the conversions below have text to work on.
        If val Is Nothing OrElse val.GetType.Name.Equals("DBNull") Then
            val = ""
        End If
        Select Case fd.Key
            Case FieldKeyValue.Length
                val = PlayTimeFormat(CLng(val))
            Case FieldKeyValue.VolumeAdjustment
                val = CalcVisualVolume(CInt(val))
            Case FieldKeyValue.SpeedAdjustment
                ' Stored speed is kept as an offset and shifted by 100 before conversion; for
                ' example stored 0 becomes 100. Pitch is shifted by 10 the same way.
                val = CalcVisualSpeed(CInt(val + 100))
            Case FieldKeyValue.PitchAdjustment
                val = CalcVisualPitch(CInt(val + 10))
            Case FieldKeyValue.Categories
                val = CategoriesAsString
        End Select
        ' And all the other fields
        If fd.DataSource = DataSource.MemoData Then
            val = GetExtendedField(fd)
        End If
        Return CStr(val)
    End Function

    Public Function ToXML() As String
        ' The title is written first from VMMTitle, so it follows the display language and the "-"
        ' rule.
        Dim sVal As String = "<Song><Title><![CDATA[" & VMMTitle & "]]></Title>"
        For Each f As Field In Field.GetAll(False)
            Dim val As Object = GetField(f)
            ' Only Nothing is skipped here; a DBNull value is written as an empty CDATA.
            If Not val Is Nothing Then
                ' Double quotes in field names become apostrophes so the attribute stays
                ' well-formed. Other attribute characters are not escaped.
                sVal &= "<Field Name=""" & f.GetColumn("Name").replace("""", "'") &
                    """ Key=""" & f.Key & """ Language=""" & f.GetColumn("Language") & """>"
                If f.DataSource = DataSource.MemoData Then
                    sVal &= "<![CDATA[" & GetExtendedField(f) & "]]>"
                Else
                    sVal &= "<![CDATA[" & FormatValue(val) & "]]>"
                End If
                sVal &= "</Field>"
            End If
        Next
        ' Add deprecated Type key which was at some point in Hebrew
        ' Upward Compatability
        Dim val2 = GetField(FieldKeyValue.TypeHebrew)
        ' A known type is also written twice more under the Type key number, once with a Hebrew
        ' name and once as "TypeHebrew", so readers looking for either entry find it.
        If Not val2 Is Nothing AndAlso
            Not val2.GetType.Name.Equals("DBNull") AndAlso
            Not val2.ToString = "?" Then
            sVal &= "<Field Name=""" & "סוג" &
                """ Key=""" & CInt(FieldKeyValue.Type).ToString & """ Language=""HEB"">"
            sVal &= "<![CDATA[" & FormatValue(val2) & "]]>"
            sVal &= "</Field>"
            ' Downward
            sVal &= "<Field Name=""TypeHebrew" &
                    """ Key=""" & CInt(FieldKeyValue.Type).ToString & """ Language=""HEB"">"
            sVal &= "<![CDATA[" & FormatValue(val2) & "]]>"
            sVal &= "</Field>"
        End If
        sVal &= "</Song>"
        Return sVal
    End Function

    Public Function ToJson() As String
        ' Build a JSON string representation of the song.
        ' All fields with a value are included, followed by the fixed
        ' name, maker, songLastPlayed, type and Now properties.

        Dim sb As New Text.StringBuilder()
        Dim title As String = ""
        Dim titleHEB As String = ""
        Dim band As String = ""
        Dim bandHEB As String = ""
        Dim songLastPlayed As String = ""

        ' Captured before the loop for the fixed "songLastPlayed" property; it stays "" when there
        ' is no play.
        Dim rawSongLastPlayed = GetField(FieldKeyValue.SongLastPlayed)
        If Not rawSongLastPlayed Is Nothing AndAlso Not rawSongLastPlayed.GetType.Name.Equals("DBNull") Then
            songLastPlayed = FormatValue(rawSongLastPlayed)
        End If

        sb.Append("{")
        sb.Append("""Title"":""" & EscapeJsonString(Me.VMMTitle) & """")

        ' Add the fields (the title is already written)
        For Each f As Field In Field.GetAll(False)
            Select Case f.Key
                ' These four timestamps are left out of the field list.
                Case FieldKeyValue.FileModified, FieldKeyValue.LastFlagged, FieldKeyValue.SongAdded, FieldKeyValue.SongChanged
                    Continue For
            End Select
            Dim val As Object = GetField(f)
            If Not val Is Nothing AndAlso Not val.GetType.Name.Equals("DBNull") Then
                Dim sVal As String
                If f.DataSource = DataSource.MemoData Then
                    sVal = CStr(GetExtendedField(f))
                Else
                    sVal = FormatValue(val)
                End If
                Dim fieldName As String = f.GetColumn("Name").ToString()
                ' Title, Hebrew title and the fields with IDs 108 and 144 are also kept for the
                ' fixed name/maker properties written after the loop.
                If f.Key = FieldKeyValue.Title Then
                    title = sVal
                End If
                If f.Key = FieldKeyValue.TitleHEB Then
                    titleHEB = sVal
                End If
                If CInt(f.GetColumn("ID")) = 108 Then
                    band = sVal
                End If
                If CInt(f.GetColumn("ID")) = 144 Then
                    bandHEB = sVal
                End If
                ' Title is not repeated, because it was written first from VMMTitle. Every other
                ' field is written under its field name.
                If f.Key <> FieldKeyValue.Title Then
                    sb.Append("," & """" & EscapeJsonString(fieldName) & """:")
                    sb.Append("""" & EscapeJsonString(sVal) & """")
                End If
            End If
        Next

        ' Type and Hebrew helpers
        Dim typeEng As String = "?"
        Dim typeHeb As String = "?"
        Dim rawTypeIDstring As String = ""

        Dim rawTypeID = GetField(FieldKeyValue.TypeID)
        If Not rawTypeID Is Nothing AndAlso Not rawTypeID.GetType.Name.Equals("DBNull") Then
            rawTypeIDstring = FormatValue(rawTypeID)
            Dim typeID As Integer = 0
            ' A non-numeric TypeID leaves both type names as "?" but still writes its text as
            ' typeId.
            If Integer.TryParse(rawTypeIDstring, typeID) Then
                Dim st As SongType = SongType.GetSongTypeByID(typeID)
                If Not st Is Nothing Then
                    Dim cn = st.GetColumn("Name")
                    If Not cn Is Nothing AndAlso Not cn.GetType.Name.Equals("DBNull") Then typeEng = cn.ToString()
                    Dim ch = st.GetColumn("AltLangName")
                    If Not ch Is Nothing AndAlso Not ch.GetType.Name.Equals("DBNull") Then typeHeb = ch.ToString()
                End If
            End If
        End If

        ' Required JSON properties (guaranteed order)
        sb.Append("," & """" & "name" & """:""" & EscapeJsonString(title) & """")
        sb.Append(",""" & "nameHebrew" & """:""" & EscapeJsonString(titleHEB) & """")
        sb.Append(",""" & "maker" & """:""" & EscapeJsonString(band) & """")
        sb.Append(",""" & "makerHebrew" & """:""" & EscapeJsonString(bandHEB) & """")
        sb.Append(",""" & "songLastPlayed" & """:""" & EscapeJsonString(songLastPlayed) & """")
        sb.Append(",""" & "type" & """:""" & EscapeJsonString(typeEng) & """")
        sb.Append(",""" & "typeHebrew" & """:""" & EscapeJsonString(typeHeb) & """")
        sb.Append(",""" & "typeId" & """:""" & EscapeJsonString(rawTypeIDstring) & """")
        ' Append VID-discography IDs when present:
        If Me.ID_DK > 0 Then
            sb.Append(",""" & "ID_DK" & """:""" & Me.ID_DK.ToString() & """")
        End If
        If Me.ID_VK > 0 Then
            sb.Append(",""" & "ID_VK" & """:""" & Me.ID_VK.ToString() & """")
        End If
        ' Append DancebookSongID when present:
        If Not String.IsNullOrEmpty(Me.DancebookSongID) Then
            sb.Append(",""" & "SongID" & """:""" & EscapeJsonString(Me.DancebookSongID) & """")
        End If
        ' Now is the time the JSON was built
        sb.Append(",""" & "Now" & """:""" & EscapeJsonString(DateTime.Now.ToString("o")) & """")
        sb.Append("}")
        Return sb.ToString()

    End Function

    Public Function FormatValue(val As Object) As String
        ' Formats values for XML and JSON; dates use an ISO 8601 local time
        If TypeOf val Is DateTime Then
            Dim dt As DateTime = CType(val, DateTime)
            ' UTC values are converted so every date is written as local time with its offset, for
            ' example "...T14:05:09+02:00".
            If dt.Kind = DateTimeKind.Utc Then dt = dt.ToLocalTime()
            Return dt.ToString("yyyy-MM-ddTHH:mm:sszzz", System.Globalization.CultureInfo.InvariantCulture)
        Else
            ' Non-dates use ToString; callers check for Nothing first, because Nothing would throw
            ' here.
            Return val.ToString()
        End If
    End Function

    Private Function EscapeJsonString(ByVal s As String) As String
        ' Minimal JSON string escaping for double quotes, backslashes, and control chars
        If String.IsNullOrEmpty(s) Then Return ""
        Dim sb As New Text.StringBuilder(s.Length)
        For Each ch As Char In s
            Select Case ch
                Case """"c
                    sb.Append("\""")
                Case "\"c
                    sb.Append("\\")
                Case ChrW(13)
                    sb.Append("\r")
                Case ChrW(10)
                    sb.Append("\n")
                Case ChrW(9)
                    sb.Append("\t")
                Case ChrW(11), ChrW(12)
                    ' Vertical tab and form feed
                    sb.Append("\u" & AscW(ch).ToString("x4"))
                Case Else
                    If ch < " "c Then
                        sb.Append("\u" & AscW(ch).ToString("x4"))
                    Else
                        sb.Append(ch)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function
    Public Function ToXMLDoc() As Xml.XmlDocument
        ' Returns the song as an XML document
        Dim doc As New Xml.XmlDocument
        ' The declaration names UTF-16 with standalone "no". It describes the document, not the
        ' encoding of any file it is later saved to.
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-16", "no"))
        Dim pe As Xml.XmlElement, e As Xml.XmlElement
        pe = doc.CreateElement("Song")
        doc.AppendChild(pe)
        e = doc.CreateElement("Title")
        e.AppendChild(doc.CreateTextNode(VMMTitle))
        pe.AppendChild(e)
        For Each f As Field In Field.GetAll(False)
            Dim val As Object = GetField(f)
            ' Unlike ToXML, DBNull values are skipped as well as Nothing.
            If Not val Is Nothing AndAlso
                Not val.GetType.Name.Equals("DBNull") Then
                e = doc.CreateElement("Field")
                ' The DOM escapes attribute text itself; the quote replacement keeps names the
                ' same as in ToXML.
                e.SetAttribute("Name", f.GetColumn("Name").replace("""", "'"))
                e.SetAttribute("Key", CStr(f.Key))
                e.SetAttribute("Language", f.GetColumn("Language"))
                If f.DataSource = DataSource.MemoData Then
                    e.AppendChild(doc.CreateTextNode(CStr(GetExtendedField(f))))
                Else
                    e.AppendChild(doc.CreateTextNode(FormatValue(val)))
                End If
                pe.AppendChild(e)
            End If

        Next
        ' Add deprecated Type key which was at some point in Hebrew
        ' Upward Compatability
        Dim val2 = GetField(FieldKeyValue.TypeHebrew)
        If Not val2 Is Nothing AndAlso
                Not val2.GetType.Name.Equals("DBNull") AndAlso
                Not val2.ToString = "?" Then
            ' The same two compatibility entries as ToXML, both carrying the Type key number and
            ' language "HEB".
            e = doc.CreateElement("Field")
            e.SetAttribute("Name", "סוג")
            e.SetAttribute("Key", CInt(FieldKeyValue.Type).ToString)
            e.SetAttribute("Language", "HEB")
            e.AppendChild(doc.CreateTextNode(FormatValue(val2)))
            pe.AppendChild(e)
            ' Downward compatability
            e = doc.CreateElement("Field")
            e.SetAttribute("Name", "TypeHebrew")
            e.SetAttribute("Key", CInt(FieldKeyValue.Type).ToString)
            e.SetAttribute("Language", "HEB")
            e.AppendChild(doc.CreateTextNode(FormatValue(val2)))
            pe.AppendChild(e)
        End If
        ' Append VID custom fields when present:
        If Me.ID_DK > 0 Then
            e = doc.CreateElement("ID_DK")
            e.AppendChild(doc.CreateTextNode(Me.ID_DK.ToString()))
            pe.AppendChild(e)
        End If
        If Me.ID_VK > 0 Then
            e = doc.CreateElement("ID_VK")
            e.AppendChild(doc.CreateTextNode(Me.ID_VK.ToString()))
            pe.AppendChild(e)
        End If
        If Not String.IsNullOrEmpty(Me.DancebookSongID) Then
            e = doc.CreateElement("SongID")
            e.AppendChild(doc.CreateTextNode(Me.DancebookSongID))
            pe.AppendChild(e)
        End If
        Return doc
    End Function

#End Region
End Class
End Namespace
